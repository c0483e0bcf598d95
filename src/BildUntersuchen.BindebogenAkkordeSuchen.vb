' Finds tie/slur arcs next to notes and chord-symbol marks around staff lines in the scanned sheet
' image, writing results into shared module arrays. BindebogenSuchen works in two passes over
' NotenBlattArray in ArraySort order. The first pass groups notes by nearby column 2 values and
' tags the extremes in column 17. The second pass pairs each tagged note with a matching later
' one, counts dark pixels in small windows near it and stores hits in BindeBogen. AkkordeSuchen
' scans pixel bands above and below each selected staff line and starts AkkordFolgen at each free
' dark pixel. In a trial run it repeats with three tolerance sets, using TextBereichTitel to bound
' the first band and AkkordGrösseRechnen to average the sizes found.
Option Strict Off
Option Explicit On

Partial Module BildUntersuchen
	
	'UPGRADE_NOTE: BindebogenSuchen wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Sub BindebogenSuchen()
		
        Dim NotenzeilenSuchbreite, NotenzeilenSuchbreiteKompakt As Integer
        Dim BindebogenMindestAnzahl, Zeile As Integer
        Dim Schrittweite As Integer = 1
        ' Offset added to the note's column 2 value to get the first column of the pixel window
        ' that is searched for an arc.
        Dim BindebogenAbstand As Integer = 16
        Dim SuchAbstand As Integer = 3
        ' Two entries belong to the same group only while their column 2 values differ by at most
        ' this many pixels from the group's first entry.
        Dim NotenToleranz As Integer = 16
		
        Dim i, z, ZeileHoch, ZeileTief, ZeileHochPartner, ZeileTiefPartner As Integer
        Dim y As Integer
        Dim yNote, yHoch, XHoch, xLinks, xRechts, xRechts2, yOberenten, yUnterNoten As Integer
        Dim xBindebogenStart, StartOberenten, StartUnterNoten As Integer
        Dim SymbolBreite As Integer
		
        Dim MaxAnzahlWert, MinAnzahlWert, pBindeBogen As Integer
		
        Dim XNeu, XAlt As Integer

        Dim i2, j2 As Integer
		
        NotenzeilenSuchbreite = 12
        BindebogenMindestAnzahl = 6

        ' Clearing matters beyond reuse: the duplicate check compares against
        ' BindeBogen(pBindeBogen, 1), and pBindeBogen starts at 0, so row 0 must hold zero before
        ' the first hit.
        Array.Clear(BindeBogen, 0, BindeBogen.Length)


        '********************************************************************
        'Bindungen und Achtel mit Fähndel definieren
        '********************************************************************

        NotenzeilenSuchbreiteKompakt = CInt(0.25 * NotenzeilenSuchbreite * BindebogenMindestAnzahl)
        NotenzeilenSuchbreiteKompakt = CInt((NotenzeilenSuchbreiteKompakt * NotenLinienAbstandBild) / 10)
        BindeBogenMax = 0
		' First pass: each untagged entry with nonzero columns 4 and 5 starts a group; every
		' member gets -1 in column 17, the one with the largest column 7 gets 1 and the one with
		' the smallest gets 2.
		For y = 1 To NotenBlattArrayMax
			If Not NotenBlattArray(ArraySort(y), 4) = 0 Then
				If Not NotenBlattArray(ArraySort(y), 5) = 0 Then
					If NotenBlattArray(ArraySort(y), 17) = 0 Then
                        ZeileHoch = 0
                        MaxAnzahlWert = 0
                        ZeileTief = 0
						' Starting values of 0 and 30 mean a member needs column 7 above 0 to be
						' tagged 1 and below 30 to be tagged 2; a group outside that range gets no
						' such tag.
						MinAnzahlWert = 30
						' The group runs over consecutive sorted entries from y itself; entries
						' with column 4 = 0 are skipped, while column 5 = 0 or an x distance above
						' NotenToleranz ends the group.
						For z = y To NotenBlattArrayMax
							
							If Not NotenBlattArray(ArraySort(z), 4) = 0 Then
								If Not NotenBlattArray(ArraySort(z), 5) = 0 Then
									If Math.Abs(NotenBlattArray(ArraySort(z), 2) - NotenBlattArray(ArraySort(y), 2)) <= NotenToleranz Then
										' The -1 tag keeps later y values from starting a second
										' group at an entry that already belongs to one.
										NotenBlattArray(ArraySort(z), 17) = - 1
										If NotenBlattArray(ArraySort(z), 7) > MaxAnzahlWert Then
											MaxAnzahlWert = CInt(NotenBlattArray(ArraySort(z), 7))
											ZeileHoch = z
										End If
										If NotenBlattArray(ArraySort(z), 7) < MinAnzahlWert Then
											MinAnzahlWert = CInt(NotenBlattArray(ArraySort(z), 7))
											ZeileTief = z
										End If
									Else
										Exit For
									End If
								Else
									Exit For
								End If
							End If
						Next z
						If ZeileHoch > 0 Then NotenBlattArray(ArraySort(ZeileHoch), 17) = 1
						' When the group has one member, or max and min are the same entry, only
						' tag 1 is set, so that entry is never searched as a low note.
						If ZeileTief > 0 And Not ZeileHoch = ZeileTief Then NotenBlattArray(ArraySort(ZeileTief), 17) = 2
					End If
				End If
			End If
		Next y
		
		' Second pass: only entries tagged 1 or 2 by the first pass take part.
		For y = 1 To NotenBlattArrayMax
			If NotenBlattArray(ArraySort(y), 17) > 0 Then
                Zeile = CInt(NotenBlattArray(ArraySort(y), 1))
                ' Note row corrected for the tilt of its staff line: base value from column 10
                ' plus the horizontal distance from the line's left end times NotenZeileSchräge.
                yNote = CInt(NotenBlattArray(ArraySort(y), 10) + ((NotenBlattArray(ArraySort(y), 2) - NotenZeileX(Zeile, 1)) * NotenZeileSchräge(Zeile)))
                ZeileHoch = 0
				ZeileTief = 0
				If NotenBlattArray(ArraySort(y), 17) = 1 Then ZeileHoch = y
				If NotenBlattArray(ArraySort(y), 17) = 2 Then ZeileTief = y
				ZeileHochPartner = 0
				ZeileTiefPartner = 0
				' Looks forward for the next entry with the same tag. A tagged entry with column 4
				' in 2..32 and column 5 = 0 ends the search with no partner.
				For i = y + 1 To NotenBlattArrayMax
					If NotenBlattArray(ArraySort(i), 17) > 0 Then
						If Not NotenBlattArray(ArraySort(i), 4) = 0 Then
							If NotenBlattArray(ArraySort(i), 5) = 0 Then
								If NotenBlattArray(ArraySort(i), 4) >= 2 And NotenBlattArray(ArraySort(i), 4) <= 32 Then
									Exit For
								End If
							End If
						End If
						If ZeileHoch > 0 And NotenBlattArray(ArraySort(i), 17) = 1 Then
							ZeileHochPartner = i
							Exit For
						End If
						If ZeileTief > 0 And NotenBlattArray(ArraySort(i), 17) = 2 Then
							ZeileTiefPartner = i
							Exit For
						End If
					End If
				Next i
                XHoch = 0
                ' A pair qualifies when both have equal column 7 and at least one has column 4 of
                ' 8 or more; a partner on another staff line makes xRechts the midpoint to the
                ' line's right end (NotenZeileX(Zeile, 2)).
                If ZeileHoch > 0 And ZeileHochPartner > 0 Then
                    If NotenBlattArray(ArraySort(ZeileHoch), 7) = NotenBlattArray(ArraySort(ZeileHochPartner), 7) Then
                        If NotenBlattArray(ArraySort(ZeileHoch), 4) >= 8 Or NotenBlattArray(ArraySort(ZeileHochPartner), 4) >= 8 Then
                            If Zeile = NotenBlattArray(ArraySort(ZeileHochPartner), 1) Then
                                ' Example: column 2 values 300 and 400 on one line give xRechts =
                                ' 350 and a window starting at column 316.
                                xRechts = CInt((NotenBlattArray(ArraySort(ZeileHoch), 2) + NotenBlattArray(ArraySort(ZeileHochPartner), 2)) / 2)
                                XHoch = CInt(NotenBlattArray(ArraySort(ZeileHoch), 2) + BindebogenAbstand)
                            Else
                                XHoch = CInt(NotenBlattArray(ArraySort(ZeileHoch), 2) + BindebogenAbstand)
                                xRechts = CInt((NotenZeileX(Zeile, 2) + NotenBlattArray(ArraySort(ZeileHoch), 2)) / 2)
                            End If
                        End If
                    End If
                End If

                ' The low-note pair is tried only when the high-note pair produced no start
                ' column.
                If XHoch = 0 Then
                    If ZeileTief > 0 And ZeileTiefPartner > 0 Then
                        If NotenBlattArray(ArraySort(ZeileTief), 7) = NotenBlattArray(ArraySort(ZeileTiefPartner), 7) Then
                            If NotenBlattArray(ArraySort(ZeileTief), 4) >= 8 Or NotenBlattArray(ArraySort(ZeileTiefPartner), 4) >= 8 Then
                                If Zeile = NotenBlattArray(ArraySort(ZeileTiefPartner), 1) Then
                                    xRechts = CInt((NotenBlattArray(ArraySort(ZeileTief), 2) + NotenBlattArray(ArraySort(ZeileTiefPartner), 2)) / 2)
                                    XHoch = CInt(NotenBlattArray(ArraySort(ZeileTief), 2) + BindebogenAbstand)
                                Else
                                    XHoch = CInt(NotenBlattArray(ArraySort(ZeileTief), 2) + BindebogenAbstand)
                                    xRechts = CInt((NotenZeileX(Zeile, 2) + NotenBlattArray(ArraySort(ZeileTief), 2)) / 2)
                                End If
                            End If
                        End If
                    End If
                End If

                If XHoch > 0 Then
                    ' Staff-line centre row at XHoch; yOberenten and yUnterNoten sit two line
                    ' spacings plus 2 pixels above and below it.
                    yHoch = CInt(NotenZeileY(Zeile) + ((XHoch - NotenZeileX(Zeile, 1)) * NotenZeileSchräge(Zeile)))
                    yOberenten = CInt(yHoch - (2 * NotenLinienAbstandBild) - 2)
                    yUnterNoten = CInt(yHoch + (2 * NotenLinienAbstandBild) + 2)
                    ' Row limits for the search, two spacings around the note, clamped so the
                    ' 7-row windows stay at least 2 pixels inside the image.
                    xLinks = CInt(yNote - (2 * NotenLinienAbstandBild))
                    If xLinks < 2 + BindebogenMindestAnzahl Then xLinks = 2 + BindebogenMindestAnzahl
                    xRechts2 = CInt(yNote + (2 * NotenLinienAbstandBild) - BindebogenMindestAnzahl)
                    If xRechts2 > BildHöhe - 2 - BindebogenMindestAnzahl Then xRechts2 = BildHöhe - 2 - BindebogenMindestAnzahl
                    'Nach links/oben suchen
                    StartOberenten = XHoch
                    StartUnterNoten = StartOberenten + NotenzeilenSuchbreite
                    MaxAnzahlWert = 0
                    ' Upward search: the 7-row window covers rows XNeu-6..XNeu and moves up one
                    ' row per step from 3 rows above the note, over columns XHoch..XHoch+12.
                    For XNeu = (yNote - SuchAbstand) To xLinks Step -Schrittweite
                        XAlt = XNeu - BindebogenMindestAnzahl
                        i2 = XAlt + BindebogenMindestAnzahl
                        SymbolBreite = 0
                        For j2 = XAlt To i2
                            For i = StartOberenten To StartUnterNoten
                                ' Rows below yOberenten are read from the line-removed image, rows
                                ' above it from the grey image. Pixels with a PixelGesperrt value
                                ' of 7 or more are never counted.
                                If j2 > yOberenten Then
                                    If PixelGesperrt(i, j2) < 7 Then
                                        'wert nur schwarz-weiss beurteilen
                                        If Not BildOhneLinien(i, j2) > SchwelleSchwarzWeiss Then
                                            SymbolBreite = SymbolBreite + 1
                                        End If
                                    End If
                                Else
                                    ' wert auch ohne Entfernung der Stege
                                    If PixelGesperrt(i, j2) < 7 Then
                                        'wert nur schwarz-weiss beurteilen
                                        If Not BildGrauWert(i, j2) > SchwelleSchwarzWeiss Then
                                            SymbolBreite = SymbolBreite + 1
                                        End If
                                    End If
                                End If
                            Next i
                        Next j2
                        ' Strict comparison keeps the first best window, the one nearest the note,
                        ' when counts tie.
                        If SymbolBreite > MaxAnzahlWert Then
                            MaxAnzahlWert = SymbolBreite
                            xBindebogenStart = XAlt
                        End If
                    Next XNeu
                    'Suche nach rechts
                    If MaxAnzahlWert < NotenzeilenSuchbreiteKompakt Then
                        MaxAnzahlWert = 0
                        For XNeu = (yNote + SuchAbstand) To xRechts2 Step Schrittweite
                            XAlt = XNeu
                            i2 = XAlt + BindebogenMindestAnzahl
                            SymbolBreite = 0
                            For j2 = XAlt To i2
                                For i = StartOberenten To StartUnterNoten
                                    If j2 < yUnterNoten Then
                                        If PixelGesperrt(i, j2) < 7 Then
                                            'wert nur schwarz-weiss beurteilen
                                            If Not BildOhneLinien(i, j2) > SchwelleSchwarzWeiss Then
                                                SymbolBreite = SymbolBreite + 1
                                            End If
                                        End If
                                    Else
                                        ' wert auch ohne Entfernung der Stege
                                        If PixelGesperrt(i, j2) < 7 Then
                                            'wert nur schwarz-weiss beurteilen
                                            If Not BildGrauWert(i, j2) > SchwelleSchwarzWeiss Then
                                                SymbolBreite = SymbolBreite + 1
                                            End If
                                        End If
                                    End If
                                Next i
                            Next j2
                            If SymbolBreite > MaxAnzahlWert Then
                                MaxAnzahlWert = SymbolBreite
                                xBindebogenStart = XAlt
                            End If
                        Next XNeu
                    End If
                    ' A hit is stored only when its column differs by more than 5 from the most
                    ' recently stored arc, so neighbouring notes do not store the same arc twice.
                    If Not MaxAnzahlWert < NotenzeilenSuchbreiteKompakt Then
                        If System.Math.Abs(BindeBogen(pBindeBogen, 1) - XHoch) > 5 Then
                            ' The index stops at 100, so further hits overwrite row 100 instead of
                            ' going past the array.
                            If pBindeBogen < 100 Then
                                pBindeBogen = pBindeBogen + 1
                            End If
                            BindeBogen(pBindeBogen, 1) = XHoch
                            BindeBogen(pBindeBogen, 2) = xBindebogenStart
                            BindeBogen(pBindeBogen, 3) = MaxAnzahlWert
                            BindeBogen(pBindeBogen, 4) = Zeile
                            BindeBogen(pBindeBogen, 5) = xRechts
                            ' Columns 6 and 7 record the window size used, 13 columns by 7 rows.
                            BindeBogen(pBindeBogen, 6) = NotenzeilenSuchbreite + 1
                            BindeBogen(pBindeBogen, 7) = BindebogenMindestAnzahl + 1
                        End If
                    End If
                End If
            End If
		Next y
		
		' Arcs occupy rows 1..BindeBogenMax; row 0 stays unused.
		BindeBogenMax = pBindeBogen
		
	End Sub
	
	'UPGRADE_NOTE: AkkordeSuchen wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Sub AkkordeSuchen()

        Dim Breite As Integer = 20
        Dim XAnfang, yStartbeiLinie, y, i, j, k, Durchgang, NeuerAkkord As Integer
        Dim Richtung, Modus As Integer
        Dim RaumTitelLiegend As Integer
        Dim AbstandOben As Single
		Dim AkkordSuchenBeenden As Boolean
		Dim Testmodus As Boolean
		Dim ContinueAkkordeSuchen As Boolean
		Dim NeustartBeenden As Boolean
		
        Dim YStart, YEnde, YStart2, YEnde2, XStart, XEnde, XPlus As Integer
        Dim ZeilenBreite As Integer
		Dim AkkordPositionYOben, AkkordPositionYUnten As Integer
		
        Dim ToleranzgrenzeGrösser As Single = 0.005
		Dim Linienanzahl As Integer
		
		Dim BestesErgebnis As Integer = 0
		Dim BesteToleranz As Integer = 0
		
		'************************************
		'PROGRESS BAR
		'************************************
		
		MusterZähler = MusterZähler + 1
		
		' Advances the progress bar by one pattern step and only assigns values below the bar's
		' maximum, so Value never reaches or passes it.
		ProgressBarWert = CInt(ProgressBarAnfang + (MusterZähler * ProgressBarSchritt))
		If ProgressBarWert < ZitherScanner.ProgressBar1.Maximum Then
			ZitherScanner.ProgressBar1.Value = ProgressBarWert
			ZitherScanner.ProgressBar1.Refresh()
		End If
		
		' The evaluation table is filled once, before any run of the search loop.
		AkkordBewertungsTabelleFüllen()
		
		'************************************
		'AkkordPositionen linienweise suchen
		'************************************
				
		Do 
			' Each run of the loop starts from empty chord arrays, so a trial run never carries
			' results into the next.
			Array.Clear(AkkordBuchstaben, 0, AkkordBuchstaben.Length)
			Array.Clear(AkkordDaten, 0, AkkordDaten.Length)
			AkkordeMax = 0
			Array.Clear(AkkordLinien, 0, AkkordLinien.Length)
			AkkordLinienMax = 0
	
			' Tolerance set 0, 1 or 2 chooses the expected chord size relative to line spacing.
			' The trial runs step through all three sets.
			Select Case AkkordProbelaufToleranz
				Case 0
					AkkordBreiteFaktor = 1.3
					AkkordBreiteToleranz = 4
					AkkordHöheFaktor = 1.6
					AkkordHöheToleranz = 4
					
				Case 1
					AkkordBreiteFaktor = 0.9
					AkkordBreiteToleranz = 3
					AkkordHöheFaktor = 1
					AkkordHöheToleranz = 3
					
				Case 2
					AkkordBreiteFaktor = 1.7
					AkkordBreiteToleranz = 4
					AkkordHöheFaktor = 2
					AkkordHöheToleranz = 4
			End Select
			
			' Example: set 0 with spacing 20 gives a width norm of 26 and a height norm of 32
			' pixels.
			AkkordBreiteNorm = CInt(AkkordBreiteFaktor * NotenLinienAbstandBild)
			AkkordHöheNorm = CInt(AkkordHöheFaktor * NotenLinienAbstandBild)
			
			AbstandOben = NotenLinienAbstandBild
			
			For y = 1 To NotenZeileMax
				
				'AkkordsuchenBeenden
				AkkordSuchenBeenden = False
				' ZeilenAusgabe picks staff lines: 123 or 1234 selects all of them, 135 odd lines,
				' 246 even lines, 147 and 258 lines with y Mod 3 of 1 or 2, and 1245 both of
				' those. The flag therefore means "search this line".
				If (ZeilenAusgabe = 123) Or (ZeilenAusgabe = 1234) Then
					AkkordSuchenBeenden = True
				Else
					If (ZeilenAusgabe = 135) And ((y Mod 2) = 1) Then AkkordSuchenBeenden = True
					If (ZeilenAusgabe = 246) And ((y Mod 2) = 0) Then AkkordSuchenBeenden = True
					If (ZeilenAusgabe = 147) And ((y Mod 3) = 1) Then AkkordSuchenBeenden = True
					If (ZeilenAusgabe = 258) And ((y Mod 3) = 2) Then AkkordSuchenBeenden = True
					If (ZeilenAusgabe = 1245) Then
						If ((y Mod 3) = 1) Or ((y Mod 3) = 2) Then AkkordSuchenBeenden = True
					End If
				End If
				' A non-zero ZeilenAusgabeVon further limits the search to lines
				' ZeilenAusgabeVon..ZeilenAusgabeBis.
				If ZeilenAusgabeVon > 0 Then
					If (y < ZeilenAusgabeVon) Or (y > ZeilenAusgabeBis) Then AkkordSuchenBeenden = False
				End If
				
				' A trial run forces a single sample line, 1 or 2 depending on ZeilenAusgabe, and
				' leaves after that line.
				If Probelauf = True Then
					y = 1
					If (ZeilenAusgabe = 246) Or (ZeilenAusgabe = 258) Then y = 2
					AkkordSuchenBeenden = True
				End If
				
				If AkkordSuchenBeenden = True Then
					
					' Default bands: above from 9 to 3.5 spacings above the line centre, below
					' from 3.5 to 8 spacings under it. Example: centre 500 and spacing 20 give
					' rows 320..430 and 570..660.
					If (AkkordYAbweichung = 0) Or (AkkordBereich = 0) Then
						
						YStart = CInt(NotenZeileY(y) - (9 * AbstandOben))
						YStart2 = CInt(NotenZeileY(y) - (3.5 * AbstandOben))
						YEnde = CInt(NotenZeileY(y) + (3.5 * AbstandOben))
						YEnde2 = CInt(NotenZeileY(y) + (8 * AbstandOben))
						
						' The lower band must not reach past the midpoint to the next line's
						' centre, so the next line's upper band is not searched twice.
						If NotenZeileY(y + 1) > 0 Then
							If YEnde2 > (NotenZeileY(y) + NotenZeileY(y + 1)) / 2 Then
								YEnde2 = CInt((NotenZeileY(y) + NotenZeileY(y + 1)) / 2)
							End If
						End If
						
						' A value from AkkordBereichNachfrage overrides AkkordBereichVorgabe
						' because it is assigned second.
						If AkkordBereichVorgabe > 0 Then AkkordBereich = AkkordBereichVorgabe
						If AkkordBereichNachfrage > 0 Then AkkordBereich = AkkordBereichNachfrage
						' On the first line TextBereichTitel may raise RaumTitelLiegend to the
						' bottom of a wide title row, and YStart is then kept below it.
						If y = 1 Then
							RaumTitelLiegend = 0
							TextBereichTitel(RaumTitelLiegend)
						End If
					Else
						
						' With a known chord offset, each band is 40 rows wide, centred at the
						' offset above and below the line centre.
						YStart = NotenZeileY(y) - Math.Abs(AkkordYAbweichung) - Breite
						YStart2 = NotenZeileY(y) - Math.Abs(AkkordYAbweichung) + Breite
						YEnde = NotenZeileY(y) + Math.Abs(AkkordYAbweichung) - Breite
						YEnde2 = NotenZeileY(y) + Math.Abs(AkkordYAbweichung) + Breite
						
					End If
					
					If RaumTitelLiegend > 0 And YStart < RaumTitelLiegend Then YStart = RaumTitelLiegend
					
					If YStart < 3 Then YStart = 3
					If YEnde2 > (BildHöhe - 3) Then YEnde2 = BildHöhe - 3
					
					' Whatever the band choice, the inner edges stay at least 3.5 spacings from
					' the line centre, keeping the staff itself out of the scan.
					If YStart2 > NotenZeileY(y) - (3.5 * AbstandOben) Then YStart2 = CInt(NotenZeileY(y) - (3.5 * AbstandOben))
					If YEnde < NotenZeileY(y) + (3.5 * AbstandOben) Then YEnde = CInt(NotenZeileY(y) + (3.5 * AbstandOben))
					
					' For average tilt above 0.005 the scan runs right to left and both bands
					' shift down by line width times tilt. The 40 and 20 pixel insets keep the
					' line's left and right ends out of the scan.
					If NotenZeileSchrägeDurchschnitt > ToleranzgrenzeGrösser Then
                        XStart = NotenZeileX(y, 2) - 20
                        XEnde = NotenZeileX(y, 1) + 40
                        XPlus = -1
                    Else
                        XStart = NotenZeileX(y, 1) + 40
                        XEnde = NotenZeileX(y, 2) - 20
                        XPlus = 1
                    End If
					
					ZeilenBreite = NotenZeileX(y, 2) - NotenZeileX(y, 1)
					
					AkkordZeile = y
					
					' Pass 1 scans the upper band and pass 2 the lower; AkkordBereich 0 runs both,
					' 1 or 2 runs only that pass.
					For Durchgang = 1 To 2
						
						If AkkordBereich = 0 Or Durchgang = AkkordBereich Then
							k = 0
							If Durchgang = 1 Then
								If NotenZeileSchrägeDurchschnitt > ToleranzgrenzeGrösser Then
									AkkordPositionYOben = CInt(YStart + (ZeilenBreite * NotenZeileSchrägeDurchschnitt))
									AkkordPositionYUnten = CInt(YStart2 + (ZeilenBreite * NotenZeileSchrägeDurchschnitt))
								Else
									AkkordPositionYOben = YStart
									AkkordPositionYUnten = YStart2
								End If
							End If
							If Durchgang = 2 Then
								If NotenZeileSchrägeDurchschnitt > ToleranzgrenzeGrösser Then
									AkkordPositionYOben = CInt(YEnde + (ZeilenBreite * NotenZeileSchrägeDurchschnitt))
									AkkordPositionYUnten = CInt(YEnde2 + (ZeilenBreite * NotenZeileSchrägeDurchschnitt))
								Else
									AkkordPositionYOben = YEnde
									AkkordPositionYUnten = YEnde2
								End If
							End If
							
							' Two-state scan: state 0 looks for an unblocked dark pixel on the
							' line-removed image and records it. State 1, at the next scanned
							' pixel, traces from the recorded start and returns to state 0, so
							' that next pixel is not tested.
							For j = AkkordPositionYOben To AkkordPositionYUnten
								For i = XStart To XEnde Step XPlus
									Select Case k
										Case 0
											
											XAnfang = 0
											yStartbeiLinie = 0
											If PixelGesperrt(i, j) = 0 Then
												If Not BildOhneLinien(i, j) > SchwelleSchwarzWeiss Then
													'für Koordinaten
													XAnfang = i
													yStartbeiLinie = j
													k = 1
												End If
											End If
											
										Case 1
											If XAnfang > 0 And yStartbeiLinie > 0 Then
												
												Richtung = 1
												Modus = 0
												Testmodus = True
												Testmodus = False
												If Testmodus Then
													If Not Probelauf Then
														
														If XAnfang > 210 And XAnfang < 250 And yStartbeiLinie > 150 And yStartbeiLinie < 2000 Then
                                                            AkkordFolgen(XAnfang, yStartbeiLinie, Richtung, Modus)
                                                            AkkordLinienDekodieren()
                                                            If AkkordxMax - AkkordxMin < (AkkordBreiteNorm / 3) Or AkkordyMax - AkkordyMin < (AkkordHöheNorm / 2) Then
                                                                AkkordFolgen(XAnfang, yStartbeiLinie, -Richtung, Modus)
                                                                AkkordLinienDekodieren()
                                                            End If
                                                            AkkordLinienTempAusschreiben("Testmode")
                                                            Exit Sub
                                                        End If
													Else
                                                        AkkordFolgen(XAnfang, yStartbeiLinie, Richtung, Modus)
                                                        If AkkordxMax - AkkordxMin < (AkkordBreiteNorm / 3) Or AkkordyMax - AkkordyMin < (AkkordHöheNorm / 2) Then AkkordFolgen(XAnfang, yStartbeiLinie, -Richtung, Modus)
                                                    End If
												Else
                                                    ' Traces in direction 1 first; if the traced extent
                                                    ' is narrower than a third of the width norm or
                                                    ' lower than half the height norm, it traces again
                                                    ' in the opposite direction.
                                                    AkkordFolgen(XAnfang, yStartbeiLinie, Richtung, Modus)
                                                    If AkkordxMax - AkkordxMin < (AkkordBreiteNorm / 3) Or AkkordyMax - AkkordyMin < (AkkordHöheNorm / 2) Then AkkordFolgen(XAnfang, yStartbeiLinie, -Richtung, Modus)
                                                End If
												k = 0
											End If
									End Select
								Next i
							Next j

							' Lets the form process pending events between passes so the window
							' stays responsive during the long scan.
							System.Windows.Forms.Application.DoEvents()
						End If
					Next Durchgang
					If Probelauf = True Then Exit For
				End If
				System.Windows.Forms.Application.DoEvents()
			Next y

			' Decodes the traced lines once, after all staff lines have been scanned.
			AkkordLinienDekodieren()
			
			'**********************************************
			'Toleranz auf Probelauf-Eignung prüfen
			'**********************************************
			If Probelauf Then
				
				' After a trial run the offset, position and size are evaluated, and
				' AkkordGrösseRechnen stores the average chord size.
				AkkordYAbweichungBestimmen()
				AkkordPositionTesten()
				AkkordGrösseRechnen()
				
				' ContinueAkkordeSuchen is set only after the third trial, so this check ends the
				' loop exactly one run later, with the best tolerance set.
				If ContinueAkkordeSuchen Then
					NeustartBeenden = True
				End If
				
				'anzahl erfasster linien
				Linienanzahl = 0
				' Counts decoded chords whose letter sorts before "a", which includes all
				' uppercase letters A to Z.
				For NeuerAkkord = 1 To AkkordeMax
					If AkkordBuchstaben(NeuerAkkord) < "a" Then Linienanzahl = Linienanzahl + 1
				Next NeuerAkkord
				
				' Strict comparison keeps the earlier tolerance set on ties; with no chords found,
				' set 0 remains the best.
				If Linienanzahl > BestesErgebnis Then
					BestesErgebnis = Linienanzahl
					BesteToleranz = AkkordProbelaufToleranz
				End If
				
				' Trials use sets 0, 1 and 2; at 3 the best set is restored for a fourth and final
				' run.
				If Not ContinueAkkordeSuchen Then AkkordProbelaufToleranz = AkkordProbelaufToleranz + 1
				If AkkordProbelaufToleranz = 3 Then
					AkkordProbelaufToleranz = BesteToleranz
					ContinueAkkordeSuchen = True
				End If
				
				' Clears PixelGesperrt so the next run starts with no pixel blocked.
				Array.Clear(PixelGesperrt, 0, PixelGesperrt.Length)
				
			Else
				' A normal run checks positions once, writes the final outputs under the label
				' "Schluss" and ends the loop.
				AkkordPositionTesten()
				AkkordLinienAusschreiben("Schluss")
				AkkordLinienBewertungKompletAusschreiben("Schluss")
				AkkordLinienUndBewertungAusschreiben("Schluss")
				NeustartBeenden = True
			End If
		Loop While NeustartBeenden = False
		
	End Sub
	
	'UPGRADE_NOTE: TextBereichTitel wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Sub TextBereichTitel(ByRef yEndeTitel As Integer)
		
        Dim i, i0, yGrenze, Zeilenhöhe, Breite, BreiteSumme As Integer
        Dim ToleranzZeilenhöhe As Integer = 12
        Dim ToleranzBreite As Integer = 50
        Dim ToleranzBreiteSumme As Integer = 250
		
		
		'Wieviele Textfelder oberhalb der erstenNotenzeile (hier ist nie ein mehrzeiliger Rythmenbereich).
        yGrenze = CInt(NotenZeileY(1) - (3.5 * NotenLinienAbstandBild))
		' i0 becomes the last text field before the first one whose column 4 lies below the limit
		' 3.5 spacings above the first line. If none does, it is the last field; if the first one
		' does, it is 0.
		i0 = TextFelderMax
        For i = 1 To TextFelderMax
            If Textfelder(i, 4) > yGrenze Then
				i0 = i - 1
				Exit For
			End If
		Next i
		
        ' The reference row is the column 4 value of field i0; with i0 = 0 the loop below does not
        ' run and the sum stays 0.
        Zeilenhöhe = Textfelder(i0, 4)
		BreiteSumme = 0
		
		' Adds the widths of fields whose row is within 12 of the reference and that are wider
		' than 50 pixels.
		For i = i0 To 1 Step -1
			If Math.Abs(Textfelder(i, 4) - Zeilenhöhe) < ToleranzZeilenhöhe Then
				Breite = Textfelder(i, 2) - Textfelder(i, 1)
				If Breite > ToleranzBreite Then
                    BreiteSumme = BreiteSumme + Breite
                End If
			End If
		Next 
		
		' Example: widths 120, 90 and 60 add up to 270, which exceeds 250, so the reference row
		' becomes the title limit; otherwise the caller's value is left as it was.
		If BreiteSumme > ToleranzBreiteSumme Then 'Titel nach unten genug gross.
			yEndeTitel = Zeilenhöhe
		End If
		
	End Sub
	
	'UPGRADE_NOTE: AkkordGrösseRechnen wurde aktualisiert. Klicken Sie hier, um weitere Informationen zu erhalten: 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'
	Public Sub AkkordGrösseRechnen()
		
		Dim x As Integer
		Dim BreiteGefundenObenInsgesamt, HöheGefundenInsgesamt As Single
		Dim BreiteGefundenUntenInsgesamt As Single
        Dim BreiteGefundenOben As Integer
        Dim BreiteGefundenUnten As Integer
        Dim HöheGefunden As Integer
		
        'Anzahl erfasster linien alle Orte
        For x = 1 To AkkordeMax
            ' Every letter sorting before "a" adds to the height average; only the eight listed
            ' letters add to the width of their group.
            If AkkordBuchstaben(x) < "a" Then
                HöheGefundenInsgesamt = HöheGefundenInsgesamt + AkkordDaten(x, 7)
                HöheGefunden = HöheGefunden + 1
                Select Case AkkordBuchstaben(x)
                    Case "A", "C", "D", "G"
                        BreiteGefundenObenInsgesamt = BreiteGefundenObenInsgesamt + AkkordDaten(x, 6)
                        BreiteGefundenOben = BreiteGefundenOben + 1
                    Case "B", "E", "F", "H"
                        BreiteGefundenUntenInsgesamt = BreiteGefundenUntenInsgesamt + AkkordDaten(x, 6)
                        BreiteGefundenUnten = BreiteGefundenUnten + 1
                End Select
            End If
        Next x
		
		' With no usable chords, the height falls back to the current norm.
		If HöheGefunden > 0 Then
			HöheGefundenInsgesamt = HöheGefundenInsgesamt / HöheGefunden
		Else
			HöheGefundenInsgesamt = AkkordHöheNorm
		End If
		If BreiteGefundenOben > 0 Then
			BreiteGefundenObenInsgesamt = BreiteGefundenObenInsgesamt / BreiteGefundenOben
		End If
		If BreiteGefundenUnten > 0 Then
			BreiteGefundenUntenInsgesamt = BreiteGefundenUntenInsgesamt / BreiteGefundenUnten
		End If
		' Missing widths are derived with a 4:3 ratio between the groups. Example: upper average
		' 24 and no lower ones give a lower value of 18, so the stored width is 21.
		If (BreiteGefundenObenInsgesamt = 0) And (BreiteGefundenUntenInsgesamt = 0) Then
            BreiteGefundenObenInsgesamt = AkkordBreiteNorm
            BreiteGefundenUntenInsgesamt = 0.75 * AkkordBreiteNorm
        End If
		
        If (BreiteGefundenObenInsgesamt = 0) And (BreiteGefundenUntenInsgesamt > 0) Then
            BreiteGefundenObenInsgesamt = 1.33 * BreiteGefundenUntenInsgesamt
        End If
		
        If (BreiteGefundenObenInsgesamt > 0) And (BreiteGefundenUntenInsgesamt = 0) Then
            BreiteGefundenUntenInsgesamt = 0.75 * BreiteGefundenObenInsgesamt
        End If
		
        ' Both averages are positive whenever any width or a positive norm exists; with a zero
        ' norm and no widths, neither result is updated.
        If (BreiteGefundenObenInsgesamt > 0) And (BreiteGefundenUntenInsgesamt > 0) Then
            AkkordHöheProbelauf2 = HöheGefundenInsgesamt
            AkkordBreiteProbelauf2 = (BreiteGefundenObenInsgesamt + BreiteGefundenUntenInsgesamt) / 2
        End If

    End Sub
End Module
