Option Strict Off
Option Explicit On

Partial Module TestRoutinen
    '--------------------------------------------------------------
    ' Alle Muster zeichnen
    '--------------------------------------------------------------
    Public Sub MusterZeichnen()
        ' Draws every loaded pattern side by side into SchwarzWeiss, each aligned to
        ' MusterLinieY1. Each pattern's frame is recorded in MusterRahmen, and drawing stops near
        ' the right edge of the image.
        Dim x, y, Muster As Integer

        ' Images under 150 rows are not drawn into.
        If BildHöhe < 150 Then
            ' Leaving here also skips the MusterRahmenMax reset below, so the count from an
            ' earlier run stays as it was, matching the old frames that are kept too. SchwarzWeiss
            ' is not touched, and no message is shown.
            Exit Sub
        End If

        ' The frames are cleared before the loaded and checkbox tests, so a run that stops there
        ' leaves no frames from an earlier run. The height test above runs first, so an image
        ' under 150 rows keeps the old MusterRahmen contents.
        Array.Clear(MusterRahmen, 0, MusterRahmen.Length)
        ' Array.Clear sets every element of MusterRahmen to zero, row 0 included. With the count
        ' also at 0, the two early exits that follow leave an empty frame list rather than one
        ' from an earlier run.
        MusterRahmenMax = 0

        ' A width of zero for NoteVoll is taken as "no patterns loaded"; only this one size is
        ' tested. The test comes before the checkbox, so the message appears even when drawing is
        ' switched off.
        If xNoteVollMax = 0 Then
            ' MsgBox is modal, so execution waits here until the user closes the box. The message
            ' asks the user to start the pattern comparison first, and MusterRahmenMax stays at 0.
            MsgBox("Noch keine Muster geladen" & vbCrLf & "--> zuerst Muster-Vergleich starten !", , "Zither-Scanner")
            ' Nothing in SchwarzWeiss has been written yet at this point, so the image is left
            ' exactly as it was on entry.
            Exit Sub
        End If

        ' Only the checkbox of the ZitherScanner form is read here; nothing else on the form is
        ' used by this routine.
        With ZitherScanner
            ' With the box unchecked nothing is drawn, and MusterRahmen stays cleared.
            If .chbMusterZeichnen.Checked = False Then
                ' Because this exit comes after the clear, calling again with the box unchecked
                ' empties the frame list of an earlier drawing run, but the pixels that run wrote
                ' into SchwarzWeiss are not restored by this routine.
                Exit Sub
            End If
        End With

        ' xRück and xSchritt are fixed spacings in pixels and stay constant for the whole run.
        Dim xRück, xSchritt, yRück As Integer
        ' AbstandX and AbstandY hold the top-left corner, in SchwarzWeiss coordinates, of the
        ' pattern being drawn. Both are recomputed before each block and copied into that
        ' pattern's frame afterwards.
        Dim AbstandX, AbstandY As Integer

        ' xRück is the left margin of the first pattern and xSchritt the gap between neighbouring
        ' frames.
        xRück = 6
        ' With both spacings at 6, the first frame starts 6 columns from the left edge and every
        ' later frame starts 6 columns after the previous one ends.
        xSchritt = 6
        ' From here AbstandX only grows by width plus 6 per pattern, so the patterns run left to
        ' right in exactly the order of the blocks below.
        AbstandX = xRück
        ' This lifts the pattern so that its row Floor(yMax * factor) lands on MusterLinieY1. For
        ' example, yMax = 80 and factor 0.6 give Floor(48) = 48, so AbstandY = MusterLinieY1 - 48.
        ' Every block below uses the same rule with its own factor.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yViolinSchlüsselMax * yOffsetFaktorViolinSchlüssel))
        ' Muster is raised after each pattern is drawn, so it is both the frame index and the
        ' count drawn so far. The index order below is fixed by the drawing order.
        Muster = 0
        ' SchwarzWeiss is indexed (x, y). It must reach AbstandX + xMax and AbstandY + yMax, and
        ' the pattern array must reach Max in both dimensions.
        For y = 0 To yViolinSchlüsselMax
            ' Every cell is handled on its own, so the row-by-row order of the two loops does not
            ' change the result.
            For x = 0 To xViolinSchlüsselMax
                ' The two tests cover every value, so each cell of the pattern rectangle is
                ' overwritten. Values at or below SchwelleSchwarzWeiss become black (True) and all
                ' others white (False), which also erases whatever the scan held under the
                ' pattern.
                If MusterViolinSchlüssel(x, y) <= SchwelleSchwarzWeiss Then
                    ' Only the black or white result is stored; the grey level of the pattern cell
                    ' itself does not reach SchwarzWeiss.
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                ' This test is the exact complement of the one above, so exactly one assignment
                ' runs for each cell. For example, with a threshold of 128, a value of 128 becomes
                ' black and 129 white.
                If MusterViolinSchlüssel(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        ' The frame is written only after all pixels of the pattern are drawn, so every drawn
        ' pattern has a frame, and the count and the frames stay in step.
        Muster = Muster + 1
        ' Frame layout is column 1 = left x, 2 = top y, 3 = width, 4 = height. Muster is 1-based,
        ' so row 0 of MusterRahmen is never written. The first dimension must reach index 32 and
        ' the second index 4.
        MusterRahmen(Muster, 1) = AbstandX
        ' The stored top edge is MusterLinieY1 minus Floor(yMax * factor), the frame's first row,
        ' not the row that sits on the line.
        MusterRahmen(Muster, 2) = AbstandY
        ' The loops run 0 To Max inclusive, so the size is Max + 1. For example,
        ' xViolinSchlüsselMax = 29 gives a width of 30.
        MusterRahmen(Muster, 3) = xViolinSchlüsselMax + 1
        ' Width and height are stored as counts, so the last column of a frame is
        ' MusterRahmen(Muster, 1) + MusterRahmen(Muster, 3) - 1, and its last row follows the same
        ' rule with columns 2 and 4.
        MusterRahmen(Muster, 4) = yViolinSchlüsselMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' AbstandX was just moved to the old left edge plus the previous width plus xSchritt. For
        ' example, 6 + 30 + 6 = 42 after a 30-wide first pattern. Index 2 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yBassSchlüsselMax * yOffsetFaktorBassSchlüssel))
        ' Each block places its pattern vertically on its own, so patterns of different heights
        ' share MusterLinieY1 at their own factor rows. For example, yMax 40 and yMax 41, both
        ' with factor 0.5, give Floor 20, so both put their row 20 on the line.
        For y = 0 To yBassSchlüsselMax
            For x = 0 To xBassSchlüsselMax
                ' SchwelleSchwarzWeiss is read for every cell of every block, so all 32 patterns
                ' are cut at the same threshold.
                If MusterBassSchlüssel(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterBassSchlüssel(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        ' The left edge is the previous left edge plus the previous stored width plus 6, so with
        ' widths of at least 0 no two frames share a column, and 6 columns of the scan between
        ' neighbours are left untouched.
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xBassSchlüsselMax + 1
        ' The width written here is read right after to find the next left edge, and the height is
        ' what a frame reader uses for the bottom edge.
        MusterRahmen(Muster, 4) = yBassSchlüsselMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' Index 3 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yNoteVollMax * yOffsetFaktorNoteVoll))
        ' Math.Floor rounds the product down before the subtraction, so CInt only converts a whole
        ' number. For example, yMax 43 and factor 0.5 give 21.5, floored to 21, so AbstandY is
        ' MusterLinieY1 - 21, where CInt(21.5) would have given 22.
        For y = 0 To yNoteVollMax
            For x = 0 To xNoteVollMax
                ' The loaded test at the start looks only at xNoteVollMax, which bounds this loop;
                ' the sizes of the other 31 patterns are not checked before they are drawn.
                If MusterNoteVoll(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterNoteVoll(x, y) > SchwelleSchwarzWeiss Then
                    ' MusterLinieY1 must be at least Floor(yMax * factor) for each pattern, or
                    ' AbstandY is negative and the top rows of that pattern fall below index 0 of
                    ' SchwarzWeiss.
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        ' The frame has to be written before AbstandX is advanced: the advance reads
        ' MusterRahmen(Muster, 3), and with the steps swapped it would read the cleared width 0
        ' and the next pattern would overlap this one.
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xNoteVollMax + 1
        MusterRahmen(Muster, 4) = yNoteVollMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' Index 4 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(ySekundeVollMax * yOffsetFaktorSekundeVoll))
        ' Each block repeats the same three steps with its own array, bounds and factor: place
        ' vertically, threshold every cell, record the frame. A change to the rule in one block
        ' has to be made in all 32.
        For y = 0 To ySekundeVollMax
            For x = 0 To xSekundeVollMax
                If MusterSekundeVoll(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterSekundeVoll(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        ' With widths 30, 28 and 20 for the first three patterns, the left edges are 6, 42 and 76,
        ' and this fourth pattern starts at 76 + 20 + 6 = 102.
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xSekundeVollMax + 1
        MusterRahmen(Muster, 4) = ySekundeVollMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' Index 5 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(ySekundeVollHoMax * yOffsetFaktorSekundeVollHo))
        ' MusterSekundeVoll and MusterSekundeVollHo are separate arrays with their own bounds and
        ' factors, so their frames can differ in both size and vertical place.
        For y = 0 To ySekundeVollHoMax
            For x = 0 To xSekundeVollHoMax
                If MusterSekundeVollHo(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterSekundeVollHo(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xSekundeVollHoMax + 1
        MusterRahmen(Muster, 4) = ySekundeVollHoMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' Index 6 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(ySekundeLeerMax * yOffsetFaktorSekundeLeer))
        ' Every one of the first 15 patterns is drawn once both early exits are passed, so frame
        ' index 6 refers to MusterSekundeLeer on every such run.
        For y = 0 To ySekundeLeerMax
            For x = 0 To xSekundeLeerMax
                If MusterSekundeLeer(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterSekundeLeer(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xSekundeLeerMax + 1
        MusterRahmen(Muster, 4) = ySekundeLeerMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' Index 7 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(ySekundeLeerHoMax * yOffsetFaktorSekundeLeerHo))
        ' If xSekundeLeerHoMax changes between calls, every pattern after this one moves by the
        ' same number of columns on the next call, since each left edge depends on all the widths
        ' before it.
        For y = 0 To ySekundeLeerHoMax
            For x = 0 To xSekundeLeerHoMax
                If MusterSekundeLeerHo(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterSekundeLeerHo(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xSekundeLeerHoMax + 1
        MusterRahmen(Muster, 4) = ySekundeLeerHoMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' Index 8 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTerzVollMax * yOffsetFaktorTerzVoll))
        ' A Max of -1 gives zero loop passes and a stored width of 0, yet the frame is still
        ' recorded and the next left edge still moves on by 6.
        For y = 0 To yTerzVollMax
            For x = 0 To xTerzVollMax
                If MusterTerzVoll(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTerzVoll(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTerzVollMax + 1
        MusterRahmen(Muster, 4) = yTerzVollMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' Index 9 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTerzLeerMax * yOffsetFaktorTerzLeer))
        ' Frames are aligned on MusterLinieY1 and not on a common top edge, so two frames with the
        ' same top row need not have their factor rows on the same line.
        For y = 0 To yTerzLeerMax
            For x = 0 To xTerzLeerMax
                If MusterTerzLeer(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTerzLeer(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTerzLeerMax + 1
        MusterRahmen(Muster, 4) = yTerzLeerMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' Index 10 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTerzGanzMax * yOffsetFaktorTerzGanz))
        ' Only cells from (AbstandX, AbstandY) to (AbstandX + xTerzGanzMax, AbstandY +
        ' yTerzGanzMax) are written; cells outside all frames keep their scan values.
        For y = 0 To yTerzGanzMax
            For x = 0 To xTerzGanzMax
                If MusterTerzGanz(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTerzGanz(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTerzGanzMax + 1
        MusterRahmen(Muster, 4) = yTerzGanzMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' Index 11 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yNoteLeerMax * yOffsetFaktorNoteLeer))
        ' Factor 0 puts the top row on MusterLinieY1 and factor 1 the bottom row: for yMax 40 and
        ' factor 1, Floor(40) = 40 puts row 40 on the line and AbstandY is MusterLinieY1 - 40.
        For y = 0 To yNoteLeerMax
            For x = 0 To xNoteLeerMax
                If MusterNoteLeer(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterNoteLeer(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xNoteLeerMax + 1
        MusterRahmen(Muster, 4) = yNoteLeerMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' Index 12 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yNoteLeerHalbMax * yOffsetFaktorNoteLeerHalb))
        ' The x and y bounds come from separate variables, so a pattern need not be square; the
        ' frame records both sizes.
        For y = 0 To yNoteLeerHalbMax
            For x = 0 To xNoteLeerHalbMax
                If MusterNoteLeerHalb(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterNoteLeerHalb(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xNoteLeerHalbMax + 1
        MusterRahmen(Muster, 4) = yNoteLeerHalbMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' Index 13 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yNoteGanzMax * yOffsetFaktorNoteGanz))
        ' Like every block, this one draws without looking at MusterRahmenMax; the count is only
        ' set at an exit.
        For y = 0 To yNoteGanzMax
            For x = 0 To xNoteGanzMax
                If MusterNoteGanz(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterNoteGanz(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xNoteGanzMax + 1
        MusterRahmen(Muster, 4) = yNoteGanzMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' Index 14 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yNoteGanzHalbMax * yOffsetFaktorNoteGanzHalb))
        ' After this pattern only MusterPauseGanz remains before the first edge test.
        For y = 0 To yNoteGanzHalbMax
            For x = 0 To xNoteGanzHalbMax
                If MusterNoteGanzHalb(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterNoteGanzHalb(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xNoteGanzHalbMax + 1
        MusterRahmen(Muster, 4) = yNoteGanzHalbMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' Index 15 in MusterRahmen, the last pattern placed without an edge test.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yPauseGanzMax * yOffsetFaktorPauseGanz))
        ' With no width test for indexes 1 to 15, SchwarzWeiss must reach column 89 plus the sum
        ' of the first 15 widths, whatever BildBreite is. Example: widths summing to 400 need
        ' columns up to 489.
        For y = 0 To yPauseGanzMax
            For x = 0 To xPauseGanzMax
                If MusterPauseGanz(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterPauseGanz(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        ' Muster is 15 here, the smallest value MusterRahmenMax can take on any path that passes
        ' both early exits.
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xPauseGanzMax + 1
        MusterRahmen(Muster, 4) = yPauseGanzMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' From index 16 (PauseViertel) on, a pattern is drawn only while its left edge AbstandX is
        ' at most BildBreite - 30. Indexes 1 to 15 are placed with no width test at all. On exit
        ' MusterRahmenMax holds the count of patterns drawn, and the pattern that did not fit gets
        ' no frame.
        If AbstandX > BildBreite - 30 Then
            ' For example, with BildBreite 1000 the limit is 970: a left edge of 970 still draws
            ' the next pattern, while 971 stops here with MusterRahmenMax 15.
            MusterRahmenMax = Muster
            ' The pixels of patterns 1 to 15 stay in SchwarzWeiss; this exit undoes nothing
            ' already drawn, and frame rows above 15 keep the zeros from Array.Clear.
            Exit Sub
        End If
        ' Index 16 in MusterRahmen, the first pattern that depends on the edge test above.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yPauseViertelMax * yOffsetFaktorPauseViertel))
        ' The edge test looks at the left edge only, so SchwarzWeiss must be wide enough for
        ' AbstandX + xPauseViertelMax with AbstandX as large as BildBreite - 30.
        For y = 0 To yPauseViertelMax
            For x = 0 To xPauseViertelMax
                If MusterPauseViertel(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterPauseViertel(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        ' Muster becomes 16, the first index whose frame can be absent on some runs; frames above
        ' MusterRahmenMax are zero, so a reader of MusterRahmen should stop at that count, not at
        ' 32.
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xPauseViertelMax + 1
        MusterRahmen(Muster, 4) = yPauseViertelMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' Muster is 16 here, so stopping at this point leaves 16 frames and MusterPauseAchtel
            ' is not drawn.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 17 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yPauseAchtelMax * yOffsetFaktorPauseAchtel))
        ' Each block from index 16 on is reached only after its own edge test passed, so a drawn
        ' pattern here always started at or left of BildBreite - 30.
        For y = 0 To yPauseAchtelMax
            For x = 0 To xPauseAchtelMax
                If MusterPauseAchtel(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterPauseAchtel(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xPauseAchtelMax + 1
        MusterRahmen(Muster, 4) = yPauseAchtelMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' Stopping here keeps 17 frames; MusterTriole and every later pattern are skipped.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 18 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTrioleMax * yOffsetFaktorTriole))
        ' AbstandX has already been advanced past the previous frame when the test above runs, so
        ' what decides the stop is the previous right end plus 6, not this pattern's width.
        For y = 0 To yTrioleMax
            For x = 0 To xTrioleMax
                If MusterTriole(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTriole(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTrioleMax + 1
        MusterRahmen(Muster, 4) = yTrioleMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' 18 frames are kept when the run stops here.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 19 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yVorzKreuzMax * yOffsetFaktorVorzKreuz))
        ' The width of this pattern plays no part in whether it is drawn; it only moves the left
        ' edge tested for the next one.
        For y = 0 To yVorzKreuzMax
            For x = 0 To xVorzKreuzMax
                If MusterVorzKreuz(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterVorzKreuz(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xVorzKreuzMax + 1
        MusterRahmen(Muster, 4) = yVorzKreuzMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' 19 frames are kept when the run stops here.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 20 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yVorzbMax * yOffsetFaktorVorzb))
        For y = 0 To yVorzbMax
            For x = 0 To xVorzbMax
                If MusterVorzb(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterVorzb(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xVorzbMax + 1
        MusterRahmen(Muster, 4) = yVorzbMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' 20 frames are kept when the run stops here.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 21 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yVorzAuflMax * yOffsetFaktorVorzAufl))
        For y = 0 To yVorzAuflMax
            For x = 0 To xVorzAuflMax
                If MusterVorzAufl(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterVorzAufl(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xVorzAuflMax + 1
        MusterRahmen(Muster, 4) = yVorzAuflMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' 21 frames are kept when the run stops here; no MusterTakt pattern has been drawn
            ' yet.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 22 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTakt24Max * yOffsetFaktorTakt24))
        ' Indexes 22 to 32 are the MusterTakt arrays. Each is tested against the edge before its
        ' own block, so the run can stop part-way through them, for example after index 24 with
        ' MusterRahmenMax 24.
        For y = 0 To yTakt24Max
            For x = 0 To xTakt24Max
                If MusterTakt24(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTakt24(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTakt24Max + 1
        MusterRahmen(Muster, 4) = yTakt24Max + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' 22 frames are kept when the run stops here.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 23 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTakt34Max * yOffsetFaktorTakt34))
        For y = 0 To yTakt34Max
            For x = 0 To xTakt34Max
                If MusterTakt34(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTakt34(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTakt34Max + 1
        MusterRahmen(Muster, 4) = yTakt34Max + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' 23 frames are kept when the run stops here.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 24 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTakt44Max * yOffsetFaktorTakt44))
        For y = 0 To yTakt44Max
            For x = 0 To xTakt44Max
                If MusterTakt44(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTakt44(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTakt44Max + 1
        MusterRahmen(Muster, 4) = yTakt44Max + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' 24 frames are kept when the run stops here.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 25 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTakt64Max * yOffsetFaktorTakt64))
        For y = 0 To yTakt64Max
            For x = 0 To xTakt64Max
                If MusterTakt64(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTakt64(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTakt64Max + 1
        MusterRahmen(Muster, 4) = yTakt64Max + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' For example, a 25th frame at left 900 with width 40 gives 900 + 40 + 6 = 946, which
            ' stops the run here whenever BildBreite is below 976, with 25 frames kept.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 26 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTakt38Max * yOffsetFaktorTakt38))
        For y = 0 To yTakt38Max
            For x = 0 To xTakt38Max
                If MusterTakt38(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTakt38(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTakt38Max + 1
        MusterRahmen(Muster, 4) = yTakt38Max + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' 26 frames are kept when the run stops here.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 27 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTakt68Max * yOffsetFaktorTakt68))
        For y = 0 To yTakt68Max
            For x = 0 To xTakt68Max
                If MusterTakt68(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTakt68(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTakt68Max + 1
        MusterRahmen(Muster, 4) = yTakt68Max + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' 27 frames are kept when the run stops here.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 28 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTakt98Max * yOffsetFaktorTakt98))
        For y = 0 To yTakt98Max
            For x = 0 To xTakt98Max
                If MusterTakt98(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTakt98(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTakt98Max + 1
        MusterRahmen(Muster, 4) = yTakt98Max + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' 28 frames are kept when the run stops here.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 29 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTakt22Max * yOffsetFaktorTakt22))
        For y = 0 To yTakt22Max
            For x = 0 To xTakt22Max
                If MusterTakt22(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTakt22(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTakt22Max + 1
        MusterRahmen(Muster, 4) = yTakt22Max + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' 29 frames are kept when the run stops here.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 30 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTakt32Max * yOffsetFaktorTakt32))
        For y = 0 To yTakt32Max
            For x = 0 To xTakt32Max
                If MusterTakt32(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTakt32(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTakt32Max + 1
        MusterRahmen(Muster, 4) = yTakt32Max + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' 30 frames are kept when the run stops here.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 31 in MusterRahmen.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTaktCMax * yOffsetFaktorTaktC))
        For y = 0 To yTaktCMax
            For x = 0 To xTaktCMax
                If MusterTaktC(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTaktC(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTaktCMax + 1
        MusterRahmen(Muster, 4) = yTaktCMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        If AbstandX > BildBreite - 30 Then
            ' 31 frames are kept when the run stops here, and only MusterTaktCI is left undrawn.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Index 32 in MusterRahmen, the last pattern.
        AbstandY = CInt(MusterLinieY1 - Math.Floor(yTaktCIMax * yOffsetFaktorTaktCI))
        ' This block is reached only if all 31 earlier patterns were drawn and every edge test
        ' passed.
        For y = 0 To yTaktCIMax
            For x = 0 To xTaktCIMax
                If MusterTaktCI(x, y) <= SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = True
                End If
                If MusterTaktCI(x, y) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(AbstandX + x, AbstandY + y) = False
                End If
            Next x
        Next y
        ' Muster reaches 32 here, its largest value on any path.
        Muster = Muster + 1
        MusterRahmen(Muster, 1) = AbstandX
        MusterRahmen(Muster, 2) = AbstandY
        MusterRahmen(Muster, 3) = xTaktCIMax + 1
        MusterRahmen(Muster, 4) = yTaktCIMax + 1

        '-------------------------------------------

        AbstandX = AbstandX + MusterRahmen(Muster, 3) + xSchritt
        ' After index 32 nothing is left to draw. MusterRahmenMax is set to the count drawn,
        ' whether or not the edge has been passed.
        If AbstandX > BildBreite - 30 Then
            ' Muster is 32 on this path, and AbstandX is not read again after the test.
            MusterRahmenMax = Muster
            Exit Sub
        End If
        ' Reached only when all 32 patterns are drawn and the advanced left edge is within the
        ' limit; the count written here is 32.
        MusterRahmenMax = Muster
    End Sub
End Module
