Option Strict Off
Option Explicit On
Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Each language has its own independent If, so a Sprache value other than "D", "F" or "E"
    ''' leaves every entry with its previous text. A new language needs a line added for every
    ''' entry.
    ''' </summary>
    Public Sub SpracheMenuNeuesInstrument()
        'Instrument
        If Sprache = "D" Then frmZither.mnuNeuesInstrument.Text = "Instrument"
        ' The French text matches the German and English text here, but it keeps its own line so
        ' every entry follows the same pattern.
        If Sprache = "F" Then frmZither.mnuNeuesInstrument.Text = "Instrument"
        ' Because the German, French and English captions are the same string, this entry reads
        ' "Instrument" after any of the three codes. The If lines still run one after another, so
        ' the last matching line decides the caption.
        If Sprache = "E" Then frmZither.mnuNeuesInstrument.Text = "Instrument"
        'Einlesen
        If Sprache = "D" Then frmZither.mnuNeuesInstrumentEinlesen.Text = "Einlesen"
        ' Each caption is a literal string in this method, so changing the wording for one
        ' language means editing only that language's line. Nothing else reads these strings back.
        If Sprache = "F" Then frmZither.mnuNeuesInstrumentEinlesen.Text = "Lire"
        If Sprache = "E" Then frmZither.mnuNeuesInstrumentEinlesen.Text = "Read in"
        'Löschen
        If Sprache = "D" Then frmZither.mnuNeuesInstrumentLöschen.Text = "Löschen"
        If Sprache = "F" Then frmZither.mnuNeuesInstrumentLöschen.Text = "Supprimer"
        If Sprache = "E" Then frmZither.mnuNeuesInstrumentLöschen.Text = "Delete"
        'Liste
        If Sprache = "D" Then frmZither.mnuNeuesInstrumentListe.Text = "Liste"
        ' The French caption keeps the German spelling "Liste". Only the English line differs
        ' here, with "List".
        If Sprache = "F" Then frmZither.mnuNeuesInstrumentListe.Text = "Liste"
        If Sprache = "E" Then frmZither.mnuNeuesInstrumentListe.Text = "List"
        'Programmieren
        If Sprache = "D" Then frmZither.mnuNeuesInstrumentProgrammieren.Text = "Programmieren"
        If Sprache = "F" Then frmZither.mnuNeuesInstrumentProgrammieren.Text = "Programmation"
        If Sprache = "E" Then frmZither.mnuNeuesInstrumentProgrammieren.Text = "Programming"
        'Zither-Bild
        If Sprache = "D" Then frmZither.mnuNeuesInstrumentZitherBild.Text = "Zurück zum Zither-Bild"
        ' The apostrophe in the French text sits inside a double-quoted string literal. Visual
        ' Basic only delimits strings with double quotes, so it needs no escaping and does not
        ' start a comment.
        If Sprache = "F" Then frmZither.mnuNeuesInstrumentZitherBild.Text = "Retour à l'image de cithare"
        If Sprache = "E" Then frmZither.mnuNeuesInstrumentZitherBild.Text = "Back to zither image"
        'Speichern unter...
        If Sprache = "D" Then frmZither.mnuNeuesInstrumentSpeichern.Text = "Speichern unter ..."
        If Sprache = "F" Then frmZither.mnuNeuesInstrumentSpeichern.Text = "Enregistre sous ..."
        If Sprache = "E" Then frmZither.mnuNeuesInstrumentSpeichern.Text = "Save as ..."
        'Abbrechen
        If Sprache = "D" Then frmZither.mnuNeuesInstrumentAbbrechen.Text = "Abbrechen"
        ' The cancel entry uses "Quitter" in French and "Abort" in English. So the three languages
        ' do not translate the same verb in the same way.
        If Sprache = "F" Then frmZither.mnuNeuesInstrumentAbbrechen.Text = "Quitter"
        If Sprache = "E" Then frmZither.mnuNeuesInstrumentAbbrechen.Text = "Abort"
    End Sub

    ''' <summary>
    ''' Several captions below build in the current values of module-level settings with CStr. Each
    ''' caption is a snapshot taken when this method runs, so it must be called again after a
    ''' margin, spacing, cut size or magnification changes, or the menu shows the old number.
    ''' </summary>
    Public Sub SpracheMenuEinstellungen()
        ' The menu title goes through UebersetzenWort, while every other entry uses its own inline
        ' text for each language.
        frmZither.mnuEinstellungen.Text = UebersetzenWort("Einstellungen")
        ' Alte Einstellung lesen 
        If Sprache = "D" Then frmZither.mnuEinstellungenAlteEinstellungLesen.Text = "Alte Einstellung lesen"
        If Sprache = "F" Then frmZither.mnuEinstellungenAlteEinstellungLesen.Text = "Lire l'ancien paramètre"
        If Sprache = "E" Then frmZither.mnuEinstellungenAlteEinstellungLesen.Text = "Read the old setting"
        ' Notenblatt-Text 
        If Sprache = "D" Then frmZither.mnuEinstellungenNotenText.Text = "Notenblatt-Text"
        If Sprache = "F" Then frmZither.mnuEinstellungenNotenText.Text = "Texte de la partition"
        If Sprache = "E" Then frmZither.mnuEinstellungenNotenText.Text = "Sheet music text"
        ' Meine Texte bearbeiten 
        If Sprache = "D" Then frmZither.mnuEinstellungenNotenTextBearbeiten.Text = "Meine Texte bearbeiten"
        If Sprache = "F" Then frmZither.mnuEinstellungenNotenTextBearbeiten.Text = "Modifier mes textes"
        If Sprache = "E" Then frmZither.mnuEinstellungenNotenTextBearbeiten.Text = "Edit my texts"
        ' Stücktexte bearbeiten 
        If Sprache = "D" Then frmZither.mnuEinstellungenStückTextBearbeiten.Text = "Stücktexte bearbeiten"
        If Sprache = "F" Then frmZither.mnuEinstellungenStückTextBearbeiten.Text = "Modifier textes de pièce"
        If Sprache = "E" Then frmZither.mnuEinstellungenStückTextBearbeiten.Text = "Edit piece texts"
        ' Meine Texte speichern 
        If Sprache = "D" Then frmZither.mnuEinstellungenNotenTextSpeichern.Text = "Meine Texte speichern"
        If Sprache = "F" Then frmZither.mnuEinstellungenNotenTextSpeichern.Text = "Sauvegarder mes textes"
        If Sprache = "E" Then frmZither.mnuEinstellungenNotenTextSpeichern.Text = "Save my texts"
        ' Schliessen 
        If Sprache = "D" Then frmZither.mnuEinstellungenNotenTextSchliessen.Text = "Schliessen"
        If Sprache = "F" Then frmZither.mnuEinstellungenNotenTextSchliessen.Text = "Fermer"
        If Sprache = "E" Then frmZither.mnuEinstellungenNotenTextSchliessen.Text = "Close"
        ' Zitherblatt linker Rand
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattLinkerRand.Text = "Zitherblatt linker Rand (Standard=" & CStr(ZitherBlattLinkerRand) & " mm)"
        ' Every language line concatenates the same ZitherBlattLinkerRand value; only the
        ' surrounding words differ. For example, a value of 10 gives "Feuille de cithare bord
        ' gauche (standard=10 mm)" in French.
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattLinkerRand.Text = "Feuille de cithare bord gauche (standard=" & CStr(ZitherBlattLinkerRand) & " mm)"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattLinkerRand.Text = "Zither-sheet left border (Default=" & CStr(ZitherBlattLinkerRand) & " mm)"
        ' Zitherblatt unterer Rand
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattUntererRand.Text = "Zitherblatt unterer Rand (Standard=" & CStr(ZitherBlattUntererRand) & " mm)"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattUntererRand.Text = "Feuille de cithare bord inférieur (standard=" & CStr(ZitherBlattUntererRand) & " mm)"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattUntererRand.Text = "Zither-sheet lower border (Default=" & CStr(ZitherBlattUntererRand) & " mm)"
        ' Zitherblatt Notenabstand
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattNotenabstand.Text = "Zitherblatt Notenabstand (Standard=" & CStr(ZitherBlattNotenabstand) & " mm)"
        ' The note spacing follows the same pattern as the margins. If ZitherBlattNotenabstand is
        ' 7, the English caption becomes "Zither-sheet distance of notes (Default=7 mm)".
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattNotenabstand.Text = "Feuille de cithare distance de notes (standard=" & CStr(ZitherBlattNotenabstand) & " mm)"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattNotenabstand.Text = "Zither-sheet distance of notes (Default=" & CStr(ZitherBlattNotenabstand) & " mm)"
        ' Zitherblatt Notenhöhe
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattNotenhöhe.Text = "Zitherblatt Notenhöhe (Standard=" & CStr(ZitherBlattNotenHöhe) & " mm)"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattNotenhöhe.Text = "Feuille de cithare hauteur de notes (standard=" & CStr(ZitherBlattNotenHöhe) & " mm)"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattNotenhöhe.Text = "Zither-sheet height of notes (Default=" & CStr(ZitherBlattNotenHöhe) & " mm)"
        ' Zitherblatt Abschneide-Dreieck
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattAbschneidDreieck.Text = "Zitherblatt Abschneide-Dreieck"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattAbschneidDreieck.Text = "Feuille de cithare coupe triangle"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattAbschneidDreieck.Text = "Zither-sheet triangle cut"
        ' 5-Akkord
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattAbschneidDreieck5Akkord.Text = "5-Akkord (ist " & CStr(ZitherBlattAbschneidMassOben5Akk) & " mm)"
        ' The chord cut entries say "ist/est/is" instead of "Standard/standard/Default", so they
        ' show the currently set measurement. The 5-chord and 6-chord entries read separate
        ' variables, ZitherBlattAbschneidMassOben5Akk and ZitherBlattAbschneidMassOben6Akk.
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattAbschneidDreieck5Akkord.Text = "5 accords (est " & CStr(ZitherBlattAbschneidMassOben5Akk) & " mm)"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattAbschneidDreieck5Akkord.Text = "5 chords (is " & CStr(ZitherBlattAbschneidMassOben5Akk) & " mm)"
        ' 6-Akkord
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattAbschneidDreieck6Akkord.Text = "6-Akkord (ist " & CStr(ZitherBlattAbschneidMassOben6Akk) & " mm)"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattAbschneidDreieck6Akkord.Text = "6 accords (est " & CStr(ZitherBlattAbschneidMassOben6Akk) & " mm)"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattAbschneidDreieck6Akkord.Text = "6 chords (is " & CStr(ZitherBlattAbschneidMassOben6Akk) & " mm)"
        ' Sprache
        If Sprache = "D" Then frmZither.mnuEinstellungenSprache.Text = "Sprache"
        If Sprache = "F" Then frmZither.mnuEinstellungenSprache.Text = "Langue"
        If Sprache = "E" Then frmZither.mnuEinstellungenSprache.Text = "Language"
        ' Vergrösserung
        If Sprache = "D" Then frmZither.mnuEinstellungenVergrösserung.Text = "Vergrösserung  (ist " & CStr(ZitherVergrösserung.VergrösserungProzent) & "%)"
        ' The percentage comes from the VergrösserungProzent member of ZitherVergrösserung at call
        ' time. For example, 150 yields "Magnification  (is 150%)", with the double space before
        ' the parenthesis as in the other languages.
        If Sprache = "F" Then frmZither.mnuEinstellungenVergrösserung.Text = "Augmenter  (est " & CStr(ZitherVergrösserung.VergrösserungProzent) & "%)"
        If Sprache = "E" Then frmZither.mnuEinstellungenVergrösserung.Text = "Magnification  (is " & CStr(ZitherVergrösserung.VergrösserungProzent) & "%)"
    End Sub

    ''' <summary>
    ''' Builds the default-instrument caption from the two name lines stored at index
    ''' InstrumentNummerDefault. The name is computed once into a local string, then wrapped in each
    ''' language's words, so the caption only changes when this method is called again after the
    ''' default instrument changes.
    ''' </summary>
    Public Sub SpracheMenuEinstellungenInstrument()
        Dim strNotenblattMenuInstr As String = ""
        ' The eight-character cap applies only to the second name line. The first line is always
        ' used in full.
        Dim intNotenblattMenuInstrMaxZeichen As Integer = 8
        Dim intNotenblattMenuLen As Integer
        'Name max. 8 Zeichen
        intNotenblattMenuLen = Len(InstrumentNameZeile2(InstrumentNummerDefault))
        ' A second line longer than eight characters is cut to its first eight and followed by
        ' "..". For example, "Konzert" and "Diskantzither" give "Konzert Diskantz..". A second
        ' line of exactly eight characters stays whole, because the test is strictly greater than.
        If intNotenblattMenuLen > intNotenblattMenuInstrMaxZeichen Then
            ' Substring(0, 8) cannot run past the end here, because this branch is only reached
            ' when the length exceeds eight.
            strNotenblattMenuInstr = InstrumentNameZeile1(InstrumentNummerDefault) & " " & InstrumentNameZeile2(InstrumentNummerDefault).Substring(0, intNotenblattMenuInstrMaxZeichen) & ".."
        Else
            ' Short second lines are joined to the first with a single space, unchanged.
            strNotenblattMenuInstr = InstrumentNameZeile1(InstrumentNummerDefault) & " " & InstrumentNameZeile2(InstrumentNummerDefault)
        End If
        ' Standard-Instrument (ist ..)
        If Sprache = "D" Then frmZither.mnuEinstellungenInstrument.Text = "Standard-Instrument  (ist " & strNotenblattMenuInstr & ")"
        If Sprache = "F" Then frmZither.mnuEinstellungenInstrument.Text = "Instrument standard  (est " & strNotenblattMenuInstr & ")"
        If Sprache = "E" Then frmZither.mnuEinstellungenInstrument.Text = "Standard Instrument  (is " & strNotenblattMenuInstr & ")"
    End Sub

    ''' <summary>
    ''' The parent entry's caption reports the current frame setting, while the two child entries
    ''' below keep fixed labels.
    ''' </summary>
    Public Sub SpracheMenuEinstellungenZitherblattText()
        ' Zitherblatt Textfeld (ist mit Rahmen)  Feuille de cithare champ de texte (est avec cadre)  Zither-sheet textfield (is with frame)
        If (TextMitRahmenDefault = 1) Then
            ' Only TextMitRahmenDefault equal to 1 counts as "with frame".
            If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattText.Text = "Zitherblatt Textfeld (ist mit Rahmen)"
            If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattText.Text = "Feuille de cithare champ de texte (est avec cadre)"
            If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattText.Text = "Zither-sheet textfield  (is with frame)"
        Else
            ' Any value other than 1, including 0 or an unexpected number, shows the "without
            ' frame" wording.
            If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattText.Text = "Zitherblatt Textfeld (ist ohne Rahmen)"
            If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattText.Text = "Feuille de cithare champ de texte (est sans cadre)"
            If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattText.Text = "Zither-sheet textfield  (is without frame)"
        End If
        ' mit Rahmen
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattTextMitRahmen.Text = "mit Rahmen"
        ' The child captions do not depend on TextMitRahmenDefault, so they are the same whichever
        ' branch ran above.
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattTextMitRahmen.Text = "avec cadre"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattTextMitRahmen.Text = "with frame"
        ' ohne Rahmen
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattTextOhneRahmen.Text = "ohne Rahmen"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattTextOhneRahmen.Text = "sans cadre"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattTextOhneRahmen.Text = "without frame"
    End Sub

    ''' <summary>
    ''' Follows the same scheme as the text-frame method: the parent caption states the current
    ''' on/off state and the children carry fixed labels. It must be called again after
    ''' NotenBlattKontrolleAktiv changes, or the parent caption keeps the old state.
    ''' </summary>
    Public Sub SpracheMenuEinstellungenNotenblattKontrolle()
        ' Notenblatt-Kontrolle  (ist Ein)  Verifier feuille de musique  (est Activer)  Music sheet check  (is On)
        If NotenBlattKontrolleAktiv = 1 Then
            ' Only NotenBlattKontrolleAktiv equal to 1 is treated as on.
            If Sprache = "D" Then frmZither.mnuEinstellungenNotenblattKontrolle.Text = "Notenblatt-Kontrolle  (ist Ein)"
            If Sprache = "F" Then frmZither.mnuEinstellungenNotenblattKontrolle.Text = "Verifier feuille de musique  (est Activer)"
            If Sprache = "E" Then frmZither.mnuEinstellungenNotenblattKontrolle.Text = "Music sheet check  (is On)"
        Else
            ' Every other value shows "Aus", "Désactiver" or "Off".
            If Sprache = "D" Then frmZither.mnuEinstellungenNotenblattKontrolle.Text = "Notenblatt-Kontrolle  (ist Aus)"
            If Sprache = "F" Then frmZither.mnuEinstellungenNotenblattKontrolle.Text = "Verifier feuille de musique  (est Désactiver)"
            If Sprache = "E" Then frmZither.mnuEinstellungenNotenblattKontrolle.Text = "Music sheet check  (is Off)"
        End If
        ' Ein
        If Sprache = "D" Then frmZither.mnuEinstellungenNotenblattKontrolleEin.Text = "Ein"
        ' The French child labels reuse the same words, "Activer" and "Désactiver", that the
        ' parent caption shows as its state. So the chosen entry and the displayed state read
        ' alike.
        If Sprache = "F" Then frmZither.mnuEinstellungenNotenblattKontrolleEin.Text = "Activer"
        If Sprache = "E" Then frmZither.mnuEinstellungenNotenblattKontrolleEin.Text = "On"
        ' Aus
        If Sprache = "D" Then frmZither.mnuEinstellungenNotenblattKontrolleAus.Text = "Aus"
        ' Like the "Ein" entry above, this label is set the same way regardless of the current
        ' state.
        If Sprache = "F" Then frmZither.mnuEinstellungenNotenblattKontrolleAus.Text = "Désactiver"
        If Sprache = "E" Then frmZither.mnuEinstellungenNotenblattKontrolleAus.Text = "Off"
    End Sub
End Class
