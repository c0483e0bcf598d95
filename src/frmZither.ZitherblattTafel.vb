Partial Friend Class frmZither

    '================================================
    '   ZITHERBLATT
    '================================================
    Private Sub mnuZitherBlatt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlatt.Click
        ' Die Masse des Zitherblattes hängen vom Druckbereich ab
        SubroutinenDrucken.DruckbereichLesen()
    End Sub

    Private Sub mnuZitherBlattErsteStimme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattErsteStimme.Click
        ' ZitherStimme chooses the voice that ZitherBlattErstellen lays out; these two entries
        ' leave ZitherBeideStimmen and the save status as they are.
        ZitherStimme = 1
        Call ZitherBlattErstellen()
    End Sub

    Private Sub mnuZitherBlattZweiteStimme_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattZweiteStimme.Click
        ZitherStimme = 2
        Call ZitherBlattErstellen()
    End Sub

    Private Sub mnuZitherBlattBeideStimmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattBeideStimmen.Click
        ' The old mode is kept because ZitherBlattErstellen may end with Abbruch set; then the
        ' mode goes back, and only a finished sheet marks the data as changed.
        Dim BeideStimmenVorher As String = ZitherBeideStimmen

        ' Beide Stimmen übereinander auf einem Blatt
        ZitherBeideStimmen = "ja"
        Call ZitherBlattErstellen()
        If Abbruch Then
            ZitherBeideStimmen = BeideStimmenVorher
        Else
            ' A non-empty StatusSpeichernUnter makes frmZither_FormClosing refuse a plain save, so
            ' the two-voice sheet has to be saved under a new name.
            StatusSpeichernUnter = "BeideStimmen"
            DatenGeändert = True
        End If
    End Sub

    Private Sub mnuZitherBlattZweiStimmig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattZweiStimmig.Click
        ' Same pattern as the entry above, with mode "zwei" and status "ZweiStimmig"; a cancelled
        ' creation leaves the earlier mode in place.
        Dim BeideStimmenVorher As String = ZitherBeideStimmen

        ' Die zweite Stimme wird zur ersten auf das gleiche Blatt gelegt
        ZitherBeideStimmen = "zwei"
        Call ZitherBlattErstellen()
        If Abbruch Then
            ZitherBeideStimmen = BeideStimmenVorher
        Else
            StatusSpeichernUnter = "ZweiStimmig"
            DatenGeändert = True
        End If
    End Sub

    Private Sub mnuZitherBlatt12ZurückSetzen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlatt12ZurückSetzen.Click
        ' Clears both combined-voice modes and the two TiefHoch flags without any recalculation,
        ' and then switches back to the original view.
        ZitherBeideStimmen = "nein"
        TiefHoch1Aktiv = False
        TiefHoch2Aktiv = False
        ' The status "Zurücksetzen" also blocks a plain save when the form closes, as the message
        ' below tells the user.
        StatusSpeichernUnter = "Zurücksetzen"
        DatenGeändert = True
        MsgBox(frmZitherSprache.UebersetzenSatz("Zitherblatt (1+2 oder (x-x) wieder zurück gesetzt") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Datei speichern unter..!"), vbInformation, frmZitherSprache.UebersetzenWort("Zitherblatt"))
        AnsichtOriginalEinschalten()
    End Sub

    Private Sub mnuZitherBlattRaster_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattRaster.Click
        Call RasterBlattErstellen()
    End Sub

    '================================================
    '   Einstellung von  Lesen / Speichern
    '================================================
    Private Sub mnuZitherBlattEinstellungVonLesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattEinstellungVonLesen.Click

        CommonDialogDateiOpen.InitialDirectory = Pfad
        ' An empty name keeps an earlier file name from being offered for the settings file.
        CommonDialogDateiOpen.FileName = ""
        If Sprache = "D" Then CommonDialogDateiOpen.Filter = "Text-Dateien (*.txt)|*.txt|Alle Dateien (*.*)|*.*"
        If Sprache = "F" Then CommonDialogDateiOpen.Filter = "fichier de text (*.txt)|*.txt|tous les fichier (*.*)|*.*"
        If Sprache = "E" Then CommonDialogDateiOpen.Filter = "Text-files (*.txt)|*.txt|All files (*.*)|*.*"
        If CommonDialogDateiOpen.ShowDialog() = DialogResult.OK Then
            Try
                ' If reading fails, the open file is closed and EinstellungenVonOriginal runs
                ' before the message; the Exit Sub then skips the caption refresh and the rebuild.
                EinstellungVonLesen(CommonDialogDateiOpen.FileName)
            Catch ex As Exception
                FileClose()
                EinstellungenVonOriginal()
                MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !"), vbExclamation, frmZitherSprache.UebersetzenWort("Persönliche Einstellung"))
                Exit Sub
            End Try
            frmZitherSprache.SpracheMenuZitherblattEinstellung()
            ' The sheet is rebuilt only while it is shown, so the new values take effect at once;
            ' otherwise they wait for the next ZitherBlattErstellen.
            If ZitherBlattAktiv Then Call ZitherBlattErstellen()
        End If

    End Sub

    Private Sub mnuZitherBlattEinstellungVonOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattEinstellungVonOriginal.Click

        ' EinstellungenVonOriginal runs only when personal settings are active, but the captions
        ' are refreshed and the shown sheet is rebuilt either way.
        If PersoEinstellungenAktiv Then EinstellungenVonOriginal()
        frmZitherSprache.SpracheMenuZitherblattEinstellung()
        If ZitherBlattAktiv Then Call ZitherBlattErstellen()

    End Sub

    Private Sub mnuZitherBlattEinstellungVonSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattEinstellungVonSpeichern.Click

        ' The save dialog offers the name of the last settings file as its default.
        CommonDialogDateiSave.FileName = EinstellungVonDateiName
        CommonDialogDateiSave.InitialDirectory = Pfad
        If Sprache = "D" Then CommonDialogDateiSave.Filter = "Text-Dateien (*.txt)|*.txt|Alle Dateien (*.*)|*.*"
        If Sprache = "F" Then CommonDialogDateiSave.Filter = "fichier de text (*.txt)|*.txt|tous les fichier (*.*)|*.*"
        If Sprache = "E" Then CommonDialogDateiSave.Filter = "Text-files (*.txt)|*.txt|All files (*.*)|*.*"
        CommonDialogDateiSave.OverwritePrompt = True
        If CommonDialogDateiSave.ShowDialog() = DialogResult.OK Then
            Try
                ' After a failed write the file is closed and the caption refresh is skipped.
                EinstellungVonSpeichern(CommonDialogDateiSave.FileName)
            Catch ex As Exception
                FileClose()
                MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gespeichert werden !"), vbExclamation, frmZitherSprache.UebersetzenWort("Persönliche Einstellung"))
                Exit Sub
            End Try
            frmZitherSprache.SpracheMenuZitherblattEinstellung()
        End If

    End Sub

    '================================================
    '   Zitherblatt-Tafel: Ränder, Noten, Instrument
    '================================================
    ' Scroll kommt nur von der Maus; e.NewValue ist der neue Wert, Value noch der alte.
    ' ZitherBlattEinstellungenSetzen setzt die gleichen Werte zurück, darum wird nur bei einer
    ' Änderung neu gerechnet.
    Private Sub vscLinkerRand_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscLinkerRand.Scroll
        ' The bar is inverted, so the top gives the largest value; for example, Minimum 0, Maximum
        ' 40 and NewValue 10 give Wert 30.
        Dim Wert As Single = vscLinkerRand.Minimum + vscLinkerRand.Maximum - e.NewValue
        ' An unchanged value returns before the label and the costly ZitherBlattNeuBerechnen,
        ' which the scroll events would otherwise repeat for each step of the same value.
        If Wert = ZBLinkerRand Then Exit Sub
        ZBLinkerRand = Wert
        lblLinkerRand.Text = ZBLinkerRand
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub vscUntererRand_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscUntererRand.Scroll
        ' Same inversion as the left margin; Wert is a whole number of the bar's units and is
        ' shown without a format.
        Dim Wert As Single = vscUntererRand.Minimum + vscUntererRand.Maximum - e.NewValue
        If Wert = ZBUntererRand Then Exit Sub
        ZBUntererRand = Wert
        lblUntererRand.Text = ZBUntererRand
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub vscNotenHöhe1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscNotenHöhe1.Scroll
        ' Zehntel Millimeter
        Dim Wert As Single = (vscNotenHöhe1.Minimum + vscNotenHöhe1.Maximum - e.NewValue) / 10
        ' For example, Minimum 20, Maximum 80 and NewValue 30 give (20 + 80 - 30) / 10 = 7.0,
        ' shown as "7.0".
        If Wert = ZBNotenHöhe1 Then Exit Sub
        ZBNotenHöhe1 = Wert
        lblNotenHöhe1.Text = Format(ZBNotenHöhe1, "0.0")
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub vscNotenHöhe2_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscNotenHöhe2.Scroll
        ' Second voice, same tenths scale as vscNotenHöhe1, kept in its own field ZBNotenHöhe2.
        Dim Wert As Single = (vscNotenHöhe2.Minimum + vscNotenHöhe2.Maximum - e.NewValue) / 10
        If Wert = ZBNotenHöhe2 Then Exit Sub
        ZBNotenHöhe2 = Wert
        lblNotenHöhe2.Text = Format(ZBNotenHöhe2, "0.0")
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub vscNotenAbstand1_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscNotenAbstand1.Scroll
        ' The note spacing of voice 1 uses the same inverted tenths scale as the note heights.
        Dim Wert As Single = (vscNotenAbstand1.Minimum + vscNotenAbstand1.Maximum - e.NewValue) / 10
        If Wert = ZBNotenAbstand1 Then Exit Sub
        ZBNotenAbstand1 = Wert
        lblNotenAbstand1.Text = Format(ZBNotenAbstand1, "0.0")
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub vscNotenAbstand2_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscNotenAbstand2.Scroll
        ' Second voice spacing, stored separately, so the two voices can differ after the shared
        ' start value from the load.
        Dim Wert As Single = (vscNotenAbstand2.Minimum + vscNotenAbstand2.Maximum - e.NewValue) / 10
        If Wert = ZBNotenAbstand2 Then Exit Sub
        ZBNotenAbstand2 = Wert
        lblNotenAbstand2.Text = Format(ZBNotenAbstand2, "0.0")
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub vscInstrument_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles vscInstrument.Scroll
        ' Nr. 1 steht beim Maximum
        Dim Nummer As Short = vscInstrument.Maximum + 1 - e.NewValue
        ' With Maximum 9, NewValue 9 gives Nr. 1 and NewValue 1 gives Nr. 9.
        If Nummer = InstrumentNummer Then Exit Sub
        ' An empty slot is refused: setting e.NewValue back moves the thumb to the current
        ' instrument; for example, instrument 3 with Maximum 9 gives position 7.
        If InstrumentNummerVorhanden(Nummer) = 0 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Instrument fehlt !") & " (Nr." & Nummer & ")", vbExclamation, frmZitherSprache.UebersetzenWort("Zitherblatt"))
            e.NewValue = vscInstrument.Maximum + 1 - InstrumentNummer
            Exit Sub
        End If
        InstrumentNummer = Nummer
        ' The label shows the number and both name lines of the newly chosen instrument.
        lblInstrument.Text = "Nr." & InstrumentNummer & vbNewLine & InstrumentNameZeile1(InstrumentNummer) _
                                               & vbNewLine & InstrumentNameZeile2(InstrumentNummer)
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub hscReferenzSaite_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles hscReferenzSaite.Scroll
        ' 0 = automatisch
        If e.NewValue = ReferenzSaiteWahl Then Exit Sub
        ' Values above 0 index ZitherTöne, and that tone picks the name from NotenName, column 4
        ' for German and column 5 for the other languages.
        ReferenzSaiteWahl = e.NewValue
        If ReferenzSaiteWahl > 0 Then
            If Sprache = "D" Then
                lblReferenzSaite.Text = NotenName(ZitherTöne(ReferenzSaiteWahl), 4)
            Else
                lblReferenzSaite.Text = NotenName(ZitherTöne(ReferenzSaiteWahl), 5)
            End If
        Else
            lblReferenzSaite.Text = "Aut"
        End If
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub hscAkkordGrösser_Scroll(ByVal sender As System.Object, ByVal e As System.Windows.Forms.ScrollEventArgs) Handles hscAkkordGrösser.Scroll
        ' The scroll value is stored unscaled in AkkordGrösser.
        If e.NewValue = AkkordGrösser Then Exit Sub
        AkkordGrösser = e.NewValue
        Call ZitherBlattNeuBerechnen()
    End Sub

    '================================================
    '   Zitherblatt-Tafel: Akkorde und Korrekturen
    '================================================
    ' CheckedChanged kommt auch, wenn ZitherBlattEinstellungenSetzen die Tafel setzt: dann ist
    ' kein Blatt aktiv und der Wert bleibt, wie er ist.
    Private Sub chkAkkordeBeiPausen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAkkordeBeiPausen.CheckedChanged
        If Not (ZitherBlattAktiv Or RasterBlattAktiv) Then Exit Sub
        ' Schlag 1 allein geht nur mit Akkorden bei Pausen
        If chkAkkordeBeiPausen.Checked = False Then chkAkkordeBeiPausenSchlag1.Checked = False
        ' AkkordBeiPausen is 0 when the main box is clear, 1 when both boxes are ticked and 2 when
        ' only the main box is ticked.
        Dim Wert As Integer = 0
        If chkAkkordeBeiPausen.Checked Then
            If chkAkkordeBeiPausenSchlag1.Checked Then Wert = 1 Else Wert = 2
        End If
        ' Unticking the main box clears Schlag1 above, which runs the Schlag1 handler first; it
        ' stores 0 and recalculates, so here Wert equals AkkordBeiPausen and the sheet is not
        ' computed twice.
        If Wert = AkkordBeiPausen Then Exit Sub
        AkkordBeiPausen = Wert
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub chkAkkordeBeiPausenSchlag1_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAkkordeBeiPausenSchlag1.CheckedChanged
        If Not (ZitherBlattAktiv Or RasterBlattAktiv) Then Exit Sub
        ' Ticking Schlag1 while the main box is clear unticks it again at once; the nested call
        ' and this one both compute 0 and return on the equality test.
        If chkAkkordeBeiPausen.Checked = False Then chkAkkordeBeiPausenSchlag1.Checked = False
        Dim Wert As Integer = 0
        If chkAkkordeBeiPausen.Checked Then
            If chkAkkordeBeiPausenSchlag1.Checked Then Wert = 1 Else Wert = 2
        End If
        If Wert = AkkordBeiPausen Then Exit Sub
        AkkordBeiPausen = Wert
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub chkAkkordeMollX_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkAkkordeMollX.CheckedChanged
        If Not (ZitherBlattAktiv Or RasterBlattAktiv) Then Exit Sub
        ' There is no test for an unchanged value here, so every call that passes the guard
        ' recalculates the sheet.
        If chkAkkordeMollX.Checked Then AkkordMollX = 1 Else AkkordMollX = 0
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub chkNurErsterSchlag_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkNurErsterSchlag.CheckedChanged
        If Not (ZitherBlattAktiv Or RasterBlattAktiv) Then Exit Sub
        ' 1 = nur erster Schlag, 3 = Schlag 1 und 3, 2 = alle
        If chkNurErsterSchlag.Checked Then chkSchlag13.Checked = False
        ' SchlagWahl is 2 unless one box is ticked; the boxes exclude each other, so at most one
        ' of the two later assignments applies.
        Dim Wert As Integer = 2
        If chkNurErsterSchlag.Checked Then Wert = 1
        If chkSchlag13.Checked Then Wert = 3
        ' Clearing the other box above runs its handler, which already stores the same new value
        ' and recalculates; this call then returns here, so one change computes once.
        If Wert = SchlagWahl Then Exit Sub
        SchlagWahl = Wert
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub chkSchlag13_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkSchlag13.CheckedChanged
        If Not (ZitherBlattAktiv Or RasterBlattAktiv) Then Exit Sub
        ' For example, ticking Schlag13 while NurErsterSchlag is ticked clears it, the nested
        ' handler stores 3 and recalculates, and this call then returns on the equality test.
        If chkSchlag13.Checked Then chkNurErsterSchlag.Checked = False
        Dim Wert As Integer = 2
        If chkNurErsterSchlag.Checked Then Wert = 1
        If chkSchlag13.Checked Then Wert = 3
        If Wert = SchlagWahl Then Exit Sub
        SchlagWahl = Wert
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub chkLinieAuf_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkLinieAuf.CheckedChanged
        If Not (ZitherBlattAktiv Or RasterBlattAktiv) Then Exit Sub
        ' Like the Moll box, each pass through the guard recalculates without comparing to the old
        ' value.
        If chkLinieAuf.Checked Then KorrekturLinieAufAktiv = 1 Else KorrekturLinieAufAktiv = 0
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub chkQuerformat_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkQuerformat.CheckedChanged
        If Not (ZitherBlattAktiv Or RasterBlattAktiv) Then Exit Sub
        ZeichnenQuer = chkQuerformat.Checked
        ' Name beim Speichern unter mit (--)
        If ZeichnenQuer <> ZeichnenQuerDatei Then StatusSpeichernUnter = "ZeichnenQuer"
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub chkTextMitRahmen_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkTextMitRahmen.CheckedChanged
        ' Only the shown zither sheet counts here, not the raster sheet, and only a redraw
        ' follows, without ZitherBlattNeuBerechnen.
        If Not ZitherBlattAktiv Then Exit Sub
        If chkTextMitRahmen.Checked Then TextMitRahmen = 1 Else TextMitRahmen = 0
        DatenGeändert = True
        ' Nur der Rahmen der Textfelder ändert, das Blatt wird neu gezeichnet
        Call ZitherGrafikZeichnen(True)
    End Sub

    Private Sub chkKorrekturFarben_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles chkKorrekturFarben.CheckedChanged
        ' ZitherBlattEinstellungenSetzen löscht das Kästchen zuerst: das Bit darf dabei nicht fallen
        If Not ZitherBlattAktiv Then Exit Sub
        If chkKorrekturFarben.Checked Then
            ' Only bit 0 of AbwechselndeNotenFarbenAktiv belongs to this box, and the other bits
            ' are kept; for example, 2 becomes 3 when ticked and 2 again when cleared.
            AbwechselndeNotenFarbenAktiv = AbwechselndeNotenFarbenAktiv Or &H1
        Else
            AbwechselndeNotenFarbenAktiv = AbwechselndeNotenFarbenAktiv And Not &H1
        End If
        DatenGeändert = True
        ' Nur Farben, das Blatt wird neu gezeichnet
        Call ZitherGrafikZeichnen(True)
    End Sub

    ' 0 = keine Akkorde, 1 = Ziffern Dur, 2 = Buchstaben, 3 = Ziffern immer, 4 = Buchstaben neu
    Private Sub optKeineAkkorde_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optKeineAkkorde.CheckedChanged
        ' A change of option button also fires CheckedChanged for the button that is cleared; the
        ' Checked test lets only the newly set button store AkkordWahl and recalculate.
        If Not (ZitherBlattAktiv Or RasterBlattAktiv) Or Not optKeineAkkorde.Checked Then Exit Sub
        AkkordWahl = 0
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub optZiffernDur_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optZiffernDur.CheckedChanged
        If Not (ZitherBlattAktiv Or RasterBlattAktiv) Or Not optZiffernDur.Checked Then Exit Sub
        AkkordWahl = 1
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub optBuchstaben_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBuchstaben.CheckedChanged
        If Not (ZitherBlattAktiv Or RasterBlattAktiv) Or Not optBuchstaben.Checked Then Exit Sub
        AkkordWahl = 2
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub optZiffernImmer_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optZiffernImmer.CheckedChanged
        If Not (ZitherBlattAktiv Or RasterBlattAktiv) Or Not optZiffernImmer.Checked Then Exit Sub
        AkkordWahl = 3
        Call ZitherBlattNeuBerechnen()
    End Sub

    Private Sub optBuchstabenNeu_CheckedChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles optBuchstabenNeu.CheckedChanged
        If Not (ZitherBlattAktiv Or RasterBlattAktiv) Or Not optBuchstabenNeu.Checked Then Exit Sub
        AkkordWahl = 4
        Call ZitherBlattNeuBerechnen()
    End Sub

    '================================================
    '   Schrift der Textfelder
    '================================================
    Private Sub cmdSchrift_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdSchrift.Click
        ' The dialog opens with the last font that was applied to a zither text field.
        FontDialog1.Font = LetzteSchriftWahl
        If FontDialog1.ShowDialog() = DialogResult.OK Then
            ' A font goes to the zither text field being edited, stored per voice and field, with
            ' bold and italic as 1 or 0; else it goes to the note text box, and with neither
            ' active the choice is dropped.
            If ZitherBlattAktiv And TextBearbeitenAktiv Then
                SchriftName(TextStimme, TextFeldNummer) = FontDialog1.Font.Name
                SchriftGrösse(TextStimme, TextFeldNummer) = FontDialog1.Font.Size
                If FontDialog1.Font.Bold Then SchriftFett(TextStimme, TextFeldNummer) = 1 Else SchriftFett(TextStimme, TextFeldNummer) = 0
                If FontDialog1.Font.Italic Then SchriftSchräg(TextStimme, TextFeldNummer) = 1 Else SchriftSchräg(TextStimme, TextFeldNummer) = 0
                ' Only this branch updates LetzteSchriftWahl, so a font chosen for a note text is
                ' not offered next time.
                LetzteSchriftWahl = FontDialog1.Font
                DatenGeändert = True
                Call ZitherGrafikZeichnen(True)
            ElseIf NotenTextAktiv Then
                ' NotenTextSpeichern liest die Schrift aus dem Feld
                TextBox_NotenText.Font = FontDialog1.Font
            End If
        End If
    End Sub

    '================================================
    '   Blättern
    '================================================
    ' Mono meldet ValueChanged schon, wenn InitializeComponent die Werte setzt: dann ist noch nichts
    ' zu zeichnen.
    Private Sub HScrollBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
        If Not IsHandleCreated Then Exit Sub
        ' Moving right lowers xOffset; for example, GrafikHScrollNull 50, Value 40 and an
        ' increment of 5 give xOffset 50.
        xOffset = (GrafikHScrollNull - HScrollBar1.Value) * GrafikScrollInkrement
        If ZitherBlattAktiv Then Call ZitherGrafikZeichnen(True)
        If RasterBlattAktiv Then Call RasterBlattZeichnen()
    End Sub

    Private Sub VScrollBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
        If Not IsHandleCreated Then Exit Sub
        ' Während das Zitherblatt gerechnet wird, ist keine Ansicht aktiv: nichts zeichnen
        If NotenBlattAktiv Then
            ' On the note sheet the bar value is the number of the top row and is used directly.
            ObersteZeile = VScrollBar1.Value
            NotenblattZeichnen(ObersteZeile)
        ElseIf ZitherBlattAktiv Then
            ' Value 2 is the zero point; for example, Value 5 with an increment of 10 gives 30
            ' minus yOffsetQuer.
            yOffset = (VScrollBar1.Value - 2) * GrafikScrollInkrement - yOffsetQuer
            Call ZitherGrafikZeichnen(True)
        ElseIf RasterBlattAktiv Then
            ' Das Rasterblatt liegt immer quer, ohne Versatz für das Querformat
            yOffset = (VScrollBar1.Value - 2) * GrafikScrollInkrement
            Call RasterBlattZeichnen()
        End If
    End Sub

    Private Sub panNotenblatt_MouseWheel(ByVal sender As System.Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles panNotenblatt.MouseWheel
        ' Ein Schritt der VScrollBar1, ValueChanged zeichnet
        ZitherBlattRadBehandeln(e)
    End Sub

End Class
