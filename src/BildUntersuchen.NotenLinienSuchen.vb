' Finds the staff lines on a scanned sheet of music, marks the short line pieces left by notes,
' accidentals and tremolos, removes lines, and then runs the note analysis steps in a fixed order.
' NotenLinienSuchen first converts the image to grey and corrects its contrast. It then runs the
' mark, collect and evaluate cycle, and retries once with a sheet width in cm typed in by the user
' when no line spacing is found. KurzLinienLöschMarkieren splits LinienPixelPos into connected
' runs and writes negative status codes into column 2 of each point. It calls
' NotenTeilLinienMarkieren and VorzeichenTeilLinienMarkieren, which scan a run for accidental
' shapes and add codes -3 and -5. All methods share module-level state such as LinienPixelPos,
' BildOhneLinien, NotenZeileX/NotenZeileY and NotenLinienAbstandBild, and they report failure
' through Abbruch.
Partial Module BildUntersuchen

    ''' <summary>
    ''' Findet die Noten-Linien.
    ''' </summary>
    Public Sub NotenLinienSuchen()
        ' The search range is the last pixel column index, width minus one, and every
        ' LinienMarkieren call below receives this same value.
        LinienSuchBereich = BildBreite - 1
        ProgressBarWert = ProgressBarAnfang
        ZitherScanner.ProgressBar1.Value = ProgressBarWert
        ZitherScanner.lblFortSchritt.Text = frmZitherSprache.UebersetzenSatz("Linien suchen")
        'Tick-Counter setzen
        SuchStartZeit = Microsoft.VisualBasic.DateAndTime.Timer
        LinienSuchZeit = 0
        ProbeLaufZeit = 0
        AkkordSuchZeit = 0
        MusterSuchZeit = 0
        WarteZeiten = 0
        TestAnzeigeSchreiben()
        '========================================
        GrauBildMachen()
        '-----------------
        BildKontrastKorrektur()
        '----------------------------
        LinienDickeMax = 3
        ' The first pass starts with a line thickness limit of 3 pixels and assumes a 21 cm wide
        ' sheet.
        BildBreiteCm = 21
        LinienMarkieren(LinienSuchBereich)
        NotenLinienSammler()
        NotenLinienDaten(1)
        ' After the first pass the limit follows the measured thickness, so a measured thickness
        ' of 2 allows up to 3.5 before conversion to the field's type; a thickness of 0 keeps the
        ' limit at 3.
        If LinienDicke > 0 Then LinienDickeMax = LinienDicke + 1.5
        ' A line spacing of 0 means no staff was found. BildBreiteCm was set to 21 just above, so
        ' the retry branch runs unless the calls in between changed it; otherwise the method
        ' aborts with Abbruch set.
        If NotenLinienAbstandBild = 0 Then
            If BildBreiteCm = 21 Then
                'Linien nicht gefunden, erneuter Versuch mit schmalem Notenbild
                '(Sveaplatten-Noten oder Format Landschaft mit kurzer Seite links)
                Dim sResPrg As String
                sResPrg = InputBox(frmZitherSprache.UebersetzenSatz("Wegen zu kleinem Notenblatt wurden keine Notenlinien gefunden!") & vbCrLf & vbCrLf &
                                    frmZitherSprache.UebersetzenSatz("Bitte Breite vom Notenblatt in cm eingeben !") & vbCrLf &
                                    frmZitherSprache.UebersetzenSatz("(ohne Kommastellen)"),
                                     frmZitherSprache.UebersetzenWort("Zither-Scanner"))
                ' Cancelling the box or entering nothing leaves the width at 21 cm, but the retry
                ' below still runs.
                If sResPrg > "" Then
                    Dim iCmEinheit As Integer
                    If Integer.TryParse(sResPrg, iCmEinheit) Then
                        ' Only whole numbers from 6 to 21 are accepted, so "15" sets 15 cm, while
                        ' "5", "30" or "15,5" leave 21 cm in place.
                        If iCmEinheit > 5 And iCmEinheit <= 21 Then BildBreiteCm = iCmEinheit
                    End If
                End If

                ' The retry repeats the same three detection steps with the new width, and its
                ' result is not checked here; the code goes on to the second marking pass either
                ' way.
                LinienMarkieren(LinienSuchBereich)
                NotenLinienSammler()
                NotenLinienDaten(1)
            Else
                MsgBox(frmZitherSprache.UebersetzenSatz("Keine Notenlinien gefunden!"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
                Abbruch = True
                Exit Sub
            End If
        End If
        '-----------------------
        LinienMarkieren(LinienSuchBereich)
        NotenLinienSammler()
        '------------------------------------------
        Abbruch = False
        NotenLinienDaten(2)
        If Abbruch Then Exit Sub
        '------------------------------------
        TextFelderSuchen()
        ' With the original view selected, the grey values are rebuilt into the line-free byte
        ' array and shown; otherwise points are drawn only outside normal scanner operation.
        If ZitherScanner.optLupeOriginal.Checked Then
            GrauWertZuBildOhneLinienArray()
            BildKorr = ZitherScanner.ByteArrayToBild(BildOhneLinienArray)
            ZitherScanner.PictureBox1.Image = BildKorr
        Else
            If Not ScannerNormalBetrieb Then PunkteZeichnen()
        End If
        LinienSuchZeit = Microsoft.VisualBasic.DateAndTime.Timer - SuchStartZeit
        TestAnzeigeSchreiben()
    End Sub
    ''' <summary>
    ''' Berechnet aus Weiß-Anteil beim Blatt den Faktor für die Schwelle von Druckschrift/Weiß bei Bildpunkt zwischen 2 Notenlinien
    ''' </summary>
    Public Sub WeissVerhältnisRechnen(grauTol As Integer, zeile As Integer)
        Dim pixelxVon As Integer
        Dim pixelxBis As Integer
        Dim x, y, pixelAnz, zaehlWeiss As Integer
        Dim weissProz As Single
        Dim vonYoben As Integer
        Dim bisYunten As Integer

        'Ergebnis aus Teil-Blatt
        'Abkömmlicher Notenblatt-Zustand (markiert wegen Flecken o.ä.)
        Dim grenzProz As Single = 0.5
        ' Columns 1 and 2 of NotenZeileX give the horizontal extent of the staff row.
        pixelxVon = NotenZeileX(zeile, 1)
        pixelxBis = NotenZeileX(zeile, 2)
        ' The band reaches four line spacings above and below the row's Y, clamped to 1 through
        ' BildHöhe - 1; for example, Y 200 with spacing 12 gives rows 152 to 248.
        vonYoben = NotenZeileY(zeile) - 4 * NotenLinienAbstandBild
        bisYunten = NotenZeileY(zeile) + 4 * NotenLinienAbstandBild
        If vonYoben < 1 Then vonYoben = 1
        If bisYunten > BildHöhe - 1 Then bisYunten = BildHöhe - 1
        For x = pixelxVon To pixelxBis
            For y = vonYoben To bisYunten
                pixelAnz += 1
                ' A pixel counts as white when its grey value lies within grauTol of
                ' GrauWertWeiss, so a larger tolerance counts more pixels as white.
                If BildGrauWert(x, y) > GrauWertWeiss - grauTol Then zaehlWeiss += 1
            Next
        Next
        ' If the row has no columns, 0/0 gives NaN, which fails the comparison below, so the row
        ' is not flagged.
        weissProz = zaehlWeiss / pixelAnz
        ' When less than half of the band is white, the row is flagged with -9999 in
        ' NotenZeileX(zeile, 3); for example, 4000 white pixels out of 10000 gives 0.4, and the
        ' row is flagged.
        If weissProz < grenzProz Then
            NotenZeileX(zeile, 3) = -9999
        End If
    End Sub
    ''' <summary>
    ''' Löscht die Noten-Linien raus im Notenblatt.
    ''' </summary>
    Public Sub NotenLinienEntfernen()
        '========================================================
        'Sammle Anfang und Ende-Koordinaten von kurzen Linien
        KurzLinienLöschMarkieren()
        ' KurzLinienLöschMarkieren runs first, so its status codes are already in LinienPixelPos
        ' column 2 when the removal steps run.
        LinienEntfernen()
        TextFelderEntfernen()
        ' While note output is active the display is left unchanged; otherwise it is refreshed as
        ' in NotenLinienSuchen.
        If Not NotenAusgabeAktiv Then
            '--------------------------
            If ZitherScanner.optLupeOriginal.Checked Then
                GrauWertZuBildOhneLinienArray()
                BildKorr = ZitherScanner.ByteArrayToBild(BildOhneLinienArray)
                ZitherScanner.PictureBox1.Image = BildKorr
            Else
                If Not ScannerNormalBetrieb Then PunkteZeichnen()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Each LinienPixelPos entry holds x in column 0, y in column 1 and a status in column 2. Runs
    ''' of neighbouring points are judged by their horizontal length and their offset from a staff
    ''' row. Codes: -1 short piece off the line positions, -11 kept part-note piece recorded in
    ''' HilfsLinien, -4 piece between two rows, -2 very short piece; the helpers add -3 and -5.
    ''' </summary>
    Public Sub KurzLinienLöschMarkieren()
        'Sucht kurze Notenlinien die vom Tremolo oder vom Flaggen stehengeblieben sind
        Dim i, X1, K1, y1, n, ai, LinienNr, ae, X2, xAnf, xEnd, linienDist As Integer
        Dim schwelleMin, schwelleMin1, schwelleMin2, schwellePosMin As Integer
        Dim minDist, abstandDiv, linienVerschiebung, NotenEck As Single
        Dim linienDick, einzelLinie As Boolean
        Dim verschoben, OhneKopfBeobachten, vorwärts As Boolean
        ' Thresholds are pixel lengths measured in x: below 100 a run is tested against the rows,
        ' above 15 it may be marked -4, at 15 or less it is marked -2, and above 100 it gets the
        ' accidental scans.
        schwelleMin = 100   ' anziehen auf 40 bei kleine Notenblätter und Kamera-Aufnahmen (dort kann Adspersorio fehlen)
        schwelleMin1 = 15    'für Tremolo 15, normal 10
        schwelleMin2 = 15
        abstandDiv = 0.22
        schwellePosMin = 100

        'Hilfsarray löschen
        Array.Clear(HilfsLinien, 0, HilfsLinien.Length)
        HilfsLinienMax = 0
        '---------------------------------
        Dim Anfang, Ende As Integer
        Anfang = 1
        'alle Punkte abtasten ob kurze Linie dabei
        'ohne Muster, Texte, Tremolo, RepetitionsPunkte und Klammern
        For ai = 1 To LinienPixelPosMax
            ' Only points with a positive status are looked at, so points that are already marked
            ' neither start nor end a run.
            If LinienPixelPos(ai, 2) > 0 Then
                'auf links oder rechts seitlich AbstandsKoordinate
                Dim abstandX As Integer = Math.Abs(LinienPixelPos(ai, 0) - LinienPixelPos(ai - 1, 0))
                Dim abstandY As Integer = Math.Abs(LinienPixelPos(ai, 1) - LinienPixelPos(ai - 1, 1))
                'Ende der Linie gefunden (Sprung oder Linienende gefallen)
                If abstandX > 1 Or abstandY > 1 Then
                    'Prüfen ob kleine Linie dazwischen war
                    Ende = ai - 1
                    ' The length is the x distance from the first to the last point, for example
                    ' 40 to 75 gives 35.
                    linienDist = LinienPixelPos(Ende, 0) - LinienPixelPos(Anfang, 0)
                    'kurze Linie gefunden
                    Dim iLinienHelp As Integer
                    'zwischen Anfangs- und Endepunkt
                    For iLinienHelp = 1 To NotenZeileMax
                        If linienDist < schwelleMin Then
                            'Suche kurze Balken-Teiltöne
                            y1 = NotenZeileY(iLinienHelp) + (LinienPixelPos(Anfang, 0) - NotenZeileX(iLinienHelp, 1)) * NotenZeileSchräge(iLinienHelp)
                            ' The offset is measured in line spacings, for example |303 - 327| /
                            ' 12 = 2.0.
                            linienVerschiebung = Math.Abs(y1 - LinienPixelPos(Anfang, 1)) / NotenLinienAbstandBild
                            If linienVerschiebung < 5.5 Then
                                '------------------------------
                                'kurze Linie auf der Notenlinie gefunden, in erst Schritt löschen
                                NotenEck = Math.Abs(linienVerschiebung - Math.Floor(linienVerschiebung))
                                If NotenEck > 0.5 Then NotenEck = 1 - NotenEck
                                X1 = LinienPixelPos(Anfang, 0) ' für Punkt bei kurzer Linie
                                If NotenEck > abstandDiv Then
                                    'weg mit der kurze Linie im Baß/Tenor ohne klare Notenlinie
                                    For n = Anfang To Ende
                                        LinienPixelPos(n, 2) = -1
                                    Next n
                                    Exit For
                                End If
                                ' With spacing 12, runs longer than 18 and shorter than 36 pixels
                                ' count as part notes; they are marked -11 and recorded instead of
                                ' being deleted.
                                If linienDist > 1.5 * NotenLinienAbstandBild And linienDist < 3 * NotenLinienAbstandBild Then
                                    'Teil-Noten im Bass, Tenor, Sopran, die nicht wegkommen darf (wegen Vorzeichen und Akkord-Punkten)
                                    For n = Anfang To Ende
                                        LinienPixelPos(n, 2) = -11
                                    Next n
                                    'Teilnoten markieren, spätere Punkte dürfen nicht auf Noten liegen
                                    If HilfsLinienMax < 200 Then HilfsLinienMax += 1
                                    HilfsLinien(HilfsLinienMax, 1) = iLinienHelp
                                    HilfsLinien(HilfsLinienMax, 2) = LinienPixelPos(Anfang, 0)
                                    HilfsLinien(HilfsLinienMax, 3) = LinienPixelPos(Ende, 0)
                                    ' Column 4 stores the run start's vertical offset from the
                                    ' row's sloped baseline, not an absolute y.
                                    HilfsLinien(HilfsLinienMax, 4) = LinienPixelPos(Anfang, 1) - (X1 - NotenZeileX(iLinienHelp, 1)) * NotenZeileSchräge(iLinienHelp) - NotenZeileY(iLinienHelp)
                                    'top-down: Senkrecht -> waagrecht
                                    vorwärts = True
                                    ' The part note is scanned forward, then for accidental dots,
                                    ' then backward, so accidental pieces on both sides of it can
                                    ' be marked.
                                    NotenTeilLinienMarkieren(Anfang, Ende, vorwärts)
                                    '-----------------------------------
                                    'Vorzeichen-Bp's
                                    VorzeichenTeilLinienMarkieren(Anfang, Ende)
                                    'bottom-up: waagrecht -> senkrecht
                                    vorwärts = False
                                    NotenTeilLinienMarkieren(Anfang, Ende, vorwärts)
                                    Exit For
                                End If
                            End If
                            'Weg mit kurze Linien zwischen 2 Noten (wegen Vorzeichen)
                            K1 = NotenZeileY(iLinienHelp) - NotenZeileY(iLinienHelp - 1)
                            X2 = NotenZeileY(iLinienHelp + 1) - NotenZeileY(iLinienHelp)
                            If K1 < X2 Then
                                minDist = K1 / NotenLinienAbstandBild - 4
                            Else
                                minDist = X2 / NotenLinienAbstandBild - 4
                            End If
                            If linienVerschiebung > 2.5 And linienVerschiebung < minDist Then
                                If linienDist > schwelleMin1 Then
                                    'weg mit der kurze Linie zwischen 2 Notenzeile (wegen Vorzeichen bei aufeinanderfolgende Akkorde)
                                    For n = Anfang To Ende
                                        LinienPixelPos(n, 2) = -4
                                    Next n
                                End If
                            End If
                        End If
                    Next
                    ' This test runs after the row loop, so runs of 15 pixels or less end up as -2
                    ' even if a row test marked them earlier.
                    If linienDist <= schwelleMin2 Then
                        'weg mit kurzen Notenstrich für Akkord-Vorzeichen (Abstand 1 kann "Punkt-anfang" sein)
                        For n = Anfang To Ende
                            LinienPixelPos(n, 2) = -2
                        Next n
                    End If
                    ' Long runs are not marked themselves; only the accidental pieces that the
                    ' helpers find inside them are.
                    If linienDist > schwellePosMin Then
                        'NICHT langes Vorzeichen vom Tenor löschen, verschiebt nur den Kopf
                        'top-down: Senkrecht -> waagrecht
                        vorwärts = True
                        NotenTeilLinienMarkieren(Anfang, Ende, vorwärts)
                        'Tast die hintere Fahne von Vorzeichen
                        VorzeichenTeilLinienMarkieren(Anfang, Ende)
                        'bottom-up: waagrecht -> senkrecht
                        vorwärts = False
                        NotenTeilLinienMarkieren(Anfang, Ende, vorwärts)
                    End If
                    ' The point that ended this run becomes the first point of the next one.
                    Anfang = Ende + 1
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Walks a run point by point and, at each point, measures the dark extent above and below it,
    ''' up to six rows, in this column and the neighbouring column behind it. Thin points count as
    ''' line (1) and thick points as 2. stufe 0 waits for thin followed by thick. stufe 11 traces a
    ''' diagonal stroke once six thin points have been counted, stufe 12 looks for its far end, and
    ''' stufe 13 marks the points between with -3.
    ''' </summary>
    Public Sub NotenTeilLinienMarkieren(pLinieAnfang As Integer, pLinieEnde As Integer, vorwärts As Boolean)
        Dim n, m, i, x1, y1, y1Höhe, yAnf, yEnd, pixAnf, x2, y21, y22, NeuePos, NeuePos2, ye As Integer
        Dim iVon, iBis, pix1, pix2, halbTonHalbWay As Integer
        Dim stufe As Integer
        Dim ya As Integer = 0
        Dim yr As Integer = 0
        Dim LinienZähler, hintenLinie, gleicherType As Integer
        Dim SchrittMinVorzeichenSummeHoch As Integer = 6 'kurz
        Dim SchrittMinVorzeichenSummeRunter As Integer = 6
        Dim VzDistOK As Integer = 2
        Dim VzDistOK2 As Integer = 4
        Dim quotheBp As Single = 1.2
        Dim distHalfToneMax, distHalfToneMax2 As Integer
        Dim xPosNoten, half, distAnfang As Integer

        'Toleranz beim Abstand Ende bis Anfang (Grauwert kann schon vor der Kopf-Ende aufhören)
        distHalfToneMax = 9 * NotenLinienAbstandBild / 10
        hintenLinie = 1
        stufe = 0
        ' Forward runs from the first to the last point with the neighbour column on the left;
        ' backward runs the other way with it on the right, and ye gives the direction of the
        ' marking loop.
        If vorwärts Then
            iVon = pLinieAnfang
            iBis = pLinieEnde
            ye = 1
        Else
            iVon = pLinieEnde
            iBis = pLinieAnfang
            ye = -1
        End If
        For ya = iVon To iBis Step ye
            pixAnf = LinienPixelPos(ya, 0)
            y1Höhe = LinienPixelPos(ya, 1)
            yAnf = y1Höhe - SchrittMinVorzeichenSummeHoch
            yEnd = y1Höhe + SchrittMinVorzeichenSummeHoch
            If vorwärts Then
                x1 = pixAnf - 1
            Else
                x1 = pixAnf + 1
            End If
            'Bereich vom Anfangspunkt auf eine Längenlinie
            For yr = y1Höhe To y1Höhe - SchrittMinVorzeichenSummeHoch Step -1
                'Bereich oberhalb der Minusstelle senkrecht auf Linienende testen und yAnf ~ob. Kopf-Ende finden
                If BildOhneLinien(pixAnf, yr) > SchwelleSchwarzWeiss And BildOhneLinien(x1, yr) > SchwelleSchwarzWeiss Then
                    yAnf = yr + 1
                    Exit For
                End If
            Next yr
            'Bereich vom Anfangspunkt auf eine Längenlinie
            For yr = y1Höhe To y1Höhe + SchrittMinVorzeichenSummeHoch
                'Bereich unterhalb der Minusstelle senkrecht auf Linienende testen und yEnd ~ob. Kopf-Ende finden
                If BildOhneLinien(pixAnf, yr) > SchwelleSchwarzWeiss And BildOhneLinien(x1, yr) > SchwelleSchwarzWeiss Then
                    yEnd = yr - 1
                    Exit For
                End If
            Next yr
            If yAnf > 0 And yEnd > 0 Then
                ' With LinienDickeMax 3, a dark extent from 49 to 51 gives 2, which is at most 2,
                ' so the point is thin.
                If yEnd - yAnf <= LinienDickeMax - 1 Then
                    'Notenlinie
                    NeuePos = 1
                    LinienZähler += 1
                Else
                    'dicke Linie
                    If y21 - yAnf > 4 And yEnd - y21 > 4 Then
                        NeuePos = 1
                        LinienZähler += 1
                    Else
                        NeuePos = 2
                    End If
                End If
            End If
            Select Case stufe
                Case 0
                    ' The y of a thin-to-thick change is kept in y21 as the reference height for
                    ' the stroke tests.
                    If hintenLinie = 1 And NeuePos = 2 Then
                        'Start
                        'Linie davor war dünn der Aktuelle ist dick -->  ob längenlinie
                        y21 = y1Höhe
                        stufe = 11
                    End If
                Case 1
                    'A & B
                    If hintenLinie = 2 And NeuePos = 1 Then stufe = 0
                    'wenn nur normale Linie (Linienkreuzung) einige Male oder trotz Kreuzung, weg
                    If LinienZähler >= SchrittMinVorzeichenSummeRunter Then stufe = 0
                Case 11
                    'wenn mehr als Schwelle genug normale Linien aufeinander --> mindestens 2 waagrechte Zeilen prüfen
                    If LinienZähler >= SchrittMinVorzeichenSummeRunter Then
                        If vorwärts Then
                            ' Forward case: when the top edge is near y21 and the bottom edge is
                            ' at least 3 below it, a stroke is followed left and down from two
                            ' columns ahead. It moves left when the left pixel is dark and down
                            ' when the pixel below is dark, and stops when neither is dark or
                            ' after spacing - 3 rows down or half a spacing left.
                            If Math.Abs(yAnf - y21) <= 2 And Math.Abs(yEnd - y21) >= 3 Then
                                x2 = pixAnf + 2
                                y22 = y21 + 1
                                Do
                                    pix1 = 0
                                    pix2 = 0
                                    If BildOhneLinien(x2 - 1, y22) <= SchwelleSchwarzWeiss Then pix1 = 1
                                    If BildOhneLinien(x2, y22 + 1) <= SchwelleSchwarzWeiss Then pix2 = 1

                                    If pix1 > 0 Then
                                        x2 -= pix1
                                    End If
                                    If pix2 > 0 Then
                                        y22 += pix2
                                    End If
                                    'Abbruch wenn Sprung nach unten zu gross
                                    If y22 - y21 > NotenLinienAbstandBild - 3 Or pixAnf - x2 > NotenLinienAbstandBild / 2 Then Exit Do
                                Loop Until pix1 = 0 And pix2 = 0

                                ' The stroke counts when it moved at least 2 left and 4 down. m is
                                ' the next index, and the expected far end lies 1.2 spacings minus
                                ' the horizontal travel away, for example 14.4 - 3 gives 11.
                                If pixAnf - x2 >= VzDistOK And y22 - y21 >= VzDistOK2 Then
                                    LinienZähler = 0
                                    m = ya + 1
                                    halbTonHalbWay = (NotenLinienAbstandBild * quotheBp) - (pixAnf - x2)
                                    stufe = 12
                                Else
                                    stufe = 1
                                End If
                            Else
                                stufe = 1
                            End If
                        End If
                        If Not vorwärts Then
                            ' The backward case mirrors this by following the stroke right and up.
                            If Math.Abs(yEnd - y21) <= 2 And Math.Abs(y21 - yAnf) >= 3 Then
                                x2 = pixAnf - 2
                                y22 = y21 - 1
                                Do
                                    pix1 = 0
                                    pix2 = 0
                                    If BildOhneLinien(x2 + 1, y22) <= SchwelleSchwarzWeiss Then pix1 = 1
                                    If BildOhneLinien(x2, y22 - 1) <= SchwelleSchwarzWeiss Then pix2 = 1
                                    If pix1 > 0 Then
                                        x2 += pix1
                                    End If
                                    If pix2 > 0 Then
                                        y22 -= pix2
                                    End If
                                    'Abbruch wenn Sprung nach unten zu gross
                                    If y21 - y22 > NotenLinienAbstandBild - 3 Or x2 - pixAnf > NotenLinienAbstandBild / 2 Then Exit Do
                                Loop Until pix1 = 0 And pix2 = 0
                                'Position eines höchsten Punkts testen
                                Dim ygr, xgr As Integer
                                ' Here ygr holds a column and xgr a row; the trace goes left and
                                ' down by at most 5 pixels, and it must move at least 2 left and
                                ' no more than 3 down for the stroke to be accepted.
                                ygr = pixAnf - 2
                                xgr = y21 + 2
                                Do
                                    pix1 = 0
                                    pix2 = 0
                                    If BildOhneLinien(ygr - 1, xgr) <= SchwelleSchwarzWeiss Then pix1 = 1
                                    If BildOhneLinien(ygr, xgr + 1) <= SchwelleSchwarzWeiss Then pix2 = 1
                                    If pix1 > 0 Then
                                        ygr -= pix1
                                    End If
                                    If pix2 > 0 Then
                                        xgr += pix2
                                    End If
                                    If pixAnf - ygr > 5 Or xgr - y21 > 5 Then Exit Do
                                Loop Until pix1 = 0 And pix2 = 0

                                If pixAnf - ygr >= 2 And xgr - y21 <= 3 Then
                                    'Ausrichtung nach oben dem Vorzeichen 
                                    If x2 - pixAnf >= VzDistOK And y21 - y22 >= VzDistOK2 Then
                                        LinienZähler = 0
                                        m = ya - 1
                                        'auf dem Papier: Alle gesammelte Daten aufnahmen, entscheiden welche Vorzeichen wirklich sind
                                        halbTonHalbWay = (NotenLinienAbstandBild * quotheBp) - (x2 - pixAnf)
                                        stufe = 12
                                    Else
                                        stufe = 1
                                    End If
                                Else
                                    stufe = 1
                                End If
                            Else
                                stufe = 1
                            End If
                        End If
                    End If
                Case 12
                    If vorwärts Then
                        ' Forward, from index m + halbTonHalbWay - 3 onward, a dark column
                        ' reaching more than 3 rows below y21 ends the search. At m +
                        ' halbTonHalbWay + 3 or later the search gives up; for example, with m 120
                        ' and 11, checks start at 128 and give up at 134.
                        If ya >= m + halbTonHalbWay Then NeuePos2 = ya
                        If ya >= m + halbTonHalbWay - 3 Then
                            x2 = pixAnf
                            For y22 = y21 To y21 + 5
                                If BildOhneLinien(x2, y22 + 1) > SchwelleSchwarzWeiss And BildOhneLinien(x2 + 1, y22 + 1) > SchwelleSchwarzWeiss Then Exit For
                            Next y22
                            If y22 - y21 > 3 Then
                                NeuePos2 = ya
                                stufe = 13
                            End If
                        End If

                        If ya >= m + halbTonHalbWay + 3 Then
                            stufe = 1
                        End If
                    End If
                    If Not vorwärts Then
                        ' The backward case counts the index down and checks the dark column above
                        ' y21.
                        If ya <= m - halbTonHalbWay Then NeuePos2 = ya + 1
                        If ya <= m - halbTonHalbWay + 3 Then
                            x2 = pixAnf
                            For y22 = y21 To y21 - 5 Step -1
                                If BildOhneLinien(x2, y22 - 1) > SchwelleSchwarzWeiss And BildOhneLinien(x2 + 1, y22 - 1) > SchwelleSchwarzWeiss Then Exit For
                            Next y22
                            If y21 - y22 > 3 Then
                                NeuePos2 = ya    'Oberste Position
                                stufe = 13
                            End If
                        End If
                        If ya <= m - halbTonHalbWay - 3 Then
                            stufe = 1
                        End If
                    End If
                Case 13
                    'gleicher Typ, der senkrecht verlaufende Linie überdecken soll
                    If Math.Abs(NeuePos2 - m) <= distHalfToneMax Then
                        For n = m To NeuePos2 Step ye
                            LinienPixelPos(n, 2) = -3
                        Next
                    End If
                    stufe = 1
            End Select
            ' The class of the current point becomes the previous class that the next point's
            ' transition tests compare against.
            hintenLinie = NeuePos
        Next ya
    End Sub

    ''' <summary>
    ''' Scans a run forward and classes each point by the dark extent above and below it, up to one
    ''' spacing. The classes are 1 thin, 2 thick, 3 at least spacing - 1 on both sides, 4 slightly
    ''' less on both sides, and 5 starting at the point with at least half a spacing below. A
    ''' thin-to-3 change starts a candidate, and a later thin-to-5 change is traced; when the trace
    ''' matches, the points in between are marked -5.
    ''' </summary>
    Public Sub VorzeichenTeilLinienMarkieren(pLinieAnfang As Integer, pLinieEnde As Integer)
        Dim abstandMax As Integer = NotenLinienAbstandBild
        Dim abstandVorzeichenM As Integer = 6
        Dim abstandVorzeichenP As Integer
        Dim n, m, y1, y1Höhe, y1Anf, yAnf, yEnd, x1, pixAnf, Anfang, pix1, pix2 As Integer
        Dim NeueLinie, vorzeichenLinienNr As Integer
        Dim NeuePos As Integer
        Dim LinienZähler, hintenLinie, vzHoehe, yr, yanfX, xAnfang As Integer
        Dim stufe As Integer
        Dim abstandDimax As Integer = NotenLinienAbstandBild - 1
        Dim bPostab As Integer
        'Grösse der Punkte für einzel Vorzeichen und lange Punkte nach Noten
        Dim abstVz As Integer = 6 * NotenLinienAbstandBild / 10

        hintenLinie = 1
        stufe = 0
        bPostab = abstVz - 3
        For n = pLinieAnfang To pLinieEnde
            pixAnf = LinienPixelPos(n, 0)
            y1Höhe = LinienPixelPos(n, 1)
            yAnf = y1Höhe - abstandMax
            yEnd = y1Höhe + abstandMax
            ' Points within one spacing of the top edge are skipped completely, including the
            ' update of the previous class.
            If yAnf > 0 Then
                'ob. Punkt übergehen als Anfangspunkt testen, max. einen Abstand hin schauen
                x1 = pixAnf - 1
                For y1 = y1Höhe To y1Höhe - abstandMax Step -1
                    If BildOhneLinien(pixAnf, y1) > SchwelleSchwarzWeiss And BildOhneLinien(x1, y1) > SchwelleSchwarzWeiss Then
                        yAnf = y1 + 1   'Kopf-Ende der Linie
                        Exit For
                    End If
                Next
                'Ende der Linie testen, max. einen Abstand hin schauen
                For y1 = y1Höhe To y1Höhe + abstandMax
                    If BildOhneLinien(pixAnf, y1) > SchwelleSchwarzWeiss And BildOhneLinien(x1, y1) > SchwelleSchwarzWeiss Then
                        yEnd = y1 - 1
                        Exit For
                    End If
                Next

                'Linienart Länge oder Typ testen
                If yAnf > 0 And yEnd > 0 Then
                    If yEnd - yAnf <= LinienDickeMax - 1 Then
                        NeueLinie = 1
                        LinienZähler += 1
                        vzHoehe = 0
                    Else
                        NeueLinie = 2
                        vzHoehe += 1
                        ' A thick point resets the thin counter that ends the wait in stufe 2.
                        LinienZähler = 0

                        ' With spacing 12, dark extents of at least 11 rows on both sides give
                        ' class 3, and at least 8 on both sides give class 4.
                        If y1Höhe - yAnf >= abstandDimax And yEnd - y1Höhe >= abstandDimax Then
                            xAnfang = pixAnf
                            NeueLinie = 3
                        Else
                            If y1Höhe - yAnf >= abstandDimax - 3 And yEnd - y1Höhe >= abstandDimax - 3 Then NeueLinie = 4   'Punkt zwischen Noten
                            If y1Höhe - yAnf < 2 And yEnd - y1Höhe >= NotenLinienAbstandBild / 2 Then
                                NeueLinie = 5
                            End If
                        End If
                    End If
                End If

                Select Case stufe
                    Case 0
                        'Punkt davor war lang und der aktuelle ist dick -->  ob längenlinie
                        If hintenLinie = 1 And NeueLinie = 3 Then
                            y1Anf = y1Höhe
                            Anfang = n
                            stufe = 2
                        End If
                    Case 1
                        'normale Linie (Achtel nach dem Vorzeichen)
                        If hintenLinie > 1 And NeueLinie = 1 Then
                            stufe = 0
                            LinienZähler = 0
                        End If
                    Case 2
                        If hintenLinie = 1 And NeueLinie = 5 Then

                            ' The trace starts four rows below the candidate's height and moves
                            ' left when the left pixel is dark, else down. It stops once it passes
                            ' the candidate's start column or goes more than a spacing below.
                            x1 = pixAnf
                            y1 = y1Anf + 4   'Senkrechte Koordinate einen Abstand höher liegen x Steg Anfang
                            'senkrechte Position eines möglichen Endpunkts an end Koordinate testen
                            'für einen 1Pk. nach Akkord-Vorzeichen
                            'Akkord-Vorzeichen-Bp senkrecht testen, Ende "evtl.unten" des Vorzeichens
                            Do
                                pix1 = 0
                                pix2 = 0
                                If BildOhneLinien(x1 - 1, y1) <= SchwelleSchwarzWeiss Then
                                    pix1 = 1
                                Else
                                    If BildOhneLinien(x1, y1 + 1) <= SchwelleSchwarzWeiss Then pix2 = 1
                                End If
                                'PunktAnfang oder PunktUnten zu weit weg
                                If x1 < xAnfang Or y1 > y1Anf + NotenLinienAbstandBild Then pix1 = 0 : pix2 = 0
                                If pix1 > 0 Then
                                    x1 -= 1
                                End If
                                If pix2 > 0 Then
                                    y1 += 1
                                End If
                            Loop Until pix1 = 0 And pix2 = 0
                            'Mit kleinem Radius Ende oder, Anfang und Ende genauer testen

                            If Math.Abs(x1 - xAnfang) <= 2 And Math.Abs((y1Anf + 10) - y1) <= 2 Then
                                vorzeichenLinienNr = n
                                stufe = 3
                            Else
                                stufe = 1
                            End If
                        Else
                            ' More than three thin points while waiting drops the candidate.
                            If LinienZähler > 3 Then stufe = 0
                        End If
                    Case 3
                        ' The index distance between the candidate start and the traced point must
                        ' lie in the bPostab to abstVz range before -5 is written.
                        If Math.Abs(vorzeichenLinienNr - Anfang) <= abstVz And Math.Abs(vorzeichenLinienNr - Anfang) >= bPostab Then
                            For m = Anfang To vorzeichenLinienNr
                                LinienPixelPos(m, 2) = -5
                            Next
                        End If
                        stufe = 1
                End Select
                hintenLinie = NeueLinie
            End If
        Next
    End Sub

    Public Sub NotenUntersuchen()
        NotenHalbUntersuchen()
        HalsSuchen()
        NotenPunktSuchen()

        ' The chord-note test runs only when no note type is preset; a preset value replaces the
        ' detected type instead.
        If ScannerNotenTypVorgabe = 0 Then
            ChorNotenTest()
        Else
            ScannerNotenTyp = ScannerNotenTypVorgabe
        End If

        ' Both flag searches run before the eighth-rest and boundary tests, and the stem
        ' completion and accidental correction run last.
        FahnenSuchen()
        FahnenSuchen2()
        AchtelPausenTesten()   '7.1.16 Änderung von Pos. nach Konfliktlösung Fanen
        NotenGrenzBereichTesten() '14.3.16 Kopien existier sonst von anderen Stellen, der Verkürzliche Grund der Fahnen für 1/8 Noten

        SekundenHalsErgänzen()  'Neue Funktion zeichnet alle Punkte
        VorzeichenKontrolleKorrektur()  'Neue Version, korrektur von Noten Typ und Erkennung also für AkkordNoten mit # b  oder nat.
        '-----------------------------
    End Sub

End Module
