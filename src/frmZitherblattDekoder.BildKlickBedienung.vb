' Edits the positions, note values, signs and chords of a decoder image by mouse click, and keeps
' the menus and the on-image marking in step with that data. The click handler branches on the
' mode held in DekStatus and writes into column 2 of the Dek arrays at index DekPosGefunden. It
' compares against column 1 to decide whether an existing marking must be cleared first. It hands
' its redraw request to the tmrBedienung timer through MarkierBefehl, and the timer calls
' Markieren. Several modes need two clicks in order: a first left click arms "NummerEinfügen" or
' "GrundSaiteVerschieben" and shows a cross cursor, and the next left click does the work. The
' blink timer only sets a flag, and the closing handlers offer to save when DekDatenGeändert is
' set.
Imports System.Drawing.Printing
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Partial Public Class frmZitherblattDekoder
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each branch changes only the entry DekPosGefunden, except numbering, which appends, and the
    ''' reference point, which is always index 1. MarkierAktiv records whether the change touched
    ''' something that was already marked, which selects the redraw command at the end.
    ''' </summary>
    Private Sub PictureBox1_MouseClick(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseClick

        Dim Index As Integer
        Dim x As Integer = e.X
        Dim y As Integer = e.Y
        Dim n, GefundeneWert As Integer
        Dim Eintrag As String
        Dim MarkierAktiv As Boolean = False

        n = 20
        Select Case DekStatus
            Case "Nummerieren"
                ' neue Position anlegen
                If e.Button = MouseButtons.Left Then
                    ' The count stops at 400, so once 400 entries exist, each further click
                    ' overwrites entry 400 instead of adding one.
                    If pDekArray < 400 Then pDekArray = pDekArray + 1
                    DekPositionX(pDekArray, 2) = x
                    DekPositionY(pDekArray, 2) = y
                    ' DekArrayMax follows the append position so that the insert loop in
                    ' "NummerEinfügen" walks every entry made so far.
                    DekArrayMax = pDekArray
                    DekDatenGeändert = True
                End If
            Case "Nummer"
                ' vorhandene Nummer eingeben
                If e.Button = MouseButtons.Left Then
                    ' A left click here only arms insertion; the click point is not stored until
                    ' the next left click reaches the "NummerEinfügen" branch.
                    DekStatus = "NummerEinfügen"
                    PictureBox1.Cursor = Cursors.Cross
                End If
                ' vorhandene Nummer löschen
                If e.Button = MouseButtons.Right Then
                    ' A right click zeroes every field of the found entry, including its column 1
                    ' position. It then calls DekoderArrayRetten before DekoderArrayErstellen and
                    ' leaves the mode, so later clicks match no branch until a menu sets a new
                    ' status.
                    DekPositionX(DekPosGefunden, 2) = 0
                    DekPositionY(DekPosGefunden, 2) = 0
                    DekPositionX(DekPosGefunden, 1) = 0
                    DekPositionY(DekPosGefunden, 1) = 0
                    DekNotenWert(DekPosGefunden, 2) = 0
                    DekZeichenWert(DekPosGefunden, 2) = 0
                    DekAkkord(DekPosGefunden, 2) = ""
                    DekSpezial(DekPosGefunden, 2) = 0
                    DekoderArrayRetten()
                    DekoderArrayErstellen()
                    DekStatus = ""
                    MarkierAktiv = True
                    DekDatenGeändert = True
                End If
            Case "NummerEinfügen"
                ' neue Nummer einfügen
                If e.Button = MouseButtons.Left Then

                    ' Index setzen und zu einfügende Position neu ordnen
                    Index = 0
                    ' Copies column 2 into column 3 and inserts the click right after entry
                    ' DekPosGefunden. Example with no cleared entries: with DekArrayMax =
                    ' 5 and DekPosGefunden = 3, the new point becomes index 4, old entries 4 and 5
                    ' move to 5 and 6, and DekArraySaveMax = 6. If DekPosGefunden is outside
                    ' 1..DekArrayMax, nothing is inserted.
                    For n = 1 To DekArrayMax
                        ' Entries for which Gelöscht is true are skipped, which compacts column 3.
                        ' The insert test below still runs for a skipped n, so the new point is
                        ' placed even when the found entry was itself removed.
                        If Not Gelöscht(n) Then
                            Index = Index + 1
                            DekPositionX(Index, 3) = DekPositionX(n, 2)
                            DekPositionY(Index, 3) = DekPositionY(n, 2)
                            DekNotenWert(Index, 3) = DekNotenWert(n, 2)
                            DekZeichenWert(Index, 3) = DekZeichenWert(n, 2)
                            DekAkkord(Index, 3) = DekAkkord(n, 2)
                            DekSpezial(Index, 3) = DekSpezial(n, 2)
                        End If

                        If n = DekPosGefunden Then
                            Index = Index + 1
                            DekPositionX(Index, 3) = x
                            DekPositionY(Index, 3) = y
                            DekNotenWert(Index, 3) = 0
                            DekZeichenWert(Index, 3) = 0
                            DekAkkord(Index, 3) = ""
                            DekSpezial(Index, 3) = 0
                        End If
                    Next n
                    ' This is the number of entries written to column 3, counting the inserted
                    ' point, and it is assigned before DekoderArrayErstellen runs.
                    DekArraySaveMax = Index
                    DekoderArrayErstellen()
                    PictureBox1.Cursor = Cursors.Default
                    MarkierAktiv = True
                    DekStatus = ""
                    DekDatenGeändert = True
                End If
            Case "GrundSaite"
                ' neuen Reference-Punkt einlesen
                If e.Button = MouseButtons.Left Then
                    ' This is the same two-click pattern as "Nummer": this click arms the move and
                    ' the next left click sets the point.
                    DekStatus = "GrundSaiteVerschieben"
                    PictureBox1.Cursor = Cursors.Cross
                End If
            Case "GrundSaiteVerschieben"
                ' vorhandenen Reference-Punkt korrigieren
                If e.Button = MouseButtons.Left Then
                    ' The reference point always lives at index 1, whatever DekPosGefunden holds.
                    DekPositionX(1, 2) = x
                    DekPositionY(1, 2) = y
                    DekDatenGeändert = True
                    PictureBox1.Cursor = Cursors.Default
                    MarkierAktiv = True
                    DekStatus = ""
                    DekDatenGeändert = True
                End If
            Case "Noten"
                ' neue Note aus Liste auswählen
                If e.Button = MouseButtons.Left Then
                    ' The selection has the form "<number>:<text>", and only the part before the
                    ' first colon is parsed. For example, "12: xyz" gives "12" and so 12. A
                    ' selection without a colon makes IndexOf return -1, and Substring then
                    ' throws.
                    If DekComboxWahl <> "" Then
                        Index = DekComboxWahl.IndexOf(":")
                        Eintrag = DekComboxWahl.Substring(0, Index)
                        GefundeneWert = CInt(Eintrag)
                        DekNotenWert(DekPosGefunden, 2) = GefundeneWert
                        ' The old mark is cleared first ("LM") only if column 1 already held a
                        ' value; a first assignment takes the "M" path.
                        If DekNotenWert(DekPosGefunden, 1) > 0 Then MarkierAktiv = True
                        DekDatenGeändert = True
                    End If
                End If
                ' Note löschen
                If e.Button = MouseButtons.Right Then
                    ' Deleting always sets MarkierAktiv, so the end of the handler asks for
                    ' clear-and-mark.
                    DekNotenWert(DekPosGefunden, 2) = 0
                    MarkierAktiv = True
                    DekDatenGeändert = True
                End If

            Case "Pausen"
                ' neue Pause aus Liste auswählen (Zeichen 62: )
                If e.Button = MouseButtons.Left Then
                    If DekComboxWahl <> "" Then
                        Index = DekComboxWahl.IndexOf(":")
                        Eintrag = DekComboxWahl.Substring(0, Index)
                        GefundeneWert = CInt(Eintrag)
                        ' A pause is stored only where column 1 has no note value; otherwise a
                        ' message appears, yet DekDatenGeändert is still set below.
                        If DekNotenWert(DekPosGefunden, 1) = 0 Then
                            DekZeichenWert(DekPosGefunden, 2) = GefundeneWert
                            If DekZeichenWert(DekPosGefunden, 1) > 0 Then MarkierAktiv = True
                        Else
                            MsgBox("Die Pause darf nicht bei der Note liegen !", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Dekoder-Fehler")
                        End If
                        DekDatenGeändert = True
                    End If
                End If
                ' Pause löschen
                If e.Button = MouseButtons.Right Then
                    DekZeichenWert(DekPosGefunden, 2) = 0
                    MarkierAktiv = True
                    DekDatenGeändert = True
                End If
            Case "Zeichen"
                ' neues Zeichen aus Liste auswählen ( ^=51; 8va=121; 15ma=122; aber vorsicht ! 60 ( oder 61 ) als Pausen-Begin ignorieren ! )
                If e.Button = MouseButtons.Left Then
                    If DekComboxWahl <> "" Then
                        Index = DekComboxWahl.IndexOf(":")
                        Eintrag = DekComboxWahl.Substring(0, Index)
                        GefundeneWert = CInt(Eintrag)
                        ' Values 51, 121 and 122 skip the note check and may sit on a note. Any
                        ' other sign is refused where column 1 holds a note, and in that case,
                        ' unlike pauses, DekDatenGeändert stays unchanged.
                        If GefundeneWert <> 51 And GefundeneWert <> 121 And GefundeneWert <> 122 Then
                            If DekNotenWert(DekPosGefunden, 1) = 0 Then
                                DekZeichenWert(DekPosGefunden, 2) = GefundeneWert
                                If DekZeichenWert(DekPosGefunden, 1) > 0 Then MarkierAktiv = True
                                DekDatenGeändert = True
                            Else
                                MsgBox("Dieses Zeichen darf nicht bei der Note liegen !", MsgBoxStyle.OkOnly Or MsgBoxStyle.Exclamation, "Dekoder-Fehler")
                            End If
                        Else
                            DekZeichenWert(DekPosGefunden, 2) = GefundeneWert
                            If DekZeichenWert(DekPosGefunden, 1) > 0 Then MarkierAktiv = True
                            DekDatenGeändert = True
                        End If
                    End If
                End If
                ' Zeichen löschen
                If e.Button = MouseButtons.Right Then
                    DekZeichenWert(DekPosGefunden, 2) = 0
                    MarkierAktiv = True
                    DekDatenGeändert = True
                End If
            ' Both chord modes share one branch, so letter and digit chords are stored the same
            ' way.
            Case "AkkordBuchstaben", "AkkordZiffern"
                ' neuen Akkord-Buchstaben aus Liste auswählen
                If e.Button = MouseButtons.Left Then
                    If DekComboxWahl <> "" Then

                        'Akkord-Buchstabe
                        DekAkkord(DekPosGefunden, 2) = DekComboxWahl
                        If DekAkkord(DekPosGefunden, 1) <> "" Then MarkierAktiv = True

                        'Akkord-Zeichen
                        If DekComboxWahlAZ <> "" Then
                            Index = DekComboxWahlAZ.IndexOf(":")
                            Eintrag = DekComboxWahlAZ.Substring(0, Index)
                            GefundeneWert = CInt(Eintrag)
                            If DekSpezial(DekPosGefunden, 1) > 0 Then MarkierAktiv = True
                            DekSpezial(DekPosGefunden, 2) = GefundeneWert
                            ' jetzt dritte Darstellung weglassen
                            If GefundeneWert <> 0 And GefundeneWert <> 109 Then cmbAkkordZeichen.Text = "    0: Bass"
                        End If

                        DekDatenGeändert = True
                    End If
                End If
                ' Akkord-Buchstabe löschen
                If e.Button = MouseButtons.Right Then
                    ' Right click removes the chord and its sign together.
                    DekAkkord(DekPosGefunden, 2) = ""
                    DekSpezial(DekPosGefunden, 2) = 0
                    MarkierAktiv = True
                    DekDatenGeändert = True
                End If
        End Select

        ' DekStatus is read after the Select, so a branch that reset it to "" is judged by
        ' MarkierAktiv alone. A numbering click always copies and marks ("M"), whereas a change to
        ' an already marked value requests "LM".
        If DekStatus = "Nummerieren" Or MarkierAktiv = False Then
            DekArrayKopieren()
            MarkierBefehl = "M"
        Else
            MarkierBefehl = "LM"
        End If
        ' This is set on every click, even one in no mode, and it unlocks the editing menus on the
        ' next timer tick.
        DekDatenBereit = True
    End Sub

    ''' <summary>
    ''' Runs on each timer tick. It refreshes the test label and recomputes which menus are enabled
    ''' from the shared flags, then carries out any pending MarkierBefehl.
    ''' </summary>
    Private Sub tmrBedienung_Tick(ByVal sender As Object, ByVal e As System.EventArgs) Handles tmrBedienung.Tick

        'Anzeige der Mausposition oder der Saiten-Abstände
        If DekoderTestAnzeige = 0 Then
        Else
            ' Mausposition und Saiten-Abstand
            lblTest.Visible = True
            ' Mode 1 shows the mouse position and string spacing with one decimal, and mode 2
            ' shows the image widths. Any other non-zero value shows the label with its text
            ' unchanged, and 0 leaves the label as it is.
            If DekoderTestAnzeige = 1 Then
                lblTest.Text = "Maus: x=" & DekoderMausX & "; y=" & DekoderMausY & "; Saitenabstand=" & Format(DekSaitenAbstand, "0.0") & "  (Werte in Pixel)"
            End If
            ' Bildgrösse
            If DekoderTestAnzeige = 2 Then
                lblTest.Text = "Bildgrösse x=" & DekBildGrösseX & ";   BildgrösseDatei x=" & DekBildGrösseXDatei & "  (Werte in Pixel)"
            End If
        End If

        mnuDateiBildÖffnen.Enabled = True
        mnuDateiBeenden.Enabled = True
        If DekAkkordBezeichnung = 1 Then
            mnuAllgemeineDatenAkkorde.Text = "Akkorde (ist Buchstabe)"
        Else
            mnuAllgemeineDatenAkkorde.Text = "Akkorde (ist Ziffer)"
        End If
        If DekTaktNummerVorhanden Then
            ckbDekoderAnzeigeTaktnummer.Enabled = True
        Else
            ckbDekoderAnzeigeTaktnummer.Enabled = False
        End If

        ' Building the voices needs both a loaded image and a valid .zid file name.
        If BildEingelesen And ZidDateiNameOk Then
            mnuNotenKonstruierenStimme1.Enabled = True
            mnuNotenKonstruierenStimme2.Enabled = True
            mnuKontrolleDekoderDaten.Enabled = True
        Else
            mnuNotenKonstruierenStimme1.Enabled = False
            mnuNotenKonstruierenStimme2.Enabled = False
            mnuKontrolleDekoderDaten.Enabled = False
        End If

        ' Merging and the note check are enabled only after both voices have at least one built
        ' entry.
        If DekNotenBildSti1Max > 0 And DekNotenBildSti2Max > 0 Then
            mnuNotenKonstruierenZusammenfügen.Enabled = True
            mnuKontrolleNotenDaten.Enabled = True
        Else
            mnuNotenKonstruierenZusammenfügen.Enabled = False
            mnuKontrolleNotenDaten.Enabled = False
        End If

        If BildEingelesen Then
            mnuDateiDekoderNeu.Enabled = True
            mnuDateiDekoderÖffnen.Enabled = True
            mnuBearbeiten.Enabled = True

            ' Until DekDatenBereit is set, only numbering stays enabled, so numbering is the first
            ' edit on a new image.
            If DekDatenBereit Then
                If ZidDateiNameOk Then
                    mnuDateiDekoderLöschen.Enabled = True
                    ' Plain save is offered only while DekStatusSpeichernUnter is empty; "save as"
                    ' is offered whenever the data is ready.
                    If DekStatusSpeichernUnter = "" Then mnuDateiDekoderSpeichern.Enabled = True Else mnuDateiDekoderSpeichern.Enabled = False
                Else
                    mnuDateiDekoderLöschen.Enabled = False
                    mnuDateiDekoderSpeichern.Enabled = False
                End If
                mnuDateiDekoderSpeicherUnter.Enabled = True

                mnuBearbeitenNummerierung.Enabled = True
                mnuBearbeitenNummer.Enabled = True
                mnuBearbeitenGrundSaite.Enabled = True
                mnuBearbeitenNotenwerte.Enabled = True
                mnuBearbeitenPausen.Enabled = True
                mnuBearbeitenZeichen.Enabled = True
                mnuBearbeitenAkkorde.Enabled = True
                mnuBearbeitenNotenAufteilen.Enabled = True
                mnuBearbeitenNotenPunktieren.Enabled = True
                mnuBearbeitenNotenKorrigieren.Enabled = True
                mnuBearbeitenWiederholungEntfernen.Enabled = True
                mnuBearbeitenTaktWahl.Enabled = True
                mnuBearbeitenDateiAnpassen.Enabled = True
                ' With an image loaded, this overrides the value set earlier in this tick, so the
                ' decoder check follows DekDatenBereit rather than the file-name test.
                mnuKontrolleDekoderDaten.Enabled = True

            Else
                mnuDateiDekoderLöschen.Enabled = False
                mnuDateiDekoderSpeichern.Enabled = False
                mnuDateiDekoderSpeicherUnter.Enabled = False

                mnuBearbeitenNummerierung.Enabled = True
                mnuBearbeitenNummer.Enabled = False
                mnuBearbeitenGrundSaite.Enabled = False
                mnuBearbeitenNotenwerte.Enabled = False
                mnuBearbeitenPausen.Enabled = False
                mnuBearbeitenZeichen.Enabled = False
                mnuBearbeitenAkkorde.Enabled = False
                mnuBearbeitenNotenAufteilen.Enabled = False
                mnuBearbeitenNotenPunktieren.Enabled = False
                mnuBearbeitenNotenKorrigieren.Enabled = False
                mnuBearbeitenWiederholungEntfernen.Enabled = False
                mnuBearbeitenTaktWahl.Enabled = False
                mnuBearbeitenDateiAnpassen.Enabled = False
                mnuKontrolleDekoderDaten.Enabled = False
            End If
            mnuAllgemeineDaten.Enabled = True
        Else
            mnuDateiDekoderNeu.Enabled = False
            mnuDateiDekoderLöschen.Enabled = False
            mnuDateiDekoderÖffnen.Enabled = False
            mnuDateiDekoderSpeichern.Enabled = False
            mnuDateiDekoderSpeicherUnter.Enabled = False
            mnuAllgemeineDaten.Enabled = False
            mnuBearbeiten.Enabled = False
        End If

        ' Markier steuern
        If MarkierBefehl = "B" Then
            ' "B" is tested first, and each command is cleared once it has been carried out, so a
            ' command runs only once.
            Markieren("B")  ' Blinken
            MarkierBefehl = ""
        End If
        If MarkierBefehl = "M" Then
            Markieren("M")  ' Markieren
            MarkierBefehl = ""
        End If
        If MarkierBefehl = "LM" Then
            ' "LM" takes two ticks: this tick clears and refreshes the picture, and the "M" left
            ' behind makes the next tick draw the new marking.
            Markieren("L")  ' Löschen und Markieren
            MarkierBefehl = "M"
            PictureBox1.Refresh()
        End If
    End Sub
    ''' <summary>
    ''' This sub has no Handles clause, so it runs only where it is attached elsewhere.
    ''' </summary>
    Private Sub frmZitherblattDekoder_MouseMove(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs)

        PictureBox1.Cursor = Cursors.Default

    End Sub

    Private Sub butDekoderAnzeigeSchliessen_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles butDekoderAnzeigeSchliessen.Click

        ' After the panel closes, a clear-and-mark is queued so the timer redraws the marking.
        DekoderAnzeigeNeuSetzen()
        panDekoderAnzeige.Visible = False
        MarkierBefehl = "LM"

    End Sub
    Private Sub cmbInstrument_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbInstrument.TextChanged

        Dim n As Integer

        ' SelectedIndex is zero-based, so adding 1 gives the 1-based instrument number used by the
        ' name arrays; with no selection, -1 becomes 0.
        DekInstrumentNummer = cmbInstrument.SelectedIndex + 1
        cmbInstrument.Text = "Nr." & DekInstrumentNummer & ": " & InstrumentNameZeile1(DekInstrumentNummer) & ", " & InstrumentNameZeile2(DekInstrumentNummer)
        DekMidiNummerFüllen()

        ' When the combo box keeps the assigned text, the search below matches at n = 1, because
        ' that is the string just assigned.
        cmbGrundSaite.Text = NotenName(DekMidiNr(1), 4)
        For n = 1 To 12
            If NotenName(DekMidiNr(n), 4) = cmbGrundSaite.Text Then
                DekGrundSaiteNummer = n
                DekGrundSaite = cmbGrundSaite.Text
                Exit For
            End If
        Next

    End Sub
    Private Sub cmbGrundSaite_TextChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles cmbGrundSaite.TextChanged

        Dim n As Integer
        ' The first of the 12 strings whose note name equals the text wins. If none matches,
        ' DekGrundSaiteNummer and DekGrundSaite keep their previous values.
        For n = 1 To 12
            If NotenName(DekMidiNr(n), 4) = cmbGrundSaite.Text Then
                DekGrundSaiteNummer = n
                DekGrundSaite = cmbGrundSaite.Text
                Exit For
            End If
        Next

    End Sub
    Private Sub ckbDekoderAnzeigeTaktnummer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbDekoderAnzeigeTaktnummer.CheckedChanged
        ' Each pair of check boxes excludes the other: checking one unchecks its partner, but
        ' unchecking never checks the partner, so both may be off.
        If ckbDekoderAnzeigeTaktnummer.Checked Then ckbDekoderAnzeigeNummer.Checked = False
    End Sub
    Private Sub ckbDekoderAnzeigeNummer_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbDekoderAnzeigeNummer.CheckedChanged
        If ckbDekoderAnzeigeNummer.Checked Then ckbDekoderAnzeigeTaktnummer.Checked = False
    End Sub
    Private Sub ckbDekoderAnzeigeGutePositionKreis_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbDekoderAnzeigeGutePositionKreis.CheckedChanged
        If ckbDekoderAnzeigeGutePositionKreis.Checked Then ckbDekoderAnzeigeGutePositionKreuz.Checked = False
    End Sub
    Private Sub ckbDekoderAnzeigeGutePositionKreuz_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbDekoderAnzeigeGutePositionKreuz.CheckedChanged
        If ckbDekoderAnzeigeGutePositionKreuz.Checked Then ckbDekoderAnzeigeGutePositionKreis.Checked = False
    End Sub
    Private Sub ckbDekoderAnzeigeFehlerPositionKreis_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbDekoderAnzeigeFehlerPositionKreis.CheckedChanged
        If ckbDekoderAnzeigeFehlerPositionKreis.Checked Then ckbDekoderAnzeigeFehlerPositionKreuz.Checked = False
    End Sub
    Private Sub ckbDekoderAnzeigeFehlerPositionKreuz_CheckedChanged(ByVal sender As Object, ByVal e As System.EventArgs) Handles ckbDekoderAnzeigeFehlerPositionKreuz.CheckedChanged
        If ckbDekoderAnzeigeFehlerPositionKreuz.Checked Then ckbDekoderAnzeigeFehlerPositionKreis.Checked = False
    End Sub
    Private Sub frmZitherblattDekoder_FormClosing(sender As Object, e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Clears the flag on every close; the save question is handled in the Closing handler
        ' below.
        DekoderAktiv = False
    End Sub

    Private Sub PictureBox1_MouseWheel(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles PictureBox1.MouseWheel

        ' Only the sign of Delta counts, so each wheel event moves one step, up for positive and
        ' down for negative, and the value is kept within Minimum and Maximum.
        Dim MausRad As Integer = e.Delta
        If MausRad > 0 Then
            If VScrollBar1.Value > VScrollBar1.Minimum Then VScrollBar1.Value = VScrollBar1.Value - 1
        End If
        If MausRad < 0 Then
            If VScrollBar1.Value < VScrollBar1.Maximum Then VScrollBar1.Value = VScrollBar1.Value + 1
        End If

    End Sub

    ''' <summary>
    ''' The timer only queues "B", and Markieren then runs on the next tmrBedienung tick.
    ''' </summary>
    Private Sub tmrBlinken_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrBlinken.Tick

        'Anzeige Markierung blinken lassen
        MarkierBefehl = "B"

    End Sub

    Private Sub frmZitherblattDekoder_Closing(sender As Object, e As System.ComponentModel.CancelEventArgs) Handles Me.Closing
        ' Answering No skips saving. Without a valid .zid name, only a notice is shown, and the
        ' close is never cancelled because e.Cancel is not set.
        If DekDatenGeändert Then
            If MsgBox("Die Dekoderdatei wurde geändert !" & vbCrLf & "--> Soll die Dekoder-Datei gespeichert werden ?", MsgBoxStyle.Information Or MsgBoxStyle.YesNo, "Dekoder-Meldung") = MsgBoxResult.No Then Exit Sub
            If ZidDateiNameOk Then DekoderDateiSpeichern() Else MsgBox("Datei wurde nicht gespeichert ! --> kein .zid-Dateiname", MsgBoxStyle.Information, "Dekoder-Meldung")
        End If
    End Sub

End Class
