Imports Microsoft.VisualBasic
Imports System.Threading
Imports System.Security.Permissions
Imports System.Drawing.Printing


Partial Class frmZither

    Inherits System.Windows.Forms.Form

#Region " Vom Windows Form Designer generierter Code "

#End Region

End Class
