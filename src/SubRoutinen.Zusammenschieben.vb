' Recomputes the horizontal spacing of the sorted note elements so a sheet can be pushed together
' or spread apart by ZusammenFaktor, then lays them out again into lines. MasstabFüllen first
' records, for each element in Sort order, a running default distance in column 1 of
' NotenBildMasstab, together with line-change, key and time data; the last element's value becomes
' the reference width. Zusammenschieben then repeats a pass over all elements using one of 14
' spacing pairs, rewriting column 1 until the total width meets ZusammenFaktor times that
' reference. PositionenKorrigieren finally turns these distances into line numbers and x positions
' in NotenBild, wrapping at the right margin and allowing at most nine lines.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module SubRoutinen

    ''' <summary>
    ''' Each pass keeps a running x value in yPosition, which steps by xTakt whenever ZeitTaktArray
    ''' grows. The Select Case places each element relative to that value according to its type in
    ''' column 4 of NotenBild. Elements whose ZeitTaktArray value does not grow share the step of
    ''' the element before them, so the backward and forward Zeile scans stop as soon as that value
    ''' changes.
    ''' </summary>
    Public Sub Zusammenschieben()
        Dim zTaktAktuell As Integer
        Dim vZeitTaktVorher As Integer
        Dim AkkordAktiv As Boolean
        Dim bPunktGesetzt As Boolean
        Dim letztePause As Integer
        Dim lfd, ZeitmassTakt, Position As Integer
        Dim xTakt, yKorrektur As Integer
        Dim Zeile, xMax As Integer
        Dim yPosition, xStandard, KorrekturBild, PausePosition As Integer
        Dim TriolenGesetzt As Boolean
        Dim FaktorErhöht As Boolean
        Dim TrillerGesetzt, TrillerPunktierGesetzt As Boolean
        Dim PunktierterTrillerGesetzt, Wiederholung As Boolean
        ' Rows 1 to 14 pair a step per time value (column 1) with an offset used for the first
        ' element and for dotted and ornament elements (column 2). Both shrink from row 1 to row
        ' 14, so a higher row index gives a narrower layout. Index 0 is never used.
        Dim TaktUrsprung(15, 2) As Object

        TaktUrsprung(1, 1) = 60 : TaktUrsprung(1, 2) = 35
        TaktUrsprung(2, 1) = 60 : TaktUrsprung(2, 2) = 30
        TaktUrsprung(3, 1) = 60 : TaktUrsprung(3, 2) = 25
        TaktUrsprung(4, 1) = 50 : TaktUrsprung(4, 2) = 30
        TaktUrsprung(5, 1) = 50 : TaktUrsprung(5, 2) = 25
        TaktUrsprung(6, 1) = 40 : TaktUrsprung(6, 2) = 30
        TaktUrsprung(7, 1) = 40 : TaktUrsprung(7, 2) = 25
        TaktUrsprung(8, 1) = 40 : TaktUrsprung(8, 2) = 20
        TaktUrsprung(9, 1) = 30 : TaktUrsprung(9, 2) = 25
        TaktUrsprung(10, 1) = 30 : TaktUrsprung(10, 2) = 20
        TaktUrsprung(11, 1) = 30 : TaktUrsprung(11, 2) = 15
        TaktUrsprung(12, 1) = 20 : TaktUrsprung(12, 2) = 20
        TaktUrsprung(13, 1) = 20 : TaktUrsprung(13, 2) = 15
        TaktUrsprung(14, 1) = 20 : TaktUrsprung(14, 2) = 10

        Wiederholung = False

        ' Runs once, before MasstabFüllen and before all passes; the loop itself only reads
        ' ZeitTaktArray, ZeitTaktArrayAkkorde and NotenBildTriolen and never writes them.
        ZitherStimme = 1
        ZeitTaktBerechnen() 'Zeit in Takt umrechnen
        ZeitTaktMehrfachAkkorde(1) 'Beginn der Akkorde aufzeichnen
        ZitherBlatt.SchlussMarkieren()
        ZitherBlatt.TrioleMarkieren()

        ' At or below 1 the search starts with the widest row and narrows; above 1 it starts with
        ' the narrowest row and widens.
        If ZusammenFaktor <= 1 Then
            zTaktAktuell = 1
        Else
            zTaktAktuell = 14
        End If
        ' Upper bound for a spread-out width: nine line widths, matching the nine-line limit in
        ' PositionenKorrigieren, less 100.
        xMax = 9 * (NotenEndeX - NotenAnfangX) - 100
        MasstabFüllen()
        ' Reference width: the running default distance of the last element in Sort order, as left
        ' by MasstabFüllen.
        xStandard = NotenBildMasstab(Sort(pNotenBildMax), 1)
        Do   'Noten zusammenschieben

            ' Any first element with a ZeitTaktArray value above -10 takes the new-step branch,
            ' which resets the start position for this pass.
            vZeitTaktVorher = -10     'Initialisierung des Taktvergleiches
            lfd = 1
            ' The table holds Objects; with Option Strict Off they convert to Integer here.
            xTakt = TaktUrsprung(zTaktAktuell, 1)        'Startwert vor der Änderung
            yKorrektur = TaktUrsprung(zTaktAktuell, 2)   'Startwert vor der Änderung

            TriolenGesetzt = False
            ' The gap added for chord members is 20 for rows 1 to 8, where xTakt is 40 or more,
            ' and 10 for rows 9 to 14.
            letztePause = 10
            If xTakt > 30 Then letztePause = 20

            For lfd = 1 To pNotenBildMax

                ZeitmassTakt = ZeitTaktArray(Sort(lfd))

                Position = yPosition
                If ZeitmassTakt > vZeitTaktVorher Then       'neuer Takt
                    vZeitTaktVorher = ZeitmassTakt
                    ' Lets the first dotted or ornament element of the new step shift the running
                    ' position again.
                    PunktierterTrillerGesetzt = False
                    If lfd = 1 Then       'erster Takt, erstes Tonelement
                        ' The first element starts at Floor((35 + 10) / 10) * 10 = 40 in row 1 and
                        ' at Floor(20 / 10) * 10 = 20 in row 14.
                        Position = Math.Floor((yKorrektur + 10) / 10) * 10   'Runden
                    Else        'beginnt die Zeile mit einem neuen Takt
                        ' Each later step adds xTakt, so consecutive time steps are 60 apart in
                        ' row 1 and 20 apart in row 14, plus any extra the cases below add.
                        Position = Position + xTakt
                    End If
                End If

                yPosition = Position
                ' AkkordAktiv stays set until an element with a ZeitTaktArrayAkkorde value of 100
                ' or more has been handled at the end of the iteration.
                If ZeitTaktArrayAkkorde(Sort(lfd)) <> 0 Then AkkordAktiv = True        'nach dem Akkordstart
                Select Case NotenBild(Sort(lfd), 4)         'Zusammenschieben abhängig vom Notentyp
                    Case -2, -1, 1
                        ' A dot from a preceding dotted element moves the next note by 10 only in
                        ' row 14, the only row whose offset is below 15.
                        If bPunktGesetzt And yKorrektur < 15 Then
                            yPosition = yPosition + 10
                            bPunktGesetzt = False
                        End If
                        NotenBildMasstab(Sort(lfd), 1) = yPosition - 10
                    Case 2 To 32
                        bPunktGesetzt = False
                        ' PausePosition keeps the column 2 value of the last element of type 2 to
                        ' 32; the 106/107 check below compares against it.
                        PausePosition = NotenBild(Sort(lfd), 2)
                        NotenBildMasstab(Sort(lfd), 1) = yPosition
                        If NotenBildTriolen(Sort(lfd), 1) = 1 Then TriolenGesetzt = True        'Triolenbalken

                        '+++++++++++++ Verschiebung 1. Note nach Pause +++++++++++++++
                        For Zeile = lfd To 1 Step -1          'nach vorne gehen
                            ' This walks back through the same time step. If any earlier element
                            ' of type 2 to 32 has a different column 2, this element moves 10
                            ' further. The element itself has an equal column 2 and never triggers
                            ' the move. Each such element in one step therefore adds another 10 to
                            ' the running position.
                            If ZeitTaktArray(Sort(Zeile)) <> ZeitTaktArray(Sort(lfd)) Then Exit For
                            If NotenBild(Sort(Zeile), 4) > 1 And NotenBild(Sort(Zeile), 4) < 33 Then
                                If NotenBild(Sort(lfd), 2) <> NotenBild(Sort(Zeile), 2) Then
                                    yPosition = yPosition + 10
                                    NotenBildMasstab(Sort(lfd), 1) = yPosition
                                    Exit For
                                End If
                            End If
                        Next Zeile

                    Case 65 To 72, 75 To 82, 106, 107       'Noten immer nach dem vorherigen Takt ausrichten
                        ' Inside a chord, the element that ends it (negative ZeitTaktArrayAkkorde)
                        ' stays at the running position. Other members of types 65 to 82 each add
                        ' letztePause, while 106 and 107 do not advance it.
                        If AkkordAktiv Then
                            If ZeitTaktArrayAkkorde(Sort(lfd)) < 0 Then       'bei Akkordende
                                NotenBildMasstab(Sort(lfd), 1) = yPosition
                            Else
                                If NotenBild(Sort(lfd), 4) <> 106 And NotenBild(Sort(lfd), 4) <> 107 Then       'keine Mordente nach Noten zusammenschieben
                                    yPosition = yPosition + letztePause
                                End If
                                NotenBildMasstab(Sort(lfd), 1) = yPosition
                            End If
                        Else

                            ' Outside a chord, 106 and 107 are measured against KorrekturBild, the
                            ' column 2 value of the last 65 to 82 element placed in the Else
                            ' branch below; the variable persists across elements and passes.
                            If NotenBild(Sort(lfd), 4) = 106 Or NotenBild(Sort(lfd), 4) = 107 Then
                                NotenBildMasstab(Sort(lfd), 1) = yPosition
                                If NotenBild(Sort(lfd), 2) - KorrekturBild > 13 Then
                                    For Zeile = lfd To pNotenBildMax
                                        If NotenBild(Sort(Zeile), 4) >= 2 And NotenBild(Sort(Zeile), 4) <= 32 Then
                                            ' Only the first following element of type 2 to 32 is
                                            ' checked. The running position moves 20 only when
                                            ' that element lies more than 13 beyond this one and
                                            ' this one lies more than 13 beyond PausePosition.
                                            If NotenBild(Sort(Zeile), 2) - NotenBild(Sort(lfd), 2) > 13 And NotenBild(Sort(lfd), 2) - PausePosition > 13 Then        'bei Mordent mit nachfolgender Pause ...
                                                yPosition = yPosition + 20      '... Mordent etwas vergrößern
                                                NotenBildMasstab(Sort(lfd), 1) = yPosition
                                            End If
                                            Exit For
                                        End If
                                    Next Zeile
                                End If
                            Else
                                NotenBildMasstab(Sort(lfd), 1) = yPosition
                                KorrekturBild = NotenBild(Sort(lfd), 2)
                            End If
                        End If

                    Case 51           '2/3 Triller
                        TrillerGesetzt = False
                        For Zeile = lfd To 1 Step -1      'nach vorne gehen
                            ' Searches backward for a 101 element, stopping at an element marked 1
                            ' in NotenBildTriolen or of type 103; the first 101 found is placed at
                            ' the current running position.
                            If NotenBildTriolen(Sort(Zeile), 1) = 1 Or NotenBild(Sort(Zeile), 4) = 103 Then Exit For
                            If NotenBild(Sort(Zeile), 4) = 101 Then      'erste Note gefunden
                                NotenBildMasstab(Sort(Zeile), 1) = yPosition
                                TrillerGesetzt = True
                                Exit For
                            End If
                        Next Zeile

                        If Not TrillerGesetzt Then
                            ' If nothing was found backward, the same search runs forward. Here
                            ' the 101 test comes before the stop test, so a 101 element that
                            ' itself carries value 3 in NotenBildTriolen is still moved.
                            For Zeile = lfd To pNotenBildMax          'vor dem Takt suchen
                                If NotenBild(Sort(Zeile), 4) = 101 Then
                                    NotenBildMasstab(Sort(Zeile), 1) = yPosition
                                    Exit For
                                End If
                                If NotenBildTriolen(Sort(Zeile), 1) = 3 Or NotenBild(Sort(Zeile), 4) = 103 Then Exit For
                            Next Zeile
                        End If
                        NotenBildMasstab(Sort(lfd), 1) = yPosition

                    Case 56        'punktierte Halbe
                        ' Example with row 1 and a running position of 200: 200 - 35 + 5 = 170.
                        NotenBildMasstab(Sort(lfd), 1) = yPosition - yKorrektur + 5

                    Case 103        'oberer Punkt
                        ' Only the first dotted or ornament element of a time step moves the
                        ' running position, by 2 * yKorrektur - xTakt. That is 10 in row 1 (70 -
                        ' 60) and 0 in row 14 (20 - 20); later ones in the same step reuse the
                        ' result. In row 1 with Position 100, this element lands at 110 - 35 + 2 =
                        ' 77.
                        If Not PunktierterTrillerGesetzt Then
                            yPosition = Position + 2 * yKorrektur - xTakt
                            PunktierterTrillerGesetzt = True
                        End If
                        NotenBildMasstab(Sort(lfd), 1) = yPosition - yKorrektur + 2        'unterer Punkt
                        ' Makes the next element of type -2, -1 or 1 move by 10 in row 14.
                        bPunktGesetzt = True

                    Case 101, 102       's, m
                        TrillerPunktierGesetzt = False
                        ' Looks backward and then forward within the same time step for any
                        ' element of type 103 to 105. The forward search starts at this element,
                        ' whose type is 101 or 102, so the element itself cannot match.
                        For Zeile = lfd To 1 Step -1          'nach vorne gehen
                            If ZeitTaktArray(Sort(Zeile)) <> ZeitTaktArray(Sort(lfd)) Then Exit For
                            If NotenBild(Sort(Zeile), 4) >= 103 And NotenBild(Sort(Zeile), 4) <= 105 Then
                                TrillerPunktierGesetzt = True
                                Exit For
                            End If       'Triller gefunden
                        Next Zeile

                        For Zeile = lfd To pNotenBildMax          'nach dem Triller suchen
                            If ZeitTaktArray(Sort(Zeile)) <> ZeitTaktArray(Sort(lfd)) Then Exit For
                            If NotenBild(Sort(Zeile), 4) >= 103 And NotenBild(Sort(Zeile), 4) <= 105 Then
                                TrillerPunktierGesetzt = True
                                Exit For
                            End If       'Triller gefunden
                        Next Zeile

                        If NotenBild(Sort(lfd), 4) = 101 Then 's
                            ' While a triplet range is open, a 101 element gets no new position
                            ' here and keeps whatever column 1 already holds, for example a value
                            ' set by a 51 element.
                            If Not TriolenGesetzt Then        's
                                If TrillerPunktierGesetzt Then 't 's
                                    If Not PunktierterTrillerGesetzt Then
                                        yPosition = Position + 2 * yKorrektur - xTakt
                                        PunktierterTrillerGesetzt = True
                                    End If

                                    NotenBildMasstab(Sort(lfd), 1) = yPosition - yKorrektur + 2        'unterer Punkt
                                Else
                                    ' Without a dotted partner in its step, the element sits half
                                    ' a step back: 30 before the running position in row 1, 10
                                    ' before it in row 14.
                                    NotenBildMasstab(Sort(lfd), 1) = yPosition - xTakt / 2
                                End If
                            End If
                        End If
                        If NotenBild(Sort(lfd), 4) = 102 Then 'm
                            If TrillerPunktierGesetzt Then 't 'm
                                If Not PunktierterTrillerGesetzt Then
                                    yPosition = Position + 2 * yKorrektur - xTakt
                                    PunktierterTrillerGesetzt = True
                                End If
                                NotenBildMasstab(Sort(lfd), 1) = yPosition - yKorrektur + 2        'unterer Punkt
                            Else
                                NotenBildMasstab(Sort(lfd), 1) = yPosition - xTakt / 2
                            End If
                        End If

                    ' Uses the same once-per-step shift and final offset as a 103 element.
                    Case 121, 122           'Triller d und dp
                        If Not PunktierterTrillerGesetzt Then
                            yPosition = Position + 2 * yKorrektur - xTakt
                            PunktierterTrillerGesetzt = True
                        End If
                        NotenBildMasstab(Sort(lfd), 1) = yPosition - yKorrektur + 2        'unterer Punkt

                    ' Differs from 103 only in the final offset: +4 here, -2 for 105.
                    Case 104        'kleine vorgehaltene nach einer Taktverschiebung
                        If Not PunktierterTrillerGesetzt Then
                            yPosition = Position + 2 * yKorrektur - xTakt
                            PunktierterTrillerGesetzt = True
                        End If
                        NotenBildMasstab(Sort(lfd), 1) = yPosition - yKorrektur + 4

                    Case 105        'kleine Nachschlagnote nach einer Taktverschiebung
                        If Not PunktierterTrillerGesetzt Then
                            yPosition = Position + 2 * yKorrektur - xTakt
                            PunktierterTrillerGesetzt = True
                        End If
                        NotenBildMasstab(Sort(lfd), 1) = yPosition - yKorrektur - 2

                    Case 111 To 118, 56      'unvollständige Oktave und punktierte Halbe
                        NotenBildMasstab(Sort(lfd), 1) = yPosition - 10

                    Case 120 'Versetzungszeichen
                        ' An element of type 2 to 32 earlier in the same step places the sign 5
                        ' after the running position. One later in the step places it 5 before,
                        ' and this second result wins when both exist.
                        For Zeile = lfd To 1 Step -1      'nach vorne gehen
                            If ZeitTaktArray(Sort(Zeile)) <> ZeitTaktArray(Sort(lfd)) Then Exit For
                            If NotenBild(Sort(Zeile), 4) > 1 And NotenBild(Sort(Zeile), 4) < 33 Then
                                NotenBildMasstab(Sort(lfd), 1) = yPosition + 5
                                Exit For
                            End If
                        Next Zeile

                        For Zeile = lfd To pNotenBildMax
                            If ZeitTaktArray(Sort(Zeile)) <> ZeitTaktArray(Sort(lfd)) Then Exit For
                            If NotenBild(Sort(Zeile), 4) > 1 And NotenBild(Sort(Zeile), 4) < 33 Then
                                NotenBildMasstab(Sort(lfd), 1) = yPosition - 5
                                Exit For
                            End If
                        Next Zeile

                    Case 109    'Klangzeichen
                        ' In rows 12 to 14 (xTakt 20), or inside a chord, the sign takes its own
                        ' 10 of space. Otherwise it is drawn 12 further on without advancing the
                        ' running position.
                        If xTakt < 30 Or AkkordAktiv Then
                            yPosition = yPosition + 10
                            NotenBildMasstab(Sort(lfd), 1) = yPosition
                        Else
                            NotenBildMasstab(Sort(lfd), 1) = yPosition + 12
                        End If

                    Case Else
                        NotenBildMasstab(Sort(lfd), 1) = yPosition
                End Select

                ' Value 3 in NotenBildTriolen closes the range opened by value 1, after this
                ' element has been placed.
                If NotenBildTriolen(Sort(lfd), 1) = 3 Then TriolenGesetzt = False
                If ZeitTaktArrayAkkorde(Sort(lfd)) >= 100 Then AkkordAktiv = False        'nach dem Ende einer Zeile
            Next lfd

            If ZusammenFaktor <= 1 Then
                ' Compressing: a result that is too wide moves to the next narrower row and
                ' repeats the pass, and row 14 is the last try. Example: a result of 900 against a
                ' reference of 1200 reports 75 %.
                If yPosition > xStandard * ZusammenFaktor Then      'Zeile platzt aus dem Notenblatt
                    If zTaktAktuell < 14 Then           'neuer Versuch
                        zTaktAktuell = zTaktAktuell + 1
                    Else       'auch bei größtem Takt paßt die Note nicht auf Breite des Notenblattes
                        MsgBox(frmZitherSprache.UebersetzenWort("Auf ") & ZusammenFaktor * 100 & frmZitherSprache.UebersetzenSatz("% zusammenschieben nicht möglich !") & vbCrLf & frmZitherSprache.UebersetzenSatz(" --> es wird das maximale Zusammenschieben auf ") & Math.Round(yPosition / xStandard * 100) & frmZitherSprache.UebersetzenSatz("% gemacht !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
                        Exit Do
                    End If
                Else
                    Exit Do
                End If
            Else
                ' Expanding: starting from row 14, each pass that is still narrower than the
                ' target steps one row wider. The first pass that reaches the target steps back
                ' one row, sets FaktorErhöht and runs one more pass, which then ends the loop.
                ' Reaching row 1 while still below the target also ends it.
                If xStandard * ZusammenFaktor < xMax Then
                    If Not FaktorErhöht Then     'wenn vorher nicht bei Faktorvergrößerung zu breit geworden
                        If yPosition >= xStandard * ZusammenFaktor Then     'Zeile paßt in Notenblatt
                            If zTaktAktuell < 14 Then zTaktAktuell = zTaktAktuell + 1
                            FaktorErhöht = True
                        Else     'um ein Faktorstufen zurückschalten
                            If zTaktAktuell > 1 Then
                                zTaktAktuell = zTaktAktuell - 1
                            Else
                                Exit Do
                            End If
                        End If
                    Else
                        Exit Do
                    End If
                Else
                    ' A target of xMax or more leaves here, skipping PositionenKorrigieren, the
                    ' state flags and the redraw below.
                    MsgBox(frmZitherSprache.UebersetzenWort("Auf ") & ZusammenFaktor * 100 & frmZitherSprache.UebersetzenSatz("% auseinanderschieben nicht möglich !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
                    Exit Sub
                End If
            End If
        Loop
        ' Turns the column 1 distances into lines and x positions; it also sets
        ' FehlerZusammenschieben, which is reported at the end.
        PositionenKorrigieren()

        VorzeichenNeueZeile()
        NotenBlattBearbeitenAktiv = True
        StatusSpeichernUnter = "BearbeitenZS" : NotenBlattErstellenNötig = True : DatenGeändert = True
        ' In this single-line If, the Else part covers both statements after it, so
        ' NotenblattZeichnen runs here only when the scroll bar is already at 1.
        If frmZither.VScrollBar1.Value <> 1 Then frmZither.VScrollBar1.Value = 1 Else ObersteZeile = 1 : NotenblattZeichnen(ObersteZeile)

        If FehlerZusammenschieben Then MsgBox(frmZitherSprache.UebersetzenSatz("Zuviele Zeilen"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))

    End Sub

    ''' <summary>
    ''' Walks the elements in Sort order, keeping LetztePosition as the x position on the current
    ''' line and TaktAktuell as the line number, from 1 to 9. Each element advances LetztePosition
    ''' by its increase in column 1 of NotenBildMasstab. A marked key or time change, or passing
    ''' NotenEndeX - xRaster, starts a new line. Running out of lines sets FehlerZusammenschieben
    ''' and shortens the list.
    ''' </summary>
    Public Sub PositionenKorrigieren()

        Dim lfd As Short
        Dim Spalte As Short
        Dim LetztePosition, AbstandZusammenschieben, PositionKorrigiert, CursorX As Single
        Dim AbstandPause As Integer
        Dim TaktAktuell As Short

        TaktAktuell = 1
        FehlerZusammenschieben = False

        AbstandZusammenschieben = 10
        LetztePosition = NotenAnfangX + AbstandZusammenschieben
        For lfd = 1 To pNotenBildMax
            ' MasstabFüllen sets column 3 to 1 for every element.
            If NotenBildMasstab(Sort(lfd), 3) = 1 Then          'Position soll verschoben werden
                NotenBild(Sort(lfd), 1) = TaktAktuell
                LetztePosition = LetztePosition + NotenBildMasstab(Sort(lfd), 1) - NotenBildMasstab(Sort(lfd - 1), 1)
                If NotenBildMasstab(Sort(lfd), 4) = 1 Then
                    ' A new line is forced by a key or time change. Only the remainder below a
                    ' multiple of 10 is kept, so a distance of 347 restarts the line at
                    ' NotenAnfangX + 7 + xRaster.
                    AbstandPause = NotenBildMasstab(Sort(lfd), 1) - (Math.Floor(NotenBildMasstab(Sort(lfd), 1) / 10) * 10)   'Punkterest, alle Pause auf 10 Abstand
                    AbstandZusammenschieben = NotenBildMasstab(Sort(lfd), 1) - AbstandPause - xRaster
                    ' At most nine lines are allowed; the tenth sets the error flag and leaves the
                    ' loop with lfd on the element that did not fit.
                    If TaktAktuell < 9 Then
                        TaktAktuell = TaktAktuell + 1
                    Else
                        FehlerZusammenschieben = True
                        Exit For
                    End If
                    LetztePosition = NotenAnfangX + NotenBildMasstab(Sort(lfd), 1) - AbstandZusammenschieben
                Else
                    If LetztePosition > NotenEndeX - xRaster Then       'Taktübergang
                        AbstandPause = NotenBildMasstab(Sort(lfd), 1) - (Math.Floor(NotenBildMasstab(Sort(lfd), 1) / 10) * 10)   'Punkterest, alle Pause auf 10 Abstand
                        AbstandZusammenschieben = NotenBildMasstab(Sort(lfd), 1) - AbstandPause - xRaster      '10, da Noten und Pause genau bei LetztePosition starten
                        If TaktAktuell < 9 Then
                            TaktAktuell = TaktAktuell + 1
                        Else
                            FehlerZusammenschieben = True
                            Exit For
                        End If
                        PositionKorrigiert = NotenBildMasstab(Sort(lfd), 1) - NotenBildMasstab(Sort(lfd - 1), 1)        'Position von Noten - letzte Note um zwischen den Takten 40 Abstand zu haben
                        ' A wrap keeps any gap of more than 40 to the previous element beyond the
                        ' line start: a gap of 55 adds 15, while a gap of 30 adds nothing.
                        If PositionKorrigiert < 40 Then
                            LetztePosition = NotenAnfangX + NotenBildMasstab(Sort(lfd), 1) - AbstandZusammenschieben
                        Else
                            LetztePosition = NotenAnfangX + NotenBildMasstab(Sort(lfd), 1) - AbstandZusammenschieben + PositionKorrigiert - 40
                        End If
                    End If
                End If

                ' Each line takes the key and time signature of the last element placed on it,
                ' which MasstabFüllen copied into columns 5 and 6.
                Tonart(TaktAktuell) = NotenBildMasstab(Sort(lfd), 5)      'alle 4 Takte Tonart u. Taktart setzen
                Taktart(TaktAktuell) = NotenBildMasstab(Sort(lfd), 6)
                NotenBild(Sort(lfd), 1) = TaktAktuell

                If NotenBild(Sort(lfd), 5) <> 0 Then
                    CursorX = LetztePosition
                    ' Chord elements are snapped to the nearest multiple of xRaster, with halves
                    ' rounding up: with xRaster 10, 144 becomes 140 and 145 becomes 150. The
                    ' snapped value also becomes the base for the following elements.
                    LetztePosition = Math.Floor((LetztePosition + xRaster / 2) / xRaster) * xRaster     'an Begrenzungen raster ausrichten
                    If LetztePosition <> CursorX Then CursorX = CursorX
                End If
                NotenBild(Sort(lfd), 2) = LetztePosition
            End If
        Next lfd

        If FehlerZusammenschieben Then
            For Spalte = 0 To 2       'mehrere Zeilen erzeugen
                NotenBild(Sort(lfd), 1) = TaktAktuell
                NotenBild(Sort(lfd), 2) = LetztePosition + Spalte * 4        'Pause auf Achtel
                NotenBild(Sort(lfd), 3) = 0
                NotenBild(Sort(lfd), 4) = 103       'volle Pause
                NotenBild(Sort(lfd), 5) = 0
                NotenBild(Sort(lfd), 6) = 0
                NotenBild(Sort(lfd), 7) = 0
                NotenBild(Sort(lfd), 9) = 0
                If lfd < SpeicherVoll Then lfd = lfd + 1
            Next Spalte
        End If
        ' Without an overflow, the For loop leaves lfd at pNotenBildMax + 1, so the count is
        ' unchanged; after an overflow, the list ends right after the written elements.
        pNotenBildMax = lfd - 1
        pNotenBild = lfd

    End Sub

    ''' <summary>
    ''' Builds the default spacing in column 1 as a running sum over Sort order, starting at 0.
    ''' Within a line, each step is the difference of the column 2 x positions. The first element of
    ''' a new line, where column 1 of NotenBild changes, gets an averaged spacing instead. It also
    ''' copies the line's key and time signature into columns 5 and 6, marks changes in column 4 and
    ''' sets column 3 to 1 for every element, which PositionenKorrigieren relies on.
    ''' </summary>
    Public Sub MasstabFüllen()     'Abstand zwischen den Notenelementen bestimmen

        Dim lfd As Short
        Dim TaktVorher, TaktAbstand, Abstand As Short
        Dim ZeileVorher As Short
        Dim ZeileAktuell As Short
        Dim NotenProZeile As Short

        ' Clearing first leaves columns 2 and 4 at 0 unless they are set below, and leaves the
        ' first element's columns 4 to 6 at 0.
        System.Array.Clear(NotenBildMasstab, 0, NotenBildMasstab.Length) 'Initialisieren NotenbildMasstab

        ZeileVorher = NotenBild(Sort(1), 1)        'erster Ton
        NotenBildMasstab(Sort(1), 1) = 0
        NotenBildMasstab(Sort(1), 3) = 1
        NotenProZeile = 1
        For lfd = 2 To pNotenBildMax
            ZeileAktuell = NotenBild(Sort(lfd), 1)
            TaktVorher = NotenBild(Sort(lfd - 1), 2) - NotenAnfangX          'Abstand Takt vorher
            TaktAbstand = NotenBild(Sort(lfd), 2) - NotenAnfangX             'Abstand Takt aktuell
            Abstand = TaktAbstand - TaktVorher       'Teilungsfaktor des Notenbildes
            ' Counts elements with a non-zero column 5 and a column 9 of 1 since the last line
            ' change; the count feeds the averaged spacing below.
            If NotenBild(Sort(lfd), 5) <> 0 And NotenBild(Sort(lfd), 9) = 1 Then NotenProZeile = NotenProZeile + 1     'Anzahl der Noten pro Tonart
            NotenBildMasstab(Sort(lfd), 5) = Tonart(ZeileAktuell)       'alle 4 Takte Tonart u. Taktart setzen
            NotenBildMasstab(Sort(lfd), 6) = Taktart(ZeileAktuell)

            ' When NotenBild column 1 changes, the spacing becomes the line width divided by the
            ' count kept in NotenProZeile (starting at 1), clamped to 20..60. A width of 600 over
            ' 12 gives 50; over 5 it gives 60.
            If ZeileAktuell <> ZeileVorher Then       'Tonartänderung oder Takt an Zeilenanfang
                ' Column 4 = 1 marks the first element of a line whose key or time signature
                ' differs from the line before; PositionenKorrigieren forces a new line there.
                If Tonart(ZeileAktuell) <> Tonart(ZeileVorher) Then NotenBildMasstab(Sort(lfd), 4) = 1       'Zeitmaß ändern
                If Taktart(ZeileAktuell) <> Taktart(ZeileVorher) Then NotenBildMasstab(Sort(lfd), 4) = 1       'Zeitmaß ändern
                ZeileVorher = ZeileAktuell
                ' The x difference is replaced here because the two elements lie on different
                ' lines; the Double quotient is rounded when it is stored in the Short.
                Abstand = (NotenEndeX - NotenAnfangX) / NotenProZeile
                If Abstand < 20 Then Abstand = 20
                If Abstand > 60 Then Abstand = 60
                NotenProZeile = 1
            End If

            NotenBildMasstab(Sort(lfd), 1) = NotenBildMasstab(Sort(lfd - 1), 1) + Abstand
            NotenBildMasstab(Sort(lfd), 2) = 0      'Saite
            NotenBildMasstab(Sort(lfd), 3) = 1      'Ja, Neuausrichten

            If NotenBild(Sort(lfd), 5) = 0 Then     'kein Akkord
                Select Case NotenBild(Sort(lfd), 4)
                    Case 103        'halbe Pause
                        ' Non-chord elements of type 103 get 1 in column 2; all others keep 0.
                        NotenBildMasstab(Sort(lfd), 2) = 1
                End Select
            End If
        Next lfd

    End Sub

End Module
