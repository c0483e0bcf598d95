' Relabels menu entries on the zither program's main form for the current interface language,
' writing German, French or English captions and tooltips directly onto frmZither's menu items.
' Two routines follow the same pattern. One handles the playback repetition submenu and puts the
' current repetition count into its parent caption; the other handles the sheet edit menu and its
' submenus. Both read the shared Sprache code, which is expected to be "D", "F" or "E"; any other
' value matches no line, so every caption keeps its previous text. The routines only assign text,
' so they can be called again after the language or the count changes, and the menu then shows the
' values current at that call.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.Win32


Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form

	''' <summary>
	''' Builds the captions for the repetitions menu and its five choices. The parent caption
	''' includes the current setting, so this routine has to run again after Wiederholungen changes,
	''' or the "(current=...)" part keeps showing the old value.
	''' </summary>
	Public Sub SpracheMenuHörenWiederholungen()
		Dim strWDH As String
		' Starts empty so the concatenation into the caption below still produces a string when no
		' branch assigns text.
		strWDH = ""
		
		Select Case Wiederholungen
			Case 0 'Keine
				' Zero is shown as a word rather than a digit. That word goes through
				' UebersetzenWort, so it follows the active language instead of being chosen from
				' three literal strings like everything else here.
				strWDH = UebersetzenWort("Keine")
			Case 1, 2, 5, 10
				' These counts match the submenu choices One, Two, Five and Ten. With Option
				' Strict Off the number is converted implicitly to its digits, so a count of 5
				' with Sprache "E" yields "Repetions   (current=5)".
				strWDH = Wiederholungen
			Case 3
			Case 4
		End Select
		
		' Each language has its own separate If rather than an ElseIf chain. Because Sprache holds
		' a single code, only one of the three assignments takes effect.
		If Sprache = "D" Then frmZither.mnuHörenWiederholungen.Text = "Wiederholungen   (aktuell=" & strWDH & ")"
		If Sprache = "F" Then frmZither.mnuHörenWiederholungen.Text = "Répétitions   (en cours=" & strWDH & ")"
		If Sprache = "E" Then frmZither.mnuHörenWiederholungen.Text = "Repetions   (current=" & strWDH & ")"
		
		' The child items get fixed number words. Unlike the parent caption they do not depend on
		' Wiederholungen, so they only need refreshing when the language changes.
		If Sprache = "D" Then frmZither.mnuHörenWiederholungenKeine.Text = "Keine"
		If Sprache = "F" Then frmZither.mnuHörenWiederholungenKeine.Text = "Aucun"
		If Sprache = "E" Then frmZither.mnuHörenWiederholungenKeine.Text = "None"
		
		If Sprache = "D" Then frmZither.mnuHörenWiederholungenEine.Text = "Eine"
		If Sprache = "F" Then frmZither.mnuHörenWiederholungenEine.Text = "Une"
		If Sprache = "E" Then frmZither.mnuHörenWiederholungenEine.Text = "One"
		
		If Sprache = "D" Then frmZither.mnuHörenWiederholungenZwei.Text = "Zwei"
		If Sprache = "F" Then frmZither.mnuHörenWiederholungenZwei.Text = "Deux"
		If Sprache = "E" Then frmZither.mnuHörenWiederholungenZwei.Text = "Two"
		
		If Sprache = "D" Then frmZither.mnuHörenWiederholungenFünf.Text = "Fünf"
		If Sprache = "F" Then frmZither.mnuHörenWiederholungenFünf.Text = "Cinque"
		If Sprache = "E" Then frmZither.mnuHörenWiederholungenFünf.Text = "Five"
		
		If Sprache = "D" Then frmZither.mnuHörenWiederholungenZehn.Text = "Zehn"
		If Sprache = "F" Then frmZither.mnuHörenWiederholungenZehn.Text = "Dix"
		If Sprache = "E" Then frmZither.mnuHörenWiederholungenZehn.Text = "Ten"
	End Sub
	''' <summary>
	''' Sets the caption of the sheet edit menu and of each child item, including the chord,
	''' voice-deletion and compression submenus. It also sets tooltips for the two insert commands
	''' whose effect depends on the view or on a later click.
	''' </summary>
	Public Sub SpracheMenuNotenblattBearbeiten()
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeiten.Text = "Bearbeiten"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeiten.Text = "Editer"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeiten.Text = "Edit"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenAnsichtOriginal.Text = "Ansicht original"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenAnsichtOriginal.Text = "Voir originale"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenAnsichtOriginal.Text = "View original"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenLeerzeile.Text = "Leerzeile oben einfügen"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenLeerzeile.Text = "Ligne vide au-dessus"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenLeerzeile.Text = "Blank line on the top"
		
		' The tooltip tells the user that the blank line goes at the topmost line currently shown,
		' so where it lands depends on how far the sheet is scrolled.
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenLeerzeile.ToolTipText = "Fügt an der obersten angezeigten Zeile eine Leerzeile ein"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenLeerzeile.ToolTipText = "Ajoute la première ligne affichée une ligne vide"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenLeerzeile.ToolTipText = "Adds to the top line displayed a blank line"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenLeerTakt.Text = "Leertakt einfügen"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenLeerTakt.Text = "Insérer une barre vide"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenLeerTakt.Text = "Insert empty bar"
		
		' The tooltip tells the user that the empty bar is placed at the next bar line they click,
		' not at once. The caption and tooltip together therefore describe a two-step action.
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenLeerTakt.ToolTipText = "Fügt beim nächsten angeklickten Taktstrich einen Leertakt ein"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenLeerTakt.ToolTipText = "Insère une barre vide à la ligne de barre suivante."
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenLeerTakt.ToolTipText = "Inserts an empty bar at the next clicked bar line"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenStückInfo.Text = "Stück Information einfügen"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenStückInfo.Text = "Insérer Informations de la pièce"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenStückInfo.Text = "Insert piece information"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenAkkordeEinfügen.Text = "Akkorde einfügen"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenAkkordeEinfügen.Text = "Insérer des accords"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenAkkordeEinfügen.Text = "Insert chords"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeiten2StimmeEinfügen.Text = "2.Stimme einfügen"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeiten2StimmeEinfügen.Text = "Insérer 2ème voix"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeiten2StimmeEinfügen.Text = "Insert 2nd voice"
		
		' The three chord variants sit under the chord insert item set just above. "Normal" is the
		' same word in German and English.
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenAkkordeEinfügenNormal.Text = "Normal"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenAkkordeEinfügenNormal.Text = "Ordinaire"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenAkkordeEinfügenNormal.Text = "Normal"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenAkkordeEinfügenEinfach.Text = "Einfach (ohne moll)"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenAkkordeEinfügenEinfach.Text = "Facile (sans mineur)"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenAkkordeEinfügenEinfach.Text = "Easy (without minor)"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenAkkordeEinfügenMoll.Text = "Nur moll"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenAkkordeEinfügenMoll.Text = "Mineur seulement"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenAkkordeEinfügenMoll.Text = "Minor only"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenZusammenSchieben.Text = "Zusammen schieben"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenZusammenSchieben.Text = "Pousser ensemble"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenZusammenSchieben.Text = "Push together"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenTeilLöschen.Text = "Teil löschen"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenTeilLöschen.Text = "Partie supprimer"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenTeilLöschen.Text = "Part delete"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenStimmeLöschen.Text = "Stimme löschen"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenStimmeLöschen.Text = "Vocal supprimer"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenStimmeLöschen.Text = "Voice delete"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenTeilNachOben.Text = "Teil nach oben schieben"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenTeilNachOben.Text = "Partie vers le haut"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenTeilNachOben.Text = "Slide part up"
		
		' The voice-deletion entries are not translated here. They take the current voice names
		' from StimmeBezeichnung1 and StimmeBezeichnung2 whatever Sprache is, so the code that
		' sets those names decides how these items read. This routine must run again after the
		' names change for the menu to match.
		frmZither.mnuNotenblattBearbeitenStimmeLöschenStimme1.Text = StimmeBezeichnung1
		frmZither.mnuNotenblattBearbeitenStimmeLöschenStimme2.Text = StimmeBezeichnung2
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenStimmeAustauschen.Text = "Stimmen austauschen"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenStimmeAustauschen.Text = "Vocal échange"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenStimmeAustauschen.Text = "Voices exchange"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenRastern.Text = "Noten Rastern"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenRastern.Text = "Notes grilles"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenRastern.Text = "Notes grids"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenWHEntfernen.Text = "Wiederholungen entfernen"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenWHEntfernen.Text = "Supprimer les répétitions"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenWHEntfernen.Text = "Remove repetitions"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenOktaveEntfernen.Text = "Oktave (8) entfernen"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenOktaveEntfernen.Text = "Supprimer l'octave (8) "
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenOktaveEntfernen.Text = "Remove octave (8)"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenKomprimieren.Text = "Komprimieren"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenKomprimieren.Text = "Compresser"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenKomprimieren.Text = "Compress"
		
		' The compression items group by 4, 3 or 2 bars. In all three languages each text starts
		' with its digit, so the number stays visible whatever the language.
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenKomprimieren4Takte.Text = "4 Takte"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenKomprimieren4Takte.Text = "4 bars"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenKomprimieren4Takte.Text = "4 clocks"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenKomprimieren3Takte.Text = "3 Takte"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenKomprimieren3Takte.Text = "3 bars"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenKomprimieren3Takte.Text = "3 clocks"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenKomprimieren2Takte.Text = "2 Takte"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenKomprimieren2Takte.Text = "2 bars"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenKomprimieren2Takte.Text = "2 clocks"
		
		' The last three items deal with XML input: automatic processing, isolating bars and file
		' information. Like every other item here, they are set only for the three known language
		' codes.
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenXMLAutoVerarbeiten.Text = "XML Automatisch Verarbeiten"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenXMLAutoVerarbeiten.Text = "Traiter automatique le XML"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenXMLAutoVerarbeiten.Text = "Automatically process XML"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenXMLTakteFreistellen.Text = "XML Takte Freistellen"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenXMLTakteFreistellen.Text = "Extraire les horloges XML"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenXMLTakteFreistellen.Text = "Extract XML clocks"
		
		If Sprache = "D" Then frmZither.mnuNotenblattBearbeitenXMLDateiInfo.Text = "XML Datei Info"
		If Sprache = "F" Then frmZither.mnuNotenblattBearbeitenXMLDateiInfo.Text = "XML Fichier info"
		If Sprache = "E" Then frmZither.mnuNotenblattBearbeitenXMLDateiInfo.Text = "XML File info"
	End Sub


End Class
