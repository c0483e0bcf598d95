' This form edits decoder data for a zither sheet image shown in PictureBox1 inside Panel1.
' ZitherblattDekodierung resets the shared flags, fills the instrument and base-string combo boxes
' and sets the scroll steps before the other handlers run. Menu handlers then load a JPEG image,
' open, save or delete .zid decoder files, or read .zit note files into voice 1 or 2. Most edit
' entries hide the combo boxes with BearbeitenComboxUnsichtbar, set the string DekStatus and
' switch the display; PictureBox1_MouseMove reads DekStatus to choose the cursor and store the
' position under the mouse in DekPosGefunden. DekDatenGeändert is the shared unsaved-changes flag
' checked before image load, new, open and exit.
Imports System.IO.File
Partial Public Class frmZitherblattDekoder
    Inherits System.Windows.Forms.Form
	
	''' <summary>
	''' Sets up the form. The scroll handlers multiply by xOffsetSchritt and yOffsetSchritt, and
	''' both values are set here, so this should run before the scroll bars are used.
	''' </summary>
	Sub ZitherblattDekodierung()
		
		Me.Show()
        DekoderAktiv = True
        BildEingelesen = False
        DekDatenBereit = False
        ZidDateiNameOk = False
        DekDatenGeändert = False
        DekTaktNummerVorhanden = False
		DekAkkordBezeichnung = 0
		
		InstrumenteFüllen()
		cmbInstrument.Text = "Nr." & DekInstrumentNummer & ": " & InstrumentNameZeile1(DekInstrumentNummer) & ", " & InstrumentNameZeile2(DekInstrumentNummer)
		cmbInstrument.Visible = True
		
		DekMidiNummerFüllen()
		cmbGrundSaite.Text = DekGrundSaite
		cmbGrundSaite.Visible = True
		
		xOffsetSchritt = 200
		yOffsetSchritt = 60
		' Starting ranges before any image is loaded; loading an image replaces them. With a panel
		' 800 pixels wide, the horizontal maximum is 800 / 200 = 4 and the vertical one 800 * 1.4
		' / 60 ≈ 18.67, which rounds to 19 when stored in the Integer property.
		HScrollBar1.Maximum = Panel1.Width / xOffsetSchritt
		VScrollBar1.Maximum = Panel1.Width * 1.4 / yOffsetSchritt
		
		ckbDekoderAnzeigeFehlerPositionKreis.Checked = True
		ckbDekoderAnzeigeGutePositionKreis.Checked = True
		ckbDekoderAnzeigeNummer.Checked = False
		ckbDekoderAnzeigeNoten.Checked = True
		ckbDekoderAnzeigeAkkorde.Checked = True
		ckbDekoderAnzeigeZeichen.Checked = True
		
		DekoderAnzeigeNeu = 902
		DekoderAnzeigeAlt = 902
		DekNotenBildSti1Max = 0
		DekNotenBildSti2Max = 0
		DekNotenBildZusammenMax = 0
		DekoderTestAnzeige = 0
		DekTaktWahl = 0
        ' Floor((v + xRaster / 2) / xRaster) * xRaster rounds v to the nearest multiple of
        ' xRaster. With NotenAnfangX 100 and xRaster 20: (100 + 15 + 10) / 20 = 6.25, floor 6, so
        ' DekxAnf = 120.
        DekxAnf = Math.Floor((NotenAnfangX + 15 + xRaster / 2) / xRaster) * xRaster
        ' Same rounding for the right end: the line length minus the left margin and 25 pixels,
        ' snapped to the grid.
        DekxEnde = Math.Floor((NotenLinienLänge - NotenBlattLinkerRand - 25 + xRaster / 2) / xRaster) * xRaster
		
	End Sub
	
	Private Sub mnuDateiBildÖffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiBildÖffnen.Click
		
		' Cancel leaves everything untouched. The changed flag drops only once a new image has
		' loaded and the data has been cleared.
		If DekDatenGeändert = True Then
			If MsgBox("Die Dekoder-Daten wurden geändert und werden bei OK überschrieben !", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel, "Dekoder-Meldung") = MsgBoxResult.Cancel Then Exit Sub
		End If
		
		OpenFileDialogBild.InitialDirectory = DekPfad
		' Clearing FileName stops the dialog from offering the last chosen file again.
		OpenFileDialogBild.FileName = ""
		OpenFileDialogBild.Filter = "Bild-Dateien (*.jpg;*.jpeg)|*.jpg;*.jpeg|Alle Dateien (*.*)|*.*"
		If OpenFileDialogBild.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			DekPfadUndDateiName = OpenFileDialogBild.FileName
			
			Try
				PictureBox1.Location = New System.Drawing.Point(0, 0)
                ' The Bitmap constructor throws on a file that is not a readable image, which
                ' leads to the Catch. Image is assigned only after the constructor returns, so a
                ' failed load leaves the former image in place.
                PictureBox1.Image = New System.Drawing.Bitmap(DekPfadUndDateiName)
				DekoderPfadUndDateiNameTrennen()
				
				' Scroll ranges count the overflow of the picture beyond the panel in scroll
				' steps, plus one. A picture 2000 pixels high in a 600 pixel panel gives 1400 / 60
				' + 1 ≈ 24.3, stored as 24. The ValueChanged handlers clamp the larger pixel
				' offset this can produce.
				If PictureBox1.Height > Panel1.Height Then
					VScrollBar1.Maximum = ((PictureBox1.Height - Panel1.Height) / yOffsetSchritt) + 1
				Else
					VScrollBar1.Maximum = 1
				End If
				If PictureBox1.Width > Panel1.Width Then
					HScrollBar1.Maximum = ((PictureBox1.Width - Panel1.Width) / xOffsetSchritt) + 1
				Else
					HScrollBar1.Maximum = 1
				End If
				' Setting both values to 0 sets the offsets back to zero through the ValueChanged
				' handlers.
				VScrollBar1.Value = 0
				HScrollBar1.Value = 0
				DekBildGrösseX = PictureBox1.Width
				BildEingelesen = True
				' Old decoder data is cleared for the new image. The changed flag is reset only
				' after that, so clearing does not leave the data marked as modified.
				DekoderLöschen()
				DekDatenGeändert = False
				
			Catch ex As Exception
				' Exit Sub skips the flag changes above, so BildEingelesen and the decoder data
				' remain as they were before the failed load.
				MsgBox("Das ist keine Bild-Datei !" & vbCrLf & vbCrLf & DekPfadUndDateiName, MsgBoxStyle.Exclamation, "Dekoder-Fehler")
				Exit Sub
			End Try
		End If
		
	End Sub
	
	Private Sub mnuDateiDekoderNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiDekoderNeu.Click
		
		If DekDatenGeändert = True Then
			If MsgBox("Die Dekoder-Daten wurden geändert und werden bei OK überschrieben !", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel, "Dekoder-Meldung") = MsgBoxResult.Cancel Then Exit Sub
			' Unlike image loading, the flag is cleared as soon as OK is pressed, before the data
			' is cleared.
			DekDatenGeändert = False
		End If
		
		DekoderLöschen()
		cmbInstrument.Visible = True
		cmbGrundSaite.Visible = True
		
	End Sub
	
	Private Sub mnuDateiDekoderÖffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiDekoderÖffnen.Click
		
		If DekDatenGeändert = True Then
			If MsgBox("Die Dekoder-Daten wurden geändert und werden bei OK überschrieben !", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel, "Dekoder-Meldung") = MsgBoxResult.Cancel Then Exit Sub
		End If
		
		' Open, save and both note-import dialogs all start in DekPfad, the folder split off from
		' the last used file name.
		OpenFileDialogDekoder.InitialDirectory = DekPfad
		OpenFileDialogDekoder.FileName = ""
		OpenFileDialogDekoder.Filter = "Dekoder-Dateien (*.zid)|*.zid|Alle Dateien (*.*)|*.*"
		If OpenFileDialogDekoder.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			DekPfadUndDateiName = OpenFileDialogDekoder.FileName
			' The file is read before the path is split, and only then is the name marked as
			' usable for plain Save. A refused file leaves the former name and state.
			If Not DekoderDateiLesen() Then Exit Sub
			DekoderPfadUndDateiNameTrennen()
			ZidDateiNameOk = True
		End If
		
	End Sub
	
	Private Sub mnuDateiDekoderSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiDekoderSpeichern.Click
		
		' Saves under the current DekPfadUndDateiName without asking for a name.
		DekoderDateiSpeichern()
		
	End Sub
	
	Private Sub mnuDateiDekoderSpeicherUnter_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiDekoderSpeicherUnter.Click
		Dim DefaultName As String
		
		' The default name gets a suffix for the last operation recorded in
		' DekStatusSpeichernUnter. For example, "Lied" becomes "Lied(k34)" after Korrigieren with
		' DekTaktWahl 34, or "Lied(Ap1654)" after Anpassen with an image width of 1654. An empty
		' or unknown status keeps the plain name.
		DefaultName = DekDateiNameOhneExt
		
		Select Case DekStatusSpeichernUnter
			Case "Punktieren"
				DefaultName = DekDateiNameOhneExt & "(p)"
			Case "Korrigieren"
				DefaultName = DekDateiNameOhneExt & "(k" & DekTaktWahl & ")"
			Case "Wiederholen"
				DefaultName = DekDateiNameOhneExt & "(w)"
			Case "NotenAufteilen"
				DefaultName = DekDateiNameOhneExt & "(a)"
			Case "Anpassen"
				DefaultName = DekDateiNameOhneExt & "(Ap" & DekBildGrösseX & ")"
		End Select
		
		SaveFileDialogDekoder.FileName = DefaultName
		SaveFileDialogDekoder.InitialDirectory = DekPfad
		SaveFileDialogDekoder.Filter = "Dekoder-Dateien (*.zid)|*.zid|Alle Dateien (*.*)|*.*"
		SaveFileDialogDekoder.OverwritePrompt = True
		If SaveFileDialogDekoder.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			DekPfadUndDateiName = SaveFileDialogDekoder.FileName
			DekoderDateiSpeichern()
			ZidDateiNameOk = True
		End If
		' This runs even when the dialog is cancelled, and then splits the unchanged name again.
		' Clearing the status means the suffix is offered only for the first Save As after the
		' operation.
		DekoderPfadUndDateiNameTrennen()
		DekStatusSpeichernUnter = ""
		
	End Sub
	
	Private Sub mnuDateiDekoderLöschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiDekoderLöschen.Click
        Dim Dat As Short
		
		' UICancelOption.DoNothing means a cancel in the delete dialog raises no error. The open
		' attempt below then tells whether the file is really gone: if it still opens, nothing is
		' reset; if it fails, the names, label and decoder data are cleared. A missing file or an
		' empty name ends there too.
        Try
            ' With AllDialogs, the system delete confirmation is shown and the file goes to the
            ' recycle bin.
            My.Computer.FileSystem.DeleteFile(DekPfadUndDateiName, FileIO.UIOption.AllDialogs, FileIO.RecycleOption.SendToRecycleBin, FileIO.UICancelOption.DoNothing)
            ' FreeFile returns an unused file number. FileOpen for Input throws if the file no
            ' longer exists, which sends control to the Catch block that resets everything.
            Dat = FreeFile()
            FileOpen(Dat, DekPfadUndDateiName, OpenMode.Input)
            FileClose(Dat)
        Catch e1 As Exception
            FileClose(Dat)
            DekDateiName = ""
            DekDateiNameOhneExt = ""
            DekPfadUndDateiName = ""
            lblDekDatei.Text = ""
            Markieren("L")
            DekoderLöschen()
        End Try
		
	End Sub
	
	Private Sub mnuDateiNoten1Einlesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiNoten1Einlesen.Click
		
		OpenFileDialogDekoder.InitialDirectory = DekPfad
		OpenFileDialogDekoder.FileName = ""
		OpenFileDialogDekoder.Filter = "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
		If OpenFileDialogDekoder.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			' The chosen .zit path replaces DekPfadUndDateiName, the same variable that holds the
			' .zid name. DekStimme selects voice 1 for the following read; the voice 2 handler
			' differs only in this value.
			DekPfadUndDateiName = OpenFileDialogDekoder.FileName
			DekStimme = 1
			DekZitherDateiLesen()
		End If
		
	End Sub
	
	Private Sub mnuDateiNoten2Einlesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiNoten2Einlesen.Click
		
		OpenFileDialogDekoder.InitialDirectory = DekPfad
		OpenFileDialogDekoder.FileName = ""
		OpenFileDialogDekoder.Filter = "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
		If OpenFileDialogDekoder.ShowDialog = System.Windows.Forms.DialogResult.OK Then
			DekPfadUndDateiName = OpenFileDialogDekoder.FileName
			DekStimme = 2
			DekZitherDateiLesen()
		End If
		
	End Sub
	
	Private Sub mnuDateiBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiBeenden.Click
		
		If DekDatenGeändert = True Then
			' The message says the changes are dropped. OK clears the flag and closes the form
			' without saving, then the main form is brought back to the front.
			If MsgBox("Die Dekoder-Daten wurden geändert und werden bei OK nicht übernommen !", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel, "Dekoder-Meldung") = MsgBoxResult.Cancel Then Exit Sub
			DekDatenGeändert = False
		End If
		
		Me.Close()
		
		frmZither.Activate()
		
	End Sub
	
	Private Sub mnuAllgemeineDaten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllgemeineDaten.Click
		
		BearbeitenComboxUnsichtbar()
		
	End Sub
	
	Private Sub mnuAllgemeineDatenAkkordeBuchstaben_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllgemeineDatenAkkordeBuchstaben.Click
		
		' DekAkkordBezeichnung chooses which chord combo box mnuBearbeitenAkkorde_Click shows: 1
		' for letters, 0 for digits. ZitherblattDekodierung starts it at 0.
		DekAkkordBezeichnung = 1
		
	End Sub
	
	Private Sub mnuAllgemeineDatenAkkordeZiffern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAllgemeineDatenAkkordeZiffern.Click
		
		DekAkkordBezeichnung = 0
		
	End Sub
	
	Private Sub mnuBearbeitenNummerierung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenNummerierung.Click
		
		BearbeitenComboxUnsichtbar()
		DekStatus = "Nummerieren"
		' The hint is shown only while no positions exist yet, when DekArrayMax is 0.
		If DekArrayMax = 0 Then
			MsgBox("Nummerieren bei der Grund-Saite beginnen !" & vbCrLf & "Bindebogen, Wiederholzeichen und Teilenummer als eigene Nummer klicken", MsgBoxStyle.Information, "Dekoder-Meldung")
		End If
		' The numbering modes use DekoderAnzeigeAufNummer; the value-editing modes below use
		' DekoderAnzeigeAufBearbeiten.
		DekoderAnzeigeAufNummer()
		
	End Sub
	
	Private Sub mnuBearbeitenNummer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenNummer.Click
		
		BearbeitenComboxUnsichtbar()
		DekStatus = "Nummer"
		DekoderAnzeigeAufNummer()
		
	End Sub
	
	Private Sub mnuBearbeitenGrundSaite_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenGrundSaite.Click
		
		BearbeitenComboxUnsichtbar()
		DekStatus = "GrundSaite"
		DekoderAnzeigeAufNummer()
		
	End Sub
	
	Private Sub mnuBearbeitenNotenwerte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenNotenwerte.Click
		
		BearbeitenComboxUnsichtbar()
		DekStatus = "Noten"
		cmbNoten.Visible = True
		ckbDekoderAnzeigeNoten.Checked = True
		DekoderAnzeigeAufBearbeiten()
		
	End Sub
	
	Private Sub mnuBearbeitenAkkorde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenAkkorde.Click
		
		' Both branches show cmbAkkordZeichen reset to "    0: Bass". They differ only in the
		' DekStatus value and the chord combo box, which PictureBox1_MouseMove reads into
		' DekComboxWahl.
		If DekAkkordBezeichnung = 1 Then
			BearbeitenComboxUnsichtbar()
			DekStatus = "AkkordBuchstaben"
			cmbAkkordBuchstaben.Visible = True
			cmbAkkordZeichen.Text = "    0: Bass"
			cmbAkkordZeichen.Visible = True
		Else
			BearbeitenComboxUnsichtbar()
			DekStatus = "AkkordZiffern"
			cmbAkkordZiffern.Visible = True
			cmbAkkordZeichen.Text = "    0: Bass"
			cmbAkkordZeichen.Visible = True
		End If
		ckbDekoderAnzeigeAkkorde.Checked = True
		' The note display is switched off while chords are edited. Editing notes switches it on
		' again but leaves chords on.
		ckbDekoderAnzeigeNoten.Checked = False
		DekoderAnzeigeAufBearbeiten()
		
	End Sub
	
	Private Sub mnuBearbeitenZeichen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenZeichen.Click
		
		BearbeitenComboxUnsichtbar()
		DekStatus = "Zeichen"
		cmbZeichen.Visible = True
		ckbDekoderAnzeigeZeichen.Checked = True
		DekoderAnzeigeAufBearbeiten()
		
	End Sub
	
	Private Sub mnuBearbeitenPausen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenPausen.Click
		
		BearbeitenComboxUnsichtbar()
		DekStatus = "Pausen"
		cmbPausen.Visible = True
		DekoderAnzeigeAufBearbeiten()
		
	End Sub
	
	Private Sub mnuBearbeitenNotenAufteilen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenNotenAufteilen.Click
		
		BearbeitenComboxUnsichtbar()
		NotenAufteilen()
		
	End Sub
	
	Private Sub mnuBearbeitenNotenPunktieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenNotenPunktieren.Click
		
		BearbeitenComboxUnsichtbar()
		NotenPunktieren()
		
	End Sub
	
    Private Sub mnuBearbeitenNotenKorrigieren44Takt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenNotenKorrigieren44Takt.Click

        BearbeitenComboxUnsichtbar()
        ' Each correction handler stores its time signature in DekTaktWahl before calling
        ' NotenKorrigieren. The same value appears in the Save As default name, for example
        ' "(k44)".
        DekTaktWahl = 44
        NotenKorrigieren()

    End Sub

    Private Sub mnuBearbeitenNotenKorrigieren34Takt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenNotenKorrigieren34Takt.Click

        BearbeitenComboxUnsichtbar()
        DekTaktWahl = 34
        NotenKorrigieren()

    End Sub

    Private Sub mnuBearbeitenNotenKorrigieren24Takt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenNotenKorrigieren24Takt.Click

        BearbeitenComboxUnsichtbar()
        DekTaktWahl = 24
        NotenKorrigieren()

    End Sub

    Private Sub mnuBearbeitenNotenKorrigieren38Takt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenNotenKorrigieren38Takt.Click

        BearbeitenComboxUnsichtbar()
        DekTaktWahl = 38
        NotenKorrigieren()

    End Sub

    Private Sub mnuBearbeitenNotenKorrigieren68Takt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenNotenKorrigieren68Takt.Click

        BearbeitenComboxUnsichtbar()
        DekTaktWahl = 68
        NotenKorrigieren()

    End Sub


    Private Sub mnuBearbeitenWiederholungEntfernen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenWiederholungEntfernen.Click

        BearbeitenComboxUnsichtbar()
        WiederholungenEntfernen()

    End Sub
	
	Private Sub mnuBearbeitenTaktWahl44_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenTaktWahl44.Click
		
		' These time-signature entries only store DekTaktWahl; unlike the correction entries, they
		' start no processing.
		DekTaktWahl = 44
		
	End Sub
	
	Private Sub mnuBearbeitenTaktWahl34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenTaktWahl34.Click
		
		DekTaktWahl = 34
		
	End Sub
	
    Private Sub mnuBearbeitenTaktWahl24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenTaktWahl24.Click

        DekTaktWahl = 24

    End Sub

    Private Sub mnuBearbeitenTaktWahl38_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenTaktWahl38.Click

        DekTaktWahl = 38

    End Sub

    Private Sub mnuBearbeitenTaktWahl68_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenTaktWahl68.Click

        DekTaktWahl = 68

    End Sub

	Private Sub mnuBearbeitenDateiAnpassen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenDateiAnpassen.Click
		
		' This is the only edit action that does not first call BearbeitenComboxUnsichtbar.
		DateiAnBildAnpassen()
		
	End Sub
	
	Private Sub mnuBearbeitenBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuBearbeitenBeenden.Click
		
		BearbeitenComboxUnsichtbar()
		
	End Sub
	
	Private Sub mnuNotenKonstruierenStimme1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenKonstruierenStimme1.Click
		
		BearbeitenComboxUnsichtbar()
		DekStimme = 1
		NotenKonstruieren()
		
	End Sub
	
	Private Sub mnuNotenKonstruierenStimme2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenKonstruierenStimme2.Click
		
		BearbeitenComboxUnsichtbar()
		DekStimme = 2
		NotenKonstruieren()
		
	End Sub
	
	Private Sub mnuNotenKonstruierenZusammenfügen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenKonstruierenZusammenfügen.Click
		
		' Voice 12 is used for merging. The note check runs here with False, while the check menu
		' passes True.
		DekStimme = 12
		KontrolleNotenDaten(False)
		StimmenZusammenFügen()
		
	End Sub
	
	Private Sub mnuKontrolleDekoderDaten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKontrolleDekoderDaten.Click
		
		BearbeitenComboxUnsichtbar()
		' A second string range exists when Bereich2EndeSaite is above 0. Cancel stops the check;
		' OK continues despite the warning.
		If Bereich2EndeSaite(DekInstrumentNummer) > 0 Then
			If MsgBox("Dieses Instrument hat 2 Saitenbereiche und kann noch nicht vollständig bearbeitet werden!", MsgBoxStyle.Question Or MsgBoxStyle.OkCancel, "Noten-Generator-Fehler") = MsgBoxResult.Cancel Then Exit Sub
		End If
		' The flag is set before the three calculations, which run in this order ahead of
		' DekoderDatenKontrollieren.
		DekKontrolleHand = True
		TeilNummerBerechnen()
		TaktartBerechnen()
		TonartBerechnen()
		DekoderDatenKontrollieren()
		
	End Sub
	
	Private Sub mnuKontrolleNotenDaten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuKontrolleNotenDaten.Click
		
		BearbeitenComboxUnsichtbar()
		KontrolleNotenDaten(True)
		
	End Sub
	
	Private Sub mnuDekoderAnzeige_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDekoderAnzeige.Click
		
		panDekoderAnzeige.Visible = True
		
	End Sub
	
	Private Sub mnuTestAnzeigeMausXY_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTestAnzeigeMausXY.Click
		
		' DekoderTestAnzeige takes 1 for mouse coordinates, 2 for image size and 0 for off. Only
		' the off entry hides lblTest.
		DekoderTestAnzeige = 1
		
	End Sub
	
	Private Sub mnuTestAnzeigeBildGrösse_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTestAnzeigeBildGrösse.Click
		
		DekoderTestAnzeige = 2
		
	End Sub
	
	Private Sub mnuTestAnzeigeBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTestAnzeigeBeenden.Click
		
		DekoderTestAnzeige = 0
		lblTest.Visible = False
		
	End Sub
	
	Private Sub HScrollBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles HScrollBar1.ValueChanged
		
		If HScrollBar1.Value > 0 Then
			' The offset is the scroll value times 200, capped at the width overflow. With a
			' picture 2400 pixels wide in a 1000 pixel panel, the maximum is 8; value 8 gives
			' 1600, which is capped at 1400, so the right edge of the picture meets the panel
			' edge.
			DekXOffset = HScrollBar1.Value * xOffsetSchritt
			If DekXOffset > PictureBox1.Width - Panel1.Width Then
				DekXOffset = PictureBox1.Width - Panel1.Width
			End If
		Else
			DekXOffset = 0
		End If
		' Negative coordinates move the picture left and up inside Panel1. MarkierBefehl "M" is
		' set after each move; the vertical handler does the same.
		PictureBox1.Location = New System.Drawing.Point(0 - DekXOffset, 0 - DekYOffset)
		MarkierBefehl = "M"
		
	End Sub
	
	Private Sub VScrollBar1_ValueChanged(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles VScrollBar1.ValueChanged
		
		If VScrollBar1.Value > 0 Then
			' Same as the horizontal case, using steps of 60 and the height overflow.
			DekYOffset = VScrollBar1.Value * yOffsetSchritt
			If DekYOffset > PictureBox1.Height - Panel1.Height Then
				DekYOffset = PictureBox1.Height - Panel1.Height
			End If
		Else
			DekYOffset = 0
		End If
		PictureBox1.Location = New System.Drawing.Point(0 - DekXOffset, 0 - DekYOffset)
		MarkierBefehl = "M"
		
	End Sub
	
	Private Sub PictureBox1_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseMove
		
        Dim X As Integer
        Dim Y As Integer
        ' A hit needs both the X and Y distance strictly below 10 pixels, which makes a square hit
        ' zone rather than a circle.
        Dim PosErlaubt As Integer = 10
		Dim Position As Integer
		
		' e.X and e.Y are relative to PictureBox1, which is moved rather than redrawn when
		' scrolling. They are therefore image coordinates and can be compared with stored
		' positions without adding the scroll offsets.
		X = e.X
		Y = e.Y
        DekoderMausX = X
        DekoderMausY = Y

        'Aktueller Mauspositionszeiger bei Eingriff in Noten oder Akkorde

        Select Case DekStatus

            Case "" 'WÄHLEN - Noten und Akkorde - nicht geladen
                PictureBox1.Cursor = System.Windows.Forms.Cursors.Default

            Case "Nummerieren"
                PictureBox1.Cursor = System.Windows.Forms.Cursors.Cross

            Case "Nummer", "Noten", "Pausen", "Zeichen", "AkkordZiffern", "AkkordBuchstaben"

                'Nehme jede gültige Akkord- und Notenposition vor und prüfe X und Y, ob innerhalb Bereich

                For Position = 1 To DekArrayMax
                    If Math.Abs(X - DekPositionX(Position, 2)) < PosErlaubt And _
                       Math.Abs(Y - DekPositionY(Position, 2)) < PosErlaubt Then

                        PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
                        DekPosGefunden = Position
                        ' The current combo selection for the active mode is stored together with
                        ' the hit. Chord modes also store the chord sign selection in
                        ' DekComboxWahlAZ.
                        If DekStatus = "Noten" Then DekComboxWahl = cmbNoten.SelectedItem
                        If DekStatus = "Pausen" Then DekComboxWahl = cmbPausen.SelectedItem
                        If DekStatus = "Zeichen" Then DekComboxWahl = cmbZeichen.SelectedItem
                        If DekStatus = "AkkordBuchstaben" Then
                            DekComboxWahl = cmbAkkordBuchstaben.SelectedItem
                            DekComboxWahlAZ = cmbAkkordZeichen.SelectedItem
                        End If
                        If DekStatus = "AkkordZiffern" Then
                            DekComboxWahl = cmbAkkordZiffern.SelectedItem
                            DekComboxWahlAZ = cmbAkkordZeichen.SelectedItem
                        End If
                        Exit For

                    Else
                        PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
                        DekPosGefunden = 0

                    End If

                Next Position

            Case "GrundSaite"
                ' Only position 1 is tested here, because numbering is meant to start at the base
                ' string.
                If Math.Abs(X - DekPositionX(1, 2)) < PosErlaubt And _
                       Math.Abs(Y - DekPositionY(1, 2)) < PosErlaubt Then
                    PictureBox1.Cursor = System.Windows.Forms.Cursors.Hand
                Else
                    PictureBox1.Cursor = System.Windows.Forms.Cursors.Default
                End If

        End Select

    End Sub
	
End Class
