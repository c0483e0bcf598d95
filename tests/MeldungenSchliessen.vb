Imports System.Linq

' Closes the message boxes (and Mono's file dialogs) that routines show while a test runs, and
' keeps their titles. A closed file dialog answers Cancel.
Public Class MeldungenSchliessen
    Public ReadOnly Titel As New List(Of String)
    ' True answers a message box with its default button (OK) instead of closing it.
    Public Annehmen As Boolean
    Private WithEvents Uhr As New System.Windows.Forms.Timer With {.Interval = 200}

    Public Sub Start()
        Uhr.Start()
    End Sub

    Public Sub [Stop]()
        Uhr.Stop()
    End Sub

    Private Sub Uhr_Tick(sender As Object, e As EventArgs) Handles Uhr.Tick
        For Each m In System.Windows.Forms.Application.OpenForms.Cast(Of System.Windows.Forms.Form).
                      Where(Function(x) x.GetType().Name.Contains("MessageBox") OrElse x.GetType().Name = "DialogForm").ToList()
            Titel.Add(m.Text)
            If Annehmen AndAlso m.AcceptButton IsNot Nothing AndAlso m.GetType().Name.Contains("MessageBox") Then m.AcceptButton.PerformClick() Else m.Close()
        Next
    End Sub
End Class
