''' <summary>
''' Sets the window title of the start-time form when it loads, choosing German, French or English
''' text by the Sprache code and leaving the title unchanged for any other code.
''' </summary>
Public Class frmZitherStartZeit

    Private Sub frmZitherStartZeit_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles MyBase.Load
        If Sprache = "D" Then
            Me.Text = ("Zither Startzeit")
        End If
        If Sprache = "F" Then
            Me.Text = ("heure de début")
        End If
        If Sprache = "E" Then
            Me.Text = ("Start time")
        End If

    End Sub

End Class
