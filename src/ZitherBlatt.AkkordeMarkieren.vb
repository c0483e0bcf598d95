' Prepares a sorted list of score entries for drawing a zither sheet. Each routine walks NotenBild
' through the Sort index from 1 to pNotenBildMax. Column 4 is the entry kind, column 5 the staff
' line (0 for signs without one), column 8 the tone, column 9 the voice, column 1 a line number
' and column 2 a position that is compared by distance. TeileNummerMarkieren and PausenMarkieren
' give signs without a staff line a tone so they can be drawn on a string, and PausenMarkieren
' also merges runs of rests. AkkordeMarkieren turns ZeitTaktArray into bar-relative times in
' columns 10 and 11, flags errors, and then calls AkkordeZuordnen, which moves chord signs onto a
' neighbouring note's time.
Imports System.Drawing.Text
Imports MSHTML
Imports VB = Microsoft.VisualBasic


Partial Module ZitherBlatt

    ''' <summary>
    ''' Handles signs of kind 111 to 114 that have no staff line. Each takes the time of the next
    ''' note or rest and a tone derived from the next note of ZitherStimme, and its kind is recorded
    ''' in NotenBildTeileNummer. Every other entry keeps 0 there after the clear.
    ''' </summary>
    Public Sub TeileNummerMarkieren()
        Dim I, J, K As Integer
        Dim XReferenzSaite As Integer

        ' Notenbild Teile markieren ---------------------

        Array.Clear(NotenBildTeileNummer, 0, NotenBildTeileNummer.Length)

        ' belegen

        For I = 1 To pNotenBildMax

            K = NotenBild(Sort(I), 4) 'Notenart
            J = NotenBild(Sort(I), 5) 'Tonlinie

            If J = 0 Then

                ' K and J are reused below as a loop index and a string number. Select Case
                ' evaluates K only once, so overwriting K inside the case does not change the
                ' branch taken.
                Select Case K

                        ' Tonarten, Tempo, Vorzeichen ...

                    Case 111 To 114
                        ' The time comes from the first later entry of kind 2 to 32 that is either
                        ' a voice-1 note or has no staff line. Notes of other voices are passed
                        ' over. If no such entry exists, the sign's ZitherTaktArray value is left
                        ' as it was.
                        For J = I + 1 To pNotenBildMax

                            If NotenBild(Sort(J), 4) > 1 And NotenBild(Sort(J), 4) < 33 Then ' Notenzeichen
                                If NotenBild(Sort(J), 5) <> 0 Then ' mit Tonlinie
                                    If NotenBild(Sort(J), 9) = 1 Then ' Stimmnummer
                                        ZeitTaktArray(Sort(I)) = ZeitTaktArray(Sort(J)) ' Zeittakt übertragen
                                        Exit For
                                    End If
                                Else ' ohne Tonlinie --> Vorzeichen usw ohne Wirkung auf nachfolgende Noten
                                    ZeitTaktArray(Sort(I)) = ZeitTaktArray(Sort(J)) ' Zeittakt übertragen
                                    Exit For
                                End If
                            End If
                        Next

                        For J = I + 1 To pNotenBildMax

                            If NotenBild(Sort(J), 5) <> 0 Then ' Tonlinie
                                If NotenBild(Sort(J), 9) = ZitherStimme Then ' Stimmnummer
                                    K = ZitherSaite(NotenBild(Sort(J), 8), InstrumentNummer) ' Nummer der Saite für Anschlag

                                    ' The reference string is ReferenzSaiteWahl when it is
                                    ' nonzero, otherwise ReferenzSaiteBerechnet when that is
                                    ' nonzero, otherwise 1.
                                    If ReferenzSaiteWahl = 0 Then
                                        If ReferenzSaiteBerechnet = 0 Then
                                            XReferenzSaite = 1
                                        Else
                                            XReferenzSaite = ReferenzSaiteBerechnet
                                        End If
                                    Else
                                        XReferenzSaite = ReferenzSaiteWahl
                                    End If

                                    ' Example with reference string 5: a note on string 9 gives 8
                                    ' > 5, so the sign takes the tone of string 7. String 6 gives
                                    ' 5 = 5, so the sign takes string 5. String 5 or lower copies
                                    ' the note's own tone.
                                    If (K - 1) > XReferenzSaite Then
                                        K = K - 2 ' Ton eine 8 tiefer
                                        NotenBild(Sort(I), 8) = ZitherTöne(K)
                                    Else
                                        If (K - 1) = XReferenzSaite Then ' obere Oktave
                                            K = XReferenzSaite
                                            NotenBild(Sort(I), 8) = ZitherTöne(K)
                                        Else
                                            NotenBild(Sort(I), 8) = NotenBild(Sort(J), 8) ' Ton übertragen
                                        End If
                                    End If

                                    ' If no later note of ZitherStimme exists, the sign gets
                                    ' neither a tone nor a NotenBildTeileNummer value.
                                    NotenBildTeileNummer(Sort(I)) = NotenBild(Sort(I), 4) ' Kennzeichnung und Pauselänge übertragen
                                    Exit For
                                End If
                            End If
                        Next

                End Select
            End If
        Next

    End Sub

    ''' <summary>
    ''' Gives rests (kinds 2 to 32) and kinds 116 to 118 a tone halfway between the strings of the
    ''' neighbouring entries, so they are drawn inside the string area. Their kinds go into
    ''' NotenBildPausen and NotenBildDynamik. Afterwards, consecutive rests are merged.
    ''' </summary>
    Public Sub PausenMarkieren()
        Dim I, J, K As Integer
        Dim V As Short
        Dim X, Y As Integer

        ' Notenbild Pausen markieren ---------------------

        Array.Clear(NotenBildPausen, 0, NotenBildPausen.Length)
        Array.Clear(NotenBildKunstPausen, 0, NotenBildKunstPausen.Length)
        Array.Clear(NotenBildDynamik, 0, NotenBildDynamik.Length)
        Array.Clear(NotenBildKunstpausenTextPointer, 0, NotenBildKunstpausenTextPointer.Length)

        ' belegen

        For I = 1 To pNotenBildMax
            K = NotenBild(Sort(I), 4) ' Tonart, Pause, Dynamik
            J = NotenBild(Sort(I), 5) ' Tonlinie

            If J = 0 Then
                Select Case K
                    Case 111 To 114 ' Tonarten, Tempo, Vorzeichen ...
                        X = I
                    Case 116 To 118 ' Kunstpausen
                        Y = 0
                        ' For kinds 116 to 118, Y is the next note of ZitherStimme; later signs
                        ' are not considered.
                        For J = I + 1 To pNotenBildMax
                            If NotenBild(Sort(J), 5) <> 0 Then ' Tonlinie
                                If NotenBild(Sort(J), 9) = ZitherStimme Then ' Stimmnummer
                                    Y = J
                                    Exit For
                                End If
                            End If
                        Next

                        ' Example: a previous entry on string 7 and a next one on string 10 give
                        ' floor(17 / 2) = 8. When only one side was found, that side's string is
                        ' used.
                        If Y > 0 And X > 0 Then
                            V = Math.Floor((ZitherSaite(NotenBild(Sort(X), 8), InstrumentNummer) + ZitherSaite(NotenBild(Sort(Y), 8), InstrumentNummer)) / 2)
                        Else
                            If X > 0 Then V = ZitherSaite(NotenBild(Sort(X), 8), InstrumentNummer)
                            If Y > 0 Then V = ZitherSaite(NotenBild(Sort(Y), 8), InstrumentNummer)
                        End If

                        If V = 0 Then V = 1 ' wegen Anzeige bei zu kleinen Notenblätter
                        NotenBild(Sort(I), 8) = ZitherTöne(V) ' in Halbtonnummer Sort() plazieren
                        NotenBildDynamik(Sort(I)) = K
                    Case 2 To 32 ' Pausen
                        Y = 0
                        ' A rest looks ahead for a voice-1 note (not ZitherStimme) or a 111 to 114
                        ' sign, whichever comes first.
                        For J = I + 1 To pNotenBildMax

                            If NotenBild(Sort(J), 5) <> 0 Then ' Tonlinie
                                If NotenBild(Sort(J), 9) = 1 Then ' Stimmnummer
                                    Y = J
                                    Exit For
                                End If
                            Else ' ohne Tonlinie
                                If NotenBild(Sort(J), 4) >= 111 And NotenBild(Sort(J), 4) <= 114 Then ' Tonart, Tempo, usw.
                                    Y = J
                                    Exit For
                                End If
                            End If
                        Next

                        If Y > 0 And X > 0 Then
                            V = Math.Floor((ZitherSaite(NotenBild(Sort(X), 8), InstrumentNummer) + ZitherSaite(NotenBild(Sort(Y), 8), InstrumentNummer)) / 2)
                        Else
                            If X > 0 Then V = ZitherSaite(NotenBild(Sort(X), 8), InstrumentNummer)
                            If Y > 0 Then V = ZitherSaite(NotenBild(Sort(Y), 8), InstrumentNummer)
                        End If

                        If V = 0 Then V = 1 ' wegen Anzeige bei zu kleinen Notenblätter
                        NotenBild(Sort(I), 8) = ZitherTöne(V) ' in Halbtonnummer Sort() plazieren
                        NotenBildPausen(Sort(I)) = K
                End Select
            Else
                ' Notes of other voices do not move X, so placement follows only the voice being
                ' drawn.
                If NotenBild(Sort(I), 9) = ZitherStimme Then
                    X = I
                End If
            End If
        Next

        ' Pausenzeiten zusammenziehen, Pause vor den ersten belegten Takt schieben

        V = 0
        ' J3 is the current rest value. N3 is the loop position of the first rest in the open run,
        ' and 0 while no run is open.
        Dim J3 As Integer = 0
        Dim N3 As Integer = 0
        ' Consecutive rests in sorted order are summed onto the first rest of the run, and the
        ' others are set to 0. For example, rests 8, 8 and 4 at positions 3, 4 and 5 leave 20 at
        ' position 3 and 0 at positions 4 and 5. Any entry without a rest value closes the run.
        For I = 1 To pNotenBildMax
            J3 = NotenBildPausen(Sort(I))
            If J3 > 0 Then
                V += J3
                If N3 = 0 Then
                    N3 = I
                End If
                NotenBildPausen(Sort(I)) = 0
            Else
                If V > 0 Then
                    NotenBildPausen(Sort(N3)) = V
                    V = 0
                    N3 = 0
                End If
            End If
        Next
        ' A run that reaches the last entry is written here, because no following entry closed it.
        If N3 > 0 Then
            NotenBildPausen(Sort(N3)) = V
        End If

    End Sub

    ''' <summary>
    ''' Computes, for voice 1 rests and for notes of ZitherStimme, the offset from the bar start
    ''' (column 10) and the absolute time (column 11), both divided by the signature's Q. It adds
    ''' each entry's length to check the bar length and checks that tones fit the instrument. Errors
    ''' are marked in NotenBildFehler and NotenBildFehlerZeile and reported once. Chord alignment
    ''' follows only if the user does not cancel.
    ''' </summary>
    Public Sub AkkordeMarkieren()
        Dim I, J, K, N, P, Q As Integer
        Dim T As Short
        Dim DeltaTime, ZeitTaktLast, TaktDauer As Integer
        Dim StrTitel As String
        Dim ZeitTaktLastWert As Integer
        Dim ss As MsgBoxResult

        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)

        ' Columns 10 and 11 start at -1 for every index. Entries that are not timed below (other
        ' voices, and signs other than bar lines and rests) keep -1.
        DeltaTime = -1

        ' ZeitTaktArray Akkorde lesen

        For I = 0 To pNotenBildMax
            NotenBild(I, 10) = DeltaTime
            NotenBild(I, 11) = DeltaTime
        Next

        StrTitel = ""
        ZeitTaktLastWert = 0
        ZeitTaktLast = 0
        T = 0

        NotenBild(Sort(I), 10) = 0
        For I = 1 To pNotenBildMax

            ' Q halves times for 2/4 and the eighth-based signatures. It is reset to 1 for each
            ' entry so that one entry's divisor does not carry over to the next.
            Q = 1

            If TaktartOffen Then 'Taktart geändert ?
                N = NotenBildTaktOffen(Sort(I))
            Else
                N = Taktart(NotenBild(Sort(I), 1)) 'Taktart
            End If

            ' A signature code not listed here leaves TaktDauer as an earlier entry set it, or 0
            ' before any entry has set it.
            Select Case N
                Case 34 ' 3 / 4
                    TaktDauer = 24
                Case 44 ' 4 / 4
                    TaktDauer = 32
                Case 24 ' 2 / 4
                    TaktDauer = 16 : Q = 2
                Case 38 ' 3 / 8
                    TaktDauer = 12 : Q = 2
                Case 68 ' 6 / 8
                    TaktDauer = 24 : Q = 2
                Case 98 ' 9 / 8
                    TaktDauer = 36 : Q = 2
                Case 14 ' 4 / 1
                    TaktDauer = 16 : Q = 1
            End Select

            K = NotenBild(Sort(I), 4)
            P = NotenBild(Sort(I), 5)
            N = NotenBild(Sort(I), 9)

            If P = 0 Then
                Select Case K
                    ' A bar line resets the running end time. It sets the bar start
                    ' ZeitTaktLastWert to the time of the first voice-1 note or rest after it, and
                    ' later offsets in the bar are measured from there.
                    Case 103 ' Taktstrich
                        NotenBild(Sort(I), 10) = 0
                        ZeitTaktLast = 0

                        For J = I + 1 To pNotenBildMax

                            If NotenBild(Sort(J), 5) <> 0 And NotenBild(Sort(J), 9) = 1 Then ' Stimmnummer
                                ZeitTaktLastWert = ZeitTaktArray(Sort(J))
                                Exit For
                            Else
                                If NotenBild(Sort(J), 5) = 0 And NotenBild(Sort(J), 4) >= 2 And NotenBild(Sort(J), 4) <= 32 Then ' Pause
                                    ZeitTaktLastWert = ZeitTaktArray(Sort(J))
                                    Exit For
                                End If
                            End If

                        Next

                    Case 2 To 32 ' Pausen

                        ' Rests count toward the bar length only while voice 1 is being drawn.
                        If ZitherStimme = 1 Then

                            NotenBild(Sort(I), 10) = Math.Floor((ZeitTaktArray(Sort(I)) - ZeitTaktLastWert) / Q)
                            ' The kind code is added as the entry's length. ZeitTaktLast is
                            ' therefore the end of this entry, measured from the bar start.
                            ZeitTaktLast = NotenBild(Sort(I), 10) + K

                            'Notenwerte / Takt speichern

                            NotenBild(Sort(I), 11) = ZeitTaktArray(Sort(I)) / Q

                        End If

                End Select

            Else

                ' For a triplet, the length stored in NotenBildTriolen replaces the kind in the
                ' bar sum.
                If NotenBildTriolen(Sort(I), 1) > 0 Then
                    K = NotenBildTriolen(Sort(I), 2)
                End If

                If N = ZitherStimme Then ' Stimmnummer

                    NotenBild(Sort(I), 10) = Math.Floor((ZeitTaktArray(Sort(I)) - ZeitTaktLastWert) / Q)
                    ZeitTaktLast = NotenBild(Sort(I), 10) + K ' Notenwerte / Takt speichern

                    NotenBild(Sort(I), 11) = ZeitTaktArray(Sort(I)) / Q

                    If NotenBild(Sort(I), 8) < TonErsteSaite Or NotenBild(Sort(I), 8) > TonLetzteSaite Then
                        ' Range errors are recorded only while T is 0 or 1. Once a bar overflow
                        ' sets T to 2, later out-of-range notes are no longer marked.
                        If T = 0 Or T = 1 Then
                            StrTitel = frmZitherSprache.UebersetzenSatz("Noten ausserhalb Zitherbereich ! --> andere Tonart oder anderes Instrument wählen !")
                            T = 1
                            NotenBildFehler(Sort(I)) = "Noten ausser Bereich"
                            NotenBildFehlerZeile(Sort(I)) = NotenBild(Sort(I), 1)
                        End If

                    End If

                End If

            End If

            ' Example in 4/4 (TaktDauer 32): an entry at offset 28 with length 8 gives 36 and is
            ' flagged. ZeitTaktLast is recomputed only at bar lines and timed entries, so other
            ' entries after the overflow in the same bar are flagged as well.
            If ZeitTaktLast > TaktDauer Then
                StrTitel = frmZitherSprache.UebersetzenSatz("Zuviele Notenwerte pro Takt ! --> Taktstrich vergessen ??")
                T = 2
                NotenBildFehler(Sort(I)) = "Zuviele Noten"
                NotenBildFehlerZeile(Sort(I)) = NotenBild(Sort(I), 1)
            End If

        Next

        ' Messages appear only on the first pass (ZitherBlattDurchgang = 1). After an overflow, OK
        ' continues but drops the out-of-range marks, so only overflow entries stay marked. Cancel
        ' sets Abbruch and returns before AkkordeZuordnen runs.
        If T = 2 Then
            If ZitherBlattDurchgang = 1 Then
                ss = MsgBox(StrTitel & vbCrLf & _
                            frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Noten oder Pausen sind nach 'Abbrechen' rot markiert !") _
                            , MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel, frmZitherSprache.UebersetzenWort("Notenblatt-Fehler"))
                If ss = MsgBoxResult.Ok Then
                    ' This scans raw indices instead of going through Sort, because every slot is
                    ' checked anyway.
                    For I = 1 To pNotenBildMax
                        If NotenBildFehler(I) = "Noten ausser Bereich" Then
                            NotenBildFehler(I) = "" : NotenBildFehlerZeile(I) = 0
                        End If
                    Next
                Else
                    Abbruch = True
                    Exit Sub
                End If
            End If

        End If
        ' With only range errors, ZitherBlattFehler is set (unlike the overflow case) and the
        ' marks are kept whichever button is pressed. Cancel aborts in the same way as above.
        If T = 1 Then
            If ZitherBlattDurchgang = 1 Then
                ZitherBlattFehler = True
                ss = MsgBox(StrTitel & vbCrLf & _
                            frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Noten sind nach 'Abbrechen' rot markiert !") _
                            , MsgBoxStyle.Exclamation Or MsgBoxStyle.OkCancel, frmZitherSprache.UebersetzenWort("Notenblatt-Fehler"))
                If ss = MsgBoxResult.Cancel Then Abbruch = True : Exit Sub
            End If
        End If

        ' Zeiten der Akkorde auf gleichen Wert ändern

        AkkordeZuordnen()

    End Sub

    ''' <summary>
    ''' Moves chord and accompaniment signs without a staff line (kinds 65 to 72, 75 to 82, 106, 107
    ''' and 119) onto the time of a nearby note. It copies columns 10 and 11 and ZeitTaktArray from
    ''' either the last note before the sign (LetzteNote, tracked across the outer loop) or the next
    ''' note after it, depending on which is closer on the same line. Kind 109 copies the times of
    ''' the most recent such sign.
    ''' </summary>
    Public Sub AkkordeZuordnen()
        Dim I, J, K, N, P, T, Q As Integer
        Dim DeltaTime, DeltaTimeMin, LetzteNote, TaktDauer, PosZeitTakt As Integer

        Dim StimmNummerLast, XPass As Boolean

        ' Zeiten der Akkorde vereinheitlichen

        For I = 1 To pNotenBildMax

            P = NotenBild(Sort(I), 4)
            Q = NotenBild(Sort(I), 5)

            If Q = 0 Then
                If ZeitTaktArrayAkkorde(Sort(I)) < 0 Then XPass = True
                If Not XPass Then
                    Select Case P
                        Case 65 To 72, 75 To 82, 106, 107, 119
                            ' PosZeitTakt remembers this sign for later kind-109 entries; before
                            ' any such sign it is 0.
                            DeltaTime = 0 : PosZeitTakt = I : StimmNummerLast = False

                            If TaktartOffen Then 'Taktart geändert ?
                                T = NotenBildTaktOffen(Sort(I))
                            Else
                                T = Taktart(NotenBild(Sort(I), 1)) 'Taktart
                            End If

                            ' Here TaktDauer is a beat grid, not the bar length used in
                            ' AkkordeMarkieren. It is 8 for codes 14, 34 and 44, 12 for 98, and 4
                            ' for all other codes.
                            TaktDauer = 4

                            Select Case T
                                Case 14, 34, 44
                                    TaktDauer = 8
                                Case 24, 38, 68
                                    TaktDauer = 4
                                Case 98
                                    TaktDauer = 12
                            End Select

                            ' The scan starts at the sign itself. DeltaTime is reset on each step
                            ' and holds J only when entry J is a candidate. In voice-1 mode a
                            ' candidate is a voice-1 note or any entry without a staff line of
                            ' kind 2 to 32. In voice-2 mode only voice-2 notes count.
                            For J = I To pNotenBildMax
                                N = NotenBild(Sort(J), 9) : DeltaTime = 0

                                If ZitherStimme = 1 Then
                                    If NotenBild(Sort(J), 5) <> 0 Then ' Tonlinie
                                        If N = ZitherStimme Then ' Stimmnummer
                                            If NotenBild(Sort(J), 4) > 1 And NotenBild(Sort(J), 4) < 33 Then DeltaTime = J ' nächste Viertelnote merken
                                        End If
                                    Else ' ohne Tonlinie
                                        If NotenBild(Sort(J), 4) > 1 And NotenBild(Sort(J), 4) < 33 Then ' Note und Pause
                                            DeltaTime = J ' nächste Viertelnote merken
                                        End If
                                    End If
                                End If

                                If ZitherStimme = 2 Then
                                    If NotenBild(Sort(J), 5) <> 0 Then ' Tonlinie
                                        If N = ZitherStimme Then ' Stimmnummer
                                            If NotenBild(Sort(J), 4) > 1 And NotenBild(Sort(J), 4) < 33 Then DeltaTime = J ' nächste Viertelnote merken
                                        End If
                                    End If
                                End If

                                ' DeltaTimeMin is the column-2 distance back to LetzteNote, and K
                                ' is the distance forward to the candidate. A value of 600 marks a
                                ' note on another line (column 1 differs) or a missing LetzteNote.
                                If DeltaTime > 0 Then
                                    If LetzteNote > 0 Then
                                        If NotenBild(Sort(I), 1) <> NotenBild(Sort(LetzteNote), 1) Then ' nächste Note bei Akkorden oder Gitarre, nicht
                                            ' aber zwischen Takten des gleichen Akkords
                                            DeltaTimeMin = 600
                                        Else
                                            DeltaTimeMin = Math.Abs(NotenBild(Sort(I), 2) - NotenBild(Sort(LetzteNote), 2))
                                        End If
                                    Else
                                        DeltaTimeMin = 600
                                    End If

                                    If NotenBild(Sort(I), 1) <> NotenBild(Sort(DeltaTime), 1) Then
                                        K = 600
                                    Else
                                        K = Math.Abs(NotenBild(Sort(DeltaTime), 2) - NotenBild(Sort(I), 2))
                                    End If

                                    ' N is the candidate's voice. For a voice-2 candidate, a
                                    ' backward distance above 30 is treated like another line.
                                    If N = 2 Then ' Gitarre, Mandoline
                                        If DeltaTimeMin > 30 Then DeltaTimeMin = 600
                                    End If

                                    ' After a forward match that fell off the beat grid, K = 0
                                    ' makes the next candidate win outright.
                                    If StimmNummerLast Then
                                        DeltaTimeMin = 600
                                        K = 0
                                    End If

                                    ' When the backward note is closer, its timing is copied. If
                                    ' that time is not on the TaktDauer grid, K is forced to 0 so
                                    ' that the branch below overwrites it with the candidate's
                                    ' timing in the same step.
                                    If DeltaTimeMin < K Then ' bei Akkorden, nächsten Schlag verwenden
                                        NotenBild(Sort(I), 10) = NotenBild(Sort(LetzteNote), 10) ' normales ZeitTaktArray für neue Notenzeit
                                        NotenBild(Sort(I), 11) = NotenBild(Sort(LetzteNote), 11) ' normales ZeitTaktArray für neue Notenzeit
                                        ZeitTaktArray(Sort(I)) = ZeitTaktArray(Sort(LetzteNote)) ' normales ZeitTaktArray für neue Notenzeit

                                        If NotenBild(Sort(LetzteNote), 10) Mod TaktDauer <> 0 Then
                                            DeltaTimeMin = 600
                                            K = 0
                                        Else
                                            Exit For
                                        End If
                                    End If
                                    If K <= DeltaTimeMin Then
                                        ' Arc kinds 106 and 107 never take the forward note's
                                        ' time. They take the backward note's time only when K
                                        ' lies strictly between AkkordBogenAbweichungMax + 2 and
                                        ' three times AkkordBogenAbweichungMax; otherwise their
                                        ' time stays unchanged.
                                        If P = 106 Or P = 107 Then
                                            If K > AkkordBogenAbweichungMax + 2 And K < 3 * AkkordBogenAbweichungMax Then
                                                NotenBild(Sort(I), 10) = NotenBild(Sort(LetzteNote), 10) ' normales ZeitTaktArray für neue Notenzeit
                                                NotenBild(Sort(I), 11) = NotenBild(Sort(LetzteNote), 11) ' normales ZeitTaktArray für neue Notenzeit
                                                ZeitTaktArray(Sort(I)) = ZeitTaktArray(Sort(LetzteNote)) ' normales ZeitTaktArray für neue Notenzeit
                                            End If
                                        Else
                                            NotenBild(Sort(I), 10) = NotenBild(Sort(DeltaTime), 10) ' normales ZeitTaktArray für neue Notenzeit
                                            NotenBild(Sort(I), 11) = NotenBild(Sort(DeltaTime), 11) ' normales ZeitTaktArray für neue Notenzeit
                                            ZeitTaktArray(Sort(I)) = ZeitTaktArray(Sort(DeltaTime)) ' normales ZeitTaktArray für neue Notenzeit
                                        End If

                                        ' Example in 4/4 (TaktDauer 8): a candidate with column-10
                                        ' value 12 gives 12 Mod 8 = 4, so the search continues and
                                        ' a later candidate overwrites the time. A candidate at 16
                                        ' gives 0 and ends the search. If no candidate is on the
                                        ' grid, the last one assigned stays.
                                        If NotenBild(Sort(DeltaTime), 10) Mod TaktDauer <> 0 Then
                                            StimmNummerLast = True
                                        Else
                                            Exit For
                                        End If
                                    End If

                                End If
                            Next

                        ' Kind 109 repeats the timing of the latest chord sign stored in
                        ' PosZeitTakt.
                        Case 109 ' gleiche Akkorde markieren

                            NotenBild(Sort(I), 10) = NotenBild(Sort(PosZeitTakt), 10) ' normales ZeitTaktArray für neue Notenzeit
                            NotenBild(Sort(I), 11) = NotenBild(Sort(PosZeitTakt), 11) ' normales ZeitTaktArray für neue Notenzeit
                            ZeitTaktArray(Sort(I)) = ZeitTaktArray(Sort(PosZeitTakt)) ' normales ZeitTaktArray für neue Notenzeit
                    End Select

                End If

                If ZitherStimme = 1 Then
                    If NotenBild(Sort(I), 5) = 0 Then ' ohne Tonlinie
                        If NotenBild(Sort(I), 4) > 1 And NotenBild(Sort(I), 4) < 33 Then LetzteNote = I ' nächste Viertelnote merken
                    End If
                End If

                If ZeitTaktArrayAkkorde(Sort(I)) >= 100 Then
                    XPass = False ' Akkord Ende erreicht
                End If
            Else
                If NotenBild(Sort(I), 9) = ZitherStimme Then ' nur für zweite Stimmme
                    If NotenBild(Sort(I), 4) > 1 And NotenBild(Sort(I), 4) < 33 Then LetzteNote = I ' nächste Viertelnote merken
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Looks only at entries whose ZeitTaktArrayAkkorde is 0. It tracks the latest rest in voice
    ''' stimme (K), the latest chord (DXLast) and the latest kind-106 arc (DXTiefLast). Once all
    ''' three have been seen, it writes stop marks into NotenBildBegleitungStop, and the check
    ''' repeats on every later such entry using the latest three indices.
    ''' </summary>
    Public Sub BegleitungStoppen(stimme As Integer)
        Dim I, K, N, P As Integer
        Dim DXLast As Integer
        Dim DXTiefLast As Integer

        Array.Clear(NotenBildBegleitungStop, 0, NotenBildBegleitungStop.Length)
        DXLast = 0
        DXTiefLast = 0

        ' begleitungsstop bestimmen

        For I = 1 To pNotenBildMax
            N = NotenBild(Sort(I), 4)
            If ZeitTaktArrayAkkorde(Sort(I)) = 0 Then ' nur Einschalten
                Select Case N
                    Case 2 To 32 ' Pausen
                        If NotenBild(Sort(I), 9) = stimme Then
                            K = I
                        End If

                    Case 65 To 72, 75 To 82 ' Noten, hohe Note
                        DXLast = I

                    Case 106 ' Bogen bei hoher Note
                        DXTiefLast = I
                End Select

                ' If the arc and the chord share a time, the rest and the chord are marked 1 only
                ' when the rest shares that time as well and the chord and arc lie more than
                ' AkkordBogenAbweichungMax apart in column 2. If their times differ, the arc gets
                ' 1 and the chord gets 2, whatever the rest's time is.
                If DXLast > 0 And DXTiefLast > 0 And K > 0 Then
                    If ZeitTaktArray(Sort(DXTiefLast)) = ZeitTaktArray(Sort(DXLast)) Then
                        If ZeitTaktArray(Sort(DXTiefLast)) = ZeitTaktArray(Sort(K)) Then
                            P = Math.Abs(NotenBild(Sort(DXLast), 2) - NotenBild(Sort(DXTiefLast), 2))
                            If P > AkkordBogenAbweichungMax Then
                                NotenBildBegleitungStop(Sort(K)) = 1  ' Stopzeichen soll neben und unter die Note geschrieben werden
                                NotenBildBegleitungStop(Sort(DXLast)) = 1
                            End If
                        End If
                    Else
                        NotenBildBegleitungStop(Sort(DXTiefLast)) = 1
                        NotenBildBegleitungStop(Sort(DXLast)) = 2  ' Stopzeichen soll nur neben/über der Note geschrieben werden
                    End If
                End If
            End If
        Next

    End Sub
End Module
