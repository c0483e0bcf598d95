' Redraws the zither music sheet onto the notation panel in layered passes, each a loop over the
' sheet entries from pBlattDatenMin to pBlattDatenMax. Connecting lines and the part, repeat and
' end lines come first. Background fills then blank out line segments behind chord fields, notes,
' pauses and signs. Text, dynamics, pauses, ties, triplets and chord symbols follow, and note
' heads with bar numbers come last so they sit on top. Positions stay in millimetres until they
' are multiplied by PixelProMillimeter, and helpers such as ZeichenZeichnen and NoteZeichnen read
' shared values (xZeichen, yZeichen, ZeichenFarbe, xNote, yNote, NotenFarbe) that must be set just
' before each call.
Partial Module ZitherBlatt

    ''' <summary>
    ''' MitLöschen clears the panel to white first; without it the new drawing is painted over
    ''' whatever is already on the panel. On normal completion, every pen, brush, font and the
    ''' Graphics object created in this method is disposed.
    ''' </summary>
    Public Sub GrafikZeichnen(ByVal MitLöschen As Boolean)

        ' Receives the side marker from SchlussLinieSenkrecht; the value "l" moves the bend of a
        ' bent helper line to the left of its start point.
        Dim TextString As String = ""
        Dim TaktNoteIndex As Integer
        Dim i1, i2, i3, i4 As Integer
        Dim y1 As Integer
        Dim PausenZahl As Short
        ' Read after FalscherUmschaltAkkordMarkieren to choose the warning colour for a chord
        ' sign.
        Dim Seite2 As Boolean
        ' True when a part, repeat or end line joins two entries that sit almost straight above
        ' each other, so it is drawn as a bent line through a side point instead of a straight
        ' one.
        Dim Senkrecht As Boolean

        Dim xSt, xEn, xEn1, xStimme2 As Single
        Dim ySt, yEn, ySt1 As Single
        Dim xFeld, yFeld, FeldBreite, FeldHöhe As Single
        ' RundungQ is the millimetre-to-pixel factor, while R, X, Y and Z set the size and offset
        ' of the white ellipse erased behind each note head.
        Dim RundungQ, RundungR, RundungX, RundungY, RundungZ As Single
        Dim yTextLine As Single
        Dim LinienDeltaY As Single
        Dim NotenBreite As Single
        Dim WiederholFeldBreite As Single
        Dim ZeichenDatenGrösse As Single
        Dim AkkordTaktNummerY As Single
        Dim Abstand As Single
        ' Depth of the bend for vertical helper lines, in multiples of the string spacing. It
        ' keeps its last value between passes but is read only when Senkrecht is True.
        Dim ZeichenBogen As Single

        '----- Deklaration -------
        Dim Grafik As System.Drawing.Graphics
        Dim Pen As System.Drawing.Pen
        Dim backBrush As System.Drawing.SolidBrush
        Dim RoterBrush As System.Drawing.SolidBrush
        Dim backFont As System.Drawing.Font
        Dim FontBogen As System.Drawing.Font
        Dim FontWiederholZeichen As System.Drawing.Font
        Dim FontAkkordText As System.Drawing.Font
        Dim FontTriole As System.Drawing.Font
        Dim FontAkkord, FontAkkord1, FontAkkordKlein, FontAkkordVor, FontAkkordGross, FontAkkordX As System.Drawing.Font
        Dim TrioleFeldHöhe As Single
        Dim TrioleFigurGrösseX As Single
        Dim TrioleZeichenX As Single
        Dim TrioleZeichenY As Single
        Dim TrioleFeldY As Single
        Dim TrioleFeldX As Single
        Dim TriolenFeldLöschen As Boolean = False
        Dim BindeBogenLöschen As Boolean = False
        Dim BindeBogenFeldFarbe As System.Drawing.Color = Color.LightPink
        Dim AkkordFeldFarbe As System.Drawing.Color = Color.LightSkyBlue

        '-------------

        ' Figur Parameter setzen
        ',------------------------------------------------------------------------

        Grafik = frmZither.panNotenblatt.CreateGraphics()

        Pen = New System.Drawing.Pen(Color.Black, 1.0!)
        backBrush = New SolidBrush(Color.Black)
        RoterBrush = New SolidBrush(Color.DarkRed)
        ' Runs before the fonts below are built from SchriftGrösseBindebogen,
        ' SchriftGrösseWiederholZeichen and SchriftGrösseTriole.
        SchriftgrösseBerechnen()

        backFont = New Font("Arial", SchriftGrösseBindebogen)
        FontBogen = New Font("Arial", SchriftGrösseBindebogen, FontStyle.Bold)
        FontWiederholZeichen = New Font("Arial", SchriftGrösseWiederholZeichen, FontStyle.Bold)
        FontAkkordText = New Font("Arial", 11)
        FontTriole = New Font("Arial Narrow", SchriftGrösseTriole, FontStyle.Bold)
        ' Triplet geometry in millimetres. For example, if SchriftGrösseTriole *
        ' TrioleSchriftEinheit is 10, the field height is 9 and the width is 4. The "3" is then
        ' drawn 3.7 left of and 9.9 above the note point, and its white box starts 3.2 left of and
        ' 9.2 above it.
        TrioleFeldHöhe = CSng(SchriftGrösseTriole * TrioleSchriftEinheit * 0.9)
        TrioleFigurGrösseX = CSng(SchriftGrösseTriole * TrioleSchriftEinheit * 0.4)
        TrioleZeichenX = TrioleFigurGrösseX - 0.3
        TrioleZeichenY = TrioleFeldHöhe + 0.9
        TrioleFeldX = TrioleZeichenX - 0.5
        TrioleFeldY = TrioleZeichenY - 0.7


        ' Called before the Rundung values, which read PixelProMillimeter and
        ' ZNotenRadiusFreikreis.
        KonstantenZitherblattNoten()

        ' Erase-ellipse example with ZNotenRadiusFreikreis = 2: R = 3, X = 2, Y = 2.3 and Z = 1.8.
        ' The ellipse then starts 2.3 mm left of and 1.8 mm above the note centre and is 6 mm wide
        ' and 4 mm high.
        RundungQ = PixelProMillimeter
        RundungR = ZNotenRadiusFreikreis + 1
        RundungX = ZNotenRadiusFreikreis
        RundungY = RundungX + 0.3
        RundungZ = RundungX - 0.2

        '============= Parameter für Zeichnungs Prozedure   ===========================

        ' ZeichenDaten für Notenblatt berechnen wie Taktdaten, Repetitionszeichen etc

        y1 = 1
        ' Lines are drawn 0.2 mm below the note centres. Each pause glyph takes 2.5 mm of width,
        ' and repeat signs get a 3.5 mm wide erase box.
        LinienDeltaY = 0.2
        NotenBreite = 2.5
        ZeichenDatenGrösse = 25
        WiederholFeldBreite = 3.5
        ' Height of bar numbers above the note, tied to the chord font size. For example,
        ' SchriftGrösseAkkord = 9 gives 5 - 2 * 0.2 = 4.6 mm, and size 11 gives the full 5 mm.
        AkkordTaktNummerY = 5 - (11 - SchriftGrösseAkkord) * 0.2
        ZeichenBogen = 2.5

        ' Without clearing, the white fills further down still hide lines under notes, but earlier
        ' strokes outside those areas stay visible.
        If MitLöschen = True Then
            Grafik.Clear(Color.White)
        End If
        ' zeichenDaten im PrintBereich für Skalierung (GrafikSkalierungBerechnen), (Grafik Einheit 4.8 Punkte  )
        SubRoutinen.ZeichenDatenBerechnen(CShort(ZeichenDatenGrösse), 1)

        ' Vertical shift added to every note y below, so the whole sheet moves with the
        ' second-voice offset and against yOffset.
        yTextLine = GrafikNotenStart + yOffsetStimme2 - yOffset

        ' With "ja", extra fields and the voice label are drawn only when ZitherStimme is 2. Any
        ' other setting, including "zwei", takes the Else branch and sets picture and text fields
        ' once.
        If ZitherBeideStimmen = "ja" Then

            If ZitherStimme = 2 Then
                ' Leerfelder für Noten und Text zweite Stimme berechnen ===========================
                Call ZitherText.BildFeldSetzen()

                ' Unlike the sheet coordinates further down, this label position is converted to
                ' pixels right here, so the calls below use it unscaled.
                xFeld = (ZBLinkerRand + 6.0 + xOffset) * PixelProMillimeter
                yFeld = (GrafikObenMax + yTextLine - ZBNotenHöhe2 - 6.0) * PixelProMillimeter


                ' A dark red dashed separator is drawn 1 mm above the second-voice label and runs
                ' GrafikRechtsMax - 20 mm to the right. The pen keeps this dash pattern until the
                ' line loop resets it to solid.
                Pen.DashPattern = {10, 3}
                Pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
                Pen.Color = System.Drawing.Color.DarkRed

                Grafik.DrawLine(Pen, xFeld, yFeld - 1 * PixelProMillimeter, CSng(xFeld + (GrafikRechtsMax - 20.0) * PixelProMillimeter), yFeld - 1 * PixelProMillimeter)
                Grafik.DrawString(StimmeBezeichnung2, FontAkkordText, RoterBrush, xFeld, yFeld)



                ' TextFeldSetzen works on the voice held in TextStimme, so it is set to 1 and then
                ' 2 to lay out both voices' text fields. The saved value is then put back so the
                ' caller's choice survives.
                TextStimmeSave = TextStimme
                TextStimme = 1
                Call ZitherText.TextFeldSetzen()

                TextStimme = 2
                Call ZitherText.TextFeldSetzen()

                TextStimme = TextStimmeSave

            End If
        Else
            Call ZitherText.BildFeldSetzen()
            Call ZitherText.TextFeldSetzen()

        End If

        ' The reference line and the line and note colour tables are prepared here. The loops
        ' below read BlattDatenLinienFarbe and BlattDatenNotenFarbe.
        Call ReferenzLinieZeichnen()
        Call LinienUndNotenFarbe()

        Call ZitherPDF.LinienUndNotenFarbePDF()

        ' Linie zeichnen



        For TaktNoteIndex = pBlattDatenMin + 1 To pBlattDatenMax


            ' Each pass joins entry TaktNoteIndex - 1 to TaktNoteIndex, so the loop starts one
            ' above the minimum and draws nothing when there is only one entry. The style comes
            ' from the earlier entry's code. Codes -6, -5 and -1 draw in white, which hides the
            ' segment on a white sheet, and any code not listed leaves the pen as the previous
            ' pass set it.
            Select Case BlattDatenLinienWahl(TaktNoteIndex - 1)

                Case -6, -5, -1
                    Pen.Width = 1
                    Pen.Color = System.Drawing.Color.White
                Case 0, 5 'Hauptlinie
                    Pen.Width = 1
                    Pen.Color = BlattDatenLinienFarbe(TaktNoteIndex)
                Case 2 'kleine Linie weil ZeichenBedingung so gewählt werden kann
                    Pen.Width = 1
                    Pen.Color = BlattDatenLinienFarbe(TaktNoteIndex)

                Case 3, 6 ' Grosse Linie zwischen Saiten oder Bindebogen ist die doppelte Breite
                    Pen.Width = 2
                    Pen.Color = ZitherZeichenFarbe

                Case 4 'Schlusslinien
                    Pen.Width = 2
                    Pen.Color = BlattDatenLinienFarbe(TaktNoteIndex)

            End Select
            ' Reset on every pass because the second-voice lines and the helper-line cases below
            ' switch the pen to dashed patterns.
            Pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid


            ' Columns 5 and 6 of BlattDaten hold x and y in millimetres. Offsets and the per-entry
            ' vertical shift are added before scaling, and the end point ySt1 gets the same
            ' treatment.
            xSt = BlattDaten(TaktNoteIndex - 1, 5) + xOffset
            ySt = BlattDaten(TaktNoteIndex - 1, 6) + yTextLine + LinienDeltaY + BlattDatenVerschiebungY(TaktNoteIndex - 1)
            ' An optional bend point, stored without offsets. A y value above zero marks that it
            ' exists, and only then are the offsets added and two segments drawn.
            xEn = BlattDatenEckeX(TaktNoteIndex)
            yEn = BlattDatenEckeY(TaktNoteIndex)
            xEn1 = BlattDaten(TaktNoteIndex, 5) + xOffset
            ySt1 = BlattDaten(TaktNoteIndex, 6) + yTextLine + LinienDeltaY + BlattDatenVerschiebungY(TaktNoteIndex)

            If yEn > 0 Then
                xEn += xOffset
                yEn += yTextLine
                Grafik.DrawLine(Pen, xSt * RundungQ, ySt * RundungQ, xEn * RundungQ, yEn * RundungQ)
                Grafik.DrawLine(Pen, xEn * RundungQ, yEn * RundungQ, xEn1 * RundungQ, ySt1 * RundungQ)

            Else
                Grafik.DrawLine(Pen, xSt * RundungQ, ySt * RundungQ, xEn1 * RundungQ, ySt1 * RundungQ)

            End If

            ' In two-voice mode, a dashed horizontal connector runs from each second-voice note (x
            ' in column 8, present when above zero) to the main note at the same height.
            If ZitherBeideStimmen = "zwei" Then
                Pen.Width = 1
                Pen.Color = FarbeZweiteStimme
                Pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
                xStimme2 = BlattDaten(TaktNoteIndex - 1, 8)

                If xStimme2 > 0 Then

                    Grafik.DrawLine(Pen, (xStimme2 + xOffset) * RundungQ, ySt * RundungQ, xSt * RundungQ, ySt * RundungQ)
                End If
                ' letzte linie
                If TaktNoteIndex = pBlattDatenMax Then
                    ' The last entry is never the earlier end of a pair, so its second-voice
                    ' connector is drawn here at ySt1.
                    xStimme2 = BlattDaten(TaktNoteIndex, 8)
                    If xStimme2 > 0 Then
                        Grafik.DrawLine(Pen, (xStimme2 + xOffset) * RundungQ, ySt1 * RundungQ, xEn1 * RundungQ, ySt1 * RundungQ)

                    End If
                End If

                ' Up to four extra second-voice notes per entry. Slot i2 sits i2 note heights
                ' below the main note, and each slot with an x above zero gets a dashed line back
                ' to the main note.
                If BlattDatenZweitStimmNoten(TaktNoteIndex - 1, 1) > 0 Then
                    For i2 = 1 To 4
                        xStimme2 = BlattDatenZweitStimmNotenX(TaktNoteIndex - 1, i2)

                        If xStimme2 > 0 Then  '      = zwei stimmen
                            Grafik.DrawLine(Pen, (xStimme2 + xOffset) * RundungQ, (ySt + i2 * ZNotenHöhe) * RundungQ, xSt * RundungQ, ySt * RundungQ)
                        End If

                    Next
                End If
            End If


            ' The second switch uses the current entry's code to draw long helper lines between
            ' two entries named by a pointer table, where column 1 is the start entry and column 2
            ' the end entry. Codes -6, -5, 5 and any code not listed add nothing.
            Select Case BlattDatenLinienWahl(TaktNoteIndex)

                Case -6, -5

                Case 5 'Hauptlinie zwischen Saite und Bund etc.

                Case 6 ' TeilNummerLinie 
                    If ZitherTeilLinieAktiv > 0 Then

                        Pen.Width = 1
                        Pen.DashPattern = {7, 2}
                        Pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
                        Pen.Color = ZitherTeilLinienFarbe
                        ' These coordinates leave out xOffset, yTextLine and LinienDeltaY, which
                        ' are added only inside the drawing calls.
                        xSt = BlattDaten(CInt(BlattDatenTeileNummerPointer(TaktNoteIndex, 1)), 5)
                        ySt = BlattDaten(CInt(BlattDatenTeileNummerPointer(TaktNoteIndex, 1)), 6) + BlattDatenVerschiebungY(CInt(BlattDatenTeileNummerPointer(TaktNoteIndex, 1)))
                        xEn1 = BlattDaten(CInt(BlattDatenTeileNummerPointer(TaktNoteIndex, 2)), 5)
                        ySt1 = BlattDaten(CInt(BlattDatenTeileNummerPointer(TaktNoteIndex, 2)), 6) + BlattDatenVerschiebungY(CInt(BlattDatenTeileNummerPointer(TaktNoteIndex, 2)))
                        ' String spacing comes from the second range when the instrument has one,
                        ' otherwise from the first.
                        If Bereich2AnfangSaite(InstrumentNummer) > 0 Then Abstand = SaitenAbstand2 Else Abstand = SaitenAbstand1

                        Senkrecht = False

                        ' Example: with Abstand = 2, a y gap of 50 (at least 35) and an x gap of 2
                        ' (below 3) count as vertical, with bend 2.5. A y gap of 20 counts as
                        ' vertical only when the x gap is below 1, and then the bend is 1.5.
                        If Math.Abs(ySt1 - ySt) < 35 Then
                            If Math.Abs(xEn1 - xSt) < 1 Then
                                ZeichenBogen = 1.5
                                Senkrecht = True
                            End If
                        Else
                            If Math.Abs(xEn1 - xSt) < 1.5 * Abstand Then
                                ZeichenBogen = 2.5
                                Senkrecht = True
                            End If
                        End If


                        If Senkrecht Then
                            ' The bend point lies halfway down and ZeichenBogen * Abstand to the
                            ' right. For example, ySt = 10, ySt1 = 60, xSt = 20, Abstand = 2 and
                            ' bend 2.5 give (25, 35), or (15, 35) when SchlussLinieSenkrecht
                            ' returns "l".
                            yEn = ySt + (ySt1 - ySt) / 2
                            xEn = xSt + ZeichenBogen * Abstand
                            Call SchlussLinieSenkrecht(ySt, ySt1, 0, xSt, xEn, TextString)

                            If TextString = "l" Then xEn = xSt - ZeichenBogen * Abstand
                            Grafik.DrawLine(Pen, (xSt + xOffset) * RundungQ, (ySt + yTextLine + LinienDeltaY) * RundungQ, (xEn + xOffset) * RundungQ, (yEn + yTextLine + LinienDeltaY) * RundungQ)
                            Grafik.DrawLine(Pen, (xEn + xOffset) * RundungQ, (yEn + yTextLine + LinienDeltaY) * RundungQ, (xEn1 + xOffset) * RundungQ, (ySt1 + yTextLine + LinienDeltaY) * RundungQ)
                            ' PfeileBerechnen and PfeileZeichnen are called in pairs with the same
                            ' direction code. A black part number puts the arrows from the end
                            ' entry back toward the start, and any other colour points them from
                            ' start to end.
                            If PfeileEin = 1 Then
                                If BlattDatenTeileNummerFarbe(TaktNoteIndex) = System.Drawing.Color.Black Then
                                    Call PfeileBerechnen(xEn1 + xOffset, ySt1 + yTextLine + LinienDeltaY, xEn + xOffset, yEn + yTextLine + LinienDeltaY, "h", "z")
                                    Call PfeileZeichnen(Grafik, Pen, "h")
                                    Call PfeileBerechnen(xEn + xOffset, yEn + yTextLine + LinienDeltaY, xSt + xOffset, ySt + yTextLine + LinienDeltaY, "v", "z")
                                    Call PfeileZeichnen(Grafik, Pen, "v")
                                Else
                                    Call PfeileBerechnen(xSt + xOffset, ySt + yTextLine + LinienDeltaY, xEn + xOffset, yEn + yTextLine + LinienDeltaY, "h", "z")
                                    Call PfeileZeichnen(Grafik, Pen, "h")
                                    Call PfeileBerechnen(xEn + xOffset, yEn + yTextLine + LinienDeltaY, xEn1 + xOffset, ySt1 + yTextLine + LinienDeltaY, "v", "z")
                                    Call PfeileZeichnen(Grafik, Pen, "v")
                                End If
                            End If
                        Else
                            ' A line that is not vertical is a single straight segment with one
                            ' combined "vh" arrow, and its direction follows the same colour rule.
                            Grafik.DrawLine(Pen, (xSt + xOffset) * RundungQ, (ySt + yTextLine + LinienDeltaY) * RundungQ, (xEn1 + xOffset) * RundungQ, (ySt1 + yTextLine + LinienDeltaY) * RundungQ)
                            If PfeileEin = 1 Then
                                If BlattDatenTeileNummerFarbe(TaktNoteIndex) = System.Drawing.Color.Black Then
                                    Call PfeileBerechnen(xEn1 + xOffset, ySt1 + yTextLine + LinienDeltaY, xSt + xOffset, ySt + yTextLine + LinienDeltaY, "vh", "z")
                                    Call PfeileZeichnen(Grafik, Pen, "vh")
                                Else
                                    Call PfeileBerechnen(xSt + xOffset, ySt + yTextLine + LinienDeltaY, xEn1 + xOffset, ySt1 + yTextLine + LinienDeltaY, "vh", "z")
                                    Call PfeileZeichnen(Grafik, Pen, "vh")
                                End If
                            End If

                        End If

                    End If

                ' Uses the same geometry as the part line but a {10, 3} dash, and its arrows
                ' always run from the end entry back to the start.
                Case 3 'WiederholLinie
                    If ZitherWiederholLinieAktiv > 0 Then

                        ' Signatur der Doppelpunkte setzen ==============================
                        Pen.Width = 1
                        Pen.DashPattern = {10, 3}
                        Pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom

                        Pen.Color = ZitherWiederholLinienFarbe

                        xSt = BlattDaten(CInt(BlattDatenWiederholPointer(TaktNoteIndex, 1)), 5)
                        ySt = BlattDaten(CInt(BlattDatenWiederholPointer(TaktNoteIndex, 1)), 6) + BlattDatenVerschiebungY(CInt(BlattDatenWiederholPointer(TaktNoteIndex, 1)))
                        xEn1 = BlattDaten(CInt(BlattDatenWiederholPointer(TaktNoteIndex, 2)), 5)
                        ySt1 = BlattDaten(CInt(BlattDatenWiederholPointer(TaktNoteIndex, 2)), 6) + BlattDatenVerschiebungY(CInt(BlattDatenWiederholPointer(TaktNoteIndex, 2)))

                        If Bereich2AnfangSaite(InstrumentNummer) > 0 Then Abstand = SaitenAbstand2 Else Abstand = SaitenAbstand1

                        Senkrecht = False

                        If Math.Abs(ySt1 - ySt) < 35 Then
                            If Math.Abs(xEn1 - xSt) < 1 Then
                                ZeichenBogen = 1.5
                                Senkrecht = True
                            End If
                        Else
                            If Math.Abs(xEn1 - xSt) < 1.5 * Abstand Then
                                ZeichenBogen = 2.5
                                Senkrecht = True
                            End If
                        End If

                        If Senkrecht Then

                            yEn = ySt + (ySt1 - ySt) / 2
                            xEn = xSt + ZeichenBogen * Abstand
                            Call SchlussLinieSenkrecht(ySt, ySt1, 0, xSt, xEn, TextString)

                            If TextString = "l" Then xEn = xSt - ZeichenBogen * Abstand
                            Grafik.DrawLine(Pen, (xSt + xOffset) * RundungQ, (ySt + yTextLine + LinienDeltaY) * RundungQ, (xEn + xOffset) * RundungQ, (yEn + yTextLine + LinienDeltaY) * RundungQ)
                            Grafik.DrawLine(Pen, (xEn + xOffset) * RundungQ, (yEn + yTextLine + LinienDeltaY) * RundungQ, (xEn1 + xOffset) * RundungQ, (ySt1 + yTextLine + LinienDeltaY) * RundungQ)
                            If PfeileEin = 1 Then
                                Call PfeileBerechnen(xEn1 + xOffset, ySt1 + yTextLine + LinienDeltaY, xEn + xOffset, yEn + yTextLine + LinienDeltaY, "h", "z")
                                Call PfeileZeichnen(Grafik, Pen, "h")
                                Call PfeileBerechnen(xEn + xOffset, yEn + yTextLine + LinienDeltaY, xSt + xOffset, ySt + yTextLine + LinienDeltaY, "v", "z")

                                Call PfeileZeichnen(Grafik, Pen, "v")
                            End If
                        Else
                            Grafik.DrawLine(Pen, (xSt + xOffset) * RundungQ, (ySt + yTextLine + LinienDeltaY) * RundungQ, (xEn1 + xOffset) * RundungQ, (ySt1 + yTextLine + LinienDeltaY) * RundungQ)
                            If PfeileEin = 1 Then
                                Call PfeileBerechnen(xEn1 + xOffset, ySt1 + yTextLine + LinienDeltaY, xSt + xOffset, ySt + yTextLine + LinienDeltaY, "vh", "z")
                                Call PfeileZeichnen(Grafik, Pen, "vh")
                            End If

                        End If


                    End If
                ' End lines are 2 px wide and get no arrows. ZitherSchlussLinienArt 1 makes them a
                ' short {3, 1} dash, and every other value makes them solid.
                Case 4 ' SchlussLinie
                    Pen.Width = 2
                    If ZitherSchlussLinienArt = 1 Then
                        Pen.DashPattern = {3, 1}
                        Pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Custom
                    Else
                        Pen.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
                    End If

                    Pen.Color = ZitherZeichenFarbe

                    xSt = BlattDaten(CInt(BlattDatenSchlussPointer(TaktNoteIndex, 1)), 5)
                    ySt = BlattDaten(CInt(BlattDatenSchlussPointer(TaktNoteIndex, 1)), 6) + BlattDatenVerschiebungY(CInt(BlattDatenSchlussPointer(TaktNoteIndex, 1)))
                    xEn1 = BlattDaten(CInt(BlattDatenSchlussPointer(TaktNoteIndex, 2)), 5)
                    ySt1 = BlattDaten(CInt(BlattDatenSchlussPointer(TaktNoteIndex, 2)), 6) + BlattDatenVerschiebungY(CInt(BlattDatenSchlussPointer(TaktNoteIndex, 2)))

                    If Bereich2AnfangSaite(InstrumentNummer) > 0 Then Abstand = SaitenAbstand2 Else Abstand = SaitenAbstand1

                    Senkrecht = False

                    If Math.Abs(ySt1 - ySt) < 35 Then
                        If Math.Abs(xEn1 - xSt) < 1 Then
                            ZeichenBogen = 1.5
                            Senkrecht = True
                        End If
                    Else
                        If Math.Abs(xEn1 - xSt) < 1.5 * Abstand Then
                            ZeichenBogen = 2.5
                            Senkrecht = True
                        End If
                    End If

                    If Senkrecht Then
                        yEn = ySt + (ySt1 - ySt) / 2
                        xEn = xSt + ZeichenBogen * Abstand
                        Call SchlussLinieSenkrecht(ySt, ySt1, 0, xSt, xEn, TextString)

                        If TextString = "l" Then xEn = xSt - ZeichenBogen * Abstand
                        Grafik.DrawLine(Pen, (xSt + xOffset) * RundungQ, (ySt + yTextLine + LinienDeltaY) * RundungQ, (xEn + xOffset) * RundungQ, (yEn + yTextLine + LinienDeltaY) * RundungQ)
                        Grafik.DrawLine(Pen, (xEn + xOffset) * RundungQ, (yEn + yTextLine + LinienDeltaY) * RundungQ, (xEn1 + xOffset) * RundungQ, (ySt1 + yTextLine + LinienDeltaY) * RundungQ)

                    Else

                        Grafik.DrawLine(Pen, (xSt + xOffset) * RundungQ, (ySt + yTextLine + LinienDeltaY) * RundungQ, (xEn1 + xOffset) * RundungQ, (ySt1 + yTextLine + LinienDeltaY) * RundungQ)

                    End If

            End Select


        Next

        ' Triolenfeld und BindebogenFelder farbig färben


        If AkkordWahl > 0 And ProgrammierNotenBlattAktiv = False Then

            ' Runs after all lines so the filled rectangles blank out any line crossing a chord
            ' field before chord text is drawn. It is skipped while ProgrammierNotenBlattAktiv is
            ' set.
            For TaktNoteIndex = pBlattDatenMin To pBlattDatenMax

                ' was immer zurst reinkommt das in grafik löschen
                If TriolenFeldLöschen = True Then
                    ' With TriolenFeldLöschen set, overlapping fields are filled pink and the rest
                    ' blue. Otherwise the fill is plain white.
                    If ÜberSchneidungY(TaktNoteIndex) > 0 Then
                        backBrush.Color = BindeBogenFeldFarbe
                    Else
                        backBrush.Color = AkkordFeldFarbe
                    End If
                Else
                    backBrush.Color = Color.White

                End If

                ' Entries whose chord field has zero or negative height have no field and are
                ' skipped.
                If AkkordFeldYEnde(TaktNoteIndex) - AkkordFeldYAnf(TaktNoteIndex) > 0.0 Then



                    xFeld = AkkordFeldXAnf(TaktNoteIndex) + xOffset
                    yFeld = AkkordFeldYAnf(TaktNoteIndex) + yTextLine
                    FeldBreite = AkkordFeldXEnde(TaktNoteIndex) - AkkordFeldXAnf(TaktNoteIndex)
                    FeldHöhe = AkkordFeldYEnde(TaktNoteIndex) - AkkordFeldYAnf(TaktNoteIndex)

                    Grafik.FillRectangle(backBrush, xFeld * RundungQ, yFeld * RundungQ, FeldBreite * RundungQ, FeldHöhe * RundungQ)
                End If
            Next
        End If

        Dim VLinieHeight As Single

        ' This erase pass clears the areas under notes, pauses, repeat signs, fermatas and note
        ' text, so lines drawn earlier do not show through the glyphs added later.
        For TaktNoteIndex = pBlattDatenMin To pBlattDatenMax

            xSt = BlattDaten(TaktNoteIndex, 5) + xOffset
            ySt = BlattDaten(TaktNoteIndex, 6) + yTextLine + BlattDatenVerschiebungY(TaktNoteIndex)

            If BindeBogenLöschen = True Then
                backBrush.Color = AkkordFeldFarbe
            Else
                backBrush.Color = Color.White

            End If

            ' When an entry has both a repeat sign and an end mark, the end-mark colour wins
            ' because it is assigned second. Values other than 1 and 2 keep the plain colour.
            If ZitherMarkierungAktiv > 0 Then
                If BlattDatenWiederholZeichen(TaktNoteIndex) > 0 Then
                    If ZitherMarkierungAktiv = 1 Then backBrush.Color = WiederholZeichenMarkierungsFarbeSchwach
                    If ZitherMarkierungAktiv = 2 Then backBrush.Color = WiederholZeichenMarkierungsFarbeStark

                End If
                If BlattDatenSchluss(TaktNoteIndex) > 0 Then
                    If ZitherMarkierungAktiv = 1 Then backBrush.Color = SchlussMarkierungsFarbeSchwach
                    If ZitherMarkierungAktiv = 2 Then backBrush.Color = SchlussMarkierungsFarbeStark

                End If

            End If


            ' Slot 1 of BlattDatenPausen being zero means the entry has no pause glyphs, so the
            ' note-head ellipse is erased. A second-voice note at the same height gets its own
            ' ellipse.
            If BlattDatenPausen(TaktNoteIndex, 1) = 0 Then
                Grafik.FillEllipse(backBrush, (xSt - RundungY) * RundungQ, (ySt - RundungZ) * RundungQ, 2 * RundungR * RundungQ, (2 * RundungX) * RundungQ)
                If ZitherBeideStimmen = "zwei" Then
                    xStimme2 = BlattDaten(TaktNoteIndex, 8)

                    If xStimme2 > 0 Then
                        Grafik.FillEllipse(backBrush, (xStimme2 + xOffset - RundungY) * RundungQ, (ySt - RundungZ) * RundungQ, 2 * RundungR * RundungQ, 2 * RundungX * RundungQ)
                    End If


                End If
            Else
                ' Slot 0 holds the pause count. For example, two pauses give a box 1.25 + 2 * 2.5
                ' = 6.25 mm wide, starting 1.25 mm left of the entry, and 4 mm high.
                PausenZahl = BlattDatenPausen(TaktNoteIndex, 0)

                xFeld = xSt - NotenBreite / 2
                yFeld = ySt + VLinieHeight - 2 + VLinieHeight


                Grafik.FillRectangle(backBrush, xFeld * RundungQ, yFeld * RundungQ, (NotenBreite / 2 + PausenZahl * NotenBreite) * RundungQ, 4 * RundungQ)
            End If


            ' Repeat-sign codes 104 and 105 get a box at the offset of their first text piece, as
            ' tall as the repeat font scaled by AkkordSchriftEinheit.
            If BlattDatenWiederholZeichen(TaktNoteIndex) = 104 Or BlattDatenWiederholZeichen(TaktNoteIndex) = 105 Then
                xFeld = xSt + AkkordWiederholZeichenX(TaktNoteIndex, 1)
                yFeld = ySt + AkkordWiederholZeichenY(TaktNoteIndex, 1)
                FeldHöhe = SchriftGrösseWiederholZeichen * AkkordSchriftEinheit

                If BindeBogenLöschen = True Then
                    backBrush.Color = AkkordFeldFarbe
                Else
                    backBrush.Color = Color.White

                End If
                Grafik.FillRectangle(backBrush, xFeld * RundungQ, yFeld * RundungQ, WiederholFeldBreite * RundungQ, FeldHöhe * RundungQ)

            End If

            ' Pausen Feld löschen

            If BlattDatenFermate(TaktNoteIndex) = 119 Then
                ' Note + bindebogen Feld löschen

                xFeld = CSng(NotenFeldXAnf(TaktNoteIndex) - 0.7)
                ' The fermata erase starts 0.7 mm left of the note field. Its height is cut by one
                ' note height, the y radius and 1 mm, so the lower part of the field is not
                ' cleared.
                yFeld = NotenFeldYAnf(TaktNoteIndex)
                FeldBreite = NotenFeldXEnde(TaktNoteIndex) - xFeld

                FeldHöhe = NotenFeldYEnde(TaktNoteIndex) - yFeld - ZNotenHöhe - ZNotenRadiusY - 1.0
                xFeld += xOffset
                yFeld = yFeld + yTextLine + BlattDatenVerschiebungY(TaktNoteIndex)
                backBrush.Color = Color.White

                Grafik.FillRectangle(backBrush, xFeld * RundungQ, yFeld * RundungQ, FeldBreite * RundungQ, FeldHöhe * RundungQ)

            End If


            ' Entries with note text have their whole note field blanked, including the vertical
            ' shift.
            If BlattDatenNotenTextNummer(TaktNoteIndex) > 0 Then


                xFeld = NotenFeldXAnf(TaktNoteIndex)
                yFeld = NotenFeldYAnf(TaktNoteIndex)
                FeldBreite = NotenFeldXEnde(TaktNoteIndex) - xFeld
                FeldHöhe = NotenFeldYEnde(TaktNoteIndex) - yFeld
                xFeld += xOffset
                yFeld = yFeld + yTextLine + BlattDatenVerschiebungY(TaktNoteIndex)
                backBrush.Color = Color.White

                Grafik.FillRectangle(backBrush, xFeld * RundungQ, yFeld * RundungQ, FeldBreite * RundungQ, FeldHöhe * RundungQ)

            End If


        Next

        ' With this flag set, every note field is filled in the chord-field colour after the white
        ' erases.
        If TriolenFeldLöschen = True Then
            backBrush.Color = AkkordFeldFarbe
            ' bindeBogen Feld löschen
            For TaktNoteIndex = pBlattDatenMin To pBlattDatenMax


                xFeld = CSng(NotenFeldXAnf(TaktNoteIndex) + xOffset)
                yFeld = NotenFeldYAnf(TaktNoteIndex) + yTextLine
                FeldBreite = NotenFeldXEnde(TaktNoteIndex) - NotenFeldXAnf(TaktNoteIndex)
                FeldHöhe = NotenFeldYEnde(TaktNoteIndex) - NotenFeldYAnf(TaktNoteIndex)

                Grafik.FillRectangle(backBrush, xFeld * RundungQ, yFeld * RundungQ, FeldBreite * RundungQ, FeldHöhe * RundungQ)

            Next
        End If

        ' The symbol pass builds six fonts per entry from AkkordZeichenGrösse. For example, size
        ' 10 gives 10, 9, 7, 8, 11 and 9 points. All six are disposed at the end of the pass.
        For TaktNoteIndex = pBlattDatenMin To pBlattDatenMax

            i1 = CInt(BlattDaten(TaktNoteIndex, 4))
            xNote = (BlattDaten(TaktNoteIndex, 5) + xOffset) * RundungQ
            yNote = (BlattDaten(TaktNoteIndex, 6) + yTextLine + BlattDatenVerschiebungY(TaktNoteIndex)) * RundungQ

            FontAkkord = New Font("Arial", AkkordZeichenGrösse(TaktNoteIndex), FontStyle.Bold)
            FontAkkord1 = New Font("Arial", AkkordZeichenGrösse(TaktNoteIndex) - 1, FontStyle.Bold)

            FontAkkordKlein = New Font("Arial", AkkordZeichenGrösse(TaktNoteIndex) - 3, FontStyle.Bold)
            FontAkkordVor = New Font("Arial", AkkordZeichenGrösse(TaktNoteIndex) - 2)
            FontAkkordGross = New Font("Arial", AkkordZeichenGrösse(TaktNoteIndex) + 1, FontStyle.Bold)
            FontAkkordX = New Font("Arial", AkkordZeichenGrösse(TaktNoteIndex) - 1, FontStyle.Bold)
            '  Text Akkord mit Parametern  , Font, back Color, xpos, ypos

            ' Text Zeichen Zwischentext

            If BlattDatenNotenTextNummer(TaktNoteIndex) > 0 Then
                ' xZeichen and yZeichen are already in pixels when ZeichenZeichnen reads them
                ' together with ZeichenFarbe. The text is placed 3 mm left of and 1.3 mm above the
                ' note, and code 120 passes the text number as the third argument.
                xZeichen = ((BlattDaten(TaktNoteIndex, 5) - 3.0) + xOffset) * RundungQ
                yZeichen = (BlattDaten(TaktNoteIndex, 6) + yTextLine - 1.3 + BlattDatenVerschiebungY(TaktNoteIndex)) * RundungQ

                ZeichenFarbe = ZitherNotenTextFarbe
                i3 = BlattDatenNotenTextNummer(TaktNoteIndex)
                If i3 > 0 Then
                    Call ZeichenZeichnen(120, 0, i3)
                End If

            End If
            ' Dynamik
            If BlattDatenDynamik(TaktNoteIndex) <> 0 Then
                ' Entries with a non-zero dynamic are positioned here, but only positive codes are
                ' drawn.
                xZeichen = ((BlattDaten(TaktNoteIndex, 5) + 0.0) + xOffset) * RundungQ
                yZeichen = (BlattDaten(TaktNoteIndex, 6) + yTextLine - 1.3 + BlattDatenVerschiebungY(TaktNoteIndex)) * RundungQ

                ZeichenFarbe = ZitherDynamikFarbe
                i3 = BlattDatenDynamik(TaktNoteIndex)
                If i3 > 0 Then
                    Call ZeichenZeichnen(i3, 0, 0)
                End If

            End If

            ' Pausen

            If BlattDatenPausen(TaktNoteIndex, 0) > 0 Then

                ' Slots 1 onward hold pause glyph codes, and the loop stops at the first zero slot
                ' after the current one. For example, slots 1 and 2 filled and slot 3 zero draw
                ' slot 1 at the note x and slot 2 2.5 mm to its right.
                i4 = 0

                Do

                    xZeichen = ((BlattDaten(TaktNoteIndex, 5) + i4 * NotenBreite) + xOffset) * RundungQ
                    yZeichen = (BlattDaten(TaktNoteIndex, 6) + yTextLine + VLinieHeight + BlattDatenVerschiebungY(TaktNoteIndex)) * RundungQ
                    i4 += 1

                    i3 = BlattDatenPausen(TaktNoteIndex, i4)

                    ZeichenFarbe = ZitherZeichenFarbe

                    If i3 > 0 Then

                        Call ZeichenZeichnen(i3, 0, 0)
                    End If

                Loop Until BlattDatenPausen(TaktNoteIndex, i4 + 1) = 0
            End If
            ' Teil Nummer
            If BlattDatenTeileNummer(TaktNoteIndex) > 0 Then

                ' Only part numbers 111 to 114 are drawn, in the colour stored per entry. Other
                ' positive values are ignored.
                Select Case BlattDatenTeileNummer(TaktNoteIndex)
                    Case 111 To 114
                        xZeichen = ((BlattDaten(TaktNoteIndex, 5) + 0.0) + xOffset) * RundungQ
                        yZeichen = (BlattDaten(TaktNoteIndex, 6) + yTextLine + 0.0 + BlattDatenVerschiebungY(TaktNoteIndex)) * RundungQ


                        i3 = BlattDatenTeileNummer(TaktNoteIndex)

                        ZeichenFarbe = BlattDatenTeileNummerFarbe(TaktNoteIndex)

                        If i3 > 0 Then
                            Call ZeichenZeichnen(i3, 0, 0)
                        End If
                End Select
            End If

            ' "bba" and "bbea" open a tie with "(" left of the note by BindeBogenKorrX. Font sizes
            ' above 11 use the regular font, and smaller sizes use the bold one.
            If BlattDatenBindebogen(TaktNoteIndex) = "bba" Or BlattDatenBindebogen(TaktNoteIndex) = "bbea" Then
                backBrush.Color = System.Drawing.Color.Black

                ' BindeBogen beginn----------------------------------------

                If SchriftGrösseBindebogen > 11 Then
                    Grafik.DrawString("(", backFont, backBrush, xNote - BindeBogenKorrX * RundungQ, (yNote))
                Else
                    Grafik.DrawString("(", FontBogen, backBrush, xNote - BindeBogenKorrX * RundungQ, (yNote))
                End If

            End If

            ' Triolen einsetzen indem BindeBogenZonen gelöscht werden, damit Triolen zuoberst sind.....................................................

            If BlattDatenTriolen(TaktNoteIndex) > 0 Then

                ' A white box is cleared first so the triplet "3" stays readable over a tie or
                ' lines. Both are offset from the note point by the triplet geometry set at the
                ' top.
                backBrush.Color = System.Drawing.Color.White
                Grafik.FillRectangle(backBrush, xNote - TrioleFeldX * RundungQ, yNote - TrioleFeldY * RundungQ, TrioleFigurGrösseX * RundungQ, TrioleFeldHöhe * RundungQ)

                backBrush.Color = ZitherTriolenFarbe
                Grafik.DrawString("3", FontTriole, backBrush, (xNote - TrioleZeichenX * RundungQ), (yNote - TrioleZeichenY * RundungQ))

            End If

            ' Akkord Bögen

            If BlattDatenWiederholZeichen(TaktNoteIndex) = 104 Or BlattDatenWiederholZeichen(TaktNoteIndex) = 105 Then
                xFeld = (xNote + (AkkordWiederholZeichenX(TaktNoteIndex, 1) * RundungQ))
                yFeld = (yNote + (AkkordWiederholZeichenY(TaktNoteIndex, 1) * RundungQ))
                FeldHöhe = SchriftGrösseWiederholZeichen * AkkordSchriftEinheit

                ' The three text pieces of a repeat sign are each drawn at their own stored
                ' offset, scaled from millimetres to pixels.
                For i4 = 1 To 3

                    backBrush.Color = ZitherZeichenFarbe
                    Grafik.DrawString(AkkordWiederholZeichenText(TaktNoteIndex, i4), FontWiederholZeichen, backBrush, (xNote + (AkkordWiederholZeichenX(TaktNoteIndex, i4) * RundungQ)), (yNote + (AkkordWiederholZeichenY(TaktNoteIndex, i4) * RundungQ)))
                Next

            End If

            'Akkord Haupt, Unter, ober, etc Zeichen nur für jeweils erste Note eines Akkords. (zreitstimme aus....)
            If AkkordWahl > 0 And ProgrammierNotenBlattAktiv = False Then
                ' Up to six chord sign slots per entry. Each slot's brush colour is chosen afresh
                ' below, and its upper, lower and leading signs reuse that colour.
                backBrush.Color = System.Drawing.Color.Black ' Farbe wird nur für Akkordzeichen gesetzt, für anderes wird selber eingestellt


                For y1 = 1 To 6

                    Call FalscherUmschaltAkkordMarkieren(TaktNoteIndex, y1, Seite2)

                    ' Texts longer than one character always use ZitherZeichenFarbe. Single
                    ' characters turn to the warning colour when Seite2 is set, and are black
                    ' otherwise.
                    If Len(AkkordHauptZeichenText(TaktNoteIndex, y1)) > 1 Then
                        backBrush.Color = ZitherZeichenFarbe
                    Else
                        If Seite2 Then
                            backBrush.Color = FalscherUmschaltAkkordFarbe
                        Else
                            backBrush.Color = Color.Black

                        End If

                    End If

                    ' A main sign with a "." or "x" beneath it uses the one-point-smaller font.
                    ' Other signs use the chord or finger font.
                    If AkkordHauptZeichenText(TaktNoteIndex, y1) > "" Then
                        If AkkordUnterZeichenText(TaktNoteIndex, y1) = "." Or AkkordUnterZeichenText(TaktNoteIndex, y1) = "x" Then
                            If AkkordUnterZeichenText(TaktNoteIndex, y1) = "x" Then
                                Grafik.DrawString(AkkordHauptZeichenText(TaktNoteIndex, y1), FontAkkordX, backBrush, (xNote + (AkkordHauptZeichenX(TaktNoteIndex, y1) * RundungQ)), (yNote + (AkkordHauptZeichenY(TaktNoteIndex, y1) * RundungQ)))
                            Else
                                Grafik.DrawString(AkkordHauptZeichenText(TaktNoteIndex, y1), FontAkkord1, backBrush, (xNote + (AkkordHauptZeichenX(TaktNoteIndex, y1) * RundungQ)), (yNote + (AkkordHauptZeichenY(TaktNoteIndex, y1) * RundungQ)))

                            End If

                            ' Zeichen mit Punkt zum halten der Note muss immer schwarz sein


                        Else
                            ' Akkordnoten Zeichen
                            If AkkordHauptZeichenText(TaktNoteIndex, y1) >= "a" Then
                                ' Text sorting at or after "a" is a chord note, drawn one point
                                ' larger when AkkordWahl is 4. Anything sorting earlier is drawn
                                ' as a finger sign in the normal chord font.
                                If AkkordWahl = 4 Then
                                    Grafik.DrawString(AkkordHauptZeichenText(TaktNoteIndex, y1), FontAkkordGross, backBrush, (xNote + (AkkordHauptZeichenX(TaktNoteIndex, y1) * RundungQ)), (yNote + (AkkordHauptZeichenY(TaktNoteIndex, y1) * RundungQ)))
                                Else
                                    Grafik.DrawString(AkkordHauptZeichenText(TaktNoteIndex, y1), FontAkkord, backBrush, (xNote + (AkkordHauptZeichenX(TaktNoteIndex, y1) * RundungQ)), (yNote + (AkkordHauptZeichenY(TaktNoteIndex, y1) * RundungQ)))
                                End If

                            Else
                                ' Akkord Finger Zeichen
                                Grafik.DrawString(AkkordHauptZeichenText(TaktNoteIndex, y1), FontAkkord, backBrush, (xNote + (AkkordHauptZeichenX(TaktNoteIndex, y1) * RundungQ)), (yNote + (AkkordHauptZeichenY(TaktNoteIndex, y1) * RundungQ)))
                            End If
                        End If



                    End If
                    ' Akkord zusatz Zeichen  . oder x mit Bogen
                    If AkkordUnterZeichenText(TaktNoteIndex, y1) > "" Then
                        ' A positive bow code is drawn in black through ZeichenZeichnen at the
                        ' lower-sign offset. For "t", a small "x" is added 4 px left of and 1 px
                        ' above that point, in pixels because xZeichen is already scaled.
                        If BlattDatenAkkordbogen(TaktNoteIndex, y1) > 0 Then

                            xZeichen = xNote + (AkkordUnterZeichenX(TaktNoteIndex, y1) * RundungQ)
                            yZeichen = yNote + (AkkordUnterZeichenY(TaktNoteIndex, y1) * RundungQ)

                            ZeichenFarbe = System.Drawing.Color.Black
                            Call ZeichenZeichnen(BlattDatenAkkordbogen(TaktNoteIndex, y1), 0, 0)

                            If AkkordUnterZeichenText(TaktNoteIndex, y1) = "t" Then
                                Grafik.DrawString("x", FontAkkordKlein, backBrush, xZeichen - 4.0, yZeichen - 1.0)


                            End If
                        Else
                            ' Without a bow, only "." (in the chord font) and "x" (in the small
                            ' font) are drawn. Any other lower text draws nothing.
                            If AkkordUnterZeichenText(TaktNoteIndex, y1) = "." Then
                                Grafik.DrawString(AkkordUnterZeichenText(TaktNoteIndex, y1), FontAkkord, backBrush, (xNote + AkkordUnterZeichenX(TaktNoteIndex, y1) * RundungQ), (yNote + (AkkordUnterZeichenY(TaktNoteIndex, y1) * RundungQ)))

                            End If
                            If AkkordUnterZeichenText(TaktNoteIndex, y1) = "x" Then
                                Grafik.DrawString(AkkordUnterZeichenText(TaktNoteIndex, y1), FontAkkordKlein, backBrush, (xNote + AkkordUnterZeichenX(TaktNoteIndex, y1) * RundungQ), (yNote + (AkkordUnterZeichenY(TaktNoteIndex, y1) * RundungQ)))

                            End If
                        End If
                    End If

                    ' Akkord Oberes Zeichen
                    If AkkordOberZeichenText(TaktNoteIndex, y1) > "" Then

                        ' Upper signs use the small font and leading signs the unbolded font that
                        ' is two points smaller.
                        Grafik.DrawString(AkkordOberZeichenText(TaktNoteIndex, y1), FontAkkordKlein, backBrush, (xNote + AkkordOberZeichenX(TaktNoteIndex, y1) * RundungQ), (yNote + (AkkordOberZeichenY(TaktNoteIndex, y1) * RundungQ)))

                    End If
                    ' Akkord Vor Zeichen

                    If AkkordVorZeichenText(TaktNoteIndex, y1) > "" Then
                        Grafik.DrawString(AkkordVorZeichenText(TaktNoteIndex, y1), FontAkkordVor, backBrush, (xNote + AkkordVorZeichenX(TaktNoteIndex, y1) * RundungQ), (yNote + (AkkordVorZeichenY(TaktNoteIndex, y1) * RundungQ)))
                    End If


                Next


            End If
            ' Disposed on every pass so the six fonts created per entry do not pile up over a long
            ' sheet.
            FontAkkord.Dispose()
            FontAkkord1.Dispose()
            FontAkkordKlein.Dispose()
            FontAkkordVor.Dispose()
            FontAkkordGross.Dispose()
            FontAkkordX.Dispose()
        Next

        ' Noten

        pZitherNotenFarbe = 1

        ' Note heads are drawn last so they sit above lines, erase fills and symbols. Only entries
        ' whose column 1 is zero get a head, while bar numbers further down are drawn for every
        ' entry.
        For TaktNoteIndex = pBlattDatenMin To pBlattDatenMax


            i1 = CInt(BlattDaten(TaktNoteIndex, 4))

            If BlattDaten(TaktNoteIndex, 1) = 0.0 Then

                xNote = (BlattDaten(TaktNoteIndex, 5) + xOffset) * RundungQ
                yNote = (BlattDaten(TaktNoteIndex, 6) + yTextLine + BlattDatenVerschiebungY(TaktNoteIndex)) * RundungQ

                NotenFarbe = BlattDatenNotenFarbe(TaktNoteIndex)

                ' NoteZeichnen takes the note code from column 4 and reads the xNote, yNote and
                ' NotenFarbe values set just above.
                Call SubRoutinen.NoteZeichnen(i1, 1, 5)

                ' The fermata glyph sits one note height plus 1 mm above the note head.
                If BlattDatenFermate(TaktNoteIndex) = 119 Then
                    xZeichen = xNote
                    yZeichen = (yNote - (ZNotenHöhe + 1) * RundungQ)
                    ZeichenFarbe = ZitherZeichenFarbe

                    Call ZeichenZeichnen(119, 0, 0)
                End If

                ' Column 7 holds the second-voice note code and column 8 its x position. When
                ' column 9 is 1, the voices share the note, so the main code from column 4 is
                ' drawn in FarbeBeideStimmen.
                If ZitherBeideStimmen = "zwei" Then
                    i1 = CInt(BlattDaten(TaktNoteIndex, 7))

                    If i1 > 0 Then

                        xNote = (BlattDaten(TaktNoteIndex, 8) + xOffset) * RundungQ
                        yNote = (BlattDaten(TaktNoteIndex, 6) + yTextLine + BlattDatenVerschiebungY(TaktNoteIndex)) * RundungQ


                        If BlattDaten(TaktNoteIndex, 9) = 1 Then
                            i1 = CInt(BlattDaten(TaktNoteIndex, 4))
                            NotenFarbe = FarbeBeideStimmen
                        Else
                            NotenFarbe = FarbeZweiteStimme

                        End If
                        Call SubRoutinen.NoteZeichnen(i1, 1, 5)

                    End If

                    ' Zweite Note zweiter Stimmer

                    If BlattDatenZweitStimmNoten(TaktNoteIndex, 1) > 0 Then
                        ' Each extra second-voice note that is drawn sits one note height below
                        ' the one before it, starting from the entry's own height.
                        NotenFarbe = FarbeZweiteStimme
                        For i2 = 1 To 4

                            i1 = BlattDatenZweitStimmNoten(TaktNoteIndex, i2)
                            If i1 > 0 Then

                                xNote = (BlattDatenZweitStimmNotenX(TaktNoteIndex, i2) + xOffset) * RundungQ
                                yNote = yNote + ZNotenHöhe * RundungQ
                                Call SubRoutinen.NoteZeichnen(i1, 1, 5)

                            End If
                        Next
                    End If


                End If   ' Ende zweistimmig Zweite Stimme

            End If
            ',-------------------------------------------TaktNummern anzeigen -------------------------------------------------
            If TaktNummerAnzeige > 0 Then
                ' The font is the chord size plus one, capped at 11. For example, size 8 gives 9
                ' and size 12 gives 11. One-digit numbers move 2 mm left and longer ones 4 mm, and
                ' all are raised by AkkordTaktNummerY.
                If BlattDatenTaktNummer(TaktNoteIndex) > 0 Then

                    backBrush.Color = TaktNummerFarbe
                    xNote = (BlattDaten(TaktNoteIndex, 5) + xOffset) * RundungQ
                    yNote = (BlattDaten(TaktNoteIndex, 6) + yTextLine + BlattDatenVerschiebungY(TaktNoteIndex)) * RundungQ
                    ' Font Grösse für taktNummer, im Allgemeinen  = Akkord Grösse = 1 für die Info Zeichen für Finger und der Bund sind kleiner als die Akkordzeichen
                    Dim i8 As Integer = AkkordZeichenGrösse(TaktNoteIndex) + 1
                    If i8 > 11 Then i8 = 11
                    Dim FontTaktNummer As New Font("Arial", i8, FontStyle.Bold)

                    If BlattDatenTaktNummer(TaktNoteIndex) < 10 Then
                        Grafik.DrawString(CStr(BlattDatenTaktNummer(TaktNoteIndex)), FontTaktNummer, backBrush, xNote - 2.0 * RundungQ, (yNote - (AkkordTaktNummerY * RundungQ)))
                    Else
                        Grafik.DrawString(CStr(BlattDatenTaktNummer(TaktNoteIndex)), FontTaktNummer, backBrush, xNote - 4.0 * RundungQ, (yNote - (AkkordTaktNummerY * RundungQ)))

                    End If
                    FontTaktNummer.Dispose()
                End If
            End If

            '--------------------------------- TaktNummer Ende ----------------------------------------------------------------------------------

        Next

        ' The objects created at the top are released here, and the Graphics object is disposed
        ' last since every drawing call above needs it.
        FontTriole.Dispose()
        FontAkkordText.Dispose()
        FontWiederholZeichen.Dispose()
        FontBogen.Dispose()
        backFont.Dispose()
        RoterBrush.Dispose()
        backBrush.Dispose()
        Pen.Dispose()
        Grafik.Dispose()

    End Sub
End Module
