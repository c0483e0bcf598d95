Partial Friend Class frmZither
    Inherits System.Windows.Forms.Form

End Class
