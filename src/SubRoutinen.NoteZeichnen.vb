' Draws the note palette of the zither notation window. NotenQuelleInit fills parallel arrays with
' a note value, an x offset and a stem direction for 21 slots. NotenQuelleZeichnen walks those
' arrays in two rows and sends each slot either to ZeichenZeichnen, for symbol codes, or to
' NoteZeichnen, for notes. NoteZeichnen paints the head, stem, flags, dot and ledger lines, and it
' reads its position and colour from the shared globals xNote, yNote, ZeileMitteY and NotenFarbe,
' so a caller must set these before each call. NotenQuelleInit has to run before
' NotenQuelleZeichnen, because the drawing loops only read the tables.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module SubRoutinen


    ''' <summary>
    ''' Paints the palette with first-voice slots 1 to 10 on the row at NotenQuelleY1 and
    ''' second-voice slots 11 to NotenQuelleWertMax on the row at NotenQuelleY2, then relabels the
    ''' form for the two voices.
    ''' </summary>
    Sub NotenQuelleZeichnen()
        Dim n, nn As Short

        Dim nGraphics As System.Drawing.Graphics

        nGraphics = frmZither.panNotenblatt.CreateGraphics

        Dim nPen, tPen As System.Drawing.Pen

        Dim BreiteHälfte As Short

        nPen = New System.Drawing.Pen(Color.Red, 1) 'rote Noten
        BreiteHälfte = Int(frmZither.panNotenblatt.Width / 2)


        ' notenPos 9 is odd and has no ledger-line case in NoteZeichnen, so palette notes get no
        ' ledger lines, and off the zither sheet their dot sits at piY - 1.
        nn = 9
        yNote = NotenQuelleY1
        ' With ZeileMitteY at 0, the scaled path of NoteZeichnen reduces to yNote * VGFaktor
        ' before the chromatic shift.
        ZeileMitteY = 0

        For n = 1 To 10
            ' Code 101 is a symbol, not a note, so it is centred vertically between the two rows
            ' and drawn by ZeichenZeichnen.
            If NotenQuelleWert(n) = 101 Then
                xZeichen = NotenQuelleX(n) + NotenBlattLinkerRand
                yZeichen = (NotenQuelleY1 + NotenQuelleY2) / 2
                ZeichenZeichnen(NotenQuelleWert(n), 0, 0)
            Else
                NotenFarbe = FarbeErsteStimme
                xNote = NotenQuelleX(n) + NotenBlattLinkerRand
                NoteZeichnen(NotenQuelleWert(n), NotenQuelleRichtung(n), nn)
            End If
        Next n
        ' Keeps the colour NotenFarbe holds after the first row; slot 10 is a note, so with the
        ' tables from NotenQuelleInit this is FarbeErsteStimme.
        QuellFarbeAuf = NotenFarbe


        yNote = NotenQuelleY2
        For n = 11 To NotenQuelleWertMax
            ' The second row sends both 103 (slot 11) and 102 (slot 21) to ZeichenZeichnen.
            If NotenQuelleWert(n) = 103 Or NotenQuelleWert(n) = 102 Then
                xZeichen = NotenQuelleX(n) + NotenBlattLinkerRand
                yZeichen = (NotenQuelleY1 + NotenQuelleY2) / 2
                ZeichenZeichnen(NotenQuelleWert(n), 0, 0)
            Else
                NotenFarbe = FarbeZweiteStimme
                xNote = NotenQuelleX(n) + NotenBlattLinkerRand
                NoteZeichnen(NotenQuelleWert(n), NotenQuelleRichtung(n), nn)
            End If
        Next n
        ' Slot 21 is a symbol, so NotenFarbe here is still the FarbeZweiteStimme set for slot 20.
        QuellFarbeAb = NotenFarbe


        ' lblZeichen and lblAkkorde are reused as captions for the two voices, and the second
        ' caption takes the second-voice colour.
        frmZither.lblTeilNr.Visible = False
        frmZither.lblZeichen.Text = StimmeBezeichnung1
        frmZither.lblAkkorde.Text = StimmeBezeichnung2
        frmZither.lblAkkorde.ForeColor = FarbeZweiteStimme

        nPen.Dispose()
        nGraphics.Dispose()


    End Sub
    ''' <summary>
    ''' Draws one note at (xNote, yNote) in NotenFarbe: the head by wert, the stem and flags by
    ''' richtung, a dot for dotted values and ledger lines by notenPos. wert counts in units where
    ''' 32 is a whole note, so 16, 8, 4 and 2 halve each time, and 24, 12, 6 and 3 are their dotted
    ''' forms. richtung 1 puts the stem up on the right and 2 puts it down on the left; any other
    ''' value draws neither stem nor flag. None of the ByRef arguments is assigned.
    ''' </summary>
    Sub NoteZeichnen(ByRef wert As Short, ByRef richtung As Short, ByRef notenPos As Short)
        Dim nGraphics As System.Drawing.Graphics
        Dim nPen, tPen As System.Drawing.Pen
        Dim nBrush As System.Drawing.SolidBrush
        Dim piX, piY As Integer
        Dim sFontType As Font
        Dim Scale As Single

        Dim nQuadratGröße As Integer
        Dim LinieVerschiebeBeiChromatik As Integer = 4

        ' Each call opens and disposes its own Graphics on the panel, so drawing made this way
        ' lasts only until the panel repaints.
        nGraphics = frmZither.panNotenblatt.CreateGraphics
        tPen = New System.Drawing.Pen(Color.Black, 1) 'Noten
        nBrush = New SolidBrush(Color.Black)
        sFontType = New Font("Arial", 14)
        Scale = 1.6

        Dim nNoteQuadratWidth As Integer

        Dim nHalfLineWidth, nQuadratWidth As Integer
        Dim nHalfLinesSpace As Single

        ' On the zither sheet the raw coordinates are used. Otherwise x is scaled by VGFaktor, y
        ' is scaled about ZeileMitteY and then lifted by 4 * (VGFaktor - 1); for example, VGFaktor
        ' 2, ZeileMitteY 50 and yNote 80 give 50 + 30 * 2 = 110, minus 4 = 106. The dot size and
        ' the whole and half note outline width also scale with VGFaktor, but the radii, stem
        ' height and flags do not.
        If ZitherBlattAktiv Then
            piX = xNote
            piY = yNote
            nQuadratGröße = 2
            nNoteQuadratWidth = 2
            nHalfLinesSpace = NotenLinienAbstand
        Else
            piX = xNote * VGFaktor
            piY = ZeileMitteY + (yNote - ZeileMitteY) * VGFaktor
            piY = piY - (LinieVerschiebeBeiChromatik * (VGFaktor - 1))
            nQuadratGröße = 2 * VGFaktor
            nNoteQuadratWidth = 2 * VGFaktor
            nHalfLinesSpace = NotenLinienAbstand
        End If

        nHalfLineWidth = 1
        nQuadratWidth = 2

        tPen.Color = NotenFarbe
        nBrush.Color = NotenFarbe

        'Notenkopf zeichnen
        Select Case wert
            ' Whole and half notes are open heads with the thicker outline (2, or 2 * VGFaktor),
            ' while shorter notes get a 1 pixel outline plus a fill.
            Case 32 'ganze Note
                tPen.Width = nNoteQuadratWidth
                ' The head's top is piY minus half of NotenLinienAbstand, so the ellipse is
                ' centred on piY when NoteRadiusY equals half the line spacing.
                nGraphics.DrawEllipse(tPen, (piX - NoteRadiusX), (piY - nHalfLinesSpace / 2), (2 * NoteRadiusX), (2 * NoteRadiusY))
            Case 24, 16 'halbe Note
                tPen.Width = nNoteQuadratWidth
                nGraphics.DrawEllipse(tPen, (piX - NoteRadiusX), (piY - nHalfLinesSpace / 2), (2 * NoteRadiusX), (2 * NoteRadiusY))
            Case 12, 8 'Viertelnote
                tPen.Width = nHalfLineWidth
                nGraphics.DrawEllipse(tPen, (piX - NoteRadiusX), (piY - nHalfLinesSpace / 2), (2 * NoteRadiusX), (2 * NoteRadiusY))
                nGraphics.FillEllipse(nBrush, (piX - NoteRadiusX), (piY - nHalfLinesSpace / 2), (2 * NoteRadiusX), (2 * NoteRadiusY))

            Case 6, 4 'Achtelnote
                tPen.Width = nHalfLineWidth
                nGraphics.DrawEllipse(tPen, (piX - NoteRadiusX), (piY - nHalfLinesSpace / 2), (2 * NoteRadiusX), (2 * NoteRadiusY))
                nGraphics.FillEllipse(nBrush, (piX - NoteRadiusX), (piY - nHalfLinesSpace / 2), (2 * NoteRadiusX), (2 * NoteRadiusY))
                tPen.Width = nQuadratWidth
                ' The flag runs from the stem's free end by (FahneX, FahneY) for an up stem, and
                ' by (FahneX, -FahneY) from the lower end for a down stem.
                If richtung = 1 Then nGraphics.DrawLine(tPen, piX + NoteRadiusX, piY - NoteHöhe, piX + NoteRadiusX + FahneX, piY - NoteHöhe + FahneY)
                If richtung = 2 Then nGraphics.DrawLine(tPen, piX - NoteRadiusX, piY + NoteHöhe, piX - NoteRadiusX + FahneX, piY + NoteHöhe - FahneY)

            Case 3, 2 'Sechzehntelnoten
                tPen.Width = nHalfLineWidth
                nGraphics.DrawEllipse(tPen, (piX - NoteRadiusX), (piY - nHalfLinesSpace / 2), (2 * NoteRadiusX), (2 * NoteRadiusY))
                nGraphics.FillEllipse(nBrush, (piX - NoteRadiusX), (piY - nHalfLinesSpace / 2), (2 * NoteRadiusX), (2 * NoteRadiusY))
                tPen.Width = nQuadratWidth
                If richtung = 1 Then
                    nGraphics.DrawLine(tPen, piX + NoteRadiusX, piY - NoteHöhe, piX + NoteRadiusX + FahneX, piY - NoteHöhe + FahneY)
                    ' The second sixteenth flag repeats the first, moved by Fahne2 toward the
                    ' head: down for an up stem and up for a down stem.
                    nGraphics.DrawLine(tPen, piX + NoteRadiusX, piY - NoteHöhe + (Fahne2), piX + NoteRadiusX + FahneX, piY - NoteHöhe + FahneY + (Fahne2))
                End If
                If richtung = 2 Then
                    nGraphics.DrawLine(tPen, piX - NoteRadiusX, piY + NoteHöhe, piX - NoteRadiusX + FahneX, piY + NoteHöhe - FahneY)
                    nGraphics.DrawLine(tPen, piX - NoteRadiusX, piY + NoteHöhe - (Fahne2), piX - NoteRadiusX + FahneX, piY + NoteHöhe - FahneY - (Fahne2))
                End If
        End Select

        'Notenhals zeichnen
        If wert < 32 Then
            ' Whole notes (32) get no stem, and every smaller wert gets one, including values that
            ' have no head case above.
            Select Case richtung
                Case 1
                    tPen.Width = nHalfLineWidth
                    nGraphics.DrawLine(tPen, piX + NoteRadiusX, piY, piX + NoteRadiusX, piY - NoteHöhe)
                Case 2
                    tPen.Width = nHalfLineWidth
                    nGraphics.DrawLine(tPen, piX - NoteRadiusX, piY, piX - NoteRadiusX, piY + NoteHöhe)
            End Select
        End If

        'punktierte Noten
        Select Case wert
            ' Dotted values draw a filled square of side nQuadratGröße to the right of the head at
            ' piX + 1.6 * NoteRadiusX. On the zither sheet it sits nQuadratGröße below piY.
            ' Otherwise an even notenPos lifts it by NoteRadiusY above piY - 1, and an odd one
            ' leaves it at piY - 1.
            Case 3, 6, 12, 24
                tPen.Width = nQuadratWidth
                If ZitherBlattAktiv Then
                    nGraphics.DrawRectangle(tPen, (piX + Scale * NoteRadiusX), piY + nQuadratGröße, nQuadratGröße, nQuadratGröße)
                    nGraphics.FillRectangle(nBrush, (piX + Scale * NoteRadiusX), piY + nQuadratGröße, nQuadratGröße, nQuadratGröße)
                Else
                    If notenPos Mod 2 = 0 Then
                        nGraphics.DrawRectangle(tPen, (piX + Scale * NoteRadiusX), (piY - 1) - NoteRadiusY, nQuadratGröße, nQuadratGröße)
                        nGraphics.FillRectangle(nBrush, (piX + Scale * NoteRadiusX), (piY - 1) - NoteRadiusY, nQuadratGröße, nQuadratGröße)
                    Else
                        nGraphics.DrawRectangle(tPen, (piX + Scale * NoteRadiusX), (piY - 1), nQuadratGröße, nQuadratGröße)
                        nGraphics.FillRectangle(nBrush, (piX + Scale * NoteRadiusX), (piY - 1), nQuadratGröße, nQuadratGröße)
                    End If
                End If
        End Select


        'Hilfslinie zeichnen
        Select Case notenPos
            ' Ledger lines are 4 * NoteRadiusX wide and centred on piX, at the y of NotenPosY(k)
            ' scaled about ZeileMitteY without the chromatic shift. Positions 1 to 4 use lines at
            ' 2 and 4, and positions 16 to 21 use lines at 16, 18 and 20 up to the note; for
            ' example, notenPos 19 gets lines at 18 and 16. Positions 5 to 15 get none.
            Case 1
                tPen.Width = 1
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos + 1) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos + 1) * VGFaktor)
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos + 3) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos + 3) * VGFaktor)
            Case 2
                tPen.Width = 1
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos) * VGFaktor)
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos + 2) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos + 2) * VGFaktor)
            Case 3
                tPen.Width = 1
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos + 1) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos + 1) * VGFaktor)
            Case 4
                tPen.Width = 1
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos) * VGFaktor)
            Case 16
                tPen.Width = 1
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos) * VGFaktor)
            Case 17
                tPen.Width = 1
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos - 1) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos - 1) * VGFaktor)
            Case 18
                tPen.Width = 1
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos) * VGFaktor)
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos - 2) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos - 2) * VGFaktor)
            Case 19
                tPen.Width = 1
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos - 1) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos - 1) * VGFaktor)
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos - 3) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos - 3) * VGFaktor)
            Case 20
                tPen.Width = 1
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos) * VGFaktor)
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos - 2) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos - 2) * VGFaktor)
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos - 4) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos - 4) * VGFaktor)
            Case 21
                tPen.Width = 1
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos - 1) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos - 1) * VGFaktor)
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos - 3) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos - 3) * VGFaktor)
                nGraphics.DrawLine(tPen, (piX - (2 * NoteRadiusX)), ZeileMitteY + NotenPosY(notenPos - 5) * VGFaktor, piX + (2 * NoteRadiusX), ZeileMitteY + NotenPosY(notenPos - 5) * VGFaktor)
        End Select

        sFontType.Dispose()
        nBrush.Dispose()
        tPen.Dispose()
        nGraphics.Dispose()


    End Sub

    ''' <summary>
    ''' Fills the palette tables: slot 1 is symbol 101, slots 2 to 10 hold the first-voice values 32
    ''' down to 2, slot 11 is symbol 103, slots 12 to 20 hold the same values for the second voice,
    ''' and slot 21 is symbol 102.
    ''' </summary>
    Sub NotenQuelleInit()
        Dim n As Short

        NotenQuelleWert(1) = 101
        NotenQuelleWert(2) = 32
        NotenQuelleWert(3) = 24
        NotenQuelleWert(4) = 16
        NotenQuelleWert(5) = 12
        NotenQuelleWert(6) = 8
        NotenQuelleWert(7) = 6
        NotenQuelleWert(8) = 4
        NotenQuelleWert(9) = 3
        NotenQuelleWert(10) = 2

        NotenQuelleWert(11) = 103
        NotenQuelleWert(12) = 32
        NotenQuelleWert(13) = 24
        NotenQuelleWert(14) = 16
        NotenQuelleWert(15) = 12
        NotenQuelleWert(16) = 8
        NotenQuelleWert(17) = 6
        NotenQuelleWert(18) = 4
        NotenQuelleWert(19) = 3
        NotenQuelleWert(20) = 2

        NotenQuelleWert(21) = 102
        NotenQuelleWertMax = 21

        ' The x offsets start at 5 and 45 and then step by NotenQuelleAbstandX (A), so slot 10
        ' lands at 45 + 8A.
        NotenQuelleX(1) = 5
        NotenQuelleRichtung(1) = 0
        NotenQuelleX(2) = 45
        ' Whole notes get -1 and -2, which match neither stem case, so they stay stemless.
        NotenQuelleRichtung(2) = -1

        For n = 3 To 10
            NotenQuelleX(n) = NotenQuelleX(n - 1) + NotenQuelleAbstandX
            NotenQuelleRichtung(n) = 1
        Next n

        ' An extra 8 separates the rows, putting slot 11 at 53 + 9A and slot 20 at 53 + 18A. Slot
        ' 11 gets no direction because it is drawn as a symbol.
        NotenQuelleX(11) = NotenQuelleX(10) + NotenQuelleAbstandX + 8
        NotenQuelleX(12) = NotenQuelleX(11) + NotenQuelleAbstandX
        NotenQuelleRichtung(12) = -2

        For n = 13 To NotenQuelleWertMax - 1
            NotenQuelleX(n) = NotenQuelleX(n - 1) + NotenQuelleAbstandX
            NotenQuelleRichtung(n) = 2
        Next n

        ' After the loop n equals NotenQuelleWertMax, which is 21, so this places slot 21 at 53 +
        ' 19A + 13 = 66 + 19A.
        NotenQuelleX(n) = NotenQuelleX(n - 1) + NotenQuelleAbstandX + 13
        NotenQuelleRichtung(21) = 0


    End Sub


End Module
