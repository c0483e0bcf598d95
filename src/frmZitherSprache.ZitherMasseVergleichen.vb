' Sets the visible captions of menus and controls on the zither main form, the instrument-image
' form and the compare form to German, French or English, according to the shared language code
' Sprache ("D", "F" or "E"). Each method relabels one screen area through a series of independent
' If statements, one per language and caption, so any code other than these three leaves every
' caption as it was. Nothing is returned or stored, so a method must run again whenever Sprache
' changes, and the marking menu also whenever ZitherMarkierungAktiv changes, because its caption
' shows that level. The forms are reached through their VB default instances, so only those
' instances are relabelled.
Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Writes the marking menu captions. The parent item shows the current marking level in
    ''' parentheses, so this has to be called after the level changes as well as after the language
    ''' changes, or the shown state goes stale.
    ''' </summary>
    Public Sub SpracheMenuEinstellungenMarkierung()
        ' Level 0 is the off state. Only the values 0, 1 and 2 are handled, so any other level
        ' leaves the parent caption with whatever text it had before.
        If ZitherMarkierungAktiv = 0 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattMarkierung.Text = "Zitherblatt Markierung  (ist Aus)"
            If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattMarkierung.Text = "Cithare feuille notes marque  (est Désactiver)"
            If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattMarkierung.Text = "Zither sheet notes marking  (is Off)"
        End If
        ' Example: with ZitherMarkierungAktiv = 1 and Sprache = "F", only the second of these
        ' three lines matches and the caption ends in "(est faible)".
        If ZitherMarkierungAktiv = 1 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattMarkierung.Text = "Zitherblatt Markierung  (ist Schwach)"
            If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattMarkierung.Text = "Cithare feuille notes marque  (est faible)"
            If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattMarkierung.Text = "Zither sheet notes marking  (is weak)"
        End If
        ' Level 2 is the strong marking. The three level blocks are separate Ifs, but at most one
        ' of them can match because they test the same value for different numbers.
        If ZitherMarkierungAktiv = 2 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattMarkierung.Text = "Zitherblatt Markierung  (ist Stark)"
            If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattMarkierung.Text = "Cithare feuille notes marque  (est fortement)"
            If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattMarkierung.Text = "Zither sheet notes marking  (is strongly)"
        End If
        ' The three sub-items get their captions regardless of the level, so they are relabelled
        ' even when ZitherMarkierungAktiv is outside 0 to 2.
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattMarkierungSchwach.Text = "Schwach"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattMarkierungSchwach.Text = "faible"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattMarkierungSchwach.Text = "weak"
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattMarkierungStark.Text = "Stark"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattMarkierungStark.Text = "fortement"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattMarkierungStark.Text = "strongly"
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattMarkierungAus.Text = "Aus"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattMarkierungAus.Text = "Désactiver"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattMarkierungAus.Text = "Off"
    End Sub
    ''' <summary>
    ''' Relabels the Help menu and its five entries on the main form. Unlike the marking menu, these
    ''' captions depend on Sprache alone, so a single call after a language change is enough.
    ''' </summary>
    Public Sub SpracheMenuHilfe()
        If Sprache = "D" Then frmZither.mnuHilfe.Text = "Hilfe"
        If Sprache = "F" Then frmZither.mnuHilfe.Text = "Aidez"
        If Sprache = "E" Then frmZither.mnuHilfe.Text = "Help"
        If Sprache = "D" Then frmZither.mnuHilfeBedienung.Text = "Bedienung"
        If Sprache = "F" Then frmZither.mnuHilfeBedienung.Text = "Opération"
        If Sprache = "E" Then frmZither.mnuHilfeBedienung.Text = "Operation"
        ' The French and English texts of this entry are identical, but each language still needs
        ' its own line, because only the line whose code matches Sprache runs.
        If Sprache = "D" Then frmZither.mnuHilfeBeschreibung.Text = "Beschreibung"
        If Sprache = "F" Then frmZither.mnuHilfeBeschreibung.Text = "Description"
        If Sprache = "E" Then frmZither.mnuHilfeBeschreibung.Text = "Description"
        If Sprache = "D" Then frmZither.mnuHilfeNeues.Text = "Neues"
        If Sprache = "F" Then frmZither.mnuHilfeNeues.Text = "Nouvelles"
        If Sprache = "E" Then frmZither.mnuHilfeNeues.Text = "News"
        ' This entry's caption is the same phrase in each language, with only the word for
        ' programming translated.
        If Sprache = "D" Then frmZither.mnuHilfeInstrumentDatei.Text = "Instrument Programmieren"
        If Sprache = "F" Then frmZither.mnuHilfeInstrumentDatei.Text = "Instrument programmation"
        If Sprache = "E" Then frmZither.mnuHilfeInstrumentDatei.Text = "Instrument programming"
        If Sprache = "D" Then frmZither.mnuHilfeZitherDekoder.Text = "Zither-Dekoder"
        If Sprache = "F" Then frmZither.mnuHilfeZitherDekoder.Text = "Décodeur de cithare"
        If Sprache = "E" Then frmZither.mnuHilfeZitherDekoder.Text = "Zither decoder"
    End Sub
    ''' <summary>
    ''' Relabels the instrument-image form: its title bar, group boxes, labels, radio buttons, check
    ''' boxes and buttons. Only the Text properties change, so values the user has entered or chosen
    ''' stay as they are.
    ''' </summary>
    Public Sub SprachumschaltungZitherMasse()
        ' Setting Text on the form itself changes its title bar caption.
        If Sprache = "D" Then frmZitherMasse.Text = "Zither-Bild"
        If Sprache = "F" Then frmZitherMasse.Text = "L'image de cithare"
        If Sprache = "E" Then frmZitherMasse.Text = "Zither image"
        If Sprache = "D" Then frmZitherMasse.gbxInstrumentDateiName.Text = "Instrument-Datei"
        If Sprache = "F" Then frmZitherMasse.gbxInstrumentDateiName.Text = "Fichier d'instrument"
        If Sprache = "E" Then frmZitherMasse.gbxInstrumentDateiName.Text = "Instrument File"
        If Sprache = "D" Then frmZitherMasse.gbxInstrument.Text = "Instrument-Name"
        If Sprache = "F" Then frmZitherMasse.gbxInstrument.Text = "Nom d'instrument"
        If Sprache = "E" Then frmZitherMasse.gbxInstrument.Text = "Instrument Name"
        If Sprache = "D" Then frmZitherMasse.lblNameZeile1.Text = "Zeile 1"
        If Sprache = "F" Then frmZitherMasse.lblNameZeile1.Text = "Ligne 1"
        If Sprache = "E" Then frmZitherMasse.lblNameZeile1.Text = "Line 1"
        ' One label covers both the second and the third name line, so its text names two lines.
        If Sprache = "D" Then frmZitherMasse.lblNameZeile2.Text = "Zeile 2 und 3"
        If Sprache = "F" Then frmZitherMasse.lblNameZeile2.Text = "Ligne 2 et 3"
        If Sprache = "E" Then frmZitherMasse.lblNameZeile2.Text = "Line 2 and 3"
        If Sprache = "D" Then frmZitherMasse.gbxInstrumentNummer.Text = "Instrument-Nummer"
        If Sprache = "F" Then frmZitherMasse.gbxInstrumentNummer.Text = "Numero d'instrument"
        If Sprache = "E" Then frmZitherMasse.gbxInstrumentNummer.Text = "Instrument Number"
        If Sprache = "D" Then frmZitherMasse.gbxMelodieSaiten.Text = "Melodie-Saiten"
        If Sprache = "F" Then frmZitherMasse.gbxMelodieSaiten.Text = "Cordes mélodiques"
        If Sprache = "E" Then frmZitherMasse.gbxMelodieSaiten.Text = "Melody strings"
        ' The two radio buttons choose between one and two areas of melody strings; only their
        ' captions change here, not which one is checked.
        If Sprache = "D" Then frmZitherMasse.rbuEinBereich.Text = "1 Bereich"
        If Sprache = "F" Then frmZitherMasse.rbuEinBereich.Text = "1 Zone"
        If Sprache = "E" Then frmZitherMasse.rbuEinBereich.Text = "1 Area"
        If Sprache = "D" Then frmZitherMasse.rbuZweiBereiche.Text = "2 Bereiche"
        If Sprache = "F" Then frmZitherMasse.rbuZweiBereiche.Text = "2 Zones"
        If Sprache = "E" Then frmZitherMasse.rbuZweiBereiche.Text = "2 Areas"
        ' This group box is titled for melody and chords, and its two labels below name the same
        ' two parts.
        If Sprache = "D" Then frmZitherMasse.gbxNotenBlattKorrigieren.Text = "Melodie und Akkorde"
        If Sprache = "F" Then frmZitherMasse.gbxNotenBlattKorrigieren.Text = "Mélodie et les accords"
        If Sprache = "E" Then frmZitherMasse.gbxNotenBlattKorrigieren.Text = "Melody and chords"
        If Sprache = "D" Then frmZitherMasse.cmdNotenBlattOeffnen.Text = "Notenblatt öffnen"
        If Sprache = "F" Then frmZitherMasse.cmdNotenBlattOeffnen.Text = "Ouvert feuille de musique"
        If Sprache = "E" Then frmZitherMasse.cmdNotenBlattOeffnen.Text = "Open music sheet"
        ' This label receives the same text as the melody-string group box above it.
        If Sprache = "D" Then frmZitherMasse.lblSaiten.Text = "Melodie-Saiten"
        If Sprache = "F" Then frmZitherMasse.lblSaiten.Text = "Cordes mélodiques"
        If Sprache = "E" Then frmZitherMasse.lblSaiten.Text = "Melody strings"
        If Sprache = "D" Then frmZitherMasse.lblAkkorde.Text = "Akkorde"
        If Sprache = "F" Then frmZitherMasse.lblAkkorde.Text = "Accords"
        If Sprache = "E" Then frmZitherMasse.lblAkkorde.Text = "Chords"
        ' In French this button reads "Quitter" while German and English use the word for abort.
        If Sprache = "D" Then frmZitherMasse.cmdAbbrechen.Text = "Abbrechen"
        If Sprache = "F" Then frmZitherMasse.cmdAbbrechen.Text = "Quitter"
        If Sprache = "E" Then frmZitherMasse.cmdAbbrechen.Text = "Abort"
        ' Only the captions of the two chord check boxes change; their checked state is left
        ' alone.
        If Sprache = "D" Then frmZitherMasse.chkAkkordeUmschaltbar.Text = "Akkorde umschaltbar"
        If Sprache = "F" Then frmZitherMasse.chkAkkordeUmschaltbar.Text = "Accords commutables"
        If Sprache = "E" Then frmZitherMasse.chkAkkordeUmschaltbar.Text = "Chords switchable"
        If Sprache = "D" Then frmZitherMasse.chkAkkordeDurMoll.Text = "Akkorde Dur und Moll"
        If Sprache = "F" Then frmZitherMasse.chkAkkordeDurMoll.Text = "Accords majeur et mineur"
        If Sprache = "E" Then frmZitherMasse.chkAkkordeDurMoll.Text = "Chords major and minor"
    End Sub
    ''' <summary>
    ''' Relabels the compare form: its title, the close button, the details group box and the six
    ''' check boxes inside it. Each caption group is set off by a blank line.
    ''' </summary>
    Public Sub SprachUmschaltungVergleichen()
        If Sprache = "D" Then frmZitherVergleichen.Text = "Vergleichen"
        If Sprache = "F" Then frmZitherVergleichen.Text = "Comparer"
        If Sprache = "E" Then frmZitherVergleichen.Text = "Compare"

        If Sprache = "D" Then frmZitherVergleichen.butSchliessen.Text = "Schliessen"
        If Sprache = "F" Then frmZitherVergleichen.butSchliessen.Text = "Fermer"
        If Sprache = "E" Then frmZitherVergleichen.butSchliessen.Text = "Close"

        ' German and English share the same group box title, French adds the accent.
        If Sprache = "D" Then frmZitherVergleichen.gbxVergleichDetails.Text = "Details"
        If Sprache = "F" Then frmZitherVergleichen.gbxVergleichDetails.Text = "Détails"
        If Sprache = "E" Then frmZitherVergleichen.gbxVergleichDetails.Text = "Details"

        ' Each check box names one category of details; as with the other forms, their checked
        ' state is not touched.
        If Sprache = "D" Then frmZitherVergleichen.chkStückDaten.Text = "Stück-Daten"
        If Sprache = "F" Then frmZitherVergleichen.chkStückDaten.Text = "Données Piece"
        If Sprache = "E" Then frmZitherVergleichen.chkStückDaten.Text = "Piece data"

        ' The key and metre captions follow the same three-language pattern; with Sprache = "E"
        ' this check box reads "Key".
        If Sprache = "D" Then frmZitherVergleichen.chkTonArt.Text = "Tonart"
        If Sprache = "F" Then frmZitherVergleichen.chkTonArt.Text = "Clé"
        If Sprache = "E" Then frmZitherVergleichen.chkTonArt.Text = "Key"

        If Sprache = "D" Then frmZitherVergleichen.chkTaktArt.Text = "Taktart"
        If Sprache = "F" Then frmZitherVergleichen.chkTaktArt.Text = "Horloge"
        If Sprache = "E" Then frmZitherVergleichen.chkTaktArt.Text = "Clock"

        If Sprache = "D" Then frmZitherVergleichen.chkNoten.Text = "Noten/Zeichen"
        If Sprache = "F" Then frmZitherVergleichen.chkNoten.Text = "Notes/Signes"
        If Sprache = "E" Then frmZitherVergleichen.chkNoten.Text = "Notes/Signs"

        ' German and English use the same caption here, French a different spelling.
        If Sprache = "D" Then frmZitherVergleichen.chkText.Text = "Text"
        If Sprache = "F" Then frmZitherVergleichen.chkText.Text = "Texte"
        If Sprache = "E" Then frmZitherVergleichen.chkText.Text = "Text"

        ' The last caption on the compare form; after it the method ends without touching any
        ' other control.
        If Sprache = "D" Then frmZitherVergleichen.chkBild.Text = "Bild"
        If Sprache = "F" Then frmZitherVergleichen.chkBild.Text = "Image"
        If Sprache = "E" Then frmZitherVergleichen.chkBild.Text = "Picture"

    End Sub
End Class
