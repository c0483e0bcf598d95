Partial Class frmZitherblattDekoder
    Inherits System.Windows.Forms.Form

End Class
