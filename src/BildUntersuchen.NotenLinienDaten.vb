Option Strict Off
Option Explicit On

Partial Module BildUntersuchen

    Public Sub NotenLinienDaten(ByVal durchGang As Integer)
        Dim I, ii2, ii3, ii4, ii6 As Integer
        Dim ii, ii5, iSum As Integer
        Dim iu, ii7 As Integer
        Dim iu2, nlSum, lsSum, lMin As Integer

        Dim iu4 As Integer
        Dim CMBreite As Integer
        Dim SummeW As Single
        Dim SummeH As Single
        Dim SummeX1 As Single
        Dim SummeX2 As Single
        Dim finalMessage As String
        Dim KeinAbbruch As Boolean
        Dim faktor As Single
        Dim nAbstand0p5 As Integer
        Dim nAbstand1p6 As Integer
        Dim nAbstand3p5 As Integer
        Dim nAbstand5p0 As Integer
        Dim nXinnen10 As Integer
        Dim nXinnen20 As Integer
        Dim nXaussen10 As Integer
        Dim nXminLänge30 As Integer
        Dim nXminStück6 As Integer
        Dim nXmaxLücke11 As Integer
        Dim nErlaubteTiefe As Integer

        ' The result goes into an Integer, so the product is rounded to a whole number before it
        ' is used as a divisor below.
        CMBreite = 57.142857142857146 * BildBreiteCm
        ' The first pass always scales from image width. Later passes use the measured spacing
        ' only if it is no larger than NotenLinienAbstandBildMax, which still holds the value set
        ' on an earlier call because it is only assigned further down.
        If durchGang = 1 Then
            faktor = BildBreite / CMBreite
        Else
            If (NotenLinienAbstandBild > NotenLinienAbstandBildMax) Then
                faktor = BildBreite / CMBreite
            Else
                ' With this choice a measured spacing of 10 pixels gives faktor 1, so each
                ' threshold below equals its nominal value. Since this branch needs spacing at
                ' most 10.3, faktor here never exceeds 1.03.
                faktor = NotenLinienAbstandBild / 10
            End If
        End If
        ' Each threshold is a nominal length times faktor, rounded into an Integer. For example,
        ' with faktor 1.2, nAbstand1p6 becomes 19 and nXminLänge30 becomes 360.
        nAbstand0p5 = 5 * faktor
        nAbstand1p6 = 16 * faktor
        nAbstand3p5 = 35 * faktor
        nAbstand5p0 = 50 * faktor
        nXinnen10 = 100 * faktor
        nXinnen20 = 200 * faktor
        nXaussen10 = 100 * faktor
        nXminLänge30 = 300 * faktor
        nXminStück6 = 60 * faktor
        nXmaxLücke11 = 110 * faktor
        nErlaubteTiefe = 5 * faktor

        ' Row results are rebuilt from scratch on every call, so stale rows from an earlier image
        ' cannot survive.
        Array.Clear(NotenZeileX, 0, NotenZeileX.Length) 'Zeilen Start
        Array.Clear(NotenZeileY, 0, NotenZeileY.Length)
        Array.Clear(ArraySort, 0, ArraySort.Length)
        NotenZeileMax = 0

        NotenLinienAbstandBildMin = 7.5
        NotenLinienAbstandBildMax = 10.3
        ' Fewer than five segments cannot form one row, so the whole call is skipped and Abbruch
        ' is set for the caller.
        If pNotenLinienMax < 5 Then 'keine Linien gefunden
            Abbruch = True
        Else
            'SUM Linien Summieren deren Übergang erhalten ist aber Lücke aufweist
            Do
                ' Joining pieces repeats until a full sweep makes no join, because a join can
                ' bring a segment's end within reach of another piece.
                KeinAbbruch = True
                For ii = 1 To pNotenLinienMax
                    If NotenLinieX(ii, 3) = 0 Then
                        For ii2 = ii + 1 To pNotenLinienMax
                            If NotenLinieX(ii2, 3) = 0 Then
                                ' Abs allows the next piece to start slightly before the current
                                ' end as well as after it, as long as the distance stays under the
                                ' gap limit.
                                If Math.Abs(NotenLinieX(ii, 2) - NotenLinieX(ii2, 1)) < nXmaxLücke11 Then
                                    If Math.Abs(NotenLinieY(ii, 2) - NotenLinieY(ii2, 1)) <= nErlaubteTiefe Then
                                        ' Only a following piece longer than nXminStück6 is
                                        ' absorbed, so specks near a line end do not stretch it.
                                        If (NotenLinieX(ii2, 2) - NotenLinieX(ii2, 1)) > nXminStück6 Then
                                            NotenLinieX(ii, 2) = NotenLinieX(ii2, 2)
                                            NotenLinieY(ii, 2) = NotenLinieY(ii2, 2)
                                            ' Status -10 marks a segment as consumed or rejected.
                                            ' Every later step treats it as absent because they
                                            ' test for 0 or for positive values.
                                            NotenLinieX(ii2, 3) = CShort(-10)
                                            KeinAbbruch = False
                                            ' Only the inner search ends here. The outer loop
                                            ' continues, so the same segment may absorb another
                                            ' piece on the next sweep.
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            Loop Until KeinAbbruch = True
            'ENDE
            'SCANNER Zeile IN VER
            For ii = 1 To pNotenLinienMax
                If NotenLinieX(ii, 3) = 0 Then
                    ' Segments that are still too short after joining are rejected, for example
                    ' anything under 300 pixels when faktor is 1.
                    If NotenLinieX(ii, 2) - NotenLinieX(ii, 1) < nXminLänge30 Then
                        NotenLinieX(ii, 3) = -10
                    End If
                End If
            Next
            nlSum = 0
            lsSum = 0
            iSum = 0
            ' nlSum and lsSum become the mean left and right ends of segments that span most of
            ' the width. They start in the left third and end beyond two thirds. If no segment
            ' qualifies, both stay 0.
            For ii = 1 To pNotenLinienMax
                If (NotenLinieX(ii, 3) > -10) Then
                    If (NotenLinieX(ii, 1) < (BildBreite * 0.33)) And
                        (NotenLinieX(ii, 2) > (BildBreite * 0.67)) Then
                        nlSum = nlSum + NotenLinieX(ii, 1)
                        lsSum = lsSum + NotenLinieX(ii, 2)
                        iSum = iSum + 1
                    End If
                End If
            Next
            If (iSum > 0) Then
                nlSum = nlSum / iSum
                lsSum = lsSum / iSum
            End If
            ' This is the typical full line length. It is 0 when no wide segment was found.
            ScannerNotenLinienLänge = lsSum - nlSum
            iu2 = ScannerNotenLinienLänge
            ii4 = 0
            Do
                ii6 = 0
                ' This is a selection sort on left-end y. Each round picks the smallest unmarked
                ' entry and flags it in NotenLinieY column 3. Only entries whose flag is 0 on
                ' entry, and whose y is below 3000, are placed in ArraySort.
                lMin = 3000
                For ii = 1 To pNotenLinienMax
                    If NotenLinieY(ii, 3) = 0 Then
                        If NotenLinieY(ii, 1) < lMin Then
                            lMin = NotenLinieY(ii, 1)
                            ii6 = ii
                        End If
                    End If
                Next
                If ii6 > 0 Then
                    ii4 = ii4 + 1
                    ' ArraySort(k) is the segment index of the k-th line from the top. All later
                    ' loops walk segments in this order.
                    ArraySort(ii4) = ii6
                    NotenLinieY(ii6, 3) = 1
                End If
            Loop Until (ii6 = 0)
            'ENDE Scanner Zeile IN VER
            'SCANNER Beginnt zeile unten in x
            lMin = 0
            ' In the first grouping pass, a line must start near nlSum and end near lsSum. The
            ' inner margins are nXinnen10 and nXinnen20, and the outer margin is nXaussen10.
            For ii = 1 To pNotenLinienMax
                If (NotenLinieX(ArraySort(ii), 3) = 0) Then
                    If NotenLinieX(ArraySort(ii), 1) > (nlSum - nXaussen10) And
                            NotenLinieX(ArraySort(ii), 1) < (nlSum + nXinnen10) Then
                        If NotenLinieX(ArraySort(ii), 2) < (lsSum + nXaussen10) And
                            NotenLinieX(ArraySort(ii), 2) > (lsSum - nXinnen20) Then
                            ' lMin holds the y of the last line accepted into the current run. It
                            ' starts at 0, so the first qualifying line always begins a run.
                            ii2 = NotenLinieY(ArraySort(ii), 1) - lMin  'Event = LinenabstandB v(i)
                            ' A jump larger than 3.5 nominal spacings starts a new run with status
                            ' 1 and records that line's ends as the reference. For example, at
                            ' faktor 1, lines at y 100 and 150 are 50 apart, which exceeds 35.
                            If ii2 > nAbstand3p5 Then    'event = laenge l3
                                ii3 = NotenLinieX(ArraySort(ii), 1)
                                ii5 = NotenLinieX(ArraySort(ii), 2)
                                lMin = NotenLinieY(ArraySort(ii), 1)
                                i = 1
                                NotenLinieX(ArraySort(ii), 3) = i
                            Else
                                ' A gap of 0.5 to 1.6 nominal spacings continues the run. Gaps
                                ' between 1.6 and 3.5 are ignored and leave lMin unchanged.
                                If ii2 >= nAbstand0p5 And ii2 <= nAbstand1p6 Then
                                    lMin = NotenLinieY(ArraySort(ii), 1)
                                    ' The counter rises for every line at run spacing, but the
                                    ' line gets the number only if both ends lie within
                                    ' nAbstand5p0 of the run's first line. A misaligned line
                                    ' therefore leaves a hole in the numbering.
                                    i = i + 1
                                    If Math.Abs(NotenLinieX(ArraySort(ii), 1) - ii3) < nAbstand5p0 Then
                                        If Math.Abs(NotenLinieX(ArraySort(ii), 2) - ii5) < nAbstand5p0 Then
                                            NotenLinieX(ArraySort(ii), 3) = i
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            ' durchgang 2 wie durchgang 1 , es fehlen die lücken und gut ist
            lMin = 0
            ' The second pass checks only the left end. This lets shorter lines that stayed 0 form
            ' runs among themselves. Lines numbered earlier are skipped, so lMin tracks only these
            ' leftovers.
            For ii = 1 To pNotenLinienMax
                If (NotenLinieX(ArraySort(ii), 3) = 0) Then
                    If NotenLinieX(ArraySort(ii), 1) > (nlSum - nXaussen10) And
                           NotenLinieX(ArraySort(ii), 1) < (nlSum + nXinnen10) Then
                        ii2 = NotenLinieY(ArraySort(ii), 1) - lMin  'Event = LinenabstandB v(i)
                        If ii2 > nAbstand3p5 Then    'event = laenge l3
                            ii3 = NotenLinieX(ArraySort(ii), 1)
                            ii5 = NotenLinieX(ArraySort(ii), 2)
                            lMin = NotenLinieY(ArraySort(ii), 1)
                            i = 1
                            NotenLinieX(ArraySort(ii), 3) = i
                        Else
                            If ii2 >= nAbstand0p5 And ii2 <= nAbstand1p6 Then
                                lMin = NotenLinieY(ArraySort(ii), 1)
                                i = i + 1
                                If Math.Abs(NotenLinieX(ArraySort(ii), 1) - ii3) < nAbstand5p0 Then
                                    If Math.Abs(NotenLinieX(ArraySort(ii), 2) - ii5) < nAbstand5p0 Then
                                        NotenLinieX(ArraySort(ii), 3) = i
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Next
            'ENDE SCANNER ZEILE zur Seite NOTENZEILE
            'Nur die größte Zeile in x erkennen
            iSum = 0
            ' Runs are numbered in column 5 from top to bottom. A run covers every sorted entry
            ' from its start line up to the line before the next start, including rejected
            ' entries.
            ii3 = 0
            ii4 = 0
            For ii = 1 To pNotenLinienMax
                If (NotenLinieX(ArraySort(ii), 3) = 1) Then     ' Event L3
                    ii5 = ii - 1
                    If (ii4 > 0) Then
                        ' A run is written only when more than one positive-status line has been
                        ' counted. iSum is reset only after writing, so a lone start line's count
                        ' carries into the next run.
                        If (iSum > 1) Then
                            ii3 = ii3 + 1
                            For I = ii4 To ii5
                                NotenLinieX(ArraySort(I), 5) = ii3
                            Next I
                            iSum = 0
                        End If
                    End If
                    ii4 = ii
                End If
                If (NotenLinieX(ArraySort(ii), 3) > 0) Then    'event = laenge l3
                    iSum = iSum + 1
                End If
            Next
            ' The last run reaches to the end of ArraySort, so it is closed here after the loop.
            If iSum > 1 Then
                ii3 = ii3 + 1
                For I = ii4 To pNotenLinienMax
                    NotenLinieX(ArraySort(I), 5) = ii3
                Next I
            End If
            'Test ausgabe mit testbereinich 1 bis 3 setzen welche lin ausgegeben werden
            For ii = 1 To pNotenLinienMax
                ii3 = NotenLinieX(ArraySort(ii), 5)
                ' These ZeilenAusgabe codes keep a subset of runs and negate the others. 135 keeps
                ' odd runs. 246 keeps even runs. 147 keeps runs with number mod 3 equal to 1, and
                ' 258 those equal to 2. 1245 drops every third run. Run 0 is unaffected because -0
                ' is 0.
                If ZeilenAusgabe = 135 Then
                    If (ii3 Mod 2) = 0 Then
                        NotenLinieX(ArraySort(ii), 5) = -ii3
                    End If
                End If
                If ZeilenAusgabe = 246 Then
                    If (ii3 Mod 2) = 1 Then
                        NotenLinieX(ArraySort(ii), 5) = -ii3
                    End If
                End If
                If ZeilenAusgabe = 147 Then
                    If ((ii3 Mod 3) <> 1) Then
                        NotenLinieX(ArraySort(ii), 5) = -ii3
                    End If
                End If
                If ZeilenAusgabe = 258 Then
                    If ((ii3 Mod 3) <> 2) Then
                        NotenLinieX(ArraySort(ii), 5) = -ii3
                    End If
                End If
                If ZeilenAusgabe = 1245 Then
                    If ((ii3 Mod 3) = 0) Then
                        NotenLinieX(ArraySort(ii), 5) = -ii3
                    End If
                End If
            Next
            ' This averages the gaps between successive kept, numbered lines, counting only gaps
            ' in the run range. The first gap, measured from 0, is normally too large and is
            ' ignored. For example, lines at 100, 110, 121, 131 and 141 give (10+11+10+10)/4 =
            ' 10.25.
            SummeW = 0
            ii4 = 0
            ii3 = 0
            For ii = 1 To pNotenLinienMax
                If NotenLinieX(ArraySort(ii), 5) > 0 Then      'event = ohneaussortierte
                    If NotenLinieX(ArraySort(ii), 3) > 0 Then      'event = laenge l3
                        ii2 = NotenLinieY(ArraySort(ii), 1) - ii4  'Event = LinenabstandB v(i)
                        ii4 = NotenLinieY(ArraySort(ii), 1)
                        If ii2 >= nAbstand0p5 And ii2 <= nAbstand1p6 Then
                            ii3 = ii3 + 1
                            SummeW = SummeW + ii2
                        End If
                    End If
                End If
            Next
            If ii3 > 0 Then
                NotenLinienAbstandBild = SummeW / ii3
            Else
                ' A spacing of 0 means no usable gaps. It also keeps the next pass on width-based
                ' scaling.
                NotenLinienAbstandBild = 0
            End If
            ' The first pass only needs the spacing. Row building below depends on
            ' NotenLinienAbstandBild being set by an earlier pass.
            If (durchGang = 1) Then Exit Sub
            'Zeilen nach rechts vervollständigen in x
            i = 0
            ' Every run start tries to extend its run downward with unassigned lines. A line
            ' qualifies if its gap is 0.7 to 1.3 times the spacing, its length is over 80 % of the
            ' start line's length, and one end lines up within nAbstand5p0.
            For ii = 1 To pNotenLinienMax
                If NotenLinieX(ArraySort(ii), 3) = 1 Then      'event = laenge l3
                    ii3 = NotenLinieX(ArraySort(ii), 1)
                    ii5 = NotenLinieX(ArraySort(ii), 2)
                    iu2 = ii5 - ii3
                    i = 1
                    ii4 = NotenLinieY(ArraySort(ii), 1)
                    For ii2 = ii + 1 To pNotenLinienMax
                        If NotenLinieX(ArraySort(ii2), 3) = 0 Then  'event = laenge l3
                            iu = NotenLinieY(ArraySort(ii2), 1) - ii4  'Event = LinenabstandB v(i)
                            If (NotenLinieX(ArraySort(ii2), 2) - NotenLinieX(ArraySort(ii2), 1)) > (iu2 * 0.8) Then
                                If iu > 0.7 * NotenLinienAbstandBild Then
                                    If iu < 1.3 * NotenLinienAbstandBild Then
                                        If (Math.Abs(NotenLinieX(ArraySort(ii2), 1) - ii3) < nAbstand5p0 Or
                                            (Math.Abs(NotenLinieX(ArraySort(ii2), 2) - ii5) < nAbstand5p0)) Then
                                            If Math.Abs(NotenLinieX(ArraySort(ii2), 2) - NotenLinieX(ArraySort(ii2), 1)) > (0.8 * (ii5 - ii3)) Then
                                                ii4 = NotenLinieY(ArraySort(ii2), 1)
                                                i = i + 1
                                                NotenLinieX(ArraySort(ii2), 3) = i
                                                ' A run is complete at five lines, so the search for
                                                ' this start stops.
                                                If i = 5 Then Exit For
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' An already numbered line becomes the new reference for the gap, and
                            ' the counter continues from its number. Reaching the next run's start
                            ' line ends the search.
                            If NotenLinieX(ArraySort(ii2), 3) > 0 Then
                                ii4 = NotenLinieY(ArraySort(ii2), 1)
                                i = NotenLinieX(ArraySort(ii2), 3)
                                If i = 1 Then Exit For
                            End If
                        End If
                    Next
                End If
            Next

            'Zeilen nach Steigung Vervollständigen
            ii2 = 0
            NotenZeileSchrägeDurchschnitt = 0
            iu4 = 0
            For ii = 1 To pNotenLinienMax
                ' The loop counts how many lines follow the start with consecutive numbers 2, 3
                ' and so on. The run ends at the next start or at the first number out of
                ' sequence, and ii5 becomes its last sorted position.
                If NotenLinieX(ArraySort(ii), 3) = 1 Then      'event = laenge l3
                    iu = 1
                    ii5 = 0
                    For iu2 = ii + 1 To pNotenLinienMax
                        If NotenLinieX(ArraySort(iu2), 3) > 0 Then    'event = laenge l3
                            If NotenLinieX(ArraySort(iu2), 3) = 1 Then  'event = laenge l3
                                ii5 = iu2 - 1
                                Exit For
                            Else
                                iu = iu + 1
                                If NotenLinieX(ArraySort(iu2), 3) <> iu Then
                                    iu = iu - 1
                                    ii5 = iu2 - 1
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    ' If no end was found, the run extends to the last sorted entry.
                    If ii5 = 0 Then ii5 = pNotenLinienMax
                    ' Only a run numbered 1 to 5 without gaps becomes a finished row. Its left and
                    ' right ends and heights are the averages of its five numbered lines.
                    If iu = 5 Then
                        SummeW = 0 ' Y ist höhe in unserem Fall
                        SummeH = 0
                        SummeX1 = 0 'Unten ist Y2
                        SummeX2 = 0 'X2 ist rechts X1 ist links
                        For ii3 = ii To ii5
                            If NotenLinieX(ArraySort(ii3), 3) > 0 Then  'event = laenge l3
                                SummeW = SummeW + NotenLinieY(ArraySort(ii3), 1)
                                SummeH = SummeH + NotenLinieY(ArraySort(ii3), 2)
                                SummeX1 = SummeX1 + NotenLinieX(ArraySort(ii3), 1)
                                SummeX2 = SummeX2 + NotenLinieX(ArraySort(ii3), 2)
                            End If
                        Next
                        SummeW = SummeW / 5
                        SummeH = SummeH / 5
                        SummeX1 = SummeX1 / 5
                        SummeX2 = SummeX2 / 5
                        iu = SummeX2 - SummeX1
                        ' Rise and width are stored as Integers, so the slope uses rounded values.
                        ' For example, left y 100, right y 104, x from 50 to 850 gives 4/800 =
                        ' 0.005.
                        ii7 = SummeH - SummeW
                        ' At most 30 rows are kept. Any further row overwrites slot 30.
                        If ii2 < 30 Then
                            ii2 = ii2 + 1
                        End If
                        NotenZeileX(ii2, 1) = SummeX1
                        NotenZeileX(ii2, 2) = SummeX2
                        NotenZeileY(ii2) = SummeW
                        NotenZeileSchräge(ii2) = ii7 / iu
                        NotenZeileSchrägeDurchschnitt = NotenZeileSchrägeDurchschnitt + NotenZeileSchräge(ii2)
                        iu4 = iu4 + 1
                    Else
                        ' A run with two to four numbered lines becomes a row needing repair.
                        ' Column 3 holds the sorted position of its start line, and its x and y
                        ' stay 0 for now.
                        If iu > 1 Then '20080702 So wählen dass nur mehr als ein Punkt hinreichend sein soll
                            If ii2 < 30 Then
                                ii2 = ii2 + 1
                            End If
                            NotenZeileX(ii2, 3) = ii
                        End If
                    End If
                End If
            Next
            ' The average slope covers only complete rows. It stays 0 if there are none.
            If iu4 > 0 Then NotenZeileSchrägeDurchschnitt = NotenZeileSchrägeDurchschnitt / iu4
            NotenZeileMax = ii2
            'Auswahl für welche zeilen ersetzt werden den anderen zeilen kann der durchschnitt übertragen werden
            If ZeilenAusgabe = 123 Or ZeilenAusgabe = 1234 Then
            Else
                ' Except for codes 123 and 1234, rows needing repair that are outside the selected
                ' pattern get -1, so they are not repaired below. Here the pattern applies to row
                ' numbers, not run numbers.
                For ii = 1 To NotenZeileMax
                    If NotenZeileX(ii, 3) > 0 Then
                        If ZeilenAusgabe = 135 Then
                            If (ii Mod 2) = 0 Then
                                NotenZeileX(ii, 3) = -1
                            End If
                        End If
                        If ZeilenAusgabe = 246 Then
                            If (ii Mod 2) = 1 Then
                                NotenZeileX(ii, 3) = -1
                            End If
                        End If
                        If ZeilenAusgabe = 147 Then
                            If ((ii Mod 3) <> 1) Then
                                NotenZeileX(ii, 3) = -1
                            End If
                        End If
                        If ZeilenAusgabe = 258 Then
                            If ((ii Mod 3) <> 2) Then
                                NotenZeileX(ii, 3) = -1
                            End If
                        End If
                        If ZeilenAusgabe = 1245 Then
                            If ((ii Mod 3) = 0) Then
                                NotenZeileX(ii, 3) = -1
                            End If
                        End If
                    End If
                Next
            End If
            ' Each row needing repair is rebuilt from the candidate lines around its start line.
            For ii = 1 To NotenZeileMax
                If NotenZeileX(ii, 3) > 0 Then
                    iu2 = NotenZeileX(ii, 3)
                    ii4 = NotenLinieY(ArraySort(iu2), 1)
                    'JETZT von anfang bis zum ende ausfühlen
                    ii5 = 1
                    ' The window extends upward until the previous run start, or until a line lies
                    ' more than two spacings above the start line.
                    For ii2 = iu2 - 1 To 1 Step -1
                        If NotenLinieX(ArraySort(ii2), 3) = 1 Then       'event laenge oder l3
                            ii5 = ii2 + 1
                            Exit For
                        Else
                            ii6 = ii4 - NotenLinieY(ArraySort(ii2), 1)  'event linenabstand
                            If ii6 > 2 * NotenLinienAbstandBild Then
                                ii5 = ii2 + 1
                                Exit For
                            End If
                        End If
                    Next
                    ii4 = NotenLinieY(ArraySort(iu2), 1)
                    ' The window extends downward until the next run start, or until a line lies
                    ' more than six spacings below the start line.
                    ii6 = pNotenLinienMax
                    For ii2 = iu2 + 1 To pNotenLinienMax
                        If NotenLinieX(ArraySort(ii2), 3) = 1 Then
                            ii6 = ii2 - 1
                            Exit For
                        Else
                            If NotenLinieY(ArraySort(ii2), 1) - ii4 > 6 * NotenLinienAbstandBild Then  'event linenabstand
                                ii6 = ii2 - 1
                                Exit For
                            End If
                        End If
                    Next
                    For ii2 = ii5 To ii6
                        ' Every candidate starts with a score of 200, and each check below
                        ' subtracts a penalty.
                        NotenLinieX(ArraySort(ii2), 4) = 200 'GleichChange(i)
                    Next
                    'links = nooimal
                    ii2 = 0
                    ii4 = 0
                    For ii3 = ii5 To ii6
                        ' The reference left end is the mean over candidates near nlSum. The
                        ' penalty is one tenth of the distance from it. For example, 8 pixels away
                        ' costs 0.8.
                        If (NotenLinieX(ArraySort(ii3), 1) > (nlSum - nXaussen10) And
                            NotenLinieX(ArraySort(ii3), 1) < (nlSum + nXinnen10)) Then
                            ii4 = ii4 + NotenLinieX(ArraySort(ii3), 1)
                            ii2 = ii2 + 1
                        End If
                    Next
                    If ii2 > 0 Then
                        ii4 = ii4 / ii2
                    End If
                    For ii3 = ii5 To ii6
                        NotenLinieX(ArraySort(ii3), 4) = NotenLinieX(ArraySort(ii3), 4) -
                                             Math.Abs(NotenLinieX(ArraySort(ii3), 1) - ii4) / 10
                    Next
                    'rechts = faktor 3
                    ii2 = 0
                    ii4 = 0
                    For ii3 = ii5 To ii6
                        If (NotenLinieX(ArraySort(ii3), 2) < (lsSum + nXaussen10) And
                            NotenLinieX(ArraySort(ii3), 2) > (lsSum - nXinnen20)) Then
                            ii4 = ii4 + NotenLinieX(ArraySort(ii3), 2)
                            ii2 = ii2 + 1
                        End If
                    Next
                    If ii2 > 0 Then
                        ii4 = ii4 / ii2
                    End If
                    For ii3 = ii5 To ii6
                        NotenLinieX(ArraySort(ii3), 4) = NotenLinieX(ArraySort(ii3), 4) -
                                                 Math.Abs(NotenLinieX(ArraySort(ii3), 2) - ii4) / 10
                    Next
                    'Winkel anpassung 'LinienWinkel(i)
                    For ii3 = ii5 To ii6
                        ' Each gap to a neighbor that differs from the measured spacing costs the
                        ' size of the difference, for both the upper and the lower neighbor.
                        If ii3 > ii5 Then
                            ii4 = Math.Abs(NotenLinieY(ArraySort(ii3), 1) - NotenLinieY(ArraySort(ii3 - 1), 1))
                            NotenLinieX(ArraySort(ii3), 4) = NotenLinieX(ArraySort(ii3), 4) - Math.Abs(ii4 - NotenLinienAbstandBild)
                        End If
                        If ii3 < ii6 Then
                            ii4 = Math.Abs(NotenLinieY(ArraySort(ii3), 1) - NotenLinieY(ArraySort(ii3 + 1), 1))
                            NotenLinieX(ArraySort(ii3), 4) = NotenLinieX(ArraySort(ii3), 4) - Math.Abs(ii4 - NotenLinienAbstandBild)
                        End If
                    Next
                    'faktor 5
                    For ii3 = ii5 To ii6
                        ' The expected height change along a line is its length times the previous
                        ' row's slope. Any deviation of the actual change from it is subtracted.
                        ii4 = Math.Abs((NotenLinieX(ArraySort(ii3), 2) - NotenLinieX(ArraySort(ii3), 1)) * NotenZeileSchräge(ii - 1))
                        NotenLinieX(ArraySort(ii3), 4) = NotenLinieX(ArraySort(ii3), 4) -
                               (Math.Abs(NotenLinieY(ArraySort(ii3), 2) - NotenLinieY(ArraySort(ii3), 1)) - ii4)
                    Next
                    ii2 = ii6 - ii5 + 1
                    ' From a window larger than five lines, the lowest positive score is removed
                    ' repeatedly until five remain. Ties remove the lower line because the
                    ' comparison uses <=. A removed line gets its score negated and status -20.
                    If ii2 > 5 Then
                        Do
                            ii4 = 200
                            For ii3 = ii5 To ii6
                                If NotenLinieX(ArraySort(ii3), 4) > 0 Then           'event = tiefvergleich b3olue
                                    If NotenLinieX(ArraySort(ii3), 4) <= ii4 Then   'event = abschnittv
                                        ii4 = NotenLinieX(ArraySort(ii3), 4)
                                        iu2 = ii3
                                    End If
                                End If
                            Next
                            NotenLinieX(ArraySort(iu2), 4) = (-(NotenLinieX(ArraySort(iu2), 4)))
                            If NotenLinieX(ArraySort(iu2), 3) > 0 Then   'event = laenge l3
                                NotenLinieX(ArraySort(iu2), 3) = -20
                            End If
                            ii2 = ii2 - 1
                        Loop Until ii2 = 5
                    End If
                    'Konvertieren
                    i = 0
                    ' Lines that keep a positive score are renumbered 1, 2, 3 and so on from the
                    ' top.
                    For ii3 = ii5 To ii6
                        If NotenLinieX(ArraySort(ii3), 4) > 0 Then         'event = tiefvergleich b3olue
                            i = i + 1
                            NotenLinieX(ArraySort(ii3), 3) = i
                        End If
                    Next
                    'Winkel ausgeben
                    SummeW = 0
                    SummeH = 0
                    ii4 = 0
                    For ii3 = ii5 To ii6
                        If NotenLinieX(ArraySort(ii3), 3) > 0 Then
                            SummeW = SummeW + NotenLinieY(ArraySort(ii3), 1)
                            SummeH = SummeH + NotenLinieY(ArraySort(ii3), 2)
                            ii4 = ii4 + 1
                            ' The line numbered 3 is the middle line, and the row's x ends and
                            ' width are taken from it.
                            If NotenLinieX(ArraySort(ii3), 3) = 3 Then iu2 = ii3
                        End If
                    Next
                    If ii4 > 0 Then
                        SummeW = SummeW / ii4
                        SummeH = SummeH / ii4
                        iu = NotenLinieX(ArraySort(iu2), 2) - NotenLinieX(ArraySort(iu2), 1)
                        ii7 = SummeH - SummeW
                        ' Only a repair that ends with exactly five lines fills in the row. Column
                        ' 3 is then set to 0 to mark the row as repaired. Otherwise the row keeps
                        ' its positive marker and is reported below.
                        If ii4 = 5 Then
                            NotenZeileX(ii, 1) = NotenLinieX(ArraySort(iu2), 1)
                            NotenZeileX(ii, 2) = NotenLinieX(ArraySort(iu2), 2)
                            NotenZeileY(ii) = SummeW
                            NotenZeileX(ii, 3) = 0
                            NotenZeileSchräge(ii) = ii7 / iu
                        End If
                    End If
                End If
                ' This is called for every row, repaired or not, with the row number.
                WeissVerhältnisRechnen(GrauToleranz, ii)
            Next
            ' Ausblenden: Zeilen mit NotenZeileX(i, 3) = -9999 entfernen
            ii2 = 0
            ' Rows whose column 3 is -9999 are dropped. Later rows move up in order.
            For ii = 1 To NotenZeileMax
                If Not NotenZeileX(ii, 3) = -9999 Then
                    ii2 = ii2 + 1
                    NotenZeileX(ii2, 1) = NotenZeileX(ii, 1)
                    NotenZeileX(ii2, 2) = NotenZeileX(ii, 2)
                    NotenZeileY(ii2) = NotenZeileY(ii)
                    NotenZeileX(ii2, 3) = NotenZeileX(ii, 3)
                    NotenZeileSchräge(ii2) = NotenZeileSchräge(ii)
                End If
            Next
            NotenZeileMax = ii2
            'Ausgabe
            'ausgabe Fehler
            ii2 = 0
            finalMessage = ""
            ' Any row still marked positive could not be repaired and is listed by its row number.
            For ii = 1 To NotenZeileMax
                If NotenZeileX(ii, 3) > 0 Then
                    finalMessage = finalMessage & vbCrLf & " Fehler In Zeile " & ii
                    ii2 = ii2 + 1
                End If
            Next
            If ii2 > 0 Then
                ' The warning appears only if the measured spacing is within the plausible range
                ' 7.5 to 10.3. Choosing Cancel sets Abbruch.
                If NotenLinienAbstandBild >= NotenLinienAbstandBildMin Then
                    If NotenLinienAbstandBild <= NotenLinienAbstandBildMax Then
                        If MsgBox(frmZitherSprache.UebersetzenWort("Notenzeilen-Fehler ") & finalMessage,
                                 MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel,
                                 frmZitherSprache.UebersetzenWort("Zither-Scanner")) = MsgBoxResult.Cancel Then
                            Abbruch = True
                        End If
                    End If
                End If
            End If
            'ENDE ausgabe Fehler
            'ausblenden probehalber zeile mit 0 anstatt 30 schreiben
            For ii = 1 To 30
                ' Slots beyond the final row count are zeroed in x, column 3 and y. This matters
                ' because compaction above can leave copies of moved rows there.
                If ii > NotenZeileMax Then
                    NotenZeileX(ii, 1) = 0
                    NotenZeileX(ii, 2) = 0
                    NotenZeileX(ii, 3) = 0
                    NotenZeileY(ii) = 0
                End If
            Next
            TestAnzeigeSchreiben()
        End If
    End Sub


    ''' <summary>
    ''' The row limit depends on ZeilenAusgabe: 9 for 0 or 123, 18 for 135, 19 for 246, and 25 for
    ''' 147 or 258. Code 1245 and any other value impose no limit. The range input runs if the limit
    ''' is exceeded or if ZeilenBereichAktiv was already set.
    ''' </summary>
    Public Sub ZeilenBereichKontrollieren()
        Dim zeilenProblem As Boolean
        Select Case ZeilenAusgabe
            Case 0, 123 'test
                If NotenZeileMax > 9 Then zeilenProblem = True
            Case 135
                If NotenZeileMax > 18 Then zeilenProblem = True
            Case 246
                If NotenZeileMax > 19 Then zeilenProblem = True
            Case 147
                If NotenZeileMax > 25 Then zeilenProblem = True
            Case 258
                If NotenZeileMax > 25 Then zeilenProblem = True
            Case 1245
        End Select
        If zeilenProblem Or ZeilenBereichAktiv Then ZeilenBereichsEingabe()
        ' The flag is cleared in every case, so a range request applies to one check only.
        ZeilenBereichAktiv = False
    End Sub


End Module
