''' <summary>
''' Cleans up the note table produced by a sheet-music scan and prepares it for output. The routines
''' share the global array BildNotenBild, one row per recognised symbol, and walk it through the
''' index table BildSort, which SortierenBildNotenBild orders by line and then by x position. Field
''' 1 holds the line (0 means the entry is removed), field 2 the x position, field 4 the symbol code
''' or note value, field 7 the staff position and field 9 the voice. Routines that add entries
''' append them after BildNotenBildMax with an identity BildSort slot, so a re-sort is needed before
''' sorted order covers them. NotenBlattKorrigieren runs the steps in a fixed order: symbol cleanup,
''' bar lines, voices, per-line time codes in BildTaktart, value repair, position snapping, octave
''' and ending marks, then output.
''' </summary>
Module ScanKorrekturen
    '######################################################################################################
    Public Sub NotenBlattKorrigieren()
        ' Sorting first makes the loops of the following steps see the entries line by line from
        ' left to right, which their neighbour searches rely on.
        Call SortierenBildNotenBild()
        Call PausenKorrigieren()
        ' Closes each line that ends with notes after its last bar line. TaktArtBestätigen and
        ' TaktWertFehlerKorrigieren only evaluate a bar when they reach its bar line, so without
        ' this the last bar of such a line would be ignored.
        Call TaktstricheAmZeilenEndeEinfügen()
        Call VorigeNotenLöschen()
        ' Voices are derived from note stacking only for these ZeilenAusgabe values; otherwise
        ' field 9 keeps whatever voice numbers the entries already carry.
        Select Case ZeilenAusgabe
            Case 123, 135, 147, 246, 258
                Call StimmenBestimmen()
        End Select
        ' Counts notes per voice; the totals are recomputed after the corrections below, and only
        ' that second count is read by the question about extra voices.
        Call StimmenZählen()
        ' Sets BildTaktart for each line. ZuGrosseNotenMarkieren, TaktWertFehlerKorrigieren and
        ' TaktWandler64 read it, so this call must come before them.
        Call TaktArtBestätigen()
        Call ZuGrosseNotenMarkieren()
        Call TaktWertFehlerKorrigieren()
        Call VorzeichenLöschen()
        Call StimmenZählen()
        ' Asks in the translated UI language whether notes of voice 3 and above should be removed;
        ' only a Yes reply calls StimmenReduzieren, otherwise those notes stay in the table.
        If BildAnzahlStimme3Plus > 0 Then
            If MsgBox(frmZitherSprache.UebersetzenSatz("Es hat mehr als 2 Stimmen") & vbCrLf &
                              frmZitherSprache.UebersetzenSatz("--> Sollen diese Noten entfernt werden?"),
                              vbYesNo + vbQuestion, frmZitherSprache.UebersetzenWort("Zither-Scanner")) = vbYes Then
                Call StimmenReduzieren()
            End If
        End If
        ' Snapping x positions comes before TaktstricheKorrigieren because that routine compares
        ' bar lines with the snapped note positions.
        Call BildNotenRastern()
        Call TaktstricheKorrigieren()
        ' OktaveKorrektur appends marker entries without sorting; ZweiterSchlussEinfügen sorts at
        ' its start, so it sees those markers in line and x order.
        Call OktaveKorrektur()
        Call ZweiterSchlussEinfügen()
        ' TaktWandler64 can append bar lines without sorting, so the sort on the next call puts
        ' them in place before anything is written out.
        Call TaktWandler64()
        Call SortierenBildNotenBild()

        Call BildNotenBildAusschreiben("Schluss")
        Call ZitherScanner.AusgabeZither()
        Call AusgabeDatei("Schluss")
    End Sub
    '#################################################################################################
    Public Sub TaktWandler64()
        ' Target total of one bar on a line with time code 64; half of it, 24, is the point where
        ' such a bar is split.
        Const ganzeNote As Integer = 48
        Dim ptA As Integer 'ptAnfang
        Dim ptE As Integer 'ptEnde
        Dim sortTakt64Von As Integer 'sortiertes Bild von
        Dim sortTakt64Bis As Integer 'sortiertes Bild bis
        Dim zeilenTakt64 As Integer
        Dim taktwertNote As Integer
        Dim ptA64 As Integer
        Dim ptE64 As Integer
        Dim notenwertSumme As Integer
        Dim ptAbTaktmitte As Integer 'ab Taktmitte
        For i As Integer = 1 To 9
            If BildTaktart(i) = 64 Then
                zeilenTakt64 = i
                sortTakt64Von = 0 : sortTakt64Bis = 0
                ' Finds the sorted range of line i: sortTakt64Von is its first active entry,
                ' sortTakt64Bis the entry before the first active entry of a higher line, or the
                ' last index when the line runs to the end of the table.
                For j As Integer = 1 To BildNotenBildMax
                    If BildNotenBild(BildSort(j), 1) > 0 Then
                        taktwertNote = BildNotenBild(BildSort(j), 1)
                        If taktwertNote = zeilenTakt64 Then
                            If sortTakt64Von = 0 Then
                                sortTakt64Von = j
                            End If
                        End If
                        If taktwertNote > zeilenTakt64 Then
                            sortTakt64Bis = j - 1
                            Exit For
                        End If
                        If j = BildNotenBildMax Then
                            sortTakt64Bis = j
                        End If
                    End If
                Next
                ' A line with no active entries is skipped here and relabelled by the loop at the
                ' end.
                If sortTakt64Von > 0 And sortTakt64Bis > 0 Then
                    ' ptA marks the start of the current bar; after each bar line it moves onto
                    ' that bar line, which the rescan then includes but does not count, since only
                    ' values 2 to 32 are summed.
                    ptA = sortTakt64Von
                    For j As Integer = sortTakt64Von To sortTakt64Bis
                        If BildNotenBild(BildSort(j), 1) > 0 Then
                            Select Case BildNotenBild(BildSort(j), 4)
                                Case 103 'Taktstrich
                                    ptE = j
                                    ' Sums from 44 to 52 count as a full bar; any other bar is
                                    ' left unsplit.
                                    If Math.Abs(ganzeNote - notenwertSumme) < 5 Then
                                        ptA64 = 0
                                        ptE64 = 0
                                        notenwertSumme = 0
                                        For k As Integer = ptA To ptE
                                            If BildNotenBild(BildSort(k), 1) > 0 Then
                                                ' Only voices 0 and 1 are summed, the same filter as
                                                ' in the first pass, so stacked notes of a second
                                                ' voice do not push the running sum past the
                                                ' midpoint.
                                                If BildNotenBild(BildSort(k), 9) < 2 Then
                                                    If BildNotenBild(BildSort(k), 4) >= 2 And
                                                       BildNotenBild(BildSort(k), 4) <= 32 Then
                                                        notenwertSumme += BildNotenBild(BildSort(k), 4)
                                                        ' ptA64 ends on the last note whose running sum is
                                                        ' still at most 24 and ptE64 on the first one past
                                                        ' it. Example: six notes of value 8 give running
                                                        ' sums 8, 16, 24, 32, so the split falls between the
                                                        ' third and fourth note.
                                                        If notenwertSumme <= ganzeNote / 2 Then
                                                            ptA64 = k
                                                        Else
                                                            ptE64 = k
                                                            ' If the first counted note already passes 24 there
                                                            ' is no note on the left side to pair with, and no
                                                            ' bar line is inserted.
                                                            If ptA64 = 0 Then Exit For
                                                            ' The midpoint of the two notes' x positions,
                                                            ' rounded to an Integer on assignment; notes at x
                                                            ' 300 and 340 give a bar line at x 320.
                                                            ptAbTaktmitte = (BildNotenBild(BildSort(ptA64), 2) + BildNotenBild(BildSort(ptE64), 2)) / 2
                                                            ' TaktstrichEinfügen appends the bar line after
                                                            ' BildNotenBildMax without re-sorting; the loops
                                                            ' here fixed their bounds on entry, so they never
                                                            ' visit it.
                                                            Call TaktstrichEinfügen(zeilenTakt64, ptAbTaktmitte)
                                                            Exit For
                                                        End If
                                                    End If
                                                End If
                                            End If
                                        Next
                                    End If
                                    ' The sum restarts after every bar line, whether or not that
                                    ' bar was split.
                                    notenwertSumme = 0
                                    ptA = j
                                Case 2 To 32
                                    If BildNotenBild(BildSort(j), 9) < 2 Then
                                        notenwertSumme += BildNotenBild(BildSort(j), 4)
                                    End If
                            End Select
                        End If
                    Next
                    ' The line now holds bars of half the size, so it is relabelled 34.
                    BildTaktart(i) = 34
                End If
            End If
        Next
        ' Lines still marked 64, because they had no active entries, are relabelled as well, so no
        ' 64 remains after this routine.
        For i As Integer = 1 To 9
            If BildTaktart(i) = 64 Then
                BildTaktart(i) = 34
            End If
        Next
    End Sub
    '#################################################################################################
    Public Sub OktaveKorrektur()
        'Oktaven die aus dem Notenfeld ragen kennzeichnen
        Dim taktMitStrich As Boolean
        Dim taktOhneStrich As Boolean
        Dim potentiellBetroffen As Boolean
        Dim notenYPos As Integer
        Dim notenX As Integer
        Dim notenZeilePos As Integer
        ' Markers are appended after the current end; ptAenderung does not grow past 2000, so once
        ' it reaches 2000 further markers overwrite slot 2000.
        Dim ptAenderung As Integer = BildNotenBildMax
        Dim ptEnde As Integer
        Dim taktZeile As Integer
        Dim ersteZeilePos As Integer
        ' Handles one bar at a time, starting at the first entry whose field 13 is negative. It
        ' finds where the bar begins and ends, and if an entry of that bar with nonzero field 5
        ' has a negative offset, it raises the staff positions of the bar's notes and accidentals
        ' by seven steps and appends a marker with code 56 at the bar's start. Indexes up to
        ' ptEnde belong to a bar already handled and are skipped.
        For i As Integer = 1 To BildNotenBildMax
            If i > ptEnde Then
                If BildNotenBild(BildSort(i), 1) > 0 Then
                    If BildNotenBild(BildSort(i), 13) < 0 Then
                        'Informationen über zugehörige Taktzeile und Position der oberen Note
                        notenZeilePos = 0
                        ersteZeilePos = i
                        ' Walks back along the same line until the previous bar line; when no bar
                        ' line comes first, ersteZeilePos ends on the line's first active entry.
                        For j As Integer = i To 1 Step -1
                            If BildNotenBild(BildSort(j), 1) > 0 Then
                                If BildNotenBild(BildSort(j), 1) <> BildNotenBild(BildSort(i), 1) Then Exit For
                                ersteZeilePos = j
                                If BildNotenBild(BildSort(j), 4) = 103 Then
                                    notenZeilePos = j
                                    Exit For
                                End If
                            End If
                        Next
                        ' With no bar line before this entry on its line, the bar starts at the
                        ' first sorted entry of that line and the marker goes 5 px left of it.
                        ' Otherwise the marker goes 3 px right of the bar line.
                        If notenZeilePos = 0 Then
                            notenX = BildNotenBild(BildSort(ersteZeilePos), 2) - 5
                            taktZeile = BildNotenBild(BildSort(ersteZeilePos), 1)
                            notenZeilePos = ersteZeilePos
                        Else
                            notenX = BildNotenBild(BildSort(notenZeilePos), 2) + 3
                            taktZeile = BildNotenBild(BildSort(notenZeilePos), 1)
                        End If
                        'Ptnummern Von und Bis festlegen
                        For j As Integer = i To BildNotenBildMax
                            If BildNotenBild(BildSort(j), 1) > 0 Then
                                If BildNotenBild(BildSort(j), 4) = 103 Or
                                            j = BildNotenBildMax Then
                                    ptEnde = j
                                    Exit For
                                End If
                            End If
                        Next
                        'Vorbereitung ob eine Note in der Taktzeile liegt.
                        taktMitStrich = False : taktOhneStrich = False
                        For j As Integer = notenZeilePos To ptEnde
                            If BildNotenBild(BildSort(j), 1) > 0 Then
                                If BildNotenBild(BildSort(j), 13) < 0 Then
                                    If BildNotenBild(BildSort(j), 5) <> 0 Then
                                        taktMitStrich = True
                                    Else
                                        taktOhneStrich = True
                                    End If
                                End If
                            End If
                        Next
                        ' When only entries with field 5 = 0 carry a negative offset, their
                        ' offsets are cleared and nothing in the bar is shifted.
                        If taktMitStrich = False And taktOhneStrich = True Then
                            For j As Integer = notenZeilePos To ptEnde
                                If BildNotenBild(BildSort(j), 1) > 0 Then
                                    If BildNotenBild(BildSort(j), 13) < 0 Then
                                        BildNotenBild(BildSort(j), 13) = 0
                                    End If
                                End If
                            Next
                        End If
                        'Vorbereitung ob eine Note in der Taktzeile liegt.
                        potentiellBetroffen = False
                        ' The shift covers every active note and accidental in the bar, not only
                        ' the ones with a negative offset; each takes its position plus its
                        ' field-13 offset plus 7.
                        If taktMitStrich = True Then
                            For j As Integer = notenZeilePos To ptEnde
                                If BildNotenBild(BildSort(j), 1) > 0 Then
                                    ' Example: field 7 = 12 and field 13 = -2 give 10, plus 7
                                    ' makes 17; a note at 16 with no offset would reach 23, which
                                    ' is clamped to 21 and flagged by storing the line in field
                                    ' 12.
                                    notenYPos = BildNotenBild(BildSort(j), 7) + BildNotenBild(BildSort(j), 13)
                                    If BildNotenBild(BildSort(j), 5) <> 0 Then
                                        If BildNotenBild(BildSort(j), 4) >= 2 And
                                           BildNotenBild(BildSort(j), 4) <= 32 Then
                                            notenYPos += 7
                                            If notenYPos > 21 Then
                                                notenYPos = 21
                                                BildNotenBild(BildSort(j), 12) = taktZeile
                                            End If
                                            ' Fields 3 and 6 are looked up from the new position
                                            ' in BildNotenPosY and BildNotenMidi so they stay
                                            ' consistent with field 7; notes get one pixel more
                                            ' than the accidentals below.
                                            BildNotenBild(BildSort(j), 3) = BildNotenPosY(notenYPos) + 1
                                            BildNotenBild(BildSort(j), 6) = BildNotenMidi(notenYPos)
                                            BildNotenBild(BildSort(j), 7) = notenYPos
                                            potentiellBetroffen = True
                                        End If
                                    Else
                                        If BildNotenBild(BildSort(j), 4) <= 1 And
                                           BildNotenBild(BildSort(j), 4) >= -2 Then
                                            notenYPos = notenYPos + 7
                                            If notenYPos > 21 Then
                                                notenYPos = 21
                                                BildNotenBild(BildSort(j), 12) = taktZeile
                                            End If
                                            BildNotenBild(BildSort(j), 3) = BildNotenPosY(notenYPos)
                                            BildNotenBild(BildSort(j), 6) = BildNotenMidi(notenYPos)
                                            BildNotenBild(BildSort(j), 7) = notenYPos
                                            potentiellBetroffen = True
                                        End If
                                    End If
                                End If
                            Next
                        End If
                        ' Appends one marker per shifted bar: code 56 on the bar's line at the x
                        ' chosen above, with y 40.
                        If potentiellBetroffen = True Then
                            If ptAenderung < 2000 Then
                                ptAenderung = ptAenderung + 1
                            End If
                            BildNotenBild(ptAenderung, 1) = taktZeile
                            BildNotenBild(ptAenderung, 2) = notenX
                            BildNotenBild(ptAenderung, 3) = 40
                            BildNotenBild(ptAenderung, 4) = 56
                            BildNotenBild(ptAenderung, 5) = 0
                            BildNotenBild(ptAenderung, 6) = 0
                            BildNotenBild(ptAenderung, 7) = 0
                            BildNotenBild(ptAenderung, 9) = 0
                            BildSort(ptAenderung) = ptAenderung
                        End If
                    End If
                End If
            End If
        Next
        ' Publishes the appended markers; they stay outside the sorted order until the next sort.
        BildNotenBildMax = ptAenderung
    End Sub
    '#################################################################################################
    Public Sub ZweiterSchlussEinfügen()
        Dim zeile As Integer
        Dim ptAenderung As Integer
        Dim notenX_Anf As Integer
        Dim notenX_AnfNotPunkt As Integer
        Dim notenX_Ende As Integer
        Dim bildZeile As Integer
        ' Sorting is needed here because the markers appended by OktaveKorrektur must be in line
        ' and x order for the left-to-right scan below.
        Call SortierenBildNotenBild()
        ptAenderung = BildNotenBildMax
        ' Remembers the x of the latest code 121 and code 122 and the x and line of the latest
        ' code 105. At the first note (value 2 to 32) after both a 121 and a 105 have been seen, a
        ' code 122 entry is added at the 105's x and line with y -45, unless a 122 has been seen
        ' too; then all three are reset.
        For i As Integer = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(i), 1) > 0 Then
                ' zeile holds the x position of the entry here, not its line.
                zeile = BildNotenBild(BildSort(i), 2)
                Select Case BildNotenBild(BildSort(i), 4)
                    Case 121 'Schlusstaktfall
                        notenX_Anf = zeile
                    Case 105 'SchlussStrichfall
                        notenX_Ende = zeile
                        bildZeile = BildNotenBild(BildSort(i), 1)
                    Case 122 'SchlussPunktfall
                        notenX_AnfNotPunkt = zeile
                    Case 2 To 32
                        If notenX_Anf > 0 And notenX_Ende > 0 Then
                            If notenX_AnfNotPunkt = 0 Then
                                ' As in OktaveKorrektur, the appended slot stops growing at 2000.
                                If ptAenderung < 2000 Then ptAenderung += 1
                                BildNotenBild(ptAenderung, 1) = bildZeile
                                BildNotenBild(ptAenderung, 2) = notenX_Ende
                                BildNotenBild(ptAenderung, 3) = -45
                                BildNotenBild(ptAenderung, 4) = 122
                                BildNotenBild(ptAenderung, 5) = 0
                                BildNotenBild(ptAenderung, 6) = 0
                                BildNotenBild(ptAenderung, 7) = 0
                                BildNotenBild(ptAenderung, 9) = 0
                                BildSort(ptAenderung) = ptAenderung
                            End If
                            notenX_Anf = 0 : notenX_AnfNotPunkt = 0 : notenX_Ende = 0
                        End If
                End Select
            End If
        Next
        BildNotenBildMax = ptAenderung
    End Sub
    '#################################################################################################
    Public Sub BildNotenRastern()
        'Notenposition an 10-er Raster Ausrichten oder Position entfernen
        Const minNotenabstand As Integer = 10
        Dim notenX_Letzte As Integer = BildXAnfang - 20
        Dim notenX_Aktuell As Integer
        Dim notenX_Alt As Integer
        ' First pass: each active entry with nonzero field 5 gets its x rounded to the nearest
        ' multiple of 10, halves rounding up; 134 becomes 130 and 135 becomes 140.
        For i As Integer = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(i), 1) > 0 Then
                notenX_Aktuell = BildNotenBild(BildSort(i), 2)
                If notenX_Aktuell < notenX_Letzte Then
                    notenX_Letzte = BildXAnfang - 20 'Keine dopplelschlagen
                End If
                If BildNotenBild(BildSort(i), 5) <> 0 Then
                    notenX_Alt = Math.Floor((BildNotenBild(BildSort(i), 2) + 5) / 10) * 10
                    BildNotenBild(BildSort(i), 2) = notenX_Alt
                End If
                notenX_Letzte = notenX_Aktuell
            End If
        Next
        ' Second pass: from a voice-1 entry it looks ahead on the same line for the first voice-2
        ' entry, and from a voice-2 entry for the first voice-1 entry. If both share the snapped x
        ' and their staff positions including the field-13 offset differ by at most 1, the later
        ' one moves 10 px left when it lies more than 10 px right of the entry sorted before the
        ' first, otherwise 10 px right. A different x ends the search.
        For i As Integer = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(i), 1) > 0 Then
                If BildNotenBild(BildSort(i), 9) = 1 Then
                    For j As Integer = i + 1 To BildNotenBildMax
                        If BildNotenBild(BildSort(j), 1) = BildNotenBild(BildSort(i), 1) Then
                            If BildNotenBild(BildSort(j), 9) = 2 Then
                                If BildNotenBild(BildSort(j), 2) = BildNotenBild(BildSort(i), 2) Then
                                    If Math.Abs((BildNotenBild(BildSort(j), 7) + BildNotenBild(BildSort(j), 13)) -
                                                (BildNotenBild(BildSort(i), 7) + BildNotenBild(BildSort(i), 13))) <= 1 Then
                                        If BildNotenBild(BildSort(j), 2) - BildNotenBild(BildSort(i - 1), 2) > 10 Then
                                            BildNotenBild(BildSort(j), 2) = BildNotenBild(BildSort(i), 2) - 10
                                        Else
                                            BildNotenBild(BildSort(j), 2) = BildNotenBild(BildSort(i), 2) + 10
                                        End If
                                        Exit For
                                    End If
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
                If BildNotenBild(BildSort(i), 9) = 2 Then
                    For j As Integer = i + 1 To BildNotenBildMax
                        If BildNotenBild(BildSort(j), 1) = BildNotenBild(BildSort(i), 1) Then
                            If BildNotenBild(BildSort(j), 9) = 1 Then
                                If BildNotenBild(BildSort(j), 2) = BildNotenBild(BildSort(i), 2) Then
                                    If Math.Abs((BildNotenBild(BildSort(j), 7) + BildNotenBild(BildSort(j), 13)) -
                                                (BildNotenBild(BildSort(i), 7) + BildNotenBild(BildSort(i), 13))) <= 1 Then
                                        If BildNotenBild(BildSort(j), 2) - BildNotenBild(BildSort(i - 1), 2) > 10 Then
                                            BildNotenBild(BildSort(j), 2) = BildNotenBild(BildSort(i), 2) - 10
                                        Else
                                            BildNotenBild(BildSort(j), 2) = BildNotenBild(BildSort(i), 2) + 10
                                        End If
                                        Exit For
                                    End If
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next
        ' Third pass: an accidental (codes -2 to 1) is placed in front of the next note (value 2
        ' to 32) at the same staff position. If that note is less than 10 px away, the accidental
        ' moves to exactly 10 px left of it, e.g. accidental at 125 and note at 130 give 120;
        ' either way the first such note ends the search.
        For i As Integer = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(i), 1) > 0 Then
                If BildNotenBild(BildSort(i), 4) >= -2 And BildNotenBild(BildSort(i), 4) < 2 Then
                    For j As Integer = i + 1 To BildNotenBildMax
                        If BildNotenBild(BildSort(j), 4) >= 2 And BildNotenBild(BildSort(j), 4) <= 32 Then
                            If BildNotenBild(BildSort(j), 7) = BildNotenBild(BildSort(i), 7) Then
                                If Math.Abs(BildNotenBild(BildSort(j), 2) - BildNotenBild(BildSort(i), 2)) < minNotenabstand Then
                                    BildNotenBild(BildSort(i), 2) = BildNotenBild(BildSort(j), 2) - 10 'legt nrLetzte fest
                                    Exit For
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next
    End Sub
    '#################################################################################################
    Public Sub VorzeichenLöschen()
        Dim maxVorzeichenNotenabstand As Integer = 30
        Dim hat_NotenInNachbarschaft As Boolean
        ' Removes accidentals (field 5 = 0, codes -2, -1 and 1) with no note beside them: one of
        ' the next four sorted entries must have nonzero field 5, a value from 2 to 32, the same
        ' staff position and an x distance below 30. Example: accidental at x 100 and note at x
        ' 120, both at position 9, is kept; with the note at x 130 it is removed.
        For i As Integer = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(i), 1) > 0 Then
                If BildNotenBild(BildSort(i), 5) = 0 Then
                    Select Case BildNotenBild(BildSort(i), 4)
                        Case -2, -1, 1
                            hat_NotenInNachbarschaft = False
                            ' Math.Min stops the look-ahead at the last entry of the table.
                            For j As Integer = i + 1 To Math.Min(i + 4, BildNotenBildMax)
                                If BildNotenBild(BildSort(j), 5) <> 0 Then
                                    Select Case BildNotenBild(BildSort(j), 4)
                                        Case 2 To 32
                                            If Math.Abs(BildNotenBild(BildSort(i), 2) - BildNotenBild(BildSort(j), 2)) <
                                                  maxVorzeichenNotenabstand Then
                                                If BildNotenBild(BildSort(i), 7) = BildNotenBild(BildSort(j), 7) Then
                                                    hat_NotenInNachbarschaft = True
                                                End If
                                            End If
                                    End Select
                                End If
                            Next
                            If hat_NotenInNachbarschaft = False Then
                                BildNotenBild(BildSort(i), 1) = 0
                            End If

                    End Select
                End If
            End If
        Next
    End Sub
    '#################################################################################################
    Public Sub StimmenBestimmen()
        Dim zeile As Integer 'Zeile der Note
        Dim ptNummerMax As Integer
        Dim maxAbstand As Integer = 5 'damit Temp verzogene Notenkopf sich nicht in die Quere kommen
        Dim akkordFlag As Boolean 'Noten gehören zu einem Akkord
        Dim zaehlStimmen As Integer
        Dim hoechsteNoteX As Integer
        Dim hoechsteNotePos As Integer
        Dim akkordGroesse As Integer
        ' Clears field 10 for all entries; the main loop reads 0 there as "not yet grouped".
        For i As Integer = 1 To BildNotenBildMax
            BildNotenBild(BildSort(i), 10) = 0
        Next
        BildNotenBild(BildSort(BildNotenBildMax + 1), 2) = 1
        BildNotenBild(BildSort(BildNotenBildMax + 1), 4) = 8
        BildNotenBild(BildSort(BildNotenBildMax + 1), 5) = 1
        ' For each ungrouped note (nonzero field 5, value 2 to 32) it gathers the notes stacked at
        ' the same x, numbers them as voices from the highest staff position down, and stores the
        ' group span in field 10 so its members are not grouped again.
        For i As Integer = 1 To BildNotenBildMax
            zeile = BildNotenBild(BildSort(i), 2)
            If BildNotenBild(BildSort(i), 1) > 0 Then 'Wenn Zeile aktiv
                If BildNotenBild(BildSort(i), 5) <> 0 Then
                    If BildNotenBild(BildSort(i), 4) > 1 And BildNotenBild(BildSort(i), 4) < 33 Then
                        If BildNotenBild(BildSort(i), 10) = 0 Then
                            akkordFlag = False
                            ' Gathers, up to the first active entry with field 5 = 0, every active
                            ' entry with nonzero field 5 whose x lies within 5 px of the starting
                            ' note, marking it -1; ptNummerMax is the last one gathered. Entries
                            ' farther away are passed over without ending the scan.
                            For k As Integer = i To BildNotenBildMax + 1
                                If BildNotenBild(BildSort(k), 1) > 0 Then 'Wenn Zeile aktiv
                                    If BildNotenBild(BildSort(k), 5) <> 0 Then
                                        If Math.Abs(BildNotenBild(BildSort(k), 2) - zeile) <= maxAbstand Then
                                            BildNotenBild(BildSort(k), 10) = -1
                                            ptNummerMax = k
                                            akkordFlag = True
                                        End If
                                    Else
                                        Exit For 'Takt-End-Note
                                    End If
                                End If
                            Next
                            If akkordFlag = True Then
                                zaehlStimmen = 0
                                ' Each round picks the -1 entry with the highest field 7 and marks
                                ' it 1, so voices are counted top-down; the loop ends when a round
                                ' finds no -1 entry.
                                Do 'Untereinander stehende Noten bearbeiten
                                    hoechsteNotePos = 0
                                    hoechsteNoteX = 0
                                    For j As Integer = i To ptNummerMax
                                        If BildNotenBild(BildSort(j), 10) = -1 Then
                                            If BildNotenBild(BildSort(j), 7) > hoechsteNoteX Then
                                                hoechsteNoteX = BildNotenBild(BildSort(j), 7)
                                                hoechsteNotePos = j
                                            End If
                                        End If
                                    Next
                                    If hoechsteNotePos > 0 Then
                                        zaehlStimmen += 1
                                        BildNotenBild(BildSort(hoechsteNotePos), 10) = 1
                                        ' Voice numbers are written only when ScannerNotenTyp is
                                        ' below 2; with ScannerNotenTyp = 2 only the third and
                                        ' lower notes of a stack are renumbered, so the top two
                                        ' keep their fields 9 and 5.
                                        If ScannerNotenTyp < 2 Or (ScannerNotenTyp = 2 And zaehlStimmen > 2) Then
                                            BildNotenBild(BildSort(hoechsteNotePos), 9) = zaehlStimmen
                                            ' Field 5 gets the voice number capped at 2, negated
                                            ' for value 32: the third note of a stack with value
                                            ' 32 gets -2, with value 8 it gets 2.
                                            If BildNotenBild(BildSort(hoechsteNotePos), 4) = 32 Then
                                                If zaehlStimmen < 3 Then
                                                    BildNotenBild(BildSort(hoechsteNotePos), 5) = 0 - zaehlStimmen
                                                Else
                                                    BildNotenBild(BildSort(hoechsteNotePos), 5) = -2
                                                End If
                                            Else
                                                If zaehlStimmen < 3 Then
                                                    BildNotenBild(BildSort(hoechsteNotePos), 5) = zaehlStimmen
                                                Else
                                                    BildNotenBild(BildSort(hoechsteNotePos), 5) = 2
                                                End If
                                            End If
                                        End If
                                    End If
                                Loop While hoechsteNotePos <> 0
                                ' akkordGroesse counts sorted positions from i to the last
                                ' gathered entry, including passed-over entries in between; for a
                                ' span above 1 all of them get it in field 10, which also keeps
                                ' them out of later groups.
                                akkordGroesse = ptNummerMax - i + 1
                                If akkordGroesse > 1 Then
                                    For j As Integer = i To ptNummerMax
                                        BildNotenBild(BildSort(j), 10) = akkordGroesse
                                    Next
                                End If
                            End If 'Noten gehörten zu einem Akkord
                        End If ' Stimmwert = 0, also noch nicht definiert
                    End If ' Note
                End If 'StrichValue
            End If 'Zeile Aktiv
        Next
    End Sub
    '#################################################################################################
    Public Sub StimmenZählen()
        ' Rebuilds the three global counters from scratch: active notes (nonzero field 5, value 2
        ' to 32) are counted by field 9 as voice 1, voice 2, or voice 3 and above; voice 0 and
        ' negative voices are not counted.
        BildAnzahlStimme1 = 0 : BildAnzahlStimme2 = 0 : BildAnzahlStimme3Plus = 0
        Dim zaehlVonStimme As Integer
        For i As Integer = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(i), 1) > 0 Then 'Wenn Zeile aktiv
                If BildNotenBild(BildSort(i), 5) <> 0 Then
                    If BildNotenBild(BildSort(i), 4) > 1 And BildNotenBild(BildSort(i), 4) < 33 Then
                        zaehlVonStimme = BildNotenBild(BildSort(i), 9)
                        Select Case zaehlVonStimme
                            Case 1
                                BildAnzahlStimme1 += 1
                            Case 2
                                BildAnzahlStimme2 += 1
                            Case Is > 2
                                BildAnzahlStimme3Plus += 1
                        End Select
                    End If
                End If
            End If
        Next
    End Sub
    '#################################################################################################
    Public Sub StimmenReduzieren()
        Dim suchPos As Integer
        ' Removes every active entry with nonzero field 5 and voice above 2 by setting its line to
        ' 0, then looks back through up to five sorted entries for an accidental (codes -2 to 1)
        ' at the same staff position less than 20 px away and removes the nearest one too.
        For i As Integer = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(i), 1) > 0 Then 'Wenn Zeile aktiv
                If BildNotenBild(BildSort(i), 5) <> 0 Then
                    If BildNotenBild(BildSort(i), 9) > 2 Then
                        BildNotenBild(BildSort(i), 1) = 0
                        ' Clamps the backward search at index 1; for i = 3 it covers entries 2 and
                        ' 1.
                        suchPos = i - 5 : If suchPos < 1 Then suchPos = 1
                        For k As Integer = i - 1 To suchPos Step -1
                            If BildNotenBild(BildSort(k), 1) > 0 Then
                                If BildNotenBild(BildSort(k), 4) >= -2 And BildNotenBild(BildSort(k), 4) <= 1 Then
                                    If BildNotenBild(BildSort(k), 7) = BildNotenBild(BildSort(i), 7) Then
                                        If Math.Abs(BildNotenBild(BildSort(k), 2) - BildNotenBild(BildSort(i), 2)) < 20 Then
                                            BildNotenBild(BildSort(k), 1) = 0
                                            Exit For
                                        End If
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Next
        ' Cleared directly: every entry StimmenZählen would count as voice 3 and above has just
        ' been removed.
        BildAnzahlStimme3Plus = 0
    End Sub
    '#################################################################################################
    Public Sub PausenKorrigieren()
        Dim PausenDistance As Integer = 15
        ' First pass: for each active entry with value 3, 6, 12 or 24, every entry from there to
        ' the end of the table on the same line with field 5 = 0, value 2 or 4 and an x distance
        ' below 15 is removed.
        For i As Integer = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(i), 1) > 0 Then
                Select Case BildNotenBild(BildSort(i), 4)
                    Case 3, 6, 12, 24
                        For i2 As Integer = i To BildNotenBildMax
                            If BildNotenBild(BildSort(i2), 5) = 0 Then
                                Select Case BildNotenBild(BildSort(i2), 4)
                                    Case 2, 4
                                        If BildNotenBild(BildSort(i2), 1) = BildNotenBild(BildSort(i), 1) Then
                                            If Math.Abs(BildNotenBild(BildSort(i2), 2) - BildNotenBild(BildSort(i), 2)) < PausenDistance Then
                                                BildNotenBild(BildSort(i2), 1) = 0
                                            End If
                                        End If
                                End Select
                            End If
                        Next
                End Select
            End If
        Next
        ' Second pass: for an active entry with field 5 = 0 and a value from 2 to 32, each entry
        ' of the same kind among the next five sorted ones that lies within 2 px is removed; the
        ' first one farther away ends the search.
        For i As Integer = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(i), 1) > 0 Then
                If BildNotenBild(BildSort(i), 5) = 0 Then
                    If BildNotenBild(BildSort(i), 4) >= 2 And BildNotenBild(BildSort(i), 4) <= 32 Then
                        For k As Integer = i + 1 To Math.Min(i + 5, BildNotenBildMax)
                            If BildNotenBild(BildSort(k), 5) = 0 Then
                                If BildNotenBild(BildSort(k), 4) >= 2 And BildNotenBild(BildSort(k), 4) <= 32 Then
                                    If Math.Abs(BildNotenBild(BildSort(k), 2) - BildNotenBild(BildSort(i), 2)) <= 2 Then
                                        BildNotenBild(BildSort(k), 1) = 0
                                    Else
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                End If
            End If
        Next
    End Sub
    '#################################################################################################
    Public Sub TaktArtBestätigen()
        Dim i As Integer 'NotenbildNummer
        Dim zeileAkt As Integer 'aktuelle Notenzeile
        Dim zeileBearbeitet As Integer = 1 'Zeile, deren Taktart bestimmt wird
        ' notenAnzahl collects the bar sums of the current line, up to two slots per bar;
        ' NotenAnzahlMax points at the next free slot, so it is one more than the number filled.
        Dim notenAnzahl(40) As Integer
        ' notenTakte counts, for candidates 1 to 6, how many bar sums of the line fell into that
        ' candidate's range.
        Dim notenTakte(6) As Integer 'Anzahl erkannte Notentakt-Arten
        Dim ptAnfangZeileSort As Integer = 1 'Anfang der Zeile
        Dim ptEndeZeileSort As Integer 'Ende der Zeile
        Dim NotenAnzahlMax As Integer = 1
        Dim taktendeFlag As Boolean
        Dim warnungFlag As Boolean
        Dim taktMax As Integer
        Dim taktId As Integer
        Dim Taktart As Integer
        ' Walks the sorted entries, summing each bar when its bar line is reached and classifying
        ' the previous line whenever the line number grows.
        For n As Integer = 1 To BildNotenBildMax + 1
            ' One step past the last entry forces zeileAkt one past the current line, so the
            ' final line gets classified too.
            If n = BildNotenBildMax + 1 Then taktendeFlag = True
            If taktendeFlag = True OrElse BildNotenBild(BildSort(n), 1) > 0 Then
                If taktendeFlag = True Then
                    zeileAkt = zeileAkt + 1
                Else
                    zeileAkt = BildNotenBild(BildSort(n), 1) 'ZeilenNummernWechselt
                End If
                If zeileAkt > zeileBearbeitet Then 'Neue Zeile: Taktart der vorigen bestimmen
                    Array.Clear(notenTakte, 0, notenTakte.Length)
                    warnungFlag = False
                    ' Sorts each bar sum into a range: 15-17 votes for code 24, 22-26 for 34 or
                    ' 68, 30-34 for 44, 11-13 for 38, 35-38 for 98 (34 is taken by the earlier
                    ' case) and 42-56 for 32 or 64. The free slot at NotenAnzahlMax holds 0 and
                    ' matches none.
                    For k As Integer = 1 To NotenAnzahlMax
                        Select Case notenAnzahl(k)
                            Case 15 To 17   '4
                                notenTakte(1) += 1
                            Case 22 To 26 '6
                                notenTakte(2) += 1
                            Case 30 To 34 '8
                                notenTakte(3) += 1
                            Case 11 To 13   '2
                                notenTakte(4) += 1
                            Case 34 To 38   '10
                                notenTakte(5) += 1
                            Case 42 To 56 '12
                                notenTakte(6) += 1
                        End Select
                    Next
                    taktMax = 0 : taktId = 0
                    ' The range with the most votes wins, the lower index on a tie because the
                    ' comparison is strict. With no votes taktId stays 0 and Taktart keeps the
                    ' value of the previously classified line, or 0 on the first.
                    For k As Integer = 1 To 6
                        If notenTakte(k) > taktMax Then
                            taktMax = notenTakte(k)
                            taktId = k
                        End If
                    Next
                    Select Case taktId
                        Case 1
                            Taktart = 24
                        Case 2
                            Taktart = 3468
                        Case 3
                            Taktart = 44
                        Case 4
                            Taktart = 38
                        Case 5
                            Taktart = 98
                        Case 6
                            Taktart = 3264
                    End Select
                    ' 3468 and 3264 stand for pairs the bar sums cannot tell apart; a line already
                    ' marked with one member of the pair keeps it, otherwise the warning path
                    ' decides.
                    If Taktart = 3468 Then
                        If BildTaktart(zeileBearbeitet) = 34 Or BildTaktart(zeileBearbeitet) = 68 Then
                            Taktart = BildTaktart(zeileBearbeitet)
                        Else
                            warnungFlag = True
                        End If
                    End If
                    If Taktart = 3264 Then
                        If BildTaktart(zeileBearbeitet) = 32 Or BildTaktart(zeileBearbeitet) = 64 Then
                            Taktart = BildTaktart(zeileBearbeitet)
                        Else
                            warnungFlag = True
                        End If
                    End If
                    If warnungFlag = True Then
                        If Math.Abs(NotenAnzahlMax - notenTakte(taktId)) <= NotenAnzahlMax / 2 Then
                            BildTaktart(zeileBearbeitet) = Taktart
                        Else
                            If zeileBearbeitet > 1 Then
                                BildTaktart(zeileBearbeitet) = BildTaktart(zeileBearbeitet - 1)
                            Else
                                BildTaktart(zeileBearbeitet) = 11 '8-er
                            End If
                        End If
                    Else
                        If Taktart > 0 Then
                            BildTaktart(zeileBearbeitet) = Taktart
                        Else
                            BildTaktart(zeileBearbeitet) = 11 '8-er
                        End If
                    End If
                    ' Resets the collection for the line that has just started.
                    Array.Clear(notenAnzahl, 0, notenAnzahl.Length)
                    zeileBearbeitet = zeileAkt 'Aktuelle Zeile übernehmen
                    NotenAnzahlMax = 1
                End If
                If taktendeFlag = False AndAlso BildNotenBild(BildSort(n), 4) = 103 Then 'PT Takt
                    If n = BildNotenBildMax Then
                        ptEndeZeileSort = BildNotenBildMax
                    Else
                        ptEndeZeileSort = n
                    End If
                    ' Sums each bar twice: pass 1 adds voices 0 and 1, pass 2 voices 0 and 2, so a
                    ' bar of voice-0 notes gives two equal sums and a two-voice bar one sum per
                    ' voice. A pass that finds nothing leaves its slot at 0 and does not advance.
                    For notenPlus As Integer = 1 To 2
                        For i = ptAnfangZeileSort To ptEndeZeileSort
                            If BildNotenBild(BildSort(i), 1) > 0 Then
                                If BildNotenBild(BildSort(i), 4) > 1 And BildNotenBild(BildSort(i), 4) < 33 Then
                                    If BildNotenBild(BildSort(i), 9) = 0 Or BildNotenBild(BildSort(i), 9) = notenPlus Then
                                        notenAnzahl(NotenAnzahlMax) += BildNotenBild(BildSort(i), 4)
                                    End If
                                End If
                            End If
                        Next
                        If notenAnzahl(NotenAnzahlMax) > 0 Then NotenAnzahlMax += 1
                    Next notenPlus
                    ' The next bar starts right after this bar line, also across a change of line.
                    ptAnfangZeileSort = ptEndeZeileSort + 1
                End If
            End If
        Next n
        ' Lines that were never classified inherit the code of the line above.
        For n As Integer = 2 To 9
            If BildTaktart(n) = 0 Then
                BildTaktart(n) = BildTaktart(n - 1)
            End If
        Next
    End Sub
    '#################################################################################################
    Public Sub VorigeNotenLöschen()
        'Noten vom Taktanfang gelten für den ganzen Takt
        Dim n0(3) As Integer 'Notenanzahl der Zeile
        Dim nMin(3) As Integer 'NotenwertMin
        Dim nMax(3) As Integer 'NotenwertMax
        Dim nSum(3) As Integer 'Summe der Notenwerte
        Dim nMit(3) As Integer 'NotenMittel
        Dim n As Integer
        Dim nGeschrieben As Integer
        Dim n0Sum As Integer 'Anzahl der noten der Gruppe
        Dim nMitComplett As Integer
        Dim i As Integer
        Dim ptAnfangZeileSort As Integer = 1 'Anfang der Zeile
        Dim ptEndeZeileSort As Integer ' Ende der Zeile
        Dim schalter As Single = 1.6 'Abstand des höhsten vom tiefsten Ton der löscht
        For n = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(n), 1) > 0 Then 'Wenn Zeile aktiv
                If BildNotenBild(BildSort(n), 4) = 103 Or n = BildNotenBildMax Then
                    ptEndeZeileSort = n
                    Array.Clear(n0, 0, n0.Length)
                    Array.Clear(nSum, 0, nSum.Length)
                    Array.Clear(nMit, 0, nMit.Length)
                    Array.Clear(nMax, 0, nMax.Length)
                    For j As Integer = 1 To 3
                        nMin(j) = 100
                    Next
                    'Noten lesen und in die jeweilige Stelle schreiben
                    For i = ptAnfangZeileSort To ptEndeZeileSort
                        If BildNotenBild(BildSort(i), 1) > 0 Then
                            If BildNotenBild(BildSort(i), 5) <> 0 Then
                                nGeschrieben = 0 'note noch nicht geschriebn
                                Select Case BildNotenBild(BildSort(i), 4)
                                    Case 2 To 12
                                        nGeschrieben = 1
                                    Case 16, 24
                                        nGeschrieben = 2
                                    Case 32
                                        nGeschrieben = 3
                                End Select
                                If nGeschrieben > 0 Then
                                    n0(nGeschrieben) += 1
                                    nSum(nGeschrieben) += BildNotenBild(BildSort(i), 7)
                                    If BildNotenBild(BildSort(i), 7) < nMin(nGeschrieben) Then
                                        nMin(nGeschrieben) = BildNotenBild(BildSort(i), 7)
                                    End If
                                    If BildNotenBild(BildSort(i), 7) > nMax(nGeschrieben) Then
                                        nMax(nGeschrieben) = BildNotenBild(BildSort(i), 7)
                                    End If
                                End If
                            End If
                        End If
                    Next i
                    'Notenanzahl in der jeweiligen Spalte
                    For i = 1 To 3
                        If n0(i) > 0 Then
                            nMit(i) = nSum(i) / n0(i)
                        End If
                    Next
                    nMitComplett = 0
                    n0Sum = n0(1) + n0(2) + n0(3)
                    If n0Sum > 0 Then nMitComplett = (nSum(1) + nSum(2) + nSum(3)) / n0Sum
                    For i = ptAnfangZeileSort To ptEndeZeileSort
                        If BildNotenBild(BildSort(i), 1) > 0 Then
                            If BildNotenBild(BildSort(i), 5) <> 0 Then

                            End If
                        End If
                    Next
                    ptAnfangZeileSort = n + 1
                End If
            End If
        Next
    End Sub
    '#################################################################################################
    Public Sub ZuGrosseNotenMarkieren()
        Dim zeile As Integer
        Dim taktart As Integer
        For i As Integer = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(i), 1) > 0 Then 'Wenn Zeile aktiv
                If BildNotenBild(BildSort(i), 5) <> 0 Then
                    zeile = BildNotenBild(BildSort(i), 1)
                    taktart = 32
                    Select Case BildTaktart(zeile)
                        Case 24
                            taktart = 16
                        Case 34
                            taktart = 24
                        Case 38
                            taktart = 12
                        Case 68
                            taktart = 24
                    End Select
                    If BildNotenBild(BildSort(i), 4) > taktart Then
                        BildNotenBild(BildSort(i), 12) = BildNotenBild(BildSort(i), 1) + 10
                    End If
                End If
            End If
        Next
    End Sub
    '#################################################################################################
    Public Sub TaktWertFehlerKorrigieren()
        Dim ptNotenAnzahl As Integer 'Notenanzahl
        Dim ptEnde As Integer, TaktAbweichung As Integer, Gruppe As Integer
        Dim ptAnfangTakt As Integer
        Dim ptGruppe(30, 2) As Integer
        Dim ptGruppeNotenwert(30) As Integer
        Dim Taktnotenanzahl As Integer, Taktart As Integer
        Dim TaktWertSumme As Integer
        Dim TaktPosition As Integer
        ptAnfangTakt = 1
        ' Sums each bar's voice 0 and 1 notes and, at its bar line, compares the sum with the
        ' expected total for the time code; only a few deviations on lines with code 44 or 34 are
        ' repaired, by changing note values.
        For i As Integer = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(i), 1) > 0 Then
                Select Case BildNotenBild(BildSort(i), 4)
                    Case 2 To 32
                        If BildNotenBild(BildSort(i), 9) = 0 Or BildNotenBild(BildSort(i), 9) = 1 Then
                            TaktWertSumme += BildNotenBild(BildSort(i), 4)
                        End If
                        ' Expected totals: 12 for 38, 16 for 24, 24 for 34 and 68, 32 for 44, 36
                        ' for 98, 48 for 32 and 64, 100 for 11; any other code keeps the previous
                        ' total. The code comes from the line of the latest note in the bar.
                        Taktart = BildTaktart(BildNotenBild(BildSort(i), 1)) 'Taktnummer zu jeder Zeile
                        Select Case Taktart
                            Case 38
                                Taktnotenanzahl = 12
                            Case 24
                                Taktnotenanzahl = 16
                            Case 34, 68
                                Taktnotenanzahl = 24
                            Case 44
                                Taktnotenanzahl = 32
                            Case 98
                                Taktnotenanzahl = 36
                            Case 32, 64
                                Taktnotenanzahl = 48
                            Case 11 '8-Wert noch nicht erledigt, daher Exotenlösung
                                Taktnotenanzahl = 100
                        End Select
                    Case 103
                        ptEnde = i
                        TaktAbweichung = TaktWertSumme - Taktnotenanzahl
                        ' ptAnfangTakt is 1 only for the first bar of the whole table, so that bar
                        ' is never changed.
                        If ptAnfangTakt > 1 And Not TaktAbweichung = 0 Then 'Wenn ptAnfangtakt größer 1 da sonst 1
                            Array.Clear(ptGruppe, 0, ptGruppe.Length)
                            Array.Clear(ptGruppeNotenwert, 0, ptGruppeNotenwert.Length)
                            Gruppe = 0 : TaktPosition = 0
                            ' Lists the bar's voice 0 and 1 notes in order; ptGruppeNotenwert
                            ' holds each note's start offset in the bar, the sum of the values
                            ' before it. Group numbers stop at 30, so later notes overwrite slot
                            ' 30.
                            For n As Integer = ptAnfangTakt To ptEnde
                                If BildNotenBild(BildSort(n), 1) > 0 Then 'Wenn Zeile aktiv
                                    If BildNotenBild(BildSort(n), 4) >= 2 And BildNotenBild(BildSort(n), 4) <= 32 Then
                                        If BildNotenBild(BildSort(n), 9) = 0 Or BildNotenBild(BildSort(n), 9) = 1 Then
                                            If Gruppe < 30 Then Gruppe += 1
                                            ptGruppe(Gruppe, 1) = n
                                            ptGruppeNotenwert(Gruppe) = TaktPosition
                                            TaktPosition += BildNotenBild(BildSort(n), 4)
                                        End If
                                    End If
                                End If
                            Next
                            ptNotenAnzahl = Gruppe
                            For Gruppe = 1 To ptNotenAnzahl
                                ' Field 2 of ptGruppe marks a note as already changed, so it is
                                ' not changed twice. TaktAbweichung is not recomputed, so every
                                ' matching pair in the bar is still changed.
                                If ptGruppe(Gruppe, 2) = 0 Then 'Wenn die Note noch nicht bearbeitet wurde
                                    Select Case Taktart
                                        Case 44
                                            ' With a sum 4 too large, a 12 followed by an 8 is
                                            ' repaired: if the 12 starts at an offset divisible by
                                            ' 16 the 8 becomes 4, otherwise the 12 becomes 8.
                                            ' Example: 12, 8, 8, 8 sums to 36; the 12 starts at 0,
                                            ' so the next 8 becomes 4 and the bar sums to 32.
                                            If TaktAbweichung = 4 Then
                                                'Negative 8-Notenanteile durch 16-Note
                                                If BildNotenBild(BildSort(ptGruppe(Gruppe, 1)), 4) = 12 And
                                                   BildNotenBild(BildSort(ptGruppe(Gruppe + 1, 1)), 4) = 8 Then
                                                    If ptGruppeNotenwert(Gruppe) Mod 16 = 0 Then
                                                        BildNotenBild(BildSort(ptGruppe(Gruppe + 1, 1)), 4) = 4
                                                        ptGruppe(Gruppe + 1, 2) = 1
                                                        ' Copies the new value to the higher-voice entries
                                                        ' at the same x in this bar.
                                                        Call TaktWertZweiteStimmeKorrigieren(ptAnfangTakt, ptEnde, ptGruppe(Gruppe + 1, 1))
                                                    Else
                                                        BildNotenBild(BildSort(ptGruppe(Gruppe, 1)), 4) = 8
                                                        ptGruppe(Gruppe, 2) = 1
                                                        Call TaktWertZweiteStimmeKorrigieren(ptAnfangTakt, ptEnde, ptGruppe(Gruppe, 1))
                                                    End If
                                                End If
                                            End If
                                            ' With a sum 4 too small, an 8 followed by a 4 is
                                            ' repaired: at an offset divisible by 16 the 8 becomes
                                            ' 12, otherwise the 4 becomes 8. Example: 8, 4, 8, 8
                                            ' sums to 28 and becomes 12, 4, 8, 8 with 32.
                                            If TaktAbweichung = -4 Then
                                                'Negative 8er durch ine 16er Note bereingien
                                                If BildNotenBild(BildSort(ptGruppe(Gruppe, 1)), 4) = 8 And
                                                    BildNotenBild(BildSort(ptGruppe(Gruppe + 1, 1)), 4) = 4 Then
                                                    If ptGruppeNotenwert(Gruppe) Mod 16 = 0 Then
                                                        BildNotenBild(BildSort(ptGruppe(Gruppe, 1)), 4) = 12
                                                        ptGruppe(Gruppe, 2) = 1
                                                        Call TaktWertZweiteStimmeKorrigieren(ptAnfangTakt, ptEnde, ptGruppe(Gruppe, 1))
                                                    Else
                                                        BildNotenBild(BildSort(ptGruppe(Gruppe + 1, 1)), 4) = 8
                                                        ptGruppe(Gruppe + 1, 2) = 1
                                                        Call TaktWertZweiteStimmeKorrigieren(ptAnfangTakt, ptEnde, ptGruppe(Gruppe + 1, 1))
                                                    End If
                                                End If
                                            End If

                                        Case 34
                                            ' With a sum 8 too small, a note of value 16 is raised
                                            ' to 24.
                                            If TaktAbweichung = -8 Then
                                                'Punktierte Halbe für 3/4 Takt
                                                If BildNotenBild(BildSort(ptGruppe(Gruppe, 1)), 4) = 16 Then
                                                    BildNotenBild(BildSort(ptGruppe(Gruppe, 1)), 4) = 24
                                                    ptGruppe(Gruppe, 2) = 1
                                                    Call TaktWertZweiteStimmeKorrigieren(ptAnfangTakt, ptEnde, ptGruppe(Gruppe, 1))
                                                End If
                                            End If
                                    End Select
                                End If
                            Next
                        End If
                        ' Resets the sum for the next bar, which starts right after this bar line.
                        TaktWertSumme = 0 : TaktAbweichung = 0 : ptAnfangTakt = ptEnde + 1
                End Select
            End If
        Next
    End Sub
    '#################################################################################################
    Public Sub TaktWertZweiteStimmeKorrigieren(ptanf As Integer, ptEnde As Integer, ptAktuell As Integer)
        Dim i As Integer
        ' Each entry in the range whose x equals that of ptAktuell and whose voice is above 1
        ' takes over ptAktuell's field 4 value; field 1 is not checked, so removed entries are
        ' included.
        For i = ptanf To ptEnde
            If BildNotenBild(BildSort(i), 2) = BildNotenBild(BildSort(ptAktuell), 2) Then 'Notennwerte übereinstimmig
                If BildNotenBild(BildSort(i), 9) > 1 Then 'und höhere Stimme
                    BildNotenBild(BildSort(i), 4) = BildNotenBild(BildSort(ptAktuell), 4) 'auch bearbeiten
                End If
            End If
        Next
    End Sub
    '#################################################################################################
    Public Sub TaktstricheAmZeilenEndeEinfügen()
        Dim n As Integer
        Dim taktanzahl As Integer
        Dim zeile As Integer
        Dim x As Integer
        ' Fixed x at which closing bar lines are placed.
        Dim xPos As Integer = 690
        ' Captured before the loop because TaktstrichEinfügen raises BildNotenBildMax; the
        ' end-of-line test thus stays on the entries that existed when the loop began.
        Dim letzterEintrag As Integer = BildNotenBildMax
        For n = 1 To BildNotenBildMax
            zeile = BildNotenBild(BildSort(n), 1)
            x = BildNotenBild(BildSort(n), 2)
            Select Case BildNotenBild(BildSort(n), 4)
                Case 2 To 32
                    ' taktanzahl counts notes since the last bar line, so a line already ending in
                    ' a bar line gets no extra one.
                    taktanzahl += 1
                Case 103
                    taktanzahl = 0
            End Select
            ' A line ends where the next sorted entry has a higher line number, or at the last entry.
            If n = letzterEintrag OrElse BildNotenBild(BildSort(n + 1), 1) > zeile Then
                If taktanzahl > 0 Then
                    Call TaktstrichEinfügen(zeile, xPos)
                    taktanzahl = 0
                End If
            End If
        Next
        ' The appended bar lines sit in identity BildSort slots after all others; sorting moves
        ' each to the end of its line, since x 690 on line L gives key L*1000+690.
        Call SortierenBildNotenBild()
    End Sub
    '#################################################################################################
    Public Sub TaktstrichEinfügen(zeile As Integer, x As Integer)
        ' Appends a bar line (code 103, staff position 10, voice 0) in the slot after
        ' BildNotenBildMax and raises BildNotenBildMax; BildSort gets the identity entry, so
        ' callers must re-sort before relying on order.
        Dim ptNummer As Integer = BildNotenBildMax + 1
        BildNotenBild(ptNummer, 1) = zeile
        BildNotenBild(ptNummer, 2) = x
        BildNotenBild(ptNummer, 3) = ScannerNotenPosY(10)
        BildNotenBild(ptNummer, 4) = 103
        BildNotenBild(ptNummer, 5) = 0
        BildNotenBild(ptNummer, 6) = 0
        BildNotenBild(ptNummer, 7) = 10
        BildNotenBild(ptNummer, 9) = 0
        BildSort(ptNummer) = ptNummer
        BildNotenBildMax = ptNummer
    End Sub
    '#################################################################################################
    Public Sub TaktstricheKorrigieren()
        Const ndist As Integer = 10
        ' Moves each active bar line to at least 10 px from neighbouring voice-1 entries. Forward,
        ' each following voice-1 entry closer than 10 px pushes it to 10 px left of that entry,
        ' and the search goes on with the new x; the first one 10 px or more away stops it.
        ' Backward works the same, setting it 10 px right. Example: bar line at 200 and a voice-1
        ' note at 205 give 195.
        For i As Integer = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(i), 1) > 0 Then
                If BildNotenBild(BildSort(i), 4) = 103 Then
                    For i2 As Integer = i + 1 To BildNotenBildMax
                        If BildNotenBild(BildSort(i2), 1) > 0 Then
                            If BildNotenBild(BildSort(i2), 9) = 1 Then
                                If Math.Abs(BildNotenBild(BildSort(i2), 2) - BildNotenBild(BildSort(i), 2)) < ndist Then
                                    BildNotenBild(BildSort(i), 2) = BildNotenBild(BildSort(i2), 2) - ndist
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                    For i2 As Integer = i - 1 To 1 Step -1
                        If BildNotenBild(BildSort(i2), 1) > 0 Then
                            If BildNotenBild(BildSort(i2), 9) = 1 Then
                                If Math.Abs(BildNotenBild(BildSort(i2), 2) - BildNotenBild(BildSort(i), 2)) < ndist Then
                                    BildNotenBild(BildSort(i), 2) = BildNotenBild(BildSort(i2), 2) + ndist
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next
        ' Of two bar lines that are neighbours in sorted order, the first is removed.
        For i As Integer = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(i), 1) > 0 Then
                If BildNotenBild(BildSort(i), 4) = 103 Then
                    If BildNotenBild(BildSort(i + 1), 4) = 103 Then
                        BildNotenBild(BildSort(i), 1) = 0
                    End If
                End If
            End If
        Next
    End Sub
    '#################################################################################################
    Public Sub SortierenBildNotenBild()
        'Sortiertabelle löschen
        Array.Clear(BildNotenBildSortX, 0, BildNotenBildSortX.Length)
        Dim Sortierwert As Integer
        Dim Sortiert As Boolean
        For i As Integer = 1 To BildNotenBildMax
            BildNotenBildSortX(i) = BildNotenBild(i, 1) * 1000 + BildNotenBild(i, 2)
        Next i
        ' Bubble sort over BildSort, which must hold each index from 1 to BildNotenBildMax once;
        ' passes repeat until one makes no swap. Only BildSort moves, and equal keys are never
        ' swapped, so they keep their previous order.
        Do
            Sortiert = True
            For i As Integer = 2 To BildNotenBildMax
                If (BildNotenBildSortX(BildSort(i)) < BildNotenBildSortX(BildSort(i - 1))) = True Then
                    Sortierwert = BildSort(i)
                    BildSort(i) = BildSort(i - 1)
                    BildSort(i - 1) = Sortierwert
                    Sortiert = False
                End If
            Next i
        Loop While Sortiert = False
    End Sub

End Module
