' Sets up the measures for a zither sheet, runs the fixed sequence of steps that builds the sheet,
' and marks triplets, ties and repeat signs on the note data. KonstantenZitherBlatt fills
' millimetre sizes, colours and print-area values in shared module state.
' KonstantenZitherblattNoten then converts the note sizes to pixels for the screen, while
' KonstantenZitherblattNotenDrucken keeps them in millimetres for printing. ZitherBlattZeichnen
' calls the constant routines first and then each later step in turn, stopping as soon as a step
' sets Abbruch. The marking routines walk NotenBild in Sort order: an entry with column 5 equal to
' zero is a marker whose code sits in column 4, and any other entry is a note whose voice sits in
' column 9.
Partial Module ZitherBlatt

    ''' <summary>
    ''' Derives sheet geometry from the per-instrument arrays indexed by InstrumentNummer and fixes
    ''' drawing sizes and colours. It must run before KonstantenZitherblattNoten, which reads the
    ''' note sizes set here.
    ''' </summary>
    Public Sub KonstantenZitherBlatt()

        'Nur Abstände berechnen wenn Saiten markiert sind

        Dim SchrägerBlickProzent As Single
        SchrägerBlickProzent = KorrekturSchrägerBlickProzent

        'Distanz zwischen Akkordlinien in Millimeter mit den Saiten: Bereich1AnfangSaite(InstrumentNummer)  bis  Bereich1EndeSaite(InstrumentNummer) 'Abstand Taste zu Punktmatrix
        SaitenAbstand1 = Bereich1AnfangEndeAbstand(InstrumentNummer) / (Bereich1EndeSaite(InstrumentNummer) - Bereich1AnfangSaite(InstrumentNummer))
        ' String spacing is the measured span divided by the number of gaps between the first and
        ' last string, e.g. 120 mm from string 1 to string 25 gives 120 / 24 = 5 mm. The second
        ' range is only computed when its first string is above zero; otherwise SaitenAbstand2
        ' keeps whatever value it already held.
        If Bereich2AnfangSaite(InstrumentNummer) > 0 Then
            SaitenAbstand2 = Bereich2AnfangEndeAbstand(InstrumentNummer) / (Bereich2EndeSaite(InstrumentNummer) - Bereich2AnfangSaite(InstrumentNummer))
        End If

        ' Korrektur Abstand zwischen den Saiten Schräger Blick auf Tasten 
        If KorrekturSchrägerBlickAktiv = 1 Then
            ' The correction is a percentage of the spacing, e.g. 5 mm at 10 percent gives 0.5 mm.
            ' Any value of KorrekturSchrägerBlickAktiv other than 1 sets both corrections to zero.
            SaitenAbstandKorrektur1 = SaitenAbstand1 * SchrägerBlickProzent / 100.0
            SaitenAbstandKorrektur2 = SaitenAbstand2 * SchrägerBlickProzent / 100.0
        Else
            SaitenAbstandKorrektur1 = 0
            SaitenAbstandKorrektur2 = 0
        End If

        ' Druckbereich bei quer Druck austauschen
        If ZeichnenQuer = True Then
            ' Ränder anpassen         ' So trifft die Oberkante der Noten auf den Druck
            DruckBereichX = DruckBereichYOriginal
            ' In landscape the print-area width and height trade places and the usable height
            ' becomes the A4 width. The bottom limit is scaled by 1/√2, the A4 side ratio, and
            ' yOffsetQuer takes the difference between the A4 height and width.
            DruckBereichY = DruckBereichXOriginal
            BlattHöheKorr = A4Breite
            BlattEndeUntenKorr = BlattEndeUnten(InstrumentNummer) / Math.Sqrt(2)
            yOffsetQuer = A4Höhe - A4Breite
        Else
            DruckBereichX = DruckBereichXOriginal
            DruckBereichY = DruckBereichYOriginal
            BlattHöheKorr = A4Höhe
            BlattEndeUntenKorr = BlattEndeUnten(InstrumentNummer)
            yOffsetQuer = 0
        End If
        ' The bottom limit caps the sheet height whenever it is below A4Höhe. The test is against
        ' A4Höhe in both orientations, so in landscape any limit below A4Höhe replaces A4Breite.
        If BlattEndeUntenKorr < A4Höhe Then
            BlattHöheKorr = BlattEndeUntenKorr
        End If

        ' Grafikmasse zur Festlegung der Bildgrösse beim Erstellen des Bildes

        ObererRand = 5
        ' The left bound is the margin plus the instrument's sheet start, and the right and bottom
        ' bounds use the possibly swapped print area. These bounds therefore have to be set after
        ' the orientation block above.
        GrafikLinksMax = ZBLinkerRand + BlattAnfangLinks(InstrumentNummer)
        GrafikObenMax = 25
        GrafikRechtsMax = DruckBereichsAnfangX + DruckBereichX
        GrafikUntenMax = DruckBereichY - 3
        GrafikScrollInkrement = 35
        GrafikScrollMax = 9
        AbstandStimme1Stimme2 = 16

        'Farben
        ZitherLinienFarbe = Color.DarkGreen
        ' These colours are reassigned on every call, and ZitherBlattZeichnen calls this routine
        ' on each rebuild, so other changes to these shared values do not survive a rebuild.
        ZitherZeichenFarbe = Color.DarkRed
        ZitherTriolenFarbe = Color.Black
        ZitherWiederholLinienFarbe = Color.DarkRed
        ZitherTeilLinienFarbe = Color.DarkGreen
        ZitherDynamikFarbe = Color.Green
        ZitherNotenTextFarbe = Color.DarkViolet
        WiederholZeichenMarkierungsFarbeSchwach = Color.Gold
        WiederholZeichenMarkierungsFarbeStark = Color.Orange
        SchlussMarkierungsFarbeSchwach = Color.Aquamarine
        SchlussMarkierungsFarbeStark = Color.Aqua
        MarkierungsFarbeSchwarzWeissSchwach = Color.DarkGray
        MarkierungsFarbeSchwarzWeissStark = Color.Gray
        TextFeldMarkierFarbe = Color.LightSalmon
        TeileNummerMarkierFarbeSW = Color.LightGray
        TeileNummerMarkierFarbe = Color.Gold

        ' Notenfarben Stimme 1 und 2
        ZitherNotenFarbe(1) = Color.Black
        ZitherNotenFarbe(2) = Color.DarkRed
        ZitherNotenFarbe(3) = Color.DarkGreen
        FarbeBeideStimmen = Color.DarkViolet

        FalscherUmschaltAkkordFarbe = Color.Blue

        ' Note sizes are in millimetres. KonstantenZitherblattNoten scales them to pixels, and
        ' KonstantenZitherblattNotenDrucken copies them unchanged.
        ZNotenRadiusX = 1.3
        ZNotenRadiusY = 1.0
        ZNotenRadiusFreikreis = 1.7

        FermateHöhe = 4

        ' Notenhöhe  Zither stimme
        If ZitherStimme = 1 Then
            ' Voice 1 takes the first height and spacing set; any other value of ZitherStimme
            ' takes the second.
            ZNotenHöhe = ZBNotenHöhe1
            ZReserve = ZBNotenAbstand1
        Else
            ZNotenHöhe = ZBNotenHöhe2
            ZReserve = ZBNotenAbstand2
        End If

        ' Fahne Notenlänge
        ZFahneX = 1.8
        ZFahneY = 1.8
        ZFahne2 = 1.0

        ' senkrechter Notenabstand
        VertikalRaster = 0.2

        ' Darstellen Kennzeichen Akkord Umschlag bei Melodie
        ZTeilKreisRadius = 3

        'Beschriftung nicht Nullpunkt
        yOffset = 0
        xOffset = 0

        ' Textfeld
        TextFeldMinimum = 4

        ' Akkord
        AkkordAnzahl = Math.Floor(AnzahlAkkorde(InstrumentNummer))
        ' AnzahlAkkorde packs two values. The integer part is the chord count and the first
        ' decimal times ten is the mechanism value, e.g. 6.2 gives AkkordAnzahl 6 and
        ' AkkordMechanik 10 × 0.2 = 2.
        AkkordMechanik = 10 * (AnzahlAkkorde(InstrumentNummer) - Math.Floor(AnzahlAkkorde(InstrumentNummer)))

        ' Referenz Alter der Wi Dateien
        ReferenzSaiteWahlMax = 14

        ' Scrollen Dialog
        frmZither.VScrollBar1.Maximum = GrafikScrollMax
        ' The scroll limits are written straight into frmZither's controls, so the form must exist
        ' when this runs.
        frmZither.HScrollBar1.Value = GrafikHScrollNull
        frmZither.hscReferenzSaite.Maximum = ReferenzSaiteWahlMax
        ' Ende Grafik Masse

    End Sub

    ''' <summary>
    ''' Screen variant: turns the millimetre note measures set by KonstantenZitherBlatt into pixels
    ''' by multiplying with PixelProMillimeter, e.g. ZNotenRadiusX 1.3 at 4 pixels per millimetre
    ''' gives NoteRadiusX 5.2. It writes the same shared fields as
    ''' KonstantenZitherblattNotenDrucken, so whichever ran last decides the units the drawing code
    ''' receives.
    ''' </summary>
    Public Sub KonstantenZitherblattNoten()
        'Note Zither
        'Notenanzahl pro cm 
        NotenLinienAbstand = 6.0

        ' Notenhöhe Stimmen 1 und 2
        If ZitherStimme = 1 Then
            ZNotenHöhe = ZBNotenHöhe1
            ZReserve = ZBNotenAbstand1
        Else
            ZNotenHöhe = ZBNotenHöhe2
            ZReserve = ZBNotenAbstand2
        End If

        ' Note Höhe radius und Fahne  Pixel Einheit
        NoteHöhe = ZNotenHöhe * PixelProMillimeter
        NoteRadiusX = ZNotenRadiusX * PixelProMillimeter
        NoteRadiusY = ZNotenRadiusY * PixelProMillimeter
        FahneX = ZFahneX * PixelProMillimeter
        FahneY = ZFahneY * PixelProMillimeter
        Fahne2 = ZFahne2 * PixelProMillimeter

        ' Hals der Noten Zither
        TeilKreisRadius = ZTeilKreisRadius * PixelProMillimeter

    End Sub

    ''' <summary>
    ''' Print variant: fills the same fields as KonstantenZitherblattNoten but leaves them in
    ''' millimetres. It also sets NotenLinienAbstand to the vertical note radius (1.0) instead of
    ''' the screen value 6.0.
    ''' </summary>
    Public Sub KonstantenZitherblattNotenDrucken()

        'Notenanzahl pro cm 
        NotenLinienAbstand = ZNotenRadiusY

        ' Notenhöhe Stimmen 1 und 2
        If ZitherStimme = 1 Then
            ZNotenHöhe = ZBNotenHöhe1
            ZReserve = ZBNotenAbstand1
        Else
            ZNotenHöhe = ZBNotenHöhe2
            ZReserve = ZBNotenAbstand2
        End If

        ' Note Höhe radius und Fahne in Millimeter
        NoteHöhe = ZNotenHöhe
        NoteRadiusX = ZNotenRadiusX
        NoteRadiusY = ZNotenRadiusY
        FahneX = ZFahneX
        FahneY = ZFahneY
        Fahne2 = ZFahne2

        ' Hals der Noten Zither
        TeilKreisRadius = ZTeilKreisRadius

    End Sub

    ''' <summary>
    ''' Rebuilds the sheet for the current instrument and voice, where later steps read what earlier
    ''' ones wrote. For example, TrioleMarkieren and BindebogenMarkieren run after
    ''' SortierenNotenBild and walk the Sort index, and BindebogenMarkieren reads the triplet flags
    ''' that TrioleMarkieren writes. Each step that can fail is preceded by clearing Abbruch and
    ''' followed by a check that restores the original view, shows the error line and leaves.
    ''' </summary>
    Public Sub ZitherBlattZeichnen()

        ZitherBlattFehler = False

        TextMausStatus = "TextBearbeiten"
        TextFeldNummer = 0

        NotenBlattAktiv = False
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        StatusStückBearbeiten = False
        BildBearbeitenAktiv = False
        StatusMidiHören = False
        frmZither.ListBox1.Visible = False

        ' Taktartberechnung ein- oder ausschalten bevor Blatt berechnet wird
        Abbruch = False
        ' The time-signature switch only runs on the first pass. A failure there leaves before the
        ' player is closed or any constants are set.
        If TaktartOffen And ZitherBlattDurchgang = 1 Then
            TaktartOffenBerechnen("ein")
            If Abbruch Then
                AnsichtOriginalEinschalten()
                FehlerzeileObenZeigen()
                Exit Sub
            End If
        End If

        ' Player schliessen
        Call PlayerSchliessen()

        ' Order matters here: the pixel conversion reads the millimetre sizes that
        ' KonstantenZitherBlatt has just set.
        KonstantenZitherBlatt()
        KonstantenZitherblattNoten()

        ' Hilfsprozeduren Text und Buchstabenliste
        Call AkkordBuchstabenAblegen(InstrumentNummer)

        ' Töne
        Call ZitherTöneAblegen(InstrumentNummer)

        ' Maximum Instrument in Pixel umrechnen
        InstrumentMaximumBerechnen()

        ' Bereich
        Call InstrumentBereichBerechnen()

        ' Einstellungen
        Call ZitherBlattEinstellungenSetzen()

        ' Anzahl Zeilen Instrument Berechnen
        Call ZeilenZahlBerechnen()

        ' Sortieren
        Call SortierenNotenBild()

        Abbruch = False

        ' Triolen markieren aus Note.vb code bei Bedarf kopieren
        Call TrioleMarkieren()

        'Zeit Takt und Takt Zeit berechnen
        Call ZeitTaktBerechnen()

        ' Akkordberechnung: mehrere Akkorde an gleicher Stelle aber ohne Pausen berechnen
        Call ZeitTaktMehrfachAkkorde(ZitherStimme)

        ' Vorzeichenlogik: Stimulieren Zähler der Notenvorzeichen, keine Anzeige auf Programmierung
        Call VorzeichenLogik()

        'Oktave Midi korrigieren weil in der Kopfzeile andere Werte stehen können
        Call OktaveMidiKorrigieren()

        ' Bindebogen berechnen
        Call BindebogenMarkieren()

        'Teil Nummer markieren
        Call TeileNummerMarkieren()

        'Pausen markieren
        Call PausenMarkieren()

        ' Wiederholzeichen setzen
        Call WiederholZeichenMarkieren()

        ' Schluss  Markieren
        Call SchlussMarkieren()

        ' Notenblatt kontrolle alle Fehler aufzeigen
        'Aktivierung Notenblatt Kontrolle aus dem Optionen Menü in frmZither
        If NotenBlattKontrolleAktiv = 1 Then
            ' The sheet check only runs when NotenBlattKontrolleAktiv is 1, on the first pass, and
            ' while ZitherBlattDurchgang56Aktiv is off.
            If ZitherBlattDurchgang = 1 And ZitherBlattDurchgang56Aktiv = False Then
                Abbruch = False
                Call NotenBlattKontrolle()
                If Abbruch Then
                    AnsichtOriginalEinschalten()
                    Call FehlerzeileObenZeigen()
                    Exit Sub
                End If
            End If
        End If

        ' Pause  2. Stimme automatische  Triolen Pause, Fehleingabe aufzeigen
        If ZitherStimme = 2 Then
            ' Only the second voice goes through KunstPausen, and an abort there stops the rebuild
            ' like the other checks.
            Abbruch = False
            Call KunstPausen()
            If Abbruch Then
                AnsichtOriginalEinschalten()
                Call FehlerzeileObenZeigen()
                Exit Sub
            End If
        End If

        ' Akkord-platz und Bereich und Rest 
        ' Akkorde markieren
        Abbruch = False
        ' AkkordeMarkieren and AkkordeAblegen each have their own abort check, so AkkordeAblegen
        ' only runs when AkkordeMarkieren did not abort.
        Call AkkordeMarkieren()
        If Abbruch Then
            AnsichtOriginalEinschalten()
            Call FehlerzeileObenZeigen()
            Exit Sub
        End If

        ' Akkorde ablegen 
        Abbruch = False
        Call AkkordeAblegen()
        If Abbruch Then
            AnsichtOriginalEinschalten()
            Call FehlerzeileObenZeigen()
            Exit Sub
        End If


        Abbruch = False
        ' BlattDaten ablegen
        If pBlattDatenMin = 1 And ZitherBlattDurchgang = 1 Then
            ' The overlap and shift arrays are cleared only on the first pass and only when the
            ' data range starts at 1. On a second pass, or for the second-voice range, the values
            ' left from earlier are still present when BlattDatenFüllen runs.
            Array.Clear(ÜberSchneidungY, 0, ÜberSchneidungY.Length)
            Array.Clear(BlattDatenVerschiebungY, 0, BlattDatenVerschiebungY.Length)
        End If

        BlattDatenFüllen()
        If Abbruch Then
            AnsichtOriginalEinschalten()
            Call FehlerzeileObenZeigen()
            Exit Sub
        End If


        ' Moll Umschaltung berechnen 
        Call MollUmschaltungBerechnen()

        ' vertikal Pos
        Call VertikalPosBerechnen()

        ' Akkord-platz vertikal
        Call AkkordPlatzBerechnen()

        Abbruch = False
        ' Bereich
        Call BereichBerechnen()
        If Abbruch Then
            AnsichtOriginalEinschalten()
            Call FehlerzeileObenZeigen()
            Exit Sub
        End If


        Call ZitherText.TextFeldSetzen()

        Call AbschneidMasseBerechnen()

        ' Schriftgrösse Berechnen
        Call SchriftgrösseBerechnen()

        ' Zweistimmig und Drittentakt
        If ZitherBeideStimmen = "ja" Or ZitherBeideStimmen = "zwei" Then 'Triolentakt
            ' On the second pass of voice 2 in two-voice mode, voice 1 is finished first. The
            ' range is narrowed to 1..pBlattDatenMitte and ZitherStimme is set to 1 while slant,
            ' collision and labelling run, and then voice 2 is restored. Voice 2's range then
            ' starts two past the middle, e.g. with pBlattDatenMitte 100 it runs from 102 to
            ' pBlattDatenEnde.
            If ZitherStimme = 2 And ZitherBlattDurchgang = 2 Then
                pBlattDatenMin = 1
                pBlattDatenMax = pBlattDatenMitte
                ZitherStimme = 1
                Call NotenSchrägeKorrektur()
                Call NotenSchrägeKollision()
                Call BeschriftungKonstruieren()
                ZitherStimme = 2

                ' Umschalten zweistimmig
                pBlattDatenMin = pBlattDatenMitte + 2 ' Spalte Effekte überspringen
                pBlattDatenMax = pBlattDatenEnde
            End If
        Else
            ' In single-voice mode, slant and collision correction run only on the second pass.
            If ZitherBlattDurchgang = 2 Then
                ' Schräge und Kollisioneskorrektur 
                Call NotenSchrägeKorrektur()
                Call NotenSchrägeKollision()
            End If
        End If

        Call TeilLinien()

        ' Linien und Text
        Call LinienWahl()

        ' TaktartText / Oktav/ Nenner schreiben
        Call TaktartTextSchreiben()

        Call BeschriftungKonstruieren()


        ' KollisionsRechner runs only on the first pass and after labelling, whereas the slant
        ' corrections above run only on the second pass.
        If ZitherBlattDurchgang = 1 Then
            Call KollisionsRechner()
        End If

        Call frmZitherSprache.SpracheTitelZitherblatt()

    End Sub

    ''' <summary>
    ''' Marks triplets. For each triplet marker (code 51) and each voice, it compares the marker's
    ''' NotenBildSortX distance to the previous and the next note of that voice. The nearer note
    ''' becomes the middle note if it lies within Frame (20), and the third note is then searched on
    ''' the far side. Column 1 of NotenBildTriolen gets the place 1, 2 or 3 within the triplet, and
    ''' columns 2 and 3 get the split durations for the lower and upper note line.
    ''' </summary>
    Public Sub TrioleMarkieren()

        ' Triole Markieren
        Dim i As Integer
        Dim k As Integer                                    '' Zähler
        Dim NoteNummer, Position As Integer
        Dim Pos1, Vor1, Nach1 As Integer
        Dim Pos2, Vor2, Nach2 As Integer
        Dim Abstand1, Abstand2 As Integer
        Dim NoteKopie As Integer
        Dim TrioleOffset As String = ""
        Dim Frame As Integer = 20

        ' Cleared first so that marks from a previous rebuild do not linger.
        Array.Clear(NotenBildTriolen, 0, NotenBildTriolen.Length)

        For i = 1 To pNotenBildMax

            NoteNummer = NotenBild(Sort(i), 4)                          'Zeit Nummer                
            Position = NotenBild(Sort(i), 5)                            'Zeit in der Position 0 oder grösser 0

            If Position = 0 Then

                Select Case NoteNummer

                    ' Voice 1 is handled first: Nach1 becomes the first voice-1 note after the
                    ' marker, while Vor1 still holds the last voice-1 note before it, set in the
                    ' Else branch below.
                    Case 51 'Triolen gruppe
                        Pos1 = 0
                        ' Triole bindebogen vorwärts
                        For k = i + 1 To pNotenBildMax
                            If NotenBild(Sort(k), 5) <> 0 Then
                                If NotenBild(Sort(k), 9) = 1 Then
                                    Nach1 = k
                                    Exit For
                                End If
                            End If
                        Next k

                        ' Triole    in der Nähe auf gleicher Stimme
                        Abstand1 = Math.Abs(NotenBildSortX(Sort(i)) - NotenBildSortX(Sort(Vor1)))
                        Abstand2 = Math.Abs(NotenBildSortX(Sort(i)) - NotenBildSortX(Sort(Nach1)))
                        ' On equal distances the following note is the one tested. E.g. with the
                        ' marker at x 100, the previous note at 90 and the next at 115: 10 < 15
                        ' and 10 < 20, so the previous note becomes the middle, the next note the
                        ' third, and the loop below walks back to find the first.
                        If Abstand1 < Abstand2 Then
                            If Abstand1 < Frame Then
                                Pos1 = Vor1
                                NotenBildTriolen(Sort(Pos1), 1) = 2
                                NotenBildTriolen(Sort(Nach1), 1) = 3
                                For k = Pos1 - 1 To 1 Step -1
                                    If NotenBild(Sort(k), 5) <> 0 Then
                                        If NotenBild(Sort(k), 9) = 1 Then
                                            Vor1 = k
                                            NotenBildTriolen(Sort(Vor1), 1) = 1
                                            Exit For
                                        End If
                                    End If
                                Next k
                            End If
                        Else
                            ' Here the following note is the middle one, the previous note becomes
                            ' the first, and the loop walks forward for the third. If neither
                            ' distance is under Frame, Pos1 stays 0 and no durations are written
                            ' for voice 1.
                            If Abstand2 < Frame Then
                                Pos1 = Nach1
                                NotenBildTriolen(Sort(Pos1), 1) = 2
                                NotenBildTriolen(Sort(Vor1), 1) = 1
                                For k = Pos1 + 1 To pNotenBildMax
                                    If NotenBild(Sort(k), 5) <> 0 Then
                                        If NotenBild(Sort(k), 9) = 1 Then
                                            Nach1 = k
                                            NotenBildTriolen(Sort(Nach1), 1) = 3
                                            Exit For
                                        End If
                                    End If
                                Next k
                            End If

                        End If

                        ' Voice 2 repeats the same search with Vor2, Nach2 and Pos2, filtering on
                        ' column 9 = 2.
                        Pos2 = 0
                        ' Triole bindebogen vorwärts
                        For k = i + 1 To pNotenBildMax
                            If NotenBild(Sort(k), 5) <> 0 Then
                                If NotenBild(Sort(k), 9) = 2 Then
                                    Nach2 = k
                                    Exit For
                                End If
                            End If
                        Next k

                        ' Triole in der Nähe auf gleicher Stimme
                        Abstand1 = Math.Abs(NotenBildSortX(Sort(i)) - NotenBildSortX(Sort(Vor2)))
                        Abstand2 = Math.Abs(NotenBildSortX(Sort(i)) - NotenBildSortX(Sort(Nach2)))
                        If Abstand1 < Abstand2 Then
                            If Abstand1 < Frame Then
                                Pos2 = Vor2
                                NotenBildTriolen(Sort(Pos2), 1) = 2
                                NotenBildTriolen(Sort(Nach2), 1) = 3
                                For k = Pos2 - 1 To 1 Step -1
                                    If NotenBild(Sort(k), 5) <> 0 Then
                                        If NotenBild(Sort(k), 9) = 2 Then
                                            Vor2 = k
                                            NotenBildTriolen(Sort(Vor2), 1) = 1
                                            Exit For
                                        End If
                                    End If
                                Next k
                            End If
                        Else
                            If Abstand2 < Frame Then
                                Pos2 = Nach2
                                NotenBildTriolen(Sort(Pos2), 1) = 2
                                NotenBildTriolen(Sort(Vor2), 1) = 1
                                For k = Pos2 + 1 To pNotenBildMax
                                    If NotenBild(Sort(k), 5) <> 0 Then
                                        If NotenBild(Sort(k), 9) = 2 Then
                                            Nach2 = k
                                            NotenBildTriolen(Sort(Nach2), 1) = 3
                                            Exit For
                                        End If
                                    End If
                                Next k
                            End If
                        End If

                        ' Triole Positionen einstragen    Bindebogen auf  unterer Notenlinie
                        If Pos1 > 0 Then
                            If NotenBild(Sort(Pos1), 9) = 1 And NotenBild(Sort(Pos1), 5) <> 0 Then
                                NoteKopie = NotenBild(Sort(Pos1), 4)

                                ' The middle note's column-4 value N is split into three shares
                                ' that add up to 2N: s1 = CInt(0.68N), s2 = CInt(1.34N − s1), and
                                ' s3 takes the remainder, so rounding never loses a unit. E.g. N =
                                ' 12 gives 8, 8 and 8 for the lower line.
                                Dim s1 As Integer = CInt(2 * NoteKopie - 2 * NoteKopie * 0.66)
                                Dim s2 As Integer = CInt(2 * NoteKopie - 2 * NoteKopie * 0.33 - s1)
                                Dim s3 As Integer = 2 * NoteKopie - s2 - s1

                                NotenBildTriolen(Sort(Vor1), 2) = s1
                                NotenBildTriolen(Sort(Pos1), 2) = s2
                                NotenBildTriolen(Sort(Nach1), 2) = s3

                                ' Triole Positionen einstragen    Bindebogen auf  oberer Notenlinie
                                NoteKopie = NoteKopie * 2

                                ' The upper line uses twice the value, so N = 12 becomes 24 and
                                ' splits into 16, 16 and 16, which add up to 48.
                                Dim s4 As Integer = CInt(2 * NoteKopie - 2 * NoteKopie * 0.66)
                                Dim s5 As Integer = CInt(2 * NoteKopie - 2 * NoteKopie * 0.33 - s4)
                                Dim s6 As Integer = 2 * NoteKopie - s5 - s4

                                NotenBildTriolen(Sort(Vor1), 3) = s4
                                NotenBildTriolen(Sort(Pos1), 3) = s5
                                NotenBildTriolen(Sort(Nach1), 3) = s6

                            End If

                        End If

                        ' Triole Positionen einstragen    Bindebogen auf  unterer Notenlinie
                        If Pos2 > 0 Then

                            ' Same split for voice 2, written to the entries found through Vor2,
                            ' Pos2 and Nach2.
                            If NotenBild(Sort(Pos2), 9) = 2 And NotenBild(Sort(Pos2), 5) <> 0 Then

                                NoteKopie = NotenBild(Sort(Pos2), 4)

                                Dim s1 As Integer = CInt(2 * NoteKopie - 2 * NoteKopie * 0.66)
                                Dim s2 As Integer = CInt(2 * NoteKopie - 2 * NoteKopie * 0.33 - s1)
                                Dim s3 As Integer = 2 * NoteKopie - s2 - s1

                                NotenBildTriolen(Sort(Vor2), 2) = s1
                                NotenBildTriolen(Sort(Pos2), 2) = s2
                                NotenBildTriolen(Sort(Nach2), 2) = s3

                                ' Triole Positionen einstragen    Bindebogen auf  oberer Notenlinie
                                NoteKopie = NoteKopie * 2

                                Dim s4 As Integer = CInt(2 * NoteKopie - 2 * NoteKopie * 0.66)
                                Dim s5 As Integer = CInt(2 * NoteKopie - 2 * NoteKopie * 0.33 - s4)
                                Dim s6 As Integer = 2 * NoteKopie - s5 - s4

                                NotenBildTriolen(Sort(Vor2), 3) = s4
                                NotenBildTriolen(Sort(Pos2), 3) = s5
                                NotenBildTriolen(Sort(Nach2), 3) = s6

                            End If
                        End If

                End Select
            Else
                ' direkt vor Triole mit Position
                If NotenBild(Sort(i), 9) = 1 Then Vor1 = i
                ' Each note updates the last-seen note of its voice, which the next marker uses as
                ' its preceding candidate.
                If NotenBild(Sort(i), 9) = 2 Then Vor2 = i
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Marks ties for markers 101 and 102. The last note of each voice before the marker (Pos0 for
    ''' voice 1, Pos3 for voice 2) is linked to the first note of that voice after it when both have
    ''' the same column-8 value. The earlier note gets "bba", or "bbea" if it already ends a bow, so
    ''' a chained note carries both an end and a start; the later note gets "bbe".
    ''' </summary>
    Public Sub BindebogenMarkieren()
        ' Bindebogen Markieren
        '---------------------
        Array.Clear(NotenBildBindebogen, 0, NotenBildBindebogen.Length)
        Dim i As Integer
        Dim k As Integer                                    '' Zähler
        Dim Pos0, Pos1, Pos2, Pos3 As Integer
        Dim NoteNummer, Position As Integer

        For i = 1 To pNotenBildMax

            NoteNummer = NotenBild(Sort(i), 4)                          'Zeit Nummer                
            Position = NotenBild(Sort(i), 5)                            'Zeit in der Position 0 oder grösser 0

            If Position = 0 Then
                Select Case NoteNummer

                    ' Pos0 and Pos3 are not reset between markers, so they always point to the
                    ' latest note of each voice seen so far.
                    Case 101, 102
                        ' Bindebogen vorwärts
                        Pos1 = 0
                        For k = i + 1 To pNotenBildMax
                            If NotenBild(Sort(k), 5) <> 0 Then
                                If NotenBild(Sort(k), 9) = 1 Then
                                    Pos1 = k
                                    Exit For
                                End If
                            End If
                        Next k

                        Pos2 = 0
                        For k = i + 1 To pNotenBildMax
                            If NotenBild(Sort(k), 5) <> 0 Then
                                If NotenBild(Sort(k), 9) = 2 Then
                                    Pos2 = k
                                    Exit For
                                End If
                            End If
                        Next k

                        ' Triolen nicht im 1. oder 2. Ton
                        If NotenBildTriolen(Sort(Pos1), 1) <= 1 Or (NotenBildTriolen(Sort(Pos1), 1) > 1 And NoteNummer = 102) Then
                            ' Reached only when the following voice-1 note is not second or third
                            ' in a triplet (flag at most 1), or when the marker is 102. The link
                            ' also needs both notes found and an equal column 8.
                            If Pos0 > 0 AndAlso Pos1 > 0 AndAlso NotenBild(Sort(Pos1), 8) = NotenBild(Sort(Pos0), 8) Then
                                If NotenBildBindebogen(Sort(Pos0)) = "bbe" Then
                                    NotenBildBindebogen(Sort(Pos0)) = "bbea"
                                Else
                                    NotenBildBindebogen(Sort(Pos0)) = "bba"
                                End If
                                NotenBildBindebogen(Sort(Pos1)) = "bbe"
                            End If
                        End If

                        ' Triolen nicht im 1. oder 2. Ton
                        If NotenBildTriolen(Sort(Pos2), 1) <= 1 Or (NotenBildTriolen(Sort(Pos2), 1) > 1 And NoteNummer = 102) Then
                            ' Voice-2 counterpart, with Pos3 as the note before and Pos2 as the
                            ' note after.
                            If Pos3 > 0 And Pos2 > 0 Then
                                If NotenBild(Sort(Pos2), 8) = NotenBild(Sort(Pos3), 8) Then
                                    If NotenBildBindebogen(Sort(Pos3)) = "bbe" Then
                                        NotenBildBindebogen(Sort(Pos3)) = "bbea"
                                    Else
                                        NotenBildBindebogen(Sort(Pos3)) = "bba"
                                    End If
                                    NotenBildBindebogen(Sort(Pos2)) = "bbe"
                                End If
                            End If
                        End If

                        ' Triolen im 1. oder 2. Ton, kein Bindebogen
                        If (Pos0 > 0) And Pos1 > 0 And Pos2 > 0 And Pos3 > 0 Then
                            ' When both voices have notes on both sides but their column-4 values
                            ' differ on either side, only one voice keeps its bow. Code 101 clears
                            ' the voice-2 marks and code 102 clears the voice-1 marks.
                            If NotenBild(Sort(Pos0), 4) <> NotenBild(Sort(Pos3), 4) Or
                           NotenBild(Sort(Pos1), 4) <> NotenBild(Sort(Pos2), 4) Then

                                If NoteNummer = 101 Then
                                    NotenBildBindebogen(Sort(Pos3)) = ""
                                    NotenBildBindebogen(Sort(Pos2)) = ""
                                End If

                                If NoteNummer = 102 Then
                                    NotenBildBindebogen(Sort(Pos0)) = ""
                                    NotenBildBindebogen(Sort(Pos1)) = ""
                                End If

                            End If
                        End If

                End Select
            Else
                ' direkt vor Note mit Position
                If NotenBild(Sort(i), 9) = 1 Then Pos0 = i
                ' Records the latest note of each voice for the next 101 or 102 marker.
                If NotenBild(Sort(i), 9) = 2 Then Pos3 = i
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Places repeat signs for markers 104 and 105 relative to the current voice, ZitherStimme. A
    ''' 104 goes onto the next entry that is either a note of that voice or a marker with code 2 to
    ''' 32, and a 105 goes onto the last such entry before it. E.g. note A, marker 104, note B marks
    ''' B with 104; note A, marker 105 marks A with 105.
    ''' </summary>
    Public Sub WiederholZeichenMarkieren()
        'Wiederholzeichen Setzen
        '------------------------

        Array.Clear(NotenBildWiederholZeichen, 0, NotenBildWiederholZeichen.Length)
        Dim i As Integer
        Dim k As Integer                                    '' Zähler
        Dim LetzteNote As Integer
        Dim Position1, Pos1, Pos2 As Integer

        For i = 1 To pNotenBildMax

            Pos1 = NotenBild(Sort(i), 4)
            Pos2 = NotenBild(Sort(i), 5)

            If Pos2 = 0 Then
                ' LetzteNote follows both markers with codes 2 to 32 and notes of the current
                ' voice (Else branch), so a 105 can land on either kind of entry.
                If Pos1 > 1 And Pos1 < 33 Then LetzteNote = i
                Select Case Pos1
                    Case 104
                        Position1 = 0
                        For k = i + 1 To pNotenBildMax
                            If NotenBild(Sort(k), 5) <> 0 Then
                                If NotenBild(Sort(k), 9) = ZitherStimme Then
                                    Position1 = k
                                    If Position1 > 0 Then
                                        NotenBildWiederholZeichen(Sort(Position1)) = 104
                                        Exit For
                                    End If
                                End If
                            Else
                                ' A marker with a code from 2 to 32 also ends the search, even if
                                ' a current-voice note follows later.
                                If NotenBild(Sort(k), 4) > 1 And NotenBild(Sort(k), 4) < 33 Then
                                    Position1 = k
                                    If Position1 > 0 Then
                                        NotenBildWiederholZeichen(Sort(Position1)) = 104
                                        Exit For
                                    End If
                                End If
                            End If
                        Next k
                    Case 105
                        ' If no target came before, LetzteNote is still 0 and the 105 marker
                        ' leaves no mark.
                        If LetzteNote > 0 Then NotenBildWiederholZeichen(Sort(LetzteNote)) = 105   'Start
                End Select
            Else
                If NotenBild(Sort(i), 9) = ZitherStimme Then LetzteNote = i
            End If
        Next i
    End Sub
End Module
