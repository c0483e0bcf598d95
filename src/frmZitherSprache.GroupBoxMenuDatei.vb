' Sets the visible texts of controls on frmZither (group boxes, check boxes, labels, menu entries
' and tooltips) to German, French or English, according to whether Sprache holds "D", "F" or "E".
' Each method covers one area of the form: the zither-sheet option groups, the tooltip on the
' title label for the zither or the note view, and the File, Piece, time and key menus. The
' methods share no state beyond Sprache and the frmZither controls they write to, so they can run
' in any order. Nearly every text is set by its own If per language, so when Sprache holds any
' other value those controls keep whatever text they had before. Texts change only while a method
' runs, so a new Sprache value shows on the form only after these methods are called again.
Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Rewrites the captions of the zither-sheet option groups and their labels, plus three
    ''' tooltips. Each language has a separate If rather than one Select Case, so exactly one of the
    ''' three lines in each group applies for "D", "F" or "E", and none applies for any other value.
    ''' </summary>
    Public Sub SpracheZitherBlattGroupBox()

        '*** Zitherblatt
        If Sprache = "D" Then frmZither.gbxZitherblatt.Text = "Zitherblatt"
        If Sprache = "F" Then frmZither.gbxZitherblatt.Text = "feuille de cithare"
        If Sprache = "E" Then frmZither.gbxZitherblatt.Text = "zither sheet"

        '*** Querformat
        If Sprache = "D" Then frmZither.chkQuerformat.Text = "Querformat"
        If Sprache = "F" Then frmZither.chkQuerformat.Text = "paysage"
        If Sprache = "E" Then frmZither.chkQuerformat.Text = "landscape"

        '*** Instrument
        If Sprache = "D" Then frmZither.gbxInstrument.Text = "Instrument"
        If Sprache = "F" Then frmZither.gbxInstrument.Text = "instrument"
        If Sprache = "E" Then frmZither.gbxInstrument.Text = "instrument"

        '*** Rand
        If Sprache = "D" Then frmZither.gbxRand.Text = "Rand (mm)"
        If Sprache = "F" Then frmZither.gbxRand.Text = "bord (mm)"
        If Sprache = "E" Then frmZither.gbxRand.Text = "border (mm)"
        If Sprache = "D" Then frmZither.lblUntererRandText.Text = "unten"
        If Sprache = "F" Then frmZither.lblUntererRandText.Text = "sous"
        If Sprache = "E" Then frmZither.lblUntererRandText.Text = "below"
        If Sprache = "D" Then frmZither.lblLinkerRandText.Text = "links"
        If Sprache = "F" Then frmZither.lblLinkerRandText.Text = "gauche"
        If Sprache = "E" Then frmZither.lblLinkerRandText.Text = "left"
        ' The tooltips go on the value labels lblUntererRand and lblLinkerRand, not on the caption
        ' labels lblUntererRandText and lblLinkerRandText set just above. SetToolTip replaces any
        ' tooltip text that control already had, so calling this again after a language change
        ' leaves only the new text.
        If Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.lblUntererRand, "Unterer Rand vom Zitherblatt (Lage der letzten Noten)")
        If Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.lblUntererRand, "bord inférieur de feuille de cithare (Localisation des dernières notes)")
        If Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.lblUntererRand, "lower border from zither sheet (Location of the last notes)")
        If Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.lblLinkerRand, "Linker Rand vom Zitherblatt (Lage der Referenz-Saite)")
        If Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.lblLinkerRand, "Bord gauche de la feuille de cithare (position de la corde de référence)")
        If Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.lblLinkerRand, "Left edge of zither sheet (position of the reference string)")

        '*** Notenhöhe
        If Sprache = "D" Then frmZither.gbxNotenHöhe.Text = "Noten-Höhe (mm)"
        If Sprache = "F" Then frmZither.gbxNotenHöhe.Text = "hauteur notes (mm)"
        If Sprache = "E" Then frmZither.gbxNotenHöhe.Text = "height notes (mm)"
        ' These two labels do not use the per-language If chain. They take whatever
        ' UebersetzenWort returns for the key, so they are reassigned on every call, whatever
        ' value Sprache holds.
        frmZither.lblNotenhöhe1Text.Text = UebersetzenWort("1.St.")
        frmZither.lblNotenHöhe2Text.Text = UebersetzenWort("2.St.")

        '*** Notenabstand
        If Sprache = "D" Then frmZither.gbxNotenAbstand.Text = "Noten-Abstand (mm)"
        If Sprache = "F" Then frmZither.gbxNotenAbstand.Text = "distance notes (mm)"
        If Sprache = "E" Then frmZither.gbxNotenAbstand.Text = "distance notes (mm)"
        ' Uses the same two keys as the note-height labels, so the height and spacing groups
        ' always show matching labels for their first and second rows.
        frmZither.lblNotenAbstand1Text.Text = UebersetzenWort("1.St.")
        frmZither.lblNotenAbstand2Text.Text = UebersetzenWort("2.St.")

        '*** Akkorde
        If Sprache = "D" Then frmZither.gbxAkkorde.Text = "Akkorde"
        If Sprache = "F" Then frmZither.gbxAkkorde.Text = "accords"
        If Sprache = "E" Then frmZither.gbxAkkorde.Text = "chords"
        ' Unlike the margin group, which puts its tooltips on labels, this tooltip is attached to
        ' the group box control itself.
        If Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.gbxAkkorde, "Darstellung der Akkord-Begleitung auf dem Zitherblatt")
        If Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.gbxAkkorde, "Représentation de l'accompagnement sur ​​la feuille de cithare")
        If Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.gbxAkkorde, "Representation of the accompaniment on the zither sheet")

        '*** Korrekturen
        If Sprache = "D" Then frmZither.gbxKorrekturen.Text = "Korrekturen"
        If Sprache = "F" Then frmZither.gbxKorrekturen.Text = "Corrections"
        If Sprache = "E" Then frmZither.gbxKorrekturen.Text = "Corrections"

    End Sub

    ''' <summary>
    ''' Both this method and SpracheTitelNotenblatt set the tooltip of the same control,
    ''' lblTitelStimme, and whichever runs last decides the text shown. This variant lists five
    ''' title parts separated by " * ", in the same order in every language.
    ''' </summary>
    Public Sub SpracheTitelZitherblatt()

        If Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.lblTitelStimme, "Stimme * Tonart * Taktart * Akkord umschalten * Instrument")
        If Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.lblTitelStimme, "Vocal * Clé * Musique horloge * Accords de commutation * Instrument")
        If Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.lblTitelStimme, "Voice * Key * Music clock * switch chords * Instrument")

    End Sub

    ''' <summary>
    ''' Replaces the longer five-part tooltip on lblTitelStimme with a single word. Running
    ''' SpracheTitelZitherblatt afterwards overwrites it again.
    ''' </summary>
    Public Sub SpracheTitelNotenblatt()

        If Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.lblTitelStimme, "Stimmen")
        If Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.lblTitelStimme, "Vocal")
        If Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.lblTitelStimme, "Voice")

    End Sub

    ''' <summary>
    ''' Sets the File menu header and each of its entries. Every entry is handled by three
    ''' independent Ifs, so a Sprache value other than "D", "F" or "E" leaves the whole menu showing
    ''' its previous texts.
    ''' </summary>
    Public Sub SpracheMenuDatei()

        If Sprache = "D" Then frmZither.mnuDatei.Text = "Datei"
        If Sprache = "F" Then frmZither.mnuDatei.Text = "Fichier"
        If Sprache = "E" Then frmZither.mnuDatei.Text = "File"

        If Sprache = "D" Then frmZither.mnuDateiNeu.Text = "Neu"
        If Sprache = "F" Then frmZither.mnuDateiNeu.Text = "Nouveau"
        If Sprache = "E" Then frmZither.mnuDateiNeu.Text = "New"

        If Sprache = "D" Then frmZither.mnuDateiÖffnen.Text = "Öffnen"
        If Sprache = "F" Then frmZither.mnuDateiÖffnen.Text = "Ouvrir"
        If Sprache = "E" Then frmZither.mnuDateiÖffnen.Text = "Open"

        ' The three open variants for MusicXML, picture and scanner each get their own text, which
        ' keeps the open-related entries distinguishable in every language.
        If Sprache = "D" Then frmZither.mnuDateiÖffnenXML.Text = "Öffnen MusicXML"
        If Sprache = "F" Then frmZither.mnuDateiÖffnenXML.Text = "Ouvrir musicXML"
        If Sprache = "E" Then frmZither.mnuDateiÖffnenXML.Text = "Open musicXML"

        If Sprache = "D" Then frmZither.mnuDateiÖffnenBild.Text = "Öffnen Bild"
        If Sprache = "F" Then frmZither.mnuDateiÖffnenBild.Text = "Ouvrir l'image"
        If Sprache = "E" Then frmZither.mnuDateiÖffnenBild.Text = "Open picture"

        If Sprache = "D" Then frmZither.mnuDateiÖffnenScanner.Text = "Öffnen Scanner"
        If Sprache = "F" Then frmZither.mnuDateiÖffnenScanner.Text = "Ouvrir le scanner"
        If Sprache = "E" Then frmZither.mnuDateiÖffnenScanner.Text = "Open scanner"

        If Sprache = "D" Then frmZither.mnuDateiAnfügen.Text = "Anfügen"
        If Sprache = "F" Then frmZither.mnuDateiAnfügen.Text = "Ajouter"
        If Sprache = "E" Then frmZither.mnuDateiAnfügen.Text = "Append"

        If Sprache = "D" Then frmZither.mnuDateiSpeichern.Text = "Speichern"
        If Sprache = "F" Then frmZither.mnuDateiSpeichern.Text = "Enregistre"
        If Sprache = "E" Then frmZither.mnuDateiSpeichern.Text = "Save"

        If Sprache = "D" Then frmZither.mnuDateiSpeichernUnter.Text = "Speichern unter ..."
        If Sprache = "F" Then frmZither.mnuDateiSpeichernUnter.Text = "Enregistre sous ..."
        If Sprache = "E" Then frmZither.mnuDateiSpeichernUnter.Text = "Save as ..."

        If Sprache = "D" Then frmZither.mnuDateiLöschen.Text = "Löschen"
        If Sprache = "F" Then frmZither.mnuDateiLöschen.Text = "Suprimer"
        If Sprache = "E" Then frmZither.mnuDateiLöschen.Text = "Delete"

        If Sprache = "D" Then frmZither.mnuDateiSuchen.Text = "Suchen"
        If Sprache = "F" Then frmZither.mnuDateiSuchen.Text = "Recherche"
        If Sprache = "E" Then frmZither.mnuDateiSuchen.Text = "Search"

        If Sprache = "D" Then frmZither.mnuDateiVergleichen.Text = "Vergleichen"
        If Sprache = "F" Then frmZither.mnuDateiVergleichen.Text = "Comparer"
        If Sprache = "E" Then frmZither.mnuDateiVergleichen.Text = "Compare"

        If Sprache = "D" Then frmZither.mnuDateiBeenden.Text = "Beenden"
        If Sprache = "F" Then frmZither.mnuDateiBeenden.Text = "Quitter"
        If Sprache = "E" Then frmZither.mnuDateiBeenden.Text = "Close"

    End Sub

    ''' <summary>
    ''' Sets the Piece menu header, the title and composer entries, and the voice-naming submenu
    ''' with its two entries for voice one and voice two.
    ''' </summary>
    Public Sub SpracheMenuStück()

        If Sprache = "D" Then frmZither.mnuStück.Text = "Stück"
        If Sprache = "F" Then frmZither.mnuStück.Text = "Pièce"
        If Sprache = "E" Then frmZither.mnuStück.Text = "Piece"

        If Sprache = "D" Then frmZither.mnuStückTitel.Text = "Titel"
        If Sprache = "F" Then frmZither.mnuStückTitel.Text = "Titre"
        If Sprache = "E" Then frmZither.mnuStückTitel.Text = "Title"

        If Sprache = "D" Then frmZither.mnuStückKomponist.Text = "Komponist"
        If Sprache = "F" Then frmZither.mnuStückKomponist.Text = "Compositeur"
        If Sprache = "E" Then frmZither.mnuStückKomponist.Text = "Composer"

        If Sprache = "D" Then frmZither.mnuStückStimmeBezeichnung.Text = "Stimme-Bezeichnung"
        If Sprache = "F" Then frmZither.mnuStückStimmeBezeichnung.Text = "Vocal definition"
        If Sprache = "E" Then frmZither.mnuStückStimmeBezeichnung.Text = "Voice-definition"

        If Sprache = "D" Then frmZither.mnuStückStimmeBezeichnungStimme1.Text = "1.Stimme"
        If Sprache = "F" Then frmZither.mnuStückStimmeBezeichnungStimme1.Text = "Vocal 1"
        If Sprache = "E" Then frmZither.mnuStückStimmeBezeichnungStimme1.Text = "Voice 1"

        If Sprache = "D" Then frmZither.mnuStückStimmeBezeichnungStimme2.Text = "2.Stimme"
        If Sprache = "F" Then frmZither.mnuStückStimmeBezeichnungStimme2.Text = "Vocal 2"
        If Sprache = "E" Then frmZither.mnuStückStimmeBezeichnungStimme2.Text = "Voice 2"

    End Sub

    ''' <summary>
    ''' Only the menu header and the open 1/1 entry are set here. Any other entries of this menu are
    ''' not changed by this method.
    ''' </summary>
    Public Sub SpracheMenuTaktart()
        If Sprache = "D" Then frmZither.mnuTaktart.Text = "Takt"
        If Sprache = "F" Then frmZither.mnuTaktart.Text = "Horloge"
        If Sprache = "E" Then frmZither.mnuTaktart.Text = "Clock"

        ' The "1/1" prefix is the same in all three languages; only the word in parentheses
        ' changes.
        If Sprache = "D" Then frmZither.mnuTaktartOffen.Text = "1/1  (Offen)"
        If Sprache = "F" Then frmZither.mnuTaktartOffen.Text = "1/1  (Ouverte)"
        If Sprache = "E" Then frmZither.mnuTaktartOffen.Text = "1/1  (Open)"

    End Sub

    ''' <summary>
    ''' Sets the key menu header and three key entries. The German texts use the names B, Es and As,
    ''' while French and English both use Bb, Eb and Ab. The flats in parentheses are identical
    ''' across languages, for example "(bbb)" on the second entry in all three.
    ''' </summary>
    Public Sub SpracheMenuTonart()
        If Sprache = "D" Then frmZither.mnuTonart.Text = "Tonart"
        If Sprache = "F" Then frmZither.mnuTonart.Text = "Clé"
        If Sprache = "E" Then frmZither.mnuTonart.Text = "Key"

        If Sprache = "D" Then frmZither.mnuTonartBDur.Text = "B    (bb)"
        If Sprache = "F" Then frmZither.mnuTonartBDur.Text = "Bb  (bb)"
        If Sprache = "E" Then frmZither.mnuTonartBDur.Text = "Bb  (bb)"

        If Sprache = "D" Then frmZither.mnuTonartEsDur.Text = "Es   (bbb)"
        If Sprache = "F" Then frmZither.mnuTonartEsDur.Text = "Eb  (bbb)"
        If Sprache = "E" Then frmZither.mnuTonartEsDur.Text = "Eb  (bbb)"

        If Sprache = "D" Then frmZither.mnuTonartAsDur.Text = "As  (bbbb)"
        If Sprache = "F" Then frmZither.mnuTonartAsDur.Text = "Ab  (bbbb)"
        If Sprache = "E" Then frmZither.mnuTonartAsDur.Text = "Ab  (bbbb)"

    End Sub

End Class
