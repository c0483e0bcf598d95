' Finds bar lines in the staff image and annotates them in the shared TaktStrich table, one entry
' per candidate with centre X and Y, staff row, width, a type code and diagnostic counts.
' TaktStricheSuchen fills the table and sets bit 8 in PixelGesperrt over each accepted bar.
' TaktstricheSortieren reorders each staff row's entries by X. WiederholZeichenSuchen tags
' thin/thick pairs that have dots beside them with code 105 or 104 and a flag in column 10.
' SchlussZeichenSuchen adds code 121 or 122 in column 11 from strokes found above a bar. An entry
' whose width column 4 is 0 counts as deleted and every pass skips it; because the pair search
' compares neighbouring entries and the 122 rule reads the column-10 flag, the passes depend on
' running as search, sort, repeat marks, end marks.
Partial Module BildUntersuchen

    ''' <summary>
    ''' For each valid bar, searches up to six staff spacings upward from a point two spacings above
    ''' its centre Y for a dark stroke within six pixels of the bar. It follows that stroke to its
    ''' top, then measures how far dark pixels run sideways on that top row in the grey image, and
    ''' the direction of the long runs decides what goes into column 11. In these loops x holds the
    ''' image row and y the image column, so BildOhneLinien(y, x) still reads as (column, row) like
    ''' in the other subs.
    ''' </summary>
    Public Sub SchlussZeichenSuchen()

        ' =============================================================================================
        '   Die Schlusszeichen an einem Taktstrich suchen und im Array TaktStrich eintragen
        ' =============================================================================================

        Dim x, y As Integer
        ' x1 is the row and y1 the column of the first dark pixel found above the bar; x1 = 0
        ' means nothing was found, which works because every scanned row is above 1.
        Dim x1, y1 As Integer
        ' Holds a row, not a column: the top row of the stroke, or 0 when the stroke is missing or
        ' too short.
        Dim y2 As Integer
        Dim TaktStrichX As Integer
        Dim TaktStrichMitte As Integer

        Dim TaktStrichZuNahe As Boolean
        ' True when, on row y2, dark pixels continue for more than three spacings toward lower
        ' column numbers.
        Dim TaktStrichOhneOberesSchlusszeichen As Boolean
        ' Same test toward higher column numbers, starting from y1 shifted two spacings right when
        ' the first test succeeded.
        Dim TaktStrichOhneUnteresSchlusszeichen As Boolean

        ' Suchmaske links und rechts vom Taktstich
        Dim XMaskMax As Integer = 6
        ' Half-width in pixels of the column band searched beside the bar, and the height of the
        ' upward search in staff spacings.
        Dim YMaskMax As Integer = 6

        ' A dark pixel fewer than this many rows above the start row ends the search for this bar
        ' instead of being taken as the stroke.
        Dim MaxLeerSchlagzeichen As Integer = 3

        ' Minimum stroke length: one staff spacing less three pixels, e.g. 9 at spacing 12, and
        ' the test is strictly greater, so the stroke needs at least 10 dark rows.
        Dim AbstandUmkehrZeichen As Integer

        Dim SchlagZeichenMin As Integer

        Dim B As Integer
        ' Entries 1 to TaktStrichMax as TaktStricheSuchen left them; deleted entries keep their
        ' slot with width 0.
        Dim B_Max As Integer

        ' ==================================
        '   Minimale Abstände definieren
        ' ==================================

        ' 1. Zeichen darf nur als eine Abweichung erkannt werden
        AbstandUmkehrZeichen = CInt(NotenLinienAbstandBild - 3)

        SchlagZeichenMin = 20

        ' ===========================================================
        '   Schlusszeichen suchen, Anfang ist am Taktstrich,
        '   der Scan-Bereich wird begrenzt
        ' ===========================================================

        B_Max = TaktStrichMax

        For B = 1 To B_Max

            ' Gültigen Eintrag suchen
            If TaktStrich(B, 4) > 0 Then

                ' X-Koordinate- und Y-Koordinate des Taktstriches
                TaktStrichX = TaktStrich(B, 1)
                ' Start row: two spacings plus three pixels above centre Y. The test that follows
                ' keeps the whole six-spacing upward search on rows above 1, e.g. at spacing 12
                ' the start row must exceed 73.
                TaktStrichMitte = CInt(TaktStrich(B, 2) - NotenLinienAbstandBild * 2 - 3)

                ' Kante bestimmen
                If (TaktStrichMitte - YMaskMax * NotenLinienAbstandBild) > 1 Then

                    ' Anfang des Schrägstrichs suchen
                    x1 = 0
                    y1 = 0

                    ' Suche nach oberen Taktstrich, Leerraum oder Fehler verlässt die Suche
                    TaktStrichZuNahe = False

                    ' Rows are scanned upward; in each row the band TaktStrichX ± 6 is checked
                    ' left to right and only its first dark pixel matters.
                    For x = TaktStrichMitte To TaktStrichMitte - YMaskMax * NotenLinienAbstandBild Step -1
                        For y = TaktStrichX - XMaskMax To TaktStrichX + XMaskMax
                            If (BildOhneLinien(y, x) < SchwelleSchwarzWeiss) Then
                                ' A stroke is accepted only three or more rows above the start
                                ' row; a dark pixel 0 to 2 rows above sets the abort flag.
                                If (TaktStrichMitte - x) >= MaxLeerSchlagzeichen Then
                                    x1 = x
                                    y1 = y
                                Else
                                    ' Abbruch, weil oberer Taktstrich zu nahe
                                    TaktStrichZuNahe = True
                                End If
                                ' Leaves only the column loop; the check below the loop then ends
                                ' the row loop too.
                                Exit For
                            End If
                        Next y
                        ' Stops at the first row holding a stroke or an obstacle, so x1 and y1
                        ' keep the dark pixel nearest to the start row.
                        If TaktStrichZuNahe Or x1 > 0 Then Exit For
                    Next x

                    ' Reset for every bar so a value left from the previous bar cannot trigger the
                    ' side scans.
                    y2 = 0

                    ' Endpunkt bestimmen
                    If (x1 > 0) Then

                        ' Von Punkt (x1) aus weiter testen
                        y = y1
                        ' Follows the stroke straight up in column y1 for up to seven spacings; it
                        ' ends at the first row where column y1 and both neighbouring columns are
                        ' white.
                        For x = x1 To x1 - (YMaskMax + 1) * NotenLinienAbstandBild Step -1
                            If (BildOhneLinien(y, x) >= SchwelleSchwarzWeiss And BildOhneLinien(y + 1, x) >= SchwelleSchwarzWeiss And BildOhneLinien(y - 1, x) >= SchwelleSchwarzWeiss) Then
                                ' Alle Pixel weiß, Abstand zum Anfang prüfen
                                If (x1 - x) > AbstandUmkehrZeichen Then
                                    ' x is the first white row, so x + 1 is the stroke's top row.
                                    ' Example at spacing 12: x1 = 200 and first white row 185 give
                                    ' 15 > 9 and y2 = 186, while a white row at 192 gives 8 and y2
                                    ' stays 0. If no white row appears in range, y2 also stays 0.
                                    y2 = x + 1
                                End If
                                Exit For
                            End If
                        Next x

                    End If

                    ' Side scans run only after a long enough stroke, and they read BildGrauWert
                    ' instead of BildOhneLinien.
                    If (y2 > 0) Then

                        ' ===========================================================================
                        '   Vom Endpunkt aus nach beiden Seiten suchen
                        ' ===========================================================================

                        x = y2
                        TaktStrichOhneOberesSchlusszeichen = False
                        ' Walks from column y1 toward lower columns for up to four spacings,
                        ' treating a column as dark when row y2 or either neighbouring row is
                        ' dark; the first fully white column ends the walk.
                        For y = y1 To y1 - 4 * NotenLinienAbstandBild Step -1
                            If ((BildGrauWert(y, x) < SchwelleSchwarzWeiss) Or
                                (BildGrauWert(y, x + 1) < SchwelleSchwarzWeiss) Or
                                (BildGrauWert(y, x - 1) < SchwelleSchwarzWeiss)) Then

                                ' The flag needs dark columns beyond three spacings, e.g. at
                                ' spacing 12 the walk must still be dark at column y1 - 37.
                                If Math.Abs(y - y1) > 3 * NotenLinienAbstandBild Then
                                    TaktStrichOhneOberesSchlusszeichen = True
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                        Next y

                        ' 2 Notenlinienabstände weiter gehen
                        If TaktStrichOhneOberesSchlusszeichen Then y1 = CInt(y1 + 2 * NotenLinienAbstandBild)

                        ' When the first walk succeeded, y1 was moved two spacings toward higher
                        ' columns just above, so the second walk starts from that shifted column.
                        TaktStrichOhneUnteresSchlusszeichen = False
                        ' Mirror of the first walk toward higher columns, with the same
                        ' three-spacing threshold.
                        For y = y1 To y1 + 4 * NotenLinienAbstandBild
                            If ((BildGrauWert(y, x) < SchwelleSchwarzWeiss) Or
                                (BildGrauWert(y, x + 1) < SchwelleSchwarzWeiss) Or
                                (BildGrauWert(y, x - 1) < SchwelleSchwarzWeiss)) Then

                                If Math.Abs(y - y1) > 3 * NotenLinienAbstandBild Then
                                    TaktStrichOhneUnteresSchlusszeichen = True
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                        Next y

                        ' Only the higher-column run found: code 121 goes into column 11 of this
                        ' bar unless column 11 already holds a code.
                        If TaktStrichOhneOberesSchlusszeichen = False And
                            TaktStrichOhneUnteresSchlusszeichen = True Then

                            ' Nur nach unten
                            If TaktStrich(B, 11) = 0 Then TaktStrich(B, 11) = 121
                        End If

                        ' Both runs found: code 122 is written to the following entry, and only
                        ' when this bar carries the column-10 flag set by WiederholZeichenSuchen;
                        ' otherwise nothing is recorded.
                        If TaktStrichOhneOberesSchlusszeichen = True And
                            TaktStrichOhneUnteresSchlusszeichen = True Then

                            ' Nach beiden Seiten
                            If TaktStrich(B, 10) = 1 Then TaktStrich(B + 1, 11) = 122
                        End If

                    End If

                End If

            End If
        Next B

    End Sub


    ''' <summary>
    ''' Scans every selected staff row twice along a sloped horizontal line above the staff, takes
    ''' short dark runs as bar candidates, and confirms each by probing the same X range at
    ''' one-third-spacing steps further down. A confirmed candidate then passes a check of its
    ''' surroundings before it is kept. Pass 1 creates entries; pass 2 starts a third of a spacing
    ''' lower and adds only bars not already within 2 pixels of a valid entry.
    ''' </summary>
    Public Sub TaktStricheSuchen()

        ' ====================================================
        '   Taktstriche in allen Zeilen suchen und speichern
        ' ====================================================

        Dim ZX, Z As Integer
        Dim TaktStrichX As Integer
        Dim PixelX As Integer
        Dim TaktStrichY As Integer
        Dim TaktStrichX1 As Integer
        Dim TaktStrichWeisseLückeMittelX As Integer
        Dim TaktStrichOben As Integer
        Dim TaktStrichUnten As Integer

        ' TaktPixel sums matched widths and TaktPixelGefundenY counts matching rows, the
        ' search-line row plus each matching probe; TaktPixelGefunden is the run detector's state,
        ' 0 while looking for dark and 1 while looking for the run's end.
        Dim TaktPixel, TaktPixelGefunden, TaktPixelGefundenY, TaktLänge As Integer
        Dim StrichBreite As Integer
        ' ST1 and ST2 bound the scanned columns, ST3 is the staff row's Y, ST4 the number of dark
        ' rows the surroundings check requires and ST5 the number found.
        Dim ST1, ST2, ST3, ST4, ST5 As Integer

        Dim ZB As Integer
        Dim ZY As Single
        Dim SuchLinieY As Single
        Dim AbstandY As Single
        Dim Suchweise As Integer
        Dim Gesperrt1 As Integer
        Dim TaktPixelGesperrtMinX As Integer
        ' Starts at 0 on every call because it is a local, and it indexes the last entry written;
        ' it stops growing at 400, so any later bar overwrites entry 400.
        Dim TaktStrichNummer As Integer
        Dim TaktStrichNummerGefunden As Integer
        Dim TaktStrichPrüfNummer As Integer
        Dim TaktStrichMitteX As Integer
        Dim TaktStrichMitteY As Integer
        ' Used as the run detector's state inside each probe row, 0 before the dark run and 1
        ' inside it.
        Dim TaktStrichWeisseLückeMaxAbstand As Integer
        Dim TaktStrichBreite As Single

        Dim TaktStrichFaktorMin As Integer
        ' Loop variable for the probe index; each step is one third of a staff spacing further
        ' down.
        Dim TaktStrichFaktorMax As Integer

        Dim NotenZeile As Integer
        Dim NotenZeileSchräge As Single
        Dim GültigeZeile As Boolean

        ' Allowed width in pixels of the dark run on the search line.
        Dim TaktStrichBreiteNormalMin As Integer = 1
        Dim TaktStrichBreiteNormalMax As Integer = 12
        ' A candidate needs six matching rows. Pass 1 can reach 8 (search-line row plus seven
        ' probes), so five of its seven probes must match; pass 2 can reach 7, so five of its six
        ' probes must match.
        Dim TaktPixelGefundenMin As Integer = 6
        ' More than twelve rows with a blocked side reject the bar.
        Dim TaktPixelGesperrtMinMax As Integer = 12


        ' TrefferArray löschen
        Array.Clear(TaktStrich, 0, TaktStrich.Length)
        ' Clears earlier results, deleted entries included, before this run.
        TaktStrichMax = 0

        ' =================================
        '   Von oben nach unten scannen
        ' =================================

        AbstandY = NotenLinienAbstandBild

        For NotenZeile = 1 To NotenZeileMax

            ' Which staff rows are scanned depends on GlobaleDaten.ZeilenAusgabe and
            ' AkkordBereich; a code not listed below leaves the row unscanned.
            GültigeZeile = False

            ' Per-row slope in pixels of Y per pixel of X, applied both to the search line and to
            ' the stored centre Y.
            NotenZeileSchräge = GlobaleDaten.NotenZeileSchräge(NotenZeile)

            If (GlobaleDaten.ZeilenAusgabe = 123 Or GlobaleDaten.ZeilenAusgabe = 1234) Then
                GültigeZeile = True
            Else
                If (GlobaleDaten.ZeilenAusgabe = 135) Then
                    ' Code 135: odd rows, or every row when AkkordBereich is 4.
                    If (NotenZeile Mod 2 = 1) Then GültigeZeile = True
                    If GlobaleDaten.AkkordBereich = 4 Then GültigeZeile = True
                End If

                ' Code 246: even rows only.
                If (GlobaleDaten.ZeilenAusgabe = 246 And NotenZeile Mod 2 = 0) Then
                    GültigeZeile = True
                End If

                If (GlobaleDaten.ZeilenAusgabe = 147) Then
                    ' Code 147: rows 1, 4, 7 and so on; with AkkordBereich 4 also rows 3, 6, 9 and
                    ' so on.
                    If (NotenZeile Mod 3 = 1) Then GültigeZeile = True
                    If GlobaleDaten.AkkordBereich = 4 And (NotenZeile Mod 3 = 0) Then GültigeZeile = True
                End If

                If (GlobaleDaten.ZeilenAusgabe = 258) Then
                    ' Code 258: rows 2, 5, 8 and so on; with AkkordBereich 4 also multiples of
                    ' three.
                    If (NotenZeile Mod 3 = 2) Then GültigeZeile = True
                    If GlobaleDaten.AkkordBereich = 4 And (NotenZeile Mod 3 = 0) Then GültigeZeile = True
                End If

                If (GlobaleDaten.ZeilenAusgabe = 1245) Then
                    ' Code 1245: rows not divisible by three, plus multiples of three when
                    ' AkkordBereich is 4.
                    If (NotenZeile Mod 3 = 1 Or NotenZeile Mod 3 = 2) Then GültigeZeile = True
                    If GlobaleDaten.AkkordBereich = 4 And (NotenZeile Mod 3 = 0) Then GültigeZeile = True
                End If
            End If

            ' Nur bestimmte Zeilen ausgeben
            If (GlobaleDaten.ZeilenAusgabeVon > 0) Then
                ' A positive ZeilenAusgabeVon further limits scanning to rows Von through Bis,
                ' overriding the choice above.
                If NotenZeile < GlobaleDaten.ZeilenAusgabeVon Or NotenZeile > GlobaleDaten.ZeilenAusgabeBis Then GültigeZeile = False
            End If

            If GültigeZeile Then

                ' ================================================================================
                '   Taktstriche suchen. Suchweise: 1. Normale Taktstriche
                '                                  2. Schräg geklebte TS verlängern.
                ' ================================================================================

                For Suchweise = 1 To 2

                    ' Koordinaten des Notentextes
                    ' Der Notensystembereich von links bis rechts wird abgesucht
                    ST1 = NotenZeileX(NotenZeile, 1)
                    ' The right bound is the staff's end plus five pixels but at most BildBreite -
                    ' 3, leaving room for the ZX + 1 read.
                    If NotenZeileX(NotenZeile, 2) + 5 < (BildBreite - 3) Then
                        ST2 = NotenZeileX(NotenZeile, 2) + 5
                    Else
                        ST2 = BildBreite - 3
                    End If
                    ST3 = NotenZeileY(NotenZeile)

                    ' Suchlinie je nach Suchweise festlegen. Dabei Schräglage übernehmen.
                    If Suchweise = 1 Then
                        ' Pass 1 line: 1.66 spacings above the staff row's Y, about 20 pixels at
                        ' spacing 12.
                        SuchLinieY = ST3 - 1.66 * AbstandY
                    End If

                    If Suchweise = 2 Then
                        ' Pass 2 line sits 1.33 spacings above, a third of a spacing lower than
                        ' pass 1.
                        SuchLinieY = ST3 - 1.33 * AbstandY
                    End If

                    ' The run detector starts fresh for each pass.
                    TaktPixelGefundenY = 0
                    TaktPixelGefunden = 0

                    ' The first 50 columns after the staff's left end are skipped. Z follows the
                    ' slope: at slope 0.01 the line is 3 pixels lower 300 columns to the right.
                    For ZX = ST1 + 50 To ST2
                        ZY = SuchLinieY + (ZX - ST1) * NotenZeileSchräge

                        Z = CInt(ZY)

                        Select Case (TaktPixelGefunden)
                            Case 0 ' Anfang suchen
                                If (BildOhneLinien(ZX, Z) <= SchwelleSchwarzWeiss) Then
                                    ' Taktstrich gefunden, Anfang setzen
                                    TaktStrichX1 = ZX
                                    TaktPixelGefundenY = 0
                                    TaktPixelGefunden = 1
                                End If

                            Case 1 ' Ende suchen
                                ' A run ends only at two consecutive white pixels, so a single
                                ' white pixel inside a bar does not split it.
                                If ((BildOhneLinien(ZX, Z) > SchwelleSchwarzWeiss) And
                                (BildOhneLinien(ZX + 1, Z) > SchwelleSchwarzWeiss)) Then

                                    ' Gefunden, weiter suchen der gefundenen Breite entsprechend
                                    TaktPixelGefunden = 0
                                    ' TaktStrichLänge holen
                                    TaktLänge = ZX - TaktStrichX1
                                    ' Breite muss im erlaubten Bereich liegen
                                    If (TaktLänge >= TaktStrichBreiteNormalMin And TaktLänge <= TaktStrichBreiteNormalMax) Then
                                        ' The search-line run itself is the first matching row and
                                        ' sets the reference width.
                                        TaktPixelGefundenY += 1
                                        TaktPixel = TaktLänge

                                        ' ------------------------------------
                                        '   Den Taktstrich weiter unten abtasten
                                        ' ------------------------------------

                                        TaktStrichFaktorMin = 1

                                        ' Pass 2 moves the probe origin up a third of a spacing
                                        ' and starts at factor 2, so each of its probes lies at
                                        ' the same height as pass 1's probe with the same factor;
                                        ' only the search-line row differs.
                                        If Suchweise = 2 Then
                                            TaktStrichFaktorMin = 2
                                            ZY -= AbstandY / 3
                                        End If

                                        ' Probe rows derive from ZY, the search-line height at the
                                        ' column where the run ended.
                                        For TaktStrichFaktorMax = TaktStrichFaktorMin To 10
                                            TaktStrichWeisseLückeMaxAbstand = 0

                                            ' Taktstriche in 1/3-Schritten abtasten
                                            TaktStrichY = CInt(ZY + TaktStrichFaktorMax * AbstandY / 3)

                                            ' Factors 2, 5 and 8 are not probed; in pass 1 they
                                            ' fall about one spacing above, at, and one spacing
                                            ' below the staff row's Y (-1.66 plus 0.66, 1.66 and
                                            ' 2.66 spacings).
                                            Select Case (TaktStrichFaktorMax)
                                                ' A probe counts only if the pixel two left of the
                                                ' run's start is white, rejecting rows where dark
                                                ' continues to the left.
                                                Case 1, 3, 4, 6, 7, 9, 10
                                                    ' Von linkem zum rechten Pixel des Taktstrichs suchen
                                                    ' Links muss ein weißer Pixel sein
                                                    If BildOhneLinien(TaktStrichX1 - 2, TaktStrichY) > SchwelleSchwarzWeiss Then

                                                        ' Scans from two pixels left of the start to three
                                                        ' right of the search-line run's end for a dark run
                                                        ' of its own.
                                                        For TaktStrichX = TaktStrichX1 - 2 To TaktStrichX1 + TaktLänge + 3
                                                            Select Case (TaktStrichWeisseLückeMaxAbstand)
                                                                Case 0 ' Anfang suchen
                                                                    If (BildOhneLinien(TaktStrichX, TaktStrichY) <= SchwelleSchwarzWeiss) Then
                                                                        ' Taktstrich gefunden, Anfang setzen
                                                                        TaktStrichWeisseLückeMittelX = TaktStrichX
                                                                        TaktStrichWeisseLückeMaxAbstand = 1
                                                                    End If

                                                                Case 1 ' Ende suchen
                                                                    If (BildOhneLinien(TaktStrichX, TaktStrichY) > SchwelleSchwarzWeiss And
                                            BildOhneLinien(TaktStrichX + 1, TaktStrichY) > SchwelleSchwarzWeiss) Then

                                                                        ' TaktStrichbreite holen
                                                                        StrichBreite = TaktStrichX - TaktStrichWeisseLückeMittelX

                                                                        ' A probe matches when its width is within 2 pixels
                                                                        ' of the search-line width, e.g. 5 accepts 3 to 7;
                                                                        ' the first match ends this probe.
                                                                        If System.Math.Abs(TaktLänge - StrichBreite) < 3 Then
                                                                            ' Pixel aufnehmen
                                                                            TaktPixel += StrichBreite
                                                                            TaktPixelGefundenY += 1
                                                                            Exit For
                                                                        End If

                                                                    End If
                                                            End Select
                                                        Next TaktStrichX
                                                    End If

                                            End Select
                                        Next TaktStrichFaktorMax

                                        ' Mittelwert der Breite berechnen
                                        TaktStrichBreite = TaktPixel / TaktPixelGefundenY

                                        ' The mean width never divides by zero because the count
                                        ' starts at 1. Example: widths 4, 5, 4, 4, 3, 4 give 24 /
                                        ' 6 = 4, so a run starting at X 300 gets centre 300 + 2 -
                                        ' 1 = 301.
                                        TaktStrichMitteX = CInt(TaktStrichX1 + TaktStrichBreite / 2 - 1)
                                        ' Centre Y is the staff row's Y at that column, not the
                                        ' search line, so pass 1 and pass 2 hits on one bar get
                                        ' the same value and can be matched.
                                        TaktStrichMitteY = CInt(ST3 + (TaktStrichX1 - ST1) * NotenZeileSchräge)

                                        If Suchweise = 1 Then
                                            If TaktPixelGefundenY >= TaktPixelGefundenMin Then
                                                ' Columns 7 and 8 start at -1 and are filled by the
                                                ' surroundings check below.
                                                If TaktStrichNummer < 400 Then TaktStrichNummer += 1
                                                TaktStrich(TaktStrichNummer, 1) = TaktStrichMitteX
                                                TaktStrich(TaktStrichNummer, 2) = TaktStrichMitteY

                                                TaktStrich(TaktStrichNummer, 3) = NotenZeile
                                                TaktStrich(TaktStrichNummer, 4) = CInt(TaktStrichBreite)

                                                ' ----------------------------------------------------------------------
                                                '   Merkmale: 105/104 ist Wiederholstrich Anfang/Ende
                                                '              121 = 1 Note kürzen, 122 = 2 Noten kürzen
                                                ' ----------------------------------------------------------------------

                                                TaktStrich(TaktStrichNummer, 5) = 103
                                                TaktStrich(TaktStrichNummer, 6) = TaktPixelGefundenY
                                                TaktStrich(TaktStrichNummer, 7) = -1
                                                TaktStrich(TaktStrichNummer, 8) = -1
                                                TaktStrichMax = TaktStrichNummer
                                            End If
                                        End If

                                        ' Eintrag erweitern in Suchweise 2
                                        If Suchweise = 2 Then
                                            If TaktPixelGefundenY >= TaktPixelGefundenMin Then

                                                ' Bereits gefundenen Taktstrich suchen
                                                TaktStrichNummerGefunden = 0
                                                ' A pass-2 hit is the same bar when a valid entry
                                                ' lies within 2 pixels in both X and Y; deleted
                                                ' entries with width 0 are never matched.
                                                For ZB = 1 To TaktStrichMax
                                                    If TaktStrich(ZB, 4) > 0 Then
                                                        If System.Math.Abs(TaktStrichMitteX - TaktStrich(ZB, 1)) < 3 Then
                                                            If System.Math.Abs(TaktStrichMitteY - TaktStrich(ZB, 2)) < 3 Then
                                                                TaktStrichNummerGefunden = ZB
                                                                Exit For
                                                            End If
                                                        End If
                                                    End If
                                                Next ZB

                                                ' Neuer Taktstrich ?
                                                If TaktStrichNummerGefunden = 0 Then

                                                    If TaktStrichNummer < 400 Then TaktStrichNummer += 1

                                                    TaktStrich(TaktStrichNummer, 1) = TaktStrichMitteX
                                                    TaktStrich(TaktStrichNummer, 2) = TaktStrichMitteY
                                                    TaktStrich(TaktStrichNummer, 3) = NotenZeile
                                                    TaktStrich(TaktStrichNummer, 4) = CInt(TaktStrichBreite)

                                                    TaktStrich(TaktStrichNummer, 5) = 103
                                                    TaktStrich(TaktStrichNummer, 6) = TaktPixelGefundenY
                                                    TaktStrich(TaktStrichNummer, 7) = -1
                                                    TaktStrich(TaktStrichNummer, 8) = -1
                                                    TaktStrichMax = TaktStrichNummer
                                                End If
                                            End If
                                        End If

                                        If TaktPixelGefundenY >= TaktPixelGefundenMin Then

                                            ' =========================================================
                                            '   Pixel den Taktstrich oben und unten scannen
                                            ' ===========================================================

                                            ' Anfang und Ende der Prüfung
                                            TaktStrichPrüfNummer = TaktStrichNummer
                                            ' The check runs on the new entry, or in pass 2 on the
                                            ' matched existing one, so it can also delete an entry
                                            ' created in pass 1.
                                            If Suchweise = 2 And TaktStrichNummerGefunden > 0 Then TaktStrichPrüfNummer = TaktStrichNummerGefunden
                                            TaktStrichX = TaktStrich(TaktStrichPrüfNummer, 1)
                                            ' The check spans two spacings above and below centre
                                            ' Y.
                                            TaktStrichOben = CInt(TaktStrich(TaktStrichPrüfNummer, 2) - NotenLinienAbstandBild * 2)
                                            TaktStrichUnten = CInt(TaktStrich(TaktStrichPrüfNummer, 2) + NotenLinienAbstandBild * 2)

                                            ' ST4 is four less than Unten - Oben, so at spacing 12
                                            ' the 49 rows need 44 dark ones, allowing at most five
                                            ' gaps. A bar that falls short gets width 0, which
                                            ' deletes it; its slot is not reused and TaktStrichMax
                                            ' stays.
                                            ST4 = TaktStrichUnten - TaktStrichOben - 4
                                            ST5 = 0

                                            Gesperrt1 = 0
                                            TaktPixelGesperrtMinX = 0

                                            ' Zustand neben dem Taktstrich beobachten
                                            For TaktStrichY = TaktStrichOben To TaktStrichUnten
                                                ' For each row, finds the first white pixel within
                                                ' 10 pixels to the right; lying beyond half the
                                                ' width plus 3 counts as blocked, and no white pixel
                                                ' in range counts nothing.
                                                For PixelX = TaktStrichX To TaktStrichX + 10
                                                    If BildOhneLinien(PixelX, TaktStrichY) > SchwelleSchwarzWeiss Then
                                                        ' Testen, ob der weiße Punkt weiter als die halbe Breite seitlich liegt
                                                        If (PixelX - TaktStrichX > TaktStrichBreite / 2 + 3) Then TaktPixelGesperrtMinX += 1
                                                        Exit For
                                                    End If
                                                Next PixelX

                                                ' Same measurement to the left, counted in
                                                ' Gesperrt1.
                                                For PixelX = TaktStrichX To TaktStrichX - 10 Step -1
                                                    If BildOhneLinien(PixelX, TaktStrichY) > SchwelleSchwarzWeiss Then
                                                        ' Testen, ob der weiße Punkt weiter als die halbe Breite seitlich liegt
                                                        If (TaktStrichX - PixelX > TaktStrichBreite / 2 + 3) Then Gesperrt1 += 1
                                                        Exit For
                                                    End If
                                                Next PixelX

                                                ' Testsequenz
                                                If (BildOhneLinien(TaktStrichX, TaktStrichY) <= SchwelleSchwarzWeiss _
                                                    Or BildOhneLinien(TaktStrichX - 1, TaktStrichY) <= SchwelleSchwarzWeiss _
                                                    Or BildOhneLinien(TaktStrichX + 1, TaktStrichY) <= SchwelleSchwarzWeiss) Then

                                                    ' A row counts as dark when the centre column or
                                                    ' either neighbour is dark.
                                                    ST5 += 1
                                                End If
                                            Next TaktStrichY

                                            ' Freizone prüfen
                                            If Gesperrt1 + TaktPixelGesperrtMinX > TaktPixelGesperrtMinMax Then ST5 = 0

                                            ' Diagnostic columns 7 to 9 go to the newest entry
                                            ' only when this pass created it; a pass-2 match keeps
                                            ' its pass-1 values.
                                            If Suchweise = 1 Or (Suchweise = 2 And TaktStrichNummerGefunden = 0) Then
                                                TaktStrich(TaktStrichNummer, 7) = Gesperrt1 + TaktPixelGesperrtMinX
                                                TaktStrich(TaktStrichNummer, 8) = ST5
                                                TaktStrich(TaktStrichNummer, 9) = ST4
                                            End If

                                            ' Taktstrich als gesperrt markieren in Sperrarray
                                            If ST5 >= ST4 Then
                                                ' Die Taktstriche als gesperrt verzeichnen
                                                For TaktStrichY = TaktStrichOben To TaktStrichUnten
                                                    ' Marks the bar's rectangle, centre ± half the mean
                                                    ' width over the checked rows, by OR-ing bit 8 so
                                                    ' bits already set in PixelGesperrt stay.
                                                    For PixelX = CInt(TaktStrichX - TaktStrichBreite / 2) To CInt(TaktStrichX + TaktStrichBreite / 2)
                                                        PixelGesperrt(PixelX, TaktStrichY) = PixelGesperrt(PixelX, TaktStrichY) Or 8
                                                    Next PixelX
                                                Next TaktStrichY
                                            Else
                                                ' Wieder löschen
                                                TaktStrich(TaktStrichPrüfNummer, 4) = 0
                                            End If
                                        End If
                                    End If
                                End If
                        End Select
                    Next ZX

                Next Suchweise

            End If
        Next NotenZeile

    End Sub


    ''' <summary>
    ''' Reorders TaktStrich so each staff row's entries stand in ascending X, keeping the slots that
    ''' row already occupied. Slot Z takes the row number of its old entry and receives that row's
    ''' leftmost entry not yet used; column 5 cleared in the copy marks an entry as used. Because
    ''' TaktStricheSuchen writes all entries of one row as a block, each row refills exactly its own
    ''' block, deleted entries included. Example: row 1 in slots 1 to 3 with X 300, 500, 120 becomes
    ''' 120, 300, 500.
    ''' </summary>
    Public Sub TaktstricheSortieren()
        ' --------------------------------------------------------------------
        '   Die Taktstriche derart sortieren, dass sie in der richtigen Reihenfolge stehen
        ' --------------------------------------------------------------------

        Dim Z, Z1, ZX, ZY As Integer

        Dim TaktStrichX As Integer
        Dim TaktStrichY As Integer
        ' Indexes 1 to 400 and columns 1 to 11 are used, matching the 400-entry cap in
        ' TaktStricheSuchen; column 0 is neither copied nor restored.
        Dim TaktStrichTemp(400, 11) As Integer

        ' --------------------------------------------------
        '   TaktStrich in TaktStrichTemp kopieren, löschen
        ' --------------------------------------------------
        For Z = 1 To TaktStrichMax
            For ZY = 1 To 11
                TaktStrichTemp(Z, ZY) = TaktStrich(Z, ZY)
            Next ZY
        Next Z

        ' Slots beyond TaktStrichMax are cleared too, so reads past the last entry see row 0 and
        ' width 0.
        Array.Clear(TaktStrich, 0, TaktStrich.Length)

        For Z = 1 To TaktStrichMax
            ' Column 3 is never changed in the copy, so this read stays valid after entries are
            ' consumed.
            TaktStrichY = TaktStrichTemp(Z, 3)
            ' Any x below Integer.MaxValue can be picked, so every entry is copied back.
            TaktStrichX = Integer.MaxValue
            Z1 = 0
            For ZX = 1 To TaktStrichMax
                If TaktStrichTemp(ZX, 3) = TaktStrichY Then
                    ' Column 5 is above 0 for every entry TaktStricheSuchen writes, so this skips
                    ' only consumed entries.
                    If TaktStrichTemp(ZX, 5) > 0 Then
                        If TaktStrichTemp(ZX, 1) < TaktStrichX Then
                            TaktStrichX = TaktStrichTemp(ZX, 1)
                            Z1 = ZX
                        End If
                    End If
                End If
            Next ZX

            ' Taktstrich in TaktStrich eintragen
            If Z1 > 0 Then
                For ZY = 1 To 11
                    TaktStrich(Z, ZY) = TaktStrichTemp(Z1, ZY)
                Next ZY
                ' Clears column 5 only in the copy; the restored entry keeps its original code.
                TaktStrichTemp(Z1, 5) = 0
            End If
        Next Z
    End Sub

    ''' <summary>
    ''' For each valid bar, looks for a valid partner at most 10 pixels away in the next one or two
    ''' entries of the same staff row. A thin bar (width 3 or less) left of a thick one with dark
    ''' pixels left of the thin bar gets code 105; a thick bar left of a thin one with dark pixels
    ''' right of the thin bar gives the thin bar code 104. Either sets column 10 to 1, and the
    ''' partner search relies on each row's entries being adjacent and ordered by X as
    ''' TaktstricheSortieren leaves them.
    ''' </summary>
    Public Sub WiederholZeichenSuchen()
        ' ====================================================
        '   Die Wiederholzeichen neben dem Taktstrich suchen
        '   und im Array TaktStrich eintragen
        ' ====================================================

        Dim X, Y As Integer

        ' Largest X gap between the two bars of a pair, and also how far the dot area reaches from
        ' the thin bar.
        Dim TaktStrichAbstandMin As Integer = 10
        ' Widths at or below this count as thin, above it as thick.
        Dim WiederholAbstandDoppelPunktMin As Integer = 3
        ' Number of dark pixels the dot area must contain.
        Dim WiederholZeichenTiefe As Integer = 12

        Dim WiederholStrich(400, 9) As Integer
        Dim Z, Z1 As Integer
        Dim GefundenX As Integer

        For Z = 1 To TaktStrichMax
            If TaktStrich(Z, 4) > 0 Then
                ' The partner must be in the same staff row; cleared slots past the last entry
                ' hold row 0, so the test fails there.
                If TaktStrich(Z, 3) = TaktStrich(Z + 1, 3) Then

                    Z1 = 0
                    ' When the next entry is close but deleted, the one after it may serve
                    ' instead, provided it is valid and also within 10 pixels of Z.
                    If Math.Abs(TaktStrich(Z, 1) - TaktStrich(Z + 1, 1)) <= TaktStrichAbstandMin Then
                        ' Max. zwei Einträge weiter, dann aufhören zu suchen
                        If TaktStrich(Z + 1, 4) > 0 Then
                            Z1 = Z + 1
                        Else
                            If Math.Abs(TaktStrich(Z, 1) - TaktStrich(Z + 2, 1)) <= TaktStrichAbstandMin Then
                                If TaktStrich(Z + 2, 4) > 0 Then Z1 = Z + 2
                            End If
                        End If
                    End If

                    If Z1 > 0 Then

                        ' Doppelpunkt links vom Taktstrich suchen
                        If TaktStrich(Z, 4) <= WiederholAbstandDoppelPunktMin And TaktStrich(Z1, 4) > WiederholAbstandDoppelPunktMin Then
                            GefundenX = 0
                            ' The area is centre Y ± (spacing - 2) rows by 8 columns, 3 to 10
                            ' pixels left of the thin bar; at spacing 12 that is 21 × 8 = 168
                            ' pixels, of which at least 12 must be dark.
                            For Y = CInt(TaktStrich(Z, 2) - NotenLinienAbstandBild + 2) To CInt(TaktStrich(Z, 2) + NotenLinienAbstandBild - 2)
                                For X = TaktStrich(Z, 1) - 3 To TaktStrich(Z, 1) - TaktStrichAbstandMin Step -1
                                    If BildOhneLinien(X, Y) <= SchwelleSchwarzWeiss Then
                                        GefundenX += 1
                                    End If
                                Next X
                            Next Y
                            If GefundenX >= WiederholZeichenTiefe Then
                                ' Code 105 replaces 103 on the thin left bar; column 10 = 1 is the
                                ' flag SchlussZeichenSuchen checks before writing 122.
                                TaktStrich(Z, 5) = 105
                                TaktStrich(Z, 10) = 1
                            End If
                        End If

                        ' Doppelpunkt rechts vom Taktstrich suchen
                        If TaktStrich(Z, 4) > WiederholAbstandDoppelPunktMin And TaktStrich(Z1, 4) <= WiederholAbstandDoppelPunktMin Then
                            GefundenX = 0
                            ' Mirror area 3 to 10 pixels right of the thin bar Z1, centred on Z1's
                            ' Y.
                            For Y = CInt(TaktStrich(Z1, 2) - NotenLinienAbstandBild + 2) To CInt(TaktStrich(Z1, 2) + NotenLinienAbstandBild - 2)
                                For X = TaktStrich(Z1, 1) + 3 To TaktStrich(Z1, 1) + TaktStrichAbstandMin
                                    If BildOhneLinien(X, Y) <= SchwelleSchwarzWeiss Then
                                        GefundenX += 1
                                    End If
                                Next X
                            Next Y
                            If GefundenX >= WiederholZeichenTiefe Then
                                ' Code 104 and the flag go on the thin right bar Z1, not on Z.
                                TaktStrich(Z1, 5) = 104
                                TaktStrich(Z1, 10) = 1
                            End If
                        End If
                    End If
                End If
            End If
        Next Z

    End Sub


End Module
