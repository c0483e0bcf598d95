Imports System.Linq
Imports Zither

' The song file and the settings file: read as DateiLesen / EinstellungenLesen read them, written
' as DateiSpeichern / EinstellungenSpeichern write them, with the real main form loaded.
Public Class DateiTests

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherDateiTests")

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        ' A new main form (after another test closed it) must not find a view left active:
        ' VScrollBar1.ValueChanged would draw while the form is still being made.
        NotenBlattAktiv = False : ZitherBlattAktiv = False : RasterBlattAktiv = False
        Dim f = Zither.My.MyProject.Forms.frmZither
        If Not f.Visible Then f.Show()
        SuchStatus = ""
        DatenGeändert = False
    End Sub

    ' A .zit file as DateiSpeichern lays it out: 11 header records, ZeilenMax keys, ZeilenMax
    ' times, then the sign and text records.
    Private Function ZitDatei(name As String, titel As String, tonart As Integer, taktart As Integer,
                              instrument As Integer, diverse As Integer, ParamArray zeilen() As String) As String
        Dim kopf As New List(Of String) From {
            """" & titel & """,""Muster""", "10,25", "3.5,3.5", "2.5,2.5", "3,2", "0,0", "0,0",
            instrument & ",0", diverse & ",0", """1.Stimme"",""2.Stimme""", """nein"",""reserve"""}
        For z = 1 To ZeilenMax : kopf.Add(CStr(tonart)) : Next
        For z = 1 To ZeilenMax : kopf.Add(CStr(taktart)) : Next
        kopf.AddRange(zeilen)
        Dim datei = Path.Combine(Ordner, name)
        File.WriteAllText(datei, String.Join(vbCrLf, kopf) & vbCrLf)
        Return datei
    End Function

    Private Function AnzahlInZeile(zeile As Integer) As Integer
        Return Enumerable.Range(1, pNotenBildMax).Count(Function(i) NotenBild(i, 1) = zeile)
    End Function

    <Fact>
    Public Sub DateiLesenLiestWasDateiSpeichernSchrieb()
        SubRoutinen.NotenblattLöschen()
        ZitherText.TextFeldArrayInit()
        StückName = "Mein Lied" : Komponist = "Muster"
        For z As Short = 1 To ZeilenMax
            Tonart(z) = -2 : Taktart(z) = 68
        Next
        Dim noten(,) As Short = {{1, 100, -4, 8, 1, 60, 11, 1}, {1, 140, 11, 8, 2, 55, 8, 2}, {1, 180, 0, 103, 0, 0, 0, 0}}
        For i As Short = 1 To 3
            For k = 0 To 6 : NotenBild(i, k + 1) = noten(i - 1, k) : Next
            NotenBild(i, 9) = noten(i - 1, 7)
            Sort(i) = i
        Next
        pNotenBildMax = 3
        TextFeldBelegt(2, 3) = 1 : TextFeldText(2, 3) = "Refrain ""laut"""
        TextFeldXPos(2, 3) = 12.5 : SchriftName(2, 3) = "Arial" : SchriftGrösse(2, 3) = 14 : SchriftFett(2, 3) = 1
        AkkordWahl = 2 : AkkordMollX = 1
        SuchBitIstwert = &H200 : KorrekturLinieAufAktiv = 1 : ZeichnenQuer = False
        InstrumentNummer = 1
        PfadUndDateiName = Path.Combine(Ordner, "gespeichert.zit")
        SubRoutinen.DateiSpeichern()

        SubRoutinen.DateiLesen()

        Assert.Equal("Mein Lied", StückName)
        Assert.Equal(-2, Tonart(ZeilenMax))
        Assert.Equal(68, Taktart(1))
        Assert.Equal(3, pNotenBildMax)
        For i = 1 To 3
            For k = 0 To 6 : Assert.Equal(noten(i - 1, k), NotenBild(i, k + 1)) : Next
            Assert.Equal(noten(i - 1, 7), NotenBild(i, 9))
        Next
        Assert.Equal(1, TextFeldBelegt(2, 3))
        Assert.Equal("Refrain ""laut""", TextFeldText(2, 3))
        Assert.Equal(12.5!, TextFeldXPos(2, 3))
        Assert.Equal(14.0!, SchriftGrösse(2, 3))
        ' What DateiSpeichern packs into one number comes apart again.
        Assert.Equal(2, AkkordWahl)
        Assert.Equal(1, AkkordMollX)
        Assert.Equal(&H200, SuchBitIstwert)
        Assert.Equal(1, KorrekturLinieAufAktiv)
        Assert.False(ZeichnenQuer)
        Assert.Equal("gespeichert.zit", DateiName)
        Assert.False(DatenGeändert)
    End Sub

    <Fact>
    Public Sub EinstellungenLesenLiestWasEinstellungenSpeichernSchrieb()
        Dim altPfad = Pfad
        Dim datei = Path.Combine(Ordner, "einstellungen.txt")
        Pfad = "C:\Noten\"
        ZitherBlattNotenHöhe = 4.5!
        VergrösserungProzent = 130
        SuchTextLand = "1: CH" & vbCrLf & "2: A" & vbCrLf
        InstrumentNameZeile1(3) = "Testzither" : InstrumentNameZeile2(3) = "25 Saiten"
        Bereich1EndeSaite(3) = 25 : ZitherSaite(60, 3) = 13 : ZitherAkkorde(1, 3) = "C"
        InstrumentNameZeile1(4) = ""
        SubRoutinen.EinstellungenSpeichern(datei)

        Pfad = "" : ZitherBlattNotenHöhe = 3.5! : VergrösserungProzent = 100 : SuchTextLand = ""
        InstrumentNameZeile1(3) = "" : Bereich1EndeSaite(3) = 0 : ZitherSaite(60, 3) = 0 : ZitherAkkorde(1, 3) = ""
        InstrumentNummerVorhanden(4) = 1
        SubRoutinen.EinstellungenLesen(datei)

        Assert.Equal("C:\Noten\", Pfad)
        Assert.Equal(4.5!, ZitherBlattNotenHöhe)
        Assert.Equal(130, VergrösserungProzent)
        Assert.Equal("1: CH" & vbCrLf & "2: A" & vbCrLf, SuchTextLand)
        Assert.Equal("Testzither", InstrumentNameZeile1(3))
        Assert.Equal(25, Bereich1EndeSaite(3))
        Assert.Equal(13, ZitherSaite(60, 3))
        Assert.Equal("C", ZitherAkkorde(1, 3))
        ' Not stored: a layout is there when it has a name.
        Assert.Equal(1, InstrumentNummerVorhanden(3))
        Assert.Equal(0, InstrumentNummerVorhanden(4))

        InstrumentNameZeile1(3) = "" : InstrumentNummerVorhanden(3) = 0
        Pfad = altPfad : VergrösserungProzent = 100
    End Sub

    ' Open a piece, open a second one (it must replace the first completely), save it as
    ' mnuDateiSpeichern does and open it again.
    <Fact>
    Public Sub ÖffnenSpeichernÖffnenGibtDasselbeStück()
        Dim erstes = ZitDatei("erstes.zit", "Erstes", 1, 44, 1, 256,
                              "1,100,-4,8,1,60,11,1", "1,100,11,8,2,55,8,2", "1,250,0,103,0,0,0,0",
                              "10,1,1,1,20,30,40,8,""Arial"",12,1,0,""Strophe " & ChrW(171) & "eins" & ChrW(171) & """")
        Dim zweites = ZitDatei("zweites.zit", "Zweites", -1, 34, 1, 512,
                               "1,100,-4,16,1,60,11,1", "1,160,-14,16,1,64,13,1", "1,250,0,103,0,0,0,0")
        PfadUndDateiName = erstes
        SubRoutinen.DateiLesen()
        Assert.Equal("Strophe ""eins""", TextFeldText(1, 1))

        PfadUndDateiName = zweites
        SubRoutinen.DateiLesen()
        Assert.Equal("Zweites", StückName)
        Assert.Equal(0, TextFeldBelegt.Cast(Of Short).Sum(Function(b) CInt(b)))
        Assert.Equal(3, pNotenBildMax)
        Assert.Equal(0, Enumerable.Range(1, 800).Count(Function(i) NotenBild(i, 9) = 2))
        Assert.Equal(-1, Tonart(1))
        Assert.Equal(34, Taktart(1))
        Assert.Equal(512, SuchBitIstwert)

        Dim vorher = Enumerable.Range(1, 3).Select(Function(i) String.Join(",", Enumerable.Range(1, 9).Select(Function(k) NotenBild(i, k)))).ToList()
        SubRoutinen.DateiSpeichern()
        SubRoutinen.DateiLesen()
        Assert.Equal(vorher, Enumerable.Range(1, 3).Select(Function(i) String.Join(",", Enumerable.Range(1, 9).Select(Function(k) NotenBild(i, k)))).ToList())
        Assert.Equal("Zweites", StückName)
        Assert.Equal(-1, Tonart(ZeilenMax))
        Assert.Equal(34, Taktart(ZeilenMax))
    End Sub

    ' Three bars of eighths in G major, 4/4, with a chord per bar, one sharp and one rest: few
    ' enough rests and chords present, so the converter asks nothing.
    <Fact>
    Public Sub MusicXmlWirdMitNotenTonartUndTaktEingelesen()
        Dim z As New List(Of String) From {
            "<?xml version=""1.0"" encoding=""UTF-8""?>", "<score-partwise version=""3.1"">",
            "<work>", "<work-title>Beispiel</work-title>", "</work>",
            "<identification>", "<creator type=""composer"">Max Beispiel</creator>", "</identification>",
            "<part-list>", "<score-part id=""P1"">", "<part-name>Melodie</part-name>", "</score-part>", "</part-list>",
            "<part id=""P1"">"}
        Dim takte() As String = {"G:G4 A4 B4 C5 D5 C5 B4 A4", "D:A4 B4 C#5 D5 E5 D5 C5 B4", "G:B4 A4 G4 A4 B4 A4 G4 -"}
        For t = 0 To 2
            z.Add("<measure number=""" & (t + 1) & """>")
            If t = 0 Then z.AddRange({"<attributes>", "<divisions>2</divisions>", "<key>", "<fifths>1</fifths>", "</key>",
                                      "<time>", "<beats>4</beats>", "<beat-type>4</beat-type>", "</time>",
                                      "<clef>", "<sign>G</sign>", "<line>2</line>", "</clef>", "</attributes>"})
            z.AddRange({"<harmony>", "<root>", "<root-step>" & takte(t)(0) & "</root-step>", "</root>", "<kind>major</kind>", "</harmony>"})
            For Each n In takte(t).Substring(2).Split(" "c)
                z.Add("<note>")
                If n = "-" Then
                    z.Add("<rest/>")
                Else
                    z.AddRange({"<pitch>", "<step>" & n(0) & "</step>"})
                    If n.Contains("#") Then z.Add("<alter>1</alter>")
                    z.AddRange({"<octave>" & n.Last() & "</octave>", "</pitch>"})
                End If
                z.AddRange({"<duration>1</duration>", "<voice>1</voice>", "<type>eighth</type>"})
                If n.Contains("#") Then z.Add("<accidental>sharp</accidental>")
                z.Add("</note>")
            Next
            z.Add("</measure>")
        Next
        z.AddRange({"</part>", "</score-partwise>"})
        XML_PfadUndDateiname = Path.Combine(Ordner, "Beispiel.xml")
        File.WriteAllLines(XML_PfadUndDateiname, z)

        XMLRoutinen.XML_Wandler()

        Assert.Equal("Beispiel", StückName)
        Assert.Equal("Max Beispiel", Komponist)
        Assert.Equal(1, Tonart(1))
        Assert.Equal(44, Taktart(1))
        Dim noten = Enumerable.Range(1, pNotenBildMax).Where(Function(i) NotenBild(i, 5) <> 0 And NotenBild(i, 4) = 4).ToList()
        Assert.Equal(23, noten.Count)
        Assert.Equal(1, Enumerable.Range(1, pNotenBildMax).Count(Function(i) NotenBild(i, 5) = 0 And NotenBild(i, 4) = 4))
        Assert.Equal("XML-Datei", StatusSpeichernUnter)

        ' Without voice elements the melody is the first voice too.
        File.WriteAllLines(XML_PfadUndDateiname, z.Where(Function(l) l <> "<voice>1</voice>"))
        XMLRoutinen.XML_Wandler()
        noten = Enumerable.Range(1, pNotenBildMax).Where(Function(i) NotenBild(i, 5) <> 0 And NotenBild(i, 4) = 4).ToList()
        Assert.Equal(23, noten.Count)
        Assert.All(noten, Sub(i) Assert.Equal(1, CInt(NotenBild(i, 9))))
    End Sub

    <Fact>
    Public Sub AnfügenHängtDieTakteDesZweitenStücksAn()
        PfadUndDateiName = ZitDatei("eins.zit", "Eins", 1, 44, 1, 0,
                                    "1,100,-4,8,1,60,11,1", "1,140,-9,8,1,62,12,1", "1,250,0,103,0,0,0,0")
        SubRoutinen.DateiLesen()
        PfadUndAnfügeDateiName = ZitDatei("zwei.zit", "Zwei", 0, 34, 1, 0,
                                          "1,100,-4,16,1,60,11,1", "1,160,-14,16,1,64,13,1", "1,250,0,103,0,0,0,0")

        SubRoutinen.DateiAnfügen()

        Assert.Equal(6, pNotenBildMax)
        Assert.Equal(3, AnzahlInZeile(1))
        Assert.Equal(3, AnzahlInZeile(2))
        Assert.Equal(2, Enumerable.Range(1, pNotenBildMax).Count(Function(i) NotenBild(i, 1) = 2 And NotenBild(i, 4) = 16))
        Assert.Equal(44, Taktart(1))
        Assert.Equal(34, Taktart(2))
        Assert.Equal(0, Tonart(2))
        Assert.Equal("Eins", StückName)
        Assert.Equal("DateiAnfügen", StatusSpeichernUnter)
    End Sub

    ' Reads the song file, waits until the timer of the main form enables Bearbeiten - Noten
    ' Rastern, and clicks it; the messages shown on the way are closed and returned.
    Private Function LesenUndRastern(datei As String) As MeldungenSchliessen
        Dim Meldungen As New MeldungenSchliessen
        Dim f = Zither.My.MyProject.Forms.frmZither
        PfadUndDateiName = datei
        Meldungen.Start()
        SubRoutinen.DateiLesen()
        For i = 1 To 100
            If f.mnuNotenblattBearbeitenRastern.Enabled Then Exit For
            System.Windows.Forms.Application.DoEvents() : Threading.Thread.Sleep(20)
        Next
        f.mnuNotenblattBearbeitenRastern.PerformClick()
        Meldungen.Stop()
        Return Meldungen
    End Function

    ' A song file with notes off the 10-grid: reading says so and enables Bearbeiten - Noten
    ' Rastern, which puts the notes on the grid.
    <Fact>
    Public Sub NotenNebenDemRasterWerdenGerastert()
        Dim Meldungen = LesenUndRastern(ZitDatei("neben.zit", "Neben", 0, 44, 1, 0, "1,104,-4,8,1,60,11,1", "1,147,-2,8,1,62,10,1", "1,180,0,103,0,0,0,0"))

        Assert.Contains("Notenblatt-Fehler", Meldungen.Titel)
        Assert.False(XML_NichtGerastert)
        Assert.All(Enumerable.Range(1, pNotenBildMax), Sub(i) Assert.Equal(0, NotenBild(i, 2) Mod 10))
        DatenGeändert = False
    End Sub

    ' Twelve eighths 15 apart (close and off the grid): Noten Rastern puts them on the grid in
    ' their order from the start of the line, the bar lines between them, none left of the sheet.
    <Fact>
    Public Sub NaheNotenWerdenVomZeilenanfangGerastert()
        Dim zeilen As New List(Of String)
        For n = 0 To 7 : zeilen.Add("1," & (103 + 15 * n) & ",-4,8,1,60,11,1") : Next
        zeilen.Add("1,230,0,103,0,0,0,0")
        For n = 0 To 3 : zeilen.Add("1," & (243 + 15 * n) & ",-2,8,1,62,10,1") : Next
        zeilen.Add("1,320,0,103,0,0,0,0")
        LesenUndRastern(ZitDatei("nahe.zit", "Nahe", 0, 44, 1, 0, zeilen.ToArray()))

        Assert.True(XML_ZuKleineAbstände)
        Dim x = Enumerable.Range(1, pNotenBildMax).Select(Function(i) CInt(NotenBild(Sort(i), 2))).ToArray()
        Assert.Equal(New Integer() {80, 100, 120, 140, 160, 180, 200, 220, 235, 250, 270, 290, 310, 325}, x)
        DatenGeändert = False
    End Sub

    ' In the batch correction of frmZitherSuchen every file is saved right after reading, so a
    ' missing instrument must neither be asked about nor switched there.
    <Fact>
    Public Sub OrdnerKorrigierenLässtDasInstrumentDerDatei()
        InstrumentNummerVorhanden(7) = 0
        PfadUndDateiName = ZitDatei("instrument7.zit", "Sieben", 0, 44, 7, 0, "1,100,-4,8,1,60,11,1")
        SuchStatus = "OrdnerKorr"

        SubRoutinen.DateiLesen()

        SuchStatus = ""
        Assert.Equal(7, InstrumentNummer)
        InstrumentNummer = InstrumentNummerDefault
    End Sub

    ' Datei - Suchen with one Kategorie checked: the piece carrying it is copied into TempSearch,
    ' the piece with another Kategorie is not, and the open dialog starts there (closed: Cancel).
    <Fact>
    Public Sub SuchenFindetStückNachKategorieUndNichtDasAndere()
        ' A fresh folder: one left by a run with or without MONO_IOMAP may not delete in the other.
        Dim suchOrdner = Path.Combine(Ordner, Path.GetRandomFileName())
        Directory.CreateDirectory(suchOrdner)
        SubRoutinen.NotenblattLöschen()
        ZitherText.TextFeldArrayInit()
        StückName = "Volkslied" : SuchBitIstwert = &H200   ' Kategorie 2
        PfadUndDateiName = Path.Combine(suchOrdner, "volkslied.zit") : SubRoutinen.DateiSpeichern()
        StückName = "Sonate" : SuchBitIstwert = &H800      ' Kategorie 4
        PfadUndDateiName = Path.Combine(suchOrdner, "sonate.zit") : SubRoutinen.DateiSpeichern()
        Pfad = suchOrdner & Path.DirectorySeparatorChar
        ' As typed in the edit box: the last line without line end.
        SuchTextKategorie = "1: Volksmusik" & vbCrLf & "2: Lieder" & vbCrLf & "3: Schlager" & vbCrLf & "4: Klassik"
        Dim meldungen As New MeldungenSchliessen
        meldungen.Start()

        Zither.My.MyProject.Forms.frmZither.mnuDateiSuchen.PerformClick()
        Assert.Equal("4: Klassik", Zither.My.MyProject.Forms.frmZitherSuchen.CheckedListBoxKategorie.Items(3))
        Zither.My.MyProject.Forms.frmZitherSuchen.CheckedListBoxKategorie.SetItemChecked(1, True)
        Zither.My.MyProject.Forms.frmZitherSuchen.butOK.PerformClick()

        meldungen.Stop()
        Assert.True(File.Exists(PfadSuchen & "volkslied.zit"))
        Assert.False(File.Exists(PfadSuchen & "sonate.zit"))
        Assert.Equal(PfadSuchen, Zither.My.MyProject.Forms.frmZither.CommonDialogDateiOpen.InitialDirectory)
        Assert.Equal({"Suchen", "Open"}, meldungen.Titel)
        Directory.Delete(suchOrdner, True)
    End Sub

End Class
