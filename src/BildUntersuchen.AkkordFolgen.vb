' Follows a dark stroke in BildOhneLinien pixel by pixel, where a pixel counts as dark when its
' value is at or below SchwelleSchwarzWeiss. It records start, corner and end points, plus the
' points where side strokes branch off, into the shared table AkkordMasse, and then follows each
' recorded branch in turn. Column 7 of every row holds a code for the kind of point, and these
' codes steer both the branch search and the later conversion into segments. After tracing,
' AkkordFeldBestimmen is called. AkkordLinienSuchen then turns the rows into bounding-box and
' segment entries in AkkordLinien, merging near-duplicates.
Option Strict Off
Option Explicit On

Module BildUntersuchen
    ''' <summary>
    ''' The outer loop handles one stroke per pass. The inner loop walks horizontally while dxStart
    ''' is nonzero and vertically while dyStart is nonzero, switching axis at the end of each run.
    ''' It stops when the walk stalls, repeats itself or fills the table. The first stroke is
    ''' retried once in the opposite direction; branch strokes are not. AkkordMasse columns are: 1
    ''' x, 2 y, 3 and 4 the side on which a side stroke was found, 5 and 6 the direction, 7 the
    ''' code.
    ''' </summary>
    Public Sub AkkordFolgen(ByVal xStart As Integer, ByVal yStart As Integer, ByVal dxStart As Integer, ByVal dyStart As Integer)
        Dim dxSticheInnen As Integer
        Dim dxSticheLücke As Integer

        Dim i As Integer
        Dim k As Integer
        Dim x As Integer
        Dim y As Integer
        Dim xStich As Integer
        Dim yStich As Integer
        Dim dxAusgang As Integer
        Dim dyAusgang As Integer
        Dim RücksprungGefunden As Boolean
        Dim UmkehrPunktRechts As Boolean
        Dim StichEnde As Integer
        Dim Reihe As Integer
        Dim ElementeGleich As Integer
        Dim schluss As Boolean
        Dim Richtungswechsel As Boolean
        Dim Versuch As Integer
        Dim t As Integer
        Dim yLinie As Integer
        Dim dxLinienSprung As Integer
        Dim dyLinienSprung As Integer

        ' dxSticheInnen is the perpendicular distance at which side strokes are probed, and
        ' dxLinienSprung is the length of the scan along the walk once a probe hits dark.
        dxSticheInnen = 3
        ' With dxSticheLücke at 0, the gap test in the branch marking below never succeeds,
        ' because no absolute distance is below 0.
        dxSticheLücke = 0
        dxLinienSprung = 3
        dyLinienSprung = 3

        ' Row 0 stays all zero and serves as the predecessor of row 1 in the repetition check.
        Array.Clear(AkkordMasse, 0, AkkordMasse.Length)

        i = 0
        Reihe = 0

        dxAusgang = dxStart
        dyAusgang = dyStart
        x = xStart
        y = yStart
        ' The start point becomes row 1 with code 10; xStich and yStich are still 0 at this point.
        If i < AkkordMasseGrösse Then
            i = (i + 1)
            AkkordMasse(i, 1) = x
            AkkordMasse(i, 2) = y
            AkkordMasse(i, 3) = xStich
            AkkordMasse(i, 4) = yStich
            AkkordMasse(i, 5) = dxStart
            AkkordMasse(i, 6) = dyStart
            AkkordMasse(i, 7) = 10
        End If
        ' Each pass advances before it tests, so stepping back here makes the first test fall on
        ' the start pixel itself.
        x = (x - dxAusgang)
        y = (y - dyAusgang)
        Do
            ' Versuch counts the stops of the current stroke: for the main stroke, the first stop
            ' reverses direction and the second ends the stroke.
            Versuch = 1
            Do
                If Not dxStart = 0 Then
                    x = (x + dxAusgang)
                    dyAusgang = 0
                    ' A dark pixel continues the run. If the pixel ahead is light but a diagonal
                    ' neighbour ahead is dark, dyAusgang makes the walk drift by one row. When
                    ' both diagonals are dark, +1 wins because it is tested last.
                    If Not BildOhneLinien(x, y) > SchwelleSchwarzWeiss Then
                        If BildOhneLinien(x + dxAusgang, y) > SchwelleSchwarzWeiss Then
                            '    Richtungswechsel V26
                            If Not BildOhneLinien(x + dxAusgang, y - 1) > SchwelleSchwarzWeiss Then
                                dyAusgang = -1
                            End If
                            If Not BildOhneLinien(x + dxAusgang, y + 1) > SchwelleSchwarzWeiss Then
                                dyAusgang = +1
                            End If
                        End If

                        If i < AkkordMasseGrösse Then
                            'Untersuchung innere Stiche gegenüber liegend
                            If Not BildOhneLinien(x, y + dxSticheInnen) > SchwelleSchwarzWeiss Then
                                ' A nonzero yStich blocks recording the same side stroke again
                                ' until both probe pixels turn light.
                                If yStich = 0 Then
                                    If dxAusgang > 0 Then StichEnde = (x + dxLinienSprung)
                                    If dxAusgang < 0 Then StichEnde = (x - dxLinienSprung)
                                    ' The scan runs from x in walking direction and stops at the
                                    ' first light pixel at the probe row, which marks the far edge
                                    ' of the side stroke. Example: x=20, dxAusgang=1, first light
                                    ' at k=23 gives the dark span 20..22 and the stored midpoint
                                    ' (20+23-1)/2 = 21.
                                    For k = x To StichEnde Step dxAusgang
                                        If BildOhneLinien(k, y + dxSticheInnen) > SchwelleSchwarzWeiss Then
                                            ' The scan covers at most dxLinienSprung steps, so
                                            ' with both values at 3 this distance check holds for
                                            ' every k reached.
                                            If Math.Abs((x - k)) <= dyLinienSprung Then
                                                yStich = 1
                                                If i < AkkordMasseGrösse Then
                                                    i = (i + 1)
                                                    ' This row leaves column 7 at 0, which the branch
                                                    ' marking later turns into 1 (pending branch).
                                                    AkkordMasse(i, 1) = CType((x + k - dxAusgang) / 2, Integer)
                                                    AkkordMasse(i, 2) = y
                                                    AkkordMasse(i, 4) = yStich
                                                    AkkordMasse(i, 5) = dxStart
                                                    AkkordMasse(i, 6) = dyStart
                                                End If
                                            End If
                                            Exit For
                                        End If
                                    Next k
                                End If
                            End If
                            'Untersuchung innere Stiche gegenüber liegend
                            If Not BildOhneLinien(x, (y - dxSticheInnen)) > SchwelleSchwarzWeiss Then
                                ' The same probe is run on the other side at y-3 and recorded with
                                ' yStich = -1; since yStich is tested again, only the first side
                                ' found is recorded while the flag is set.
                                If yStich = 0 Then
                                    If dxAusgang > 0 Then StichEnde = (x + dxLinienSprung)
                                    If dxAusgang < 0 Then StichEnde = (x - dxLinienSprung)
                                    For k = x To StichEnde Step dxAusgang
                                        If BildOhneLinien(k, (y - dxSticheInnen)) > SchwelleSchwarzWeiss Then
                                            If Math.Abs((x - k)) <= dyLinienSprung Then
                                                yStich = -1
                                                If i < AkkordMasseGrösse Then
                                                    i = (i + 1)
                                                    AkkordMasse(i, 1) = CType((x + k - dxAusgang) / 2, Integer)
                                                    AkkordMasse(i, 2) = y
                                                    AkkordMasse(i, 4) = yStich
                                                    AkkordMasse(i, 5) = dxStart
                                                    AkkordMasse(i, 6) = dyStart
                                                End If
                                            End If
                                            Exit For
                                        End If
                                    Next k
                                End If
                            End If
                        End If
                        ' Clearing yStich only once both probe pixels are light lets the next side
                        ' stroke further along the run be recorded.
                        If BildOhneLinien(x, y + dxSticheInnen) > SchwelleSchwarzWeiss And BildOhneLinien(x, y - dxSticheInnen) > SchwelleSchwarzWeiss Then
                            yStich = 0
                        End If
                        ' The diagonal drift is applied after the probes, so they test the row in
                        ' which the dark pixel was found.
                        y = (y + dyAusgang)
                    Else
                        '   ------------   Zschl V26 Korr
                        dyStart = 0
                        ' A light pixel ends the horizontal run. The vertical direction becomes +1
                        ' if the current or the previous column is dark at y+1, and -1 if only y-1
                        ' is dark. If both are dark, -1 is chosen when either column is darker on
                        ' the y-1 side; for example, values 40 at y-1 and 90 at y+1 give -1.
                        If BildOhneLinien(x, y + 1) <= SchwelleSchwarzWeiss Or BildOhneLinien(x - dxAusgang, y + 1) <= SchwelleSchwarzWeiss Then
                            dyStart = 1
                        End If
                        If BildOhneLinien(x, y - 1) <= SchwelleSchwarzWeiss Or BildOhneLinien(x - dxAusgang, y - 1) <= SchwelleSchwarzWeiss Then
                            If dyStart = 0 Then
                                dyStart = -1
                            Else
                                If BildOhneLinien(x, y - 1) < BildOhneLinien(x, y + 1) Or BildOhneLinien(x - dxAusgang, y - 1) < BildOhneLinien(x - dxAusgang, y + 1) Then
                                    dyStart = -1
                                End If
                            End If
                        End If
                        ' Steps back onto the last dark pixel, stored as a corner with code 5;
                        ' dxStart = 0 ends horizontal mode.
                        x = (x - dxAusgang)
                        dxStart = 0
                        If i < AkkordMasseGrösse Then
                            i = (i + 1)
                            AkkordMasse(i, 1) = x
                            AkkordMasse(i, 2) = y
                            AkkordMasse(i, 5) = dxStart
                            AkkordMasse(i, 6) = dyStart
                            AkkordMasse(i, 7) = 5
                        End If
                        dyAusgang = dyStart
                        ' Backing y off by the new direction lets the vertical part, which
                        ' advances first, test the corner pixel itself.
                        y = (y - dyAusgang)
                    End If

                End If

                ' Mirrors the horizontal walk with the axes swapped; it can run in the same pass
                ' right after the horizontal part has set dyStart.
                If Not dyStart = 0 Then
                    y = (y + dyAusgang)
                    dxAusgang = 0
                    ' yLinie caps the walk at AkkordHöheProbelauf2 (or 50 when that is not
                    ' positive) beyond the start row's y. A pixel past it is handled like a light
                    ' pixel and ends the vertical run; smaller y values are not limited.
                    If AkkordHöheProbelauf2 > 0 Then
                        yLinie = CType(AkkordMasse(1, 2) + AkkordHöheProbelauf2, Integer)
                    Else
                        yLinie = (AkkordMasse(1, 2) + 50)
                    End If

                    If BildOhneLinien(x, y) <= SchwelleSchwarzWeiss And y <= yLinie Then

                        If BildOhneLinien(x, y + dyAusgang) > SchwelleSchwarzWeiss Then
                            '   Richtungswechsel V26
                            If Not BildOhneLinien(x - 1, y + dyAusgang) > SchwelleSchwarzWeiss Then
                                dxAusgang = -1
                            End If
                            If Not BildOhneLinien(x + 1, y + dyAusgang) > SchwelleSchwarzWeiss Then
                                dxAusgang = +1
                            End If
                        End If

                        If i < AkkordMasseGrösse Then
                            'Untersuchung innere Stiche gegenüber liegend
                            If Not BildOhneLinien(x + dxSticheInnen, y) > SchwelleSchwarzWeiss Then
                                If xStich = 0 Then
                                    If dyAusgang > 0 Then StichEnde = (y + dxLinienSprung)
                                    If dyAusgang < 0 Then StichEnde = (y - dxLinienSprung)
                                    For k = y To StichEnde Step dyAusgang
                                        If BildOhneLinien(x + dxSticheInnen, k) > SchwelleSchwarzWeiss Then
                                            If Math.Abs((y - k)) <= dyLinienSprung Then
                                                xStich = 1
                                                If i < AkkordMasseGrösse Then
                                                    i = (i + 1)
                                                    AkkordMasse(i, 1) = x
                                                    AkkordMasse(i, 2) = CType((y + k - dyAusgang) / 2, Integer)
                                                    AkkordMasse(i, 3) = xStich
                                                    AkkordMasse(i, 5) = dxStart
                                                    AkkordMasse(i, 6) = dyStart
                                                End If
                                            End If
                                            Exit For
                                        End If
                                    Next k
                                End If
                            End If
                            'Untersuchung innere Stiche gegenüber liegend
                            If Not BildOhneLinien((x - dxSticheInnen), y) > SchwelleSchwarzWeiss Then
                                If xStich = 0 Then
                                    If dyAusgang > 0 Then StichEnde = (y + dxLinienSprung)
                                    If dyAusgang < 0 Then StichEnde = (y - dxLinienSprung)
                                    For k = y To StichEnde Step dyAusgang
                                        If BildOhneLinien((x - dxSticheInnen), k) > SchwelleSchwarzWeiss Then
                                            If Math.Abs((y - k)) <= dyLinienSprung Then
                                                xStich = -1
                                                If i < AkkordMasseGrösse Then
                                                    i = (i + 1)
                                                    AkkordMasse(i, 1) = x
                                                    AkkordMasse(i, 2) = CType((y + k - dyAusgang) / 2, Integer)
                                                    AkkordMasse(i, 3) = xStich
                                                    AkkordMasse(i, 5) = dxStart
                                                    AkkordMasse(i, 6) = dyStart
                                                End If
                                            End If
                                            Exit For
                                        End If
                                    Next k
                                End If
                            End If
                        End If
                        If BildOhneLinien(x + dxSticheInnen, y) > SchwelleSchwarzWeiss And BildOhneLinien((x - dxSticheInnen), y) > SchwelleSchwarzWeiss Then
                            xStich = 0
                        End If
                        x = (x + dxAusgang)
                    Else
                        '   ------------   Zschl V26 Korr
                        dxStart = 0
                        ' The new horizontal direction is chosen as above, testing x+1 and x-1 in
                        ' the current row and in the previous row.
                        If BildOhneLinien(x + 1, y) <= SchwelleSchwarzWeiss Or BildOhneLinien(x + 1, y - dyAusgang) <= SchwelleSchwarzWeiss Then
                            dxStart = 1
                        End If
                        If BildOhneLinien((x - 1), y) <= SchwelleSchwarzWeiss Or BildOhneLinien((x - 1), y - dyAusgang) <= SchwelleSchwarzWeiss Then
                            If dxStart = 0 Then
                                dxStart = -1
                            Else
                                If BildOhneLinien((x - 1), y) < BildOhneLinien((x + 1), y) Or BildOhneLinien((x - 1), y - dyAusgang) < BildOhneLinien((x + 1), y - dyAusgang) Then
                                    dxStart = -1
                                End If
                            End If
                        End If
                        y = (y - dyAusgang)
                        dyStart = 0
                        If i < AkkordMasseGrösse Then
                            i = (i + 1)
                            AkkordMasse(i, 1) = x
                            AkkordMasse(i, 2) = y
                            AkkordMasse(i, 5) = dxStart
                            AkkordMasse(i, 6) = dyStart
                            AkkordMasse(i, 7) = 5
                        End If
                        ' The corner is stored with code 5, and x is backed off so the horizontal
                        ' part's first advance lands on it.
                        dxAusgang = dxStart
                        x = (x - dxAusgang)
                    End If
                End If

                ' Compares the newest pair of rows (i-1, i) with every earlier consecutive pair.
                ' Equality in all 7 columns of both rows means the walk has reached a state it
                ' already passed and would otherwise cycle.
                RücksprungGefunden = False
                For t = 1 To (i - 1)
                    ElementeGleich = 0
                    For k = 1 To 7
                        If (AkkordMasse(t - 1, k) = AkkordMasse((i - 1), k)) And (AkkordMasse(t, k) = AkkordMasse(i, k)) Then
                            ElementeGleich = (ElementeGleich + 1)
                        End If
                    Next k
                    If ElementeGleich = 7 Then
                        RücksprungGefunden = True
                        Exit For
                    End If
                Next t

                ' Stops when no direction is left, a repetition was found or the table is full.
                ' The last row becomes an end point with code 19 and no direction.
                If (dxStart = 0 And dyStart = 0) Or RücksprungGefunden Or i >= AkkordMasseGrösse Then
                    dyStart = 0
                    dxStart = 0
                    AkkordMasse(i, 5) = dxStart
                    AkkordMasse(i, 6) = dyStart
                    AkkordMasse(i, 7) = 19
                    ' During a branch walk, Richtungswechsel is True, so the first stop ends the
                    ' stroke.
                    If Richtungswechsel Then Exit Do
                    ' On the main stroke's first stop, the walk restarts at the end point with
                    ' each nonzero direction of the previous row negated. The restart is recorded
                    ' with code 12.
                    If Versuch = 1 Then
                        If AkkordMasse((i - 1), 5) <> 0 Then
                            dxStart = (AkkordMasse((i - 1), 5) * -1)
                            x = AkkordMasse(i, 1)
                            y = AkkordMasse(i, 2)
                            dxAusgang = dxStart
                            dyAusgang = dyStart
                        End If
                        If AkkordMasse((i - 1), 6) <> 0 Then
                            dyStart = (AkkordMasse((i - 1), 6) * -1)
                            x = AkkordMasse(i, 1)
                            y = AkkordMasse(i, 2)
                            dxAusgang = dxStart
                            dyAusgang = dyStart
                        End If
                        If i < AkkordMasseGrösse Then
                            i = (i + 1)
                            AkkordMasse(i, 1) = x
                            AkkordMasse(i, 2) = y
                            AkkordMasse(i, 5) = dxStart
                            AkkordMasse(i, 6) = dyStart
                            AkkordMasse(i, 7) = 12
                        End If
                    End If
                    ' The second stop ends the inner loop even when no restart was set up.
                    Versuch = (Versuch + 1)
                    If Versuch > 2 Then Exit Do
                End If

            Loop
            Richtungswechsel = False

            ' AkkordMasseMax is refreshed after each walk, so rows added by branch walks also
            ' become candidates for the branch search.
            AkkordMasseMax = i

            'Lücke   V19
            For t = 1 To AkkordMasseMax
                ' Only side-stroke rows leave column 7 at 0; they become 1, a pending branch. Code
                ' 3 would flag one lying closer than dxSticheLücke to its neighbouring rows along
                ' the walk's axis.
                If AkkordMasse(t, 7) = 0 Then
                    AkkordMasse(t, 7) = 1
                    UmkehrPunktRechts = False
                    If AkkordMasse(t, 3) <> 0 Then               '  x Stich
                        If Math.Abs((AkkordMasse(t, 2) - AkkordMasse((t - 1), 2))) < dxSticheLücke Then UmkehrPunktRechts = True
                        If Math.Abs((AkkordMasse(t, 2) - AkkordMasse((t + 1), 2))) < dxSticheLücke Then UmkehrPunktRechts = True
                    End If
                    If AkkordMasse(t, 4) <> 0 Then               '  y Stich
                        If Math.Abs((AkkordMasse(t, 1) - AkkordMasse((t - 1), 1))) < dxSticheLücke Then UmkehrPunktRechts = True
                        If Math.Abs((AkkordMasse(t, 1) - AkkordMasse((t + 1), 1))) < dxSticheLücke Then UmkehrPunktRechts = True
                    End If
                    If UmkehrPunktRechts Then AkkordMasse(t, 7) = 3
                End If
            Next t
            ' Reihe continues from where the previous search stopped, so every row is examined at
            ' most once over all passes.
            Do
                dxStart = 0
                dyStart = 0
                If Reihe < AkkordMasseGrösse Then Reihe = (Reihe + 1)
                If AkkordMasse(Reihe, 7) = 1 Then
                    If AkkordMasse(Reihe, 3) <> 0 Then               '   x Stich
                        ' The branch direction is the side (±1) on which the side stroke was
                        ' found, perpendicular to the walk that found it. Setting the code to 2
                        ' marks the branch as followed.
                        dxStart = AkkordMasse(Reihe, 3)
                    End If
                    If AkkordMasse(Reihe, 4) <> 0 Then               '   y Stich
                        dyStart = AkkordMasse(Reihe, 4)
                    End If
                    x = AkkordMasse(Reihe, 1)
                    y = AkkordMasse(Reihe, 2)
                    dxAusgang = dxStart
                    dyAusgang = dyStart
                    AkkordMasse(Reihe, 7) = 2
                End If
            Loop Until dxStart <> 0 Or dyStart <> 0 Or Reihe = AkkordMasseMax
            ' The next inner loop is a branch walk, so its first stop ends it without reversal.
            Richtungswechsel = True

            ' The branch start is recorded with code 13.
            If i < AkkordMasseGrösse Then
                i = (i + 1)
                AkkordMasse(i, 1) = x
                AkkordMasse(i, 2) = y
                AkkordMasse(i, 5) = dxStart
                AkkordMasse(i, 6) = dyStart
                AkkordMasse(i, 7) = 13
            End If

        Loop Until Reihe = AkkordMasseMax

        ' The last row is marked with code 20 as the end of the whole trace.
        AkkordMasse(i, 7) = 20
        AkkordMasseMax = i
        ' schluss starts False, so AkkordLinienSuchen runs only if AkkordFeldBestimmen sets it to
        ' True.
        schluss = False
        AkkordFeldBestimmen(schluss)
        If schluss Then AkkordLinienSuchen()

    End Sub
    ''' <summary>
    ''' Appends to AkkordLinien (at most 2000 rows) after the existing AkkordLinienMax entries,
    ''' which are left untouched. It adds one bounding-box entry and one segment per qualifying
    ''' trace row, then marks near-duplicates among the new entries and packs the survivors
    ''' together. Columns 1 and 2 hold x values, 3 and 4 y values, 5 the code.
    ''' </summary>
    Public Sub AkkordLinienSuchen()
        Dim ElementeGleich As Integer
        Dim i As Integer
        Dim k As Integer
        Dim j As Integer
        Dim t As Integer
        Dim AkkordLinienMaxSchutz As Integer
        Dim DxToleranzStart As Integer
        DxToleranzStart = 3

        ' AkkordLinienMaxSchutz fixes the count of earlier entries; only entries after it are
        ' compared and moved.
        AkkordLinienMaxSchutz = AkkordLinienMax
        i = AkkordLinienMaxSchutz
        If i < 2000 Then
            i = (i + 1)
            ' The box entry uses the corrected x bounds when AkkordSchräge is positive. It carries
            ' code 44, with AkkordZeile in column 6.
            If AkkordSchräge > 0 Then
                AkkordLinien(i, 1) = AkkordxMinKorr
                AkkordLinien(i, 2) = AkkordxMaxKorr
            Else
                AkkordLinien(i, 1) = AkkordxMin
                AkkordLinien(i, 2) = AkkordxMax
            End If
            AkkordLinien(i, 3) = AkkordyMin
            AkkordLinien(i, 4) = AkkordyMax
            AkkordLinien(i, 5) = 44
            AkkordLinien(i, 6) = AkkordZeile
        End If

        For j = 1 To AkkordMasseMax
            Select Case AkkordMasse(j, 7)
                ' Each row with one of these codes starts a segment to the point of the following
                ' row. Rows coded 1 (not followed), 19 or 20 (end points) start none. Example: row
                ' j with code 5 at (30,12) and row j+1 at (30,25) give x 30..30, y 12..25.
                Case 2, 3, 5, 10, 11, 12, 13
                    If i < 2000 Then
                        i = (i + 1)
                        AkkordLinien(i, 1) = AkkordMasse(j, 1)
                        AkkordLinien(i, 2) = AkkordMasse((j + 1), 1)
                        AkkordLinien(i, 3) = AkkordMasse(j, 2)
                        AkkordLinien(i, 4) = AkkordMasse((j + 1), 2)
                        AkkordLinien(i, 5) = AkkordMasse(j, 7)
                    End If
            End Select
        Next j

        AkkordLinienMax = i

        ' Each entry still positive marks every later positive entry whose four coordinates all
        ' lie within DxToleranzStart of its own. The marked entry gets -i, the index it
        ' duplicates. Example: (10,20,40,41) against (12,20,41,44) differs by 2,0,1,3, so the
        ' later entry is marked. Marked entries are not used as comparands afterwards.
        For i = (AkkordLinienMaxSchutz + 1) To AkkordLinienMax
            If AkkordLinien(i, 5) > 0 Then

                For j = (i + 1) To AkkordLinienMax
                    If AkkordLinien(j, 5) > 0 Then
                        ElementeGleich = 0
                        If Math.Abs((AkkordLinien(i, 1) - AkkordLinien(j, 1))) <= DxToleranzStart Then
                            ElementeGleich = (ElementeGleich + 1)
                        End If
                        If Math.Abs((AkkordLinien(i, 2) - AkkordLinien(j, 2))) <= DxToleranzStart Then
                            ElementeGleich = (ElementeGleich + 1)
                        End If
                        If Math.Abs((AkkordLinien(i, 3) - AkkordLinien(j, 3))) <= DxToleranzStart Then
                            ElementeGleich = (ElementeGleich + 1)
                        End If
                        If Math.Abs((AkkordLinien(i, 4) - AkkordLinien(j, 4))) <= DxToleranzStart Then
                            ElementeGleich = (ElementeGleich + 1)
                        End If
                        If ElementeGleich = 4 Then AkkordLinien(j, 5) = (0 - i)
                    End If
                Next j
            End If
        Next i
        t = AkkordLinienMaxSchutz
        ' Copies columns 1 to 5 of every positive entry to the next free slot, keeping their
        ' order. The box entry comes first and cannot be marked, so it is copied onto itself and
        ' keeps its column 6.
        For i = (AkkordLinienMaxSchutz + 1) To AkkordLinienMax
            If AkkordLinien(i, 5) > 0 Then
                If t < 2000 Then
                    t = (t + 1)
                    For k = 1 To 5
                        AkkordLinien(t, k) = AkkordLinien(i, k)
                    Next k
                End If
            End If
        Next i
        ' The count now covers only the protected entries plus the survivors; rows beyond it keep
        ' stale data.
        AkkordLinienMax = t
    End Sub
End Module
