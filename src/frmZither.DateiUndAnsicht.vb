Option Strict Off
Option Explicit On

Partial Friend Class frmZither

    '=========================================
    '    Datei             Neu
    '=========================================
    ''' <summary>
    ''' The tick disables this entry while data are unsaved, so nothing is asked here. The sheet is
    ''' cleared with the new-sheet values of an XML import; the title must be given, the composer
    ''' may be, and key and time come from the Tonart and Taktart menus that the title enables.
    ''' </summary>
    Private Sub mnuDateiNeu_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiNeu.Click

        MausStatus = "Ruhe"
        panNotenblatt.Cursor = System.Windows.Forms.Cursors.Default

        NotenblattLöschen()
        ' Pfad bleibt, damit "Speichern unter" im gleichen Ordner beginnt
        DateiName = ""
        DateiNameOhneExt = ""
        PfadUndDateiName = ""

        ZitherBeideStimmen = "nein"
        ZBLinkerRand = ZitherBlattLinkerRand
        ZBUntererRand = ZitherBlattUntererRand
        ZBNotenAbstand1 = ZitherBlattNotenabstand
        ZBNotenAbstand2 = ZitherBlattNotenabstand
        ZBNotenHöhe1 = ZitherBlattNotenHöhe
        ZBNotenHöhe2 = ZitherBlattNotenHöhe
        DiverseFunktionen = 0
        SuchBitIstwert = 0
        ZitherText.TextFeldArrayInit()
        TextMitRahmen = TextMitRahmenDefault
        StimmeBezeichnung1 = StimmeBezeichnung1Default
        StimmeBezeichnung2 = StimmeBezeichnung2Default
        BildVorhanden = False
        ZitherText.BildPosInitAusserhalb()
        NotenText_Text = ""
        InstrumentNummer = InstrumentNummerDefault

        ' "Speichern unter" schlägt den Stücknamen vor
        StatusSpeichernUnter = "Neu"
        AlleMenuEnabled()
        NotenBlattRetten()

        mnuStückTitel_Click(sender, e)
        Do While StückName = ""
            MsgBox(frmZitherSprache.UebersetzenSatz("Stückname muss eingegeben werden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenSatz("Eingabe fehlt !"))
            mnuStückTitel_Click(sender, e)
        Loop
        mnuStückKomponist_Click(sender, e)

    End Sub

    '=========================================
    '    Datei             Öffnen
    '=========================================
    ''' <summary>
    ''' Öffnen stays enabled with unsaved data, so the question is asked here.
    ''' </summary>
    Private Sub mnuDateiÖffnen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiÖffnen.Click

        MausStatus = "Ruhe"
        panNotenblatt.Cursor = System.Windows.Forms.Cursors.Default

        If Not GeänderteDatenGespeichert() Then Exit Sub

        CommonDialogDateiOpen.InitialDirectory = Pfad
        CommonDialogDateiOpen.FileName = ""
        CommonDialogDateiOpen.FilterIndex = 1
        If Sprache = "D" Then CommonDialogDateiOpen.Filter = "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
        If Sprache = "F" Then CommonDialogDateiOpen.Filter = "fichier de cithare (*.zit)|*.zit|tous les fichier (*.*)|*.*"
        If Sprache = "E" Then CommonDialogDateiOpen.Filter = "Zither-file (*.zit)|*.zit|All files (*.*)|*.*"
        If CommonDialogDateiOpen.ShowDialog() = DialogResult.OK Then
            PfadUndDateiName = CommonDialogDateiOpen.FileName
            SubRoutinen.DateiLesen()
        End If

    End Sub

    '=========================================
    '    Datei             Öffnen MusicXML
    '=========================================
    ''' <summary>
    ''' XML_Wandler clears the sheet and converts the file; afterwards the piece has to be stored
    ''' with "Speichern unter" (status "XML-Datei"). Opening the file is outside the converter's own
    ''' error handling, so it is caught here.
    ''' </summary>
    Private Sub mnuDateiÖffnenXML_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiÖffnenXML.Click

        MausStatus = "Ruhe"
        panNotenblatt.Cursor = System.Windows.Forms.Cursors.Default

        If Not GeänderteDatenGespeichert() Then Exit Sub

        CommonDialogDateiOpen.InitialDirectory = Pfad
        CommonDialogDateiOpen.FileName = ""
        CommonDialogDateiOpen.FilterIndex = 1
        If Sprache = "D" Then CommonDialogDateiOpen.Filter = "MusicXML-Dateien (*.xml;*.musicxml)|*.xml;*.musicxml|Alle Dateien (*.*)|*.*"
        If Sprache = "F" Then CommonDialogDateiOpen.Filter = "fichier MusicXML (*.xml;*.musicxml)|*.xml;*.musicxml|tous les fichier (*.*)|*.*"
        If Sprache = "E" Then CommonDialogDateiOpen.Filter = "MusicXML-file (*.xml;*.musicxml)|*.xml;*.musicxml|All files (*.*)|*.*"
        If CommonDialogDateiOpen.ShowDialog() = DialogResult.OK Then
            XML_PfadUndDateiname = CommonDialogDateiOpen.FileName
            Try
                XMLRoutinen.XML_Wandler()
            Catch ex As Exception
                FileClose()
                MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbNewLine & XML_PfadUndDateiname & vbNewLine & "Error  " & ErrorToString(), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Fehler"))
            End Try
        End If

    End Sub

    '=========================================
    '    Datei             Anfügen
    '=========================================
    ''' <summary>
    ''' Enabled only with notes and no unsaved data (tick). DateiAnfügen reports its own errors.
    ''' </summary>
    Private Sub mnuDateiAnfügen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiAnfügen.Click

        MausStatus = "Ruhe"
        panNotenblatt.Cursor = System.Windows.Forms.Cursors.Default

        CommonDialogDateiOpen.InitialDirectory = Pfad
        CommonDialogDateiOpen.FileName = ""
        CommonDialogDateiOpen.FilterIndex = 1
        If Sprache = "D" Then CommonDialogDateiOpen.Filter = "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
        If Sprache = "F" Then CommonDialogDateiOpen.Filter = "fichier de cithare (*.zit)|*.zit|tous les fichier (*.*)|*.*"
        If Sprache = "E" Then CommonDialogDateiOpen.Filter = "Zither-file (*.zit)|*.zit|All files (*.*)|*.*"
        If CommonDialogDateiOpen.ShowDialog() = DialogResult.OK Then
            PfadUndAnfügeDateiName = CommonDialogDateiOpen.FileName
            DateiAnfügen()
        End If

    End Sub

    '=========================================
    '    Datei             Speichern
    '=========================================
    ''' <summary>
    ''' Enabled only with a file name and no pending "Speichern unter" (tick). As in "Speichern
    ''' unter", the file is read back, which also unpacks what DateiSpeichern packed.
    ''' </summary>
    Private Sub mnuDateiSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiSpeichern.Click

        MausStatus = "Ruhe"
        panNotenblatt.Cursor = System.Windows.Forms.Cursors.Default

        SubRoutinen.DateiSpeichern()
        lblDateiName.Text = PfadUndDateiName
        SubRoutinen.DateiLesen()

    End Sub

    '=========================================
    '    Datei             Beenden
    '=========================================
    ''' <summary>
    ''' The unsaved-data question and the writing of the settings are done in FormClosing.
    ''' </summary>
    Private Sub mnuDateiBeenden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDateiBeenden.Click

        Me.Close()

    End Sub

    ''' <summary>
    ''' Asks before the piece is replaced. False means that the piece has no name yet and must first
    ''' be stored with "Speichern unter"; on No the changes are dropped.
    ''' </summary>
    Private Function GeänderteDatenGespeichert() As Boolean

        If DatenGeändert Then
            If MsgBox(frmZitherSprache.UebersetzenSatz("Notenblatt oder Zitherblatt wurde geändert !") & vbNewLine & frmZitherSprache.UebersetzenSatz("Sollen die Daten gespeichert werden ?"), vbQuestion + vbYesNo, ProgrammNameDeutsch) = vbYes Then
                If DateiName <> "" And StatusSpeichernUnter = "" Then
                    SubRoutinen.DateiSpeichern()
                Else
                    MsgBox(frmZitherSprache.UebersetzenSatz("Diese Datei hat noch keinen Namen !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> zuerst mit <Datei - Speichern unter...> speichern !"), vbExclamation, ProgrammNameDeutsch)
                    Return False
                End If
            End If
        End If
        Return True

    End Function

    '=========================================
    '    Ansicht
    '=========================================
    Private Sub mnuAnsichtOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAnsichtOriginal.Click

        AnsichtOriginalEinschalten()

    End Sub

    ''' <summary>
    ''' The single-voice views start from the original note sheet and then draw one voice only.
    ''' Only the original view is edited.
    ''' </summary>
    Private Sub AnsichtStimmeZeigen(ByVal ErsteStimme As Boolean, ByVal ZweiteStimme As Boolean, ByVal NotenGerecht As Boolean)

        AnsichtOriginalEinschalten()
        AnsichtErsteStimme = ErsteStimme
        AnsichtZweiteStimme = ZweiteStimme
        AnsichtNotenGerecht = NotenGerecht
        StatusStückBearbeiten = False
        NotenblattZeichnen(ObersteZeile)

    End Sub

    Private Sub mnuAnsichtErsteStimmeOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAnsichtErsteStimmeOriginal.Click

        AnsichtStimmeZeigen(True, False, False)

    End Sub

    Private Sub mnuAnsichtZweiteStimmeOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAnsichtZweiteStimmeOriginal.Click

        AnsichtStimmeZeigen(False, True, False)

    End Sub

    Private Sub mnuAnsichtErsteStimmeNotenGerecht_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAnsichtErsteStimmeNotenGerecht.Click

        AnsichtStimmeZeigen(True, False, True)

    End Sub

    Private Sub mnuAnsichtZweiteStimmeNotenGerecht_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAnsichtZweiteStimmeNotenGerecht.Click

        AnsichtStimmeZeigen(False, True, True)

    End Sub

    ''' <summary>
    ''' Shows the piece's Stück-Info tags (SuchBitIstwert) in frmZitherSuchen, read only. OK closes
    ''' the form in the "Ansicht" state.
    ''' </summary>
    Private Sub mnuAnsichtStückInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuAnsichtStückInfo.Click

        frmZitherSuchen.Close()
        frmZitherSuchen.Show()

        SuchStatus = "Ansicht"
        frmZitherSuchen.gbxStückDaten.Enabled = False
        frmZitherSuchen.gbxOrdnerKorrigieren.Enabled = False
        frmZitherSuchen.chkDatumLassen.Enabled = False
        frmZitherSuchen.butAuswahlLöschen.Enabled = False
        frmZitherSuchen.IstBitAnzeigen()
        frmZitherSuchen.ListBoxenDisable()
        frmZitherSuchen.BearbeitenDisable()

    End Sub

End Class
