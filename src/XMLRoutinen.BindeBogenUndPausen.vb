' Prepares lookup tables and reworks the parsed score rows held in module-level arrays.
' XML_AkkordDekoderFüllen and XML_TonartOffsetFüllen fill fixed tables. XML_TonartOffsetRechnen
' looks up the current XML_Tonart in the key table, and XML_TonNummerNormiert uses
' XML_TonartOffset to turn a letter into a number counted from that offset.
' XML_BindeBogenBearbeiten and XML_PausenBearbeiten ask the user only while their stored answer is
' empty, then call XML_StückBildRetten. After that they walk the *Save arrays and write the kept
' rows back in order through XML_ZeileÜbernehmen, setting XML_StückBildMax to the number of rows
' written. Both accept a merged note only when the summed value is one of 2, 3, 4, 6, 8, 12, 16,
' 24 or 32.
Partial Module XMLRoutinen
    ''' <summary>
    ''' Fills rows 1 to 21 of the decoder table with six values each in columns 1 to 6.
    ''' </summary>
    Public Sub XML_AkkordDekoderFüllen()
        ' Clearing first means row 0, column 0 and every cell not written below read as 0, so no
        ' value from an earlier call can survive a refill.
        Array.Clear(XML_AkkordDekoderArray, 0, XML_AkkordDekoderArray.Length)

        ' DirectSaiten
        XML_AkkordDekoderArray(1, 1) = 1 : XML_AkkordDekoderArray(1, 2) = 5 : XML_AkkordDekoderArray(1, 3) = 8 : XML_AkkordDekoderArray(1, 4) = 0 : XML_AkkordDekoderArray(1, 5) = 1 : XML_AkkordDekoderArray(1, 6) = 0

        ' Dur
        XML_AkkordDekoderArray(2, 1) = 1 : XML_AkkordDekoderArray(2, 2) = 5 : XML_AkkordDekoderArray(2, 3) = 8 : XML_AkkordDekoderArray(2, 4) = 11 : XML_AkkordDekoderArray(2, 5) = 1 : XML_AkkordDekoderArray(2, 6) = 7
        XML_AkkordDekoderArray(3, 1) = 1 : XML_AkkordDekoderArray(3, 2) = 4 : XML_AkkordDekoderArray(3, 3) = 8 : XML_AkkordDekoderArray(3, 4) = 0 : XML_AkkordDekoderArray(3, 5) = 1 : XML_AkkordDekoderArray(3, 6) = 1

        ' Sept
        XML_AkkordDekoderArray(4, 1) = 3 : XML_AkkordDekoderArray(4, 2) = 8 : XML_AkkordDekoderArray(4, 3) = 12 : XML_AkkordDekoderArray(4, 4) = 0 : XML_AkkordDekoderArray(4, 5) = 8 : XML_AkkordDekoderArray(4, 6) = 0
        XML_AkkordDekoderArray(5, 1) = 3 : XML_AkkordDekoderArray(5, 2) = 6 : XML_AkkordDekoderArray(5, 3) = 8 : XML_AkkordDekoderArray(5, 4) = 12 : XML_AkkordDekoderArray(5, 5) = 8 : XML_AkkordDekoderArray(5, 6) = 7

        ' Moll
        XML_AkkordDekoderArray(6, 1) = 3 : XML_AkkordDekoderArray(6, 2) = 8 : XML_AkkordDekoderArray(6, 3) = 11 : XML_AkkordDekoderArray(6, 4) = 0 : XML_AkkordDekoderArray(6, 5) = 8 : XML_AkkordDekoderArray(6, 6) = 1
        XML_AkkordDekoderArray(7, 1) = 1 : XML_AkkordDekoderArray(7, 2) = 6 : XML_AkkordDekoderArray(7, 3) = 10 : XML_AkkordDekoderArray(7, 4) = 0 : XML_AkkordDekoderArray(7, 5) = 6 : XML_AkkordDekoderArray(7, 6) = 0

        ' Moll Sept
        XML_AkkordDekoderArray(8, 1) = 1 : XML_AkkordDekoderArray(8, 2) = 4 : XML_AkkordDekoderArray(8, 3) = 6 : XML_AkkordDekoderArray(8, 4) = 10 : XML_AkkordDekoderArray(8, 5) = 6 : XML_AkkordDekoderArray(8, 6) = 7

        ' vermindert
        XML_AkkordDekoderArray(9, 1) = 1 : XML_AkkordDekoderArray(9, 2) = 6 : XML_AkkordDekoderArray(9, 3) = 9 : XML_AkkordDekoderArray(9, 4) = 0 : XML_AkkordDekoderArray(9, 5) = 6 : XML_AkkordDekoderArray(9, 6) = 1

        ' Vorhalt
        XML_AkkordDekoderArray(10, 1) = 3 : XML_AkkordDekoderArray(10, 2) = 7 : XML_AkkordDekoderArray(10, 3) = 10 : XML_AkkordDekoderArray(10, 4) = 0 : XML_AkkordDekoderArray(10, 5) = 3 : XML_AkkordDekoderArray(10, 6) = 0
        XML_AkkordDekoderArray(11, 1) = 1 : XML_AkkordDekoderArray(11, 2) = 3 : XML_AkkordDekoderArray(11, 3) = 7 : XML_AkkordDekoderArray(11, 4) = 10 : XML_AkkordDekoderArray(11, 5) = 3 : XML_AkkordDekoderArray(11, 6) = 7
        XML_AkkordDekoderArray(12, 1) = 3 : XML_AkkordDekoderArray(12, 2) = 6 : XML_AkkordDekoderArray(12, 3) = 10 : XML_AkkordDekoderArray(12, 4) = 0 : XML_AkkordDekoderArray(12, 5) = 3 : XML_AkkordDekoderArray(12, 6) = 1

        ' übermäßig
        XML_AkkordDekoderArray(13, 1) = 2 : XML_AkkordDekoderArray(13, 2) = 5 : XML_AkkordDekoderArray(13, 3) = 10 : XML_AkkordDekoderArray(13, 4) = 0 : XML_AkkordDekoderArray(13, 5) = 10 : XML_AkkordDekoderArray(13, 6) = 0
        XML_AkkordDekoderArray(14, 1) = 2 : XML_AkkordDekoderArray(14, 2) = 5 : XML_AkkordDekoderArray(14, 3) = 8 : XML_AkkordDekoderArray(14, 4) = 10 : XML_AkkordDekoderArray(14, 5) = 10 : XML_AkkordDekoderArray(14, 6) = 7

        ' Sub
        XML_AkkordDekoderArray(15, 1) = 1 : XML_AkkordDekoderArray(15, 2) = 5 : XML_AkkordDekoderArray(15, 3) = 10 : XML_AkkordDekoderArray(15, 4) = 0 : XML_AkkordDekoderArray(15, 5) = 10 : XML_AkkordDekoderArray(15, 6) = 1
        XML_AkkordDekoderArray(16, 1) = 5 : XML_AkkordDekoderArray(16, 2) = 9 : XML_AkkordDekoderArray(16, 3) = 12 : XML_AkkordDekoderArray(16, 4) = 0 : XML_AkkordDekoderArray(16, 5) = 5 : XML_AkkordDekoderArray(16, 6) = 0

        ' Sub Sept
        XML_AkkordDekoderArray(17, 1) = 3 : XML_AkkordDekoderArray(17, 2) = 5 : XML_AkkordDekoderArray(17, 3) = 9 : XML_AkkordDekoderArray(17, 4) = 12 : XML_AkkordDekoderArray(17, 5) = 5 : XML_AkkordDekoderArray(17, 6) = 7

        ' hoch
        XML_AkkordDekoderArray(18, 1) = 5 : XML_AkkordDekoderArray(18, 2) = 8 : XML_AkkordDekoderArray(18, 3) = 12 : XML_AkkordDekoderArray(18, 4) = 0 : XML_AkkordDekoderArray(18, 5) = 5 : XML_AkkordDekoderArray(18, 6) = 1

        ' 6
        XML_AkkordDekoderArray(19, 1) = 3 : XML_AkkordDekoderArray(19, 2) = 6 : XML_AkkordDekoderArray(19, 3) = 11 : XML_AkkordDekoderArray(19, 4) = 0 : XML_AkkordDekoderArray(19, 5) = 11 : XML_AkkordDekoderArray(19, 6) = 0

        ' 6 Sept
        XML_AkkordDekoderArray(20, 1) = 3 : XML_AkkordDekoderArray(20, 2) = 6 : XML_AkkordDekoderArray(20, 3) = 9 : XML_AkkordDekoderArray(20, 4) = 11 : XML_AkkordDekoderArray(20, 5) = 11 : XML_AkkordDekoderArray(20, 6) = 7

        ' 6 übermäßig
        XML_AkkordDekoderArray(21, 1) = 2 : XML_AkkordDekoderArray(21, 2) = 6 : XML_AkkordDekoderArray(21, 3) = 11 : XML_AkkordDekoderArray(21, 4) = 0 : XML_AkkordDekoderArray(21, 5) = 11 : XML_AkkordDekoderArray(21, 6) = 1

        ' Must match the last row written above so that readers can bound their loops; adding a
        ' row means raising this value, and the array must be large enough for the new index.
        XML_AkkordDekoderMax = 21

    End Sub

    ''' <summary>
    ''' Writes rows 1 to 13 as pairs. Column 1 is the key compared against XML_Tonart and column 2
    ''' is the offset returned for it. The keys run 0, then +n and -n alternately up to 6, each key
    ''' appearing once. Row 0 is not written here, and rows 12 and 13 both give 6.
    ''' </summary>
    Public Sub XML_TonartOffsetFüllen()
        XML_TonartOffsetArray(1, 1) = 0 : XML_TonartOffsetArray(1, 2) = 0
        XML_TonartOffsetArray(2, 1) = 1 : XML_TonartOffsetArray(2, 2) = 7
        XML_TonartOffsetArray(3, 1) = -1 : XML_TonartOffsetArray(3, 2) = 5
        XML_TonartOffsetArray(4, 1) = 2 : XML_TonartOffsetArray(4, 2) = 2
        XML_TonartOffsetArray(5, 1) = -2 : XML_TonartOffsetArray(5, 2) = 10
        XML_TonartOffsetArray(6, 1) = 3 : XML_TonartOffsetArray(6, 2) = 9
        XML_TonartOffsetArray(7, 1) = -3 : XML_TonartOffsetArray(7, 2) = 3
        XML_TonartOffsetArray(8, 1) = 4 : XML_TonartOffsetArray(8, 2) = 4
        XML_TonartOffsetArray(9, 1) = -4 : XML_TonartOffsetArray(9, 2) = 8
        XML_TonartOffsetArray(10, 1) = 5 : XML_TonartOffsetArray(10, 2) = 11
        XML_TonartOffsetArray(11, 1) = -5 : XML_TonartOffsetArray(11, 2) = 1
        XML_TonartOffsetArray(12, 1) = 6 : XML_TonartOffsetArray(12, 2) = 6
        XML_TonartOffsetArray(13, 1) = -6 : XML_TonartOffsetArray(13, 2) = 6
    End Sub

    ''' <summary>
    ''' Linear search of the key table in which the first matching row wins. Example: XML_Tonart =
    ''' -2 matches row 5 and returns 10. If no row matches, nothing is assigned and the default 0 is
    ''' returned, the same result as key 0. The loop also visits row 0, which XML_TonartOffsetFüllen
    ''' does not write.
    ''' </summary>
    Public Function XML_TonartOffsetRechnen() As Integer
        Dim Rückgabewert As Integer
        Dim Index As Integer
        For Index = 0 To 13
            If XML_TonartOffsetArray(Index, 1) = XML_Tonart Then
                Rückgabewert = XML_TonartOffsetArray(Index, 2)
                Exit For
            End If
        Next Index
        Return Rückgabewert
    End Function

    ''' <summary>
    ''' Searches XML_TonArray only from XML_TonartOffset + 1 up to index 24, so the first occurrence
    ''' in that window wins, and returns its index minus the offset. Example: offset 7 and the
    ''' letter first found at index 9 gives 2. A letter not found in the window gives 0. Otherwise
    ''' the result lies between 1 and 24 minus the offset, and the array must reach index 24.
    ''' </summary>
    Public Function XML_TonNummerNormiert(ByVal TonBuchstabe As String) As Integer
        Dim index As Integer
        Dim Rückgabewert As Integer
        For index = XML_TonartOffset + 1 To 24
            If XML_TonArray(index) = TonBuchstabe Then
                Rückgabewert = index - XML_TonartOffset
                Exit For
            End If
        Next index

        Return Rückgabewert
    End Function

    ''' <summary>
    ''' Counts parts from the index-0 slice of XML_Statistik. For each first index 0 to 9, a melody
    ''' part is counted if any of columns 0 to 6 holds 1, and a bass part if any of columns 0 to 9
    ''' holds 2. The Exit For stops one entry from being counted twice for the same kind.
    ''' </summary>
    Public Sub XML_TeileZählen()
        Dim index As Integer
        Dim index1 As Integer
        ' Reset first because both counters are module-level and are raised with +=.
        XML_AnzahlMelodieTeile = 0
        XML_AnzahlBassTeile = 0
        For index = 0 To 9
            For index1 = 0 To 6
                If XML_Statistik(index, index1, 0) = 1 Then
                    XML_AnzahlMelodieTeile += 1
                    Exit For
                End If
            Next index1
            For index1 = 0 To 9
                If XML_Statistik(index, index1, 0) = 2 Then
                    XML_AnzahlBassTeile += 1
                    Exit For
                End If
            Next index1
        Next index
    End Sub

    ''' <summary>
    ''' Removes ties by lengthening notes. A counting pass finds candidate ties, and only more than
    ''' one candidate leads to the question. On yes, ties whose next note in the same voice sits
    ''' elsewhere lose their flag. Each remaining tie is then merged with its partner when the
    ''' summed value is allowed, and the rows are rewritten without the absorbed notes. Flag 101 is
    ''' paired with voice-1 notes and 102 with voice-2 notes. Rows with XML_Markierung of 2 or more
    ''' are ignored.
    ''' </summary>
    Public Sub XML_BindeBogenBearbeiten()
        Dim BindeBogenNummerMelodie As Integer
        Dim BindeBogenNummerBass As Integer
        Dim index As Integer
        Dim index1 As Integer
        Dim BindeBogenWert As Integer
        Dim BindeBogenProMP As Integer
        Dim TaktGrenze As Integer
        Dim ZeilenMerker As Integer
        Dim ZwischenMerker As Integer
        Dim ZwischenWert As Integer

        ' Anzahl der Bindebögen ermitteln und Grenzen erkennen
        For index = 1 To XML_StückBildMax
            ' Only 101 ties are counted. TaktGrenze starts at 0 and only rises: a scan that meets
            ' a row with a higher measure number raises the limit and stops without counting.
            ' Example: the first tie seen in measure 3 while the limit is 2 only raises the limit
            ' to 3. A later tie in measure 3 whose next voice-1 note (value above 0, mark below 2)
            ' is also in measure 3 is counted.
            If XML_Bindebogen(index) = 101 And XML_Markierung(index) < 2 Then
                For index1 = index + 1 To XML_StückBildMax
                    If XML_TaktNummer(index1) > TaktGrenze Then
                        TaktGrenze = XML_TaktNummer(index1)
                        Exit For
                    End If
                    If XML_Stimme(index1) = 1 And XML_NotenWert(index1) > 0 And XML_Markierung(index1) < 2 Then
                        BindeBogenProMP = BindeBogenProMP + 1
                        Exit For
                    End If
                Next index1
            End If
        Next index

        ' A single candidate does not prompt.
        If BindeBogenProMP > 1 Then
            ' An empty answer means the question has not been asked; once it is ja or nein, later
            ' calls reuse it silently.
            If XML_BindeBogenErsetzen = "" Then
                If MsgBox(BindeBogenProMP & frmZitherSprache.UebersetzenSatz(" nicht nötige Bindebögen !") & vbNewLine & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Sollen die Bindebögen durch Verlängern der Noten entfernt werden?"), CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle), frmZitherSprache.UebersetzenWort("XML-Meldung")) = MsgBoxResult.Yes Then
                    XML_BindeBogenErsetzen = "ja"
                Else
                    XML_BindeBogenErsetzen = "nein"
                End If
            End If

            If XML_BindeBogenErsetzen = "ja" Then
                For index = 1 To XML_StückBildMax
                    ' Clean-up on the live arrays. A tie keeps its flag only if the very next note
                    ' of its voice (value above 0, mark below 2) has the same XML_NotenPosition.
                    ' Otherwise the flag becomes 0 and the merge pass ignores it. A tie with no
                    ' later qualifying note keeps its flag.
                    If XML_Bindebogen(index) = 101 And XML_Markierung(index) < 2 Then
                        For index1 = index + 1 To XML_StückBildMax
                            If XML_Stimme(index1) = 1 And XML_NotenWert(index1) > 0 And XML_Markierung(index1) < 2 Then
                                If XML_NotenPosition(index1) <> XML_NotenPosition(index) Then
                                    XML_Bindebogen(index) = 0
                                End If
                                Exit For
                            End If
                        Next index1
                    End If
                    If XML_Bindebogen(index) = 102 And XML_Markierung(index) < 2 Then
                        For index1 = index + 1 To XML_StückBildMax
                            If XML_Stimme(index1) = 2 And XML_NotenWert(index1) > 0 And XML_Markierung(index1) < 2 Then
                                If XML_NotenPosition(index1) <> XML_NotenPosition(index) Then
                                    XML_Bindebogen(index) = 0
                                End If
                                Exit For
                            End If
                        Next index1
                    End If
                Next index
                ' Runs after the clean-up and before the rebuild, which reads only the *Save
                ' arrays and writes rows back through XML_ZeileÜbernehmen, counting them in
                ' ZwischenMerker.
                XML_StückBildRetten()

                ' Reset because the rebuild applies the same rising measure limit as the counting
                ' pass.
                TaktGrenze = 0

                For index = 1 To XML_StückBildMax
                    ' Finds the partner of a 101 tie: the first later voice-1 note at the same
                    ' position. Other notes in between are skipped, unlike in the clean-up pass.
                    ' Meeting a row beyond the current limit raises the limit and ends the search
                    ' with no partner.
                    If XML_BindebogenSave(index) = 101 And XML_MarkierungSave(index) < 2 Then
                        BindeBogenNummerMelodie = 0
                        For index1 = index + 1 To XML_StückBildMax
                            If XML_TaktNummerSave(index1) > TaktGrenze Then
                                TaktGrenze = XML_TaktNummerSave(index1)
                                Exit For
                            End If
                            If XML_StimmeSave(index1) = 1 And XML_NotenWertSave(index1) > 0 And XML_MarkierungSave(index1) < 2 Then
                                If XML_NotenPositionSave(index1) = XML_NotenPositionSave(index) Then
                                    BindeBogenNummerMelodie = index1
                                    Exit For
                                End If
                            End If
                        Next index1
                    End If

                    ' Same search for 102 ties in voice 2. Both searches share TaktGrenze, so a
                    ' limit raised by one search also applies to the other.
                    If XML_BindebogenSave(index) = 102 And XML_MarkierungSave(index) < 2 Then
                        BindeBogenNummerBass = 0
                        For index1 = index + 1 To XML_StückBildMax
                            If XML_TaktNummerSave(index1) > TaktGrenze Then
                                TaktGrenze = XML_TaktNummerSave(index1)
                                Exit For
                            End If
                            If XML_StimmeSave(index1) = 2 And XML_NotenWertSave(index1) > 0 And XML_MarkierungSave(index1) < 2 Then
                                If XML_NotenPositionSave(index1) = XML_NotenPositionSave(index) Then
                                    BindeBogenNummerBass = index1
                                    Exit For
                                End If
                            End If
                        Next index1
                    End If

                    ' A partner exists. Example: values 4 and 4 give 8, which is allowed, so this
                    ' row takes 8 and XML_DiverseWerteÜbernehmen(partner, index) is called. Both
                    ' flags are cleared and the partner index goes into ZeilenMerker, so that row
                    ' is skipped later. Values 8 and 3 give 11, which is not allowed, so both rows
                    ' and flags stay. In every case the tie row itself is written.
                    If BindeBogenNummerMelodie > 0 Then
                        BindeBogenWert = XML_NotenWertSave(index) + XML_NotenWertSave(BindeBogenNummerMelodie)
                        Select Case BindeBogenWert
                            Case 2, 3, 4, 6, 8, 12, 16, 24, 32
                                XML_NotenWertSave(index) = BindeBogenWert
                                XML_DiverseWerteÜbernehmen(BindeBogenNummerMelodie, index)
                                XML_BindebogenSave(index) = 0
                                XML_BindebogenSave(BindeBogenNummerMelodie) = 0
                                ZeilenMerker = BindeBogenNummerMelodie
                            Case Else
                                ZeilenMerker = 0
                        End Select
                        ZwischenMerker += 1
                        XML_ZeileÜbernehmen(index, ZwischenMerker)
                        BindeBogenNummerMelodie = 0
                    Else
                        ' Rows without a partner are written here only for voice 1, and in the
                        ' branch below only for voice 2. The remembered partner row is skipped
                        ' once and then the marker is cleared; ZeilenMerker holds only one row at
                        ' a time.
                        If XML_StimmeSave(index) = 1 Then
                            If index <> ZeilenMerker Then
                                ZwischenMerker += 1
                                XML_ZeileÜbernehmen(index, ZwischenMerker)
                            Else
                                ZeilenMerker = 0
                            End If
                        End If
                    End If

                    ' Same merge for voice 2, with ZwischenWert holding the row to skip.
                    ' ZwischenMerker is the single write counter shared by both voices, so rows
                    ' keep their original relative order.
                    If BindeBogenNummerBass > 0 Then
                        BindeBogenWert = XML_NotenWertSave(index) + XML_NotenWertSave(BindeBogenNummerBass)
                        Select Case BindeBogenWert
                            Case 2, 3, 4, 6, 8, 12, 16, 24, 32
                                XML_NotenWertSave(index) = BindeBogenWert
                                XML_DiverseWerteÜbernehmen(BindeBogenNummerBass, index)
                                XML_BindebogenSave(index) = 0
                                XML_BindebogenSave(BindeBogenNummerBass) = 0
                                ZwischenWert = BindeBogenNummerBass
                            Case Else
                                ZwischenWert = 0
                        End Select
                        ZwischenMerker += 1
                        XML_ZeileÜbernehmen(index, ZwischenMerker)
                        BindeBogenNummerBass = 0
                    Else
                        If XML_StimmeSave(index) = 2 Then
                            If index <> ZwischenWert Then
                                ZwischenMerker += 1
                                XML_ZeileÜbernehmen(index, ZwischenMerker)
                            Else
                                ZwischenWert = 0
                            End If
                        End If
                    End If
                Next index

                ' The score shrinks to the rows written; absorbed partner rows are gone.
                XML_StückBildMax = ZwischenMerker
            End If

        End If
    End Sub
    ''' <summary>
    ''' Replaces rests by lengthening the note before them. It counts voice-1 notes and rests, and
    ''' asks the user when the rest share exceeds PausenGrenze percent. On yes it pairs notes with
    ''' following rests, then rewrites the rows. A rest's value is added to its note when the sum is
    ''' allowed and the measure passes the voice-2 fill check, and the absorbed rest row is then
    ''' dropped.
    ''' </summary>
    Public Sub XML_PausenBearbeiten()
        Dim index As Integer
        Dim index1 As Integer
        Dim index2 As Integer
        Dim Zähler As Integer
        Dim ZeichenMerker As Integer
        Dim NeuerNotenWert As Integer
        ' Threshold in percent; the question appears only above it.
        Dim PausenGrenze As Integer = 5
        Dim NeuerTakt As Boolean
        Dim Grenze As Integer
        ' Pair table in which slot n holds the note row in OffBlocken and its rest row in
        ' OffBlockenZeichenwerte. Slot 0 stays unused. Once slot 300 is reached, Zähler stops
        ' rising and later pairs overwrite slot 300.
        Dim OffBlocken(300) As Integer
        Dim OffBlockenZeichenwerte(300) As Integer
        Dim Zeilenzähler As Integer
        Dim ZwischenMerker As Integer
        Dim Taktnummer As Integer
        Dim TaktWert As Integer
        Dim AbgleichWert As Integer
        Dim FalscherTakt As Boolean

        ' Anzahl der Pausen ermitteln und Grenzen erkennen
        XML_AnzahlNoten = 0
        XML_AnzahlPausen = 0
        For index = 1 To XML_StückBildMax
            If XML_NotenWert(index) > 0 And XML_Stimme(index) = 1 And XML_Markierung(index) < 2 Then
                XML_AnzahlNoten += 1
            End If
            ' A rest is a row whose XML_ZeichenWert lies between 2 and 32 with voice below 2,
            ' counted with no check on XML_Markierung. Notes must be voice 1 with a mark below 2.
            If XML_ZeichenWert(index) > 1 And XML_ZeichenWert(index) < 33 Then
                If XML_Stimme(index) < 2 Then
                    XML_AnzahlPausen += 1
                End If
            End If
        Next index

        ' Guards the division. Example: 38 notes and 3 rests give Math.Floor(300 / 41) = 7, which
        ' is above 5, so the question is shown.
        If XML_AnzahlNoten + XML_AnzahlPausen > 0 Then
            XML_ProzentPausen = Math.Floor(XML_AnzahlPausen * 100 / (XML_AnzahlNoten + XML_AnzahlPausen))

            If XML_ProzentPausen > PausenGrenze Then

                If XML_PausenErsetzen = "" Then
                    If MsgBox(XML_ProzentPausen & frmZitherSprache.UebersetzenSatz("%  vom Stück sind Pausen !") & vbNewLine & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Sollen die Pausen durch Verlängern der Noten entfernt werden?"), CType(MsgBoxStyle.YesNo + MsgBoxStyle.Question, MsgBoxStyle), frmZitherSprache.UebersetzenWort("XML-Meldung")) = MsgBoxResult.Yes Then
                        XML_PausenErsetzen = "ja"
                        If XML_TaktartOffen = True Then
                            MsgBox(frmZitherSprache.UebersetzenSatz("Bei Taktart = 1/1 (offen) können die Pausen nicht ersetzt werden !"), vbExclamation, frmZitherSprache.UebersetzenWort("XML-Meldung"))
                        End If
                    Else
                        XML_PausenErsetzen = "nein"
                    End If
                End If

                If XML_PausenErsetzen = "ja" Then
                    XML_StückBildRetten()

                    ' relevante Pausenzeilen ermitteln
                    Zähler = 0
                    ' Pairing for voice 1. After each voice-1 note, later rests with voice below 2
                    ' and measure number 0 are recorded against that note, so one note can collect
                    ' several rests. A rest with a nonzero measure number ends the scan, as does a
                    ' voice-1 row with a later XML_ZeitTakt1 or any row in a later measure.
                    For index = 1 To XML_StückBildMax
                        If XML_StimmeSave(index) = 1 And XML_NotenWertSave(index) > 0 Then
                            For index2 = index + 1 To XML_StückBildMax
                                If XML_ZeichenWertSave(index2) > 1 And XML_ZeichenWertSave(index2) < 33 Then
                                    If XML_StimmeSave(index2) < 2 Then
                                        If XML_TaktNummerSave(index2) = 0 Then
                                            If Zähler < OffBlocken.Length - 1 Then
                                                Zähler += 1
                                            End If
                                            OffBlocken(Zähler) = index
                                            OffBlockenZeichenwerte(Zähler) = index2
                                        Else
                                            Exit For
                                        End If
                                    End If
                                End If
                                If XML_StimmeSave(index2) = 1 Then
                                    If XML_ZeitTakt1Save(index2) > XML_ZeitTakt1Save(index) Then
                                        Exit For
                                    End If
                                End If
                                If XML_TaktNummerSave(index2) > XML_TaktNummerSave(index) Then
                                    Exit For
                                End If
                            Next index2
                        End If

                        ' Voice-2 notes collect rests the same way, but a rest already stored in
                        ' slots 1 to Zähler is not paired again. With Zähler at 0 the search count
                        ' is 0 and IndexOf returns -1. This scan stops on later voice-2 timing
                        ' instead.
                        If XML_StimmeSave(index) = 2 And XML_NotenWertSave(index) > 0 Then
                            For index2 = index + 1 To XML_StückBildMax
                                If XML_ZeichenWertSave(index2) > 1 And XML_ZeichenWertSave(index2) < 33 Then
                                    If XML_StimmeSave(index2) < 2 And Array.IndexOf(OffBlockenZeichenwerte, index2, 1, Zähler) < 0 Then
                                        If XML_TaktNummerSave(index2) = 0 Then
                                            If Zähler < OffBlocken.Length - 1 Then
                                                Zähler += 1
                                            End If
                                            OffBlocken(Zähler) = index
                                            OffBlockenZeichenwerte(Zähler) = index2
                                        Else
                                            Exit For
                                        End If
                                    End If
                                End If
                                If XML_StimmeSave(index2) = 2 Then
                                    If XML_ZeitTakt1Save(index2) > XML_ZeitTakt1Save(index) Then
                                        Exit For
                                    End If
                                End If
                                If XML_TaktNummerSave(index2) > XML_TaktNummerSave(index) Then
                                    Exit For
                                End If
                            Next index2
                        End If
                    Next index

                    ' Grenze freezes the number of filled slots because Zähler is reused as the
                    ' loop variable below.
                    Grenze = Zähler
                    ZwischenMerker = 0
                    Zeilenzähler = 0
                    FalscherTakt = False
                    For index = 1 To XML_StückBildMax

                        ' TaktWert follows each row's time-signature code: 44 gives 32, 34 or 68
                        ' give 24, 24 gives 16, 38 gives 12 and 98 gives 36. Other codes keep the
                        ' previous value, which is 0 until a listed code appears.
                        Select Case XML_TaktartWechselSave(index)
                            Case 44
                                TaktWert = 32
                            Case 34, 68
                                TaktWert = 24
                            Case 24
                                TaktWert = 16
                            Case 38
                                TaktWert = 12
                            Case 98
                                TaktWert = 36
                        End Select

                        ' At the first row of each new measure, the voice-2 values from this row
                        ' to the measure end are summed. If the sum reaches TaktWert, NeuerTakt is
                        ' set for the whole measure. While TaktWert is 0 this test always passes.
                        If XML_TaktNummerSave(index) > Taktnummer Then
                            Taktnummer = XML_TaktNummerSave(index)
                            AbgleichWert = 0
                            NeuerTakt = False
                            For index1 = index To XML_StückBildMax
                                If XML_TaktNummerSave(index1) > XML_TaktNummerSave(index) Then
                                    Exit For
                                End If
                                If XML_StimmeSave(index1) = 2 Then
                                    AbgleichWert += XML_NotenWertSave(index1)
                                End If
                            Next index1
                            If AbgleichWert >= TaktWert Then
                                NeuerTakt = True
                            End If
                        End If

                        ' Looks this row up as a note in the pair table. Only the first matching
                        ' slot is used, so a note with several recorded rests gains at most one.
                        ZwischenMerker = 0
                        For Zähler = 1 To Grenze
                            If OffBlocken(Zähler) = index Then
                                ZwischenMerker = Zähler
                                Exit For
                            End If
                        Next Zähler
                        ' Example: a note of 4 and a rest of 4 become 8,
                        ' XML_DiverseWerteÜbernehmen(rest, note) is called and the rest row stays
                        ' in ZeichenMerker to be skipped. A measure flagged by NeuerTakt, or a sum
                        ' outside the allowed set, sets FalscherTakt, which blocks further merges.
                        ' The note row is written either way.
                        If ZwischenMerker > 0 Then
                            ZeichenMerker = OffBlockenZeichenwerte(ZwischenMerker)
                            NeuerNotenWert = XML_NotenWertSave(index) + XML_ZeichenWertSave(ZeichenMerker)
                            If NeuerTakt = True Then
                                FalscherTakt = True
                            End If
                            If FalscherTakt = False Then
                                Select Case NeuerNotenWert
                                    Case 2, 3, 4, 6, 8, 12, 16, 24, 32
                                        XML_NotenWertSave(index) = NeuerNotenWert
                                        XML_DiverseWerteÜbernehmen(ZeichenMerker, index)
                                    Case Else
                                        FalscherTakt = True
                                End Select
                            End If
                            Zeilenzähler += 1
                            XML_ZeileÜbernehmen(index, Zeilenzähler)
                        Else
                            ' While merging is not blocked, every row is written except the rest
                            ' last absorbed; ZeichenMerker remembers only the most recent one.
                            If FalscherTakt = False Then
                                If index <> ZeichenMerker Then
                                    Zeilenzähler += 1
                                    XML_ZeileÜbernehmen(index, Zeilenzähler)
                                End If
                            Else
                                ' While blocked, rows including rests are written unchanged. The
                                ' block lifts when the next row starts a later measure than
                                ' Taktnummer.
                                If XML_TaktNummerSave(index + 1) > Taktnummer Then
                                    FalscherTakt = False
                                End If
                                Zeilenzähler += 1
                                XML_ZeileÜbernehmen(index, Zeilenzähler)
                            End If
                        End If
                    Next index

                    ' The score length becomes the number of rows written.
                    XML_StückBildMax = Zeilenzähler
                End If

            End If
        End If
    End Sub

End Module
