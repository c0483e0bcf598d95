' Post-processes the imported piece held in the shared NotenBild, NotenBildMasstab and XML_
' arrays. It snaps positions to the grid step xRaster, splits note values 28, 14 and 7 and sign
' values 24, 12 and 6 into two consecutive rows, clears entries with codes 104 and 105 and ranges
' from code 121 to 122, and tests whether the sheet ran full. Every access to NotenBild goes
' through Sort, so index k means the k-th entry in sorted order, up to pNotenBildMax.
' XML_AutomatVerabeitung chains repeat removal, up to three compression tries and, while
' XML_NichtGerastert is set, the grid pass, collecting lines in XML_AutomatFehler and showing them
' once. The routines that change the sheet update status flags and StatusSpeichernUnter and redraw
' from row 1 unless XML_AutomatBetrieb is set.
Partial Module XMLRoutinen


    Public Sub XML_NotenRastern()

        Dim Zaehler As Integer
        ' AlteZeile keeps the positions from before the first pass, indexed by raw entry number,
        ' so gaps between neighbours can still be read after NotenBildMasstab is overwritten; it
        ' has room for indices 0 to 900.
        Dim AlteZeile(900) As Integer
        ' NotenArtText classifies the current entry and NotenArtTextb joins it with the class of
        ' the next non-sign entry into keys like "TNP"; NotenArtText is never reset, so an entry
        ' that matches no class keeps the class of the entry before it.
        Dim NotenArtTextb As String = ""
        Dim NotenArtText As String = ""
        Dim SchlagPos As Integer

        ' Cleared at the start, so the message at the end reports only what happens during this
        ' call.
        FehlerZusammenschieben = False

        ' With XML_ZuKleineAbstände False, column 2 of NotenBild is snapped to multiples of
        ' xRaster voice by voice; otherwise column 1 of NotenBildMasstab is rebuilt from the gaps
        ' between neighbouring entries and then handed to the two calls at the end of that branch.
        If XML_ZuKleineAbstände = False Then

            'Fragment  -->  RasterAbstandNachRaster

            Dim AbstandStimmen As Integer
            ' pStimme1 and pStimme2 hold the sorted index of the latest entry of voice 1 and voice
            ' 2 (column 9) that is not yet snapped; 0 means none is pending.
            Dim pStimme1 As Integer
            Dim pStimme2 As Integer
            Dim AbstandRaster1 As Integer
            Dim AbstandRaster2 As Integer
            Dim Rest1, Rest2 As Integer

            ' Only entries with a nonzero column 5 take part; all others keep their column 2.
            For Zaehler = 1 To pNotenBildMax
                If (NotenBild(Sort(Zaehler), 5) <> 0) Then

                    If (NotenBild(Sort(Zaehler), 9) = 1) Then
                        If pStimme1 = 0 Then
                            pStimme1 = Zaehler
                        Else
                            ' A second entry of the same voice came before a partner, so the
                            ' pending one is rounded alone to the nearest grid line, halves
                            ' rounding up: with xRaster 10, 23 gives Floor(2.8) * 10 = 20 and 25
                            ' gives 30.
                            NotenBild(Sort(pStimme1), 2) = Math.Floor((NotenBild(Sort(pStimme1), 2) + (xRaster / 2)) / xRaster) * xRaster
                            pStimme1 = Zaehler
                        End If

                    End If
                    If (NotenBild(Sort(Zaehler), 9) = 2) Then
                        If pStimme2 = 0 Then
                            pStimme2 = Zaehler
                        Else
                            NotenBild(Sort(pStimme2), 2) = Math.Floor((NotenBild(Sort(pStimme2), 2) + (xRaster / 2)) / xRaster) * xRaster
                            pStimme2 = Zaehler
                        End If
                    End If

                    ' If the gap of a pending pair is 0 or at least xRaster, neither is rounded
                    ' here and both stay pending until the next entry of the same voice or the end
                    ' of the loop.
                    If pStimme1 > 0 And pStimme2 > 0 Then
                        AbstandStimmen = Math.Abs(NotenBild(Sort(pStimme1), 2) - NotenBild(Sort(pStimme2), 2))

                        'MaxAbstand
                        If AbstandStimmen > 0 And AbstandStimmen < xRaster Then
                            ' The pair lies less than one grid step apart, so both go onto one
                            ' grid line. The one nearer a line is snapped and the other copies
                            ' it. Example with xRaster 10, voice 1 at 23 and voice 2 at 28: the
                            ' remainders are 3 and 8, their distances to a line are 3 and 2,
                            ' so voice 2 moves up to 30 and voice 1 is set to 30 too.
                            Rest1 = NotenBild(Sort(pStimme1), 2) Mod xRaster
                            ' Rest%
                            Rest2 = NotenBild(Sort(pStimme2), 2) Mod xRaster
                            AbstandRaster1 = Rest1 ' Rest%
                            If (Rest1 > xRaster / 2) Then
                                AbstandRaster1 = xRaster - Rest1
                            End If
                            AbstandRaster2 = Rest2 ' Rest%
                            If (Rest2 > xRaster / 2) Then
                                AbstandRaster2 = xRaster - Rest2
                            End If
                            ' On equal distances the Else branch runs, so voice 2 is snapped and
                            ' voice 1 follows it.
                            If AbstandRaster1 < AbstandRaster2 Then
                                ' A remainder of exactly half a step fails this test and moves up:
                                ' with xRaster 10, 25 goes to 30.
                                If Rest1 < xRaster / 2 Then
                                    NotenBild(Sort(pStimme1), 2) -= AbstandRaster1
                                Else
                                    NotenBild(Sort(pStimme1), 2) += AbstandRaster1
                                End If
                                NotenBild(Sort(pStimme2), 2) = NotenBild(Sort(pStimme1), 2)
                            Else
                                If Rest2 < xRaster / 2 Then
                                    NotenBild(Sort(pStimme2), 2) -= AbstandRaster2
                                Else
                                    NotenBild(Sort(pStimme2), 2) += AbstandRaster2
                                End If
                                NotenBild(Sort(pStimme1), 2) = NotenBild(Sort(pStimme2), 2)
                            End If

                            ' GleicherXWert
                            If (NotenBild(Sort(pStimme1), 2) = NotenBild(Sort(pStimme2), 2)) Then
                                ' After the snap both voices share one position; if their column 7
                                ' values differ by less than 2, voice 2 is moved on by one grid
                                ' step, e.g. from 30 to 40 with xRaster 10.
                                If Math.Abs(NotenBild(Sort(pStimme1), 7) - NotenBild(Sort(pStimme2), 7)) < 2 Then
                                    NotenBild(Sort(pStimme2), 2) += xRaster
                                End If

                            End If
                            ' Clearing both marks ends the pair, so the next entries start a new
                            ' one.
                            pStimme1 = 0
                            pStimme2 = 0
                        End If
                    End If
                End If


            Next Zaehler


            ' Entries still pending when the loop ends, the last of a voice or an unsnapped pair,
            ' get the same nearest-line rounding as above.
            If (pStimme1 > 0) Then
                NotenBild(Sort(pStimme1), 2) = Math.Floor((NotenBild(Sort(pStimme1), 2) + (xRaster / 2)) / xRaster) * xRaster
            End If
            If (pStimme2 > 0) Then
                NotenBild(Sort(pStimme2), 2) = Math.Floor((NotenBild(Sort(pStimme2), 2) + (xRaster / 2)) / xRaster) * xRaster
            End If

        Else

            Dim FeinRaster As Integer
            Dim NotNr, NotNrNächste, NotNrb As Integer
            Dim lfd As Integer
            Dim IstZeichen As Boolean
            Dim tieferAlteZeileWert, höhereAlteZeileWert, AbstandAlteZeile As Integer
            Dim SchlagVorher As Integer
            Dim NotenblattBreite As Integer
            Dim TaktAnfang As Integer
            Dim SchlagLetzteNote As Integer
            Dim ZeichenPos As Integer

            ' Fixed fine step used for the shorter offsets; NPT and code 105 round to multiples of
            ' it instead of xRaster.
            FeinRaster = 5

            MasstabFüllen()

            NotenblattBreite = NotenBildMasstab(Sort(pNotenBildMax), 1)

            For lfd = 1 To pNotenBildMax
                AlteZeile(lfd) = (NotenBildMasstab(lfd, 1))
            Next lfd

            ' The first sorted entry sets the start; the first pass never writes it, because it
            ' only writes entries after NotNr.
            tieferAlteZeileWert = AlteZeile(Sort(1))
            SchlagPos = tieferAlteZeileWert
            For NotNr = 1 To pNotenBildMax
                ' Looks for the next entry that is not a sign (codes 56, 65 to 82, 106, 109); if
                ' every later entry is a sign, the loop runs out and leaves NotNrNächste at
                ' pNotenBildMax + 1, which the test below detects.
                For NotNrNächste = NotNr + 1 To pNotenBildMax

                    Select Case NotenBild(Sort(NotNrNächste), 4)
                        Case 56, 65 To 82, 106, 109
                            SchlagPos = SchlagPos
                        Case Else
                            Exit For
                    End Select

                Next NotNrNächste
                ' No entry but signs follows: the rest is placed in the second pass.
                If NotNrNächste > pNotenBildMax Then Exit For

                IstZeichen = False

                Select Case NotenBild(Sort(NotNr), 4)
                    Case 56, 65 To 82, 106, 109
                        IstZeichen = True
                End Select

                ' Signs are never the left end of a pair; a sign gets its first-pass value only
                ' from the loop over NotNrb of a non-sign entry before it.
                If (IstZeichen = False) Then

                    ' Codes 2 to 32 give NP, -2, -1 and 1 give V, 103 to 105 give T, 101 and 102
                    ' give B; the same tests on the next entry append its class, so a note
                    ' followed by code 103 gives "NPT".
                    If NotenBild(Sort(NotNr), 4) > 1 And NotenBild(Sort(NotNr), 4) < 33 Then
                        NotenArtText = "NP"
                    End If


                    If NotenBild(Sort(NotNr), 4) <> 0 And NotenBild(Sort(NotNr), 4) >= -2 And NotenBild(Sort(NotNr), 4) < 2 Then
                        NotenArtText = "V"
                    End If
                    If NotenBild(Sort(NotNr), 4) >= 103 And NotenBild(Sort(NotNr), 4) <= 105 Then
                        NotenArtText = "T"

                    End If

                    If NotenBild(Sort(NotNr), 4) = 101 Or NotenBild(Sort(NotNr), 4) = 102 Then
                        NotenArtText = "B"

                    End If
                    ' Cleared so that a next entry of no class gives a key that matches no case
                    ' below and leaves SchlagPos unchanged.
                    NotenArtTextb = ""
                    If NotenBild(Sort(NotNrNächste), 4) > 1 And NotenBild(Sort(NotNrNächste), 4) < 33 Then
                        NotenArtTextb = NotenArtText & "NP"
                    End If


                    If NotenBild(Sort(NotNrNächste), 4) <> 0 And NotenBild(Sort(NotNrNächste), 4) >= -2 And NotenBild(Sort(NotNrNächste), 4) < 2 Then
                        NotenArtTextb = NotenArtText & "V"
                    End If

                    If NotenBild(Sort(NotNrNächste), 4) >= 103 And NotenBild(Sort(NotNrNächste), 4) <= 105 Then
                        NotenArtTextb = NotenArtText & "T"
                    End If

                    If NotenBild(Sort(NotNrNächste), 4) = 101 Or NotenBild(Sort(NotNrNächste), 4) = 102 Then
                        NotenArtTextb = NotenArtText & "B"

                    End If

                    tieferAlteZeileWert = AlteZeile(Sort(NotNr))
                    höhereAlteZeileWert = AlteZeile(Sort(NotNrNächste))
                    AbstandAlteZeile = höhereAlteZeileWert - tieferAlteZeileWert
                    ' A gap of zero or less in the old positions leaves SchlagPos unchanged,
                    ' so entries at the same old position stay together.
                    If (AbstandAlteZeile > 0) Then
                        ' Most cases add a step and round up with Floor((x + step - 1) / step) *
                        ' step; with xRaster 10, 41 becomes Floor(5.0) * 10 = 50 and 50 stays 50.
                        Select Case (NotenArtTextb)
                            Case "NPNP"  'NP-NP
                                SchlagVorher = SchlagPos
                                ' Notes only 5 apart in the old positions advance one grid
                                ' step, and wider gaps advance two. With xRaster 10 and
                                ' SchlagPos 40 this gives 50 or 60.
                                If AbstandAlteZeile = 5 Then
                                    SchlagPos = SchlagPos + xRaster
                                    SchlagPos = Math.Floor(((SchlagPos + xRaster) - 1) / xRaster) * xRaster
                                Else
                                    SchlagPos = SchlagPos + (2 * xRaster)
                                    SchlagPos = Math.Floor(((SchlagPos + xRaster) - 1) / xRaster) * xRaster
                                End If
                            ' With xRaster 10 and SchlagPos 40: 40 + 15 = 55 rounds up to 60.
                            Case "TNP"   'T-NP
                                SchlagVorher = SchlagPos
                                SchlagPos = SchlagPos + (3 * FeinRaster)
                                SchlagPos = Math.Floor(((SchlagPos + xRaster) - 1) / xRaster) * xRaster
                            ' With xRaster 10 and SchlagPos 40: 40 + 5 = 45 rounds up to 50.
                            Case "TV"   'T-V
                                SchlagVorher = SchlagPos
                                SchlagPos = SchlagPos + FeinRaster
                                SchlagPos = Math.Floor(((SchlagPos + xRaster) - 1) / xRaster) * xRaster
                            ' VNP and BNP leave SchlagVorher unchanged, so signs in between
                            ' keep the earlier value.
                            Case "VNP"   'V-NP
                                SchlagPos = SchlagPos + xRaster
                                SchlagPos = Math.Floor(((SchlagPos + xRaster) - 1) / xRaster) * xRaster
                            Case "BNP"   'B-NP
                                SchlagPos = SchlagPos + xRaster
                                SchlagPos = Math.Floor(((SchlagPos + xRaster) - 1) / xRaster) * xRaster
                            Case "NPV"   'NP-V
                                SchlagVorher = SchlagPos
                                SchlagPos = SchlagPos + xRaster
                                SchlagPos = Math.Floor(((SchlagPos + xRaster) - 1) / xRaster) * xRaster
                            Case "NPT"   'NP-T
                                SchlagVorher = SchlagPos
                                SchlagPos = SchlagPos + (3 * FeinRaster)
                                ' This rounds up to a multiple of FeinRaster, not of
                                ' xRaster.
                                SchlagPos = Math.Floor(((SchlagPos + FeinRaster) - 1) / FeinRaster) * FeinRaster
                            ' NPB adds one grid step without rounding, so an off-grid value stays
                            ' off the grid, e.g. 45 becomes 55.
                            Case "NPB"   'NP-B
                                SchlagVorher = SchlagPos
                                SchlagPos = SchlagPos + xRaster
                            ' Any other key, such as one starting with V, T or B not listed above,
                            ' leaves SchlagPos and SchlagVorher unchanged, and the loop below
                            ' still writes both.
                            Case Else

                        End Select
                    End If

                    ' Signs between the two entries get the position from before the advance.
                    ' NotNrNächste must be written after this loop, or it would be left at
                    ' SchlagVorher.
                    For NotNrb = NotNr + 1 To NotNrNächste
                        NotenBildMasstab(Sort(NotNrb), 1) = SchlagVorher
                    Next

                    NotenBildMasstab(Sort(NotNrNächste), 1) = SchlagPos

                End If
            Next
            ' Second pass over all entries in sorted order: the latest code 103 and the latest
            ' note (codes 2 to 32) are remembered, codes 56, 65 to 82, 104 to 106 and 109 are
            ' placed relative to them, and every other entry is written back with its first-pass
            ' value.
            For NotNr = 1 To pNotenBildMax

                SchlagPos = NotenBildMasstab(Sort(NotNr), 1)

                ' TaktAnfang, SchlagLetzteNote and ZeichenPos start at 0, so a sign before any
                ' bar, note or earlier sign is placed relative to 0.
                If NotenBild(Sort(NotNr), 4) = 103 Then TaktAnfang = SchlagPos

                If NotenBild(Sort(NotNr), 4) > 1 And NotenBild(Sort(NotNr), 4) < 33 Then
                    SchlagLetzteNote = SchlagPos
                End If

                Select Case NotenBild(Sort(NotNr), 4)

                    Case 56
                        ' Offsets from the latest 103 position: with TaktAnfang 60, code 56 goes
                        ' to 65 and code 104 to 64.
                        SchlagPos = TaktAnfang + 5
                    Case 104
                        SchlagPos = TaktAnfang + 4
                    Case 105
                        ' Example with SchlagLetzteNote 42: 42 + 15 = 57 rounds up to 60, and
                        ' minus 5 gives 55.
                        SchlagPos = SchlagLetzteNote + (3 * FeinRaster)
                        SchlagPos = Math.Floor(((SchlagPos + FeinRaster) - 1) / FeinRaster) * FeinRaster
                        SchlagPos = SchlagPos - 5
                    Case 65 To 82
                        ' A sign still at the bar position is pushed to the first grid line at
                        ' least 15 past it, e.g. with TaktAnfang 60 and xRaster 10, 75 rounds up
                        ' to 80; otherwise it takes the latest note position.
                        If (SchlagPos = TaktAnfang) Then
                            SchlagPos = TaktAnfang + (3 * FeinRaster)
                            SchlagPos = Math.Floor(((SchlagPos + xRaster) - 1) / xRaster) * xRaster
                        Else
                            SchlagPos = SchlagLetzteNote
                        End If
                        ' Remembered for later codes 106 and 109.
                        ZeichenPos = SchlagPos
                    Case 106
                        If (SchlagPos = TaktAnfang) Then
                            SchlagPos = TaktAnfang + (3 * FeinRaster)
                            SchlagPos = Math.Floor(((SchlagPos + xRaster) - 1) / xRaster) * xRaster
                        Else
                            ' Code 106 goes to the latest 65-to-82 sign when its first-pass
                            ' position is within 30 of it, else to the latest note; SchlagPos 90
                            ' with ZeichenPos 50 is 40 away and takes SchlagLetzteNote.
                            If Math.Abs(SchlagPos - ZeichenPos) > 30 Then
                                SchlagPos = SchlagLetzteNote
                            Else
                                SchlagPos = ZeichenPos
                            End If
                        End If
                    Case 109
                        ' Code 109 sits 13 past the latest 65-to-82 sign, e.g. at 63 for
                        ' ZeichenPos 50.
                        SchlagPos = ZeichenPos + 13
                End Select

                NotenBildMasstab(Sort(NotNr), 1) = SchlagPos

            Next

            NotenblattBreite = NotenBildMasstab(Sort(pNotenBildMax), 1)

            PositionenKorrigieren()

            ZusammenschiebenOptimieren()

        End If


        ' In automatic mode the flags, status text and redraw are skipped here;
        ' XML_AutomatVerabeitung sets the same kind of state after its steps.
        If XML_AutomatBetrieb = False Then
            NotenBlattBearbeitenAktiv = True
            StatusStückBearbeiten = True

            ' A status text of exactly "XML-Datei" keeps that marker with "+XML-Rastern" appended;
            ' any other text is replaced.
            If StatusSpeichernUnter = "XML-Datei" Then
                StatusSpeichernUnter = "XML-Datei+XML-Rastern"
            Else
                StatusSpeichernUnter = "XML-Rastern"
            End If

            NotenBlattErstellenNötig = True

            ' Assigning the value the bar already has raises no change event in Windows Forms, so
            ' when it stands at 1 the top row is reset and the sheet is drawn here.
            If frmZither.VScrollBar1.Value <> 1 Then
                frmZither.VScrollBar1.Value = 1
            Else
                ObersteZeile = 1
                NotenblattZeichnen(ObersteZeile)
            End If
        End If

        ' Without an error the success line is appended to XML_AutomatFehler in both modes, but it
        ' is shown only where that log is shown.
        If FehlerZusammenschieben = True Then
            If XML_AutomatBetrieb = False Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Das Notenblatt ist voll !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> zum weiter Bearbeiten Teile löschen"), MsgBoxStyle.OkOnly + MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Meldung"))
            Else
                XML_AutomatFehler = XML_AutomatFehler & vbNewLine & frmZitherSprache.UebersetzenSatz("Das Notenblatt ist voll !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> zum weiter Bearbeiten Teile löschen")
            End If
        Else
            XML_AutomatFehler = XML_AutomatFehler & vbNewLine & frmZitherSprache.UebersetzenSatz("Noten Rastern beendet")
        End If
        ' XML_AutomatVerabeitung calls this routine only while XML_NichtGerastert is True, so
        ' after one run it is skipped there.
        XML_NichtGerastert = False

    End Sub

    Public Sub XML_DoppelPunktNotenAufteilen()


        Dim pNeuMax, pSav As Integer
        Dim pNeu As Integer

        ' Runs before the rebuild, which reads only the Save arrays and overwrites the working
        ' arrays from row 1 upward.
        XML_StückBildRetten()

        ' The highest row written is Length - 2. Once pNeu reaches it, it stops growing
        ' and later rows overwrite that row instead of running past the array.
        pNeuMax = XML_NotenWert.Length - 2
        pNeu = 0
        For pSav = 1 To XML_StückBildMax
            ' Note values 28, 14 and 7 become two rows: the first gets the larger part and tie
            ' mark 101 with its time unchanged here, the second gets the rest at the saved time
            ' plus that part; 28 gives 24, then 4 at time + 24.
            Select Case XML_NotenWertSave(pSav)

                Case 28

                    If pNeu < pNeuMax Then
                        pNeu += 1
                    End If
                    ' Each new row first goes through XML_ZeileÜbernehmen with the saved index,
                    ' and the single assignments after the call take precedence over whatever it
                    ' wrote.
                    XML_ZeileÜbernehmen(pSav, pNeu)

                    ' Only the first of the two rows gets 0 here; the second keeps what the call
                    ' above wrote.
                    XML_WiederholzeichenSchluss(pNeu) = 0
                    XML_NotenWert(pNeu) = 24

                    XML_Bindebogen(pNeu) = 101

                    If pNeu < pNeuMax Then
                        pNeu += 1
                    End If
                    XML_ZeileÜbernehmen(pSav, pNeu)

                    XML_NotenWert(pNeu) = 4
                    XML_ZeitTakt1(pNeu) = XML_ZeitTakt1Save(pSav) + 24

                Case 14

                    If pNeu < pNeuMax Then
                        pNeu += 1
                    End If
                    XML_ZeileÜbernehmen(pSav, pNeu)

                    XML_WiederholzeichenSchluss(pNeu) = 0
                    XML_NotenWert(pNeu) = 12

                    XML_Bindebogen(pNeu) = 101

                    If pNeu < pNeuMax Then
                        pNeu += 1
                    End If
                    XML_ZeileÜbernehmen(pSav, pNeu)

                    XML_NotenWert(pNeu) = 2
                    XML_ZeitTakt1(pNeu) = XML_ZeitTakt1Save(pSav) + 12

                Case 7

                    If pNeu < pNeuMax Then
                        pNeu += 1
                    End If
                    XML_ZeileÜbernehmen(pSav, pNeu)

                    XML_WiederholzeichenSchluss(pNeu) = 0
                    XML_NotenWert(pNeu) = 6

                    XML_Bindebogen(pNeu) = 101

                    If pNeu < pNeuMax Then
                        pNeu += 1
                    End If
                    XML_ZeileÜbernehmen(pSav, pNeu)

                    XML_NotenWert(pNeu) = 2
                    XML_ZeitTakt1(pNeu) = XML_ZeitTakt1Save(pSav) + 6


                ' Any other note value yields exactly one row.
                Case Else

                    If pNeu < pNeuMax Then
                        pNeu += 1
                    End If
                    XML_ZeileÜbernehmen(pSav, pNeu)
            End Select
            ' The sign split works on row pNeu as left by the first Select, which for a split note
            ' is its second row: that row gets the first part and one more row the rest, so 24 at
            ' time t gives 16, then 8 at t + 16.
            Select Case XML_ZeichenWertSave(pSav)
                Case 24
                    XML_ZeichenWert(pNeu) = 16

                    If pNeu < pNeuMax Then
                        pNeu += 1
                    End If
                    XML_ZeileÜbernehmen(pSav, pNeu)

                    XML_WiederholzeichenSchluss(pNeu) = 0
                    XML_ZeichenWert(pNeu) = 8
                    XML_ZeitTakt1(pNeu) = XML_ZeitTakt1Save(pSav) + 16
                Case 12
                    XML_ZeichenWert(pNeu) = 8

                    If pNeu < pNeuMax Then
                        pNeu += 1
                    End If
                    XML_ZeileÜbernehmen(pSav, pNeu)

                    XML_WiederholzeichenSchluss(pNeu) = 0
                    XML_ZeichenWert(pNeu) = 4
                    XML_ZeitTakt1(pNeu) = XML_ZeitTakt1Save(pSav) + 8
                Case 6
                    XML_ZeichenWert(pNeu) = 4

                    If pNeu < pNeuMax Then
                        pNeu += 1
                    End If
                    XML_ZeileÜbernehmen(pSav, pNeu)

                    XML_WiederholzeichenSchluss(pNeu) = 0
                    XML_ZeichenWert(pNeu) = 2
                    XML_ZeitTakt1(pNeu) = XML_ZeitTakt1Save(pSav) + 4
                Case Else

            End Select


        Next pSav

        ' With no saved rows pNeu stays 0 and the piece ends with no rows.
        XML_StückBildMax = pNeu
    End Sub

    Public Sub XML_WiederholungenEntfernen()
        Dim Zaehler, Zaehler2 As Integer
        Dim GefundenWiederholung As Boolean
        WiederholSchlussKontrolle()

        ' When Abbruch is True after WiederholSchlussKontrolle, nothing is marked, redrawn or
        ' reported.
        If Abbruch = True Then Exit Sub

        GefundenWiederholung = False

        For Zaehler = 1 To pNotenBildMax
            ' Column 1 at 0 is how this loop marks an entry for removal, and marked entries are
            ' skipped.
            If NotenBild(Sort(Zaehler), 1) > 0 Then
                Select Case NotenBild(Sort(Zaehler), 4)
                    Case 104, 105
                        NotenBild(Sort(Zaehler), 1) = 0 'Wiederholanfang geloescht
                        GefundenWiederholung = True

                    Case 121
                        ' Clears column 1 from the 121 entry through the first 122 at or after it,
                        ' or to the last entry if none follows; cleared entries then fail the test
                        ' above, so a 104 or 105 inside the range does not set
                        ' GefundenWiederholung, and a range alone never sets it.
                        For Zaehler2 = Zaehler To pNotenBildMax
                            NotenBild(Sort(Zaehler2), 1) = 0 'bis Wiederholende Stück loeschen
                            If (NotenBild(Sort(Zaehler2), 4) = 122) Then Exit For

                        Next Zaehler2
                End Select
            End If
        Next Zaehler

        ' Called once after the loop, which itself only marks.
        NotenbildGelöschtesEntfernen()

        If XML_AutomatBetrieb = False Then
            If frmZither.VScrollBar1.Value <> 1 Then
                frmZither.VScrollBar1.Value = 1
            Else
                ObersteZeile = 1
                NotenblattZeichnen(ObersteZeile)
            End If
            If GefundenWiederholung = True Then
                If StatusSpeichernUnter = "XML-Datei" Then
                    StatusSpeichernUnter = "XML-Datei+WH entfernt"
                Else
                    StatusSpeichernUnter = "WH entfernt"
                End If
                NotenBlattErstellenNötig = True
                DatenGeändert = True
                NotenBlattBearbeitenAktiv = True
                StatusStückBearbeiten = True
                MsgBox(frmZitherSprache.UebersetzenSatz("Wiederhol-Zeichen und 1.Schluss entfernt"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("XML-Meldung"))
            End If
        Else
            ' In automatic mode the line is appended whether or not anything was found.
            XML_AutomatFehler = XML_AutomatFehler & vbNewLine & frmZitherSprache.UebersetzenSatz("Wiederhol-Zeichen und 1.Schluss entfernt")
        End If

    End Sub
    Public Sub XML_AutomatVerabeitung()
        ' Starts a fresh log; the called routines append their lines and it is shown once at the
        ' end.
        XML_AutomatFehler = "Info XML Automat-Verarbeitung" & vbNewLine

        ' Processing continues even if this call returned early because of Abbruch.
        XML_WiederholungenEntfernen()
        ' Komprimieren is tried with KompMinimumTakte 4, then 3, then 2, stopping at the first try
        ' after which XML_KomprimierenOk is True; if all three leave it False, the routine goes on
        ' anyway.
        XML_KomprimierenOk = False
        KompMinimumTakte = 4
        Komprimieren()
        If XML_KomprimierenOk = False Then
            XML_KomprimierenOk = False
            KompMinimumTakte = 3
            Komprimieren()
        End If
        If XML_KomprimierenOk = False Then
            XML_KomprimierenOk = False
            KompMinimumTakte = 2
            Komprimieren()
        End If

        ' The grid pass runs only if it has not already run, since XML_NotenRastern clears this
        ' flag.
        If XML_NichtGerastert = True Then
            XML_NotenRastern()

        End If
        NotenBlattBearbeitenAktiv = True
        StatusStückBearbeiten = True
        If StatusSpeichernUnter = "XML-Datei" Then
            StatusSpeichernUnter = "XML-Datei+XML_Auto"
        Else
            StatusSpeichernUnter = "XML_Auto"
        End If

        NotenBlattErstellenNötig = True

        If frmZither.VScrollBar1.Value <> 1 Then
            frmZither.VScrollBar1.Value = 1
        Else
            ObersteZeile = 1
            NotenblattZeichnen(ObersteZeile)
        End If


        ' The collected log is shown even when every step reported success.
        MsgBox(XML_AutomatFehler, MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("XML-Meldung"))
    End Sub

    Public Sub XML_StückKompletTest(quelle As String)
        ' With 5 entries or fewer nothing is tested and XML_NotenBlattVoll keeps its earlier
        ' value.
        If pNotenBildMax > 5 Then
            Dim Zaehler As Integer
            Dim TaktstrichAnzahl As Integer = 0

            ' Walks the last four sorted entries backwards; a code other than 103 resets the count
            ' only while it is below 3, so three consecutive 103 codes among them mark the sheet
            ' full. From the end, 103, 103, 103, 2 counts 3 and is full; 103, 2, 103, 103 counts
            ' 1, 0, 1, 2 and is not.
            For Zaehler = pNotenBildMax To pNotenBildMax - 3 Step -1
                If NotenBild(Sort(Zaehler), 4) = 103 Then
                    TaktstrichAnzahl += 1
                Else
                    If TaktstrichAnzahl < 3 Then TaktstrichAnzahl = 0
                End If
            Next Zaehler

            If TaktstrichAnzahl < 3 Then
                XML_NotenBlattVoll = False
            Else
                XML_NotenBlattVoll = True
            End If

            ' Only the sources "DateiLesen" and "XML" get a message, the XML one with an extra
            ' hint; any other source only sets the flag.
            If XML_NotenBlattVoll And quelle = "DateiLesen" Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Das Notenblatt ist voll !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Der Rest vom Stück fehlt"), MsgBoxStyle.Critical, frmZitherSprache.UebersetzenWort("XML-Meldung"))
            End If
            If XML_NotenBlattVoll And quelle = "XML" Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Das Notenblatt ist voll !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Der Rest vom Stück fehlt") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> mit 'XML Takte freistellen' gewünschte Teile heraus nehmen"), MsgBoxStyle.Critical, frmZitherSprache.UebersetzenWort("XML-Meldung"))
            End If
        End If
    End Sub

End Module
