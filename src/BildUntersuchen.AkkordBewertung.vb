' Recognises a chord symbol in a bounded image region. It chains detected arc segments, checks
' whether they bend along a circle, and finds straight lines on the box edges, storing each
' finding as a text label in AkkLinienBewertung. AkkordBogenUntersuchen must run after the segment
' and line arrays are filled, and AkkordBewertungsTabelleFüllen must run before
' AkkordBewertungSuchen. AkkordBewertungSuchen then checks the stored labels against the scored
' pattern table and appends at most one chord letter, plus an optional "m" entry, to the chord
' result arrays. AkkordBewertungSpeichern adds each label once and flips the sign of the line's
' column 5, so that line is not picked again.
Option Strict Off
Option Explicit On
Partial Module BildUntersuchen
    ''' <summary>
    ''' Rebuilds the label list from the arc segments and edge lines of the current chord box, then
    ''' calls AkkordBewertungSuchen. Columns 1 and 2 of each segment row are horizontal start and
    ''' end, columns 3 and 4 are vertical start and end, and column 6 holds the segment's place in
    ''' the chain.
    ''' </summary>
    Public Sub AkkordBogenUntersuchen(ByRef akkGefunden As Boolean)
        Dim i, j, k, ix, iy, x, y, dx, dy, Schritt, Baustein2, akkBogenEnde, akkBogenLP, akkBogenLQ, akkBogenLR As Integer
        ' Scratch copy used for reordering; its 0 to 100 row range caps how many segments can be
        ' reordered.
        Dim akkBogenPunkteTemp(100, 6) As Integer
        Dim doppelIntervall As Integer = 2
        Dim yAbstand As Integer = 2
        Dim xMitte, yMitte, startLR, distanz As Integer
        ' Tolerance for the circle test, a quarter of the box width: for a box 40 wide, CInt(40 /
        ' 4) = 10.
        Dim xAbstand As Integer = CInt((AkkordxMax - AkkordxMin) / 4)
        Dim zeichenAnzahl As Integer = 3
        Dim yTest As Integer = 2
        Dim anzTrefferX, anzTrefferY As Integer
        Dim akkGriff As Boolean
        Dim wo As String
        ' The start direction comes from the labels of the previous run: if any of them is
        ' "GGSLP", the chain must start with a segment running right instead of left.
        Array.Clear(AkkBogenPunkte, 0, AkkBogenPunkte.Length)
        wo = "Links"
        For i = 1 To AkkLinienBewertungMax
            If AkkLinienBewertung(i, 2) = "GGSLP" Then wo = "Rechts"
        Next
        ' Old labels are dropped only after that check, because the check reads them.
        Array.Clear(AkkLinienBewertung, 0, AkkLinienBewertung.Length)
        AkkLinienBewertungMax = 0
        Schritt = 0
        ' Works on a copy, so the chain ranks written into column 6 never touch
        ' AkkBogenPunkteOriginal.
        For i = 1 To AkkBogenPunkteOriginalMax
            For j = 1 To 6
                AkkBogenPunkte(i, j) = AkkBogenPunkteOriginal(i, j)
            Next j
        Next i
        AkkBogenPunkteMax = AkkBogenPunkteOriginalMax
        '###########################################################
        akkBogenLQ = 0
        akkBogenEnde = 0
        ' Each pass adds at most one segment to the chain, and the loop stops after a pass that
        ' finds none. The first segment must run in the chosen direction and may not climb by more
        ' than 3 pixels (dy >= -3). Each later segment must start within yTest (2 pixels) of the
        ' previous segment's end, both horizontally and vertically.
        Do
            akkBogenLP = 0
            For i = 1 To AkkBogenPunkteMax
                ' Only segments with a column 5 value from 1 to 39 are considered, and only those
                ' not yet in the chain (column 6 still 0).
                If AkkBogenPunkte(i, 5) > 0 And AkkBogenPunkte(i, 5) < 40 Then
                    ' Baustein2 is 0 until the first link is found and then holds that link's
                    ' index, so later links must come from rows after it.
                    If AkkBogenPunkte(i, 6) = 0 And i > Baustein2 Then
                        x = AkkBogenPunkte(i, 1)
                        y = AkkBogenPunkte(i, 2)
                        xMitte = AkkBogenPunkte(i, 3)
                        yMitte = AkkBogenPunkte(i, 4)
                        dx = y - x
                        dy = yMitte - xMitte
                        If akkBogenEnde = 0 Then
                            If wo = "Links" Then
                                If dx < 0 And dy >= -3 Then akkBogenLP = i
                            Else
                                If dx > 0 And dy >= -3 Then akkBogenLP = i
                            End If
                        Else
                            If Math.Abs(dy) > Math.Abs(dx) Then
                                If (Math.Abs(xMitte - AkkBogenPunkte(akkBogenLQ, 4)) <= yTest) And (Math.Abs(x - AkkBogenPunkte(akkBogenLQ, 2)) <= yTest) Then akkBogenLP = i
                            Else
                                If (Math.Abs(x - AkkBogenPunkte(akkBogenLQ, 2)) <= yTest) And (Math.Abs(xMitte - AkkBogenPunkte(akkBogenLQ, 4)) <= yTest) Then akkBogenLP = i
                            End If
                        End If
                        ' The first suitable row wins, so the chain follows row order when two
                        ' candidates fit.
                        If akkBogenLP > 0 Then Exit For
                    End If
                End If
            Next i
            ' Column 6 receives the running chain position 1, 2, 3, and so on; akkBogenLQ
            ' remembers the last link for the next proximity test.
            If akkBogenLP > 0 Then
                akkBogenEnde = akkBogenEnde + 1
                AkkBogenPunkte(akkBogenLP, 6) = akkBogenEnde
                If akkBogenEnde = 1 Then Baustein2 = akkBogenLP
                akkBogenLQ = akkBogenLP
            End If
        Loop Until akkBogenLP = 0
        '###########################################################
        For i = 1 To AkkBogenPunkteMax
            For j = 1 To 6
                akkBogenPunkteTemp(i, j) = AkkBogenPunkte(i, j)
            Next j
        Next i
        akkBogenLR = 0
        ' Moves the chained segments to rows 1..n in chain order. Each pass picks the smallest
        ' positive rank below 100, copies columns 1 to 5, and then makes the temp rank negative so
        ' it is never picked again.
        Do
            akkBogenLQ = 100
            akkBogenLP = 0
            For i = 1 To AkkBogenPunkteMax
                If akkBogenPunkteTemp(i, 6) > 0 Then
                    If akkBogenPunkteTemp(i, 6) < akkBogenLQ Then
                        akkBogenLQ = akkBogenPunkteTemp(i, 6)
                        akkBogenLP = i
                    End If
                End If
            Next i
            If akkBogenLP > 0 Then
                akkBogenLR = akkBogenLR + 1
                For j = 1 To 5
                    AkkBogenPunkte(akkBogenLR, j) = akkBogenPunkteTemp(akkBogenLP, j)
                Next j
                akkBogenPunkteTemp(akkBogenLP, 6) = akkBogenLR
                AkkBogenPunkte(akkBogenLR, 6) = akkBogenPunkteTemp(akkBogenLP, 6)
                akkBogenPunkteTemp(akkBogenLP, 6) = -akkBogenPunkteTemp(akkBogenLP, 6)
            End If
        Loop Until akkBogenLP = 0
        ' Rows beyond the new maximum keep stale data; later loops only read up to
        ' AkkBogenPunkteMax.
        AkkBogenPunkteMax = akkBogenLR
        ' Of two consecutive chain segments with the same start point (columns 1 and 3 equal), the
        ' earlier one is dropped by zeroing its rank. Row 0 has rank 0 after the clear, so row 1
        ' is never compared.
        For i = 1 To AkkBogenPunkteMax
            If AkkBogenPunkte(i, 6) > 0 And AkkBogenPunkte(i - 1, 6) > 0 Then
                akkGriff = False
                If AkkBogenPunkte(i, 1) <> AkkBogenPunkte(i - 1, 1) Then akkGriff = True
                If AkkBogenPunkte(i, 3) <> AkkBogenPunkte(i - 1, 3) Then akkGriff = True
            End If
            If akkGriff = False Then AkkBogenPunkte(i - 1, 6) = 0
        Next i
        akkBogenLR = 0
        ' k and ix collect the lowest and highest column 3 of the kept rows.
        k = Integer.MaxValue : ix = 0
        ' Packs the surviving rows to the front and renumbers them 1..n, so every remaining row
        ' has a positive rank.
        For i = 1 To AkkBogenPunkteMax
            If AkkBogenPunkte(i, 6) > 0 Then
                akkBogenLR = akkBogenLR + 1
                AkkBogenPunkte(akkBogenLR, 6) = akkBogenLR
                For j = 1 To 5
                    AkkBogenPunkte(akkBogenLR, j) = AkkBogenPunkte(i, j)
                Next j
                '#####################################################################
                If AkkBogenPunkte(i, 3) < k Then k = AkkBogenPunkte(i, 3)
                If AkkBogenPunkte(i, 3) > ix Then ix = AkkBogenPunkte(i, 3)
            End If
        Next i
        AkkBogenPunkteMax = akkBogenLR
        Dim anzLP, anzLM As Integer
        anzLP = 0 : anzLM = 0
        ' Counts segments starting at or left of the first segment's start (the first one
        ' included) against those starting further right. This decides the side used for the
        ' circle centre and the edge lines.
        For i = 1 To AkkBogenPunkteMax
            If AkkBogenPunkte(i, 1) <= AkkBogenPunkte(1, 1) Then
                anzLP += 1
            Else
                anzLM += 1
            End If
        Next i
        xMitte = CInt((AkkordxMin + AkkordxMax) / 2)
        yMitte = CInt((AkkordyMin + AkkordyMax) / 2)
        ' The circle and line tests run only when the chain's vertical starts reach more than 2
        ' pixels above and below the box's vertical middle. Otherwise no labels are stored and
        ' AkkLinienBewertungMax stays 0.
        If k < yMitte - 2 And ix > yMitte + 2 Then
            '##############################################################################
            y = yMitte
            ' Places a circle of radius half the box height against the left or right edge. For
            ' example, with xMin 100, xMax 140, yMin 10 and yMax 50, the left case gives centre x
            ' 120 at y 30 with radius startLR 20.
            If anzLP < anzLM Then
                xMitte = CInt(AkkordxMax - (AkkordyMax - AkkordyMin) / 2)
                startLR = AkkordxMax - xMitte
            Else
                xMitte = CInt(AkkordxMin + (AkkordyMax - AkkordyMin) / 2)
                startLR = xMitte - AkkordxMin
            End If
            '##############################################################################
            anzTrefferY = 0
            ' Counts segment starts whose distance from the centre is within xAbstand of the
            ' radius. The scan stops at the first segment whose start lies more than 3 pixels
            ' above the previous one.
            For i = 1 To AkkBogenPunkteMax
                If AkkBogenPunkte(i, 6) > 0 Then
                    x = AkkBogenPunkte(i, 1)
                    k = AkkBogenPunkte(i, 3)
                    dy = k - AkkBogenPunkte(i - 1, 3)
                    If dy < -3 Then Exit For
                    iy = Math.Abs(xMitte - x)
                    ix = Math.Abs(y - k)
                    ' With centre (120, 30) and a start at (102, 28): sqrt(18² + 2²) = sqrt(328) ≈
                    ' 18, and |20 - 18| = 2 ≤ 10, so it counts as a hit.
                    distanz = CInt(Math.Sqrt(iy * iy + ix * ix))
                    If Math.Abs(startLR - distanz) <= xAbstand Then anzTrefferY = anzTrefferY + 1
                End If
            Next i
            ' Three hits (zeichenAnzahl) store "BL" or "BR" with line index 0.
            If anzTrefferY >= zeichenAnzahl Then
                If anzLP >= anzLM Then
                    AkkordBewertungSpeichern(Schritt, 0, "BL")
                Else
                    AkkordBewertungSpeichern(Schritt, 0, "BR")
                End If
            End If
            ' Row 1 of AkkLinienTemp is skipped, as are lines whose column 5 is -1. A line
            ' qualifies when both of its horizontal ends are within 2 pixels of the right edge (or
            ' beyond it), it starts no more than 2 pixels below the middle, and it ends within 2
            ' pixels of the bottom.
            If anzLP >= anzLM Then
                For j = 2 To AkkLinienTempMax
                    If AkkLinienTemp(j, 5) <> -1 Then
                        If AkkordxMax - AkkLinienTemp(j, 1) <= doppelIntervall And AkkordxMax - AkkLinienTemp(j, 2) <= doppelIntervall Then
                            If AkkLinienTemp(j, 3) - yMitte <= yAbstand And AkkordyMax - AkkLinienTemp(j, 4) <= yAbstand Then
                                AkkordBewertungSpeichern(Schritt, j, "GS(G)")
                            End If
                        End If
                    End If
                Next j
            Else
                ' Mirror case at the left edge. The line must start near the top rather than the
                ' middle, and it is labelled "GGSL".
                For j = 2 To AkkLinienTempMax
                    If AkkLinienTemp(j, 5) <> -1 Then
                        If AkkLinienTemp(j, 1) - AkkordxMin <= doppelIntervall And AkkLinienTemp(j, 2) - AkkordxMin <= doppelIntervall Then
                            If AkkLinienTemp(j, 3) - AkkordyMin <= yAbstand And AkkordyMax - AkkLinienTemp(j, 4) <= yAbstand Then
                                AkkordBewertungSpeichern(Schritt, j, "GGSL")
                            End If
                        End If
                    End If
                Next j
            End If
            ' Schritt was raised by AkkordBewertungSpeichern through ByRef, so it is the number of
            ' stored labels.
            AkkLinienBewertungMax = Schritt
        End If
        akkGefunden = False
        ' Matching always starts from "not found"; only a successful table match sets it to True.
        AkkordBewertungSuchen(akkGefunden)
    End Sub
    ''' <summary>
    ''' Tries the table blocks from the lowest score string upward and stops at the first block
    ''' whose conditions all hold for the current labels. The result is appended after the existing
    ''' chords, and AkkordeMax is updated.
    ''' </summary>
    Public Sub AkkordBewertungSuchen(ByRef akkGefunden As Boolean)
        Dim i, j, k, l, Treffer, akkTreffer, tiefstePunktzahl, pkt, Eintragsteil As Integer
        Dim Eintrag1, Eintrag2, Eintrag3, akkElement As String
        Dim akkElementOK, akkAlleOK As Boolean
        ' Marks blocks already tried, indexed by their start position (0, 10, ... 190).
        Dim akkVerwProhib(300) As Integer
        Treffer = AkkordeMax
        '#############################################################
        Do
            ' Chooses the untried block with the smallest score. On equal scores the earlier block
            ' wins, because the comparison is strict. pkt stays -1 once every block has been
            ' tried, which ends the loop.
            akkTreffer = 1000
            pkt = -1
            For j = 0 To AkkBewertungsTabMax Step 10
                If j < AkkBewertungsTabMax Then
                    If akkVerwProhib(j) = 0 Then
                        tiefstePunktzahl = CInt(AkkBewertungsTab(j))
                        If tiefstePunktzahl < akkTreffer Then
                            akkTreffer = tiefstePunktzahl
                            pkt = j
                        End If
                    End If
                End If
            Next j
            '-----------------------------------------------------------------------------------------
            If pkt > -1 Then
                akkVerwProhib(pkt) = 1
                ' Block layout: score, condition count n, n conditions, then the result letter at
                ' pkt + n + 2.
                Eintragsteil = CInt(AkkBewertungsTab(pkt + 1))
                If Eintragsteil > 0 Then
                    akkAlleOK = True
                    ' Each condition holds up to three alternatives separated by ";". Unused slots
                    ' keep the placeholder "x". For example, "-GHSRM;GS(G);GGSLP" splits into
                    ' "-GHSRM", "GS(G)" and "GGSLP".
                    For i = pkt + 2 To pkt + Eintragsteil + 1
                        Eintrag1 = "x" : Eintrag2 = "x" : Eintrag3 = "x"
                        j = AkkBewertungsTab(i).IndexOf(";")
                        If j > 0 Then
                            Eintrag1 = AkkBewertungsTab(i).Substring(0, j)
                            l = AkkBewertungsTab(i).IndexOf(";", j + 1)
                            If l > 0 Then
                                Eintrag2 = AkkBewertungsTab(i).Substring(j + 1, l - j - 1)
                                If l + Len(Eintrag2) < Len(AkkBewertungsTab(i)) Then Eintrag3 = AkkBewertungsTab(i).Substring(l + 1, Len(AkkBewertungsTab(i)) - l - 1)
                            Else
                                Eintrag2 = AkkBewertungsTab(i).Substring(j + 1, Len(AkkBewertungsTab(i)) - j - 1)
                            End If
                        Else
                            Eintrag1 = AkkBewertungsTab(i)
                        End If
                        '------------------------------------------
                        If Left(Eintrag1, 1) = "-" Then
                            akkElement = Eintrag1.Substring(1, Len(Eintrag1) - 1)
                            akkElementOK = True
                            For k = 1 To AkkLinienBewertungMax
                                If AkkLinienBewertung(k, 2) = akkElement Or AkkLinienBewertung(k, 2) = Eintrag2 Or AkkLinienBewertung(k, 2) = Eintrag3 Then akkElementOK = False
                            Next k
                        Else
                            ' A positive condition holds when at least one stored label equals one
                            ' of its alternatives.
                            akkElementOK = False
                            For k = 1 To AkkLinienBewertungMax
                                If AkkLinienBewertung(k, 2) = Eintrag1 Or AkkLinienBewertung(k, 2) = Eintrag2 Or AkkLinienBewertung(k, 2) = Eintrag3 Then akkElementOK = True
                            Next k
                        End If
                        If akkElementOK = False Then akkAlleOK = False
                    Next i
                    '------------------------------------------------------------------
                    If akkAlleOK = True Then
                        If Treffer < 200 Then
                            Treffer = Treffer + 1
                            AkkordBuchstaben(Treffer) = AkkBewertungsTab(pkt + Eintragsteil + 2)
                            AkkordDaten(Treffer, 1) = AkkordZeile
                            AkkordDaten(Treffer, 2) = CInt((AkkordxMin + AkkordxMax) / 2)
                            AkkordDaten(Treffer, 3) = AkkordyMin
                            ' The block start index is stored, so callers can see which pattern
                            ' matched.
                            AkkordDaten(Treffer, 4) = pkt
                            ' Vertical offset of the chord's top from the reference y of its staff
                            ' line.
                            AkkordDaten(Treffer, 5) = AkkordyMin - NotenZeileY(AkkordZeile)
                            AkkordDaten(Treffer, 6) = AkkordxMax - AkkordxMin + 1
                            AkkordDaten(Treffer, 7) = AkkordyMax - AkkordyMin + 1
                            akkGefunden = True
                            'Prüfen ob Modulation:-------------------------------------------
                            Dim akkBreite As Integer = AkkordxMax - AkkordxMin
                            Dim grauAnz As Integer = 0
                            Dim ix, iy As Integer
                            ' Scans 25 pixels right of the box, 4 pixels above its bottom. It
                            ' counts places where a grey value at or above the threshold is
                            ' followed by one at or below it.
                            iy = AkkordyMax - 4
                            For ix = AkkordxMax + 1 To AkkordxMax + 25
                                If BildGrauWert(ix, iy) >= SchwelleSchwarzWeiss And BildGrauWert(ix + 1, iy) <= SchwelleSchwarzWeiss Then grauAnz += 1
                            Next ix
                            ' Three or more such changes add an extra "m" entry 25 pixels to the
                            ' right of the chord. This entry fills only fields 1 to 5.
                            If grauAnz >= 3 Then
                                If Treffer < 200 Then
                                    Treffer = Treffer + 1
                                    AkkordBuchstaben(Treffer) = "m"
                                    AkkordDaten(Treffer, 1) = AkkordZeile
                                    AkkordDaten(Treffer, 2) = AkkordDaten(Treffer - 1, 2) + 25
                                    AkkordDaten(Treffer, 3) = AkkordDaten(Treffer - 1, 3)
                                    AkkordDaten(Treffer, 4) = pkt
                                    AkkordDaten(Treffer, 5) = AkkordyMin - NotenZeileY(AkkordZeile)
                                End If
                            End If
                            '------------------------------------------------------------------
                            Exit Do
                        End If
                    End If
                End If
            End If
            '------------------------------------------------------------------------------------
        Loop Until pkt = -1
        AkkordeMax = Treffer
    End Sub
    '-----------------------------------------------------------------------------------------------------------------------------
    Public Sub AkkordBewertungsTabelleFüllen()
        ' Fills 20 blocks of 10 strings: score, condition count, conditions, result letter, then
        ' empty padding. AkkordBewertungSuchen tests lower scores first, so block 50 (score "21",
        ' five conditions) is tried before the shorter patterns.
        AkkBewertungsTab(0) = "36"
        AkkBewertungsTab(1) = "4"
        AkkBewertungsTab(2) = "GGSL"
        AkkBewertungsTab(3) = "GGSR"
        AkkBewertungsTab(4) = "GWLM"
        AkkBewertungsTab(5) = "-GWLO;GWLU"
        AkkBewertungsTab(6) = "H"
        AkkBewertungsTab(7) = ""
        AkkBewertungsTab(8) = ""
        AkkBewertungsTab(9) = ""
        '----------------------------------
        AkkBewertungsTab(10) = "23"
        AkkBewertungsTab(11) = "5"
        AkkBewertungsTab(12) = "GGSL"
        AkkBewertungsTab(13) = "GWLO"
        AkkBewertungsTab(14) = "GWLM"
        AkkBewertungsTab(15) = "GWLU"
        AkkBewertungsTab(16) = "GHSRO;GHSRU"
        AkkBewertungsTab(17) = "B"
        AkkBewertungsTab(18) = ""
        AkkBewertungsTab(19) = ""
        '-------------------------------------------
        AkkBewertungsTab(20) = "37"
        AkkBewertungsTab(21) = "4"
        AkkBewertungsTab(22) = "GGSL"
        AkkBewertungsTab(23) = "GWLO"
        AkkBewertungsTab(24) = "GWLM;GWLMK"
        AkkBewertungsTab(25) = "-GWLU;GGSR"
        AkkBewertungsTab(26) = "F"
        AkkBewertungsTab(27) = ""
        AkkBewertungsTab(28) = ""
        AkkBewertungsTab(29) = ""
        '-------------------------------------------
        AkkBewertungsTab(30) = "51"
        AkkBewertungsTab(31) = "2"
        ' The "\" and "/" in these labels are plain characters compared as text.
        AkkBewertungsTab(32) = "GGM\;GSch\"
        AkkBewertungsTab(33) = "GHM/;GSch/"
        AkkBewertungsTab(34) = "A"
        AkkBewertungsTab(35) = ""
        AkkBewertungsTab(36) = ""
        AkkBewertungsTab(37) = ""
        AkkBewertungsTab(38) = ""
        AkkBewertungsTab(39) = ""
        '-------------------------------------------
        AkkBewertungsTab(40) = "43"
        AkkBewertungsTab(41) = "3"
        AkkBewertungsTab(42) = "GGM/"
        AkkBewertungsTab(43) = "GGM\"
        AkkBewertungsTab(44) = "GWHM"
        AkkBewertungsTab(45) = "A"
        AkkBewertungsTab(46) = ""
        AkkBewertungsTab(47) = ""
        AkkBewertungsTab(48) = ""
        AkkBewertungsTab(49) = ""
        '----------------------------------
        AkkBewertungsTab(50) = "21"
        AkkBewertungsTab(51) = "5"
        AkkBewertungsTab(52) = "GGSL"
        AkkBewertungsTab(53) = "GGSR"
        AkkBewertungsTab(54) = "GWLO"
        AkkBewertungsTab(55) = "GWLM"
        AkkBewertungsTab(56) = "GWLU"
        AkkBewertungsTab(57) = "B"
        AkkBewertungsTab(58) = ""
        AkkBewertungsTab(59) = ""
        '-------------------------------------------
        AkkBewertungsTab(60) = "31"
        AkkBewertungsTab(61) = "4"
        AkkBewertungsTab(62) = "GGSL"
        AkkBewertungsTab(63) = "GGSR;G34SR"
        AkkBewertungsTab(64) = "GWLO"
        AkkBewertungsTab(65) = "GWLU"
        AkkBewertungsTab(66) = "D"
        AkkBewertungsTab(67) = ""
        AkkBewertungsTab(68) = ""
        AkkBewertungsTab(69) = ""
        '-------------------------------------------
        AkkBewertungsTab(70) = "52"
        AkkBewertungsTab(71) = "2"
        ' Uses the "BR" arc label stored by AkkordBogenUntersuchen together with a left edge line.
        AkkBewertungsTab(72) = "BR"
        AkkBewertungsTab(73) = "GGSL"
        AkkBewertungsTab(74) = "D"
        AkkBewertungsTab(75) = ""
        AkkBewertungsTab(76) = ""
        AkkBewertungsTab(77) = ""
        AkkBewertungsTab(78) = ""
        AkkBewertungsTab(79) = ""
        '-------------------------------------------
        AkkBewertungsTab(80) = "53"
        AkkBewertungsTab(81) = "2"
        AkkBewertungsTab(82) = "GGM\"
        AkkBewertungsTab(83) = "GWLM"
        AkkBewertungsTab(84) = "A"
        AkkBewertungsTab(85) = ""
        AkkBewertungsTab(86) = ""
        AkkBewertungsTab(87) = ""
        AkkBewertungsTab(88) = ""
        AkkBewertungsTab(89) = ""
        '-------------------------------------------
        AkkBewertungsTab(90) = "61"
        AkkBewertungsTab(91) = "1"
        ' Needs only the "BL" arc label. Block 100 ("54") is tried earlier and adds "GS(G)", so an
        ' arc with a matching right line gives "G" rather than "C".
        AkkBewertungsTab(92) = "BL"
        AkkBewertungsTab(93) = "C"
        AkkBewertungsTab(94) = ""
        AkkBewertungsTab(95) = ""
        AkkBewertungsTab(96) = ""
        AkkBewertungsTab(97) = ""
        AkkBewertungsTab(98) = ""
        AkkBewertungsTab(99) = ""
        '----------------------------------
        AkkBewertungsTab(100) = "54"
        AkkBewertungsTab(101) = "2"
        AkkBewertungsTab(102) = "BL"
        AkkBewertungsTab(103) = "GS(G)"
        AkkBewertungsTab(104) = "G"
        AkkBewertungsTab(105) = ""
        AkkBewertungsTab(106) = ""
        AkkBewertungsTab(107) = ""
        AkkBewertungsTab(108) = ""
        AkkBewertungsTab(109) = ""
        '----------------------------------
        AkkBewertungsTab(110) = "55"
        AkkBewertungsTab(111) = "2"
        AkkBewertungsTab(112) = "GGM\;GSch\"
        AkkBewertungsTab(113) = "GW(A)"
        AkkBewertungsTab(114) = "A"
        AkkBewertungsTab(115) = ""
        AkkBewertungsTab(116) = ""
        AkkBewertungsTab(117) = ""
        AkkBewertungsTab(118) = ""
        AkkBewertungsTab(119) = ""
        '-------------------------------------------
        AkkBewertungsTab(120) = "56"
        AkkBewertungsTab(121) = "2"
        AkkBewertungsTab(122) = "GGM\;GSch\"
        AkkBewertungsTab(123) = "LW(A)"
        AkkBewertungsTab(124) = "A"
        AkkBewertungsTab(125) = ""
        AkkBewertungsTab(126) = ""
        AkkBewertungsTab(127) = ""
        AkkBewertungsTab(128) = ""
        AkkBewertungsTab(129) = ""
        '-------------------------------------------
        AkkBewertungsTab(130) = "38"
        AkkBewertungsTab(131) = "4"
        AkkBewertungsTab(132) = "GGSL"
        AkkBewertungsTab(133) = "GGSR"
        AkkBewertungsTab(134) = "GWLU;GWLO"
        AkkBewertungsTab(135) = "-GWLM"
        AkkBewertungsTab(136) = "D"
        AkkBewertungsTab(137) = ""
        AkkBewertungsTab(138) = ""
        AkkBewertungsTab(139) = ""
        '-------------------------------------------
        AkkBewertungsTab(140) = "32"
        AkkBewertungsTab(141) = "4"
        AkkBewertungsTab(142) = "GGSL"
        AkkBewertungsTab(143) = "GWLO"
        AkkBewertungsTab(144) = "GWLM;GWLMK"
        AkkBewertungsTab(145) = "GWLU"
        AkkBewertungsTab(146) = "E"
        AkkBewertungsTab(147) = ""
        AkkBewertungsTab(148) = ""
        AkkBewertungsTab(149) = ""
        '-------------------------------------------
        AkkBewertungsTab(150) = "33"
        AkkBewertungsTab(151) = "4"
        AkkBewertungsTab(152) = "GGSL"
        AkkBewertungsTab(153) = "GWLO"
        AkkBewertungsTab(154) = "GWLU"
        ' A negated condition with three alternatives: "C" is rejected if any of these three
        ' labels is present.
        AkkBewertungsTab(155) = "-GHSRM;GS(G);GGSLP"
        AkkBewertungsTab(156) = "C"
        AkkBewertungsTab(157) = ""
        AkkBewertungsTab(158) = ""
        AkkBewertungsTab(159) = ""
        '-------------------------------------------
        AkkBewertungsTab(160) = "34"
        AkkBewertungsTab(161) = "4"
        AkkBewertungsTab(162) = "GGSL"
        AkkBewertungsTab(163) = "GWLO"
        AkkBewertungsTab(164) = "GWLU"
        AkkBewertungsTab(165) = "GS(G)"
        AkkBewertungsTab(166) = "G"
        AkkBewertungsTab(167) = ""
        AkkBewertungsTab(168) = ""
        AkkBewertungsTab(169) = ""
        '-------------------------------------------
        AkkBewertungsTab(170) = "45"
        AkkBewertungsTab(171) = "3"
        AkkBewertungsTab(172) = "GGSL"
        AkkBewertungsTab(173) = "GWLU"
        AkkBewertungsTab(174) = "GS(G)"
        AkkBewertungsTab(175) = "G"
        AkkBewertungsTab(176) = ""
        AkkBewertungsTab(177) = ""
        AkkBewertungsTab(178) = ""
        AkkBewertungsTab(179) = ""
        '----------------------------------
        AkkBewertungsTab(180) = "22"
        AkkBewertungsTab(181) = "5"
        AkkBewertungsTab(182) = "GGSL"
        AkkBewertungsTab(183) = "GWLO"
        AkkBewertungsTab(184) = "GWLM"
        AkkBewertungsTab(185) = "GWLU"
        AkkBewertungsTab(186) = "GHSRM"
        AkkBewertungsTab(187) = "B"
        AkkBewertungsTab(188) = ""
        AkkBewertungsTab(189) = ""
        '-------------------------------------------
        AkkBewertungsTab(190) = "35"
        AkkBewertungsTab(191) = "4"
        AkkBewertungsTab(192) = "GGSL"
        AkkBewertungsTab(193) = "GWLM"
        AkkBewertungsTab(194) = "-GWLO;GWLU"
        ' AkkBewertungsTabMax is set to 199, the last index filled; the search steps through block
        ' starts 0 to 190.
        AkkBewertungsTab(195) = "GHSRU;GHSRO"
        AkkBewertungsTab(196) = "H"
        AkkBewertungsTab(197) = ""
        AkkBewertungsTab(198) = ""
        AkkBewertungsTab(199) = ""
        '----------------------------------
        AkkBewertungsTabMax = 199
    End Sub
    ''' <summary>
    ''' Appends a label unless an equal label is already among the first pAkkBW entries, and raises
    ''' the caller's counter through ByRef. The line at index pAkkLT has its column 5 sign flipped;
    ''' index 0 is used for arc labels.
    ''' </summary>
    Public Sub AkkordBewertungSpeichern(ByRef pAkkBW As Integer, ByVal pAkkLT As Integer, ByVal bewertung As String)
        Dim i As Integer
        Dim kannSpeichern As Boolean = True
        For i = 1 To pAkkBW
            If AkkLinienBewertung(i, 2) = bewertung Then kannSpeichern = False
        Next i
        If kannSpeichern = True Then
            ' The counter stops at 20, so once 20 labels are stored each further new label
            ' overwrites entry 20.
            If pAkkBW < 20 Then pAkkBW = pAkkBW + 1
            AkkLinienBewertung(pAkkBW, 1) = pAkkLT
            AkkLinienBewertung(pAkkBW, 2) = bewertung
            ' Flipping the sign makes a stored line stand out from unused ones; a line whose
            ' column 5 was 1 becomes -1, which the line searches skip.
            AkkLinienTemp(pAkkLT, 5) = -AkkLinienTemp(pAkkLT, 5)
        End If
    End Sub
End Module
