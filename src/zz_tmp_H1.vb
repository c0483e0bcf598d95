' TEMPORARY placeholder (helper H1 replaces it and deletes this file)
Partial Module SubRoutinen
    Public Sub DateiLesen()
    End Sub
    Public Sub EinstellungenLesen(ByVal Datei As String)
    End Sub
    Public Sub EinstellungenAltLesen(ByVal Mitteilung As String, ByVal dhVersion As String)
    End Sub
End Module
