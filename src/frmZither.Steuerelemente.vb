Partial Friend Class frmZither
    Inherits System.Windows.Forms.Form
#Region "Designer"
#Region "Control declarations"

#End Region
#End Region
End Class
