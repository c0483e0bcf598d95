Option Strict Off
Option Explicit On

Partial Friend Class frmZither

    '=========================================
    '    Notenblatt bearbeiten
    '=========================================
    ''' <summary>
    ''' ZweitStimmeGenerator asks its own questions, sets the status and draws.
    ''' </summary>
    Private Sub mnuNotenblattBearbeiten2StimmeEinfügen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeiten2StimmeEinfügen.Click
        Call ZitherAkkordGenerator.ZweitStimmeGenerator()
    End Sub

    ''' <summary>
    ''' AkkGeniDekoderTabNr picks the interval table of the chord generator: 1 major and minor,
    ''' 2 without minor, 3 minor first.
    ''' </summary>
    Private Sub mnuNotenblattBearbeitenAkkordeEinfügenNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenAkkordeEinfügenNormal.Click
        AkkGeniDekoderTabNr = 1
        ' The table number must be set before the call, because the generator reads it from the
        ' shared field.
        Call ZitherAkkordGenerator.AkkordGenerator()
    End Sub

    Private Sub mnuNotenblattBearbeitenAkkordeEinfügenEinfach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenAkkordeEinfügenEinfach.Click
        AkkGeniDekoderTabNr = 2
        Call ZitherAkkordGenerator.AkkordGenerator()
    End Sub

    Private Sub mnuNotenblattBearbeitenAkkordeEinfügenMoll_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenAkkordeEinfügenMoll.Click
        AkkGeniDekoderTabNr = 3
        Call ZitherAkkordGenerator.AkkordGenerator()
    End Sub

    ''' <summary>
    ''' Back to the sheet as read from the file; the only item left enabled while editing.
    ''' </summary>
    Private Sub mnuNotenblattBearbeitenAnsichtOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenAnsichtOriginal.Click
        ' The sheet is rebuilt first, then the editing flag is cleared and the original view
        ' switched on, so that view shows the rebuilt data.
        NotenBlattErstellen()
        NotenBlattBearbeitenAktiv = False
        AnsichtOriginalEinschalten()
    End Sub

    Private Sub mnuNotenblattBearbeitenKomprimieren2Takte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenKomprimieren2Takte.Click
        ' KompMinimumTakte comes from the menu item (2, 3 or 4); with XML_AutomatBetrieb False,
        ' Komprimieren reports on its own instead of collecting its messages the way the automatic
        ' run does.
        KompMinimumTakte = 2
        XML_AutomatBetrieb = False
        Call Komprimieren()
    End Sub

    Private Sub mnuNotenblattBearbeitenKomprimieren3Takte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenKomprimieren3Takte.Click
        KompMinimumTakte = 3
        XML_AutomatBetrieb = False
        Call Komprimieren()
    End Sub

    Private Sub mnuNotenblattBearbeitenKomprimieren4Takte_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenKomprimieren4Takte.Click
        KompMinimumTakte = 4
        XML_AutomatBetrieb = False
        Call Komprimieren()
    End Sub

    ''' <summary>
    ''' The empty bar goes in behind the bar line the user clicks next (panNotenblatt.MouseClick).
    ''' </summary>
    Private Sub mnuNotenblattBearbeitenLeerTakt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenLeerTakt.Click
        ' Both texts pass through frmZitherSprache for the chosen language; the flag is set only
        ' after the box is closed.
        MsgBox(frmZitherSprache.UebersetzenSatz("Der Leertakt wird nach Ok und dann nach dem angeklickten Taktstrich eingefügt!"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
        LeerTaktAktiv = True
    End Sub

    ''' <summary>
    ''' Inserts an empty line at the top line shown: every entry from ObersteZeile down moves one
    ''' line lower, and so do the keys and times. The tick offers this only while the last line is
    ''' free (ZeilenZahl below ZeilenMax).
    ''' </summary>
    Private Sub mnuNotenblattBearbeitenLeerzeile_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenLeerzeile.Click
        Dim i As Short

        For i = 1 To pNotenBildMax
            If NotenBild(i, 1) >= ObersteZeile Then NotenBild(i, 1) += 1
        Next
        ' Die neue Leerzeile behält Tonart und Taktart der Zeile, die sie nach unten schiebt
        For i = ZeilenMax To ObersteZeile + 1 Step -1
            Tonart(i) = Tonart(i - 1)
            Taktart(i) = Taktart(i - 1)
        Next
        ' The line numbers changed, so the sort order is rebuilt before drawing.
        SortierenNotenBild()

        ' BearbeitenLZ tags the kind of edit for Speichern unter; NotenBlattErstellenNötig blocks
        ' the Zitherblatt check until the piece is saved or opened again.
        StatusSpeichernUnter = "BearbeitenLZ"
        NotenBlattBearbeitenAktiv = True
        NotenBlattErstellenNötig = True
        DatenGeändert = True
        ' Drawing starts at the line that is now empty.
        NotenblattZeichnen(ObersteZeile)
    End Sub

    ''' <summary>
    ''' OktavTakteKorrigieren tags the piece with "Oktave" only when it removed a sign; otherwise it
    ''' gives its own message and nothing has changed.
    ''' </summary>
    Private Sub mnuNotenblattBearbeitenOktaveEntfernen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenOktaveEntfernen.Click
        Call OktavTakteKorrigieren()
        ' Checked right after the call, so the tag alone decides whether the piece counts as
        ' changed.
        If StatusSpeichernUnter = "Oktave" Then DatenGeändert = True
    End Sub

    Private Sub mnuNotenblattBearbeitenRastern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenRastern.Click
        XML_AutomatBetrieb = False
        ' Rastern runs interactively, and the piece counts as changed afterwards whatever the
        ' result.
        Call XML_NotenRastern()
        DatenGeändert = True
    End Sub

    Private Sub mnuNotenblattBearbeitenStimmeAustauschen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenStimmeAustauschen.Click
        Call StimmenAustauschen()
        DatenGeändert = True
    End Sub

    Private Sub mnuNotenblattBearbeitenStimmeLöschenStimme1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenStimmeLöschenStimme1.Click
        ' Voice 1 is deleted here and voice 2 in the next item; both pass "n" as the second
        ' argument.
        Call StimmeLöschen(1, "n")
        DatenGeändert = True
    End Sub

    Private Sub mnuNotenblattBearbeitenStimmeLöschenStimme2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenStimmeLöschenStimme2.Click
        Call StimmeLöschen(2, "n")
        DatenGeändert = True
    End Sub

    ''' <summary>
    ''' frmZitherSuchen in "Setzen" mode: OK stores the ticked tags in SuchBitIstwert and marks the
    ''' piece changed (frmZitherSuchen.butOK_Click).
    ''' </summary>
    Private Sub mnuNotenblattBearbeitenStückInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenStückInfo.Click
        ' Close and Show give a freshly opened search form each time; the mode and control states
        ' are set once it is open.
        frmZitherSuchen.Close()
        frmZitherSuchen.Show()

        SuchStatus = "Setzen"
        ' In this mode the piece-data and folder-correction groups are disabled.
        frmZitherSuchen.gbxStückDaten.Enabled = False
        frmZitherSuchen.gbxOrdnerKorrigieren.Enabled = False
        frmZitherSuchen.butOK.Enabled = True
        ' The OK button is relabelled in the current language.
        frmZitherSuchen.butOK.Text = frmZitherSprache.UebersetzenWort("Setzen")
        frmZitherSuchen.IstBitAnzeigen()
        frmZitherSuchen.ListBoxenEnable()
        frmZitherSuchen.Bearbeitenenable()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilLöschenTeil1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilLöschenTeil1.Click
        ' TeilStart picks which part, 1 to 4, TeilLöschen deletes; TeilNrNachOben works the same
        ' way for moving a part up.
        TeilStart = 1
        Call TeilLöschen()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilLöschenTeil2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilLöschenTeil2.Click
        TeilStart = 2
        Call TeilLöschen()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilLöschenTeil3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilLöschenTeil3.Click
        TeilStart = 3
        Call TeilLöschen()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilLöschenTeil4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilLöschenTeil4.Click
        TeilStart = 4
        Call TeilLöschen()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilNachOben1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilNachOben1.Click
        TeilNrNachOben = 1
        Call TeilNachObenSchieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilNachOben2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilNachOben2.Click
        TeilNrNachOben = 2
        Call TeilNachObenSchieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilNachOben3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilNachOben3.Click
        TeilNrNachOben = 3
        Call TeilNachObenSchieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenTeilNachOben4_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenTeilNachOben4.Click
        TeilNrNachOben = 4
        Call TeilNachObenSchieben()
    End Sub

    ''' <summary>
    ''' After "Abbrechen" in the repeat check the faulty signs are shown red.
    ''' </summary>
    Private Sub mnuNotenblattBearbeitenWHEntfernen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenWHEntfernen.Click
        XML_AutomatBetrieb = False
        ' Reset so that only a cancel during this run leads to the red display.
        Abbruch = False
        Call XML_WiederholungenEntfernen()
        If Abbruch Then FehlerzeileObenZeigen()
    End Sub

    ''' <summary>
    ''' In automatic mode the steps collect their messages and show them in one box at the end.
    ''' </summary>
    Private Sub mnuNotenblattBearbeitenXMLAutoVerarbeiten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenXMLAutoVerarbeiten.Click
        ' The automatic flag holds only for this run and is cleared at once, so later single menu
        ' steps report interactively again; the piece counts as changed afterwards.
        XML_AutomatBetrieb = True
        Call XML_AutomatVerabeitung()
        XML_AutomatBetrieb = False
        DatenGeändert = True
    End Sub

    Private Sub mnuNotenblattBearbeitenXMLDateiInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenXMLDateiInfo.Click
        Call XML_DateiInfoSchreiben()
    End Sub

    Private Sub lblXML_DateiInfo_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles lblXML_DateiInfo.Click
        ' A click on the info label hides it.
        lblXML_DateiInfo.Visible = False
    End Sub

    ''' <summary>
    ''' Builds the note sheet again from the read XML data, only with the bars Anfang to Ende
    ''' (XML_NotenBildGenerieren, status "XML-DateiFreistellen").
    ''' </summary>
    Private Sub mnuNotenblattBearbeitenXMLTakteFreistellen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenXMLTakteFreistellen.Click
        Dim Eingabe As String
        Dim Bereich() As String

        ' The current range is offered as the default text "Anfang-Ende", e.g. "5-12"; the box is
        ' placed relative to the main window.
        Eingabe = InputBox(frmZitherSprache.UebersetzenSatz("Taktbereich (Anf-Ende) eingeben !"), frmZitherSprache.UebersetzenWort("XML-Meldung"), XML_TaktNummerAnfang & "-" & XML_TaktNummerEnde, Me.Left + 560, Me.Top + 280)
        ' Abbrechen gibt einen leeren Text
        If Eingabe = "" Then Exit Sub

        ' "5-12" gives {"5", "12"}; "5" alone or "5-8-12" gives one or three parts and ends in the
        ' error message.
        Bereich = Eingabe.Split("-"c)
        ' OrElse stops at the first failed test, so Bereich(1) is read only when there are exactly
        ' two parts.
        If Bereich.Length <> 2 OrElse Not IsNumeric(Bereich(0)) OrElse Not IsNumeric(Bereich(1)) Then
            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Meldung"))
            Exit Sub
        End If
        ' IsNumeric accepts decimals, which CInt rounds: "5.6" becomes 6.
        XML_TaktNummerAnfang = CInt(Bereich(0))
        XML_TaktNummerEnde = CInt(Bereich(1))
        ' Set before the three steps below, which build the sheet for the chosen bars.
        XML_TakteFreistellenAktiv = True

        ' Rests and ties are prepared before the note image is generated, and any faulty notes are
        ' shown in red at the end.
        Call XML_PausenBearbeiten()
        Call XML_BindeBogenBearbeiten()
        Call XML_NotenBildGenerieren()
        Call FehlerzeileObenZeigen()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben50Prozent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben50Prozent.Click
        ' Each factor comes from its menu item's percentage: 50 % gives 0.5, 150 % gives 1.5.
        ZusammenFaktor = 0.5
        Call Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben60Prozent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben60Prozent.Click
        ZusammenFaktor = 0.6
        Call Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben70Prozent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben70Prozent.Click
        ZusammenFaktor = 0.7
        Call Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben80Prozent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben80Prozent.Click
        ZusammenFaktor = 0.8
        Call Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben90Prozent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben90Prozent.Click
        ZusammenFaktor = 0.9
        Call Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben100Prozent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben100Prozent.Click
        ZusammenFaktor = 1.0
        Call Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben120Prozent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben120Prozent.Click
        ZusammenFaktor = 1.2
        Call Zusammenschieben()
    End Sub

    Private Sub mnuNotenblattBearbeitenZusammenSchieben150Prozent_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuNotenblattBearbeitenZusammenSchieben150Prozent.Click
        ZusammenFaktor = 1.5
        Call Zusammenschieben()
    End Sub

    '=========================================
    '    Tonart
    '=========================================
    ' Wie mnuTonartADur_Click: Anzahl Vorzeichen mit Vorzeichen, # positiv, b negativ
    Private Sub TonartSetzen(ByVal Anzahl As Short)
        Dim Counter As Short

        For Counter = ObersteZeile To ZeilenMax
            Tonart(Counter) = Anzahl
        Next Counter

        ' Redrawn from the top line shown, where the change starts.
        NotenblattZeichnen(ObersteZeile)

        DatenGeändert = True
    End Sub

    Private Sub mnuTonartBDur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTonartBDur.Click
        ' B major has two flats, so -2; the other key items follow the same sign rule.
        TonartSetzen(-2)
    End Sub

    Private Sub mnuTonartCDur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTonartCDur.Click
        TonartSetzen(0)
    End Sub

    Private Sub mnuTonartDDur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTonartDDur.Click
        TonartSetzen(2)
    End Sub

    Private Sub mnuTonartEDur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTonartEDur.Click
        TonartSetzen(4)
    End Sub

    Private Sub mnuTonartEsDur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTonartEsDur.Click
        TonartSetzen(-3)
    End Sub

    Private Sub mnuTonartFDur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTonartFDur.Click
        TonartSetzen(-1)
    End Sub

    Private Sub mnuTonartGDur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTonartGDur.Click
        TonartSetzen(1)
    End Sub

    '=========================================
    '    Transponieren
    '=========================================
    ''' <summary>
    ''' Transposes the whole piece into the given key (signed number of accidentals), up or down.
    ''' TransponierenStimme 0 moves both voices; it may still hold 2 from a second-voice run.
    ''' </summary>
    Private Sub TransponierenNach(ByVal TonartZiel As Short, ByVal Höher As Boolean)
        TransponierenStimme = 0
        TransponierenHöher = Höher
        ' Only the first entry of TonartNeu receives the target key.
        TonartNeu(1) = TonartZiel
        Call Transponieren()
    End Sub

    Private Sub mnuTransponierenNachADurHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachADurHöher.Click
        ' A major has three sharps, so 3; each key has one item for up and one for down.
        TransponierenNach(3, True)
    End Sub

    Private Sub mnuTransponierenNachADurTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachADurTiefer.Click
        TransponierenNach(3, False)
    End Sub

    Private Sub mnuTransponierenNachBDurHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachBDurHöher.Click
        TransponierenNach(-2, True)
    End Sub

    Private Sub mnuTransponierenNachBDurTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachBDurTiefer.Click
        TransponierenNach(-2, False)
    End Sub

    Private Sub mnuTransponierenNachCDurHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachCDurHöher.Click
        TransponierenNach(0, True)
    End Sub

    Private Sub mnuTransponierenNachCDurTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachCDurTiefer.Click
        TransponierenNach(0, False)
    End Sub

    Private Sub mnuTransponierenNachDDurHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachDDurHöher.Click
        TransponierenNach(2, True)
    End Sub

    Private Sub mnuTransponierenNachDDurTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachDDurTiefer.Click
        TransponierenNach(2, False)
    End Sub

    Private Sub mnuTransponierenNachEDurHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachEDurHöher.Click
        TransponierenNach(4, True)
    End Sub

    Private Sub mnuTransponierenNachEDurTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachEDurTiefer.Click
        TransponierenNach(4, False)
    End Sub

    Private Sub mnuTransponierenNachFDurHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachFDurHöher.Click
        TransponierenNach(-1, True)
    End Sub

    Private Sub mnuTransponierenNachFDurTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachFDurTiefer.Click
        TransponierenNach(-1, False)
    End Sub

    Private Sub mnuTransponierenNachGDurHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachGDurHöher.Click
        TransponierenNach(1, True)
    End Sub

    Private Sub mnuTransponierenNachGDurTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachGDurTiefer.Click
        TransponierenNach(1, False)
    End Sub

    ''' <summary>
    ''' Only the second voice, one octave (Transponieren keeps the key when TransponierenStimme is
    ''' set). TransponierenStimme stays 2 for the "Speichern unter" tag.
    ''' </summary>
    Private Sub mnuTransponieren2StimmeHöher_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponieren2StimmeHöher.Click
        TransponierenStimme = 2
        TransponierenHöher = True
        Call Transponieren()
    End Sub

    Private Sub mnuTransponieren2StimmeTiefer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponieren2StimmeTiefer.Click
        TransponierenStimme = 2
        TransponierenHöher = False
        Call Transponieren()
    End Sub

    ''' <summary>
    ''' TransponierenTakt does not draw: on success the sheet is drawn from the top, after a refusal
    ''' (Abbruch) the faulty notes are shown red.
    ''' </summary>
    Private Sub mnuTransponierenNachViertelTakt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenNachViertelTakt.Click
        ' Reset so that only a refusal in this run shows the faulty notes.
        Abbruch = False
        Call TransponierenTakt()
        If Abbruch Then
            FehlerzeileObenZeigen()
        Else
            ' Setting Value raises the scroll bar's ValueChanged only when the value actually
            ' changes; when it is already 1, the sheet is drawn from the top here directly.
            If VScrollBar1.Value <> 1 Then
                VScrollBar1.Value = 1
            Else
                ObersteZeile = 1
                NotenblattZeichnen(ObersteZeile)
            End If
        End If
    End Sub

    Private Sub mnuTransponierenOriginal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTransponierenOriginal.Click
        ' Rebuilds the sheet, then switches the view back; unlike the editing item's Original
        ' view, this leaves NotenBlattBearbeitenAktiv as it is.
        NotenBlattErstellen()
        AnsichtOriginalEinschalten()
    End Sub

    '=========================================
    '    Zitherblatt             Kontrolle
    '=========================================
    ''' <summary>
    ''' The check rebuilds the sheet for each key from the saved copy (NotenBlattErstellen), so it
    ''' is allowed only while the sheet equals the file.
    ''' </summary>
    Private Sub mnuZitherBlattKontrolle_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattKontrolle.Click
        ' Either flag blocks the check, e.g. DatenGeändert after an edit or
        ' NotenBlattErstellenNötig after an inserted empty line.
        If DatenGeändert Or NotenBlattErstellenNötig Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Zitherblatt-Kontrolle erst erlaubt nach (Datei öffnen) oder (Datei speichern) !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zitherblatt-Kontrolle"))
            Exit Sub
        End If
        ' An open check form is closed first, so Show opens a fresh one.
        If KontrollFormularOffen Then
            frmZitherKontrolle.Close()
        End If
        frmZitherKontrolle.Show()
    End Sub

End Class
