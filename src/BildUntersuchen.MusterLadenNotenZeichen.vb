' Builds a fixed set of small value grids, one per symbol named in the section headers (note
' heads, clefs, rests, accidentals and a triplet mark), and stores each in a module-level array
' indexed (x, y) along with its maximum x, its maximum y and a vertical offset factor. Every
' section draws its grid the same way. Filled spans are listed row by row in the scratch table
' Muster, the grid is set to GrauWertWeiss, each span is painted with 0, and single cells are then
' overwritten with listed values. Muster is re-dimensioned before each symbol, so no spans carry
' over between sections. Two more arrays, MusterKopie and MusterKorrektur, are allocated and set
' to 255 at the end.
Partial Module BildUntersuchen

     ''' <summary>
     ''' Takes no arguments and returns nothing; all its effect is on module-level arrays and size
     ''' fields. Each call rebuilds every array from scratch, because every ReDim here is without
     ''' Preserve. The sections run one after another and share only the local scratch variables.
     ''' Any section can therefore be edited on its own, except the last block: it sizes MusterKopie
     ''' from xNoteVollMax and yNoteVollMax, so it needs the first section to have run.
     ''' </summary>
     Public Sub MusterLaden1()

          ' i0 walks the rows of the grid being painted, and j0 steps through that row's span
          ' slots two at a time.
          Dim i0, j0 As Integer
          ' i and j are the x and y counters of the clearing loops; i is also the x counter while
          ' a span is painted.
          Dim i, j As Integer

          ' y only picks the scratch row that the span assignments after it go to; it is never
          ' used once painting starts.
          Dim y As Integer

          ' Scratch table indexed (row, slot). Slots 1 and 2 hold the first and last x of the
          ' row's first filled span, slots 3 and 4 the second span, and so on. Slot 0 is never
          ' written, and a 0 in an end slot stops the row.
          Dim Muster(,) As Integer
          ' Inclusive first and last x of the span being painted, copied out of the current slot
          ' pair.
          Dim x1, x2 As Integer

          ' '' '' '' ''' ''' ''' ''' ''' '''
          '''Muster kleinen Notenkopf, 
          ''''gefüllt, hoch'''
          ''' ''' ''' ''' ''' ''' ''' ''' ''' 

          xNoteVollMax = 14
          ' Together with xNoteVollMax, these are maximum indices, not counts. The grid therefore
          ' has 15 columns (0 to 14) and 13 rows (0 to 12), and every span x below must stay
          ' within 0..14.
          yNoteVollMax = 12
          ' The offset factor is only stored in this routine and is never read here.
          yOffsetFaktorNoteVoll = 0.5
          ' The second dimension counts span slots, not pixels, so it stays at 14 however wide the
          ' symbol is. With 14 slots a row holds at most six spans, because the painter reads the
          ' end slot one pair beyond the last span before it stops. ReDim without Preserve also
          ' starts the table at all zeros, so rows left unwritten have no spans.
          ReDim Muster(yNoteVollMax, 14)

          y = 1
          ' Row 1 paints x 8 through 10 inclusive, three cells. Row 0 gets no entry and stays at
          ' the background value.
          Muster(y, 1) = 8 : Muster(y, 2) = 10

          y = 2
          Muster(y, 1) = 5 : Muster(y, 2) = 12

          y = 3
          Muster(y, 1) = 4 : Muster(y, 2) = 13

          y = 4
          Muster(y, 1) = 3 : Muster(y, 2) = 13

          y = 5
          ' Rows 5 and 6 are the widest, at 1..13. Each row of this shape is one continuous span,
          ' so only slots 1 and 2 are used.
          Muster(y, 1) = 1 : Muster(y, 2) = 13

          y = 6
          Muster(y, 1) = 1 : Muster(y, 2) = 13

          y = 7
          Muster(y, 1) = 1 : Muster(y, 2) = 12

          y = 8
          Muster(y, 1) = 1 : Muster(y, 2) = 11

          y = 9
          Muster(y, 1) = 2 : Muster(y, 2) = 10

          y = 10
          ' Row 10 holds the last span. Rows 11 and 12 keep all-zero slots, so only the
          ' single-cell values set further down can change them.
          Muster(y, 1) = 2 : Muster(y, 2) = 8

          ' The grid is indexed (x, y), the reverse of the scratch table's (row, slot) order, so
          ' painting writes MusterNoteVoll(i, i0).
          ReDim MusterNoteVoll(xNoteVollMax, yNoteVollMax)

          ' Every cell starts at the background value first, so cells outside all spans and point
          ' values keep it. Whatever GrauWertWeiss holds at call time is used, so it must be
          ' assigned before this routine runs.
          For j = 0 To yNoteVollMax
               For i = 0 To xNoteVollMax
                    MusterNoteVoll(i, j) = GrauWertWeiss
               Next
          Next

          ' Paints spans row by row. For row 1, j0 = 0 reads slots 1 and 2 (8 and 10) and zeros
          ' cells 8 to 10. j0 then becomes 2, and slot 2 is nonzero, so the loop repeats. Slot 4
          ' is 0, so nothing is painted; j0 becomes 4, slot 4 is 0, and the row ends.
          For i0 = 0 To yNoteVollMax
               j0 = 0
               Do
                    ' A zero end slot means there is no span in this pair. For the empty rows 0,
                    ' 11 and 12 the loop makes one pass that paints nothing.
                    If Muster(i0, j0 + 2) > 0 Then
                         x1 = Muster(i0, j0 + 1)
                         x2 = Muster(i0, j0 + 2)

                         ' Both bounds must lie within 0..xNoteVollMax, or the write raises an
                         ' index error. If x1 is greater than x2, the loop paints nothing, and
                         ' equal bounds paint one cell.
                         For i = x1 To x2
                              MusterNoteVoll(i, i0) = 0
                         Next
                    End If
                    ' After the step, the loop condition tests the end slot of the pair just
                    ' handled. The row therefore stops after the first pair whose end is 0, so a
                    ' span can never end at column 0.
                    j0 = j0 + 2
               Loop Until Muster(i0, j0) = 0
          Next

          ' These single-cell values run after the fill, so they overwrite whatever the background
          ' or span step left. Those listed here sit beside the spans; for example, (6,1) and
          ' (7,1) lie just left of row 1's span 8..10, and (11,1) lies just right of it. Row 11
          ' has no span and gets its only non-background cells, x 3 to 7, this way.
          MusterNoteVoll(6, 1) = 172
          MusterNoteVoll(7, 1) = 70
          MusterNoteVoll(11, 1) = 84

          MusterNoteVoll(4, 2) = 176

          MusterNoteVoll(3, 3) = 102
          MusterNoteVoll(2, 4) = 108

          MusterNoteVoll(12, 8) = 141
          MusterNoteVoll(1, 9) = 74
          MusterNoteVoll(11, 9) = 148

          MusterNoteVoll(3, 11) = 175
          MusterNoteVoll(4, 11) = 91
          MusterNoteVoll(5, 11) = 74
          MusterNoteVoll(6, 11) = 87
          MusterNoteVoll(7, 11) = 144

          ' '' '' '' ''' ''' ''' ''' ''' ''' ''' ''' 
          '''Muster kleiner Notenkopf, 
          ''''leer, hoch'''
          ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' '''

          xNoteLeerMax = 14
          ' Same 15-by-13 grid as the filled pattern above, but from row 3 on most rows carry two
          ' spans with a background gap between them.
          yNoteLeerMax = 12
          yOffsetFaktorNoteLeer = 0.5
          ' Here the slot dimension is sized with xNoteLeerMax. Its value of 14 equals the slot
          ' count the other sections write as a literal, so the six-span limit is the same.
          ' Changing this width would also change the slot count.
          ReDim Muster(yNoteLeerMax, xNoteLeerMax)

          y = 1
          Muster(y, 1) = 6 : Muster(y, 2) = 11
          y = 2
          Muster(y, 1) = 4 : Muster(y, 2) = 12
          y = 3
          ' Two spans: cells 3..7 and 12..13 are painted, and 8..11 keep the background.
          Muster(y, 1) = 3 : Muster(y, 2) = 7 : Muster(y, 3) = 12 : Muster(y, 4) = 13
          y = 4
          Muster(y, 1) = 2 : Muster(y, 2) = 5 : Muster(y, 3) = 12 : Muster(y, 4) = 13
          y = 5
          ' The span 12 to 12 has equal ends and paints exactly one cell.
          Muster(y, 1) = 2 : Muster(y, 2) = 3 : Muster(y, 3) = 12 : Muster(y, 4) = 12
          y = 6
          Muster(y, 1) = 1 : Muster(y, 2) = 2 : Muster(y, 3) = 11 : Muster(y, 4) = 12
          y = 7
          ' The span 1 to 1 paints only column 1. The second span, 9..12, covers four cells, so
          ' rows 7 and 8 leave columns 2 to 8 and 2 to 6 respectively at the background.
          Muster(y, 1) = 1 : Muster(y, 2) = 1 : Muster(y, 3) = 9 : Muster(y, 4) = 12
          y = 8
          Muster(y, 1) = 1 : Muster(y, 2) = 1 : Muster(y, 3) = 7 : Muster(y, 4) = 11
          y = 9
          Muster(y, 1) = 1 : Muster(y, 2) = 2 : Muster(y, 3) = 5 : Muster(y, 4) = 9
          y = 10
          ' Row 10 returns to a single span, 2..8. Rows 11 and 12 have none and are reached only
          ' by the point values below.
          Muster(y, 1) = 2 : Muster(y, 2) = 8

          ' Same (x, y) layout as the other grids, 15 columns by 13 rows.
          ReDim MusterNoteLeer(xNoteLeerMax, yNoteLeerMax)

          ' Clears to GrauWertWeiss before painting, as in the first section.
          For j = 0 To yNoteLeerMax
               For i = 0 To xNoteLeerMax
                    MusterNoteLeer(i, j) = GrauWertWeiss
               Next
          Next

          ' Same painter as above. On row 3 it paints 3..7, then 12..13, then makes one pass that
          ' finds slot 6 empty, and stops once j0 reaches 6.
          For i0 = 0 To yNoteLeerMax
               j0 = 0
               Do
                    If Muster(i0, j0 + 2) > 0 Then
                         x1 = Muster(i0, j0 + 1)
                         x2 = Muster(i0, j0 + 2)

                         For i = x1 To x2
                              MusterNoteLeer(i, i0) = 0
                         Next
                    End If
                    j0 = j0 + 2
               Loop Until Muster(i0, j0) = 0
          Next

          ' Single cells beside the spans. For example, (8,3) sits just right of 3..7 on row 3,
          ' and (11,5) and (13,5) sit either side of the one-cell span at x 12 on row 5. Row 11
          ' changes only through the three values at x 4 to 6.
          MusterNoteLeer(8, 3) = 181

          MusterNoteLeer(1, 5) = 69
          MusterNoteLeer(4, 5) = 142
          MusterNoteLeer(11, 5) = 168
          MusterNoteLeer(13, 5) = 82

          MusterNoteLeer(10, 6) = 107

          MusterNoteLeer(8, 7) = 186
          MusterNoteLeer(3, 9) = 159
          MusterNoteLeer(4, 9) = 117
          MusterNoteLeer(10, 9) = 73
          MusterNoteLeer(9, 10) = 187

          MusterNoteLeer(4, 11) = 149
          MusterNoteLeer(5, 11) = 136
          MusterNoteLeer(6, 11) = 169


          ' '' '' '' ''' ''' ''' ''' ''' ''' ''' ''' 
          '''Muster kleiner Notenkopf, 
          ''''Fast leer, hoch'''
          ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' 

          xNoteLeerHalbMax = 14
          ' Same width, but only 8 rows (0 to 7). The spans below repeat rows 1 to 6 of
          ' MusterNoteLeer, and the point values repeat its rows 3 and 5. The result matches the
          ' top part of that grid, while row 7 and the point values the full pattern sets on rows
          ' 6 and below are absent here.
          yNoteLeerHalbMax = 7
          ' 0.9 here against 0.5 for the full pattern; like every factor, it is only stored.
          yOffsetFaktorNoteLeerHalb = 0.9
          ' The first dimension is 7, so a span assigned to a row above 7 in this section would
          ' raise an index error.
          ReDim Muster(yNoteLeerHalbMax, xNoteLeerHalbMax)

          y = 1
          Muster(y, 1) = 6 : Muster(y, 2) = 11
          y = 2
          Muster(y, 1) = 4 : Muster(y, 2) = 12
          y = 3
          Muster(y, 1) = 3 : Muster(y, 2) = 7 : Muster(y, 3) = 12 : Muster(y, 4) = 13
          y = 4
          Muster(y, 1) = 2 : Muster(y, 2) = 5 : Muster(y, 3) = 12 : Muster(y, 4) = 13
          y = 5
          Muster(y, 1) = 2 : Muster(y, 2) = 3 : Muster(y, 3) = 12 : Muster(y, 4) = 12
          y = 6
          Muster(y, 1) = 1 : Muster(y, 2) = 2 : Muster(y, 3) = 11 : Muster(y, 4) = 12

          ' Eight rows, so the grid's y runs 0..7.
          ReDim MusterNoteLeerHalb(xNoteLeerHalbMax, yNoteLeerHalbMax)

          ' Background first, as in the earlier sections.
          For j = 0 To yNoteLeerHalbMax
               For i = 0 To xNoteLeerHalbMax
                    MusterNoteLeerHalb(i, j) = GrauWertWeiss
               Next
          Next

          ' Rows 0 and 7 have no spans and keep the background. Rows 3 to 6 each take two painting
          ' passes and one empty pass.
          For i0 = 0 To yNoteLeerHalbMax
               j0 = 0
               Do
                    If Muster(i0, j0 + 2) > 0 Then
                         x1 = Muster(i0, j0 + 1)
                         x2 = Muster(i0, j0 + 2)

                         For i = x1 To x2
                              MusterNoteLeerHalb(i, i0) = 0
                         Next
                    End If
                    j0 = j0 + 2
               Loop Until Muster(i0, j0) = 0
          Next

          ' These values equal the first four point values of MusterNoteLeer, on rows 3 and 5.
          ' Nothing is set on row 6 even though the span data for that row is copied.
          MusterNoteLeerHalb(8, 3) = 181

          MusterNoteLeerHalb(1, 5) = 69
          MusterNoteLeerHalb(4, 5) = 142
          MusterNoteLeerHalb(11, 5) = 168
          MusterNoteLeerHalb(13, 5) = 82

          ' '' '' '' ''' ''' ''' ''' ''' ''' 
          '''Muster kleiner Notenkopf, 
          ''''Ganz hoch '''
          ''' ''' ''' ''' ''' ''' ''' ''' ''' 

          xNoteGanzMax = 16
          ' Together with xNoteGanzMax = 16, this gives 17 columns by 13 rows. The widest spans
          ' end at x 15, one short of the last column.
          yNoteGanzMax = 12
          yOffsetFaktorNoteGanz = 0.5
          ' The slot count is written as the literal 14, not tied to the width of 16. It limits
          ' spans per row, not x.
          ReDim Muster(yNoteGanzMax, 14)

          y = 1
          ' Row 1 is a single span 5..12 across the top of the shape.
          Muster(y, 1) = 5 : Muster(y, 2) = 12

          y = 2
          ' From row 2 to row 10, each row has two spans with a background gap between them. For
          ' example, row 2 paints 4..7 and 9..12 and leaves x 8 untouched.
          Muster(y, 1) = 4 : Muster(y, 2) = 7 : Muster(y, 3) = 9 : Muster(y, 4) = 12

          y = 3
          Muster(y, 1) = 3 : Muster(y, 2) = 4 : Muster(y, 3) = 10 : Muster(y, 4) = 13

          y = 4
          Muster(y, 1) = 2 : Muster(y, 2) = 4 : Muster(y, 3) = 11 : Muster(y, 4) = 14

          y = 5
          ' Row 5 leaves its widest gap, x 5 to 10, between the spans 1..4 and 11..15.
          Muster(y, 1) = 1 : Muster(y, 2) = 4 : Muster(y, 3) = 11 : Muster(y, 4) = 15

          y = 6
          Muster(y, 1) = 1 : Muster(y, 2) = 4 : Muster(y, 3) = 12 : Muster(y, 4) = 15

          y = 7
          Muster(y, 1) = 1 : Muster(y, 2) = 5 : Muster(y, 3) = 12 : Muster(y, 4) = 15

          y = 8
          Muster(y, 1) = 2 : Muster(y, 2) = 5 : Muster(y, 3) = 12 : Muster(y, 4) = 14

          y = 9
          Muster(y, 1) = 2 : Muster(y, 2) = 5 : Muster(y, 3) = 12 : Muster(y, 4) = 14

          y = 10
          Muster(y, 1) = 3 : Muster(y, 2) = 6 : Muster(y, 3) = 11 : Muster(y, 4) = 13

          y = 11
          ' Row 11 closes with the single span 5..11; row 12 and row 0 stay empty.
          Muster(y, 1) = 5 : Muster(y, 2) = 11

          ' Allocated after the spans are listed. Its 17 columns cover the span bound of 15.
          ReDim MusterNoteGanz(xNoteGanzMax, yNoteGanzMax)

          ' Clears to GrauWertWeiss.
          For j = 0 To yNoteGanzMax
               For i = 0 To xNoteGanzMax
                    MusterNoteGanz(i, j) = GrauWertWeiss
               Next
          Next

          ' Same painter; rows 2 to 10 each take two painting passes.
          For i0 = 0 To yNoteGanzMax
               j0 = 0
               Do
                    If Muster(i0, j0 + 2) > 0 Then
                         x1 = Muster(i0, j0 + 1)
                         x2 = Muster(i0, j0 + 2)

                         For i = x1 To x2
                              MusterNoteGanz(i, i0) = 0
                         Next
                    End If
                    j0 = j0 + 2
               Loop Until Muster(i0, j0) = 0
          Next

          ' The values sit beside or between the spans. For example, (5,3) lies right of 3..4 on
          ' row 3, and (11,6) lies left of 12..15 on row 6. Rows 10 and 11 get values just outside
          ' their outer span ends.
          MusterNoteGanz(3, 2) = 125
          MusterNoteGanz(13, 2) = 136

          MusterNoteGanz(2, 3) = 97
          MusterNoteGanz(5, 3) = 96
          MusterNoteGanz(14, 3) = 120

          MusterNoteGanz(1, 4) = 170

          MusterNoteGanz(5, 6) = 143

          MusterNoteGanz(11, 6) = 87

          MusterNoteGanz(11, 7) = 164

          MusterNoteGanz(1, 8) = 70
          MusterNoteGanz(15, 8) = 81

          MusterNoteGanz(6, 9) = 160
          MusterNoteGanz(11, 9) = 177

          MusterNoteGanz(2, 10) = 162
          MusterNoteGanz(14, 10) = 179

          MusterNoteGanz(4, 11) = 88
          MusterNoteGanz(12, 11) = 95

          ' '' '' '' ''' ''' ''' ''' ''' ''' ''' ''' 
          '''Muster kleiner Notenkopf, 
          ''''ganz fast leer, hoch '''
          ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' 

          xNoteGanzHalbMax = 16
          ' As with the other shortened pattern, rows 1 to 6 repeat the spans of MusterNoteGanz at
          ' the same 17-column width. Only 8 rows exist, and row 7 stays background.
          yNoteGanzHalbMax = 7
          ' 0.9, matching the other shortened pattern; it is stored only.
          yOffsetFaktorNoteGanzHalb = 0.9
          ' Eight scratch rows (0 to 7) with the usual 14 slots.
          ReDim Muster(yNoteGanzHalbMax, 14)

          y = 1
          ' Rows 1 to 6 copy the span values of the full pattern exactly.
          Muster(y, 1) = 5 : Muster(y, 2) = 12

          y = 2
          Muster(y, 1) = 4 : Muster(y, 2) = 7 : Muster(y, 3) = 9 : Muster(y, 4) = 12

          y = 3
          Muster(y, 1) = 3 : Muster(y, 2) = 4 : Muster(y, 3) = 10 : Muster(y, 4) = 13

          y = 4
          Muster(y, 1) = 2 : Muster(y, 2) = 4 : Muster(y, 3) = 11 : Muster(y, 4) = 14

          y = 5
          Muster(y, 1) = 1 : Muster(y, 2) = 4 : Muster(y, 3) = 11 : Muster(y, 4) = 15

          y = 6
          Muster(y, 1) = 1 : Muster(y, 2) = 4 : Muster(y, 3) = 12 : Muster(y, 4) = 15

          ' Eight rows of 17 columns.
          ReDim MusterNoteGanzHalb(xNoteGanzHalbMax, yNoteGanzHalbMax)

          ' Background first.
          For j = 0 To yNoteGanzHalbMax
               For i = 0 To xNoteGanzHalbMax
                    MusterNoteGanzHalb(i, j) = GrauWertWeiss
               Next
          Next

          ' Same painter. Row 0 and row 7 have no spans.
          For i0 = 0 To yNoteGanzHalbMax
               j0 = 0
               Do
                    If Muster(i0, j0 + 2) > 0 Then
                         x1 = Muster(i0, j0 + 1)
                         x2 = Muster(i0, j0 + 2)

                         For i = x1 To x2
                              MusterNoteGanzHalb(i, i0) = 0
                         Next
                    End If
                    j0 = j0 + 2
               Loop Until Muster(i0, j0) = 0
          Next

          ' These repeat the full pattern's point values for rows 2 to 6. The values it sets from
          ' row 7 onward have no counterpart here, because this grid stops at row 7 and row 7 gets
          ' none.
          MusterNoteGanzHalb(3, 2) = 125
          MusterNoteGanzHalb(13, 2) = 136

          MusterNoteGanzHalb(2, 3) = 97
          MusterNoteGanzHalb(5, 3) = 96
          MusterNoteGanzHalb(14, 3) = 120

          MusterNoteGanzHalb(1, 4) = 170

          MusterNoteGanzHalb(5, 6) = 143

          MusterNoteGanzHalb(11, 6) = 87

          ' '' '' '' ''' ''' ''' ''' ''' ''' ''' ''' 
          '''Muster Violin-Schlüssel
          ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' 

          xViolinSchlüsselMax = 27
          ' Together with xViolinSchlüsselMax = 27, this gives 28 columns by 74 rows, the largest
          ' grid in this routine. Spans reach x 26.
          yViolinSchlüsselMax = 73
          ' Stored only, like the other factors.
          yOffsetFaktorViolinSchlüssel = 0.5

          ' 74 scratch rows with the usual 14 slots. The busiest rows below use four spans (slots
          ' 1 to 8), well inside the six-span limit.
          ReDim Muster(yViolinSchlüsselMax, 14)

          y = 2
          ' Row 1 has no span and only gets the point value (18,1) later. Painting starts at row
          ' 2.
          Muster(y, 1) = 17 : Muster(y, 2) = 19

          y = 3
          Muster(y, 1) = 16 : Muster(y, 2) = 19

          y = 4
          Muster(y, 1) = 15 : Muster(y, 2) = 20

          y = 5
          Muster(y, 1) = 14 : Muster(y, 2) = 20

          y = 6
          Muster(y, 1) = 13 : Muster(y, 2) = 20

          y = 7
          Muster(y, 1) = 13 : Muster(y, 2) = 16
          ' The second pair is written on its own line. Slots 3 and 4 are read exactly as if they
          ' had been set on one line with slots 1 and 2.
          Muster(y, 3) = 19 : Muster(y, 4) = 21

          y = 8
          Muster(y, 1) = 13 : Muster(y, 2) = 15
          Muster(y, 3) = 20 : Muster(y, 4) = 21

          y = 9
          Muster(y, 1) = 12 : Muster(y, 2) = 14
          Muster(y, 3) = 20 : Muster(y, 4) = 21

          y = 10
          Muster(y, 1) = 12 : Muster(y, 2) = 14
          Muster(y, 3) = 20 : Muster(y, 4) = 21

          y = 11
          Muster(y, 1) = 12 : Muster(y, 2) = 13
          Muster(y, 3) = 20 : Muster(y, 4) = 21

          y = 12
          Muster(y, 1) = 12 : Muster(y, 2) = 13
          Muster(y, 3) = 20 : Muster(y, 4) = 21

          y = 13
          Muster(y, 1) = 12 : Muster(y, 2) = 13
          Muster(y, 3) = 20 : Muster(y, 4) = 21

          y = 14
          Muster(y, 1) = 12 : Muster(y, 2) = 13
          Muster(y, 3) = 20 : Muster(y, 4) = 21

          y = 15
          Muster(y, 1) = 11 : Muster(y, 2) = 13
          Muster(y, 3) = 19 : Muster(y, 4) = 21

          y = 16
          Muster(y, 1) = 12 : Muster(y, 2) = 13
          Muster(y, 3) = 19 : Muster(y, 4) = 21

          y = 17
          ' Rows 17 to 19 paint column 12 as a single cell before the second span.
          Muster(y, 1) = 12 : Muster(y, 2) = 12
          Muster(y, 3) = 18 : Muster(y, 4) = 20

          y = 18
          Muster(y, 1) = 12 : Muster(y, 2) = 12
          Muster(y, 3) = 17 : Muster(y, 4) = 20

          y = 19
          Muster(y, 1) = 12 : Muster(y, 2) = 12
          Muster(y, 3) = 17 : Muster(y, 4) = 20

          y = 20
          Muster(y, 1) = 12 : Muster(y, 2) = 13
          Muster(y, 3) = 16 : Muster(y, 4) = 19

          y = 21
          Muster(y, 1) = 12 : Muster(y, 2) = 13
          Muster(y, 3) = 15 : Muster(y, 4) = 19

          y = 22
          ' Rows 22 to 24 join into one span, so only slots 1 and 2 are used there.
          Muster(y, 1) = 12 : Muster(y, 2) = 18

          y = 23
          Muster(y, 1) = 12 : Muster(y, 2) = 18

          y = 24
          Muster(y, 1) = 12 : Muster(y, 2) = 17

          y = 25
          Muster(y, 1) = 11 : Muster(y, 2) = 18

          y = 26
          Muster(y, 1) = 10 : Muster(y, 2) = 16

          y = 27
          Muster(y, 1) = 9 : Muster(y, 2) = 15

          y = 28
          Muster(y, 1) = 8 : Muster(y, 2) = 14

          y = 29
          Muster(y, 1) = 7 : Muster(y, 2) = 14

          y = 30
          Muster(y, 1) = 6 : Muster(y, 2) = 14

          y = 31
          ' The span 14 to 14 paints a single cell next to the wider span 5..11.
          Muster(y, 1) = 5 : Muster(y, 2) = 11
          Muster(y, 3) = 14 : Muster(y, 4) = 14

          y = 32
          Muster(y, 1) = 5 : Muster(y, 2) = 10
          Muster(y, 3) = 14 : Muster(y, 4) = 15

          y = 33
          Muster(y, 1) = 4 : Muster(y, 2) = 9
          Muster(y, 3) = 14 : Muster(y, 4) = 15

          y = 34
          Muster(y, 1) = 3 : Muster(y, 2) = 8
          Muster(y, 3) = 14 : Muster(y, 4) = 15

          y = 35
          Muster(y, 1) = 3 : Muster(y, 2) = 8
          Muster(y, 3) = 14 : Muster(y, 4) = 15

          y = 36
          Muster(y, 1) = 2 : Muster(y, 2) = 7
          Muster(y, 3) = 13 : Muster(y, 4) = 20

          y = 37
          Muster(y, 1) = 2 : Muster(y, 2) = 6
          Muster(y, 3) = 13 : Muster(y, 4) = 21

          y = 38
          Muster(y, 1) = 2 : Muster(y, 2) = 5
          Muster(y, 3) = 11 : Muster(y, 4) = 22

          y = 39
          Muster(y, 1) = 2 : Muster(y, 2) = 5
          Muster(y, 3) = 11 : Muster(y, 4) = 23

          y = 40
          Muster(y, 1) = 1 : Muster(y, 2) = 4
          Muster(y, 3) = 10 : Muster(y, 4) = 24

          y = 41
          ' Rows 41 to 50 carry four spans. For example, row 41 paints 1..4, 9..13, x 16 alone,
          ' and 20..24. The painter makes four painting passes, then one pass that finds slot 10
          ' empty, and stops with j0 at 10.
          Muster(y, 1) = 1 : Muster(y, 2) = 4
          Muster(y, 3) = 9 : Muster(y, 4) = 13
          Muster(y, 5) = 16 : Muster(y, 6) = 16
          Muster(y, 7) = 20 : Muster(y, 8) = 24

          y = 42
          Muster(y, 1) = 1 : Muster(y, 2) = 4
          Muster(y, 3) = 9 : Muster(y, 4) = 12
          Muster(y, 5) = 16 : Muster(y, 6) = 16
          Muster(y, 7) = 22 : Muster(y, 8) = 25

          y = 43
          Muster(y, 1) = 1 : Muster(y, 2) = 4
          Muster(y, 3) = 9 : Muster(y, 4) = 11
          Muster(y, 5) = 16 : Muster(y, 6) = 16
          Muster(y, 7) = 23 : Muster(y, 8) = 25

          y = 44
          Muster(y, 1) = 1 : Muster(y, 2) = 4
          Muster(y, 3) = 9 : Muster(y, 4) = 10
          Muster(y, 5) = 16 : Muster(y, 6) = 17
          Muster(y, 7) = 23 : Muster(y, 8) = 25

          y = 45
          Muster(y, 1) = 1 : Muster(y, 2) = 4
          Muster(y, 3) = 8 : Muster(y, 4) = 11
          Muster(y, 5) = 16 : Muster(y, 6) = 17
          Muster(y, 7) = 23 : Muster(y, 8) = 26

          y = 46
          Muster(y, 1) = 1 : Muster(y, 2) = 4
          Muster(y, 3) = 9 : Muster(y, 4) = 11
          Muster(y, 5) = 16 : Muster(y, 6) = 17
          Muster(y, 7) = 23 : Muster(y, 8) = 26

          y = 47
          Muster(y, 1) = 2 : Muster(y, 2) = 4
          Muster(y, 3) = 9 : Muster(y, 4) = 10
          Muster(y, 5) = 17 : Muster(y, 6) = 17
          Muster(y, 7) = 24 : Muster(y, 8) = 25

          y = 48
          Muster(y, 1) = 2 : Muster(y, 2) = 4
          Muster(y, 3) = 10 : Muster(y, 4) = 11
          Muster(y, 5) = 17 : Muster(y, 6) = 17
          Muster(y, 7) = 24 : Muster(y, 8) = 25

          y = 49
          Muster(y, 1) = 3 : Muster(y, 2) = 5
          Muster(y, 3) = 10 : Muster(y, 4) = 11
          Muster(y, 5) = 17 : Muster(y, 6) = 18
          Muster(y, 7) = 23 : Muster(y, 8) = 25

          y = 50
          Muster(y, 1) = 4 : Muster(y, 2) = 5
          Muster(y, 3) = 11 : Muster(y, 4) = 13
          Muster(y, 5) = 17 : Muster(y, 6) = 18
          Muster(y, 7) = 23 : Muster(y, 8) = 24

          y = 51
          Muster(y, 1) = 4 : Muster(y, 2) = 6
          ' Rows 51 to 53 drop to three spans, the middle one a single cell at x 18.
          Muster(y, 3) = 18 : Muster(y, 4) = 18
          Muster(y, 5) = 23 : Muster(y, 6) = 24

          y = 52
          Muster(y, 1) = 5 : Muster(y, 2) = 7
          Muster(y, 3) = 18 : Muster(y, 4) = 18
          Muster(y, 5) = 22 : Muster(y, 6) = 23

          y = 53
          Muster(y, 1) = 7 : Muster(y, 2) = 9
          Muster(y, 3) = 18 : Muster(y, 4) = 18
          Muster(y, 5) = 21 : Muster(y, 6) = 22

          y = 54
          Muster(y, 1) = 8 : Muster(y, 2) = 11
          Muster(y, 3) = 18 : Muster(y, 4) = 21

          y = 55
          ' Row 55 is one continuous span, 10..20.
          Muster(y, 1) = 10 : Muster(y, 2) = 20

          y = 56
          Muster(y, 1) = 9 : Muster(y, 2) = 9
          Muster(y, 3) = 18 : Muster(y, 4) = 19

          y = 57
          ' Rows 57 to 60 paint only column 19. Row 61 widens to 19..20.
          Muster(y, 1) = 19 : Muster(y, 2) = 19

          y = 58
          Muster(y, 1) = 19 : Muster(y, 2) = 19

          y = 59
          Muster(y, 1) = 19 : Muster(y, 2) = 19

          y = 60
          Muster(y, 1) = 19 : Muster(y, 2) = 19

          y = 61
          Muster(y, 1) = 19 : Muster(y, 2) = 20

          y = 62
          Muster(y, 1) = 10 : Muster(y, 2) = 11
          Muster(y, 3) = 19 : Muster(y, 4) = 20

          y = 63
          Muster(y, 1) = 8 : Muster(y, 2) = 13
          Muster(y, 3) = 20 : Muster(y, 4) = 20

          y = 64
          Muster(y, 1) = 7 : Muster(y, 2) = 14
          Muster(y, 3) = 20 : Muster(y, 4) = 20

          y = 65
          Muster(y, 1) = 6 : Muster(y, 2) = 14
          Muster(y, 3) = 20 : Muster(y, 4) = 20

          y = 66
          Muster(y, 1) = 6 : Muster(y, 2) = 14
          Muster(y, 3) = 20 : Muster(y, 4) = 20

          y = 67
          Muster(y, 1) = 6 : Muster(y, 2) = 14
          Muster(y, 3) = 19 : Muster(y, 4) = 20

          y = 68
          Muster(y, 1) = 6 : Muster(y, 2) = 14
          Muster(y, 3) = 19 : Muster(y, 4) = 19

          y = 69
          Muster(y, 1) = 7 : Muster(y, 2) = 13
          Muster(y, 3) = 18 : Muster(y, 4) = 19

          y = 70
          Muster(y, 1) = 7 : Muster(y, 2) = 11
          Muster(y, 3) = 17 : Muster(y, 4) = 18

          y = 71
          Muster(y, 1) = 9 : Muster(y, 2) = 11
          Muster(y, 3) = 15 : Muster(y, 4) = 17

          y = 72
          ' Row 72 holds the last span. Row 73 has no span and no point value, so it stays
          ' entirely at the background.
          Muster(y, 1) = 11 : Muster(y, 2) = 15

          ' Allocated with 28 columns, covering the largest span bound of 26.
          ReDim MusterViolinSchlüssel(xViolinSchlüsselMax, yViolinSchlüsselMax)

          ' Background first; 28 by 74 cells.
          For j = 0 To yViolinSchlüsselMax
               For i = 0 To xViolinSchlüsselMax
                    MusterViolinSchlüssel(i, j) = GrauWertWeiss
               Next
          Next

          ' Same painter as in every section, run over all 74 rows.
          For i0 = 0 To yViolinSchlüsselMax
               j0 = 0
               Do
                    If Muster(i0, j0 + 2) > 0 Then
                         x1 = Muster(i0, j0 + 1)
                         x2 = Muster(i0, j0 + 2)

                         For i = x1 To x2
                              MusterViolinSchlüssel(i, i0) = 0
                         Next
                    End If
                    j0 = j0 + 2
               Loop Until Muster(i0, j0) = 0
          Next

          ' Point values, listed row by row after painting so they replace whatever the fill left.
          ' Row 1 gets its only non-background cell here.
          MusterViolinSchlüssel(18, 1) = 70

          MusterViolinSchlüssel(16, 2) = 102

          MusterViolinSchlüssel(15, 3) = 82
          MusterViolinSchlüssel(20, 3) = 118

          MusterViolinSchlüssel(14, 4) = 130

          MusterViolinSchlüssel(21, 6) = 129

          MusterViolinSchlüssel(17, 7) = 90

          MusterViolinSchlüssel(12, 8) = 90
          MusterViolinSchlüssel(16, 8) = 142
          MusterViolinSchlüssel(19, 8) = 166

          MusterViolinSchlüssel(15, 9) = 80

          MusterViolinSchlüssel(11, 11) = 181
          MusterViolinSchlüssel(14, 11) = 93

          MusterViolinSchlüssel(11, 12) = 140

          MusterViolinSchlüssel(11, 13) = 119
          MusterViolinSchlüssel(19, 13) = 159

          MusterViolinSchlüssel(11, 14) = 112
          MusterViolinSchlüssel(19, 14) = 67

          MusterViolinSchlüssel(11, 16) = 70
          MusterViolinSchlüssel(22, 16) = 183

          MusterViolinSchlüssel(11, 17) = 125
          MusterViolinSchlüssel(13, 17) = 95
          MusterViolinSchlüssel(21, 17) = 66

          MusterViolinSchlüssel(11, 18) = 153
          MusterViolinSchlüssel(13, 18) = 89
          MusterViolinSchlüssel(21, 18) = 158

          MusterViolinSchlüssel(11, 19) = 179
          MusterViolinSchlüssel(13, 19) = 66
          MusterViolinSchlüssel(16, 19) = 126

          MusterViolinSchlüssel(15, 20) = 188
          MusterViolinSchlüssel(20, 20) = 81

          MusterViolinSchlüssel(19, 22) = 72

          MusterViolinSchlüssel(18, 24) = 161
          MusterViolinSchlüssel(10, 25) = 73

          MusterViolinSchlüssel(17, 26) = 150
          MusterViolinSchlüssel(18, 26) = 142

          MusterViolinSchlüssel(16, 27) = 171
          MusterViolinSchlüssel(15, 28) = 120
          MusterViolinSchlüssel(15, 30) = 154

          MusterViolinSchlüssel(12, 31) = 100
          MusterViolinSchlüssel(13, 31) = 177
          MusterViolinSchlüssel(15, 31) = 101

          MusterViolinSchlüssel(4, 32) = 128
          MusterViolinSchlüssel(11, 32) = 105

          MusterViolinSchlüssel(10, 33) = 117

          MusterViolinSchlüssel(9, 34) = 124

          MusterViolinSchlüssel(2, 35) = 74
          MusterViolinSchlüssel(9, 35) = 93
          MusterViolinSchlüssel(13, 35) = 97
          MusterViolinSchlüssel(16, 35) = 78

          MusterViolinSchlüssel(8, 36) = 129
          MusterViolinSchlüssel(12, 36) = 138
          MusterViolinSchlüssel(21, 36) = 126

          MusterViolinSchlüssel(12, 37) = 94

          MusterViolinSchlüssel(1, 38) = 144
          MusterViolinSchlüssel(6, 38) = 88
          MusterViolinSchlüssel(23, 38) = 130

          MusterViolinSchlüssel(1, 39) = 70
          MusterViolinSchlüssel(10, 39) = 84
          MusterViolinSchlüssel(24, 39) = 159

          MusterViolinSchlüssel(5, 40) = 72

          MusterViolinSchlüssel(5, 41) = 181
          MusterViolinSchlüssel(14, 41) = 80
          MusterViolinSchlüssel(15, 41) = 77
          MusterViolinSchlüssel(17, 41) = 178
          MusterViolinSchlüssel(19, 41) = 179
          MusterViolinSchlüssel(25, 41) = 87

          MusterViolinSchlüssel(15, 42) = 170
          MusterViolinSchlüssel(17, 42) = 135
          MusterViolinSchlüssel(21, 42) = 152

          MusterViolinSchlüssel(8, 43) = 184
          MusterViolinSchlüssel(17, 43) = 75
          MusterViolinSchlüssel(22, 43) = 126
          MusterViolinSchlüssel(26, 43) = 174

          MusterViolinSchlüssel(8, 44) = 155
          MusterViolinSchlüssel(11, 44) = 75
          MusterViolinSchlüssel(26, 44) = 115

          MusterViolinSchlüssel(11, 47) = 141
          MusterViolinSchlüssel(16, 47) = 150
          MusterViolinSchlüssel(18, 47) = 184
          MusterViolinSchlüssel(23, 47) = 162
          MusterViolinSchlüssel(26, 47) = 100

          MusterViolinSchlüssel(5, 48) = 116
          MusterViolinSchlüssel(9, 48) = 92
          MusterViolinSchlüssel(18, 48) = 115
          MusterViolinSchlüssel(23, 48) = 120
          MusterViolinSchlüssel(26, 48) = 164

          MusterViolinSchlüssel(2, 49) = 186
          MusterViolinSchlüssel(12, 49) = 67

          MusterViolinSchlüssel(3, 50) = 77
          MusterViolinSchlüssel(6, 50) = 89
          MusterViolinSchlüssel(25, 50) = 80

          MusterViolinSchlüssel(7, 51) = 122
          MusterViolinSchlüssel(13, 51) = 77
          MusterViolinSchlüssel(14, 51) = 155
          MusterViolinSchlüssel(22, 51) = 113

          MusterViolinSchlüssel(8, 52) = 77
          MusterViolinSchlüssel(17, 52) = 123
          MusterViolinSchlüssel(21, 52) = 184
          MusterViolinSchlüssel(24, 52) = 170

          MusterViolinSchlüssel(6, 53) = 89
          MusterViolinSchlüssel(10, 53) = 148
          MusterViolinSchlüssel(19, 53) = 154
          MusterViolinSchlüssel(20, 53) = 138
          MusterViolinSchlüssel(23, 53) = 148

          MusterViolinSchlüssel(12, 54) = 78
          MusterViolinSchlüssel(13, 54) = 154
          MusterViolinSchlüssel(17, 54) = 140

          MusterViolinSchlüssel(9, 55) = 78

          ' Row 56 sets eight adjacent cells, x 10 to 17, which lie in the gap between its spans
          ' at x 9 and 18..19.
          MusterViolinSchlüssel(10, 56) = 71
          MusterViolinSchlüssel(11, 56) = 72
          MusterViolinSchlüssel(12, 56) = 72
          MusterViolinSchlüssel(13, 56) = 72
          MusterViolinSchlüssel(14, 56) = 72
          MusterViolinSchlüssel(15, 56) = 72
          MusterViolinSchlüssel(16, 56) = 72
          MusterViolinSchlüssel(17, 56) = 79
          MusterViolinSchlüssel(20, 56) = 76

          MusterViolinSchlüssel(18, 57) = 107

          MusterViolinSchlüssel(18, 58) = 157
          MusterViolinSchlüssel(20, 58) = 185

          MusterViolinSchlüssel(20, 59) = 138

          MusterViolinSchlüssel(20, 60) = 97

          MusterViolinSchlüssel(9, 62) = 72
          MusterViolinSchlüssel(12, 62) = 117

          MusterViolinSchlüssel(7, 63) = 125
          MusterViolinSchlüssel(19, 63) = 71

          MusterViolinSchlüssel(19, 64) = 88

          MusterViolinSchlüssel(19, 65) = 86

          MusterViolinSchlüssel(19, 66) = 66

          MusterViolinSchlüssel(20, 68) = 104

          MusterViolinSchlüssel(6, 69) = 135

          MusterViolinSchlüssel(12, 70) = 140
          MusterViolinSchlüssel(19, 70) = 113

          MusterViolinSchlüssel(8, 71) = 76
          MusterViolinSchlüssel(12, 71) = 102
          MusterViolinSchlüssel(13, 71) = 109
          MusterViolinSchlüssel(14, 71) = 69
          MusterViolinSchlüssel(18, 71) = 116

          MusterViolinSchlüssel(10, 72) = 91
          ' The last point values, on row 72 just outside its span 11..15.
          MusterViolinSchlüssel(16, 72) = 109

          ' '' '' '' ''' ''' ''' ''' ''' ''' ''' ''' ''' 
          '''Muster Bass-Schlüssel
          ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' 

          xBassSchlüsselMax = 23
          ' Together with xBassSchlüsselMax = 23, this gives 24 columns by 37 rows. The spans
          ' reach x 22.
          yBassSchlüsselMax = 36
          ' Stored only.
          yOffsetFaktorBassSchlüssel = 0.5

          ' 37 scratch rows with 14 slots.
          ReDim Muster(yBassSchlüsselMax, 14)

          y = 1
          ' Rows 0 and 36 have no spans; row 1 starts with 9..14.
          Muster(y, 1) = 9 : Muster(y, 2) = 14

          y = 2
          Muster(y, 1) = 8 : Muster(y, 2) = 15

          y = 3
          Muster(y, 1) = 6 : Muster(y, 2) = 7
          Muster(y, 3) = 14 : Muster(y, 4) = 17

          y = 4
          Muster(y, 1) = 5 : Muster(y, 2) = 5
          Muster(y, 3) = 15 : Muster(y, 4) = 18

          y = 5
          Muster(y, 1) = 4 : Muster(y, 2) = 5
          Muster(y, 3) = 16 : Muster(y, 4) = 19

          y = 6
          Muster(y, 1) = 4 : Muster(y, 2) = 4
          Muster(y, 3) = 16 : Muster(y, 4) = 20

          y = 7
          ' Row 7 has three spans (x 3 alone, 6..7 and 17..20) and uses slots 1 to 6. The painter
          ' makes three painting passes and one empty pass before it stops.
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 6 : Muster(y, 4) = 7
          Muster(y, 5) = 17 : Muster(y, 6) = 20

          y = 8
          Muster(y, 1) = 3 : Muster(y, 2) = 9
          Muster(y, 3) = 17 : Muster(y, 4) = 21

          y = 9
          Muster(y, 1) = 3 : Muster(y, 2) = 10
          Muster(y, 3) = 17 : Muster(y, 4) = 21

          y = 10
          Muster(y, 1) = 3 : Muster(y, 2) = 10
          Muster(y, 3) = 17 : Muster(y, 4) = 21

          y = 11
          Muster(y, 1) = 2 : Muster(y, 2) = 11
          Muster(y, 3) = 17 : Muster(y, 4) = 22

          y = 12
          Muster(y, 1) = 3 : Muster(y, 2) = 10
          Muster(y, 3) = 17 : Muster(y, 4) = 21

          y = 13
          Muster(y, 1) = 3 : Muster(y, 2) = 10
          Muster(y, 3) = 17 : Muster(y, 4) = 21

          y = 14
          Muster(y, 1) = 4 : Muster(y, 2) = 9
          Muster(y, 3) = 17 : Muster(y, 4) = 21

          y = 15
          ' From row 15, only the right-hand span remains. It steps leftward row by row until row
          ' 35 paints a single cell at x 2.
          Muster(y, 1) = 17 : Muster(y, 2) = 21

          y = 16
          Muster(y, 1) = 17 : Muster(y, 2) = 21

          y = 17
          Muster(y, 1) = 17 : Muster(y, 2) = 20

          y = 18
          Muster(y, 1) = 16 : Muster(y, 2) = 20

          y = 19
          Muster(y, 1) = 16 : Muster(y, 2) = 20

          y = 20
          Muster(y, 1) = 16 : Muster(y, 2) = 19

          y = 21
          Muster(y, 1) = 15 : Muster(y, 2) = 19

          y = 22
          Muster(y, 1) = 15 : Muster(y, 2) = 18

          y = 23
          Muster(y, 1) = 14 : Muster(y, 2) = 17

          y = 24
          Muster(y, 1) = 14 : Muster(y, 2) = 17

          y = 25
          Muster(y, 1) = 13 : Muster(y, 2) = 16

          y = 26
          Muster(y, 1) = 12 : Muster(y, 2) = 15

          y = 27
          Muster(y, 1) = 12 : Muster(y, 2) = 14

          y = 28
          Muster(y, 1) = 11 : Muster(y, 2) = 13

          y = 29
          Muster(y, 1) = 10 : Muster(y, 2) = 12

          y = 30
          Muster(y, 1) = 9 : Muster(y, 2) = 10

          y = 31
          Muster(y, 1) = 7 : Muster(y, 2) = 9

          y = 32
          Muster(y, 1) = 6 : Muster(y, 2) = 8

          y = 33
          Muster(y, 1) = 4 : Muster(y, 2) = 6

          y = 34
          Muster(y, 1) = 3 : Muster(y, 2) = 4

          y = 35
          Muster(y, 1) = 2 : Muster(y, 2) = 2

          ' 24 columns, covering the span bound of 22.
          ReDim MusterBassSchlüssel(xBassSchlüsselMax, yBassSchlüsselMax)

          ' Background first.
          For j = 0 To yBassSchlüsselMax
               For i = 0 To xBassSchlüsselMax
                    MusterBassSchlüssel(i, j) = GrauWertWeiss
               Next
          Next

          ' Same painter; rows 1 to 35 are painted.
          For i0 = 0 To yBassSchlüsselMax
               j0 = 0
               Do
                    If Muster(i0, j0 + 2) > 0 Then
                         x1 = Muster(i0, j0 + 1)
                         x2 = Muster(i0, j0 + 2)

                         For i = x1 To x2
                              MusterBassSchlüssel(i, i0) = 0
                         Next
                    End If
                    j0 = j0 + 2
               Loop Until Muster(i0, j0) = 0
          Next

          ' Point values beside the spans. For example, (7,2) and (16,2) lie just outside row 2's
          ' span 8..15.
          MusterBassSchlüssel(7, 2) = 112
          MusterBassSchlüssel(16, 2) = 77

          MusterBassSchlüssel(8, 3) = 144
          MusterBassSchlüssel(13, 3) = 122
          MusterBassSchlüssel(18, 3) = 158

          MusterBassSchlüssel(6, 4) = 75
          MusterBassSchlüssel(19, 4) = 115

          MusterBassSchlüssel(20, 5) = 161

          MusterBassSchlüssel(3, 6) = 74

          MusterBassSchlüssel(4, 7) = 65
          MusterBassSchlüssel(5, 7) = 170
          MusterBassSchlüssel(8, 7) = 76
          MusterBassSchlüssel(16, 7) = 152
          MusterBassSchlüssel(21, 7) = 125

          MusterBassSchlüssel(2, 8) = 143

          MusterBassSchlüssel(2, 9) = 83

          MusterBassSchlüssel(11, 10) = 178
          MusterBassSchlüssel(22, 10) = 185

          MusterBassSchlüssel(2, 12) = 149
          MusterBassSchlüssel(22, 12) = 129

          MusterBassSchlüssel(22, 13) = 143

          MusterBassSchlüssel(22, 14) = 167

          ' Row 15 has no left span, so x 5 to 8 directly below row 14's span 4..9 are set only
          ' through these four values.
          MusterBassSchlüssel(5, 15) = 164
          MusterBassSchlüssel(6, 15) = 111
          MusterBassSchlüssel(7, 15) = 116
          MusterBassSchlüssel(8, 15) = 188

          MusterBassSchlüssel(16, 17) = 148
          MusterBassSchlüssel(21, 17) = 67

          MusterBassSchlüssel(21, 18) = 184

          MusterBassSchlüssel(15, 20) = 134
          MusterBassSchlüssel(20, 20) = 155

          MusterBassSchlüssel(18, 23) = 120

          MusterBassSchlüssel(13, 24) = 158

          MusterBassSchlüssel(11, 27) = 126

          MusterBassSchlüssel(10, 28) = 149

          MusterBassSchlüssel(9, 29) = 120

          MusterBassSchlüssel(8, 30) = 74

          MusterBassSchlüssel(5, 32) = 163

          MusterBassSchlüssel(7, 33) = 162

          MusterBassSchlüssel(5, 34) = 118

          MusterBassSchlüssel(1, 35) = 153
          MusterBassSchlüssel(3, 35) = 135

          ' '' '' '' ''' ''' ''' ''' ''' ''' ''' ''' ''' '''''' 
          '''Muster Pausen-Ganze (CHR 19)
          ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' '''''' 

          xPauseGanzMax = 21
          ' Together with xPauseGanzMax = 21, this gives 22 columns by 8 rows.
          yPauseGanzMax = 7
          ' Stored only.
          yOffsetFaktorPauseGanz = 0.5

          ' Eight scratch rows.
          ReDim Muster(yPauseGanzMax, 14)

          y = 2
          ' Rows 2 to 6 all paint the same span, 5..16, forming a solid block. Rows 0, 1 and 7
          ' have no spans.
          Muster(y, 1) = 5 : Muster(y, 2) = 16

          y = 3
          Muster(y, 1) = 5 : Muster(y, 2) = 16

          y = 4
          Muster(y, 1) = 5 : Muster(y, 2) = 16

          y = 5
          Muster(y, 1) = 5 : Muster(y, 2) = 16

          y = 6
          Muster(y, 1) = 5 : Muster(y, 2) = 16

          ' 22 columns wide, so column 17, used by the point values, is within range.
          ReDim MusterPauseGanz(xPauseGanzMax, yPauseGanzMax)

          ' Background first.
          For j = 0 To yPauseGanzMax
               For i = 0 To xPauseGanzMax
                    MusterPauseGanz(i, j) = GrauWertWeiss
               Next
          Next

          ' Each of rows 2 to 6 takes one painting pass and one empty pass.
          For i0 = 0 To yPauseGanzMax
               j0 = 0
               Do
                    If Muster(i0, j0 + 2) > 0 Then
                         x1 = Muster(i0, j0 + 1)
                         x2 = Muster(i0, j0 + 2)

                         For i = x1 To x2
                              MusterPauseGanz(i, i0) = 0
                         Next
                    End If
                    j0 = j0 + 2
               Loop Until Muster(i0, j0) = 0
          Next

          ' Row 1 above the block gets values across x 5 to 16. Column 4 gets values on rows 2 to
          ' 5, and column 17 on rows 2 to 6, on either side of the block.
          MusterPauseGanz(5, 1) = 119
          MusterPauseGanz(6, 1) = 126
          MusterPauseGanz(7, 1) = 127
          MusterPauseGanz(8, 1) = 127
          MusterPauseGanz(9, 1) = 127
          MusterPauseGanz(10, 1) = 127
          MusterPauseGanz(11, 1) = 127
          MusterPauseGanz(12, 1) = 127
          MusterPauseGanz(13, 1) = 127
          MusterPauseGanz(14, 1) = 127
          MusterPauseGanz(15, 1) = 127
          MusterPauseGanz(16, 1) = 118
          MusterPauseGanz(4, 2) = 167
          MusterPauseGanz(17, 2) = 120
          MusterPauseGanz(4, 3) = 174
          MusterPauseGanz(17, 3) = 129
          MusterPauseGanz(4, 4) = 175
          MusterPauseGanz(17, 4) = 130
          MusterPauseGanz(4, 5) = 178
          MusterPauseGanz(17, 5) = 132
          MusterPauseGanz(17, 6) = 127

          ' '' '' '' ''' ''' ''' ''' ''' ''' ''' ''' ''' '''''' 
          '''Muster Pausen-Achtel (CHR 64)
          ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' '''''' 

          xPauseAchtelMax = 12
          ' Together with xPauseAchtelMax = 12, this gives 13 columns by 9 rows.
          yPauseAchtelMax = 8
          ' Stored only.
          yOffsetFaktorPauseAchtel = 0.5

          ' Nine scratch rows.
          ReDim Muster(yPauseAchtelMax, 14)

          y = 2
          ' Rows 0, 1 and 8 have no spans. From row 2, each row has a left span and a short right
          ' span, here 2..5 and x 10 alone.
          Muster(y, 1) = 2 : Muster(y, 2) = 5
          Muster(y, 3) = 10 : Muster(y, 4) = 10

          y = 3
          Muster(y, 1) = 1 : Muster(y, 2) = 5
          Muster(y, 3) = 10 : Muster(y, 4) = 10

          y = 4
          Muster(y, 1) = 1 : Muster(y, 2) = 5
          Muster(y, 3) = 9 : Muster(y, 4) = 10

          y = 5
          Muster(y, 1) = 1 : Muster(y, 2) = 5
          ' Row 5's right span moves in to 7..8.
          Muster(y, 3) = 7 : Muster(y, 4) = 8

          y = 6
          Muster(y, 1) = 2 : Muster(y, 2) = 6
          Muster(y, 3) = 9 : Muster(y, 4) = 9

          y = 7
          ' Row 7 paints a single cell at x 9.
          Muster(y, 1) = 9 : Muster(y, 2) = 9

          ' 13 columns wide, covering the point values at x 11.
          ReDim MusterPauseAchtel(xPauseAchtelMax, yPauseAchtelMax)

          ' Background first.
          For j = 0 To yPauseAchtelMax
               For i = 0 To xPauseAchtelMax
                    MusterPauseAchtel(i, j) = GrauWertWeiss
               Next
          Next

          ' Same painter; rows 2 to 6 take two painting passes each.
          For i0 = 0 To yPauseAchtelMax
               j0 = 0
               Do
                    If Muster(i0, j0 + 2) > 0 Then
                         x1 = Muster(i0, j0 + 1)
                         x2 = Muster(i0, j0 + 2)

                         For i = x1 To x2
                              MusterPauseAchtel(i, i0) = 0
                         Next
                    End If
                    j0 = j0 + 2
               Loop Until Muster(i0, j0) = 0
          Next

          ' Row 1 has no span and changes only through these values at x 2 to 4, 10 and 11.
          MusterPauseAchtel(2, 1) = 167
          MusterPauseAchtel(3, 1) = 83
          MusterPauseAchtel(4, 1) = 132
          MusterPauseAchtel(10, 1) = 173
          MusterPauseAchtel(11, 1) = 70

          MusterPauseAchtel(1, 2) = 85
          MusterPauseAchtel(11, 2) = 127

          MusterPauseAchtel(6, 3) = 171
          MusterPauseAchtel(9, 3) = 72

          MusterPauseAchtel(6, 4) = 152
          MusterPauseAchtel(8, 4) = 101
          MusterPauseAchtel(9, 5) = 73
          MusterPauseAchtel(10, 5) = 109
          MusterPauseAchtel(7, 6) = 92

          ' Row 7's values at x 3 and 4 lie left of its single painted cell at x 9.
          MusterPauseAchtel(3, 7) = 127
          MusterPauseAchtel(4, 7) = 127

          ' '' '' '' ''' ''' ''' ''' ''' ''' ''' ''' ''' '''''' 
          '''Muster Pausen-Viertel (CHR 65)
          ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' '''''' 

          xPauseViertelMax = 11
          ' Together with xPauseViertelMax = 11, this gives 12 columns by 32 rows. All spans stay
          ' within 2..10.
          yPauseViertelMax = 31
          ' Stored only.
          yOffsetFaktorPauseViertel = 0.5

          ' 32 scratch rows with 14 slots.
          ReDim Muster(yPauseViertelMax, 14)

          y = 1
          ' Mostly one span per row. Rows 1 to 5 paint single cells that step from x 3 to 6, then
          ' the spans widen to 3..9 by row 11 and narrow again.
          Muster(y, 1) = 3 : Muster(y, 2) = 3

          y = 2
          Muster(y, 1) = 3 : Muster(y, 2) = 3

          y = 3
          Muster(y, 1) = 4 : Muster(y, 2) = 4

          y = 4
          Muster(y, 1) = 5 : Muster(y, 2) = 5

          y = 5
          Muster(y, 1) = 6 : Muster(y, 2) = 6

          y = 6
          Muster(y, 1) = 6 : Muster(y, 2) = 8

          y = 7
          Muster(y, 1) = 5 : Muster(y, 2) = 7

          y = 8
          Muster(y, 1) = 5 : Muster(y, 2) = 8

          y = 9
          Muster(y, 1) = 4 : Muster(y, 2) = 9

          y = 10
          Muster(y, 1) = 4 : Muster(y, 2) = 9

          y = 11
          Muster(y, 1) = 3 : Muster(y, 2) = 9

          y = 12
          Muster(y, 1) = 2 : Muster(y, 2) = 8

          y = 13
          Muster(y, 1) = 2 : Muster(y, 2) = 7

          y = 14
          Muster(y, 1) = 2 : Muster(y, 2) = 7

          y = 15
          Muster(y, 1) = 3 : Muster(y, 2) = 6

          y = 16
          Muster(y, 1) = 3 : Muster(y, 2) = 6

          y = 17
          ' Rows 17 to 19 go back to single cells.
          Muster(y, 1) = 5 : Muster(y, 2) = 5

          y = 18
          Muster(y, 1) = 5 : Muster(y, 2) = 5

          y = 19
          Muster(y, 1) = 6 : Muster(y, 2) = 6

          y = 20
          Muster(y, 1) = 3 : Muster(y, 2) = 7

          y = 21
          Muster(y, 1) = 2 : Muster(y, 2) = 8

          y = 22
          Muster(y, 1) = 2 : Muster(y, 2) = 9

          y = 23
          Muster(y, 1) = 2 : Muster(y, 2) = 5
          ' Rows 23 and 24 are the only rows here with two spans.
          Muster(y, 3) = 9 : Muster(y, 4) = 10

          y = 24
          Muster(y, 1) = 2 : Muster(y, 2) = 4
          Muster(y, 3) = 10 : Muster(y, 4) = 10

          y = 25
          Muster(y, 1) = 3 : Muster(y, 2) = 4

          y = 26
          Muster(y, 1) = 3 : Muster(y, 2) = 4

          y = 27
          Muster(y, 1) = 4 : Muster(y, 2) = 5

          y = 28
          Muster(y, 1) = 5 : Muster(y, 2) = 5

          y = 29
          ' Row 29 holds the last span. Rows 0, 30 and 31 have none.
          Muster(y, 1) = 6 : Muster(y, 2) = 6

          ' 12 columns wide.
          ReDim MusterPauseViertel(xPauseViertelMax, yPauseViertelMax)

          ' Background first.
          For j = 0 To yPauseViertelMax
               For i = 0 To xPauseViertelMax
                    MusterPauseViertel(i, j) = GrauWertWeiss
               Next
          Next

          ' Same painter, over rows 0 to 31.
          For i0 = 0 To yPauseViertelMax
               j0 = 0
               Do
                    If Muster(i0, j0 + 2) > 0 Then
                         x1 = Muster(i0, j0 + 1)
                         x2 = Muster(i0, j0 + 2)

                         For i = x1 To x2
                              MusterPauseViertel(i, i0) = 0
                         Next
                    End If
                    j0 = j0 + 2
               Loop Until Muster(i0, j0) = 0
          Next

          ' Point values beside the spans. For example, (2,1) lies just left of row 1's single
          ' cell at x 3.
          MusterPauseViertel(2, 1) = 173

          MusterPauseViertel(4, 2) = 79

          MusterPauseViertel(5, 3) = 170

          MusterPauseViertel(5, 5) = 119

          MusterPauseViertel(5, 6) = 68

          MusterPauseViertel(8, 7) = 81

          MusterPauseViertel(3, 10) = 127

          MusterPauseViertel(1, 13) = 178
          MusterPauseViertel(8, 13) = 154

          MusterPauseViertel(4, 17) = 74
          MusterPauseViertel(6, 17) = 136

          MusterPauseViertel(6, 18) = 68

          MusterPauseViertel(7, 19) = 130

          MusterPauseViertel(1, 23) = 170
          MusterPauseViertel(6, 23) = 131
          MusterPauseViertel(8, 23) = 114

          MusterPauseViertel(5, 24) = 141

          MusterPauseViertel(2, 25) = 122
          MusterPauseViertel(2, 26) = 117
          MusterPauseViertel(5, 26) = 97

          MusterPauseViertel(3, 27) = 100

          MusterPauseViertel(4, 28) = 181

          MusterPauseViertel(5, 29) = 107

          ' (6,30) is the only non-background cell on row 30; row 31 has none at all.
          MusterPauseViertel(6, 30) = 190

          ' '' '' '' ''' ''' ''' ''' ''' ''' ''' ''' ''' '''''' 
          '''Muster Vorzeichen Kreuz
          ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' '''''' 

          xVorzKreuzMax = 11
          ' Together with xVorzKreuzMax = 11, this gives 12 columns by 30 rows.
          yVorzKreuzMax = 29
          ' Stored only.
          yOffsetFaktorVorzKreuz = 0.5
          ' 30 scratch rows.
          ReDim Muster(yVorzKreuzMax, 14)

          y = 2
          ' Row 2 paints one cell at x 8. Most rows from 3 to 26 then paint the two one-cell
          ' columns x 3 and x 8.
          Muster(y, 1) = 8 : Muster(y, 2) = 8

          y = 3
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 4
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 5
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 6
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 7
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 8
          ' Rows 8 and 18 widen the right span to 6..10.
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 6 : Muster(y, 4) = 10

          y = 9
          Muster(y, 1) = 2 : Muster(y, 2) = 10

          y = 10
          ' Rows 9 to 11 and 19 to 21 paint broader spans; row 10 covers 1..10.
          Muster(y, 1) = 1 : Muster(y, 2) = 10

          y = 11
          Muster(y, 1) = 1 : Muster(y, 2) = 5
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 12
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 13
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 14
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 15
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 16
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 17
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 18
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 6 : Muster(y, 4) = 10

          y = 19
          Muster(y, 1) = 2 : Muster(y, 2) = 10

          y = 20
          Muster(y, 1) = 1 : Muster(y, 2) = 10

          y = 21
          Muster(y, 1) = 1 : Muster(y, 2) = 6
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 22
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 23
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 24
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 25
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 26
          Muster(y, 1) = 3 : Muster(y, 2) = 3
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 27
          ' Row 27 keeps only x 3. Rows 0, 1, 28 and 29 have no spans.
          Muster(y, 1) = 3 : Muster(y, 2) = 3

          ' 12 columns wide.
          ReDim MusterVorzKreuz(xVorzKreuzMax, yVorzKreuzMax)

          ' Background first.
          For j = 0 To yVorzKreuzMax
               For i = 0 To xVorzKreuzMax
                    MusterVorzKreuz(i, j) = GrauWertWeiss
               Next
          Next

          ' Same painter; two passes on most rows.
          For i0 = 0 To yVorzKreuzMax
               j0 = 0
               Do
                    If Muster(i0, j0 + 2) > 0 Then
                         x1 = Muster(i0, j0 + 1)
                         x2 = Muster(i0, j0 + 2)

                         For i = x1 To x2
                              MusterVorzKreuz(i, i0) = 0
                         Next
                    End If
                    j0 = j0 + 2
               Loop Until Muster(i0, j0) = 0
          Next

          ' Point values beside the narrow columns. For example, (4,3) lies just right of x 3 on
          ' row 3, and (3,28) lies below row 27's last painted cell.
          MusterVorzKreuz(8, 1) = 139
          MusterVorzKreuz(4, 3) = 189
          MusterVorzKreuz(9, 7) = 129
          MusterVorzKreuz(10, 7) = 92
          MusterVorzKreuz(4, 8) = 98
          MusterVorzKreuz(5, 8) = 70
          MusterVorzKreuz(1, 9) = 83
          MusterVorzKreuz(6, 11) = 94
          MusterVorzKreuz(7, 11) = 144
          MusterVorzKreuz(1, 12) = 150
          MusterVorzKreuz(2, 12) = 157
          MusterVorzKreuz(9, 17) = 155
          MusterVorzKreuz(10, 17) = 118
          MusterVorzKreuz(4, 18) = 128
          MusterVorzKreuz(5, 18) = 110
          MusterVorzKreuz(1, 19) = 109
          MusterVorzKreuz(7, 21) = 106
          MusterVorzKreuz(1, 22) = 117
          MusterVorzKreuz(2, 22) = 112
          MusterVorzKreuz(4, 22) = 171
          MusterVorzKreuz(3, 28) = 143

          ' '' '' '' ''' ''' ''' ''' ''' ''' ''' ''' '''''' 
          '''Muster Vorzeichen b (b faltig) (CHR 66)
          ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' '''''' 

          xVorzbMax = 9
          ' Together with xVorzbMax = 9, this gives 10 columns by 27 rows.
          yVorzbMax = 26
          ' 0.68 is the only factor in this routine that is neither 0.5 nor 0.9. It is stored
          ' unchanged.
          yOffsetFaktorVorzb = 0.68
          ' 27 scratch rows.
          ReDim Muster(yVorzbMax, 14)

          y = 1
          ' Rows 1 to 12 paint only column 1.
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 2
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 3
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 4
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 5
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 6
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 7
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 8
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 9
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 10
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 11
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 12
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 13
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          ' From row 13, a second span appears to the right of column 1; here it is 3..7.
          Muster(y, 3) = 3 : Muster(y, 4) = 7

          y = 14
          ' Row 14 is the only row where the left span widens, to 1..3.
          Muster(y, 1) = 1 : Muster(y, 2) = 3
          Muster(y, 3) = 6 : Muster(y, 4) = 7

          y = 15
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 6 : Muster(y, 4) = 8

          y = 16
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 6 : Muster(y, 4) = 8

          y = 17
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 6 : Muster(y, 4) = 8

          y = 18
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 6 : Muster(y, 4) = 8

          y = 19
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 6 : Muster(y, 4) = 7

          y = 20
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 6 : Muster(y, 4) = 7

          y = 21
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 5 : Muster(y, 4) = 6

          y = 22
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 4 : Muster(y, 4) = 5

          y = 23
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 3 : Muster(y, 4) = 4

          y = 24
          ' Row 24 ends with 1..3. Rows 0, 25 and 26 have no spans.
          Muster(y, 1) = 1 : Muster(y, 2) = 3

          ' 10 columns wide, covering the point value at x 8.
          ReDim MusterVorzb(xVorzbMax, yVorzbMax)

          ' Background first.
          For j = 0 To yVorzbMax
               For i = 0 To xVorzbMax
                    MusterVorzb(i, j) = GrauWertWeiss
               Next
          Next

          ' Same painter over rows 0 to 26.
          For i0 = 0 To yVorzbMax
               j0 = 0
               Do
                    If Muster(i0, j0 + 2) > 0 Then
                         x1 = Muster(i0, j0 + 1)
                         x2 = Muster(i0, j0 + 2)

                         For i = x1 To x2
                              MusterVorzb(i, i0) = 0
                         Next
                    End If
                    j0 = j0 + 2
               Loop Until Muster(i0, j0) = 0
          Next

          ' Point values beside the spans. For example, (2,13) lies between x 1 and the span 3..7
          ' on row 13, and (1,25) is the only change on row 25.
          MusterVorzb(2, 13) = 117
          MusterVorzb(4, 14) = 145
          MusterVorzb(5, 14) = 68
          MusterVorzb(8, 14) = 78
          MusterVorzb(2, 15) = 86
          MusterVorzb(5, 19) = 177
          MusterVorzb(8, 19) = 145
          MusterVorzb(5, 20) = 83
          MusterVorzb(4, 21) = 180
          MusterVorzb(2, 23) = 80
          MusterVorzb(1, 25) = 108

          ' '' '' '' ''' ''' ''' ''' ''' ''' ''' ''' ''' '''''' 
          '''Muster Vorzeichen Auflösung (CHR 72)
          ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' '''''' 

          xVorzAuflMax = 8
          ' Together with xVorzAuflMax = 8, this gives 9 columns by 28 rows.
          yVorzAuflMax = 27
          ' Stored only.
          yOffsetFaktorVorzAufl = 0.5

          ' 28 scratch rows.
          ReDim Muster(yVorzAuflMax, 14)

          y = 1
          ' Rows 1 to 6 paint column 1 alone, and rows 21 to 25 paint column 7 alone.
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 2
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 3
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 4
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 5
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 6
          Muster(y, 1) = 1 : Muster(y, 2) = 1

          y = 7
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 4 : Muster(y, 4) = 7

          y = 8
          ' Rows 8, 9, 18 and 19 are solid across 1..7.
          Muster(y, 1) = 1 : Muster(y, 2) = 7

          y = 9
          Muster(y, 1) = 1 : Muster(y, 2) = 7

          y = 10
          Muster(y, 1) = 1 : Muster(y, 2) = 3
          ' From row 10 to row 16, the two side columns x 1 and x 7 carry the shape; row 10 also
          ' keeps 2..3.
          Muster(y, 3) = 7 : Muster(y, 4) = 7

          y = 11
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 7 : Muster(y, 4) = 7

          y = 12
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 7 : Muster(y, 4) = 7

          y = 13
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 7 : Muster(y, 4) = 7

          y = 14
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 7 : Muster(y, 4) = 7

          y = 15
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 7 : Muster(y, 4) = 7

          y = 16
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 7 : Muster(y, 4) = 7

          y = 17
          Muster(y, 1) = 1 : Muster(y, 2) = 1
          Muster(y, 3) = 4 : Muster(y, 4) = 7

          y = 18
          Muster(y, 1) = 1 : Muster(y, 2) = 7

          y = 19
          Muster(y, 1) = 1 : Muster(y, 2) = 7

          y = 20
          Muster(y, 1) = 1 : Muster(y, 2) = 2
          Muster(y, 3) = 7 : Muster(y, 4) = 7

          y = 21
          Muster(y, 1) = 7 : Muster(y, 2) = 7

          y = 22
          Muster(y, 1) = 7 : Muster(y, 2) = 7

          y = 23
          Muster(y, 1) = 7 : Muster(y, 2) = 7

          y = 24
          Muster(y, 1) = 7 : Muster(y, 2) = 7

          y = 25
          Muster(y, 1) = 7 : Muster(y, 2) = 7

          ' 9 columns wide.
          ReDim MusterVorzAufl(xVorzAuflMax, yVorzAuflMax)

          ' Background first.
          For j = 0 To yVorzAuflMax
               For i = 0 To xVorzAuflMax
                    MusterVorzAufl(i, j) = GrauWertWeiss
               Next
          Next

          ' Same painter; rows 0, 26 and 27 have no spans.
          For i0 = 0 To yVorzAuflMax
               j0 = 0
               Do
                    If Muster(i0, j0 + 2) > 0 Then
                         x1 = Muster(i0, j0 + 1)
                         x2 = Muster(i0, j0 + 2)

                         For i = x1 To x2
                              MusterVorzAufl(i, i0) = 0
                         Next
                    End If
                    j0 = j0 + 2
               Loop Until Muster(i0, j0) = 0
          Next

          ' Point values beside the spans. (7,26) is the only change below row 25, and row 27
          ' stays background.
          MusterVorzAufl(6, 6) = 154
          MusterVorzAufl(7, 6) = 139
          MusterVorzAufl(2, 7) = 183
          MusterVorzAufl(3, 7) = 114
          MusterVorzAufl(4, 10) = 136
          MusterVorzAufl(6, 16) = 102
          MusterVorzAufl(2, 17) = 149
          MusterVorzAufl(3, 17) = 72
          MusterVorzAufl(3, 20) = 81
          MusterVorzAufl(4, 20) = 167
          MusterVorzAufl(7, 26) = 96

          ' '' '' '' ''' ''' ''' ''' ''' ''' ''' ''' ''' '''''' 
          '''Muster Triole (CHR 73)
          ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' ''' '''''' 

          xTrioleMax = 11
          ' Together with xTrioleMax = 11, this gives 12 columns by 15 rows.
          yTrioleMax = 14
          ' Stored only.
          yOffsetFaktorTriole = 0.5
          ' 15 scratch rows.
          ReDim Muster(yTrioleMax, 14)

          y = 1
          ' Row 1 paints one cell at x 8. Most rows here are single cells or short pairs.
          Muster(y, 1) = 8 : Muster(y, 2) = 8

          y = 2
          Muster(y, 1) = 4 : Muster(y, 2) = 4
          Muster(y, 3) = 9 : Muster(y, 4) = 9

          y = 3
          Muster(y, 1) = 4 : Muster(y, 2) = 5
          Muster(y, 3) = 9 : Muster(y, 4) = 9

          y = 4
          Muster(y, 1) = 9 : Muster(y, 2) = 9

          y = 5
          Muster(y, 1) = 8 : Muster(y, 2) = 9

          y = 6
          Muster(y, 1) = 7 : Muster(y, 2) = 7

          ' There is no entry for row 7, so the painter leaves it empty and only the point values
          ' (7,7) and (8,7) change it.
          y = 8
          Muster(y, 1) = 8 : Muster(y, 2) = 8

          y = 9
          Muster(y, 1) = 8 : Muster(y, 2) = 9

          y = 10
          Muster(y, 1) = 2 : Muster(y, 2) = 3
          ' Row 10 has two spans: 2..3 and x 8 alone.
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 11
          Muster(y, 1) = 2 : Muster(y, 2) = 2
          Muster(y, 3) = 8 : Muster(y, 4) = 8

          y = 12
          ' Row 12 holds the last span. Rows 13 and 14 have none, and row 13 changes only through
          ' point values.
          Muster(y, 1) = 7 : Muster(y, 2) = 7

          ' 12 columns wide.
          ReDim MusterTriole(xTrioleMax, yTrioleMax)

          ' Background first.
          For j = 0 To yTrioleMax
               For i = 0 To xTrioleMax
                    MusterTriole(i, j) = GrauWertWeiss
               Next
          Next

          ' Same painter over rows 0 to 14.
          For i0 = 0 To yTrioleMax
               j0 = 0
               Do
                    If Muster(i0, j0 + 2) > 0 Then
                         x1 = Muster(i0, j0 + 1)
                         x2 = Muster(i0, j0 + 2)

                         For i = x1 To x2
                              MusterTriole(i, i0) = 0
                         Next
                    End If
                    j0 = j0 + 2
               Loop Until Muster(i0, j0) = 0
          Next

          ' Point values beside the spans. For example, (9,1) lies just right of row 1's cell at x
          ' 8, and row 13 gets four values at x 3 to 6.
          MusterTriole(5, 1) = 73
          MusterTriole(6, 1) = 85
          MusterTriole(7, 1) = 69
          MusterTriole(9, 1) = 142

          MusterTriole(10, 2) = 167

          MusterTriole(10, 3) = 92
          MusterTriole(4, 4) = 116
          MusterTriole(5, 4) = 172
          MusterTriole(10, 4) = 133

          MusterTriole(5, 6) = 93
          MusterTriole(6, 6) = 73
          MusterTriole(8, 6) = 142

          MusterTriole(7, 7) = 80
          MusterTriole(8, 7) = 70

          MusterTriole(9, 8) = 96

          MusterTriole(2, 9) = 97
          MusterTriole(3, 9) = 155

          MusterTriole(1, 10) = 179
          MusterTriole(9, 10) = 93

          MusterTriole(7, 11) = 69

          MusterTriole(2, 12) = 70
          MusterTriole(3, 12) = 144
          MusterTriole(6, 12) = 73

          MusterTriole(3, 13) = 182
          MusterTriole(4, 13) = 133
          MusterTriole(5, 13) = 106
          MusterTriole(6, 13) = 170

          ' MusterKopie takes the size of MusterNoteVoll, 15 by 13, from the fields set in the
          ' first section, so this block must stay after that section.
          xMusterKopieMax = xNoteVollMax
          yMusterKopieMax = yNoteVollMax
          ReDim MusterKopie(xMusterKopieMax, yMusterKopieMax)

          For j = 0 To yMusterKopieMax
               For i = 0 To xMusterKopieMax
                    ' Filled with the literal 255, not GrauWertWeiss.
                    MusterKopie(i, j) = 255
               Next
          Next

          ' MusterKorrektur gets a fixed size of 101 by 101 (indices 0 to 100), independent of any
          ' grid built above.
          xMusterKorrMax = 100
          yMusterKorrMax = 100
          ReDim MusterKorrektur(xMusterKorrMax, yMusterKorrMax)

          For j = 0 To yMusterKorrMax
               For i = 0 To xMusterKorrMax
                    ' Every cell starts at 255, like MusterKopie.
                    MusterKorrektur(i, j) = 255
               Next
          Next

     End Sub 'MusterLaden1   

End Module
