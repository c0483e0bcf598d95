' TEMPORARY placeholder (helper H2 replaces it and deletes this file)
Partial Module ZitherBlatt
    Public Sub TaktartOffenBerechnen(ByVal EinAus As String)
    End Sub
    Public Sub KollisionsRechner()
    End Sub
End Module
