Imports Zither
Imports System.Collections.Generic
Imports System.Linq

' The scanner as the main menu opens it. ScannerNoten.bmp holds two staves (top lines at y 50
' and 180, spacing 10) with eight quarter notes each, stamped from the program's own NoteVoll
' pattern: staff 1 from the bottom line up (E to E), staff 2 B-A-G-F | G-A-B-C.
Public Class ScannerTests

    Private Shared ReadOnly Daten As String = Path.GetFullPath(Path.Combine(AppDomain.CurrentDomain.BaseDirectory, "..", "..", "..", "data"))

    Private Shared Function ScannerÖffnen() As ZitherScanner
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Path.GetTempPath(), "ZitherScanner" & Guid.NewGuid().ToString("N")))
        Dim f = Zither.My.MyProject.Forms.frmZither
        f.Show()
        NeuInstallation = False
        f.mnuDateiÖffnenScanner.PerformClick()
        Assert.True(ScannerAktiv)
        ' Ausgabe - Akkord Lage - Keine, so the run asks nothing.
        Zither.My.MyProject.Forms.ZitherScanner.mnuAusgabeAkkordLageKeine.PerformClick()
        Return Zither.My.MyProject.Forms.ZitherScanner
    End Function

    Private Shared Sub Schliessen()
        Zither.My.MyProject.Forms.ZitherScanner.Close()
        DatenGeändert = False
        Zither.My.MyProject.Forms.frmZither.Close()
        ' The settings folder is fixed for the whole run; the next start begins without files.
        File.Delete(ZitherEinstellungen)
        If Directory.Exists(PfadTest) Then Directory.Delete(PfadTest, True)
    End Sub

    Private Shared Function Tonhöhen(stimme As Integer) As Integer()
        Dim l As New List(Of Integer)
        For i = 1 To pNotenBildMax
            If NotenBild(Sort(i), 4) = 8 And NotenBild(Sort(i), 9) = stimme Then l.Add(NotenBild(Sort(i), 6))
        Next
        Return l.ToArray()
    End Function

    <Fact>
    Public Sub NotenLinienWerdenGefundenUndEntfernt()
        Dim s = ScannerÖffnen()
        ScannerPfadUndDateiName = Path.Combine(Daten, "ScannerNoten.bmp")
        s.NotenBlattÖffnen()
        Assert.True(BildBereit)
        ZeilenAusgabe = 123
        NotenLinienSuchen()
        ' NotenZeileY is the middle line of each staff.
        Assert.Equal(2, NotenZeileMax)
        Assert.Equal(70, NotenZeileY(1))
        Assert.Equal(200, NotenZeileY(2))
        Assert.Equal(10.0F, NotenLinienAbstandBild)

        NotenLinienEntfernen()
        ' Between two notes and on the empty end of both staves.
        For Each yOben In {50, 180}
            For l = 0 To 4
                For Each x In Enumerable.Range(125, 25).Concat(Enumerable.Range(570, 170))
                    Assert.True(BildOhneLinien(x, yOben + 10 * l) > SchwelleSchwarzWeiss, "Linienpixel bei " & x & "," & (yOben + 10 * l))
                Next
            Next
        Next

        ' The second staff without its bottom line (y 220) stays incomplete after the repair and
        ' is reported.
        Dim bild() As Byte = File.ReadAllBytes(ScannerPfadUndDateiName)
        Dim breite As Integer = BitConverter.ToInt32(bild, 18) * 3
        Dim zeile As Integer = BitConverter.ToInt32(bild, 10) + (BitConverter.ToInt32(bild, 22) - 1 - 220) * breite
        For x = 0 To breite - 1
            bild(zeile + x) = 255
        Next
        ScannerPfadUndDateiName = Path.Combine(Path.GetTempPath(), "ScannerNotenVierLinien.bmp")
        File.WriteAllBytes(ScannerPfadUndDateiName, bild)
        s.NotenBlattÖffnen()
        Dim meldungen As New MeldungenSchliessen
        meldungen.Start()
        NotenLinienSuchen()
        meldungen.Stop()
        Assert.Equal({"Zither-Scanner"}, meldungen.Titel.ToArray())
        File.Delete(ScannerPfadUndDateiName)
        Schliessen()
    End Sub

    ' Rows 2-4-6 take the second staff only; its staff group must be counted for the spacing.
    <Fact>
    Public Sub ZeilenZweiVierSechsGibtDieNotenDerZweitenZeile()
        Dim s = ScannerÖffnen()
        ScannerPfadUndDateiName = Path.Combine(Daten, "ScannerNoten.bmp")
        s.NotenBlattÖffnen()
        s.mnuAusgabNotenDatenZeilen246.PerformClick()

        ' MIDI numbers of the program's table NotenMidi: the middle line is 59.
        Assert.Equal({59, 57, 55, 53, 55, 57, 59, 60}, Tonhöhen(1))
        Assert.Equal("ScannerDatei", StatusSpeichernUnter)

        ' The same page stored from the top row down (negative height) gives the same notes.
        Dim bild() As Byte = File.ReadAllBytes(ScannerPfadUndDateiName)
        Dim anfang As Integer = BitConverter.ToInt32(bild, 10), breite As Integer = BitConverter.ToInt32(bild, 18) * 3
        Dim höhe As Integer = BitConverter.ToInt32(bild, 22)
        Dim oben() As Byte = CType(bild.Clone(), Byte())
        BitConverter.GetBytes(-höhe).CopyTo(oben, 22)
        For y = 0 To höhe - 1
            Array.Copy(bild, anfang + y * breite, oben, anfang + (höhe - 1 - y) * breite, breite)
        Next
        ScannerPfadUndDateiName = Path.Combine(Path.GetTempPath(), "ScannerNotenOben.bmp")
        File.WriteAllBytes(ScannerPfadUndDateiName, oben)
        s.NotenBlattÖffnen()
        s.mnuAusgabNotenDatenZeilen246.PerformClick()
        Assert.Equal({59, 57, 55, 53, 55, 57, 59, 60}, Tonhöhen(1))
        File.Delete(ScannerPfadUndDateiName)
        Schliessen()
    End Sub

    ' Akkord Lage - Bassnoten: bar lines of the row below that lie left of the one above are
    ' cleared, and the search ends at the last entry.
    <Fact>
    Public Sub TaktstricheImBassModusEnden()
        Array.Clear(NotenBlattArray, 0, NotenBlattArray.Length)
        For i = 1 To 2
            ArraySort(i) = i
            NotenBlattArray(i, 1) = i : NotenBlattArray(i, 4) = 103
        Next
        NotenBlattArray(1, 2) = 100 : NotenBlattArray(2, 2) = 50
        NotenBlattArrayMax = 2
        AkkordBereich = 4
        Assert.True(Threading.Tasks.Task.Run(AddressOf TaktStricheUntersuchen).Wait(5000))
        Assert.Equal(103.0F, NotenBlattArray(1, 4))
        Assert.Equal(0.0F, NotenBlattArray(2, 4))
        AkkordBereich = 0
    End Sub

    ' Ausgabe - Akkord Lage - Unten kursiv and Noten-Typ - Normal are what the next run reads.
    <Fact>
    Public Sub AkkordLageUndNotenTypGeltenFürDenNächstenLauf()
        Dim s = ScannerÖffnen()
        ScannerPfadUndDateiName = Path.Combine(Daten, "ScannerNoten.bmp")
        s.NotenBlattÖffnen()
        s.mnuAusgabeAkkordLageUntenKursiv.PerformClick()
        s.mnuAusgabeNotenTypNormal.PerformClick()
        s.mnuAusgabNotenDatenZeilen246.PerformClick()

        Assert.Equal(2, AkkordBereich)
        Assert.Equal(AkkordKursivSchräge, AkkordSchräge)
        Assert.Equal(1, ScannerNotenTyp)
        Schliessen()
    End Sub

    <Fact>
    Public Sub ZweiStimmenWerdenZusammengefügt()
        Dim s = ScannerÖffnen()
        BildStimme = 1
        ScannerPfadUndDateiName = Path.Combine(Daten, "Stimme1.zit")
        BildZitherDateiLesen()
        BildStimme = 2
        ScannerPfadUndDateiName = Path.Combine(Daten, "Stimme2.zit")
        BildZitherDateiLesen()
        s.mnuBearbeitenZusammenfügen.PerformClick()

        Assert.Equal({52, 53, 55, 57}, Tonhöhen(1))
        Assert.Equal({59, 57, 55, 53}, Tonhöhen(2))
        Assert.Equal("ScannerZusammen", StatusSpeichernUnter)
        Schliessen()
    End Sub

    <Fact>
    Public Sub SchliessenImTestBetriebSchreibtDieEinstellungen()
        Dim s = ScannerÖffnen()
        ScannerNormalBetrieb = False
        s.hscSchwellWert.Value = 120
        s.Close()
        Assert.False(ScannerAktiv)
        Assert.True(File.Exists(ScannerEinstellungen))

        SchwelleSchwarzWeiss = 0
        Zither.My.MyProject.Forms.frmZither.mnuDateiÖffnenScanner.PerformClick()
        Assert.Equal(120, SchwelleSchwarzWeiss)
        Assert.Equal(120, Zither.My.MyProject.Forms.ZitherScanner.hscSchwellWert.Value)
        Schliessen()
    End Sub

End Class
