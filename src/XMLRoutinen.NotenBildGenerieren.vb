' Converts the read-in XML data held in the XML_ arrays into NotenBild, the symbol table the note
' view draws, laying the bars out over at most nine lines of one sheet. The elements are walked in
' order. An X position advances whenever the time value jumps, and notes, bar lines, accidentals,
' chord letters, ties, and repeat and octave signs are written as NotenBild entries. An
' overflowing layout is redone from scratch with the next, tighter spacing pair of a nine-row
' table. Finally, per-line key and time values are filled forward and the editor status, file name
' and view are set.
Partial Module XMLRoutinen
    ''' <summary>
    ''' Needs the per-element XML_ arrays filled from index 1 to XML_StückBildMax, and compares each
    ''' element with its neighbours at index minus 1 and plus 1. It writes NotenBild, Sort, Tonart,
    ''' Taktart, the NotenBildFehler arrays and NotenBildXMLTaktNummer, then sets pNotenBildMax and
    ''' hands over to NotenBlattRetten, TitelSchreiben and AnsichtOriginalEinschalten. The NotenBild
    ''' columns are: 1 the sheet line of the symbol, 2 its X, 3 its Y, 4 its symbol code, 5 and 9
    ''' voice data, and 6 and 7 pitch data. Nothing is written while the line counter is 10 or more.
    ''' </summary>
    Public Sub XML_NotenBildGenerieren()
        '
        'Aus den eingelesenen XML-Daten wird das für die Noten-Ansicht erforderliche NotenBild erzeugt.
        'Die in der XML-Datei gefundenen Taktart- und Tonartwechsel werden dabei mit übernommen.
        'Passen die Takte nicht auf das Blatt, wird mit dem nächsten Eintrag der Tabelle
        '"NotenZeilenAbstand" neu gestartet.
        '
        Dim XML_Zähler1 As Integer
        ' Index of the last entry written in NotenBild and Sort. Every writer raises it only while
        ' it is below NotenPositionMax, so once the cap is reached each further symbol overwrites
        ' the last entry instead of going past the arrays. At the end it becomes pNotenBildMax.
        Dim NotenPosition As Integer
        ' Cap for NotenPosition, set to the length of NotenBildBindebogen minus 2. With a length
        ' of 1002, the highest entry index used is 1000.
        Dim NotenPositionMax As Integer
        ' Line counter of the sheet. It rises by one at every key or time change (the first takes
        ' it from 0 to 1) and whenever a bar line or element would pass TaktEndeX. It serves both
        ' as column 1 of each entry and as the index into Tonart and Taktart. Symbols are only
        ' written while it is below 10.
        Dim AnzeigeNoten As Integer
        Dim TaktStrichAbstand As Integer
        Dim SchlüsselZeichenY As Integer
        Dim SchlüsselZeichenX As Integer
        Dim NeueZeichenY As Integer
        Dim NotenXRaster As Integer
        Dim NotenYKorrektur As Integer
        ' Set once to NotenPosY(10). It is the Y of every bar line, of the dot signs 104 and 105,
        ' and of the signs 2 to 32 taken from XML_ZeichenWert.
        Dim NotenY As Integer
        Dim ZeichenArt As Integer
        Dim AkkordZeichen As Integer
        Dim AkkordZeichenAlt As Integer
        Dim AkkordKoX As Integer
        Dim AkkordKoXAlt As Integer
        Dim SchlüsselZeichen As Integer
        Dim SchlüsselZeichenArtAlt As Integer
        Dim NotenZeichen As Integer
        Dim Index As Integer
        Dim NotenWertYPos As Integer
        Dim TonartBisher As Integer
        ' The Aktuell values follow the latest change read from the XML arrays, even outside the
        ' selected bar range. The Bisher copies hold what was last laid out, and any difference
        ' between a pair starts a new line.
        Dim TonartAktuell As Integer
        Dim TaktartAktuell As Integer
        Dim TaktartBisher As Integer
        ' Counts voice-1 notes marked as triplet. It runs 1, 2, 3 and is then reset to 0, with the
        ' triplet sign drawn at the count of 2.
        Dim NotenTriolenZähler As Integer
        ' Highest XML bar number seen in this pass. A bar line is only prepared when an element's
        ' bar number exceeds it, so a time jump inside the same bar just advances X.
        Dim TaktNummerBisher As Integer
        ' Set when a pass must be repeated with the next spacing row. It is cleared at the start
        ' of each pass and stays False when a pass ends normally or the sheet is full, which is
        ' what ends the Do loop.
        Dim TaktZeilenWechsel As Boolean
        ' True after a key or time change that drew its own bar line. Ordinary bar-line drawing is
        ' then skipped for that element, and repeat signs use the bar line of the change.
        Dim TonartWechselGesetzt As Boolean
        ' With XML_TakteFreistellenAktiv set, WartezeitAktiviert is True only from the first
        ' element inside the bar range up to bar XML_TaktNummerEnde + 1. WartezeitBeendet then
        ' keeps it off for the rest of the pass.
        Dim WartezeitAktiviert As Boolean
        Dim WartezeitBeendet As Boolean
        Dim TaktAktuellStartX As Integer
        ' X of the most recent ordinary bar line, or of the substitute position chosen for a
        ' repeat sign. Repeat and octave signs are positioned relative to it.
        Dim WiederholungsStartX As Integer
        Dim TaktStrichX As Integer
        Dim AbstandNoten As Integer
        Dim NotenX As Integer
        ' X of the current element on its line. It advances only when the time value differs from
        ' the previous element, so simultaneous elements share it. A value exactly equal to
        ' TaktAnfangX means nothing has been placed on the line yet, which is why several places
        ' add 1 just to mark the first slot as taken.
        Dim TaktIstX As Integer
        Dim BindebogenX As Integer
        ' X of the last bar line entered, whether ordinary or drawn for a key or time change. Used
        ' to avoid entering the same bar line twice and as the anchor for repeat signs after a key
        ' change.
        Dim TaktStrichXBisher As Integer
        ' Sheet line on which the bar line of the last key or time change was drawn, which is the
        ' line before the new one. Repeat signs that follow such a change use it for column 1.
        Dim TonartWechselAnzeige As Integer
        ' Sheet line for the most recent ordinary bar line. Repeat and octave signs are written
        ' with it in column 1, not with AnzeigeNoten.
        Dim TaktStrichAnzeige As Integer
        ' Left X where each line's bars begin: NotenAnfangX + 5 rounded to the nearest multiple of
        ' xRaster. With NotenAnfangX 62 and xRaster 10, this is Floor((62 + 5 + 5) / 10) * 10 =
        ' 70.
        Dim TaktAnfangX As Integer
        ' Right limit of a line: line length minus the left sheet margin minus 25, rounded the
        ' same way. Length 800, margin 40 and xRaster 10 give Floor(740 / 10) * 10 = 740. A bar
        ' line or element beyond it moves to the next line.
        Dim TaktEndeX As Integer
        ' Current row of NotenZeilenAbstand, from 1 to 9. It only grows, by one step per restart,
        ' and is not reset between passes.
        Dim ZeileListe As Integer
        Dim NotenFehlerTonKennung As String
        Dim NotenMarkierung As String
        Dim NotenZeilenAbstand(,) As Object
        '
        NotenFehlerTonKennung = ""
        NotenMarkierung = ""
        '
        'Das Array "NotenZeilenAbstand" enthält je Zeile:
        '(x, 1) = der Abstand der Noten
        '(x, 2) = der Abstand des Taktstrichs
        '
        ReDim NotenZeilenAbstand(10, 2)
        ' The rows run from widest to tightest: note spacing 40, 30, 20 in groups of three, with
        ' the bar-line gap shrinking inside each group, so every restart advances X less per
        ' element. Only rows 1 to 9 are read; row 10 and column 0 stay empty.
        NotenZeilenAbstand(1, 1) = 40
        NotenZeilenAbstand(1, 2) = 30
        NotenZeilenAbstand(2, 1) = 40
        NotenZeilenAbstand(2, 2) = 25
        NotenZeilenAbstand(3, 1) = 40
        NotenZeilenAbstand(3, 2) = 20
        NotenZeilenAbstand(4, 1) = 30
        NotenZeilenAbstand(4, 2) = 25
        NotenZeilenAbstand(5, 1) = 30
        NotenZeilenAbstand(5, 2) = 20
        NotenZeilenAbstand(6, 1) = 30
        NotenZeilenAbstand(6, 2) = 15
        NotenZeilenAbstand(7, 1) = 20
        NotenZeilenAbstand(7, 2) = 20
        NotenZeilenAbstand(8, 1) = 20
        NotenZeilenAbstand(8, 2) = 15
        NotenZeilenAbstand(9, 1) = 20
        NotenZeilenAbstand(9, 2) = 10
        '
        StückName = XML_Titel
        ' Title and composer come from the import. The zither-sheet margins, spacing and note
        ' height are reset to their configured defaults, with the same values for both voices and
        ' ZitherBeideStimmen set to nein.
        Komponist = XML_Komponist
        ZitherBeideStimmen = "nein"
        ZBLinkerRand = ZitherBlattLinkerRand
        ZBUntererRand = ZitherBlattUntererRand
        ZBNotenAbstand1 = ZitherBlattNotenabstand
        ZBNotenAbstand2 = ZitherBlattNotenabstand
        ZBNotenHöhe1 = ZitherBlattNotenHöhe
        ZBNotenHöhe2 = ZitherBlattNotenHöhe
        DiverseFunktionen = 0
        SuchBitIstwert = 0   'Wird als Wert für die Takt-Nummer in der StatusLeiste verwendet
        ' Text fields are cleared and re-initialized, so texts belonging to a previously loaded
        ' piece are not kept.
        Array.Clear(TextFeldBelegt, 0, TextFeldBelegt.Length)
        ZitherText.TextFeldArrayInit()
        '
        'Berechnung, ab welcher Stelle die Takte beginnen, auf das Raster gerundet
        '
        TaktAnfangX = Math.Floor((NotenAnfangX + 5 + xRaster / 2) / xRaster) * xRaster
        '
        'Taktende ist der Punkt des rechten Seitenrandes, um einen zusätzlichen Rand gekürzt
        '
        TaktEndeX = Math.Floor((NotenLinienLänge - NotenBlattLinkerRand - 25 + xRaster / 2) / xRaster) * xRaster
        '
        NotenPositionMax = NotenBildBindebogen.Length - 2
        '
        ZeileListe = 1
        '
        'Die Abstände aus der ersten Tabellenzeile des Arrays "NotenZeilenAbstand" einsetzen
        '
        AbstandNoten = NotenZeilenAbstand(ZeileListe, 1)
        ' Both spacings come from the same row. AbstandNoten is the X step between successive time
        ' values; TaktStrichAbstand is the gap from a bar's last element to its bar line and from
        ' the bar line to the next element.
        TaktStrichAbstand = NotenZeilenAbstand(ZeileListe, 2)
        '
        NotenY = NotenPosY(10)
        '
        XML_NotenBlattVoll = False
        '
        Do
            '
            'Noten-Bild löschen
            '
            Array.Clear(NotenBild, 0, NotenBild.Length) 'das ganze Feld NotenBild löschen
            '
            'Taktart-Bild löschen
            '
            Array.Clear(Taktart, 0, Taktart.Length) 'das ganze Feld Taktart löschen
            '
            Array.Clear(Sort, 0, Sort.Length) 'das ganze Feld Sort löschen
            '
            'Noten-Fehlerbild, Fehlerbild-Zeile und auch Taktnummer-Bild löschen
            '
            Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length) 'das ganze Feld NotenBildFehler löschen
            ' Clearing every output array at the top of each pass means a pass abandoned for
            ' overflow leaves no symbols behind. The next pass then rebuilds the whole piece with
            ' the tighter spacing.
            Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length) 'das ganze Feld NotenBildFehlerZeile löschen
            Array.Clear(NotenBildXMLTaktNummer, 0, NotenBildXMLTaktNummer.Length) 'das ganze Feld NotenBildXMLTaktNummer löschen
            '
            'Tonart-Bild auf -10 setzen, damit eine Tonart erst übernommen wird, wenn sie angegeben ist.
            '
            For Index = 1 To 9
                ' -10 marks a line with no key given. The fill loop after the layout replaces such
                ' lines with the key of the line before, and the first line with 0.
                Tonart(Index) = -10
            Next
            '
            'Voreinstellungen
            '
            WartezeitAktiviert = False
            ' All layout state is reset per pass, so each attempt is independent of the one it
            ' replaces. Only ZeileListe and the two spacings carry over.
            WartezeitBeendet = False
            TaktStrichXBisher = 0
            TaktIstX = TaktAnfangX
            NotenX = TaktAnfangX
            AnzeigeNoten = 0
            NotenPosition = 0
            'Tonarten resetten
            TonartAktuell = -10
            TonartBisher = -10
            TaktartAktuell = 0
            TaktartBisher = 0
            TaktZeilenWechsel = False
            NotenTriolenZähler = 0
            TonartWechselGesetzt = False
            TaktNummerBisher = 0
            '
            For XML_Zähler1 = 1 To XML_StückBildMax
                ' Key and time changes are tracked for every element before the bar-range test.
                ' This way, a selected range that starts mid-piece opens with the key and time in
                ' force at that point.
                If XML_TaktartWechsel(XML_Zähler1) > 0 Or XML_TonartWechsel(XML_Zähler1) > -10 Then
                    If XML_TonartWechsel(XML_Zähler1) > -10 Then TonartAktuell = XML_TonartWechsel(XML_Zähler1)
                    ' When XML_AnzahlTaktartWechsel is non-zero, time signatures from the elements
                    ' are ignored and every line gets the fixed value 11 below.
                    If XML_AnzahlTaktartWechsel = 0 Then
                        If XML_TaktartWechsel(XML_Zähler1) > 0 Then TaktartAktuell = XML_TaktartWechsel(XML_Zähler1)
                    End If
                End If
                '
                If XML_TaktNummer(XML_Zähler1) >= XML_TaktNummerAnfang And XML_TaktNummer(XML_Zähler1) <= XML_TaktNummerEnde Then
                    If WartezeitBeendet = False Then WartezeitAktiviert = True
                End If
                If XML_TaktNummer(XML_Zähler1) = XML_TaktNummerEnde + 1 Then
                    WartezeitAktiviert = False
                    WartezeitBeendet = True
                End If
                ' Without an active bar selection every element is laid out. For elements outside
                ' a selected range, the whole body below is skipped, apart from the key and time
                ' tracking above.
                If WartezeitAktiviert Or XML_TakteFreistellenAktiv = False Then   'Dieser Takt liegt nun im gültigen Bereich
                    '
                    'Neue Tonart oder neue Taktart erkennen und darstellen
                    '
                    If TonartAktuell <> TonartBisher Or TaktartAktuell <> TaktartBisher Then
                        TonartBisher = TonartAktuell
                        TaktartBisher = TaktartAktuell
                        If AnzeigeNoten > 0 Then
                            If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                            NotenBild(NotenPosition, 1) = AnzeigeNoten
                            NotenBild(NotenPosition, 2) = TaktIstX + TaktStrichAbstand
                            NotenBild(NotenPosition, 3) = NotenY
                            NotenBild(NotenPosition, 4) = 103 'Kennung für das Zeichen "takt strich"
                            NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                            NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                            NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                            NotenBild(NotenPosition, 9) = 0
                            Sort(NotenPosition) = NotenPosition
                            TonartWechselGesetzt = True
                            TaktStrichXBisher = TaktIstX + TaktStrichAbstand
                            TonartWechselAnzeige = AnzeigeNoten
                        End If
                        ' Moving to the next line and resetting X to TaktAnfangX gives the new key
                        ' or time a line of its own, whose Tonart and Taktart are set just below.
                        AnzeigeNoten = AnzeigeNoten + 1
                        TaktIstX = TaktAnfangX
                    Else
                        'Keine neue Tonart oder Taktart
                        TonartWechselGesetzt = False
                    End If
                    '
                    'Wiederholung aller Status-Voreinstellungen
                    '
                    NotenZeichen = 0
                    AkkordZeichenAlt = 0
                    SchlüsselZeichenArtAlt = 0
                    ' Tonart and Taktart of the current line are rewritten for each element, so a
                    ' line reached by wrapping also receives the key and time in force.
                    Tonart(AnzeigeNoten) = TonartAktuell
                    '
                    If XML_AnzahlTaktartWechsel = 0 Then
                        Taktart(AnzeigeNoten) = TaktartAktuell
                    Else
                        Taktart(AnzeigeNoten) = 11
                    End If
                    ' TaktAktuellStartX keeps the X of the previous element. The bar line and the
                    ' new X of this element are both measured from it.
                    TaktAktuellStartX = TaktIstX
                    '
                    'Liegt ein Zeitsprung vor, dann die X-Position weiterrücken und ggf. einen Taktstrich vorbereiten
                    '
                    If Math.Abs(XML_ZeitTakt1(XML_Zähler1) - XML_ZeitTakt1(XML_Zähler1 - 1)) > 1 Then
                        TaktStrichX = 0
                        BindebogenX = 0
                        ' A bar line is prepared only when this element's bar number is higher
                        ' than any seen before, and not when a key or time change has just drawn
                        ' one.
                        If XML_TaktNummer(XML_Zähler1) > TaktNummerBisher Then
                            TaktNummerBisher = XML_TaktNummer(XML_Zähler1)
                            If Not TonartWechselGesetzt Then
                                ' Mid-line, the bar line goes one gap right of the previous
                                ' element: previous X 200 with gap 30 gives TaktStrichX 230, and
                                ' the update below puts this element at 230 + 30 = 260. At a line
                                ' start, X 70 with gap 25 gives a bar line at 75 and the element
                                ' at 100.
                                If TaktAktuellStartX > TaktAnfangX Then
                                    TaktStrichX = TaktAktuellStartX + TaktStrichAbstand
                                Else
                                    ' At a line start the bar line sits at TaktAnfangX, moved 5
                                    ' right when the bar-line gap is not a multiple of 10. With a
                                    ' start of 70, gaps 25 and 15 give 75, while gaps 30, 20 and
                                    ' 10 keep 70.
                                    If TaktStrichAbstand Mod 10 > 0 Then TaktAktuellStartX = TaktAktuellStartX + 5
                                    TaktStrichX = TaktAktuellStartX
                                End If
                                ' Wrap: with TaktEndeX 740, previous X 720 and gap 30, the bar
                                ' line would be at 750. It therefore moves to the start of the
                                ' next line, and the line counter rises.
                                If TaktStrichX > TaktEndeX Then
                                    TaktAktuellStartX = TaktAnfangX
                                    If TaktStrichAbstand Mod 10 > 0 Then TaktAktuellStartX = TaktAktuellStartX + 5
                                    AnzeigeNoten = AnzeigeNoten + 1
                                    TaktStrichX = TaktAktuellStartX
                                End If
                                ' Adding 1 makes TaktIstX larger than TaktAnfangX. This sends the
                                ' X update below into the branch that places the element one
                                ' bar-line gap after its bar line.
                                TaktIstX = TaktIstX + 1
                                TaktStrichAnzeige = AnzeigeNoten
                            End If
                        End If
                        If TaktStrichX > 0 Then
                            If TaktIstX > TaktAnfangX Then
                                TaktIstX = TaktStrichX + TaktStrichAbstand
                            Else
                                TaktIstX = TaktAktuellStartX
                            End If
                            ' If the element itself would land past TaktEndeX, it starts the next
                            ' line. The bar line keeps its X and line number from before the wrap.
                            If TaktIstX > TaktEndeX Then
                                TaktAktuellStartX = TaktAnfangX
                                AnzeigeNoten = AnzeigeNoten + 1
                                TaktIstX = TaktAktuellStartX
                            End If
                        Else
                            ' Without a bar line, X advances by the note spacing, e.g. 200 + 40 =
                            ' 240. On an empty line, where TaktIstX still equals TaktAnfangX, the
                            ' element stays at the line start instead.
                            If TaktIstX > TaktAnfangX Then
                                TaktIstX = TaktAktuellStartX + AbstandNoten
                            Else
                                TaktIstX = TaktAktuellStartX
                            End If
                            If TaktIstX > TaktEndeX Then
                                TaktAktuellStartX = TaktAnfangX
                                AnzeigeNoten = AnzeigeNoten + 1
                                TaktIstX = TaktAktuellStartX
                            End If
                        End If
                    End If
                    ' Snaps TaktIstX to the nearest multiple of xRaster: 201 with xRaster 10 gives
                    ' Floor(206 / 10) * 10 = 200, so the 1-unit markers never show. Every row of
                    ' the table has a note spacing of 20 or more, so the snapping applies in each
                    ' pass.
                    If AbstandNoten >= 20 Then
                        NotenX = Math.Floor((TaktIstX + xRaster / 2) / xRaster) * xRaster
                    Else
                        NotenX = TaktIstX
                    End If
                    ' A tie starts halfway to the next element plus 5: NotenX 200 and spacing 40
                    ' give 225. BindebogenX is reset to 0 only at a time jump, so stacked elements
                    ' reuse it.
                    If XML_Bindebogen(XML_Zähler1) > 0 Then BindebogenX = NotenX + AbstandNoten / 2 + 5
                    '
                    'Taktstrich eintragen
                    '
                    If TaktStrichX > 0 And TaktStrichX <> TaktStrichXBisher Then
                        TaktStrichXBisher = TaktStrichX
                        If Not TonartWechselGesetzt Then
                            WiederholungsStartX = TaktStrichX
                            If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                                If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                                NotenBild(NotenPosition, 1) = TaktStrichAnzeige
                                NotenBild(NotenPosition, 2) = WiederholungsStartX
                                NotenBild(NotenPosition, 3) = NotenY
                                NotenBild(NotenPosition, 4) = 103 'Kennung für das Zeichen "takt strich"
                                NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                                NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                                NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                                NotenBild(NotenPosition, 9) = 0
                                Sort(NotenPosition) = NotenPosition
                            End If
                            ' The XML bar number is stored against the entry written last, linking
                            ' that bar line to its source bar.
                            NotenBildXMLTaktNummer(NotenPosition) = TaktNummerBisher
                        End If
                    End If
                    '
                    'Untersuchen, ob der Notenwert positiv ist: XML_NotenWert(XML_Zähler1) > 0
                    '
                    If XML_NotenWert(XML_Zähler1) > 0 Then
                        '
                        'Entscheidung, ob die Note um 1 Rasterbreite eingerückt werden muß
                        '
                        NotenXRaster = 0
                        If Math.Abs(XML_ZeitTakt1(XML_Zähler1) - XML_ZeitTakt1(XML_Zähler1 - 1)) < 2 Then    'Kein Zeitsprung
                            If Math.Abs(XML_NotenPosition(XML_Zähler1) - XML_NotenPosition(XML_Zähler1 - 1)) < 2 Then
                                'Nun muß ein Vorgänger - Noten-Wert vorhanden sein
                                If XML_NotenWert(XML_Zähler1 - 1) > 0 Then
                                    NotenXRaster = xRaster
                                End If
                            End If
                        End If
                        '
                        NotenWertYPos = XML_NotenPosition(XML_Zähler1)
                        If NotenWertYPos < 1 Then NotenWertYPos = 1
                        If NotenWertYPos > NotenPosMax Then NotenWertYPos = NotenPosMax
                        '
                        NotenZeichen = 0
                        ' Only values -2 to 1 become the note's own sign, with 0 meaning none.
                        ' Values of 2 or more are handled further down as separate signs.
                        If XML_ZeichenWert(XML_Zähler1) >= -2 And XML_ZeichenWert(XML_Zähler1) < 2 Then
                            NotenZeichen = XML_ZeichenWert(XML_Zähler1)
                        End If
                        'Das Vorzeichen wird um 9 Dot vor die Note gesetzt
                        NotenYKorrektur = 9
                        'Eintrag ins NotenBild für NotenZeichen <> 0
                        If NotenZeichen <> 0 Then
                            ' The sign entry is written before its note, with the same Y index and
                            ' an X 9 units left of the note head including any raster shift. For
                            ' example, NotenX 200 with no shift gives 191.
                            If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                                If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                                NotenBild(NotenPosition, 1) = AnzeigeNoten
                                NotenBild(NotenPosition, 2) = NotenX + NotenXRaster - NotenYKorrektur
                                NotenBild(NotenPosition, 3) = NotenPosY(NotenWertYPos)
                                NotenBild(NotenPosition, 4) = NotenZeichen
                                NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                                NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                                NotenBild(NotenPosition, 7) = NotenWertYPos 'der Notenindex aus Feld NotenPosY()
                                NotenBild(NotenPosition, 9) = 0
                                Sort(NotenPosition) = NotenPosition
                            End If
                        End If
                        ' The note head sits one unit off the NotenPosY value used for its sign
                        ' and keeps the raster shift. Column 6 takes the value from NotenMidi, and
                        ' column 7 the clamped position.
                        If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                            If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                            NotenBild(NotenPosition, 1) = AnzeigeNoten
                            NotenBild(NotenPosition, 2) = NotenX + NotenXRaster
                            NotenBild(NotenPosition, 3) = NotenPosY(NotenWertYPos) + 1
                            NotenBild(NotenPosition, 4) = XML_NotenWert(XML_Zähler1)
                            ' For code 32, the rest, the voice is stored negated in column 5,
                            ' while column 9 holds the plain voice in every case.
                            If XML_NotenWert(XML_Zähler1) = 32 Then
                                'Pausen werden als negativer Wert eingetragen
                                NotenBild(NotenPosition, 5) = 0 - XML_Stimme(XML_Zähler1)
                            Else
                                NotenBild(NotenPosition, 5) = XML_Stimme(XML_Zähler1) '0 = Stimme 1 / 1 = Stimme 2
                            End If
                            NotenBild(NotenPosition, 6) = NotenMidi(NotenWertYPos) 'der Notenwert aus der Tabelle NotenMidi
                            NotenBild(NotenPosition, 7) = NotenWertYPos 'der Notenindex aus Feld NotenPosY()
                            NotenBild(NotenPosition, 9) = XML_Stimme(XML_Zähler1)
                            Sort(NotenPosition) = NotenPosition
                        End If
                        '
                        If XML_Markierung(XML_Zähler1) > 0 Then
                            ' Markers and errors attach to NotenPosition, the entry written last.
                            ' The text variables keep only the latest message, which is what
                            ' XML_MarkierMeldung and XML_FehlerMeldung receive at the end.
                            NotenMarkierung = "Parallele Noten"
                            NotenBildFehlerZeile(NotenPosition) = AnzeigeNoten 'Anzeige-Takt-Nummer
                            NotenBildFehler(NotenPosition) = NotenMarkierung
                        End If
                        ' XML_Fehler values 3 and 2 give the texts for too high and too low. A
                        ' later error of the other kind overwrites the remembered text but not the
                        ' texts already stored in NotenBildFehler.
                        If XML_Fehler(XML_Zähler1) = 3 Then
                            NotenFehlerTonKennung = "zu hoch"
                            NotenBildFehlerZeile(NotenPosition) = AnzeigeNoten 'Anzeige-Takt-Nummer
                            NotenBildFehler(NotenPosition) = NotenFehlerTonKennung
                        End If
                        If XML_Fehler(XML_Zähler1) = 2 Then
                            NotenFehlerTonKennung = "zu tief"
                            NotenBildFehlerZeile(NotenPosition) = AnzeigeNoten 'Anzeige-Takt-Nummer
                            NotenBildFehler(NotenPosition) = NotenFehlerTonKennung
                        End If
                        '
                        'Triolen-Zeichen suchen
                        '
                        If XML_Triolen(XML_Zähler1) = Asc("3") Then
                            ' Only voice-1 notes marked with the character 3 are counted. At the
                            ' second of every three, two symbols with codes 51 and 101 are written
                            ' at the middle note's X, 3 units apart in Y; the third note resets
                            ' the count.
                            If XML_Stimme(XML_Zähler1) = 1 Then
                                NotenTriolenZähler = NotenTriolenZähler + 1
                                If NotenTriolenZähler = 2 Then
                                    If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                                        If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                                        NotenBild(NotenPosition, 1) = AnzeigeNoten
                                        NotenBild(NotenPosition, 2) = NotenX
                                        NotenBild(NotenPosition, 3) = -NotenPosY(0) + 3
                                        NotenBild(NotenPosition, 4) = 51
                                        NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                                        NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                                        NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                                        NotenBild(NotenPosition, 9) = 0
                                        Sort(NotenPosition) = NotenPosition
                                        If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                                        NotenBild(NotenPosition, 1) = AnzeigeNoten
                                        NotenBild(NotenPosition, 2) = NotenX
                                        NotenBild(NotenPosition, 3) = -NotenPosY(0)
                                        NotenBild(NotenPosition, 4) = 101
                                        NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                                        NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                                        NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                                        NotenBild(NotenPosition, 9) = 0
                                        Sort(NotenPosition) = NotenPosition
                                    End If
                                End If
                                If NotenTriolenZähler = 3 Then NotenTriolenZähler = 0
                            End If
                        End If
                    End If
                    '
                    If XML_Akkord(XML_Zähler1) <> "" Then
                        ' AkkordKoX is preset to 0 for each chord, so the extra chord entry
                        ' further down is written only when it is non-zero.
                        AkkordKoX = 0 'Preset
                        'Akkordzeichen ermitteln
                        Select Case XML_Akkord(XML_Zähler1)
                            ' Single letters A to H are used directly as their character code, so
                            ' D gives 68. The longer chord names are mapped to a letter that
                            ' depends on the sign of TonartAktuell.
                            Case "A", "B", "C", "D", "E", "F", "G", "H"
                                AkkordZeichen = Asc(XML_Akkord(XML_Zähler1))
                            ' Example: Es with TonartAktuell -3 gives O, and with 2 gives N. Es,
                            ' As and Des test for keys below 0, while Fis, Cis and Gis test for
                            ' keys of 0 or more.
                            Case "Es"
                                If TonartAktuell < 0 Then
                                    AkkordZeichen = Asc("O")
                                Else
                                    AkkordZeichen = Asc("N")
                                End If
                            Case "As"
                                If TonartAktuell < 0 Then
                                    AkkordZeichen = Asc("K")
                                Else
                                    AkkordZeichen = Asc("Q")
                                End If
                            Case "Des"
                                If TonartAktuell < 0 Then
                                    AkkordZeichen = Asc("N")
                                Else
                                    AkkordZeichen = Asc("M")
                                End If
                            Case "Fis"
                                If TonartAktuell >= 0 Then
                                    AkkordZeichen = Asc("P")
                                Else
                                    AkkordZeichen = Asc("Q")
                                End If
                            Case "Cis"
                                If TonartAktuell >= 0 Then
                                    AkkordZeichen = Asc("M")
                                Else
                                    AkkordZeichen = Asc("N")
                                End If
                            Case "Gis"
                                If TonartAktuell >= 0 Then
                                    AkkordZeichen = Asc("Q")
                                Else
                                    AkkordZeichen = Asc("K")
                                End If
                        End Select
                        '
                        If AkkordZeichen <> AkkordZeichenAlt Or XML_Spezial(XML_Zähler1) <> SchlüsselZeichenArtAlt Or
                            AkkordKoX <> AkkordKoXAlt Or XML_WiederholzeichenSchluss(XML_Zähler1) = 122 Then
                            ' The chord letter goes at the unsnapped TaktIstX, 8 units off
                            ' NotenPosY(0), the row used for chord symbols.
                            SchlüsselZeichenX = TaktIstX
                            If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                                If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                                NotenBild(NotenPosition, 1) = AnzeigeNoten
                                NotenBild(NotenPosition, 2) = SchlüsselZeichenX
                                NotenBild(NotenPosition, 3) = NotenPosY(0) + 8
                                NotenBild(NotenPosition, 4) = AkkordZeichen
                                NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                                NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                                NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                                NotenBild(NotenPosition, 9) = 0
                                Sort(NotenPosition) = NotenPosition
                            End If
                            AkkordZeichenAlt = AkkordZeichen
                            ' An XML_Spezial sign is written along with the chord. Code 109 goes
                            ' 13 units right, at the chord's height; code 106 goes at the chord's
                            ' X, 11 units further off than the chord row.
                            If XML_Spezial(XML_Zähler1) > 0 Then
                                SchlüsselZeichen = XML_Spezial(XML_Zähler1)
                                If SchlüsselZeichen = 109 Then
                                    SchlüsselZeichenX = TaktIstX + 13
                                    SchlüsselZeichenY = NotenPosY(0) + 8
                                End If
                                If SchlüsselZeichen = 106 Then
                                    SchlüsselZeichenX = TaktIstX
                                    SchlüsselZeichenY = NotenPosY(0) + 19
                                End If
                                If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                                    If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                                    NotenBild(NotenPosition, 1) = AnzeigeNoten
                                    NotenBild(NotenPosition, 2) = SchlüsselZeichenX
                                    NotenBild(NotenPosition, 3) = SchlüsselZeichenY
                                    NotenBild(NotenPosition, 4) = SchlüsselZeichen
                                    NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                                    NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                                    NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                                    NotenBild(NotenPosition, 9) = 0
                                    Sort(NotenPosition) = NotenPosition
                                End If
                            End If
                            SchlüsselZeichenArtAlt = XML_Spezial(XML_Zähler1)
                            If AkkordKoX > 0 Then
                                SchlüsselZeichenY = NotenPosY(0) + 8
                                SchlüsselZeichenX = TaktAktuellStartX + 12
                                If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                                    If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                                    NotenBild(NotenPosition, 1) = AnzeigeNoten
                                    NotenBild(NotenPosition, 2) = SchlüsselZeichenX
                                    NotenBild(NotenPosition, 3) = SchlüsselZeichenY
                                    NotenBild(NotenPosition, 4) = AkkordKoX
                                    NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                                    NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                                    NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                                    NotenBild(NotenPosition, 9) = 0
                                    Sort(NotenPosition) = NotenPosition
                                End If
                                If TaktAktuellStartX = TaktAnfangX Then TaktAktuellStartX = TaktAktuellStartX + 1
                            End If
                            AkkordKoXAlt = AkkordKoX
                        End If
                    End If
                    '
                    If XML_ZeichenWert(XML_Zähler1) > 1 And XML_Stimme(XML_Zähler1) <= 1 Then
                        If AbstandNoten >= 20 Then
                            NotenX = Math.Floor((TaktIstX + xRaster / 2) / xRaster) * xRaster
                        Else
                            NotenX = TaktIstX
                        End If
                        SchlüsselZeichenX = NotenX
                        ZeichenArt = XML_ZeichenWert(XML_Zähler1)
                        Select Case ZeichenArt
                            Case 2, 4, 8, 16, 32
                                SchlüsselZeichenY = NotenY
                                SchlüsselZeichenX = TaktIstX
                                If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                                    If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                                    NotenBild(NotenPosition, 1) = AnzeigeNoten
                                    NotenBild(NotenPosition, 2) = SchlüsselZeichenX
                                    NotenBild(NotenPosition, 3) = SchlüsselZeichenY
                                    NotenBild(NotenPosition, 4) = ZeichenArt
                                    NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                                    NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                                    NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                                    NotenBild(NotenPosition, 9) = 0
                                    Sort(NotenPosition) = NotenPosition
                                End If
                        End Select
                    End If
                    ' Tie code 101 is drawn at -NotenPosY(0) and code 102 at NotenPosY(0), both at
                    ' the tie X computed after the time-jump handling.
                    If XML_Bindebogen(XML_Zähler1) > 0 Then
                        ZeichenArt = XML_Bindebogen(XML_Zähler1)
                        Select Case ZeichenArt
                            Case 101
                                SchlüsselZeichenY = -NotenPosY(0)
                            Case 102
                                SchlüsselZeichenY = NotenPosY(0)
                        End Select
                        SchlüsselZeichenX = BindebogenX
                        If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                            If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                            NotenBild(NotenPosition, 1) = AnzeigeNoten
                            NotenBild(NotenPosition, 2) = SchlüsselZeichenX
                            NotenBild(NotenPosition, 3) = SchlüsselZeichenY
                            NotenBild(NotenPosition, 4) = ZeichenArt
                            NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                            NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                            NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                            NotenBild(NotenPosition, 9) = 0
                            Sort(NotenPosition) = NotenPosition
                        End If
                    End If
                    'Wiederholungszeichen
                    If XML_WiederholzeichenSchluss(XML_Zähler1) > 1 Then
                        ZeichenArt = XML_WiederholzeichenSchluss(XML_Zähler1)
                        ' Chooses the anchor for repeat signs. After a key or time change, it is
                        ' that change's bar line. If this element has no bar line, X 65 on the
                        ' first sheet line is used. Otherwise the last ordinary bar line kept in
                        ' WiederholungsStartX and TaktStrichAnzeige stays in use.
                        If TonartWechselGesetzt Then
                            WiederholungsStartX = TaktStrichXBisher
                            TaktStrichAnzeige = TonartWechselAnzeige
                        ElseIf TaktStrichX = 0 Then
                            WiederholungsStartX = 65
                            TaktStrichAnzeige = 1
                        End If
                        Select Case ZeichenArt
                            ' Dot signs straddle the bar line: with a bar line at 230, the
                            ' right-dot sign 104 goes at 234 and the left-dot sign 105 at 225.
                            ' Codes 121 and 122 go at the bar line's X, half a line spacing beyond
                            ' -NotenPosY(0).
                            Case 104 'rechts-doppelpunkt
                                SchlüsselZeichenY = NotenY
                                SchlüsselZeichenX = WiederholungsStartX + 4
                            Case 105 'links-doppelpunkt
                                SchlüsselZeichenY = NotenY
                                SchlüsselZeichenX = WiederholungsStartX - 5
                            Case 121
                                SchlüsselZeichenY = CInt(-NotenPosY(0) - NotenLinienAbstand / 2)
                                SchlüsselZeichenX = WiederholungsStartX
                            Case 122
                                SchlüsselZeichenY = CInt(-NotenPosY(0) - NotenLinienAbstand / 2)
                                SchlüsselZeichenX = WiederholungsStartX
                        End Select
                        ' Codes of 123 and above, such as 209 and 227, draw nothing here. They
                        ' only use the anchor chosen above and are drawn in their own blocks
                        ' below.
                        If ZeichenArt < 123 Then
                            If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                                If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                                NotenBild(NotenPosition, 1) = TaktStrichAnzeige
                                NotenBild(NotenPosition, 2) = SchlüsselZeichenX
                                NotenBild(NotenPosition, 3) = SchlüsselZeichenY
                                NotenBild(NotenPosition, 4) = ZeichenArt
                                NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                                NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                                NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                                NotenBild(NotenPosition, 9) = 0
                                Sort(NotenPosition) = NotenPosition
                            End If
                        End If
                    End If
                    ' Code 227 combines a left-dot sign 5 units left of the anchor with sign 122
                    ' placed above at the anchor itself.
                    If XML_WiederholzeichenSchluss(XML_Zähler1) = 227 Then
                        SchlüsselZeichenY = NotenY
                        SchlüsselZeichenX = WiederholungsStartX - 5
                        If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                            If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                            NotenBild(NotenPosition, 1) = TaktStrichAnzeige
                            NotenBild(NotenPosition, 2) = SchlüsselZeichenX
                            NotenBild(NotenPosition, 3) = SchlüsselZeichenY
                            NotenBild(NotenPosition, 4) = 105 'links-doppelpunkt
                            NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                            NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                            NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                            NotenBild(NotenPosition, 9) = 0
                            Sort(NotenPosition) = NotenPosition
                        End If
                        SchlüsselZeichenY = CInt(-NotenPosY(0) - NotenLinienAbstand / 2)
                        SchlüsselZeichenX = WiederholungsStartX
                        If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                            If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                            NotenBild(NotenPosition, 1) = TaktStrichAnzeige
                            NotenBild(NotenPosition, 2) = SchlüsselZeichenX
                            NotenBild(NotenPosition, 3) = SchlüsselZeichenY
                            NotenBild(NotenPosition, 4) = 122
                            NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                            NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                            NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                            NotenBild(NotenPosition, 9) = 0
                            Sort(NotenPosition) = NotenPosition
                        End If
                    End If
                    ' Code 209 puts dot signs on both sides of the anchor bar line, 5 units left
                    ' and 4 units right, as two entries.
                    If XML_WiederholzeichenSchluss(XML_Zähler1) = 209 Then  'Doppeltes, punktiertes Wiederholzeichen
                        SchlüsselZeichenY = NotenY
                        SchlüsselZeichenX = WiederholungsStartX - 5
                        If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                            If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                            NotenBild(NotenPosition, 1) = TaktStrichAnzeige
                            NotenBild(NotenPosition, 2) = SchlüsselZeichenX
                            NotenBild(NotenPosition, 3) = SchlüsselZeichenY
                            NotenBild(NotenPosition, 4) = 105 'links-doppelpunkt
                            NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                            NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                            NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                            NotenBild(NotenPosition, 9) = 0
                            Sort(NotenPosition) = NotenPosition
                        End If
                        SchlüsselZeichenY = NotenY
                        SchlüsselZeichenX = WiederholungsStartX + 4
                        If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                            If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                            NotenBild(NotenPosition, 1) = TaktStrichAnzeige
                            NotenBild(NotenPosition, 2) = SchlüsselZeichenX
                            NotenBild(NotenPosition, 3) = SchlüsselZeichenY
                            NotenBild(NotenPosition, 4) = 104 'rechts-doppelpunkt
                            NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                            NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                            NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                            NotenBild(NotenPosition, 9) = 0
                            Sort(NotenPosition) = NotenPosition
                        End If
                    End If
                    'Oktav-Zeichen
                    If XML_OktaveZeichen(XML_Zähler1) > 0 Then
                        ZeichenArt = XML_OktaveZeichen(XML_Zähler1)
                        ' Octave signs sit 6 units right of the last ordinary bar line. Before any
                        ' bar line exists, they go 15 units left of TaktAnfangX and count as the
                        ' first sheet line.
                        If WiederholungsStartX > 0 Then
                            SchlüsselZeichenX = WiederholungsStartX + 6
                        Else
                            SchlüsselZeichenX = TaktAnfangX - 15
                            TaktStrichAnzeige = 1
                        End If
                        If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                            If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                            NotenBild(NotenPosition, 1) = TaktStrichAnzeige
                            NotenBild(NotenPosition, 2) = SchlüsselZeichenX
                            NotenBild(NotenPosition, 3) = NotenPosY(0)
                            NotenBild(NotenPosition, 4) = ZeichenArt
                            NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                            NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                            NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                            NotenBild(NotenPosition, 9) = 0
                            Sort(NotenPosition) = NotenPosition
                        End If
                    End If
                    If XML_NeueZeichen(XML_Zähler1) > 0 Then
                        ZeichenArt = XML_NeueZeichen(XML_Zähler1)
                        ' Code 119 goes at the element's X, half a line spacing beyond
                        ' -NotenPosY(0). Every other code goes 5 units left of it, 5 units from
                        ' -NotenPosY(0).
                        If ZeichenArt = 119 Then
                            SchlüsselZeichenX = TaktIstX
                            NeueZeichenY = CInt(-NotenPosY(0) - NotenLinienAbstand / 2)
                        Else
                            SchlüsselZeichenX = TaktIstX - 5
                            NeueZeichenY = -NotenPosY(0) + 5
                        End If
                        If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                            If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                            NotenBild(NotenPosition, 1) = AnzeigeNoten
                            NotenBild(NotenPosition, 2) = SchlüsselZeichenX
                            NotenBild(NotenPosition, 3) = NeueZeichenY
                            NotenBild(NotenPosition, 4) = ZeichenArt
                            NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                            NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                            NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                            NotenBild(NotenPosition, 9) = 0
                            Sort(NotenPosition) = NotenPosition
                        End If
                    End If
                    ' Looks ahead to the next element. If it starts a new time while this line is
                    ' still empty, TaktIstX gets the 1-unit marker, so that element advances by
                    ' the note spacing instead of also taking the line start.
                    If Math.Abs(XML_ZeitTakt1(XML_Zähler1) - XML_ZeitTakt1(XML_Zähler1 + 1)) > 1 Then
                        If TaktIstX = TaktAnfangX Then TaktIstX = TaktIstX + 1
                    End If
                    'Zeilen-Ende abfragen
                    If (AnzeigeNoten = 9 And TaktAktuellStartX > TaktEndeX - 30) Or AnzeigeNoten > 9 Then
                        ' A pass overflows when the ninth line has reached within 30 of TaktEndeX
                        ' or a tenth line was started; with TaktEndeX 740, a start of 720 on the
                        ' ninth line triggers it. Below row 9, the next spacing row is taken and
                        ' the pass restarts from the first element.
                        If ZeileListe < 9 Then  'Neue Zeilen-Listen-Tabelle einsetzen und Neustart auslösen
                            ZeileListe = ZeileListe + 1
                            AbstandNoten = NotenZeilenAbstand(ZeileListe, 1)
                            TaktStrichAbstand = NotenZeilenAbstand(ZeileListe, 2)
                            TaktZeilenWechsel = True
                        Else 'Blatt ist voll, breche ab
                            ' On the last row the layout is kept as far as it goes.
                            ' XML_NotenBlattVoll reports the cut, and the remaining elements are
                            ' not read.
                            TaktZeilenWechsel = False
                            XML_NotenBlattVoll = True
                            Exit For
                        End If
                    End If
                    ' Leaving the element loop here lets the Do loop test TaktZeilenWechsel and
                    ' run again with the new spacings.
                    If TaktZeilenWechsel Then  'Neustart auslösen
                        Exit For
                    End If
                End If
            Next
            '
        Loop Until TaktZeilenWechsel = False
        '
        'Abschließenden Taktstrich setzen
        '
        If AnzeigeNoten = 10 Then
            ' If the last element moved onto a tenth line, the closing bar line is placed at the
            ' right limit of the ninth line instead.
            TaktIstX = TaktEndeX
            AnzeigeNoten = 9
        End If
        ' The closing bar line goes one bar-line gap after the last X, e.g. 260 + 30 = 290.
        If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
            If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
            NotenBild(NotenPosition, 1) = AnzeigeNoten
            NotenBild(NotenPosition, 2) = TaktIstX + TaktStrichAbstand
            NotenBild(NotenPosition, 3) = NotenY
            NotenBild(NotenPosition, 4) = 103 'Kennung für das Zeichen "takt strich"
            NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
            NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
            NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
            NotenBild(NotenPosition, 9) = 0
            Sort(NotenPosition) = NotenPosition
        End If
        'Wenn das Notenblatt voll ist, zusätzliche Taktstriche setzen
        If XML_NotenBlattVoll Then
            ' A full sheet gets two more bar lines, 4 and 8 units right of the closing one.
            If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                NotenBild(NotenPosition, 1) = AnzeigeNoten
                NotenBild(NotenPosition, 2) = TaktIstX + TaktStrichAbstand + 4
                NotenBild(NotenPosition, 3) = NotenY
                NotenBild(NotenPosition, 4) = 103 'Kennung für das Zeichen "takt strich"
                NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                NotenBild(NotenPosition, 9) = 0
                Sort(NotenPosition) = NotenPosition
            End If
            If AnzeigeNoten < 10 Then   'Noten werden erst nach dem letzten anzeigbaren Takt unterdrückt
                If NotenPosition < NotenPositionMax Then NotenPosition = NotenPosition + 1
                NotenBild(NotenPosition, 1) = AnzeigeNoten
                NotenBild(NotenPosition, 2) = TaktIstX + TaktStrichAbstand + 8
                NotenBild(NotenPosition, 3) = NotenY
                NotenBild(NotenPosition, 4) = 103 'Kennung für das Zeichen "takt strich"
                NotenBild(NotenPosition, 5) = 0 '0 = Stimme 1 / 1 = Stimme 2
                NotenBild(NotenPosition, 6) = 0 'Der Notenwert (C oder H usw)
                NotenBild(NotenPosition, 7) = 0 'der Notenindex aus Feld NotenPosY()
                NotenBild(NotenPosition, 9) = 0
                Sort(NotenPosition) = NotenPosition
            End If
        End If
        '
        'Taktart und Tonart auch auf die jeweiligen Folgezeilen übertragen, falls nichts angegeben worden ist
        '
        If Taktart(1) = 0 Then Taktart(1) = 11
        ' Without a given value, the first line defaults to time 11 and key 0. Each later line
        ' without its own value takes that of the line before. For example, key 2 on the first
        ' line and -1 on the fourth give 2 on lines two and three, and -1 from line five to nine.
        If Tonart(1) = -10 Then Tonart(1) = 0
        For Index = 2 To 9
            '
            If Taktart(Index) = 0 Then Taktart(Index) = Taktart(Index - 1)
            If Tonart(Index) = -10 Then Tonart(Index) = Tonart(Index - 1)
            '
        Next
        '
        XML_AbstandNoten = AbstandNoten   'muss als Variable abgefragt werden können, daher globale Zuweisung
        ' pNotenBildMax is the last entry written and pNotenBild the next free one; with 250
        ' entries, they are 250 and 251.
        pNotenBildMax = NotenPosition
        pNotenBild = NotenPosition + 1
        StimmeBezeichnung1 = StimmeBezeichnung1Default
        StimmeBezeichnung2 = StimmeBezeichnung2Default
        StatusDatenVorhanden = True
        '
        If XML_TakteFreistellenAktiv = True Then
            ' The save mode records whether only a selected bar range was laid out.
            StatusSpeichernUnter = "XML-DateiFreistellen"
        Else
            StatusSpeichernUnter = "XML-Datei"
        End If
        ' The new sheet starts unmodified, in the note view with both voices shown and the zither
        ' and raster sheets switched off.
        DatenGeändert = False
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        '
        ObersteZeile = 1
        AkkordQuelleKorrigiert = False
        AnsichtErsteStimme = True
        AnsichtZweiteStimme = True
        AnsichtNotenGerecht = False
        'Menu-Einträge freigeben
        AlleMenuEnabled()
        '
        NotenBlattRetten()
        ' The working file name is the XML file's path and name with the extension .zit.
        ' PfadDateiNameTrennen then splits it into its parts again.
        PfadUndDateiName = XML_Pfad & XML_DateiNameOhneExt & ".zit"
        PfadDateiNameTrennen()
        TitelSchreiben()
        AnsichtOriginalEinschalten()
        ' Only the last error and marker texts found are reported. Both stay empty when no element
        ' had one.
        XML_FehlerMeldung = NotenFehlerTonKennung
        XML_MarkierMeldung = NotenMarkierung
        StatusStückBearbeiten = True
    End Sub
End Module
