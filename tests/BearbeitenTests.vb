Imports System.Linq
Imports Zither

' Notenblatt bearbeiten, Tonart, Transponieren and Zitherblatt -> Kontrolle, clicked on the real
' main form (PerformClick runs the menu handler as a user's click does).
Public Class BearbeitenTests
    Implements IDisposable

    Private ReadOnly f As frmZither

    Public Sub New()
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Path.Combine(Path.GetTempPath(), "ZitherBearbeitenTests"))
        NotenBlattAktiv = False : ZitherBlattAktiv = False : RasterBlattAktiv = False
        f = Zither.My.MyProject.Forms.frmZither
        If Not f.Visible Then f.Show()
        ' Was andere Tests stehen lassen, darf hier nichts umleiten
        TransponierenStimme = 0
        TransponierenKontrolleAktiv = False
        TiefHoch1Aktiv = False : TiefHoch2Aktiv = False
        NotenBlattBearbeitenAktiv = False
        XML_NichtGerastert = False
        XML_AutomatBetrieb = False
        StatusSpeichernUnter = ""
        InstrumentNummer = 1
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DatenGeändert = False
        NotenBlattBearbeitenAktiv = False
        StatusSpeichernUnter = ""
    End Sub

    Private Shared n As Short

    Private Shared Sub Eintrag(x As Integer, index As Short, wert As Short, stimme As Short)
        n += 1
        Sort(n) = n
        NotenBild(n, 1) = 1 : NotenBild(n, 2) = CShort(x) : NotenBild(n, 4) = wert
        If index = 0 Then
            NotenBild(n, 3) = NotenPosY(8)                 ' Taktstrich, Teil-Nummer
        ElseIf index < 0 Then
            NotenBild(n, 3) = CShort(NotenPosY(0) + 8)     ' Akkord-Buchstabe
        Else
            NotenBild(n, 3) = CShort(NotenPosY(index) + 1)
            NotenBild(n, 5) = stimme : NotenBild(n, 6) = NotenMidi(index) : NotenBild(n, 7) = index
            NotenBild(n, 9) = stimme
        End If
    End Sub

    ' One line in C major, 4/4, as read from a file (a bar line first): part 1 C D E F (index
    ' 11..14) over C3 E3 G3 C3 (4, 6, 8), part 2 G G (15) over G3 D3 (8, 5), part 3 A A A A (16)
    ' over F3 A3 (7, 9).
    Private Shared Sub StückSetzen(Optional akkorde As Boolean = True)
        Leeren()
        Eintrag(85, 0, 111, 0) : Eintrag(92, 0, 103, 0)
        If akkorde Then Eintrag(99, -1, 67, 0)
        Eintrag(100, 11, 8, 1) : Eintrag(160, 12, 8, 1) : Eintrag(220, 13, 8, 1) : Eintrag(280, 14, 8, 1)
        Eintrag(101, 4, 8, 2) : Eintrag(161, 6, 8, 2) : Eintrag(221, 8, 8, 2) : Eintrag(281, 4, 8, 2)
        Eintrag(335, 0, 103, 0)
        Eintrag(345, 0, 112, 0)
        If akkorde Then Eintrag(359, -1, 71, 0)
        Eintrag(360, 15, 16, 1) : Eintrag(480, 15, 16, 1)
        Eintrag(361, 8, 16, 2) : Eintrag(481, 5, 16, 2)
        Eintrag(595, 0, 103, 0)
        Eintrag(605, 0, 113, 0)
        Eintrag(620, 16, 8, 1) : Eintrag(680, 16, 8, 1) : Eintrag(740, 16, 8, 1) : Eintrag(800, 16, 8, 1)
        Eintrag(621, 7, 8, 2) : Eintrag(681, 9, 8, 2) : Eintrag(741, 7, 8, 2) : Eintrag(801, 9, 8, 2)
        Eintrag(855, 0, 103, 0)
        Abschliessen()
    End Sub

    ' An empty sheet in C major, 4/4 on every line.
    Private Shared Sub Leeren()
        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        For z As Integer = 1 To ZeilenMax
            Tonart(z) = 0 : Taktart(z) = 44
        Next
        n = 0
    End Sub

    Private Shared Sub Abschliessen()
        pNotenBildMax = n
        pNotenBild = CShort(n + 1)
        ' Column 8, the MIDI number, as reading a file fills it.
        SubRoutinen.MidiNrKorrFüllen()
        SubRoutinen.NotenZählen()
        ' Wie nach Datei -> Öffnen: die gerettete Kopie ist das Original
        SubRoutinen.NotenBlattRetten()
        SubRoutinen.AnsichtOriginalEinschalten()
        DatenGeändert = False
    End Sub

    Private Shared Function Noten() As Short()()
        Return Enumerable.Range(1, pNotenBildMax).Where(Function(i) NotenBild(Sort(i), 5) <> 0) _
            .Select(Function(i) New Short() {NotenBild(Sort(i), 9), NotenBild(Sort(i), 7), NotenBild(Sort(i), 6)}).ToArray()
    End Function

    Private Shared Function Zeichen(wert As Integer) As Integer
        Return Enumerable.Range(1, pNotenBildMax).Count(Function(i) NotenBild(i, 4) = wert AndAlso NotenBild(i, 5) = 0)
    End Function

    ' Transponieren -> G (#) -> höher: every note a fifth up (4 staff steps, 7 semitones), the
    ' chords C and G become G and D, the key is G, and "Speichern unter" gets the "(G)" tag.
    <Fact>
    Public Sub NachGDurHöherHebtJedeNoteUmEineQuinte()
        StückSetzen()
        Dim vorher = Noten()

        f.mnuTransponierenNachGDurHöher.PerformClick()

        Dim nachher = Noten()
        Assert.Equal(vorher.Length, nachher.Length)
        For i = 0 To vorher.Length - 1
            Assert.Equal(vorher(i)(1) + 4, nachher(i)(1))
            Assert.Equal(vorher(i)(2) + 7, nachher(i)(2))
        Next
        Assert.Equal(1, Tonart(1))
        Assert.Equal(1, Zeichen(71))
        Assert.Equal(1, Zeichen(68))
        Assert.Equal("Transponieren", StatusSpeichernUnter)
        Assert.True(TransponierenAktiv)
    End Sub

    ' Tonart -> Es-Dur: three flats on every row from the top row in view, the notes stay.
    <Fact>
    Public Sub TonartEsDurSetztDreiBeAufJedeZeile()
        StückSetzen()
        Dim vorher = Noten()
        ObersteZeile = 1 : DatenGeändert = False

        f.mnuTonartEsDur.PerformClick()

        Assert.True(Enumerable.Range(1, ZeilenMax).All(Function(z) Tonart(z) = -3))
        Assert.Equal(vorher, Noten())
        Assert.True(DatenGeändert)
    End Sub

    ' Transponieren -> zurück zum Original brings back the sheet as opened.
    <Fact>
    Public Sub OriginalStelltDasStückWiederHer()
        StückSetzen()
        Dim vorher = Noten()
        f.mnuTransponierenNachGDurHöher.PerformClick()

        f.mnuTransponierenOriginal.PerformClick()

        Assert.Equal(vorher, Noten())
        Assert.Equal(0, Tonart(1))
        Assert.False(TransponierenAktiv)
        Assert.Equal("", StatusSpeichernUnter)
    End Sub

    ' Bearbeiten -> Teil löschen -> (2): the part-2 marker and its notes (G) are gone, parts 1 and
    ' 3 stay, and the piece is marked changed with the "(02)" tag.
    <Fact>
    Public Sub TeilZweiLöschenLässtTeilEinsUndDrei()
        StückSetzen()

        f.mnuNotenblattBearbeitenTeilLöschenTeil2.PerformClick()

        Assert.Equal(1, Zeichen(111))
        Assert.Equal(0, Zeichen(112))
        Assert.Equal(1, Zeichen(113))
        Assert.DoesNotContain(Noten(), Function(nt) nt(0) = 1 And nt(1) = 15)
        Assert.Equal(4, Noten().Count(Function(nt) nt(0) = 1 And nt(1) = 16))
        Assert.True(DatenGeändert)
        Assert.Equal("BearbeitenTL", StatusSpeichernUnter)
        Assert.Equal(2, TeilStart)
    End Sub

    ' Bearbeiten -> Komprimieren -> 2 Takte on a piece of 205 bars (more than 200), the same two
    ' bars over and over: repeats are inserted ("Eingefügte Wiederholungen") and the sheet is changed.
    <Fact>
    Public Sub KomprimierenFügtWiederholungenEin()
        Leeren()
        For t = 0 To 204
            Eintrag(100 + 60 * t, 0, 103, 0)
            Eintrag(130 + 60 * t, CShort(11 + t Mod 2), 32, 1)
        Next
        Abschliessen()
        Dim meldungen As New MeldungenSchliessen
        meldungen.Start()

        f.mnuNotenblattBearbeitenKomprimieren2Takte.PerformClick()

        meldungen.Stop()
        Assert.Equal({"Komprimieren"}, meldungen.Titel)
        Assert.Equal("BearbeitenKomp", StatusSpeichernUnter)
        Assert.True(DatenGeändert)
    End Sub

    ' Bearbeiten -> Zusammen schieben -> 50%: the notes stand at most half as far apart as before.
    <Fact>
    Public Sub ZusammenschiebenAufFünfzigProzentHalbiertDieAbstände()
        StückSetzen()
        Dim Abstand = Function() As Integer
                          Dim x = Enumerable.Range(1, pNotenBildMax).Where(Function(i) NotenBild(Sort(i), 9) = 1) _
                                  .Select(Function(i) CInt(NotenBild(Sort(i), 2))).ToArray()
                          Return x.Last() - x.First()
                      End Function
        Dim vorher = Abstand()

        f.mnuNotenblattBearbeitenZusammenSchieben50Prozent.PerformClick()

        Assert.True(Abstand() <= vorher / 2, $"{Abstand()} von {vorher}")
        Assert.True(DatenGeändert)
        Assert.Equal("BearbeitenZS", StatusSpeichernUnter)
    End Sub

    ' Bearbeiten -> Akkorde einfügen -> Normal on the bar C D E F over C3 G3 gives the chord C.
    <Fact>
    Public Sub AkkordGeneratorGibtCFürDenCDurTakt()
        StückSetzen(akkorde:=False)

        f.mnuNotenblattBearbeitenAkkordeEinfügenNormal.PerformClick()

        Dim erster = Enumerable.Range(1, pNotenBildMax).Select(Function(i) Sort(i)) _
                     .First(Function(s) NotenBild(s, 5) = 0 AndAlso (NotenBild(s, 4) >= 65 And NotenBild(s, 4) <= 82))
        Assert.Equal(67, CInt(NotenBild(erster, 4)))
        Assert.Equal(1, AkkGeniDekoderTabNr)
        Assert.Equal("AkkEingefügt", StatusSpeichernUnter)
    End Sub

    ' Zitherblatt -> Kontrolle: in F major the B (index 17) sounds as B flat (midi 70), which the
    ' 5-chord zither (instrument 2) has no string for; the 6-chord zither has. The original-key
    ' column counts it for instrument 2 only.
    <Fact>
    Public Sub KontrolleZähltDieNoteOhneSaite()
        StückSetzen()
        For z As Integer = 1 To ZeilenMax : Tonart(z) = -1 : Next
        Dim c = Enumerable.Range(1, pNotenBildMax).First(Function(i) NotenBild(i, 9) = 1)
        NotenBild(c, 3) = CShort(NotenPosY(17) + 1) : NotenBild(c, 6) = NotenMidi(17) : NotenBild(c, 7) = 17
        SubRoutinen.NotenBlattRetten()
        KontrollAnsicht = 1
        Dim k = Zither.My.MyProject.Forms.frmZitherKontrolle

        f.mnuZitherBlattKontrolle.PerformClick()

        Dim Zelle = Function(nr As Integer) k.ListView1.Items.Cast(Of System.Windows.Forms.ListViewItem)() _
                        .First(Function(it) it.Text.StartsWith("Nr." & nr & ":") And it.Text.EndsWith(StimmeBezeichnung1)).SubItems(1).Text
        Assert.Equal("1", Zelle(2))
        Assert.Equal("0", Zelle(1))
        Assert.False(TransponierenKontrolleAktiv)
        k.Close()
        Assert.False(KontrollFormularOffen)
    End Sub

    ' Bearbeiten -> Leerzeile oben einfügen at the top line: everything moves to line 2, keys and
    ' times with it, line 1 stays empty.
    <Fact>
    Public Sub LeerzeileSchiebtAllesEineZeileTiefer()
        StückSetzen()
        Tonart(1) = 2 : Tonart(2) = 3
        Dim anzahl = pNotenBildMax

        f.mnuNotenblattBearbeitenLeerzeile.PerformClick()

        Assert.Equal(anzahl, Enumerable.Range(1, pNotenBildMax).Count(Function(i) NotenBild(i, 1) = 2))
        Assert.Equal(0, Enumerable.Range(1, pNotenBildMax).Count(Function(i) NotenBild(i, 1) = 1))
        Assert.Equal(2, Tonart(2))
        Assert.Equal(3, Tonart(3))
        Assert.True(DatenGeändert)
        Assert.Equal("BearbeitenLZ", StatusSpeichernUnter)
    End Sub
End Class
