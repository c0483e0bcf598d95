' Finds occurrences of one template in the line-free page image, staff line by staff line, and
' records each hit in the shared MusterGefunden arrays. MusterSuchen walks the pixels of each
' selected line's band and pre-filters on one dark template pixel. It then refines the position
' over a small window with an early-aborting sum of absolute differences against MusterKorrektur.
' Accepted hits are locked in PixelGesperrt so no later match can claim the same pixels cheaply.
' For groups above 10, NotenBlattNachKontrolle tries a run of alternative templates at the hit
' through MusterNachKontrolle, with the current template saved by MusterKorrekturRetten before and
' restored by MusterKorrekturErstellen after, and the alternative with the best percentage
' replaces the record.
Partial Module BildUntersuchen
    ''' <summary>
    ''' Runs one template over all selected staff lines. The template must already be in
    ''' MusterKorrektur with its sizes xMusterKorrMax and yMusterKorrMax, since the threshold, the
    ''' margins and the clamps are all derived from them. Hits are appended after pMusterGefunden,
    ''' and each call also advances MusterZähler and the progress bar.
    ''' </summary>
    Sub MusterSuchen(ByVal musterGruppe As Integer, ByVal musterName As String, ByVal suchBreite As Integer, ByVal suchGenauigkeit As Integer, ByVal xUeberschneideRandProzent As Integer, ByVal yUeberschneideRandProzent As Integer, _
                ByVal xSuchBereich As Integer, ByVal ySuchBereich As Integer, ByVal suchAbbruchWert As Integer)

        Dim x, xBild As Integer
        Dim y, yBild As Integer
        Dim xk, yk, xMusterKorrOffset, yMusterKorrOffset As Integer
        Dim Resultat, ResultatMin, ResultatZeile, ResultatAnzahlMax, ResultatBest As Integer
        Dim xMuster, yMuster, xMusterMin, yMusterMin As Integer
        Dim ueberschneideBreite, ueberschneideHoehe, z As Integer
        Dim z1, z2, z3, z4, notenZeilenAnzahl As Integer
        Dim suchGenauigkeitKorr, SuchFaktor As Single
        Dim eingabeWert As Double
        Dim akkordBereichZeichnen, SchleifenKontrolle, musterPunktGefunden As Boolean
        Dim zeilenBereichX0, zeilenBereichX1 As Integer
        Dim zeilenBereichY0, zeilenBereichY1 As Integer

        ' Margins trimmed from each side of a hit before it is locked, taken from the template
        ' size at entry; e.g. xMusterKorrMax 20 with 10 percent gives 2 pixels per side.
        ueberschneideBreite = CInt(xMusterKorrMax * xUeberschneideRandProzent / 100)
        ueberschneideHoehe = CInt(yMusterKorrMax * yUeberschneideRandProzent / 100)

        notenZeilenAnzahl = NotenZeileMax   'Zur Geschwindigkeitsoptimierung kann in der Seite ZitherScanner die maximale AnzahlZeilen auf 1 oder 3 festgeleget werden.

        For z = 1 To notenZeilenAnzahl

            akkordBereichZeichnen = False

            If ZeilenAusgabe = 123 Or ZeilenAusgabe = 1234 Then
                akkordBereichZeichnen = True
            Else
                If ZeilenAusgabe = 135 Then
                    If z Mod 2 = 1 Then akkordBereichZeichnen = True Else If AkkordBereich = 4 Then akkordBereichZeichnen = True
                End If
                If ZeilenAusgabe = 246 And z Mod 2 = 0 Then akkordBereichZeichnen = True
                If ZeilenAusgabe = 147 Then
                    If z Mod 3 = 1 Then akkordBereichZeichnen = True Else If AkkordBereich = 4 Then If z Mod 3 = 0 Then akkordBereichZeichnen = True
                End If
                If ZeilenAusgabe = 258 Then
                    If z Mod 3 = 2 Then akkordBereichZeichnen = True Else If AkkordBereich = 4 Then If z Mod 3 = 0 Then akkordBereichZeichnen = True
                End If
                If ZeilenAusgabe = 1245 Then
                    If z Mod 3 = 1 Or z Mod 3 = 2 Then akkordBereichZeichnen = True Else If AkkordBereich = 4 Then If z Mod 3 = 0 Then akkordBereichZeichnen = True
                End If
            End If
            ' A positive ZeilenAusgabeVon narrows the choice to lines ZeilenAusgabeVon through
            ' ZeilenAusgabeBis, overriding every mode above.
            If ZeilenAusgabeVon > 0 Then If z < ZeilenAusgabeVon Or z > ZeilenAusgabeBis Then akkordBereichZeichnen = False

            If akkordBereichZeichnen Then

                zeilenBereichX0 = NotenZeileX(z, 1)
                zeilenBereichX1 = NotenZeileX(z, 2)

                ' The vertical band spans seven line spacings either side of the line's y; e.g.
                ' NotenZeileY 300 with spacing 10 gives rows 230 to 370.
                zeilenBereichY0 = CInt(NotenZeileY(z) - 7 * NotenLinienAbstandBild)
                zeilenBereichY1 = CInt(NotenZeileY(z) + 7 * NotenLinienAbstandBild)

                ' A text box value replaces the passed parameter. The check compares text, so any
                ' value sorting after "0" is converted when it is a number; other text is ignored.
                If ZitherScanner.tbxSuchGenauigkeit.Text > "0" AndAlso Double.TryParse(ZitherScanner.tbxSuchGenauigkeit.Text, eingabeWert) Then suchGenauigkeit = CInt(eingabeWert)

                ' With the fixed box ticked the entered width is used as given; otherwise it can
                ' only shrink the passed width. Either way the band then starts at column 0 over
                ' the full image width, so the cap below limits it to the first suchBreite
                ' columns.
                If ZitherScanner.tbxSuchbreite.Text > "0" AndAlso Double.TryParse(ZitherScanner.tbxSuchbreite.Text, eingabeWert) Then
                    If ZitherScanner.ckbSuchbreiteFix.Checked Then suchBreite = CInt(eingabeWert) Else If suchBreite > eingabeWert Then suchBreite = CInt(eingabeWert)
                    zeilenBereichX0 = 0
                    zeilenBereichX1 = BildBreite
                End If

                ' These clamps keep the whole refinement window inside the image: the left edge
                ' leaves room for xMuster down to -xSuchBereich, and the right and bottom edges
                ' leave room for the template plus the search range. A bottom edge of 0 is treated
                ' as unset and replaced as well.
                If zeilenBereichX1 > zeilenBereichX0 + suchBreite Then zeilenBereichX1 = zeilenBereichX0 + suchBreite
                If zeilenBereichX0 < xSuchBereich Then zeilenBereichX0 = xSuchBereich
                If zeilenBereichX1 > BildBreite - xMusterKorrMax - xSuchBereich Then zeilenBereichX1 = BildBreite - xMusterKorrMax - xSuchBereich
                If zeilenBereichY0 < ySuchBereich Then zeilenBereichY0 = ySuchBereich
                If zeilenBereichY1 = 0 Or zeilenBereichY1 > BildHöhe - yMusterKorrMax - ySuchBereich Then zeilenBereichY1 = BildHöhe - yMusterKorrMax - ySuchBereich

                ' Rejection limit for a template's whole difference sum; 2.55 turns the accuracy
                ' into a percentage of 255 per pixel over xMusterKorrMax times yMusterKorrMax
                ' pixels. E.g. accuracy 25, a factor of 1, xMusterKorrMax 10 and yMusterKorrMax 12
                ' give 25·10·12·2.55 = 7650.
                suchGenauigkeitKorr = suchGenauigkeit * KorrFaktorSuchGenauigkeit

                ResultatMin = CInt(suchGenauigkeitKorr * xMusterKorrMax * yMusterKorrMax * 2.55)

                ' The limit for the note and third templates is recorded before the factor from
                ' the text box scales it, so ResultatGrenzen keeps the unscaled value.
                If musterName = "NoteVoll" Then ResultatGrenzen(1) = ResultatMin
                If musterName = "NoteLeer" Then ResultatGrenzen(2) = ResultatMin
                If musterName = "NoteGanz" Then ResultatGrenzen(3) = ResultatMin
                If musterName = "TerzVoll" Then ResultatGrenzen(4) = ResultatMin
                If musterName = "TerzLeer" Then ResultatGrenzen(5) = ResultatMin
                If musterName = "TerzGanz" Then ResultatGrenzen(6) = ResultatMin


                SuchFaktor = 1
                ' A positive number in the factor box scales the limit for this scan only.
                If ZitherScanner.tbxSuchFaktor.Text > "0" AndAlso Double.TryParse(ZitherScanner.tbxSuchFaktor.Text, eingabeWert) Then SuchFaktor = CSng(eingabeWert)

                ResultatMin = CInt(SuchFaktor * ResultatMin)

                ' Locates the first template pixel at or below the black/white threshold, row by
                ' row. If none is found, both offsets end one past their maxima because the For
                ' loops run to completion.
                musterPunktGefunden = False

                For yMusterKorrOffset = 0 To yMusterKorrMax
                    For xMusterKorrOffset = 0 To xMusterKorrMax
                        If MusterKorrektur(xMusterKorrOffset, yMusterKorrOffset) <= SchwelleSchwarzWeiss Then
                            musterPunktGefunden = True
                            Exit For
                        End If
                    Next
                    If musterPunktGefunden Then Exit For
                Next


                For y = zeilenBereichY0 To zeilenBereichY1
                    For x = zeilenBereichX0 To zeilenBereichX1

                        ' Pixels claimed by an accepted hit carry bit 8 and are skipped here; only
                        ' values below 7 are considered.
                        If PixelGesperrt(x, y) < 7 Then

                            ' Pre-filter: the image pixel under the template's first dark pixel
                            ' must itself be dark, otherwise no sum is computed for this position.
                            If Not BildOhneLinien(x + xMusterKorrOffset, y + yMusterKorrOffset) > SchwelleSchwarzWeiss Then

                                ' ResultatAnzahlMax is the running bound for the early abort and
                                ' starts at the limit; ResultatBest starts one above it so any
                                ' candidate under the limit can win. z3 records the longest run of
                                ' non-improving candidates seen before an improvement and is
                                ' stored later as field 10.
                                ResultatAnzahlMax = ResultatMin
                                ResultatBest = ResultatAnzahlMax + 1
                                ResultatZeile = 0
                                z3 = 0

                                ' Refinement window: rows from one above the pixel down to
                                ' ySuchBereich below, columns ±xSuchBereich. Within a row z4
                                ' counts candidates that did not improve, and reaching
                                ' suchAbbruchWert ends that row early; the next row starts again
                                ' at zero.
                                For yMuster = -1 To ySuchBereich
                                    z4 = 0
                                    For xMuster = -xSuchBereich To xSuchBereich
                                        xBild = CInt(x + xMuster)
                                        yBild = CInt(y + yMuster)
                                        ' Candidates whose template would touch the image border
                                        ' are not compared and get a score just above the limit,
                                        ' so they never win.
                                        If (xBild + xMusterKorrMax) < BildBreite - 2 And xBild > 0 And (yBild + yMusterKorrMax) < BildHöhe - 2 And yBild > 0 Then

                                            Resultat = 0
                                            SchleifenKontrolle = False

                                            For yk = 0 To yMusterKorrMax
                                                For xk = 0 To xMusterKorrMax

                                                    ' Locked pixels add the full 255 without the abort
                                                    ' test, which runs only after an unlocked pixel is
                                                    ' added, so a candidate overlapping an earlier hit
                                                    ' piles up a large score.
                                                    If CInt(PixelGesperrt(xBild + xk, yBild + yk)) > 7 Then

                                                        Resultat += 255     'Wenn das Pixel gesperrt ist wird der maximale Wert addiert

                                                    Else

                                                        ' When the sum exceeds the bound the comparison
                                                        ' stops; the partial sum is then already larger than
                                                        ' the bound and cannot win below.
                                                        Resultat += Math.Abs(BildOhneLinien(xBild + xk, yBild + yk) - MusterKorrektur(xk, yk))

                                                        If Resultat > ResultatAnzahlMax Then
                                                            SchleifenKontrolle = True
                                                            Exit For
                                                        End If

                                                    End If

                                                Next
                                                If SchleifenKontrolle Then Exit For
                                            Next

                                            ' This score, complete or partial, becomes the bound
                                            ' for the next candidate, so that candidate is aborted
                                            ' as soon as it is worse than the one before it.
                                            ResultatAnzahlMax = Resultat

                                        Else

                                            ResultatAnzahlMax = ResultatMin + 1

                                        End If

                                        ' Only strictly smaller scores win, so among equal scores
                                        ' the first candidate in scan order keeps the position.
                                        If ResultatAnzahlMax < ResultatBest Then
                                            ResultatBest = ResultatAnzahlMax
                                            xMusterMin = xMuster
                                            yMusterMin = yMuster
                                            ResultatZeile = ResultatAnzahlMax
                                            If z4 > z3 Then z3 = z4
                                        Else
                                            z4 = z4 + 1
                                            If z4 >= suchAbbruchWert Then Exit For
                                        End If

                                    Next
                                Next

                                ' A hit needs a nonzero best score below the limit; ResultatZeile
                                ' stays 0 when no candidate won. The anchor row, shifted by
                                ' yOffsetFaktorKopie of the template height, must also lie above
                                ' the band's bottom edge.
                                If ResultatZeile > 0 And ResultatZeile < ResultatMin Then
                                    If y + yMusterMin + yMusterKorrMax * yOffsetFaktorKopie < zeilenBereichY1 Then
                                        ' The counter stops at 2000, so once full each further hit
                                        ' overwrites the last slot.
                                        If pMusterGefunden < 2000 Then pMusterGefunden = pMusterGefunden + 1
                                        MusterGefundenName(pMusterGefunden) = musterName
                                        ' Field 1 is the horizontal centre of the matched template
                                        ' and field 2 its anchor row; fields 3 to 10 keep score,
                                        ' line, limit, offsets, margin percentages and z3.
                                        MusterGefundenPosition(pMusterGefunden, 1) = CInt(x + xMusterMin + xMusterKorrMax / 2)    'xMuster
                                        MusterGefundenPosition(pMusterGefunden, 2) = CInt(y + yMusterMin + yMusterKorrMax * yOffsetFaktorKopie) 'yMuster
                                        MusterGefundenPosition(pMusterGefunden, 3) = ResultatZeile       'Übereinstimmung im Resultat
                                        MusterGefundenPosition(pMusterGefunden, 4) = z   'Zeilennummer
                                        MusterGefundenPosition(pMusterGefunden, 5) = ResultatMin  'Mustergröße
                                        MusterGefundenPosition(pMusterGefunden, 6) = xMusterMin  'Mustersuchbereich
                                        MusterGefundenPosition(pMusterGefunden, 7) = yMusterMin  'Mustersuchbereich
                                        MusterGefundenPosition(pMusterGefunden, 8) = xUeberschneideRandProzent   'Prozent
                                        MusterGefundenPosition(pMusterGefunden, 9) = yUeberschneideRandProzent   'Prozent
                                        MusterGefundenPosition(pMusterGefunden, 10) = z3 'abgebrochene Suchen

                                        ' Group results are cleared so only the follow-up checks
                                        ' for this hit are compared below.
                                        pGruppenResultat = 0
                                        pGruppenResultatMax = 0
                                        Array.Clear(GruppenResultat, 0, GruppenResultat.Length)

                                        ' Follow-up checks run only for groups above 10, at the
                                        ' refined top-left corner of the hit. Saving before and
                                        ' restoring after keeps the rest of this scan matching the
                                        ' original template even if the checks load other
                                        ' templates.
                                        If musterGruppe > 10 Then
                                            MusterKorrekturRetten()
                                            NotenBlattNachKontrolle(musterGruppe, CInt(x + xMusterMin), CInt(y + yMusterMin))
                                            MusterKorrekturErstellen()
                                        End If
                                        ' With more than one alternative accepted, the one with
                                        ' the lowest percentage in column 4 replaces the record;
                                        ' starting from 200 admits every percentage below that.
                                        ' With none or one, the record of the original template
                                        ' stays.
                                        If pGruppenResultatMax > 1 Then
                                            z2 = 0
                                            ResultatBest = 200
                                            For z1 = 1 To pGruppenResultatMax
                                                If GruppenResultat(z1, 4) < ResultatBest Then
                                                    ResultatBest = GruppenResultat(z1, 4)
                                                    z2 = z1
                                                End If
                                            Next
                                            If z2 > 0 Then
                                                MusterGefundenName(pMusterGefunden) = GruppenResultatName(z2)
                                                MusterGefundenPosition(pMusterGefunden, 1) = GruppenResultat(z2, 1) '  Rechtecke = xMuster
                                                MusterGefundenPosition(pMusterGefunden, 2) = GruppenResultat(z2, 2) '  Rechtecke = yMuster
                                                MusterGefundenPosition(pMusterGefunden, 3) = GruppenResultat(z2, 3) '  Rechtecke = ResultatZeile
                                                MusterGefundenPosition(pMusterGefunden, 4) = z   'Zeilennummer
                                                MusterGefundenPosition(pMusterGefunden, 5) = GruppenResultat(z2, 5)             'Mustergröße
                                                MusterGefundenPosition(pMusterGefunden, 6) = GruppenResultat(z2, 6)             'Mustersuchbereich
                                                MusterGefundenPosition(pMusterGefunden, 7) = GruppenResultat(z2, 7)             'Mustersuchbereich
                                                MusterGefundenPosition(pMusterGefunden, 8) = GruppenResultat(z2, 8)             'Prozent
                                                MusterGefundenPosition(pMusterGefunden, 9) = GruppenResultat(z2, 9)             'Prozent
                                                MusterGefundenPosition(pMusterGefunden, 10) = GruppenResultat(z2, 10)            'abgebrochene Suchen
                                            End If
                                        End If

                                        ' Marks the matched rectangle, shrunk by the margins on
                                        ' each side, with bit 8 in PixelGesperrt. Those pixels
                                        ' then fail the pixel test above and cost 255 each in
                                        ' later sums, suppressing overlapping hits of this and
                                        ' later templates. E.g. a template with xMusterKorrMax 20
                                        ' and 2 pixel margins locks columns xMusterMin+2 to
                                        ' xMusterMin+18.
                                        For yk = yMusterMin + ueberschneideHoehe To yMusterKorrMax + yMusterMin - ueberschneideHoehe
                                            For xk = xMusterMin + ueberschneideBreite To xMusterKorrMax + xMusterMin - ueberschneideBreite
                                                PixelGesperrt(x + xk, y + yk) = CInt(PixelGesperrt(x + xk, y + yk)) Or 8
                                            Next
                                        Next
                                        ' Fields 11 to 14 hold the unshrunk bounding box of the
                                        ' hit.
                                        MusterGefundenPosition(pMusterGefunden, 11) = x + xMusterMin        'linker Rand
                                        MusterGefundenPosition(pMusterGefunden, 12) = x + xMusterMin + xMusterKorrMax   'Rechter Rand
                                        MusterGefundenPosition(pMusterGefunden, 13) = y + yMusterMin        'oberer Rand
                                        MusterGefundenPosition(pMusterGefunden, 14) = y + yMusterMin + yMusterKorrMax   'unterer rand

                                    End If
                                End If

                            End If
                        End If
                    Next
                Next
                ' Keeps the form responsive once per line; on abort the method leaves before
                ' MusterGefundenMax and the progress bar are updated.
                Application.DoEvents()
                If Abbruch Then Exit Sub
            End If
        Next

        ' Publishes the hit count and advances the progress bar by one step per template, skipping
        ' the update once the value would reach the bar's maximum.
        MusterGefundenMax = pMusterGefunden
        MusterZähler = MusterZähler + 1

        ProgressBarWert = CInt(ProgressBarAnfang + MusterZähler * ProgressBarSchritt)
        If ProgressBarWert < ZitherScanner.ProgressBar1.Maximum Then
            ZitherScanner.ProgressBar1.Value = ProgressBarWert
            ZitherScanner.ProgressBar1.Refresh()
        End If

        ' Outside a trial run the elapsed time, less the other recorded times, is stored and
        ' shown.
        If Probelauf = False Then
            MusterSuchZeit = CSng(DateAndTime.Timer - ProbeLaufStartZeit - ProbeLaufZeit - AkkordSuchZeit - WarteZeiten)
            TestAnzeigeSchreiben()
        End If
    End Sub

    ''' <summary>
    ''' Copies the current template, its sizes and yOffsetFaktorKopie into the save slots; ReDim
    ''' sizes the save array to the current template and discards any earlier save.
    ''' </summary>
    Sub MusterKorrekturRetten()
        ReDim MusterKorrekturSave(xMusterKorrMax, yMusterKorrMax)
        Dim x, y As Integer
        For y = 0 To yMusterKorrMax
            For x = 0 To xMusterKorrMax
                MusterKorrekturSave(x, y) = MusterKorrektur(x, y)
            Next
        Next
        xMusterKorrMaxSave = xMusterKorrMax
        yMusterKorrMaxSave = yMusterKorrMax
        yOffsetFaktorKopieSave = yOffsetFaktorKopie
    End Sub
    ''' <summary>
    ''' Copies the saved template back and restores its sizes and offset factor. It writes into
    ''' MusterKorrektur without resizing it, so that array must be at least as large as the saved
    ''' template when this runs.
    ''' </summary>
    Sub MusterKorrekturErstellen()
        Dim x, y As Integer
        For y = 0 To yMusterKorrMaxSave
            For x = 0 To xMusterKorrMaxSave
                MusterKorrektur(x, y) = MusterKorrekturSave(x, y)
            Next
        Next
        xMusterKorrMax = xMusterKorrMaxSave
        yMusterKorrMax = yMusterKorrMaxSave
        yOffsetFaktorKopie = yOffsetFaktorKopieSave
    End Sub

    ''' <summary>
    ''' Tries a run of alternative templates at (px, py), starting with the case just above
    ''' musterGruppe and moving up one at a time until a number without a case leaves the name
    ''' empty. E.g. 30 tries cases 31 to 39 and stops at 40, 50 tries 51 to 53, and 100 tries 101 to
    ''' 106. Each case loads and prepares a template, then MusterNachKontrolle adds an accepted
    ''' match to GruppenResultat.
    ''' </summary>
    Sub NotenBlattNachKontrolle(ByVal musterGruppe As Integer, ByVal px As Integer, ByVal py As Integer)
        Dim s_Muster_Name As String
        Dim z As Integer

        z = musterGruppe
        Do
            z = z + 1
            s_Muster_Name = ""
            Select Case z
                Case 31
                    s_Muster_Name = "Takt24"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 110, CInt(25), 0, 0, 3, 3, 6, px, py)
                Case 32
                    s_Muster_Name = "Takt34"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 110, CInt(25), 0, 0, 3, 3, 6, px, py)
                Case 33
                    s_Muster_Name = "Takt44"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 110, CInt(25), 0, 0, 3, 3, 6, px, py)
                Case 34
                    s_Muster_Name = "Takt64"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 110, CInt(25), 0, 0, 3, 3, 6, px, py)
                Case 35
                    s_Muster_Name = "Takt38"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 110, CInt(25), 0, 0, 3, 3, 6, px, py)
                Case 36
                    s_Muster_Name = "Takt68"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 110, CInt(25), 0, 0, 3, 3, 6, px, py)
                Case 37
                    s_Muster_Name = "Takt98"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 110, CInt(25), 0, 0, 3, 3, 6, px, py)
                Case 38
                    s_Muster_Name = "Takt22"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 110, CInt(25), 0, 0, 3, 3, 6, px, py)
                Case 39
                    s_Muster_Name = "Takt32"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 110, CInt(25), 0, 0, 3, 3, 6, px, py)
                Case 41
                    s_Muster_Name = "TaktC"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 110, CInt(25), 0, 0, 3, 3, 6, px, py)
                Case 42
                    s_Muster_Name = "TaktCI"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 110, CInt(25), 0, 0, 3, 3, 6, px, py)
                    If pGruppenResultatMax > 1 Then
                    End If
                Case 51
                    s_Muster_Name = "VorzbTA"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 100, CInt(20), 20, 0, 3, 3, 5, px, py)
                Case 52
                    s_Muster_Name = "VorzKreuzTA"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 100, CInt(24), 20, 0, 3, 3, 5, px, py)
                Case 53
                    s_Muster_Name = "VorzAuflTA"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 100, CInt(22), 0, 0, 3, 3, 5, px, py)
                Case 61
                    s_Muster_Name = "VorzAufl"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(22), 0, 0, 3, 3, 5, px, py)
                Case 62
                    s_Muster_Name = "VorzKreuz"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(22), 0, 0, 3, 3, 5, px, py)
                Case 63
                    s_Muster_Name = "Vorzb"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(18), 0, 0, 3, 3, 5, px, py)
                    If pGruppenResultatMax > 1 Then
                    End If
                ' Cases 71 and 81 only set the name, so they compare nothing but keep the loop
                ' going; e.g. group 70 compares only TerzLeer and TerzGanz.
                Case 71
                    s_Muster_Name = "TerzVoll"
                Case 72
                    s_Muster_Name = "TerzLeer"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(26), 0, 0, 6, 3, 2, px, py)
                Case 73
                    s_Muster_Name = "TerzGanz"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(22), 0, 0, 4, 2, 2, px, py)
                    If pGruppenResultatMax > 1 Then
                    End If

                Case 81
                    s_Muster_Name = "NoteVoll"
                Case 82
                    s_Muster_Name = "NoteLeer"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(30), 0, 0, 6, 2, 2, px, py)
                Case 83
                    s_Muster_Name = "NoteGanz"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(25), 0, 0, 4, 2, 2, px, py)
                    If pGruppenResultatMax > 1 Then
                    End If
                Case 101
                    s_Muster_Name = "SekundeVoll"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(14), 0, 0, 2, 1, 2, px, py)
                Case 102
                    s_Muster_Name = "SekundeVollHo"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(14), 0, 0, 2, 1, 2, px, py)
                Case 103
                    s_Muster_Name = "SekundeVollHo"
                    ' Same template name as case 102 but with the second MusterKopieren argument
                    ' set, compared with a wider window and a looser accuracy.
                    MusterKopieren(s_Muster_Name, True, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(24), 0, 0, 4, 1, 2, px, py)
                Case 104
                    s_Muster_Name = "SekundeLeer"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(15), 0, 0, 2, 1, 2, px, py)
                Case 105
                    s_Muster_Name = "SekundeLeerHo"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(15), 0, 0, 2, 1, 2, px, py)
                Case 106
                    s_Muster_Name = "SekundeLeerHo"
                    MusterKopieren(s_Muster_Name, True, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(25), 0, 0, 4, 1, 2, px, py)


                Case 111
                    s_Muster_Name = "NoteLeerHalb"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(30), 0, 0, 6, 3, 2, px, py)
                Case 112
                    s_Muster_Name = "NoteGanzHalb"
                    MusterKopieren(s_Muster_Name, False, False)
                    MusterKorrekturRechnen()
                    MusterNachKontrolle(s_Muster_Name, 2000, CInt(33), 0, 0, 6, 3, 2, px, py)
                    If pGruppenResultatMax > 1 Then
                    End If

            End Select
            ' Abort is checked after each case, so a cancel stops the run between templates.
            If Abbruch Then Exit Sub
        Loop Until s_Muster_Name = ""
    End Sub
    ''' <summary>
    ''' Refines one template around a fixed point (px, py) with the same early-aborting difference
    ''' sum and row cut-off as MusterSuchen, but with the limit loosened by SchleifenFaktor. An
    ''' accepted match is appended to GruppenResultat, its score also given as a percentage of the
    ''' normal limit.
    ''' </summary>
    Sub MusterNachKontrolle(ByVal musterName As String, ByVal suchBreite As Integer, ByVal suchGenauigkeit As Integer, ByVal xUeberschneideRandProzent As Integer, ByVal yUeberschneideRandProzent As Integer, _
                 ByVal xSuchBereich As Integer, ByVal ySuchBereich As Integer, ByVal suchAbbruchWert As Integer, ByVal px As Integer, ByVal py As Integer)
        Dim xBild, xMuster As Integer
        Dim yBild, yMuster As Integer
        Dim xk, yk As Integer
        Dim Resultat, ResultatMin, Resultat2, ResultatMin2, ResultatZeile As Integer
        Dim xMusterMin, yMusterMin As Integer
        Dim z4, z_Pixel_abgebrochene_suchen As Integer
        Dim SchleifenKontrolle As Boolean
        Dim suchGenauigkeitKorr, SuchFaktor As Single
        Dim eingabeWert As Double
        Dim SchleifenFaktor As Single = 1.2

        suchGenauigkeitKorr = suchGenauigkeit * KorrFaktorSuchGenauigkeit

        ResultatMin = CInt(suchGenauigkeitKorr * xMusterKorrMax * yMusterKorrMax * 2.55)
        SuchFaktor = 1
        If ZitherScanner.tbxSuchFaktor.Text > "0" AndAlso Double.TryParse(ZitherScanner.tbxSuchFaktor.Text, eingabeWert) Then SuchFaktor = CSng(eingabeWert)

        ' Raising the limit by 20 percent lets near misses count as alternatives; e.g. 7650
        ' becomes 9180.
        ResultatMin = CInt(SuchFaktor * ResultatMin * SchleifenFaktor)
        ResultatMin2 = ResultatMin
        Resultat2 = ResultatMin2 + 1
        ResultatZeile = 0
        z_Pixel_abgebrochene_suchen = 0


        'innerer Suchmechanismus wird beendet wenn bei einer Suchweite keine Genauigkeit erreicht wurde
        For yMuster = -1 To ySuchBereich
            ' As in MusterSuchen, z4 counts non-improving candidates in the current row and cuts
            ' the row at suchAbbruchWert; z_Pixel_abgebrochene_suchen keeps the longest such run
            ' before an improvement.
            z4 = 0
            For xMuster = -xSuchBereich To xSuchBereich

                xBild = px + xMuster
                yBild = py + yMuster
                If (xBild + xMusterKorrMax) < BildBreite - 2 And xBild > 0 And (yBild + yMusterKorrMax) < BildHöhe - 2 And yBild > 0 Then

                    Resultat = 0
                    SchleifenKontrolle = False

                    For yk = 0 To yMusterKorrMax
                        For xk = 0 To xMusterKorrMax

                            If CInt(PixelGesperrt(xBild + xk, yBild + yk)) > 7 Then

                                Resultat += 255     'Wenn das Pixel gesperrt ist wird der maximale Wert addiert

                            Else

                                Resultat += Math.Abs(BildOhneLinien(xBild + xk, yBild + yk) - MusterKorrektur(xk, yk))

                                If Resultat > ResultatMin2 Then
                                    SchleifenKontrolle = True
                                    Exit For
                                End If
                            End If

                        Next
                        If SchleifenKontrolle Then Exit For
                    Next

                    ' The bound for the next candidate is this candidate's score, complete or
                    ' partial.
                    ResultatMin2 = Resultat

                Else

                    ResultatMin2 = ResultatMin + 1

                End If

                If ResultatMin2 < Resultat2 Then
                    Resultat2 = ResultatMin2
                    xMusterMin = xMuster
                    yMusterMin = yMuster
                    ResultatZeile = ResultatMin2
                    If z4 > z_Pixel_abgebrochene_suchen Then z_Pixel_abgebrochene_suchen = z4
                Else
                    z4 = z4 + 1
                    If z4 >= suchAbbruchWert Then Exit For
                End If

            Next
        Next

        ' Dividing by 1.2 restores the normal limit so column 4 is a percentage of it, which can
        ' exceed 100 for a loosened match. E.g. a loosened limit of 9180 gives 7650, and a score
        ' of 8415 then gives 110.
        If ResultatZeile > 0 And ResultatZeile < ResultatMin Then
            ResultatMin = CInt(ResultatMin / SchleifenFaktor)
            ' At most 10 entries are kept; once full, each further match overwrites the last.
            If pGruppenResultat < 10 Then pGruppenResultat = pGruppenResultat + 1
            GruppenResultatName(pGruppenResultat) = musterName
            GruppenResultat(pGruppenResultat, 1) = CInt(px + xMusterMin + xMusterKorrMax / 2)     'xMuster
            GruppenResultat(pGruppenResultat, 2) = CInt(py + yMusterMin + yMusterKorrMax * yOffsetFaktorKopie) '  yMuster
            GruppenResultat(pGruppenResultat, 3) = ResultatZeile             'Übereinstimmung im Resultat (weissug)
            GruppenResultat(pGruppenResultat, 4) = CInt(100 * ResultatZeile / ResultatMin)   'Übereinstimmung in Prozent (weissug)
            GruppenResultat(pGruppenResultat, 5) = ResultatMin             'Mustergröße
            GruppenResultat(pGruppenResultat, 6) = xMusterMin             'Mustersuchbereich
            GruppenResultat(pGruppenResultat, 7) = yMusterMin             'Mustersuchbereich
            GruppenResultat(pGruppenResultat, 8) = xUeberschneideRandProzent
            GruppenResultat(pGruppenResultat, 9) = yUeberschneideRandProzent
            GruppenResultat(pGruppenResultat, 10) = z_Pixel_abgebrochene_suchen
            ' pGruppenResultatMax follows the entry count, which the caller reads to decide
            ' whether to choose among alternatives.
            pGruppenResultatMax = pGruppenResultat

        End If

    End Sub
    ''' <summary>
    ''' Sums absolute differences between template rows yStart to yEnde and the image at (pxBild,
    ''' pyBild). On entry resultat is the abort bound and on return it holds the sum, which exceeds
    ''' the bound when the comparison was cut short. Locked pixels add 255 each and the abort test
    ''' runs only after an unlocked pixel.
    ''' </summary>
    Sub MusterVergleich(ByVal pxBild As Integer, ByVal pyBild As Integer, ByVal yStart As Integer, ByVal yEnde As Integer, ByRef resultat As Integer)
        Dim x, y As Integer
        Dim Resultat2 As Integer
        Dim SchleifenKontrolle As Boolean

        For y = yStart To yEnde
            For x = 0 To xMusterKorrMax
                If CInt(PixelGesperrt(pxBild + x, pyBild + y)) > 7 Then
                    Resultat2 += 255
                Else
                    Resultat2 += Math.Abs(BildOhneLinien(pxBild + x, pyBild + y) - MusterKorrektur(x, y))
                    If Resultat2 > resultat Then
                        SchleifenKontrolle = True
                        Exit For
                    End If
                End If
            Next
            If SchleifenKontrolle Then Exit For
        Next
        resultat = Resultat2
    End Sub


End Module
