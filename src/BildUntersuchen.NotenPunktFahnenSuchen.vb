' Scans the line-free image BildOhneLinien around notes already listed in MusterGefundenName and
' MusterGefundenPosition for two features: a small dark dot to the right of a note head, and a
' stack of regular dark strokes beside a filled note's stem column. NotenPunktSuchen fills
' PunktArray per pattern index with the dot centre, the dark-pixel count and a blob extent. It
' marks each accepted dot area in PixelGesperrt with bit 8, then clears dots whose horizontal
' distance to their note is more than 1.25 times the average. FahnenSuchen reads HalsArray, counts
' dark runs in three columns on each side of HalsArray(i,1), and writes the winning count as a
' signed 8, 16 or 32 into HalsArray(i,3). Both read the pattern list, HalsArray and the staff
' geometry arrays, so those must be filled first, and both treat a pixel at or below
' SchwelleSchwarzWeiss as dark.
Option Strict Off
Option Explicit On

Partial Module BildUntersuchen
	''' <summary>
	''' For every note-head pattern, a small state machine places at most two probe boxes one staff
	''' spacing to the right of the head. It accepts the first box whose dark blob has a plausible
	''' pixel count, a dark centre and a short reach, and stores that centre in PunktArray(i,1..2).
	''' A second pass over all results then clears horizontal outliers.
	''' </summary>
	Public Sub NotenPunktSuchen()
		
		Dim SummePunktX, SummePunktY As Integer
		Dim SummeFinden As Boolean
		Dim BildLo As Integer
		Dim BildRe As Integer
		Dim BildOb As Integer
		Dim BildUn As Integer
		Dim BereichSumme As Integer
		Dim KopfOb As Integer
		Dim KopfUn As Integer
		Dim KopfLinks As Integer
		Dim KopfRechts As Integer
		' Search state of the current pattern: "u" tries the box on the larger-y side of NotePosY,
		' "o" the box on the smaller-y side, and "f" ends the Do loop.
		Dim MusterUnfertig As String
		Dim MusterUnter As String
		Dim RandUn As Integer
		Dim RandOb As Integer
		Dim BildX As Integer
		Dim BildY As Integer
		Dim NotePosY As Integer
		Dim i, j, k As Integer
		Dim NotePosx As Integer
		Dim ii As Integer
		Dim BildxLo As Integer
		Dim BildxRe As Integer
		Dim BildyOb As Integer
		Dim BildyUn As Integer
		Dim NotenSchraege As Single
		' Stays 0 for ordinary heads; Terz patterns start at 1, a miss moves it to 2 (the next
		' pass shifts NotePosY by one spacing toward larger y), and a second miss reaches 3, which
		' ends the search.
		Dim PunktZeileNr As Integer
		Dim PunktZeileY As Integer
		Dim TerzRand As Integer
		Dim PunktKopfRadius As Integer
        Dim LöcherNr1, LöcherNr2 As Integer
		Dim LöcherMaxGröße As Integer
		Dim LöcherGefunden As Boolean
		Dim LöcherNr As Integer
		Dim LöcherMinGröße As Integer
        Dim X1, X2, Y1, Y2 As Integer
		Dim KopfGröße As Integer
        Dim BildPunktGefunden As Boolean
        Dim KopfP As Integer
        Dim VorgängerXTemp As Single
        Dim KopfY As Integer
        Dim XD, YD, KopfBreite, KopfHöhe As Integer
        Dim PixelSumme As Integer
        Dim MittelPixelX, MittelPixelY As Integer
        Dim NotePosXObenTemp As Integer
		Dim NotePosXUntenTemp As Integer
        Dim NotePosYObenTemp As Integer
        Dim NotePosYUntenTemp As Integer
        Dim ExtraFarbgrenze As Integer
        Dim PunktSeite As String
		Dim PunktSeiteFertig As String
		Dim PunktVz, VerSatz, z As Integer
        Dim Notentreffer As Boolean
        Dim HalsZeileMin, HalsZeileMax As Integer
        Dim NotenPosYSuche As Integer
        Dim NotenPosYObenSuche, NotenPosYUntenSuche As Integer
		Dim NotenPosYSuchePixel As Integer
		Dim NotenHalsAbstand As Single
        Dim ObenAbstand, UntenAbstand As Single
		Dim ZeilenNrGefunden As Integer
		Dim ii1, ii2 As Integer
		Dim KopfAbstandMin, KopfAbstandX, KopfAbstandY As Single
		Dim XXD As Single, YYD As Integer
		Dim KopfAbstandD As Single
		Dim BündelNullMinDurchmesser As Integer
        Dim PixelGrenze As Integer
        Dim PixelGrenzeFarbbereich As Integer
		Dim SchwarzWeissPlus As Integer
        Dim LinksPixelRand, RechtsPixelRand, MusterVorhanden As Boolean
        Dim MußLinksLinks, MußRechtsRechts, MußLinksRechts, MußRechtsLinks As Integer
        Dim FarbLoAbstand, FarbReAbstand As Integer
        Dim FarbRoAbstand, FarbRuAbstand As Integer
        Dim FlachKopfbreiteMin, FlachKopfhöheMax As Integer
        Dim KopfgrößeMin, KopfgrößeMax As Integer
        Dim KopfgrößeRand As Integer
        Dim TerzPunktRand As Integer
        Dim NotenAbstandMin As Integer
        Dim NotenAbstand As Integer
        Dim SummeNotenAbstand, AnzahlNotenAbstand As Integer

        KopfgrößeMin = 50
        ' A dot blob may reach at most this many pixels from its centre in any of the four probe
        ' directions measured further down.
        KopfgrößeRand = 6
        KopfAbstandMin = 0.5

        ' Rows of patterns that are not note heads, or whose dot is not found, stay zero; a zero
        ' PunktArray(i,1) means no dot in the outlier pass.
        System.Array.Clear(PunktArray, 0, PunktArray.Length)

        ' A pixel counts as dark when its value is less than or equal to this threshold.
        SchwarzWeissPlus = SchwelleSchwarzWeiss

        ' The accepted dark-pixel range scales with the inverse square of MusterKorrFaktor, as an
        ' area would: factor 1 gives 4..36 pixels, factor 2 gives CInt(1)..CInt(9) = 1..9.
        FarbLoAbstand = CInt(4 / (MusterKorrFaktor * MusterKorrFaktor))
        FarbReAbstand = CInt(36 / (MusterKorrFaktor * MusterKorrFaktor))
		
		' Only the listed head patterns are processed; all other indices keep their zeroed
		' PunktArray row.
		For i = 1 To MusterGefundenMax
			Select Case MusterGefundenName(i)
                Case "NoteVoll", "NoteLeer", "TerzVoll", "TerzLeer", "NoteLeerHalbOk", "NoteGanzHalbOk", "SekundeVoll", "SekundeVollHo", "SekundeLeer", "SekundeLeerHo"
                    ' Start from the stored pattern position; the branches below shift it for Terz
                    ' and Sekunde patterns before any box is placed.
                    NotePosx = MusterGefundenPosition(i, 1)
                    NotePosY = MusterGefundenPosition(i, 2)

                    MusterUnfertig = "o"

                    PunktZeileNr = 0

                    ' Terz: move the reference half a spacing toward smaller y and enable the
                    ' PunktZeileNr sequence. With spacing 20 and NotePosY 300, the first box uses
                    ' 290 and the retry uses 310.
                    If MusterGefundenName(i) = "TerzVoll" Or MusterGefundenName(i) = "TerzLeer" Then
                        NotePosY = CInt(NotePosY - NotenLinienAbstandBild / 2)
						PunktZeileNr = 1
					End If
                    ' Sekunde: shift x by 0.6 and y by -0.25 spacing, so with spacing 20 the point
                    ' (200, 300) becomes (212, 295). The outlier pass repeats the same x shift so
                    ' that distances are measured from the same point.
                    If MusterGefundenName(i) = "SekundeVoll" Or MusterGefundenName(i) = "SekundeVollHo" Or MusterGefundenName(i) = "SekundeLeer" Or MusterGefundenName(i) = "SekundeLeerHo" Then
                        NotePosx = CInt(NotePosx + 0.6 * NotenLinienAbstandBild)
                        NotePosY = CInt(NotePosY - NotenLinienAbstandBild / 4)
					End If

                    ' For plain heads whose HalsArray(i,4) lies beyond NotePosY in y, the larger-y
                    ' box is tried first and the smaller-y box only after a miss; otherwise only
                    ' the smaller-y box is tried.
                    If MusterGefundenName(i) = "NoteVoll" Or MusterGefundenName(i) = "NoteLeer" Then
                        If NotePosY - HalsArray(i, 4) < 0 Then
                            MusterUnfertig = "u"
                        End If
					End If
					
					
					' Each pass places one box, tests it and then either stores a dot or advances
					' the state. Counting the paths below, every pattern ends after at most two
					' passes.
					Do 
                        ' Runs only on the pass that follows the step from 1 to 2; that pass
                        ' either hits or raises PunktZeileNr to 3, so the shift is applied once.
                        If PunktZeileNr = 2 Then
                            NotePosY = NotePosY + NotenLinienAbstandBild
                        End If
                        ' NotePosYObenTemp is the staff reference y for row
                        ' MusterGefundenPosition(i,4) at the pattern's x, corrected by the slope
                        ' NotenZeileSchräge. Because Option Strict is Off, the Single result is
                        ' converted to Integer implicitly.
                        KopfY = MusterGefundenPosition(i, 4)

                        'Algemeine Methode zur Bestimmung der NotenPosY-Nummer
                        NotePosYObenTemp = NotenZeileY(KopfY) + (MusterGefundenPosition(i, 1) - NotenZeileX(KopfY, 1)) * NotenZeileSchräge(KopfY)

						' Pick the BildNotenPosY entry nearest to the note's offset from that
						' reference. XXD starts at 100, so an offset 100 or more pixels from every
						' entry leaves ii2 at 0; on ties the lower index wins because the test is
						' strict.
						ii2 = 0
						XXD = 100
						For ii = 1 To ScannerNotenPosMax
							If System.Math.Abs((NotePosY - NotePosYObenTemp) - BildNotenPosY(ii)) < XXD Then
                                XXD = Math.Abs((NotePosY - NotePosYObenTemp) - BildNotenPosY(ii))
								ii2 = ii
                                VorgängerXTemp = (NotePosY - NotePosYObenTemp) - BildNotenPosY(ii2)
                            End If
						Next ii
						
						
						If ii2 > 0 Then
							
							' The box is one spacing wide and starts one spacing right of
							' NotePosx, clipped at BildBreite - 2. With spacing 20 and NotePosx
							' 200 it covers columns 219..239.
							BildxLo = NotePosx + NotenLinienAbstandBild - 1
                            BildxRe = BildxLo + NotenLinienAbstandBild
                            If BildxRe > BildBreite - 2 Then BildxRe = BildBreite - 2

                            ' Even ii2 places a box one spacing high wholly on one side of
                            ' NotePosY, inset by LinienDicke at both ends; odd ii2 centres a box
                            ' on NotePosY. With spacing 20, LinienDicke 2 and NotePosY 300: "o"
                            ' gives y 282..298, "u" 302..318 and odd 292..308.
                            If ii2 Mod 2 = 0 Then
                                If MusterUnfertig = "u" Then
                                    BildyUn = NotePosY + LinienDicke
                                    BildyOb = NotePosY + NotenLinienAbstandBild - LinienDicke
                                End If
                                If MusterUnfertig = "o" Then
                                    BildyOb = NotePosY - LinienDicke
                                    BildyUn = NotePosY - NotenLinienAbstandBild + LinienDicke
                                End If
                            Else
                                BildyUn = NotePosY - NotenLinienAbstandBild / 2 + LinienDicke
                                BildyOb = NotePosY + NotenLinienAbstandBild / 2 - LinienDicke
                            End If

                            ' Only the smaller-y edge is clamped, to row 1.
                            If BildyUn < 1 Then BildyUn = 1

                            ' Counts dark pixels over the whole box, border rows and columns
                            ' included; the total is also stored in PunktArray(i,3).
                            BereichSumme = 0

                            For BildX = BildxLo To BildxRe
                                For BildY = BildyUn To BildyOb
                                    If BildOhneLinien(BildX, BildY) <= SchwarzWeissPlus Then
                                        BereichSumme = BereichSumme + 1
                                    End If
                                Next BildY
                            Next BildX

                            SummeFinden = False
                            ' A count outside FarbLoAbstand..FarbReAbstand rejects the box before
                            ' any shape analysis and leaves SummeFinden False.
                            If BereichSumme >= FarbLoAbstand And BereichSumme <= FarbReAbstand Then
                                ' KopfLinks becomes the first column with a dark pixel in the
                                ' box's interior rows. Each later column is rescanned and
                                ' KopfRechts follows it until the first column with no dark pixel,
                                ' whose x is kept. Dark columns 225..228 followed by a light 229
                                ' give KopfLinks 225 and KopfRechts 229.
                                KopfRechts = 0 : KopfLinks = 0
                                For BildX = BildxLo To BildxRe
                                    If KopfLinks = 0 Then
                                        For BildY = (BildyUn + 1) To (BildyOb - 1)
                                            'Suchen, wo test (i, e, y) den Notenkopf schneidet - von links nach rechts (die ersten Durchgänge der FOR-NEXT-Schleife)
                                            If BildOhneLinien(BildX, BildY) <= SchwarzWeissPlus Then
                                                'Die Abszissen-Koordinate speichern
                                                KopfLinks = BildX
                                                Exit For
                                            End If
                                        Next BildY
                                    Else
                                        '|6: Suchen von rechts nach links bei den folgenden Durchgängen
                                        KopfRechts = 0
                                        For BildY = (BildyUn + 1) To (BildyOb - 1)
                                            If BildOhneLinien(BildX, BildY) <= SchwarzWeissPlus Then
                                                'Die Abszissen-Koordinate speichern, wo test (bild_x,y*) den Notenkopf von rechts nach links zuletzt schneidet
                                                KopfRechts = BildX
                                            End If
                                        Next BildY
                                        If KopfRechts = 0 Then
                                            'Wenn das Ende der Note erreicht wurde, die For-Next-Schleife verlassen
                                            KopfRechts = BildX
                                            Exit For
                                        End If
                                    End If
                                Next BildX

                                ' Fallbacks to the box edges: no dark interior pixel at all, or a
                                ' left edge found only in the last column.
                                If KopfLinks = 0 Then KopfLinks = BildxLo
                                If KopfRechts = 0 Then KopfRechts = BildxRe


                                ' The same scheme along y, walking from BildyOb toward BildyUn
                                ' over columns KopfLinks..KopfRechts and over every box row.
                                ' KopfOb is the first row (largest y) with a dark pixel, and
                                ' KopfUn is the first row after it that has none.
                                KopfUn = 0 : KopfOb = 0
                                For BildY = BildyOb To BildyUn Step -1
                                    If KopfOb = 0 Then
                                        'Suchen, wo test (bild_x*, bild_y) den Notenkopf schneidet - von unten nach oben (die ersten Durchgänge der FOR-NEXT-Schleife)
                                        For BildX = KopfLinks To KopfRechts
                                            If BildOhneLinien(BildX, BildY) <= SchwarzWeissPlus Then
                                                'Die Ordinate-Koordinate speichern, wo test (bild_x, y*) den Notenkopf von unten nach oben zuerst schneidet
                                                KopfOb = BildY
                                                Exit For
                                            End If
                                        Next BildX
                                    Else
                                        '|6: Suchen von oben nach unten bei den folgenden Durchgängen
                                        KopfUn = 0
                                        For BildX = KopfLinks To KopfRechts
                                            If BildOhneLinien(BildX, BildY) <= SchwarzWeissPlus Then
                                                'Die Ordinate-Koordinate speichern, wo test (bild_x,y) den Notenkopf von unten nach oben zuletzt schneidet
                                                KopfUn = BildY
                                            End If
                                        Next BildX
                                        If KopfUn = 0 Then
                                            'Wenn das Ende der Note erreicht wurde, die FOR-NEXT-Schleife verlassen
                                            KopfUn = BildY
                                            Exit For
                                        End If
                                    End If
                                Next BildY

                                If KopfUn = 0 Then KopfUn = BildyUn
                                If KopfOb = 0 Then KopfOb = BildyOb

                                KopfBreite = KopfRechts - KopfLinks
                                KopfHöhe = KopfOb - KopfUn

                                'Uralte Summenformel, die es aber in sich hat
                                PixelSumme = CInt((KopfBreite * KopfHöhe) * 0.8)


                                'Mittelpunkt des Notenkopf-Bildes
                                MittelPixelX = CInt((KopfLinks + KopfRechts) / 2)
                                MittelPixelY = CInt((KopfUn + KopfOb) / 2)

                                ' A blob with a light centre, or one whose centre lies on the
                                ' box's first or last row, is not accepted.
                                If BildOhneLinien(MittelPixelX, MittelPixelY) <= SchwarzWeissPlus Then 'Punkt im Notenbild
                                    If MittelPixelY > BildyUn And MittelPixelY < BildyOb Then
                                        SummeFinden = True
                                    End If
                                End If
                                
                            End If


                            If SummeFinden Then
                                ' Measures how far dark pixels reach from the centre in four
                                ' directions, at most 10 steps each. A step continues while the
                                ' current or the next pixel is dark. On a two-pixel light gap the
                                ' walk may slide one pixel sideways onto a dark pixel, and these
                                ' slides add up, so it can follow a curved edge; otherwise it
                                ' stops. KopfGröße keeps the largest distance.
                                KopfGröße = 0
                                YD = MittelPixelY
                                ' Example: dark at MittelPixelX..+3, light at +4 and +5, and
                                ' nothing dark above or below +4, so the loop exits at +4 and the
                                ' distance is 4. A walk that never exits leaves XD at MittelPixelX
                                ' + 11, which gives 11.
                                For XD = MittelPixelX To MittelPixelX + 10
                                    If BildOhneLinien(XD, YD) > SchwarzWeissPlus And BildOhneLinien(XD + 1, YD) > SchwarzWeissPlus Then
                                        If BildOhneLinien(XD, YD - 1) <= SchwarzWeissPlus Then
                                            'nach oben
                                            YD = YD - 1
                                        Else
                                            If BildOhneLinien(XD, YD + 1) <= SchwarzWeissPlus Then
                                                'nach unten
                                                YD = YD + 1
                                            Else
                                                'kein Loch
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next
                                If XD - MittelPixelX > KopfGröße Then
                                    KopfGröße = XD - MittelPixelX
                                End If

                                YD = MittelPixelY
                                ' Walk toward smaller x, with XD - 1 as the next pixel; an
                                ' uninterrupted walk leaves XD at MittelPixelX - 11.
                                For XD = MittelPixelX To MittelPixelX - 10 Step -1
                                    If BildOhneLinien(XD, YD) > SchwarzWeissPlus And BildOhneLinien(XD - 1, YD) > SchwarzWeissPlus Then
                                        If BildOhneLinien(XD, YD - 1) <= SchwarzWeissPlus Then
                                            'nach oben
                                            YD = YD - 1
                                        Else
                                            If BildOhneLinien(XD, YD + 1) <= SchwarzWeissPlus Then
                                                'nach unten
                                                YD = YD + 1
                                            Else
                                                'kein Loch
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next XD
                                If MittelPixelX - XD > KopfGröße Then
                                    KopfGröße = MittelPixelX - XD
                                End If

                                ' Walk toward larger y; on a gap it tries to slide to the left
                                ' before the right.
                                XD = MittelPixelX
                                For YD = MittelPixelY To MittelPixelY + 10
                                    If BildOhneLinien(XD, YD) > SchwarzWeissPlus And BildOhneLinien(XD, YD + 1) > SchwarzWeissPlus Then
                                        If BildOhneLinien(XD - 1, YD) <= SchwarzWeissPlus Then
                                            'nach links
                                            XD = XD - 1
                                        Else
                                            If BildOhneLinien(XD + 1, YD) <= SchwarzWeissPlus Then
                                                'nach rechts
                                                XD = XD + 1
                                            Else
                                                'kein Loch
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next YD
                                If YD - MittelPixelY > KopfGröße Then
                                    KopfGröße = YD - MittelPixelY
                                End If

                                ' Walk toward smaller y; as in the other directions, a walk that
                                ' is never stopped yields 11.
                                XD = MittelPixelX
                                For YD = MittelPixelY To MittelPixelY - 10 Step -1
                                    If BildOhneLinien(XD, YD) > SchwarzWeissPlus And BildOhneLinien(XD, YD - 1) > SchwarzWeissPlus Then
                                        If BildOhneLinien(XD - 1, YD) <= SchwarzWeissPlus Then
                                            'nach links
                                            XD = XD - 1
                                        Else
                                            If BildOhneLinien(XD + 1, YD) <= SchwarzWeissPlus Then
                                                'nach rechts
                                                XD = XD + 1
                                            Else
                                                'kein Loch
                                                Exit For
                                            End If
                                        End If
                                    End If
                                Next YD
                                If MittelPixelY - YD > KopfGröße Then
                                    KopfGröße = MittelPixelY - YD
                                End If

                                ' A reach beyond KopfgrößeRand in any direction, including every
                                ' walk that completes all 10 steps, rejects the blob.
                                If KopfGröße > KopfgrößeRand Then
                                    SummeFinden = False
                                End If
                            End If

                            If SummeFinden Then
                                ' Store the centre; a nonzero PunktArray(i,1) is what the outlier
                                ' pass below reads as a found dot.
                                PunktArray(i, 1) = MittelPixelX
                                PunktArray(i, 2) = MittelPixelY

                                'kleinen Rahmen um den Kopf aufbauen
                                'Aber trotzdem den Musterrand respektieren, um den Platz für die Fähnchen nicht zu verbauen
                                For YD = KopfUn - 1 To KopfOb + 1
                                    ' Sets bit 8 of PixelGesperrt over the blob's bounding box
                                    ' grown by one pixel on each side; Or keeps any other bits
                                    ' already set.
                                    For XD = KopfLinks - 1 To KopfRechts + 1
                                        PixelGesperrt(XD, YD) = PixelGesperrt(XD, YD) Or 8
                                    Next XD
                                Next YD

                                'punkt neu gefunden
                                MusterUnfertig = "f"

                            Else
                                'kein Treffer - daraus folgt:

                                If PunktZeileNr > 0 Then
                                    'Wenn wegen PunktZeileNr der Notenkopf vergrößert wird (d.h. er ist nicht 0), aber nicht getroffen wird,
                                    'erhöht sich zunächst von 0 auf 1, bzw. von 1 auf 2
                                    PunktZeileNr = PunktZeileNr + 1

                                    ' Terz retries are used up after the second box.
                                    If PunktZeileNr = 3 Then
                                        MusterUnfertig = "f"
                                    End If

                                Else
                                    ' Plain heads: "u" falls back to the smaller-y box, "o" ends
                                    ' the search.
                                    If MusterUnfertig = "o" Then
                                        MusterUnfertig = "f"
                                    End If
                                    If MusterUnfertig = "u" Then
                                        'Punkt links-oben, rechts-oben
                                        MusterUnfertig = "o"
                                    End If
                                End If
                            End If


                            ' Written on every pass, so after the loop these hold the dark count
                            ' of the last box tried and the last KopfGröße that was computed.
                            PunktArray(i, 3) = BereichSumme
                            PunktArray(i, 4) = KopfGröße

                        Else
                            ' No BildNotenPosY entry within 100 pixels, so this pattern is given
                            ' up.
                            MusterUnfertig = "f"
                        End If

                    Loop Until MusterUnfertig = "f"
			End Select
		Next i

        ' Average horizontal distance between each note's reference x (with the Sekunde shift from
        ' above) and its dot centre.
        For i = 1 To MusterGefundenMax
            If PunktArray(i, 1) > 0 Then
                NotePosx = MusterGefundenPosition(i, 1)
                If MusterGefundenName(i) = "SekundeVoll" Or MusterGefundenName(i) = "SekundeVollHo" Or MusterGefundenName(i) = "SekundeLeer" Or MusterGefundenName(i) = "SekundeLeerHo" Then
                    NotePosx = CInt(NotePosx + 0.6 * NotenLinienAbstandBild)
                End If
                SummeNotenAbstand = SummeNotenAbstand + Math.Abs(NotePosx - PunktArray(i, 1))
                AnzahlNotenAbstand = AnzahlNotenAbstand + 1
            End If
        Next
        ' Guarded against a zero count; CInt rounds the average to an integer and it replaces the
        ' sum.
        If AnzahlNotenAbstand > 0 Then
            SummeNotenAbstand = CInt(SummeNotenAbstand / AnzahlNotenAbstand)
        End If

        ' With five or fewer dots nothing is removed. Example: distances 20, 22, 21, 19, 20, 30
        ' average CInt(132/6) = 22, the limit is 27.5, so the dot at 30 has PunktArray(i,1)
        ' cleared while its y value stays.
        If AnzahlNotenAbstand > 5 Then
            For i = 1 To MusterGefundenMax
                If PunktArray(i, 1) > 0 Then
                    NotePosx = MusterGefundenPosition(i, 1)
                    If MusterGefundenName(i) = "SekundeVoll" Or MusterGefundenName(i) = "SekundeVollHo" Or MusterGefundenName(i) = "SekundeLeer" Or MusterGefundenName(i) = "SekundeLeerHo" Then
                        NotePosx = CInt(NotePosx + 0.6 * NotenLinienAbstandBild)
                    End If
                    If Math.Abs(NotePosx - PunktArray(i, 1)) > 1.25 * SummeNotenAbstand Then
                        PunktArray(i, 1) = 0
                    End If
                End If
            Next
        End If

    End Sub

	''' <summary>
	''' For each filled head pattern with a nonzero HalsArray(i,1), probes columns at offsets 3, 4
	''' and 5 on each side of that x. Each scan runs along y toward HalsArray(HalsAnfangSuchen(i),
	''' 2), starting FahneVergleichsRand pixels before HalsArray(i,4) in the scan direction. Regular
	''' dark runs per column are counted into FahneZalRechts or FahneZalLinks. The side with more
	''' runs wins, ties going right, and HalsArray(i,3) receives the result.
	''' </summary>
	Public Sub FahnenSuchen()

        Dim NotePosx, NotePosY As Integer
        Dim BildX, BildY As Integer
        Dim BildFarbeSchwarz As Boolean
        Dim BildFarbeAlt As Boolean
		Dim FahneHelp, i, j, y1, z As Integer
		Dim KopfUnten, KopfOben As Integer
		Dim FahneGefunden As Boolean
		Dim FarbwechselMin As Integer
		Dim FarbwechselMax As Integer
		Dim FahnenAbstaende As Integer
        Dim FahneMax As Integer
        Dim Abweichung As Integer
        Dim KopfStartFarbe As Integer
        Dim KopfStartAbstand As Integer
        Dim FahnenposY, FahnenwechselY As Integer
        Dim FahneZentrum, FahneKomplett As Boolean
        Dim FahneNachLinks As Boolean
		Dim FahneRechts, FahneLinks As Integer
		Dim FahneGröße As Integer
		Dim MaxAbweichung As Integer
		Dim MaxFahnenstufenAbweichung As Integer
		Dim FahneVergleichsRand As Integer
		Dim ZentrumAbstand As Integer
        Dim FahneAbstandMin As Integer
        Dim HalsAnfang, KopfEnde As Integer
        Dim FahnenAnzahlRechts, FahnenAnzahlLinks As Integer

		' Run limits in pixels: a dark run counts if it is 3..8 long
		' (FahneAbstandMin..MaxAbweichung), and later runs must stay within 2 of the first
		' (MaxFahnenstufenAbweichung). The light gap before a later run must be 1..5
		' (ZentrumAbstand..FahneMax).
		FahneAbstandMin = 3
        MaxAbweichung = 8
        MaxFahnenstufenAbweichung = 2
        ZentrumAbstand = 1
		
		FahneMax = 5
		' Probe columns start 3 pixels from HalsArray(i,1); FahneRechts sets three columns per
		' side, so the offsets are 3, 4 and 5.
		FahnenAbstaende = 3
		FahneVergleichsRand = 2
		
        ' The first counted run must start within 14 pixels of the scan start BildY.
        KopfStartAbstand = 12 + FahneVergleichsRand
		FahneRechts = 3
		
		For i = 1 To MusterGefundenMax
			Select Case MusterGefundenName(i)
                Case "NoteVoll", "TerzVoll", "SekundeVoll", "SekundeVollHo"
                    NotePosY = MusterGefundenPosition(i, 2)
                    KopfOben = HalsArray(i, 1)
                    KopfUnten = HalsArray(i, 2)
			' HalsArray(i,1) is the x origin of every probe column; a zero there skips the
			' pattern.
			If KopfOben > 0 Then
				' When HalsArray(i,2) is smaller than NotePosY, columns are walked toward larger y
				' from HalsArray(i,4) - 2; otherwise the Else branch walks toward smaller y from
				' HalsArray(i,4) + 2.
				If KopfUnten < NotePosY Then
					
					' Each probe column has its own counter, reset here; HalsAnfangSuchen gets the
					' same argument i for every column and only selects which HalsArray row
					' supplies the scan end.
					For FahneHelp = 0 To FahneRechts - 1
						FahneZentrum = False
						FahneZalRechts(FahneHelp) = 0
						BildX = KopfOben + FahnenAbstaende + FahneHelp
						HalsAnfang = HalsAnfangSuchen(i)
						BildY = HalsArray(i, 4) - FahneVergleichsRand
						FahnenwechselY = BildY
						KopfEnde = HalsArray(HalsAnfang, 2)
						' The starting colour is read at BildY itself, so the first iteration sees
						' no edge. A dark run already under way at the scan start is never
						' counted, since only a light-to-dark edge opens a run.
						If BildOhneLinien(BildX, BildY) <= SchwelleSchwarzWeiss Then
							BildFarbeSchwarz = True
						Else
							BildFarbeSchwarz = False
						End If
						
						' Outside a run (FahneZentrum False), a light-to-dark edge may open one;
						' inside a run, the next dark-to-light edge closes it and may count it.
						' FahnenwechselY holds the last edge handled, so the difference is the gap
						' when opening and the run length when closing. If KopfEnde is below BildY
						' the loop does not run and the count stays 0.
						For y1 = BildY To KopfEnde
							BildFarbeAlt = BildFarbeSchwarz
							If BildOhneLinien(BildX, y1) <= SchwelleSchwarzWeiss Then
								BildFarbeSchwarz = True
							End If
							If BildOhneLinien(BildX, y1) > SchwelleSchwarzWeiss Then
								BildFarbeSchwarz = False
							End If
							If Not FahneZentrum Then
								If BildFarbeSchwarz And Not BildFarbeAlt Then
									' Updated on every opening edge, but checked only for the
									' column's first counted run.
									KopfStartFarbe = y1
									'Wenn schon ein paar Punkte gefunden wurden, die aufzeigen, daß es in die Fähnchenrichtung geht:
									If FahneZalRechts(FahneHelp) > 0 Then
										If Math.Abs(y1 - FahnenwechselY) >= ZentrumAbstand And Math.Abs(y1 - FahnenwechselY) <= FahneMax Then
											FahneZentrum = True
                                        Else
                                            FahneZentrum = False
                                        End If
                                    Else
                                        FahneZentrum = True
                                    End If
									FahnenwechselY = y1
								End If
Else
                                'Auf Farbabweichungen reagieren, die passen, um die Anzahl der Fähnchen zu verifizieren
                                If Not BildFarbeSchwarz And BildFarbeAlt Then
									' A closing edge counts only for run lengths 3..8. The first
									' counted run must also have started within KopfStartAbstand
									' of BildY, and it sets Abweichung as the reference length.
									' Example from BildY 100: run 103..108 (length 5) counts with
									' Abweichung 5; a gap to 111 (3) reopens, and a close at 117
									' (length 6, within 2 of 5) raises the count to 2.
									If Math.Abs(y1 - FahnenwechselY) >= FahneAbstandMin And Math.Abs(y1 - FahnenwechselY) <= MaxAbweichung Then
										If FahneZalRechts(FahneHelp) = 0 Then
											If Math.Abs(BildY - KopfStartFarbe) <= KopfStartAbstand Then
                                                Abweichung = Math.Abs(y1 - FahnenwechselY)
                                                FahneZalRechts(FahneHelp) = FahneZalRechts(FahneHelp) + 1
                                            End If
                                        Else
                                            If Math.Abs(Math.Abs(y1 - FahnenwechselY) - Abweichung) <= MaxFahnenstufenAbweichung Then
                                                FahneZalRechts(FahneHelp) = FahneZalRechts(FahneHelp) + 1
                                            End If
                                        End If
                                    End If
                                    ' Every closing edge leaves the run, counted or not, and
                                    ' becomes the reference for the next gap.
                                    FahneZentrum = False
                                    FahnenwechselY = y1
                                End If
                            End If
						Next y1
					Next FahneHelp
					
					' FahnenAnzahlRechts is reset to 0 and passed together with the column count
					' FahneRechts; the comparison below then reads it as the right-hand flag
					' count.
					FahnenAnzahlRechts = 0
					FahnenBewertungRechts(FahnenAnzahlRechts, FahneRechts)
					
					For FahneHelp = 0 To FahneRechts - 1
						FahneZentrum = False
						FahneZalLinks(FahneHelp) = 0
						' Mirror of the right-hand probe: columns at HalsArray(i,1) - 3, - 4 and -
						' 5, with the same start, end and run rules, counted into FahneZalLinks.
						BildX = KopfOben - FahnenAbstaende - FahneHelp
						HalsAnfang = HalsAnfangSuchen(i)
						BildY = HalsArray(i, 4) - FahneVergleichsRand
						FahnenwechselY = BildY
						KopfEnde = HalsArray(HalsAnfang, 2)
						If BildOhneLinien(BildX, BildY) <= SchwelleSchwarzWeiss Then
							BildFarbeSchwarz = True
						Else
							BildFarbeSchwarz = False
						End If
						
						For y1 = BildY To KopfEnde
							BildFarbeAlt = BildFarbeSchwarz
							If BildOhneLinien(BildX, y1) <= SchwelleSchwarzWeiss Then
								BildFarbeSchwarz = True
							End If
							If BildOhneLinien(BildX, y1) > SchwelleSchwarzWeiss Then
								BildFarbeSchwarz = False
							End If
							If Not FahneZentrum Then
								If BildFarbeSchwarz And Not BildFarbeAlt Then
									KopfStartFarbe = y1
									If FahneZalLinks(FahneHelp) > 0 Then
										If Math.Abs(y1 - FahnenwechselY) >= ZentrumAbstand And Math.Abs(y1 - FahnenwechselY) <= FahneMax Then
											FahneZentrum = True
                                        Else
                                            FahneZentrum = False
                                        End If
                                    Else
                                        FahneZentrum = True
                                    End If
									FahnenwechselY = y1
								End If
Else
                                'Auf Farbabweichungen reagieren, die passen, um die Anzahl der Fähnchen zu verifizieren
                                If Not BildFarbeSchwarz And BildFarbeAlt Then
									If Math.Abs(y1 - FahnenwechselY) >= FahneAbstandMin And Math.Abs(y1 - FahnenwechselY) <= MaxAbweichung Then
										If FahneZalLinks(FahneHelp) = 0 Then
											If Math.Abs(BildY - KopfStartFarbe) <= KopfStartAbstand Then
                                                Abweichung = Math.Abs(y1 - FahnenwechselY)
                                                FahneZalLinks(FahneHelp) = FahneZalLinks(FahneHelp) + 1
                                            End If
                                        Else
                                            If Math.Abs(Math.Abs(y1 - FahnenwechselY) - Abweichung) <= MaxFahnenstufenAbweichung Then
                                                FahneZalLinks(FahneHelp) = FahneZalLinks(FahneHelp) + 1
                                            End If
                                        End If
                                    End If
                                    FahneZentrum = False
                                    FahnenwechselY = y1
                                End If
                            End If
						Next y1
					Next FahneHelp
					
					' Reset and passed like the right-hand count, then read as the left-hand flag
					' count.
					FahnenAnzahlLinks = 0
					FahnenBewertungLinks(FahnenAnzahlLinks, FahneRechts)
					
					' The left side is chosen only with strictly more runs; a tie, including 0
					' against 0, keeps the right-hand count.
					If FahnenAnzahlLinks > FahnenAnzahlRechts Then
                        FahneGröße = FahnenAnzahlLinks
                        FahneNachLinks = True
                    Else
						FahneGröße = FahnenAnzahlRechts
						FahneNachLinks = False
					End If
					
					' Counts 1, 2 and 3 become 8, 16 and 32, negated when the left side wins; a
					' count of 0 leaves HalsArray(i,3) as it was.
					If FahneGröße = 1 Then HalsArray(i, 3) = 8
					If FahneGröße = 2 Then HalsArray(i, 3) = 16
					If FahneGröße = 3 Then HalsArray(i, 3) = 32
					If FahneNachLinks Then HalsArray(i, 3) = -HalsArray(i, 3)
					
				Else
					
					' Same two-sided probe, but walking toward smaller y (Step -1) from
					' HalsArray(i,4) + 2; the column offsets and run limits match the branch
					' above.
					For FahneHelp = 0 To FahneRechts - 1
						FahneZentrum = False
						FahneZalRechts(FahneHelp) = 0
						BildX = KopfOben + FahnenAbstaende + FahneHelp
						HalsAnfang = HalsAnfangSuchen(i)
						BildY = HalsArray(i, 4) + FahneVergleichsRand
						FahnenwechselY = BildY
						KopfEnde = HalsArray(HalsAnfang, 2)
						If BildOhneLinien(BildX, BildY) <= SchwelleSchwarzWeiss Then
							BildFarbeSchwarz = True
						Else
							BildFarbeSchwarz = False
						End If
						
						' Lengths and gaps are still absolute differences, so the same limits
						' apply in this direction; if KopfEnde lies above BildY the loop does not
						' run.
						For y1 = BildY To KopfEnde Step -1
							BildFarbeAlt = BildFarbeSchwarz
							If BildOhneLinien(BildX, y1) <= SchwelleSchwarzWeiss Then
								BildFarbeSchwarz = True
							End If
							If BildOhneLinien(BildX, y1) > SchwelleSchwarzWeiss Then
								BildFarbeSchwarz = False
							End If
							If Not FahneZentrum Then
								If BildFarbeSchwarz And Not BildFarbeAlt Then
									KopfStartFarbe = y1
									If FahneZalRechts(FahneHelp) > 0 Then
										If Math.Abs(y1 - FahnenwechselY) >= ZentrumAbstand And Math.Abs(y1 - FahnenwechselY) <= FahneMax Then
											FahneZentrum = True
                                        Else
                                            FahneZentrum = False
                                        End If
                                    Else
                                        FahneZentrum = True
                                    End If
									FahnenwechselY = y1
								End If
Else
                                'Auf Farbabweichungen reagieren, die passen, um die Anzahl der Fähnchen zu verifizieren
                                If Not BildFarbeSchwarz And BildFarbeAlt Then
									If Math.Abs(y1 - FahnenwechselY) >= FahneAbstandMin And Math.Abs(y1 - FahnenwechselY) <= MaxAbweichung Then
										If FahneZalRechts(FahneHelp) = 0 Then
											If Math.Abs(BildY - KopfStartFarbe) <= KopfStartAbstand Then
                                                Abweichung = Math.Abs(y1 - FahnenwechselY)
                                                FahneZalRechts(FahneHelp) = FahneZalRechts(FahneHelp) + 1
                                            End If
                                        Else
                                            If Math.Abs(Math.Abs(y1 - FahnenwechselY) - Abweichung) <= MaxFahnenstufenAbweichung Then
                                                FahneZalRechts(FahneHelp) = FahneZalRechts(FahneHelp) + 1
                                            End If
                                        End If
                                    End If
                                    FahneZentrum = False
                                    FahnenwechselY = y1
                                End If
                            End If
						Next y1
					Next FahneHelp
					
					FahnenAnzahlRechts = 0
					FahnenBewertungRechts(FahnenAnzahlRechts, FahneRechts)
					
					' Left-hand columns for the smaller-y scan, counted into FahneZalLinks.
					For FahneHelp = 0 To FahneRechts - 1
						FahneZentrum = False
						FahneZalLinks(FahneHelp) = 0
						BildX = KopfOben - FahnenAbstaende - FahneHelp
						HalsAnfang = HalsAnfangSuchen(i)
						BildY = HalsArray(i, 4) + FahneVergleichsRand
						FahnenwechselY = BildY
						KopfEnde = HalsArray(HalsAnfang, 2)
						If BildOhneLinien(BildX, BildY) <= SchwelleSchwarzWeiss Then
							BildFarbeSchwarz = True
						Else
							BildFarbeSchwarz = False
						End If
						
						For y1 = BildY To KopfEnde Step -1
							BildFarbeAlt = BildFarbeSchwarz
							If BildOhneLinien(BildX, y1) <= SchwelleSchwarzWeiss Then
								BildFarbeSchwarz = True
							End If
							If BildOhneLinien(BildX, y1) > SchwelleSchwarzWeiss Then
								BildFarbeSchwarz = False
							End If
							If Not FahneZentrum Then
								If BildFarbeSchwarz And Not BildFarbeAlt Then
									KopfStartFarbe = y1
									If FahneZalLinks(FahneHelp) > 0 Then
										If Math.Abs(y1 - FahnenwechselY) >= ZentrumAbstand And Math.Abs(y1 - FahnenwechselY) <= FahneMax Then
											FahneZentrum = True
                                        Else
                                            FahneZentrum = False
                                        End If
                                    Else
                                        FahneZentrum = True
                                    End If
									FahnenwechselY = y1
								End If
Else
                                'Auf Farbabweichungen reagieren, die passen, um die Anzahl der Fähnchen zu verifizieren
                                If Not BildFarbeSchwarz And BildFarbeAlt Then
									If Math.Abs(y1 - FahnenwechselY) >= FahneAbstandMin And Math.Abs(y1 - FahnenwechselY) <= MaxAbweichung Then
										If FahneZalLinks(FahneHelp) = 0 Then
											If Math.Abs(BildY - KopfStartFarbe) <= KopfStartAbstand Then
                                                Abweichung = Math.Abs(y1 - FahnenwechselY)
                                                FahneZalLinks(FahneHelp) = FahneZalLinks(FahneHelp) + 1
                                            End If
                                        Else
                                            If Math.Abs(Math.Abs(y1 - FahnenwechselY) - Abweichung) <= MaxFahnenstufenAbweichung Then
                                                FahneZalLinks(FahneHelp) = FahneZalLinks(FahneHelp) + 1
                                            End If
                                        End If
                                    End If
                                    FahneZentrum = False
                                    FahnenwechselY = y1
                                End If
                            End If
						Next y1
					Next FahneHelp
					
					FahnenAnzahlLinks = 0
					FahnenBewertungLinks(FahnenAnzahlLinks, FahneRechts)
					
					' Same choice as above: the left side wins only with strictly more runs.
					If FahnenAnzahlLinks > FahnenAnzahlRechts Then
                        FahneGröße = FahnenAnzahlLinks
                        FahneNachLinks = True
                    Else
						FahneGröße = FahnenAnzahlRechts
						FahneNachLinks = False
					End If
					
					' Same encoding as above: 8, 16 or 32, negative for the left side.
					If FahneGröße = 1 Then HalsArray(i, 3) = 8
					If FahneGröße = 2 Then HalsArray(i, 3) = 16
					If FahneGröße = 3 Then HalsArray(i, 3) = 32
					If FahneNachLinks Then HalsArray(i, 3) = -HalsArray(i, 3)
					
				End If
			End If
            End Select
		Next i
		
	End Sub
End Module
