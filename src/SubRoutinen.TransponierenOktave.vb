' Transposes and rearranges the note-sheet arrays shared across the module, where NotenBild holds
' one row of numeric columns per entry and Sort gives the order in which entries are walked.
' NotenBlattRetten copies the current sheet into the Save arrays, and NotenBlattErstellen copies
' it back and resets the status flags. A snapshot must therefore exist before TransponierenOktave
' or TeilNachObenSchieben run: the first restores from it on overflow, and the second rebuilds the
' sheet from it. TransponierenOktave shifts marked notes by an octave and appends new entries at
' pNotenBild, and TeilNachObenSchieben moves one numbered section to the front. The remaining
' routines toggle menu items of frmZither and fill chord source values from the key of the top
' line.
Partial Module SubRoutinen

    ''' <summary>
    ''' Walks the entries in Sort order and keeps a running octave state. A mark of 1 on an entry
    ''' starts an upward shift and adds a new type 56 entry for it, and a mark of -1 starts a
    ''' downward shift. A type 103 entry in the column-5-zero branch ends the shift. A shift moves
    ''' column 7 by seven steps, and columns 3 and 6 are then recomputed from NotenPosY and
    ''' NotenMidi for the new step.
    ''' </summary>
    Public Sub TransponierenOktave()
        Dim i As Integer
        Dim w As Integer
        Dim Pos As Integer
        Dim AktuelleOktave As Integer
        Dim TaktMerker As Integer
        Dim MinZeileTakt As Integer
        Dim SollPosY As Single
        ' MinZeileTakt follows column 1 of the entries in walk order. When it grows, TaktMerker is
        ' reset, so an inserted entry is placed only relative to a type 103 entry of the same
        ' line.
        MinZeileTakt = 0
        AktuelleOktave = 0
        ' The upper bound is read once when the loop starts, so entries appended at pNotenBild
        ' during the loop are not themselves visited.
        For i = 1 To pNotenBildMax
            W = NotenBild(Sort(i), 4)
            Pos = NotenBild(Sort(i), 7)
            If NotenBild(Sort(i), 1) > MinZeileTakt Then
                TaktMerker = 0
                MinZeileTakt = NotenBild(Sort(i), 1)
            End If
            ' The added entry takes the line of the marked entry. It sits 4 units right of column
            ' 2 of the last type 103 entry in that line, or at NotenAnfangX - 2 when none has been
            ' seen in that line yet; with column 2 of that entry at 120, for example, it goes to
            ' 124.
            If (NotenBildOktaveTaktMark(Sort(i)) = 1) Then
                AktuelleOktave = 1
                NotenBild(pNotenBild, 1) = NotenBild(Sort(i), 1)
                If TaktMerker > 0 Then
                    SollPosY = NotenBild(Sort(TaktMerker), 2) + 4
                Else
                    SollPosY = NotenAnfangX - 2
                End If
                NotenBild(pNotenBild, 2) = SollPosY
                NotenBild(pNotenBild, 3) = NotenPosY(2)
                NotenBild(pNotenBild, 4) = 56
                NotenBild(pNotenBild, 5) = 0
                NotenBild(pNotenBild, 6) = 0
                NotenBild(pNotenBild, 7) = 2
                NotenBild(pNotenBild, 9) = 0
                ' The new slot points to itself in Sort, so it is walked like any other entry once
                ' pNotenBildMax is raised at the end.
                Sort(pNotenBild) = pNotenBild
                ' When the store is full, the whole sheet is restored from the saved snapshot and
                ' the routine stops, discarding every change made so far in this pass.
                If pNotenBild < SpeicherVoll Then
                    pNotenBild += 1
                Else
                    MsgBox(frmZitherSprache.UebersetzenSatz("Notenblatt-Speicher voll !"), _
                           MsgBoxStyle.Exclamation, _
                           frmZitherSprache.UebersetzenWort("Transponier-Fehler"))
                    Call NotenBlattErstellen()
                    Exit Sub
                End If
            End If
            ' A -1 mark is consumed: the mark is cleared and column 1 of the marked entry is set
            ' to 0, after the line comparison above has already used its old value.
            If (NotenBildOktaveTaktMark(Sort(i)) = -1) Then
                AktuelleOktave = -1
                NotenBild(Sort(i), 1) = 0
                NotenBildOktaveTaktMark(Sort(i)) = 0
            End If
            ' Entries with column 5 equal to 0 shift only for types -2, -1 and 1 and are not range
            ' checked. All other entries shift for types 2 to 32, are clamped to 1..NotenPosMax,
            ' and get column 3 one unit above the table value.
            If NotenBild(Sort(i), 5) = 0 Then
                If (AktuelleOktave = 1) Then
                    Select Case W
                        Case -2, -1, 1
                            Pos += 7
                            NotenBild(Sort(i), 7) = Pos
                            NotenBild(Sort(i), 3) = NotenPosY(Pos)
                            NotenBild(Sort(i), 6) = NotenMidi(Pos)
                    End Select
                End If
                If (AktuelleOktave = -1) Then
                    Select Case W
                        Case -2, -1, 1
                            Pos -= 7
                            NotenBild(Sort(i), 7) = Pos
                            NotenBild(Sort(i), 3) = NotenPosY(Pos)
                            NotenBild(Sort(i), 6) = NotenMidi(Pos)
                    End Select
                End If
                ' A type 103 entry is remembered by its walk position, which the insertion above
                ' reads back through Sort, and it ends any octave shift in force.
                If W = 103 Then
                    TaktMerker = i
                    AktuelleOktave = 0
                End If
            Else
                If (AktuelleOktave = 1) Then
                    Select Case W
                        Case 2 To 32
                            Pos += 7
                            ' An out-of-range step is clamped, and the entry is flagged with text
                            ' and line in the error arrays and in the global
                            ' TransponierenMisslungen, so the pass continues rather than stopping.
                            If Pos > NotenPosMax Then
                                Pos = NotenPosMax
                                NotenBildFehler(Sort(i)) = "Ausser Bereich"
                                NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1)
                                TransponierenMisslungen = True
                            End If
                            NotenBild(Sort(i), 7) = Pos
                            NotenBild(Sort(i), 3) = NotenPosY(Pos) + 1
                            NotenBild(Sort(i), 6) = NotenMidi(Pos)
                    End Select
                End If
                If (AktuelleOktave = -1) Then
                    Select Case W
                        Case 2 To 32
                            Pos -= 7
                            ' For example, step 3 shifted down gives -4, which is stored as 1 and
                            ' flagged.
                            If Pos < 1 Then
                                Pos = 1
                                NotenBildFehler(Sort(i)) = "Ausser Bereich"
                                NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1)
                                TransponierenMisslungen = True
                            End If
                            NotenBild(Sort(i), 7) = Pos
                            NotenBild(Sort(i), 3) = NotenPosY(Pos) + 1
                            NotenBild(Sort(i), 6) = NotenMidi(Pos)
                    End Select
                End If
            End If
        Next
        ' pNotenBild points one past the last written slot, so the new count covers every entry
        ' appended above.
        pNotenBildMax = pNotenBild - 1
        Call NotenbildGelöschtesEntfernen()
    End Sub

    ''' <summary>
    ''' Copies entries by raw index, not through Sort, for columns 1 to 12. It also copies the Sort
    ''' array itself, the per-line key and time settings, the file path, the entry count and the
    ''' instrument, and NotenBlattErstellen reads back this same layout.
    ''' </summary>
    Public Sub NotenBlattRetten()
        Dim i As Short
        Dim w As Short
        For i = 1 To pNotenBildMax
            SortSave(i) = Sort(i)
            For w = 1 To 12
                NotenBildSave(i, w) = NotenBild(i, w)
            Next
        Next
        For i = 1 To ZeilenMax
            TonartSave(i) = Tonart(i)
            TaktartSave(i) = Taktart(i)
        Next
        PfadUndDateiNameSave = PfadUndDateiName
        pNotenBildMaxSave = pNotenBildMax
        InstrumentNummerSave = InstrumentNummer
        TransponierenErlaubt = True
        NotenBlattErstellenNötig = False
    End Sub

    ''' <summary>
    ''' Restores the snapshot taken by NotenBlattRetten and clears the error and
    ''' AkkGeniNotenBildArray data. It then resets the change and transposition flags, sets
    ''' pNotenBild to the first free slot and re-enables the menus.
    ''' </summary>
    Public Sub NotenBlattErstellen()
        Dim i As Short
        Dim w As Short
        ' Both arrays are cleared in full first, so slots beyond the saved count hold zeros rather
        ' than leftover entries.
        System.Array.Clear(Sort, 0, Sort.Length)
        System.Array.Clear(NotenBild, 0, NotenBild.Length)
        pNotenBildMax = pNotenBildMaxSave
        For i = 1 To pNotenBildMax
            Sort(i) = SortSave(i)
            For w = 1 To 12
                NotenBild(i, w) = NotenBildSave(i, w)
            Next
        Next
        For i = 1 To ZeilenMax
            Tonart(i) = TonartSave(i)
            Taktart(i) = TaktartSave(i)
        Next
        System.Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        System.Array.Clear(AkkGeniNotenBildArray, 0, AkkGeniNotenBildArray.Length)
        PfadUndDateiName = PfadUndDateiNameSave
        InstrumentNummer = InstrumentNummerSave
        DatenGeändert = False
        NotenBlattErstellenNötig = False
        TaktNummernAlt = False
        StatusSpeichernUnter = ""
        StatusStückBearbeiten = True
        TransponierenAktiv = False
        TransponierenErlaubt = True
        TransponierenMisslungen = False
        pNotenBild = pNotenBildMax + 1
        Call TransponierenEnable()
    End Sub

    ''' <summary>
    ''' Locks the transposition items and several editing items. The original-view item stays
    ''' enabled only while TransponierenAktiv is set.
    ''' </summary>
    Public Sub TransponierenDisable()
        If TransponierenAktiv = True Then
            frmZither.mnuTransponierenOriginal.Enabled = True
        Else
            frmZither.mnuTransponierenOriginal.Enabled = False
        End If
        frmZither.mnuTransponierenNachEDur.Enabled = False
        frmZither.mnuTransponierenNachADur.Enabled = False
        frmZither.mnuTransponierenNachDDur.Enabled = False
        frmZither.mnuTransponierenNachGDur.Enabled = False
        frmZither.mnuTransponierenNachCDur.Enabled = False
        frmZither.mnuTransponierenNachFDur.Enabled = False
        frmZither.mnuTransponierenNachBDur.Enabled = False
        frmZither.mnuTransponierenNachViertelTakt.Enabled = False
        frmZither.mnuTransponieren2Stimme.Enabled = False
        frmZither.mnuNotenblattBearbeitenAnsichtOriginal.Enabled = False
        frmZither.mnuNotenblattBearbeitenZusammenSchieben.Enabled = False
        frmZither.mnuNotenblattBearbeitenTeilLöschen.Enabled = False
        frmZither.mnuNotenblattBearbeitenLeerzeile.Enabled = False
    End Sub

    ''' <summary>
    ''' Re-enables those items. The second-voice item requires AnzahlNotenStimme2 above 1, and the
    ''' empty-line item is enabled only when ZeilenZahl is below 8; otherwise that item keeps its
    ''' previous state.
    ''' </summary>
    Public Sub TransponierenEnable()
        frmZither.mnuTransponieren.Enabled = True
        frmZither.mnuTransponierenOriginal.Enabled = True
        frmZither.mnuTransponierenNachEDur.Enabled = True
        frmZither.mnuTransponierenNachADur.Enabled = True
        frmZither.mnuTransponierenNachDDur.Enabled = True
        frmZither.mnuTransponierenNachGDur.Enabled = True
        frmZither.mnuTransponierenNachCDur.Enabled = True
        frmZither.mnuTransponierenNachFDur.Enabled = True
        frmZither.mnuTransponierenNachBDur.Enabled = True
        frmZither.mnuTransponierenNachViertelTakt.Enabled = True
        If AnzahlNotenStimme2 > 1 Then
            frmZither.mnuTransponieren2Stimme.Enabled = True
        Else
            frmZither.mnuTransponieren2Stimme.Enabled = False
        End If
        frmZither.mnuNotenblattBearbeitenAnsichtOriginal.Enabled = True
        frmZither.mnuNotenblattBearbeitenZusammenSchieben.Enabled = True
        frmZither.mnuNotenblattBearbeitenTeilLöschen.Enabled = True
        If ZeilenZahl < 8 Then
            frmZither.mnuNotenblattBearbeitenLeerzeile.Enabled = True
        End If
    End Sub

    ''' <summary>
    ''' Disables the editing items. The original-view item stays enabled only while
    ''' NotenBlattBearbeitenAktiv is set.
    ''' </summary>
    Public Sub BearbeitenDisable()
        If NotenBlattBearbeitenAktiv = True Then
            frmZither.mnuNotenblattBearbeitenAnsichtOriginal.Enabled = True
        Else
            frmZither.mnuNotenblattBearbeitenAnsichtOriginal.Enabled = False
        End If
        frmZither.mnuNotenblattBearbeitenKomprimieren.Enabled = False
        frmZither.mnuNotenblattBearbeitenLeerTakt.Enabled = False
        frmZither.mnuNotenblattBearbeitenLeerzeile.Enabled = False
        frmZither.mnuNotenblattBearbeitenStimmeAustauschen.Enabled = False
        frmZither.mnuNotenblattBearbeitenStimmeLöschen.Enabled = False
        frmZither.mnuNotenblattBearbeitenZusammenSchieben.Enabled = False
        frmZither.mnuNotenblattBearbeitenTeilLöschen.Enabled = False
        frmZither.mnuNotenblattBearbeitenRastern.Enabled = False
        frmZither.mnuNotenblattBearbeitenWHEntfernen.Enabled = False
        frmZither.mnuNotenblattBearbeitenOktaveEntfernen.Enabled = False
        frmZither.mnuNotenblattBearbeitenXMLAutoVerarbeiten.Enabled = False
        frmZither.mnuNotenblattBearbeitenAkkordeEinfügen.Enabled = False
        frmZither.mnuNotenblattBearbeitenStückInfo.Enabled = False
        frmZither.mnuNotenblattBearbeitenTeilNachOben.Enabled = False
        frmZither.mnuNotenblattBearbeiten2StimmeEinfügen.Enabled = False
        frmZither.mnuZitherBlatt12ZurückSetzen.Enabled = False
    End Sub

    ''' <summary>
    ''' Fills slots 15 to 22 of ZeichenQuelleWert according to the key of line ObersteZeile. Keys -1
    ''' through 2 give the same set and the other keys differ in a few slots, while a key outside
    ''' -4..4 leaves the slots as they were. AkkordQuelleKorrigiert is cleared in every case.
    ''' </summary>
    Public Sub AkkordQuelleSetzen()
        AkkordQuelleKorrigiert = False
        Select Case Tonart(ObersteZeile)
            Case -4
                ZeichenQuelleWert(15) = 75
                ZeichenQuelleWert(16) = 66
                ZeichenQuelleWert(17) = 67
                ZeichenQuelleWert(18) = 78
                ZeichenQuelleWert(19) = 79
                ZeichenQuelleWert(20) = 70
                ZeichenQuelleWert(21) = 71
                ZeichenQuelleWert(22) = 72
            Case -3
                ZeichenQuelleWert(15) = 75
                ZeichenQuelleWert(16) = 66
                ZeichenQuelleWert(17) = 67
                ZeichenQuelleWert(18) = 68
                ZeichenQuelleWert(19) = 79
                ZeichenQuelleWert(20) = 70
                ZeichenQuelleWert(21) = 71
                ZeichenQuelleWert(22) = 72
            Case -2
                ZeichenQuelleWert(15) = 65
                ZeichenQuelleWert(16) = 66
                ZeichenQuelleWert(17) = 67
                ZeichenQuelleWert(18) = 68
                ZeichenQuelleWert(19) = 79
                ZeichenQuelleWert(20) = 70
                ZeichenQuelleWert(21) = 71
                ZeichenQuelleWert(22) = 72
            Case -1
                ZeichenQuelleWert(15) = 65
                ZeichenQuelleWert(16) = 66
                ZeichenQuelleWert(17) = 67
                ZeichenQuelleWert(18) = 68
                ZeichenQuelleWert(19) = 69
                ZeichenQuelleWert(20) = 70
                ZeichenQuelleWert(21) = 71
                ZeichenQuelleWert(22) = 72
            Case 0
                ZeichenQuelleWert(15) = 65
                ZeichenQuelleWert(16) = 66
                ZeichenQuelleWert(17) = 67
                ZeichenQuelleWert(18) = 68
                ZeichenQuelleWert(19) = 69
                ZeichenQuelleWert(20) = 70
                ZeichenQuelleWert(21) = 71
                ZeichenQuelleWert(22) = 72
            Case 1
                ZeichenQuelleWert(15) = 65
                ZeichenQuelleWert(16) = 66
                ZeichenQuelleWert(17) = 67
                ZeichenQuelleWert(18) = 68
                ZeichenQuelleWert(19) = 69
                ZeichenQuelleWert(20) = 70
                ZeichenQuelleWert(21) = 71
                ZeichenQuelleWert(22) = 72
            Case 2
                ZeichenQuelleWert(15) = 65
                ZeichenQuelleWert(16) = 66
                ZeichenQuelleWert(17) = 67
                ZeichenQuelleWert(18) = 68
                ZeichenQuelleWert(19) = 69
                ZeichenQuelleWert(20) = 70
                ZeichenQuelleWert(21) = 71
                ZeichenQuelleWert(22) = 72
            Case 3
                ZeichenQuelleWert(15) = 65
                ZeichenQuelleWert(16) = 66
                ZeichenQuelleWert(17) = 67
                ZeichenQuelleWert(18) = 68
                ZeichenQuelleWert(19) = 69
                ZeichenQuelleWert(20) = 80
                ZeichenQuelleWert(21) = 71
                ZeichenQuelleWert(22) = 72
            Case 4
                ZeichenQuelleWert(15) = 65
                ZeichenQuelleWert(16) = 66
                ZeichenQuelleWert(17) = 77
                ZeichenQuelleWert(18) = 68
                ZeichenQuelleWert(19) = 69
                ZeichenQuelleWert(20) = 80
                ZeichenQuelleWert(21) = 71
                ZeichenQuelleWert(22) = 72
        End Select
    End Sub

    ''' <summary>
    ''' Moves the section whose marker has type 110 + TeilNrNachOben to the front. The section runs
    ''' from its marker up to just before the next marker of type 111 to 114, or to the last entry.
    ''' For example, with TeilNrNachOben 2 and markers at walk positions 1, 20 and 35, the section
    ''' is 20 to 34.
    ''' </summary>
    Public Sub TeilNachObenSchieben()
        Dim i As Integer
        Dim w As Integer
        Dim AnfangStelle As Integer
        Dim EndeStelle As Integer
        Dim neuPointer As Integer
        For i = 1 To pNotenBildMax
            ' The end test runs before the start test, so a marker never ends its own section. A
            ' marker in the last position leaves EndeStelle at 0, and the routine then reports the
            ' part as missing.
            If AnfangStelle > 0 Then
                If NotenBild(Sort(i), 4) > 110 And _
                    NotenBild(Sort(i), 4) < 115 Then
                    EndeStelle = i - 1
                    Exit For
                Else
                    If i = pNotenBildMax Then
                        EndeStelle = i
                        Exit For
                    End If
                End If
            End If
            If NotenBild(Sort(i), 4) = 110 + TeilNrNachOben Then
                AnfangStelle = i
            End If
        Next i
        If (AnfangStelle = 0 Or EndeStelle = 0) Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Teil fehlt !"), _
                   MsgBoxStyle.Exclamation, _
                   frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
            Exit Sub
        End If
        ' The sheet is rebuilt from the saved snapshot, not the current arrays: first the section,
        ' then the entries before it, then the entries after it, each written to the next Sort
        ' slot. Only columns 1 to 9 are copied. The walk positions found above index the saved
        ' data, so they refer to the same entries only while the current Sort matches the
        ' snapshot.
        neuPointer = 0
        For i = AnfangStelle To EndeStelle
            neuPointer += 1
            For w = 1 To 9
                NotenBild(Sort(neuPointer), w) = NotenBildSave(Sort(i), w)
            Next
        Next
        For i = 1 To (AnfangStelle - 1)
            neuPointer += 1
            For w = 1 To 9
                NotenBild(Sort(neuPointer), w) = NotenBildSave(Sort(i), w)
            Next
        Next
        For i = (EndeStelle + 1) To pNotenBildMaxSave
            neuPointer += 1
            For w = 1 To 9
                NotenBild(Sort(neuPointer), w) = NotenBildSave(Sort(i), w)
            Next
        Next
        Call MasstabFüllen()
        Call PositionenKorrigieren()
        Call ZusammenschiebenOptimieren()
        NotenBlattBearbeitenAktiv = True
        StatusSpeichernUnter = "TeilNachOben"
        NotenBlattErstellenNötig = True
        DatenGeändert = True
        ' If the scroll bar is already at 1, assigning 1 raises no ValueChanged event, so the top
        ' line is set and the sheet is drawn here directly.
        If Not frmZither.VScrollBar1.Value = 1 Then
            frmZither.VScrollBar1.Value = 1
        Else
            ObersteZeile = 1
            Call NotenblattZeichnen(ObersteZeile)
        End If
        ' FehlerZusammenschieben is checked only after ZusammenschiebenOptimieren and the redraw.
        ' It produces only a warning, and the rearranged sheet is kept.
        If FehlerZusammenschieben = True Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Zuviele Zeilen"), _
                   MsgBoxStyle.Exclamation, _
                   frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
        End If
    End Sub

End Module
