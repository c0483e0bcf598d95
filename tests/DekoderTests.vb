Imports Zither

' Zitherblatt-Dekoder: the positions are set as the clicks and combo boxes set them, on a sheet
' with 44 pixels between the strings of instrument 1 (string 1 = C, MIDI 48).
Public Class DekoderTests
    Implements IDisposable

    ' The program as it starts: the main form's Load sets the instruments and note tables.
    Public Sub New()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherDekoderTests" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Ordner)
        Zither.My.MyProject.Forms.frmZither.Show()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DatenGeändert = False
        DekDatenGeändert = False
        Zither.My.MyProject.Forms.frmZitherblattDekoder.Close()
        Zither.My.MyProject.Forms.frmZither.Close()
    End Sub

    Private Shared Function Dekoder() As frmZitherblattDekoder
        Dim f As frmZitherblattDekoder = Zither.My.MyProject.Forms.frmZitherblattDekoder
        DekInstrumentNummer = 1
        DekGrundSaiteNummer = 1
        DekGrundSaite = "C"
        DekBildGrösseX = 1050
        DekTaktWahl = 0
        DekStimme = 1
        DatenGeändert = False
        f.InstrumenteFüllen()
        f.DekoderLöschen()
        f.DekMidiNummerFüllen()
        ' Position 1: part number 1 on the base string.
        Position(1, 1, 100, 0, "", 111)
        Return f
    End Function

    Private Shared Sub Position(ByVal n As Integer, ByVal Saite As Integer, ByVal y As Integer, ByVal Wert As Integer, Optional ByVal Akkord As String = "", Optional ByVal Zeichen As Integer = 0)
        DekPositionX(n, 2) = 30 + (Saite - 1) * 44
        DekPositionY(n, 2) = y
        DekNotenWert(n, 2) = Wert
        DekZeichenWert(n, 2) = Zeichen
        DekAkkord(n, 2) = Akkord
        DekSpezial(n, 2) = 0
        If n > DekArrayMax Then
            DekArrayMax = n
            pDekArray = n
        End If
    End Sub

    <Fact>
    Public Sub DreiSaitenGebenDieTöneImHauptfenster()
        Dim f = Dekoder()
        Position(2, 8, 170, 8)      ' G3
        Position(3, 12, 234, 8)     ' H3
        Position(4, 19, 298, 8)     ' Fis4
        f.NotenKonstruieren()

        Dim Töne As New List(Of Integer)
        For i = 1 To pNotenBildMax
            If NotenBild(Sort(i), 5) <> 0 Then Töne.Add(NotenBild(Sort(i), 8))
        Next
        Assert.Equal(New Integer() {55, 59, 66}, Töne.ToArray())
        Assert.Equal("Dekoder", StatusSpeichernUnter)
    End Sub

    <Fact>
    Public Sub ZidDateiGibtDieGleichenDaten()
        Dim f = Dekoder()
        Position(2, 8, 170, 12, "G")
        Position(3, 12, 234, 0, "", 101)
        Position(4, 15, 298, 4, "5")
        DekSpezial(4, 2) = 109
        DekTaktNummer(2) = 1
        DekPfadUndDateiName = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "DekoderTest.zid")
        f.DekoderDateiSpeichern()
        f.DekoderLöschen()

        Assert.True(f.DekoderDateiLesen())
        Assert.Equal(4, DekArrayMax)
        Assert.Equal(30 + 14 * 44, DekPositionX(4, 2))
        Assert.Equal(298, DekPositionY(4, 2))
        Assert.Equal(12, DekNotenWert(2, 2))
        Assert.Equal(101, DekZeichenWert(3, 2))
        Assert.Equal("5", DekAkkord(4, 2))
        Assert.Equal(109, DekSpezial(4, 2))
        Assert.True(DekTaktNummerVorhanden)
        Assert.Equal(1, DekInstrumentNummer)
    End Sub

    <Fact>
    Public Sub NotenInGDurGebenGDur()
        Dim f = Dekoder()
        Dim y = 170
        ' G A H C D E Fis G
        For Each Saite In New Integer() {8, 10, 12, 13, 15, 17, 19, 20}
            Position(DekArrayMax + 1, Saite, y, 8)
            y += 64
        Next
        f.TonartBerechnen()
        Assert.Equal(1, DekTonart(1))
    End Sub

    <Fact>
    Public Sub TakteAusDreiVierteln()
        Dim f = Dekoder()
        Dim y = 170
        For Takt = 1 To 3
            For Schlag = 1 To 3
                ' The bass chord stands on beat 1.
                Position(DekArrayMax + 1, 13 + Schlag, y, 8, If(Schlag = 1, "C", ""))
                y += 64
            Next
        Next
        f.TaktartBerechnen()
        Assert.Equal(34, DekTaktart(1))
    End Sub

    ' The zither sheet draws a run side by side at one height: C D E F | G G | A A A A | G.
    <Fact>
    Public Sub LaufAufEinerHöheGibtEinzelneSchritteUndTakte()
        Dim f = Dekoder()
        For Each Saite In New Integer() {13, 15, 17, 18}
            Position(DekArrayMax + 1, Saite, 170, 8)
        Next
        Position(6, 20, 234, 16)
        Position(7, 20, 362, 16)
        For y = 490 To 682 Step 64
            Position(DekArrayMax + 1, 22, y, 8)
        Next
        Position(12, 20, 746, 32)
        f.TaktartBerechnen()

        Assert.Equal(44, DekTaktart(1))
        Assert.Equal({1, 0, 0, 0, 2, 0, 3, 0, 0, 0, 4}, DekTaktNummer.Skip(2).Take(11).ToArray())
    End Sub

    ' 3/4 without bass chords, G B | D B | A C E | D: the values give the bars and the time.
    <Fact>
    Public Sub DreiViertelOhneBassAusDenWerten()
        Dim f = Dekoder()
        Position(2, 20, 170, 16) : Position(3, 24, 170, 8)
        Position(4, 27, 234, 16) : Position(5, 24, 234, 8)
        Position(6, 22, 362, 8) : Position(7, 25, 362, 8) : Position(8, 29, 362, 8)
        Position(9, 27, 426, 24)
        f.TaktartBerechnen()

        Assert.Equal(34, DekTaktart(1))
        Assert.Equal({1, 0, 2, 0, 3, 0, 0, 4}, DekTaktNummer.Skip(2).Take(8).ToArray())
    End Sub

    <Fact>
    Public Sub WiederholungenEntfernenLöschtDieZeichen()
        Dim f = Dekoder()
        Position(2, 13, 150, 0, "", 104)
        Position(3, 13, 170, 8)
        Position(4, 15, 234, 8)
        Position(5, 15, 280, 0, "", 105)
        f.WiederholungenEntfernen()

        Assert.Equal(3, DekArrayMax)
        For n = 1 To DekArrayMax
            Assert.NotEqual(104, DekZeichenWert(n, 2))
            Assert.NotEqual(105, DekZeichenWert(n, 2))
        Next
        Assert.Equal("Wiederholen", DekStatusSpeichernUnter)
    End Sub

    ' Datei - Bild öffnen and Dekoder öffnen: OK on the warning, then Cancel in the file dialog
    ' keeps the data marked as changed. Dekoder löschen, used twice, clears the names.
    <Fact>
    Public Sub AbgebrochenesÖffnenBehältDieÄnderung()
        Dim f = Dekoder()
        f.Show()
        BildEingelesen = True : DekDatenBereit = True : ZidDateiNameOk = True
        For i = 1 To 100
            If f.mnuDateiDekoderLöschen.Enabled Then Exit For
            System.Windows.Forms.Application.DoEvents() : Threading.Thread.Sleep(20)
        Next
        Dim meldungen As New MeldungenSchliessen With {.Annehmen = True}
        meldungen.Start()
        DekDatenGeändert = True
        f.mnuDateiBildÖffnen.PerformClick()
        Assert.True(DekDatenGeändert)
        f.mnuDateiDekoderÖffnen.PerformClick()
        Assert.True(DekDatenGeändert)
        Assert.Equal(1, DekArrayMax)
        Assert.Equal(2, meldungen.Titel.Where(Function(t) t = "Dekoder-Meldung").Count())

        DekPfadUndDateiName = Path.Combine(Path.GetTempPath(), "DekoderLöschenTest.zid")
        f.DekoderDateiSpeichern()
        f.mnuDateiDekoderLöschen.PerformClick()
        Assert.False(File.Exists(Path.Combine(Path.GetTempPath(), "DekoderLöschenTest.zid")))
        f.mnuDateiDekoderLöschen.PerformClick()
        meldungen.Stop()
        Assert.Equal("", DekPfadUndDateiName)
        BildEingelesen = False : DekDatenBereit = False : ZidDateiNameOk = False
    End Sub

End Class
