' Keeps the main form's controls and menus in step with the program's global state by recomputing,
' on every tick of the tmrBedienung timer, which labels, group boxes and menu items are visible or
' enabled. The tick handler reads flags such as DatenGeändert, ZitherBlattAktiv, NotenBlattAktiv,
' the voice note counts and the file path, and sets each control from them in a fixed order. A
' later block can therefore override what an earlier block set on the same tick. The handler also
' writes some flags back, such as AufstartFertig, TransponierenErlaubt, StatusStückBearbeiten,
' TextBearbeitenAktiv and DatenGeändert, and other code sees these on later ticks. Menu captions
' are refreshed at the end through frmZitherSprache and the voice names.
Partial Friend Class frmZither
    Inherits Form

#Region "Wird vom Windows Form-Designer benötigt."

#End Region

#Region "Globale Variablen"
    ''' <summary>
    ''' Neither argument is used; the result is only the side effects on controls and shared flags.
    ''' Each block assigns Enabled or Visible outright, so an item's final state on a tick is
    ''' whatever the last block touching it decided. For example, the TiefHoch blocks override the
    ''' voice-count blocks, and the search-path block overrides almost every file menu item. Items
    ''' that no taken branch touches keep their state from the previous tick.
    ''' </summary>
    Private Sub tmrBedienung_Tick(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles tmrBedienung.Tick
        If InfoAnzeige Then
            lblinfo.Visible = True
        Else
            lblinfo.Visible = False
        End If

        ' These two helpers run unconditionally and before any menu logic, whichever sheet view is
        ' active.
        Call TextFelderSichtbarMachen()       'Textfelder einblenden
        Call TextFeldMarkieren()

        ' Programming a new instrument needs a positive GeleseneInstrumentNummer and is blocked
        ' while the programming sheet itself is open.
        If GeleseneInstrumentNummer > 0 And Not ProgrammierNotenBlattAktiv Then
            mnuNeuesInstrumentProgrammieren.Enabled = True
        Else
            mnuNeuesInstrumentProgrammieren.Enabled = False
        End If

        ' This runs once: on the first tick the sheet is drawn from ObersteZeile, and the language
        ' form is shown if NeuInstallation is set. Setting AufstartFertig afterwards makes every
        ' later tick skip this block.
        If AufstartFertig = False Then  'Die Darstellung des Startbades 1 Mal anzeigen
            Call NotenblattZeichnen(ObersteZeile)
            If NeuInstallation Then
                frmZitherSprache.Show()
            End If
            AufstartFertig = True   'Erst dann aktiviert (Die Einstellungen werden aufgerufen)
        End If

        ' Nothing in this handler sets TransponierenErlaubt back to True, so once data have
        ' changed, transposing stays off until other code allows it again.
        If DatenGeändert Then   'Schutz für ungeeignete Stückwahl
            TransponierenErlaubt = False
        End If

        ' Transposing is enabled only when all of these hold: it is allowed, the sheet is not
        ' being edited, no earlier transposition failed, and neither voice is in its TiefHoch
        ' mode. Any other combination disables it.
        If (TransponierenErlaubt = True) And (NotenBlattBearbeitenAktiv = False) Then
            If (TransponierenMisslungen = False) And (TiefHoch1Aktiv = False) And (TiefHoch2Aktiv = False) Then
                Call TransponierenEnable()
            Else
                Call TransponierenDisable()
            End If
        Else
            Call TransponierenDisable()
        End If

        ' While a piece is being edited, the source box, wastebasket, chord and sign labels and
        ' the magnification setting are offered. Leaving that mode hides them and also clears
        ' ZeichenErklärungAktiv.
        If StatusStückBearbeiten Then
            gbxQuelle.Visible = True
            Call PapierkorbZeichnen()
            lblAkkorde.Visible = True
            lblZeichen.Visible = True
            mnuEinstellungenVergrösserung.Enabled = True
        Else
            gbxQuelle.Visible = False

            ' The wastebasket is still drawn when only text or an image is being edited, so it
            ' stays usable outside full piece editing.
            If TextBearbeitenAktiv Or BildBearbeitenAktiv Then
                Call PapierkorbZeichnen()
            Else
                lblPapierkorbText.Visible = False
            End If

            ' The image border is removed whenever image editing is off.
            If Not BildBearbeitenAktiv Then
                picBild.BorderStyle = System.Windows.Forms.BorderStyle.None
            End If

            lblAkkorde.Visible = False
            lblZeichen.Visible = False
            lblTeilNr.Visible = False
            lblTaktstrich.Visible = False
            ZeichenErklärungAktiv = False
            mnuEinstellungenVergrösserung.Enabled = False
        End If

        ' Save and delete need a non-empty DateiName and an empty StatusSpeichernUnter; the
        ' search-path block further down can still disable both.
        If StatusSpeichernUnter = "" And DateiName <> "" Then   'Damit die Datei als .pnb neu gespeichert werden kann
            mnuDateiSpeichern.Enabled = True
            mnuDateiLöschen.Enabled = True
        Else
            mnuDateiSpeichern.Enabled = False
            mnuDateiLöschen.Enabled = False
        End If

        ' With unsaved changes, new, append, search, compare and scanner import are blocked and
        ' VergleichenAktiv is cleared. The plain open items keep whatever state they had.
        If DatenGeändert Then   'Speichern ist zwingend
            mnuDateiNeu.Enabled = False
            mnuDateiAnfügen.Enabled = False
            mnuDateiSuchen.Enabled = False
            mnuDateiVergleichen.Enabled = False
            mnuDateiÖffnenScanner.Enabled = False
            VergleichenAktiv = False
        Else
            ' During a transposition only append and search are blocked; new and the open items
            ' keep their state from earlier ticks.
            If TransponierenAktiv Then  'Speichern ist zwingend
                mnuDateiAnfügen.Enabled = False
                mnuDateiSuchen.Enabled = False
            Else 'Neu/Anfügen/Suchen/Vergleichen/Scanner ist möglich 
                mnuDateiNeu.Enabled = True
                mnuDateiÖffnen.Enabled = True
                mnuDateiÖffnenXML.Enabled = True
                mnuDateiÖffnenScanner.Enabled = True
                ' Append, search and compare additionally need a positive pNotenBildMax.
                If pNotenBildMax > 0 Then
                    mnuDateiAnfügen.Enabled = True
                    mnuDateiSuchen.Enabled = True
                    mnuDateiVergleichen.Enabled = True
                Else
                    mnuDateiAnfügen.Enabled = False
                    mnuDateiSuchen.Enabled = False
                    mnuDateiVergleichen.Enabled = False
                End If
            End If
        End If

        ' The zither-sheet view shows the sheet group, scroll bars and reference-string controls
        ' and disables listening. RasterBlattAktiv and NotenBlattAktiv are checked after this
        ' block and can hide some of these controls again on the same tick.
        If ZitherBlattAktiv Then    'Stellungsbild auf der Zither eines Stückes

            gbxZitherblatt.Visible = True
            mnuHören.Enabled = False
            lblTitelStimme.ForeColor = Color.DarkRed
            HScrollBar1.Visible = True
            hscReferenzSaite.Visible = True
            gbxReferenzSaite.Visible = True
            mnuEinstellungenNotenText.Enabled = False
            mnuDruckenPDF.Enabled = True
            mnuDateiÖffnenBild.Enabled = True
            If BildVorhanden Then
                picBild.Visible = True
            End If
            ' A ReferenzSaiteWahl above 1 is shown in maroon; 1 or below is shown in black.
            If ReferenzSaiteWahl > 1 Then
                lblReferenzSaite.ForeColor = Color.Maroon
            Else
                lblReferenzSaite.ForeColor = Color.Black
            End If

            ' Example: with ZweiBlätter true and TrennLinieX = 0 the divider stays hidden; it
            ' needs both the two-sheet setting and a positive X position.
            If ZweiBlätter And TrennLinieX > 0 Then
                lblTrennLinie.Visible = True
            Else
                lblTrennLinie.Visible = False
            End If

            ' Outside divider editing, the divider takes TrennlinienFarbe and TrennlinieMausStatus
            ' is emptied on each tick.
            If TrennLinieBearbeitenAktiv Then
                lblTrennLinie.BackColor = Color.Green 'Vorübergehend freigegeben
                picBild.BorderStyle = System.Windows.Forms.BorderStyle.None
            Else
                lblTrennLinie.BackColor = TrennlinienFarbe
                TrennlinieMausStatus = ""        'Die ZitherText-Ereignisse sperren
            End If

            ' The label shows the chord size with its correction. With AkkordGrösser = 10 and
            ' AkkordGrösserKorr = 2 it reads "10+2" in red; with -3 it reads "10-3"; with 0 it
            ' reads just "10" in black. Math.Abs keeps the sign from appearing twice.
            If AkkordGrösserKorr <> 0 Then
                lblAkkordGrösserWert.ForeColor = Color.Red
                If AkkordGrösserKorr >= 0 Then
                    lblAkkordGrösserWert.Text = CStr(AkkordGrösser) & "+" & CStr(Math.Abs(AkkordGrösserKorr))
                Else
                    lblAkkordGrösserWert.Text = CStr(AkkordGrösser) & "-" & CStr(Math.Abs(AkkordGrösserKorr))
                End If
            Else
                lblAkkordGrösserWert.ForeColor = Color.Black
                lblAkkordGrösserWert.Text = CStr(AkkordGrösser)
            End If
        Else
            mnuDruckenPDF.Enabled = False
        End If

        ' The raster sheet reuses the zither-sheet group but hides the reference-string controls
        ' and the divider. Clearing StatusStückBearbeiten and TextBearbeitenAktiv here only
        ' affects the editing block above on the next tick, because that block has already run.
        If RasterBlattAktiv Then    'Spezialblatt zum Aufnotieren der Akkorde 

            gbxZitherblatt.Visible = True
            mnuHören.Enabled = False
            lblTitelStimme.ForeColor = Color.DarkRed
            HScrollBar1.Visible = True
            hscReferenzSaite.Visible = False
            gbxReferenzSaite.Visible = False
            lblTrennLinie.Visible = False
            StatusStückBearbeiten = False
            TextBearbeitenAktiv = False
        End If

        ' In note-sheet mode the zither controls are hidden and text and divider editing are
        ' switched off. This block comes last of the three view blocks, so its settings win if
        ' several view flags are set.
        If NotenBlattAktiv Then     'Zeichnen der Noten

            gbxZitherblatt.Visible = False
            lblTitelStimme.ForeColor = Color.Black
            TextBearbeitenAktiv = False
            TrennLinieBearbeitenAktiv = False
            HScrollBar1.Visible = False
            hscReferenzSaite.Visible = False
            gbxReferenzSaite.Visible = False
            lblTrennLinie.Visible = False
            mnuDateiÖffnenBild.Enabled = False

            mnuEinstellungenNotenText.Enabled = True
            ' Editing the piece text is offered only when NotenText_Text is not empty.
            If NotenText_Text <> "" Then
                mnuEinstellungenStückTextBearbeiten.Enabled = True
            Else
                mnuEinstellungenStückTextBearbeiten.Enabled = False
            End If

            '28.09.2016: Kontrolle, ob der Mauszeiger noch korrekt erscheint
            If MausStatus = "Ruhe" And Not InstrumentEingabeAktiv And Not DekoderAktiv Then
                ' The cursor is reset only when MausStatus is "Ruhe" and neither instrument input
                ' nor the decoder is active; otherwise it is left unchanged.
                panNotenblatt.Cursor = Cursors.Default
            End If
        End If

        ' Example: with 1 note in voice 1, the first-voice item is disabled while Kontrolle keeps
        ' its previous state here. The check after the TiefHoch blocks disables Kontrolle for
        ' fewer than 2 notes.
        If AnzahlNotenStimme1 > 1 Then      'Die Auswahl eingrenzen
            mnuZitherBlattErsteStimme.Enabled = True
            mnuZitherBlattKontrolle.Enabled = True  '17.10.2016: Toleranzkorrektur mit Nachfolger
        Else                                'Deaktivierung
            mnuZitherBlattErsteStimme.Enabled = False
        End If

        ' Voice 2 is selectable only if both voices have more than one note; this branch also
        ' re-enables the first-voice item.
        If AnzahlNotenStimme2 > 1 And AnzahlNotenStimme1 > 1 Then
            mnuZitherBlattErsteStimme.Enabled = True
            mnuZitherBlattZweiteStimme.Enabled = True
        Else                                'Deaktivierung
            mnuZitherBlattZweiteStimme.Enabled = False
        End If

        ' Both voices on one sheet also needs the combined note count to stay below
        ' MaxNotenBeideStimmen. The item is enabled only for ZitherBeideStimmen "nein" or "ja";
        ' for any other value it keeps its earlier state.
        If AnzahlNotenStimme1 > 1 And AnzahlNotenStimme2 > 1 And AnzahlNotenStimme1 + AnzahlNotenStimme2 < MaxNotenBeideStimmen Then
            If ZitherBeideStimmen = "nein" Or ZitherBeideStimmen = "ja" Then
                mnuZitherBlattBeideStimmen.Enabled = True
            End If
            ' In "ja" mode the single-voice, two-voice and TiefHoch items are blocked, overriding
            ' what the previous blocks enabled.
            If ZitherBeideStimmen = "ja" Then
                'Da sich die Blatt-Form bei beiden Stimmen ändert
                mnuZitherBlattErsteStimme.Enabled = False
                mnuZitherBlattZweiteStimme.Enabled = False
                mnuZitherBlattZweiStimmig.Enabled = False
                mnuZitherBlattStimme1TiefHoch.Enabled = False       '15.10.2016
                mnuZitherBlattStimme2TiefHoch.Enabled = False       '15.10.2016
            End If
        Else                                'Deaktivierung
            mnuZitherBlattBeideStimmen.Enabled = False
        End If

        ' Two-voice mode also needs voices of similar length. With 20 and 14 notes the difference
        ' 6 is below 34 / 4 = 8.5, so the item is enabled. With 30 and 10 notes the difference 20
        ' is not below 10, so it is disabled.
        If AnzahlNotenStimme1 > 1 And AnzahlNotenStimme2 > 1 And AnzahlNotenStimme1 + AnzahlNotenStimme2 < MaxNotenZweiStimmig Then
            If ZitherBeideStimmen = "nein" Or ZitherBeideStimmen = "zwei" Then
                If Math.Abs(AnzahlNotenStimme1 - AnzahlNotenStimme2) < (AnzahlNotenStimme1 + AnzahlNotenStimme2) / 4 Then
                    mnuZitherBlattZweiStimmig.Enabled = True
                Else
                    mnuZitherBlattZweiStimmig.Enabled = False
                End If
            End If
            ' In "zwei" mode the other voice layouts and both TiefHoch items are blocked.
            If ZitherBeideStimmen = "zwei" Then
                'Da sich die Blatt-Form bei beiden Stimmen ändert
                mnuZitherBlattBeideStimmen.Enabled = False
                mnuZitherBlattErsteStimme.Enabled = False
                mnuZitherBlattZweiteStimme.Enabled = False
                mnuZitherBlattStimme1TiefHoch.Enabled = False
                mnuZitherBlattStimme2TiefHoch.Enabled = False
            End If
        Else
            mnuZitherBlattZweiStimmig.Enabled = False
        End If

        ' Only in "nein" mode are the TiefHoch items re-enabled; the item for voice 2 also needs
        ' more than one note in voice 2.
        If ZitherBeideStimmen = "nein" Then
            mnuZitherBlattStimme1TiefHoch.Enabled = True        '15.10.2016
            If AnzahlNotenStimme2 > 1 Then
                mnuZitherBlattStimme2TiefHoch.Enabled = True    '15.10.2016
            Else
                mnuZitherBlattStimme2TiefHoch.Enabled = False
            End If
        End If

        ' An active TiefHoch mode for voice 1 overrides the voice-count results, so only its own
        ' TiefHoch item and the second voice stay selectable. The voice-2 block below mirrors
        ' this.
        If TiefHoch1Aktiv Then
            mnuZitherBlattStimme1TiefHoch.Enabled = True            '15.10.2016
            mnuZitherBlattStimme2TiefHoch.Enabled = False           '15.10.2016
            mnuZitherBlattErsteStimme.Enabled = False
            mnuZitherBlattZweiteStimme.Enabled = True
            mnuZitherBlattBeideStimmen.Enabled = False
            mnuZitherBlattZweiStimmig.Enabled = False
        End If

        If TiefHoch2Aktiv Then
            mnuZitherBlattStimme1TiefHoch.Enabled = False           '15.10.2016
            mnuZitherBlattStimme2TiefHoch.Enabled = True            '15.10.2016
            mnuZitherBlattErsteStimme.Enabled = True
            mnuZitherBlattZweiteStimme.Enabled = False
            mnuZitherBlattBeideStimmen.Enabled = False
            mnuZitherBlattZweiStimmig.Enabled = False
        End If

        If AnzahlNotenStimme1 < 2 Then
            mnuZitherBlattKontrolle.Enabled = False     '17.10.2016: Toleranzkorrektur mit Nachfolger
        End If

        ' A positive pNotenBildMax unlocks save-as, printing and, unless the programming sheet is
        ' open, the view menu. Otherwise the Else branch disables the main content menus together.
        If pNotenBildMax > 0 Then       'Enableset
            mnuDateiSpeichernUnter.Enabled = True
            If ProgrammierNotenBlattAktiv = False Then  'Input und Output sind unvereinbar
                mnuAnsicht.Enabled = True
            End If

            ' Reading off the zither sheet requires a positive result from
            ' InstrumentNummerVorhanden for the current InstrumentNummer.
            If InstrumentNummerVorhanden(InstrumentNummer) > 0 Then
                mnuZitherBlatt.Enabled = True   'Das Ablesen ist möglich
            Else
                mnuZitherBlatt.Enabled = False
            End If

            mnuDrucken.Enabled = True

            If ZitherBlattAktiv Then    'Das Zithermuster
                mnuTransponieren.Enabled = False
                mnuHören.Enabled = False
                mnuNotenblattBearbeiten.Enabled = False
            End If

            If NotenBlattAktiv Then 'Das Notenblatt bearbeiten
                If ProgrammierNotenBlattAktiv = False Then  'Input und Output sind unvereinbar
                    mnuHören.Enabled = True
                    mnuNotenblattBearbeiten.Enabled = True
                End If
                If XML_DatenBereit Then
                    mnuEinstellungenTaktnummerierungEinMitXMLTakt.Enabled = True
                Else
                    mnuEinstellungenTaktnummerierungEinMitXMLTakt.Enabled = False
                End If
                If ZitherBeideStimmenDatei = "nein" Then
                    mnuZitherBlatt12ZurückSetzen.Enabled = False
                Else
                    mnuZitherBlatt12ZurückSetzen.Enabled = True
                End If

                ' The editing commands offered depend on XML_NichtGerastert. When it is False,
                ' rastering is disabled and the structural edits are enabled; when it is True,
                ' rastering is enabled and most structural edits are disabled. Compress, part
                ' delete, WH removal and octave removal are enabled in both cases.
                If Not XML_NichtGerastert Then
                    mnuNotenblattBearbeitenKomprimieren.Enabled = True
                    mnuNotenblattBearbeitenLeerTakt.Enabled = True
                    mnuNotenblattBearbeitenStimmeAustauschen.Enabled = True
                    mnuNotenblattBearbeitenStimmeLöschen.Enabled = True
                    mnuNotenblattBearbeitenZusammenSchieben.Enabled = True
                    mnuNotenblattBearbeitenTeilLöschen.Enabled = True
                    ' An empty line can only be inserted while ZeilenZahl is below ZeilenMax.
                    If ZeilenZahl < ZeilenMax Then ' Der Raum muss1 vorhanden sein
                        mnuNotenblattBearbeitenLeerzeile.Enabled = True
                    Else
                        mnuNotenblattBearbeitenLeerzeile.Enabled = False
                    End If
                    mnuNotenblattBearbeitenRastern.Enabled = False
                    mnuNotenblattBearbeitenWHEntfernen.Enabled = True
                    mnuNotenblattBearbeitenOktaveEntfernen.Enabled = True
                    mnuNotenblattBearbeitenAkkordeEinfügen.Enabled = True
                    mnuNotenblattBearbeitenTeilNachOben.Enabled = True
                    mnuNotenblattBearbeitenStückInfo.Enabled = True
                    mnuNotenblattBearbeiten2StimmeEinfügen.Enabled = True
                Else
                    mnuNotenblattBearbeitenKomprimieren.Enabled = True
                    mnuNotenblattBearbeitenLeerTakt.Enabled = False
                    mnuNotenblattBearbeitenLeerzeile.Enabled = False
                    mnuNotenblattBearbeitenStimmeAustauschen.Enabled = False
                    mnuNotenblattBearbeitenStimmeLöschen.Enabled = False
                    mnuNotenblattBearbeitenZusammenSchieben.Enabled = False
                    mnuNotenblattBearbeitenTeilLöschen.Enabled = True
                    mnuNotenblattBearbeitenRastern.Enabled = True
                    mnuNotenblattBearbeitenWHEntfernen.Enabled = True
                    mnuNotenblattBearbeitenOktaveEntfernen.Enabled = True
                    mnuNotenblattBearbeitenAkkordeEinfügen.Enabled = False
                    mnuNotenblattBearbeitenTeilNachOben.Enabled = False
                    mnuNotenblattBearbeitenStückInfo.Enabled = False
                    mnuNotenblattBearbeiten2StimmeEinfügen.Enabled = False
                    ' 7.12.2021: Funktionen zur Zusammenstellung zweistimmig werden nicht im Malblatt ausgeführt.
                    mnuZitherBlatt12ZurückSetzen.Enabled = False
                End If
            End If
            ' The XML processing items depend only on XML_DatenBereit, whichever sheet view is
            ' active.
            If XML_DatenBereit Then
                mnuNotenblattBearbeitenXMLAutoVerarbeiten.Enabled = True
                mnuNotenblattBearbeitenXMLTakteFreistellen.Enabled = True
                mnuNotenblattBearbeitenXMLDateiInfo.Enabled = True
            Else
                mnuNotenblattBearbeitenXMLAutoVerarbeiten.Enabled = False
                mnuNotenblattBearbeitenXMLTakteFreistellen.Enabled = False
                mnuNotenblattBearbeitenXMLDateiInfo.Enabled = False
            End If

            mnuEinstellungenNotenText.Enabled = True
        Else                                    'Alles Deaktivieren
            mnuAnsicht.Enabled = False
            mnuTransponieren.Enabled = False
            mnuZitherBlatt.Enabled = False
            mnuDrucken.Enabled = False
            mnuNotenblattBearbeiten.Enabled = False
            mnuHören.Enabled = False
            mnuDateiSpeichernUnter.Enabled = False
            mnuEinstellungenNotenText.Enabled = False
        End If


        ' MidiTempo limits the tempo items. At 6 the normal item is disabled, below 3 (e.g. 2) the
        ' faster item is disabled, and above 16 (e.g. 17) the slower item is disabled. Values from
        ' 3 to 16 other than 6 leave all three enabled.
        If MidiTempo = 6 Then
            mnuHörenTempoNormal.Enabled = False
        Else
            mnuHörenTempoNormal.Enabled = True
        End If
        If MidiTempo < 3 Then
            mnuHörenTempoSchneller.Enabled = False
        Else
            mnuHörenTempoSchneller.Enabled = True
        End If
        If MidiTempo > 16 Then
            mnuHörenTempoLangsamer.Enabled = False
        Else
            mnuHörenTempoLangsamer.Enabled = True
        End If
        ' The grace-note items are offered only with a non-zero StartVerzögerung.
        If StartVerzögerung = 0 Then
            mnuHörenVorschläge.Enabled = False
            mnuHörenVorschlägeZwei.Enabled = False
            mnuHörenVorschlägeDrei.Enabled = False
            mnuHörenVorschlägeVier.Enabled = False
        Else
            mnuHörenVorschläge.Enabled = True
            mnuHörenVorschlägeZwei.Enabled = True
            mnuHörenVorschlägeDrei.Enabled = True
            mnuHörenVorschlägeVier.Enabled = True
        End If

        ' Closing is enabled on each tick here, but the search-path block below can disable it
        ' again.
        mnuDateiBeenden.Enabled = True  'Schliessen ist immer möglich. Speichern ist ein Wunsch oder eine Notwendigkeit
        ' The open item's colour is reset on each tick, so FarbeSuchOeffnen shows only while Pfad
        ' equals PfadSuchen.
        mnuDateiÖffnen.ForeColor = Color.Black
        If Pfad <> "" Then
            ' While Pfad equals PfadSuchen, nearly all file, piece, metre, key, transpose and
            ' sheet-edit menus are locked, including closing. StatusStückBearbeiten,
            ' TextBearbeitenAktiv and DatenGeändert are cleared again on every such tick.
            If Pfad = PfadSuchen Then   'Hier wird der Pfad der Liste schon oben festgehalten.
                mnuDateiÖffnen.ForeColor = FarbeSuchOeffnen
                mnuDateiNeu.Enabled = False
                mnuDateiAnfügen.Enabled = False
                mnuDateiLöschen.Enabled = False
                mnuDateiSpeichern.Enabled = False
                mnuDateiSpeichernUnter.Enabled = False
                mnuDateiSuchen.Enabled = False
                mnuDateiÖffnenBild.Enabled = False
                mnuDateiÖffnenXML.Enabled = False

                mnuDateiBeenden.Enabled = False
                mnuStück.Enabled = False
                mnuTaktart.Enabled = False
                mnuTonart.Enabled = False
                mnuTransponieren.Enabled = False
                '17.06.2014
                mnuNotenblattBearbeiten.Enabled = False
                ' STATUS: Schliessen. FALSCHE-STÜCKWAHL-DATEI-  Nicht bearbeiten. Nicht transkribieren
                StatusStückBearbeiten = False           'Wird wohl öfters verändert.
                TextBearbeitenAktiv = False             '17.06.2014
                DatenGeändert = False
                '22.11.2016
                panNotenblatt.Cursor = Cursors.Default
            End If
        End If

        ' BearbeitenDisable runs after all the other enabling blocks, so while the note sheet is
        ' being edited its settings take precedence.
        If NotenBlattBearbeitenAktiv Then
            BearbeitenDisable()
        End If

        ' The language form re-applies the captions of many menus on every tick, so they follow a
        ' language change without any further call.
        frmZitherSprache.SpracheMenuHörenTempo()                '10.02.2015
        frmZitherSprache.SpracheMenuHörenStartVerzögerung()     '17.02.2015
        frmZitherSprache.SpracheMenuHörenWiederholungen()       '20.03.2015
        frmZitherSprache.SpracheMenuHörenVorschläge()           '10.02.2015 Hören.Vorschläge()
        frmZitherSprache.SpracheMenuDruckvorschau()             '19.01.2015
        frmZitherSprache.SpracheMenuEinstellungenNotennameAnzeige() '31.01.2015
        frmZitherSprache.SpracheMenuEinstellungenAkkordAnzeige()        '31.01.2015
        frmZitherSprache.SpracheMenuEinstellungenFusszeile()        '20.12.2015
        frmZitherSprache.SpracheMenuEinstellungenInstrument()       '19.07.2015
        frmZitherSprache.SpracheMenuEinstellungenZitherblattText()  '02.12.2015
        frmZitherSprache.SpracheMenuEinstellungenTaktNummerierung()     '13.01.2015
        frmZitherSprache.SpracheMenuEinstellungenLinienbreite()     '05.06.2015
        frmZitherSprache.SpracheMenuEinstellungenWiederholLinien()  '16.08.2015
        frmZitherSprache.SpracheMenuEinstellungenSchlussLinienArt()     '21.10.2015
        frmZitherSprache.SpracheMenuEinstellungenMarkierung()       '14.02.2015
        frmZitherSprache.SpracheMenuEinstellungenSchrägerBlick()    '01.02.2015
        frmZitherSprache.SpracheMenuEinstellungenTeilLinien()       '23.10.2015
        frmZitherSprache.SpracheMenuEinstellungenNotenblattKontrolle() '03.01.2016:24.08.2014: Teilnotenkontrolle anpassen
        frmZitherSprache.SpracheMenuEinstellungenPfeile()           '08.02.2015
        frmZitherSprache.SpracheMenuEinstellungenTextMarkieren()    '09.06.2015
        frmZitherSprache.SpracheMenuEinstellungenDruckDatum()
        frmZitherSprache.SpracheMenuEinstellungenTeilBezeichnung()  '06.08.2019
        frmZitherSprache.SpracheMenuEinstellungenSaitenBezeichnung()   '18.10.2021
        ' The voice items are named from StimmeBezeichnung1 and StimmeBezeichnung2. With "A" and
        ' "B" they read "A", "B", "A + B", "B -- A", "A <-- A" and "B --> B".
        mnuZitherBlattErsteStimme.Text = StimmeBezeichnung1     '02.03.2015
        mnuZitherBlattZweiteStimme.Text = StimmeBezeichnung2    '02.03.2015
        mnuZitherBlattBeideStimmen.Text = StimmeBezeichnung1 & " + " & StimmeBezeichnung2 '16.08.2018
        mnuZitherBlattZweiStimmig.Text = StimmeBezeichnung2 & " -- " & StimmeBezeichnung1 '16.08.2018
        mnuZitherBlattStimme1TiefHoch.Text = StimmeBezeichnung1 & " <-- " & StimmeBezeichnung1  '15.10.2016
        mnuZitherBlattStimme2TiefHoch.Text = StimmeBezeichnung2 & " --> " & StimmeBezeichnung2  '15.10.2016

        frmZitherSprache.SpracheMenuAnsicht()   '09.06.2015
        frmZitherSprache.SpracheMenuZitherblattEinstellung()    '10.06.2015

        mnuNotenblattBearbeitenStimmeLöschenStimme1.Text = StimmeBezeichnung1     '02.03.2015
        mnuNotenblattBearbeitenStimmeLöschenStimme2.Text = StimmeBezeichnung2    '02.03.2015

    End Sub
#End Region

End Class
