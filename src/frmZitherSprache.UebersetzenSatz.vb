' Switches the user interface text between German, French and English, chosen by the one-letter
' code in Sprache ("D", "F" or "E"). UebersetzenSatz looks sentences up in the Sätze table, where
' column 1 is both the lookup key and the German text and columns 2 and 3 hold French and English.
' SprachUmschaltungHauptFormular first calls WörterbuchFüllen and SätzeBuchFüllen, then resets the
' voice labels and the main window caption, and then uses that caption and UebersetzenWort to
' build other names. After that it calls the per-menu routines and finally rebuilds the symbol
' legend. SprachUmschaltungZitherKontrolle does the same for the check form, whose label texts
' depend on shared state such as StimmeBezeichnung1/2, the note counts and KontrollAnsicht.
Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form
    Public Function UebersetzenSatz(text As String) As String
        Dim ergebnis As String = ""
        ' SpracheIndex is the column of Sätze to return. "D" maps to 1, the same column as the
        ' key, so a successful German lookup returns the search text itself.
        Dim i, SpracheIndex As Long

        If Sprache = "D" Then SpracheIndex = 1
        If Sprache = "F" Then SpracheIndex = 2
        If Sprache = "E" Then SpracheIndex = 3

        ' This is a linear search over rows 1 to pSätzeMax, so row 0 is never compared. If two
        ' rows share the same key, only the first one counts because the loop exits at the first
        ' match.
        For i = 1 To pSätzeMax
            If Sätze(i, 1) = text Then
                ergebnis = Sätze(i, SpracheIndex)
                Exit For
            End If
        Next

        ' An empty result has two causes: no row matched, or the matching row has an empty cell
        ' for this language. Both cases are treated as a missing sentence.
        If ergebnis = "" Then
            ' The warning appears only while UebersetzungsFehlerText is empty. Storing the text
            ' afterwards means that, while it keeps that value, later missing sentences fall
            ' through silently and only the first is reported.
            If UebersetzungsTest And UebersetzungsFehlerText = "" Then
                MsgBox("Satz  [" & text & "]   fehlt", MsgBoxStyle.Exclamation, "Sprach-Uebersetzungs-Fehler !")
                UebersetzungsFehlerText = text
            End If
            ' A missing sentence comes back wrapped in brackets, so it stays visible in the
            ' interface. For example, a missing "Datei öffnen" returns "[Datei öffnen]".
            ergebnis = "[" & text & "]"
        End If

        ' Assigning to the function name sets the return value.
        UebersetzenSatz = ergebnis
    End Function


    Public Sub SprachUmschaltungHauptFormular()

        ' The filling routines run before every other step here, including the UebersetzenWort
        ' calls below and the menu routines.
        WörterbuchFüllen()
        SätzeBuchFüllen()

        If Sprache = "D" Then StimmeBezeichnung1Default = "1.Stimme"
        If Sprache = "F" Then StimmeBezeichnung1Default = "Vocal 1"
        If Sprache = "E" Then StimmeBezeichnung1Default = "Voice 1"

        If Sprache = "D" Then StimmeBezeichnung2Default = "2.Stimme"
        If Sprache = "F" Then StimmeBezeichnung2Default = "Vocal 2"
        If Sprache = "E" Then StimmeBezeichnung2Default = "Voice 2"

        ' The current voice names are overwritten with the language defaults. Any other names held
        ' in StimmeBezeichnung1/2 are replaced on every language switch, and
        ' SpracheZitherKontrolleAnzahlNoten later shows these values.
        StimmeBezeichnung1 = StimmeBezeichnung1Default
        StimmeBezeichnung2 = StimmeBezeichnung2Default

        ' The program name and version are joined with no separator in between. Any space must
        ' already be part of one of the two strings.
        If Sprache = "D" Then frmZither.Text = ProgrammNameDeutsch & ProgrammVersion
        If Sprache = "F" Then frmZither.Text = ProgrammNameFranzösisch & ProgrammVersion
        If Sprache = "E" Then frmZither.Text = ProgrammNameEnglisch & ProgrammVersion

        ' This line must come after the caption assignment because it reads frmZither.Text. The
        ' result is the translated "Alte Einstellung", a space, the caption and ".txt", for
        ' example "Old setting " + caption + ".txt" if that is the translation.
        ZitherEinstellungenAlt = UebersetzenWort("Alte Einstellung") & " " & frmZither.Text & ".txt"

        ' Only entries 1 and 2 of InstrumentNameZeile1 are set here. Any other entries keep their
        ' previous text.
        InstrumentNameZeile1(1) = UebersetzenWort("6-Akkord")
        InstrumentNameZeile1(2) = UebersetzenWort("5-Akkord")

        ' The menu routines run in this fixed order, after the voice labels and caption above
        ' already hold the new language values.
        SpracheMenuDatei()
        SpracheMenuStück()
        SpracheMenuTaktart()
        SpracheMenuTonart()
        SpracheMenuAnsicht()
        SpracheMenuTransponieren()
        SpracheMenuZitherblatt()
        SpracheMenuDrucken()
        SpracheMenuDruckvorschau()
        SpracheMenuHören()
        SpracheMenuHörenTempo()
        SpracheMenuHörenStartVerzögerung()
        SpracheMenuHörenVorschläge()
        SpracheMenuHörenWiederholungen()
        SpracheMenuNotenblattBearbeiten()
        SpracheMenuEinstellungen()
        SpracheMenuNeuesInstrument()
        SpracheMenuHilfe()

        SpracheZitherBlattGroupBox()
        SpracheZitherBlattBedienElemente()
        SpracheNotenBlatt()

        ' The legend is rebuilt last, after all menus and sheet controls.
        SpracheZeichenErklärung()

    End Sub

    ''' <summary>
    ''' Each entry of ZeichenErklärungText receives two lines joined by vbCrLf: the symbol's name
    ''' and where to place it on the sheet. Several indices share one text through Case ranges.
    ''' </summary>
    Public Sub SpracheZeichenErklärung()

        Dim i As Integer

        ' The loop runs from 1 to Length − 1, so index 0 is never written. For an array of length
        ' 38 it visits 1 to 37. Indices 29 to 31 and any index above 37 match no Case and keep
        ' their old text.
        For i = 1 To ZeichenErklärungText.Length - 1
            Select Case i
                ' All five indices from 1 to 5 receive the same pause text, and the other ranges
                ' work the same way. For example, i = 15 to 22 all get the chord text.
                Case 1 To 5
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Pause" & vbCrLf & "In die Mitte setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "pause" & vbCrLf & "mettre au milieu"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "break" & vbCrLf & "put In middle"
                Case 6, 8
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Vorzeichen" & vbCrLf & "vor die Note setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "signe" & vbCrLf & "mettre en face de la note"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "sign" & vbCrLf & "put In front Of the note"
                Case 7
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Auflösungszeichen" & vbCrLf & "vor die Note setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "caractère Résolution" & vbCrLf & "mettre en face de la note"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "resolution character" & vbCrLf & "put In front Of the note"
                Case 9, 10
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Schluss" & vbCrLf & "oben auf den Taktstrich setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "fermeture" & vbCrLf & "mettre au-dessus de la barre"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "ending" & vbCrLf & "put On top Of the barline"
                Case 11
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Triole" & vbCrLf & "oben auf die mittlere Note setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "triolet" & vbCrLf & "mettre au-dessus de la note du milieu"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "triplet" & vbCrLf & "put On top Of the middle note"
                Case 12
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Oktave tiefer" & vbCrLf & "unten bei Taktanfang setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "Octave plus bas" & vbCrLf & "poser au début de la mesure"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "Octave lower" & vbCrLf & "put down at the beginning Of the measure"
                Case 13, 14
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Wiederhol-Zeichen" & vbCrLf & "In die Mitte setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "Signes répétés" & vbCrLf & "mettre au milieu"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "Repeat signs" & vbCrLf & "put In middle"
                Case 15 To 22
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Akkord" & vbCrLf & "unten setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "accord" & vbCrLf & "poser"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "chord" & vbCrLf & "put down"
                Case 23
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Moll" & vbCrLf & "nach dem Akkord setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "mineur" & vbCrLf & "mettre après l'accord"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "minor" & vbCrLf & "put after the chord"
                Case 24
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Akkord-Bogen" & vbCrLf & "unter den Akkord setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "Arc Chord" & vbCrLf & "mettre sous l'accorde"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "Chord bow" & vbCrLf & "put under the chord"
                Case 25 To 28
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Teile-Nummer" & vbCrLf & "oben setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "Numéro de pièce" & vbCrLf & "mettre au-dessus"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "Part number" & vbCrLf & "put on top"
                Case 32 To 34
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Dynamik-Zeichen" & vbCrLf & "oben vor die Note setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "Signe dynamique" & vbCrLf & "mettre au-dessus de la note"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "Dynamic sign" & vbCrLf & "put in front of the note above"
                Case 35
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Fermate" & vbCrLf & "oben auf die Note setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "Fermata" & vbCrLf & "mettre en note dessus"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "Fermata" & vbCrLf & "put on note above"
                Case 36
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Notenblatt-Text" & vbCrLf & "gewählter Text irgendwo setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "Texte de la partition" & vbCrLf & "mettre le texte sélectionné quelque part"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "Sheet music text" & vbCrLf & "put selected text somewhere"
                Case 37
                    If Sprache = "D" Then ZeichenErklärungText(i) = "Akkord-Bogen gestrichelt" & vbCrLf & "unter den Akkord setzen"
                    If Sprache = "F" Then ZeichenErklärungText(i) = "Arc d'accord en pointillé" & vbCrLf & "mettre sous l'accorde"
                    If Sprache = "E" Then ZeichenErklärungText(i) = "Dashed chord arc" & vbCrLf & "put under the chord"
            End Select
        Next

    End Sub

    ''' <summary>
    ''' This refills the word and sentence tables again, just as the main-form switch does. It then
    ''' updates only the check form's own texts and leaves the main window untouched.
    ''' </summary>
    Public Sub SprachUmschaltungZitherKontrolle()

        WörterbuchFüllen()
        SätzeBuchFüllen()

        SprachezitherKontrolleFormular()
        SpracheZitherKontrolleBeschreibung()


    End Sub
    ''' <summary>
    ''' Each call appends a new column to ListView1 with the given width and left alignment. Calling
    ''' it twice adds a second header instead of renaming the first. If Sprache is not "D", "F" or
    ''' "E", no column is added.
    ''' </summary>
    Public Sub SpracheZitherKontrolleKolonne1(breiteKolonne1 As Integer)

        If Sprache = "D" Then frmZitherKontrolle.ListView1.Columns.Add("Nr.: Instrument  /  Tonart", breiteKolonne1, HorizontalAlignment.Left)
        If Sprache = "F" Then frmZitherKontrolle.ListView1.Columns.Add("Numéro: Instrument  /  Clé", breiteKolonne1, HorizontalAlignment.Left)
        If Sprache = "E" Then frmZitherKontrolle.ListView1.Columns.Add("Number: Instrument  /  Key", breiteKolonne1, HorizontalAlignment.Left)


    End Sub

    ''' <summary>
    ''' The numeric counts are converted to text by &amp; concatenation, and the voice names come
    ''' from StimmeBezeichnung1/2. For example, with "E", "Voice 1" and 12 notes, the first line
    ''' reads "Number of notes Voice 1 = 12".
    ''' </summary>
    Public Sub SpracheZitherKontrolleAnzahlNoten()

        If Sprache = "D" Then frmZitherKontrolle.lblAnzahlNoten.Text = "Anzahl Noten " & StimmeBezeichnung1 & " = " & AnzahlNotenStimme1 & vbCrLf & "Anzahl Noten " & StimmeBezeichnung2 & " = " & AnzahlNotenStimme2
        If Sprache = "F" Then frmZitherKontrolle.lblAnzahlNoten.Text = "Nombre de notes " & StimmeBezeichnung1 & " = " & AnzahlNotenStimme1 & vbCrLf & "Nombre de notes " & StimmeBezeichnung2 & " = " & AnzahlNotenStimme2
        If Sprache = "E" Then frmZitherKontrolle.lblAnzahlNoten.Text = "Number of notes " & StimmeBezeichnung1 & " = " & AnzahlNotenStimme1 & vbCrLf & "Number of notes " & StimmeBezeichnung2 & " = " & AnzahlNotenStimme2


    End Sub

    ''' <summary>
    ''' KontrollAnsicht selects one of four legends, and any other value leaves lblBeschreibung
    ''' unchanged. View 1 counts tones on missing strings, view 2 gives them as a percentage, view 3
    ''' marks them with x while still counting missing chords, and view 4 marks both with x. All
    ''' four views share the "xxx" and "-" meanings.
    ''' </summary>
    Public Sub SpracheZitherKontrolleBeschreibung()

        If KontrollAnsicht = 1 Then
            If Sprache = "D" Then frmZitherKontrolle.lblBeschreibung.Text = "Anzahl Töne auf fehlenden Saiten,   Anzahl fehlende Akkorde,   xxx = Tonart nicht möglich,  - = keine Noten"
            If Sprache = "F" Then frmZitherKontrolle.lblBeschreibung.Text = "Nombre des sons sur les cordes manquantes,  nombre d'accords manquantes,  xxx = Clé n'pas possible,  - = pas de notes"
            If Sprache = "E" Then frmZitherKontrolle.lblBeschreibung.Text = "Number of tones on missing strings,  number of missing chords, xxx =  Key not possible,  - = no notes"
        End If

        If KontrollAnsicht = 2 Then
            If Sprache = "D" Then frmZitherKontrolle.lblBeschreibung.Text = "Prozent der Töne auf fehlenden Saiten,   Anzahl fehlende Akkorde,   xxx = Tonart nicht möglich,  - = keine Noten"
            If Sprache = "F" Then frmZitherKontrolle.lblBeschreibung.Text = "Pourcent des sons sur les cordes manquantes,  nombre d'accords manquantes,  xxx = Clé n'pas possible,  - = pas de notes"
            If Sprache = "E" Then frmZitherKontrolle.lblBeschreibung.Text = "Percent of tones on missing strings,  number of missing chords,  xxx = Key not possible,  - = no notes"
        End If

        If KontrollAnsicht = 3 Then
            If Sprache = "D" Then frmZitherKontrolle.lblBeschreibung.Text = "x = es fehlen Melodie-Saiten,   Anzahl fehlende Akkorde,   xxx = Tonart nicht möglich,  - = keine Noten"
            If Sprache = "F" Then frmZitherKontrolle.lblBeschreibung.Text = "x = il'y a les cordes manquantes,  nombre d'accords manquantes,  xxx = Clé n'pas possible,  - = pas de notes"
            If Sprache = "E" Then frmZitherKontrolle.lblBeschreibung.Text = "x = it has tones on missing strings,  number of missing chords,  xxx = Key not possible,  - = no notes"
        End If

        If KontrollAnsicht = 4 Then
            If Sprache = "D" Then frmZitherKontrolle.lblBeschreibung.Text = "x = es fehlen Melodie-Saiten,   x = es fehlen Akkorde,   xxx = Tonart nicht möglich,  - = keine Noten"
            If Sprache = "F" Then frmZitherKontrolle.lblBeschreibung.Text = "x = il'y a les cordes manquantes,  x = il a d'accords manquantes,  xxx = Clé n'pas possible,  - = pas de notes"
            If Sprache = "E" Then frmZitherKontrolle.lblBeschreibung.Text = "x = it has tones on missing strings,  x = it has missing chords,  xxx = Key not possible,  - = no notes"
        End If

    End Sub
End Class
