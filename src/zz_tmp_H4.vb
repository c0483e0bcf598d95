' TEMPORARY placeholder (helper H4 replaces it and deletes this file)
Public Class frmZitherVergleichen
    Inherits System.Windows.Forms.Form
    Friend butSchliessen As New Button, gbxVergleichDetails As New GroupBox, chkStückDaten As New CheckBox, chkTonArt As New CheckBox, chkTaktArt As New CheckBox, chkNoten As New CheckBox, chkText As New CheckBox, chkBild As New CheckBox
    Public Sub Vergleichen()
        Me.Show()
    End Sub
End Class
