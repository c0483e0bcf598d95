' Post-processes the parsed XML entry arrays (indexed 1 to XML_StückBildMax) and the NotenBild
' table in place. One pass shifts XML_ZeitTakt1 and XML_ZeitTakt2 by a growing offset. Another
' counts time-signature code changes. Two passes align the entry that opens each new time with the
' entry after it, for triplet marks and for time/key codes. The last two passes set a repeat code
' on entry 1 and clear a short opening segment of NotenBild in Sort order, and the passes share
' data only through these module arrays.
Partial Module XMLRoutinen

    Public Sub XML_ZeitTaktKorrigieren()

        '   Zeit_nach_Auftakt_korrigieren

        Dim l, Taktlänge, Block_nach_Auftakt, Start, Letzte_Stimme_Ende, Akt_Stimme_Ende As Integer

        Block_nach_Auftakt = 0

        ' Codes not matched below, such as 0, leave Taktlänge at its previous length. Start and
        ' the gap use times before the shift, so later entries compare original spacing. Example:
        ' with Taktlänge 24, a Start of 48 and a voice-1 time of 60, the gap is 12, so when
        ' TaktNummer exceeds 2 the offset grows by 12.
        For l = 1 To XML_StückBildMax

            Select Case XML_TaktartWechsel(l)
                Case 44
                    Taktlänge = 32
                Case 34, 68
                    Taktlänge = 24
                Case 24
                    Taktlänge = 16
                Case 38
                    Taktlänge = 12
                Case 98
                    Taktlänge = 36
            End Select

            If XML_TaktNummer(l) = 1 Then
                Start = XML_ZeitTakt1(l)
            End If

            If XML_TaktNummer(l) > 1 Then
                If XML_Stimme(l) = 1 Then
                    Akt_Stimme_Ende = XML_ZeitTakt1(l)
                    Letzte_Stimme_Ende = Akt_Stimme_Ende - Start
                    If Taktlänge > Letzte_Stimme_Ende Then
                        If XML_TaktNummer(l) > 2 Then
                            Block_nach_Auftakt = Block_nach_Auftakt + (Taktlänge - Letzte_Stimme_Ende)
                        End If
                    End If
                    Start = XML_ZeitTakt1(l)

                End If

            End If

            ' Times of -1 are left unshifted, so they keep that value.
            If XML_ZeitTakt1(l) > -1 Then
                XML_ZeitTakt1(l) += Block_nach_Auftakt
            End If

            If XML_ZeitTakt2(l) > -1 Then
                XML_ZeitTakt2(l) += Block_nach_Auftakt
            End If
        Next

    End Sub

    Public Sub XML_TaktartWechselKontrolle()

        '   Taktarten

        Dim l, Akt_Taktart As Integer

        XML_AnzahlTaktartWechsel = 0

        ' Akt_Taktart starts at 0, so the first positive code counts as one change, and repeats of
        ' the same code add nothing: the codes 44, 0, 44, 34 give 2.
        For l = 1 To XML_StückBildMax
            If XML_TaktartWechsel(l) > 0 Then
                If XML_TaktartWechsel(l) <> Akt_Taktart Then
                    XML_AnzahlTaktartWechsel += 1
                    Akt_Taktart = XML_TaktartWechsel(l)
                End If
            End If
        Next l
    End Sub

    Public Sub XML_TriolenErgänzen()

        Dim l, k, Akt_Zeit As Integer

        Akt_Zeit = -1

        For l = 1 To XML_StückBildMax

            ' Akt_Zeit only rises, so only the first entry at each new, higher time is examined.
            ' The unconditional Exit For means that entry is compared with entry l+1 alone. A 51
            ' on either of the two entries is copied to the other, along with its note value.
            If XML_ZeitTakt1(l) > Akt_Zeit Then
                Akt_Zeit = XML_ZeitTakt1(l)
                For k = l + 1 To XML_StückBildMax
                    If XML_ZeitTakt1(k) = XML_ZeitTakt1(l) Then
                        If XML_Triolen(l) = 51 Then
                            XML_Triolen(k) = 51
                            XML_NotenWert(k) = XML_NotenWert(l)
                        End If
                        If XML_Triolen(k) = 51 Then
                            XML_Triolen(l) = 51
                            XML_NotenWert(l) = XML_NotenWert(k)
                        End If
                        Exit For
                    End If
                    Exit For
                Next
            End If
        Next

    End Sub

    Public Sub XML_TaktUndTonartWechselKorrigieren()

        Dim l, k, Akt_Zeit As Integer

        Akt_Zeit = -1

        For l = 1 To XML_StückBildMax

            If XML_ZeitTakt1(l) > Akt_Zeit Then
                Akt_Zeit = XML_ZeitTakt1(l)
                For k = l + 1 To XML_StückBildMax
                    If XML_ZeitTakt1(k) = XML_ZeitTakt1(l) Then
                        ' A code moves onto entry l only if l has none (0, or -10 for the key),
                        ' and the source is then reset to that value, so each change is stored
                        ' once.
                        If XML_TaktartWechsel(l) = 0 And XML_TaktartWechsel(k) > 0 Then
                            XML_TaktartWechsel(l) = XML_TaktartWechsel(k)
                            XML_TaktartWechsel(k) = 0
                        End If
                        If XML_TonartWechsel(l) = -10 And XML_TonartWechsel(k) > -10 Then
                            XML_TonartWechsel(l) = XML_TonartWechsel(k)
                            XML_TonartWechsel(k) = -10
                        End If
                        Exit For
                    End If
                    Exit For
                Next
            End If
        Next

    End Sub

    Public Sub XML_WiederholzeichenEinfügen()

        Dim l As Integer

        ' A 104 or 209 found first ends the scan unchanged. Otherwise the first 105 or 227 puts
        ' 104 on entry 1.
        For l = 1 To XML_StückBildMax
            If XML_WiederholzeichenSchluss(l) = 104 Or XML_WiederholzeichenSchluss(l) = 209 Then
                Exit Sub
            End If
            If XML_WiederholzeichenSchluss(l) = 105 Or XML_WiederholzeichenSchluss(l) = 227 Or XML_WiederholzeichenSchluss(l) = 209 Then
                XML_WiederholzeichenSchluss(1) = 104
                Exit For
            End If
        Next

    End Sub

    Public Sub XML_TaktstrichAuftaktEntfernen()

        Dim l, Länge, Dauer As Integer
        Dim Akt_Pos As Integer

        Select Case Taktart(1)
            Case 44
                Länge = 32
            Case 34, 68
                Länge = 24
            Case 24
                Länge = 16
            Case 38
                Länge = 12
            Case 98
                Länge = 36
        End Select

        ' Akt_Pos holds the loop index of the first entry whose column 4 is 103, not its sorted
        ' index. The marker value 103 lies outside the 2 to 32 range, so it never adds to Dauer.
        ' Dauer is not reset at later 103 entries, so each later check uses the total since the
        ' first one. Example: with Länge 24 and values 8 and 8 before the next 103, 16 < 24, so
        ' the first entry's column 1 is set to 0.
        For l = 1 To pNotenBildMax
            Select Case Akt_Pos
                Case 0
                    If NotenBild(Sort(l), 4) = 103 Then
                        Akt_Pos = l
                        Dauer = 0
                    End If
                Case Is > 0
                    If NotenBild(Sort(l), 9) < 2 Then
                        If NotenBild(Sort(l), 4) > 1 And NotenBild(Sort(l), 4) < 33 Then
                            Dauer += NotenBild(Sort(l), 4)
                        End If
                    End If
                    If NotenBild(Sort(l), 4) = 103 Then
                        If Dauer < Länge Then
                            NotenBild(Sort(Akt_Pos), 1) = 0
                            NotenbildGelöschtesEntfernen()
                            Exit For
                        End If
                    End If
            End Select
        Next

    End Sub

End Module
