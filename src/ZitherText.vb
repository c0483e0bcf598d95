''' <summary>
''' Places, edits and prints the free text fields of the zither sheet, three per voice and shown in
''' TextBox1 to TextBox6, and one picture position per voice, shown in picBild. Field positions and
''' sizes live in shared arrays indexed (Stimme 1–2, Nummer 1–3) in millimetres. TextFeldSetzen and
''' BildFeldSetzen turn them into panel pixels with PixelProMillimeter and the sheet offsets, and
''' the mouse handlers apply the inverse mapping to turn a click back into millimetres. Editing runs
''' as two string state machines, TextMausStatus and BildMausStatus: the Move handlers pick the
''' cursor, and the Click handlers act only when that cursor is Cross, so each Click depends on the
''' Move before it. ZitherTextFelderInit must run before TextFeldArrayInit and
''' TextfelderRuhePosition, because those read the default font and rest layout it captures.
''' </summary>
Module ZitherText


    ''' <summary>
    ''' Captures the designer layout of the six boxes as their rest geometry, in pixels, so
    ''' TextfelderRuhePosition can put them back later. Box 1 also supplies the default font, its
    ''' name and size, and the highlight colour, so its designer settings become the defaults for
    ''' every field.
    ''' </summary>
    Sub ZitherTextFelderInit()
        ' --- Text-Felder sind variabel auf dem Zitherblatt, die Standardposition ist mit drei Textfeldern pro Stimme vordefiniert,
        ' ---   durch Positionierung auf dem Zitherblatt können die Textfelder aber beliebig verschoben platziert werden
        ' Textfeld Nummer TextFeldRuhePos (Stimme, Feldnummer) X, Y
        ' --- Stimme 1 ----------------
        TextFeldRuhePosX(1, 1) = frmZither.TextBox1.Left
        TextFeldRuhePosY(1, 1) = frmZither.TextBox1.Top
        TextFeldRuheBreite(1, 1) = frmZither.TextBox1.Width
        TextFeldRuheHöhe(1, 1) = frmZither.TextBox1.Height
        ' The designer back colour of TextBox1 becomes the colour TextFeldMarkieren uses for the
        ' selected field. That method sets boxes that are not selected to white, so this value
        ' must be read before anything recolours the box.
        FeldMarkierFarbe = frmZither.TextBox1.BackColor
        FeldStandartSchriftName = frmZither.TextBox1.Font.Name
        FeldStandartSchriftGrösse = frmZither.TextBox1.Font.Size
        ' The same Font object is kept both as the default and as the last font choice, and
        ' TextfelderRuhePosition later assigns it to all six boxes.
        FeldStandartSchrift = frmZither.TextBox1.Font
        LetzteSchriftWahl = FeldStandartSchrift

        ' Boxes 2 and 3 give the rest geometry of fields 2 and 3 of voice 1, and TextBox4 to
        ' TextBox6 below do the same for voice 2. The box number is therefore (Stimme − 1) × 3 +
        ' Nummer, for example field (2, 1) in TextBox4.
        TextFeldRuhePosX(1, 2) = frmZither.TextBox2.Left
        TextFeldRuhePosY(1, 2) = frmZither.TextBox2.Top
        TextFeldRuheBreite(1, 2) = frmZither.TextBox2.Width
        TextFeldRuheHöhe(1, 2) = frmZither.TextBox2.Height

        TextFeldRuhePosX(1, 3) = frmZither.TextBox3.Left
        TextFeldRuhePosY(1, 3) = frmZither.TextBox3.Top
        TextFeldRuheBreite(1, 3) = frmZither.TextBox3.Width
        TextFeldRuheHöhe(1, 3) = frmZither.TextBox3.Height

        ' --- Stimme 2 ----------------
        TextFeldRuhePosX(2, 1) = frmZither.TextBox4.Left
        TextFeldRuhePosY(2, 1) = frmZither.TextBox4.Top
        TextFeldRuheBreite(2, 1) = frmZither.TextBox4.Width
        TextFeldRuheHöhe(2, 1) = frmZither.TextBox4.Height

        TextFeldRuhePosX(2, 2) = frmZither.TextBox5.Left
        TextFeldRuhePosY(2, 2) = frmZither.TextBox5.Top
        TextFeldRuheBreite(2, 2) = frmZither.TextBox5.Width
        TextFeldRuheHöhe(2, 2) = frmZither.TextBox5.Height

        TextFeldRuhePosX(2, 3) = frmZither.TextBox6.Left
        TextFeldRuhePosY(2, 3) = frmZither.TextBox6.Top
        TextFeldRuheBreite(2, 3) = frmZither.TextBox6.Width
        TextFeldRuheHöhe(2, 3) = frmZither.TextBox6.Height
    End Sub
    ''' <summary>
    ''' Resets the text attributes of all six fields to the defaults captured by
    ''' ZitherTextFelderInit, which must have run first. Each field also gets a label text, which is
    ''' stored as its default text for when the field is cleared.
    ''' </summary>
    Sub TextFeldArrayInit()

        ' In VB.NET this form declares both counters as Short.
        Dim Stimme, Nummer As Short

        For Stimme = 1 To 2
            For Nummer = 1 To 3
                SchriftName(Stimme, Nummer) = FeldStandartSchriftName
                SchriftGrösse(Stimme, Nummer) = FeldStandartSchriftGrösse
                ' Sizes are kept in millimetres, that is pixels divided by PixelProMillimeter.
                ' With a 120-pixel-wide TextBox1 and 4 pixels per millimetre the field is 30 mm
                ' wide. Every field gets box 1's size, not the size of its own box.
                TextFeldBreite(Stimme, Nummer) = frmZither.TextBox1.Width / PixelProMillimeter
                TextFeldHöhe(Stimme, Nummer) = frmZither.TextBox1.Height / PixelProMillimeter
                ' Builds the label from the two indices: for field (1, 2) it is "1.2" followed by
                ' the translation of " Textfeld ". The label therefore follows the language that
                ' is current at the time of the call.
                TextFeldText(Stimme, Nummer) = CStr(Stimme) & "." & CStr(Nummer) & frmZitherSprache.UebersetzenWort(" Textfeld ")
                FeldStandartText(Stimme, Nummer) = TextFeldText(Stimme, Nummer)
            Next
        Next

    End Sub
    ''' <summary>
    ''' Moves all six boxes back to the rest geometry captured by ZitherTextFelderInit, with the
    ''' default font and a single frame. Only a box whose field is unused (TextFeldBelegt = 0) gets
    ''' its default text back, so the typed text of a placed field survives the call.
    ''' </summary>
    Sub TextfelderRuhePosition()

        'Stimme 1 ------------------------------------------------------
        frmZither.TextBox1.Left = TextFeldRuhePosX(1, 1)
        frmZither.TextBox1.Top = TextFeldRuhePosY(1, 1)
        frmZither.TextBox1.Width = TextFeldRuheBreite(1, 1)
        frmZither.TextBox1.Height = TextFeldRuheHöhe(1, 1)
        ' Every box gets the shared default font object, which undoes the per-field fonts that
        ' TextFeldSetzen set.
        frmZither.TextBox1.Font = FeldStandartSchrift
        frmZither.TextBox1.BorderStyle = BorderStyle.FixedSingle
        ' TextBearbeitenClick sets TextFeldBelegt to 0 before calling here, so a field dropped on
        ' the wastebasket shows its default text again.
        If TextFeldBelegt(1, 1) = 0 Then
            frmZither.TextBox1.Text = FeldStandartText(1, 1)
        End If


        frmZither.TextBox2.Left = TextFeldRuhePosX(1, 2)
        frmZither.TextBox2.Top = TextFeldRuhePosY(1, 2)
        frmZither.TextBox2.Width = TextFeldRuheBreite(1, 2)
        frmZither.TextBox2.Height = TextFeldRuheHöhe(1, 2)
        frmZither.TextBox2.Font = FeldStandartSchrift
        frmZither.TextBox2.BorderStyle = BorderStyle.FixedSingle
        If TextFeldBelegt(1, 2) = 0 Then
            frmZither.TextBox2.Text = FeldStandartText(1, 2)
        End If


        frmZither.TextBox3.Left = TextFeldRuhePosX(1, 3)
        frmZither.TextBox3.Top = TextFeldRuhePosY(1, 3)
        frmZither.TextBox3.Width = TextFeldRuheBreite(1, 3)
        frmZither.TextBox3.Height = TextFeldRuheHöhe(1, 3)
        frmZither.TextBox3.Font = FeldStandartSchrift
        frmZither.TextBox3.BorderStyle = BorderStyle.FixedSingle
        If TextFeldBelegt(1, 3) = 0 Then
            frmZither.TextBox3.Text = FeldStandartText(1, 3)
        End If

        'Stimme 2 ------------------------------------------------------
        frmZither.TextBox4.Left = TextFeldRuhePosX(2, 1)
        frmZither.TextBox4.Top = TextFeldRuhePosY(2, 1)
        frmZither.TextBox4.Width = TextFeldRuheBreite(2, 1)
        frmZither.TextBox4.Height = TextFeldRuheHöhe(2, 1)
        frmZither.TextBox4.Font = FeldStandartSchrift
        frmZither.TextBox4.BorderStyle = BorderStyle.FixedSingle
        If TextFeldBelegt(2, 1) = 0 Then
            frmZither.TextBox4.Text = FeldStandartText(2, 1)
        End If


        frmZither.TextBox5.Left = TextFeldRuhePosX(2, 2)
        frmZither.TextBox5.Top = TextFeldRuhePosY(2, 2)
        frmZither.TextBox5.Width = TextFeldRuheBreite(2, 2)
        frmZither.TextBox5.Height = TextFeldRuheHöhe(2, 2)
        frmZither.TextBox5.Font = FeldStandartSchrift
        frmZither.TextBox5.BorderStyle = BorderStyle.FixedSingle
        If TextFeldBelegt(2, 2) = 0 Then
            frmZither.TextBox5.Text = FeldStandartText(2, 2)
        End If

        frmZither.TextBox6.Left = TextFeldRuhePosX(2, 3)
        frmZither.TextBox6.Top = TextFeldRuhePosY(2, 3)
        frmZither.TextBox6.Width = TextFeldRuheBreite(2, 3)
        frmZither.TextBox6.Height = TextFeldRuheHöhe(2, 3)
        frmZither.TextBox6.Font = FeldStandartSchrift
        frmZither.TextBox6.BorderStyle = BorderStyle.FixedSingle
        If TextFeldBelegt(2, 3) = 0 Then
            frmZither.TextBox6.Text = FeldStandartText(2, 3)
        End If


    End Sub
    ''' <summary>
    ''' Lays out the three fields of the voice in TextStimme on the sheet panel. For each used field
    ''' it builds the font from the bold and italic flags and converts the millimetre position to
    ''' panel pixels. It shrinks the box where it would reach past the bottom or right edge, then
    ''' writes geometry, text and frame style to the matching box. It also sets the two out-of-sheet
    ''' flags that TextFelderAusserhalb reports.
    ''' </summary>
    Sub TextFeldSetzen()

        ' Cleared at the start so that any flag set below comes from a field of this pass.
        TextFeldAusserhalbLinks = False
        TextFeldAusserhalbRechts = False

        Dim Stimme, Nummer As Short
        Dim zx, zy As Integer
        Dim Linksversatz As Integer = 0
        Dim Rechtsversatz As Integer = 0
        Dim TextAbstandTopNotenblatt As Short
        ' Pixels per millimetre; the millimetre values in the field arrays are multiplied by it.
        Dim skalierung As Single = PixelProMillimeter

        ' Only the voice in TextStimme is laid out, and the boxes of the other voice are left as
        ' they are.
        Stimme = TextStimme
        TextAbstandTopNotenblatt = frmZither.panNotenblatt.Top
        ' Horizontal sheet origin in millimetres, built from the left graphic limit, xOffset and
        ' ReferenzOffset. The mouse handlers subtract the same terms, so a clicked point and a
        ' placed box meet.
        Dim TextQuerX As Single = GrafikLinksMax + xOffset - ReferenzOffset
        ' Vertical origin in millimetres, built from GrafikNotenStart, yOffset and yOffsetStimme2.
        ' The mouse handlers undo it with the opposite signs.
        Dim TextQuerY As Single = GrafikNotenStart - yOffset + yOffsetStimme2
        ' Gap in pixels kept between a shrunken box and the panel's bottom or right edge.
        Dim Querversatz As Single = 2
        ' Narrowest box width, in pixels, accepted before a field at the right edge is reported as
        ' out of the sheet.
        Dim TextFontBreiteMinimum As Short = 60

        For Nummer = 1 To 3

            ' Unused fields are skipped, so their boxes keep the rest geometry and default text
            ' from TextfelderRuhePosition.
            If TextFeldBelegt(Stimme, Nummer) > 0 Then
                'Stimme 1 ------------------------------------------------------------
                '------------ Position festlegen -------------------------------

                If Stimme = 1 And Nummer = 1 Then
                    ' The marking is recomputed on every layout. It is cleared here and set again
                    ' below only when the field is bold and italic and marking is switched on.
                    TextFeldMarkierung(Stimme, Nummer) = 0
                    ' SchriftFett and SchriftSchräg are tested for 0 and 1 only. The four
                    ' combinations map to regular, bold, italic and bold italic, and any other
                    ' value leaves the box's previous font in place.
                    If SchriftFett(Stimme, Nummer) = 0 And SchriftSchräg(Stimme, Nummer) = 0 Then
                        frmZither.TextBox1.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer))
                    End If
                    If SchriftFett(Stimme, Nummer) = 1 And SchriftSchräg(Stimme, Nummer) = 0 Then
                        frmZither.TextBox1.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Bold)
                    End If
                    If SchriftFett(Stimme, Nummer) = 0 And SchriftSchräg(Stimme, Nummer) = 1 Then
                        frmZither.TextBox1.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Italic)
                    End If
                    If SchriftFett(Stimme, Nummer) = 1 And SchriftSchräg(Stimme, Nummer) = 1 Then
                        frmZither.TextBox1.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Bold Or FontStyle.Italic)
                        ' TextFeldMarkierung feeds TextFeldMarkieren and TextDrucken, which fill a
                        ' marked field with TextFeldMarkierFarbe, or with grey when printing
                        ' without colour.
                        If TextFeldMarkierungAktiv > 0 Then
                            TextFeldMarkierung(Stimme, Nummer) = 1
                        End If
                    End If

                    ' ------ Bei den Y-Koordinaten geht es immer von Oben nach unten ---------------------
                    zy = (TextQuerY + TextFeldYPos(Stimme, Nummer)) * skalierung + frmZither.panNotenblatt.Top
                    ' The top of the box must lie between the panel's top and bottom edges, and
                    ' TextAbstandTopNotenblatt holds the panel's Top. Example: TextQuerY 10, field
                    ' Y 20, 4 px/mm and panel Top 50 give zy = (10 + 20) × 4 + 50 = 170, which is
                    ' kept if the panel reaches below 170.
                    If zy < TextAbstandTopNotenblatt Or zy > frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top Then
                        zy = 2000   ' z-Position ausserhalb Zither-Blatt
                    Else
                        ' ------------------------------------------------------------------------------------------
                        If zy >= frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top - TextFeldHöhe(Stimme, Nummer) * skalierung Then
                            ' A box that would reach past the panel's bottom edge is made shorter
                            ' instead of moved. With the panel bottom at 650, a field height of 15
                            ' mm (60 px) and zy = 620, the test 620 ≥ 590 holds, so the height
                            ' becomes 650 − 620 − 2 = 28 pixels.
                            Linksversatz = frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top - zy - Querversatz
                        Else
                            ' Otherwise the box gets the field's full height in pixels;
                            ' Linksversatz is the height given to the box below.
                            Linksversatz = TextFeldHöhe(Stimme, Nummer) * skalierung
                        End If
                    End If

                    ' Horizontal pixel position, offset by the panel's Left just as zy is offset
                    ' by its Top. Example: TextQuerX 5, field X 25, 4 px/mm and panel Left 10 give
                    ' zx = (5 + 25) × 4 + 10 = 130.
                    zx = (TextQuerX + TextFeldXPos(Stimme, Nummer)) * skalierung + frmZither.panNotenblatt.Left
                    ' A box that starts left of the panel is not shrunk. Instead it is moved to
                    ' the fixed 2000 and reported through TextFeldAusserhalbLinks.
                    If zx < frmZither.panNotenblatt.Left Then

                        zx = 2000
                        TextFeldAusserhalbLinks = True

                    Else
                        ' ------- Text in diesem Fall auf das Zitherblatt hinein schieben --------------------
                        If zx >= frmZither.panNotenblatt.Width + frmZither.panNotenblatt.Left - TextFeldBreite(Stimme, Nummer) * skalierung Then

                            ' The box is narrowed so that it ends Querversatz pixels before the
                            ' panel's right edge. With the panel spanning 10 to 810, a 40 mm field
                            ' (160 px) and zx = 700, the test 700 ≥ 650 holds and the width
                            ' becomes 810 − 700 − 2 = 108. At zx = 770 the width would be 38.
                            Rechtsversatz = frmZither.panNotenblatt.Width + frmZither.panNotenblatt.Left - zx - Querversatz

                            ' ------------------------------------------------------------------------------------------
                            ' --------- wenn der Text deswegen zu schmal wird => als ausserhalb melden ----------------
                            If Rechtsversatz < TextFontBreiteMinimum Then
                                ' A width under TextFontBreiteMinimum (60), such as the 38 above,
                                ' is reported only on a single sheet that is not drawn crosswise.
                                ' With ZweiBlätter or ZeichnenQuer the narrow box is shown without
                                ' a warning.
                                If Not ZweiBlätter And Not ZeichnenQuer Then
                                    TextFeldAusserhalbRechts = True
                                End If
                            End If
                            ' ----------------------------------------------------------------
                        Else
                            ' When there is enough room, the box gets the field's full width in
                            ' pixels; Rechtsversatz is the width given to the box below.
                            Rechtsversatz = TextFeldBreite(Stimme, Nummer) * skalierung
                        End If


                    End If

                    ' zx, zy and the two sizes are Integer, so the Single results above were
                    ' rounded to whole pixels when they were assigned.
                    frmZither.TextBox1.Top = zy
                    frmZither.TextBox1.Left = zx
                    frmZither.TextBox1.Width = Rechtsversatz
                    frmZither.TextBox1.Height = Linksversatz
                    frmZither.TextBox1.Text = TextFeldText(Stimme, Nummer)
                    ' TextMitRahmen is converted to the BorderStyle enumeration, where 0 is None
                    ' and 1 is FixedSingle. TextDrucken draws a printed frame for the value 1, so
                    ' screen and print agree.
                    frmZither.TextBox1.BorderStyle = TextMitRahmen

                End If

                ' Field 2 of voice 1 goes through the same steps into TextBox2, and the blocks
                ' below repeat them for TextBox3 to TextBox6. A change to the layout rules has to
                ' be made in all six blocks.
                If Stimme = 1 And Nummer = 2 Then
                    TextFeldMarkierung(Stimme, Nummer) = 0
                    If SchriftFett(Stimme, Nummer) = 0 And SchriftSchräg(Stimme, Nummer) = 0 Then
                        frmZither.TextBox2.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer))
                    End If
                    If SchriftFett(Stimme, Nummer) = 1 And SchriftSchräg(Stimme, Nummer) = 0 Then
                        frmZither.TextBox2.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Bold)
                    End If
                    If SchriftFett(Stimme, Nummer) = 0 And SchriftSchräg(Stimme, Nummer) = 1 Then
                        frmZither.TextBox2.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Italic)
                    End If
                    If SchriftFett(Stimme, Nummer) = 1 And SchriftSchräg(Stimme, Nummer) = 1 Then
                        frmZither.TextBox2.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Bold Or FontStyle.Italic)
                        If TextFeldMarkierungAktiv > 0 Then
                            TextFeldMarkierung(Stimme, Nummer) = 1
                        End If
                    End If

                    ' ------ Bei den Y-Koordinaten geht es immer von Oben nach unten ---------------------
                    zy = (TextQuerY + TextFeldYPos(Stimme, Nummer)) * skalierung + frmZither.panNotenblatt.Top
                    If zy < TextAbstandTopNotenblatt Or zy > frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top Then
                        zy = 2000   ' z-Position ausserhalb Zither-Blatt
                    Else
                        ' ------------------------------------------------------------------------------------------
                        If zy >= frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top - TextFeldHöhe(Stimme, Nummer) * skalierung Then
                            Linksversatz = frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top - zy - Querversatz
                        Else
                            Linksversatz = TextFeldHöhe(Stimme, Nummer) * skalierung
                        End If
                    End If

                    zx = (TextQuerX + TextFeldXPos(Stimme, Nummer)) * skalierung + frmZither.panNotenblatt.Left
                    If zx < frmZither.panNotenblatt.Left Then

                        zx = 2000
                        TextFeldAusserhalbLinks = True

                    Else
                        ' ------- Text in diesem Fall auf das Zitherblatt hinein schieben --------------------
                        If zx >= frmZither.panNotenblatt.Width + frmZither.panNotenblatt.Left - TextFeldBreite(Stimme, Nummer) * skalierung Then

                            Rechtsversatz = frmZither.panNotenblatt.Width + frmZither.panNotenblatt.Left - zx - Querversatz

                            ' ------------------------------------------------------------------------------------------
                            ' --------- wenn der Text deswegen zu schmal wird => als ausserhalb melden ----------------
                            If Rechtsversatz < TextFontBreiteMinimum Then
                                If Not ZweiBlätter And Not ZeichnenQuer Then
                                    TextFeldAusserhalbRechts = True
                                End If
                            End If
                            ' ----------------------------------------------------------------
                        Else
                            Rechtsversatz = TextFeldBreite(Stimme, Nummer) * skalierung
                        End If


                    End If

                    frmZither.TextBox2.Top = zy
                    frmZither.TextBox2.Left = zx
                    frmZither.TextBox2.Width = Rechtsversatz
                    frmZither.TextBox2.Height = Linksversatz
                    frmZither.TextBox2.Text = TextFeldText(Stimme, Nummer)
                    frmZither.TextBox2.BorderStyle = TextMitRahmen

                End If

                If Stimme = 1 And Nummer = 3 Then
                    TextFeldMarkierung(Stimme, Nummer) = 0
                    If SchriftFett(Stimme, Nummer) = 0 And SchriftSchräg(Stimme, Nummer) = 0 Then
                        frmZither.TextBox3.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer))
                    End If
                    If SchriftFett(Stimme, Nummer) = 1 And SchriftSchräg(Stimme, Nummer) = 0 Then
                        frmZither.TextBox3.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Bold)
                    End If
                    If SchriftFett(Stimme, Nummer) = 0 And SchriftSchräg(Stimme, Nummer) = 1 Then
                        frmZither.TextBox3.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Italic)
                    End If
                    If SchriftFett(Stimme, Nummer) = 1 And SchriftSchräg(Stimme, Nummer) = 1 Then
                        frmZither.TextBox3.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Bold Or FontStyle.Italic)
                        If TextFeldMarkierungAktiv > 0 Then
                            TextFeldMarkierung(Stimme, Nummer) = 1
                        End If
                    End If

                    ' ------ Bei den Y-Koordinaten geht es immer von Oben nach unten ---------------------
                    zy = (TextQuerY + TextFeldYPos(Stimme, Nummer)) * skalierung + frmZither.panNotenblatt.Top
                    If zy < TextAbstandTopNotenblatt Or zy > frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top Then
                        zy = 2000   ' z-Position ausserhalb Zither-Blatt
                    Else
                        ' ------------------------------------------------------------------------------------------
                        If zy >= frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top - TextFeldHöhe(Stimme, Nummer) * skalierung Then
                            Linksversatz = frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top - zy - Querversatz
                        Else
                            Linksversatz = TextFeldHöhe(Stimme, Nummer) * skalierung
                        End If
                    End If

                    zx = (TextQuerX + TextFeldXPos(Stimme, Nummer)) * skalierung + frmZither.panNotenblatt.Left
                    If zx < frmZither.panNotenblatt.Left Then

                        zx = 2000
                        TextFeldAusserhalbLinks = True

                    Else
                        ' ------- Text in diesem Fall auf das Zitherblatt hinein schieben --------------------
                        If zx >= frmZither.panNotenblatt.Width + frmZither.panNotenblatt.Left - TextFeldBreite(Stimme, Nummer) * skalierung Then

                            Rechtsversatz = frmZither.panNotenblatt.Width + frmZither.panNotenblatt.Left - zx - Querversatz

                            ' ------------------------------------------------------------------------------------------
                            ' --------- wenn der Text deswegen zu schmal wird => als ausserhalb melden ----------------
                            If Rechtsversatz < TextFontBreiteMinimum Then
                                If Not ZweiBlätter And Not ZeichnenQuer Then
                                    TextFeldAusserhalbRechts = True
                                End If
                            End If
                            ' ----------------------------------------------------------------
                        Else
                            Rechtsversatz = TextFeldBreite(Stimme, Nummer) * skalierung
                        End If


                    End If

                    frmZither.TextBox3.Top = zy
                    frmZither.TextBox3.Left = zx
                    frmZither.TextBox3.Width = Rechtsversatz
                    frmZither.TextBox3.Height = Linksversatz
                    frmZither.TextBox3.Text = TextFeldText(Stimme, Nummer)
                    frmZither.TextBox3.BorderStyle = TextMitRahmen

                End If


                'Stimme 2 ------------------------------------------------------------
                '------------ Position festlegen -------------------------------
                If Stimme = 2 And Nummer = 1 Then
                    ' Voice 2 uses the same origin, TextQuerX and TextQuerY, as voice 1. Any
                    ' vertical difference between the voices therefore comes from yOffsetStimme2
                    ' and the field's own Y value.
                    TextFeldMarkierung(Stimme, Nummer) = 0
                    If SchriftFett(Stimme, Nummer) = 0 And SchriftSchräg(Stimme, Nummer) = 0 Then
                        frmZither.TextBox4.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer))
                    End If
                    If SchriftFett(Stimme, Nummer) = 1 And SchriftSchräg(Stimme, Nummer) = 0 Then
                        frmZither.TextBox4.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Bold)
                    End If
                    If SchriftFett(Stimme, Nummer) = 0 And SchriftSchräg(Stimme, Nummer) = 1 Then
                        frmZither.TextBox4.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Italic)
                    End If
                    If SchriftFett(Stimme, Nummer) = 1 And SchriftSchräg(Stimme, Nummer) = 1 Then
                        frmZither.TextBox4.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Bold Or FontStyle.Italic)
                        If TextFeldMarkierungAktiv > 0 Then
                            TextFeldMarkierung(Stimme, Nummer) = 1
                        End If
                    End If

                    ' ------ Bei den y-Koordinaten geht es immer von Oben nach unten ---------------------
                    zy = (TextQuerY + TextFeldYPos(Stimme, Nummer)) * skalierung + frmZither.panNotenblatt.Top
                    If zy < TextAbstandTopNotenblatt Or zy > frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top Then
                        zy = 2000   ' z-Position ausserhalb Zither-Blatt
                    Else
                        ' ------------------------------------------------------------------------------------------
                        If zy >= frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top - TextFeldHöhe(Stimme, Nummer) * skalierung Then
                            Linksversatz = frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top - zy - Querversatz
                        Else
                            Linksversatz = TextFeldHöhe(Stimme, Nummer) * skalierung
                        End If
                    End If

                    zx = (TextQuerX + TextFeldXPos(Stimme, Nummer)) * skalierung + frmZither.panNotenblatt.Left
                    If zx < frmZither.panNotenblatt.Left Then

                        zx = 2000
                        TextFeldAusserhalbLinks = True

                    Else
                        ' ------- Text in diesem Fall auf das Zitherblatt hinein schieben --------------------
                        If zx >= frmZither.panNotenblatt.Width + frmZither.panNotenblatt.Left - TextFeldBreite(Stimme, Nummer) * skalierung Then

                            Rechtsversatz = frmZither.panNotenblatt.Width + frmZither.panNotenblatt.Left - zx - Querversatz

                            ' ------------------------------------------------------------------------------------------
                            ' --------- wenn der Text deswegen zu schmal wird => als ausserhalb melden ----------------
                            If Rechtsversatz < TextFontBreiteMinimum Then
                                If Not ZweiBlätter And Not ZeichnenQuer Then
                                    TextFeldAusserhalbRechts = True
                                End If
                            End If
                            ' ----------------------------------------------------------------
                        Else
                            Rechtsversatz = TextFeldBreite(Stimme, Nummer) * skalierung
                        End If


                    End If

                    frmZither.TextBox4.Top = zy
                    frmZither.TextBox4.Left = zx
                    frmZither.TextBox4.Width = Rechtsversatz
                    frmZither.TextBox4.Height = Linksversatz
                    frmZither.TextBox4.Text = TextFeldText(Stimme, Nummer)
                    frmZither.TextBox4.BorderStyle = TextMitRahmen

                End If

                If Stimme = 2 And Nummer = 2 Then
                    TextFeldMarkierung(Stimme, Nummer) = 0
                    If SchriftFett(Stimme, Nummer) = 0 And SchriftSchräg(Stimme, Nummer) = 0 Then
                        frmZither.TextBox5.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer))
                    End If
                    If SchriftFett(Stimme, Nummer) = 1 And SchriftSchräg(Stimme, Nummer) = 0 Then
                        frmZither.TextBox5.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Bold)
                    End If
                    If SchriftFett(Stimme, Nummer) = 0 And SchriftSchräg(Stimme, Nummer) = 1 Then
                        frmZither.TextBox5.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Italic)
                    End If
                    If SchriftFett(Stimme, Nummer) = 1 And SchriftSchräg(Stimme, Nummer) = 1 Then
                        frmZither.TextBox5.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Bold Or FontStyle.Italic)
                        If TextFeldMarkierungAktiv > 0 Then
                            TextFeldMarkierung(Stimme, Nummer) = 1
                        End If
                    End If

                    ' ------ Bei den y-Koordinaten geht es immer von Oben nach unten ---------------------
                    zy = (TextQuerY + TextFeldYPos(Stimme, Nummer)) * skalierung + frmZither.panNotenblatt.Top
                    If zy < TextAbstandTopNotenblatt Or zy > frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top Then
                        zy = 2000   ' z-Position ausserhalb Zither-Blatt
                    Else
                        ' ------------------------------------------------------------------------------------------
                        If zy >= frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top - TextFeldHöhe(Stimme, Nummer) * skalierung Then
                            Linksversatz = frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top - zy - Querversatz
                        Else
                            Linksversatz = TextFeldHöhe(Stimme, Nummer) * skalierung
                        End If
                    End If

                    zx = (TextQuerX + TextFeldXPos(Stimme, Nummer)) * skalierung + frmZither.panNotenblatt.Left
                    If zx < frmZither.panNotenblatt.Left Then

                        zx = 2000
                        TextFeldAusserhalbLinks = True

                    Else
                        ' ------- Text in diesem Fall auf das Zitherblatt hinein schieben --------------------
                        If zx >= frmZither.panNotenblatt.Width + frmZither.panNotenblatt.Left - TextFeldBreite(Stimme, Nummer) * skalierung Then


                            Rechtsversatz = frmZither.panNotenblatt.Width + frmZither.panNotenblatt.Left - zx - Querversatz
                            ' ------------------------------------------------------------------------------------------
                            ' --------- wenn der Text deswegen zu schmal wird => als ausserhalb melden ----------------
                            If Rechtsversatz < TextFontBreiteMinimum Then
                                If Not ZweiBlätter And Not ZeichnenQuer Then
                                    TextFeldAusserhalbRechts = True
                                End If
                            End If
                            ' ----------------------------------------------------------------
                        Else
                            Rechtsversatz = TextFeldBreite(Stimme, Nummer) * skalierung
                        End If


                    End If

                    frmZither.TextBox5.Top = zy
                    frmZither.TextBox5.Left = zx
                    frmZither.TextBox5.Width = Rechtsversatz
                    frmZither.TextBox5.Height = Linksversatz
                    frmZither.TextBox5.Text = TextFeldText(Stimme, Nummer)
                    frmZither.TextBox5.BorderStyle = TextMitRahmen

                End If

                If Stimme = 2 And Nummer = 3 Then
                    TextFeldMarkierung(Stimme, Nummer) = 0
                    If SchriftFett(Stimme, Nummer) = 0 And SchriftSchräg(Stimme, Nummer) = 0 Then
                        frmZither.TextBox6.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer))
                    End If
                    If SchriftFett(Stimme, Nummer) = 1 And SchriftSchräg(Stimme, Nummer) = 0 Then
                        frmZither.TextBox6.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Bold)
                    End If
                    If SchriftFett(Stimme, Nummer) = 0 And SchriftSchräg(Stimme, Nummer) = 1 Then
                        frmZither.TextBox6.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Italic)
                    End If
                    If SchriftFett(Stimme, Nummer) = 1 And SchriftSchräg(Stimme, Nummer) = 1 Then
                        frmZither.TextBox6.Font = New Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Bold Or FontStyle.Italic)
                        If TextFeldMarkierungAktiv > 0 Then
                            TextFeldMarkierung(Stimme, Nummer) = 1
                        End If
                    End If

                    ' ------ Bei den y-Koordinaten geht es immer von Oben nach unten ---------------------
                    zy = (TextQuerY + TextFeldYPos(Stimme, Nummer)) * skalierung + frmZither.panNotenblatt.Top
                    If zy < TextAbstandTopNotenblatt Or zy > frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top Then
                        zy = 2000   ' z-Position ausserhalb Zither-Blatt
                    Else
                        ' ------------------------------------------------------------------------------------------
                        If zy >= frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top - TextFeldHöhe(Stimme, Nummer) * skalierung Then
                            Linksversatz = frmZither.panNotenblatt.Height + frmZither.panNotenblatt.Top - zy - Querversatz
                        Else
                            Linksversatz = TextFeldHöhe(Stimme, Nummer) * skalierung
                        End If
                    End If

                    zx = (TextQuerX + TextFeldXPos(Stimme, Nummer)) * skalierung + frmZither.panNotenblatt.Left
                    If zx < frmZither.panNotenblatt.Left Then

                        zx = 2000
                        TextFeldAusserhalbLinks = True

                    Else
                        ' ------- Text in diesem Fall auf das Zitherblatt hinein schieben --------------------
                        If zx >= frmZither.panNotenblatt.Width + frmZither.panNotenblatt.Left - TextFeldBreite(Stimme, Nummer) * skalierung Then

                            Rechtsversatz = frmZither.panNotenblatt.Width + frmZither.panNotenblatt.Left - zx - Querversatz
                            ' ------------------------------------------------------------------------------------------
                            ' --------- wenn der Text deswegen zu schmal wird => als ausserhalb melden ----------------
                            If Rechtsversatz < TextFontBreiteMinimum Then
                                If Not ZweiBlätter And Not ZeichnenQuer Then
                                    TextFeldAusserhalbRechts = True
                                End If
                            End If
                            ' ----------------------------------------------------------------
                        Else
                            Rechtsversatz = TextFeldBreite(Stimme, Nummer) * skalierung
                        End If
                    End If

                    ' Last of the six blocks: field 3 of voice 2 is written into TextBox6.
                    frmZither.TextBox6.Top = zy
                    frmZither.TextBox6.Left = zx
                    frmZither.TextBox6.Width = Rechtsversatz
                    frmZither.TextBox6.Height = Linksversatz
                    frmZither.TextBox6.Text = TextFeldText(Stimme, Nummer)
                    frmZither.TextBox6.BorderStyle = TextMitRahmen

                End If

            End If

        Next Nummer


    End Sub
    ''' <summary>
    ''' Handles a click on the sheet panel while a text field is being edited, including a click in
    ''' a box that TextFeldAnklicken forwards. It turns the pixel position into sheet millimetres
    ''' and advances TextMausStatus. The steps are placing a new field, arming and finishing a move,
    ''' a width change or a height change, or deleting the field over the wastebasket. The panel is
    ''' redrawn after every click.
    ''' </summary>
    Sub TextBearbeitenClick(ByVal e As MouseEventArgs)
        ' ----- Bei Rechts- oder Mittelklick => abbrechen -----------------
        If e.Button = MouseButtons.Right Or e.Button = MouseButtons.Middle Then
            ' A right or middle click sets the state to "TextBearbeiten", which no case below
            ' handles. The click therefore only ends the current step and triggers the redraw.
            TextMausStatus = "TextBearbeiten"
            frmZither.panNotenblatt.Cursor = Cursors.Default
        End If

        Dim xp, yp As Integer
        Dim SetzX, SetzY, Skalierung As Single
        Dim Stimme As Short = TextStimme
        Dim Nummer As Short = TextFeldNummer

        Skalierung = PixelProMillimeter
        xp = e.X
        yp = e.Y
        ' Inverse of the mapping in TextFeldSetzen, without the panel's Left because the position
        ' is relative to the panel. With 4 px/mm, xOffset 0, GrafikLinksMax 10 and ReferenzOffset
        ' 0, a click at x = 200 gives SetzX = 200 / 4 − 0 − 10 + 0 = 40 mm.
        SetzX = xp / Skalierung - xOffset - GrafikLinksMax + ReferenzOffset
        ' Same inverse for the vertical axis: yOffset is added and GrafikNotenStart and
        ' yOffsetStimme2 are subtracted, mirroring TextQuerY.
        SetzY = yp / Skalierung + yOffset - GrafikNotenStart - yOffsetStimme2
        ' Size in millimetres given to a field when it is first placed on the sheet. It replaces
        ' the size that TextFeldArrayInit derived from TextBox1.
        Dim FeldBreite As Single = 40
        Dim FeldHöhe As Single = 20

        Select Case TextMausStatus ' in welchem Status ist das Programm

            Case "TextAbQuelle"
                ' The Cross cursor is the signal that the click is allowed. TextFeldAnklicken sets
                ' it when an unused field is picked, and TextBearbeitenMove leaves it unchanged
                ' for unused fields, so it stays until this click.
                If frmZither.panNotenblatt.Cursor = Cursors.Cross Then
                    TextFeldXPos(Stimme, Nummer) = SetzX
                    TextFeldYPos(Stimme, Nummer) = SetzY
                    TextFeldBreite(Stimme, Nummer) = FeldBreite
                    TextFeldHöhe(Stimme, Nummer) = FeldHöhe
                    frmZither.panNotenblatt.Cursor = Cursors.Default
                    ' From here on the field counts as used, so TextFeldSetzen lays it out and
                    ' TextBearbeitenMove tests its handles.
                    TextFeldBelegt(Stimme, Nummer) = 1
                    DatenGeändert = True
                    ' FeldBereit is the resting state from which TextBearbeitenMove looks for the
                    ' corner and edge handles.
                    TextMausStatus = "FeldBereit"
                End If

            Case "Verbreitern"
                ' The first click on a handle only arms the change. The Cross cursor stays because
                ' TextBearbeitenMove has no case for BreiteSetzen or HöheSetzen, and the next
                ' click sets the size.
                TextMausStatus = "BreiteSetzen"
                frmZither.panNotenblatt.Cursor = Cursors.Cross

            Case "Verhöhen"
                TextMausStatus = "HöheSetzen"
                frmZither.panNotenblatt.Cursor = Cursors.Cross

            Case "Verschieben"
                ' In TextAbBlatt the Move handler checks the print region and the wastebasket, and
                ' the next click drops the field.
                TextMausStatus = "TextAbBlatt"
                frmZither.panNotenblatt.Cursor = Cursors.Cross

            Case "TextAbBlatt"
                ' The wastebasket is the area right of xPosPapierkorb and below yPosPapierkorb. It
                ' is tested on the raw click position in panel pixels, not on millimetres.
                If xp > xPosPapierkorb And yp > yPosPapierkorb Then ' In der Papierkorb-Position
                    TextFeldBelegt(Stimme, Nummer) = 0
                    ' TextFeldBelegt is cleared first so that TextfelderRuhePosition puts the
                    ' default text back into this field's box. The array text is then reset to
                    ' match.
                    TextfelderRuhePosition()
                    TextFeldText(Stimme, Nummer) = FeldStandartText(Stimme, Nummer)

                Else ' Text verschieben und setzen
                    ' The field is moved only when TextBearbeitenMove left the Cross cursor. That
                    ' happens when the pointer was inside the print region and outside the ±3 mm
                    ' zone around the old position.
                    If frmZither.panNotenblatt.Cursor = Cursors.Cross Then
                        TextFeldXPos(Stimme, Nummer) = SetzX
                        TextFeldYPos(Stimme, Nummer) = SetzY
                    End If

                End If
                frmZither.panNotenblatt.Cursor = Cursors.Default
                ' Set on every drop, also when the cursor was not Cross and nothing moved.
                DatenGeändert = True
                TextMausStatus = "FeldBereit"

            Case "BreiteSetzen"

                ' The new right edge must lie more than TextFeldMinimum beyond the left edge,
                ' otherwise the width stays. Example: XPos 30 and a click at SetzX 72 give a width
                ' of 42 mm. If TextFeldMinimum were 5, a click at 34 would change nothing.
                If SetzX > TextFeldXPos(Stimme, Nummer) + TextFeldMinimum Then
                    TextFeldBreite(Stimme, Nummer) = SetzX - TextFeldXPos(Stimme, Nummer)
                    DatenGeändert = True
                End If
                frmZither.panNotenblatt.Cursor = Cursors.Default
                TextMausStatus = "FeldBereit"

            Case "HöheSetzen"

                ' Height works the same way from the top edge. With YPos 50 and a click at SetzY
                ' 62, the height becomes 12 mm if TextFeldMinimum is below 12.
                If SetzY > TextFeldYPos(Stimme, Nummer) + TextFeldMinimum Then
                    TextFeldHöhe(Stimme, Nummer) = SetzY - TextFeldYPos(Stimme, Nummer)
                    DatenGeändert = True
                End If
                frmZither.panNotenblatt.Cursor = Cursors.Default
                TextMausStatus = "FeldBereit"

        End Select

        ' Redraws after every click, cancelled or not, so the sheet shows the current arrays.
        ZitherGrafikZeichnen(True)
    End Sub
    ''' <summary>
    ''' Runs on mouse movement while a used text field is being edited and only decides the cursor
    ''' and TextMausStatus; the arrays are not changed. Over the selected field's top-left corner,
    ''' right edge or bottom edge it arms moving, widening or raising with the Hand cursor. While a
    ''' field is being carried, it shows Cross where a drop is accepted.
    ''' </summary>
    Sub TextBearbeitenMove(ByVal evA As MouseEventArgs)
        Dim EX, EY, ZitherDruckBreite, SetzX, SetzY, Skalierung As Single
        ' Hit tolerance in millimetres around the corner and beyond the edges.
        Dim TextFehler As Single = 3
        Dim Stimme As Short = TextStimme
        Dim Nummer As Short = TextFeldNummer

        Skalierung = PixelProMillimeter
        EX = evA.X
        EY = evA.Y

        SetzX = EX / Skalierung - xOffset - GrafikLinksMax + ReferenzOffset
        SetzY = EY / Skalierung + yOffset - GrafikNotenStart - yOffsetStimme2

        Dim cursorChanged As Boolean = False

        ' Unused fields are ignored, which keeps the Cross cursor that TextFeldAnklicken set for
        ' placing a new field.
        If TextFeldBelegt(Stimme, Nummer) = 1 Then

            Select Case TextMausStatus

                ' ----------------- Textfeld setzen ------------------------
                Case "TextAbQuelle", "TextAbBlatt"

                    Dim aendern As Boolean = True
                    ' Within ±3 mm of the field's current corner nothing changes, so the cursor
                    ' stays as it was. Example: with XPos 40 and YPos 20, any SetzX between 37 and
                    ' 43 together with any SetzY between 17 and 23 counts as the old place.
                    If SetzX > TextFeldXPos(Stimme, Nummer) - TextFehler And SetzX < TextFeldXPos(Stimme, Nummer) + TextFehler Then
                        If SetzY > TextFeldYPos(Stimme, Nummer) - TextFehler And SetzY < TextFeldYPos(Stimme, Nummer) + TextFehler Then
                            aendern = False
                        End If
                    End If

                    ' ----- über dem Papierkorb --------------------------
                    If EX > xPosPapierkorb And EY > yPosPapierkorb Then
                        ' Over the wastebasket the cursor is Cross. TextBearbeitenClick tests the
                        ' wastebasket before the cursor, so a drop there deletes the field instead
                        ' of moving it.
                        aendern = False
                        frmZither.panNotenblatt.Cursor = Cursors.Cross
                    End If

                    If aendern Then
                        ' With two sheets and a separator line, the right limit of the accepted
                        ' region is AbschneidMassX(2); otherwise it is the end of the print area.
                        If ZweiBlätter And TrennLinieX > 0 Then
                            ZitherDruckBreite = AbschneidMassX(2)
                        Else
                            ZitherDruckBreite = DruckBereichsAnfangX + DruckBereichX
                        End If
                        frmZither.panNotenblatt.Cursor = Cursors.Default
                        ' Cross is shown only inside the print area in both directions, with a 5
                        ' mm margin at the bottom and right and GrafikObenMax − 5 as the upper
                        ' limit. Here the pointer is converted directly with EY / Skalierung and
                        ' the offsets, not through SetzX and SetzY.
                        If EY / Skalierung > GrafikObenMax - 5 - yOffset And EY / Skalierung < DruckBereichsAnfangY + DruckBereichY - yOffset - 5 Then

                            If EX / Skalierung > DruckBereichsAnfangX + xOffset And EX / Skalierung < ZitherDruckBreite + xOffset - 5 Then
                                frmZither.panNotenblatt.Cursor = Cursors.Cross
                            End If
                        End If

                    End If

                ' The handle tests run in order and each hit overwrites the previous one. If a
                ' very small field makes two tests hit, the later test decides the state.
                Case "TextBearbeiten", "FeldBereit", "Verbreitern", "Verhöhen", "Verschieben"
                    If SetzX > TextFeldXPos(Stimme, Nummer) - TextFehler And SetzX < TextFeldXPos(Stimme, Nummer) + TextFehler Then
                        If SetzY > TextFeldYPos(Stimme, Nummer) - TextFehler And SetzY < TextFeldYPos(Stimme, Nummer) + TextFehler Then
                            frmZither.panNotenblatt.Cursor = Cursors.Hand
                            TextMausStatus = "Verschieben"
                            cursorChanged = True
                        End If
                    End If


                    ' Right-edge handle: a strip up to 3 mm to the right of the right edge,
                    ' between the top and bottom edges. Example: XPos 40 and width 30 accept a
                    ' SetzX between 70 and 73.
                    If SetzX > TextFeldXPos(Stimme, Nummer) + TextFeldBreite(Stimme, Nummer) And SetzX < TextFeldXPos(Stimme, Nummer) + TextFeldBreite(Stimme, Nummer) + TextFehler Then
                        If SetzY > TextFeldYPos(Stimme, Nummer) And SetzY < TextFeldYPos(Stimme, Nummer) + TextFeldHöhe(Stimme, Nummer) Then
                            frmZither.panNotenblatt.Cursor = Cursors.Hand
                            TextMausStatus = "Verbreitern"
                            cursorChanged = True
                        End If
                    End If
                    ' Bottom-edge handle: a strip up to 3 mm below the bottom edge, between the
                    ' left and right edges.
                    If SetzY > TextFeldYPos(Stimme, Nummer) + TextFeldHöhe(Stimme, Nummer) And SetzY < TextFeldYPos(Stimme, Nummer) + TextFeldHöhe(Stimme, Nummer) + TextFehler Then
                        If SetzX > TextFeldXPos(Stimme, Nummer) And SetzX < TextFeldXPos(Stimme, Nummer) + TextFeldBreite(Stimme, Nummer) Then
                            frmZither.panNotenblatt.Cursor = Cursors.Hand
                            TextMausStatus = "Verhöhen"
                            cursorChanged = True
                        End If
                    End If

                    ' Moving off all handles returns to FeldBereit with the default cursor, so a
                    ' later click does nothing but redraw.
                    If Not cursorChanged Then
                        frmZither.panNotenblatt.Cursor = Cursors.Default
                        TextMausStatus = "FeldBereit"
                    End If

            End Select
        End If

    End Sub
    ''' <summary>
    ''' Parks the picture positions of both voices at BildPosAusserhalb, the same value
    ''' BildFeldSetzen uses for the location of a deleted picture.
    ''' </summary>
    Sub BildPosInitAusserhalb()
        BildXpos1 = BildPosAusserhalb
        BildYpos1 = BildPosAusserhalb

        BildXpos2 = BildPosAusserhalb
        BildYpos2 = BildPosAusserhalb

    End Sub

    ''' <summary>
    ''' Picture counterpart of TextBearbeitenMove, for the voice in ZitherStimme. While searching,
    ''' it shows the Hand cursor near the picture's upper left corner. While moving, it shows Cross
    ''' where BildFeldBearbeitenClick will accept the drop.
    ''' </summary>
    Sub BildFeldBearbeitenMove(ByVal evA As MouseEventArgs)
        Dim EX, EY, ZitherDruckBreite, SetzX, SetzY, Skalierung As Single
        Dim BildFehler As Single = 3

        Skalierung = PixelProMillimeter
        EX = evA.X
        EY = evA.Y

        SetzX = EX / Skalierung - xOffset - GrafikLinksMax + ReferenzOffset
        SetzY = EY / Skalierung + yOffset - GrafikNotenStart - yOffsetStimme2

        Dim cursorChanged As Boolean = False

        If BildVorhanden Then

            Select Case BildMausStatus

                ' ----------------- Bildfeld suchen ------------------------
                Case "BildSuchen", "BildFeldGefunden"
                    If ZitherStimme = 1 Then
                        ' The corner test is one-sided in X: the pointer must be up to 3 mm left
                        ' of BildXpos1, not right of it, while Y may be off by 3 mm either way.
                        ' Example: BildXpos1 50 accepts a SetzX between 47 and 50.
                        If SetzX > BildXpos1 - BildFehler And SetzX < BildXpos1 Then
                            If SetzY > BildYpos1 - BildFehler And SetzY < BildYpos1 + BildFehler Then
                                cursorChanged = True
                            End If
                        End If

                    End If
                    If ZitherStimme = 2 Then
                        If SetzX > BildXpos2 - BildFehler And SetzX < BildXpos2 Then
                            If SetzY > BildYpos2 - BildFehler And SetzY < BildYpos2 + BildFehler Then
                                cursorChanged = True
                            End If
                        End If

                    End If
                    If cursorChanged Then
                        frmZither.panNotenblatt.Cursor = Cursors.Hand
                        ' BildFeldGefunden lets the next click arm the move in
                        ' BildFeldBearbeitenClick; leaving the corner falls back to BildSuchen.
                        BildMausStatus = "BildFeldGefunden"
                    Else
                        frmZither.panNotenblatt.Cursor = Cursors.Default
                        BildMausStatus = "BildSuchen"
                    End If

                Case "BildFeldVerschieben"


                    ' A Boolean local starts as False, so for a ZitherStimme other than 1 or 2 the
                    ' picture is never marked for a drop.
                    Dim aendern As Boolean
                    ' ----- Feld nur bewegen falls ausserhalb des alten Feldes --------------------
                    If ZitherStimme = 1 Then
                        aendern = True
                        ' Within ±3 mm of the picture's current corner the cursor is left alone,
                        ' so the picture is not dropped onto its own place.
                        If SetzX > BildXpos1 - BildFehler And SetzX < BildXpos1 + BildFehler Then
                            If SetzY > BildYpos1 - BildFehler And SetzY < BildYpos1 + BildFehler Then
                                aendern = False
                            End If
                        End If

                    End If
                    If ZitherStimme = 2 Then
                        aendern = True
                        If SetzX > BildXpos2 - BildFehler And SetzX < BildXpos2 + BildFehler Then
                            If SetzY > BildYpos2 - BildFehler And SetzY < BildYpos2 + BildFehler Then
                                aendern = False
                            End If
                        End If

                    End If
                    ' ----- über dem Papierkorb --------------------------
                    If EX > xPosPapierkorb And EY > yPosPapierkorb Then
                        ' The cursor is Cross over the wastebasket. BildFeldBearbeitenClick checks
                        ' the wastebasket first, so a drop there deletes the picture.
                        aendern = False
                        frmZither.panNotenblatt.Cursor = Cursors.Cross
                    End If

                    If aendern Then
                        ' Same accepted region as for text fields, including the second sheet's
                        ' limit AbschneidMassX(2).
                        If ZweiBlätter And TrennLinieX > 0 Then
                            ZitherDruckBreite = AbschneidMassX(2)
                        Else
                            ZitherDruckBreite = DruckBereichsAnfangX + DruckBereichX
                        End If
                        frmZither.panNotenblatt.Cursor = Cursors.Default
                        If EY / Skalierung > GrafikObenMax - 5 - yOffset And EY / Skalierung < DruckBereichsAnfangY + DruckBereichY - yOffset - 5 Then

                            If EX / Skalierung > DruckBereichsAnfangX + xOffset And EX / Skalierung < ZitherDruckBreite + xOffset - 5 Then
                                frmZither.panNotenblatt.Cursor = Cursors.Cross
                            End If
                        End If

                    End If

            End Select
        End If

    End Sub
    ''' <summary>
    ''' Click handler of the picture state machine. A click while the corner is found arms moving
    ''' with the Cross cursor. The next click drops the picture for the voice in ZitherStimme,
    ''' deletes it over the wastebasket, or leaves it in place, and then ends picture editing and
    ''' redraws.
    ''' </summary>
    Sub BildFeldBearbeitenClick(ByVal e As MouseEventArgs)
        ' ----- Bei Rechts- oder Mittelklick => abbrechen -----------------
        If e.Button = MouseButtons.Right Or e.Button = MouseButtons.Middle Then
            ' A right or middle click ends picture editing. BildMausStatus "Ruhe" has no case
            ' below, so nothing else happens.
            BildMausStatus = "Ruhe"
            frmZither.panNotenblatt.Cursor = Cursors.Default
            frmZither.picBild.BorderStyle = BorderStyle.None
            BildBearbeitenAktiv = False
        End If

        Dim xp, yp As Integer
        Dim SetzX, SetzY As Single
        Dim Skalierung As Single = PixelProMillimeter

        xp = e.X
        yp = e.Y
        ' Same inverse mapping as in TextBearbeitenClick, so a picture and a text field clicked at
        ' the same point get the same millimetre values.
        SetzX = xp / Skalierung - xOffset - GrafikLinksMax + ReferenzOffset
        SetzY = yp / Skalierung + yOffset - GrafikNotenStart - yOffsetStimme2

        Select Case BildMausStatus ' in welchem Status ist das Programm

            Case "BildFeldGefunden"
                frmZither.panNotenblatt.Cursor = Cursors.Cross
                BildMausStatus = "BildFeldVerschieben"

            Case "BildFeldVerschieben"
                If ZitherStimme = 1 Then
                    ' Over the wastebasket only this voice's picture is removed, by setting both
                    ' of its coordinates to BildPosGelöscht.
                    If xp > xPosPapierkorb And yp > yPosPapierkorb Then 'In der Papierkorb-Position
                        BildXpos1 = BildPosGelöscht
                        BildYpos1 = BildPosGelöscht
                        ' BildVorhanden is cleared only when the other voice's picture is deleted
                        ' too, since both voices share BildFeld.
                        If BildXpos2 = BildPosGelöscht And BildYpos2 = BildPosGelöscht Then
                            BildVorhanden = False
                        End If
                    Else ' Bild verschieben und setzen
                        ' The drop happens only when BildFeldBearbeitenMove left the Cross cursor,
                        ' that is, inside the print region and away from the old corner.
                        If frmZither.panNotenblatt.Cursor = Cursors.Cross Then
                            BildXpos1 = SetzX
                            BildYpos1 = SetzY
                        End If

                    End If
                End If
                If ZitherStimme = 2 Then
                    If xp > xPosPapierkorb And yp > yPosPapierkorb Then ' In der Papierkorb-Position
                        BildXpos2 = BildPosGelöscht
                        BildYpos2 = BildPosGelöscht
                        If BildXpos1 = BildPosGelöscht And BildYpos1 = BildPosGelöscht Then
                            BildVorhanden = False
                        End If
                    Else ' Bild verschieben und setzen
                        If frmZither.panNotenblatt.Cursor = Cursors.Cross Then
                            BildXpos2 = SetzX
                            BildYpos2 = SetzY
                        End If

                    End If
                End If
                ' Every second click ends the move, whether or not the picture was dropped: the
                ' status goes back to Ruhe, editing is switched off and the sheet is redrawn.
                frmZither.panNotenblatt.Cursor = Cursors.Default
                DatenGeändert = True
                BildMausStatus = "Ruhe"
                ' ------ Sicherstellen, dass die Box nicht stehen bleibt 
                frmZither.picBild.BorderStyle = BorderStyle.None
                BildBearbeitenAktiv = False
                ZitherGrafikZeichnen(True)
        End Select

    End Sub
    ''' <summary>
    ''' Places picBild for the voice in ZitherStimme with the same origin terms as TextFeldSetzen,
    ''' but without the panel's Left and Top, and hands it the shared BildFeld image.
    ''' </summary>
    Sub BildFeldSetzen()

        Dim zx, zy As Single
        Dim Skalierung As Single = PixelProMillimeter

        zx = GrafikLinksMax + xOffset - ReferenzOffset              ' der Einfachheit halber mit den selben Korrekturfaktoren wie für den Text berechnen
        zy = GrafikNotenStart - yOffset + yOffsetStimme2

        If ZitherStimme = 1 Then
            ' A picture counts as present when either coordinate is above BildPosGelöscht. After a
            ' wastebasket drop both coordinates equal it, so the picture goes to the parked
            ' position.
            If BildXpos1 > BildPosGelöscht Or BildYpos1 > BildPosGelöscht Then
                ' Millimetres to pixels: with BildXpos1 20, zx 15 and 4 px/mm, the picture's left
                ' edge is at (20 + 15) × 4 = 140.
                frmZither.picBild.Location = New Point((BildXpos1 + zx) * Skalierung, (BildYpos1 + zy) * Skalierung)
            Else
                ' ---------- Bild ausserhalb des Zitherblattes ablegen ----------------------
                frmZither.picBild.Location = New Point(BildPosAusserhalb * Skalierung, BildPosAusserhalb * Skalierung)
            End If
        End If

        If ZitherStimme = 2 Then
            If BildXpos2 > BildPosGelöscht Or BildYpos2 > BildPosGelöscht Then
                frmZither.picBild.Location = New Point((BildXpos2 + zx) * Skalierung, (BildYpos2 + zy) * Skalierung)
            Else
                frmZither.picBild.Location = New Point(BildPosAusserhalb * Skalierung, BildPosAusserhalb * Skalierung)
            End If
        End If
        frmZither.picBild.Image = BildFeld

    End Sub

    ''' <summary>
    ''' Prints the picture of the voice in ZitherStimme at its millimetre position on the page and
    ''' skips a deleted one.
    ''' </summary>
    Sub BildFeldDrucken(ByVal e As Printing.PrintPageEventArgs)

        ' -------------- Bildfeld drucken ------------------------------------
        If BildVorhanden Then

            ' Page origin in the same units as the field arrays, without PixelProMillimeter: the
            ' sheet origin minus the start of the print area and OffsetBlatt2. TextDrucken uses
            ' the same terms.
            Dim zx As Single = GrafikLinksMax - OffsetBlatt2 - DruckBereichsAnfangX - ReferenzOffset
            Dim zy As Single = GrafikNotenStart + yOffsetStimme2 - DruckBereichsAnfangY

            If ZitherStimme = 1 Then
                If BildXpos1 > BildPosGelöscht Or BildYpos1 > BildPosGelöscht Then
                    ' The overload that takes only a position draws the image at its own physical
                    ' size, so the printed size follows the image's resolution, not a size stored
                    ' here.
                    e.Graphics.DrawImage(BildFeld, BildXpos1 + zx, BildYpos1 + zy)
                End If

            End If
            If ZitherStimme = 2 Then
                If BildXpos2 > BildPosGelöscht Or BildYpos2 > BildPosGelöscht Then
                    e.Graphics.DrawImage(BildFeld, BildXpos2 + zx, BildYpos2 + zy)
                End If
            End If

        End If
    End Sub

    ''' <summary>
    ''' Shows or hides the six boxes and the font button. With the zither sheet active, the boxes of
    ''' one or both voices are visible. Otherwise all boxes are hidden and the font button stays
    ''' only for note text.
    ''' </summary>
    Sub TextFelderSichtbarMachen()

        If ZitherBlattAktiv Then
            frmZither.cmdSchrift.Visible = True
            ' The font button is visible on the sheet but can be used only while a text field is
            ' selected.
            If TextBearbeitenAktiv Then
                frmZither.cmdSchrift.Enabled = True
            Else
                frmZither.cmdSchrift.Enabled = False
            End If
            frmZither.lblZitherBlattTextFelder.Visible = True
            ' "ja" shows the boxes of both voices. Otherwise ZitherStimme picks boxes 1–3 or 4–6,
            ' and any other value leaves their visibility unchanged.
            If ZitherBeideStimmen = "ja" Then
                frmZither.TextBox1.Visible = True
                frmZither.TextBox2.Visible = True
                frmZither.TextBox3.Visible = True
                frmZither.TextBox4.Visible = True
                frmZither.TextBox5.Visible = True
                frmZither.TextBox6.Visible = True
            Else
                If ZitherStimme = 1 Then
                    frmZither.TextBox1.Visible = True
                    frmZither.TextBox2.Visible = True
                    frmZither.TextBox3.Visible = True
                    frmZither.TextBox4.Visible = False
                    frmZither.TextBox5.Visible = False
                    frmZither.TextBox6.Visible = False
                End If
                If ZitherStimme = 2 Then
                    frmZither.TextBox1.Visible = False
                    frmZither.TextBox2.Visible = False
                    frmZither.TextBox3.Visible = False
                    frmZither.TextBox4.Visible = True
                    frmZither.TextBox5.Visible = True
                    frmZither.TextBox6.Visible = True
                End If
            End If
        Else
            ' Outside the sheet the font button serves note text and is hidden when note text is
            ' off.
            If NotenTextAktiv Then
                frmZither.cmdSchrift.Visible = True
                frmZither.cmdSchrift.Enabled = True
            Else
                frmZither.cmdSchrift.Visible = False
            End If
            frmZither.lblZitherBlattTextFelder.Visible = False
            frmZither.TextBox1.Visible = False
            frmZither.TextBox2.Visible = False
            frmZither.TextBox3.Visible = False
            frmZither.TextBox4.Visible = False
            frmZither.TextBox5.Visible = False
            frmZither.TextBox6.Visible = False
        End If


    End Sub
    ''' <summary>
    ''' Colours the six boxes. While a field is being edited, only the selected and used field gets
    ''' FeldMarkierFarbe. Otherwise the fields marked by TextFeldSetzen get TextFeldMarkierFarbe.
    ''' All other boxes become white.
    ''' </summary>
    Sub TextFeldMarkieren()
        Dim Stimme, Nummer As Short


        If TextBearbeitenAktiv Then
            Stimme = TextStimme
            Nummer = TextFeldNummer

            If Stimme = 1 And Nummer = 1 And TextFeldBelegt(1, 1) = 1 Then
                ' The selected field is highlighted only if it is used, so an unused field waiting
                ' for placement stays white.
                frmZither.TextBox1.BackColor = FeldMarkierFarbe
            Else
                frmZither.TextBox1.BackColor = Color.White
            End If

            If Stimme = 1 And Nummer = 2 And TextFeldBelegt(1, 2) = 1 Then
                frmZither.TextBox2.BackColor = FeldMarkierFarbe
            Else
                frmZither.TextBox2.BackColor = Color.White
            End If

            If Stimme = 1 And Nummer = 3 And TextFeldBelegt(1, 3) = 1 Then
                frmZither.TextBox3.BackColor = FeldMarkierFarbe
            Else
                frmZither.TextBox3.BackColor = Color.White
            End If

            If Stimme = 2 And Nummer = 1 And TextFeldBelegt(2, 1) = 1 Then
                frmZither.TextBox4.BackColor = FeldMarkierFarbe
            Else
                frmZither.TextBox4.BackColor = Color.White
            End If

            If Stimme = 2 And Nummer = 2 And TextFeldBelegt(2, 2) = 1 Then
                frmZither.TextBox5.BackColor = FeldMarkierFarbe
            Else
                frmZither.TextBox5.BackColor = Color.White
            End If

            If Stimme = 2 And Nummer = 3 And TextFeldBelegt(2, 3) = 1 Then
                frmZither.TextBox6.BackColor = FeldMarkierFarbe
            Else
                frmZither.TextBox6.BackColor = Color.White
            End If

        Else
            ' Outside text editing, the marking computed in TextFeldSetzen decides. This reads the
            ' arrays of both voices, although TextFeldSetzen updates one voice per call.
            If TextFeldMarkierung(1, 1) = 1 Then
                frmZither.TextBox1.BackColor = TextFeldMarkierFarbe
            Else
                frmZither.TextBox1.BackColor = Color.White
            End If

            If TextFeldMarkierung(1, 2) = 1 Then
                frmZither.TextBox2.BackColor = TextFeldMarkierFarbe
            Else
                frmZither.TextBox2.BackColor = Color.White
            End If

            If TextFeldMarkierung(1, 3) = 1 Then
                frmZither.TextBox3.BackColor = TextFeldMarkierFarbe
            Else
                frmZither.TextBox3.BackColor = Color.White
            End If

            If TextFeldMarkierung(2, 1) = 1 Then
                frmZither.TextBox4.BackColor = TextFeldMarkierFarbe
            Else
                frmZither.TextBox4.BackColor = Color.White
            End If

            If TextFeldMarkierung(2, 2) = 1 Then
                frmZither.TextBox5.BackColor = TextFeldMarkierFarbe
            Else
                frmZither.TextBox5.BackColor = Color.White
            End If

            If TextFeldMarkierung(2, 3) = 1 Then
                frmZither.TextBox6.BackColor = TextFeldMarkierFarbe
            Else
                frmZither.TextBox6.BackColor = Color.White
            End If
        End If


    End Sub
    ''' <summary>
    ''' Prints the used fields of the voice in TextStimme: a background rectangle, an optional black
    ''' frame, and the text at the field's top-left corner. All of it is drawn in the page's drawing
    ''' units with no pixel scaling. Every pen, brush and font created here is disposed before
    ''' returning.
    ''' </summary>
    Sub TextDrucken(ByVal e As Printing.PrintPageEventArgs)

        Dim Nummer, Stimme As Short
        Dim zx, zy As Single
        ' One pen serves both the marked outline and the black frame, and its colour is set again
        ' before each use.
        Dim StiftBreite As New Pen(Color.Black, 0.15)
        Dim SchwarzerPinsel As New SolidBrush(Color.Black)
        Dim WeissenPinsel As New SolidBrush(Color.White)
        Dim RosaPinsel As New SolidBrush(TextFeldMarkierFarbe)
        Dim GrauerPinsel As New SolidBrush(Color.LightGray)

        Stimme = TextStimme
        For Nummer = 1 To 3

            If TextFeldBelegt(Stimme, Nummer) > 0 Then
                ' Four fonts are created per field and only one is drawn with; each is disposed at
                ' the end of the field.
                Dim NormalFont As New System.Drawing.Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer))
                Dim BoldFont As New System.Drawing.Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Bold)
                Dim ItaFont As New System.Drawing.Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Italic)
                Dim BoItFont As New System.Drawing.Font(SchriftName(Stimme, Nummer), SchriftGrösse(Stimme, Nummer), FontStyle.Bold Or FontStyle.Italic)

                ' Page position is the field position plus the sheet origin minus the start of the
                ' print area. With XPos 30, GrafikLinksMax 10, OffsetBlatt2 0,
                ' DruckBereichsAnfangX 5 and ReferenzOffset 0, zx = 35.
                zx = TextFeldXPos(Stimme, Nummer) + GrafikLinksMax - OffsetBlatt2 - DruckBereichsAnfangX - ReferenzOffset
                zy = GrafikNotenStart + yOffsetStimme2 + TextFeldYPos(Stimme, Nummer) - DruckBereichsAnfangY

                ' Marked fields are filled with TextFeldMarkierFarbe when printing in colour and
                ' with light grey otherwise. Unmarked fields get a white fill that covers anything
                ' drawn beneath them.
                If TextFeldMarkierung(Stimme, Nummer) = 1 Then
                    If DruckenFarbig Then
                        StiftBreite.Color = TextFeldMarkierFarbe
                        e.Graphics.DrawRectangle(StiftBreite, zx, zy, TextFeldBreite(Stimme, Nummer), TextFeldHöhe(Stimme, Nummer))
                        e.Graphics.FillRectangle(RosaPinsel, zx, zy, TextFeldBreite(Stimme, Nummer), TextFeldHöhe(Stimme, Nummer))
                    Else
                        e.Graphics.FillRectangle(GrauerPinsel, zx, zy, TextFeldBreite(Stimme, Nummer), TextFeldHöhe(Stimme, Nummer))
                    End If
                Else
                    e.Graphics.FillRectangle(WeissenPinsel, zx, zy, TextFeldBreite(Stimme, Nummer), TextFeldHöhe(Stimme, Nummer))
                End If
                ' ------------------------------------------------------------------------
                If TextMitRahmen = 1 Then
                    ' The frame is drawn after the fill, so the fill does not cover it.
                    StiftBreite.Color = Color.Black
                    e.Graphics.DrawRectangle(StiftBreite, zx, zy, TextFeldBreite(Stimme, Nummer), TextFeldHöhe(Stimme, Nummer))
                End If
                ' Uses the same 0/1 flag combinations as on screen; with a value other than 0 or
                ' 1, no text is printed.
                If SchriftFett(Stimme, Nummer) = 0 And SchriftSchräg(Stimme, Nummer) = 0 Then
                    ' DrawString at a point neither wraps nor clips, so text longer than the field
                    ' runs past its rectangle.
                    e.Graphics.DrawString(TextFeldText(Stimme, Nummer), NormalFont, SchwarzerPinsel, zx, zy)
                End If
                If SchriftFett(Stimme, Nummer) = 1 And SchriftSchräg(Stimme, Nummer) = 0 Then
                    e.Graphics.DrawString(TextFeldText(Stimme, Nummer), BoldFont, SchwarzerPinsel, zx, zy)
                End If
                If SchriftFett(Stimme, Nummer) = 0 And SchriftSchräg(Stimme, Nummer) = 1 Then
                    e.Graphics.DrawString(TextFeldText(Stimme, Nummer), ItaFont, SchwarzerPinsel, zx, zy)
                End If
                If SchriftFett(Stimme, Nummer) = 1 And SchriftSchräg(Stimme, Nummer) = 1 Then
                    e.Graphics.DrawString(TextFeldText(Stimme, Nummer), BoItFont, SchwarzerPinsel, zx, zy)
                End If
                NormalFont.Dispose()
                BoldFont.Dispose()
                ItaFont.Dispose()
                BoItFont.Dispose()

            End If

        Next
        StiftBreite.Dispose()
        SchwarzerPinsel.Dispose()
        WeissenPinsel.Dispose()
        RosaPinsel.Dispose()
        GrauerPinsel.Dispose()

    End Sub
    ''' <summary>
    ''' Shows one warning when TextFeldSetzen flagged a field as left of the sheet or too narrow at
    ''' its right edge. Nothing is shown while xOffset is not 0.
    ''' </summary>
    Sub TextFelderAusserhalb()
        Dim AusserhalbText As String = ""

        If xOffset = 0 Then
            AusserhalbText = ""
            If TextFeldAusserhalbLinks Then
                AusserhalbText = AusserhalbText + frmZitherSprache.UebersetzenWort("links")
            End If
            ' An overflow at the right side is not reported on two sheets, which matches the check
            ' in TextFeldSetzen.
            If TextFeldAusserhalbRechts Then
                If Not ZweiBlätter Then
                    AusserhalbText = AusserhalbText + frmZitherSprache.UebersetzenWort("rechts")
                End If
            End If
            If AusserhalbText <> "" Then
                ' The parts are joined without separators. With both flags set, the message is the
                ' translated " Textfeld ", then "links" and "rechts" as translated, then the
                ' translated sentence.
                AusserhalbText = frmZitherSprache.UebersetzenWort(" Textfeld ") & AusserhalbText & frmZitherSprache.UebersetzenSatz(" ausserhalb des Zitherblattes !")
                MsgBox(AusserhalbText, MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zither-Blatt Problem"))
            End If

        End If

    End Sub
    ''' <summary>
    ''' A click into one of the six boxes selects its field for editing. An unused field is put on
    ''' the sheet by the next click there (TextBearbeitenClick, "TextAbQuelle" with the Cross
    ''' cursor). The box lies over the sheet, so a click into the selected field while a handle is
    ''' armed goes on to TextBearbeitenClick.
    ''' </summary>
    Sub TextFeldAnklicken(ByVal Stimme As Short, ByVal Nummer As Short, ByVal Feld As TextBox, ByVal e As MouseEventArgs)
        ' A click inside the field that is already selected and used, while a handle or drop is
        ' armed, is passed on as a sheet click in panel coordinates instead of reselecting the
        ' field.
        If TextBearbeitenAktiv And TextStimme = Stimme And TextFeldNummer = Nummer And TextFeldBelegt(Stimme, Nummer) = 1 Then
            If TextMausStatus <> "FeldBereit" And TextMausStatus <> "TextBearbeiten" Then
                TextBearbeitenClick(TextFeldMausPunkt(Feld, e))
                Exit Sub
            End If
        End If
        ' Otherwise the clicked field becomes the selected one. Picture and separator-line editing
        ' are switched off so that only one editor reacts to the mouse.
        TextStimme = Stimme
        TextFeldNummer = Nummer
        TextBearbeitenAktiv = True
        BildBearbeitenAktiv = False
        TrennLinieBearbeitenAktiv = False
        ' An unused field waits for placement with the Cross cursor; a used one rests in
        ' FeldBereit until TextBearbeitenMove finds a handle.
        If TextFeldBelegt(Stimme, Nummer) = 0 Then
            TextMausStatus = "TextAbQuelle"
            frmZither.panNotenblatt.Cursor = Cursors.Cross
        Else
            TextMausStatus = "FeldBereit"
        End If
    End Sub
    ''' <summary>
    ''' Mouse over a box: the handles of the selected field are tested as on the sheet.
    ''' </summary>
    Sub TextFeldMausBewegen(ByVal Feld As TextBox, ByVal e As MouseEventArgs)
        ' Forwards only while text editing is active, so hovering over a box during picture
        ' editing leaves the picture state alone.
        If TextBearbeitenAktiv Then
            TextBearbeitenMove(TextFeldMausPunkt(Feld, e))
        End If
    End Sub
    ''' <summary>
    ''' The boxes belong to the form: the mouse position in the box as a position on the sheet panel.
    ''' </summary>
    Function TextFeldMausPunkt(ByVal Feld As TextBox, ByVal e As MouseEventArgs) As MouseEventArgs
        ' Adds the box's offset to the position inside the box and subtracts the panel's offset,
        ' treating the box and the panel as children of one container. Example: box Left 200, e.X
        ' 5 and panel Left 20 give X = 185 in panel pixels.
        Return New MouseEventArgs(e.Button, e.Clicks, Feld.Left + e.X - frmZither.panNotenblatt.Left, Feld.Top + e.Y - frmZither.panNotenblatt.Top, e.Delta)
    End Function
    ''' <summary>
    ''' A click on the picture selects it (frame); BildFeldBearbeitenMove/Click then find its
    ''' upper left corner and move it.
    ''' </summary>
    Sub BildFeldAnklicken()
        ' Switches the editor to the picture and clears text and separator-line editing.
        BildBearbeitenAktiv = True
        TextBearbeitenAktiv = False
        TrennLinieBearbeitenAktiv = False
        frmZither.picBild.BorderStyle = BorderStyle.FixedSingle
        ' BildSuchen makes BildFeldBearbeitenMove look for the corner before any click can move
        ' the picture.
        BildMausStatus = "BildSuchen"
    End Sub
    ''' <summary>
    ''' Text typed into a box; DateiSpeichern writes it with the piece.
    ''' </summary>
    Sub TextFeldTextÜbernehmen(ByVal Stimme As Short, ByVal Nummer As Short, ByVal Text As String)
        ' Only the array is updated here, and DatenGeändert marks the piece as changed.
        TextFeldText(Stimme, Nummer) = Text
        DatenGeändert = True
    End Sub

End Module
