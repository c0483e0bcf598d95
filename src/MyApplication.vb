Namespace My
    ' The start: the application framework shows the main form through its default instance.
    Partial Friend Class MyApplication
        Protected Overrides Sub OnCreateMainForm()
            Me.MainForm = Global.Zither.frmZither
        End Sub
    End Class
End Namespace
