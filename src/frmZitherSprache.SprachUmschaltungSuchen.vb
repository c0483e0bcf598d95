' Relabels the search/set/display form in German, French or English according to the one-letter
' language code in Sprache. The single method writes a caption into the form itself and into its
' group boxes, labels, buttons, one radio button and one check box. It should run once that form's
' controls exist, and again whenever Sprache changes. Each control is set independently, so a code
' other than D, F or E leaves every caption as it was.
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf
Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form

#Region "Variables and Declarations"

#End Region

#Region "Methods"
    ''' <summary>
    ''' Every control gets three separate If tests rather than an If/ElseIf chain, so all three
    ''' codes are checked for each caption, and at most one can match because Sprache holds a single
    ''' value. Adding a language means adding one line per control. A control not listed here keeps
    ''' whatever text it already had.
    ''' </summary>
    Public Sub SprachUmschaltungSuchen()
        ' With Sprache = "F" the window title becomes Rechercher/Définir/Montrer. The same
        ' three-line pattern repeats for every control below.
        If Sprache = "D" Then frmZitherSuchen.Text = "Suchen/Setzen/Anzeigen"
        If Sprache = "F" Then frmZitherSuchen.Text = "Rechercher/Définir/Montrer"
        If Sprache = "E" Then frmZitherSuchen.Text = "Search/Set/Display"
        If Sprache = "D" Then frmZitherSuchen.gbxStückDaten.Text = "Stück-Daten"
        If Sprache = "F" Then frmZitherSuchen.gbxStückDaten.Text = "Données de la pièce"
        If Sprache = "E" Then frmZitherSuchen.gbxStückDaten.Text = "Piece data"
        If Sprache = "D" Then frmZitherSuchen.lblStückDatenText.Text = "(eine Auswahl)"
        If Sprache = "F" Then frmZitherSuchen.lblStückDatenText.Text = "(une sélection)"
        If Sprache = "E" Then frmZitherSuchen.lblStückDatenText.Text = "(one selection)"
        If Sprache = "D" Then frmZitherSuchen.gbxStückInfo.Text = "Stück Informationen  (Setzen: eine Auswahl pro Feld,  Suchen: mehrfach Auswahl gestattet)"
        If Sprache = "F" Then frmZitherSuchen.gbxStückInfo.Text = "Informations de la pièce (Set: une sélection par champ,  Recherche: plusieurs sélections autorisées"
        If Sprache = "E" Then frmZitherSuchen.gbxStückInfo.Text = "Piece Information  (Set: one selection per field,  Search: multiple selections allowed)"
        If Sprache = "D" Then frmZitherSuchen.lblDatei.Text = "Datei"
        If Sprache = "F" Then frmZitherSuchen.lblDatei.Text = "Fichier"
        If Sprache = "E" Then frmZitherSuchen.lblDatei.Text = "File"
        If Sprache = "D" Then frmZitherSuchen.lblTitel.Text = "Titel"
        If Sprache = "F" Then frmZitherSuchen.lblTitel.Text = "Titre"
        If Sprache = "E" Then frmZitherSuchen.lblTitel.Text = "Title"
        If Sprache = "D" Then frmZitherSuchen.lblKomponist.Text = "Komponist"
        If Sprache = "F" Then frmZitherSuchen.lblKomponist.Text = "Compositeur"
        If Sprache = "E" Then frmZitherSuchen.lblKomponist.Text = "Composer"
        If Sprache = "D" Then frmZitherSuchen.gbxTakt.Text = "Takt"
        If Sprache = "F" Then frmZitherSuchen.gbxTakt.Text = "Tact"
        If Sprache = "E" Then frmZitherSuchen.gbxTakt.Text = "Beat"
        If Sprache = "D" Then frmZitherSuchen.lblKategorie.Text = "Kategorie"
        If Sprache = "F" Then frmZitherSuchen.lblKategorie.Text = "Catégorie"
        If Sprache = "E" Then frmZitherSuchen.lblKategorie.Text = "Category"
        If Sprache = "D" Then frmZitherSuchen.lblLand.Text = "Land"
        If Sprache = "F" Then frmZitherSuchen.lblLand.Text = "Pays"
        If Sprache = "E" Then frmZitherSuchen.lblLand.Text = "Country"
        ' Region reads the same in German and English, yet both lines are still needed, since each
        ' language code sets the caption only on its own match.
        If Sprache = "D" Then frmZitherSuchen.lblRegion.Text = "Region"
        If Sprache = "F" Then frmZitherSuchen.lblRegion.Text = "Région"
        If Sprache = "E" Then frmZitherSuchen.lblRegion.Text = "Region"
        If Sprache = "D" Then frmZitherSuchen.lblAnlass.Text = "Anlass"
        If Sprache = "F" Then frmZitherSuchen.lblAnlass.Text = "Occasion"
        If Sprache = "E" Then frmZitherSuchen.lblAnlass.Text = "Occasion"
        If Sprache = "D" Then frmZitherSuchen.butAbbrechen.Text = "Abbrechen"
        If Sprache = "F" Then frmZitherSuchen.butAbbrechen.Text = "Avorter"
        If Sprache = "E" Then frmZitherSuchen.butAbbrechen.Text = "Abort"
        ' The four edit buttons for category, country, region and occasion receive the same
        ' caption within each language, each assigned on its own line.
        If Sprache = "D" Then frmZitherSuchen.butKategorieBearbeiten.Text = "Bearbeiten"
        If Sprache = "F" Then frmZitherSuchen.butKategorieBearbeiten.Text = "Éditer"
        If Sprache = "E" Then frmZitherSuchen.butKategorieBearbeiten.Text = "Edit"
        If Sprache = "D" Then frmZitherSuchen.butLandBearbeiten.Text = "Bearbeiten"
        If Sprache = "F" Then frmZitherSuchen.butLandBearbeiten.Text = "Éditer"
        If Sprache = "E" Then frmZitherSuchen.butLandBearbeiten.Text = "Edit"
        If Sprache = "D" Then frmZitherSuchen.butRegionBearbeiten.Text = "Bearbeiten"
        If Sprache = "F" Then frmZitherSuchen.butRegionBearbeiten.Text = "Éditer"
        If Sprache = "E" Then frmZitherSuchen.butRegionBearbeiten.Text = "Edit"
        If Sprache = "D" Then frmZitherSuchen.butAnlassBearbeiten.Text = "Bearbeiten"
        If Sprache = "F" Then frmZitherSuchen.butAnlassBearbeiten.Text = "Éditer"
        If Sprache = "E" Then frmZitherSuchen.butAnlassBearbeiten.Text = "Edit"
        If Sprache = "D" Then frmZitherSuchen.butTextÜbernehmen.Text = "Text Übernehmen"
        If Sprache = "F" Then frmZitherSuchen.butTextÜbernehmen.Text = "Appliquer du texte"
        If Sprache = "E" Then frmZitherSuchen.butTextÜbernehmen.Text = "Apply text"
        ' Only the 1/1 radio button in the beat group is relabelled here. Its fraction stays fixed
        ' and just the word in parentheses changes, so Sprache = "E" gives 1/1 (open).
        If Sprache = "D" Then frmZitherSuchen.rbt11Takt.Text = "1/1 (offen)"
        If Sprache = "F" Then frmZitherSuchen.rbt11Takt.Text = "1/1 (ouvert)"
        If Sprache = "E" Then frmZitherSuchen.rbt11Takt.Text = "1/1 (open)"
        ' Only the caption of this check box is changed. Its Checked state is not touched here, so
        ' switching language keeps the user's choice.
        If Sprache = "D" Then frmZitherSuchen.chkDatumLassen.Text = "Datei-Datum lassen"
        If Sprache = "F" Then frmZitherSuchen.chkDatumLassen.Text = "Date de sortie du fichier"
        If Sprache = "E" Then frmZitherSuchen.chkDatumLassen.Text = "Leave file date"
        If Sprache = "D" Then frmZitherSuchen.butOrdnerEinlesen.Text = "Auswahl Einlesen"
        If Sprache = "F" Then frmZitherSuchen.butOrdnerEinlesen.Text = "Sélection lecture"
        If Sprache = "E" Then frmZitherSuchen.butOrdnerEinlesen.Text = "Read in selection"
        If Sprache = "D" Then frmZitherSuchen.butOrdnerKorrigieren.Text = "Auswahl Korrigieren"
        If Sprache = "F" Then frmZitherSuchen.butOrdnerKorrigieren.Text = "Sélection correcte"
        If Sprache = "E" Then frmZitherSuchen.butOrdnerKorrigieren.Text = "Correct selection"
        If Sprache = "D" Then frmZitherSuchen.butAuswahlLöschen.Text = "Auswahl Löschen"
        If Sprache = "F" Then frmZitherSuchen.butAuswahlLöschen.Text = "Supprimer sélection"
        If Sprache = "E" Then frmZitherSuchen.butAuswahlLöschen.Text = "Delete selection"
        ' The folder-correction group box is relabelled last. Its caption carries a parenthesised
        ' reference to the piece information in each of the three languages.
        If Sprache = "D" Then frmZitherSuchen.gbxOrdnerKorrigieren.Text = "Ordner korrigieren  (Stück-Info)"
        If Sprache = "F" Then frmZitherSuchen.gbxOrdnerKorrigieren.Text = "Dossier correct  (Info de la pièce)"
        If Sprache = "E" Then frmZitherSuchen.gbxOrdnerKorrigieren.Text = "Correct folder  (Piece info)"
    End Sub
#End Region

End Class
