Option Strict Off
Option Explicit On

Partial Friend Class frmZither

    '================================================
    '   Notenblatt / Zitherblatt mit der Maus bearbeiten
    '================================================
    ''' <summary>
    ''' Same order as panNotenblatt_MouseMove: text field, divider line, picture (zither sheet),
    ''' then the note sheet. The empty bar goes in after the bar line found in LeerTakt mode.
    ''' </summary>
    Private Sub panNotenblatt_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles panNotenblatt.MouseClick
        ' Each mode check ends with Exit Sub, so a click goes to exactly one handler, and the
        ' flags are tested in this fixed order: with text and divider editing both set, the text
        ' field wins.
        If TextBearbeitenAktiv Then
            TextBearbeitenClick(eventArgs)
            Exit Sub
        End If
        If TrennLinieBearbeitenAktiv Then
            TrennlinieBearbeitenClick(eventArgs)
            Exit Sub
        End If
        ' With StatusStückBearbeiten False, every click, left or right, goes to
        ' BildFeldBearbeitenClick; the note handlers below are reached only while the piece is
        ' being edited.
        If StatusStückBearbeiten = False Then
            BildFeldBearbeitenClick(eventArgs)
            Exit Sub
        End If
        ' Insertion needs the left button, MausStatus Gefunden and a bar index above 0; afterwards
        ' the mode, the mouse status and the cursor are all reset, so one click inserts one bar. A
        ' right click, or a left click with nothing found, falls through to NotenBearbeitenClick
        ' with LeerTaktAktiv still set.
        If LeerTaktAktiv And eventArgs.Button = MouseButtons.Left Then
            If MausStatus = "Gefunden" And pBildGefunden > 0 Then
                LeerTaktEinfügen(pBildGefunden)
                LeerTaktAktiv = False
                MausStatus = "Ruhe"
                panNotenblatt.Cursor = Cursors.Default
                Exit Sub
            End If
        End If
        NotenBearbeitenClick(eventArgs)
    End Sub

    ' Noten- oder Zeichen-Quelle: die unterste Zeile neu zeichnen
    Private Sub optNotenQuelle_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optNotenQuelle.CheckedChanged
        ' CheckedChanged fires on both radio buttons when the choice switches; testing Checked
        ' lets only the newly chosen one redraw, and only while the note sheet is active and the
        ' piece is being edited.
        If optNotenQuelle.Checked And NotenBlattAktiv And StatusStückBearbeiten Then NotenblattZeichnen(ObersteZeile)
    End Sub

    Private Sub optZeichenQuelle_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles optZeichenQuelle.CheckedChanged
        If optZeichenQuelle.Checked And NotenBlattAktiv And StatusStückBearbeiten Then NotenblattZeichnen(ObersteZeile)
    End Sub

    '================================================
    '   Zitherblatt Text-Felder (1-3 = 1.Stimme, 4-6 = 2.Stimme)
    '================================================
    Private Sub TextBox1_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseClick
        ' The two numbers are the voice and the field within that voice, so TextBox4 passes (2, 1)
        ' and TextBox6 passes (2, 3); the TextChanged handlers below use the same pairs.
        TextFeldAnklicken(1, 1, TextBox1, eventArgs)
    End Sub

    Private Sub TextBox2_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox2.MouseClick
        TextFeldAnklicken(1, 2, TextBox2, eventArgs)
    End Sub

    Private Sub TextBox3_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox3.MouseClick
        TextFeldAnklicken(1, 3, TextBox3, eventArgs)
    End Sub

    Private Sub TextBox4_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox4.MouseClick
        TextFeldAnklicken(2, 1, TextBox4, eventArgs)
    End Sub

    Private Sub TextBox5_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox5.MouseClick
        TextFeldAnklicken(2, 2, TextBox5, eventArgs)
    End Sub

    Private Sub TextBox6_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox6.MouseClick
        TextFeldAnklicken(2, 3, TextBox6, eventArgs)
    End Sub

    Private Sub TextBox1_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseMove
        ' All six boxes forward their movement together with the box itself, so
        ' TextFeldMausBewegen receives coordinates relative to that box.
        TextFeldMausBewegen(TextBox1, eventArgs)
    End Sub

    Private Sub TextBox2_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox2.MouseMove
        TextFeldMausBewegen(TextBox2, eventArgs)
    End Sub

    Private Sub TextBox3_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox3.MouseMove
        TextFeldMausBewegen(TextBox3, eventArgs)
    End Sub

    Private Sub TextBox4_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox4.MouseMove
        TextFeldMausBewegen(TextBox4, eventArgs)
    End Sub

    Private Sub TextBox5_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox5.MouseMove
        TextFeldMausBewegen(TextBox5, eventArgs)
    End Sub

    Private Sub TextBox6_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox6.MouseMove
        TextFeldMausBewegen(TextBox6, eventArgs)
    End Sub

    ' Das Feld hat den Fokus und bekommt das Rad: das Blatt blättert wie auf dem Blatt selbst
    Private Sub TextBox1_MouseWheel(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox1.MouseWheel
        ' All six wheel handlers share one routine that gets no box or field number, so scrolling
        ' is the same whichever field has focus.
        ZitherBlattRadBehandeln(eventArgs)
    End Sub

    Private Sub TextBox2_MouseWheel(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox2.MouseWheel
        ZitherBlattRadBehandeln(eventArgs)
    End Sub

    Private Sub TextBox3_MouseWheel(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox3.MouseWheel
        ZitherBlattRadBehandeln(eventArgs)
    End Sub

    Private Sub TextBox4_MouseWheel(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox4.MouseWheel
        ZitherBlattRadBehandeln(eventArgs)
    End Sub

    Private Sub TextBox5_MouseWheel(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox5.MouseWheel
        ZitherBlattRadBehandeln(eventArgs)
    End Sub

    Private Sub TextBox6_MouseWheel(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles TextBox6.MouseWheel
        ZitherBlattRadBehandeln(eventArgs)
    End Sub

    ' Nur was getippt wird: TextFeldSetzen und TextfelderRuhePosition setzen den Text auch
    Private Sub TextBox1_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox1.TextChanged
        ' Each change is written back at once, keystroke by keystroke, with the full current text
        ' of the box.
        If ZitherBlattAktiv And TextBox1.Focused Then TextFeldTextÜbernehmen(1, 1, TextBox1.Text)
    End Sub

    Private Sub TextBox2_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox2.TextChanged
        If ZitherBlattAktiv And TextBox2.Focused Then TextFeldTextÜbernehmen(1, 2, TextBox2.Text)
    End Sub

    Private Sub TextBox3_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox3.TextChanged
        If ZitherBlattAktiv And TextBox3.Focused Then TextFeldTextÜbernehmen(1, 3, TextBox3.Text)
    End Sub

    Private Sub TextBox4_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox4.TextChanged
        If ZitherBlattAktiv And TextBox4.Focused Then TextFeldTextÜbernehmen(2, 1, TextBox4.Text)
    End Sub

    Private Sub TextBox5_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox5.TextChanged
        If ZitherBlattAktiv And TextBox5.Focused Then TextFeldTextÜbernehmen(2, 2, TextBox5.Text)
    End Sub

    Private Sub TextBox6_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox6.TextChanged
        If ZitherBlattAktiv And TextBox6.Focused Then TextFeldTextÜbernehmen(2, 3, TextBox6.Text)
    End Sub

    '================================================
    '   Noten-Text
    '================================================
    ' NotenTextListBoxFüllen übernimmt nur 20 Zeilen: beim Beginn einer weiteren Zeile warnen
    Private Sub TextBox_NotenText_TextChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles TextBox_NotenText.TextChanged
        If TextBox_NotenText.Focused And TextBox_NotenText.Lines.Length > 20 Then
            If TextBox_NotenText.Lines(TextBox_NotenText.Lines.Length - 1) = "" Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Es werden nur die ersten 20 Zeilen übernommen!") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Achtung! Auch Leerzeilen werden gezählt"), vbExclamation, frmZitherSprache.UebersetzenWort("Noten-Text Fehler"))
            End If
        End If
    End Sub

    ' Der gewählte Text wird mit dem nächsten Klick auf das Notenblatt gesetzt (Zeichen 120)
    Private Sub ListBox2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles ListBox2.Click
        ' SelectedIndex is zero-based, so the first entry gives NotenTextNummer 1; with no
        ' selection, index -1, the number becomes 0. The list hides itself once a choice is made.
        NotenTextNummer = ListBox2.SelectedIndex + 1
        ListBox2.Visible = False
    End Sub

    '================================================
    '   Bild-Feld
    '================================================
    Private Sub mnuDateiÖffnenBild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiÖffnenBild.Click
        ' The previous picture path is kept so that a file BildLesen cannot read leaves the
        ' earlier picture setting in place.
        Dim BildPfadVorher As String = BildPfadUndDateiname

        CommonDialogDateiOpen.InitialDirectory = Pfad
        ' FileName is cleared and FilterIndex 1 picks the image filter, so the dialog opens on
        ' picture files in Pfad; a Sprache other than D, F or E keeps whatever Filter was set
        ' before.
        CommonDialogDateiOpen.FileName = ""
        CommonDialogDateiOpen.FilterIndex = 1
        If Sprache = "D" Then CommonDialogDateiOpen.Filter = "Bild-Dateien (*.jpg;*.bmp;*.png;*.gif)|*.jpg;*.jpeg;*.bmp;*.png;*.gif|Alle Dateien (*.*)|*.*"
        If Sprache = "F" Then CommonDialogDateiOpen.Filter = "fichier d'image (*.jpg;*.bmp;*.png;*.gif)|*.jpg;*.jpeg;*.bmp;*.png;*.gif|tous les fichier (*.*)|*.*"
        If Sprache = "E" Then CommonDialogDateiOpen.Filter = "Image-files (*.jpg;*.bmp;*.png;*.gif)|*.jpg;*.jpeg;*.bmp;*.png;*.gif|All files (*.*)|*.*"
        If CommonDialogDateiOpen.ShowDialog() = DialogResult.OK Then
            BildPfadUndDateiname = CommonDialogDateiOpen.FileName
            ' The split runs before BildLesen and again after a restore, so the values derived
            ' from BildPfadUndDateiname match the path in effect.
            BildPfadUndDateinameTrennen()
            Try
                BildLesen()
            Catch ex As Exception
                BildPfadUndDateiname = BildPfadVorher
                BildPfadUndDateinameTrennen()
                ' The message names the rejected file from the dialog, not the restored path.
                MsgBox(frmZitherSprache.UebersetzenSatz("Das ist keine Bild-Datei !") & vbNewLine & CommonDialogDateiOpen.FileName, vbExclamation, frmZitherSprache.UebersetzenWort("Bilddaten-Fehler"))
            End Try
        End If
    End Sub

    ' Mit dem Rahmen ist das Bild gewählt: links an der oberen Ecke fassen und neu setzen
    Private Sub picBild_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles picBild.MouseClick
        BildFeldAnklicken()
    End Sub

    '================================================
    '   Blatt-Trennlinie (grün = kann verschoben werden)
    '================================================
    Private Sub lblTrennLinie_MouseClick(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblTrennLinie.MouseClick
        ' Divider editing switches the text and picture modes off, so panNotenblatt_MouseClick
        ' sends the next click on the sheet to TrennlinieBearbeitenClick; TrennlinieMausStatus
        ' starts as Trennlinie.
        TrennLinieBearbeitenAktiv = True
        TextBearbeitenAktiv = False
        BildBearbeitenAktiv = False
        TrennlinieMausStatus = "Trennlinie"
    End Sub

    '================================================
    '   Zeichen-Erklärung in der Zeichen-Quelle
    '================================================
    Private Sub lblZeichenErklärung_MouseMove(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles lblZeichenErklärung.MouseMove
        ' Moving onto the explanation hides it and clears ZeichenErklärungAktiv, so the timer
        ' keeps it hidden until a new symbol is reported.
        lblZeichenErklärung.Visible = False
        ZeichenErklärungAktiv = False
    End Sub

    ' panNotenblatt_MouseMove meldet das Zeichen unter der Maus; die Erklärung steht darüber
    ' für 20 Timer-Ticks (2 Sekunden)
    Private Sub tmrZeichenErklärung_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrZeichenErklärung.Tick
        If ZeichenErklärungAktiv And StatusStückBearbeiten And optZeichenQuelle.Checked Then
            ' The label is refreshed when it is hidden or shows another symbol's text, and each
            ' refresh restarts the count, so moving to a new symbol gives it the full time again.
            If Not lblZeichenErklärung.Visible Or lblZeichenErklärung.Text <> ZeichenErklärungText(ZeichenPosition) Then
                ZeichenErklärungZeit = 0
                lblZeichenErklärung.Text = ZeichenErklärungText(ZeichenPosition)
                lblZeichenErklärung.Left = ZeichenErklärungPositionX * VGFaktor
                ' Positions are sheet units times VGFaktor; a label that would pass the right edge
                ' of panNotenblatt is moved left to end at that edge, and its bottom sits 30 units
                ' above ZeichenQuelleY1.
                If lblZeichenErklärung.Right > panNotenblatt.Width Then lblZeichenErklärung.Left = panNotenblatt.Width - lblZeichenErklärung.Width
                lblZeichenErklärung.Top = (ZeichenQuelleY1 - 30) * VGFaktor - lblZeichenErklärung.Height
                lblZeichenErklärung.Visible = True
            End If
            ' Counting starts at 0 on a refresh: after 21 ticks the count is 21, the flag is
            ' cleared, and the next tick takes the Else branch and hides the label.
            ZeichenErklärungZeit = ZeichenErklärungZeit + 1
            If ZeichenErklärungZeit > 20 Then ZeichenErklärungAktiv = False
        Else
            ' If any of the three conditions fails, the label is hidden, for example when editing
            ' ends or the note source is chosen.
            lblZeichenErklärung.Visible = False
        End If
    End Sub

End Class
