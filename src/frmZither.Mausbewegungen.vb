' Tracks the mouse over the sheet panel and repaints it. The move handler first shows the pointer
' position in the info label, in pixels for the score sheet or millimetres for the zither sheet.
' Active text, divider-line or picture-field editing then takes over. Otherwise it maps the y
' position to one of four visible rows. It hit-tests note pictures in the three score rows, or the
' note and sign palettes in the fourth, and stores any hit in pBildGefunden, pNoteGefunden and
' pZeichenGefunden. The resulting cursor shape sets MausStatus.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Drawing.Imaging
Imports Microsoft.Win32

Partial Friend Class frmZither
	Inherits System.Windows.Forms.Form

	Private Sub panNotenblatt_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles panNotenblatt.MouseMove
		Dim ZeilenNummer As Short
		Dim i, ZeichenFoto, NrZeichenGefunden As Short
		Dim zQuelle As Integer
		Dim zNoteError As Short
		Dim xKoordinate, yKoordinate As Single
		'****************************************************
		' Mausbewegungen auswerten
		'****************************************************
		Dim tt As Short = eventArgs.Button \ &H100000
		' Integer division by &H10000 shifts the modifier flags down, so Shift gives 1, Control 2
		' and Alt 4.
		Dim tZusatztasten As Short = System.Windows.Forms.Control.ModifierKeys \ &H10000
		If InfoAnzeige Then
			If NotenBlattAktiv Then
				' Panel pixels are scaled back by VGFaktor and shifted by the left margin, e.g.
				' X=300, VGFaktor 1.5, margin 20 gives 180.
				xKoordinate = eventArgs.X / VGFaktor - NotenBlattLinkerRand
				yKoordinate = eventArgs.Y / VGFaktor
				lblinfo.Text = "Mouse Position: x= " & Math.Round(xKoordinate) & " px    y= " & Math.Round(yKoordinate) & " px"
			End If
			If ZitherBlattAktiv Then
				' Millimetres come from dividing by PixelProMillimeter, then removing the scroll
				' offsets and the graphic origin.
				xKoordinate = eventArgs.X / PixelProMillimeter - xOffset - GrafikLinksMax
				yKoordinate = eventArgs.Y / PixelProMillimeter + yOffset - GrafikNotenStart
				lblinfo.Text = "Mouse Position: x= " & Format(xKoordinate, "0.0") & " mm    y= " & Format(yKoordinate, "0.0") & " mm"
			End If
		End If
		' An editing mode handles the move alone, and leaving here keeps the hit-testing below
		' from resetting the cursor it sets.
		If TextBearbeitenAktiv Then
			TextBearbeitenMove(eventArgs)
			Exit Sub
		End If
		If TrennLinieBearbeitenAktiv Then
			TrennlinieBearbeitenMove(eventArgs)
			Exit Sub
		End If
		'****************************************************
		' Objekte beim Bearbeiten von ganzem Musikstück finden
		' und die Mauszeigerform setzen
		'****************************************************
		xKoordinate = eventArgs.X / VGFaktor - NotenBlattLinkerRand
		yKoordinate = eventArgs.Y / VGFaktor + 1

		' Outside whole-piece editing, picture-field editing handles the move.
		If StatusStückBearbeiten = False Then
			BildFeldBearbeitenMove(eventArgs)
			Exit Sub
		End If
		' SektorY(0..4) bounds the four rows with strict comparisons, so y exactly on a boundary
		' leaves zNoteError at 0. Row 2 with ObersteZeile 5 gives 6.
		For ZeilenNummer = 1 To 4
			If yKoordinate < SektorY(ZeilenNummer) And yKoordinate > SektorY(ZeilenNummer - 1) Then
				zNoteError = ZeilenNummer + ObersteZeile - 1
				Exit For
			End If
		Next ZeilenNummer
		' Reaching the palette row ends a "Mehrfach" selection and clears the move flags.
		If zNoteError = ObersteZeile + 3 Then
			If MausStatus = "Mehrfach" Then
				MausStatus = "Ruhe"
				panNotenblatt.Cursor = Cursors.Default
				ZeichenBewegt = False
				NoteBewegt = False
				NotenTextAktiv = False
			End If
		End If
		If NotenTextAktiv Then Exit Sub
		'****************************************************************************
		' Objekte beim Bearbeiten von ganzem Musikstück finden
		' und die Maus icon setzen
		'****************************************************************************
		If (MausStatus = "Ruhe") Or (MausStatus = "Gefunden") Then
			panNotenblatt.Cursor = Cursors.Default
			If zNoteError >= ObersteZeile And zNoteError <= ObersteZeile + 2 Then
				For i = 1 To pNotenBildMax
					If NotenBild(i, 1) = zNoteError Then
						' A picture is hit when both distances are under MausFenster, with its
						' stored y taken relative to its row's ZeileY.
						If Math.Abs(NotenBild(i, 2) - xKoordinate) < MausFenster And Math.Abs(NotenBild(i, 3) + ZeileY(zNoteError) - yKoordinate) < MausFenster Then
							If LeerTaktAktiv Then
								' With LeerTaktAktiv only pictures of type 103 are selectable.
								If NotenBild(i, 4) = 103 Then
									panNotenblatt.Cursor = Cursors.Hand
									pBildGefunden = i
									pNoteGefunden = 0
									pZeichenGefunden = 0
									Exit For
								End If
							Else
								panNotenblatt.Cursor = Cursors.Hand
								pBildGefunden = i
								pNoteGefunden = 0
								pZeichenGefunden = 0
								Exit For
							End If
						Else
							' A miss only resets the cursor while no earlier hit has ended the
							' loop.
							panNotenblatt.Cursor = Cursors.Default
						End If
					End If
				Next i
			End If
			If zNoteError = ObersteZeile + 3 Then
				If optNotenQuelle.Checked = True Then
					For i = 1 To NotenQuelleWertMax
						If Math.Abs(NotenQuelleX(i) - xKoordinate) < MausFensterQuelle Then
							' The y tolerance is doubled and either palette row counts.
							If Math.Abs(NotenQuelleY1 - yKoordinate) < MausFensterQuelle * 2 Or Math.Abs(NotenQuelleY2 - yKoordinate) < MausFensterQuelle * 2 Then
								panNotenblatt.Cursor = Cursors.Hand
								pBildGefunden = 0
								' Palette values above 100 are signs, resolved to the sign index
								' holding the same value.
								If NotenQuelleWert(i) > 100 Then
									For NrZeichenGefunden = 1 To ZeichenQuelleWertMax
										If ZeichenQuelleWert(NrZeichenGefunden) = NotenQuelleWert(i) Then
											pZeichenGefunden = NrZeichenGefunden
											pNoteGefunden = 0
											Exit For
										End If
									Next NrZeichenGefunden
								Else
									pNoteGefunden = i
									pZeichenGefunden = 0
								End If
								Exit For
							Else
								panNotenblatt.Cursor = Cursors.Default
							End If
						Else
							panNotenblatt.Cursor = Cursors.Default
						End If
					Next i
				End If
				If optZeichenQuelle.Checked = True Then
					For ZeichenFoto = 1 To ZeichenQuelleWertMax
						' Only sign indices 1–28 and 32–39 can be picked; the rest jump to the
						' loop end.
						Select Case ZeichenFoto
							Case 1 To 28, 32 To 39
							Case Else
								GoTo nextbyi
						End Select
						zQuelle = ZeichenQuelleY1
						' Signs past ZeichenQuelleZeichnenMax1 are drawn on the second palette
						' row.
						If ZeichenFoto > ZeichenQuelleZeichnenMax1 Then zQuelle = ZeichenQuelleY2
						If Math.Abs(ZeichenQuelleX(ZeichenFoto) - xKoordinate) < MausFensterQuelle And Math.Abs(zQuelle - yKoordinate) < MausFensterQuelle * 2 Then
							panNotenblatt.Cursor = Cursors.Hand
							pZeichenGefunden = ZeichenFoto
							pNoteGefunden = 0
							pBildGefunden = 0
							ZeichenErklärungAktiv = True
							ZeichenPosition = ZeichenFoto
							' The explanation is placed at the sign's x in panel coordinates, with
							' the margin added back.
							ZeichenErklärungPositionX = NotenBlattLinkerRand + xKoordinate
							Exit For
						Else
							panNotenblatt.Cursor = Cursors.Default
							ZeichenErklärungAktiv = False
						End If
nextbyi: 			Next ZeichenFoto
				End If
			End If
			' The cursor shape records whether any hit was found above, and MausStatus follows it.
			If ReferenceEquals(panNotenblatt.Cursor, Cursors.Hand) Then
				MausStatus = "Gefunden"
			Else
				MausStatus = "Ruhe"
			End If
		End If
	End Sub

	'**************************************************************************************************************************************

	Private Sub panNotenblatt_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles panNotenblatt.Paint
		'********************************************************
		'Neuzeichnen der Notenblätter
		'********************************************************
		If ZitherBlattAktiv Then ZitherBlatt.ZitherGrafikZeichnen(False)
		' Each active sheet redraws itself on repaint, the score from the current top row.
		If NotenBlattAktiv Then SubRoutinen.NotenBlattGrafik(ObersteZeile)
		If RasterBlattAktiv = True Then ZitherBlatt.RasterBlattZeichnen()
	End Sub
End Class
