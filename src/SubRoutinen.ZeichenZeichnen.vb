' Draws notation symbols onto the sheet panel of frmZither and builds the lookup tables that
' drawing depends on. ZeichenQuelleInit lists the symbol codes and their palette x positions,
' calls ZeichenDatenBerechnen, then stores in ZeichenAnfang, at index code + 2, the first
' ZeichenDaten row holding each code. ZeichenZeichnen takes a code, jumps to that row and reads
' the rows for that code as line segments, filled shapes, circles or text, placed relative to the
' global xZeichen and yZeichen. ZeichenQuelleInit therefore has to run before any ZeichenZeichnen
' call, and ZitherBlattAktiv, VGFaktor and ZeichenFarbe set size, scaling and colour on every
' call.
Option Strict Off
Option Explicit On

Partial Module SubRoutinen
	 
	
	'**********************************************************************
	'*     Das Zeichen in der Grösse einer Generalpause zeichnen          *
	'**********************************************************************
	'
	Public Sub ZeichenZeichnen(ByVal wert As Short, ByVal tonArt As Short, ByVal textNr As Integer)
		
		' wert selects the symbol; tonArt chooses flat (negative) or sharp for codes 75 to 82;
		' textNr is the 1-based ListBox2 item for code 120, with 0 drawing a placeholder. Each
		' ZeichenDaten row holds the code in column 1, x and y offsets in columns 2 and 3, and a
		' pen width in column 4.
		Dim i As Short
		
		Dim TeilRadius As Single
		Dim TeilNrLinksDelta As Single
		Dim TeilNrOberenDelta As Single
		Dim TeilNrRechtsDelta As Single
		Dim TeilNrUntenDelta As Single
		Dim b_XDelta As Single
		Dim b_YDelta As Single
		Dim Schweller_XDelta As Single
		Dim Mf_YDelta As Single
		
		Dim xZeichenSkaliert As Integer
		Dim yZeichenSkaliert As Integer
		Dim NotenSchriftGrösse As Integer
		Dim TeilNrSchriftGrösse As Integer
		Dim VorzeichenSchriftGrösse As Integer
		Dim SchlägelSchriftGrösse As Integer
		Dim PedalSchriftGrösse As Integer
		Dim SchwellerSchriftGrösse As Integer
		Dim NotenTextSchriftGrösseSkaliert As Integer
		
		Dim TextAusgabe As String
		
		
		TextAusgabe = ""
		
		
		Dim Grafik As System.Drawing.Graphics
		' A new Graphics is created on the panel for each call, outside any Paint event, and is
		' disposed at the end.
		Grafik = frmZither.panNotenblatt.CreateGraphics
		
		'Abfage des Zoomwerts
		If ZitherBlattAktiv Then
			' Zither sheet mode uses fixed point sizes. The other branch multiplies the same sizes
			' by VGFaktor, except that its Schweller size is 12 rather than 11.
			NotenSchriftGrösse = 14
			TeilNrSchriftGrösse = 10
			VorzeichenSchriftGrösse = 10
			SchlägelSchriftGrösse = 12
			PedalSchriftGrösse = 14
			SchwellerSchriftGrösse = 11
			
			NotenTextSchriftGrösseSkaliert = NotenTextSchriftGrösse
		Else
			'Bei Zoom      : Initialisierung der gezoomten Skalierungsfaktoren
			'Bei Nicht-Zoom: Initialisierung der skalierten Werte = nicht-skalierte Werte
			NotenSchriftGrösse = 14 * VGFaktor
			TeilNrSchriftGrösse = 10 * VGFaktor
			VorzeichenSchriftGrösse = 10 * VGFaktor
			SchlägelSchriftGrösse = 12 * VGFaktor
			PedalSchriftGrösse = 14 * VGFaktor
			SchwellerSchriftGrösse = 12 * VGFaktor
			
			NotenTextSchriftGrösseSkaliert = NotenTextSchriftGrösse * VGFaktor
		End If
		
		Dim Stift As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
		Dim Pinsel As New System.Drawing.SolidBrush(System.Drawing.Color.Black)
		Dim Font1 As New System.Drawing.Font("Arial", NotenSchriftGrösse)
		Dim Font2 As New System.Drawing.Font("Arial", TeilNrSchriftGrösse, System.Drawing.FontStyle.Bold)
		Dim Font3 As New System.Drawing.Font("Arial", VorzeichenSchriftGrösse)
		Dim Font4 As New System.Drawing.Font("Arial", SchlägelSchriftGrösse)
		Dim Font5 As New System.Drawing.Font("Arial Narrow", PedalSchriftGrösse, System.Drawing.FontStyle.Bold)
		Dim Font6 As New System.Drawing.Font("Georgia", SchwellerSchriftGrösse, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic)
		' Font7 is scaled by VGFaktor even in zither sheet mode; only the Txt placeholder of code
		' 120 uses it.
		Dim Font7 As New System.Drawing.Font("Arial", 12 * VGFaktor, System.Drawing.FontStyle.Bold)

		
		
		'Abfage des Zoomwerts
		If ZitherBlattAktiv Then
			
			'Bei Zoom      : Das Zeichen mit den zoomfaktorabhängigen Koordinaten & in Grösse der zoomfaktorabhängigen TeilNr zeichnen
			'Bei Nicht-Zoom: Das Zeichen mit den unskalierten Koordinaten & in Grösse der unskalierten TeilNr zeichnen
			xZeichenSkaliert = xZeichen
			yZeichenSkaliert = yZeichen
			
			' Font3 now refers to the same object as the bold part-number font Font2.
			Font3.Dispose()
			Font3 = Font2
			
			' Part circles shrink by the same 10/14 ratio as the part-number font against the note
			' font: TeilKreisRadius 14 gives TeilRadius 10.
			TeilRadius = TeilKreisRadius * 10 / 14
			' These deltas are reused under unrelated names: TeilNrUntenDelta shifts the sharp
			' sign, b_YDelta shifts the second dot of code 2, Schweller_XDelta is the dot diameter
			' of codes 2 and 4, and Mf_YDelta the dot size of code 119.
			TeilNrLinksDelta = 3
			TeilNrOberenDelta = 1
			TeilNrRechtsDelta = -5
			TeilNrUntenDelta = 2
			b_XDelta = 2
			b_YDelta = 7
			Schweller_XDelta = 4
			Mf_YDelta = 3
		Else
			
			xZeichenSkaliert = xZeichen * VGFaktor
			' x scales from the panel origin, but y scales around the row middle so a row stays
			' centred on ZeileMitteY: ZeileMitteY 100, yZeichen 120 and VGFaktor 2 give 100 + 20 *
			' 2 = 140.
			yZeichenSkaliert = ZeileMitteY + (yZeichen - ZeileMitteY) * VGFaktor
			
			' Outside sheet mode Font3 becomes the same object as Font1 instead.
			Font3.Dispose()
			Font3 = Font1
			
			TeilRadius = TeilKreisRadius
			TeilNrLinksDelta = 0
			TeilNrOberenDelta = 0
			TeilNrRechtsDelta = 0
			TeilNrUntenDelta = 14
			b_XDelta = 14
			b_YDelta = 8
			' Rounded so the dot diameter is a whole number of pixels at any zoom.
			Schweller_XDelta = System.Math.Round(4 * VGFaktor)
			Mf_YDelta = 5
		End If
		
		'Wert im Array suchen
		If wert + 2 < ZeichenAnfang.Length Then
			' The scan starts at the code's first row but still tests column 1 on every row. Cases
			' that Exit For stop after one symbol.
			For i = ZeichenAnfang(wert + 2) To ZeichenDatenMax
				If ZeichenDaten(i, 1) = wert Then
					Stift.Color = ZeichenFarbe
					Pinsel.Color = ZeichenFarbe
					Select Case wert
						' Plain polylines: consecutive rows of one code are points, each joined to
						' the next, and a width of 0 or less moves without drawing. Here the For
						' loop itself advances the row, and it leaves once the following row has
						' another code, so the last row is only an end point.
						Case 8, 1, -2, -1, 101 To 107
							'Das Zeichen sowie seine Darstellungsdaten sind gefunden
							If ZeichenDaten(i, 4) > 0 Then
								Stift.Width = ZeichenDaten(i, 4)
								Grafik.DrawLine(Stift, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3), xZeichenSkaliert + ZeichenDaten(i + 1, 2), yZeichenSkaliert + ZeichenDaten(i + 1, 3))
							End If
							If ZeichenDaten(i + 1, 1) <> wert Then
								Exit For
							End If
							
						' Uses four rows: row i gives the rectangle's position and the pen width,
						' row i+1 holds its width and height rather than a point, and rows i+2 and
						' i+3 give one line.
						Case 16, 32
							'Ausgefüllte Symbole
							Stift.Width = ZeichenDaten(i, 4)
							Grafik.DrawLine(Stift, xZeichenSkaliert + ZeichenDaten(i + 2, 2), yZeichenSkaliert + ZeichenDaten(i + 2, 3), xZeichenSkaliert + ZeichenDaten(i + 3, 2), yZeichenSkaliert + ZeichenDaten(i + 3, 3))
							
							'Das Symbol ausfüllen
							Grafik.FillRectangle(Pinsel, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3), ZeichenDaten(i + 1, 2), ZeichenDaten(i + 1, 3))
							Exit For
							
						' A filled head Schweller_XDelta wide is placed at -3, -2 from the first
						' point, then the strokes follow. The Do loop advances i itself, runs at
						' least once, and stops when i reaches a row with another code.
						Case 4
							'Ganze Note
							Stift.Width = ZeichenDaten(i, 4)
							
							Grafik.DrawEllipse(Stift, xZeichenSkaliert + ZeichenDaten(i, 2) - 3, yZeichenSkaliert + ZeichenDaten(i, 3) - 2, Schweller_XDelta, Schweller_XDelta)
							Grafik.FillEllipse(Pinsel, xZeichenSkaliert + ZeichenDaten(i, 2) - 3, yZeichenSkaliert + ZeichenDaten(i, 3) - 2, Schweller_XDelta, Schweller_XDelta)
							Do 
								Grafik.DrawLine(Stift, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3), xZeichenSkaliert + ZeichenDaten(i + 1, 2), yZeichenSkaliert + ZeichenDaten(i + 1, 3))
								i = i + 1
							Loop While ZeichenDaten(i, 1) = wert
							Exit For
							
						' Two filled dots, the second moved left by b_YDelta and down by one staff
						' line spacing, NotenLinienAbstand. Strokes then skip rows with width 0,
						' as in the polyline case.
						Case 2
							Stift.Width = ZeichenDaten(i, 4)
							Grafik.DrawEllipse(Stift, xZeichenSkaliert + ZeichenDaten(i, 2) - 3, yZeichenSkaliert + ZeichenDaten(i, 3) - 2, Schweller_XDelta, Schweller_XDelta)
							
							Grafik.FillEllipse(Pinsel, xZeichenSkaliert + ZeichenDaten(i, 2) - 3, yZeichenSkaliert + ZeichenDaten(i, 3) - 2, Schweller_XDelta, Schweller_XDelta)
							
							Grafik.DrawEllipse(Stift, xZeichenSkaliert + ZeichenDaten(i, 2) - b_YDelta, yZeichenSkaliert + ZeichenDaten(i, 3) - 2 + NotenLinienAbstand, Schweller_XDelta, Schweller_XDelta)
							Grafik.FillEllipse(Pinsel, xZeichenSkaliert + ZeichenDaten(i, 2) - b_YDelta, yZeichenSkaliert + ZeichenDaten(i, 3) - 2 + NotenLinienAbstand, Schweller_XDelta, Schweller_XDelta)
							Do 
								If ZeichenDaten(i, 4) > 0 Then
									Stift.Width = ZeichenDaten(i, 4)
									Grafik.DrawLine(Stift, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3), xZeichenSkaliert + ZeichenDaten(i + 1, 2), yZeichenSkaliert + ZeichenDaten(i + 1, 3))
								End If
								i = i + 1
							Loop While ZeichenDaten(i, 1) = wert
							Exit For
							
						' Glyph codes draw the character Chr(wert) itself. Unlike line data, their
						' row offsets are subtracted from the anchor.
						Case 51
							Grafik.DrawString(Chr(wert), Font5, Pinsel, xZeichenSkaliert - ZeichenDaten(i, 2), yZeichenSkaliert - ZeichenDaten(i, 3))
							Exit For
							
						Case 56
							Grafik.DrawString(Chr(wert), Font1, Pinsel, xZeichenSkaliert - ZeichenDaten(i, 2), yZeichenSkaliert - ZeichenDaten(i, 3))
							Exit For
							
						Case 65 To 72, 109
							Grafik.DrawString(Chr(wert), Font1, Pinsel, xZeichenSkaliert - ZeichenDaten(i, 2), yZeichenSkaliert - ZeichenDaten(i, 3))
							Exit For
							
						' Codes 75 to 82 reuse the glyph of the code minus 10 and add an
						' accidental: a flat b at b_XDelta when tonArt is negative, otherwise a
						' sharp # at TeilNrUntenDelta. Example: 77 with tonArt -1 draws Chr(67)
						' followed by b.
						Case 75 To 82
							If tonArt < 0 Then
								Grafik.DrawString(Chr(wert - 10), Font1, Pinsel, xZeichenSkaliert - ZeichenDaten(i, 2), yZeichenSkaliert - ZeichenDaten(i, 3))
								Grafik.DrawString("b", Font4, Pinsel, xZeichenSkaliert - ZeichenDaten(i, 2) + b_XDelta, yZeichenSkaliert - ZeichenDaten(i, 3))
							Else
								Grafik.DrawString(Chr(wert - 10), Font1, Pinsel, xZeichenSkaliert - ZeichenDaten(i, 2), yZeichenSkaliert - ZeichenDaten(i, 3))
								Grafik.DrawString("#", Font4, Pinsel, xZeichenSkaliert - ZeichenDaten(i, 2) + TeilNrUntenDelta, yZeichenSkaliert - ZeichenDaten(i, 3))
							End If
							Exit For
							
						' Part marker. A white disc, TeilNrLinksDelta wider than the outline,
						' clears what lies beneath it. Next comes an optional highlight disc, then
						' the outline, then a label placed by row i+1. In sheet mode with
						' TeilKreisRadius 14, the disc is 2 * (10 + 3) = 26 wide and the outline
						' 20.
						Case 111 To 114
							Stift.Width = ZeichenDaten(i, 4)
							
							Pinsel.Color = System.Drawing.Color.White
							Grafik.FillEllipse(Pinsel, xZeichenSkaliert - ZeichenDaten(i, 2) - TeilNrLinksDelta, yZeichenSkaliert - ZeichenDaten(i, 3) + TeilNrRechtsDelta - TeilNrLinksDelta, 2 * (TeilRadius + TeilNrLinksDelta), 2 * (TeilRadius + TeilNrLinksDelta))
							
							' Highlighting applies only in sheet mode, only with TeilBezeichnung 2
							' or higher, and only when drawing in ZitherZeichenFarbe.
							If ZitherBlattAktiv And TeilBezeichnung >= 2 Then
								If ZeichenFarbe = ZitherZeichenFarbe Then
									Pinsel.Color = TeileNummerMarkierFarbe
									Grafik.FillEllipse(Pinsel, xZeichenSkaliert - ZeichenDaten(i, 2) - TeilNrLinksDelta, yZeichenSkaliert - ZeichenDaten(i, 3) + TeilNrRechtsDelta - TeilNrLinksDelta, 2 * (TeilRadius + TeilNrLinksDelta), 2 * (TeilRadius + TeilNrLinksDelta))
								End If
							End If
							
							Pinsel.Color = ZeichenFarbe
							Grafik.DrawEllipse(Stift, xZeichenSkaliert - ZeichenDaten(i, 2), yZeichenSkaliert - ZeichenDaten(i, 3) + TeilNrRechtsDelta, 2 * TeilRadius, 2 * TeilRadius)
							Pinsel.Color = ZeichenFarbe

							' The label is wert - 110 as a digit or a letter. For code 112,
							' TeilBezeichnung 0 or 2 gives Chr(50), the digit 2, and
							' TeilBezeichnung 1 or 3 gives Chr(66), the letter B. Any other
							' TeilBezeichnung draws no label.
							If TeilBezeichnung = 0 Or TeilBezeichnung = 2 Then Grafik.DrawString(Chr(wert - 110 + 48), Font3, Pinsel, xZeichenSkaliert - ZeichenDaten(i + 1, 2) + TeilNrOberenDelta, yZeichenSkaliert - ZeichenDaten(i + 1, 3) + TeilNrRechtsDelta)
			
			
							If TeilBezeichnung = 1 Or TeilBezeichnung = 3 Then Grafik.DrawString(Chr(wert - 110 + 64), Font3, Pinsel, xZeichenSkaliert - ZeichenDaten(i + 1, 2) + TeilNrOberenDelta - 1, yZeichenSkaliert - ZeichenDaten(i + 1, 3) + TeilNrRechtsDelta)
			
							Exit For
							
			
						Case 121
							Stift.Width = ZeichenDaten(i, 4)
							Do 
								Grafik.DrawLine(Stift, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3), xZeichenSkaliert + ZeichenDaten(i + 1, 2), yZeichenSkaliert + ZeichenDaten(i + 1, 3))
								i = i + 1
							Loop While ZeichenDaten(i, 1) = wert
							' After the loop, i is the first row with another code, and the label
							' is placed at the offsets of the row after that one.
							Grafik.DrawString("1.", Font3, Pinsel, xZeichenSkaliert + ZeichenDaten(i + 1, 2), yZeichenSkaliert + ZeichenDaten(i + 1, 3))
							Exit For
							
						' Same as code 121, with the label 2.
						Case 122
							Stift.Width = ZeichenDaten(i, 4)
							Do 
								Grafik.DrawLine(Stift, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3), xZeichenSkaliert + ZeichenDaten(i + 1, 2), yZeichenSkaliert + ZeichenDaten(i + 1, 3))
								i = i + 1
							Loop While ZeichenDaten(i, 1) = wert
							Grafik.DrawString("2.", Font3, Pinsel, xZeichenSkaliert + ZeichenDaten(i + 1, 2), yZeichenSkaliert + ZeichenDaten(i + 1, 3))
							Exit For
							
						' Dynamic marks use bold italic Georgia and add the row offsets, unlike
						' the glyph codes.
						Case 116
							Grafik.DrawString("p", Font6, Pinsel, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3))
							Exit For
							
						Case 117
							Grafik.DrawString("mf", Font6, Pinsel, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3))
							Exit For
							
						Case 118
							Grafik.DrawString("f", Font6, Pinsel, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3))
							Exit For
							
						Case 119
							Do 
								Stift.Width = ZeichenDaten(i, 4)
								Grafik.DrawLine(Stift, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3), xZeichenSkaliert + ZeichenDaten(i + 1, 2), yZeichenSkaliert + ZeichenDaten(i + 1, 3))
								i = i + 1
							Loop While ZeichenDaten(i, 1) = wert
							' The width is re-read on each stroke row. The dot is placed by
							' subtracting the offsets of the row after the first row with another
							' code, as the labels of codes 121 and 122 are.
							Grafik.FillEllipse(Pinsel, xZeichenSkaliert - ZeichenDaten(i + 1, 2), yZeichenSkaliert - ZeichenDaten(i + 1, 3), Mf_YDelta, Mf_YDelta)
							Exit For
							
						Case 120
							' textNr 0 draws the placeholder Txt. Otherwise textNr counts from 1,
							' while ListBox2.Items counts from 0, hence textNr - 1.
							If textNr = 0 Then
								Grafik.DrawString("Txt", Font7, Pinsel, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3))
							Else
								TextAusgabe = frmZither.ListBox2.Items(textNr - 1)
								' The bold and italic flags are compared only with 0 and 1. Any
								' other value matches none of the four blocks, and no text is
								' drawn. Each block builds its own font and disposes it after
								' drawing.
								If (NotenTextSchriftFett = 0) And (NotenTextSchriftSchräg = 0) Then
									Dim Font8 As New System.Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösseSkaliert)
									Grafik.DrawString(TextAusgabe, Font8, Pinsel, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3))
									Font8.Dispose()
								End If
								If (NotenTextSchriftFett = 1) And (NotenTextSchriftSchräg = 0) Then
									Dim Font8 As New System.Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösseSkaliert, System.Drawing.FontStyle.Bold)
									Grafik.DrawString(TextAusgabe, Font8, Pinsel, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3))
									Font8.Dispose()
								End If
								If (NotenTextSchriftFett = 0) And (NotenTextSchriftSchräg = 1) Then
									Dim Font8 As New System.Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösseSkaliert, System.Drawing.FontStyle.Italic)
									Grafik.DrawString(TextAusgabe, Font8, Pinsel, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3))
									Font8.Dispose()
								End If
								If (NotenTextSchriftFett = 1) And (NotenTextSchriftSchräg = 1) Then
									Dim Font8 As New System.Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösseSkaliert, System.Drawing.FontStyle.Bold Or System.Drawing.FontStyle.Italic)
									Grafik.DrawString(TextAusgabe, Font8, Pinsel, xZeichenSkaliert + ZeichenDaten(i, 2), yZeichenSkaliert + ZeichenDaten(i, 3))
									Font8.Dispose()
								End If
							End If
							Exit For
							
					End Select
				End If
			Next
		End If
		
		If i = 0 Or i > ZeichenDatenMax Then wert = wert
		' Font3 is not disposed separately, because it refers to Font1 or Font2.
		Font1.Dispose()
		Font2.Dispose()
		Font4.Dispose()
		Font5.Dispose()
		Font6.Dispose()
		Font7.Dispose()
		Pinsel.Dispose()
		Stift.Dispose()
		Grafik.Dispose()
	End Sub
	
	
	''' <summary>
	''' Builds the code list, the palette x positions and the ZeichenAnfang index that
	''' ZeichenZeichnen reads.
	''' </summary>
	Public Sub ZeichenQuelleInit()
		
		Dim Value1 As Integer
		Dim i As Short
		Dim j As Short
		
		'******************************************************************************************
		'*    "ZeichenQuelle"-Datenblock initialisieren: Es bedeuten:                             *
		'*                                                                                        *
		'*     1) ZeichenQuelleWert()               : Zeichen-Quellecodes (231-0)                 *
		'*     2) ZeichenQuelleZeichnenMax1         : Anzahl der Zeichen die direkt zeichenbar    *
		'*                                            sind [Bezug: ZeichenQuelleWert(1-28)]       *
		'*     3) ZeichenQuelleZeichnenMax2         : Anzahl der Zeichen die direkt zeichenbar    *
		'*                                            sind [Bezug: ZeichenQuelleWert(29-37)]      *
		'*     4) ZeichenQuelleWertMax              : Maximaler Wert der "ZeichenQuelleWert()"-   *
		'*                                            Liste [=37]                                 *
		'*     5) ZeichenQuelleX                    : x-Koordinaten der Zeichen (Y=0)             *
		'*                                            ab Zeichenbeginn [ZeichenQuelleX(0)]        *
		'*                                                                                        *
		'* Die Koordinaten-Abstände werden hier im Programm noch als Funktion von                 *
		'* "ZeichenQuelleAbstandX" berechnet. Diese Grösse muss mit dem CAD-Programm abgestimmt   *
		'* werden um die Skalenfaktoren zu finden: ZeichenDatenCAD[i] / ZeichenQuelleX()          *
		'*                                                                                        *
		'******************************************************************************************
		
		ZeichenQuelleWert(1) = 32
		ZeichenQuelleWert(2) = 16
		ZeichenQuelleWert(3) = 8
		ZeichenQuelleWert(4) = 4
		ZeichenQuelleWert(5) = 2
		ZeichenQuelleWert(6) = 1
		ZeichenQuelleWert(7) = -2
		ZeichenQuelleWert(8) = -1
		ZeichenQuelleWert(9) = 121
		ZeichenQuelleWert(10) = 122
		ZeichenQuelleWert(11) = 51
		ZeichenQuelleWert(12) = 56
		ZeichenQuelleWert(13) = 104
		ZeichenQuelleWert(14) = 105
		ZeichenQuelleWert(15) = 65
		ZeichenQuelleWert(16) = 66
		ZeichenQuelleWert(17) = 67
		ZeichenQuelleWert(18) = 68
		ZeichenQuelleWert(19) = 69
		ZeichenQuelleWert(20) = 70
		ZeichenQuelleWert(21) = 71
		ZeichenQuelleWert(22) = 72
		ZeichenQuelleWert(23) = 109
		ZeichenQuelleWert(24) = 106
		ZeichenQuelleWert(25) = 111
		ZeichenQuelleWert(26) = 112
		ZeichenQuelleWert(27) = 113
		ZeichenQuelleWert(28) = 114
		ZeichenQuelleWert(29) = 101
		ZeichenQuelleWert(30) = 102
		ZeichenQuelleWert(31) = 103
		ZeichenQuelleWert(32) = 116
		ZeichenQuelleWert(33) = 117
		ZeichenQuelleWert(34) = 118
		ZeichenQuelleWert(35) = 119
		ZeichenQuelleWert(36) = 120
		ZeichenQuelleWert(37) = 107
		
		' Both maxima are positions in ZeichenQuelleWert, not symbol codes: entries 1 to 28 form
		' the first group and 29 to 37 the second.
		ZeichenQuelleZeichnenMax1 = 28
		ZeichenQuelleZeichnenMax2 = 37
		
		ZeichenQuelleWertMax = 37
		
		' Positions grow left to right from -20 by fractions of ZeichenQuelleAbstandX. With a
		' spacing of 40, X(2) is 16, X(8) is -20 + 7 * 36 = 232, X(9) is 264 and X(10) is 264 + 40
		' + 15 = 319.
		ZeichenQuelleX(1) = -20
		For i = 2 To 8
			ZeichenQuelleX(i) = ZeichenQuelleX(i - 1) + ZeichenQuelleAbstandX * 0.9
		Next 
		ZeichenQuelleX(9) = ZeichenQuelleX(8) + ZeichenQuelleAbstandX * 0.8
		ZeichenQuelleX(10) = ZeichenQuelleX(9) + ZeichenQuelleAbstandX + 15
		ZeichenQuelleX(11) = ZeichenQuelleX(10) + ZeichenQuelleAbstandX + 15
		For i = 12 To 14
			ZeichenQuelleX(i) = ZeichenQuelleX(i - 1) + ZeichenQuelleAbstandX * 0.7
		Next 
		ZeichenQuelleX(15) = ZeichenQuelleX(14) + ZeichenQuelleAbstandX * 0.7
		For i = 16 To 23
			ZeichenQuelleX(i) = ZeichenQuelleX(i - 1) + ZeichenQuelleAbstandX * 0.8
		Next 
		For i = 24 To ZeichenQuelleZeichnenMax1
			ZeichenQuelleX(i) = ZeichenQuelleX(i - 1) + ZeichenQuelleAbstandX * 0.9
		Next 
		' Index 32 starts a second run of positions, back at -20.
		ZeichenQuelleX(32) = -20
		'ACHTUNG: INITIALISIERUNG DER KOORDINATE VON ZEICHEN #116 ("p")
		For i = 33 To 35
			ZeichenQuelleX(i) = ZeichenQuelleX(i - 1) + ZeichenQuelleAbstandX * 0.9
		Next 
		' Index 36, code 120, gets a wider gap of 1.2 spacings, and index 37 a gap of exactly one
		' spacing.
		For i = 36 To 36
			ZeichenQuelleX(i) = ZeichenQuelleX(i - 1) + ZeichenQuelleAbstandX * 1.2
		Next 
		For i = 37 To ZeichenQuelleWertMax
			ZeichenQuelleX(i) = ZeichenQuelleX(i - 1) + ZeichenQuelleAbstandX * 1
		Next 

		
		Value1 = 13
		
		' Called before the scan below, which reads ZeichenDaten and ZeichenDatenMax. VGFaktor is
		' passed on to it.
		ZeichenDatenBerechnen(Value1, VGFaktor)
		
		' For each code, rows 1 through ZeichenDatenMax are searched, and the first matching row
		' is stored at ZeichenAnfang(code + 2). For example, code -2 lands at index 0 and code 122
		' at index 124. Row 0 is never tested, and a code with no rows leaves its entry unchanged.
		For i = 1 To ZeichenQuelleWertMax
			j = 0
			Do 
				j = j + 1
				
				If ZeichenDaten(j, 1) = ZeichenQuelleWert(i) Then
					ZeichenAnfang(ZeichenQuelleWert(i) + 2) = j
					Exit Do
				End If
			Loop Until j = ZeichenDatenMax
		Next 
	End Sub
End Module
