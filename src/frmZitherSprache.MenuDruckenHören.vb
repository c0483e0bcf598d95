' Sets the captions of the main form's print and listen menus for the current language code, and
' refreshes the captions that show current settings. Each method tests Sprache separately against
' "D", "F" and "E", so any other code leaves every caption as it was. SpracheMenuDrucken ends by
' calling SpracheMenuDruckvorschau, which overwrites one caption it has just set. The tempo,
' start-delay and proposals methods read shared values (MidiTempo, StartVerzögerung, Vorschläge)
' when they run, so the matching method must be called again after such a value changes, or the
' menu keeps showing the old number.
Imports System.IO
Imports Microsoft.Win32.Registry
Imports WMPLib
Imports System.Drawing.Printing


Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form

#Region " Menu Spracheeinstellung.."


    ''' <summary>
    ''' Sets the fixed print-menu captions. Each item gets three independent If tests rather than an
    ''' If/ElseIf chain, so exactly one assignment runs for D, F or E and none runs for any other
    ''' code. A new language therefore needs a line for every item here and in the methods below, or
    ''' those items keep their last text.
    ''' </summary>
    Public Sub SpracheMenuDrucken()
        'Menüs übersetzen
        '-------------------------------
        'Drucken
        If Sprache = "D" Then frmZither.mnuDrucken.Text = "Drucken"
        If Sprache = "F" Then frmZither.mnuDrucken.Text = "Imprimer"
        If Sprache = "E" Then frmZither.mnuDrucken.Text = "Print"

        If Sprache = "D" Then frmZither.mnuDruckenSchwarzWeiss.Text = "Schwarz-weiss"
        If Sprache = "F" Then frmZither.mnuDruckenSchwarzWeiss.Text = "Noir et blanc"
        If Sprache = "E" Then frmZither.mnuDruckenSchwarzWeiss.Text = "Black and white"

        If Sprache = "D" Then frmZither.mnuDruckenFarbig.Text = "Farbig"
        If Sprache = "F" Then frmZither.mnuDruckenFarbig.Text = "Coloré"
        If Sprache = "E" Then frmZither.mnuDruckenFarbig.Text = "Colored"

        If Sprache = "D" Then frmZither.mnuDruckenPDF.Text = "PDF-Datei"
        If Sprache = "F" Then frmZither.mnuDruckenPDF.Text = "Fichier PDF"
        If Sprache = "E" Then frmZither.mnuDruckenPDF.Text = "PDF file"

        If Sprache = "D" Then frmZither.mnuDruckenDruckbereichAnzeigen.Text = "Druckbereich anzeigen"
        If Sprache = "F" Then frmZither.mnuDruckenDruckbereichAnzeigen.Text = "Plage de pression"
        If Sprache = "E" Then frmZither.mnuDruckenDruckbereichAnzeigen.Text = "Print Area"

        ' When this method runs, the caption set here lasts only until the
        ' SpracheMenuDruckvorschau call at the end, which replaces it with a caption that includes
        ' the month range from StückListeMonate.
        If Sprache = "D" Then frmZither.mnuDruckenStückListe.Text = "Stück-Liste"
        If Sprache = "F" Then frmZither.mnuDruckenStückListe.Text = "Liste de pieces"
        If Sprache = "E" Then frmZither.mnuDruckenStückListe.Text = "Title-list"

        If Sprache = "D" Then frmZither.mnuDruckenStückListeLetzteMonate.Text = "Stück-Liste letzte Monate"
        If Sprache = "F" Then frmZither.mnuDruckenStückListeLetzteMonate.Text = "Liste de pieces derniers mois"
        If Sprache = "E" Then frmZither.mnuDruckenStückListeLetzteMonate.Text = "Title-list last months"

        If Sprache = "D" Then frmZither.mnuDruckenStückListeLetzteMonateAlles.Text = "Alles"
        If Sprache = "F" Then frmZither.mnuDruckenStückListeLetzteMonateAlles.Text = "Tout"
        If Sprache = "E" Then frmZither.mnuDruckenStückListeLetzteMonateAlles.Text = "All"

        If Sprache = "D" Then frmZither.mnuDruckenStückListeTitelKomplet.Text = "Titel komplett"
        If Sprache = "F" Then frmZither.mnuDruckenStückListeTitelKomplet.Text = "Titre complet"
        If Sprache = "E" Then frmZither.mnuDruckenStückListeTitelKomplet.Text = "Title complete"

        If Sprache = "D" Then frmZither.mnuDruckenStückListeTitelOhneKlammer.Text = "Titel ohne (...___)"
        If Sprache = "F" Then frmZither.mnuDruckenStückListeTitelOhneKlammer.Text = "Titre sans (...___)"
        If Sprache = "E" Then frmZither.mnuDruckenStückListeTitelOhneKlammer.Text = "Title without (...___)"

        If Sprache = "D" Then frmZither.mnuDruckenStückListeTitelAufDateiKomplet.Text = "Titel auf PDF-Datei komplett"
        If Sprache = "F" Then frmZither.mnuDruckenStückListeTitelAufDateiKomplet.Text = "Titre au fichier PDF complet"
        If Sprache = "E" Then frmZither.mnuDruckenStückListeTitelAufDateiKomplet.Text = "Title to PDF file complete"

        If Sprache = "D" Then frmZither.mnuDruckenStücklisteTitelAufDateiOhneKlammer.Text = "Titel auf PDF-Datei ohne (...___)"
        If Sprache = "F" Then frmZither.mnuDruckenStücklisteTitelAufDateiOhneKlammer.Text = "Titre au fichier PDF sans (...___)"
        If Sprache = "E" Then frmZither.mnuDruckenStücklisteTitelAufDateiOhneKlammer.Text = "Title to PDF file without (...___)"


        ' Must stay after the piece-list caption lines above. If it ran first, the plain
        ' "Stück-Liste" text would overwrite the caption that shows the month count. It also
        ' refreshes the preview state whenever the language changes.
        SpracheMenuDruckvorschau()

    End Sub
    ''' <summary>
    ''' Shows the preview setting in the menu and can also be called on its own after
    ''' DruckVorschauEin or StückListeMonate changes. The value 1 means on and any other value is
    ''' treated as off. The On and Off subitems are enabled opposite to the state, so only the item
    ''' that would change the setting can be clicked.
    ''' </summary>
    Public Sub SpracheMenuDruckvorschau()

        ' Example: DruckVorschauEin = 1 with Sprache "E" disables "On", enables "Off" and sets the
        ' parent caption to "Print preview (is On)". With 0, or any value other than 1, the
        ' reverse happens and the caption reads "(is Off)".
        If DruckVorschauEin = 1 Then
            frmZither.mnuDruckenDruckvorschauEin.Enabled = False
            frmZither.mnuDruckenDruckvorschauAus.Enabled = True
            If Sprache = "D" Then frmZither.mnuDruckenDruckvorschau.Text = "Druckvorschau (ist Ein)"
            If Sprache = "F" Then frmZither.mnuDruckenDruckvorschau.Text = "Aperçu avant impression (est activ)"
            If Sprache = "E" Then frmZither.mnuDruckenDruckvorschau.Text = "Print preview (is On)"
        Else
            frmZither.mnuDruckenDruckvorschauEin.Enabled = True
            frmZither.mnuDruckenDruckvorschauAus.Enabled = False
            If Sprache = "D" Then frmZither.mnuDruckenDruckvorschau.Text = "Druckvorschau (ist Aus)"
            If Sprache = "F" Then frmZither.mnuDruckenDruckvorschau.Text = "Aperçu avant impression (est hors)"
            If Sprache = "E" Then frmZither.mnuDruckenDruckvorschau.Text = "Print preview (is Off)"

        End If

        ' The subitem captions are set after the If block and do not depend on the state, only on
        ' the language.
        If Sprache = "D" Then frmZither.mnuDruckenDruckvorschauEin.Text = "Ein"
        If Sprache = "F" Then frmZither.mnuDruckenDruckvorschauEin.Text = "mis"
        If Sprache = "E" Then frmZither.mnuDruckenDruckvorschauEin.Text = "On"

        If Sprache = "D" Then frmZither.mnuDruckenDruckvorschauAus.Text = "Aus"
        If Sprache = "F" Then frmZither.mnuDruckenDruckvorschauAus.Text = "hors"
        If Sprache = "E" Then frmZither.mnuDruckenDruckvorschauAus.Text = "Off"

        ' The value 1000 is treated as "all" and shows a word instead of a number. Any other value
        ' is concatenated as it is; for example, StückListeMonate = 6 with Sprache "E" gives
        ' "Title-list  (6 month)", with two spaces before the parenthesis in all three languages.
        If StückListeMonate = 1000 Then
            If Sprache = "D" Then frmZither.mnuDruckenStückListe.Text = "Stück-Liste  (alles)"
            If Sprache = "F" Then frmZither.mnuDruckenStückListe.Text = "Liste de pieces  (tout)"
            If Sprache = "E" Then frmZither.mnuDruckenStückListe.Text = "Title-list  (all)"
        Else
            If Sprache = "D" Then frmZither.mnuDruckenStückListe.Text = "Stück-Liste  (" & StückListeMonate & " Monate)"
            If Sprache = "F" Then frmZither.mnuDruckenStückListe.Text = "Liste de pieces  (" & StückListeMonate & " mois)"
            If Sprache = "E" Then frmZither.mnuDruckenStückListe.Text = "Title-list  (" & StückListeMonate & " month)"
        End If

    End Sub

    ''' <summary>
    ''' Sets only the fixed captions of the listen menu. The captions that include a current value
    ''' are handled by the three methods that follow, so the language switch must call those as
    ''' well.
    ''' </summary>
    Public Sub SpracheMenuHören()

        'Menüs übersetzen
        '-------------------------------
        'Hören
        If Sprache = "D" Then frmZither.mnuHören.Text = "Hören"
        If Sprache = "F" Then frmZither.mnuHören.Text = "Ecouter"
        If Sprache = "E" Then frmZither.mnuHören.Text = "Hear"

        If Sprache = "D" Then frmZither.mnuHörenAkkordeNormal.Text = "mit Akkorde normal"
        If Sprache = "F" Then frmZither.mnuHörenAkkordeNormal.Text = "avec accords normal"
        If Sprache = "E" Then frmZither.mnuHörenAkkordeNormal.Text = "with chords normal"

        If Sprache = "D" Then frmZither.mnuHörenAkkordeSchlag13.Text = "mit Akkorde Schlag 1+3"
        If Sprache = "F" Then frmZither.mnuHörenAkkordeSchlag13.Text = "avec des accords battre 1+3"
        If Sprache = "E" Then frmZither.mnuHörenAkkordeSchlag13.Text = "with chords beat 1+3"

        If Sprache = "D" Then frmZither.mnuHörenAkkordeErsterSchlag.Text = "mit Akkorde 1.Schlag"
        If Sprache = "F" Then frmZither.mnuHörenAkkordeErsterSchlag.Text = "avec accords premier coup"
        If Sprache = "E" Then frmZither.mnuHörenAkkordeErsterSchlag.Text = "with chords first beat"

        If Sprache = "D" Then frmZither.mnuHörenOhneAkkorde.Text = "ohne Akkorde"
        If Sprache = "F" Then frmZither.mnuHörenOhneAkkorde.Text = "sans accords"
        If Sprache = "E" Then frmZither.mnuHörenOhneAkkorde.Text = "without chords"

        If Sprache = "D" Then frmZither.mnuHörenOhneMelodie.Text = "ohne Melodie (nur Akkorde normal)"
        If Sprache = "F" Then frmZither.mnuHörenOhneMelodie.Text = "sans mélodie (seulment accords)"
        If Sprache = "E" Then frmZither.mnuHörenOhneMelodie.Text = "without melody (only chords)"


    End Sub
    ''' <summary>
    ''' The parent caption embeds the value MidiTempoProzent yields for MidiTempo, followed by "%".
    ''' This is read only when the method runs, so it has to be called again after each tempo change
    ''' to keep the number current. The Slower, Faster and Normal subitem captions are fixed text.
    ''' </summary>
    Public Sub SpracheMenuHörenTempo()

        If Sprache = "D" Then frmZither.mnuHörenTempo.Text = "Tempo  (aktuell " & MidiTempoProzent(MidiTempo) & "%)"
        If Sprache = "F" Then frmZither.mnuHörenTempo.Text = "Rythme  (en cours " & MidiTempoProzent(MidiTempo) & "%)"
        If Sprache = "E" Then frmZither.mnuHörenTempo.Text = "Speed  (current " & MidiTempoProzent(MidiTempo) & "%)"

        If Sprache = "D" Then frmZither.mnuHörenTempoLangsamer.Text = "Langsamer"
        If Sprache = "F" Then frmZither.mnuHörenTempoLangsamer.Text = "plus lente"
        If Sprache = "E" Then frmZither.mnuHörenTempoLangsamer.Text = "slower"

        If Sprache = "D" Then frmZither.mnuHörenTempoSchneller.Text = "Schneller"
        If Sprache = "F" Then frmZither.mnuHörenTempoSchneller.Text = "plus rapide"
        If Sprache = "E" Then frmZither.mnuHörenTempoSchneller.Text = "faster"

        If Sprache = "D" Then frmZither.mnuHörenTempoNormal.Text = "Normal"
        If Sprache = "F" Then frmZither.mnuHörenTempoNormal.Text = "normal"
        If Sprache = "E" Then frmZither.mnuHörenTempoNormal.Text = "standart"

    End Sub
    ''' <summary>
    ''' Embeds StartVerzögerung as it is, followed by "Sek." in all three languages and with no
    ''' space before it. For example, a value of 4 with Sprache "E" gives "Start-delay
    ''' (current=4Sek.)". The Off, 2, 4 and 6 second subitems have fixed captions that do not depend
    ''' on the current value.
    ''' </summary>
    Public Sub SpracheMenuHörenStartVerzögerung()
        If Sprache = "D" Then frmZither.mnuHörenStartVerzögerung.Text = "Start-Verzögerung  (aktuell=" & StartVerzögerung & "Sek.)"
        If Sprache = "F" Then frmZither.mnuHörenStartVerzögerung.Text = "Retard de start  (en cours=" & StartVerzögerung & "Sek.)"
        If Sprache = "E" Then frmZither.mnuHörenStartVerzögerung.Text = "Start-delay  (current=" & StartVerzögerung & "Sek.)"

        If Sprache = "D" Then frmZither.mnuHörenStartVerzögerungAus.Text = "Aus"
        If Sprache = "F" Then frmZither.mnuHörenStartVerzögerungAus.Text = "hors"
        If Sprache = "E" Then frmZither.mnuHörenStartVerzögerungAus.Text = "Off"

        If Sprache = "D" Then frmZither.mnuHörenStartVerzögerung2Sekunden.Text = "2 Sekunden"
        If Sprache = "F" Then frmZither.mnuHörenStartVerzögerung2Sekunden.Text = "2 secondes"
        If Sprache = "E" Then frmZither.mnuHörenStartVerzögerung2Sekunden.Text = "2 seconds"

        If Sprache = "D" Then frmZither.mnuHörenStartVerzögerung4Sekunden.Text = "4 Sekunden"
        If Sprache = "F" Then frmZither.mnuHörenStartVerzögerung4Sekunden.Text = "4 secondes"
        If Sprache = "E" Then frmZither.mnuHörenStartVerzögerung4Sekunden.Text = "4 seconds"

        If Sprache = "D" Then frmZither.mnuHörenStartVerzögerung6Sekunden.Text = "6 Sekunden"
        If Sprache = "F" Then frmZither.mnuHörenStartVerzögerung6Sekunden.Text = "6 secondes"
        If Sprache = "E" Then frmZither.mnuHörenStartVerzögerung6Sekunden.Text = "6 seconds"

    End Sub

    ''' <summary>
    ''' Embeds the current Vorschläge value in the parent caption; for example, 3 with Sprache "D"
    ''' gives "Vorschläge   (aktuell=3)", with three spaces before the parenthesis. The Two, Three
    ''' and Four subitem captions are fixed, so only the parent caption needs refreshing after the
    ''' value changes.
    ''' </summary>
    Public Sub SpracheMenuHörenVorschläge()
        If Sprache = "D" Then frmZither.mnuHörenVorschläge.Text = "Vorschläge   (aktuell=" & Vorschläge & ")"
        If Sprache = "F" Then frmZither.mnuHörenVorschläge.Text = "Propositions   (en cours=" & Vorschläge & ")"
        If Sprache = "E" Then frmZither.mnuHörenVorschläge.Text = "Proposals   (current=" & Vorschläge & ")"

        If Sprache = "D" Then frmZither.mnuHörenVorschlägeZwei.Text = "Zwei"
        If Sprache = "F" Then frmZither.mnuHörenVorschlägeZwei.Text = "Deux"
        If Sprache = "E" Then frmZither.mnuHörenVorschlägeZwei.Text = "Two"

        If Sprache = "D" Then frmZither.mnuHörenVorschlägeDrei.Text = "Drei"
        If Sprache = "F" Then frmZither.mnuHörenVorschlägeDrei.Text = "Trois"
        If Sprache = "E" Then frmZither.mnuHörenVorschlägeDrei.Text = "Three"

        If Sprache = "D" Then frmZither.mnuHörenVorschlägeVier.Text = "Vier"
        If Sprache = "F" Then frmZither.mnuHörenVorschlägeVier.Text = "Quatre"
        If Sprache = "E" Then frmZither.mnuHörenVorschlägeVier.Text = "Four"

    End Sub


#End Region

End Class
