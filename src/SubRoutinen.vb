' Sets the program's shared state to its starting values: control flags and menu states, layout
' and drawing constants for the staff and the zither sheet, the two instrument tables, the MIDI
' tempo table, the vertical staff positions and the note-name table. None of these routines
' returns anything; each writes into module-level variables or frmZither controls declared outside
' these routines. Call order matters: KonstantenNotenBlatt derives AkkordeY from
' NotenLinienAbstand, which KonstantenNoten sets, and NotenPosInit reads both values, so
' KonstantenNoten must run first and NotenPosInit last.
Option Strict Off
Option Explicit On
Partial Module SubRoutinen
    Private dx As Integer
    '=
    Sub BedienungInit()
        StatusDatenVorhanden = False
        DatenGeändert = False
        StatusStückBearbeiten = False
        NotenNameAnzeigen = False
        DruckVorschauEin = 1
        KorrekturSchrägerBlickAktiv = 1
        KorrekturLinieAufAktiv = 0
        AkkordGeneratorAnzeige = 0
        ' The mouse state is kept as a string, so any code that compares against it must use
        ' exactly "Ruhe".
        MausStatus = "Ruhe"
        AkkordWahl = 3 '7-Akkord
        SchlagWahl = 2  'keine Taste gedrückt
        PlayerStartAktiv = False
        '----------
        frmZither.optZiffernDur.Checked = True
        frmZither.chkNurErsterSchlag.Checked = False
        frmZither.optNotenQuelle.Checked = True
        frmZither.mnuStück.Enabled = False
        frmZither.mnuTonart.Enabled = False
        frmZither.mnuTaktart.Enabled = False
        frmZither.mnuAnsicht.Enabled = False
        frmZither.mnuTransponieren.Enabled = False
        frmZither.mnuNotenblattBearbeiten.Enabled = False
        ' The flag is cleared before TransponierenDisable runs, so anything that call reads from
        ' it is already False.
        TransponierenErlaubt = False
        TransponierenDisable()
        TransponierenMisslungen = False
        frmZither.mnuZitherBlatt.Enabled = False
        frmZither.mnuDrucken.Enabled = False
        frmZither.mnuHören.Enabled = False
        AnsichtErsteStimme = True
        AnsichtZweiteStimme = True
        AnsichtNotenGerecht = False
    End Sub 'BedienungInit

    '=
    Sub KonstantenAllgemein()
        frmZither.gbxPlayer.Top = 450
        frmZither.gbxPlayer.Left = 200
        frmZither.ListBox2.Top = 240
        frmZither.ListBox2.Left = 100
        NotenTextSchriftName = frmZither.TextBox_NotenText.Font.Name
        NotenTextSchriftGrösse = frmZither.TextBox_NotenText.Font.Size
        NotenTextDateiName = "MeineNotenTexte.txt"
        Pfad = ""
        PfadSuchen = ""
        OrdnerSuchen = "TempSearch\"
        DateiName = ""
        StückName = ""
        Komponist = ""
        SuchStatus = ""
        SetzenInfoDatumLassen = False
        ' ProgrammNameDeutsch must contain a "V", because IndexOf returns the first one. For "Xyz
        ' Vq", p = 4, so the version becomes "Vq" and the name becomes "Xyz" followed by two
        ' spaces. The p - 1 also drops the character just before the "V". If there is no "V", p is
        ' -1 and Substring raises an exception. A "V" inside the name itself would split the
        ' string at that point.
        Dim p As Integer = ProgrammNameDeutsch.IndexOf("V")
        ProgrammVersion = ProgrammNameDeutsch.Substring(p, Len(ProgrammNameDeutsch) - p)
        ProgrammNameDeutsch = ProgrammNameDeutsch.Substring(0, p - 1) & "  "
        ProgrammNameFranzösisch = "Feuille de Cithare" & "  "
        ProgrammNameEnglisch = "Zither sheet" & "  "
        ' Builds the name from the translated word "Programm", the current form title and
        ' Chr(169). The form's Text must already be set when this line runs.
        SoftwareName = frmZitherSprache.UebersetzenWort("Programm") & "  " & frmZither.Text & " " & Chr(169) & " Max Beispiel, Musterdorf"
        StatusSpeichernUnter = "Neu"
        ' Millimetre measurements such as the A4 width and height are multiplied by this factor to
        ' get pixels. For example, 210 mm × 3.77 gives about 792 pixels.
        PixelProMillimeter = 3.77
        A4Breite = 210.0!
        A4Höhe = 297.0!
        ZusammenFaktor = 1
        KontrollAnsicht = 4
        KontrollFormularOffen = False
        GrafikHScrollNull = 3
        FussZeilePfad = 1
        TaktNummerAnzeige = 0
        NotenBlattKontrolleAktiv = 1
        EinstellungVonPersonName = ""
        PfeileEin = 1
        ZitherBeideStimmen = "nein"
        MaxNotenBeideStimmen = 160
        MaxNotenZweiStimmig = 200
        StückListeMonate = 1000
        AkkordBeiPausen = 0
        ZeichnenQuer = False
        AkkordGrösserKorr = 0
        TeilBezeichnung = 2 '5 = Linie, Ziffern 13-15
        AkkordGeneratorAnzeige = 0
        SaitenBezeichnung = 0 'Zahlen
        DiverseFunktionen = 0
        SuchBitIstwert = 0
        AkkordBogenAbweichungMax = 10   '% Faktor , wie gesamter Zitherblatt-Akkordbogen  (Instrument und Stimmeneinteilung Diverse...
        PersoEinstellungenAktiv = False
        XML_NichtGerastert = False
        XML_AutomatBetrieb = False
        ' Both marker positions are negative. They are assigned before the ZitherText,
        ' ZitherVergrösserung and ZitherBlatt calls below, so anything those calls read from them
        ' already holds these values.
        BildPosGelöscht = -400
        BildPosAusserhalb = -500
        ZitherText.BildPosInitAusserhalb()
        ZitherVergrösserung.VergrösserungProzent = 100
        ZitherBlatt.ZitherArrayLöschen()
        ZitherBlatt.ZitherSaitenInit()
        ' Only instrument indices 1 and 2 are filled in below, so InstrumentNummer has to stay
        ' within that range unless other code adds more entries.
        InstrumentNummerDefault = 1 '6-Akkord
        InstrumentNummer = InstrumentNummerDefault
        GeleseneInstrumentNummer = 0
        ProgrammierNotenBlattAktiv = False
        LeerTaktAktiv = False
        DekoderAktiv = False
        DekInstrumentNummer = 1
        DekGrundSaite = "C"
        DekGrundSaiteNummer = 1
        VergleichenAktiv = False
        frmZitherMasse.ProgrammierMenuDisable()
        ZitherBlattLinkerRand = 10
        ZitherBlattUntererRand = 25
        ZitherBlattNotenabstand = 2.5!
        ZitherBlattNotenHöhe = 3.5!
        ZitherBlattAbschneidMassOben6Akk = 118
        ZitherBlattAbschneidMassOben5Akk = 90
        TextMitRahmenDefault = 1
        KorrekturSchrägerBlickProzent = 1
        LinieAufProzentNormal = 20
        ZitherLinienBreite = 0.2
        ZitherSchlussLinienArt = 1
        ZitherMarkierungAktiv = 2
        ZitherWiederholLinieAktiv = 1
        ZitherTeilLinieAktiv = 1
        AbwechselndeNotenFarbenAktiv = 0
        TextFeldMarkierungAktiv = 1
        DruckMitDatum = 1
        ' Instrument 1 spans strings 1 to 25 over 211 mm with 6 chords. Its second range is left
        ' at 0, and its sheet runs from 0 to 297 mm.
        InstrumentNummerVorhanden(1) = 1
        InstrumentNameZeile1(1) = "6-Akkord"
        InstrumentNameZeile2(1) = "3" & Chr(189)
        Bereich1AnfangSaite(1) = 1
        Bereich1EndeSaite(1) = 25
        Bereich1AnfangEndeAbstand(1) = 211.0!
        Bereich2AnfangSaite(1) = 0
        Bereich2EndeSaite(1) = 0
        Bereich2AnfangEndeAbstand(1) = 0
        AnzahlAkkorde(1) = 6
        BlattAnfangLinks(1) = 0
        BlattEndeUnten(1) = 297.0!
        ' This copies a value assigned earlier in this routine, so
        ' ZitherBlattAbschneidMassOben6Akk must be set before this line. Changing it later does
        ' not update this entry.
        AbschneidDreieckXoben(1) = ZitherBlattAbschneidMassOben6Akk  'A4: 118 (20 über oberste Zeile Saite 1) / 1976, 2105, 2260: 126   (20 über oberste Zeile Saite 1)
        AbschneidDreieckSchräge(1) = 132 'A4: 132   / 1976: 166   / 2105, 2260: 151   / 12saitig 1883: 115   '21. 10. 2022: für alle gleich
        ' Instrument 2 mirrors instrument 1 but has 21 strings over 178 mm, 5 chords, its own
        ' cut-off height and a slope of 161.
        InstrumentNummerVorhanden(2) = 1
        InstrumentNameZeile1(2) = "5-Akkord"
        InstrumentNameZeile2(2) = "2" & Chr(189)
        Bereich1AnfangSaite(2) = 1
        Bereich1EndeSaite(2) = 21
        Bereich1AnfangEndeAbstand(2) = 178.0!
        Bereich2AnfangSaite(2) = 0
        Bereich2EndeSaite(2) = 0
        Bereich2AnfangEndeAbstand(2) = 0
        AnzahlAkkorde(2) = 5
        BlattAnfangLinks(2) = 0
        BlattEndeUnten(2) = 297.0!
        AbschneidDreieckXoben(2) = ZitherBlattAbschneidMassOben5Akk
        AbschneidDreieckSchräge(2) = 161
        'ZitherBlatt:
        ZBLinkerRand = ZitherBlattLinkerRand
        ZBUntererRand = ZitherBlattUntererRand
        ZBNotenAbstand1 = ZitherBlattNotenabstand
        ZBNotenAbstand2 = ZitherBlattNotenabstand
        ZBNotenHöhe1 = ZitherBlattNotenHöhe
        ZBNotenHöhe2 = ZitherBlattNotenHöhe
        TextMitRahmen = TextMitRahmenDefault
        TrennlinienFarbe = frmZither.lblTrennLinie.BackColor
        ' MidiTempoNormal is 6, and index 6 of MidiTempoProzent holds 100. Larger indices get
        ' smaller percentages, for example 8 gives 76 and 18 gives 35.
        MidiTempoNormal = 6
        MidiTempo = MidiTempoNormal
        MidiTempoProzent(2) = 230
        MidiTempoProzent(3) = 180
        MidiTempoProzent(4) = 143
        MidiTempoProzent(5) = 116
        MidiTempoProzent(6) = 100
        '-
        MidiTempoProzent(8) = 76
        MidiTempoProzent(10) = 62
        '-
        MidiTempoProzent(12) = 52
        MidiTempoProzent(14) = 45
        '-
        MidiTempoProzent(16) = 39
        MidiTempoProzent(18) = 35
        '-
        StartVerzögerung = 0.0!
        Wiederholungen = 0
        Vorschläge = 2
    End Sub 'KonstantenAllgemein

    '=
    Sub KonstantenNoten()
        NoteHöhe = 32.0! 'Quadrat
        NoteRadiusX = 6.0! 'Punkt
        NoteRadiusY = 4.0! 'Punkt
        FahneX = 9.0!
        FahneY = 14.0!
        Fahne2 = 7.0!
        ' With NoteRadiusY = 4 this gives 2 × (4 + 1) = 10, which meets the stated minimum of 8.
        ' KonstantenNotenBlatt and NotenPosInit both derive positions from this value.
        NotenLinienAbstand = 2 * (NoteRadiusY + 1)    'mindestens zweimal NoteRadiusY
        TeilKreisRadius = 11.0!
    End Sub 'KonstantenNoten

    '=
    Sub KonstantenNotenBlatt()
        StatusStückBearbeiten = False
        NotenBlattAktiv = False
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        NotenBlattBearbeitenAktiv = False
        NotenBlattErstellenNötig = False
        NotenBlattLinkerRand = 60
        NotenBlattRechterRand = 40
        ' For a panel 1000 pixels wide, the line length is 960 and NotenEndeX becomes 960 - 60 =
        ' 900. The wastebasket then sits at x = 940.
        NotenLinienLänge = frmZither.panNotenblatt.Width - NotenBlattRechterRand
        Zeile1y = 140
        ObersteZeile = 1
        ZeilenMax = 9
        TeilStart = 1
        MaxBildY = frmZither.panNotenblatt.Height - 18
        ZeilenAbstand = 125
        ' AkkordeY is CInt(4 × 10) = 40. NotenPosInit stores this value as position 0.
        AkkordeY = CInt(4.0! * NotenLinienAbstand)
        VorzeichenAbstand = 8
        xRaster = 10
        NotenAnfangX = 70
        NotenEndeX = NotenLinienLänge - NotenBlattLinkerRand
        xPosPapierkorb = frmZither.panNotenblatt.Width - 60
        yPosPapierkorb = frmZither.panNotenblatt.Height - 90
        ' Both source rows sit three row spacings below the first row: Y1 = 140 + 375 = 515 and Y2
        ' = 490. The symbol source rows become 490 and 530 after CShort.
        NotenQuelleY1 = Zeile1y + 3 * ZeilenAbstand
        NotenQuelleY2 = Zeile1y + 3 * ZeilenAbstand - 25
        NotenQuelleAbstandX = 30
        ZeichenQuelleY1 = CShort(Zeile1y - 25 + 3 * ZeilenAbstand)
        ZeichenQuelleY2 = CShort(Zeile1y + 15 + 3 * ZeilenAbstand)
        ZeichenQuelleAbstandX = 28
        ZeichenFaktorBildschirm = 13
        MausFenster = 5 ' Toleranz im Notenblatt, oder ZitherBlatt
        MausFensterQuelle = 9 ' Toleranz in den Quellen
        pNotenBild = 1 'Start 1
        pNotenBildMax = 0
        SpeicherVoll = 900
        NoteBewegt = False
        ZeichenBewegt = False
        DatenGeändert = False
        FarbeErsteStimme = Color.Black
        FarbeZweiteStimme = Color.Blue
        FehlerFarbe = Color.DarkRed
        VergleichFehlerFarbe = Color.Red
        HörenFarbe = Color.DarkGreen
        FarbeSuchOeffnen = Color.Red
        TaktNummerFarbe = Color.DarkMagenta
        ' Array.Clear resets every element of both arrays to its default value. It requires that
        ' Taktart and Tonart already exist, because Array.Clear raises an exception on Nothing.
        Array.Clear(Taktart, 0, Taktart.Length)
        Array.Clear(Tonart, 0, Tonart.Length)
    End Sub 'KonstantenNotenBlatt

    '=
    Sub NotenPosInit()
        ' Position 1 holds 43, and NotenNameInit names row 43 "g" / "g2". Every value from 43 to
        ' 77 lies inside the filled name rows 36 to 78.
        NotenMidi(1) = 43
        NotenMidi(2) = 45
        NotenMidi(3) = 47
        NotenMidi(4) = 48
        NotenMidi(5) = 50
        NotenMidi(6) = 52
        NotenMidi(7) = 53
        NotenMidi(8) = 55
        NotenMidi(9) = 57
        NotenMidi(10) = 59
        NotenMidi(11) = 60
        NotenMidi(12) = 62
        NotenMidi(13) = 64
        NotenMidi(14) = 65
        NotenMidi(15) = 67
        NotenMidi(16) = 69
        NotenMidi(17) = 71
        NotenMidi(18) = 72
        NotenMidi(19) = 74
        NotenMidi(20) = 76
        NotenMidi(21) = 77
        NotenPosMax = 21
        NotenPosY(0) = CShort(AkkordeY)
        Dim n As Short
        Dim NotenPosZ1Y As Single
        Dim NotenPosZ2Y As Single
        ' With NotenLinienAbstand = 10, the step is 5 and the start is 45. The loop then gives
        ' position 1 = 45, position 2 = 40, and so on down to position 21 = 45 - 20 × 5 = -55.
        NotenPosZ1Y = NotenLinienAbstand / 2.0!
        NotenPosZ2Y = 4.0! * NotenLinienAbstand + NotenPosZ1Y
        For n = 1 To NotenPosMax
            NotenPosY(n) = CShort(NotenPosZ2Y)
            NotenPosZ2Y = NotenPosZ2Y - NotenPosZ1Y
            ' Every position starts with no accidental, so any accidental left from a previous
            ' piece is cleared.
            Vorzeichen(n) = 0    'kein
        Next n
    End Sub 'NotenPosInit

    '=
    Sub NotenNameInit()
        NotenTabAnfang = 36
        NotenName(36, 1) = "c" : NotenName(36, 2) = "c" : NotenName(36, 3) = "c2" : NotenName(36, 4) = "C" : NotenName(36, 5) = "C"
        ' Each row is 12 above the same pitch one octave lower. The digit in column 3 goes up at
        ' each c, for example row 48 is "c3" and row 60 is "c4".
        NotenName(37, 1) = "cis" : NotenName(37, 2) = "des" : NotenName(37, 3) = "cis2" : NotenName(37, 4) = "Cis" : NotenName(37, 5) = "C#"
        NotenTabAnfangAlt = 38
        NotenName(38, 1) = "d" : NotenName(38, 2) = "d" : NotenName(38, 3) = "d2" : NotenName(38, 4) = "D" : NotenName(38, 5) = "D"
        NotenName(39, 1) = "dis" : NotenName(39, 2) = "es" : NotenName(39, 3) = "dis2" : NotenName(39, 4) = "Dis" : NotenName(39, 5) = "D#"
        NotenName(40, 1) = "e" : NotenName(40, 2) = "e" : NotenName(40, 3) = "e2" : NotenName(40, 4) = "E" : NotenName(40, 5) = "E"
        NotenName(41, 1) = "f" : NotenName(41, 2) = "f" : NotenName(41, 3) = "f2" : NotenName(41, 4) = "F" : NotenName(41, 5) = "F"
        NotenName(42, 1) = "fis" : NotenName(42, 2) = "ges" : NotenName(42, 3) = "fis2" : NotenName(42, 4) = "Fis" : NotenName(42, 5) = "F#"
        NotenName(43, 1) = "g" : NotenName(43, 2) = "g" : NotenName(43, 3) = "g2" : NotenName(43, 4) = "G" : NotenName(43, 5) = "G"
        NotenName(44, 1) = "gis" : NotenName(44, 2) = "as" : NotenName(44, 3) = "gis2" : NotenName(44, 4) = "Gis" : NotenName(44, 5) = "G#"
        NotenName(45, 1) = "a" : NotenName(45, 2) = "a" : NotenName(45, 3) = "a2" : NotenName(45, 4) = "A" : NotenName(45, 5) = "A"
        ' In this row, and at rows 58 and 70, column 3 uses the flat name "b" instead of "ais".
        ' Column 4 is "B" while column 5 is "Bb", and row 47's column 5 is "B", following the
        ' English letter.
        NotenName(46, 1) = "ais" : NotenName(46, 2) = "b" : NotenName(46, 3) = "b2" : NotenName(46, 4) = "B" : NotenName(46, 5) = "Bb"
        NotenName(47, 1) = "h" : NotenName(47, 2) = "h" : NotenName(47, 3) = "h2" : NotenName(47, 4) = "H" : NotenName(47, 5) = "B"
        NotenName(48, 1) = "c" : NotenName(48, 2) = "c" : NotenName(48, 3) = "c3" : NotenName(48, 4) = "C" : NotenName(48, 5) = "C"
        NotenName(49, 1) = "cis" : NotenName(49, 2) = "des" : NotenName(49, 3) = "cis3" : NotenName(49, 4) = "Cis" : NotenName(49, 5) = "C#"
        NotenName(50, 1) = "d" : NotenName(50, 2) = "d" : NotenName(50, 3) = "d3" : NotenName(50, 4) = "D" : NotenName(50, 5) = "D"
        NotenName(51, 1) = "dis" : NotenName(51, 2) = "es" : NotenName(51, 3) = "dis3" : NotenName(51, 4) = "Dis" : NotenName(51, 5) = "D#"
        NotenName(52, 1) = "e" : NotenName(52, 2) = "e" : NotenName(52, 3) = "e3" : NotenName(52, 4) = "E" : NotenName(52, 5) = "E"
        NotenName(53, 1) = "f" : NotenName(53, 2) = "f" : NotenName(53, 3) = "f3" : NotenName(53, 4) = "F" : NotenName(53, 5) = "F"
        NotenName(54, 1) = "fis" : NotenName(54, 2) = "ges" : NotenName(54, 3) = "fis3" : NotenName(54, 4) = "Fis" : NotenName(54, 5) = "F#"
        NotenName(55, 1) = "g" : NotenName(55, 2) = "g" : NotenName(55, 3) = "g3" : NotenName(55, 4) = "G" : NotenName(55, 5) = "G"
        NotenName(56, 1) = "gis" : NotenName(56, 2) = "as" : NotenName(56, 3) = "gis3" : NotenName(56, 4) = "Gis" : NotenName(56, 5) = "G#"
        NotenName(57, 1) = "a" : NotenName(57, 2) = "a" : NotenName(57, 3) = "a3" : NotenName(57, 4) = "A" : NotenName(57, 5) = "A"
        NotenName(58, 1) = "ais" : NotenName(58, 2) = "b" : NotenName(58, 3) = "b3" : NotenName(58, 4) = "B" : NotenName(58, 5) = "Bb"
        NotenName(59, 1) = "h" : NotenName(59, 2) = "h" : NotenName(59, 3) = "h3" : NotenName(59, 4) = "H" : NotenName(59, 5) = "B"
        NotenName(60, 1) = "c" : NotenName(60, 2) = "c" : NotenName(60, 3) = "c4" : NotenName(60, 4) = "C" : NotenName(60, 5) = "C"
        NotenName(61, 1) = "cis" : NotenName(61, 2) = "des" : NotenName(61, 3) = "cis4" : NotenName(61, 4) = "Cis" : NotenName(61, 5) = "C#"
        NotenName(62, 1) = "d" : NotenName(62, 2) = "d" : NotenName(62, 3) = "d4" : NotenName(62, 4) = "D" : NotenName(62, 5) = "D"
        NotenName(63, 1) = "dis" : NotenName(63, 2) = "es" : NotenName(63, 3) = "dis4" : NotenName(63, 4) = "Dis" : NotenName(63, 5) = "D#"
        NotenName(64, 1) = "e" : NotenName(64, 2) = "e" : NotenName(64, 3) = "e4" : NotenName(64, 4) = "E" : NotenName(64, 5) = "E"
        NotenName(65, 1) = "f" : NotenName(65, 2) = "f" : NotenName(65, 3) = "f4" : NotenName(65, 4) = "F" : NotenName(65, 5) = "F"
        NotenName(66, 1) = "fis" : NotenName(66, 2) = "ges" : NotenName(66, 3) = "fis4" : NotenName(66, 4) = "Fis" : NotenName(66, 5) = "F#"
        NotenName(67, 1) = "g" : NotenName(67, 2) = "g" : NotenName(67, 3) = "g4" : NotenName(67, 4) = "G" : NotenName(67, 5) = "G"
        NotenName(68, 1) = "gis" : NotenName(68, 2) = "as" : NotenName(68, 3) = "gis4" : NotenName(68, 4) = "Gis" : NotenName(68, 5) = "G#"
        NotenName(69, 1) = "a" : NotenName(69, 2) = "a" : NotenName(69, 3) = "a4" : NotenName(69, 4) = "A" : NotenName(69, 5) = "A"
        NotenName(70, 1) = "ais" : NotenName(70, 2) = "b" : NotenName(70, 3) = "b4" : NotenName(70, 4) = "B" : NotenName(70, 5) = "Bb"
        NotenName(71, 1) = "h" : NotenName(71, 2) = "h" : NotenName(71, 3) = "h4" : NotenName(71, 4) = "H" : NotenName(71, 5) = "B"
        NotenName(72, 1) = "c" : NotenName(72, 2) = "c" : NotenName(72, 3) = "c5" : NotenName(72, 4) = "C" : NotenName(72, 5) = "C"
        NotenName(73, 1) = "cis" : NotenName(73, 2) = "des" : NotenName(73, 3) = "cis5" : NotenName(73, 4) = "Cis" : NotenName(73, 5) = "C#"
        NotenName(74, 1) = "d" : NotenName(74, 2) = "d" : NotenName(74, 3) = "d5" : NotenName(74, 4) = "D" : NotenName(74, 5) = "D"
        NotenName(75, 1) = "dis" : NotenName(75, 2) = "es" : NotenName(75, 3) = "dis5" : NotenName(75, 4) = "Dis" : NotenName(75, 5) = "D#"
        NotenName(76, 1) = "e" : NotenName(76, 2) = "e" : NotenName(76, 3) = "e5" : NotenName(76, 4) = "E" : NotenName(76, 5) = "E"
        NotenName(77, 1) = "f" : NotenName(77, 2) = "f" : NotenName(77, 3) = "f5" : NotenName(77, 4) = "F" : NotenName(77, 5) = "F"
        NotenName(78, 1) = "fis" : NotenName(78, 2) = "ges" : NotenName(78, 3) = "fis5" : NotenName(78, 4) = "Fis" : NotenName(78, 5) = "F#"
        ' The last filled row is the f-sharp at 78, so any lookup between NotenTabAnfang and
        ' NotenTabEnde finds a filled row.
        NotenTabEnde = 78
    End Sub 'NotenNameInit

End Module 'SubRoutinen
