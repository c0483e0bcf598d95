' TEMPORARY placeholder (helper H3 replaces it and deletes this file)
Partial Public Class ZitherScanner
    Public Function ByteArrayToBild(ByVal a() As Byte) As Bitmap
        Return Nothing
    End Function
    Public Sub ScannerPfadDateiNameTrennen()
    End Sub
    Public Sub AusgabeZither()
    End Sub
    Public Sub ScannerEinstellungSchreiben()
    End Sub
End Class
