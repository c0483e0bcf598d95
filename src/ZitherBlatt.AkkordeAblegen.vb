' Builds the accompaniment-chord grid of a zither sheet. Each note row, visited through Sort, gets
' six beat slots in NotenBildAkkorde, with parallel slots in NotenBildMoll and
' NotenBildAkkordbogen. AkkordeAblegen places chord codes on note rows of the current ZitherStimme
' that share their time value and carries the last chord into empty slots. It then calls
' BegleitSchlägeRichtigStellen to rewrite off-beat slots according to SchlagWahl, and
' MehrfachAkkordeKorrigieren to rebuild rows addressed through ZeitTaktArrayAkkorde.
' AkkordPlatzBerechnen separately picks a left or right side for chords and repeat signs on each
' BlattDaten row from the direction its x positions run. All state lives in shared module arrays,
' and each step reads what the earlier ones wrote, so the call order matters.
Partial Module ZitherBlatt

    ''' <summary>
    ''' Rebuilds the chord grid from NotenBild, ZeitTaktArray and the current ZitherStimme; it
    ''' returns nothing and leaves its result in the four arrays cleared below.
    ''' </summary>
    Public Sub AkkordeAblegen()

        Dim NotenBildZeile As Integer
        Dim a As Integer
        Dim b As Integer
        Dim aktTaktart As Integer
        Dim pos_aktuell As Single
        Dim pos_n As Single
        Dim pos_v As Single
        Dim wert As Integer
        Dim pos_temp As Integer
        Dim verzögerung As Single
        Dim taktart_t As Integer
        Dim gruppe_gleich As Boolean
        Dim pzb As Integer


        ' The grids are rebuilt from scratch on each call; without clearing, chords from an
        ' earlier voice or layout would survive in slots this pass never writes.
        Array.Clear(NotenBildAkkorde, 0, NotenBildAkkorde.Length)
        Array.Clear(NotenBildMoll, 0, NotenBildMoll.Length)
        Array.Clear(NotenBildAkkordbogen, 0, NotenBildAkkordbogen.Length)
        Array.Clear(NotenBildFermate, 0, NotenBildFermate.Length)

        ' Runs before both passes, so whatever it records for this ZitherStimme is in place when
        ' NotenBildBegleitungStop is read below.
        BegleitungStoppen(ZitherStimme)

        ' First pass: each row with column 5 equal to 0 and a chord, bow or fermata code in column
        ' 4 is projected onto a note row of the current voice at the same time value.
        For NotenBildZeile = 1 To pNotenBildMax

            ' With TaktartOffen each row carries its own time-signature code; otherwise the value
            ' in column 1 indexes Taktart.
            If TaktartOffen Then
                aktTaktart = NotenBildTaktOffen(Sort(NotenBildZeile))
            Else
                aktTaktart = Taktart(NotenBild(Sort(NotenBildZeile), 1))
            End If

            ' Slot width in column-10 units for each code; an unlisted code keeps the previous
            ' row's value, and before any listed code it is still 0, whose Single division yields
            ' infinity or NaN and fails the 1–6 range test below.
            Select Case aktTaktart
                Case 14, 34, 44
                    verzögerung = 8
                Case 24, 38, 68
                    verzögerung = 4
                Case 98
                    verzögerung = 12
            End Select

            If NotenBild(Sort(NotenBildZeile), 5) = 0 Then

                wert = NotenBild(Sort(NotenBildZeile), 4)
                Select Case wert 'nur wenn die Note nun ein Akkord ist (nur Zitherstimme 1):
                    ' Codes 65–72 and 75–82 are chord letters written through Chr, 106 and 107 go
                    ' to NotenBildAkkordbogen and 119 goes to NotenBildFermate; 109 has its own
                    ' case.
                    Case 65 To 72, 75 To 82, 106, 107, 119
                        'die Fermaten mit berücksichtigen

                        b = NotenBildZeile
                        ' Linear search over all rows for a target; b only keeps the chord row's
                        ' index for the time comparison.
                        For a = 1 To pNotenBildMax
                            gruppe_gleich = False
                            ' A row belongs to the current voice through column 9 when column 5 is
                            ' nonzero, or, with column 5 zero, when column 4 lies in 2..32 and the
                            ' voice is 1.
                            If NotenBild(Sort(a), 5) <> 0 Then 'Zitherstimme 1
                                pzb = NotenBild(Sort(a), 9)
                                If pzb = ZitherStimme Then
                                    gruppe_gleich = True
                                End If ' stimme = 1
                            Else
                                If NotenBild(Sort(a), 4) > 1 And NotenBild(Sort(a), 4) < 33 Then
                                    If ZitherStimme = 1 Then gruppe_gleich = True
                                End If
                            End If ' typ = 0

                            If gruppe_gleich = True Then
                                If ZeitTaktArray(Sort(b)) = ZeitTaktArray(Sort(a)) Then ' stimmt der Zeitwert überein?
                                    ' Fermata codes have no Exit For, so every matching row at
                                    ' that time gets the mark; column 10 is not consulted for
                                    ' them.
                                    If wert = 119 Then
                                        NotenBildFermate(Sort(a)) = wert
                                    Else
                                        pos_temp = NotenBild(Sort(a), 10)
                                        ' Column 10 becomes a slot: with verzögerung 8 a value of
                                        ' 16 gives 16/8+1 = 3; a fractional result such as 2.5 is
                                        ' later rounded by CInt to the even 2.
                                        pos_v = pos_temp / verzögerung + 1 ' Position in der Zitherzeile


                                        ' Out-of-range slots are skipped and the search continues
                                        ' with later rows.
                                        If pos_v > 0 And pos_v < 7 Then
                                            If wert = 106 Or wert = 107 Then
                                                ' Bow codes are dropped on rows flagged in
                                                ' NotenBildBegleitungStop.
                                                If NotenBildBegleitungStop(Sort(a)) <> 1 Then
                                                    NotenBildAkkordbogen(Sort(a), CInt(pos_v)) = wert
                                                End If
                                            Else
                                                NotenBildAkkorde(Sort(a), CInt(pos_v)) = Chr(wert)
                                            End If
                                            ' Stops at the first in-range target, so a chord lands
                                            ' on one row even when several rows share the time
                                            ' value.
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If


                        Next a
                    ' Uses pos_v and a as they stand after the most recent search above, so the
                    ' moll mark goes to the row and slot where that search ended.
                    Case 109 'moll
                        'the moll-characteristic is always positioned on the same position as the chord-char
                        If pos_v > 0 And pos_v < 7 Then NotenBildMoll(Sort(a), CInt(pos_v)) = Chr(wert)
                End Select
            End If
        Next NotenBildZeile
        ' These persist across rows in Sort order: the last chord seen is carried into later empty
        ' slots until a new chord or a released bow replaces it.
        Dim AkkordStr As String = ""
        Dim AkkordStrMoll As String = ""
        Dim AkkbogStr As Short = 0
        Dim LoopAkkordX As Integer
        Dim bogenGelöst As Boolean
        ' Second pass: fills slots the first pass left empty with the carried chord and extends a
        ' chord over the slots its note lasts.
        For NotenBildZeile = 1 To pNotenBildMax

            If TaktartOffen Then
                aktTaktart = NotenBildTaktOffen(Sort(NotenBildZeile))
            Else
                aktTaktart = Taktart(NotenBild(Sort(NotenBildZeile), 1))
            End If

            Select Case aktTaktart
                Case 14, 34, 44
                    verzögerung = 8
                Case 24, 38, 68
                    verzögerung = 4
                Case 98
                    verzögerung = 12
            End Select

            ' Group size for bow continuation; code 14 is not listed, so such rows keep taktart_t
            ' from the previous row.
            Select Case aktTaktart
                Case 34, 38, 68, 98
                    taktart_t = 3
                Case 24, 44
                    taktart_t = 2
            End Select

            gruppe_gleich = False
            If NotenBild(Sort(NotenBildZeile), 5) <> 0 Then
                pzb = NotenBild(Sort(NotenBildZeile), 9)
                If pzb = ZitherStimme Then
                    gruppe_gleich = True
                End If
            Else
                If NotenBild(Sort(NotenBildZeile), 4) > 1 And NotenBild(Sort(NotenBildZeile), 4) < 33 Then
                    If ZitherStimme = 1 Then gruppe_gleich = True
                End If
            End If

            If gruppe_gleich = True Then 'nur wenn die aktuelle Note übereinstimmt
                pos_temp = NotenBild(Sort(NotenBildZeile), 10)
                wert = NotenBild(Sort(NotenBildZeile), 4)
                ' Extra slots the note covers, from column 4: with verzögerung 8, 16 gives
                ' Round(2-1+0.25) = 1, 32 gives 3, and 8 gives Round(0.25) = 0.
                pos_n = Math.Round(wert / verzögerung - 1 + 0.25)


                pos_aktuell = pos_temp / verzögerung + 1 ' Position in der Zitherzeile

                pos_v = Math.Round(pos_aktuell)
                ' Only notes starting exactly on a slot boundary are handled; column 10 = 12 with
                ' verzögerung 8 gives 2.5 and is skipped.
                If pos_v = pos_aktuell Then

                    If pos_v > 0 And pos_v < 7 Then
                        ' A chord already here becomes the new carried chord, together with its
                        ' moll mark and bow code.
                        If NotenBildAkkorde(Sort(NotenBildZeile), CInt(pos_v)) <> "" Then
                            'merkt sich den akkord und überträgt ihn später
                            AkkordStr = NotenBildAkkorde(Sort(NotenBildZeile), CInt(pos_v))
                            AkkordStrMoll = NotenBildMoll(Sort(NotenBildZeile), CInt(pos_v))
                            AkkbogStr = NotenBildAkkordbogen(Sort(NotenBildZeile), CInt(pos_v))

                            ' A row flagged in NotenBildBegleitungStop starts out released, so its
                            ' chord is not carried until a later chord resets the flag.
                            bogenGelöst = NotenBildBegleitungStop(Sort(NotenBildZeile)) = 1
                        Else
                            ' Code 106 in an empty slot also releases the carried chord.
                            If NotenBildAkkordbogen(Sort(NotenBildZeile), CInt(pos_v)) = 106 Then bogenGelöst = True
                            If bogenGelöst = False Then
                                If AkkbogStr = 0 Then
                                    NotenBildAkkorde(Sort(NotenBildZeile), CInt(pos_v)) = AkkordStr 'Holt den letzten Akkord
                                    NotenBildMoll(Sort(NotenBildZeile), CInt(pos_v)) = AkkordStrMoll
                                Else ' es muss geprüft werden ob der Bogen weitergeht
                                    ' With a bow the chord and bow continue only on strong slots:
                                    ' 1 and 3 for two-beat groups, 1 for three-beat groups; other
                                    ' slots stay empty.
                                    If taktart_t = 2 Then
                                        Select Case pos_v
                                            Case 1, 3
                                                NotenBildAkkordbogen(Sort(NotenBildZeile), CInt(pos_v)) = AkkbogStr
                                                NotenBildAkkorde(Sort(NotenBildZeile), CInt(pos_v)) = AkkordStr
                                                NotenBildMoll(Sort(NotenBildZeile), CInt(pos_v)) = AkkordStrMoll
                                        End Select
                                    End If
                                    If taktart_t = 3 Then
                                        Select Case pos_v
                                            Case 1
                                                NotenBildAkkordbogen(Sort(NotenBildZeile), CInt(pos_v)) = AkkbogStr
                                                NotenBildAkkorde(Sort(NotenBildZeile), CInt(pos_v)) = AkkordStr
                                                NotenBildMoll(Sort(NotenBildZeile), CInt(pos_v)) = AkkordStrMoll
                                        End Select
                                    End If
                                End If ' akkbogstr = 0
                            End If 'bogenGelöst
                        End If
                        ' Extends the carried chord over the slots the note covers: at slot 3 with
                        ' pos_n 1, slot 4 also gets it; slots past 6 are dropped.
                        If bogenGelöst = False Then
                            If AkkbogStr = 0 Then
                                If pos_n > 0 Then
                                    For LoopAkkordX = CInt(pos_v + 1) To CInt(pos_v + pos_n)
                                        If LoopAkkordX < 7 Then
                                            NotenBildAkkorde(Sort(NotenBildZeile), LoopAkkordX) = AkkordStr
                                            NotenBildMoll(Sort(NotenBildZeile), LoopAkkordX) = AkkordStrMoll
                                        End If
                                    Next LoopAkkordX
                                End If
                            End If
                        End If
                    End If
                End If


            End If
        Next NotenBildZeile
        ' Both run after the passes because they rewrite the finished slots: first the off-beat
        ' strokes, then the rows addressed through ZeitTaktArrayAkkorde.
        BegleitSchlägeRichtigStellen()

        MehrfachAkkordeKorrigieren()

    End Sub

    ''' <summary>
    ''' Applies the stroke pattern chosen in SchlagWahl to every row: off-beat slots become
    ''' lowercase, keep their chord under a bow, or are blanked, and some mid-bar slots are blanked
    ''' for long notes when SchlagWahl is 1.
    ''' </summary>
    Public Sub BegleitSchlägeRichtigStellen()
        Dim BegleitZählerZeitWert As Integer
        Dim NotenBildZeile As Integer
        Dim aktTaktart As Integer
        Dim Akkord As String = ""
        Dim AkkordNeu As String = ""
        Dim verzögerung As Integer
        Dim AkkBog As Integer
        Dim pos_v As Integer

        For NotenBildZeile = 1 To pNotenBildMax
            ' Column 4 of the row, compared below against fixed limits to decide whether a long
            ' note drops its mid-bar chord.
            BegleitZählerZeitWert = NotenBild(Sort(NotenBildZeile), 4)

            If TaktartOffen Then
                aktTaktart = NotenBildTaktOffen(Sort(NotenBildZeile))
            Else
                aktTaktart = Taktart(NotenBild(Sort(NotenBildZeile), 1))
            End If

            ' Here verzögerung is a group size, 3 or 2, not the slot width used in AkkordeAblegen;
            ' unlisted codes keep the previous row's value.
            Select Case aktTaktart
                Case 34, 38, 68, 98
                    verzögerung = 3
                Case 14, 24, 44
                    verzögerung = 2
            End Select


            For pos_v = 1 To 6
                Akkord = NotenBildAkkorde(Sort(NotenBildZeile), pos_v)
                AkkBog = NotenBildAkkordbogen(Sort(NotenBildZeile), pos_v)
                AkkordNeu = ""

                If Akkord <> "" Then
                    If verzögerung = 2 Then
                        Select Case pos_v
                            ' With SchlagWahl 1 or lower AkkordNeu stays empty, so slots 2 and 4
                            ' are cleared; above 1 they become the lowercase stroke, or keep the
                            ' chord where a bow sits.
                            Case 2, 4
                                If SchlagWahl > 1 Then
                                    If AkkBog = 0 Then
                                        ' Adding 32 to the code of an uppercase ASCII letter gives
                                        ' its lowercase form, e.g. "C" (67) becomes "c" (99); only
                                        ' the first character survives.
                                        AkkordNeu = Chr(Asc(Akkord) + 32)
                                    Else
                                        If Akkord <> "" Then
                                            AkkordNeu = Akkord
                                        Else
                                            AkkordNeu = ""
                                        End If
                                    End If
                                End If
                                NotenBildAkkorde(Sort(NotenBildZeile), pos_v) = AkkordNeu
                            Case 3

                                ' Slot 3 is blanked only with SchlagWahl 1 when column 4 exceeds
                                ' 16 for code 44 or 8 for code 24; slots 1, 5 and 6 are never
                                ' changed in this branch.
                                If SchlagWahl = 1 Then
                                    If aktTaktart = 44 And BegleitZählerZeitWert > 16 Then NotenBildAkkorde(Sort(NotenBildZeile), pos_v) = ""
                                    If aktTaktart = 24 And BegleitZählerZeitWert > 8 Then NotenBildAkkorde(Sort(NotenBildZeile), pos_v) = ""
                                End If

                        End Select
                    End If

                    If verzögerung = 3 Then
                        Select Case pos_v
                            ' Same stroke rule for slots 2, 3, 5 and 6; SchlagWahl 3 then blanks 2
                            ' and 5 again, leaving strokes on 3 and 6.
                            Case 2, 3, 5, 6
                                If SchlagWahl > 1 Then
                                    If AkkBog = 0 Then
                                        AkkordNeu = Chr(Asc(Akkord) + 32)
                                    Else
                                        If Akkord <> "" Then
                                            AkkordNeu = Akkord
                                        Else
                                            AkkordNeu = ""
                                        End If
                                    End If
                                End If
                                If SchlagWahl = 3 Then
                                    If pos_v = 2 Or pos_v = 5 Then AkkordNeu = ""
                                End If
                                NotenBildAkkorde(Sort(NotenBildZeile), pos_v) = AkkordNeu
                            Case 4
                                ' With SchlagWahl 1, slot 4 is blanked for code 68 when column 4
                                ' exceeds 12.
                                If SchlagWahl = 1 Then
                                    If aktTaktart = 68 And BegleitZählerZeitWert > 12 Then NotenBildAkkorde(Sort(NotenBildZeile), pos_v) = ""
                                End If

                        End Select
                    End If
                End If
            Next pos_v
        Next NotenBildZeile

    End Sub
    ''' <summary>
    ''' Rebuilds rows referenced from ZeitTaktArrayAkkorde: a negative entry names the target row
    ''' and places its code relative to the last row with code 103, positive entries add codes to
    ''' that target, and an entry above 99 closes the group by filling gaps and applying the stroke
    ''' pattern.
    ''' </summary>
    Public Sub MehrfachAkkordeKorrigieren()
        Dim AkkAn As Boolean
        Dim pos_v As Integer
        Dim pos_t As Integer
        Dim pos_n As Integer
        Dim wert As Integer
        Dim b As Integer
        Dim NotenBildZeile As Integer
        Dim v As Integer
        Dim Takt_Takt As Integer
        Dim aktTaktart As Integer
        Dim Zeichen As Integer

        Dim Akkord As String = ""
        Dim Akk_klein As String = ""
        Dim Schlagopt As Integer
        ' True while waiting for the first negative entry of a group; set False once the target's
        ' slots are cleared, True again when a group closes.
        Dim ersten As Boolean = True
        Dim TaktZeit As Integer

        For a As Integer = 1 To pNotenBildMax

            If TaktartOffen Then
                aktTaktart = NotenBildTaktOffen(Sort(a))
            Else
                aktTaktart = Taktart(NotenBild(Sort(a), 1))
            End If

            ' Scale applied to the target's column-4 value when computing how many slots it spans.
            Select Case aktTaktart
                Case 14, 34, 44
                    TaktZeit = 1
                Case 24, 38, 68
                    TaktZeit = 2
                Case 98
                    TaktZeit = 1
            End Select

            ' Selects which slots count as off-beat when a group closes.
            Select Case aktTaktart
                Case 14, 24, 44 : Schlagopt = 4
                Case 34, 38, 98 : Schlagopt = 3
                Case 68 : Schlagopt = 6
            End Select

            If NotenBild(Sort(a), 5) = 0 Then
                Zeichen = NotenBild(Sort(a), 4)

                ' Time of the most recent row with code 103; offsets of negative entries are
                ' measured from it.
                If Zeichen = 103 Then
                    Takt_Takt = ZeitTaktArray(Sort(a))
                End If

                ' The negated value indexes Sort for the target row; b keeps it for the positive
                ' entries that follow.
                If ZeitTaktArrayAkkorde(Sort(a)) < 0 Then ' Pausen erkennen
                    b = -ZeitTaktArrayAkkorde(Sort(a)) '== "-1" TaktNr

                    If ersten = True Then
                        ' pos_t is computed only at the group's first entry; later negative
                        ' entries in the same group reuse it.
                        pos_t = ZeitTaktArray(Sort(a)) - Takt_Takt
                        For NotenBildZeile = 1 To 6
                            NotenBildAkkorde(Sort(b), NotenBildZeile) = ""
                            NotenBildAkkordbogen(Sort(b), NotenBildZeile) = 0
                            NotenBildMoll(Sort(b), NotenBildZeile) = ""
                        Next NotenBildZeile
                        ersten = False
                    End If
                    v = pos_t
                    ' Offset 0 gives slot 1 and 8 gives slot 2; CInt rounds halves to even, so 4
                    ' gives CInt(1.5) = 2 and 12 gives CInt(2.5) = 2.
                    pos_v = CInt(v / 8 + 1)
                    ' Slots the target spans: column 4 = 16 with TaktZeit 1 gives 2, and wert =
                    ' 2+2-1 = 3 is the last slot covered.
                    pos_n = CInt(NotenBild(Sort(b), 4) * TaktZeit / 8)

                    wert = pos_v + pos_n - 1
                    If pos_v > 0 And pos_v < 7 Then
                        Select Case Zeichen
                            Case 65 To 72, 75 To 82
                                NotenBildAkkorde(Sort(b), pos_v) = Chr(Zeichen)
                            Case 106, 107
                                NotenBildAkkordbogen(Sort(b), pos_v) = CShort(Zeichen)
                            Case 109
                                NotenBildMoll(Sort(b), pos_v) = Chr(Zeichen)
                        End Select
                    End If

                End If
                ' Values of 100 or more carry an offset of 100, removed before the slot is
                ' computed as above.
                If ZeitTaktArrayAkkorde(Sort(a)) > 0 Then
                    If ZeitTaktArrayAkkorde(Sort(a)) < 100 Then
                        v = ZeitTaktArrayAkkorde(Sort(a))
                    Else
                        v = ZeitTaktArrayAkkorde(Sort(a)) - 100
                    End If

                    pos_v = CInt(v / 8 + 1)
                    If pos_v > 0 And pos_v < 7 Then
                        Select Case Zeichen
                            Case 65 To 72, 75 To 82
                                NotenBildAkkorde(Sort(b), pos_v) = Chr(Zeichen)
                            Case 106, 107
                                NotenBildAkkordbogen(Sort(b), pos_v) = CShort(Zeichen)
                            Case 109
                                NotenBildMoll(Sort(b), pos_v) = Chr(Zeichen)
                        End Select
                    End If
                End If
                ' Such an entry has already been placed by the block above; it now closes the
                ' group on target b, using wert from the most recent negative entry.
                If ZeitTaktArrayAkkorde(Sort(a)) > 99 Then

                    ' Groups reaching past slot 6 get no gap filling or stroke pattern.
                    If wert < 7 Then ' Mehrfachakkorde
                        AkkAn = False
                        For NotenBildZeile = 1 To wert
                            ' Until a bow sets AkkAn, each empty slot copies the slot to its left;
                            ' for slot 1 this reads column 0 of the grid.
                            If AkkAn = False Then
                                'Ausgleich der Lücken der Akkorde - Basisakkord = erster Akkord
                                If NotenBildAkkorde(Sort(b), NotenBildZeile) = "" Then NotenBildAkkorde(Sort(b), NotenBildZeile) = NotenBildAkkorde(Sort(b), NotenBildZeile - 1)
                                If NotenBildMoll(Sort(b), NotenBildZeile) = "" Then NotenBildMoll(Sort(b), NotenBildZeile) = NotenBildMoll(Sort(b), NotenBildZeile - 1)
                            End If

                            'die Begleitmuster in den NotebildAkkorden linksbündig machen
                            Akkord = NotenBildAkkorde(Sort(b), NotenBildZeile)
                            ' Kept before the stroke rewrite so a bow slot can restore the
                            ' original chord below.
                            Akk_klein = LCase(Akkord)

                            ' Off-beat slots are 2 and 4 for pattern 4, 2 and 3 for 3, and 2, 3, 5
                            ' and 6 for 6; they are blanked after a bow or with SchlagWahl 1, else
                            ' lowercased.
                            Select Case Schlagopt
                                Case 4
                                    If NotenBildZeile = 2 Or NotenBildZeile = 4 Then
                                        If AkkAn = True Then
                                            NotenBildAkkorde(Sort(b), NotenBildZeile) = ""
                                        Else
                                            If SchlagWahl = 1 Then
                                                NotenBildAkkorde(Sort(b), NotenBildZeile) = ""
                                            Else
                                                NotenBildAkkorde(Sort(b), NotenBildZeile) = Akk_klein
                                            End If
                                        End If
                                    End If
                                Case 3
                                    If NotenBildZeile = 2 Or NotenBildZeile = 3 Then
                                        If AkkAn = True Then
                                            NotenBildAkkorde(Sort(b), NotenBildZeile) = ""
                                        Else
                                            If SchlagWahl = 1 Then
                                                NotenBildAkkorde(Sort(b), NotenBildZeile) = ""
                                            Else
                                                NotenBildAkkorde(Sort(b), NotenBildZeile) = Akk_klein
                                            End If
                                        End If
                                    End If
                                Case 6
                                    If NotenBildZeile = 2 Or NotenBildZeile = 3 Or NotenBildZeile = 5 Or NotenBildZeile = 6 Then
                                        If AkkAn = True Then
                                            NotenBildAkkorde(Sort(b), NotenBildZeile) = ""
                                        Else
                                            If SchlagWahl = 1 Then
                                                NotenBildAkkorde(Sort(b), NotenBildZeile) = ""
                                            Else
                                                NotenBildAkkorde(Sort(b), NotenBildZeile) = Akk_klein
                                            End If
                                        End If
                                    End If

                            End Select

                            ' A slot without bow holding a chord that compares between "A" and "H"
                            ' clears AkkAn, ending the effect of an earlier bow.
                            If NotenBildAkkordbogen(Sort(b), NotenBildZeile) = 0 Then
                                If NotenBildAkkorde(Sort(b), NotenBildZeile) >= "A" And NotenBildAkkorde(Sort(b), NotenBildZeile) <= "H" Then AkkAn = False
                            End If

                            ' Code 106 restores the chord from before its lowercase rewrite and
                            ' sets AkkAn, so following off-beat slots are blanked and gap filling
                            ' stops.
                            If NotenBildAkkordbogen(Sort(b), NotenBildZeile) = 106 Then
                                NotenBildAkkorde(Sort(b), NotenBildZeile) = Akkord
                                AkkAn = True
                            End If
                        Next NotenBildZeile
                    End If

                    ' Re-arms the clearing step for the next group.
                    ersten = True
                End If
            End If
        Next a
    End Sub
    ''' <summary>
    ''' For each BlattDaten row, compares its x position (column 5) with the previous and next rows
    ''' to choose a side, "l" or "r", for chord labels and a side plus marker for repeat signs.
    ''' </summary>
    Private Sub AkkordPlatzBerechnen()

        Dim NotenBildZeile As Integer
        Dim abstand_v As Single
        Dim abstand_n As Single
        Dim Toleranz As Single = 0.08 ' Wert, der als 0 angesehen werden soll
        Dim Quotient As Single = 0.2 ' Mindestwert des Quotienten
        Dim pos_v As Single

        Dim pos_x_v As Single
        Dim pos_x_n As Single
        Dim pos_x_n_v As Single
        Dim pos_y_v As Single
        Dim pos_y_n As Single
        Dim pos_y_n_v As Single
        Dim k_y_v As Single
        Dim k_y_n As Single
        Dim m_v As Single
        Dim m_n As Single
        Dim Winkel As String = ""

        Dim WiederholID As Integer

        ' Threshold between short and long steps; with SaitenAbstand1 = 10 a step wider than 16
        ' counts as long.
        pos_v = CSng(1.6 * SaitenAbstand1)

        ' Copies the end rows' x into the rows just outside the range, so the first row's backward
        ' step and the last row's forward step are 0; only column 5 is copied.
        BlattDaten(pBlattDatenMin - 1, 5) = BlattDaten(pBlattDatenMin, 5)
        BlattDaten(pBlattDatenMax + 1, 5) = BlattDaten(pBlattDatenMax, 5)

        For NotenBildZeile = pBlattDatenMin To pBlattDatenMax

            pos_x_v = BlattDaten(NotenBildZeile, 5)
            pos_x_n = BlattDaten(NotenBildZeile - 1, 5)
            pos_x_n_v = BlattDaten(NotenBildZeile + 1, 5)

            pos_y_v = BlattDaten(NotenBildZeile, 6)
            pos_y_n = BlattDaten(NotenBildZeile - 1, 6)
            pos_y_n_v = BlattDaten(NotenBildZeile + 1, 6)
            ' Rounded steps to the previous and next rows; their signs tell which x direction the
            ' path runs.
            abstand_v = Math.Round(pos_x_v - pos_x_n)
            abstand_n = Math.Round(pos_x_n_v - pos_x_v)
            k_y_v = Math.Round(pos_y_v - pos_y_n)
            k_y_n = Math.Round(pos_y_n_v - pos_y_v)

            m_v = 0
            m_n = 0
            If abstand_v <> 0 Then m_v = Math.Abs(k_y_v / abstand_v)
            If abstand_n <> 0 Then m_n = Math.Abs(k_y_n / abstand_n)

            ' Near-flat steps count as level: a y change of 2 over 40 gives a slope of 0.05, below
            ' 0.08, so k_y becomes 0.
            If m_v < Toleranz Then k_y_v = 0
            If m_n < Toleranz Then k_y_n = 0

            ' Winkel is set only when both steps are nonzero and read only in branches where that
            ' holds, so a value left from an earlier row is not used.
            If abstand_v <> 0 And abstand_n <> 0 Then
                If Math.Abs(abstand_v) > pos_v Then
                    If Math.Abs(abstand_n) > pos_v Then
                        Winkel = "VgNg"
                    Else
                        Winkel = "VgNk"
                    End If
                Else
                    If Math.Abs(abstand_n) > pos_v Then
                        Winkel = "VkNg"
                    Else
                        Winkel = "VkNk"
                    End If
                End If
            End If

            WiederholID = BlattDatenWiederholZeichen(NotenBildZeile) 'ID lesen

            BlattDatenAkkordePlatzX(NotenBildZeile) = ""
            ' A turn from rising to falling x, e.g. x 100, 140, 120 giving steps 40 and -20, puts
            ' the label right with repeat marker "h"; the opposite turn puts it left with "v".
            If abstand_v > 0 And abstand_n < 0 Then
                BlattDatenAkkordePlatzX(NotenBildZeile) = "r"
                BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "r"
                BlattDatenWiederholZeichenPlatz(NotenBildZeile, 2) = "h"
            End If

            If abstand_v < 0 And abstand_n > 0 Then
                BlattDatenAkkordePlatzX(NotenBildZeile) = "l"
                BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "l"
                BlattDatenWiederholZeichenPlatz(NotenBildZeile, 2) = "v"
            End If

            ' Both steps rising: long-long and short-long go right, long-short left; short-short
            ' is decided by which steps are level.
            If abstand_v > 0 And abstand_n > 0 Then 'Winkel
                Select Case Winkel
                    Case "VgNg" : BlattDatenAkkordePlatzX(NotenBildZeile) = "r"
                    Case "VkNg" : BlattDatenAkkordePlatzX(NotenBildZeile) = "r"
                    Case "VgNk" : BlattDatenAkkordePlatzX(NotenBildZeile) = "l"
                    Case "VkNk"
                        ' Among short-short cases only a sloped step in followed by a level step
                        ' out goes left.
                        If k_y_v = 0 And k_y_n = 0 Then BlattDatenAkkordePlatzX(NotenBildZeile) = "r"
                        If k_y_v = 0 And k_y_n <> 0 Then BlattDatenAkkordePlatzX(NotenBildZeile) = "r"
                        If k_y_v <> 0 And k_y_n = 0 Then BlattDatenAkkordePlatzX(NotenBildZeile) = "l"
                        If k_y_v <> 0 And k_y_n <> 0 Then BlattDatenAkkordePlatzX(NotenBildZeile) = "r"
                End Select
                'wiederholzeichen
                If WiederholID = 104 Then BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "l"
                If WiederholID = 105 Then BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "r"

                BlattDatenWiederholZeichenPlatz(NotenBildZeile, 2) = "+"
            End If

            ' Mirror image of the rising case, with marker "-" and the sides swapped.
            If abstand_v < 0 And abstand_n < 0 Then
                Select Case Winkel
                    Case "VgNg" : BlattDatenAkkordePlatzX(NotenBildZeile) = "l"
                    Case "VkNg" : BlattDatenAkkordePlatzX(NotenBildZeile) = "l"
                    Case "VgNk" : BlattDatenAkkordePlatzX(NotenBildZeile) = "r"
                    Case "VkNk"
                        If k_y_v = 0 And k_y_n = 0 Then BlattDatenAkkordePlatzX(NotenBildZeile) = "l"
                        If k_y_v = 0 And k_y_n <> 0 Then BlattDatenAkkordePlatzX(NotenBildZeile) = "l"
                        If k_y_v <> 0 And k_y_n = 0 Then BlattDatenAkkordePlatzX(NotenBildZeile) = "r"
                        If k_y_v <> 0 And k_y_n <> 0 Then BlattDatenAkkordePlatzX(NotenBildZeile) = "l"

                End Select

                'wiederholzeichen
                If WiederholID = 104 Then BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "r"
                If WiederholID = 105 Then BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "l"

                BlattDatenWiederholZeichenPlatz(NotenBildZeile, 2) = "-"
            End If

            ' Zero steps arise at the range ends through the copied end values and wherever two
            ' rows share an x; each such case fixes the sides directly.
            If abstand_v = 0 And abstand_n < 0 Then
                BlattDatenAkkordePlatzX(NotenBildZeile) = "r"
                If WiederholID = 104 Then BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "r"
                If WiederholID = 105 Then BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "l"
                BlattDatenWiederholZeichenPlatz(NotenBildZeile, 2) = "-"
            End If

            If abstand_v = 0 And abstand_n > 0 Then
                BlattDatenAkkordePlatzX(NotenBildZeile) = "l"

                If WiederholID = 104 Then BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "l"
                If WiederholID = 105 Then BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "r"

                BlattDatenWiederholZeichenPlatz(NotenBildZeile, 2) = "+"
            End If

            If abstand_v < 0 And abstand_n = 0 Then
                BlattDatenAkkordePlatzX(NotenBildZeile) = "l"

                If WiederholID = 104 Then BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "l"
                If WiederholID = 105 Then BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "l"

                BlattDatenWiederholZeichenPlatz(NotenBildZeile, 2) = "v"
            End If

            If abstand_v > 0 And abstand_n = 0 Then
                BlattDatenAkkordePlatzX(NotenBildZeile) = "r"

                If WiederholID = 104 Then BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "l"
                If WiederholID = 105 Then BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "r"

                BlattDatenWiederholZeichenPlatz(NotenBildZeile, 2) = "+"
            End If


            ' A row with no step on either side defaults to the right.
            If abstand_v = 0 And abstand_n = 0 Then
                BlattDatenAkkordePlatzX(NotenBildZeile) = "r"

                If WiederholID = 104 Then BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "l"
                If WiederholID = 105 Then BlattDatenWiederholZeichenPlatz(NotenBildZeile, 1) = "r"
                BlattDatenWiederholZeichenPlatz(NotenBildZeile, 2) = "+"

            End If

            ' When AkkordBeiPausen is set, a row with a rest and a chord entry is forced left,
            ' overriding every choice above; the chord test is a string comparison against "0".
            If AkkordBeiPausen > 0 Then
                If BlattDatenPausen(NotenBildZeile, 0) > 0 And BlattDatenAkkorde(NotenBildZeile, 0) > "0" Then BlattDatenAkkordePlatzX(NotenBildZeile) = "l"

            End If
        Next NotenBildZeile

    End Sub

End Module
