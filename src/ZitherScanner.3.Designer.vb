Partial Class ZitherScanner
    Inherits System.Windows.Forms.Form

End Class
