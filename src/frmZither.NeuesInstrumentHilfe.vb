Partial Friend Class frmZither

    '================================================
    '   NEUES INSTRUMENT
    '================================================
    '    Einlesen         Instrument-Datei prüfen und einlesen
    '================================================
    Private Sub mnuNeuesInstrumentEinlesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNeuesInstrumentEinlesen.Click

        CommonDialogDateiOpen.InitialDirectory = Pfad
        CommonDialogDateiOpen.FileName = frmZitherSprache.UebersetzenWort("InstrumenteDaten.txt")
        If Sprache = "D" Then CommonDialogDateiOpen.Filter = "Text-Dateien (*.txt)|*.txt|Alle Dateien (*.*)|*.*"
        If Sprache = "F" Then CommonDialogDateiOpen.Filter = "fichier de text (*.txt)|*.txt|tous les fichier (*.*)|*.*"
        If Sprache = "E" Then CommonDialogDateiOpen.Filter = "Text-files (*.txt)|*.txt|All files (*.*)|*.*"
        If CommonDialogDateiOpen.ShowDialog() = DialogResult.OK Then
            PfadUndInstrumentDateiName = CommonDialogDateiOpen.FileName
            ' Prüfen sets InstrumentDateiNummer from the header, which Lesen needs. A refused file
            ' has already been reported by Prüfen and is not read.
            InstrumentDateiPrüfFehler = False
            Call InstrumentDateiPrüfen()
            If Not InstrumentDateiPrüfFehler Then
                Call InstrumentDateiLesen()
            End If
        End If

    End Sub

    '================================================
    '    Löschen / Liste      Instrument anklicken (ListBox1_Click)
    '================================================
    Private Sub mnuNeuesInstrumentLöschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNeuesInstrumentLöschen.Click
        InstrumentLöschenAktiv = True
        InstrumentEinstellungAktiv = False
        Call InstrumentListeZeigen(frmZitherSprache.UebersetzenSatz("Instrument zum Löschen anklicken !"))
    End Sub

    Private Sub mnuNeuesInstrumentListe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNeuesInstrumentListe.Click
        ' Only shows the list; a click in it just closes it.
        InstrumentLöschenAktiv = False
        InstrumentEinstellungAktiv = False
        Call InstrumentListeZeigen(frmZitherSprache.UebersetzenSatz("Instrument-Liste  (---> Standard)"))
    End Sub

    ''' <summary>
    ''' Same list as mnuEinstellungenInstrument_Click: two header lines, then slots 1 to 9 at list
    ''' index 2 to 10, so slot i is at index i + 1, and the cancel entry at index 12.
    ''' </summary>
    Private Sub InstrumentListeZeigen(ByVal Kopfzeile As String)
        Dim i As Short

        ListBox1.Items.Clear()
        ListBox1.Items.Add(Kopfzeile)
        ListBox1.Items.Add("")
        For i = 1 To 9
            If InstrumentNummerVorhanden(i) = 1 Then
                If i = InstrumentNummerDefault Then
                    ListBox1.Items.Add("---> Nr." & i & ": " & InstrumentNameZeile1(i) & ", " & InstrumentNameZeile2(i))
                Else
                    ListBox1.Items.Add("Nr." & i & ": " & InstrumentNameZeile1(i) & ", " & InstrumentNameZeile2(i))
                End If
            Else
                ListBox1.Items.Add("Nr." & i & ": ")
            End If
        Next
        ListBox1.Items.Add("")
        ListBox1.Items.Add(" --> " & frmZitherSprache.UebersetzenWort("Abbrechen"))
        ListBox1.Visible = True
    End Sub

    Private Sub ListBox1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.Click
        Dim i As Short

        ' Two header lines come first, so list index 2 is slot 1. Header, empty and cancel lines
        ' give no slot and only close the list.
        i = ListBox1.SelectedIndex - 1
        If i >= 1 And i <= 9 Then
            If InstrumentNummerVorhanden(i) = 1 Then
                If InstrumentEinstellungAktiv Then
                    InstrumentNummerDefault = i
                End If
                If InstrumentLöschenAktiv Then
                    ' Instruments 1 and 2 are built into the program (KonstantenAllgemein).
                    If i <= 2 Then
                        MsgBox(frmZitherSprache.UebersetzenWort("Instrument Nr.") & i & " " & frmZitherSprache.UebersetzenSatz("kann nicht gelöscht werden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenSatz("Instrument löschen"))
                    Else
                        If MsgBox(frmZitherSprache.UebersetzenSatz("Wollen sie das Instrument") & " Nr." & i & " (" & InstrumentNameZeile1(i) & " " & InstrumentNameZeile2(i) & ") " & frmZitherSprache.UebersetzenSatz("wirklich löschen ?"), MsgBoxStyle.Question Or MsgBoxStyle.YesNo, frmZitherSprache.UebersetzenSatz("Instrument löschen")) = MsgBoxResult.Yes Then
                            Call InstrumentLöschen(i)
                            Call InstrumentMaximumBerechnen()
                        End If
                    End If
                End If
            End If
        End If
        ListBox1.Visible = False
        InstrumentLöschenAktiv = False
        InstrumentEinstellungAktiv = False
    End Sub

    '================================================
    '    Programmieren    (Masse in frmZitherMasse, Saiten auf dem Notenblatt)
    '================================================
    Private Sub mnuNeuesInstrumentProgrammieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNeuesInstrumentProgrammieren.Click
        Call ZitherInstrumentProgrammieren()
    End Sub

    Private Sub mnuNeuesInstrumentZitherBild_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNeuesInstrumentZitherBild.Click
        ' cmdNotenBlattOeffnen only hid the form, so it comes back with its entries.
        frmZitherMasse.Visible = True
        ZitherMasseOffen = True
    End Sub

    Private Sub mnuNeuesInstrumentSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNeuesInstrumentSpeichern.Click

        CommonDialogDateiSave.FileName = InstrumentDateiName
        CommonDialogDateiSave.InitialDirectory = Pfad
        If Sprache = "D" Then CommonDialogDateiSave.Filter = "Text-Dateien (*.txt)|*.txt|Alle Dateien (*.*)|*.*"
        If Sprache = "F" Then CommonDialogDateiSave.Filter = "fichier de text (*.txt)|*.txt|tous les fichier (*.*)|*.*"
        If Sprache = "E" Then CommonDialogDateiSave.Filter = "Text-files (*.txt)|*.txt|All files (*.*)|*.*"
        CommonDialogDateiSave.OverwritePrompt = True
        If CommonDialogDateiSave.ShowDialog() = DialogResult.OK Then
            PfadUndInstrumentDateiName = CommonDialogDateiSave.FileName
            Call InstrumentDateiAusgabe()
        End If

    End Sub

    Private Sub mnuNeuesInstrumentAbbrechen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNeuesInstrumentAbbrechen.Click
        ' Same as the Abbrechen button of frmZitherMasse. The edits were only in slot 10.
        Call NotenBlattZurückStellen()
        ZitherMasseOffen = False
    End Sub

    '================================================
    '   EINSTELLUNGEN
    '================================================
    Private Sub mnuEinstellungen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungen.Click
        ' The value captions (Rand, Notenabstand, ...) are not refreshed by the timer.
        frmZitherSprache.SpracheMenuEinstellungen()
    End Sub

    Private Sub mnuEinstellungenSchrägerblickEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenSchrägerblickEin.Click
        KorrekturSchrägerBlickAktiv = 1
        If ZitherBlattAktiv Then ZitherGrafikZeichnen(True)
    End Sub
    Private Sub mnuEinstellungenSchrägerblickAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenSchrägerblickAus.Click
        KorrekturSchrägerBlickAktiv = 0
        If ZitherBlattAktiv Then ZitherGrafikZeichnen(True)
    End Sub

    Private Sub mnuEinstellungenSchrägerblickProzent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenSchrägerblickProzent.Click
        Try

            Dim NeueKorrekturSchrägerBlickProzent As Single

            ' Cancel returns an empty string, which CSng refuses, so it ends in the Catch, whose
            ' message names Cancel as a cause.
            NeueKorrekturSchrägerBlickProzent = CSng(InputBox(frmZitherSprache.UebersetzenSatz("Korrektur schräger Blick in Prozent ! ") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> zwischen 0.5 und 2.5") & vbNewLine & frmZitherSprache.UebersetzenSatz("  --> Wichtig! Punkt und nicht Komma"), frmZitherSprache.UebersetzenWort("Einstellungen"), CSng(KorrekturSchrägerBlickProzent), Me.Left + 400, Me.Top + 100))
            If NeueKorrekturSchrägerBlickProzent >= 0.5 And NeueKorrekturSchrägerBlickProzent <= 2.5 Then
                KorrekturSchrägerBlickProzent = NeueKorrekturSchrägerBlickProzent
                If ZitherBlattAktiv Then ZitherGrafikZeichnen(True)
            Else
                MsgBox(frmZitherSprache.UebersetzenSatz("Korrektur schräger Blick ausserhalb vom Bereich !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenWort("Einstellungen"))
            End If
        Catch exc As Exception
            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine & frmZitherSprache.UebersetzenSatz("Wahrscheinlich war da ein Komma statt ein Punkt !?") & vbNewLine & frmZitherSprache.UebersetzenSatz("oder es wurde Abbrechen geklickt!") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> Bitte nochmals versuchen !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenWort("Einstellungen"))
        End Try
    End Sub

    Private Sub mnuEinstellungenZitherblattTextMitRahmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattTextMitRahmen.Click
        ' Default for the text fields of a new sheet; a .zit file keeps its own TextMitRahmen.
        TextMitRahmenDefault = 1
    End Sub
    Private Sub mnuEinstellungenZitherblattTextOhneRahmen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattTextOhneRahmen.Click
        TextMitRahmenDefault = 0
    End Sub

    '================================================
    '   HILFE
    '================================================
    Private Sub mnuHilfeBedienung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHilfeBedienung.Click
        Call HilfeZeigen("Bedienung.txt")
    End Sub
    Private Sub mnuHilfeBeschreibung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHilfeBeschreibung.Click
        Call HilfeZeigen("Beschreibung.txt")
    End Sub
    Private Sub mnuHilfeNeues_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHilfeNeues.Click
        Call HilfeZeigen("Neues.txt")
    End Sub
    Private Sub mnuHilfeInstrumentDatei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHilfeInstrumentDatei.Click
        Call HilfeZeigen("InstrumentDatei.txt")
    End Sub
    Private Sub mnuHilfeZitherDekoder_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHilfeZitherDekoder.Click
        If Sprache <> "D" Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Die Dekoder-Beschreibung gibt es nur in Deutsch !"), MsgBoxStyle.Information, mnuHilfeZitherDekoder.Text)
        End If
        Call HilfeZeigen("ZitherDekoder.txt")
    End Sub

    ''' <summary>
    ''' Shows one help topic in frmZitherBeschreibung. The texts are plain text files in the folder
    ''' Hilfe beside the program. An open help window is closed first (as the language window in
    ''' mnuEinstellungenSprache_Click), so there is never a second one.
    ''' </summary>
    Private Sub HilfeZeigen(ByVal HilfeDatei As String)
        If HilfeBeschreibungOffen Then
            frmZitherBeschreibung.Close()
        End If
        frmZitherBeschreibung.Show()
        ' The text of the chosen language (Bedienung_F.txt, Bedienung_E.txt), else the German one.
        Dim Datei As String = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(GetType(frmZither).Assembly.Location), "Hilfe", HilfeDatei)
        Dim DateiSprache As String = Datei.Replace(".txt", "_" & Sprache & ".txt")
        If Sprache <> "D" And My.Computer.FileSystem.FileExists(DateiSprache) Then Datei = DateiSprache
        frmZitherBeschreibung.rtbBeschreibung.Text = My.Computer.FileSystem.ReadAllText(Datei)
    End Sub

End Class
