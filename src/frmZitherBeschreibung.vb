Public Class frmZitherBeschreibung

    Private Sub cmdSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchliessen.Click
        Me.Close()
        ' The flag is set in Load and cleared here and whenever the form closes.
        HilfeBeschreibungOffen = False                              'Hilfe-Form ist nicht mehr offen

    End Sub

    Private Sub frmZitherBeschreibung_FormClosed(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosedEventArgs) Handles MyBase.FormClosed
        HilfeBeschreibungOffen = False                              'Hilfe-Form ist nicht mehr offen
    End Sub

    Private Sub frmZitherBeschreibung_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        HilfeBeschreibungOffen = True                               'Hilfe-Form ist offen

        ' A Sprache other than "D", "F" or "E" keeps the designer title "Hilfe".
        If Sprache = "D" Then
            Me.Text = "Zither Hilfe"
        End If

        If Sprache = "F" Then
            Me.Text = "Cithare Aidez"
        End If

        If Sprache = "E" Then
            Me.Text = "Zither Help"
        End If

        'Übersetzung der Buttontexte
        Me.cmdSchliessen.Text = frmZitherSprache.UebersetzenWort("Schliessen")

    End Sub

End Class
