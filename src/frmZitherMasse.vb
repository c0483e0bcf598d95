''' <summary>
''' Edits the measurements of a zither instrument and draws a schematic of its body with the
''' dimensions these fields describe. FormularFüllen copies the loaded instrument's values, at index
''' GeleseneInstrumentNummer, into the text boxes. Each TextChanged handler then parses its box into
''' working slot 10 of the shared arrays and colours the box green or pink by range. Each KeyDown
''' handler only warns on Enter when that stored value is out of range. The InstrumentEingabeAktiv
''' flag gates all of these handlers, and ZweiBereiche selects whether the string row is treated as
''' one range or two. Before opening the note sheet, DatenkontrolleMasse treats the pink colour of
''' each relevant box as a failed check.
''' </summary>
Public Class frmZitherMasse
    ''' <summary>
    ''' These two colours are the validity state of every input box: TextChanged handlers set them,
    ''' and DatenkontrolleMasse compares BackColor against TextFeldFarbeSchlecht to decide whether
    ''' the data may be used.
    ''' </summary>
    Dim TextFeldFarbeGut As Color = Color.LightGreen, TextFeldFarbeSchlecht As Color = Color.LightPink
    Private Sub ZitherMasse_Load(ByVal sender As Object, ByVal e As System.EventArgs) Handles MyBase.Load
        ' The flag is cleared while the radio button is set, so rbuEinBereich_CheckedChanged does
        ' not move range values around in slot 10 during loading.
        InstrumentEingabeAktiv = False
        ZweiBereiche = False
        rbuEinBereich.Checked = True
        ' From here on the handlers are live, so every text assignment in FormularFüllen also runs
        ' its TextChanged handler, which fills slot 10 and colours the box.
        InstrumentEingabeAktiv = True
        ' The menu items on frmZither are disabled while this form is open, and ZitherMasseOffen
        ' records that it is open.
        ZitherMasseOffen = True
        frmZither.mnuNeuesInstrumentEinlesen.Enabled = False
        frmZither.mnuNeuesInstrumentLöschen.Enabled = False
        frmZither.mnuNeuesInstrumentListe.Enabled = False
        frmZitherSprache.SprachumschaltungZitherMasse()
        FormularFüllen()
    End Sub
    ''' <summary>
    ''' Reads from the loaded instrument's index, but writes only to controls. The working copy in
    ''' slot 10 is filled indirectly, through the TextChanged handlers that fire on each assignment.
    ''' </summary>
    Private Sub FormularFüllen()
        Dim InstrumentNummer As Short
        InstrumentNummer = GeleseneInstrumentNummer
        lblInstrumentDateiName.Text = PfadUndInstrumentDateiName
        ' Range 1 always starts at string 1 in the working slot. DatenkontrolleMasse uses this
        ' value as the subtrahend when it computes the string spacing in one-range mode.
        Bereich1AnfangSaite(10) = 1
        txtNameZeile1.Text = InstrumentNameZeile1(InstrumentNummer)
        txtNameZeile2.Text = InstrumentNameZeile2(InstrumentNummer)
        txtNummer.Text = GeleseneInstrumentNummer
        ' A range-2 start string greater than zero marks an instrument with two string ranges.
        If Bereich2AnfangSaite(InstrumentNummer) > 0 Then
            ' Checking this button runs rbuZweiBereiche_CheckedChanged, which sets ZweiBereiche.
            ' The text assignments that follow then overwrite whatever that handler seeded.
            rbuZweiBereiche.Checked = True
            ZweiBereiche = True
            ' The split string feeds both Bereich1EndeSaite(10) and Bereich2AnfangSaite(10)
            ' through txtBereichsSaite_TextChanged, so range 1 ends where range 2 begins.
            txtBereichsSaite.Text = Bereich2AnfangSaite(InstrumentNummer)
            txtLetzteSaite.Text = Bereich2EndeSaite(InstrumentNummer)
            txtAbstandB1.Text = Bereich1AnfangEndeAbstand(InstrumentNummer)
            txtAbstandB2.Text = Bereich2AnfangEndeAbstand(InstrumentNummer)
        Else
            rbuEinBereich.Checked = True
            ZweiBereiche = False
            ' In one-range mode txtLetzteSaite and txtAbstandB2 carry range 1's end string and
            ' distance. Their TextChanged handlers pick the target array from ZweiBereiche.
            txtLetzteSaite.Text = Bereich1EndeSaite(InstrumentNummer)
            txtAbstandB2.Text = Bereich1AnfangEndeAbstand(InstrumentNummer)
            ' Clears the range-2 entries in the working slot so an old split does not survive in
            ' one-range mode.
            Bereich2AnfangSaite(10) = 0
            Bereich2EndeSaite(10) = 0
            Bereich2AnfangEndeAbstand(10) = 0.0
        End If
        If AnzahlAkkorde(InstrumentNummer) > 0 Then
            txtAkkord1.Text = "1"
        Else
            txtAkkord1.Text = "0"
        End If
        ' AnzahlAkkorde packs the chord count into its whole part. Only that whole part is shown
        ' here, so a stored 6.2 shows 6.
        txtAkkordLinks.Text = Math.Floor(AnzahlAkkorde(InstrumentNummer))

        ' The first decimal digit is taken as the chord mechanism: for 6.2 the expression gives 10
        ' × 0.2 = 2.
        AkkordMechanik = 10 * (AnzahlAkkorde(InstrumentNummer) - Math.Floor(AnzahlAkkorde(InstrumentNummer)))
        ' Value 0 clears both boxes, 1 checks chkAkkordeUmschaltbar and 2 checks
        ' chkAkkordeDurMoll. The CheckedChanged handlers keep at most one of them checked.
        If AkkordMechanik = 0 Then
            chkAkkordeUmschaltbar.Checked = False
            chkAkkordeDurMoll.Checked = False
        End If
        If AkkordMechanik = 1 Then chkAkkordeUmschaltbar.Checked = True
        If AkkordMechanik = 2 Then chkAkkordeDurMoll.Checked = True

        txtAbschneidOben.Text = AbschneidDreieckXoben(InstrumentNummer)
        txtAbschneidSchräge.Text = AbschneidDreieckSchräge(InstrumentNummer)
        txtBlattAnfangLinks.Text = BlattAnfangLinks(InstrumentNummer)
        txtBlattEndeUnten.Text = BlattEndeUnten(InstrumentNummer)
    End Sub
    ''' <summary>
    ''' Draws onto a Graphics taken from CreateGraphics at fixed pixel coordinates. Nothing is kept
    ''' between calls, so the whole picture is rebuilt on each Paint and after a range switch.
    ''' </summary>
    Private Sub ZitherZeichnen()
        Dim MeinGrafikObjekt As Graphics
        ' VB array bounds are upper indices, so these arrays hold 5, 4, 6 and 5 points.
        Dim MeinPunkt(4), MeinBoden(3), MeinCodeStreifen(5), MeinFeld(4) As Point
        Dim MeinRand As Pen
        Dim MeinText As Font
        Dim MeinHintergrund, CodeRand As SolidBrush

        MeinHintergrund = New SolidBrush(Color.Khaki)

        MeinText = New Font("Arial", 11, FontStyle.Bold)
        MeinGrafikObjekt = Me.CreateGraphics
        ' These controls sit on top of the drawn body, so their background is set to the same
        ' khaki to blend in.
        lblAkkorde.BackColor = Color.Khaki
        lblA4.BackColor = Color.Khaki
        chkAkkordeUmschaltbar.BackColor = Color.Khaki
        chkAkkordeDurMoll.BackColor = Color.Khaki
        MeinRand = New Pen(Color.Black, 3)

        MeinPunkt(0) = New Point(100, 10)
        MeinPunkt(1) = New Point(500, 10)
        MeinPunkt(2) = New Point(700, 340)
        MeinPunkt(3) = New Point(700, 570)
        MeinPunkt(4) = New Point(100, 570)
        ' The body outline: a rectangle with the top-right corner cut diagonally from (500,10) to
        ' (700,340).
        MeinGrafikObjekt.FillPolygon(MeinHintergrund, MeinPunkt)
        MeinGrafikObjekt.DrawPolygon(MeinRand, MeinPunkt)

        MeinBoden(0) = New Point(100, 570)
        MeinBoden(1) = New Point(700, 570)
        MeinBoden(2) = New Point(700, 600)
        MeinBoden(3) = New Point(100, 600)
        MeinGrafikObjekt.FillPolygon(MeinHintergrund, MeinBoden)
        MeinGrafikObjekt.DrawPolygon(MeinRand, MeinBoden)

        ' A thin gold strip near the top that follows the slanted edge of the body down to the
        ' right side.
        MeinCodeStreifen(0) = New Point(100, 50)
        MeinCodeStreifen(1) = New Point(480, 50)
        MeinCodeStreifen(2) = New Point(700, 394)
        MeinCodeStreifen(3) = New Point(700, 410)
        MeinCodeStreifen(4) = New Point(475, 58)
        MeinCodeStreifen(5) = New Point(100, 58)

        CodeRand = New SolidBrush(Color.Gold)
        MeinRand.Width = 1
        MeinGrafikObjekt.FillPolygon(CodeRand, MeinCodeStreifen)
        MeinGrafikObjekt.DrawPolygon(MeinRand, MeinCodeStreifen)

        ' A white field inside the body, with its own cut corner. Its left edge at x=385 is where
        ' the dimension arrows start.
        MeinFeld(0) = New Point(385, 220)
        MeinFeld(1) = New Point(573, 220)
        MeinFeld(2) = New Point(650, 340)
        MeinFeld(3) = New Point(650, 570)
        MeinFeld(4) = New Point(385, 570)
        MeinRand.Width = 1
        CodeRand.Color = Color.White
        MeinGrafikObjekt.FillPolygon(CodeRand, MeinFeld)
        MeinGrafikObjekt.DrawPolygon(MeinRand, MeinFeld)

        MeinRand.DashStyle = System.Drawing.Drawing2D.DashStyle.Dash
        MeinRand.Width = 1
        ' The dashed extension from the field's top-left corner marks the reference line that the
        ' horizontal arrow at y=300 measures from.
        MeinGrafikObjekt.DrawLine(MeinRand, 382, 220, 320, 220)
        MeinGrafikObjekt.DrawLine(MeinRand, 320, 220, 320, 570)
        MeinRand.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
        MeinRand.Width = 1
        MeinGrafikObjekt.DrawLine(MeinRand, 315, 220, 270, 220)
        MeinRand.Width = 2
        ' Each arrow is drawn as a shaft plus two 5-pixel strokes per head, meeting at the shaft's
        ' end point.
        MeinGrafikObjekt.DrawLine(MeinRand, 382, 300, 322, 300)
        MeinGrafikObjekt.DrawLine(MeinRand, 382, 300, 377, 305)
        MeinGrafikObjekt.DrawLine(MeinRand, 382, 300, 377, 295)
        MeinGrafikObjekt.DrawLine(MeinRand, 322, 300, 327, 305)
        MeinGrafikObjekt.DrawLine(MeinRand, 322, 300, 327, 295)

        ' A vertical double arrow at x=280, spanning the field height from y=220 to 570.
        MeinGrafikObjekt.DrawLine(MeinRand, 280, 220, 280, 570)
        MeinGrafikObjekt.DrawLine(MeinRand, 280, 220, 275, 225)
        MeinGrafikObjekt.DrawLine(MeinRand, 280, 220, 285, 225)
        MeinGrafikObjekt.DrawLine(MeinRand, 280, 568, 275, 563)
        MeinGrafikObjekt.DrawLine(MeinRand, 280, 568, 285, 563)

        MeinRand.Width = 1
        MeinRand.DashStyle = System.Drawing.Drawing2D.DashStyle.Solid
        MeinGrafikObjekt.DrawLine(MeinRand, 573, 225, 573, 285)
        MeinRand.Width = 2
        ' A horizontal double arrow across the top of the field, from x=402 to its top-right
        ' corner at x=573.
        MeinGrafikObjekt.DrawLine(MeinRand, 402, 270, 573, 270)
        MeinGrafikObjekt.DrawLine(MeinRand, 407, 265, 402, 270)
        MeinGrafikObjekt.DrawLine(MeinRand, 407, 275, 402, 270)
        MeinGrafikObjekt.DrawLine(MeinRand, 568, 265, 573, 270)
        MeinGrafikObjekt.DrawLine(MeinRand, 568, 275, 573, 270)

        MeinRand.Width = 2
        MeinRand.Color = Color.DarkRed
        ' Dark red verticals mark string positions: the first string at x=400 and the last at
        ' x=680.
        MeinGrafikObjekt.DrawLine(MeinRand, 400, 30, 400, 570)
        MeinGrafikObjekt.DrawLine(MeinRand, 680, 335, 680, 570)

        ' The split string at x=470 is drawn only in two-range mode. The two inputs that only make
        ' sense there are shown or hidden to match.
        If ZweiBereiche = True Then
            ' Bereich 2
            MeinGrafikObjekt.DrawLine(MeinRand, 470, 30, 470, 570)
            txtBereichsSaite.Visible = True
            txtAbstandB1.Visible = True
        Else
            txtBereichsSaite.Visible = False
            txtAbstandB1.Visible = False
        End If

        MeinRand.Width = 2
        MeinRand.Color = Color.Black
        ' The bottom arrow spans from the first to the last string. In two-range mode an X at
        ' x=470 marks the split on it.
        MeinGrafikObjekt.DrawLine(MeinRand, 402, 500, 678, 500)
        MeinGrafikObjekt.DrawLine(MeinRand, 407, 505, 402, 500)
        MeinGrafikObjekt.DrawLine(MeinRand, 407, 495, 402, 500)
        MeinGrafikObjekt.DrawLine(MeinRand, 673, 505, 678, 500)
        MeinGrafikObjekt.DrawLine(MeinRand, 673, 495, 678, 500)
        If ZweiBereiche = True Then
            MeinGrafikObjekt.DrawLine(MeinRand, 465, 505, 475, 495)
            MeinGrafikObjekt.DrawLine(MeinRand, 465, 495, 475, 505)
        End If


        MeinRand.Width = 1
        CodeRand.Color = Color.Black
        ' Two leader lines with dots point to labels "1" and "10". A diagonal arrow runs between
        ' those two points.
        MeinGrafikObjekt.DrawLine(MeinRand, 543, 157, 610, 112)
        MeinGrafikObjekt.DrawLine(MeinRand, 619, 276, 686, 227)
        MeinGrafikObjekt.FillEllipse(CodeRand, 541, 155, 4, 4)
        MeinGrafikObjekt.FillEllipse(CodeRand, 617, 274, 4, 4)

        MeinRand.Width = 2
        MeinGrafikObjekt.DrawLine(MeinRand, 592, 125, 664, 244)
        MeinGrafikObjekt.DrawLine(MeinRand, 592, 135, 592, 125)
        MeinGrafikObjekt.DrawLine(MeinRand, 602, 127, 592, 125)
        MeinGrafikObjekt.DrawLine(MeinRand, 656, 241, 664, 244)
        MeinGrafikObjekt.DrawLine(MeinRand, 665, 235, 664, 244)

        CodeRand.Color = Color.Black
        MeinGrafikObjekt.DrawString("1", MeinText, CodeRand, 542, 135)
        MeinGrafikObjekt.DrawString("10", MeinText, CodeRand, 626, 270)

        ' The outer outlines are drawn again at width 3 last, so the inner lines drawn before them
        ' do not cover the border.
        MeinRand.Width = 3
        MeinRand.Color = Color.Black
        MeinGrafikObjekt.DrawPolygon(MeinRand, MeinPunkt)
        MeinGrafikObjekt.DrawPolygon(MeinRand, MeinBoden)

        ' All pens, brushes, the font and the Graphics are created anew in each call and disposed
        ' here.
        MeinRand.Dispose()
        MeinText.Dispose()
        MeinHintergrund.Dispose()
        CodeRand.Dispose()
        MeinGrafikObjekt.Dispose()
    End Sub
    Private Sub ZitherMasse_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles MyBase.MouseMove

    End Sub

    Private Sub ZitherMasse_Paint(ByVal sender As Object, ByVal e As System.Windows.Forms.PaintEventArgs) Handles MyBase.Paint
        ' e.Graphics is not used. The drawing method gets its own surface from CreateGraphics.
        ZitherZeichnen()
    End Sub

    Private Sub rbuEinBereich_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbuEinBereich.CheckedChanged
        If InstrumentEingabeAktiv = True Then
            ' Only the newly checked button acts. On switching to one range, range 2's end string
            ' and distance become range 1's, and the range-2 slots are zeroed.
            If rbuEinBereich.Checked = True Then
                ZweiBereiche = False
                Bereich1EndeSaite(10) = Bereich2EndeSaite(10)
                Bereich1AnfangEndeAbstand(10) = Bereich2AnfangEndeAbstand(10)
                Bereich2AnfangSaite(10) = 0
                Bereich2EndeSaite(10) = 0
                Bereich2AnfangEndeAbstand(10) = 0.0
                ZitherZeichnen()
            End If
        End If
    End Sub

    Private Sub rbuZweiBereiche_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles rbuZweiBereiche.CheckedChanged
        If InstrumentEingabeAktiv = True Then
            If rbuZweiBereiche.Checked = True Then
                ZweiBereiche = True
                ' On switching to two ranges, the previous last string and total distance move to
                ' range 2. Range 1 then ends at the split string.
                Bereich2EndeSaite(10) = Bereich1EndeSaite(10)
                Bereich2AnfangEndeAbstand(10) = Bereich1AnfangEndeAbstand(10)
                ' If the box still holds "x", the seed "3" is written, which fires TextChanged.
                ' Otherwise the text is unchanged and would fire no event, so the handler is
                ' called directly to copy it into both range slots.
                If txtBereichsSaite.Text = "x" Then txtBereichsSaite.Text = "3" Else txtBereichsSaite_TextChanged(txtBereichsSaite, EventArgs.Empty)
                ' Same pattern for the range-1 distance, seeded with 20, which is the lower bound
                ' of its valid range.
                If txtAbstandB1.Text = "x" Then txtAbstandB1.Text = "20" Else txtAbstandB1_TextChanged(txtAbstandB1, EventArgs.Empty)
                ZitherZeichnen()
            End If
        End If
    End Sub

    Private Sub txtAbschneidOben_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAbschneidOben.KeyDown
        If InstrumentEingabeAktiv = True Then
            If e.KeyData = Keys.Enter Then
                ' KeyDown does no parsing. It checks the value the TextChanged handler already
                ' stored in slot 10, so it only warns on Enter and never blocks input.
                If AbschneidDreieckXoben(10) < 1 Or AbschneidDreieckXoben(10) > 300 Then
                    MsgBox(frmZitherSprache.UebersetzenSatz(" --> muss zwischen 1 und 300 liegen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))

                End If
            End If
        End If
    End Sub

    Private Sub txtAbschneidOben_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAbschneidOben.TextChanged
        If InstrumentEingabeAktiv = True Then
            Try
                AbschneidDreieckXoben(10) = txtAbschneidOben.Text
            Catch 'hier keine Fehlermeldung, wurde schon bei keydown gemacht
                ' Writing "0" fires this handler again, which stores 0 and paints the box pink
                ' because 0 is below 1.
                txtAbschneidOben.Text = "0"
            End Try
            If AbschneidDreieckXoben(10) < 1 Or AbschneidDreieckXoben(10) > 300 Then
                txtAbschneidOben.BackColor = TextFeldFarbeSchlecht
            Else
                txtAbschneidOben.BackColor = TextFeldFarbeGut
            End If
        End If
    End Sub

    Private Sub txtBereichsSaite_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBereichsSaite.KeyDown
        If InstrumentEingabeAktiv = True Then
            If e.KeyData = Keys.Enter Then
                If Bereich1EndeSaite(10) < 2 Or Bereich1EndeSaite(10) > 41 Then
                    MsgBox(frmZitherSprache.UebersetzenSatz(" --> muss zwischen 2 und 41 liegen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))

                End If
            End If

        End If
    End Sub

    Private Sub txtBereichsSaite_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBereichsSaite.TextChanged
        If InstrumentEingabeAktiv = True Then
            Try
                ' The split string is written to both slots, so range 1's end and range 2's start
                ' always stay equal.
                Bereich1EndeSaite(10) = txtBereichsSaite.Text
                Bereich2AnfangSaite(10) = txtBereichsSaite.Text
            Catch
                txtBereichsSaite.Text = "0"
            End Try
            ' Valid split strings are 2 to 41. A value of 3, for example, gives range 1 strings 1
            ' to 3.
            If Bereich1EndeSaite(10) < 2 Or Bereich1EndeSaite(10) > 41 Then
                txtBereichsSaite.BackColor = TextFeldFarbeSchlecht
            Else
                txtBereichsSaite.BackColor = TextFeldFarbeGut
            End If
            ' The last string must not lie below the split string.
            If ZweiBereiche = True Then
                ' Changing the split also moves the lower bound for the last string, so
                ' txtLetzteSaite is recoloured here as well.
                If Bereich2EndeSaite(10) < Bereich2AnfangSaite(10) Or Bereich2EndeSaite(10) > 41 Then
                    txtLetzteSaite.BackColor = TextFeldFarbeSchlecht
                Else
                    txtLetzteSaite.BackColor = TextFeldFarbeGut
                End If
            End If
        End If
    End Sub

    Private Sub txtLetzteSaite_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtLetzteSaite.KeyDown
        If InstrumentEingabeAktiv = True Then
            If e.KeyData = Keys.Enter Then
                If ZweiBereiche = True Then
                    ' In two-range mode the box text is converted on the spot and checked against
                    ' the range-2 start. In one-range mode the stored range-1 end is checked.
                    If CShort(txtLetzteSaite.Text) < Bereich2AnfangSaite(10) Or CShort(txtLetzteSaite.Text) > 41 Then
                        MsgBox(frmZitherSprache.UebersetzenSatz(" --> muss zwischen Bereich 2 Anfangs-Saite und 41 liegen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))
                    End If
                Else
                    If (Bereich1EndeSaite(10) < 2 Or Bereich1EndeSaite(10) > 41) Then
                        MsgBox(frmZitherSprache.UebersetzenSatz(" --> muss zwischen 2 und 41 liegen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))
                    End If
                End If
            End If
        End If
    End Sub


    Private Sub txtLetzteSaite_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtLetzteSaite.TextChanged
        If InstrumentEingabeAktiv = True Then
            ' The same box holds range 2's end in two-range mode and range 1's end otherwise.
            If ZweiBereiche = True Then
                Try
                    Bereich2EndeSaite(10) = txtLetzteSaite.Text
                Catch
                    txtLetzteSaite.Text = "0"
                End Try
                ' With a split at 20, for example, last strings from 20 to 41 are green and 19 is
                ' pink.
                If Bereich2EndeSaite(10) < Bereich2AnfangSaite(10) Or Bereich2EndeSaite(10) > 41 Then
                    txtLetzteSaite.BackColor = TextFeldFarbeSchlecht
                Else
                    txtLetzteSaite.BackColor = TextFeldFarbeGut
                End If
            Else
                Try
                    Bereich1EndeSaite(10) = txtLetzteSaite.Text
                Catch
                    txtLetzteSaite.Text = "0"
                End Try
                If (Bereich1EndeSaite(10) < 2 Or Bereich1EndeSaite(10) > 41) Then
                    txtLetzteSaite.BackColor = TextFeldFarbeSchlecht
                Else
                    txtLetzteSaite.BackColor = TextFeldFarbeGut
                End If
            End If
        End If
    End Sub

    Private Sub txtAbstandB1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAbstandB1.KeyDown
        If InstrumentEingabeAktiv = True Then
            ' The range-1 distance exists only with two ranges, so no warning is given in
            ' one-range mode.
            If ZweiBereiche = True Then
                If e.KeyData = Keys.Enter Then
                    If Bereich1AnfangEndeAbstand(10) < 20 Or Bereich1AnfangEndeAbstand(10) > 400 Then
                        MsgBox(frmZitherSprache.UebersetzenSatz(" --> muss zwischen 20 und 400 liegen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))

                    End If
                End If
            End If
        End If
    End Sub

    Private Sub txtAbstandB1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAbstandB1.TextChanged
        If InstrumentEingabeAktiv = True Then
            If ZweiBereiche = True Then
                Try
                    Bereich1AnfangEndeAbstand(10) = txtAbstandB1.Text
                Catch
                    txtAbstandB1.Text = "0"
                End Try

                If Bereich1AnfangEndeAbstand(10) < 20 Or Bereich1AnfangEndeAbstand(10) > 400 Then
                    txtAbstandB1.BackColor = TextFeldFarbeSchlecht
                Else
                    txtAbstandB1.BackColor = TextFeldFarbeGut
                End If
            Else
                ' In one-range mode the range-2 distance in slot 10 is zeroed instead of parsing
                ' this hidden box.
                Bereich2AnfangEndeAbstand(10) = 0.0
            End If
        End If
    End Sub

    Private Sub txtAbstandB2_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAbstandB2.KeyDown
        If InstrumentEingabeAktiv = True Then
            If e.KeyData = Keys.Enter Then
                If CSng(txtAbstandB2.Text) < 20 Or CSng(txtAbstandB2.Text) > 400 Then
                    MsgBox(frmZitherSprache.UebersetzenSatz(" --> muss zwischen 20 und 400 liegen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))

                End If
            End If
        End If
    End Sub

    Private Sub txtAbstandB2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAbstandB2.TextChanged
        If InstrumentEingabeAktiv = True Then
            ' The box holds range 2's distance with two ranges and range 1's whole distance with
            ' one. Both use the bounds 20 to 400.
            If ZweiBereiche = True Then
                Try
                    Bereich2AnfangEndeAbstand(10) = txtAbstandB2.Text
                Catch
                    txtAbstandB2.Text = "0"
                End Try
                If Bereich2AnfangEndeAbstand(10) < 20 Or Bereich2AnfangEndeAbstand(10) > 400 Then
                    txtAbstandB2.BackColor = TextFeldFarbeSchlecht
                Else
                    txtAbstandB2.BackColor = TextFeldFarbeGut
                End If
            Else
                Try
                    Bereich1AnfangEndeAbstand(10) = txtAbstandB2.Text
                Catch
                    txtAbstandB2.Text = "0"
                End Try
                If Bereich1AnfangEndeAbstand(10) < 20 Or Bereich1AnfangEndeAbstand(10) > 400 Then
                    txtAbstandB2.BackColor = TextFeldFarbeSchlecht
                Else
                    txtAbstandB2.BackColor = TextFeldFarbeGut
                End If
            End If
        End If
    End Sub

    Private Sub txtAbschneidSchräge_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAbschneidSchräge.KeyDown
        If InstrumentEingabeAktiv = True Then
            If e.KeyData = Keys.Enter Then
                ' The slant value must be 80 to 200. DatenkontrolleMasse later also requires it to
                ' exceed nine string spacings.
                If AbschneidDreieckSchräge(10) < 80 Or AbschneidDreieckSchräge(10) > 200 Then
                    MsgBox(frmZitherSprache.UebersetzenSatz(" --> muss zwischen 80 und 200 liegen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))

                End If
            End If
        End If
    End Sub

    Private Sub txtAbschneidSchräge_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAbschneidSchräge.TextChanged
        If InstrumentEingabeAktiv = True Then
            Try
                AbschneidDreieckSchräge(10) = txtAbschneidSchräge.Text
            Catch
                txtAbschneidSchräge.Text = "0"
            End Try

            If AbschneidDreieckSchräge(10) < 80 Or AbschneidDreieckSchräge(10) > 200 Then
                txtAbschneidSchräge.BackColor = TextFeldFarbeSchlecht
            Else
                txtAbschneidSchräge.BackColor = TextFeldFarbeGut
            End If
        End If

    End Sub

    Private Sub txtBlattAnfangLinks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBlattAnfangLinks.KeyDown
        If InstrumentEingabeAktiv = True Then
            If e.KeyData = Keys.Enter Then
                If BlattAnfangLinks(10) < 0 Or BlattAnfangLinks(10) > 100 Then
                    MsgBox(frmZitherSprache.UebersetzenSatz("--> muss zwischen 0 und 100 liegen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))

                End If
            End If
        End If
    End Sub

    Private Sub txtBlattAnfangLinks_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBlattAnfangLinks.TextChanged
        If InstrumentEingabeAktiv = True Then
            Try
                BlattAnfangLinks(10) = txtBlattAnfangLinks.Text
            Catch
                txtBlattAnfangLinks.Text = "0"
            End Try

            ' Accepted range is 0 to 100.
            If BlattAnfangLinks(10) < 0 Or BlattAnfangLinks(10) > 100 Then
                txtBlattAnfangLinks.BackColor = TextFeldFarbeSchlecht
            Else
                txtBlattAnfangLinks.BackColor = TextFeldFarbeGut
            End If
        End If
    End Sub

    Private Sub txtBlattEndeUnten_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtBlattEndeUnten.KeyDown
        If InstrumentEingabeAktiv = True Then
            If e.KeyData = Keys.Enter Then
                If BlattEndeUnten(10) < 150 Or BlattEndeUnten(10) > 297 Then
                    MsgBox(frmZitherSprache.UebersetzenSatz(" --> muss zwischen 150 und 297 liegen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))

                End If
            End If
        End If
    End Sub

    Private Sub txtBlattEndeUnten_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtBlattEndeUnten.TextChanged
        If InstrumentEingabeAktiv = True Then
            Try
                BlattEndeUnten(10) = txtBlattEndeUnten.Text
            Catch
                ' Unlike the other boxes, the fallback is "297". It lies inside 150 to 297, so
                ' after bad input the box turns green, not pink.
                txtBlattEndeUnten.Text = "297"
            End Try

            If BlattEndeUnten(10) < 150 Or BlattEndeUnten(10) > 297 Then
                txtBlattEndeUnten.BackColor = TextFeldFarbeSchlecht
            Else
                txtBlattEndeUnten.BackColor = TextFeldFarbeGut
            End If
        End If
    End Sub

    Private Sub txtAkkord1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAkkord1.TextChanged
        If InstrumentEingabeAktiv = True Then
            ' This box acts as an on/off switch. "0" clears the chord count, and any other text is
            ' forced to "1".
            If txtAkkord1.Text = "0" Then
                txtAkkordLinks.Text = "0"
                AnzahlAkkorde(10) = 0.0
            Else
                ' Writing "1" fires this handler once more. The text is then already "1", so
                ' nothing changes and no further event follows.
                txtAkkord1.Text = "1"
            End If
        End If
    End Sub

    Private Sub txtAkkordLinks_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtAkkordLinks.KeyDown
        If InstrumentEingabeAktiv = True Then
            If e.KeyData = Keys.Enter Then
                If AnzahlAkkorde(10) < 0 Or AnzahlAkkorde(10) > 12 Then
                    MsgBox(frmZitherSprache.UebersetzenSatz(" --> muss zwischen 0 und 12 liegen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))

                End If
            End If
        End If
    End Sub

    Private Sub txtAkkordLinks_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtAkkordLinks.TextChanged
        If InstrumentEingabeAktiv = True Then
            Try
                ' Only the typed whole number is stored here. The mechanism digit read in
                ' FormularFüllen is held by the two check boxes, not by this slot.
                AnzahlAkkorde(10) = txtAkkordLinks.Text
            Catch
                txtAkkordLinks.Text = "0"
            End Try

            If AnzahlAkkorde(10) < 0 Or AnzahlAkkorde(10) > 12 Then
                txtAkkordLinks.BackColor = TextFeldFarbeSchlecht
            Else
                txtAkkordLinks.BackColor = TextFeldFarbeGut
            End If
            ' Keeps the on/off box in step. A count of 0 sets txtAkkord1 to "0", whose handler
            ' writes "0" and 0.0 back again.
            If AnzahlAkkorde(10) > 0 Then
                txtAkkord1.Text = "1"
            Else
                txtAkkord1.Text = "0"
            End If
        End If
    End Sub

    Private Sub txtNameZeile1_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNameZeile1.TextChanged
        If InstrumentEingabeAktiv = True Then
            Dim Position As Integer
            ' Chr(34) is the double quote character. A match rejects the whole edit.
            Position = txtNameZeile1.Text.IndexOf(Chr(34))

            If Position >= 0 Then
                MsgBox(frmZitherSprache.UebersetzenSatz(" --> Anführungszeichen nicht erlaubt"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))
                ' Restores the last accepted text from slot 10. The event this fires finds no
                ' quote and stores the same text again.
                txtNameZeile1.Text = InstrumentNameZeile1(10)
                Exit Sub
            End If
            InstrumentNameZeile1(10) = txtNameZeile1.Text
        End If
    End Sub

    Private Sub txtNameZeile2_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNameZeile2.TextChanged
        If InstrumentEingabeAktiv = True Then
            Dim Position As Integer
            Dim FehlerErkannt As Boolean = False
            ' Looks for a CR LF pair; a lone CR or LF is not matched. Both checks run, so text
            ' with a line break and a quote shows two messages before one restore.
            Position = txtNameZeile2.Text.IndexOf(Chr(13) & Chr(10))
            If Position >= 0 Then
                MsgBox(frmZitherSprache.UebersetzenSatz(" --> Enter nicht erlaubt"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))
                FehlerErkannt = True
            End If
            Position = txtNameZeile2.Text.IndexOf(Chr(34))
            If Position >= 0 Then
                MsgBox(frmZitherSprache.UebersetzenSatz(" --> Anführungszeichen nicht erlaubt"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))
                FehlerErkannt = True
            End If
            If FehlerErkannt = True Then
                txtNameZeile2.Text = InstrumentNameZeile2(10)
            Else
                InstrumentNameZeile2(10) = txtNameZeile2.Text
            End If
        End If

    End Sub

    Private Sub txtNummer_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles txtNummer.KeyDown
        If InstrumentEingabeAktiv = True Then
            If e.KeyData = Keys.Enter Then
                ' Instrument numbers 3 to 9 are accepted. The warning repeats the rejected number
                ' in its text.
                If ProgrammierInstrumentNummer < 3 Or ProgrammierInstrumentNummer > 9 Then
                    MsgBox(frmZitherSprache.UebersetzenWort("Instrument Nr.") & ProgrammierInstrumentNummer & frmZitherSprache.UebersetzenSatz(" nicht erlaubt !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> muss zwischen 3 und 9 liegen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))

                End If
            End If
        End If
    End Sub

    Private Sub txtNummer_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles txtNummer.TextChanged
        If InstrumentEingabeAktiv = True Then
            Try
                ProgrammierInstrumentNummer = txtNummer.Text
            Catch
                txtNummer.Text = "0"
            End Try
            If ProgrammierInstrumentNummer < 3 Or ProgrammierInstrumentNummer > 9 Then
                txtNummer.BackColor = TextFeldFarbeSchlecht
            Else
                txtNummer.BackColor = TextFeldFarbeGut
            End If
        End If
    End Sub

    ''' <summary>
    ''' Only ever sets InstrumentDatenOk to False, so the caller must set it True first, as
    ''' cmdNotenBlattOeffnen_Click_1 does.
    ''' </summary>
    Public Sub DatenkontrolleMasse()
        Dim Klappstegabstand1 As Single

        If ZweiBereiche = True Then
            ' Average spacing between neighbouring strings: for example, 300 over strings 1 to 31
            ' gives 300 / 30 = 10.
            Klappstegabstand1 = Bereich2AnfangEndeAbstand(10) / (Bereich2EndeSaite(10) - Bereich2AnfangSaite(10))
        Else
            Klappstegabstand1 = Bereich1AnfangEndeAbstand(10) / (Bereich1EndeSaite(10) - Bereich1AnfangSaite(10))
        End If

        ' Nine spacings must stay below the slant. With spacing 10 that is 90, so a slant of 100
        ' passes and 80 fails.
        If 9 * Klappstegabstand1 >= AbschneidDreieckSchräge(10) Then
            InstrumentDatenOk = False
            MsgBox(frmZitherSprache.UebersetzenSatz("Abschneide-Dreieck unmöglich !") & vbCrLf & frmZitherSprache.UebersetzenSatz(" --> Abschneid-Dreieck Schräge (10 Stifte) muss grösser sein als 10 Saiten Abstände !") & vbCrLf & frmZitherSprache.UebersetzenSatz(" --> Schräge 10 Stifte = ") & AbschneidDreieckSchräge(10) & frmZitherSprache.UebersetzenSatz(" ? ,  10 Saiten Abstände = ") & 9 * Klappstegabstand1, MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))
        End If

        ' Refreshes the file-name label from the shared path before the field checks.
        lblInstrumentDateiName.Text = PfadUndInstrumentDateiName
        ' The remaining checks read only colours, so a box whose TextChanged never ran since
        ' loading is judged by its current colour.
        If txtNameZeile1.BackColor = TextFeldFarbeSchlecht Then
            InstrumentDatenOk = False
        End If

        If txtNameZeile2.BackColor = TextFeldFarbeSchlecht Then
            InstrumentDatenOk = False
        End If
        If txtNummer.BackColor = TextFeldFarbeSchlecht Then
            InstrumentDatenOk = False
        End If
        ' In one-range mode txtBereichsSaite and txtAbstandB1 are hidden and are not checked.
        If ZweiBereiche = True Then
            If txtBereichsSaite.BackColor = TextFeldFarbeSchlecht Then
                InstrumentDatenOk = False
            End If
            If txtLetzteSaite.BackColor = TextFeldFarbeSchlecht Then
                InstrumentDatenOk = False
            End If
            If txtAbstandB1.BackColor = TextFeldFarbeSchlecht Then
                InstrumentDatenOk = False
            End If
            If txtAbstandB2.BackColor = TextFeldFarbeSchlecht Then
                InstrumentDatenOk = False
            End If
        Else
            If txtLetzteSaite.BackColor = TextFeldFarbeSchlecht Then
                InstrumentDatenOk = False
            End If
            If txtAbstandB2.BackColor = TextFeldFarbeSchlecht Then
                InstrumentDatenOk = False
            End If
        End If
        If txtAkkord1.BackColor = TextFeldFarbeSchlecht Then
            InstrumentDatenOk = False
        End If
        If txtAkkordLinks.BackColor = TextFeldFarbeSchlecht Then
            InstrumentDatenOk = False
        End If
        If txtAbschneidOben.BackColor = TextFeldFarbeSchlecht Then
            InstrumentDatenOk = False
        End If
        If txtAbschneidSchräge.BackColor = TextFeldFarbeSchlecht Then
            InstrumentDatenOk = False
        End If

        If txtBlattAnfangLinks.BackColor = TextFeldFarbeSchlecht Then
            InstrumentDatenOk = False
        End If

        If txtBlattEndeUnten.BackColor = TextFeldFarbeSchlecht Then
            InstrumentDatenOk = False
        End If

    End Sub

    Private Sub cmdNotenBlattOeffnen_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdNotenBlattOeffnen.Click
        ' Resets the flag so that only failures found in this pass count.
        InstrumentDatenOk = True
        DatenkontrolleMasse()
        If InstrumentDatenOk = False Then
            MsgBox(frmZitherSprache.UebersetzenSatz("--> Es sind nicht alle Eingaben in Ordnung !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))
        Else
            ' On success the note sheet view is opened and this form is hidden, not closed, and
            ' marked as no longer open.
            AnsichtProgrammierNotenBlatt()
            Me.Visible = False
            ZitherMasseOffen = False
        End If
    End Sub

    Private Sub cmdAbbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbbrechen.Click
        ' Resets the note sheet through the shared routine, then clears the open flag. This form
        ' is not hidden here.
        NotenBlattZurückStellen()
        ZitherMasseOffen = False
    End Sub

    ''' <summary>
    ''' Public, so other code can disable these three instrument-programming menu items on
    ''' frmZither.
    ''' </summary>
    Public Sub ProgrammierMenuDisable()
        frmZither.mnuNeuesInstrumentZitherBild.Enabled = False
        frmZither.mnuNeuesInstrumentSpeichern.Enabled = False
        frmZither.mnuNeuesInstrumentAbbrechen.Enabled = False

    End Sub

    Private Sub chkAkkordeDurMoll_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAkkordeDurMoll.CheckedChanged
        ' Checking one mechanism unchecks the other. Unchecking leaves the other box as it is, so
        ' both may end up clear, matching mechanism 0.
        If chkAkkordeDurMoll.Checked = True Then chkAkkordeUmschaltbar.Checked = False
    End Sub

    Private Sub chkAkkordeUmschaltbar_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAkkordeUmschaltbar.CheckedChanged
        If chkAkkordeUmschaltbar.Checked = True Then chkAkkordeDurMoll.Checked = False
    End Sub


End Class
