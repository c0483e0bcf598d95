' Translates the captions of the ZitherScanner window into the language selected by the shared
' Sprache code. One method goes through the window's two info group boxes and then its File,
' Output and Edit menus with their submenu entries. For each control it assigns the German, French
' or English text that matches "D", "F" or "E". The method only writes Text properties and changes
' no layout, so calling it again after Sprache changes switches the captions in place. A Sprache
' value other than those three codes leaves every caption as it was.
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Drawing.Image
Imports System.Runtime.InteropServices
Imports System.Drawing.Drawing2D
Imports Microsoft.Win32
Imports AxWMPLib

Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Each control is handled by three separate If blocks rather than an ElseIf chain, so all
    ''' three tests run every time. Because the codes differ, at most one assignment happens per
    ''' control. For example, with Sprache = "E", gbxDekoderInfo gets "Scanner info" and the "D" and
    ''' "F" blocks are skipped. Adding a language means adding one block for each control below.
    ''' </summary>
    Public Sub SprachUmschaltungZitherScanner()

        '============================================
        '   Frm-Zither-Scanner
        '============================================

        If Sprache = "D" Then
            ' The group box captions come first. They are written to ZitherScanner's own controls,
            ' so ZitherScanner must refer to a form instance whose controls already exist when
            ' this runs.
            ZitherScanner.gbxDekoderInfo.Text = "Scanner-Info"
        End If

        If Sprache = "F" Then
            ' The French caption is much longer than the German or English one, and this method
            ' does not resize the group box to fit it.
            ZitherScanner.gbxDekoderInfo.Text = "Informations sur le scanner"
        End If

        If Sprache = "E" Then
            ZitherScanner.gbxDekoderInfo.Text = "Scanner info"
        End If

        If Sprache = "D" Then
            ZitherScanner.gbxBildInfoNeu.Text = "Bild Info"
        End If

        If Sprache = "F" Then
            ZitherScanner.gbxBildInfoNeu.Text = "Informations sur les images"
        End If

        If Sprache = "E" Then
            ZitherScanner.gbxBildInfoNeu.Text = "Image info"
        End If

        '============================================
        '   Frm-Zither-Scanner Menüs
        '============================================
        If Sprache = "D" Then
            ' Top-level menu captions and their entries follow. Each entry's text is set
            ' separately from its parent menu, so a code handled for the parent but not for an
            ' entry would leave that entry in its earlier language.
            ZitherScanner.mnuDatei.Text = "Datei"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuDatei.Text = "Fichier"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuDatei.Text = "File"
        End If

        If Sprache = "D" Then
            ZitherScanner.mnuDateiÖffnenNeu.Text = "Öffnen Notenblatt"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuDateiÖffnenNeu.Text = "Partition ouverte"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuDateiÖffnenNeu.Text = "Open sheet music"
        End If

        If Sprache = "D" Then
            ' The two read entries differ only in the voice number, 1 or 2, in every language.
            ZitherScanner.mnuDateiStimme1Lesen.Text = "Noten Stimme 1 lesen"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuDateiStimme1Lesen.Text = "Lire la partition voix 1"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuDateiStimme1Lesen.Text = "Read sheet music voice 1"
        End If

        If Sprache = "D" Then
            ZitherScanner.mnuDateiStimme2Lesen.Text = "Noten Stimme 2 lesen"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuDateiStimme2Lesen.Text = "Lire la partition voix 2"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuDateiStimme2Lesen.Text = "Read sheet music voice 2"
        End If

        If Sprache = "D" Then
            ZitherScanner.mnuDateiBeenden.Text = "Beenden"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuDateiBeenden.Text = "Quitter"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuDateiBeenden.Text = "Close"
        End If

        If Sprache = "D" Then
            ' The Output menu entries handled here are lines, line range, the chord position
            ' submenu, the note type submenu and cancel, all translated in the same way.
            ZitherScanner.mnuAusgabe.Text = "Ausgabe"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuAusgabe.Text = "Sortir"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuAusgabe.Text = "Output"
        End If

        If Sprache = "D" Then
            ' Despite its name, this entry is captioned as lines in all three languages.
            ZitherScanner.mnuAusgabeNotenDatei.Text = "Zeilen"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuAusgabeNotenDatei.Text = "Lignes"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuAusgabeNotenDatei.Text = "Lines"
        End If

        If Sprache = "D" Then
            ZitherScanner.mnuAusgabeZeilenBereich.Text = "Zeilen-Bereich"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuAusgabeZeilenBereich.Text = "Plage de lignes"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuAusgabeZeilenBereich.Text = "Line range"
        End If

        If Sprache = "D" Then
            ' The chord position submenu has six entries: above, above in italics, below, below in
            ' italics, bass notes and no chords. Each entry gets its own three-way block.
            ZitherScanner.mnuAusgabeAkkordLage.Text = "Akkord Lage"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuAusgabeAkkordLage.Text = "Emplacement de l'accord"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuAusgabeAkkordLage.Text = "Chord position"
        End If

        If Sprache = "D" Then
            ZitherScanner.mnuAusgabeAkkordLageOben.Text = "Oben"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuAusgabeAkkordLageOben.Text = "Au-dessus"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuAusgabeAkkordLageOben.Text = "Above"
        End If

        If Sprache = "D" Then
            ZitherScanner.mnuAusgabeAkkordLageObenKursiv.Text = "Oben kursiv"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuAusgabeAkkordLageObenKursiv.Text = "Italique ci-dessus"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuAusgabeAkkordLageObenKursiv.Text = "Italic above"
        End If

        If Sprache = "D" Then
            ZitherScanner.mnuAusgabeAkkordLageUnten.Text = "Unten"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuAusgabeAkkordLageUnten.Text = "Ci-dessous"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuAusgabeAkkordLageUnten.Text = "Below"
        End If

        If Sprache = "D" Then
            ZitherScanner.mnuAusgabeAkkordLageUntenKursiv.Text = "Unten kursiv"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuAusgabeAkkordLageUntenKursiv.Text = "Italique ci-dessous"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuAusgabeAkkordLageUntenKursiv.Text = "Below in italics"
        End If


        If Sprache = "D" Then
            ZitherScanner.mnuAusgabeAkkordLageBassNoten.Text = "Bass Noten"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuAusgabeAkkordLageBassNoten.Text = "Notes de basse"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuAusgabeAkkordLageBassNoten.Text = "Bass notes"
        End If

        If Sprache = "D" Then
            ZitherScanner.mnuAusgabeAkkordLageKeine.Text = "Keine Akkorde"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuAusgabeAkkordLageKeine.Text = "Pas d'accords"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuAusgabeAkkordLageKeine.Text = "No chords"
        End If

        If Sprache = "D" Then
            ' The note type submenu offers two choices, normal notes and choir notes.
            ZitherScanner.mnuAusgabeNotenTyp.Text = "Noten-Typ"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuAusgabeNotenTyp.Text = "Type de notes"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuAusgabeNotenTyp.Text = "Notes type"
        End If

        If Sprache = "D" Then
            ' German and English use the same caption "Normal" but keep separate blocks, so "D"
            ' and "E" give an identical result and only "F" differs.
            ZitherScanner.mnuAusgabeNotenTypNormal.Text = "Normal"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuAusgabeNotenTypNormal.Text = "Normale"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuAusgabeNotenTypNormal.Text = "Normal"
        End If

        If Sprache = "D" Then
            ZitherScanner.mnuAusgabeNotenTypChorNoten.Text = "Chor-Noten"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuAusgabeNotenTypChorNoten.Text = "Notes de chorale"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuAusgabeNotenTypChorNoten.Text = "Choir grades"
        End If

        If Sprache = "D" Then
            ZitherScanner.mnuAusgabeAbbrechen.Text = "Abbrechen"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuAusgabeAbbrechen.Text = "Annuler"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuAusgabeAbbrechen.Text = "Cancel"
        End If

        If Sprache = "D" Then
            ' The Edit menu comes last: its parent caption, then the entries for reducing voices,
            ' merging notes and deleting chords.
            ZitherScanner.mnuBearbeiten.Text = "Bearbeiten"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuBearbeiten.Text = "Modifier"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuBearbeiten.Text = "Edit"
        End If

        If Sprache = "D" Then
            ZitherScanner.mnuBearbeitenStimmenReduzieren.Text = "Stimmen reduzieren"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuBearbeitenStimmenReduzieren.Text = "Réduire les voix"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuBearbeitenStimmenReduzieren.Text = "Reduce voices"
        End If

        If Sprache = "D" Then
            ZitherScanner.mnuBearbeitenZusammenfügen.Text = "Noten zusammenfügen"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuBearbeitenZusammenfügen.Text = "Rassembler des notes"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuBearbeitenZusammenfügen.Text = "Putting notes together"
        End If


        If Sprache = "D" Then
            ' This is the final assignment. With Sprache = "D" the chord deletion entry reads
            ' "Akkorde löschen", and nothing afterwards changes any caption again.
            ZitherScanner.mnuBearbeitenAkkordeLöschen.Text = "Akkorde löschen"
        End If

        If Sprache = "F" Then
            ZitherScanner.mnuBearbeitenAkkordeLöschen.Text = "Supprimer des accords"
        End If

        If Sprache = "E" Then
            ZitherScanner.mnuBearbeitenAkkordeLöschen.Text = "Delete chords"
        End If


    End Sub

End Class
