' Runs the analysis of a scanned sheet of zither music and lets the user limit it to a range of
' staff rows. ZeilenBereichsEingabe shows an input box again and again until a valid "from-to"
' range is typed or the dialog is cancelled. NotenBlattUntersuchen checks the measured staff-line
' spacing and derives a pattern scale factor from it. It then loads the patterns and does a test
' run that settles the chord area and a search correction factor. After that it searches each
' symbol group in a fixed order, finds bar lines and repeat signs, and builds and corrects the new
' note sheet. Both procedures share module state: the row range in ZeilenAusgabeVon and
' ZeilenAusgabeBis, and Abbruch, which ends the analysis when set.
Option Explicit On

Partial Module BildUntersuchen

#Region "Noten-Blatt untersuchen"


#Region "Vorbereitungen vornehmen und Probelauf erst in den Zeilen"


    ''' <summary>
    ''' Asks for a row range typed as "from-to" and stores it in ZeilenAusgabeVon and
    ''' ZeilenAusgabeBis. Korrekt works inverted: every input error sets it to True, so the loop
    ''' asks again. It stays False on valid input or on cancel, which ends the loop.
    ''' </summary>
    Friend Sub ZeilenBereichsEingabe()
        ' All three are Strings, because VB.NET applies the single As clause to every name in the
        ' list.
        Dim Bereich, Von, Bis As String
        Dim pLen As Integer
        Dim Korrekt As Boolean

        Do
            ' These are reset each round, so a "to" value left from a rejected input is not
            ' reused.
            Von = ""
            Bis = ""
            Korrekt = False

            Beep()
            Bereich = InputBox(frmZitherSprache.UebersetzenSatz("Dieses Notenblatt hat ") & NotenZeileMax & frmZitherSprache.UebersetzenWort(" Zeilen !") & vbNewLine & vbNewLine &
                               frmZitherSprache.UebersetzenSatz("Zeilenbereich (von-bis) eingeben (max. 9 Zeilen)"), frmZitherSprache.UebersetzenWort("Zither-Scanner"))
            If Bereich > "" Then
                ' pLen is the index of the first hyphen and also the length of the "from" part.
                ' For example, "3-7" gives 1, so Von is "3" and Bis is "7".
                pLen = Bereich.IndexOf("-")
                If pLen = -1 Then
                    MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Bindestrich fehlt"), vbExclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
                    Korrekt = True
                End If
                If Not Korrekt Then
                    Von = Bereich.Substring(0, pLen)
                    ' The "to" part is taken only if characters follow the hyphen; for "3-" Bis
                    ' stays empty.
                    If Len(Bereich) > pLen + 1 Then
                        Bis = Bereich.Substring(pLen + 1, Len(Bereich) - pLen - 1)
                    End If
                    Try
                        ' CInt throws on text that is not a number, and the Catch turns this into
                        ' the "keine Zahl" message and a new prompt. ZeilenAusgabeVon may be
                        ' written here even when a later check rejects the input; the next valid
                        ' round overwrites it.
                        If CInt(Von) > 0 And CInt(Von) <= NotenZeileMax Then
                            ZeilenAusgabeVon = CInt(Von)
                        Else
                            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Zeile 'von' grösser als maximal Zeile"), vbExclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
                            Korrekt = True
                        End If
                        If Bis > "" Then
                            If CInt(Bis) >= CInt(Von) And CInt(Bis) <= NotenZeileMax Then
                                ZeilenAusgabeBis = CInt(Bis)
                            Else
                                MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Zeile 'bis' ausser Bereich"), vbExclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
                                Korrekt = True
                            End If
                        End If
                        ' The span check uses the difference: "3-12" gives 9 and passes, while
                        ' "3-13" gives 10 and is rejected. With Bis empty, CInt("") throws, so
                        ' such an input ends in the Catch.
                        If CInt(Bis) - CInt(Von) > 9 Then
                            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> mehr als 9 Zeilen"), vbExclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
                            Korrekt = True
                        End If
                    Catch
                        MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> keine Zahl"), vbExclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
                        Korrekt = True
                    End Try
                End If
            Else
                ' InputBox returns empty text on Cancel. Korrekt then stays False, so the loop
                ' ends with Abbruch set for the caller to check.
                Abbruch = True
            End If
        Loop Until Korrekt = False
    End Sub

    '-------------------------------------------------------------------------------------------------------------------------------
#End Region

#Region "Verschiedene Teile suchen:Akkorde, Taktarten, Schlüssel, Vorzeichen, Noten, Pausen"
    '-------------------------------------------------------------------------------------------------------------------------------

    Friend Sub NotenBlattUntersuchen()
        Dim j, Von, Bis As Integer
        Dim Zeit As Single
        Dim eingabeWert As Double

        ' Arrays löschen
        Array.Clear(HalsArray, 0, HalsArray.Length)
        Array.Clear(MusterGefundenPosition, 0, MusterGefundenPosition.Length)

        ' Variablen löschen
        pMusterGefunden = 0
        NotenBlattArrayMax = 0
        BildNotenBildMax = 0
        BildMeldungen = ""
        ' The patterns are sized for a staff-line spacing of 10 pixels; the image spacing is
        ' scaled against this reference below.
        NotenLinienAbstandMuster = 10.0 'Abstand von grossem Piano-Noten
        Abbruch = False
        ' Zero means no row range is chosen yet; the text boxes below may fill it in.
        ZeilenAusgabeVon = 0
        ZeilenAusgabeBis = 0

        ' vorbereiten für Benutzer-Auswahl
        If ZitherScanner.tbxZeilenWahlVon.Text > "0" AndAlso Double.TryParse(ZitherScanner.tbxZeilenWahlVon.Text, eingabeWert) Then
            ZeilenAusgabeVon = CInt(eingabeWert)
        End If
        If ZitherScanner.tbxZeilenWahlBis.Text > "0" AndAlso Double.TryParse(ZitherScanner.tbxZeilenWahlBis.Text, eingabeWert) Then
            ZeilenAusgabeBis = CInt(eingabeWert)
            ' A "to" value on its own means rows 1 up to that value.
            If ZeilenAusgabeVon = 0 Then ZeilenAusgabeVon = 1
        End If
        ' A missing or smaller "to" value is raised to "from"; for example, from 5 with no "to"
        ' scans row 5 only.
        If ZeilenAusgabeBis < ZeilenAusgabeVon Then ZeilenAusgabeBis = ZeilenAusgabeVon


        ' Zero spacing means the staff lines were not measured, so nothing is analysed and Abbruch
        ' is set.
        If NotenLinienAbstandBild = 0.0 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("NotenlinienAbstand nicht vorhanden !"), 0, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
            Abbruch = True
        Else
            ' Qualität des Bildes feststellen auf Korrekturfaktor
            MusterKorrFaktor = NotenLinienAbstandMuster / NotenLinienAbstandBild

            ' falls im Normalbereich dann auf genau 1.0 setzen
            If MusterKorrFaktor < 1.04 And MusterKorrFaktor > 0.96 Then
                ' MusterKorrFaktor is pattern spacing divided by image spacing. Image spacing 10.3
                ' gives 0.971, inside the band of about 4 percent, so it becomes 1.0; spacing 12
                ' gives 0.833, which is kept.
                MusterKorrFaktor = 1.0 'Abstand von grossem Piano-Noten auf Standard normieren
            End If

            ' This is the image width at which the staff spacing would become 10 pixels, shown as
            ' a hint in the messages below. For example, spacing 14 and width 1400 give 1000.
            Dim PixelProTaktBreite As Integer = CInt(10 / NotenLinienAbstandBild * BildBreite)

            ' Out-of-range spacing only shows the resize hint and skips the analysis; neither
            ' branch sets Abbruch. The maximum gets a tolerance of 0.05, the minimum none.
            If NotenLinienAbstandBild > NotenLinienAbstandBildMax + 0.05 Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Der Notenlinien-Abstand ") & Format(NotenLinienAbstandBild, "0.0") & frmZitherSprache.UebersetzenSatz(" ist grösser als ") & NotenLinienAbstandBildMax & vbNewLine &
               frmZitherSprache.UebersetzenSatz("--> Bild kleiner machen auf Horizontal ") & PixelProTaktBreite & " pixel" & vbNewLine &
               frmZitherSprache.UebersetzenSatz("--> Wichtig! Ab Originalbild verkleinern"), vbExclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
            ElseIf NotenLinienAbstandBild < NotenLinienAbstandBildMin Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Der Notenlinien-Abstand ") & Format(NotenLinienAbstandBild, "0.0") & frmZitherSprache.UebersetzenSatz(" ist kleiner als ") & NotenLinienAbstandBildMin & vbNewLine &
               frmZitherSprache.UebersetzenSatz("--> Bild grösser machen auf Horizontal ") & PixelProTaktBreite & " pixel" & vbNewLine &
               frmZitherSprache.UebersetzenSatz("--> Wichtig! Ab Originalbild vergrössern"), vbExclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
            Else
                If NotenZeileMax = 0 Then
                    MsgBox(frmZitherSprache.UebersetzenSatz("Keine Notenzeilen gefunden !"), vbExclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
                Else
                    ' nur wenn Zeilenbereich nicht manuel versorgt, alle Auswählen
                    If ZeilenAusgabeVon = 0 And ZeilenAusgabeBis = 0 Then
                        ' This runs only when neither text box gave a range.
                        ' ZeilenBereichKontrollieren may set Abbruch, and then the whole analysis
                        ' ends here.
                        Abbruch = False
                        Call ZeilenBereichKontrollieren()
                        If Abbruch Then Exit Sub
                    End If

                    ' Timing starts here. Both the test-run time and the later search time are
                    ' measured from this point, with WarteZeiten subtracted.
                    ProbeLaufStartZeit = DateAndTime.Timer

                    ' Muster initialisieren
                    Call NotenPositionenYSpeichern()
                    ' Muster einlesen
                    Call MusterLaden1()
                    Call MusterLaden2()
                    Call MusterLaden3()

                    ' Here Bis is only the divisor for the progress bar step, not a row number; a
                    ' ProgressBarBereich of 420 gives steps of 10.
                    Bis = 42 'optimieren
                    MusterZähler = 1 'Anfangenschreiben

                    ProgressBarSchritt = ProgressBarBereich / Bis

                    ' Muster mit Bild vergleichen im Probelauf
                    Probelauf = True
                    ' The test run searches with the neutral factor 1.0; the calibrated factor is
                    ' computed after it.
                    KorrFaktorSuchGenauigkeit = 1.0 'für probelauf Voreinstellung
                    AbweichungNotenVoll = 0.0

                    ' wenn Akkord-Bereich nicht vorgegeben probelaufen die möglichen erkennen innert 2 Durchläufe
                    If AkkordBereichVorgabe < 4 Then
                        If Sprache = "D" Then ZitherScanner.lblFortSchritt.Text = "Probelauf Akkorde"
                        If Sprache = "F" Then ZitherScanner.lblFortSchritt.Text = "Tester les accords"
                        If Sprache = "E" Then ZitherScanner.lblFortSchritt.Text = "Test run chords"
                        ' Setting both to zero marks the chord area as unknown before the test
                        ' passes.
                        AkkordBereich = 0 'Voreinstellung Probelauf
                        AkkordBereichNachfrage = 0 'Voreinstellung Probelauf

                        ' At most two chord test passes run. The loop stops after the first pass
                        ' if AkkordeSuchen leaves AkkordBereichNachfrage at 0. The sums and
                        ' PixelGesperrt are reset before each pass, so the second pass does not
                        ' add to the first.
                        For j = 1 To 2
                            AkkordBreiteProbelauf1 = 0.0
                            AkkordHöheProbelauf1 = 0.0
                            AkkordAnzahlProbelauf1 = 0
                            AkkordBreiteProbelauf2 = 0.0
                            AkkordHöheProbelauf2 = 0.0
                            AkkordYAbweichung = 0
                            AkkordProbelaufToleranz = 0
                            Array.Clear(PixelGesperrt, 0, PixelGesperrt.Length)
                            Call AkkordeSuchen()

                            ' Durchschnitt eruieren
                            ' wenn Bereich sicher erkannt dann fertig und erster Durchlauf reicht
                            ' wenn Bereich O oder nicht sicher erkannt weiter mit Nachfrage
                            If AkkordBereichNachfrage = 0 Then Exit For
                        Next

                        ' Durchschnitt rechnen
                        If AkkordAnzahlProbelauf1 > 0 Then
                            ' The passes add up widths and heights, and dividing by the count
                            ' gives the average chord size. For example, widths summing to 60 over
                            ' 4 chords give 15. A count of zero skips the division and keeps the
                            ' zeros.
                            AkkordBreiteProbelauf1 /= AkkordAnzahlProbelauf1
                            AkkordHöheProbelauf1 /= AkkordAnzahlProbelauf1
                        End If


                        ' letzte Kontrolle wenn immer noch keine sichere Auswahl dann fragen
                        If AkkordBereich = 1 Or AkkordBereich = 2 Then
                            ' For chord areas 1 and 2, a mean staff slope above 0.02 in either
                            ' direction lets the user stop. Answering No leaves the procedure
                            ' without building a result.
                            If Math.Abs(NotenZeileSchrägeDurchschnitt) > 0.02 Then
                                If MsgBox(frmZitherSprache.UebersetzenSatz("Die Akkorde können bei diesem schrägen Notenblatt nicht sicher erkannt werden !") & vbNewLine &
                                        frmZitherSprache.UebersetzenSatz("Trotzdem weiter machen ?"), vbYesNo + vbQuestion, frmZitherSprache.UebersetzenWort("Zither-Scanner")) = vbNo Then Exit Sub
                            End If
                        End If
                    Else
                        ' A preset of 4 or more skips the chord test passes and is used as it
                        ' stands.
                        AkkordBereich = AkkordBereichVorgabe
                    End If

                    ' nun alle Teile suchen
                    If Sprache = "D" Then ZitherScanner.lblFortSchritt.Text = "Probelauf Noten"
                    If Sprache = "F" Then ZitherScanner.lblFortSchritt.Text = "Notes de test"
                    If Sprache = "E" Then ZitherScanner.lblFortSchritt.Text = "Test run notes"
                    ' Von is passed to NotenBlattVergleich as a code that selects which pattern
                    ' group to compare; 10 is the test-run set.
                    Von = 10 ' Voreinstellung Probelauf
                    Call NotenBlattVergleich(Von)

                    ProbeLaufZeit = DateAndTime.Timer - ProbeLaufStartZeit - WarteZeiten

                    ' Ausgabe Probelauf
                    Call TestAnzeigeSchreiben()

                    ' wenn kein Fehler: ProbeLauf der Noten auswerten
                    Call NotenBlattKonstruieren()
                    ' The test-run result is built first, and its average deviations feed
                    ' KorrFaktorSuchenBerechnen, so these calls must stay in this order.
                    Call DurchschnittsAbweichungenRechnen()

                    ' Schritt 2 - Korrekturfaktor für genaue Suche berechnen
                    Call KorrFaktorSuchenBerechnen()

                    ' A positive number in tbxKorrFaktorSuchen, checked right after this, replaces
                    ' the calculated search factor.
                    Call TestAnzeigeSchreiben()


                    ' Test: Korrekturfaktor für das Suchen
                    If ZitherScanner.tbxKorrFaktorSuchen.Text > "0" AndAlso Double.TryParse(ZitherScanner.tbxKorrFaktorSuchen.Text, eingabeWert) Then KorrFaktorSuchGenauigkeit = CSng(eingabeWert)

                    ' Probelauf fertig
                    Probelauf = False

                    ' Akkorde suchen der letzte Probelauf
                    Zeit = DateAndTime.Timer
                    ' grosse Zeit einsparung Akkorde Leere löschen die gährnt
                    Array.Clear(MusterGefundenName, 0, MusterGefundenName.Length)
                    ' Test-run findings and blocked pixels are discarded, so the real search
                    ' starts on an unmarked image; only the calibration values carry over.
                    Array.Clear(MusterGefundenPosition, 0, MusterGefundenPosition.Length)
                    Array.Clear(PixelGesperrt, 0, PixelGesperrt.Length)

                    ' Chords are searched for real only when the area was found by the test run
                    ' rather than preset.
                    If AkkordBereichVorgabe < 4 Then

                        If Sprache = "D" Then ZitherScanner.lblFortSchritt.Text = "Akkorde suchen"
                        If Sprache = "F" Then ZitherScanner.lblFortSchritt.Text = "Trouver des accords"
                        If Sprache = "E" Then ZitherScanner.lblFortSchritt.Text = "Search chords"
                        Call AkkordeSuchen()

                        ' Chord time is kept separately so it can be subtracted from the overall
                        ' pattern search time.
                        AkkordSuchZeit = DateAndTime.Timer - Zeit

                        ' Komplett-Ausgabe
                        Call TestAnzeigeSchreiben()

                    End If

                    ' wir suchen alle passenden Muster von oben nach unten

                    pMusterGefunden = 0

                    If Sprache = "D" Then ZitherScanner.lblFortSchritt.Text = "Diverse Zeichen suchen"
                    If Sprache = "F" Then ZitherScanner.lblFortSchritt.Text = "Rechercher divers personnages"
                    If Sprache = "E" Then ZitherScanner.lblFortSchritt.Text = "Search various characters"
                    ' Code 20 has no Abbruch check after it; from code 30 on, every pass can end
                    ' the analysis.
                    Von = 20 ' Voreinstellung Verkleinern
                    Call NotenBlattVergleich(Von)

                    If Sprache = "D" Then ZitherScanner.lblFortSchritt.Text = "Taktart suchen"
                    If Sprache = "F" Then ZitherScanner.lblFortSchritt.Text = "Trouver une signature rythmique"
                    If Sprache = "E" Then ZitherScanner.lblFortSchritt.Text = "Find time signature"
                    Von = 30 ' Voreinstellung Taktarten
                    Call NotenBlattVergleich(Von)
                    If Abbruch Then Exit Sub

                    Von = 40 ' Voreinstellung Schlüssel
                    Call NotenBlattVergleich(Von)
                    If Abbruch Then Exit Sub

                    If Sprache = "D" Then ZitherScanner.lblFortSchritt.Text = "Tonart suchen"
                    If Sprache = "F" Then ZitherScanner.lblFortSchritt.Text = "Clé de recherche"
                    If Sprache = "E" Then ZitherScanner.lblFortSchritt.Text = "Search key"
                    Von = 50 ' Voreinstellung Vorzeichen
                    Call NotenBlattVergleich(Von)
                    If Abbruch Then Exit Sub
                    ' With chord area 4, melody and bass are adjusted to the key right after the
                    ' key-signature pass.
                    If AkkordBereich = 4 Then Call TonartMelodiBassAnpassen()

                    ' zuerst Sekunden, dadurch Stiel von Noten gelöscht
                    If Sprache = "D" Then ZitherScanner.lblFortSchritt.Text = "Sekunden suchen"
                    If Sprache = "F" Then ZitherScanner.lblFortSchritt.Text = "Rechercher des secondes de musique"
                    If Sprache = "E" Then ZitherScanner.lblFortSchritt.Text = "Search music seconds"
                    ' The codes do not run in numeric order: 100 comes before 70 and 80, and
                    ' accidentals (60) follow the notes. Any new pass has to be placed within this
                    ' sequence.
                    Von = 100 ' Voreinstellung Sekunden
                    Call NotenBlattVergleich(Von)
                    If Abbruch Then Exit Sub

                    If Sprache = "D" Then ZitherScanner.lblFortSchritt.Text = "Terzen suchen"
                    If Sprache = "F" Then ZitherScanner.lblFortSchritt.Text = "Recherchez les tiers"
                    If Sprache = "E" Then ZitherScanner.lblFortSchritt.Text = "Look for thirds"
                    Von = 70 ' Voreinstellung Terzen
                    Call NotenBlattVergleich(Von)
                    If Abbruch Then Exit Sub

                    If Sprache = "D" Then ZitherScanner.lblFortSchritt.Text = "Noten suchen"
                    If Sprache = "F" Then ZitherScanner.lblFortSchritt.Text = "Rechercher des notes"
                    If Sprache = "E" Then ZitherScanner.lblFortSchritt.Text = "Search for notes"
                    Von = 80 ' Voreinstellung Noten
                    Call NotenBlattVergleich(Von)
                    If Abbruch Then Exit Sub

                    If Sprache = "D" Then ZitherScanner.lblFortSchritt.Text = "Vorzeichen suchen"
                    If Sprache = "F" Then ZitherScanner.lblFortSchritt.Text = "Cherchez des signes"
                    If Sprache = "E" Then ZitherScanner.lblFortSchritt.Text = "Look for signs"
                    Von = 60 ' Voreinstellung Vorzeichen
                    Call NotenBlattVergleich(Von)
                    If Abbruch Then Exit Sub

                    If Sprache = "D" Then ZitherScanner.lblFortSchritt.Text = "Pausen suchen"
                    If Sprache = "F" Then ZitherScanner.lblFortSchritt.Text = "Cherchez des pauses"
                    If Sprache = "E" Then ZitherScanner.lblFortSchritt.Text = "Look for breaks"
                    Von = 90 ' Voreinstellung Pausen
                    Call NotenBlattVergleich(Von)
                    If Abbruch Then Exit Sub

                    If Sprache = "D" Then ZitherScanner.lblFortSchritt.Text = "Schlusskontrolle"
                    If Sprache = "F" Then ZitherScanner.lblFortSchritt.Text = "L'inspection finale"
                    If Sprache = "E" Then ZitherScanner.lblFortSchritt.Text = "Final inspection"
                    ' The final check, code 110, runs after every symbol group has been searched.
                    Von = 110 'Voreinstellung Schlusskontrolle
                    Call NotenBlattVergleich(Von)
                    If Abbruch Then Exit Sub

                    ' Deviations are recomputed from the full results before the vertical note
                    ' positions are corrected with them.
                    Call DurchschnittsAbweichungenRechnen()
                    Call YPosNotenKorrigieren()

                    ' Bar lines are searched only after all symbols, then sorted by vertical
                    ' position for the steps that follow.
                    Call TaktStricheSuchen()
                    ' Takstriche nach YPos sortieren
                    Call TaktstricheSortieren()

                    ' Repeat signs are found before end signs, both come before NotenUntersuchen,
                    ' and the repeat signs are adjusted in between.
                    Call WiederholZeichenSuchen()
                    Call SchlussZeichenSuchen() 'notwendig vor NotenUntersuchen
                    Call WiederholZeichenAnpassen() ' falls da anpassen auf Versschiebungenb
                    Call NotenUntersuchen()

                    ' Pattern search time is the total elapsed time minus test-run, waiting and
                    ' chord time. For example, 50 s total with 8 s test run, 2 s waiting and 10 s
                    ' chords gives 30 s.
                    MusterSuchZeit = DateAndTime.Timer - ProbeLaufStartZeit - ProbeLaufZeit - WarteZeiten - AkkordSuchZeit

                    ' Tests
                    Call TestAnzeigeSchreiben()
                    Call MusterGefundenAusschreiben("Komplet")

                    ' neues NotenBlatt Array konstruieren und überprüfen
                    Call NotenBlattKonstruieren()
                    ' ScannerAbbruch is checked after NotenBlattKonstruieren. When it is set, the
                    ' message points to the row range and no new image is generated.
                    If ScannerAbbruch Then
                        MsgBox(frmZitherSprache.UebersetzenSatz("Keine Notenzeilen gefunden !") & vbNewLine &
                               frmZitherSprache.UebersetzenSatz("--> Falscher Zeilenbereich ?"), vbExclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
                    Else
                        ' Vortest neues Noten-Bild generieren
                        Call BildNotenBildGenerieren()
                        Call NotenBlattKorrigieren()

                        ' These values are set only on success, so a failed build leaves the mouse
                        ' mode and marking state unchanged.
                        MausAktion = 14 'für Bild malen mit Adresse (Scroll)
                        NeuMarkierenStart = True

                        ' TestEnde
                        Call TestAnzeigeSchreiben()

                        ' The output menu item is enabled only after a note sheet has been built
                        ' and corrected.
                        ZitherScanner.mnuUntersuchenAusgabeOhneDekodierung.Enabled = True
                    End If

                End If
            End If
        End If
    End Sub


    '-------------------------------------------------------------------------------------------------------------------------------
#End Region

#End Region

End Module
