' Stand-in for the Windows Media Player ActiveX control (AxWMPLib.AxWindowsMediaPlayer),
' which has no COM host here: a plain Control with only the members that the program uses.
Namespace WMPLib
End Namespace

Namespace AxWMPLib
    Public Class AxWindowsMediaPlayer
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        Public Property OcxState As Object

        Public Sub close()
        End Sub

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
