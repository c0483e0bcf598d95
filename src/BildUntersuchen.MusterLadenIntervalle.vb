' Builds seven grayscale template bitmaps in module arrays, each described as a table of black
' column spans per row. Each of seven blocks in MusterLaden3 follows the same steps in a fixed
' order. It stores its x and y maxima and an offset factor, resets the shared scratch table zeilen
' and fills in its spans. It then allocates its pattern, paints every cell GrauWertWeiss, sets the
' listed spans to 0, and finally overwrites single pixels with grey values from 66 to 190. Because
' every array is re-allocated with ReDim, calling the method again rebuilds all seven patterns
' from scratch.
Option Strict Off
Option Explicit On

Imports System.Drawing.Drawing2D
Partial Module BildUntersuchen
	
	''' <summary>
	''' Has no parameters and returns nothing; its whole effect is on module fields: the seven
	''' Muster arrays plus, for each, its x and y maxima and its yOffsetFaktor field.
	''' </summary>
	Public Sub MusterLaden3()
        ' Span entries below are written as xmin plus an offset from -16 to +8, giving columns 1
        ' to 25. Each block keeps its offsets inside its own array width; for example, TerzVoll
        ' spans end at xmin-4 = 13 with xTerzVollMax 14.
        Const xmin As Integer = 17
		
        ' The maxima are inclusive upper bounds: ReDim (27, 17) gives 28 columns 0..27 and 18 rows
        ' 0..17. They must be set before both ReDims of this block, which read them.
        xSekundeVollMax = 27
        ySekundeVollMax = 17
        ' Nothing in this method reads the factor. The TerzVoll block sets 0.55; every other block
        ' sets 0.5.
        yOffsetFaktorSekundeVoll = 0.5

        Dim x As Integer
        Dim y, xTemp As Integer
        ' Scratch span table reused by every block: zeilen(y, 2k-1) and zeilen(y, 2k) are the
        ' first and last column, both inclusive, of the k-th black span in row y. Index 0 of the
        ' second dimension is never written, and a zero end marks where a row's spans stop.
        Dim zeilen(,) As Integer

        ' ReDim without Preserve yields a table of zeros, so a row left unset draws nothing; here
        ' that is rows 0 and 17. The second dimension 0..14 holds the pairs plus the zero the fill
        ' loop reads after the last one.
        ReDim zeilen(ySekundeVollMax, 14)

        ' Row 1 is one span, columns 20..22 once xmin 17 is added.
        zeilen(1, 1) = xmin + 3
        zeilen(1, 2) = xmin + 5

        zeilen(2, 1) = xmin + 1
        zeilen(2, 2) = xmin + 7

        zeilen(3, 1) = xmin
        zeilen(3, 2) = xmin + 8

        zeilen(4, 1) = -1 + xmin
        zeilen(4, 2) = xmin + 8

        zeilen(5, 1) = -2 + xmin
        zeilen(5, 2) = xmin + 8

        ' Two spans in one row: columns 8..10 and 14..25, with columns 11..13 left white between
        ' them.
        zeilen(6, 1) = -9 + xmin
        zeilen(6, 2) = xmin - 7
        zeilen(6, 3) = xmin - 3
        zeilen(6, 4) = xmin + 8

        zeilen(7, 1) = -10 + xmin
        zeilen(7, 2) = xmin - 5
        zeilen(7, 3) = xmin - 3
        zeilen(7, 4) = xmin + 8

        zeilen(8, 1) = -12 + xmin
        zeilen(8, 2) = xmin + 7

        zeilen(9, 1) = -13 + xmin
        zeilen(9, 2) = xmin + 6

        zeilen(10, 1) = -14 + xmin
        zeilen(10, 2) = xmin + 4

        ' Row 11 spans 2..13 and 15..19, so column 14 stays white until the grey pass below.
        zeilen(11, 1) = -15 + xmin
        zeilen(11, 2) = -4 + xmin
        zeilen(11, 3) = -2 + xmin
        zeilen(11, 4) = 2 + xmin

        zeilen(12, 1) = -15 + xmin
        zeilen(12, 2) = -4 + xmin

        zeilen(13, 1) = -15 + xmin
        zeilen(13, 2) = -5 + xmin

        zeilen(14, 1) = -15 + xmin
        zeilen(14, 2) = xmin - 6

        zeilen(15, 1) = -14 + xmin
        zeilen(15, 2) = xmin - 7

        zeilen(16, 1) = -13 + xmin
        zeilen(16, 2) = xmin - 10

        ' Allocated only after the maxima are final. ReDim discards any earlier pattern, so the
        ' white fill that follows must reach every cell before spans are drawn.
        ReDim MusterSekundeVoll(xSekundeVollMax, ySekundeVollMax)

        ' Every cell starts white; afterwards only span cells (0) and the listed grey pixels
        ' differ from GrauWertWeiss.
        For y = 0 To ySekundeVollMax
            For x = 0 To xSekundeVollMax
				MusterSekundeVoll(x, y) = GrauWertWeiss
			Next 
		Next 
		
        ' For each row, xTemp steps through the table two entries at a time. The loop test reads
        ' the end of the pair just handled, so one extra pass finds a zero end, skips it and
        ' stops. Trace for row 6: pair (8,10) is drawn, xTemp becomes 2 and zeilen(6,2)=10
        ' continues. Pair (14,25) is drawn, xTemp becomes 4 and the loop continues. zeilen(6,6)=0
        ' is skipped, xTemp becomes 6 and the zero there ends the row. A row with no entries stops
        ' after one pass.
        For y = 0 To ySekundeVollMax
            xTemp = 0
            Do 
                ' The > 0 test is what lets the empty pair end a row, so a span may not end at
                ' column 0. A row may hold at most six pairs, because the pass after a seventh
                ' would read index 16, beyond the 14 given to ReDim.
                If zeilen(y, xTemp + 2) > 0 Then
                    ' Both ends are inclusive, so a pair with equal start and end colours exactly
                    ' one pixel.
                    For x = zeilen(y, xTemp + 1) To zeilen(y, xTemp + 2)
                        MusterSekundeVoll(x, y) = 0
                    Next
                End If
                xTemp = xTemp + 2
            Loop While zeilen(y, xTemp) <> 0
        Next y

        ' Grey pixels use the fixed column 18 + offset rather than xmin + offset. With xmin 17
        ' each one lies on the white pixel just beside a span edge, the anti-aliased rim of the
        ' shape: (-4 + 18, 11) fills the one-pixel gap between the two spans of row 11, and
        ' (2 + 18, 11) lies just right of the second span.
        ' Worked: (-17 + 18, 11) is column 1 and (8 + 18, 4) is column 26, both inside 0..27.
        MusterSekundeVoll(1 + 18, 1) = 127
        ' Row 1's span is 20..22; this grey at 23 and the one at 19 just above frame it on both
        ' sides.
        MusterSekundeVoll(5 + 18, 1) = 127
        MusterSekundeVoll(-1 + 18, 2) = 156
        MusterSekundeVoll(7 + 18, 2) = 124
        MusterSekundeVoll(-2 + 18, 3) = 115
        MusterSekundeVoll(-3 + 18, 4) = 88
        MusterSekundeVoll(8 + 18, 4) = 139
        MusterSekundeVoll(8 + 18, 5) = 125
        MusterSekundeVoll(-11 + 18, 6) = 127
        MusterSekundeVoll(-7 + 18, 6) = 157
        MusterSekundeVoll(-12 + 18, 7) = 67
        MusterSekundeVoll(-14 + 18, 8) = 134
        MusterSekundeVoll(-15 + 18, 9) = 94
        MusterSekundeVoll(-16 + 18, 10) = 169
        MusterSekundeVoll(4 + 18, 10) = 67
        MusterSekundeVoll(-17 + 18, 11) = 127
        MusterSekundeVoll(-4 + 18, 11) = 127
        MusterSekundeVoll(2 + 18, 11) = 127
        MusterSekundeVoll(-17 + 18, 12) = 144
        MusterSekundeVoll(-17 + 18, 13) = 174
        MusterSekundeVoll(-6 + 18, 14) = 168
        MusterSekundeVoll(-16 + 18, 15) = 83
        MusterSekundeVoll(-15 + 18, 16) = 139
        MusterSekundeVoll(-10 + 18, 16) = 75
        MusterSekundeVoll(-9 + 18, 16) = 188
        ' The second block repeats the same steps with its own fields. Its table differs from the
        ' first block's only in rows 1, 2, 5, 6, 7 and 11.
        xSekundeVollHoMax = 27
        ySekundeVollHoMax = 17
        yOffsetFaktorSekundeVollHo = 0.5

        ' A freshly zeroed table, so no entry written for the first pattern carries over into this
        ' one.
        ReDim zeilen(ySekundeVollHoMax, 14)

        zeilen(1, 1) = xmin + 2
        zeilen(1, 2) = xmin + 6

        ' Row 2 is a one-pixel span at column 14 followed by the span 18..24.
        zeilen(2, 1) = -3 + xmin
        zeilen(2, 2) = -3 + xmin
        zeilen(2, 3) = xmin + 1
        zeilen(2, 4) = xmin + 7

        zeilen(3, 1) = xmin
        zeilen(3, 2) = xmin + 8

        zeilen(4, 1) = -1 + xmin
        zeilen(4, 2) = xmin + 8

        zeilen(5, 1) = -3 + xmin
        zeilen(5, 2) = xmin + 8

        zeilen(6, 1) = -3 + xmin
        zeilen(6, 2) = xmin + 8

        zeilen(7, 1) = -10 + xmin
        zeilen(7, 2) = xmin + 8

        zeilen(8, 1) = -12 + xmin
        zeilen(8, 2) = xmin + 7

        zeilen(9, 1) = -13 + xmin
        zeilen(9, 2) = xmin + 6

        zeilen(10, 1) = -14 + xmin
        zeilen(10, 2) = xmin + 4

        zeilen(11, 1) = -15 + xmin
        zeilen(11, 2) = xmin + 4

        zeilen(12, 1) = -15 + xmin
        zeilen(12, 2) = -4 + xmin

        zeilen(13, 1) = -15 + xmin
        zeilen(13, 2) = -5 + xmin

        zeilen(14, 1) = -15 + xmin
        zeilen(14, 2) = -6 + xmin

        zeilen(15, 1) = -14 + xmin
        zeilen(15, 2) = -7 + xmin

        zeilen(16, 1) = -13 + xmin
        zeilen(16, 2) = -10 + xmin

        ReDim MusterSekundeVollHo(xSekundeVollHoMax, ySekundeVollHoMax)

        For y = 0 To ySekundeVollHoMax
            For x = 0 To xSekundeVollHoMax
				MusterSekundeVollHo(x, y) = GrauWertWeiss
			Next 
		Next 
		
        ' Same span walk as in the first block, now writing into MusterSekundeVollHo, whose cells
        ' are all white at this point.
        For y = 0 To ySekundeVollHoMax
            xTemp = 0
            Do 
                If zeilen(y, xTemp + 2) > 0 Then
                    For x = zeilen(y, xTemp + 1) To zeilen(y, xTemp + 2)
                        MusterSekundeVollHo(x, y) = 0
                    Next
                End If
                xTemp = xTemp + 2
            Loop While zeilen(y, xTemp) <> 0
        Next y

        ' As above, these follow the fill. (7 + 18, 2) lies just right of the end of the span
        ' xmin+1..xmin+7.
        MusterSekundeVollHo(-5 + 18, 1) = 127
        ' Column 13 (-5 + 18) is grey in each of rows 1 to 6, a one-pixel stroke to the left of
        ' column 14. Column 14 is black in rows 2, 5 and 6 and grey in rows 1, 3 and 4.
        MusterSekundeVollHo(-4 + 18, 1) = 127
        MusterSekundeVollHo(-5 + 18, 2) = 93
        MusterSekundeVollHo(-1 + 18, 2) = 156
        MusterSekundeVollHo(7 + 18, 2) = 124
        MusterSekundeVollHo(-5 + 18, 3) = 125
        MusterSekundeVollHo(-4 + 18, 3) = 78
        MusterSekundeVollHo(-2 + 18, 3) = 115
        MusterSekundeVollHo(-5 + 18, 4) = 121
        MusterSekundeVollHo(-4 + 18, 4) = 97
        MusterSekundeVollHo(-3 + 18, 4) = 88
        MusterSekundeVollHo(8 + 18, 4) = 139
        MusterSekundeVollHo(-5 + 18, 5) = 131
        MusterSekundeVollHo(8 + 18, 5) = 125
        MusterSekundeVollHo(-10 + 18, 6) = 171
        MusterSekundeVollHo(-9 + 18, 6) = 124
        MusterSekundeVollHo(-8 + 18, 6) = 111
        MusterSekundeVollHo(-7 + 18, 6) = 157
        MusterSekundeVollHo(-5 + 18, 6) = 146
        MusterSekundeVollHo(-12 + 18, 7) = 67
        MusterSekundeVollHo(-14 + 18, 8) = 134
        MusterSekundeVollHo(-15 + 18, 9) = 94
        MusterSekundeVollHo(-16 + 18, 10) = 169
        MusterSekundeVollHo(4 + 18, 10) = 67
        MusterSekundeVollHo(-17 + 18, 12) = 144
        MusterSekundeVollHo(-17 + 18, 13) = 174
        MusterSekundeVollHo(-6 + 18, 14) = 168
        MusterSekundeVollHo(-16 + 18, 15) = 83
        MusterSekundeVollHo(-15 + 18, 16) = 139
        MusterSekundeVollHo(-10 + 18, 16) = 75
        MusterSekundeVollHo(-9 + 18, 16) = 188

        ' The third block is one column narrower (0..26). Most of its rows hold two or three spans
        ' with white between them.
        xSekundeLeerMax = 26
        ySekundeLeerMax = 17
        yOffsetFaktorSekundeLeer = 0.5

        ' Clearing matters here because rows 3 to 9 of this block hold more pairs than the
        ' previous block's rows did.
        ReDim zeilen(ySekundeLeerMax, 14)

        zeilen(1, 1) = xmin + 2
        zeilen(1, 2) = xmin + 6

        zeilen(2, 1) = xmin
        zeilen(2, 2) = xmin + 7

        zeilen(3, 1) = xmin - 1
        zeilen(3, 2) = xmin + 3
        zeilen(3, 3) = xmin + 7
        zeilen(3, 4) = xmin + 7

        ' Row 4 is the span 15..18 plus a one-pixel span at column 25, with 19..24 white between.
        zeilen(4, 1) = xmin - 2
        zeilen(4, 2) = xmin + 1
        zeilen(4, 3) = xmin + 8
        zeilen(4, 4) = xmin + 8

        zeilen(5, 1) = xmin - 3
        zeilen(5, 2) = xmin - 1
        zeilen(5, 3) = xmin + 7
        zeilen(5, 4) = xmin + 8

        zeilen(6, 1) = xmin - 4
        zeilen(6, 2) = xmin - 2
        zeilen(6, 3) = xmin + 7
        zeilen(6, 4) = xmin + 8

        zeilen(7, 1) = xmin - 11
        zeilen(7, 2) = xmin - 3
        zeilen(7, 3) = xmin + 5
        zeilen(7, 4) = xmin + 7

        ' Row 8 uses three pairs: 4..8, 12..13 and 21..23. The loop draws all three, keeps going
        ' because zeilen(8,6)=23 is non-zero, then stops on the zero at index 8.
        zeilen(8, 1) = xmin - 13
        zeilen(8, 2) = xmin - 9
        zeilen(8, 3) = xmin - 5
        zeilen(8, 4) = xmin - 4
        zeilen(8, 5) = xmin + 4
        zeilen(8, 6) = xmin + 6

        zeilen(9, 1) = xmin - 14
        zeilen(9, 2) = xmin - 11
        ' A one-pixel span at column 13 between 3..6 and 19..22.
        zeilen(9, 3) = xmin - 4
        zeilen(9, 4) = xmin - 4
        zeilen(9, 5) = xmin + 2
        zeilen(9, 6) = xmin + 5

        zeilen(10, 1) = xmin - 15
        zeilen(10, 2) = xmin - 13
        zeilen(10, 3) = xmin - 4
        zeilen(10, 4) = xmin + 4

        zeilen(11, 1) = xmin - 16
        zeilen(11, 2) = xmin - 13
        zeilen(11, 3) = xmin - 6
        zeilen(11, 4) = xmin + 1

        zeilen(12, 1) = xmin - 16
        zeilen(12, 2) = xmin - 15
        zeilen(12, 3) = xmin - 7
        zeilen(12, 4) = xmin - 5

        ' Row 13 starts with a one-pixel span at column 1, the leftmost column any span in this
        ' method reaches.
        zeilen(13, 1) = xmin - 16
        zeilen(13, 2) = xmin - 16
        zeilen(13, 3) = xmin - 8
        zeilen(13, 4) = xmin - 5

        zeilen(14, 1) = xmin - 16
        zeilen(14, 2) = xmin - 15
        zeilen(14, 3) = xmin - 10
        zeilen(14, 4) = xmin - 6

        zeilen(15, 1) = xmin - 15
        zeilen(15, 2) = xmin - 8

        zeilen(16, 1) = xmin - 14
        zeilen(16, 2) = xmin - 10

        ReDim MusterSekundeLeer(xSekundeLeerMax, ySekundeLeerMax)

        For y = 0 To ySekundeLeerMax
            For x = 0 To xSekundeLeerMax
				MusterSekundeLeer(x, y) = GrauWertWeiss
			Next 
		Next 
		
        For y = 0 To ySekundeLeerMax
            xTemp = 0
            Do 
                If zeilen(y, xTemp + 2) > 0 Then
                    For x = zeilen(y, xTemp + 1) To zeilen(y, xTemp + 2)
                        MusterSekundeLeer(x, y) = 0
                    Next
                End If
                xTemp = xTemp + 2
            Loop While zeilen(y, xTemp) <> 0
        Next y

        ' (3 + 18, 3) lies just right of the end of the span xmin-1..xmin+3.
        MusterSekundeLeer(3 + 18, 3) = 79
        ' Row 3's spans are 16..20 and the single pixel 24. The greys at 21, 22 and 23 fill the
        ' whole white gap between them, and the one at 25 lies just past the single pixel.
        MusterSekundeLeer(4 + 18, 3) = 166
        MusterSekundeLeer(5 + 18, 3) = 158
        MusterSekundeLeer(7 + 18, 3) = 110
        MusterSekundeLeer(1 + 18, 4) = 138
        MusterSekundeLeer(6 + 18, 4) = 133
        MusterSekundeLeer(-1 + 18, 5) = 104
        MusterSekundeLeer(-10 + 18, 6) = 138
        MusterSekundeLeer(-9 + 18, 6) = 111
        MusterSekundeLeer(-8 + 18, 6) = 130
        MusterSekundeLeer(5 + 18, 6) = 90
        MusterSekundeLeer(-13 + 18, 7) = 136
        MusterSekundeLeer(-9 + 18, 8) = 67
        MusterSekundeLeer(-8 + 18, 8) = 160
        MusterSekundeLeer(-7 + 18, 8) = 168
        MusterSekundeLeer(-4 + 18, 8) = 165
        MusterSekundeLeer(2 + 18, 8) = 109
        MusterSekundeLeer(6 + 18, 8) = 83
        MusterSekundeLeer(-11 + 18, 9) = 114
        MusterSekundeLeer(-6 + 18, 9) = 174
        MusterSekundeLeer(-4 + 18, 9) = 78
        MusterSekundeLeer(0 + 18, 9) = 98
        MusterSekundeLeer(5 + 18, 9) = 83
        MusterSekundeLeer(-13 + 18, 10) = 107
        MusterSekundeLeer(-6 + 18, 10) = 88
        MusterSekundeLeer(4 + 18, 10) = 179
        MusterSekundeLeer(-15 + 18, 12) = 187
        MusterSekundeLeer(-9 + 18, 12) = 189
        MusterSekundeLeer(-5 + 18, 12) = 133
        MusterSekundeLeer(-16 + 18, 13) = 126
        MusterSekundeLeer(-10 + 18, 13) = 132
        MusterSekundeLeer(-12 + 18, 14) = 111
        MusterSekundeLeer(-8 + 18, 15) = 135
        MusterSekundeLeer(-10 + 18, 16) = 133

        ' The fourth block has the same size as the third.
        xSekundeLeerHoMax = 26
        ySekundeLeerHoMax = 17
        yOffsetFaktorSekundeLeerHo = 0.5

        ReDim zeilen(ySekundeLeerHoMax, 14)

        ' Rows 1 to 6 of this table each begin at column 13 (xmin-4). Rows 1 to 4 use it as a
        ' one-pixel span; row 5 extends it to 13..17 and row 6 to 13..15.
        zeilen(1, 1) = xmin - 4
        zeilen(1, 2) = xmin - 4
        zeilen(1, 3) = xmin + 2
        zeilen(1, 4) = xmin + 6

        zeilen(2, 1) = xmin - 4
        zeilen(2, 2) = xmin - 4
        zeilen(2, 3) = xmin + 1
        zeilen(2, 4) = xmin + 7

        zeilen(3, 1) = xmin - 4
        zeilen(3, 2) = xmin - 4
        ' Row 3 holds three pairs: column 13, 16..21 and 24..25.
        zeilen(3, 3) = xmin - 1
        zeilen(3, 4) = xmin + 4
        zeilen(3, 5) = xmin + 7
        zeilen(3, 6) = xmin + 8

        zeilen(4, 1) = xmin - 4
        zeilen(4, 2) = xmin - 4
        zeilen(4, 3) = xmin - 2
        zeilen(4, 4) = xmin + 1
        zeilen(4, 5) = xmin + 8
        zeilen(4, 6) = xmin + 8

        zeilen(5, 1) = xmin - 4
        zeilen(5, 2) = xmin
        zeilen(5, 3) = xmin + 8
        zeilen(5, 4) = xmin + 8

        zeilen(6, 1) = xmin - 4
        zeilen(6, 2) = xmin - 2
        zeilen(6, 3) = xmin + 7
        zeilen(6, 4) = xmin + 8

        zeilen(7, 1) = xmin - 11
        zeilen(7, 2) = xmin - 3
        zeilen(7, 3) = xmin + 6
        zeilen(7, 4) = xmin + 7

        zeilen(8, 1) = xmin - 13
        zeilen(8, 2) = xmin - 8
        zeilen(8, 3) = xmin - 5
        zeilen(8, 4) = xmin - 4
        zeilen(8, 5) = xmin + 4
        zeilen(8, 6) = xmin + 7

        zeilen(9, 1) = xmin - 14
        zeilen(9, 2) = xmin - 11
        zeilen(9, 3) = xmin - 4
        zeilen(9, 4) = xmin - 3
        zeilen(9, 5) = xmin + 2
        zeilen(9, 6) = xmin + 6

        zeilen(10, 1) = xmin - 15
        zeilen(10, 2) = xmin - 13
        zeilen(10, 3) = xmin - 4
        zeilen(10, 4) = xmin + 4

        zeilen(11, 1) = xmin - 16
        zeilen(11, 2) = xmin - 13
        zeilen(11, 3) = xmin - 6
        zeilen(11, 4) = xmin + 3

        zeilen(12, 1) = xmin - 15
        zeilen(12, 2) = xmin - 15
        zeilen(12, 3) = xmin - 7
        zeilen(12, 4) = xmin - 5

        zeilen(13, 1) = xmin - 15
        zeilen(13, 2) = xmin - 15
        zeilen(13, 3) = xmin - 8
        zeilen(13, 4) = xmin - 5

        zeilen(14, 1) = xmin - 15
        zeilen(14, 2) = xmin - 15
        zeilen(14, 3) = xmin - 10
        zeilen(14, 4) = xmin - 6

        zeilen(15, 1) = xmin - 15
        zeilen(15, 2) = xmin - 8

        zeilen(16, 1) = xmin - 13
        zeilen(16, 2) = xmin - 10

        ReDim MusterSekundeLeerHo(xSekundeLeerHoMax, ySekundeLeerHoMax)

        For y = 0 To ySekundeLeerHoMax
            For x = 0 To xSekundeLeerHoMax
				MusterSekundeLeerHo(x, y) = GrauWertWeiss
			Next 
		Next 
		
        For y = 0 To ySekundeLeerHoMax
            xTemp = 0
            Do 
                If zeilen(y, xTemp + 2) > 0 Then
                    For x = zeilen(y, xTemp + 1) To zeilen(y, xTemp + 2)
                        MusterSekundeLeerHo(x, y) = 0
                    Next
                End If
                xTemp = xTemp + 2
            Loop While zeilen(y, xTemp) <> 0
        Next y

        ' Like the other grey tables, this one is written after the span fill and, with xmin 17,
        ' sits beside the span edges.
        MusterSekundeLeerHo(-1 + 18, 2) = 97
        MusterSekundeLeerHo(4 + 18, 3) = 151
        MusterSekundeLeerHo(5 + 18, 3) = 178
        ' Row 4 is 13, 15..18 and 25; column 14 is the one-pixel white gap between the first two
        ' spans, and it is painted grey here.
        MusterSekundeLeerHo(-4 + 18, 4) = 176
        MusterSekundeLeerHo(1 + 18, 4) = 94
        MusterSekundeLeerHo(6 + 18, 5) = 132
        MusterSekundeLeerHo(-10 + 18, 6) = 151
        MusterSekundeLeerHo(-9 + 18, 6) = 115
        MusterSekundeLeerHo(-8 + 18, 6) = 118
        MusterSekundeLeerHo(-7 + 18, 6) = 184
        MusterSekundeLeerHo(-2 + 18, 6) = 154
        MusterSekundeLeerHo(5 + 18, 6) = 165
        MusterSekundeLeerHo(-13 + 18, 7) = 171
        MusterSekundeLeerHo(4 + 18, 7) = 82
        MusterSekundeLeerHo(7 + 18, 7) = 121
        MusterSekundeLeerHo(-8 + 18, 8) = 140
        MusterSekundeLeerHo(-7 + 18, 8) = 181
        MusterSekundeLeerHo(-4 + 18, 8) = 81
        MusterSekundeLeerHo(2 + 18, 8) = 151
        MusterSekundeLeerHo(-11 + 18, 9) = 79
        MusterSekundeLeerHo(0 + 18, 9) = 133
        MusterSekundeLeerHo(-6 + 18, 10) = 169
        MusterSekundeLeerHo(4 + 18, 10) = 130
        MusterSekundeLeerHo(-17 + 18, 12) = 68
        MusterSekundeLeerHo(-15 + 18, 12) = 149
        MusterSekundeLeerHo(-5 + 18, 12) = 72
        MusterSekundeLeerHo(-10 + 18, 13) = 182
        MusterSekundeLeerHo(-17 + 18, 14) = 120
        MusterSekundeLeerHo(-12 + 18, 14) = 149
        MusterSekundeLeerHo(-8 + 18, 15) = 76
        MusterSekundeLeerHo(-15 + 18, 16) = 87
        MusterSekundeLeerHo(-10 + 18, 16) = 103

        ' The fifth block is narrower (columns 0..14) and taller (rows 0..22) than the first four.
        ' It is the only block whose offset factor is 0.55.
        xTerzVollMax = 14
        yTerzVollMax = 22
        yOffsetFaktorTerzVoll = 0.55

        ' The previous block's row 3 had six entries (13, 13, 16, 21, 24, 25), while this block's
        ' row 3 has two. Without this zeroed table, the leftover entries would still be walked and
        ' drawn out to column 25, past xTerzVollMax 14. The new first dimension 0..22 also covers
        ' the taller pattern.
        ReDim zeilen(yTerzVollMax, 14)

        ' Rows 0, 1 and 22 get no span; row 1 receives only grey pixels below.
        zeilen(2, 1) = -11 + xmin
        zeilen(2, 2) = xmin - 6

        zeilen(3, 1) = -13 + xmin
        zeilen(3, 2) = xmin - 5

        zeilen(4, 1) = xmin - 14
        zeilen(4, 2) = xmin - 4

        zeilen(5, 1) = -15 + xmin
        zeilen(5, 2) = xmin - 4

        zeilen(6, 1) = xmin - 16
        zeilen(6, 2) = xmin - 4

        zeilen(7, 1) = xmin - 16
        zeilen(7, 2) = xmin - 4

        zeilen(8, 1) = -16 + xmin
        zeilen(8, 2) = xmin - 6

        zeilen(9, 1) = -16 + xmin
        zeilen(9, 2) = xmin - 7

        zeilen(10, 1) = xmin - 15
        zeilen(10, 2) = xmin - 8

        ' Row 11 (3..7) and row 12 (6..11) narrow and then widen again. Rows 2 to 11 and rows 12
        ' to 21 each hold one span per row.
        zeilen(11, 1) = -14 + xmin
        zeilen(11, 2) = -10 + xmin

        zeilen(12, 1) = xmin - 11
        zeilen(12, 2) = xmin - 6

        zeilen(13, 1) = xmin - 13
        zeilen(13, 2) = xmin - 5

        zeilen(14, 1) = xmin - 14
        zeilen(14, 2) = xmin - 4

        zeilen(15, 1) = xmin - 15
        zeilen(15, 2) = xmin - 4

        zeilen(16, 1) = xmin - 16
        zeilen(16, 2) = xmin - 4

        zeilen(17, 1) = xmin - 16
        zeilen(17, 2) = xmin - 5

        zeilen(18, 1) = xmin - 16
        zeilen(18, 2) = xmin - 6

        zeilen(19, 1) = xmin - 16
        zeilen(19, 2) = xmin - 7

        zeilen(20, 1) = xmin - 15
        zeilen(20, 2) = xmin - 8

        zeilen(21, 1) = -14 + xmin
        zeilen(21, 2) = -10 + xmin

        ReDim MusterTerzVoll(xTerzVollMax, yTerzVollMax)

        For y = 0 To yTerzVollMax
            For x = 0 To xTerzVollMax
				MusterTerzVoll(x, y) = GrauWertWeiss
			Next 
		Next 
		
        For y = 0 To yTerzVollMax
            xTemp = 0
            Do 
                If zeilen(y, xTemp + 2) > 0 Then
                    For x = zeilen(y, xTemp + 1) To zeilen(y, xTemp + 2)
                        MusterTerzVoll(x, y) = 0
                    Next
                End If
                xTemp = xTemp + 2
            Loop While zeilen(y, xTemp) <> 0
        Next y

        ' Row 1 has no span. These greys at columns 7 to 10 sit directly above row 2's span 6..11.
        MusterTerzVoll(-11 + 18, 1) = 190
        MusterTerzVoll(-10 + 18, 1) = 132
        MusterTerzVoll(-9 + 18, 1) = 121
        MusterTerzVoll(-8 + 18, 1) = 159
        MusterTerzVoll(-13 + 18, 2) = 98
        MusterTerzVoll(-6 + 18, 2) = 123
        MusterTerzVoll(-15 + 18, 3) = 166
        MusterTerzVoll(-16 + 18, 4) = 146
        MusterTerzVoll(-6 + 18, 8) = 123
        MusterTerzVoll(-7 + 18, 9) = 116
        MusterTerzVoll(-17 + 18, 10) = 126
        MusterTerzVoll(-8 + 18, 10) = 189
        MusterTerzVoll(-16 + 18, 11) = 173
        MusterTerzVoll(-10 + 18, 11) = 83
        MusterTerzVoll(-13 + 18, 12) = 164
        MusterTerzVoll(-6 + 18, 12) = 170
        MusterTerzVoll(-16 + 18, 14) = 187
        MusterTerzVoll(-5 + 18, 17) = 184
        MusterTerzVoll(-6 + 18, 18) = 101
        MusterTerzVoll(-7 + 18, 19) = 71
        MusterTerzVoll(-17 + 18, 20) = 98
        MusterTerzVoll(-8 + 18, 20) = 127
        MusterTerzVoll(-16 + 18, 21) = 122
        MusterTerzVoll(-10 + 18, 21) = 101

        ' The sixth block has columns 0..15 and rows 0..22. Rows 3 to 9 and 13 to 19 each hold two
        ' spans with white between them.
        xTerzLeerMax = 15
        yTerzLeerMax = 22
        yOffsetFaktorTerzLeer = 0.5

        ReDim zeilen(yTerzLeerMax, 14)

        zeilen(1, 1) = xmin - 9
        zeilen(1, 2) = xmin - 6

        zeilen(2, 1) = -12 + xmin
        zeilen(2, 2) = -4 + xmin

        zeilen(3, 1) = xmin - 13
        zeilen(3, 2) = xmin - 9
        ' Rows 3 and 4 end with a one-pixel span at column 13 after a span on the left.
        zeilen(3, 3) = xmin - 4
        zeilen(3, 4) = xmin - 4

        zeilen(4, 1) = xmin - 14
        zeilen(4, 2) = xmin - 11
        zeilen(4, 3) = xmin - 4
        zeilen(4, 4) = xmin - 4

        zeilen(5, 1) = -15 + xmin
        zeilen(5, 2) = xmin - 12
        zeilen(5, 3) = xmin - 4
        zeilen(5, 4) = xmin - 3

        zeilen(6, 1) = xmin - 16
        zeilen(6, 2) = xmin - 13
        zeilen(6, 3) = xmin - 6
        zeilen(6, 4) = xmin - 3

        zeilen(7, 1) = xmin - 15
        zeilen(7, 2) = xmin - 15
        zeilen(7, 3) = xmin - 7
        zeilen(7, 4) = xmin - 4

        zeilen(8, 1) = xmin - 15
        zeilen(8, 2) = xmin - 15
        zeilen(8, 3) = xmin - 9
        zeilen(8, 4) = xmin - 6

        zeilen(9, 1) = xmin - 15
        zeilen(9, 2) = xmin - 15
        zeilen(9, 3) = xmin - 11
        zeilen(9, 4) = xmin - 7

        zeilen(10, 1) = xmin - 14
        zeilen(10, 2) = xmin - 8

        zeilen(11, 1) = xmin - 10
        zeilen(11, 2) = xmin - 6

        zeilen(12, 1) = -11 + xmin
        zeilen(12, 2) = xmin - 4

        zeilen(13, 1) = xmin - 13
        zeilen(13, 2) = xmin - 9
        zeilen(13, 3) = xmin - 4
        zeilen(13, 4) = xmin - 4

        zeilen(14, 1) = xmin - 14
        zeilen(14, 2) = xmin - 11
        zeilen(14, 3) = xmin - 4
        zeilen(14, 4) = xmin - 4

        zeilen(15, 1) = xmin - 15
        zeilen(15, 2) = xmin - 12
        zeilen(15, 3) = xmin - 4
        zeilen(15, 4) = xmin - 4

        zeilen(16, 1) = xmin - 16
        zeilen(16, 2) = xmin - 13
        zeilen(16, 3) = xmin - 6
        zeilen(16, 4) = xmin - 3

        zeilen(17, 1) = xmin - 15
        zeilen(17, 2) = xmin - 15
        zeilen(17, 3) = xmin - 7
        zeilen(17, 4) = xmin - 5

        zeilen(18, 1) = xmin - 15
        zeilen(18, 2) = xmin - 15
        zeilen(18, 3) = xmin - 8
        zeilen(18, 4) = xmin - 5

        zeilen(19, 1) = xmin - 15
        zeilen(19, 2) = xmin - 15
        zeilen(19, 3) = xmin - 11
        zeilen(19, 4) = xmin - 6

        zeilen(20, 1) = xmin - 14
        zeilen(20, 2) = xmin - 8

        ReDim MusterTerzLeer(xTerzLeerMax, yTerzLeerMax)
		
        For y = 0 To yTerzLeerMax
            For x = 0 To xTerzLeerMax
				MusterTerzLeer(x, y) = GrauWertWeiss
			Next 
		Next 
		
        For y = 0 To yTerzLeerMax
            xTemp = 0
            Do 
                If zeilen(y, xTemp + 2) > 0 Then
                    For x = zeilen(y, xTemp + 1) To zeilen(y, xTemp + 2)
                        MusterTerzLeer(x, y) = 0
                    Next
                End If
                xTemp = xTemp + 2
            Loop While zeilen(y, xTemp) <> 0
        Next y

        ' These pixels follow the span fill. (-4 + 18, 4) lies just right of the one-pixel span
        ' xmin-4..xmin-4 of row 4, and (-6 + 18, 8) just right of the end of the span
        ' xmin-9..xmin-6.
        MusterTerzLeer(-11 + 18, 1) = 75
        ' Row 1's span is 8..11; this grey at 12 and the one at 7 before it sit at its two ends.
        MusterTerzLeer(-6 + 18, 1) = 137
        MusterTerzLeer(-15 + 18, 3) = 182
        MusterTerzLeer(-9 + 18, 3) = 177
        MusterTerzLeer(-4 + 18, 4) = 126
        MusterTerzLeer(-6 + 18, 5) = 66
        MusterTerzLeer(-17 + 18, 7) = 106
        MusterTerzLeer(-4 + 18, 7) = 124
        MusterTerzLeer(-17 + 18, 8) = 105
        MusterTerzLeer(-6 + 18, 8) = 67
        MusterTerzLeer(-5 + 18, 8) = 91
        MusterTerzLeer(-15 + 18, 9) = 99
        MusterTerzLeer(-13 + 18, 9) = 129
        MusterTerzLeer(-7 + 18, 9) = 80
        MusterTerzLeer(-16 + 18, 10) = 144
        MusterTerzLeer(-14 + 18, 11) = 145
        MusterTerzLeer(-13 + 18, 11) = 121
        MusterTerzLeer(-12 + 18, 11) = 75
        MusterTerzLeer(-6 + 18, 11) = 167
        MusterTerzLeer(-13 + 18, 12) = 78
        MusterTerzLeer(-9 + 18, 13) = 152
        MusterTerzLeer(-4 + 18, 14) = 128
        MusterTerzLeer(-12 + 18, 15) = 155
        MusterTerzLeer(-6 + 18, 15) = 91
        MusterTerzLeer(-4 + 18, 15) = 73
        MusterTerzLeer(-17 + 18, 17) = 102
        MusterTerzLeer(-5 + 18, 17) = 92
        MusterTerzLeer(-17 + 18, 18) = 103
        MusterTerzLeer(-10 + 18, 18) = 76
        MusterTerzLeer(-15 + 18, 19) = 127
        MusterTerzLeer(-13 + 18, 19) = 155
        MusterTerzLeer(-16 + 18, 20) = 124
        MusterTerzLeer(-8 + 18, 20) = 170
        MusterTerzLeer(-14 + 18, 21) = 114
        MusterTerzLeer(-13 + 18, 21) = 73
        MusterTerzLeer(-12 + 18, 21) = 82
        MusterTerzLeer(-11 + 18, 21) = 118


        ' The last block is 18 columns by 24 rows. Rows 2 and 12 are single spans 4..13, while
        ' rows 3 to 11 and 13 to 21 each hold a left and a right span with white columns between.
        xTerzGanzMax = 17
        yTerzGanzMax = 23
        yOffsetFaktorTerzGanz = 0.5

        ReDim zeilen(yTerzGanzMax, 14)

        ' Rows 0, 1 and 23 have no span; row 1 gets only grey pixels.
        zeilen(2, 1) = xmin - 13
        zeilen(2, 2) = xmin - 4

        ' Row 3: left span 4..5 and right span 11..14, leaving 6..10 white.
        zeilen(3, 1) = xmin - 13
        zeilen(3, 2) = xmin - 12
        zeilen(3, 3) = xmin - 6
        zeilen(3, 4) = xmin - 3

        zeilen(4, 1) = xmin - 14
        zeilen(4, 2) = xmin - 12
        zeilen(4, 3) = xmin - 6
        zeilen(4, 4) = xmin - 2

        zeilen(5, 1) = -15 + xmin
        zeilen(5, 2) = -12 + xmin
        zeilen(5, 3) = xmin - 5
        zeilen(5, 4) = xmin - 2

        zeilen(6, 1) = xmin - 15
        zeilen(6, 2) = xmin - 12
        zeilen(6, 3) = xmin - 5
        zeilen(6, 4) = xmin - 2

        zeilen(7, 1) = xmin - 15
        zeilen(7, 2) = xmin - 12
        zeilen(7, 3) = xmin - 4
        zeilen(7, 4) = xmin - 2

        zeilen(8, 1) = xmin - 15
        zeilen(8, 2) = xmin - 12
        zeilen(8, 3) = xmin - 4
        zeilen(8, 4) = xmin - 2

        zeilen(9, 1) = -15 + xmin
        zeilen(9, 2) = xmin - 11
        zeilen(9, 3) = xmin - 4
        zeilen(9, 4) = -2 + xmin

        zeilen(10, 1) = xmin - 14
        zeilen(10, 2) = xmin - 11
        zeilen(10, 3) = xmin - 5
        zeilen(10, 4) = xmin - 3

        zeilen(11, 1) = xmin - 13
        zeilen(11, 2) = xmin - 9
        zeilen(11, 3) = xmin - 7
        zeilen(11, 4) = xmin - 4

        ' Row 12 repeats row 2's single span 4..13, closing the first group of two-span rows.
        zeilen(12, 1) = xmin - 13
        zeilen(12, 2) = xmin - 4

        zeilen(13, 1) = xmin - 13
        zeilen(13, 2) = xmin - 12
        zeilen(13, 3) = xmin - 6
        zeilen(13, 4) = xmin - 3

        zeilen(14, 1) = xmin - 14
        zeilen(14, 2) = xmin - 12
        zeilen(14, 3) = xmin - 6
        zeilen(14, 4) = xmin - 2

        zeilen(15, 1) = xmin - 15
        zeilen(15, 2) = xmin - 12
        zeilen(15, 3) = xmin - 5
        zeilen(15, 4) = xmin - 2

        zeilen(16, 1) = -15 + xmin
        zeilen(16, 2) = xmin - 12
        zeilen(16, 3) = xmin - 5
        zeilen(16, 4) = xmin - 2

        zeilen(17, 1) = xmin - 15
        zeilen(17, 2) = xmin - 12
        zeilen(17, 3) = xmin - 5
        zeilen(17, 4) = xmin - 2

        zeilen(18, 1) = xmin - 15
        zeilen(18, 2) = xmin - 12
        zeilen(18, 3) = xmin - 4
        zeilen(18, 4) = xmin - 2

        zeilen(19, 1) = -15 + xmin
        zeilen(19, 2) = xmin - 11
        zeilen(19, 3) = xmin - 4
        zeilen(19, 4) = -2 + xmin

        zeilen(20, 1) = xmin - 14
        zeilen(20, 2) = xmin - 11
        zeilen(20, 3) = xmin - 5
        zeilen(20, 4) = xmin - 3

        zeilen(21, 1) = xmin - 13
        zeilen(21, 2) = xmin - 9
        zeilen(21, 3) = xmin - 7
        zeilen(21, 4) = xmin - 4

        ' A single-pixel span at xmin-8. The grey pixel (-8 + 18, 22) written later lies just
        ' right of it.
        zeilen(22, 1) = xmin - 8
        zeilen(22, 2) = xmin - 8

        ' Columns run 0..17. Spans reach column 15 and greys reach 16, so column 17 stays white.
        ReDim MusterTerzGanz(xTerzGanzMax, yTerzGanzMax)

        For y = 0 To yTerzGanzMax
            For x = 0 To xTerzGanzMax
				MusterTerzGanz(x, y) = GrauWertWeiss
			Next 
		Next 
		
        For y = 0 To yTerzGanzMax
            xTemp = 0
            Do 
                If zeilen(y, xTemp + 2) > 0 Then
                    For x = zeilen(y, xTemp + 1) To zeilen(y, xTemp + 2)
                        MusterTerzGanz(x, y) = 0
                    Next
                End If
                xTemp = xTemp + 2
            Loop While zeilen(y, xTemp) <> 0
        Next y

        ' These six greys cover columns 6 to 11 of row 1, directly above row 2's span 4..13.
        MusterTerzGanz(-12 + 18, 1) = 159
        MusterTerzGanz(-11 + 18, 1) = 154
        MusterTerzGanz(-10 + 18, 1) = 150
        MusterTerzGanz(-9 + 18, 1) = 151
        MusterTerzGanz(-8 + 18, 1) = 155
        MusterTerzGanz(-7 + 18, 1) = 158
        MusterTerzGanz(-15 + 18, 3) = 93
        MusterTerzGanz(-12 + 18, 3) = 102
        MusterTerzGanz(-8 + 18, 3) = 126
        MusterTerzGanz(-16 + 18, 4) = 97
        ' Row 5's right span is 12..15; this grey at 16 lies just outside it. Rows 6 to 8 and 15
        ' to 18 repeat the grey at column 16.
        MusterTerzGanz(-2 + 18, 5) = 173
        MusterTerzGanz(-17 + 18, 6) = 181
        MusterTerzGanz(-2 + 18, 6) = 90
        MusterTerzGanz(-17 + 18, 7) = 171
        MusterTerzGanz(-6 + 18, 7) = 66
        MusterTerzGanz(-2 + 18, 7) = 81
        MusterTerzGanz(-12 + 18, 8) = 130
        MusterTerzGanz(-6 + 18, 8) = 126
        MusterTerzGanz(-2 + 18, 8) = 137
        MusterTerzGanz(-6 + 18, 9) = 133
        MusterTerzGanz(-11 + 18, 10) = 144
        MusterTerzGanz(-9 + 18, 11) = 68
        MusterTerzGanz(-4 + 18, 11) = 67
        MusterTerzGanz(-15 + 18, 13) = 102
        MusterTerzGanz(-12 + 18, 13) = 81
        MusterTerzGanz(-8 + 18, 13) = 103
        MusterTerzGanz(-16 + 18, 14) = 129
        MusterTerzGanz(-7 + 18, 15) = 186
        MusterTerzGanz(-2 + 18, 15) = 179
        MusterTerzGanz(-17 + 18, 16) = 187
        MusterTerzGanz(-2 + 18, 16) = 97
        MusterTerzGanz(-17 + 18, 17) = 169
        MusterTerzGanz(-2 + 18, 17) = 80
        MusterTerzGanz(-12 + 18, 18) = 142
        MusterTerzGanz(-6 + 18, 18) = 123
        MusterTerzGanz(-2 + 18, 18) = 127
        MusterTerzGanz(-6 + 18, 19) = 137
        MusterTerzGanz(-11 + 18, 20) = 166
        ' Row 20's right span is 12..14, so this grey at 15 sits just past its end.
        MusterTerzGanz(-3 + 18, 20) = 154
        MusterTerzGanz(-9 + 18, 21) = 84
        ' The row 22 greys at 6, 7 and 8 run up to the single black pixel at 9 from the left, and
        ' the one at 11 continues beyond the grey at 10.
        MusterTerzGanz(-12 + 18, 22) = 158
        MusterTerzGanz(-11 + 18, 22) = 98
        MusterTerzGanz(-10 + 18, 22) = 70
        MusterTerzGanz(-8 + 18, 22) = 83
        MusterTerzGanz(-7 + 18, 22) = 132
    End Sub
End Module
