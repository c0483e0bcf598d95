' Writes text dumps of detected staff-line data into the PfadTest folder, one file per routine,
' named from a prefix plus dateiname. Each routine returns without writing when
' ScannerNormalBetrieb is set. The sorted dump reads the same NotenLinieX/NotenLinieY arrays as
' the plain one, but through ArraySort, so ArraySort must be filled first.
Option Explicit On

Partial Module TestRoutinen

    Public Sub NotenLinienAusschreiben(dateiname As String, pMax As Integer)

        Dim n As Integer = 0
        ' FreeFile runs before the ScannerNormalBetrieb check, but no file is opened on the early
        ' exit.
        Dim DateiX As Integer = FreeFile()

        If ScannerNormalBetrieb Then
            Exit Sub
        End If
        ' OpenMode.Output replaces any earlier file of the same name.
        FileOpen(DateiX, PfadTest & "NotenLinien_" & dateiname & ".txt", OpenMode.Output)
        WriteLine(DateiX, "")
        ' Rows run from 1 to pMax, so pMax must stay within the array bounds; column 1 is the
        ' start, column 2 the end and column 3 of NotenLinieX the validity value.
        For n = 1 To pMax
            WriteLine(DateiX, n & " xAnf=" & NotenLinieX(n, 1) & " yAnf=" & NotenLinieY(n, 1) & " xEnde=" & NotenLinieX(n, 2) & " yEnde=" & NotenLinieY(n, 2) & " gültig=" & NotenLinieX(n, 3))
        Next n

        FileClose(DateiX)
    End Sub

    Public Sub PixelPosAusschreiben(dateiname As String)

        Dim n As Integer = 0
        Dim DateiX As Integer = FreeFile()

        If ScannerNormalBetrieb Then
            Exit Sub
        End If
        FileOpen(DateiX, PfadTest & "PixelPos_" & dateiname & ".txt", OpenMode.Output)
        WriteLine(DateiX, "")
        For n = 1 To LinienPixelPosMax
            ' CInt rounds each stored value for output; as the label says, a negative column 3 is
            ' a line thickness and a positive one a length.
            WriteLine(DateiX, n & " PixX=" & CInt(LinienPixelPos(n, 0)) & " PixY=" & CInt(LinienPixelPos(n, 1)) & " MarkNr=" & CInt(LinienPixelPos(n, 2)) & " neg:Liniendicke/pos:LinienLänge= " & CInt(LinienPixelPos(n, 3)))
        Next n

        FileClose(DateiX)
    End Sub

    Public Sub NotenLinienAusschreibenSortiert(dateiname As String, pMax As Integer)

        Dim n As Integer = 0
        Dim DateiX As Integer = FreeFile()

        If ScannerNormalBetrieb Then
            Exit Sub
        End If
        FileOpen(DateiX, PfadTest & "NotenLinienSortiert_" & dateiname & ".txt", OpenMode.Output)
        WriteLine(DateiX, "Notenzeile mittlere Linie")
        For n = 1 To NotenZeileMax
            ' The slant is printed with four decimals.
            WriteLine(DateiX, n & " yNotenzeile=" & NotenZeileY(n) & " xAnfang=" & NotenZeileX(n, 1) & "  xEnde=" & NotenZeileX(n, 2) & "  pFehler=" & NotenZeileX(n, 3) & "  Schräge=" & Format(NotenZeileSchräge(n), "0.0000"))
        Next n
        WriteLine(DateiX, "")
        WriteLine(DateiX, "Hilfslinien")
        For n = 1 To HilfsLinienMax
            WriteLine(DateiX, n & " Zeile=" & HilfsLinien(n, 1) & " Hilfslinie_xAnf=" & HilfsLinien(n, 2) & " Hilfslinie_xEnde=" & HilfsLinien(n, 3) & " Hilfslinie_y=" & HilfsLinien(n, 4))
        Next n
        WriteLine(DateiX, "")
        WriteLine(DateiX, "LinienDaten")
        For n = 1 To pMax
            WriteLine(DateiX, n & " xAnf=" & NotenLinieX(ArraySort(n), 1) & " yAnf=" & NotenLinieY(ArraySort(n), 1) & " xEnde=" & NotenLinieX(ArraySort(n), 2) & " yEnde=" & NotenLinieY(ArraySort(n), 2) & " gültig=" & NotenLinieX(ArraySort(n), 3) & " Zähler=" & NotenLinieX(ArraySort(n), 4) & " ZeileNr=" & NotenLinieX(ArraySort(n), 5))
        Next n

        FileClose(DateiX)
    End Sub

End Module
