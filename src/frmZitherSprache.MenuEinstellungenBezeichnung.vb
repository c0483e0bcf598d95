' Sets the captions of the settings menu items on frmZither to German, French or English, picking
' the text by whether Sprache is "D", "F" or "E". Each method handles one setting: it writes the
' parent item's caption with the current state appended, read from a setting value, then labels
' the choice subitems beneath it. The methods only read the settings and write Text properties, so
' they never change a setting. A caller must run the matching method again after Sprache or that
' setting changes, or the caption will show the old state. When Sprache holds any other value, or
' a setting holds a value no branch tests, the affected captions keep whatever text they had
' before. No method calls another, so they can run in any order.
Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form

#Region "Anzeige SpracheMenu"

    ''' <summary>
    ''' Captions the print-date item. DruckMitDatum equal to 1 shows the On state, and any other
    ''' value, 0 included, falls to the Else and shows Off. For example, DruckMitDatum = 1 with
    ''' Sprache = "E" yields "Print with date (is On)", while DruckMitDatum = 5 with Sprache = "D"
    ''' yields "Druck mit Datum (ist Aus)".
    ''' </summary>
    Sub SpracheMenuEinstellungenDruckDatum()

        If DruckMitDatum = 1 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenDruckMitDatum.Text = "Druck mit Datum (ist Ein)"
            If Sprache = "F" Then frmZither.mnuEinstellungenDruckMitDatum.Text = "Imprimer avec date (est Activer)"
            If Sprache = "E" Then frmZither.mnuEinstellungenDruckMitDatum.Text = "Print with date (is On)"
        Else
            If Sprache = "D" Then frmZither.mnuEinstellungenDruckMitDatum.Text = "Druck mit Datum (ist Aus)"
            If Sprache = "F" Then frmZither.mnuEinstellungenDruckMitDatum.Text = "Imprimer avec date (est Désactiver)"
            If Sprache = "E" Then frmZither.mnuEinstellungenDruckMitDatum.Text = "Print with date (is Off)"
        End If

        ' The Ein and Aus subitems get fixed labels that depend only on the language, not on the
        ' current state, so they are written after the If block whatever DruckMitDatum holds.
        If Sprache = "D" Then frmZither.mnuEinstellungenDruckMitDatumEin.Text = "Ein"
        If Sprache = "F" Then frmZither.mnuEinstellungenDruckMitDatumEin.Text = "Activer"
        If Sprache = "E" Then frmZither.mnuEinstellungenDruckMitDatumEin.Text = "On"
        If Sprache = "D" Then frmZither.mnuEinstellungenDruckMitDatumAus.Text = "Aus"
        If Sprache = "F" Then frmZither.mnuEinstellungenDruckMitDatumAus.Text = "Désactiver"
        If Sprache = "E" Then frmZither.mnuEinstellungenDruckMitDatumAus.Text = "Off"

    End Sub
    ''' <summary>
    ''' Captions the footer item in the same two-state way. FussZeilePfad equal to 1 reports the
    ''' footer as with path, and any other value reports it as without path.
    ''' </summary>
    Sub SpracheMenuEinstellungenFusszeile()

        If FussZeilePfad = 1 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenFussZeile.Text = "Fusszeile (ist mit Pfad)"
            If Sprache = "F" Then frmZither.mnuEinstellungenFussZeile.Text = "Pied de page (est avec chemin)"
            If Sprache = "E" Then frmZither.mnuEinstellungenFussZeile.Text = "Pagefooter (is with path)"
        Else
            If Sprache = "D" Then frmZither.mnuEinstellungenFussZeile.Text = "Fusszeile (ist ohne Pfad)"
            If Sprache = "F" Then frmZither.mnuEinstellungenFussZeile.Text = "Pied de page (est sans chemin)"
            If Sprache = "E" Then frmZither.mnuEinstellungenFussZeile.Text = "Pagefooter (is without path)"
        End If

        ' Both choice subitems are relabeled on every call, so switching language updates them
        ' even when the footer setting itself is unchanged.
        If Sprache = "D" Then frmZither.mnuEinstellungenFussZeileOhnePfad.Text = "Ohne Pfad"
        If Sprache = "F" Then frmZither.mnuEinstellungenFussZeileOhnePfad.Text = "Sans chemin"
        If Sprache = "E" Then frmZither.mnuEinstellungenFussZeileOhnePfad.Text = "Without path"
        If Sprache = "D" Then frmZither.mnuEinstellungenFussZeileMitPfad.Text = "Mit Pfad"
        If Sprache = "F" Then frmZither.mnuEinstellungenFussZeileMitPfad.Text = "Avec chemin"
        If Sprache = "E" Then frmZither.mnuEinstellungenFussZeileMitPfad.Text = "With path"

    End Sub
    ''' <summary>
    ''' Captions the string-designation item. SaitenBezeichnung equal to 1 gives the On caption, and
    ''' every other value gives Off, matching the rule used for the print-date and footer flags.
    ''' </summary>
    Sub SpracheMenuEinstellungenSaitenBezeichnung()

        If SaitenBezeichnung = 1 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenSaitenBezeichnung.Text = "Saiten-Bezeichnung  (ist Ein)"
            If Sprache = "F" Then frmZither.mnuEinstellungenSaitenBezeichnung.Text = "Désignation de la cordes  (est Activer)"
            If Sprache = "E" Then frmZither.mnuEinstellungenSaitenBezeichnung.Text = "String designation (is On)"
        Else
            If Sprache = "D" Then frmZither.mnuEinstellungenSaitenBezeichnung.Text = "Saiten-Bezeichnung  (ist Aus)"
            If Sprache = "F" Then frmZither.mnuEinstellungenSaitenBezeichnung.Text = "Désignation de la cordes  (est Desactiver)"
            If Sprache = "E" Then frmZither.mnuEinstellungenSaitenBezeichnung.Text = "String designation (is Off)"
        End If

        ' As in the other two-state methods, the Ein and Aus subitems carry only the language's
        ' word for on and off.
        If Sprache = "D" Then frmZither.mnuEinstellungenSaitenBezeichnungEin.Text = "Ein"
        If Sprache = "F" Then frmZither.mnuEinstellungenSaitenBezeichnungEin.Text = "Activer"
        If Sprache = "E" Then frmZither.mnuEinstellungenSaitenBezeichnungEin.Text = "On"
        If Sprache = "D" Then frmZither.mnuEinstellungenSaitenBezeichnungAus.Text = "Aus"
        If Sprache = "F" Then frmZither.mnuEinstellungenSaitenBezeichnungAus.Text = "Désactiver"
        If Sprache = "E" Then frmZither.mnuEinstellungenSaitenBezeichnungAus.Text = "Off"

    End Sub
    ''' <summary>
    ''' TeilBezeichnung selects one of four schemes: 0 for digits, 1 for letters, 2 for digits
    ''' marked and 3 for letters marked. Each value has its own If with no Else, so a value outside
    ''' 0 to 3 leaves the parent caption as it was.
    ''' </summary>
    Sub SpracheMenuEinstellungenTeilBezeichnung()

        If TeilBezeichnung = 0 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenTeilbezeichnung.Text = "Teil-Bezeichnung (ist 1,2,3,4)"
            If Sprache = "F" Then frmZither.mnuEinstellungenTeilbezeichnung.Text = "Désignation de la pièce (est 1,2,3,4)"
            If Sprache = "E" Then frmZither.mnuEinstellungenTeilbezeichnung.Text = "Part designation (is 1,2,3,4)"
        End If
        If TeilBezeichnung = 1 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenTeilbezeichnung.Text = "Teil-Bezeichnung (ist A,B,C,D)"
            If Sprache = "F" Then frmZither.mnuEinstellungenTeilbezeichnung.Text = "Désignation de la pièce (est A,B,C,D)"
            If Sprache = "E" Then frmZither.mnuEinstellungenTeilbezeichnung.Text = "Part designation (is A,B,C,D)"
        End If
        If TeilBezeichnung = 2 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenTeilbezeichnung.Text = "Teil-Bezeichnung (ist 1,2,3,4 markiert)"
            If Sprache = "F" Then frmZither.mnuEinstellungenTeilbezeichnung.Text = "Désignation de la pièce (est 1,2,3,4 marqué)"
            If Sprache = "E" Then frmZither.mnuEinstellungenTeilbezeichnung.Text = "Part designation (is 1,2,3,4 marked)"
        End If
        If TeilBezeichnung = 3 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenTeilbezeichnung.Text = "Teil-Bezeichnung (ist A,B,C,D markiert)"
            If Sprache = "F" Then frmZither.mnuEinstellungenTeilbezeichnung.Text = "Désignation de la pièce (est A,B,C,D marqué)"
            If Sprache = "E" Then frmZither.mnuEinstellungenTeilbezeichnung.Text = "Part designation (is A,B,C,D marked)"
        End If

        ' The plain digit and letter choices read the same in every language, so they are set
        ' without testing Sprache and get their text even when Sprache is unrecognized.
        frmZither.mnuEinstellungenTeilbezeichnung1234.Text = "1,2,3,4"
        frmZither.mnuEinstellungenTeilbezeichnungABCD.Text = "A,B,C,D"
        ' Only the marked variants need a translated word, so only these two items depend on
        ' Sprache.
        If Sprache = "D" Then frmZither.mnuEinstellungenTeilbezeichnung1234Markiert.Text = "1,2,3,4 markiert"
        If Sprache = "F" Then frmZither.mnuEinstellungenTeilbezeichnung1234Markiert.Text = "1,2,3,4 marqué"
        If Sprache = "E" Then frmZither.mnuEinstellungenTeilbezeichnung1234Markiert.Text = "1,2,3,4 marked"
        If Sprache = "D" Then frmZither.mnuEinstellungenTeilbezeichnungABCDMarkiert.Text = "A,B,C,D markiert"
        If Sprache = "F" Then frmZither.mnuEinstellungenTeilbezeichnungABCDMarkiert.Text = "A,B,C,D marqué"
        If Sprache = "E" Then frmZither.mnuEinstellungenTeilbezeichnungABCDMarkiert.Text = "A,B,C,D marked"

        ' The part items under move-up and delete in the sheet-edit menu take their labels from
        ' the scheme, not the language. Values 0 and 2 both give digits, so marking does not
        ' change these labels. For example, TeilBezeichnung = 2 gives "(1)" to "(4)", and
        ' TeilBezeichnung = 3 gives "(A)" to "(D)".
        If TeilBezeichnung = 0 Or TeilBezeichnung = 2 Then
            frmZither.mnuNotenblattBearbeitenTeilNachOben1.Text = "(1)"
            frmZither.mnuNotenblattBearbeitenTeilNachOben2.Text = "(2)"
            frmZither.mnuNotenblattBearbeitenTeilNachOben3.Text = "(3)"
            frmZither.mnuNotenblattBearbeitenTeilNachOben4.Text = "(4)"

            frmZither.mnuNotenblattBearbeitenTeilLöschenTeil1.Text = "(1)"
            frmZither.mnuNotenblattBearbeitenTeilLöschenTeil2.Text = "(2)"
            frmZither.mnuNotenblattBearbeitenTeilLöschenTeil3.Text = "(3)"
            frmZither.mnuNotenblattBearbeitenTeilLöschenTeil4.Text = "(4)"
        End If
        ' A value outside 0 to 3 matches neither this block nor the one above, leaving all eight
        ' part labels with their earlier text.
        If TeilBezeichnung = 1 Or TeilBezeichnung = 3 Then
            frmZither.mnuNotenblattBearbeitenTeilNachOben1.Text = "(A)"
            frmZither.mnuNotenblattBearbeitenTeilNachOben2.Text = "(B)"
            frmZither.mnuNotenblattBearbeitenTeilNachOben3.Text = "(C)"
            frmZither.mnuNotenblattBearbeitenTeilNachOben4.Text = "(D)"

            frmZither.mnuNotenblattBearbeitenTeilLöschenTeil1.Text = "(A)"
            frmZither.mnuNotenblattBearbeitenTeilLöschenTeil2.Text = "(B)"
            frmZither.mnuNotenblattBearbeitenTeilLöschenTeil3.Text = "(C)"
            frmZither.mnuNotenblattBearbeitenTeilLöschenTeil4.Text = "(D)"
        End If

    End Sub
    ''' <summary>
    ''' Captions the note-name display item. NotenNameAnzeigen is tested as a Boolean, unlike the
    ''' integer flags in the other methods, so True gives the On caption and False gives Off.
    ''' </summary>
    Sub SpracheMenuEinstellungenNotennameAnzeige()

        If NotenNameAnzeigen = True Then
            If Sprache = "D" Then frmZither.mnuEinstellungenNotennameAnzeige.Text = "Notenname Anzeige  (ist Ein)"
            If Sprache = "F" Then frmZither.mnuEinstellungenNotennameAnzeige.Text = "Montrer nom de notes  (est Activer)"
            If Sprache = "E" Then frmZither.mnuEinstellungenNotennameAnzeige.Text = "Show name of notes  (is On)"
        Else
            If Sprache = "D" Then frmZither.mnuEinstellungenNotennameAnzeige.Text = "Notenname Anzeige  (ist Aus)"
            If Sprache = "F" Then frmZither.mnuEinstellungenNotennameAnzeige.Text = "Montrer nom de notes  (est Désactiver)"
            If Sprache = "E" Then frmZither.mnuEinstellungenNotennameAnzeige.Text = "Show name of notes  (is Off)"
        End If

        ' The subitem names use the spelling Notanname, unlike the parent item; they are written
        ' after the If block regardless of the current state.
        If Sprache = "D" Then frmZither.mnuEinstellungenNotannameAnzeigeEin.Text = "Ein"
        If Sprache = "F" Then frmZither.mnuEinstellungenNotannameAnzeigeEin.Text = "Activer"
        If Sprache = "E" Then frmZither.mnuEinstellungenNotannameAnzeigeEin.Text = "On"
        If Sprache = "D" Then frmZither.mnuEinstellungenNotannameAnzeigeAus.Text = "Aus"
        If Sprache = "F" Then frmZither.mnuEinstellungenNotannameAnzeigeAus.Text = "Désactiver"
        If Sprache = "E" Then frmZither.mnuEinstellungenNotannameAnzeigeAus.Text = "Off"

    End Sub
    ''' <summary>
    ''' AkkordGeneratorAnzeige holds 0 for off or 1 to 3 for one of three on modes, and the caption
    ''' repeats that number. For example, 2 with Sprache = "D" gives "Akkordgenerator Anzeige  (ist
    ''' Ein 2)".
    ''' </summary>
    Sub SpracheMenuEinstellungenAkkordAnzeige()

        If AkkordGeneratorAnzeige = 1 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeige.Text = "Akkordgenerator Anzeige  (ist Ein 1)"
            If Sprache = "F" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeige.Text = "Affichage du générateur d'accords  (est Activer 1)"
            If Sprache = "E" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeige.Text = "Chord generator display  (is On 1)"
        End If
        If AkkordGeneratorAnzeige = 2 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeige.Text = "Akkordgenerator Anzeige  (ist Ein 2)"
            If Sprache = "F" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeige.Text = "Affichage du générateur d'accords  (est Activer 2)"
            If Sprache = "E" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeige.Text = "Chord generator display  (is On 2)"
        End If
        If AkkordGeneratorAnzeige = 3 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeige.Text = "Akkordgenerator Anzeige  (ist Ein 3)"
            If Sprache = "F" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeige.Text = "Affichage du générateur d'accords  (est Activer 3)"
            If Sprache = "E" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeige.Text = "Chord generator display  (is On 3)"
        End If
        ' The off case is tested last, but since each value has a separate If with no Else, the
        ' order does not matter. Any value other than 0 to 3 leaves the caption unchanged.
        If AkkordGeneratorAnzeige = 0 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeige.Text = "Akkordgenerator Anzeige  (ist Aus)"
            If Sprache = "F" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeige.Text = "Affichage du générateur d'accords  (est Désactiver)"
            If Sprache = "E" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeige.Text = "Chord generator display  (is Off)"
        End If

        ' Three numbered on-subitems are labeled, one for each on value the caption tests, with
        ' the number kept the same in every language.
        If Sprache = "D" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeigeEin1.Text = "Ein 1"
        If Sprache = "F" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeigeEin1.Text = "Activer 1"
        If Sprache = "E" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeigeEin1.Text = "On 1"
        If Sprache = "D" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeigeEin2.Text = "Ein 2"
        If Sprache = "F" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeigeEin2.Text = "Activer 2"
        If Sprache = "E" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeigeEin2.Text = "On 2"
        If Sprache = "D" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeigeEin3.Text = "Ein 3"
        If Sprache = "F" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeigeEin3.Text = "Activer 3"
        If Sprache = "E" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeigeEin3.Text = "On 3"

        ' The off subitem completes the four choices that correspond to values 0 to 3 of
        ' AkkordGeneratorAnzeige.
        If Sprache = "D" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeigeAus.Text = "Aus"
        If Sprache = "F" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeigeAus.Text = "Désactiver"
        If Sprache = "E" Then frmZither.mnuEinstellungenAkkordGeneratorAnzeigeAus.Text = "Off"

    End Sub
#End Region

End Class
