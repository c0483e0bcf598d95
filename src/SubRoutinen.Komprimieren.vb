' Finds runs of identical bars in the entry table, keeps their first occurrence, inserts start and
' end symbols and chord entries, and clears the second occurrence; the same module also marks
' octave ranges and closes the player. All routines work on shared module-level tables: NotenBild
' rows, visited in display order through Sort, with column 4 holding the entry's code, and the
' parallel NotenBildKomprimieren table, whose column 1 holds each entry's part state and column 2
' its bar number. Komprimieren drives the work: it numbers the bars, then walks them with a state
' machine that calls KompTaktvergleich. KompTaktvergleich fills the soll and ist buffers through
' KomprimierArrayFüllen and KomprimierWertAblegen and compares them. Part changes then become
' symbols through KompZeichenEinfügen and KompAkkordeEinfügen, which append rows at slot
' pNotenBild and raise pNotenBildMax when it is passed.
Partial Module SubRoutinen

#Region "Oktave markieren"

    ''' <summary>
    ''' Walks the entries in Sort order with a flag that a symbol entry coded 56 sets and a symbol
    ''' entry coded 103 clears. While the flag is on, tone entries coded 2 to 32 and symbol entries
    ''' coded -2, -1 or 1 get a 1 in NotenBildOktaveNotenMark. NotenBildOktaveTaktMark is cleared
    ''' here but never set.
    ''' </summary>
    Sub OktaveMarkieren()

        ' The reset is required because the loop only ever writes 1s, never 0s, so marks from an
        ' earlier run would otherwise remain.
        Array.Clear(NotenBildOktaveNotenMark, 0, NotenBildOktaveNotenMark.Length)
        Array.Clear(NotenBildOktaveTaktMark, 0, NotenBildOktaveTaktMark.Length)

        Dim i As Integer
        Dim Markiert As Boolean = False

        ' The flag carries across entries regardless of column 9. A 56 entry therefore marks
        ' everything after it, in Sort order, up to the next 103 entry.
        For i = 1 To pNotenBildMax
            ' A nonzero column 5 separates tone entries from symbol-only entries, and column 4 is
            ' read differently in each branch.
            If NotenBild(Sort(i), 5) <> 0 Then
                If NotenBild(Sort(i), 4) > 1 And
                   NotenBild(Sort(i), 4) < 33 Then
                    If Markiert = True Then
                        NotenBildOktaveNotenMark(Sort(i)) = 1
                    End If
                End If
            Else
                Select Case NotenBild(Sort(i), 4)
                    Case 56
                        Markiert = True
                    Case 103
                        Markiert = False
                    Case -2, -1, 1
                        If Markiert = True Then
                            NotenBildOktaveNotenMark(Sort(i)) = 1
                        End If
                End Select
            End If
        Next

    End Sub

#End Region

#Region "Player schliessen"

    ''' <summary>
    ''' Closing the player and hiding its controls go together with clearing AbspielenLäuft, so the
    ''' shared flag matches the hidden controls.
    ''' </summary>
    Sub PlayerSchliessen()

        frmZither.Player.close()
        frmZither.gbxPlayer.Visible = False
        frmZither.lblCursor.Visible = False
        AbspielenLäuft = False

    End Sub

#End Region

#Region "Stück komprimieren"

    ''' <summary>
    ''' Runs the whole compression in order: prepare the marks, check the opening bar, number the
    ''' bars, search for repeats, turn part states into symbols, insert chords, clear part 3 and
    ''' report. Column 1 of NotenBildKomprimieren holds each entry's state: -1 inside a 104…105
    ''' region, 0 free, 1 first occurrence, 2 between the occurrences, 3 second occurrence. Column 4
    ''' holds a symbol code to insert.
    ''' </summary>
    Sub Komprimieren()

        Dim i As Integer
        Dim x As Integer
        Dim y As Integer
        Dim Takt As Integer
        Dim Taktsoll2 As Integer
        Dim TaktIst1 As Integer
        Dim NeuerTakt As Integer
        Dim VergleichGef As Integer
        Dim StartAbsolutBedingungMaxTakt As Integer
        Dim Sollwert As Integer
        Dim AktuellerTakt As Integer
        Dim TaktBisVal As Integer
        Dim Start1 As Integer
        Dim Start2 As Integer
        Dim Ende1 As Integer
        Dim Ende2 As Integer
        Dim KompStartsoll As Integer
        Dim KompEndeSoll As Integer
        ' Holds the bar numbers of entries coded 111 to 114, at most ten of them in slots 1 to 10,
        ' followed by the last bar number as an end sentinel. Slot 0 is unused. These bars bound
        ' how far a partner search may reach.
        Dim WiederholungTaktNrArray(11) As Integer
        ' Indexed by bar number. It is True for bars that contain entries inside a 104…105 region,
        ' and a partner search must stop before such a bar.
        Dim WdhStartMögl(pNotenBildMax) As Boolean
        Dim WdhTeilGef As Boolean = False
        Dim TaktVergleichMin As Integer
        Dim TaktVergleichMax As Integer
        Dim TaktzeitWert As Integer
        Dim VoherigeVal As Integer
        Dim WiederholungZeichen As Boolean = False
        ' 0 means nothing has been settled yet. 1 means a run shorter than KompMinimumTakte was
        ' dropped and no repeat has been accepted. -1 means at least one repeat was accepted. Once
        ' it is -1 it stays -1, because the short-run branch only changes 0 to 1.
        Dim MinimumWdhStatus As Integer = 0
        Dim AnzEingefügtWiederholungen As Integer = 0

        TaktVergleichMin = KompMinimumTakte
        ' Caps the distance between a bar and its candidate copy, so the partner search for
        ' TaktIst1 ends at TaktIst1 + 40 at most.
        TaktVergleichMax = 40
        TaktNummernAlt = True

        ' Column 4 must start at 0 everywhere, because KompZeichenEinfügen inserts a row for every
        ' positive value found there.
        Array.Clear(NotenBildKomprimieren, 0, NotenBildKomprimieren.Length)
        Array.Clear(WiederholungTaktNrArray, 0, WiederholungTaktNrArray.Length)
        Array.Clear(WdhStartMögl, 0, WdhStartMögl.Length)

        ' These three calls run before anything in this routine reads ZeitTaktWert or
        ' NotenBildBindebogen.
        BindebogenMarkieren()
        TrioleMarkieren()
        ZeitTaktBerechnen()

        Dim TaktMass As Integer
        ' The reference bar length TaktzeitWert comes from entry 1 of NotenBildTaktOffen or of
        ' Taktart, depending on TaktartOffen. A value not listed below leaves it at 0. The check
        ' after the next loop then fires when no notes come before the first 103 entry, because 0
        ' equals 0.
        If TaktartOffen = True Then
            TaktMass = NotenBildTaktOffen(1)
        Else
            TaktMass = Taktart(1)
        End If
        Select Case TaktMass
            Case 34, 38
                TaktzeitWert = 24
            Case 24, 44
                TaktzeitWert = 32
            Case 68
                TaktzeitWert = 48
            Case 98
                TaktzeitWert = 72
        End Select

        Dim TaktLängeIst As Integer = 0

        ' Sums ZeitTaktWert over the first voice's notes (column 9 at most 1, code 2 to 32) that
        ' come before the first 103 entry. Example: TaktMass 44 gives a reference of 32. If the
        ' opening notes add up to exactly 32, the opening is a full bar with no leading 103 entry,
        ' and the routine stops and asks for one.
        For i = 1 To pNotenBildMax
            If NotenBild(Sort(i), 4) = 103 Then Exit For
            If NotenBild(Sort(i), 9) <= 1 Then
                If NotenBild(Sort(i), 4) > 1 And
                    NotenBild(Sort(i), 4) < 33 Then
                    TaktLängeIst = TaktLängeIst + ZeitTaktWert(Sort(i))
                End If
            End If
        Next

        If TaktzeitWert = TaktLängeIst Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Bitte Taktstrich ganz vorne einfügen !"),
                   vbInformation, frmZitherSprache.UebersetzenWort("Komprimieren"))
            ' Clearing StatusSpeichernUnter and switching back to the original view abandons the
            ' run before any NotenBild entry has been changed.
            StatusSpeichernUnter = ""
            AnsichtOriginalEinschalten()
            Exit Sub
        End If

        Takt = 0

        ' The first pass gives -1 to every entry from a 104 entry up to, but not including, the
        ' next 105 entry, and 0 to all others. KomprimierArrayFüllen reads only entries with state
        ' 0, so these regions never take part in a comparison.
        For i = 1 To pNotenBildMax
            If NotenBild(Sort(i), 4) = 104 Then Takt = -1
            If NotenBild(Sort(i), 4) = 105 Then Takt = 0
            NotenBildKomprimieren(Sort(i), 1) = Takt
        Next

        ' The second pass numbers the bars and records the positions of 111 to 114 entries. Takt
        ' still holds its value from the end of the first pass, so it starts at -1 when the last
        ' 104 entry has no closing 105 entry.
        NeuerTakt = 0
        x = 0

        For i = 1 To pNotenBildMax
            Select Case NotenBild(Sort(i), 4)
                Case 103 ' Neue Takt-Nummer vergeben
                    NeuerTakt = NeuerTakt + 1
                Case 111 To 114
                    ' x stops at 10, so an eleventh or later 111 to 114 entry overwrites slot 10.
                    ' Slot 11 stays free for the sentinel added after the loop.
                    If x < 10 Then x = x + 1
                    WiederholungTaktNrArray(x) = NeuerTakt
                Case 104 ' Beginn von Komprimierung
                    Takt = -1
                Case 105 ' Ende von Komprimierung
                    Takt = 0
            End Select
            ' A 103 entry gets the new number, so each bar line belongs to the bar it opens.
            ' Entries before the first 103 are bar 0. Bar numbers index WdhStartMögl, which has
            ' a slot for every possible bar number.
            NotenBildKomprimieren(Sort(i), 2) = NeuerTakt
            ' Column 13 of NotenBild keeps the bar number, so KomprimierArrayFüllen can tell in
            ' which bar a tie ends.
            NotenBild(Sort(i), 13) = NeuerTakt
            If Takt = -1 Then
                ' A bar gets the flag if any of its entries lies in a 104…105 region, counting the
                ' 104 entry itself.
                WdhStartMögl(NeuerTakt) = True
            End If
        Next

#Region "Maximale Taktnr"

        AktuellerTakt = NeuerTakt

        ' Appends the final bar number after the recorded entries, so the boundary list always
        ' ends at the last bar.
        x = x + 1
        WiederholungTaktNrArray(x) = AktuellerTakt

#End Region

#Region "Wiederholungsteil suchen"

        Start1 = 0
        Ende1 = 0
        Start2 = 0
        Ende2 = 0
        VergleichGef = 0
        y = 0
        ' Moves y to the first boundary bar greater than TaktVergleichMin, which is still
        ' KompMinimumTakte here, or to the sentinel in slot x.
        Do
            y = y + 1
        Loop Until WiederholungTaktNrArray(y) > TaktVergleichMin OrElse y >= x

        '-------------------------------------
        ' --> Aktuellen sowie alle folgenden ungleichen Takte vergleichen
        '-------------------------------------
        For TaktIst1 = 1 To AktuellerTakt
            ' Once TaktIst1 reaches the current boundary, the next boundary is used. This is
            ' skipped at the last bar, so y never passes the sentinel.
            If TaktIst1 >= WiederholungTaktNrArray(y) Then
                If TaktIst1 < AktuellerTakt Then
                    y = y + 1
                End If
            End If
            ' The partner search limit is the nearer of the boundary and TaktIst1 + 40. Example:
            ' with TaktIst1 = 12 and a boundary of 60 the limit is 52; with a boundary of 20 it is
            ' 20.
            If WiederholungTaktNrArray(y) > TaktIst1 + TaktVergleichMax Then
                StartAbsolutBedingungMaxTakt = TaktIst1 + TaktVergleichMax
            Else
                StartAbsolutBedingungMaxTakt = WiederholungTaktNrArray(y)
            End If
            '------------------------------------------------
            ' --> Suchen ob ein weiterer Takt (TaktBisHöchstens) der gleich ist
            '     ------> Der Wiederholungsteil darf erst vor TaktBisHöchstens aufhören
            '------------------------------------------------
            For Taktsoll2 = TaktIst1 To AktuellerTakt
                ' The first bar from TaktIst1 onward that lies in a 104…105 region lowers the
                ' limit if it is nearer. Any later flagged bar is larger still, so only the first
                ' one can matter.
                If WdhStartMögl(Taktsoll2) = True Then
                    If Taktsoll2 < StartAbsolutBedingungMaxTakt Then
                        StartAbsolutBedingungMaxTakt = Taktsoll2
                        Exit For
                    End If
                End If
            Next

            ' Candidates start TaktVergleichMin bars after TaktIst1. In state 0 that gap is the
            ' minimum. After a match it equals the gap that was found, so in state 1 the first
            ' candidate is exactly the bar at the same offset inside the supposed copy.
            For TaktBisVal = TaktIst1 + TaktVergleichMin To AktuellerTakt
                '------------------------------------------------
                ' -->  Vergleich zwischen Takt1 und Takt2
                '------------------------------------------------
                KompTaktvergleich(TaktIst1, TaktBisVal)
                ' VergleichGef is a state machine. State 0 searches for a partner, state 1 extends
                ' a match bar by bar, state 2 waits until TaktIst1 reaches Start2, and state 3
                ' waits until TaktIst1 passes the copy. Every change of state is driven by the
                ' outer loop's TaktIst1.
                Select Case VergleichGef
                    '------------------------------------------------
                    ' -->  Vergleich auf gleichen Takt suchen:
                    '      Sobald ein Takt vorkommt, der mit dem Startakt übereinstimmt,
                    '      mit dem Vergleich beginnen
                    '------------------------------------------------
                    Case 0
                        ' Example with KompMinimumTakte 2: bar 5 matching bar 9 records Start1 =
                        ' 5, Start2 = 9 and a gap of 4. The next outer step then compares bar 6
                        ' with bar 10.
                        If KompVergleichOk = True Then
                            Start1 = TaktIst1
                            Start2 = TaktBisVal
                            TaktVergleichMin = TaktBisVal - TaktIst1
                            WdhTeilGef = True
                            VergleichGef = 1
                            Exit For
                        Else
                            ' When no partner is found up to the limit, the minimum gap is
                            ' restored, since a dropped short run may have widened it. The outer
                            ' loop then goes on with the next bar.
                            If TaktBisVal >= StartAbsolutBedingungMaxTakt Then
                                TaktVergleichMin = KompMinimumTakte
                                Exit For
                            End If
                        End If
                        '------------------------------------------------
                        ' --> Suchen bis das Ende des Wdh-Teiles gefunden wurde,
                        '     d.h.bis der letzte Takt gleich ist.
                        '------------------------------------------------
                    Case 1
                        ' The first pair that does not match ends the run. TaktIst1 is the first
                        ' bar after the original and TaktBisVal the first bar after the copy.
                        ' Continuing the example: if bar 9 differs from bar 13, Ende1 is 9 and
                        ' Ende2 is 13, a run of 4 bars.
                        If KompVergleichOk = False Then
                            Ende1 = TaktIst1
                            Ende2 = TaktBisVal
                            ' A run shorter than KompMinimumTakte is dropped. Its bars are set
                            ' back to state 0, and the outer loop restarts at Start1, because Next
                            ' adds 1 to Start1 - 1. The gap grows by one, so the same partner is
                            ' not found again.
                            If Ende1 - Start1 < KompMinimumTakte Then
                                '------------------------------------------------
                                ' -->  Abbruch: Kein MinimumWdhteil gefunden!
                                '------------------------------------------------
                                For i = 1 To pNotenBildMax
                                    If NotenBildKomprimieren(Sort(i), 2) >= Start1 And
                                        NotenBildKomprimieren(Sort(i), 2) < Ende2 Then
                                        '------------------------------------------------
                                        ' -->  Komprimiervermerk löschen
                                        '------------------------------------------------
                                        NotenBildKomprimieren(Sort(i), 1) = 0
                                    End If
                                Next

                                If MinimumWdhStatus = 0 Then
                                    MinimumWdhStatus = 1
                                End If
                                '------------------------------------------------
                                ' --> Bei weiterem Komp-Vorgang Takt-Index vorverlegen,
                                ' damit nochmals von vorne weiter gesucht wird
                                '------------------------------------------------
                                TaktIst1 = Start1 - 1
                                TaktVergleichMin = Start2 - Start1 + 1
                                VergleichGef = 0
                                Exit For
                            Else
                                ' An accepted run marks parts 1, 2 and 3 bar by bar. With Start1
                                ' 5, Ende1 9, Start2 9 and Ende2 13 there are no bars between, so
                                ' part 2 stays empty. This branch does not leave the inner loop,
                                ' so the remaining candidates are still compared, but state 2
                                ' ignores their match flag.
                                MinimumWdhStatus = -1

                                For i = 1 To pNotenBildMax
                                    KompStartsoll = NotenBildKomprimieren(Sort(i), 2)
                                    KompEndeSoll = NotenBildKomprimieren(Sort(i), 3)
                                    If KompStartsoll >= Start1 And
                                        KompStartsoll < Ende1 Then
                                        '------------------------------------------------
                                        ' --> Wiedergabeteil 1: Wdh
                                        '------------------------------------------------
                                        NotenBildKomprimieren(Sort(i), 1) = 1
                                    End If
                                    '------------------------------------------------
                                    ' --> Wiedergabeteil 2: Wdh
                                    '------------------------------------------------
                                    If KompStartsoll >= Ende1 And KompStartsoll < Start2 Then
                                        NotenBildKomprimieren(Sort(i), 1) = 2
                                    End If
                                    '------------------------------------------------
                                    ' --> Wiedergabeteil 3: Wdh
                                    '------------------------------------------------
                                    If KompStartsoll >= Start2 And KompStartsoll < Ende2 Then
                                        NotenBildKomprimieren(Sort(i), 1) = 3
                                    End If
                                Next

                                VergleichGef = 2
                            End If
                        Else
                            ' A matching pair keeps the run going, and the next outer bar is
                            ' compared at the same gap.
                            Exit For
                        End If
                    ' States 2 and 3 skip the search for every bar from Ende1 up to Ende2, which
                    ' covers part 2 and part 3. At Ende2 state 0 resumes with the minimum gap, so
                    ' a new repeat may begin right after the copy.
                    Case 2
                        If TaktIst1 >= Start2 Then
                            VergleichGef = 3
                        End If
                    Case 3
                        If TaktIst1 >= Ende2 Then
                            '------------------------------------------------
                            ' -->  Suche wenn ein Wdhteil genau danach vorkommt
                            ' -->  Takt2 auf den Wdh-Takt verschieben
                            '------------------------------------------------
                            TaktVergleichMin = KompMinimumTakte
                            VergleichGef = 0
                        End If
                        Exit For
                End Select
            Next
            ' A tie that starts in TaktIst1 and ends k bars later, as reported by the latest
            ' KompTaktvergleich call, makes the loop skip those k bars. Example: a tie from bar 7
            ' into bar 8 gives 1, so the next outer step is bar 9.
            If BindebogenKorrektur > 0 Then
                TaktIst1 = TaktIst1 + BindebogenKorrektur
            End If
        Next

        '------------------------------------------------
        ' --> Text-Zeichnungen einfügen für Start und Ende der Wdh-Teile
        '------------------------------------------------
        VoherigeVal = 0
        ' Turns state changes between consecutive entries into codes in column 4. A change from 0
        ' to 1 puts 104 on the first entry of part 1. A change from 1 to 2 puts 121 on the first
        ' entry of part 2. A change from 3 to 0 puts 122 on the first entry after part 3 if a part
        ' 2 came before, otherwise 105. A piece that ends inside part 3 gets no end code and is
        ' not counted.
        Sollwert = 0

        For i = 1 To pNotenBildMax
            Sollwert = NotenBildKomprimieren(Sort(i), 1)
            If VoherigeVal = 0 And Sollwert = 1 Then
                NotenBildKomprimieren(Sort(i), 4) = 104
                WiederholungZeichen = False
            End If
            If VoherigeVal = 1 And Sollwert = 2 Then
                NotenBildKomprimieren(Sort(i), 4) = 121
                WiederholungZeichen = True
            End If
            If VoherigeVal = 3 And Sollwert = 0 Then
                If WiederholungZeichen = True Then
                    NotenBildKomprimieren(Sort(i), 4) = 122
                Else
                    NotenBildKomprimieren(Sort(i), 4) = 105
                End If
                AnzEingefügtWiederholungen = AnzEingefügtWiederholungen + 1
            End If
            VoherigeVal = Sollwert
        Next

        '------------------------------------------------
        ' --> Zeichen einfügen & Akkord auffüllen
        '------------------------------------------------
        KompZeichenEinfügen()
        ' Both insert routines run while the part 3 entries are still intact, and the backward
        ' chord search in KompAkkordeEinfügen reads them.
        KompAkkordeEinfügen()

        '------------------------------------------------
        ' --> Alle Lösch-Zeichnungen löschen
        '------------------------------------------------
        For i = 1 To pNotenBildMax
            ' Only part 3 is cleared. Parts 1 and 2 remain and carry the inserted symbols.
            If NotenBildKomprimieren(Sort(i), 1) = 3 Then
                NotenBild(Sort(i), 1) = 0
            End If
        Next

        NotenbildGelöschtesEntfernen()

        ' Failure is reported when only too-short runs occurred or no match was found at all.
        ' Interactively, the original view is restored and the routine leaves before the scroll
        ' reset. In automatic mode only a text is appended, and only when KompMinimumTakte is 2.
        If MinimumWdhStatus = 1 Or WdhTeilGef = False Then
            If XML_AutomatBetrieb = False Then
                MsgBox(
                frmZitherSprache.UebersetzenWort("Keine ") _
                    & KompMinimumTakte & frmZitherSprache.UebersetzenSatz(" gleichen Takte im Stück!") & vbCrLf _
                    & frmZitherSprache.UebersetzenSatz("--> Bestehende Wiederhol-Teile werden nicht komprimiert"),
                    vbExclamation, frmZitherSprache.UebersetzenWort("Komprimier-Fehler"))
                StatusSpeichernUnter = ""
                NotenBlattErstellen()
                AnsichtOriginalEinschalten()
                Exit Sub
            Else
                If KompMinimumTakte = 2 Then
                    XML_AutomatFehler = XML_AutomatFehler & vbCrLf &
                    frmZitherSprache.UebersetzenWort("Komprimieren") & ": " & frmZitherSprache.UebersetzenWort("Keine ") _
                        & KompMinimumTakte & frmZitherSprache.UebersetzenSatz(" gleichen Takte im Stück!")
                End If
            End If
        Else
            If XML_AutomatBetrieb = False Then
                MsgBox(
                frmZitherSprache.UebersetzenSatz("Eingefügte Wiederholungen = ") & AnzEingefügtWiederholungen,
                    vbInformation, frmZitherSprache.UebersetzenWort("Komprimieren"))
                ' In interactive mode a success flags the sheet as edited and in need of a
                ' rebuild. In automatic mode XML_KomprimierenOk is set instead.
                StatusSpeichernUnter = "BearbeitenKomp"
                NotenBlattErstellenNötig = True
                NotenBlattBearbeitenAktiv = True
                DatenGeändert = True
            Else
                XML_AutomatFehler = XML_AutomatFehler & vbCrLf &
                    frmZitherSprache.UebersetzenWort("Komprimieren") & ": " _
                    & frmZitherSprache.UebersetzenSatz("Eingefügte Wiederholungen = ") & AnzEingefügtWiederholungen
                XML_KomprimierenOk = True
            End If

        End If

        If XML_AutomatBetrieb = False Then
            ' Scrolls back to the top. When the scroll bar is already at 1, the top row is set and
            ' the sheet is drawn here directly instead.
            If frmZither.VScrollBar1.Value <> 1 Then
                frmZither.VScrollBar1.Value = 1
            Else
                ObersteZeile = 1
                NotenblattZeichnen(ObersteZeile)
            End If
        End If

#End Region

    End Sub

#End Region

#Region "Akkorde bearbeiten"

    ''' <summary>
    ''' For each first entry after part 3, checks whether that entry's bar holds an entry coded 65
    ''' to 72 or 75 to 82. If it does not, the routine takes the nearest such code at or before that
    ''' entry. It then appends a new entry with that code at the position of the first following
    ''' tone coded 2 to 32, with column 3 fixed at 48.
    ''' </summary>
    Sub KompAkkordeEinfügen()
        Dim i As Integer
        Dim Takt As Integer
        Dim VoherigeTakt As Integer = 0
        Dim HStart As Integer
        Dim Z2 As Integer
        Dim Z3 As Integer
        Dim z As Integer
        Dim AkkordVorhanden As Integer
        Dim AkkordGef As Integer

        For i = 1 To pNotenBildMax
            Takt = NotenBildKomprimieren(Sort(i), 1)
            '------------------------------------------------
            ' --> Ende des zu komprimierenden Teils gerade vorbei:
            '     AkkorDvorhanden? Dann die Akkorde ergänzen
            '------------------------------------------------
            If VoherigeTakt = 3 And Takt = 0 Then
                HStart = NotenBildKomprimieren(Sort(i), 2)
                AkkordVorhanden = 0
                ' The forward scan visits every later entry, but only entries with the same bar
                ' number count.
                For Z2 = i To pNotenBildMax
                    If NotenBildKomprimieren(Sort(Z2), 2) = HStart Then
                        AkkordGef = NotenBild(Sort(Z2), 4)
                        Select Case AkkordGef
                            Case 65 To 72
                                AkkordVorhanden = AkkordGef
                                Exit For
                            Case 75 To 82
                                AkkordVorhanden = AkkordGef
                                Exit For
                        End Select
                    End If
                Next

                If AkkordVorhanden = 0 Then
                    '------------------------------------------------
                    '  --> Der letzte Akkord vor dem Startzeichen ergänzen
                    '------------------------------------------------
                    For z = i To 1 Step -1
                        AkkordGef = NotenBild(Sort(z), 4)
                        Select Case AkkordGef
                            Case 65 To 72
                                AkkordVorhanden = AkkordGef
                                Exit For
                            Case 75 To 82
                                AkkordVorhanden = AkkordGef
                                Exit For
                        End Select
                    Next

                    '------------------------------------------------
                    '  --> Den Akkord beim ersten erreichten Takt einfügen
                    '------------------------------------------------
                    For Z3 = i To pNotenBild
                        If NotenBild(Sort(Z3), 5) <> 0 Then
                            AkkordGef = NotenBild(Sort(Z3), 4)
                            If AkkordGef > 1 And
                                AkkordGef < 33 Then
                                NotenBild(pNotenBild, 1) = NotenBild(Sort(Z3), 1)
                                NotenBild(pNotenBild, 2) = NotenBild(Sort(Z3), 2)
                                NotenBild(pNotenBild, 3) = 48
                                NotenBild(pNotenBild, 4) = AkkordVorhanden
                                NotenBild(pNotenBild, 5) = 0
                                NotenBild(pNotenBild, 6) = 0
                                NotenBild(pNotenBild, 7) = 0
                                NotenBild(pNotenBild, 9) = 0
                                ' New rows are appended at slot pNotenBild and map to themselves
                                ' in Sort. The For loop over i reads its end value once, at the
                                ' start, so appended rows beyond the old pNotenBildMax are not
                                ' visited.
                                Sort(pNotenBild) = pNotenBild
                                If pNotenBildMax < pNotenBild Then
                                    pNotenBildMax = pNotenBild
                                End If
                                pNotenBild = pNotenBild + 1
                                Exit For
                            End If
                        End If
                    Next
                End If
            End If
            VoherigeTakt = Takt
        Next

    End Sub

#End Region

#Region "Komprimierzeichen positionieren"

    ''' <summary>
    ''' Appends one symbol entry for each entry that has a code in column 4 of
    ''' NotenBildKomprimieren, positioned relative to that entry. Code 104 adds 5 to column 2, 105
    ''' subtracts 6 from column 2, and 121 subtracts 45 from column 3. Code 122 appends two entries.
    ''' Example: for an entry at columns 2/3 = 200/300, code 122 adds a 105 at 194/300 and a 122 at
    ''' 200/255. Other codes keep the entry's position.
    ''' </summary>
    Sub KompZeichenEinfügen()

        Dim i As Integer
        Dim pY As Integer
        Dim pX As Integer
        Dim Symbol As Integer
        Dim HX As Integer
        Dim HY As Integer
        Const PosAbstandOben As Integer = 5
        Const PosAbstandUnten As Integer = 6
        Const PosAbstandLinks As Integer = 45

        ' The end value is read once, when the loop starts, so rows appended during the loop are
        ' not scanned.
        For i = 1 To pNotenBildMax
            Symbol = NotenBildKomprimieren(Sort(i), 4)
            If Symbol > 0 Then
                Select Case Symbol
                    Case 104 ' Oben links
                        pX = NotenBild(Sort(i), 2) + PosAbstandOben
                        pY = NotenBild(Sort(i), 3)
                    Case 105 ' Unten links
                        pX = NotenBild(Sort(i), 2) - PosAbstandUnten
                        pY = NotenBild(Sort(i), 3)
                    Case 121 ' Links
                        pY = NotenBild(Sort(i), 3) - PosAbstandLinks
                        pX = NotenBild(Sort(i), 2)
                    Case 122
                        HX = NotenBild(Sort(i), 2) - PosAbstandUnten
                        HY = NotenBild(Sort(i), 3)
                        ' Column 1 of each inserted row is copied from the source entry in every
                        ' case.
                        NotenBild(pNotenBild, 1) = NotenBild(Sort(i), 1)
                        NotenBild(pNotenBild, 2) = HX
                        NotenBild(pNotenBild, 3) = HY
                        NotenBild(pNotenBild, 4) = 105
                        NotenBild(pNotenBild, 5) = 0
                        NotenBild(pNotenBild, 6) = 0
                        NotenBild(pNotenBild, 7) = 0
                        NotenBild(pNotenBild, 9) = 0
                        Sort(pNotenBild) = pNotenBild
                        If pNotenBildMax < pNotenBild Then
                            pNotenBildMax = pNotenBild
                        End If
                        pNotenBild = pNotenBild + 1
                        pX = NotenBild(Sort(i), 2)
                        pY = NotenBild(Sort(i), 3) - PosAbstandLinks
                    Case Else
                        pX = NotenBild(Sort(i), 2)
                        pY = NotenBild(Sort(i), 3)
                End Select
                NotenBild(pNotenBild, 1) = NotenBild(Sort(i), 1)
                NotenBild(pNotenBild, 2) = pX
                NotenBild(pNotenBild, 3) = pY
                NotenBild(pNotenBild, 4) = Symbol
                NotenBild(pNotenBild, 5) = 0
                NotenBild(pNotenBild, 6) = 0
                NotenBild(pNotenBild, 7) = 0
                NotenBild(pNotenBild, 9) = 0
                Sort(pNotenBild) = pNotenBild
                If pNotenBildMax < pNotenBild Then
                    pNotenBildMax = pNotenBild
                End If
                pNotenBild = pNotenBild + 1
            End If
        Next

    End Sub

#End Region

#Region "Takt mit Soll vergleichen"

    ''' <summary>
    ''' Builds the value sequences of bars sollTaktNr and istTaktNr, and sets KompVergleichOk when
    ''' they agree slot by slot. An empty soll bar never matches. On a match, column 3 of every
    ''' soll-bar entry records istTaktNr. BindebogenKorrektur is reset here and may be set by the
    ''' soll fill, so the caller only sees the value from the latest call.
    ''' </summary>
    Sub KompTaktvergleich(sollTaktNr As Integer, istTaktNr As Integer)

        Dim i As Integer

        Array.Clear(SollTaktArray, 0, SollTaktArray.Length)
        Array.Clear(IstTaktArray, 0, IstTaktArray.Length)

        BindebogenKorrektur = 0

        KomprimierArrayFüllen("soll", sollTaktNr)
        KomprimierArrayFüllen("ist", istTaktNr)

        KompVergleichOk = True
        i = 1
        ' Both buffers are cleared above, so their trailing slots hold 0. The loop stops at the
        ' first slot where both sides hold 0, so a difference in length shows up as a value facing
        ' a 0.
        If SollTaktArray(i) <> 0 Then
            Do
                If SollTaktArray(i) <> IstTaktArray(i) Then
                    KompVergleichOk = False
                End If
                i = i + 1
            Loop Until SollTaktArray(i) = 0 And IstTaktArray(i) = 0
        Else
            KompVergleichOk = False
        End If

        If KompVergleichOk = True Then
            For i = 1 To pNotenBildMax
                If NotenBildKomprimieren(Sort(i), 2) = sollTaktNr Then
                    NotenBildKomprimieren(Sort(i), 3) = istTaktNr
                End If
            Next
        End If

    End Sub

#End Region

#Region "Takt-Array füllen"

    ''' <summary>
    ''' Writes a bar's content as pairs (column 8, column 4) into the soll or ist buffer, first
    ''' voice 1 (column 9 = 1) and then voice 2 (column 9 = 2). Only entries in state 0 of bar
    ''' taktNr start a pass. Symbol-only entries coded 2 to 32 are stored as (-1, code), and only in
    ''' the voice 1 pass. A tie start adds (101, -1) and follows the voice to the tie end, which
    ''' adds (101, -2).
    ''' </summary>
    Sub KomprimierArrayFüllen(fkt As String, taktNr As Integer)

        Dim i As Integer
        Dim j As Integer
        Dim x As Integer
        Dim wert As Integer
        Dim wertData As Integer
        Dim BindeBogenGef As Boolean
        Dim nxtWert As Integer

        x = 0

        '------------------------------------------------
        ' --> 1. Schaue alle Töne der ersten Stimme an
        '------------------------------------------------
        For i = 1 To pNotenBildMax
            If NotenBildKomprimieren(Sort(i), 1) = 0 Then
                If NotenBildKomprimieren(Sort(i), 2) = taktNr Then
                    If NotenBild(Sort(i), 5) <> 0 And NotenBild(Sort(i), 9) = 1 Then 'Ton oder Zupfton
                        If NotenBild(Sort(i), 4) > 1 And NotenBild(Sort(i), 4) < 33 Then
                            '-------------------------------------
                            ' --> Wert ablegen
                            '-------------------------------------
                            wertData = NotenBild(Sort(i), 4)
                            ' Example: a tone with column 8 = 60 and code 8, stored into an empty
                            ' buffer, fills slots 1 and 2 with 60 and 8.
                            wert = NotenBild(Sort(i), 8)
                            KomprimierWertAblegen(fkt, wert, wertData, x)
                            If NotenBildBindebogen(Sort(i)) = "bba" Then
                                '-------------------------------------
                                ' --> BindeBogen gefunden: Anfang
                                '-------------------------------------
                                BindeBogenGef = False
                                wertData = -1
                                wert = 101
                                KomprimierWertAblegen(fkt, wert, wertData, x)
                                '-------------------------------------
                                ' --> 2. Suche BindeBogen-Ende
                                '-------------------------------------
                                For j = i + 1 To pNotenBildMax
                                    If NotenBild(Sort(j), 5) <> 0 And NotenBild(Sort(j), 9) = 1 Then 'Ton oder Zupfton
                                        wertData = NotenBild(Sort(j), 4)
                                        wert = NotenBild(Sort(j), 8)
                                        KomprimierWertAblegen(fkt, wert, wertData, x)
                                        If NotenBildBindebogen(Sort(j)) = "bbe" Then
                                            '-------------------------------------
                                            ' --> BindebogenEnde: Ende Merker ablegen
                                            '-------------------------------------
                                            If fkt = "soll" Then
                                                ' Only the soll side sets BindebogenKorrektur, as
                                                ' the bar of the tie end minus taktNr. For example,
                                                ' a tie into the next bar gives 1.
                                                BindebogenKorrektur = NotenBild(Sort(j), 13) - taktNr
                                            End If
                                            wertData = -2
                                            wert = 101
                                            KomprimierWertAblegen(fkt, wert, wertData, x)
                                            '-------------------------------------
                                            ' --> 3. Stimme suchen zum BindeBogenEnde
                                            '-------------------------------------
                                            For nxtWert = j + 1 To pNotenBildMax
                                                If NotenBild(Sort(nxtWert), 4) <> 103 Then
                                                    '-------------------------------------------------
                                                    ' --> Nächste Stimme ohne Taktende abarbeiten
                                                    '-------------------------------------------------
                                                    If NotenBild(Sort(nxtWert), 5) <> 0 Then
                                                        '-------------------------------------
                                                        ' --> Ein Ton suchen, wenn 1.Stimme auch Ton hat
                                                        '-------------------------------------
                                                        If NotenBild(Sort(nxtWert), 9) = 1 Then
                                                            wertData = NotenBild(Sort(nxtWert), 4)
                                                            wert = NotenBild(Sort(nxtWert), 8)
                                                            KomprimierWertAblegen(fkt, wert, wertData, x)
                                                        End If
                                                    Else
                                                        '-------------------------------------------------
                                                        ' --> Symbol-Eintrag ohne Ton: Wieder einsetzen
                                                        '-------------------------------------------------
                                                        If NotenBild(Sort(nxtWert), 4) > 1 And NotenBild(Sort(nxtWert), 4) < 33 Then
                                                            wertData = NotenBild(Sort(nxtWert), 4)
                                                            wert = -1
                                                            KomprimierWertAblegen(fkt, wert, wertData, x)
                                                        End If
                                                    End If
                                                Else
                                                    ' Reaching the 103 entry sets BindeBogenGef, which
                                                    ' also ends the j loop below. The i loop then
                                                    ' continues with the remaining entries of taktNr.
                                                    BindeBogenGef = True
                                                    Exit For

                                                End If
                                            Next
                                        End If
                                    End If
                                    If BindeBogenGef = True Then
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    Else
                        If NotenBild(Sort(i), 5) = 0 Then 'Nur Symbol
                            If NotenBild(Sort(i), 4) > 1 And NotenBild(Sort(i), 4) < 33 Then
                                wert = -1 'Pände
                                wertData = NotenBild(Sort(i), 4) 'PändeSymbolmass
                                KomprimierWertAblegen(fkt, wert, wertData, x)
                                ' The voice 1 pass stops once more than 150 slots are filled, but
                                ' this is checked only after a symbol entry.
                                If x > 150 Then
                                    Exit For
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next

        '------------------------------------------------
        ' --> 2. Schaue alle Töne der 2. Stimme an
        '------------------------------------------------
        For i = 1 To pNotenBildMax
            If NotenBildKomprimieren(Sort(i), 1) = 0 Then
                If NotenBildKomprimieren(Sort(i), 2) = taktNr Then
                    If NotenBild(Sort(i), 5) <> 0 And NotenBild(Sort(i), 9) = 2 Then 'Ton oder Zupfton
                        If NotenBild(Sort(i), 4) > 1 And NotenBild(Sort(i), 4) < 33 Then
                            '-------------------------------------
                            ' --> Wert ablegen
                            '-------------------------------------
                            wertData = NotenBild(Sort(i), 4)
                            wert = NotenBild(Sort(i), 8)
                            KomprimierWertAblegen(fkt, wert, wertData, x)
                            If NotenBildBindebogen(Sort(i)) = "bba" Then
                                '-------------------------------------
                                ' --> BindeBogen gefunden: Anfang
                                '-------------------------------------
                                BindeBogenGef = False
                                wertData = -1
                                wert = 101
                                KomprimierWertAblegen(fkt, wert, wertData, x)
                                '-------------------------------------
                                ' --> 2. Suche BindeBogen-Ende
                                '-------------------------------------
                                For j = i + 1 To pNotenBildMax
                                    If NotenBild(Sort(j), 5) <> 0 And NotenBild(Sort(j), 9) = 2 Then 'Ton oder Zupfton
                                        wertData = NotenBild(Sort(j), 4)
                                        wert = NotenBild(Sort(j), 8)
                                        KomprimierWertAblegen(fkt, wert, wertData, x)
                                        If NotenBildBindebogen(Sort(j)) = "bbe" Then
                                            '-------------------------------------
                                            ' --> BindebogenEnde: Ende Merker ablegen
                                            '-------------------------------------
                                            wertData = -2
                                            wert = 101
                                            KomprimierWertAblegen(fkt, wert, wertData, x)
                                            '-------------------------------------
                                            ' --> 3. Stimme suchen zum Bindebogenende
                                            '-------------------------------------
                                            For nxtWert = j + 1 To pNotenBildMax
                                                If NotenBild(Sort(nxtWert), 4) <> 103 Then
                                                    '-------------------------------------------------
                                                    ' --> Nächste Stimme ohne Taktende abarbeiten
                                                    '-------------------------------------------------
                                                    If NotenBild(Sort(nxtWert), 5) <> 0 Then
                                                        '-------------------------------------
                                                        ' --> Ein Ton suchen, wenn 1.Stimme auch Ton hat
                                                        '-------------------------------------
                                                        If NotenBild(Sort(nxtWert), 9) = 2 Then
                                                            wertData = NotenBild(Sort(nxtWert), 4)
                                                            wert = NotenBild(Sort(nxtWert), 8)
                                                            KomprimierWertAblegen(fkt, wert, wertData, x)
                                                        End If
                                                    Else
                                                        '-------------------------------------------------
                                                        ' --> Symbol-Eintrag ohne Ton: Wieder einsetzen
                                                        '-------------------------------------------------
                                                        If NotenBild(Sort(nxtWert), 4) > 1 And NotenBild(Sort(nxtWert), 4) < 33 Then
                                                            wertData = NotenBild(Sort(nxtWert), 4)
                                                            wert = -1
                                                            KomprimierWertAblegen(fkt, wert, wertData, x)
                                                        End If
                                                    End If
                                                Else
                                                    BindeBogenGef = True
                                                    Exit For

                                                End If
                                            Next
                                        End If
                                    End If
                                    If BindeBogenGef = True Then
                                        Exit For
                                    End If
                                Next
                            End If
                        End If
                    End If
                End If
                ' In the voice 2 pass the slot limit is checked after every state 0 entry, and
                ' reaching it leaves the routine.
                If x > 150 Then Exit Sub
            End If

        Next

    End Sub

#End Region

#Region "Vergleichswert ablegen"

    ''' <summary>
    ''' Appends one pair at slots pa+1 and pa+2 of the buffer chosen by fkt, and advances the
    ''' caller's counter by 2 through ByRef. Callers start at 0, so slot 0 is never written. Any fkt
    ''' other than "soll" or "ist" writes nothing and leaves pa unchanged.
    ''' </summary>
    Private Sub KomprimierWertAblegen(fkt As String, midiNr As Integer, länge As Integer, ByRef pa As Integer)
        If fkt = "soll" Then
            pa = pa + 1
            SollTaktArray(pa) = midiNr
            pa = pa + 1
            SollTaktArray(pa) = länge
        End If
        If fkt = "ist" Then
            pa = pa + 1
            IstTaktArray(pa) = midiNr
            pa = pa + 1
            IstTaktArray(pa) = länge
        End If

    End Sub

#End Region

End Module
