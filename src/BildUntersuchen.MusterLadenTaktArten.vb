' Builds eleven integer pixel templates, MusterTakt24 through MusterTakt32, in module-level
' arrays, one section per template, all in the same three passes. Each section first stores a run
' table in the local Kanten array, where row k holds inclusive start and end columns in slot pairs
' (1,2), (3,4), (5,6). It then sets every template cell to GrauWertWeiss, writes 0 into every cell
' a run covers, and finally overwrites single cells with fixed values, which in this file lie
' between 65 and 190. Sections share only the loop counters and Kanten, which each ReDim clears,
' so each template depends only on its own section. Each section also sets its module-level x
' maximum and y maximum, and a yOffsetFaktor of 0.5.
Partial Module BildUntersuchen

    ''' <summary>
    ''' Takes no input and returns nothing; every result lands in module-level fields. Calling it
    ''' again rebuilds each template from scratch, because ReDim without Preserve allocates a new
    ''' array and drops the old contents, including any cells changed since the last call.
    ''' </summary>
    Public Sub MusterLaden2()

        ' i walks columns and j rows in the whitening pass; k is the row and l the slot offset in
        ' the run pass. All four are reused by every section; each loop header, plus the explicit
        ' l = 0, resets them, so nothing carries over between sections.
        Dim i, j, k, l As Integer
        ' Kanten(row, slot): slot 0 is never written, and slots 1 to 6 hold up to three start/end
        ' pairs in this file. The pair loop stops only after a pair whose end slot is 0. With
        ' seven pairs, the check after the seventh would read slot 16, past the bound of 14, so a
        ' row can hold at most six pairs.
        Dim Kanten(,) As Integer

        'Mustergenerierung

        'Takt 2/4
        '*******************************

        xTakt24Max = 18
        ' With xTakt24Max 18 and yTakt24Max 43, the template has 19 columns (0 to 18) and 44 rows
        ' (0 to 43). Runs and touch-ups here reach column 17 at most. A run end above 18 would
        ' throw IndexOutOfRangeException in the fill loop.
        yTakt24Max = 43
        ' Set here to 0.5, like the offset factor of every other section, and not read anywhere in
        ' this method.
        yOffsetFaktorTakt24 = 0.5
        ' ReDim Kanten(43, 14) hands over a zero-filled table. Rows never assigned below, here
        ' rows 0 and 43, keep a 0 end slot, so the fill loop draws nothing in them.
        ReDim Kanten(yTakt24Max, 14) 'darf nicht genauso benannt werden wie schon innerhalb der Sub genutzte Variable, sonst unerwartetete Wirkungen

        ' Row 1 has one pair, columns 7 through 10 inclusive, so four cells of row 1 become 0.
        ' Nothing is written to row 0, and no touch-up in this section reaches it, so that row
        ' stays GrauWertWeiss.
        Kanten(1, 1) = 7
        Kanten(1, 2) = 10

        Kanten(2, 1) = 7
        Kanten(2, 2) = 11

        Kanten(3, 1) = 5
        Kanten(3, 2) = 13

        ' Trace for row 4: the pairs (4,5) and (11,14) set columns 4, 5 and 11 to 14 to 0, six
        ' cells in all. Columns 6 to 10 between the pairs keep the background value.
        Kanten(4, 1) = 4
        Kanten(4, 2) = 5
        Kanten(4, 3) = 11
        Kanten(4, 4) = 14

        Kanten(5, 1) = 3
        Kanten(5, 2) = 6
        Kanten(5, 3) = 11
        Kanten(5, 4) = 15

        ' Rows 6 through 9 carry the same two pairs, 3 to 7 and 11 to 15, which gives four
        ' identical rows of ten 0 cells each; row 5 differs only by starting its first run at 3
        ' and ending it at 6.
        Kanten(6, 1) = 3
        Kanten(6, 2) = 7
        Kanten(6, 3) = 11
        Kanten(6, 4) = 15

        Kanten(7, 1) = 3 'obere u. untere Kante 7
        Kanten(7, 2) = 7
        Kanten(7, 3) = 11
        Kanten(7, 4) = 15

        Kanten(8, 1) = 3
        Kanten(8, 2) = 7
        Kanten(8, 3) = 11
        Kanten(8, 4) = 15

        Kanten(9, 1) = 3 'obere u. untere Kante 9
        Kanten(9, 2) = 7
        Kanten(9, 3) = 11
        Kanten(9, 4) = 15


        ' From row 10 to row 13 each row has a single pair, so the pair loop draws once and then
        ' stops on the empty slot 4.
        Kanten(10, 1) = 10
        Kanten(10, 2) = 14

        Kanten(11, 1) = 9
        Kanten(11, 2) = 13

        Kanten(12, 1) = 8
        Kanten(12, 2) = 12

        Kanten(13, 1) = 7
        Kanten(13, 2) = 9

        ' Row 14's second pair is (15,15). When start equals end, the For loop runs exactly once,
        ' so only column 15 is set.
        Kanten(14, 1) = 5
        Kanten(14, 2) = 7
        Kanten(14, 3) = 15
        Kanten(14, 4) = 15

        Kanten(15, 1) = 4
        Kanten(15, 2) = 5
        Kanten(15, 3) = 15
        Kanten(15, 4) = 15

        Kanten(16, 1) = 3
        Kanten(16, 2) = 7
        Kanten(16, 3) = 14
        Kanten(16, 4) = 15

        Kanten(17, 1) = 3
        Kanten(17, 2) = 9
        Kanten(17, 3) = 13
        Kanten(17, 4) = 15

        ' Row 18 opens with (3,3), a single cell, then 7 to 14. Overlapping or out-of-order pairs
        ' would do no harm either, because a cell that is already 0 is just set to 0 again.
        Kanten(18, 1) = 3
        Kanten(18, 2) = 3
        Kanten(18, 3) = 7
        Kanten(18, 4) = 14


        Kanten(19, 1) = 2
        Kanten(19, 2) = 3
        Kanten(19, 3) = 8
        Kanten(19, 4) = 14

        Kanten(20, 1) = 2
        Kanten(20, 2) = 4
        Kanten(20, 3) = 9
        Kanten(20, 4) = 13

        Kanten(21, 1) = 9
        Kanten(21, 2) = 13

        Kanten(22, 1) = 6
        Kanten(22, 2) = 12

        Kanten(23, 1) = 5
        Kanten(23, 2) = 12

        Kanten(24, 1) = 5
        Kanten(24, 2) = 11

        Kanten(25, 1) = 5
        Kanten(25, 2) = 10

        Kanten(26, 1) = 5
        Kanten(26, 2) = 10

        Kanten(27, 1) = 4
        Kanten(27, 2) = 9

        Kanten(28, 1) = 4
        Kanten(28, 2) = 8
        Kanten(28, 3) = 12
        Kanten(28, 4) = 12

        Kanten(29, 1) = 4
        Kanten(29, 2) = 7
        Kanten(29, 3) = 11
        Kanten(29, 4) = 12

        Kanten(30, 1) = 3
        Kanten(30, 2) = 6
        Kanten(30, 3) = 10
        Kanten(30, 4) = 12

        Kanten(31, 1) = 3
        Kanten(31, 2) = 6
        Kanten(31, 3) = 9
        Kanten(31, 4) = 13

        Kanten(32, 1) = 3
        Kanten(32, 2) = 5
        Kanten(32, 3) = 8
        Kanten(32, 4) = 13

        Kanten(33, 1) = 2
        Kanten(33, 2) = 4
        Kanten(33, 3) = 9
        Kanten(33, 4) = 12

        Kanten(34, 1) = 1
        Kanten(34, 2) = 3
        Kanten(34, 3) = 9
        Kanten(34, 4) = 12

        ' Rows 35 and 36 are the widest runs of this template: 1 to 17 gives 17 cells, and 1 to 16
        ' gives 16. Column 0 and column 18 stay background in both rows.
        Kanten(35, 1) = 1
        Kanten(35, 2) = 17

        Kanten(36, 1) = 1
        Kanten(36, 2) = 16

        Kanten(37, 1) = 9
        Kanten(37, 2) = 12

        Kanten(38, 1) = 9
        Kanten(38, 2) = 12

        Kanten(39, 1) = 9
        Kanten(39, 2) = 12

        Kanten(40, 1) = 5
        Kanten(40, 2) = 17

        Kanten(41, 1) = 5
        Kanten(41, 2) = 17

        ' Row 42's only pair, (4,4), marks the single cell at column 4. Row 43 has no pair, and
        ' the touch-ups in this section stop at row 42.
        Kanten(42, 1) = 4
        Kanten(42, 2) = 4


        ' MusterTakt24 is indexed (column, row), the reverse of Kanten's (row, slot), with bounds
        ' (18, 43). A new Integer array starts at 0 in every cell, so without the whitening pass
        ' below, the whole template would read as filled.
        ReDim MusterTakt24(xTakt24Max, yTakt24Max)

        'Musterfeld erst mal komplett weiß setzen
        For j = 0 To yTakt24Max
            ' For each row j, this covers all columns 0 to 18, so all 19 × 44 = 836 cells get
            ' GrauWertWeiss before any run is drawn.
            For i = 0 To xTakt24Max
                ' Whitening has to come before the run pass; in the reverse order, this loop would
                ' erase every run.
                MusterTakt24(i, j) = GrauWertWeiss
            Next i
        Next j

        'Muster nach den Kantenbeschreibungen schwarz einfärben
        For k = 0 To yTakt24Max
            ' l = 0 points at the slot before the first pair; pair n sits in slots l + 1 and l +
            ' 2, with l = 2(n − 1).
            l = 0
            ' Do ... Loop While tests after the body, so even row 0 goes through once. There,
            ' Kanten(0,2) is 0, nothing is drawn, l becomes 2, and Kanten(0,2) = 0 ends the loop.
            Do
                ' Only the end slot decides whether a pair is drawn, so a pair whose end is 0
                ' draws nothing, whatever its start holds.
                If Kanten(k, l + 2) > 0 Then
                    ' Both bounds are inclusive and the step is +1. If a start were greater than
                    ' its end, the body would not run and the pair would be skipped without an
                    ' error.
                    For i = Kanten(k, l + 1) To Kanten(k, l + 2)
                        ' k, the Kanten row, becomes the second index here and i the first, so the
                        ' table's rows map onto the template's y axis.
                        MusterTakt24(i, k) = 0
                    Next i
                End If
                ' After l advances, Loop While reads Kanten(k, l), the end slot of the pair just
                ' drawn, not the next pair. The loop therefore makes one extra pass that finds an
                ' empty end slot. Row 4: l = 0 draws 4 to 5, l = 2 draws 11 to 14, l = 4 finds
                ' slot 6 empty, and at l = 6 the loop exits.
                l = l + 2
            Loop While Kanten(k, l) <> 0
        Next k


        'manuelle Nachbesserungen

        'zwei kleine grüne Punkte untereinander
        MusterTakt24(6, 2) = 139
        ' These assignments run after the run pass, so they win over both background and 0 cells.
        ' Column 6 of row 2 lies just left of the run 7 to 11 and column 12 just right of it; both
        ' were background and now hold 139 and 124.
        MusterTakt24(12, 2) = 124

        'weitere Punkte

        MusterTakt24(14, 3) = 190

        ' The four values in row 4 sit at columns 3, 6, 10 and 15. Each one touches an end of the
        ' runs 4 to 5 and 11 to 14.
        MusterTakt24(3, 4) = 169
        MusterTakt24(6, 4) = 177
        MusterTakt24(10, 4) = 123
        MusterTakt24(15, 4) = 159

        MusterTakt24(2, 6) = 131

        MusterTakt24(2, 7) = 75
        MusterTakt24(16, 7) = 163

        MusterTakt24(2, 8) = 101
        MusterTakt24(10, 9) = 169
        MusterTakt24(15, 10) = 164

        ' Column 8 of row 11 is the cell just before that row's run 9 to 13.
        MusterTakt24(8, 11) = 73

        MusterTakt24(6, 12) = 159
        MusterTakt24(7, 12) = 80

        MusterTakt24(6, 13) = 123
        MusterTakt24(10, 13) = 145

        MusterTakt24(16, 14) = 76

        MusterTakt24(6, 15) = 150
        MusterTakt24(14, 15) = 162
        MusterTakt24(16, 15) = 143

        MusterTakt24(8, 16) = 88
        MusterTakt24(10, 17) = 80
        MusterTakt24(11, 17) = 169
        MusterTakt24(12, 17) = 172
        ' In row 18, columns 2 and 4 flank the single run cell (3,3), and column 15 follows the
        ' run 7 to 14.
        MusterTakt24(2, 18) = 80
        MusterTakt24(4, 18) = 114
        MusterTakt24(15, 18) = 135

        MusterTakt24(4, 19) = 142
        MusterTakt24(7, 19) = 162
        MusterTakt24(8, 20) = 79
        MusterTakt24(14, 20) = 161
        MusterTakt24(7, 21) = 99
        MusterTakt24(8, 21) = 102
        MusterTakt24(13, 22) = 115

        MusterTakt24(12, 24) = 161
        MusterTakt24(11, 25) = 95

        MusterTakt24(4, 26) = 132
        MusterTakt24(9, 28) = 190
        MusterTakt24(11, 28) = 131
        MusterTakt24(13, 28) = 90

        MusterTakt24(3, 29) = 165
        MusterTakt24(8, 29) = 145
        MusterTakt24(10, 29) = 111
        MusterTakt24(13, 29) = 74

        MusterTakt24(7, 30) = 112
        MusterTakt24(9, 30) = 93
        MusterTakt24(13, 30) = 82

        MusterTakt24(8, 31) = 66
        MusterTakt24(8, 33) = 95
        MusterTakt24(13, 33) = 84

        MusterTakt24(8, 34) = 83
        MusterTakt24(13, 34) = 74
        MusterTakt24(17, 36) = 73

        MusterTakt24(8, 37) = 91
        MusterTakt24(13, 37) = 78

        MusterTakt24(8, 38) = 92
        MusterTakt24(13, 38) = 79

        MusterTakt24(8, 39) = 77
        MusterTakt24(13, 39) = 67

        MusterTakt24(4, 40) = 133
        MusterTakt24(4, 41) = 75

        ' Row 42 had only column 4 set to 0. These thirteen assignments give columns 5 to 16 the
        ' value 72 and column 17 the value 67, so only columns 0 to 3 and 18 of that row keep
        ' GrauWertWeiss.
        MusterTakt24(5, 42) = 72
        MusterTakt24(6, 42) = 72
        MusterTakt24(7, 42) = 72
        MusterTakt24(8, 42) = 72
        MusterTakt24(9, 42) = 72
        MusterTakt24(10, 42) = 72
        MusterTakt24(11, 42) = 72
        MusterTakt24(12, 42) = 72
        MusterTakt24(13, 42) = 72
        MusterTakt24(14, 42) = 72
        MusterTakt24(15, 42) = 72
        MusterTakt24(16, 42) = 72
        MusterTakt24(17, 42) = 67


        'Takt 3/4
        '*******************************

        xTakt34Max = 18
        ' Same size as the Takt 2/4 grid: xTakt34Max 18 and yTakt34Max 43 give 19 by 44 cells.
        ' Runs here also stop at column 17.
        yTakt34Max = 43
        yOffsetFaktorTakt34 = 0.5
        ' This ReDim discards the 2/4 table. Without it, rows the 3/4 table leaves unset would
        ' still draw old runs; row 42, which held (4,4) before, would mark column 4 again.
        ReDim Kanten(yTakt34Max, 14)

        ' Rows 1 and 2 both carry 7 to 10, four cells each.
        Kanten(1, 1) = 7
        Kanten(1, 2) = 10

        Kanten(2, 1) = 7
        Kanten(2, 2) = 10

        Kanten(3, 1) = 5
        Kanten(3, 2) = 12

        Kanten(4, 1) = 4
        Kanten(4, 2) = 5
        Kanten(4, 3) = 10
        Kanten(4, 4) = 14

        Kanten(5, 1) = 3
        Kanten(5, 2) = 5
        Kanten(5, 3) = 11
        Kanten(5, 4) = 14

        Kanten(6, 1) = 3
        Kanten(6, 2) = 6
        Kanten(6, 3) = 11
        Kanten(6, 4) = 15

        Kanten(7, 1) = 3 'obere u. untere Kante 7
        Kanten(7, 2) = 6
        Kanten(7, 3) = 11
        Kanten(7, 4) = 15

        Kanten(8, 1) = 3
        Kanten(8, 2) = 6
        Kanten(8, 3) = 11
        Kanten(8, 4) = 15

        ' Row 9 narrows to 4 to 5 and 11 to 14 after rows 6 to 8, which carry 3 to 6 and 11 to 15.
        Kanten(9, 1) = 4
        Kanten(9, 2) = 5
        Kanten(9, 3) = 11
        Kanten(9, 4) = 14

        Kanten(10, 1) = 9
        Kanten(10, 2) = 13

        Kanten(11, 1) = 7
        Kanten(11, 2) = 13

        Kanten(12, 1) = 8
        Kanten(12, 2) = 13

        Kanten(13, 1) = 10
        Kanten(13, 2) = 14

        Kanten(14, 1) = 11
        Kanten(14, 2) = 15

        Kanten(15, 1) = 3
        Kanten(15, 2) = 6
        Kanten(15, 3) = 11
        Kanten(15, 4) = 15

        Kanten(16, 1) = 3
        Kanten(16, 2) = 6
        Kanten(16, 3) = 11
        Kanten(16, 4) = 15

        Kanten(17, 1) = 3
        Kanten(17, 2) = 6
        Kanten(17, 3) = 11
        Kanten(17, 4) = 15

        Kanten(18, 1) = 3
        Kanten(18, 2) = 6
        Kanten(18, 3) = 11
        Kanten(18, 4) = 15


        Kanten(19, 1) = 3
        Kanten(19, 2) = 4
        Kanten(19, 3) = 10
        Kanten(19, 4) = 14

        Kanten(20, 1) = 4
        Kanten(20, 2) = 6
        Kanten(20, 3) = 9
        Kanten(20, 4) = 13

        Kanten(21, 1) = 6
        Kanten(21, 2) = 12

        Kanten(22, 1) = 6
        Kanten(22, 2) = 12

        Kanten(23, 1) = 6
        Kanten(23, 2) = 12

        Kanten(24, 1) = 5
        Kanten(24, 2) = 11

        Kanten(25, 1) = 5
        Kanten(25, 2) = 11

        Kanten(26, 1) = 5
        Kanten(26, 2) = 10

        Kanten(27, 1) = 5
        Kanten(27, 2) = 9

        Kanten(28, 1) = 4
        Kanten(28, 2) = 8
        Kanten(28, 3) = 12
        Kanten(28, 4) = 13

        Kanten(29, 1) = 4
        Kanten(29, 2) = 7
        Kanten(29, 3) = 11
        Kanten(29, 4) = 13

        Kanten(30, 1) = 4
        Kanten(30, 2) = 7
        Kanten(30, 3) = 10
        Kanten(30, 4) = 13

        Kanten(31, 1) = 3
        Kanten(31, 2) = 6
        Kanten(31, 3) = 9
        Kanten(31, 4) = 13

        Kanten(32, 1) = 3
        Kanten(32, 2) = 5
        Kanten(32, 3) = 9
        Kanten(32, 4) = 13

        Kanten(33, 1) = 2
        Kanten(33, 2) = 4
        Kanten(33, 3) = 9
        Kanten(33, 4) = 13

        Kanten(34, 1) = 2
        Kanten(34, 2) = 3
        Kanten(34, 3) = 9
        Kanten(34, 4) = 13

        ' Rows 35 and 36 both span 1 to 17, 17 cells each, the widest rows of this template. They
        ' end one column short of xTakt34Max.
        Kanten(35, 1) = 1
        Kanten(35, 2) = 17

        Kanten(36, 1) = 1
        Kanten(36, 2) = 17

        Kanten(37, 1) = 9
        Kanten(37, 2) = 13

        Kanten(38, 1) = 9
        Kanten(38, 2) = 13

        Kanten(39, 1) = 9
        Kanten(39, 2) = 13

        ' Rows 40 and 41, each 5 to 17, are the last runs. Rows 42 and 43 have no pairs, so only
        ' the touch-ups can change them.
        Kanten(40, 1) = 5
        Kanten(40, 2) = 17

        Kanten(41, 1) = 5
        Kanten(41, 2) = 17


        ' Bounds (18, 43), column first, matching the loops below.
        ReDim MusterTakt34(xTakt34Max, yTakt34Max)

        'Musterfeld erst mal komplett weiß setzen
        For j = 0 To yTakt34Max
            ' Sets 19 × 44 = 836 cells to GrauWertWeiss before any 0 is drawn.
            For i = 0 To xTakt34Max
                MusterTakt34(i, j) = GrauWertWeiss
            Next i
        Next j

        'Muster nach den Kantenbeschreibungen schwarz einfärben
        For k = 0 To yTakt34Max
            l = 0
            Do
                ' Rows 42 and 43 fail this test on their first pass, since slot 2 is empty, so
                ' they stay background here.
                If Kanten(k, l + 2) > 0 Then
                    For i = Kanten(k, l + 1) To Kanten(k, l + 2)
                        MusterTakt34(i, k) = 0
                    Next i
                End If
                ' For row 4 of this table (4 to 5, then 10 to 14), the loop makes three passes:
                ' two draws, then one that reads the empty slot 6 and leaves.
                l = l + 2
            Loop While Kanten(k, l) <> 0
        Next k

        'manuelle Nachbesserungen

        'doppelter grüner Punkt unter 11/2
        MusterTakt34(6, 2) = 100
        ' Column 11 of row 2 is the cell right after the run 7 to 10 and gets 82. Column 6 just
        ' before the run got 100 on the line above.
        MusterTakt34(11, 2) = 82

        MusterTakt34(4, 3) = 149
        MusterTakt34(13, 3) = 88

        MusterTakt34(3, 4) = 91
        MusterTakt34(9, 4) = 101
        MusterTakt34(6, 5) = 112
        MusterTakt34(10, 5) = 172
        MusterTakt34(15, 5) = 82

        MusterTakt34(2, 6) = 96
        MusterTakt34(7, 6) = 190

        MusterTakt34(2, 7) = 71
        MusterTakt34(7, 7) = 127

        MusterTakt34(2, 8) = 152
        MusterTakt34(3, 9) = 107
        MusterTakt34(6, 9) = 156
        MusterTakt34(10, 9) = 119
        MusterTakt34(15, 9) = 120

        MusterTakt34(5, 10) = 190
        MusterTakt34(8, 10) = 93
        MusterTakt34(14, 10) = 112
        ' Column 14 of rows 10, 11 and 12 sits right of runs that end at 13. The three touch-ups
        ' form a vertical strip of 112, 80 and 65.
        MusterTakt34(14, 11) = 80
        MusterTakt34(14, 12) = 65
        MusterTakt34(15, 12) = 155
        MusterTakt34(15, 13) = 157
        MusterTakt34(4, 14) = 167
        MusterTakt34(5, 14) = 175

        MusterTakt34(16, 15) = 184
        MusterTakt34(2, 16) = 106
        MusterTakt34(7, 16) = 162
        MusterTakt34(16, 16) = 167

        MusterTakt34(2, 17) = 65
        MusterTakt34(7, 17) = 135
        MusterTakt34(2, 18) = 130

        MusterTakt34(5, 19) = 67
        MusterTakt34(15, 19) = 155

        MusterTakt34(7, 20) = 90
        MusterTakt34(8, 20) = 70
        MusterTakt34(14, 20) = 173

        MusterTakt34(13, 21) = 90
        MusterTakt34(13, 22) = 85

        MusterTakt34(5, 23) = 78
        MusterTakt34(13, 23) = 187

        MusterTakt34(12, 24) = 82
        MusterTakt34(4, 27) = 122

        MusterTakt34(9, 28) = 124

        MusterTakt34(8, 29) = 73
        MusterTakt34(10, 29) = 173

        MusterTakt34(3, 30) = 122
        MusterTakt34(9, 30) = 156
        MusterTakt34(7, 31) = 102
        MusterTakt34(6, 32) = 96

        MusterTakt34(8, 33) = 174
        MusterTakt34(1, 34) = 100
        MusterTakt34(4, 34) = 147
        MusterTakt34(8, 34) = 153
        MusterTakt34(8, 37) = 164
        MusterTakt34(8, 38) = 168
        MusterTakt34(8, 39) = 140

        ' Row 42 has no run in this table. These thirteen assignments set column 5 to 71, columns
        ' 6 to 16 to 72 and column 17 to 69, leaving columns 0 to 4 and 18 at GrauWertWeiss.
        MusterTakt34(5, 42) = 71
        MusterTakt34(6, 42) = 72
        MusterTakt34(7, 42) = 72
        MusterTakt34(8, 42) = 72
        MusterTakt34(9, 42) = 72
        MusterTakt34(10, 42) = 72
        MusterTakt34(11, 42) = 72
        MusterTakt34(12, 42) = 72
        MusterTakt34(13, 42) = 72
        MusterTakt34(14, 42) = 72
        MusterTakt34(15, 42) = 72
        MusterTakt34(16, 42) = 72
        MusterTakt34(17, 42) = 69


        'Takt 4/4
        '*******************************

        xTakt44Max = 19
        ' xTakt44Max 19 and yTakt44Max 43 give 20 by 44 cells. Runs and touch-ups here reach
        ' column 18 at most, so column 19 keeps GrauWertWeiss in every row.
        yTakt44Max = 43
        yOffsetFaktorTakt44 = 0.5
        ' Fresh zero-filled table; rows 0 and 43 stay empty.
        ReDim Kanten(yTakt44Max, 14)

        ' Row 1 spans 7 to 14, eight cells.
        Kanten(1, 1) = 7
        Kanten(1, 2) = 14

        Kanten(2, 1) = 6
        Kanten(2, 2) = 13

        Kanten(3, 1) = 6
        Kanten(3, 2) = 13

        Kanten(4, 1) = 6
        Kanten(4, 2) = 12

        Kanten(5, 1) = 6
        Kanten(5, 2) = 11

        Kanten(6, 1) = 6
        Kanten(6, 2) = 11

        Kanten(7, 1) = 5 'obere u. untere Kante 7
        Kanten(7, 2) = 10

        ' Row 8's second pair (13,13) is a single cell. Row 28 repeats the same pairs further
        ' down.
        Kanten(8, 1) = 5
        Kanten(8, 2) = 9
        Kanten(8, 3) = 13
        Kanten(8, 4) = 13

        Kanten(9, 1) = 5
        Kanten(9, 2) = 8
        Kanten(9, 3) = 12
        Kanten(9, 4) = 13

        Kanten(10, 1) = 4
        Kanten(10, 2) = 7
        Kanten(10, 3) = 11
        Kanten(10, 4) = 13

        Kanten(11, 1) = 4
        Kanten(11, 2) = 7
        Kanten(11, 3) = 10
        Kanten(11, 4) = 14

        Kanten(12, 1) = 3
        Kanten(12, 2) = 6
        Kanten(12, 3) = 9
        Kanten(12, 4) = 14

        Kanten(13, 1) = 3
        Kanten(13, 2) = 5
        Kanten(13, 3) = 10
        Kanten(13, 4) = 13

        Kanten(14, 1) = 2
        Kanten(14, 2) = 4
        Kanten(14, 3) = 10
        Kanten(14, 4) = 13

        ' Row 15 spans 2 to 18, reaching the last column any run uses here. Row 16 stops one
        ' earlier, at 17.
        Kanten(15, 1) = 2
        Kanten(15, 2) = 18

        Kanten(16, 1) = 2
        Kanten(16, 2) = 17

        Kanten(17, 1) = 10
        Kanten(17, 2) = 13

        Kanten(18, 1) = 10
        Kanten(18, 2) = 13

        Kanten(19, 1) = 10
        Kanten(19, 2) = 14

        Kanten(20, 1) = 6
        Kanten(20, 2) = 18

        Kanten(21, 1) = 5
        Kanten(21, 2) = 18

        ' Rows 22 to 40 repeat the pairs of rows 2 to 20 exactly, 20 rows lower. Only rows 21 and
        ' 41 differ, starting at 5 and 6. Editing one half leaves the two halves different unless
        ' the other half is edited too.
        Kanten(22, 1) = 6
        Kanten(22, 2) = 13

        Kanten(23, 1) = 6
        Kanten(23, 2) = 13

        Kanten(24, 1) = 6
        Kanten(24, 2) = 12

        Kanten(25, 1) = 6
        Kanten(25, 2) = 11

        Kanten(26, 1) = 6
        Kanten(26, 2) = 11

        Kanten(27, 1) = 5
        Kanten(27, 2) = 10

        Kanten(28, 1) = 5
        Kanten(28, 2) = 9
        Kanten(28, 3) = 13
        Kanten(28, 4) = 13

        Kanten(29, 1) = 5
        Kanten(29, 2) = 8
        Kanten(29, 3) = 12
        Kanten(29, 4) = 13

        Kanten(30, 1) = 4
        Kanten(30, 2) = 7
        Kanten(30, 3) = 11
        Kanten(30, 4) = 13

        Kanten(31, 1) = 4
        Kanten(31, 2) = 7
        Kanten(31, 3) = 10
        Kanten(31, 4) = 14

        Kanten(32, 1) = 3
        Kanten(32, 2) = 6
        Kanten(32, 3) = 9
        Kanten(32, 4) = 14

        Kanten(33, 1) = 3
        Kanten(33, 2) = 5
        Kanten(33, 3) = 10
        Kanten(33, 4) = 13

        Kanten(34, 1) = 2
        Kanten(34, 2) = 4
        Kanten(34, 3) = 10
        Kanten(34, 4) = 13

        Kanten(35, 1) = 2
        Kanten(35, 2) = 18

        Kanten(36, 1) = 2
        Kanten(36, 2) = 17

        Kanten(37, 1) = 10
        Kanten(37, 2) = 13

        Kanten(38, 1) = 10
        Kanten(38, 2) = 13

        Kanten(39, 1) = 10
        Kanten(39, 2) = 14

        Kanten(40, 1) = 6
        Kanten(40, 2) = 18

        Kanten(41, 1) = 6
        Kanten(41, 2) = 18


        ' Row 42's single pair (5,5) marks column 5. The touch-ups later shade columns 6 to 18 of
        ' that row.
        Kanten(42, 1) = 5
        Kanten(42, 2) = 5


        ' Bounds (19, 43), so 20 columns, one more than most sections here.
        ReDim MusterTakt44(xTakt44Max, yTakt44Max)

        'Musterfeld erst mal komplett weiß setzen
        For j = 0 To yTakt44Max
            ' 20 × 44 = 880 cells set to GrauWertWeiss.
            For i = 0 To xTakt44Max
                MusterTakt44(i, j) = GrauWertWeiss
            Next i
        Next j

        'Muster nach den Kantenbeschreibungen schwarz einfärben
        For k = 0 To yTakt44Max
            ' Each row restarts at slot offset 0; l is not reset anywhere else.
            l = 0
            Do
                ' Row 0 and row 43 have an empty slot 2 and are skipped on the first pass.
                If Kanten(k, l + 2) > 0 Then
                    For i = Kanten(k, l + 1) To Kanten(k, l + 2)
                        MusterTakt44(i, k) = 0
                    Next i
                End If
                ' Row 8, with (5,9) and (13,13), ends at l = 6 after reading the empty slot 6 on
                ' the third pass.
                l = l + 2
            Loop While Kanten(k, l) <> 0
        Next k

        'manuelle Nachbesserungen

        MusterTakt44(14, 2) = 163

        MusterTakt44(13, 4) = 149
        MusterTakt44(12, 5) = 84

        MusterTakt44(5, 6) = 143

        MusterTakt44(10, 8) = 181
        MusterTakt44(12, 8) = 140
        MusterTakt44(14, 8) = 79

        MusterTakt44(4, 9) = 176
        MusterTakt44(9, 9) = 134
        MusterTakt44(11, 9) = 120

        MusterTakt44(8, 10) = 107
        MusterTakt44(10, 10) = 102
        MusterTakt44(14, 10) = 73

        MusterTakt44(9, 13) = 103
        MusterTakt44(14, 13) = 72

        MusterTakt44(9, 14) = 93

        ' Column 1 of row 15 lies left of the run 2 to 18, and column 18 of row 16 lies right of
        ' the run 2 to 17.
        MusterTakt44(1, 15) = 176
        MusterTakt44(18, 16) = 67

        MusterTakt44(9, 17) = 101
        MusterTakt44(14, 17) = 68

        MusterTakt44(9, 18) = 102
        MusterTakt44(14, 18) = 69

        MusterTakt44(9, 19) = 86

        MusterTakt44(5, 20) = 148

        ' Column 5 of row 22 lies left of the run 6 to 13. Columns 14 to 18 form a band to its
        ' right with 116, 127, 124, 124 and 121.
        MusterTakt44(5, 22) = 124
        MusterTakt44(14, 22) = 116
        MusterTakt44(15, 22) = 127
        MusterTakt44(16, 22) = 124
        MusterTakt44(17, 22) = 124
        MusterTakt44(18, 22) = 121

        ' From here, the touch-ups for rows 24 to 39 repeat those for rows 4 to 19, 20 rows lower,
        ' and several values differ by one or two (149 above, 150 here).
        MusterTakt44(13, 24) = 150
        MusterTakt44(12, 25) = 84

        MusterTakt44(5, 26) = 143

        MusterTakt44(10, 28) = 182
        MusterTakt44(12, 28) = 139
        MusterTakt44(14, 28) = 79

        MusterTakt44(4, 29) = 176
        MusterTakt44(9, 29) = 135
        MusterTakt44(11, 29) = 120

        MusterTakt44(8, 30) = 102
        MusterTakt44(10, 30) = 101
        MusterTakt44(14, 30) = 71

        MusterTakt44(9, 33) = 106
        MusterTakt44(14, 33) = 73

        MusterTakt44(9, 34) = 93

        MusterTakt44(1, 35) = 176
        MusterTakt44(18, 36) = 68

        MusterTakt44(9, 37) = 101
        MusterTakt44(14, 37) = 68

        MusterTakt44(9, 38) = 102
        MusterTakt44(14, 38) = 69

        MusterTakt44(9, 39) = 86

        MusterTakt44(5, 40) = 144
        MusterTakt44(5, 41) = 81

        ' Columns 6 to 17 of row 42 get 72 and column 18 gets 68, right next to the single 0 at
        ' column 5.
        MusterTakt44(6, 42) = 72
        MusterTakt44(7, 42) = 72
        MusterTakt44(8, 42) = 72
        MusterTakt44(9, 42) = 72
        MusterTakt44(10, 42) = 72
        MusterTakt44(11, 42) = 72
        MusterTakt44(12, 42) = 72
        MusterTakt44(13, 42) = 72
        MusterTakt44(14, 42) = 72
        MusterTakt44(15, 42) = 72
        MusterTakt44(16, 42) = 72
        MusterTakt44(17, 42) = 72
        MusterTakt44(18, 42) = 68


        'Takt 6/4
        '*******************************

        xTakt64Max = 18
        ' yTakt64Max 42 is one below the first three sections, so rows run 0 to 42. With
        ' xTakt64Max 18, the grid is 19 by 43 cells.
        yTakt64Max = 42
        yOffsetFaktorTakt64 = 0.5
        ' Table bounds (42, 14). The last pair goes into row 41, so row 42 stays empty.
        ReDim Kanten(yTakt64Max, 14)

        ' Row 1 marks columns 8 to 11, four cells.
        Kanten(1, 1) = 8
        Kanten(1, 2) = 11

        Kanten(2, 1) = 8
        Kanten(2, 2) = 12

        Kanten(3, 1) = 6
        Kanten(3, 2) = 9
        Kanten(3, 3) = 12
        Kanten(3, 4) = 14

        Kanten(4, 1) = 5
        Kanten(4, 2) = 7
        Kanten(4, 3) = 13
        Kanten(4, 4) = 15

        Kanten(5, 1) = 4
        Kanten(5, 2) = 7
        Kanten(5, 3) = 12
        Kanten(5, 4) = 15

        Kanten(6, 1) = 4
        Kanten(6, 2) = 6
        Kanten(6, 3) = 12
        Kanten(6, 4) = 15

        Kanten(7, 1) = 3 'obere u. untere Kante 7
        Kanten(7, 2) = 6
        Kanten(7, 3) = 12
        Kanten(7, 4) = 15

        Kanten(8, 1) = 3
        Kanten(8, 2) = 6
        Kanten(8, 3) = 13
        Kanten(8, 4) = 14

        ' Row 9 has only the pair 3 to 6. The next pass reads empty slot 4 and stops.
        Kanten(9, 1) = 3
        Kanten(9, 2) = 6

        Kanten(10, 1) = 2
        Kanten(10, 2) = 6
        Kanten(10, 3) = 8
        Kanten(10, 4) = 13

        ' Row 11 is a single span from 2 to 15, fourteen cells.
        Kanten(11, 1) = 2
        Kanten(11, 2) = 15

        Kanten(12, 1) = 2 'untere u. obere Kante 92
        Kanten(12, 2) = 7
        Kanten(12, 3) = 12
        Kanten(12, 4) = 15

        ' Rows 12 through 19 all carry two pairs, with the second pair starting at 11 to 13.
        Kanten(13, 1) = 2
        Kanten(13, 2) = 7
        Kanten(13, 3) = 12
        Kanten(13, 4) = 16

        Kanten(14, 1) = 3
        Kanten(14, 2) = 6
        Kanten(14, 3) = 12
        Kanten(14, 4) = 16

        Kanten(15, 1) = 3
        Kanten(15, 2) = 6
        Kanten(15, 3) = 13
        Kanten(15, 4) = 16

        Kanten(16, 1) = 3
        Kanten(16, 2) = 6
        Kanten(16, 3) = 12
        Kanten(16, 4) = 16

        Kanten(17, 1) = 4
        Kanten(17, 2) = 7
        Kanten(17, 3) = 12
        Kanten(17, 4) = 15

        Kanten(18, 1) = 5
        Kanten(18, 2) = 7
        Kanten(18, 3) = 12
        Kanten(18, 4) = 14

        Kanten(19, 1) = 6
        Kanten(19, 2) = 8
        Kanten(19, 3) = 11
        Kanten(19, 4) = 13

        Kanten(20, 1) = 7
        Kanten(20, 2) = 12

        Kanten(21, 1) = 6
        Kanten(21, 2) = 13

        Kanten(22, 1) = 6
        Kanten(22, 2) = 12

        Kanten(23, 1) = 6
        Kanten(23, 2) = 12

        Kanten(24, 1) = 6
        Kanten(24, 2) = 11

        Kanten(25, 1) = 5
        Kanten(25, 2) = 10

        Kanten(26, 1) = 5
        Kanten(26, 2) = 10

        Kanten(27, 1) = 5
        Kanten(27, 2) = 9

        Kanten(28, 1) = 4
        Kanten(28, 2) = 8
        Kanten(28, 3) = 11
        Kanten(28, 4) = 13

        Kanten(29, 1) = 4
        Kanten(29, 2) = 7
        Kanten(29, 3) = 10
        Kanten(29, 4) = 13

        Kanten(30, 1) = 4
        Kanten(30, 2) = 6
        Kanten(30, 3) = 9
        Kanten(30, 4) = 13

        Kanten(31, 1) = 3
        Kanten(31, 2) = 6
        Kanten(31, 3) = 9
        Kanten(31, 4) = 13

        Kanten(32, 1) = 3
        Kanten(32, 2) = 5
        Kanten(32, 3) = 9
        Kanten(32, 4) = 13

        Kanten(33, 1) = 2
        Kanten(33, 2) = 4
        Kanten(33, 3) = 9
        Kanten(33, 4) = 13

        ' Row 34 has runs 1 to 3 and 9 to 13. The touch-ups later fill columns 4 to 8 and 14 to 17
        ' of this row.
        Kanten(34, 1) = 1
        Kanten(34, 2) = 3
        Kanten(34, 3) = 9
        Kanten(34, 4) = 13

        Kanten(35, 1) = 1
        Kanten(35, 2) = 17

        Kanten(36, 1) = 9
        Kanten(36, 2) = 13

        Kanten(37, 1) = 9
        Kanten(37, 2) = 13

        Kanten(38, 1) = 9
        Kanten(38, 2) = 13

        Kanten(39, 1) = 5
        Kanten(39, 2) = 17

        Kanten(40, 1) = 5
        Kanten(40, 2) = 17

        ' Row 41 is the last run. Row 42, the y maximum here, gets neither runs nor touch-ups.
        Kanten(41, 1) = 5
        Kanten(41, 2) = 17

        ' Bounds (18, 42).
        ReDim MusterTakt64(xTakt64Max, yTakt64Max)

        'Musterfeld erst mal komplett weiß setzen
        For j = 0 To yTakt64Max
            ' 19 × 43 = 817 cells.
            For i = 0 To xTakt64Max
                MusterTakt64(i, j) = GrauWertWeiss
            Next i
        Next j

        'Muster nach den Kantenbeschreibungen schwarz einfärben
        For k = 0 To yTakt64Max
            l = 0
            Do
                ' Row 10 here has two pairs, 2 to 6 and 8 to 13, which leave column 7 between them
                ' as background.
                If Kanten(k, l + 2) > 0 Then
                    For i = Kanten(k, l + 1) To Kanten(k, l + 2)
                        MusterTakt64(i, k) = 0
                    Next i
                End If
                ' Trace for row 3 (6 to 9, 12 to 14): draws at l = 0 and l = 2, then the pass at l
                ' = 4 finds slot 6 empty, and the loop exits with l = 6.
                l = l + 2
            Loop While Kanten(k, l) <> 0
        Next k


        'manuelle Nachbesserungen

        'Noten / Punkte hinzufügen

        MusterTakt64(7, 2) = 89
        MusterTakt64(13, 2) = 98

        ' Column 5 of row 3 lies left of the run 6 to 9. Columns 10 and 11 fill the two-cell gap
        ' before the next run, 12 to 14, with 120 and 117.
        MusterTakt64(5, 3) = 190
        MusterTakt64(10, 3) = 120
        MusterTakt64(11, 3) = 117

        MusterTakt64(8, 4) = 86
        MusterTakt64(12, 4) = 150

        MusterTakt64(16, 5) = 157
        MusterTakt64(3, 6) = 82
        MusterTakt64(7, 6) = 92
        MusterTakt64(11, 6) = 96
        MusterTakt64(16, 6) = 104
        MusterTakt64(7, 7) = 142
        MusterTakt64(11, 7) = 149
        MusterTakt64(16, 7) = 161

        MusterTakt64(2, 8) = 170
        MusterTakt64(7, 8) = 175
        MusterTakt64(12, 8) = 91
        MusterTakt64(15, 8) = 90

        MusterTakt64(2, 9) = 98
        MusterTakt64(7, 9) = 168

        MusterTakt64(7, 10) = 84
        MusterTakt64(14, 10) = 80

        MusterTakt64(8, 12) = 186
        MusterTakt64(11, 12) = 148
        MusterTakt64(16, 12) = 150

        MusterTakt64(2, 14) = 92
        MusterTakt64(7, 14) = 94

        MusterTakt64(2, 15) = 177
        MusterTakt64(7, 15) = 117
        MusterTakt64(12, 15) = 83

        MusterTakt64(7, 16) = 90

        MusterTakt64(3, 17) = 161
        MusterTakt64(16, 17) = 173
        MusterTakt64(4, 18) = 86
        MusterTakt64(8, 18) = 166
        MusterTakt64(11, 18) = 127
        MusterTakt64(15, 18) = 88

        MusterTakt64(5, 19) = 116
        MusterTakt64(9, 19) = 106
        MusterTakt64(10, 19) = 90
        MusterTakt64(14, 19) = 123

        MusterTakt64(6, 20) = 149
        MusterTakt64(13, 20) = 147

        MusterTakt64(13, 22) = 170

        MusterTakt64(12, 24) = 179

        MusterTakt64(11, 25) = 112

        MusterTakt64(4, 27) = 128
        MusterTakt64(12, 27) = 93
        MusterTakt64(13, 27) = 102

        MusterTakt64(3, 30) = 78
        MusterTakt64(2, 32) = 130
        ' Row 34's gap between its runs, columns 4 to 8, gets 76, 92, 85, 89 and 66, and columns
        ' 14 to 17 after the second run get 94, 86, 83 and 94. Only columns 0 and 18 of that row
        ' keep GrauWertWeiss.
        MusterTakt64(4, 34) = 76
        MusterTakt64(5, 34) = 92
        MusterTakt64(6, 34) = 85
        MusterTakt64(7, 34) = 89
        MusterTakt64(8, 34) = 66


        MusterTakt64(14, 34) = 94
        MusterTakt64(15, 34) = 86
        MusterTakt64(16, 34) = 83
        MusterTakt64(17, 34) = 94


        ' Row 36 has the run 9 to 13. Column 8 is its left neighbour, and column 2 lies further
        ' left.
        MusterTakt64(2, 36) = 190
        MusterTakt64(8, 36) = 150


        'Takt 3/8
        '*******************************

        xTakt38Max = 17
        ' yTakt38Max 41 and xTakt38Max 17 give 18 by 42 cells. Runs and touch-ups reach column 16
        ' at most.
        yTakt38Max = 41
        yOffsetFaktorTakt38 = 0.5
        ' Bounds (41, 14); the last pair goes into row 40, leaving row 41 empty.
        ReDim Kanten(yTakt38Max, 14)

        Kanten(1, 1) = 7
        Kanten(1, 2) = 10

        Kanten(2, 1) = 5
        Kanten(2, 2) = 12

        ' Row 3 has two runs, 3 to 5 and 9 to 13, with columns 6 to 8 between them.
        Kanten(3, 1) = 3
        Kanten(3, 2) = 5
        Kanten(3, 3) = 9
        Kanten(3, 4) = 13

        Kanten(4, 1) = 3
        Kanten(4, 2) = 5
        Kanten(4, 3) = 11
        Kanten(4, 4) = 14

        Kanten(5, 1) = 2
        Kanten(5, 2) = 6
        Kanten(5, 3) = 11
        Kanten(5, 4) = 15

        Kanten(6, 1) = 2
        Kanten(6, 2) = 6
        Kanten(6, 3) = 11
        Kanten(6, 4) = 15

        Kanten(7, 1) = 3
        Kanten(7, 2) = 6
        Kanten(7, 3) = 11
        Kanten(7, 4) = 14

        Kanten(8, 1) = 3
        Kanten(8, 2) = 5
        Kanten(8, 3) = 10
        Kanten(8, 4) = 14

        Kanten(9, 1) = 9
        Kanten(9, 2) = 13

        Kanten(10, 1) = 7
        Kanten(10, 2) = 13

        Kanten(11, 1) = 8
        Kanten(11, 2) = 13

        Kanten(12, 1) = 10
        Kanten(12, 2) = 14

        Kanten(13, 1) = 11
        Kanten(13, 2) = 15

        Kanten(14, 1) = 3
        Kanten(14, 2) = 5
        Kanten(14, 3) = 11
        Kanten(14, 4) = 15

        Kanten(15, 1) = 2
        Kanten(15, 2) = 6
        Kanten(15, 3) = 11
        Kanten(15, 4) = 15

        Kanten(16, 1) = 2
        Kanten(16, 2) = 6
        Kanten(16, 3) = 11
        Kanten(16, 4) = 15

        Kanten(17, 1) = 2
        Kanten(17, 2) = 6
        Kanten(17, 3) = 11
        Kanten(17, 4) = 14

        ' Row 18's first pair covers only columns 3 and 4.
        Kanten(18, 1) = 3
        Kanten(18, 2) = 4
        Kanten(18, 3) = 10
        Kanten(18, 4) = 14

        Kanten(19, 1) = 4
        Kanten(19, 2) = 5
        Kanten(19, 3) = 8
        Kanten(19, 4) = 13

        Kanten(20, 1) = 5
        Kanten(20, 2) = 11

        Kanten(21, 1) = 5
        Kanten(21, 2) = 11

        Kanten(22, 1) = 4
        Kanten(22, 2) = 13

        Kanten(23, 1) = 3
        Kanten(23, 2) = 5
        Kanten(23, 3) = 12
        Kanten(23, 4) = 14

        Kanten(24, 1) = 3
        Kanten(24, 2) = 5
        Kanten(24, 3) = 13
        Kanten(24, 4) = 15

        Kanten(25, 1) = 2
        Kanten(25, 2) = 5
        Kanten(25, 3) = 14
        Kanten(25, 4) = 15

        Kanten(26, 1) = 2
        Kanten(26, 2) = 6
        Kanten(26, 3) = 13
        Kanten(26, 4) = 15

        Kanten(27, 1) = 2
        Kanten(27, 2) = 7
        Kanten(27, 3) = 13
        Kanten(27, 4) = 15

        Kanten(28, 1) = 3
        Kanten(28, 2) = 9
        Kanten(28, 3) = 13
        Kanten(28, 4) = 14

        Kanten(29, 1) = 4
        Kanten(29, 2) = 13

        Kanten(30, 1) = 4
        Kanten(30, 2) = 13

        Kanten(31, 1) = 3
        Kanten(31, 2) = 5
        Kanten(31, 3) = 7
        Kanten(31, 4) = 14

        Kanten(32, 1) = 2
        Kanten(32, 2) = 4
        Kanten(32, 3) = 10
        Kanten(32, 4) = 15

        Kanten(33, 1) = 2
        Kanten(33, 2) = 3
        Kanten(33, 3) = 12
        Kanten(33, 4) = 15

        Kanten(34, 1) = 2
        Kanten(34, 2) = 3
        Kanten(34, 3) = 13
        Kanten(34, 4) = 16

        Kanten(35, 1) = 2
        Kanten(35, 2) = 3
        Kanten(35, 3) = 13
        Kanten(35, 4) = 16

        Kanten(36, 1) = 2
        Kanten(36, 2) = 4
        Kanten(36, 3) = 13
        Kanten(36, 4) = 15

        Kanten(37, 1) = 3
        Kanten(37, 2) = 5
        Kanten(37, 3) = 12
        Kanten(37, 4) = 15

        Kanten(38, 1) = 4
        Kanten(38, 2) = 7
        Kanten(38, 3) = 10
        Kanten(38, 4) = 14

        ' Rows 39 and 40 hold the last runs. Row 41 has none, and no touch-up here writes to it.
        Kanten(39, 1) = 5
        Kanten(39, 2) = 12

        Kanten(40, 1) = 7
        Kanten(40, 2) = 11

        ' Bounds (17, 41).
        ReDim MusterTakt38(xTakt38Max, yTakt38Max)

        'Musterfeld erst mal komplett weiß setzen
        For j = 0 To yTakt38Max
            ' 18 × 42 = 756 cells.
            For i = 0 To xTakt38Max
                MusterTakt38(i, j) = GrauWertWeiss
            Next i
        Next j

        'Muster nach den Kantenbeschreibungen schwarz einfärben
        For k = 0 To yTakt38Max
            l = 0
            Do
                ' Rows 20 and 21, both 5 to 11, draw once each and stop on empty slot 4 in the
                ' second pass.
                If Kanten(k, l + 2) > 0 Then
                    For i = Kanten(k, l + 1) To Kanten(k, l + 2)
                        MusterTakt38(i, k) = 0
                    Next i
                End If
                ' Row 0 is never assigned here either, so its first pass ends the loop with l = 2.
                l = l + 2
            Loop While Kanten(k, l) <> 0
        Next k


        'manuell nachbessern

        MusterTakt38(5, 1) = 173
        MusterTakt38(6, 1) = 77
        MusterTakt38(11, 1) = 108
        MusterTakt38(12, 1) = 190

        MusterTakt38(4, 2) = 90
        MusterTakt38(13, 2) = 146

        MusterTakt38(14, 3) = 77

        MusterTakt38(2, 4) = 118
        MusterTakt38(6, 4) = 180
        MusterTakt38(10, 4) = 85
        MusterTakt38(15, 4) = 178

        MusterTakt38(2, 7) = 70
        MusterTakt38(15, 7) = 73

        MusterTakt38(8, 9) = 83
        MusterTakt38(14, 9) = 181

        MusterTakt38(14, 11) = 107

        MusterTakt38(4, 13) = 157
        MusterTakt38(10, 13) = 133

        MusterTakt38(2, 14) = 184
        MusterTakt38(6, 14) = 104

        MusterTakt38(10, 17) = 181
        MusterTakt38(15, 17) = 68

        MusterTakt38(2, 18) = 188
        MusterTakt38(5, 18) = 116

        MusterTakt38(3, 19) = 145
        MusterTakt38(6, 19) = 65
        MusterTakt38(7, 19) = 90
        ' Column 12 of rows 20 and 21 gets 127 twice. Both rows have the run 5 to 11, so column 12
        ' is the cell just after each run.
        MusterTakt38(12, 20) = 127
        MusterTakt38(12, 21) = 127

        MusterTakt38(6, 23) = 87
        MusterTakt38(2, 24) = 107

        MusterTakt38(13, 25) = 75

        MusterTakt38(8, 27) = 172

        MusterTakt38(2, 28) = 151
        MusterTakt38(10, 28) = 128
        MusterTakt38(12, 28) = 80
        MusterTakt38(15, 28) = 137

        MusterTakt38(3, 29) = 95
        MusterTakt38(14, 29) = 116

        MusterTakt38(6, 31) = 72
        MusterTakt38(9, 32) = 85

        MusterTakt38(4, 33) = 103
        MusterTakt38(11, 33) = 77
        MusterTakt38(16, 33) = 85

        ' Column 1 of rows 34 and 35 lies left of runs that start at column 2.
        MusterTakt38(1, 34) = 165
        MusterTakt38(4, 34) = 167
        MusterTakt38(12, 34) = 112

        MusterTakt38(1, 35) = 175
        MusterTakt38(4, 35) = 144

        MusterTakt38(16, 36) = 147
        MusterTakt38(2, 37) = 102
        MusterTakt38(3, 38) = 65
        MusterTakt38(8, 38) = 92
        MusterTakt38(9, 38) = 100

        MusterTakt38(4, 39) = 164
        MusterTakt38(13, 39) = 99


        'Takt 6/8
        '*******************************

        xTakt68Max = 16
        ' yTakt68Max 43 and xTakt68Max 16 give 17 by 44 cells. Runs reach column 15 at most.
        yTakt68Max = 43
        yOffsetFaktorTakt68 = 0.5
        ' Fresh table; rows 0, 42 and 43 stay empty.
        ReDim Kanten(yTakt68Max, 14)

        Kanten(1, 1) = 8
        Kanten(1, 2) = 10

        Kanten(2, 1) = 8
        Kanten(2, 2) = 10

        Kanten(3, 1) = 6
        Kanten(3, 2) = 12

        Kanten(4, 1) = 4
        Kanten(4, 2) = 7
        Kanten(4, 3) = 11
        Kanten(4, 4) = 13

        Kanten(5, 1) = 3
        Kanten(5, 2) = 6
        Kanten(5, 3) = 11
        Kanten(5, 4) = 14

        Kanten(6, 1) = 3
        Kanten(6, 2) = 5
        Kanten(6, 3) = 11
        Kanten(6, 4) = 14

        Kanten(7, 1) = 2
        Kanten(7, 2) = 5
        Kanten(7, 3) = 10
        Kanten(7, 4) = 14

        Kanten(8, 1) = 2
        Kanten(8, 2) = 5
        Kanten(8, 3) = 11
        Kanten(8, 4) = 14

        ' Rows 9 to 15 start their first run at column 1, so column 0 keeps GrauWertWeiss in those
        ' rows.
        Kanten(9, 1) = 1
        Kanten(9, 2) = 5
        Kanten(9, 3) = 12
        Kanten(9, 4) = 13

        ' Row 10 has only 1 to 5, so columns 6 to 16 stay background.
        Kanten(10, 1) = 1
        Kanten(10, 2) = 5

        Kanten(11, 1) = 1
        Kanten(11, 2) = 5
        Kanten(11, 3) = 7
        Kanten(11, 4) = 12

        Kanten(12, 1) = 1
        Kanten(12, 2) = 7
        Kanten(12, 3) = 10
        Kanten(12, 4) = 13

        Kanten(13, 1) = 1
        Kanten(13, 2) = 6
        Kanten(13, 3) = 11
        Kanten(13, 4) = 14

        Kanten(14, 1) = 1
        Kanten(14, 2) = 5
        Kanten(14, 3) = 11
        Kanten(14, 4) = 15

        Kanten(15, 1) = 1
        Kanten(15, 2) = 5
        Kanten(15, 3) = 11
        Kanten(15, 4) = 15

        Kanten(16, 1) = 2
        Kanten(16, 2) = 5
        Kanten(16, 3) = 11
        Kanten(16, 4) = 15

        Kanten(17, 1) = 2
        Kanten(17, 2) = 5
        Kanten(17, 3) = 11
        Kanten(17, 4) = 14

        Kanten(18, 1) = 3
        Kanten(18, 2) = 5
        Kanten(18, 3) = 11
        Kanten(18, 4) = 14

        Kanten(19, 1) = 3
        Kanten(19, 2) = 6
        Kanten(19, 3) = 10
        Kanten(19, 4) = 13

        Kanten(20, 1) = 4
        Kanten(20, 2) = 7
        Kanten(20, 3) = 9
        Kanten(20, 4) = 12

        Kanten(21, 1) = 5
        Kanten(21, 2) = 11

        Kanten(22, 1) = 5
        Kanten(22, 2) = 11

        Kanten(23, 1) = 4
        Kanten(23, 2) = 12

        Kanten(24, 1) = 3
        Kanten(24, 2) = 5
        Kanten(24, 3) = 12
        Kanten(24, 4) = 13

        Kanten(25, 1) = 2
        Kanten(25, 2) = 4
        Kanten(25, 3) = 13
        Kanten(25, 4) = 14

        Kanten(26, 1) = 2
        Kanten(26, 2) = 4
        Kanten(26, 3) = 13
        Kanten(26, 4) = 14

        Kanten(27, 1) = 2
        Kanten(27, 2) = 5
        Kanten(27, 3) = 13
        Kanten(27, 4) = 14

        Kanten(28, 1) = 2
        Kanten(28, 2) = 6
        Kanten(28, 3) = 13
        Kanten(28, 4) = 14

        Kanten(29, 1) = 2
        Kanten(29, 2) = 8
        Kanten(29, 3) = 12
        Kanten(29, 4) = 14

        Kanten(30, 1) = 3
        Kanten(30, 2) = 13

        Kanten(31, 1) = 3
        Kanten(31, 2) = 13

        Kanten(32, 1) = 2
        Kanten(32, 2) = 4
        Kanten(32, 3) = 6
        Kanten(32, 4) = 14

        Kanten(33, 1) = 2
        Kanten(33, 2) = 3
        Kanten(33, 3) = 9
        Kanten(33, 4) = 14

        ' Row 35's first pair covers only columns 1 and 2.
        Kanten(34, 1) = 1
        Kanten(34, 2) = 3
        Kanten(34, 3) = 11
        Kanten(34, 4) = 15

        Kanten(35, 1) = 1
        Kanten(35, 2) = 2
        Kanten(35, 3) = 12
        Kanten(35, 4) = 15

        Kanten(36, 1) = 1
        Kanten(36, 2) = 3
        Kanten(36, 3) = 13
        Kanten(36, 4) = 15

        Kanten(37, 1) = 1
        Kanten(37, 2) = 3
        Kanten(37, 3) = 12
        Kanten(37, 4) = 15

        Kanten(38, 1) = 2
        Kanten(38, 2) = 4
        Kanten(38, 3) = 12
        Kanten(38, 4) = 14

        Kanten(39, 1) = 3
        Kanten(39, 2) = 6
        Kanten(39, 3) = 10
        Kanten(39, 4) = 13

        Kanten(40, 1) = 4
        Kanten(40, 2) = 12

        ' Row 41's 6 to 10 is the last run. Row 42 has none, and its touch-ups give columns 6 to
        ' 10, directly below that run, values of 69 to 71.
        Kanten(41, 1) = 6
        Kanten(41, 2) = 10

        ' Bounds (16, 43).
        ReDim MusterTakt68(xTakt68Max, yTakt68Max)

        'Musterfeld erst mal komplett weiß setzen
        For j = 0 To yTakt68Max
            ' 17 × 44 = 748 cells.
            For i = 0 To xTakt68Max
                MusterTakt68(i, j) = GrauWertWeiss
            Next i
        Next j

        'Muster nach den Kantenbeschreibungen schwarz einfärben
        For k = 0 To yTakt68Max
            l = 0
            Do
                ' For row 11 (1 to 5, 7 to 12), column 6 is the only background cell between the
                ' runs.
                If Kanten(k, l + 2) > 0 Then
                    For i = Kanten(k, l + 1) To Kanten(k, l + 2)
                        MusterTakt68(i, k) = 0
                    Next i
                End If
                ' Every row here has at most two pairs, so the loop ends by l = 6 at the latest.
                l = l + 2
            Loop While Kanten(k, l) <> 0
        Next k

        'manuell nachbessern

        MusterTakt68(6, 2) = 173
        MusterTakt68(11, 2) = 123
        MusterTakt68(5, 3) = 129
        MusterTakt68(8, 4) = 133
        MusterTakt68(10, 4) = 189

        MusterTakt68(2, 6) = 141
        MusterTakt68(6, 6) = 88
        MusterTakt68(10, 6) = 94
        MusterTakt68(15, 6) = 179
        MusterTakt68(6, 7) = 184
        MusterTakt68(15, 7) = 162

        MusterTakt68(1, 8) = 161
        MusterTakt68(10, 8) = 122
        MusterTakt68(14, 9) = 176

        MusterTakt68(8, 12) = 150
        MusterTakt68(9, 12) = 101
        MusterTakt68(10, 13) = 97
        MusterTakt68(15, 13) = 173

        ' Column 6 of rows 14 through 18 gets a vertical line of 101, 166, 188, 156 and 72. In
        ' each of these rows, the first run ends at column 5.
        MusterTakt68(6, 14) = 101

        MusterTakt68(6, 15) = 166

        MusterTakt68(1, 16) = 100
        MusterTakt68(6, 16) = 188
        MusterTakt68(6, 17) = 156
        MusterTakt68(15, 17) = 104

        MusterTakt68(2, 18) = 87
        MusterTakt68(6, 18) = 72

        MusterTakt68(14, 19) = 154

        MusterTakt68(8, 20) = 103
        MusterTakt68(12, 21) = 94

        MusterTakt68(4, 22) = 82
        MusterTakt68(12, 22) = 95
        MusterTakt68(13, 22) = 133

        MusterTakt68(3, 23) = 118
        MusterTakt68(13, 23) = 133

        MusterTakt68(2, 24) = 84
        MusterTakt68(11, 24) = 87
        MusterTakt68(14, 24) = 101

        MusterTakt68(5, 25) = 186
        MusterTakt68(12, 25) = 71

        MusterTakt68(1, 26) = 105
        MusterTakt68(5, 26) = 160
        MusterTakt68(12, 26) = 176
        MusterTakt68(15, 26) = 125

        MusterTakt68(1, 27) = 87
        MusterTakt68(12, 27) = 155

        MusterTakt68(15, 27) = 113

        MusterTakt68(1, 28) = 130
        MusterTakt68(7, 28) = 123
        MusterTakt68(12, 28) = 69
        MusterTakt68(15, 28) = 181

        MusterTakt68(9, 29) = 92
        MusterTakt68(11, 29) = 164

        MusterTakt68(2, 30) = 170

        MusterTakt68(2, 31) = 140

        MusterTakt68(1, 33) = 137
        MusterTakt68(4, 33) = 151
        MusterTakt68(8, 33) = 127
        MusterTakt68(15, 33) = 103

        MusterTakt68(10, 34) = 138

        MusterTakt68(3, 35) = 73

        MusterTakt68(12, 36) = 78

        MusterTakt68(1, 38) = 186
        MusterTakt68(5, 38) = 180
        MusterTakt68(11, 38) = 110

        MusterTakt68(2, 39) = 145
        MusterTakt68(7, 39) = 80
        MusterTakt68(8, 39) = 102
        MusterTakt68(9, 39) = 77
        MusterTakt68(14, 39) = 164

        MusterTakt68(4, 41) = 161
        MusterTakt68(5, 41) = 100
        MusterTakt68(11, 41) = 108
        MusterTakt68(12, 41) = 161


        ' Row 42: columns 6 and 10 get 69 and columns 7 to 9 get 71. Every other cell of the row
        ' stays background.
        MusterTakt68(6, 42) = 69
        MusterTakt68(7, 42) = 71
        MusterTakt68(8, 42) = 71
        MusterTakt68(9, 42) = 71
        MusterTakt68(10, 42) = 69


        'Takt 9/8
        '*******************************

        xTakt98Max = 17
        ' yTakt98Max 43 and xTakt98Max 17 give 18 by 44 cells. Runs and touch-ups reach column 16
        ' at most.
        yTakt98Max = 43
        yOffsetFaktorTakt98 = 0.5
        ' Fresh table; rows 0, 42 and 43 get no pairs.
        ReDim Kanten(yTakt98Max, 14)

        Kanten(1, 1) = 7
        Kanten(1, 2) = 10

        Kanten(2, 1) = 7
        Kanten(2, 2) = 9

        Kanten(3, 1) = 5
        Kanten(3, 2) = 11

        Kanten(4, 1) = 4
        Kanten(4, 2) = 6
        Kanten(4, 3) = 10
        Kanten(4, 4) = 13

        Kanten(5, 1) = 3
        Kanten(5, 2) = 6
        Kanten(5, 3) = 11
        Kanten(5, 4) = 13

        Kanten(6, 1) = 2
        Kanten(6, 2) = 5
        Kanten(6, 3) = 11
        Kanten(6, 4) = 14

        Kanten(7, 1) = 2
        Kanten(7, 2) = 5
        Kanten(7, 3) = 11
        Kanten(7, 4) = 15

        Kanten(8, 1) = 2
        Kanten(8, 2) = 5
        Kanten(8, 3) = 11
        Kanten(8, 4) = 15

        Kanten(9, 1) = 2
        Kanten(9, 2) = 5
        Kanten(9, 3) = 11
        Kanten(9, 4) = 15

        Kanten(10, 1) = 2
        Kanten(10, 2) = 6
        Kanten(10, 3) = 11
        Kanten(10, 4) = 15

        Kanten(11, 1) = 3
        Kanten(11, 2) = 7
        Kanten(11, 3) = 10
        Kanten(11, 4) = 15

        ' Row 12 is a single span from 4 to 15.
        Kanten(12, 1) = 4
        Kanten(12, 2) = 15

        Kanten(13, 1) = 5
        Kanten(13, 2) = 9
        Kanten(13, 3) = 11
        Kanten(13, 4) = 15


        ' Row 14 has only the pair 12 to 15, so columns 0 to 11 of that row stay background.
        Kanten(14, 1) = 12
        Kanten(14, 2) = 15

        Kanten(15, 1) = 3
        Kanten(15, 2) = 5
        Kanten(15, 3) = 12
        Kanten(15, 4) = 15

        Kanten(16, 1) = 2
        Kanten(16, 2) = 6
        Kanten(16, 3) = 11
        Kanten(16, 4) = 14

        Kanten(17, 1) = 2
        Kanten(17, 2) = 6
        Kanten(17, 3) = 11
        Kanten(17, 4) = 14


        Kanten(18, 1) = 2
        Kanten(18, 2) = 6
        Kanten(18, 3) = 11
        Kanten(18, 4) = 13

        Kanten(19, 1) = 3
        Kanten(19, 2) = 5
        Kanten(19, 3) = 10
        Kanten(19, 4) = 13

        Kanten(20, 1) = 4
        Kanten(20, 2) = 11

        Kanten(21, 1) = 5
        Kanten(21, 2) = 11

        Kanten(22, 1) = 5
        Kanten(22, 2) = 12

        Kanten(23, 1) = 4
        Kanten(23, 2) = 13

        Kanten(24, 1) = 3
        Kanten(24, 2) = 5
        Kanten(24, 3) = 12
        Kanten(24, 4) = 14


        Kanten(25, 1) = 3
        Kanten(25, 2) = 5
        Kanten(25, 3) = 13
        Kanten(25, 4) = 15

        Kanten(26, 1) = 2
        Kanten(26, 2) = 5
        Kanten(26, 3) = 14
        Kanten(26, 4) = 15

        Kanten(27, 1) = 2
        Kanten(27, 2) = 6
        Kanten(27, 3) = 14
        Kanten(27, 4) = 15

        Kanten(28, 1) = 2
        Kanten(28, 2) = 7
        Kanten(28, 3) = 13
        Kanten(28, 4) = 15

        Kanten(29, 1) = 3
        Kanten(29, 2) = 9
        Kanten(29, 3) = 13
        Kanten(29, 4) = 14

        Kanten(30, 1) = 4
        Kanten(30, 2) = 13

        Kanten(31, 1) = 4
        Kanten(31, 2) = 13

        Kanten(32, 1) = 3
        Kanten(32, 2) = 5
        Kanten(32, 3) = 7
        Kanten(32, 4) = 14

        Kanten(33, 1) = 2
        Kanten(33, 2) = 4
        Kanten(33, 3) = 10
        Kanten(33, 4) = 15

        Kanten(34, 1) = 2
        Kanten(34, 2) = 3
        Kanten(34, 3) = 12
        Kanten(34, 4) = 15

        Kanten(35, 1) = 2
        Kanten(35, 2) = 3
        Kanten(35, 3) = 13
        Kanten(35, 4) = 16

        Kanten(36, 1) = 2
        Kanten(36, 2) = 3
        Kanten(36, 3) = 13
        Kanten(36, 4) = 16

        Kanten(37, 1) = 2
        Kanten(37, 2) = 4
        Kanten(37, 3) = 13
        Kanten(37, 4) = 15

        Kanten(38, 1) = 3
        Kanten(38, 2) = 5
        Kanten(38, 3) = 12
        Kanten(38, 4) = 15

        Kanten(39, 1) = 4
        Kanten(39, 2) = 7
        Kanten(39, 3) = 10
        Kanten(39, 4) = 14

        Kanten(40, 1) = 5
        Kanten(40, 2) = 12

        ' Row 41's 7 to 11 is the last run. Rows 42 and 43 have none, and the touch-ups reach row
        ' 42 at columns 7 to 10.
        Kanten(41, 1) = 7
        Kanten(41, 2) = 11

        ' Bounds (17, 43).
        ReDim MusterTakt98(xTakt98Max, yTakt98Max)

        'Musterfeld erst mal komplett weiß setzen
        For j = 0 To yTakt98Max
            ' 18 × 44 = 792 cells.
            For i = 0 To xTakt98Max
                MusterTakt98(i, j) = GrauWertWeiss
            Next i
        Next j

        'Muster nach den Kantenbeschreibungen schwarz einfärben
        For k = 0 To yTakt98Max
            l = 0
            Do
                ' Row 13 (5 to 9, 11 to 15) leaves column 10 between its runs, which the touch-ups
                ' later set to 176.
                If Kanten(k, l + 2) > 0 Then
                    For i = Kanten(k, l + 1) To Kanten(k, l + 2)
                        MusterTakt98(i, k) = 0
                    Next i
                End If
                ' Trace for row 13: l = 0 draws 5 to 9, l = 2 draws 11 to 15, and l = 4 reads the
                ' empty slot 6 and ends the loop.
                l = l + 2
            Loop While Kanten(k, l) <> 0
        Next k


        'manuell nachbessern
        MusterTakt98(6, 2) = 132
        MusterTakt98(10, 2) = 87
        MusterTakt98(11, 2) = 187

        MusterTakt98(12, 3) = 164

        MusterTakt98(3, 4) = 143
        MusterTakt98(7, 4) = 83
        MusterTakt98(9, 4) = 188


        MusterTakt98(2, 5) = 179
        MusterTakt98(10, 5) = 138
        MusterTakt98(14, 5) = 77


        MusterTakt98(6, 6) = 124
        MusterTakt98(15, 6) = 179

        MusterTakt98(6, 7) = 176

        MusterTakt98(6, 8) = 185
        MusterTakt98(6, 9) = 148
        MusterTakt98(16, 9) = 159

        MusterTakt98(10, 10) = 183
        MusterTakt98(16, 10) = 129


        MusterTakt98(8, 11) = 71
        MusterTakt98(9, 11) = 75
        ' Column 16 of rows 9 to 13 gets 159, 129, 127, 127 and 127, right of runs that end at
        ' column 15.
        MusterTakt98(16, 11) = 127
        MusterTakt98(16, 12) = 127
        MusterTakt98(10, 13) = 176
        MusterTakt98(16, 13) = 127

        MusterTakt98(11, 14) = 68


        MusterTakt98(2, 15) = 180
        MusterTakt98(6, 15) = 103


        MusterTakt98(15, 16) = 72

        MusterTakt98(10, 18) = 148
        MusterTakt98(14, 18) = 106

        MusterTakt98(3, 20) = 188
        MusterTakt98(12, 20) = 98
        MusterTakt98(12, 21) = 114

        MusterTakt98(4, 22) = 141

        MusterTakt98(6, 24) = 73
        MusterTakt98(15, 24) = 184

        MusterTakt98(2, 25) = 124

        MusterTakt98(13, 26) = 92
        MusterTakt98(13, 27) = 73

        MusterTakt98(8, 28) = 165

        MusterTakt98(10, 29) = 123
        MusterTakt98(12, 29) = 94
        MusterTakt98(15, 29) = 121

        MusterTakt98(14, 30) = 103

        MusterTakt98(3, 31) = 139

        MusterTakt98(2, 32) = 72
        MusterTakt98(6, 32) = 72

        MusterTakt98(9, 33) = 92

        MusterTakt98(4, 34) = 85
        MusterTakt98(11, 34) = 87
        MusterTakt98(16, 34) = 71

        MusterTakt98(1, 35) = 183
        MusterTakt98(4, 35) = 151
        MusterTakt98(12, 35) = 128

        MusterTakt98(4, 36) = 127
        MusterTakt98(16, 37) = 130
        MusterTakt98(2, 38) = 116

        MusterTakt98(3, 39) = 76
        MusterTakt98(8, 39) = 90
        MusterTakt98(9, 39) = 100


        MusterTakt98(4, 40) = 174
        MusterTakt98(13, 40) = 91

        MusterTakt98(4, 41) = 150
        MusterTakt98(5, 41) = 156
        MusterTakt98(6, 41) = 75
        MusterTakt98(12, 41) = 131
        MusterTakt98(13, 41) = 157


        ' Row 42 gets 70 at column 7 and 71 at columns 8 to 10. The rest of the row and all of row
        ' 43 stay background.
        MusterTakt98(7, 42) = 70
        MusterTakt98(8, 42) = 71
        MusterTakt98(9, 42) = 71
        MusterTakt98(10, 42) = 71

        'Takt C
        '*******************************

        xTaktCMax = 21
        ' yTaktCMax 23 and xTaktCMax 21 give 22 by 24 cells, the widest and shortest grid in this
        ' method. Runs reach column 19.
        yTaktCMax = 23
        yOffsetFaktorTaktC = 0.5
        ' Bounds (23, 14); rows 22 and 23 get no pairs.
        ReDim Kanten(yTaktCMax, 14)

        ' Row 1 marks columns 10 to 12.
        Kanten(1, 1) = 10
        Kanten(1, 2) = 12

        Kanten(2, 1) = 6
        Kanten(2, 2) = 16

        Kanten(3, 1) = 5
        Kanten(3, 2) = 8
        Kanten(3, 3) = 14
        Kanten(3, 4) = 17

        Kanten(4, 1) = 4
        Kanten(4, 2) = 7
        Kanten(4, 3) = 15
        Kanten(4, 4) = 18

        Kanten(5, 1) = 4
        Kanten(5, 2) = 6
        Kanten(5, 3) = 14
        Kanten(5, 4) = 18

        Kanten(6, 1) = 3
        Kanten(6, 2) = 6
        Kanten(6, 3) = 14
        Kanten(6, 4) = 19

        Kanten(7, 1) = 3 'obere u. untere Kante 7
        Kanten(7, 2) = 6
        Kanten(7, 3) = 13
        Kanten(7, 4) = 19

        Kanten(8, 1) = 2
        Kanten(8, 2) = 6
        Kanten(8, 3) = 13
        Kanten(8, 4) = 19

        Kanten(9, 1) = 2
        Kanten(9, 2) = 6
        Kanten(9, 3) = 14
        Kanten(9, 4) = 19


        Kanten(10, 1) = 2
        Kanten(10, 2) = 6
        Kanten(10, 3) = 14
        Kanten(10, 4) = 18


        Kanten(11, 1) = 2
        Kanten(11, 2) = 6
        Kanten(11, 3) = 15
        Kanten(11, 4) = 17

        ' Rows 12 to 15 have the single pair 2 to 6, so columns 7 to 21 of those rows stay
        ' background apart from touch-ups.
        Kanten(12, 1) = 2
        Kanten(12, 2) = 6

        Kanten(13, 1) = 2
        Kanten(13, 2) = 6

        Kanten(14, 1) = 2
        Kanten(14, 2) = 6

        Kanten(15, 1) = 2
        Kanten(15, 2) = 6

        ' Rows 16 to 20 end with single-cell pairs: (18,18) three times, then (17,17) and (16,16).
        Kanten(16, 1) = 2
        Kanten(16, 2) = 6
        Kanten(16, 3) = 18
        Kanten(16, 4) = 18

        Kanten(17, 1) = 3
        Kanten(17, 2) = 6
        Kanten(17, 3) = 18
        Kanten(17, 4) = 18


        Kanten(18, 1) = 3
        Kanten(18, 2) = 7
        Kanten(18, 3) = 18
        Kanten(18, 4) = 18

        Kanten(19, 1) = 4
        Kanten(19, 2) = 7
        Kanten(19, 3) = 17
        Kanten(19, 4) = 17

        Kanten(20, 1) = 5
        Kanten(20, 2) = 8
        Kanten(20, 3) = 16
        Kanten(20, 4) = 16


        ' Row 21 is the last run. The touch-ups fill row 22 at columns 8 to 13, and row 23 stays
        ' fully background.
        Kanten(21, 1) = 6
        Kanten(21, 2) = 16

        ' Bounds (21, 23).
        ReDim MusterTaktC(xTaktCMax, yTaktCMax)

        'Musterfeld erst mal komplett weiß setzen
        For j = 0 To yTaktCMax
            ' 22 × 24 = 528 cells.
            For i = 0 To xTaktCMax
                MusterTaktC(i, j) = GrauWertWeiss
            Next i
        Next j

        'Muster nach den Kantenbeschreibungen schwarz einfärben
        For k = 0 To yTaktCMax
            l = 0
            Do
                ' Row 12 has one pair, so the second pass finds slot 4 empty and skips drawing.
                If Kanten(k, l + 2) > 0 Then
                    For i = Kanten(k, l + 1) To Kanten(k, l + 2)
                        MusterTaktC(i, k) = 0
                    Next i
                End If
                ' With two pairs at most per row here, l never goes past 6.
                l = l + 2
            Loop While Kanten(k, l) <> 0
        Next k


        'manuell nachbessern

        MusterTaktC(8, 1) = 70
        MusterTaktC(9, 1) = 67
        MusterTaktC(13, 1) = 67
        MusterTaktC(14, 1) = 70

        MusterTaktC(9, 3) = 156
        MusterTaktC(13, 3) = 181


        MusterTaktC(3, 5) = 69
        MusterTaktC(7, 5) = 105
        MusterTaktC(19, 5) = 70

        MusterTaktC(13, 6) = 81
        MusterTaktC(2, 7) = 83
        MusterTaktC(20, 7) = 184
        MusterTaktC(13, 9) = 101
        MusterTaktC(1, 12) = 89
        MusterTaktC(18, 15) = 166
        MusterTaktC(19, 15) = 154
        MusterTaktC(19, 16) = 104
        MusterTaktC(2, 17) = 153
        MusterTaktC(7, 17) = 175
        MusterTaktC(19, 17) = 180

        MusterTaktC(17, 18) = 145

        MusterTaktC(8, 19) = 172
        MusterTaktC(16, 19) = 179
        MusterTaktC(18, 19) = 159

        MusterTaktC(9, 20) = 96
        MusterTaktC(15, 20) = 73
        MusterTaktC(17, 20) = 143

        MusterTaktC(17, 21) = 126

        ' Row 22 has no run. Columns 8 to 13 get values from 93 to 98, and the other sixteen cells
        ' stay background.
        MusterTaktC(8, 22) = 98
        MusterTaktC(9, 22) = 98
        MusterTaktC(10, 22) = 98
        MusterTaktC(11, 22) = 95
        MusterTaktC(12, 22) = 93
        MusterTaktC(13, 22) = 96


        'Takt CI (wahrscheinlich c/¢ ?)
        '*******************************

        xTaktCIMax = 20
        ' yTaktCIMax 25 and xTaktCIMax 20 give 21 by 26 cells. Runs reach column 19 in rows 8 and
        ' 9.
        yTaktCIMax = 25
        yOffsetFaktorTaktCI = 0.5
        ' Bounds (25, 14); rows 0 and 25 get no pairs.
        ReDim Kanten(yTaktCIMax, 14)

        ' Row 1's pair (10,10) marks one cell, like rows 23 and 24 further down.
        Kanten(1, 1) = 10
        Kanten(1, 2) = 10

        Kanten(2, 1) = 9
        Kanten(2, 2) = 11

        Kanten(3, 1) = 6
        Kanten(3, 2) = 15

        ' Rows 4 to 12 and 17 to 21 use three pairs, slots 1 to 6. The middle pair (10,10) appears
        ' in every row from 4 to 21. Row 4: l = 0 draws 5 to 8, l = 2 draws 10, l = 4 draws 14 to
        ' 16, l = 6 finds slot 8 empty, and l = 8 exits.
        Kanten(4, 1) = 5
        Kanten(4, 2) = 8
        Kanten(4, 3) = 10
        Kanten(4, 4) = 10
        Kanten(4, 5) = 14
        Kanten(4, 6) = 16

        Kanten(5, 1) = 4
        Kanten(5, 2) = 7
        Kanten(5, 3) = 10
        Kanten(5, 4) = 10
        Kanten(5, 5) = 15
        Kanten(5, 6) = 17

        Kanten(6, 1) = 3
        Kanten(6, 2) = 6
        Kanten(6, 3) = 10
        Kanten(6, 4) = 10
        Kanten(6, 5) = 14
        Kanten(6, 6) = 18

        Kanten(7, 1) = 3
        Kanten(7, 2) = 6
        Kanten(7, 3) = 10
        Kanten(7, 4) = 10
        Kanten(7, 5) = 13
        Kanten(7, 6) = 18

        Kanten(8, 1) = 2
        Kanten(8, 2) = 6
        Kanten(8, 3) = 10
        Kanten(8, 4) = 10
        Kanten(8, 5) = 13
        Kanten(8, 6) = 19

        Kanten(9, 1) = 2
        Kanten(9, 2) = 6
        Kanten(9, 3) = 10
        Kanten(9, 4) = 10
        Kanten(9, 5) = 13
        Kanten(9, 6) = 19

        Kanten(10, 1) = 2
        Kanten(10, 2) = 6
        Kanten(10, 3) = 10
        Kanten(10, 4) = 10
        Kanten(10, 5) = 13
        Kanten(10, 6) = 18

        Kanten(11, 1) = 2
        Kanten(11, 2) = 6
        Kanten(11, 3) = 10
        Kanten(11, 4) = 10
        Kanten(11, 5) = 14
        Kanten(11, 6) = 18

        Kanten(12, 1) = 1
        Kanten(12, 2) = 6
        Kanten(12, 3) = 10
        Kanten(12, 4) = 10
        Kanten(12, 5) = 15
        Kanten(12, 6) = 17

        ' Rows 13 to 16 carry only the first two pairs, so nothing is drawn right of column 10.
        Kanten(13, 1) = 1
        Kanten(13, 2) = 6
        Kanten(13, 3) = 10
        Kanten(13, 4) = 10

        Kanten(14, 1) = 2
        Kanten(14, 2) = 6
        Kanten(14, 3) = 10
        Kanten(14, 4) = 10

        Kanten(15, 1) = 2
        Kanten(15, 2) = 6
        Kanten(15, 3) = 10
        Kanten(15, 4) = 10

        Kanten(16, 1) = 2
        Kanten(16, 2) = 6
        Kanten(16, 3) = 10
        Kanten(16, 4) = 10

        Kanten(17, 1) = 2
        Kanten(17, 2) = 6
        Kanten(17, 3) = 10
        Kanten(17, 4) = 10
        Kanten(17, 5) = 18
        Kanten(17, 6) = 18

        Kanten(18, 1) = 2
        Kanten(18, 2) = 6
        Kanten(18, 3) = 10
        Kanten(18, 4) = 10
        Kanten(18, 5) = 18
        Kanten(18, 6) = 18

        Kanten(19, 1) = 3
        Kanten(19, 2) = 6
        Kanten(19, 3) = 10
        Kanten(19, 4) = 10
        Kanten(19, 5) = 17
        Kanten(19, 6) = 17

        Kanten(20, 1) = 4
        Kanten(20, 2) = 7
        Kanten(20, 3) = 10
        Kanten(20, 4) = 10
        Kanten(20, 5) = 17
        Kanten(20, 6) = 17

        Kanten(21, 1) = 5
        Kanten(21, 2) = 8
        Kanten(21, 3) = 10
        Kanten(21, 4) = 10
        Kanten(21, 5) = 15
        Kanten(21, 6) = 16

        Kanten(22, 1) = 6
        Kanten(22, 2) = 15

        ' Rows 23 and 24 each mark column 10 only. Row 25 stays empty.
        Kanten(23, 1) = 10
        Kanten(23, 2) = 10

        Kanten(24, 1) = 10
        Kanten(24, 2) = 10

        ' Bounds (20, 25).
        ReDim MusterTaktCI(xTaktCIMax, yTaktCIMax)

        'Musterfeld erst mal komplett weiß setzen
        For j = 0 To yTaktCIMax
            ' 21 × 26 = 546 cells.
            For i = 0 To xTaktCIMax
                MusterTaktCI(i, j) = GrauWertWeiss
            Next i
        Next j

        'Muster nach den Kantenbeschreibungen schwarz einfärben
        For k = 0 To yTaktCIMax
            l = 0
            Do
                ' For rows with three pairs, this test succeeds three times before the empty slot
                ' 8 is reached.
                If Kanten(k, l + 2) > 0 Then
                    For i = Kanten(k, l + 1) To Kanten(k, l + 2)
                        MusterTaktCI(i, k) = 0
                    Next i
                End If
                ' The loop's last read in a three-pair row is slot 8, still well inside the bound
                ' of 14.
                l = l + 2
            Loop While Kanten(k, l) <> 0
        Next k


        'manuell nachbessern

        MusterTaktCI(7, 2) = 70
        MusterTaktCI(8, 2) = 74
        MusterTaktCI(12, 2) = 75
        MusterTaktCI(13, 2) = 70
        MusterTaktCI(14, 2) = 70

        MusterTaktCI(5, 3) = 138
        MusterTaktCI(16, 3) = 104

        MusterTaktCI(9, 4) = 105
        MusterTaktCI(11, 4) = 86
        MusterTaktCI(13, 4) = 84
        MusterTaktCI(17, 4) = 127

        MusterTaktCI(14, 5) = 71
        MusterTaktCI(18, 5) = 98

        MusterTaktCI(13, 6) = 176

        MusterTaktCI(2, 7) = 109
        MusterTaktCI(19, 7) = 71

        ' Column 1 of rows 10, 11 and 14 to 16 gets a value; those rows' runs start at column 2.
        MusterTaktCI(1, 10) = 133
        MusterTaktCI(19, 10) = 87

        MusterTaktCI(1, 11) = 101

        MusterTaktCI(1, 14) = 100

        MusterTaktCI(1, 15) = 119

        MusterTaktCI(1, 16) = 165
        MusterTaktCI(18, 16) = 108

        MusterTaktCI(17, 18) = 189

        MusterTaktCI(2, 19) = 190
        MusterTaktCI(18, 19) = 91

        MusterTaktCI(3, 20) = 120
        MusterTaktCI(16, 20) = 84

        MusterTaktCI(4, 21) = 162
        MusterTaktCI(9, 21) = 92
        MusterTaktCI(14, 21) = 158

        MusterTaktCI(5, 22) = 93

        ' Row 23 marks only column 10. Columns 7 and 8 and 11 to 14 around it get values from 97
        ' to 127.
        MusterTaktCI(7, 23) = 98
        MusterTaktCI(8, 23) = 103
        MusterTaktCI(11, 23) = 127
        MusterTaktCI(12, 23) = 101
        MusterTaktCI(13, 23) = 97
        MusterTaktCI(14, 23) = 98


        'Takt 2/2
        '*******************************
        '-> genauso wie 5/4 (in 4/4) aufgebaut, nur größer (da etwas kleiner dargestellt in Noten...)

        xTakt22Max = 15
        ' yTakt22Max 42 and xTakt22Max 15 give 16 by 43 cells, the narrowest grid in this method.
        ' Runs and touch-ups reach column 14.
        yTakt22Max = 42
        yOffsetFaktorTakt22 = 0.5
        ' Fresh table; rows 0 and 42 stay empty.
        ReDim Kanten(yTakt22Max, 14)

        ' Rows 1 and 2 both mark columns 4 to 11, eight cells each.
        Kanten(1, 1) = 4
        Kanten(1, 2) = 11

        Kanten(2, 1) = 4
        Kanten(2, 2) = 11

        Kanten(3, 1) = 3
        Kanten(3, 2) = 4
        Kanten(3, 3) = 9
        Kanten(3, 4) = 12

        Kanten(4, 1) = 2
        Kanten(4, 2) = 4
        Kanten(4, 3) = 10
        Kanten(4, 4) = 13

        Kanten(5, 1) = 1
        Kanten(5, 2) = 5
        Kanten(5, 3) = 10
        Kanten(5, 4) = 13

        Kanten(6, 1) = 1
        Kanten(6, 2) = 5
        Kanten(6, 3) = 10
        Kanten(6, 4) = 14

        Kanten(7, 1) = 1
        Kanten(7, 2) = 6
        Kanten(7, 3) = 10
        Kanten(7, 4) = 13

        Kanten(8, 1) = 1
        Kanten(8, 2) = 5
        Kanten(8, 3) = 9
        Kanten(8, 4) = 13

        Kanten(9, 1) = 2
        Kanten(9, 2) = 4
        Kanten(9, 3) = 9
        Kanten(9, 4) = 13

        Kanten(10, 1) = 8
        Kanten(10, 2) = 12

        Kanten(11, 1) = 6
        Kanten(11, 2) = 11

        Kanten(12, 1) = 5
        Kanten(12, 2) = 8

        ' Row 13's second pair (14,14) is a single cell, as is (13,13) in row 15.
        Kanten(13, 1) = 4
        Kanten(13, 2) = 5
        Kanten(13, 3) = 14
        Kanten(13, 4) = 14

        Kanten(14, 1) = 3
        Kanten(14, 2) = 4
        Kanten(14, 3) = 13
        Kanten(14, 4) = 14

        Kanten(15, 1) = 2
        Kanten(15, 2) = 5
        Kanten(15, 3) = 13
        Kanten(15, 4) = 13

        Kanten(16, 1) = 1
        Kanten(16, 2) = 7
        Kanten(16, 3) = 12
        Kanten(16, 4) = 13

        Kanten(17, 1) = 1
        Kanten(17, 2) = 2
        Kanten(17, 3) = 5
        Kanten(17, 4) = 13

        Kanten(18, 1) = 1
        Kanten(18, 2) = 2
        Kanten(18, 3) = 6
        Kanten(18, 4) = 12

        Kanten(19, 1) = 1
        Kanten(19, 2) = 2
        Kanten(19, 3) = 7
        Kanten(19, 4) = 12

        Kanten(20, 1) = 1
        Kanten(20, 2) = 2
        Kanten(20, 3) = 8
        Kanten(20, 4) = 11

        Kanten(21, 1) = 1
        Kanten(21, 2) = 2
        Kanten(21, 3) = 7
        Kanten(21, 4) = 12

        Kanten(22, 1) = 3
        Kanten(22, 2) = 5
        Kanten(22, 3) = 8
        Kanten(22, 4) = 12

        Kanten(23, 1) = 2
        Kanten(23, 2) = 4
        Kanten(23, 3) = 9
        Kanten(23, 4) = 13

        Kanten(24, 1) = 2
        Kanten(24, 2) = 4
        Kanten(24, 3) = 10
        Kanten(24, 4) = 13

        Kanten(25, 1) = 1
        Kanten(25, 2) = 5
        Kanten(25, 3) = 10
        Kanten(25, 4) = 13

        Kanten(26, 1) = 1
        Kanten(26, 2) = 6
        Kanten(26, 3) = 10
        Kanten(26, 4) = 14

        Kanten(27, 1) = 1
        Kanten(27, 2) = 5
        Kanten(27, 3) = 10
        Kanten(27, 4) = 13

        Kanten(28, 1) = 2
        Kanten(28, 2) = 5
        Kanten(28, 3) = 9
        Kanten(28, 4) = 13

        Kanten(29, 1) = 8
        Kanten(29, 2) = 12

        Kanten(30, 1) = 7
        Kanten(30, 2) = 12

        Kanten(31, 1) = 5
        Kanten(31, 2) = 11

        Kanten(32, 1) = 5
        Kanten(32, 2) = 7
        Kanten(32, 3) = 14
        Kanten(32, 4) = 14

        Kanten(33, 1) = 4
        Kanten(33, 2) = 5
        Kanten(33, 3) = 13
        Kanten(33, 4) = 14

        ' Row 34's first pair (3,3) is a single cell.
        Kanten(34, 1) = 3
        Kanten(34, 2) = 3
        Kanten(34, 3) = 13
        Kanten(34, 4) = 14

        Kanten(35, 1) = 2
        Kanten(35, 2) = 6
        Kanten(35, 3) = 12
        Kanten(35, 4) = 13

        ' Row 36 uses three pairs, 1 to 3, 5 to 9 and 11 to 13. It is the only row in this section
        ' that fills slots 5 and 6.
        Kanten(36, 1) = 1
        Kanten(36, 2) = 3
        Kanten(36, 3) = 5
        Kanten(36, 4) = 9
        Kanten(36, 5) = 11
        Kanten(36, 6) = 13

        Kanten(37, 1) = 1
        Kanten(37, 2) = 2
        Kanten(37, 3) = 6
        Kanten(37, 4) = 13

        Kanten(38, 1) = 1
        Kanten(38, 2) = 2
        Kanten(38, 3) = 6
        Kanten(38, 4) = 12

        Kanten(39, 1) = 1
        Kanten(39, 2) = 2
        Kanten(39, 3) = 7
        Kanten(39, 4) = 11

        Kanten(40, 1) = 1
        Kanten(40, 2) = 2
        Kanten(40, 3) = 8
        Kanten(40, 4) = 10

        ' Row 41 is the last run. Row 42 gets neither runs nor touch-ups.
        Kanten(41, 1) = 1
        Kanten(41, 2) = 2
        Kanten(41, 3) = 9
        Kanten(41, 4) = 10

        ' Bounds (15, 42).
        ReDim MusterTakt22(xTakt22Max, yTakt22Max)

        'Musterfeld erst mal komplett weiß setzen
        For j = 0 To yTakt22Max
            ' 16 × 43 = 688 cells.
            For i = 0 To xTakt22Max
                MusterTakt22(i, j) = GrauWertWeiss
            Next i
        Next j

        'Muster nach den Kantenbeschreibungen schwarz einfärben
        For k = 0 To yTakt22Max
            l = 0
            Do
                ' Row 36 draws three times. Columns 4 and 10 between its runs stay background
                ' until the touch-ups set them to 70 and 68.
                If Kanten(k, l + 2) > 0 Then
                    For i = Kanten(k, l + 1) To Kanten(k, l + 2)
                        MusterTakt22(i, k) = 0
                    Next i
                End If
                ' Row 36's loop ends at l = 8 after reading the empty slot 8.
                l = l + 2
            Loop While Kanten(k, l) <> 0
        Next k

        'manuell nachbessern

        MusterTakt22(2, 3) = 92
        MusterTakt22(8, 3) = 145
        MusterTakt22(13, 3) = 122

        MusterTakt22(1, 4) = 140
        MusterTakt22(9, 4) = 87

        MusterTakt22(9, 5) = 151
        MusterTakt22(14, 5) = 96

        MusterTakt22(6, 6) = 76
        MusterTakt22(9, 6) = 164
        MusterTakt22(9, 7) = 133
        MusterTakt22(14, 7) = 70
        MusterTakt22(6, 8) = 165
        MusterTakt22(14, 8) = 147

        MusterTakt22(5, 9) = 139
        MusterTakt22(8, 9) = 158
        MusterTakt22(7, 10) = 149
        MusterTakt22(13, 10) = 159

        MusterTakt22(9, 12) = 159

        MusterTakt22(6, 13) = 85
        MusterTakt22(13, 13) = 103

        MusterTakt22(2, 14) = 185

        MusterTakt22(6, 15) = 85
        MusterTakt22(12, 15) = 122
        MusterTakt22(14, 15) = 109

        MusterTakt22(9, 16) = 179
        MusterTakt22(11, 16) = 111
        MusterTakt22(13, 18) = 138

        MusterTakt22(6, 19) = 170
        MusterTakt22(7, 20) = 91
        MusterTakt22(12, 20) = 188

        MusterTakt22(6, 22) = 92
        MusterTakt22(7, 22) = 77

        MusterTakt22(1, 24) = 65
        MusterTakt22(5, 24) = 79
        MusterTakt22(9, 24) = 127
        MusterTakt22(14, 24) = 152

        MusterTakt22(6, 25) = 149
        MusterTakt22(9, 25) = 160
        MusterTakt22(14, 25) = 69

        MusterTakt22(9, 26) = 157

        MusterTakt22(6, 27) = 85
        MusterTakt22(9, 27) = 94
        MusterTakt22(14, 27) = 94

        MusterTakt22(1, 28) = 107

        ' Row 29's only run is 8 to 12. Columns 2, 3 and 4 get 188, 89 and 112, and no 0 cell in
        ' that row touches them.
        MusterTakt22(2, 29) = 188
        MusterTakt22(3, 29) = 89
        MusterTakt22(4, 29) = 112
        MusterTakt22(13, 29) = 95

        MusterTakt22(6, 30) = 187

        MusterTakt22(4, 32) = 167
        MusterTakt22(8, 32) = 183

        MusterTakt22(3, 33) = 68

        MusterTakt22(2, 34) = 76
        MusterTakt22(4, 34) = 75

        MusterTakt22(1, 35) = 147
        MusterTakt22(7, 35) = 105
        MusterTakt22(14, 35) = 154

        MusterTakt22(4, 36) = 70
        MusterTakt22(10, 36) = 68

        MusterTakt22(5, 37) = 145

        MusterTakt22(12, 39) = 163

        MusterTakt22(7, 40) = 163
        MusterTakt22(11, 40) = 135
        MusterTakt22(12, 40) = 183


        'Takt 3/2 (oder 6/2)
        '*******************************
        'kopiert vom Vorgänger (mit Änderungen)

        xTakt32Max = 16
        ' yTakt32Max 42 and xTakt32Max 16 give 17 by 43 cells. Runs reach column 15 in rows 32 and
        ' 33.
        yTakt32Max = 42
        yOffsetFaktorTakt32 = 0.5
        ' Fresh table; rows 0 and 42 stay empty.
        ReDim Kanten(yTakt32Max, 14)

        ' Row 1 marks columns 5 to 10.
        Kanten(1, 1) = 5
        Kanten(1, 2) = 10

        Kanten(2, 1) = 5
        Kanten(2, 2) = 11

        Kanten(3, 1) = 3
        Kanten(3, 2) = 5
        Kanten(3, 3) = 8
        Kanten(3, 4) = 13

        Kanten(4, 1) = 2
        Kanten(4, 2) = 4
        Kanten(4, 3) = 10
        Kanten(4, 4) = 14

        Kanten(5, 1) = 2
        Kanten(5, 2) = 5
        Kanten(5, 3) = 11
        Kanten(5, 4) = 14

        Kanten(6, 1) = 2
        Kanten(6, 2) = 6
        Kanten(6, 3) = 11
        Kanten(6, 4) = 14

        Kanten(7, 1) = 2
        Kanten(7, 2) = 6
        Kanten(7, 3) = 11
        Kanten(7, 4) = 14

        Kanten(8, 1) = 3
        Kanten(8, 2) = 5
        Kanten(8, 3) = 10
        Kanten(8, 4) = 14

        Kanten(9, 1) = 9
        Kanten(9, 2) = 13

        Kanten(10, 1) = 5
        Kanten(10, 2) = 12

        Kanten(11, 1) = 4
        Kanten(11, 2) = 13

        Kanten(12, 1) = 10
        Kanten(12, 2) = 13


        Kanten(13, 1) = 10
        Kanten(13, 2) = 14

        Kanten(14, 1) = 3
        Kanten(14, 2) = 5
        Kanten(14, 3) = 11
        Kanten(14, 4) = 14

        Kanten(15, 1) = 2
        Kanten(15, 2) = 6
        Kanten(15, 3) = 11
        Kanten(15, 4) = 14

        Kanten(16, 1) = 2
        Kanten(16, 2) = 6
        Kanten(16, 3) = 11
        Kanten(16, 4) = 14

        Kanten(17, 1) = 2
        Kanten(17, 2) = 5
        Kanten(17, 3) = 10
        Kanten(17, 4) = 14

        Kanten(18, 1) = 2
        Kanten(18, 2) = 4
        Kanten(18, 3) = 10
        Kanten(18, 4) = 13

        Kanten(19, 1) = 3
        Kanten(19, 2) = 4
        Kanten(19, 3) = 8
        Kanten(19, 4) = 12

        Kanten(20, 1) = 4
        Kanten(20, 2) = 11

        Kanten(21, 1) = 4
        Kanten(21, 2) = 12

        Kanten(22, 1) = 4
        Kanten(22, 2) = 6
        Kanten(22, 3) = 9
        Kanten(22, 4) = 12

        Kanten(23, 1) = 3
        Kanten(23, 2) = 4
        Kanten(23, 3) = 10
        Kanten(23, 4) = 14

        Kanten(24, 1) = 2
        Kanten(24, 2) = 5
        Kanten(24, 3) = 11
        Kanten(24, 4) = 14

        Kanten(25, 1) = 2
        Kanten(25, 2) = 6
        Kanten(25, 3) = 11
        Kanten(25, 4) = 14

        Kanten(26, 1) = 2
        Kanten(26, 2) = 6
        Kanten(26, 3) = 11
        Kanten(26, 4) = 14

        Kanten(27, 1) = 2
        Kanten(27, 2) = 6
        Kanten(27, 3) = 10
        Kanten(27, 4) = 14

        Kanten(28, 1) = 3
        Kanten(28, 2) = 6
        Kanten(28, 3) = 10
        Kanten(28, 4) = 14

        Kanten(29, 1) = 9
        Kanten(29, 2) = 13

        Kanten(30, 1) = 8
        Kanten(30, 2) = 12

        Kanten(31, 1) = 7
        Kanten(31, 2) = 11

        ' Row 32's second pair (15,15) is a single cell, as is (14,14) in row 34.
        Kanten(32, 1) = 6
        Kanten(32, 2) = 7
        Kanten(32, 3) = 15
        Kanten(32, 4) = 15

        Kanten(33, 1) = 4
        Kanten(33, 2) = 5
        Kanten(33, 3) = 14
        Kanten(33, 4) = 15

        Kanten(34, 1) = 3
        Kanten(34, 2) = 4
        Kanten(34, 3) = 14
        Kanten(34, 4) = 14

        Kanten(35, 1) = 3
        Kanten(35, 2) = 7
        Kanten(35, 3) = 13
        Kanten(35, 4) = 14

        ' Row 36 has a long first run, 2 to 10, then 12 to 14, which leaves column 11 as the only
        ' gap; the touch-ups set it to 66.
        Kanten(36, 1) = 2
        Kanten(36, 2) = 10
        Kanten(36, 3) = 12
        Kanten(36, 4) = 14

        Kanten(37, 1) = 2
        Kanten(37, 2) = 3
        Kanten(37, 3) = 7
        Kanten(37, 4) = 13

        Kanten(38, 1) = 2
        Kanten(38, 2) = 3
        Kanten(38, 3) = 7
        Kanten(38, 4) = 13

        Kanten(39, 1) = 2
        Kanten(39, 2) = 3
        Kanten(39, 3) = 8
        Kanten(39, 4) = 12

        Kanten(40, 1) = 2
        Kanten(40, 2) = 3
        Kanten(40, 3) = 9
        Kanten(40, 4) = 11

        ' Rows 40 and 41 carry identical pairs, 2 to 3 and 9 to 11. Row 42 gets nothing.
        Kanten(41, 1) = 2
        Kanten(41, 2) = 3
        Kanten(41, 3) = 9
        Kanten(41, 4) = 11

        ' Bounds (16, 42).
        ReDim MusterTakt32(xTakt32Max, yTakt32Max)

        'Musterfeld erst mal komplett weiß setzen
        For j = 0 To yTakt32Max
            ' 17 × 43 = 731 cells.
            For i = 0 To xTakt32Max
                MusterTakt32(i, j) = GrauWertWeiss
            Next i
        Next j

        'Muster nach den Kantenbeschreibungen schwarz einfärben
        For k = 0 To yTakt32Max
            l = 0
            Do
                ' Row 19 (3 to 4, 8 to 12) leaves columns 5 to 7 between its runs, which the
                ' touch-ups set to 66, 109 and 103.
                If Kanten(k, l + 2) > 0 Then
                    For i = Kanten(k, l + 1) To Kanten(k, l + 2)
                        MusterTakt32(i, k) = 0
                    Next i
                End If
                ' No row in this section has more than two pairs, so l ends at 6 for every row
                ' that has a run.
                l = l + 2
            Loop While Kanten(k, l) <> 0
        Next k


        'manuell nachbessern

        MusterTakt32(4, 2) = 132
        MusterTakt32(12, 2) = 160

        MusterTakt32(6, 3) = 140
        MusterTakt32(7, 3) = 147

        MusterTakt32(5, 4) = 126

        MusterTakt32(6, 5) = 125
        MusterTakt32(10, 5) = 66

        MusterTakt32(1, 6) = 185
        MusterTakt32(10, 6) = 130
        MusterTakt32(15, 6) = 179

        MusterTakt32(10, 7) = 96

        MusterTakt32(2, 8) = 146

        MusterTakt32(6, 9) = 179
        MusterTakt32(7, 9) = 155
        MusterTakt32(8, 9) = 107

        MusterTakt32(4, 10) = 73

        MusterTakt32(9, 12) = 89

        MusterTakt32(4, 13) = 183

        MusterTakt32(2, 14) = 111
        MusterTakt32(10, 14) = 91
        MusterTakt32(15, 14) = 116
        MusterTakt32(10, 15) = 125
        MusterTakt32(15, 15) = 87
        MusterTakt32(1, 16) = 184
        MusterTakt32(10, 16) = 122
        MusterTakt32(15, 16) = 112

        MusterTakt32(6, 17) = 135

        MusterTakt32(5, 18) = 152
        MusterTakt32(9, 18) = 175
        MusterTakt32(14, 18) = 68
        MusterTakt32(5, 19) = 66
        MusterTakt32(6, 19) = 109
        MusterTakt32(7, 19) = 103
        MusterTakt32(13, 19) = 81

        MusterTakt32(7, 22) = 96
        MusterTakt32(8, 22) = 68
        MusterTakt32(13, 22) = 84
        MusterTakt32(5, 23) = 88

        MusterTakt32(6, 24) = 110
        MusterTakt32(10, 24) = 85
        MusterTakt32(15, 24) = 190

        MusterTakt32(7, 25) = 186
        MusterTakt32(10, 25) = 121
        MusterTakt32(15, 25) = 107

        MusterTakt32(1, 26) = 180
        MusterTakt32(7, 26) = 94
        MusterTakt32(10, 26) = 118
        MusterTakt32(15, 26) = 95

        MusterTakt32(7, 27) = 125
        MusterTakt32(15, 27) = 133

        MusterTakt32(2, 28) = 70
        MusterTakt32(3, 29) = 170
        MusterTakt32(4, 29) = 87
        MusterTakt32(5, 29) = 124
        MusterTakt32(14, 29) = 134
        MusterTakt32(5, 32) = 135
        MusterTakt32(8, 32) = 74
        MusterTakt32(14, 32) = 171
        MusterTakt32(6, 33) = 75
        MusterTakt32(5, 34) = 103
        MusterTakt32(15, 34) = 100

        MusterTakt32(2, 35) = 106
        MusterTakt32(8, 35) = 124
        MusterTakt32(11, 36) = 66
        MusterTakt32(1, 37) = 155
        MusterTakt32(6, 37) = 104
        MusterTakt32(14, 37) = 95
        MusterTakt32(1, 38) = 106
        MusterTakt32(1, 39) = 141

        ' Column 12 of row 40 follows the run 9 to 11. This is the last write; the method ends
        ' with all eleven templates built and nothing returned.
        MusterTakt32(12, 40) = 150

    End Sub

End Module
