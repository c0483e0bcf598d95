' Draws the graphic part of one printed page through the Graphics of the PrintPageEventArgs, in
' passes whose order sets what lies on top. First it prints the reference line, picture field and
' text (in "ja" two-voice mode only when ZitherStimme is 2, with a dashed label for the second
' voice), then walks consecutive BlattDaten entries to draw connecting lines, end lines,
' repetition lines and part lines. A second pass paints backgrounds over dots, pauses, signs and
' labels so the lines vanish beneath them. A third pass writes texts, dynamics, pauses, part
' numbers, bows, triplets and chord labels, and a last pass draws note heads, fermatas,
' second-voice notes and bar numbers. Each position comes from module-level arrays indexed
' pBlattDatenMin to pBlattDatenMax and is moved onto the page by subtracting OffsetBlatt2 and the
' print-area origin and adding GrafikNotenStart, per-note shifts and yOffsetStimme2.
Option Strict Off
Option Explicit On
Partial Module ZitherBlatt
	
	'
	'Zusatz Grafik
	'
    Private Sub GrafikDrucken(ByVal e As System.Drawing.Printing.PrintPageEventArgs)
		
		' Passed to FalscherUmschaltAkkordMarkieren for each chord slot and then read to choose
		' the label colour in colour printing.
		Dim FalscherUmschaltAkkord As Boolean
		' When True, chord and note fields are filled with the pastel colours below instead of
		' white; it is set to False further down before any fill.
		Dim FeldFarbeInvertieren As Boolean
		' When True, the field behind repetition signs uses Schreibfarbe2 instead of white; set to
		' False before use.
		Dim WiederholZeichenFarbInvertieren As Boolean
		' b is the note index of every loop; Pausen counts the pause symbols already written for
		' one note.
		Dim b, Pausen As Integer
		Dim Punkt2Breit, Punkt1Breit, Punkt2Hoch As Integer
		Dim Punkt1Hoch As Single
		Dim xLinie, yLinie As Single
		Dim xLinie2, yLinie2 As Single
		Dim xLinIEreferenz As Single
		Dim xLinie1, yLinie1, xLinie4, yLinie4, Radius, yOffset As Single
		Dim xFeld, yFeld, FeldBreite, FeldHöhe As Single
		Dim PunktRadiusX, PunktRadiusY, PunktVersatzX, PunktVersatzY As Single
		Dim NotenWert, BlattDatenZeichen, x As Integer
		Dim Notenlänge, Fehlerflagge, Notenkopf As Short
		Dim zLänge, zDicke As Single
		Dim zZeichenzuNotenLinien As Single
		Dim zBindeBogenWinkel As Short
		Dim zPausenlängeSternchen, zBindeBogenversatz, zBindeBogenZeihenzuNotenlinienX, zAbstandText, zAbstandZeichen, zWiederholFeldLänge, zPausenpunktabstand As Single
		Dim AkkordBogenVersatzX As Single
		Dim Länge As Single
		Dim Dicke As Single
		Dim Winkel As Short
		Dim Versatz As Single
		Dim LängePfeil As Single
		Dim DickePfeil As Single
		Dim FarbeColor As System.Drawing.Color
		Dim HalsLänge As Single
		Dim Variante As String = ""
		Dim SchlussLinienFaktor As Single
		Dim TakterhöhenVerstärkungY As Single
		Dim TaktNummerVerschiebungY As Single
		Dim bBereich2 As Boolean
		Dim Winkelneu As Short
		Dim PauseVerschiebungY As Single
		Dim BindebogenTextFracto As Single
		'NEU
		Dim TriolenTextGrösse As Single
		Dim TriolenKreisX As Single
		Dim TriolenKreisY As Single
		Dim TriolenTextX As Single
		Dim TriolenTextY As Single
		Dim EckeX As Single
		Dim EckeY As Single
		Dim TriolenAnfangsverschiebung As Single
		Dim TriolenVerschiebung As Single
		Dim KreisAnfangsradius As Single
		Dim Kreisdurchmesser As Single
		Dim KreisRadius As Single

		Dim TaktNummerHäufigkeit As Integer
		Dim WiederholungsZeichenVerbreitung As Single
		Dim HintergrundfarbeWeiss As Boolean
		Dim HintergrundfarbeMarkierungAnrechsSchwarz As Boolean
		Dim HintergrundfarbeMarkierungAnrechsDunkelblau As Boolean
		Dim HintergrundfarbeMarkierungUnterschiedlich As Boolean

		Dim FarbePlus1 As System.Drawing.Color
		Dim FarbePlus2 As System.Drawing.Color
		Dim FarbeStimme As System.Drawing.Color
		Dim Steigung, Versatz1 As Single
		Dim z, ZeilenXVer As Integer
		Dim FarbeMarkierungsfarbeUmrandung, FarbeHintergrundSchwarzWeiss As System.Drawing.Color


		Dim PfeilLänge, PfeilBreite As Single
		Dim PfeilSchrägeLänge, PfeilSchrägeBreit As Single
		Dim xLinie3, yLinie3 As Single

		Dim Vertikal As Integer
		Dim Zeile As Integer
		Dim yOffsetZähler As Integer
		Dim MischfarbenZaehler As Short
		Dim Nennerdurchmesser As Single
		Dim NennerÜberschneidung As Single
		Dim NennerLängeX, NennerLängeY, Nennerdistanz As Single
		Dim Senkrecht As Single
		Dim BindeBogenKorr, BindebogenTextGrösse As Single
		Dim zz As Integer

        ' Pen1 and the two brushes are reused for every drawing step, so each branch sets width,
        ' colour and dash style before it draws; all three are disposed at the end.
        Dim Pen1 As New System.Drawing.Pen(System.Drawing.Color.Black, 0.2)
        Dim SolidBrush1 As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
        Dim SolidBrush2 As New System.Drawing.SolidBrush(System.Drawing.Color.DarkRed)

		'Farbe für Zweitstimme Schwarz/Weiss
		FarbeStimme = System.Drawing.Color.FromArgb(80, 80, 80)
		'Farbe für Noten beider Stimmen Schwarz/Weiss
		FarbeHintergrundSchwarzWeiss = System.Drawing.Color.FromArgb(60, 60, 60)

		' Runs before the fonts are built, since the sizes of the bow, repetition and triplet
		' fonts below are taken from the SchriftGrösse values.
		Call SchriftgrösseBerechnen()
		Dim BindeBogenFont1 As New System.Drawing.Font("Arial", CSng(SchriftGrösseBindebogen))
		Dim BindeBogenFont2 As New System.Drawing.Font("Arial", CSng(SchriftGrösseBindebogen), System.Drawing.FontStyle.Bold)

		Dim WiederholZeichenFont As New System.Drawing.Font("Arial", CSng(SchriftGrösseWiederholZeichen), System.Drawing.FontStyle.Bold)
		Dim StimmeFont As New System.Drawing.Font("Arial", 12)
		'NEU
		Dim TriolenFont As New System.Drawing.Font("Arial Narrow", CSng(SchriftGrösseTriole), System.Drawing.FontStyle.Bold)
		' Triplet geometry, all derived from one font size. With SchriftGrösseTriole 10 and
		' TrioleSchriftEinheit 0.35: text height 3.15, box width 1.4, digit offsets 1.1 and 4.05,
		' box offsets 0.6 and 3.35, so the white box starts 0.6 left and 3.35 above the note and
		' the "3" is drawn 1.1 left and 4.05 above it.
		TriolenTextGrösse = CSng(SchriftGrösseTriole * TrioleSchriftEinheit * 0.9)
		Dim TrioleKreisgrösse As Single = CSng(SchriftGrösseTriole * TrioleSchriftEinheit * 0.4)
		Dim TrioleKreisgrösse1 As Single = CSng(TrioleKreisgrösse - 0.3)
		Dim TrioleTextgrösse1 As Single = CSng(TriolenTextGrösse + 0.9)
		Dim TrioleKreisgrösse2 As Single = CSng(TrioleKreisgrösse1 - 0.5)
		Dim TrioleTextgrösse2 As Single = CSng(TrioleTextgrösse1 - 0.7)
		' These three pastel colours are only used while one of the invert flags is True.
		Dim Schreibfarbe As System.Drawing.Color  'Füllfarbe der Akkordfelder
		Dim SchreibfarbeÜberschneidung As System.Drawing.Color
		Dim Schreibfarbe2 As System.Drawing.Color

		FeldFarbeInvertieren = False 'Initialisierung zum Wechseln der Hintergrundfarbe der Akkord- und Notenfelder
		WiederholZeichenFarbInvertieren = False 'Initialisierung zum Wechseln der Hintergundfarbe bei Wiederholungszeichen

		Schreibfarbe = System.Drawing.Color.LightGreen
		SchreibfarbeÜberschneidung = System.Drawing.Color.LightPink
		Schreibfarbe2 = System.Drawing.Color.LightBlue

		' The knockout ellipse behind each note head is one unit wider than high and offset so
		' that it reaches further right than left. With ZNotenRadiusFreikreis 1.5 the radii are
		' 2.5 and 1.5, the offsets 1.9 and 1.1, so the ellipse spans x-1.9 to x+3.1 and y-1.1 to
		' y+1.9.
		PunktRadiusX = ZNotenRadiusFreikreis + 1
		PunktRadiusY = ZNotenRadiusFreikreis
		PunktVersatzX = PunktRadiusY + 0.4
		PunktVersatzY = PunktRadiusY - 0.4

		x = 1


		' zDicke is added to every line y-coordinate, so all connecting and special lines sit 0.2
		' lower than the raw note positions.
		zLänge = 2.8
		zDicke = 0.2

		'Abstand zwischen der x-Achse und den Zeichen
		zZeichenzuNotenLinien = 0

		'Bindebogen-Bogenteil Reihe 5,6, 8 und 9
		zPausenlängeSternchen = 2.5
		' The bow angle and offset are handed to ZeichenDatenBerechnen below before any sign is
		' drawn.
		zBindeBogenWinkel = 90
		zBindeBogenversatz = 5.5

		'Abstand zwischen der x-Achse und den Zeichen
		zBindeBogenZeihenzuNotenlinienX = 0.8

		'Abstand zwischen den Levels Text
		zAbstandText = 2.5
		' zPausenlängeSternchen is the step between consecutive pause symbols and also sizes the
		' white field behind them.
		zAbstandZeichen = 2.5

		'Breite des Feldes hinter den Wiederholungszeichen
		zWiederholFeldLänge = 3.5

		'Abstand zwischen den Punkten bei Pausen
		zPausenpunktabstand = 0.2

		' How far bar numbers are raised above the note, shrinking with smaller chord font sizes:
		' size 11 gives 5, size 8 gives 5 - 3 * 0.2 = 4.4.
		TakterhöhenVerstärkungY = CSng(5 - (11 - SchriftGrösseAkkord) * 0.2)

		TaktNummerVerschiebungY = 2

		'Faktor Länge Schlusslinien
		SchlussLinienFaktor = 2.5

		' Shifts chord bow symbols 0.3 to the left of their under-sign position.
		AkkordBogenVersatzX = -0.3

		' Called once per page, before the drawing loops.
		Call ZeichenDatenBerechnen(zBindeBogenWinkel, 1)

		' In "ja" mode the page header parts are printed only on the pass for the second voice,
		' together with a dashed separator and the second voice's name; in every other mode
		' (including "zwei") they are printed once here.
		If ZitherBeideStimmen = "ja" Then
			If ZitherStimme = 2 Then
				Call ReferenzLinieDrucken(e)
				'NEU Text 2te Stimme drucken
				Call BildFeldDrucken(e)
				If DruckenFarbig Then
					Pen1.Color = System.Drawing.Color.DarkRed
					SolidBrush2.Color = System.Drawing.Color.DarkRed
				Else
                    Pen1.Color = System.Drawing.Color.Black
					SolidBrush2.Color = System.Drawing.Color.Black
				End If
				'' NEU Bezeichne die 2-te Stimme
                xFeld = ZBLinkerRand + 6
                ' The label sits 6 units right of the left margin and 6 units above the top of the
                ' second voice's notes, counted from the note start shifted by yOffsetStimme2.
                yFeld = GrafikNotenStart - DruckBereichsAnfangY + yOffsetStimme2 + GrafikObenMax - ZBNotenHöhe2 - 6
                ' A 12-on, 4-off dash only takes effect once DashStyle is switched to Custom on
                ' the next line; the line loop later resets the style to Solid.
                Pen1.DashPattern = New Single() {12, _
                                                 4}
                Pen1.DashStyle = Drawing2D.DashStyle.Custom
				e.Graphics.DrawLine(Pen1, xFeld, yFeld - 1, xFeld + GrafikRechtsMax - 20, yFeld - 1)
                e.Graphics.DrawString(StimmeBezeichnung2, StimmeFont, SolidBrush2, xFeld, yFeld)
				' Text is printed for voice 1 and voice 2 by temporarily changing the module-level
				' TextStimme, and the saved value is restored afterwards so later code sees it
				' unchanged.
				TextStimmeSave = TextStimme
				TextStimme = 1
				Call TextDrucken(e)
				TextStimme = 2
				Call TextDrucken(e)
				TextStimme = TextStimmeSave

			End If
		Else
			Call ReferenzLinieDrucken(e)
			Call BildFeldDrucken(e)
			Call TextDrucken(e)
		End If

		'Grafik drucken  Blattdatenlinienwahl
		For b = pBlattDatenMin + 1 To pBlattDatenMax
			' Connecting-line loop: each pass draws the segment from note b-1 to note b, which is
			' why it starts at pBlattDatenMin + 1. The pen comes from the line kind of the earlier
			' note: kinds -6, -5 and -1 are drawn white, 0, 2 and 5 in the note's line colour, 3
			' and 6 thin in the sign colour, 4 slightly thicker. Any other kind keeps width and
			' colour from the previous pass.
			Select Case BlattDatenLinienWahl(b - 1)
				Case -6 To -5, -1
					Pen1.Width = ZitherLinienBreite
					Pen1.Color = Color.White
				Case 0, 5
					Pen1.Width = ZitherLinienBreite
					If DruckenFarbig Then
						Pen1.Color = BlattDatenLinienFarbe(b)
					Else
                        Pen1.Color = System.Drawing.Color.Black
					End If
				Case 2
					Pen1.Width = ZitherLinienBreite
					If DruckenFarbig Then
						Pen1.Color = BlattDatenLinienFarbe(b)
					Else
                        Pen1.Color = System.Drawing.Color.Black
					End If
				Case 3, 6
					Pen1.Width = 0.6
					If DruckenFarbig Then
						Pen1.Color = ZitherZeichenFarbe
					Else
                        Pen1.Color = System.Drawing.Color.Black
					End If
				Case 4
					Pen1.Width = ZitherLinienBreite + 0.3
					If DruckenFarbig Then
						Pen1.Color = BlattDatenLinienFarbe(b)
					Else
                        Pen1.Color = System.Drawing.Color.Black
					End If

			End Select

            ' Resets any custom dash left from the second-voice or special lines of the previous
            ' pass.
            Pen1.DashStyle = Drawing2D.DashStyle.Solid

			' Page coordinates: x minus OffsetBlatt2 and the print-area origin, y plus
			' GrafikNotenStart, zDicke, the note's own shift and yOffsetStimme2. For example data
			' x 120 with offset 0 and origin 10 lands at 110.
			xLinie1 = BlattDaten(b - 1, 5) - OffsetBlatt2 - DruckBereichsAnfangX
			yLinie1 = BlattDaten(b - 1, 6) + GrafikNotenStart + zDicke - DruckBereichsAnfangY + BlattDatenVerschiebungY(b - 1) + yOffsetStimme2
			xLinie4 = BlattDatenEckeX(b)
			yLinie4 = BlattDatenEckeY(b)
			xLinie2 = BlattDaten(b, 5) - OffsetBlatt2 - DruckBereichsAnfangX
			yLinie2 = BlattDaten(b, 6) + GrafikNotenStart + zDicke - DruckBereichsAnfangY + BlattDatenVerschiebungY(b) + yOffsetStimme2

			' A positive corner y means the segment bends: two lines are drawn through the corner
			' point. The corner gets no per-note shift, only the common offsets.
			If yLinie4 > 0 Then
				xLinie4 = xLinie4 - OffsetBlatt2 - DruckBereichsAnfangX
				yLinie4 = yLinie4 + GrafikNotenStart + zDicke - DruckBereichsAnfangY + yOffsetStimme2
				e.Graphics.DrawLine(Pen1, xLinie1, yLinie1, xLinie4, yLinie4)
				e.Graphics.DrawLine(Pen1, xLinie4, yLinie4, xLinie2, yLinie2)
			Else
				e.Graphics.DrawLine(Pen1, xLinie1, yLinie1, xLinie2, yLinie2)
			End If


			'Zeichnen der Stimme 2
			If ZitherBeideStimmen = "zwei" Then
				'Stimmeninformation zurücksetzen
				If DruckenFarbig Then
                    ' In "zwei" mode a dashed grey or second-voice-coloured link joins each main
                    ' note to its second-voice note on the same height, given by column 8 of
                    ' BlattDaten when positive.
                    Pen1.Color = FarbeZweiteStimme
				Else
                    Pen1.Color = FarbeStimme
				End If
				Pen1.Width = 0.2
                Pen1.DashPattern = New Single() {8, _
                                                 4}
                Pen1.DashStyle = Drawing2D.DashStyle.Custom

				EckeX = BlattDaten(b - 1, 8)
				If EckeX > 0 Then
					e.Graphics.DrawLine(Pen1, EckeX - OffsetBlatt2 - DruckBereichsAnfangX, yLinie1, xLinie1, yLinie1)
				End If

				' The loop only looks at b-1 for these links, so the last note's link is drawn
				' separately on the final pass.
				If b = pBlattDatenMax Then
					EckeX = BlattDaten(b, 8)
					If EckeX > 0 Then
						e.Graphics.DrawLine(Pen1, EckeX - OffsetBlatt2 - DruckBereichsAnfangX, yLinie2, xLinie2, yLinie2)
					End If
				End If

				' Up to four extra second-voice notes hang below the note, the zz-th one zz *
				' ZNotenHöhe lower, each linked back to the main note; their x uses xOffset
				' instead of the sheet and print-area offsets.
				If BlattDatenZweitStimmNoten(b - 1, 1) > 0 Then
                    For zz = 1 To 4
						EckeX = BlattDatenZweitStimmNotenX(b - 1, zz)
						If EckeX > 0 Then
							e.Graphics.DrawLine(Pen1, EckeX + xOffset, yLinie1 + (zz * ZNotenHöhe), xLinie1, yLinie1)
						End If
                    Next zz
                End If
            End If


			' Routes each note to one kind of special line: -6 and 6 jump to the part-line block,
			' -5 and 5 leave the Select and fall into the repetition-line block, 4 draws an end
			' line, and every other kind skips all three blocks.
			Select Case BlattDatenLinienWahl(b)

				Case -6
					' Anfang Null-Taktlinien
					GoTo EndSelect

				Case -5
					Exit Select

				Case 5
					Exit Select

				Case 6
					GoTo EndSelect

				Case 4
					' End lines are dashed 3-on, 1-off when ZitherSchlussLinienArt is 1 and solid
					' otherwise.
					Pen1.Width = ZitherLinienBreite + 0.3 'Schlusslinienstärke
					If ZitherSchlussLinienArt = 1 Then 'Schlusslinie1
                        Pen1.DashPattern = New Single() {3, _
                                                         1}
                        Pen1.DashStyle = Drawing2D.DashStyle.Custom
					Else 'Schlusslinie 0 = Volllinie
                        Pen1.DashStyle = Drawing2D.DashStyle.Solid
					End If
					If DruckenFarbig Then
						Pen1.Color = ZitherZeichenFarbe
					Else
                        Pen1.Color = System.Drawing.Color.Black
					End If
					' The two ends are other notes, found through BlattDatenSchlussPointer. These
					' coordinates stay in data units; the print offsets are applied inside the
					' DrawLine calls.
					xLinie1 = BlattDaten(BlattDatenSchlussPointer(b, 1), 5)
					yLinie1 = BlattDaten(BlattDatenSchlussPointer(b, 1), 6) + BlattDatenVerschiebungY(BlattDatenSchlussPointer(b, 1)) + yOffsetStimme2
					xLinie2 = BlattDaten(BlattDatenSchlussPointer(b, 2), 5)
					yLinie2 = BlattDaten(BlattDatenSchlussPointer(b, 2), 6) + BlattDatenVerschiebungY(BlattDatenSchlussPointer(b, 2)) + yOffsetStimme2

					'Abstand der Notenzeilen
					If Bereich2AnfangSaite(InstrumentNummer) > 0 Then
						HalsLänge = SaitenAbstand2
					Else
						HalsLänge = SaitenAbstand1
					End If
					bBereich2 = False
					' Shape choice: ends less than 35 apart vertically and less than 1 apart
					' horizontally get a bent line with knee at 1.5 spacings; ends 35 or more
					' apart vertically but closer horizontally than 1.5 spacings get a knee at 2.5
					' spacings. All others get a straight line. Example: spacing 4, dy 60, dx 5 is
					' under 6, so the knee lies 10 to the right at mid-height.
					If System.Math.Abs(yLinie2 - yLinie1) < 35 Then 'Schrägstand
						If System.Math.Abs(xLinie2 - xLinie1) < 1 Then        'senkrecht
							SchlussLinienFaktor = 1.5
							bBereich2 = True
						End If

					Else
						If System.Math.Abs(xLinie2 - xLinie1) < 1.5 * HalsLänge Then        'senkrecht
							SchlussLinienFaktor = 2.5
							bBereich2 = True
						End If
					End If

					If bBereich2 Then
						yLinie4 = yLinie1 + CSng((yLinie2 - yLinie1) / 2)
						xLinie3 = xLinie1 + SchlussLinienFaktor * HalsLänge
						' SchlussLinieSenkrecht receives the ends and the proposed knee; when
						' Variante comes back as "l" the knee is mirrored to the left side.
						Call SchlussLinieSenkrecht(yLinie1, yLinie2, yOffsetStimme2, xLinie1, xLinie3, Variante)
						If Variante = "l" Then 'nach links
							xLinie3 = xLinie1 - SchlussLinienFaktor * HalsLänge
						End If

                        e.Graphics.DrawLine(Pen1, xLinie1 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie1 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie3 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie4 + GrafikNotenStart + zDicke - DruckBereichsAnfangY)
                        e.Graphics.DrawLine(Pen1, xLinie3 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie4 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie2 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie2 + GrafikNotenStart + zDicke - DruckBereichsAnfangY)
					Else
                        e.Graphics.DrawLine(Pen1, xLinie1 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie1 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie2 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie2 + GrafikNotenStart + zDicke - DruckBereichsAnfangY)
                    End If

                    ' After an end line the repetition and part blocks are skipped for this note.
                    GoTo Schnittstelle12

                Case Else
                    GoTo Schnittstelle12 ' Keine Schlusslinien

            End Select

            'Wiederholung
            If ZitherWiederholLinieAktiv = 1 Then
                ' Repetition lines, drawn only when the option equals 1, use a 12-on, 4-off dash
                ' and the same straight-or-bent rule as end lines, with ends taken from
                ' BlattDatenWiederholPointer.
                Pen1.Width = ZitherLinienBreite 'Schlusslinienstärke
                Pen1.DashPattern = New Single() {12, _
                                                 4}
                Pen1.DashStyle = Drawing2D.DashStyle.Custom
                If DruckenFarbig Then
                    Pen1.Color = ZitherWiederholLinienFarbe
                Else
                    Pen1.Color = System.Drawing.Color.Black
                End If


                xLinie1 = BlattDaten(BlattDatenWiederholPointer(b, 1), 5)
                yLinie1 = BlattDaten(BlattDatenWiederholPointer(b, 1), 6) + BlattDatenVerschiebungY(BlattDatenWiederholPointer(b, 1)) + yOffsetStimme2
                xLinie2 = BlattDaten(BlattDatenWiederholPointer(b, 2), 5)
                yLinie2 = BlattDaten(BlattDatenWiederholPointer(b, 2), 6) + BlattDatenVerschiebungY(BlattDatenWiederholPointer(b, 2)) + yOffsetStimme2

                'Abstand der Notenzeilen
                If Bereich2AnfangSaite(InstrumentNummer) > 0 Then
                    HalsLänge = SaitenAbstand2
                Else
                    HalsLänge = SaitenAbstand1
                End If
                bBereich2 = False
                If System.Math.Abs(yLinie2 - yLinie1) < 35 Then 'Schrägstand
                    If System.Math.Abs(xLinie2 - xLinie1) < 1 Then        'senkrecht
                        SchlussLinienFaktor = 1.5
                        bBereich2 = True
                    End If
                Else
                    If System.Math.Abs(xLinie2 - xLinie1) < 1.5 * HalsLänge Then        'senkrecht
                        SchlussLinienFaktor = 2.5
                        bBereich2 = True
                    End If
                End If


                If bBereich2 Then
                    yLinie4 = yLinie1 + CSng((yLinie2 - yLinie1) / 2)
                    xLinie3 = xLinie1 + SchlussLinienFaktor * HalsLänge
                    Call SchlussLinieSenkrecht(yLinie1, yLinie2, yOffsetStimme2, xLinie1, xLinie3, Variante)
                    If Variante = "l" Then 'nach links
                        xLinie3 = xLinie1 - SchlussLinienFaktor * HalsLänge
                    End If

                    e.Graphics.DrawLine(Pen1, xLinie1 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie1 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie3 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie4 + GrafikNotenStart + zDicke - DruckBereichsAnfangY)
                    e.Graphics.DrawLine(Pen1, xLinie3 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie4 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie2 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie2 + GrafikNotenStart + zDicke - DruckBereichsAnfangY)
                    ' Arrows run from the second end back to the first: on a bent path one arrow
                    ' on the leg from end 2 to the knee ("h") and one on the leg from the knee to
                    ' end 1 ("v"). Each PfeileBerechnen is followed by PfeileDrucken with the same
                    ' flag.
                    If PfeileEin = 1 Then
                        PfeileBerechnen(xLinie2 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie2 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie3 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie4 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, "h", "d")
                        PfeileDrucken(e, Pen1, "h")
                        PfeileBerechnen(xLinie3 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie4 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie1 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie1 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, "v", "d")
                        PfeileDrucken(e, Pen1, "v")
                    End If
                Else
                    e.Graphics.DrawLine(Pen1, xLinie1 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie1 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie2 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie2 + GrafikNotenStart + zDicke - DruckBereichsAnfangY)
                    If PfeileEin = 1 Then
                        ' On a straight repetition line a single "vh" arrow is computed from end 2
                        ' towards end 1.
                        PfeileBerechnen(xLinie2 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie2 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie1 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie1 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, "vh", "d")
                        PfeileDrucken(e, Pen1, "vh")
                    End If
                End If
            End If
            ' Jumps past the part-line block, so a note gets either a repetition line or a part
            ' line, never both.
            GoTo Schnittstelle12
' Part-line block, reached only from kinds -6 and 6.
EndSelect:

            'Teile
            If ZitherTeilLinieAktiv > 0 Then
                ' Part lines use an 8-on, 3-off dash and the same shape rule, with ends from
                ' BlattDatenTeileNummerPointer.
                Pen1.Width = ZitherLinienBreite 'Schlusslinienstärke
                Pen1.DashPattern = New Single() {8, _
                                                 3}
                Pen1.DashStyle = Drawing2D.DashStyle.Custom
                If DruckenFarbig Then
                    Pen1.Color = ZitherTeilLinienFarbe
                Else
                    Pen1.Color = System.Drawing.Color.Black
                End If


                xLinie1 = BlattDaten(BlattDatenTeileNummerPointer(b, 1), 5)
                yLinie1 = BlattDaten(BlattDatenTeileNummerPointer(b, 1), 6) + BlattDatenVerschiebungY(BlattDatenTeileNummerPointer(b, 1)) + yOffsetStimme2
                xLinie2 = BlattDaten(BlattDatenTeileNummerPointer(b, 2), 5)
                yLinie2 = BlattDaten(BlattDatenTeileNummerPointer(b, 2), 6) + BlattDatenVerschiebungY(BlattDatenTeileNummerPointer(b, 2)) + yOffsetStimme2

                'Abstand der Notenzeilen
                If Bereich2AnfangSaite(InstrumentNummer) > 0 Then
                    HalsLänge = SaitenAbstand2
                Else
                    HalsLänge = SaitenAbstand1
                End If
                bBereich2 = False
                If System.Math.Abs(yLinie2 - yLinie1) < 35 Then 'Schrägstand
                    If System.Math.Abs(xLinie2 - xLinie1) < 1 Then        'senkrecht
                        SchlussLinienFaktor = 1.5
                        bBereich2 = True
                    End If
                Else
                    If System.Math.Abs(xLinie2 - xLinie1) < 1.5 * HalsLänge Then        'senkrecht
                        SchlussLinienFaktor = 2.5
                        bBereich2 = True
                    End If
                End If

                If bBereich2 Then
                    yLinie4 = yLinie1 + CSng((yLinie2 - yLinie1) / 2)
                    xLinie3 = xLinie1 + SchlussLinienFaktor * HalsLänge
                    Call SchlussLinieSenkrecht(yLinie1, yLinie2, yOffsetStimme2, xLinie1, xLinie3, Variante)
                    If Variante = "l" Then 'nach links
                        xLinie3 = xLinie1 - SchlussLinienFaktor * HalsLänge
                    End If

                    e.Graphics.DrawLine(Pen1, xLinie1 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie1 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie3 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie4 + GrafikNotenStart + zDicke - DruckBereichsAnfangY)
                    e.Graphics.DrawLine(Pen1, xLinie3 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie4 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie2 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie2 + GrafikNotenStart + zDicke - DruckBereichsAnfangY)
                    If PfeileEin = 1 Then
                        ' Arrow direction depends on the part number colour: black points from end
                        ' 2 back to end 1, any other colour from end 1 towards end 2. Color
                        ' equality also compares the known-colour name, so a black built with
                        ' FromArgb does not count as black here.
                        If BlattDatenTeileNummerFarbe(b) = System.Drawing.Color.Black Then
                            PfeileBerechnen(xLinie2 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie2 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie3 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie4 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, "h", "d")
                            PfeileDrucken(e, Pen1, "h")
                            PfeileBerechnen(xLinie3 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie4 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie1 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie1 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, "v", "d")
                            PfeileDrucken(e, Pen1, "v")
                        Else
                            PfeileBerechnen(xLinie1 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie1 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie3 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie4 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, "h", "d")
                            PfeileDrucken(e, Pen1, "h")
                            PfeileBerechnen(xLinie3 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie4 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie2 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie2 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, "v", "d")
                            PfeileDrucken(e, Pen1, "v")
                        End If
                    End If
                Else
                    e.Graphics.DrawLine(Pen1, xLinie1 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie1 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie2 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie2 + GrafikNotenStart + zDicke - DruckBereichsAnfangY)
                    If PfeileEin = 1 Then
                        If BlattDatenTeileNummerFarbe(b) = System.Drawing.Color.Black Then
                            PfeileBerechnen(xLinie2 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie2 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie1 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie1 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, "vh", "d")
                            PfeileDrucken(e, Pen1, "vh")
                        Else
                            PfeileBerechnen(xLinie1 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie1 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, xLinie2 - OffsetBlatt2 - DruckBereichsAnfangX, yLinie2 + GrafikNotenStart + zDicke - DruckBereichsAnfangY, "vh", "d")
                            PfeileDrucken(e, Pen1, "vh")
                        End If

                    End If
                End If
            End If

' Common exit of every note in the line loop.
Schnittstelle12:
        Next b


        'Hintergrund (Akkordbezeichnung) löschen
		If AkkordWahl > 0 And Not ProgrammierNotenBlattAktiv Then
			' Chord label fields are filled before the labels are written, covering the lines
			' beneath them; the same condition guards the label drawing below. Fields with zero or
			' negative height are skipped.
			For b = pBlattDatenMin To pBlattDatenMax
				If FeldFarbeInvertieren Then
					' In inverted mode, fields with a positive overlap value get the pink colour
					' and the others the green one.
					If ÜberSchneidungY(b) > 0 Then
                        SolidBrush1.Color = SchreibfarbeÜberschneidung
					Else
                        SolidBrush1.Color = Schreibfarbe
					End If
				Else
                    SolidBrush1.Color = System.Drawing.Color.White
				End If

				If AkkordFeldYEnde(b) - AkkordFeldYAnf(b) > 0 Then
					xFeld = AkkordFeldXAnf(b) - OffsetBlatt2 - DruckBereichsAnfangX
					yFeld = AkkordFeldYAnf(b) + GrafikNotenStart - CSng(DruckBereichsAnfangY) + yOffsetStimme2
					FeldBreite = AkkordFeldXEnde(b) - AkkordFeldXAnf(b)
					FeldHöhe = AkkordFeldYEnde(b) - AkkordFeldYAnf(b)
                    e.Graphics.FillRectangle(SolidBrush1, xFeld, yFeld, FeldBreite, FeldHöhe)
                End If
            Next b
        End If


        'Hintergrund (WiederholungsZeichen) zuerst löschen
        For b = pBlattDatenMin To pBlattDatenMax
            ' Background pass over every note, including the first; it must come after the lines
            ' and before the symbols so the fills erase line parts without hiding the symbols.
            xLinie1 = BlattDaten(b, 5) - OffsetBlatt2 - CSng(DruckBereichsAnfangX)
            yLinie1 = BlattDaten(b, 6) + GrafikNotenStart - CSng(DruckBereichsAnfangY) - zPausenpunktabstand + BlattDatenVerschiebungY(b) + yOffsetStimme2
            'BarFarbe Punkte
            If DruckenFarbig Then
                ' Pen colour is set here but this pass only fills with SolidBrush1.
                Pen1.Color = ZitherZeichenFarbe
            Else
                Pen1.Color = System.Drawing.Color.Black
            End If

            ' The fill starts as white or blue and may then be replaced by a marking colour.
            If WiederholZeichenFarbInvertieren Then
                SolidBrush1.Color = Schreibfarbe2
            Else
                SolidBrush1.Color = System.Drawing.Color.White
            End If

            'Farbhintergrund markieren 0=aus 1=schwach 2=stark
            If ZitherMarkierungAktiv > 0 Then
                ' Marking levels 1 and 2 choose the weak or strong colour. In colour printing a
                ' final-line mark is checked after a repetition mark, so it wins when a note has
                ' both; in black and white both share one grey.
                If DruckenFarbig Then
                    If BlattDatenWiederholZeichen(b) > 0 Then
                        If ZitherMarkierungAktiv = 1 Then
                            SolidBrush1.Color = WiederholZeichenMarkierungsFarbeSchwach
                        End If

                        If ZitherMarkierungAktiv = 2 Then
                            SolidBrush1.Color = WiederholZeichenMarkierungsFarbeStark
                        End If
                    End If
                    If BlattDatenSchluss(b) > 0 Then
                        If ZitherMarkierungAktiv = 1 Then
                            SolidBrush1.Color = SchlussMarkierungsFarbeSchwach
                        End If

                        If ZitherMarkierungAktiv = 2 Then
                            SolidBrush1.Color = SchlussMarkierungsFarbeStark
                        End If
                    End If
                Else
                    If BlattDatenWiederholZeichen(b) > 0 Or BlattDatenSchluss(b) > 0 Then

                        If ZitherMarkierungAktiv = 1 Then
                            SolidBrush1.Color = MarkierungsFarbeSchwarzWeissSchwach
                        End If

                        If ZitherMarkierungAktiv = 2 Then
                            SolidBrush1.Color = MarkierungsFarbeSchwarzWeissStark
                        End If
                    End If
                End If
            End If

            ' A note without a pause gets an ellipse knockout behind its head, plus one behind its
            ' second-voice head in "zwei" mode.
            If BlattDatenPausen(b, 1) = 0 Then
                e.Graphics.FillEllipse(SolidBrush1, xLinie1 - PunktVersatzX, yLinie1 - PunktVersatzY, 2 * PunktRadiusX, 2 * PunktRadiusY)
                If ZitherBeideStimmen = "zwei" Then
                    EckeX = BlattDaten(b, 8)
                    If EckeX > 0 Then
                        e.Graphics.FillEllipse(SolidBrush1, EckeX - OffsetBlatt2 - DruckBereichsAnfangX - PunktVersatzX, yLinie1 - PunktVersatzY, 2 * PunktRadiusX, 2 * PunktRadiusY)
                    End If
                End If

            Else
                'Pausencode ist letztes Zeichen  Code  und Vorzeichen
                Winkel = BlattDatenPausen(b, 0)
                'Länge schieben um die Hälfte von der Pausenlänge
                xFeld = xLinie1 - zPausenlängeSternchen / 2
                ' The pause field starts 1.25 left of the note and 2 above it, 4 high. Its width
                ' is 1.25 plus 2.5 per unit of BlattDatenPausen(b, 0): with 2 it is 6.25, reaching
                ' past the second pause symbol at +2.5.
                yFeld = yLinie1 + zZeichenzuNotenLinien - 2 + zZeichenzuNotenLinien
                e.Graphics.FillRectangle(SolidBrush1, xFeld, yFeld, CSng(zPausenlängeSternchen / 2 + Winkel * zPausenlängeSternchen), CSng(4))
            End If
            'NEU
            If BlattDatenWiederholZeichen(b) = 104 Or BlattDatenWiederholZeichen(b) = 105 Then

                ' Repetition signs 104 and 105 get a 3.5-wide field just right of and below their
                ' first text piece, as high as the sign font; this overrides any marking colour
                ' set above.
                xFeld = CSng(xLinie1 + AkkordWiederholZeichenX(b, 1) + 0.3)
                yFeld = CSng(yLinie1 + AkkordWiederholZeichenY(b, 1) + 0.5)
                FeldHöhe = SchriftGrösseWiederholZeichen * AkkordSchriftEinheit
                If WiederholZeichenFarbInvertieren Then
                    SolidBrush1.Color = Schreibfarbe2
                Else
                    SolidBrush1.Color = System.Drawing.Color.White
                End If

                e.Graphics.FillRectangle(SolidBrush1, xFeld, yFeld, zWiederholFeldLänge, FeldHöhe)
            End If
            'Aktueller Eintrag Fermate
            'Fermatenfeld weiss einfärben
            If BlattDatenFermate(b) = 119 Then
                ' The fermata field starts 0.7 left of the note field and is cut short by the note
                ' height, head radius and 1, leaving the lower part of the field uncovered; it is
                ' always white.
                xFeld = CSng(NotenFeldXAnf(b) - 0.7)
                yFeld = NotenFeldYAnf(b)
                FeldBreite = NotenFeldXEnde(b) - xFeld
                FeldHöhe = NotenFeldYEnde(b) - yFeld - ZNotenHöhe - ZNotenRadiusY - 1
                xFeld = xFeld - OffsetBlatt2 - DruckBereichsAnfangX
                yFeld = yFeld + GrafikNotenStart - CSng(DruckBereichsAnfangY) - zPausenpunktabstand + BlattDatenVerschiebungY(b) + yOffsetStimme2
                SolidBrush1.Color = System.Drawing.Color.White
                e.Graphics.FillRectangle(SolidBrush1, xFeld, yFeld, FeldBreite, FeldHöhe)
            End If
            'Hintergrund löschen Notentext
            If BlattDatenNotenTextNummer(b) > 0 Then
                ' Note text fields are cleared in white over their full note field.
                xFeld = NotenFeldXAnf(b)
                yFeld = NotenFeldYAnf(b)
                FeldBreite = NotenFeldXEnde(b) - xFeld
                FeldHöhe = NotenFeldYEnde(b) - yFeld
                xFeld = xFeld - OffsetBlatt2 - DruckBereichsAnfangX
                yFeld = yFeld + GrafikNotenStart - CSng(DruckBereichsAnfangY) - zPausenpunktabstand + BlattDatenVerschiebungY(b) + yOffsetStimme2
                SolidBrush1.Color = System.Drawing.Color.White
                e.Graphics.FillRectangle(SolidBrush1, xFeld, yFeld, FeldBreite, FeldHöhe)
            End If
        Next b
        ' In inverted mode every note field is then repainted blue, over the white fills just
        ' made.
        If FeldFarbeInvertieren Then
            'neue Färbung der Notenfelder
            SolidBrush1.Color = Schreibfarbe2
            For b = pBlattDatenMin To pBlattDatenMax
                xFeld = NotenFeldXAnf(b) - OffsetBlatt2 - DruckBereichsAnfangX
                yFeld = NotenFeldYAnf(b) + GrafikNotenStart - CSng(DruckBereichsAnfangY) + yOffsetStimme2
                FeldBreite = NotenFeldXEnde(b) - NotenFeldXAnf(b)
                FeldHöhe = NotenFeldYEnde(b) - NotenFeldYAnf(b)
                e.Graphics.FillRectangle(SolidBrush1, xFeld, yFeld, FeldBreite, FeldHöhe)
            Next b
        End If


        'FARBE Notentext festlegen
        Dim AkkordFont1, AkkordFont2, AkkordFont3, AkkordFont4, AkkordFont5, AkkordFont6, AkkordFont7 As System.Drawing.Font
        ' Symbol pass. Fonts are rebuilt for each note because their sizes follow that note's
        ' chord size and are disposed at the end of each pass; with size 10 they are 10, 9, 7
        ' bold, 8 regular, 11 bold, 9 bold and 8 bold italic.
        For b = pBlattDatenMin To pBlattDatenMax
            xNote = BlattDaten(b, 5) - OffsetBlatt2 - DruckBereichsAnfangX
            yNote = BlattDaten(b, 6) + GrafikNotenStart - CSng(DruckBereichsAnfangY) + BlattDatenVerschiebungY(b) + yOffsetStimme2
            NotenWert = CInt(BlattDaten(b, 4))
            AkkordFont1 = New System.Drawing.Font("Arial", CSng(AkkordZeichenGrösse(b)), System.Drawing.FontStyle.Bold)
            AkkordFont2 = New System.Drawing.Font("Arial", CSng(AkkordZeichenGrösse(b) - 1), System.Drawing.FontStyle.Bold)
            AkkordFont3 = New System.Drawing.Font("Arial", CSng(AkkordZeichenGrösse(b) - 3), System.Drawing.FontStyle.Bold)
            AkkordFont4 = New System.Drawing.Font("Arial", CSng(AkkordZeichenGrösse(b) - 2))
            AkkordFont5 = New System.Drawing.Font("Arial", CSng(AkkordZeichenGrösse(b) + 1), System.Drawing.FontStyle.Bold)
            AkkordFont6 = New System.Drawing.Font("Arial", CSng(AkkordZeichenGrösse(b) - 1), System.Drawing.FontStyle.Bold)
            AkkordFont7 = New System.Drawing.Font("Georgia", CSng(AkkordZeichenGrösse(b) - 2), System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic)

            'FARBE Notentext Farbe und Zeichen schreiben
            If BlattDatenNotenTextNummer(b) <> 0 Then
                ' The note text goes 3 left and 1.3 above the note. ZeichenDrucken takes no
                ' coordinates, so xZeichen, yZeichen and ZeichenFarbe are set just before each
                ' call; here sign 120 is drawn with the text number as last argument. A negative
                ' number passes the outer test but is not drawn.
                xZeichen = BlattDaten(b, 5) - OffsetBlatt2 - DruckBereichsAnfangX - 3
                yZeichen = BlattDaten(b, 6) + GrafikNotenStart - CSng(DruckBereichsAnfangY) - 1.3 + BlattDatenVerschiebungY(b) + yOffsetStimme2
                If DruckenFarbig Then
                    ZeichenFarbe = ZitherNotenTextFarbe
                Else
                    ZeichenFarbe = System.Drawing.Color.Black
                End If
                BlattDatenZeichen = BlattDatenNotenTextNummer(b)
                If BlattDatenZeichen > 0 Then
                    Call ZeichenDrucken(120, e, 0, CShort(BlattDatenZeichen))
                End If
            End If

            'FARBE Dynamik Farbe und Zeichen
            If BlattDatenDynamik(b) <> 0 Then
                ' The dynamics field is cleared (white, or blue when inverted) right before the
                ' sign, whose code is the dynamics value itself.
                xFeld = NotenFeldXAnf(b) - OffsetBlatt2 - CSng(DruckBereichsAnfangX)
                yFeld = NotenFeldYAnf(b) + GrafikNotenStart - CSng(DruckBereichsAnfangY) + yOffsetStimme2
                FeldBreite = NotenFeldXEnde(b) - NotenFeldXAnf(b)
                FeldHöhe = NotenFeldYEnde(b) - NotenFeldYAnf(b)
                If FeldFarbeInvertieren Then
                    SolidBrush1.Color = Schreibfarbe2
                    e.Graphics.FillRectangle(SolidBrush1, xFeld, yFeld, FeldBreite, FeldHöhe)
                Else
                    SolidBrush1.Color = System.Drawing.Color.White
                    e.Graphics.FillRectangle(SolidBrush1, xFeld, yFeld, FeldBreite, FeldHöhe)
                End If
                xZeichen = BlattDaten(b, 5) - OffsetBlatt2 - DruckBereichsAnfangX
                yZeichen = BlattDaten(b, 6) + GrafikNotenStart - CSng(DruckBereichsAnfangY) - 1.3 + BlattDatenVerschiebungY(b) + yOffsetStimme2
                If DruckenFarbig Then
                    ZeichenFarbe = ZitherDynamikFarbe
                Else
                    ZeichenFarbe = System.Drawing.Color.Black
                End If
                BlattDatenZeichen = BlattDatenDynamik(b)
                If BlattDatenZeichen > 0 Then
                    Call ZeichenDrucken((BlattDatenZeichen), e, 0, 0)
                End If
            End If
            'FARBE Pausen farbig
            If BlattDatenPausen(b, 0) > 0 Then

                ' Pause symbols are read from BlattDatenPausen(b, 1) onward, the k-th one drawn
                ' (k-1) * 2.5 right of the note. The loop runs at least once and stops when the
                ' next entry is 0: entries a, c, 0 give two symbols at x and x+2.5.
                If DruckenFarbig Then
                    ZeichenFarbe = ZitherZeichenFarbe
                Else
                    ZeichenFarbe = System.Drawing.Color.Black
                End If
                'Pausencode ist letztes Zeichen  Code  und Vorzeichen
                Pausen = 0

                Do
                    xZeichen = BlattDaten(b, 5) - OffsetBlatt2 - CSng(DruckBereichsAnfangX) + Pausen * zPausenlängeSternchen
                    yZeichen = BlattDaten(b, 6) + GrafikNotenStart - CSng(DruckBereichsAnfangY) + zZeichenzuNotenLinien + BlattDatenVerschiebungY(b) + yOffsetStimme2
                    Pausen = Pausen + 1
                    BlattDatenZeichen = BlattDatenPausen(b, Pausen)
                    If BlattDatenZeichen > 0 Then
                        Call ZeichenDrucken((BlattDatenZeichen), e, 0, 0)
                    End If
                Loop Until BlattDatenPausen(b, Pausen + 1) = 0
            End If

            'FARBE Teilenummern
            If BlattDatenTeileNummer(b) > 0 Then
                ' Only part numbers 111 to 114 are drawn, each in its own colour when printing in
                ' colour; other positive values draw nothing.
                Select Case BlattDatenTeileNummer(b)
                    Case 111 To 114
                        If DruckenFarbig Then
                            ZeichenFarbe = BlattDatenTeileNummerFarbe(b)
                        Else
                            ZeichenFarbe = System.Drawing.Color.Black
                        End If
                        xZeichen = BlattDaten(b, 5) - OffsetBlatt2 - DruckBereichsAnfangX + 0
                        yZeichen = BlattDaten(b, 6) + GrafikNotenStart - DruckBereichsAnfangY + 0 + BlattDatenVerschiebungY(b) + yOffsetStimme2
                        BlattDatenZeichen = BlattDatenTeileNummer(b)
                        If BlattDatenZeichen > 0 Then
                            Call ZeichenDrucken((BlattDatenZeichen), e, 0, 0)
                        End If
                End Select
            End If

            'Bindebogen Anfang
            If BlattDatenBindebogen(b) = "bba" Or BlattDatenBindebogen(b) = "bbea" Then
                ' A bow that starts on this note ("bba" or "bbea") gets a black "(" left of the
                ' note, in the regular font above size 11 and the bold one otherwise.
                SolidBrush1.Color = System.Drawing.Color.Black
                If SchriftGrösseBindebogen > 11 Then
                    e.Graphics.DrawString("(", BindeBogenFont1, SolidBrush1, xNote - BindeBogenKorrX, yNote)
                Else
                    e.Graphics.DrawString("(", BindeBogenFont2, SolidBrush1, xNote - BindeBogenKorrX, yNote)
                End If
            End If

            'FARBE Triolen
            'Farbe Triolenhintergrundfeld muss unbedingt auf weiss stehen
            If BlattDatenTriolen(b) > 0 Then
                ' The triplet box is filled white first so the digit stays readable over lines and
                ' coloured fields.
                SolidBrush1.Color = System.Drawing.Color.White
                e.Graphics.FillRectangle(SolidBrush1, xNote - TrioleKreisgrösse2, yNote - TrioleTextgrösse2, TrioleKreisgrösse, TriolenTextGrösse)
                'FARBE Triolenziffer
                If DruckenFarbig Then
                    SolidBrush1.Color = ZitherTriolenFarbe
                Else
                    SolidBrush1.Color = System.Drawing.Color.Black
                End If
                'Zeichnen der Triole (3)  Textschrift
                e.Graphics.DrawString("3", TriolenFont, SolidBrush1, xNote - TrioleKreisgrösse1, yNote - TrioleTextgrösse1)
            End If

            'FARBE Wiederholzeichen
            If BlattDatenWiederholZeichen(b) = 104 Or BlattDatenWiederholZeichen(b) = 105 Then
                ' The repetition sign is written as three text pieces, each at its own offset from
                ' the note.
                xFeld = xNote + AkkordWiederholZeichenX(b, 1)
                yFeld = yNote + AkkordWiederholZeichenY(b, 1)
                FeldHöhe = SchriftGrösseWiederholZeichen * AkkordSchriftEinheit
                If DruckenFarbig Then
                    SolidBrush1.Color = ZitherZeichenFarbe
                Else
                    SolidBrush1.Color = System.Drawing.Color.Black
                End If
                For z = 1 To 3
                    e.Graphics.DrawString(AkkordWiederholZeichenText(b, z), WiederholZeichenFont, SolidBrush1, xNote + AkkordWiederholZeichenX(b, z), yNote + AkkordWiederholZeichenY(b, z))
                Next z
            End If
            'FARBE Akkordbezeichnungen
            If AkkordWahl > 0 And Not ProgrammierNotenBlattAktiv Then
                ' Chord labels: each note has six slots, drawn in order 1 to 6.
                SolidBrush1.Color = System.Drawing.Color.Black
                Vertikal = 0
                x = 1
                Do
                    Call FalscherUmschaltAkkordMarkieren(b, x, FalscherUmschaltAkkord)

                        ' In colour printing a multi-character main text uses the sign colour; a
                        ' single character is marked in FalscherUmschaltAkkordFarbe when the flag
                        ' is set, else black. Black and white prints always use black.
                        If DruckenFarbig Then
                            If Len(AkkordHauptZeichenText(b, x)) > 1 Then
                                SolidBrush1.Color = ZitherZeichenFarbe
                            Else
                                If FalscherUmschaltAkkord Then
                                    SolidBrush1.Color = FalscherUmschaltAkkordFarbe
                                Else
                                    SolidBrush1.Color = System.Drawing.Color.Black
                                End If
                            End If
                        Else
                            SolidBrush1.Color = System.Drawing.Color.Black
                        End If

                        ' Main text font: under-sign "x" or "." gives the size-1 fonts; otherwise
                        ' text sorting at or after "a" (lower-case letters) gets the size+1 font
                        ' when AkkordWahl is 4, and everything else the base font.
                        If AkkordHauptZeichenText(b, x) > "" Then
                            If AkkordUnterZeichenText(b, x) = "." Or AkkordUnterZeichenText(b, x) = "x" Then
                                If AkkordUnterZeichenText(b, x) = "x" Then
                                    'NEU x kleiner
                                    e.Graphics.DrawString(AkkordHauptZeichenText(b, x), AkkordFont6, SolidBrush1, xNote + AkkordHauptZeichenX(b, x), yNote + AkkordHauptZeichenY(b, x))
                                Else
                                    e.Graphics.DrawString(AkkordHauptZeichenText(b, x), AkkordFont2, SolidBrush1, xNote + AkkordHauptZeichenX(b, x), yNote + AkkordHauptZeichenY(b, x))
                                End If
                            Else
                                If AkkordHauptZeichenText(b, x) >= "a" Then
                                    If AkkordWahl = 4 Then
                                        e.Graphics.DrawString(AkkordHauptZeichenText(b, x), AkkordFont5, SolidBrush1, xNote + AkkordHauptZeichenX(b, x), yNote + AkkordHauptZeichenY(b, x))
                                    Else
                                        e.Graphics.DrawString(AkkordHauptZeichenText(b, x), AkkordFont1, SolidBrush1, xNote + AkkordHauptZeichenX(b, x), yNote + AkkordHauptZeichenY(b, x))
                                    End If
                                Else
                                    e.Graphics.DrawString(AkkordHauptZeichenText(b, x), AkkordFont1, SolidBrush1, xNote + AkkordHauptZeichenX(b, x), yNote + AkkordHauptZeichenY(b, x))
                                End If

                            End If
                        End If

                        'FARBE Akkordbezeichnungen Unterzeichen mit Farbe
                        If AkkordUnterZeichenText(b, x) > "" Then
                            ' With a chord bow the under-sign becomes a black bow symbol drawn
                            ' through ZeichenDrucken, 0.3 further left, and a "t" adds a small "x"
                            ' beside it. Without a bow only "." (base font) and "x" (size-3 font)
                            ' are written.
                            If BlattDatenAkkordbogen(b, x) > 0 Then
                                xZeichen = xNote + AkkordUnterZeichenX(b, x) + AkkordBogenVersatzX
                                yZeichen = yNote + AkkordUnterZeichenY(b, x)
                                ZeichenFarbe = System.Drawing.Color.Black
                                Call ZeichenDrucken(BlattDatenAkkordbogen(b, x), e, 0, 0)
                                If AkkordUnterZeichenText(b, x) = "t" Then 'NEU TRIAS
                                    'NEU x markant
                                    e.Graphics.DrawString("x", AkkordFont3, SolidBrush1, xZeichen - 1, yZeichen - 0)
                                End If

                            Else
                                If AkkordUnterZeichenText(b, x) = "." Then
                                    'FARBE Akkordbezeichnungen Unterzeichen Punkt
                                    e.Graphics.DrawString(AkkordUnterZeichenText(b, x), AkkordFont1, SolidBrush1, xNote + AkkordUnterZeichenX(b, x) + 0, yNote + AkkordUnterZeichenY(b, x) + 0)
                                End If
                                If AkkordUnterZeichenText(b, x) = "x" Then
                                    'FARBE Akkordbezeichnungen Unterzeichen x
                                    e.Graphics.DrawString(AkkordUnterZeichenText(b, x), AkkordFont3, SolidBrush1, xNote + AkkordUnterZeichenX(b, x), yNote + AkkordUnterZeichenY(b, x))
                                End If
                            End If
                        End If
                        'FARBE Akkordbezeichnungen Oberzeichen
                        If AkkordOberZeichenText(b, x) > "" Then
                            ' Upper signs use the size-3 font and prefixes the regular size-2
                            ' font, both at their own offsets.
                            e.Graphics.DrawString(AkkordOberZeichenText(b, x), AkkordFont3, SolidBrush1, xNote + AkkordOberZeichenX(b, x) + 0, yNote + AkkordOberZeichenY(b, x) + 0)
                        End If


                        'FARBE Akkordbezeichnungen Vorzeichen
                        If AkkordVorZeichenText(b, x) > "" Then
                            e.Graphics.DrawString(AkkordVorZeichenText(b, x), AkkordFont4, SolidBrush1, xNote + AkkordVorZeichenX(b, x) + 0, yNote + AkkordVorZeichenY(b, x) + 0)
                        End If

                    ' Slot counter; the loop ends after slot 6.
                    x = x + 1
                Loop Until x > 6
            End If
            ' Each pass disposes its seven fonts before the next note builds new ones.
            AkkordFont1.Dispose()
            AkkordFont2.Dispose()
            AkkordFont3.Dispose()
            AkkordFont4.Dispose()
            AkkordFont5.Dispose()
            AkkordFont6.Dispose()
            AkkordFont7.Dispose()
        Next b
        'FARBE Noten farbig
        pZitherNotenFarbe = 1
        ' Note head pass, last so heads lie over every line, field and label. Only notes with
        ' column 1 equal to 0 get a main head; alternating colours apply only when bit 0 of
        ' AbwechselndeNotenFarbenAktiv is set and printing is in colour.
        For b = pBlattDatenMin To pBlattDatenMax

            'FARBE Noten farbige Notenköpfe
            If BlattDaten(b, 1) = 0 Then
                xNote = BlattDaten(b, 5) - OffsetBlatt2 - CSng(DruckBereichsAnfangX)
                yNote = BlattDaten(b, 6) + GrafikNotenStart - CSng(DruckBereichsAnfangY) - zPausenpunktabstand + BlattDatenVerschiebungY(b) + yOffsetStimme2
                NotenWert = CInt(BlattDaten(b, 4))
                If (AbwechselndeNotenFarbenAktiv And 1) > 0 And DruckenFarbig Then ' nur Noten färben
                    NotenFarbe = BlattDatenNotenFarbe(b)
                Else
                    NotenFarbe = System.Drawing.Color.Black
                End If
                ' NoteDrucken takes only length, error flag and head kind; position and colour go
                ' through xNote, yNote and NotenFarbe, which are set above.
                Notenlänge = CShort(NotenWert)
                Fehlerflagge = 1
                Notenkopf = 5
                SubroutinenDrucken.NoteDrucken(Notenlänge, Fehlerflagge, Notenkopf, e)
                NotenWert = Notenlänge

            End If

            'FARBE Fermate
            If BlattDatenFermate(b) = 119 Then
                ' The fermata sits one unit above the note height over the head.
                xZeichen = xNote
                yZeichen = yNote - ZNotenHöhe - 1
                If DruckenFarbig Then
                    ZeichenFarbe = ZitherZeichenFarbe
                Else
                    ZeichenFarbe = System.Drawing.Color.Black
                End If
                Call ZeichenDrucken(119, e, 0, 0)
            End If

            ' The second-voice drawing below overwrites xNote and yNote, so the main head position
            ' is saved and restored before bar numbers are placed.
            Dim xNoteHaupt As Single = xNote
            Dim yNoteHaupt As Single = yNote
            If ZitherBeideStimmen = "zwei" Then
                ' Column 7 holds the second-voice value and column 8 its x; the y is the main
                ' note's.
                NotenWert = CInt(BlattDaten(b, 7)) 'Notenwert   / Bindebogen
                If NotenWert > 0 Then
                    xNote = BlattDaten(b, 8) - OffsetBlatt2 - DruckBereichsAnfangX
                    yNote = BlattDaten(b, 6) + GrafikNotenStart - CSng(DruckBereichsAnfangY) - zPausenpunktabstand + BlattDatenVerschiebungY(b) + yOffsetStimme2
                    If DruckenFarbig Then
                        ' Column 9 equal to 1 marks a note shared by both voices: the main value
                        ' and the both-voices colour are used instead of the second-voice ones.
                        If BlattDaten(b, 9) = 1 Then
                            NotenWert = CInt(BlattDaten(b, 4))
                            NotenFarbe = FarbeBeideStimmen
                        Else
                            NotenFarbe = FarbeZweiteStimme
                        End If
                    Else 'Schwarz / Weiss
                        If BlattDaten(b, 9) = 1 Then
                            NotenWert = CInt(BlattDaten(b, 4))
                            NotenFarbe = FarbeHintergrundSchwarzWeiss
                        Else
                            NotenFarbe = FarbeStimme
                        End If
                    End If
                    Notenlänge = CShort(NotenWert)
                    Fehlerflagge = 1
                    Notenkopf = 5
                    SubroutinenDrucken.NoteDrucken(Notenlänge, Fehlerflagge, Notenkopf, e)
                    NotenWert = Notenlänge

                End If
                ' Extra second-voice notes are stacked downward from the last y: each non-zero
                ' entry moves yNote one ZNotenHöhe lower, so with height 3 the first two are drawn
                ' 3 and 6 below. Zero entries do not move it.
                If BlattDatenZweitStimmNoten(b, 1) > 0 Then
                    If DruckenFarbig Then
                        NotenFarbe = FarbeZweiteStimme
                    Else
                        NotenFarbe = FarbeStimme
                    End If
                    For zz = 1 To 4
                        NotenWert = BlattDatenZweitStimmNoten(b, zz)
                        If NotenWert > 0 Then
                            xNote = BlattDatenZweitStimmNotenX(b, zz) + xOffset
                            yNote = yNote + ZNotenHöhe

                            Notenlänge = CShort(NotenWert)
                            Fehlerflagge = 1
                            Notenkopf = 5
                            SubroutinenDrucken.NoteDrucken(Notenlänge, Fehlerflagge, Notenkopf, e)
                            NotenWert = Notenlänge


                        End If
                    Next zz

                End If
            End If

            ' Restores the main head position saved above.
            xNote = xNoteHaupt
            yNote = yNoteHaupt
            'Taktenummerierung alle

            If TaktNummerAnzeige > 0 Then
                ' Bar numbers use the chord size plus one, capped at 11 (size 9 gives 10, size 12
                ' gives 11). One-digit numbers are moved 2 left and longer ones 4 left, both
                ' raised by TakterhöhenVerstärkungY.
                If BlattDatenTaktNummer(b) > 0 Then
                    If DruckenFarbig Then
                        SolidBrush1.Color = TaktNummerFarbe
                    Else
                        SolidBrush1.Color = System.Drawing.Color.Black
                    End If
                    Dim AkkTaktFont As System.Drawing.Font
                    Dim AkkTaktgrösse As Integer
                    AkkTaktgrösse = AkkordZeichenGrösse(b) + 1
                    If AkkTaktgrösse > 11 Then
                        AkkTaktgrösse = 11
                    End If
                    AkkTaktFont = New System.Drawing.Font("Arial", CSng(AkkTaktgrösse), System.Drawing.FontStyle.Bold)
                    If BlattDatenTaktNummer(b) < 10 Then
                        e.Graphics.DrawString(CStr(CInt(BlattDatenTaktNummer(b))), AkkTaktFont, SolidBrush1, xNote - 2, yNote - TakterhöhenVerstärkungY)
                    Else
                        e.Graphics.DrawString(CStr(CInt(BlattDatenTaktNummer(b))), AkkTaktFont, SolidBrush1, xNote - 4, yNote - TakterhöhenVerstärkungY)
                    End If
                    AkkTaktFont.Dispose()
                End If

            End If
        Next b

        ' The shared pen, brushes and page fonts are released once all passes are done.
        Pen1.Dispose()
        SolidBrush1.Dispose()
        SolidBrush2.Dispose()
        BindeBogenFont1.Dispose()
        BindeBogenFont2.Dispose()
        WiederholZeichenFont.Dispose()
        StimmeFont.Dispose()
        TriolenFont.Dispose()
    End Sub


End Module
