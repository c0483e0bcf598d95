Imports System.Linq
Imports Zither

Public Class ZitherBlattTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherBlattTests" & Guid.NewGuid().ToString("N"))

    ' The program as it starts (Load), then a piece on the note sheet and the print area that the
    ' Zitherblatt menu reads.
    Public Sub New()
        Directory.CreateDirectory(Ordner)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Ordner)
        Zither.My.MyProject.Forms.frmZither.Show()
        ' No message may stop a test: the sheet check and the old settings stay as the test sets them.
        NotenBlattKontrolleAktiv = 0
        ZitherBeideStimmen = "nein"
        ZitherStimme = 1
        InstrumentNummer = 1
        ReferenzSaiteWahl = 0
        ZBNotenAbstand1 = ZitherBlattNotenabstand : ZBNotenAbstand2 = ZitherBlattNotenabstand
        ZBNotenHöhe1 = ZitherBlattNotenHöhe : ZBNotenHöhe2 = ZitherBlattNotenHöhe
        PersoEinstellungenAktiv = False
        SubroutinenDrucken.DruckbereichLesen()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DatenGeändert = False
        ZitherBlattAktiv = False : RasterBlattAktiv = False : NotenBlattAktiv = False
        ZitherBeideStimmen = "nein"
        Zither.My.MyProject.Forms.frmZither.Close()
    End Sub

    Private Shared n As Short

    Private Shared Sub Eintrag(x As Integer, index As Short, länge As Short, stimme As Short)
        n += 1
        Sort(n) = n
        NotenBild(n, 1) = 1 : NotenBild(n, 2) = CShort(x) : NotenBild(n, 4) = länge
        If index = 0 Then
            NotenBild(n, 3) = NotenPosY(8)                 ' Taktstrich
        ElseIf index < 0 Then
            NotenBild(n, 3) = CShort(NotenPosY(0) + 8)     ' Akkord-Buchstabe
        Else
            NotenBild(n, 3) = CShort(NotenPosY(index) + 1)
            NotenBild(n, 5) = stimme : NotenBild(n, 6) = NotenMidi(index) : NotenBild(n, 7) = index
            NotenBild(n, 9) = stimme
        End If
    End Sub

    ' One row in C major, 4/4: C D E F | G G | A A A A | G ||, the second voice C and G below,
    ' the chords C (67) and G (71).
    ' Index 11 = midi 60 (C), 12 = D, 13 = E, 14 = F, 15 = G, 16 = A; 4 = C3 (48), 8 = G3 (55).
    Friend Shared Sub StückSetzen(Optional zweiteStimme As Boolean = True)
        StückName = "Alle meine Entchen" : Komponist = "Volkslied"
        Array.Clear(Tonart, 0, Tonart.Length)
        Array.Clear(Taktart, 0, Taktart.Length)
        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        Array.Clear(TextFeldBelegt, 0, TextFeldBelegt.Length)
        BildVorhanden = False
        For z As Integer = 1 To ZeilenMax
            Taktart(z) = 44
        Next
        n = 0
        Eintrag(79, -1, 67, 0)
        Eintrag(80, 11, 8, 1) : Eintrag(110, 12, 8, 1) : Eintrag(140, 13, 8, 1) : Eintrag(170, 14, 8, 1)
        If zweiteStimme Then Eintrag(81, 4, 16, 2) : Eintrag(141, 8, 16, 2)
        Eintrag(195, 0, 103, 0)
        Eintrag(219, -1, 71, 0)
        Eintrag(220, 15, 16, 1) : Eintrag(280, 15, 16, 1)
        If zweiteStimme Then Eintrag(221, 4, 16, 2) : Eintrag(281, 8, 16, 2)
        Eintrag(335, 0, 103, 0)
        Eintrag(359, -1, 70, 0)
        Eintrag(360, 16, 8, 1) : Eintrag(390, 16, 8, 1) : Eintrag(420, 16, 8, 1) : Eintrag(450, 16, 8, 1)
        If zweiteStimme Then Eintrag(361, 4, 16, 2) : Eintrag(421, 8, 16, 2)
        Eintrag(475, 0, 103, 0)
        Eintrag(499, -1, 67, 0)
        Eintrag(500, 15, 32, 1)
        If zweiteStimme Then Eintrag(501, 4, 32, 2)
        Eintrag(560, 0, 103, 0)
        pNotenBildMax = n
        ' Shown on the note sheet, as after opening a piece.
        SubRoutinen.AnsichtOriginalEinschalten()
    End Sub

    ' The strings of the notes of the first BlattDaten columns from..bis that are notes (column 1 = 0).
    Private Shared Function Saiten(von As Integer, bis As Integer) As Integer()
        Dim liste As New List(Of Integer)
        For c As Integer = von To bis
            If BlattDaten(c, 1) = 0 And BlattDaten(c, 3) <> 0 Then liste.Add(CInt(BlattDaten(c, 3)))
        Next
        Return liste.ToArray()
    End Function

    ' Zitherblatt -> 1. Stimme: the notes stand on their strings of the 6-chord zither (midi 48 =
    ' string 1), the sheet is shown.
    <Fact>
    Public Sub ErsteStimmeStehtAufIhrenSaiten()
        StückSetzen()
        ZitherStimme = 1
        ZitherBlatt.ZitherBlattErstellen()

        Assert.False(Abbruch)
        Assert.True(ZitherBlattAktiv)
        Assert.False(NotenBlattAktiv)
        Assert.Equal({13, 15, 17, 18, 20, 20, 22, 22, 22, 22, 20}, Saiten(1, pBlattDatenMax))
        Assert.Equal(2, ZitherBlattDurchgang)
    End Sub

    ' Zitherblatt -> 2.Stimme -- 1.Stimme: voice 1 in the columns up to pBlattDatenMitte, voice 2
    ' (C3 = string 1, G3 = string 8) from pBlattDatenMitte + 2 to pBlattDatenEnde.
    <Fact>
    Public Sub ZweiStimmigHatBeideStimmen()
        StückSetzen()
        ZitherBeideStimmen = "zwei"
        ZitherBlatt.ZitherBlattErstellen()

        Assert.False(Abbruch)
        Assert.True(ZitherBlattAktiv)
        Assert.Equal({13, 15, 17, 18, 20, 20, 22, 22, 22, 22, 20}, Saiten(1, pBlattDatenMitte))
        Assert.Equal({1, 8, 1, 8, 1, 8, 1}, Saiten(pBlattDatenMitte + 2, pBlattDatenEnde))
    End Sub

    ' A note below the 6-chord zither (midi 43, five below string 1) has no string: the sheet puts it
    ' left of string 1, where it shows outside the instrument. The second pass of ZitherBlattZeichnen
    ' asks nothing (pass 1 shows the message and marks the note on the note sheet).
    <Fact>
    Public Sub NoteAusserhalbDesInstrumentesLiegtNebenDenSaiten()
        StückSetzen()
        NotenBild(2, 3) = CShort(NotenPosY(1) + 1) : NotenBild(2, 6) = NotenMidi(1) : NotenBild(2, 7) = 1
        SubRoutinen.AnsichtOriginalEinschalten()
        ZitherStimme = 1
        pBlattDatenMin = 1
        ZitherBlattDurchgang = 2
        ZitherBlatt.ZitherBlattZeichnen()

        Assert.False(Abbruch)
        Assert.Equal({-4, 15, 17, 18}, Saiten(1, pBlattDatenMax).Take(4).ToArray())
    End Sub

    ' A larger note distance in the panel, rebuilt as its Scroll handler does, moves the second G
    ' of the half notes further below the first.
    <Fact>
    Public Sub NotenAbstandÄndertDiePositionen()
        StückSetzen()
        ZitherStimme = 1
        ZitherBlatt.ZitherBlattErstellen()
        Dim vorher As Single = BlattDaten(6, 6) - BlattDaten(5, 6)

        ZBNotenAbstand1 = ZBNotenAbstand1 + 2
        ZitherBlatt.ZitherBlattNeuBerechnen()

        Assert.True(ZitherBlattAktiv)
        Assert.Equal(2.0!, BlattDaten(6, 6) - BlattDaten(5, 6) - vorher, 2)
        Assert.Equal(Format(ZBNotenAbstand1, "0.0"), Zither.My.MyProject.Forms.frmZither.lblNotenAbstand1.Text)
    End Sub

    ' Building the sheet writes every panel control (ZitherBlattEinstellungenSetzen clears the colour
    ' box before it checks it again): the handlers must leave the values of the piece alone.
    <Fact>
    Public Sub TafelSetzenÄndertDieWerteNicht()
        StückSetzen()
        AbwechselndeNotenFarbenAktiv = 3
        AkkordWahl = 2 : SchlagWahl = 3 : AkkordBeiPausen = 1
        ZitherStimme = 1
        ZitherBlatt.ZitherBlattErstellen()
        ZitherBlatt.ZitherBlattNeuBerechnen()

        Assert.Equal(3, AbwechselndeNotenFarbenAktiv)
        Assert.Equal(2, AkkordWahl)
        Assert.Equal(3, SchlagWahl)
        Assert.Equal(1, AkkordBeiPausen)
        Assert.True(Zither.My.MyProject.Forms.frmZither.chkKorrekturFarben.Checked)
        AbwechselndeNotenFarbenAktiv = 0 : AkkordWahl = 3 : SchlagWahl = 2 : AkkordBeiPausen = 0
    End Sub

    ' The wheel steps VScrollBar1, whose ValueChanged moves the zither sheet by one increment.
    <Fact>
    Public Sub RadBlättertDasZitherblatt()
        StückSetzen()
        ZitherStimme = 1
        ZitherBlatt.ZitherBlattErstellen()
        Dim f = Zither.My.MyProject.Forms.frmZither
        f.VScrollBar1.Value = 5
        Dim vorher As Single = yOffset

        ZitherBlatt.ZitherBlattRadBehandeln(New Windows.Forms.MouseEventArgs(Windows.Forms.MouseButtons.None, 0, 0, 0, 120))

        Assert.Equal(4, f.VScrollBar1.Value)
        Assert.Equal(vorher - GrafikScrollInkrement, yOffset)
    End Sub

    ' Personal settings written and read back give the same values; the person comes from the name
    ' after "_", and Original restores what was set before reading.
    <Fact>
    Public Sub PersönlicheEinstellungSpeichernUndLesen()
        Dim datei As String = Path.Combine(Ordner, "Einstellung_Anna.txt")
        ZitherLinienBreite = 0.4! : ZitherSchlussLinienArt = 0 : ZitherMarkierungAktiv = 1
        ZitherWiederholLinieAktiv = 0 : ZitherTeilLinieAktiv = 0 : PfeileEin = 0 : FussZeilePfad = 0
        AkkordGrösserKorr = -2
        ZitherBlatt.EinstellungVonSpeichern(datei)

        ZitherLinienBreite = 0.2! : ZitherSchlussLinienArt = 1 : ZitherMarkierungAktiv = 2
        ZitherWiederholLinieAktiv = 1 : ZitherTeilLinieAktiv = 1 : PfeileEin = 1 : FussZeilePfad = 1
        AkkordGrösserKorr = 0
        EinstellungVonPersonName = ""
        ZitherBlatt.EinstellungVonLesen(datei)

        Assert.Equal({0.4!, 0, 1, 0, 0, 0, 0, -2}, {ZitherLinienBreite, ZitherSchlussLinienArt, ZitherMarkierungAktiv, ZitherWiederholLinieAktiv, ZitherTeilLinieAktiv, PfeileEin, FussZeilePfad, AkkordGrösserKorr})
        Assert.Equal("Anna", EinstellungVonPersonName)
        Assert.True(PersoEinstellungenAktiv)

        SubRoutinen.EinstellungenVonOriginal()
        Assert.Equal({0.2!, 1, 2, 1, 1, 1, 1, 0}, {ZitherLinienBreite, ZitherSchlussLinienArt, ZitherMarkierungAktiv, ZitherWiederholLinieAktiv, ZitherTeilLinieAktiv, PfeileEin, FussZeilePfad, AkkordGrösserKorr})
    End Sub

    ' Open time (1/1): each bar gets the time of its own sum (2/4 = 14, 3/4 = 34), bar 0 whose sum is
    ' no time gets the time of the first full bar, a bar of 5/4 keeps the time before it, and the bar
    ' lines where the time changes are marked for the note sheet.
    <Fact>
    Public Sub OffeneTaktartAusDenTaktsummen()
        StückSetzen(zweiteStimme:=False)
        Array.Clear(NotenBild, 0, NotenBild.Length)
        n = 0
        Eintrag(80, 11, 8, 1) : Eintrag(195, 0, 103, 0)                                               ' bar 0: 1/4
        Eintrag(220, 15, 8, 1) : Eintrag(280, 15, 8, 1) : Eintrag(335, 0, 103, 0)                     ' 2/4
        Eintrag(360, 16, 8, 1) : Eintrag(390, 16, 8, 1) : Eintrag(420, 16, 8, 1) : Eintrag(475, 0, 103, 0) ' 3/4
        Eintrag(500, 15, 32, 1) : Eintrag(530, 16, 8, 1) : Eintrag(560, 0, 103, 0)                    ' 5/4
        Eintrag(590, 11, 8, 1)
        pNotenBildMax = n
        For z As Integer = 1 To ZeilenMax
            Taktart(z) = 11
        Next
        Abbruch = False

        ZitherBlatt.TaktartOffenBerechnen("aus")

        Dim Takt As New List(Of Integer)
        Dim Marke As New List(Of Integer)
        For i As Integer = 1 To pNotenBildMax
            If NotenBild(Sort(i), 4) = 103 Then
                Takt.Add(NotenBildTaktOffen(Sort(i)))
                If NotenBildTaktOffenPos(Sort(i), 1) = 1 Then Marke.Add(NotenBild(Sort(i), 2))
            End If
        Next
        ' The bar lines carry the time of the bar they close.
        Assert.Equal({14, 14, 34, 34}, Takt.ToArray())
        Assert.Equal({195, 335}, Marke.ToArray())
        Assert.Equal({14, 34, 34}, {NotenBildTaktOffen(1), NotenBildTaktOffen(11), NotenBildTaktOffen(13)})
        ' Only "ein" (before the zither sheet) marks and asks.
        Assert.False(Abbruch)
        Assert.True(NotenBildFehler(11) = "")
    End Sub

    ' Collision: a chord field that covers the note field of an earlier column moves its column down
    ' by the overlap; a later field that only covered it before that move stays where it is, and a
    ' column without chord (an inverted field) has none.
    <Fact>
    Public Sub KollisionsRechnerSchiebtUmDieÜberschneidung()
        pBlattDatenMin = 1 : pBlattDatenMax = 3
        Array.Clear(ÜberSchneidungY, 0, ÜberSchneidungY.Length)
        ' Column 1: note at x 100..104, y 50..54, no chord
        NotenFeldXAnf(1) = 100 : NotenFeldXEnde(1) = 104 : NotenFeldYAnf(1) = 50 : NotenFeldYEnde(1) = 54
        AkkordFeldXAnf(1) = 1100 : AkkordFeldXEnde(1) = 1000 : AkkordFeldYAnf(1) = 1050 : AkkordFeldYEnde(1) = 950
        ' Column 2: its chord at x 96..102, y 52.5..56 covers note 1 by 1.5 mm
        NotenFeldXAnf(2) = 110 : NotenFeldXEnde(2) = 114 : NotenFeldYAnf(2) = 53 : NotenFeldYEnde(2) = 57
        AkkordFeldXAnf(2) = 96 : AkkordFeldXEnde(2) = 102 : AkkordFeldYAnf(2) = 52.5! : AkkordFeldYEnde(2) = 56
        ' Column 3: its chord covers note 1 by 1 mm only before column 2 moved everything down
        NotenFeldXAnf(3) = 130 : NotenFeldXEnde(3) = 134 : NotenFeldYAnf(3) = 60 : NotenFeldYEnde(3) = 64
        AkkordFeldXAnf(3) = 103 : AkkordFeldXEnde(3) = 108 : AkkordFeldYAnf(3) = 53 : AkkordFeldYEnde(3) = 58

        ZitherBlatt.KollisionsRechner()

        Assert.Equal({0!, 1.5!, 0!}, {ÜberSchneidungY(1), ÜberSchneidungY(2), ÜberSchneidungY(3)})
    End Sub
End Class
