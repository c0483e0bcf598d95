' Reorders and normalises the note rows held in the module's shared XML_ arrays, which run from
' row 1 to XML_StückBildMax, with -10 in XML_ZeitTakt1 meaning a row has no time. The two
' synchronise routines rebuild the rows in ascending time order, grouping times that differ by at
' most 1, and shrink XML_StückBildMax to the number of rows copied. The other routines change the
' arrays in place: they spread measure numbers to simultaneous rows, shift or offset note
' positions into range, rank simultaneous notes of one voice, move the second-highest note of a
' chord to voice 2, and tidy triplet marks. XML_StimmenAufteilen always ends by calling
' XML_TriolenKorrigieren.
Partial Module XMLRoutinen

''' <summary>
''' Unlike XML_Synchronisieren, it does not first fill missing times from XML_ZeitTakt2, so rows
''' still at -10 add no entry to the sorted time list.
''' </summary>
Public Sub XML_ZweitesSynchronisieren()
    Dim i As Integer
    Dim k As Integer
    Dim m As Integer
    Dim n As Integer
    Dim ZeitTaktMin As Long


    ' Pre-fills every slot with the 1000000 sentinel, so after sorting the real times come first
    ' and the first sentinel marks the end of the list.
    For i = 0 To XML_ZeitTaktTemp.Length - 1
        XML_ZeitTaktTemp(i) = 1000000
    Next

    For i = 1 To XML_StückBildMax
        If XML_ZeitTakt1(i) > -10 Then XML_ZeitTaktTemp(i - 1) = XML_ZeitTakt1(i)
    Next
    Array.Sort(XML_ZeitTaktTemp)

    ' The loop below reads only the ...Save arrays and writes through XML_ZeileÜbernehmen, so
    ' these two calls stay ahead of it.
    XML_StückBildRetten()
    XML_ArrayLöschen()

    ' k is the next destination row; n walks the sorted times.
    k = 1
    n = 0
    Do
        ZeitTaktMin = XML_ZeitTaktTemp(n)
        For m = 1 To XML_StückBildMax
            ' -100 marks a saved row as already copied, so each row is copied at most once even
            ' when its time appears several times in the sorted list.
            If XML_ZeitTakt2Save(m) > -100 Then
                ' Times within 1 count as simultaneous: for a slot time of 480, saved rows at 479,
                ' 480 or 481 match, but 482 does not.
                If Math.Abs(XML_ZeitTakt1Save(m) - ZeitTaktMin) < 2 Then
                    XML_ZeileÜbernehmen(m, k)
                    XML_ZeitTakt2Save(m) = -100
                    k = k + 1
                    ' Ends this time's scan at a row whose successor carries a measure number.
                    If XML_TaktNummerSave(m + 1) > 0 Then Exit For
                End If
            End If
        Next
        n = n + 1
    Loop Until XML_ZeitTaktTemp(n) = 1000000

    ' k advanced once per copied row, so k - 1 is the new row count; rows that matched no slot
    ' time are not carried over.
    XML_StückBildMax = k - 1

End Sub

Public Sub XML_Synchronisieren()
    Dim i As Integer
    Dim k As Integer
    Dim m As Integer
    Dim n As Integer
    Dim ZeitTaktMin As Long

    n = 0

    For i = 1 To XML_StückBildMax
        ' A row with no XML_ZeitTakt1 takes its XML_ZeitTakt2 time, so it takes part in the sort
        ' below.
        If XML_ZeitTakt2(i) > -10 And XML_ZeitTakt1(i) = -10 Then XML_ZeitTakt1(i) = XML_ZeitTakt2(i)
    Next

    For i = 0 To XML_ZeitTaktTemp.Length - 1
        XML_ZeitTaktTemp(i) = 1000000
    Next

    For i = 1 To XML_StückBildMax
        If XML_ZeitTakt1(i) > -10 Then XML_ZeitTaktTemp(i - 1) = XML_ZeitTakt1(i)
    Next
    Array.Sort(XML_ZeitTaktTemp)

    XML_StückBildRetten()
    XML_ArrayLöschen()

    k = 1
    n = 0
    Do
        ZeitTaktMin = XML_ZeitTaktTemp(n)
        For m = 1 To XML_StückBildMax
            If XML_ZeitTakt2Save(m) > -100 Then
                If Math.Abs(XML_ZeitTakt1Save(m) - ZeitTaktMin) < 2 Then
                    XML_ZeileÜbernehmen(m, k)
                    XML_ZeitTakt2Save(m) = -100
                    k = k + 1
                    If XML_TaktNummerSave(m + 1) > 0 Then Exit For
                End If
            End If
        Next
        n = n + 1
    Loop Until XML_ZeitTaktTemp(n) = 1000000

    XML_StückBildMax = k - 1

End Sub

Public Sub XML_TaktNummerKopieren()
    Dim i As Integer

    For i = 1 To XML_StückBildMax
        If XML_TaktNummer(i) > 0 Then

            ' Rows i-1 and i+1 are read, so slots 0 and XML_StückBildMax + 1 must exist. Only
            ' numbers still at 0 are filled; existing numbers are never overwritten.
            If Math.Abs(XML_ZeitTakt1(i) - XML_ZeitTakt1(i - 1)) < 2 Then
                If XML_TaktNummer(i - 1) = 0 Then XML_TaktNummer(i - 1) = XML_TaktNummer(i)
            End If

            ' Because the loop runs forward, a number copied to row i+1 is passed on again when
            ' i+1 is visited. This spreads it through the whole run of simultaneous rows that
            ' follow.
            If Math.Abs(XML_ZeitTakt1(i) - XML_ZeitTakt1(i + 1)) < 2 Then
                If XML_TaktNummer(i + 1) = 0 Then XML_TaktNummer(i + 1) = XML_TaktNummer(i)
            End If

        End If
    Next

End Sub

Public Sub XML_BereichTesten()
    Dim i As Integer
    Dim k As Integer
    Dim m As Integer
    Dim n As Integer
    Dim VerschiebeBereich As Integer
    Dim Key1Max As Integer
    Dim Key1Min As Integer
    Dim Key2Max As Integer
    Dim Key2Min As Integer
    Dim Key1Grenze As Integer
    Dim Key2Grenze As Integer

    ' There are two windows. Key2 covers positions 11 to 28 and is tried first; Key1 covers 7 to
    ' 31 and is the fallback.
    Key1Max = 24
    Key1Min = 7
    Key2Max = 17
    Key2Min = 11

    Key1Grenze = Key1Min + Key1Max
    Key2Grenze = Key2Min + Key2Max

    k = 0
    ' k and m start at 0 and 50, so the first note sets both. With no notes, n is -50, no shift
    ' condition holds, and nothing moves.
    m = 50
    For i = 1 To XML_StückBildMax
        If XML_NotenWert(i) > 0 Then
            If XML_NotenPosition(i) > k Then k = XML_NotenPosition(i)
            If XML_NotenPosition(i) < m Then m = XML_NotenPosition(i)
        End If
    Next

    n = k - m

    VerschiebeBereich = 0

    ' m + n + 7 equals k + 7 and k - (n + 7) equals m - 7, so each test checks that the whole
    ' range fits after the shift. For example, notes at 8..20 give n = 12; since 8 < 11 and 27 <=
    ' 28, the shift is +7. The up and down tests cannot both hold within one window.
    If n <= Key2Max Then
        If m < Key2Min And (m + n + 7 <= Key2Grenze) Then VerschiebeBereich = 7
        If k > Key2Grenze And (k - (n + 7) >= Key2Min) Then VerschiebeBereich = -7
    End If

    If VerschiebeBereich = 0 Then
        If n <= Key1Max Then
            If m < Key1Min And (m + n + 7 <= Key1Grenze) Then VerschiebeBereich = 7
            If k > Key1Grenze And (k - (n + 7) >= Key1Min) Then VerschiebeBereich = -7
        End If
    End If

    For i = 1 To XML_StückBildMax
        ' The shift applies to every row, including rows without a note value.
        XML_NotenPosition(i) = XML_NotenPosition(i) + VerschiebeBereich
    Next i

    m = m + VerschiebeBereich
    k = k + VerschiebeBereich

End Sub

Public Sub XML_NotenPosAnpassen()
    Dim i As Integer
    Dim k As Integer
    Dim m As Integer
    Dim n As Integer
    Dim ZeileOben As Integer
    Dim ZeileUnten As Integer
    Dim A As Integer
    Dim B As Integer
    Dim TaktAlt As Integer
    Dim Bass As Boolean

    ZeileOben = 0
    ZeileUnten = 0
    TaktAlt = -1

    For i = 1 To XML_StückBildMax

        ' Row 1 always starts a block, even with measure number 0, because TaktAlt begins at -1.
        If XML_TaktNummer(i) > 0 Or i = 1 Then

            If XML_TaktNummer(i) > TaktAlt Then

                TaktAlt = XML_TaktNummer(i)
                ZeileOben = i
                ZeileUnten = 0
                ' The block ends just before the next row with a higher measure number, or else at
                ' the last row.
                For k = i + 1 To XML_StückBildMax
                    If XML_TaktNummer(k) > TaktAlt Then
                        ZeileUnten = k - 1
                        Exit For
                    End If
                Next
                Bass = False
                If ZeileUnten = 0 Then ZeileUnten = XML_StückBildMax

                For k = ZeileOben To ZeileUnten
                    If XML_NotenWert(k) > 0 Then

                        m = XML_NotenPosition(k)
                        Select Case m
                            ' Any note at position 4 to 10 flags the block; positions 11 to 31
                            ' change nothing.
                            Case 4 To 10
                                Bass = True
                            Case 11 To 31

                        End Select
                    End If
                Next

                If Bass Then
                    XML_OktaveZeichen(ZeileOben) = 56
                    For k = ZeileOben To ZeileUnten
                        If XML_NotenPosition(k) > 0 Then XML_NotenPosition(k) = XML_NotenPosition(k) + 7
                    Next
                End If

            End If
        End If
    Next

    For i = 1 To XML_StückBildMax
        ' Every position drops by 10, then notes are clamped into 1..21 with XML_Fehler 2 (raised)
        ' or 3 (lowered). For example, 8 in a flagged block becomes 15 and then 5, while 3 in an
        ' unflagged block becomes -7 and is set to 1 with error 2.
        XML_NotenPosition(i) = XML_NotenPosition(i) - 10
        If XML_NotenWert(i) > 0 And XML_NotenPosition(i) < 1 Then
            XML_NotenPosition(i) = 1
            XML_Fehler(i) = 2
        End If
        If XML_NotenWert(i) > 0 And XML_NotenPosition(i) > 21 Then
            XML_NotenPosition(i) = 21
            XML_Fehler(i) = 3
        End If
    Next

End Sub

Public Sub XML_ParallelNotenMarkieren()
    Dim i As Integer
    Dim k As Integer
    Dim m As Integer
    Dim n As Integer
    Dim Ordnung(8) As Integer
    Dim OrdnungNoten(8) As Integer
    Dim Höhe As Integer
    Dim Summe As Integer
    Dim SortNr As Integer
    Dim ParallelAnzahl As Integer
    Dim Parallel1 As Integer
    Dim Parallel2 As Integer

    Array.Clear(XML_Markierung, 0, XML_Markierung.Length)

    m = 0
    For i = 1 To XML_StückBildMax
        If XML_NotenWert(i) > 0 And XML_Markierung(i) = 0 Then
            n = 1
            Ordnung(n) = i
            For k = i + 1 To XML_StückBildMax
                ' The group ends at the first row of a numbered run, at a time-signature change,
                ' or at any key-change value above -10.
                If (XML_TaktNummer(k) > 0 And XML_TaktNummer(k - 1) = 0) Or
                    XML_TaktartWechsel(k) > 0 Or XML_TonartWechsel(k) > -10 Then Exit For
                If XML_NotenWert(k) > 0 Then
                    If XML_Stimme(i) = XML_Stimme(k) Then
                        If Math.Abs(XML_ZeitTakt1(i) - XML_ZeitTakt1(k)) < 1 Then
                            ' At most 8 rows are kept; further matches overwrite slot 8.
                            If n < 8 Then n = n + 1
                            Ordnung(n) = k
                        End If
                    End If
                End If
            Next
            ' n is reused as a loop variable below, so the group size is kept here.
            ParallelAnzahl = n
            Array.Clear(OrdnungNoten, 0, OrdnungNoten.Length)
            If ParallelAnzahl > 1 Then
                For k = 1 To ParallelAnzahl
                    XML_Markierung(Ordnung(k)) = 1
                    OrdnungNoten(k) = XML_NotenPosition(Ordnung(k))
                Next
                Summe = 0
                For k = 1 To ParallelAnzahl
                    Höhe = 0
                    SortNr = 0
                    ' Each pass gives the highest remaining positive position (the first one on
                    ' ties) the next rank and zeroes it. For example, positions 12, 15, 9 get
                    ' marks 2, 1, 3. Members with position 0 or less keep mark 1.
                    For n = 1 To ParallelAnzahl
                        If OrdnungNoten(n) > 0 Then
                            If OrdnungNoten(n) > Höhe Then
                                Höhe = OrdnungNoten(n)
                                SortNr = n
                            End If
                        End If
                    Next
                    If SortNr > 0 Then
                        Summe = Summe + 1
                        XML_Markierung(Ordnung(SortNr)) = Summe
                        OrdnungNoten(SortNr) = 0
                    End If
                Next
            End If
        End If
    Next

    Summe = 0
    Parallel1 = 0
    Parallel2 = 0
    ' Single notes keep mark 0, so only grouped notes count toward each voice's share.
    For k = 1 To XML_StückBildMax
        If XML_NotenWert(k) > 0 Then Summe = Summe + 1
        If XML_Markierung(k) > 0 Then
            If XML_Stimme(k) = 1 Then Parallel1 = Parallel1 + 1
            If XML_Stimme(k) = 2 Then Parallel2 = Parallel2 + 1
        End If

    Next

    If Summe > 0 Then
        ' CInt rounds halves to the even number. For example, 30 of 200 notes gives 15.
        XML_ParallelNoten1Prozent = CInt(100 * Parallel1 / Summe)
        XML_ParallelNoten2Prozent = CInt(100 * Parallel2 / Summe)
    Else
        XML_ParallelNoten1Prozent = 0
        XML_ParallelNoten2Prozent = 0
    End If


End Sub


Public Sub XML_StimmenAufteilen()
    Dim i As Integer
    Dim k As Integer
    Dim m As Integer
    Dim n As Integer
    Dim Anzahl As Integer
    Dim ZeitTakt As Long
    Dim TaktNr As Integer
    Dim TonHoch As Integer


    ZeitTakt = 0
    TaktNr = 0

    Array.Clear(XML_ZeitTaktTemp, 0, XML_ZeitTaktTemp.Length)
    Array.Clear(XML_Markierung, 0, XML_Markierung.Length)

    For i = 1 To XML_StückBildMax
        ' TaktNr holds the current measure number, which stops both searches at the end of the
        ' measure.
        If XML_TaktNummer(i) > 0 Then TaktNr = XML_TaktNummer(i)
        If XML_Markierung(i) = 0 Then

            If XML_NotenWert(i) > 0 Then
                If XML_Stimme(i) = 1 Then

                    TonHoch = -1
                    ' Row i itself always qualifies, so this search sets m to the highest unmarked
                    ' voice-1 note sharing row i's time.
                    For k = i To XML_StückBildMax
                        If XML_Markierung(k) = 0 Then
                            If XML_NotenWert(k) > 0 Then
                                If XML_Stimme(k) = 1 Then
                                    If Math.Abs(XML_ZeitTakt1(i) - XML_ZeitTakt1(k)) < 2 Then
                                        If XML_NotenPosition(k) > TonHoch Then
                                            TonHoch = XML_NotenPosition(k)
                                            m = k
                                        End If
                                        ' The search ends at the last row before a higher measure
                                        ' number.
                                        If XML_TaktNummer(k + 1) > TaktNr Then Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next

                    ' For example, with rows 3, 4, 5 at one time and positions 12, 9, 5, row 3
                    ' stays in voice 1 and row 4 moves to voice 2. When i reaches row 5, it is
                    ' alone, so it stays in voice 1.
                    If m > 0 Then
                        ' The top note keeps voice 1 and is marked, so the second search skips it.
                        XML_Markierung(m) = 1
                        m = 0
                        TonHoch = -1
                        For k = i To XML_StückBildMax
                            If XML_Markierung(k) = 0 Then
                                If XML_NotenWert(k) > 0 Then
                                    If XML_Stimme(k) = 1 Then
                                        If Math.Abs(XML_ZeitTakt1(i) - XML_ZeitTakt1(k)) < 2 Then
                                            If XML_NotenPosition(k) > TonHoch Then
                                                TonHoch = XML_NotenPosition(k)
                                                m = k
                                            End If
                                            If XML_TaktNummer(k + 1) > TaktNr Then Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                        If m > 0 Then
                            XML_Markierung(m) = 1
                            XML_Stimme(m) = 2
                            XML_Bindebogen(m) = 0
                        End If

                    End If

                End If
            End If

        End If
    Next


    XML_TriolenKorrigieren()

End Sub

Public Sub XML_TriolenKorrigieren()
    Dim i As Integer
    Dim k As Integer
    Dim m As Integer
    Dim n As Integer

    For i = 1 To XML_StückBildMax
        ' A start is a 51 mark that follows an unmarked row. m holds the row where the last
        ' rewrite ended (0 at first), so starts up to that row are ignored.
        If XML_Triolen(i) = 51 And XML_Triolen(i - 1) = 0 Then
            If i > m Then
                n = 0
                ' Rows of other voices inside the span lose their mark. If fewer than three
                ' voice-1 rows remain, k ends at XML_StückBildMax + 1.
                For k = i To XML_StückBildMax
                    If XML_Stimme(k) = 1 Then
                        XML_Triolen(k) = 51
                        n = n + 1
                    Else
                        XML_Triolen(k) = 0
                    End If
                    If n = 3 Then Exit For
                Next
                m = k
            End If
        End If
    Next

    For i = 1 To XML_StückBildMax
        If XML_Triolen(i) = 51 Then
            ' Values 11 and 12, and any value outside these ranges, stay unchanged.
            Select Case XML_NotenWert(i)
                Case 3 To 5
                    XML_NotenWert(i) = 4
                Case 6 To 10
                    XML_NotenWert(i) = 8
                Case 13 To 18
                    XML_NotenWert(i) = 16
            End Select
        End If
    Next


End Sub


End Module
