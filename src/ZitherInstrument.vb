''' <summary>
''' Reads zither instrument files made of quoted key=value fields, checks each value against fixed
''' ranges, and fills per-instrument tables indexed by instrument number; files in formats 1 and 2
''' are rewritten in memory into format 3. From a loaded instrument it builds a sheet with one
''' quarter note per string plus the chord symbols, and after editing it writes string and chord
''' numbers back into aInstrumentDateiText, which mirrors every field read, and saves that.
''' InstrumentDateiPrüfen must run before InstrumentDateiLesen because it sets
''' InstrumentDateiNummer, and NotenGenerieren must run before AkkordeGenerieren, which appends
''' after pNotenBild.
''' </summary>
Module ZitherInstrument

    ''' <summary>
    ''' Builds the programming sheet for the instrument just loaded. The position table is filled
    ''' first because NotenGenerieren looks up rows through NotenPosition, and the chord entries are
    ''' appended behind the notes, so the order of the three calls matters.
    ''' </summary>
    Public Sub ZitherInstrumentProgrammieren()
        Call NotenPositionenFüllen()
        Call NotenGenerieren(GeleseneInstrumentNummer)
        Call AkkordeGenerieren(GeleseneInstrumentNummer)
        frmZitherMasse.Show()
        ' Only format 3 files are read without conversion; for formats 1 and 2
        ' InstrumentDateiLesen has already rebuilt the field array in the new layout, and that
        ' array is what gets written on save.
        If InstrumentDateiNummer <> 3 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("--> Diese alte Instrument-Datei wird beim Speichern in eine neue umgewandelt !"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Instrument-Datei"))
        End If
    End Sub

    ''' <summary>
    ''' Switches the main form into instrument-programming mode: playback and normal sheet editing
    ''' are turned off, most menus are disabled, and the menu items for the new instrument (picture,
    ''' save, cancel) are enabled.
    ''' </summary>
    Public Sub AnsichtProgrammierNotenBlatt()
        AbspielenLäuft = False
        ZitherBlattAktiv = False
        NotenBlattAktiv = True
        AnsichtErsteStimme = True
        AnsichtZweiteStimme = True
        AnsichtNotenGerecht = False
        StatusStückBearbeiten = True

        frmZither.mnuHören.Enabled = True
        frmZither.gbxQuelle.Visible = True
        frmZither.lblAkkorde.Visible = True
        frmZither.lblZeichen.Visible = True
        frmZither.lblTeilNr.Visible = True

        frmZither.mnuTransponieren.Enabled = False
        TransponierenMisslungen = False
        frmZither.mnuDatei.Enabled = False
        frmZither.mnuTonart.Enabled = False
        frmZither.mnuTaktart.Enabled = False
        frmZither.mnuStück.Enabled = False
        frmZither.mnuAnsicht.Enabled = False
        frmZither.mnuHören.Enabled = False
        frmZither.mnuNotenblattBearbeiten.Enabled = False

        ' Marks programming mode; NotenBlattZurückStellen and InstrumentDateiLesen set this flag
        ' back to False.
        ProgrammierNotenBlattAktiv = True
        frmZither.mnuNeuesInstrumentZitherBild.Enabled = True
        frmZither.mnuNeuesInstrumentSpeichern.Enabled = True
        frmZither.mnuNeuesInstrumentAbbrechen.Enabled = True

        Call TextfelderRuhePosition()
        If frmZither.VScrollBar1.Value <> 1 Then
            frmZither.VScrollBar1.Value = 1
        Else
            ObersteZeile = 1
            Call NotenblattZeichnen(ObersteZeile)
        End If

        frmZither.VScrollBar1.Visible = False

        ' Title and voice label use the names in slot 10 of the name arrays, the slot from which
        ' DatenImArrayAblegen also takes every value when saving.
        StückName = frmZitherSprache.UebersetzenWort("Instrument") & ": " &
                    InstrumentNameZeile1(10) & "  " & InstrumentNameZeile2(10)
        frmZither.lblTitel.Text = StückName

        StimmeBezeichnung1 = frmZitherSprache.UebersetzenSatz("Melodie-Saiten und Akkorde ")
        frmZither.lblTitelStimme.Text = StimmeBezeichnung1

        ' Clearing the piece path and composer leaves the programming sheet without a piece file
        ' name.
        PfadUndDateiName = ""
        Komponist = ""

    End Sub

    ''' <summary>
    ''' Checks the instrument file before anything is loaded. On the first error it closes the file,
    ''' shows the line number and text, sets InstrumentDateiPrüfFehler to True and returns. It also
    ''' sets InstrumentDateiNummer from the header, which InstrumentDateiLesen relies on.
    ''' </summary>
    Public Sub InstrumentDateiPrüfen()
        Dim nr, sZ, saZ, kommaZ, anführZ, sternZ As Short
        Dim items As String = ""
        Dim alterItemText As String = ""
        Dim Sonderzeichen As String = ""
        ' Header texts of formats 1, 2 and 3; only an exact match of the first non-comment field
        ' sets InstrumentDateiNummer to 1, 2 or 3, anything else leaves it at 0 and rejects the
        ' file.
        Dim tBeginn As String = "Zither-Instrument-Datei"
        Dim tBeginnA As String = "Zither-Instrument-Datei-2"
        Dim tBeginnB As String = "Zither-Instrument-Datei-3"

        Try
            nr = FreeFile()
            FileOpen(nr, PfadUndInstrumentDateiName, OpenMode.Input)

            InstrumentDateiZeile = 0
            ' GelesenerText skips empty and starred fields, so comments may precede the header; as
            ' a side effect it also stores the fields into aInstrumentDateiText, which
            ' InstrumentDateiLesen clears again before its own pass.
            items = GelesenerText(nr)
            alterItemText = items
            InstrumentDateiNummer = 0
            If items = tBeginn Then InstrumentDateiNummer = 1
            If items = tBeginnA Then InstrumentDateiNummer = 2
            If items = tBeginnB Then InstrumentDateiNummer = 3
            If InstrumentDateiNummer = 0 Then
                FileClose(nr)
                MsgBox(frmZitherSprache.UebersetzenSatz("Das ist keine Zither-Instrument-Datei !") & vbNewLine &
                       frmZitherSprache.UebersetzenWort("Zeile: ") & CStr(InstrumentDateiZeile) &
                       " --> " & alterItemText &
                       " !",
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                InstrumentDateiPrüfFehler = True
                Exit Sub
            End If

            ' Reopening starts the raw line scan from the top again, this time including the
            ' comment lines GelesenerText skipped.
            FileClose(nr)
            nr = FreeFile()
            FileOpen(nr, PfadUndInstrumentDateiName, OpenMode.Input)
            InstrumentDateiZeile = 0

            Do While Not EOF(nr)
                ' LineInput returns the whole physical line with its quotes and commas, unlike
                ' Input, so its characters can be counted; InstrumentDateiZeile now counts
                ' physical lines starting at 1.
                items = LineInput(nr)
                InstrumentDateiZeile = InstrumentDateiZeile + 1

                saZ = 0
                kommaZ = 0
                anführZ = 0
                sternZ = 0

                If items <> "" Then
                    For sZ = 0 To Len(items) - 1
                        Sonderzeichen = items.Substring(sZ, 1)
                        ' Asc gives the character code: 34 is the double quote, 42 the asterisk,
                        ' 61 the equals sign and 44 the comma; all other characters are ignored.
                        Select Case Asc(Sonderzeichen)
                            Case 34
                                anführZ = anführZ + 1
                            Case 42
                                sternZ = sternZ + 1
                            Case 61
                                saZ = saZ + 1
                            Case 44
                                kommaZ = kommaZ + 1
                            Case Else
                                '--> egal
                        End Select
                    Next sZ

                    ' From here alterItemText holds the error message for this line; it stays
                    ' empty when the line passes.
                    alterItemText = ""       'Fehlernummer
                    ' Any line containing an asterisk is a comment and is not checked further.
                    If sternZ = 0 Then       'Stern erlaubt
                        ' A line without a comma must be one quoted field with exactly one equals
                        ' sign, e.g. "Instrument-Nummer=5" has two quotes and one equals sign. Two
                        ' equals signs mean two fields written without the separating comma. Zero
                        ' or more than two equals signs are accepted only if the line contains the
                        ' header text, as the bare header line does; the equals-sign message
                        ' replaces the quote message when both apply.
                        If kommaZ = 0 Then
                            If anführZ <> 2 Then alterItemText = frmZitherSprache.UebersetzenSatz(
                               "Anzahl Anführungs- oder Schlusszeichen stimmt nicht !")
                            If saZ <> 1 Then
                                If saZ = 2 Then
                                    alterItemText = frmZitherSprache.UebersetzenWort(
                                       "Komma fehlt !")
                                Else
                                    sZ = items.IndexOf(tBeginn)
                                    If sZ < 0 Then alterItemText = frmZitherSprache.UebersetzenSatz(
                                       "Anzahl Gleichzeichen stimmt nicht !")
                                End If
                            End If
                        Else
                            ' A line with a comma must be two quoted fields as
                            ' InstrumentDateiSpeichern writes them, e.g. "Ton=c2","Saite=3": four
                            ' quotes and two equals signs. One comma with only two quotes means a
                            ' comma inside a single field, which is rejected.
                            If kommaZ = 1 And anführZ = 2 Then
                                alterItemText = frmZitherSprache.UebersetzenSatz(
                                  "Komma ist hier nicht erlaubt !")
                            Else
                                If anführZ <> 4 Then
                                    alterItemText = frmZitherSprache.UebersetzenSatz(
                                       "Anzahl Anführungs- oder Schlusszeichen stimmt nicht !")
                                Else
                                    If saZ <> 2 Then alterItemText = frmZitherSprache.UebersetzenSatz(
                                       "Anzahl Gleichzeichen stimmt nicht !")
                                End If
                            End If
                        End If
                    End If

                    ' The first failing line ends the scan, so only one error is reported per
                    ' check.
                    If alterItemText <> "" Then  'Fehler aufgetreten ?
                        FileClose(nr)
                        MsgBox(alterItemText & vbNewLine &
                               frmZitherSprache.UebersetzenWort("Zeile: ") & CStr(InstrumentDateiZeile) &
                               " --> " & items, MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                        InstrumentDateiPrüfFehler = True
                        Exit Sub
                    End If
                End If

            Loop

            FileClose(nr)

        Catch ex As Exception
            ' Any read error lands here; the message shows the line counter and whatever
            ' alterItemText holds at that moment, which is the header or the last error text
            ' rather than the failing line itself.
            FileClose(nr)
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbNewLine &
                   frmZitherSprache.UebersetzenWort("Zeile: ") & CStr(InstrumentDateiZeile) &
                   " --> " & alterItemText & " ?",
                   MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
            InstrumentDateiPrüfFehler = True
        End Try

    End Sub

    ''' <summary>
    ''' Loads a checked instrument file into the per-instrument tables under the number given in the
    ''' file, validating each value in a fixed order. The first invalid value shows a message, wipes
    ''' that instrument with InstrumentLöschen and closes the file. Every field read is also kept in
    ''' aInstrumentDateiText, and for formats 1 and 2 fields are inserted or rewritten there so that
    ''' saving produces a format 3 file.
    ''' </summary>
    Public Sub InstrumentDateiLesen()
        Dim nr, instrNr, tonNr, sNr, aNr, pfNr, sNrAlt As Short
        Dim items, akkItems, akkord As String
        Dim items1 As String = ""
        Dim alterItemText As String
        Dim t As MsgBoxResult
        Dim gefunden As Boolean
        Dim absAbst As Single

        items = ""                   'Hilfsvariable
        InstrumentDateiZeile = 0     'pdf-File-Zeilen Zähler
        ' The field mirror is rebuilt from scratch; pInstrumentDatei is the last filled index and
        ' GelesenerText increments it before storing, so the first field lands at index 1.
        Array.Clear(aInstrumentDateiText, 0, aInstrumentDateiText.Length)  'Inhalt löschen
        pInstrumentDatei = 0         'Datei-Position
        pInstrumentDateiMax = 0      'Inhalt Maximum

        Try
            nr = FreeFile()
            FileOpen(nr, PfadUndInstrumentDateiName, OpenMode.Input)

            '--> Kopfzeile:  Zither-Instrument-Datei -------------------------------------------------------------
            items = GelesenerText(nr)
            items1 = items
            ' pInstrumentDatei now points at the slot of the header just read, so the old header
            ' text there is replaced by the format 3 header.
            If InstrumentDateiNummer = 1 Or InstrumentDateiNummer = 2 Then
                'alte Versionen nur zum Teil kompatibel --> neues File schreiben
                aInstrumentDateiText(pInstrumentDatei) = "Zither-Instrument-Datei-3"
            End If

            '--> Instrument-Nummer ------------------------------------------------------------------------------
            items = GelesenerText(nr)
            ' Numbers outside 3 to 9 are rejected, which also catches the -1 and -2 error results
            ' of InstrumentZahl.
            instrNr = CShort(InstrumentZahl(items))
            If instrNr < 3 Or instrNr > 9 Then
                MsgBox(frmZitherSprache.UebersetzenWort("Instrument Nr.") & CStr(instrNr) & frmZitherSprache.UebersetzenSatz(" nicht erlaubt !") & vbNewLine &
                       frmZitherSprache.UebersetzenSatz("--> muss zwischen 3 und 9 liegen !"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                FileClose(nr)
                Exit Sub
            Else
                ' If the slot already holds an instrument, answering No leaves it untouched and
                ' stops; Yes wipes it before any new value is read.
                If InstrumentNummerVorhanden(instrNr) = 1 Then
                    t = MsgBox(frmZitherSprache.UebersetzenWort("Instrument Nr.") & CStr(instrNr) & frmZitherSprache.UebersetzenSatz(" schon vorhanden !") & vbNewLine &
                           frmZitherSprache.UebersetzenSatz("--> Soll das Instrument überschrieben werden ?"), MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                    If t = MsgBoxResult.No Then
                        FileClose(nr)
                        Exit Sub
                    Else
                        Call InstrumentLöschen(instrNr)
                    End If
                End If
            End If

            '--> Instrument-Name Zeile 1 -------------------------------------------------------------
            items = GelesenerText(nr)
            items1 = items
            InstrumentNameZeile1(instrNr) = InstrumentText(items)
            If InstrumentNameZeile1(instrNr) = "" Then
                MsgBox(items1 & vbNewLine &
                   frmZitherSprache.UebersetzenSatz("--> Instrument-Name Zeile 1 muss angegeben werden !"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                Call InstrumentLöschen(instrNr)
                FileClose(nr)
                Exit Sub
            End If

            '--> Instrument-Name Zeile 2  -------------------------------------------------------------
            items = GelesenerText(nr)
            items1 = items
            InstrumentNameZeile2(instrNr) = InstrumentText(items)


            '--> Bereich 1 --> Anfangs-Saite=1 ------------------------------------------------------------
            If InstrumentDateiNummer = 1 Then
                items = GelesenerText(nr)
                items1 = items
                Dim w1 As Short = CShort(InstrumentZahl(items))
                If w1 < 8 Or w1 > 41 Then
                    MsgBox(items1 & vbNewLine &
                       frmZitherSprache.UebersetzenSatz(" --> muss zwischen 8 und 41 liegen !"),
                           MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                    Call InstrumentLöschen(instrNr)
                    FileClose(nr)
                    Exit Sub
                End If
                Bereich1AnfangSaite(instrNr) = 1
                ' The field just read is overwritten and a second field inserted after it; the
                ' Ende-Saite text value is only a placeholder, since DatenImArrayAblegen replaces
                ' these lines by key before saving. Inserting works because GelesenerText
                ' increments pInstrumentDatei before storing, so the next field goes behind the
                ' inserted ones.
                aInstrumentDateiText(pInstrumentDatei) = "Bereich 1 Anfangs-Saite=1"
                Bereich1EndeSaite(instrNr) = w1
                pInstrumentDatei = pInstrumentDatei + 1
                aInstrumentDateiText(pInstrumentDatei) = "Bereich 1 Ende-Saite=1"

                '--> Bereich 1  --> Abstand Anfang bis Ende (in mm) ---------------------------------------
                items = GelesenerText(nr)
                items1 = items
                absAbst = (InstrumentZahl(items))
                ' Format 1 allows 60 to 320 mm for range 1, whereas formats 2 and 3 allow 20 to
                ' 400 mm.
                If absAbst < 60 Or absAbst > 320 Then
                    MsgBox(items1 & vbNewLine &
                           frmZitherSprache.UebersetzenSatz(" --> muss zwischen 60 und 320 liegen !"),
                           MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                    Call InstrumentLöschen(instrNr)
                    FileClose(nr)
                    Exit Sub
                End If
                Bereich1AnfangEndeAbstand(instrNr) = absAbst
                ' Again the field just read is replaced in place, and three range 2 fields with
                ' value 0 are appended after it.
                aInstrumentDateiText(pInstrumentDatei) = "Bereich 1 Abstand Anfang bis Ende (in mm)=" & CStr(absAbst)
                '--> Bereich2 nicht vorhanden Anfang und Ende=0 -------------------------------------------------------
                Bereich2AnfangSaite(instrNr) = 0
                pInstrumentDatei = pInstrumentDatei + 1
                aInstrumentDateiText(pInstrumentDatei) = "Bereich 2 Anfangs-Saite=0"

                Bereich2EndeSaite(instrNr) = 0
                pInstrumentDatei = pInstrumentDatei + 1
                aInstrumentDateiText(pInstrumentDatei) = "Bereich 2 Ende-Saite=0"

                Bereich2AnfangEndeAbstand(instrNr) = 0
                pInstrumentDatei = pInstrumentDatei + 1
                aInstrumentDateiText(pInstrumentDatei) = "Bereich 2 Abstand Anfang bis Ende (in mm)=0"
            End If
            '<------- Änderung zu Version 8 -------------------------------------------------------------------------

            If InstrumentDateiNummer > 1 Then
                '--> Bereich 1  --> Anfangs-Saite=1 -------------------------------------------------------------
                items = GelesenerText(nr)
                items1 = items
                ' Formats 2 and 3 list range 1 start, end and length, then range 2 start, end and
                ' length. Range 1 must start at 1 and end at a string from 2 to 41.
                Bereich1AnfangSaite(instrNr) = CShort(InstrumentZahl(items))
                If Bereich1AnfangSaite(instrNr) <> 1 Then
                    MsgBox(items1 & vbNewLine &
                       frmZitherSprache.UebersetzenSatz(" --> muss 1 sein, auch wenn das nicht die erste Saite der Zither ist !"),
                           MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                    Call InstrumentLöschen(instrNr)
                    FileClose(nr)
                    Exit Sub
                End If

                '--> Bereich 1  --> Ende-Saite ------------------------------------------------------------------
                items = GelesenerText(nr)
                items1 = items
                Bereich1EndeSaite(instrNr) = CShort(InstrumentZahl(items))
                If Bereich1EndeSaite(instrNr) < 2 Or Bereich1EndeSaite(instrNr) > 41 Then
                    MsgBox(items1 & vbNewLine &
                           frmZitherSprache.UebersetzenSatz(" --> muss zwischen 2 und 41 liegen !"),
                           MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                    Call InstrumentLöschen(instrNr)
                    FileClose(nr)
                    Exit Sub
                End If

                '--> Bereich 1  --> Abstand Anfang bis Ende (in mm) ---------------------------------------
                items = GelesenerText(nr)
                items1 = items
                ' The length of range 1 in mm is used below, together with its string count, to
                ' derive the spacing between strings.
                Bereich1AnfangEndeAbstand(instrNr) = InstrumentZahl(items)
                If Bereich1AnfangEndeAbstand(instrNr) < 20 Or Bereich1AnfangEndeAbstand(instrNr) > 400 Then
                    MsgBox(items1 & vbNewLine &
                           frmZitherSprache.UebersetzenSatz(" --> muss zwischen 20 und 400 liegen !"),
                           MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                    Call InstrumentLöschen(instrNr)
                    FileClose(nr)
                    Exit Sub
                End If

                '--> Bereich2 Anfangs-Saite darf nicht niedriger sein als Ende von Bereich1 --------------------
                items = GelesenerText(nr)
                items1 = items
                ' A range 2 start of 0 or less means no second range, and then its end and length
                ' are read but not checked. A positive start must equal the end of range 1, e.g.
                ' range 1 strings 1 to 25 and range 2 from 25, so both ranges share that string.
                Bereich2AnfangSaite(instrNr) = CShort(InstrumentZahl(items))
                If Bereich2AnfangSaite(instrNr) > 0 Then
                    If Bereich2AnfangSaite(instrNr) <> Bereich1EndeSaite(instrNr) Then
                        MsgBox(items1 & vbNewLine &
                           frmZitherSprache.UebersetzenSatz(" --> muss gleich sein wie der Bereich 1 Ende-Saite !"),
                           MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                        Call InstrumentLöschen(instrNr)
                        FileClose(nr)
                        Exit Sub
                    End If
                End If

                '--> Bereich 2  --> Ende-Saite -------------------------------------------------------------------
                items = GelesenerText(nr)
                items1 = items
                Bereich2EndeSaite(instrNr) = CShort(InstrumentZahl(items))
                If Bereich2AnfangSaite(instrNr) > 0 Then
                    ' Range 2 must end at or after its own start and at most at string 41.
                    If Bereich2EndeSaite(instrNr) < Bereich2AnfangSaite(instrNr) Or Bereich2EndeSaite(instrNr) > 41 Then
                        MsgBox(items1 & vbNewLine &
                           frmZitherSprache.UebersetzenSatz(" --> muss zwischen Bereich 2 Anfangs-Saite und 41 liegen !"),
                           MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                        Call InstrumentLöschen(instrNr)
                        FileClose(nr)
                        Exit Sub
                    End If
                End If

                '--> Bereich 2  --> Abstand Anfang bis Ende (in mm) ---------------------------------------------
                items = GelesenerText(nr)
                items1 = items
                Bereich2AnfangEndeAbstand(instrNr) = InstrumentZahl(items)
                If Bereich2AnfangSaite(instrNr) > 0 Then
                    If Bereich2AnfangEndeAbstand(instrNr) < 20 Or Bereich2AnfangEndeAbstand(instrNr) > 400 Then
                        MsgBox(items1 & vbNewLine &
                           frmZitherSprache.UebersetzenSatz(" --> muss zwischen 20 und 400 liegen !"),
                           MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                        Call InstrumentLöschen(instrNr)
                        FileClose(nr)
                        Exit Sub
                    End If
                End If
            End If

            '--> Anzahl Akkorde -----------------------------------------------------------------------------
            items = GelesenerText(nr)
            items1 = items
            ' Values above 20 come from files written without the decimal point and are scaled: 61
            ' becomes 6.1. The fraction stays in AnzahlAkkorde; only the whole part, here 6, is
            ' range checked and later compared with the sheet, while DatenImArrayAblegen rewrites
            ' the fraction from the form checkboxes.
            AnzahlAkkorde(instrNr) = InstrumentZahl(items)
            'Version 6 und 7 Änderung --> Kommastellen können zusätzlich hier sein
            If AnzahlAkkorde(instrNr) > 20 Then AnzahlAkkorde(instrNr) /= 10
            If AnzahlAkkorde(instrNr) < 0 Or Math.Floor(AnzahlAkkorde(instrNr)) > 12 Then
                MsgBox(items1 & vbNewLine &
                       frmZitherSprache.UebersetzenSatz(" --> muss zwischen 0 und 12 liegen !"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                Call InstrumentLöschen(instrNr)
                FileClose(nr)
                Exit Sub
            End If

            '-->  Abschneide-Dreieck Spitze An ---------------------------------------------------------------
            items = GelesenerText(nr)
            items1 = items
            ' Cut-off triangle top value, 1 to 300, stored as read and written back by
            ' DatenImArrayAblegen.
            AbschneidDreieckXoben(instrNr) = InstrumentZahl(items)
            If AbschneidDreieckXoben(instrNr) < 1 Or AbschneidDreieckXoben(instrNr) > 300 Then
                MsgBox(items1 & vbNewLine &
                       frmZitherSprache.UebersetzenSatz(" --> muss zwischen 1 und 300 liegen !"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                Call InstrumentLöschen(instrNr)
                FileClose(nr)
                Exit Sub
            End If

            '-->  Abschneide-Dreieck Schräge ------------------------------------------------------------------
            items = GelesenerText(nr)
            items1 = items
            ' The slant value is the distance over 10 pins in mm and must be 80 to 200.
            AbschneidDreieckSchräge(instrNr) = InstrumentZahl(items)
            If AbschneidDreieckSchräge(instrNr) < 80 Or AbschneidDreieckSchräge(instrNr) > 200 Then
                MsgBox(items1 & vbNewLine &
                       frmZitherSprache.UebersetzenSatz(" --> muss zwischen 80 und 200 liegen !"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                Call InstrumentLöschen(instrNr)
                FileClose(nr)
                Exit Sub
            End If

            '--> Abschneid-Dreieck Schräge (10 Stifte) muss grösser sein als 10 Saiten Abstände -----------------
            If Bereich2AnfangSaite(instrNr) > 0 Then
                absAbst = Bereich2AnfangEndeAbstand(instrNr) / (Bereich2EndeSaite(instrNr) - Bereich2AnfangSaite(instrNr))
            Else
                absAbst = Bereich1AnfangEndeAbstand(instrNr) / (Bereich1EndeSaite(instrNr) - Bereich1AnfangSaite(instrNr))
            End If

            If 9 * absAbst >= AbschneidDreieckSchräge(instrNr) Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Abschneide-Dreieck unmöglich !") & vbNewLine &
                       frmZitherSprache.UebersetzenSatz(" --> Abschneid-Dreieck Schräge (10 Stifte) muss grösser sein als 10 Saiten Abstände !") & vbNewLine &
                       frmZitherSprache.UebersetzenSatz(" --> Schräge 10 Stifte = ") & CStr(AbschneidDreieckSchräge(instrNr)) &
                       frmZitherSprache.UebersetzenSatz(" ? ,  10 Saiten Abstände = ") & CStr(9 * absAbst),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                Call InstrumentLöschen(instrNr)
                FileClose(nr)
                Exit Sub
            End If

            '--> Blatt-Anfang Links (in mm) ----------------------------------------------------------------
            items = GelesenerText(nr)
            items1 = items
            BlattAnfangLinks(instrNr) = InstrumentZahl(items)
            ' Left sheet start must lie between 0 and 100 mm.
            If BlattAnfangLinks(instrNr) < 0 Or BlattAnfangLinks(instrNr) > 100 Then
                MsgBox(items1 & vbNewLine &
                       frmZitherSprache.UebersetzenSatz("--> muss zwischen 0 und 100 liegen !"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                Call InstrumentLöschen(instrNr)
                FileClose(nr)
                Exit Sub
            End If

            '--> Blatt-Ende Unten (in mm, A4 hat 297mm) ------------------------------------------------------
            items = GelesenerText(nr)
            items1 = items
            ' Bottom sheet end must lie between 150 and 297 mm; 297 mm is the A4 height named in
            ' the label.
            BlattEndeUnten(instrNr) = InstrumentZahl(items)
            If BlattEndeUnten(instrNr) < 150 Or BlattEndeUnten(instrNr) > 297 Then
                MsgBox(items1 & vbNewLine &
                       frmZitherSprache.UebersetzenSatz(" --> muss zwischen 150 und 297 liegen !"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                Call InstrumentLöschen(instrNr)
                FileClose(nr)
                Exit Sub
            End If

            '--> Instrument-Tonzuordnung einlesen
            pfNr = 0
            ' Tone section: pairs of Ton=name and Saite=n fields, ending with the tone e5. pfNr
            ' counts the non-zero strings seen so far, and alterItemText keeps the previous pair
            ' for error messages.
            alterItemText = ""
            Do
                items = GelesenerText(nr)
                items1 = items

                ' In format 2 files, reaching d2 inserts c2 and cis2 ahead of it, each with string
                ' 0, then stores d2 again behind them; the slot of the field just read is reused
                ' for the first inserted tone.
                If items = "Ton=d2" And InstrumentDateiNummer = 2 Then   '--> wegen Versuch 6
                    aInstrumentDateiText(pInstrumentDatei) = "Ton=c2"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Saite=0"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Ton=cis2"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Saite=0"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = items
                End If

                ' Format 1 does the same when it reaches g2, inserting c2 through fis2 ahead of
                ' it, each with string 0, so the rewritten array lists these tones as well.
                If items = "Ton=g2" And InstrumentDateiNummer = 1 Then   '--> wegen Versuch 7
                    aInstrumentDateiText(pInstrumentDatei) = "Ton=c2"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Saite=0"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Ton=cis2"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Saite=0"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Ton=d2"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Saite=0"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Ton=dis2"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Saite=0"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Ton=e2"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Saite=0"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Ton=f2"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Saite=0"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Ton=fis2"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = "Saite=0"
                    pInstrumentDatei = pInstrumentDatei + 1
                    aInstrumentDateiText(pInstrumentDatei) = items
                End If

                ' Only the tone name after the equals sign is kept for the lookup below; the
                ' string field that belongs to it is read next.
                akkItems = InstrumentText(items)
                '--> Instrument-Saitennummer ----------------------------------------------------------------
                items = GelesenerText(nr)
                items1 = items1 & "," & items
                sNr = CShort(InstrumentZahl(items))
                ' String 0 means the tone has no string. Non-zero strings must appear in rising
                ' order without gaps: Saite=1, Saite=0, Saite=2 passes, while 1 followed by 3
                ' fails because pfNr expects 2.
                If sNr < 0 Or sNr > 41 Then
                    MsgBox(items1 & vbNewLine &
                           frmZitherSprache.UebersetzenSatz(" --> Saite muss zwischen 0 und 41 liegen !"),
                           MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                    Call InstrumentLöschen(instrNr)
                    FileClose(nr)
                    Exit Sub
                End If
                If sNr > 0 Then
                    pfNr = pfNr + 1
                    If sNr <> pfNr Then
                        MsgBox(alterItemText & vbNewLine &
                               items1 & vbNewLine &
                               frmZitherSprache.UebersetzenSatz("--> Saiten-Nummerierung falsch !"),
                               MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                        Call InstrumentLöschen(instrNr)
                        FileClose(nr)
                        Exit Sub
                    End If
                End If

                '--> Instrument-Saiten-Pitch aus dem Notenblatt  (C1 bis e5) ----------------------------------------------------------------
                gefunden = False
                ' The tone is searched by name in column 3 of NotenName; formats 1 and 2 start the
                ' search at NotenTabAnfangAlt instead of NotenTabAnfang. Every row with that name
                ' gets the string number, and a name found nowhere, an empty one included, aborts
                ' loading.
                sNrAlt = NotenTabAnfang
                If InstrumentDateiNummer < 3 Then sNrAlt = NotenTabAnfangAlt
                For tonNr = sNrAlt To NotenTabEnde
                    If akkItems = NotenName(tonNr, 3) Then
                        ZitherSaite(tonNr, instrNr) = sNr
                        gefunden = True
                    End If
                Next tonNr

                If gefunden = False Then
                    MsgBox(items1 & vbNewLine &
                           frmZitherSprache.UebersetzenSatz("--> Tonbezeichnung falsch !"),
                           MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                    Call InstrumentLöschen(instrNr)
                    FileClose(nr)
                    Exit Sub
                End If
                ' The loop ends after the pair with tone e5 is processed; if that tone never
                ' comes, Input eventually reads past the end of the file and the error lands in
                ' the Catch block.
                alterItemText = items1
            Loop Until akkItems = "e5"    'ENDE

            '--> Akkorde
            pfNr = 0
            ' Chord section: 12 pairs AkkordNummer=n and Akkord=name, numbered 1 to 12 in order; a
            ' name of 0 marks an empty chord place and is stored as an empty string.
            alterItemText = ""
            Do
                items = GelesenerText(nr)
                items1 = items
                ' The key of the number field is not checked; any text with an equals sign before
                ' the number is accepted.
                aNr = CShort(InstrumentZahl(items))
                items = GelesenerText(nr)
                items1 = items1 & "," & items
                akkord = InstrumentText(items)
                pfNr = pfNr + 1
                If aNr <> pfNr Then
                    MsgBox(alterItemText & vbNewLine &
                           items1 & vbNewLine &
                           frmZitherSprache.UebersetzenSatz("--> Akkord-Nummerierung falsch !"),
                           MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
                    Call InstrumentLöschen(instrNr)
                    FileClose(nr)
                    Exit Sub
                End If
                If akkord = "0" Then akkord = ""
                ZitherAkkorde(aNr, instrNr) = akkord
                alterItemText = items1
            Loop Until aNr = 12    'ENDE
            FileClose(nr)

        Catch ex As Exception
            ' On any read or conversion error the slot is wiped as well, and the message adds the
            ' last field pair read and the runtime error text.
            FileClose(nr)
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbNewLine &
                    frmZitherSprache.UebersetzenWort("Zeile: ") & CStr(InstrumentDateiZeile) &
                    " --> " & items1 & " ?" & vbNewLine &
                   "Error:  " & ErrorToString(),
                   MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
            Call InstrumentLöschen(instrNr)
            FileClose(nr)
            Exit Sub
        End Try

        ' Reached only after every section passed: the slot is marked present and becomes both the
        ' current instrument and the one ZitherInstrumentProgrammieren builds the sheet from.
        InstrumentNummer = instrNr
        InstrumentNummerVorhanden(instrNr) = 1
        Call InstrumentMaximumBerechnen()
        GeleseneInstrumentNummer = instrNr
        Call frmZitherMasse.ProgrammierMenuDisable()

        InstrumentEingabeAktiv = False
        ProgrammierNotenBlattAktiv = False
        Call PfadInstrumentDateiNameTrennen()
        ' The last filled field index becomes the limit used by DatenImArrayAblegen, the numbering
        ' steps and InstrumentDateiSpeichern.
        pInstrumentDateiMax = pInstrumentDatei

        frmZither.lblInstrument.Text = "Nr." & CStr(InstrumentNummer) & vbNewLine &
                                              InstrumentNameZeile1(InstrumentNummer) & vbNewLine &
                                              InstrumentNameZeile2(InstrumentNummer)

        '--> Abbruch wegen Fehler versus Komplet eingelesen
        MsgBox("--> " & frmZitherSprache.UebersetzenWort("Instrument Nr.") & CStr(instrNr) &
               " (" & InstrumentNameZeile1(instrNr) & " " & InstrumentNameZeile2(instrNr) &
               frmZitherSprache.UebersetzenSatz(") erfolgreich eingelesen !"),
               MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Instrument-Datei"))
    End Sub

    ''' <summary>
    ''' Returns the number after the first equals sign, e.g. "Bereich 1 Ende-Saite=25" gives 25. No
    ''' equals sign, or one at position 0, gives -1; a value CSng cannot convert gives -2; each case
    ''' shows a message. Callers reject these negative results through their range checks, and a
    ''' file value of exactly -1 or -2 shows the same message.
    ''' </summary>
    Public Function InstrumentZahl(text As String) As Single
        Dim items As String
        Dim T As Short
        Try
            T = text.IndexOf("=")
            If T > 0 Then
                items = text.Substring(T + 1, Len(text) - T - 1)
                InstrumentZahl = CSng(items)
            Else
                InstrumentZahl = -1      'kein "=" vorhanden ! ( z.B. Saite;2 )
            End If
        Catch ex As Exception
            InstrumentZahl = -2          'falsche Zahl  (z.B. 20,5)
        End Try
        If InstrumentZahl = -1 Then MsgBox(text & vbNewLine &
                                           frmZitherSprache.UebersetzenSatz("keine Zahl !"),
                                           MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
        If InstrumentZahl = -2 Then MsgBox(text & vbNewLine &
                                           frmZitherSprache.UebersetzenSatz("ungültige Zahl (ev. Komma) !"),
                                           MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Instrument-Datei Fehler !"))
    End Function

    ''' <summary>
    ''' Returns the text after the first equals sign, e.g. "Ton=cis2" gives "cis2"; without an
    ''' equals sign, or with one at position 0, it returns an empty string and shows no message.
    ''' </summary>
    Public Function InstrumentText(text As String) As String
        Dim items As String
        Dim T As Short
        T = text.IndexOf("=")
        If T > 0 Then
            items = text.Substring(T + 1, Len(text) - T - 1)
            Return items
        Else
            Return ""                'Fehler  z.B. Saite;3
        End If
    End Function

    ''' <summary>
    ''' Returns the next field that is neither empty nor contains an asterisk. Input reads one
    ''' comma- or line-delimited field and strips its quotes, so a line "Ton=c2","Saite=3" takes two
    ''' calls. Every field, skipped ones included, is stored at the next index of
    ''' aInstrumentDateiText, so the array mirrors the file and can be written back with its
    ''' comments.
    ''' </summary>
    Public Function GelesenerText(nr As Short) As String
        Dim stern As Short
        Dim items As String = ""
        Dim loopS As Boolean
        Do
            loopS = False
            Input(nr, items)              'lesen einer Zeile ab File
            InstrumentDateiZeile = InstrumentDateiZeile + 1
            pInstrumentDatei = pInstrumentDatei + 1
            aInstrumentDateiText(pInstrumentDatei) = items
            stern = items.IndexOf("*")
            ' An asterisk anywhere in the field marks it as a comment, not just at its start.
            If stern >= 0 Then loopS = True   'Kommentarzeile
            If items = "" Then loopS = True   'Leerzeile
        Loop Until loopS = False
        Return items
    End Function

    ''' <summary>
    ''' Resets every table entry of one instrument slot to zero or empty and marks it absent. The
    ''' label shows InstrumentNummer, the current instrument, rather than the slot just cleared; a
    ''' cleared default slot falls back to instrument 1.
    ''' </summary>
    Public Sub InstrumentLöschen(instrNr As Short)
        Dim sNr As Short
        InstrumentNummerVorhanden(instrNr) = 0
        InstrumentNameZeile1(instrNr) = ""
        InstrumentNameZeile2(instrNr) = ""
        Bereich1AnfangSaite(instrNr) = 0
        Bereich1EndeSaite(instrNr) = 0
        Bereich1AnfangEndeAbstand(instrNr) = 0
        Bereich2AnfangSaite(instrNr) = 0
        Bereich2EndeSaite(instrNr) = 0
        Bereich2AnfangEndeAbstand(instrNr) = 0
        AnzahlAkkorde(instrNr) = 0
        AbschneidDreieckXoben(instrNr) = 0
        AbschneidDreieckSchräge(instrNr) = 0
        BlattAnfangLinks(instrNr) = 0
        BlattEndeUnten(instrNr) = 0
        ' Strings are cleared for rows NotenTabAnfang to NotenTabEnde, chords for numbers 1 to 12.
        For sNr = NotenTabAnfang To NotenTabEnde
            ZitherSaite(sNr, instrNr) = 0
        Next sNr
        For sNr = 1 To 12
            ZitherAkkorde(sNr, instrNr) = ""
        Next sNr

        frmZither.lblInstrument.Text = "Nr." & CStr(InstrumentNummer) & vbNewLine &
                                               frmZitherSprache.UebersetzenWort("Instrument") & vbNewLine &
                                               frmZitherSprache.UebersetzenWort("fehlt !")
        If InstrumentNummerDefault = instrNr Then InstrumentNummerDefault = 1
    End Sub

    ''' <summary>
    ''' Builds NotenPosition, indexed by the note number from NotenMidi: column 1 the diatonic
    ''' position t, column 2 its Y coordinate, column 3 a flag. Where the next position is two
    ''' numbers higher, the number in between gets the lower position and flag 1. Example:
    ''' NotenMidi(t) = 60 and NotenMidi(t+1) = 62 give row 61 position t, the same Y and flag 1,
    ''' which NotenGenerieren turns into an extra symbol 1 entry.
    ''' </summary>
    Public Sub NotenPositionenFüllen()
        Array.Clear(NotenPosition, 0, NotenPosition.Length)
        Dim t, nr As Integer
        For t = 1 To NotenPosMax
            nr = NotenMidi(t)
            NotenPosition(nr, 1) = t
            NotenPosition(nr, 2) = NotenPosY(t)
            ' The last position has no successor to compare with.
            If t < NotenPosMax Then
                If NotenMidi(t + 1) - nr = 2 Then   'Weisse Note als Platzhalter
                    NotenPosition(nr + 1, 1) = t
                    NotenPosition(nr + 1, 2) = NotenPosY(t)
                    NotenPosition(nr + 1, 3) = 1
                End If
            End If
        Next t
    End Sub

    ''' <summary>
    ''' Lays out one quarter note per string of the instrument, in pitch order from NotenTabAnfang
    ''' to NotenTabEnde, into NotenBild. Columns: 1 measure, 2 X, 3 Y, 4 symbol code, 5 stem, 6 note
    ''' number, 7 diatonic position, 9 present flag. Notes are grouped in fours, each group closed
    ''' by a symbol 103 entry.
    ''' </summary>
    Public Sub NotenGenerieren(instrNr As Short)   'der Instrument-Nummer

        Dim nr, taktNr, zNr, akkStp As Short
        Dim pitch As Short
        Dim noteX, noteAbst As Single
        Dim akkPause, akkPflicht As Boolean

        'NotenBild für die Generierung content löschen
        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(Sort, 0, Sort.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)

        '--> Taktart und Tonarten auf Standard
        For nr = 1 To 9
            Taktart(nr) = 44        'Standard 44 Takt
            Tonart(nr) = 0          'C-Dur
        Next nr

        '--> Notenlinien  zeichnen    modifiziert weil 2 Takte eingerückt
        zNr = 0                      'NotenBild(zNr) mit Zeichnungsdaten
        taktNr = 1                   'Beginn Taktnummer
        noteAbst = 40                'Notenabstand 4.0mm
        ' Each pitch step moves X by 40 whether or not it has a string, so missing strings leave
        ' gaps; when X passes the line width it wraps to the start and the measure counter rises.
        noteX = NotenAnfangX + 10    'X-Koordinate
        akkPause = True
        akkStp = 0
        For nr = NotenTabAnfang To NotenTabEnde
            If ZitherSaite(nr, instrNr) > 0 Then  'nur Note auf Bild wenn Saitennummer vorhanden
                If akkPause = True Then      'wenn Akkordpause ein C-Akkord
                    ' A group that starts on a pitch below 43 is drawn an octave higher (pitch +
                    ' 12) and preceded by a symbol 56 entry; SaitenImArrayAblegen undoes this by
                    ' subtracting 12 for notes between a 56 and the next 103. akkPflicht stays set
                    ' until the group closes, so the whole group is shifted even if later notes
                    ' are 43 or above.
                    If nr < 43 Then          'Noten bis 43  werden eingerückt
                        akkPflicht = True
                    End If

                    If akkPflicht Then
                        zNr = zNr + 1          'Akkord C
                        NotenBild(zNr, 1) = taktNr
                        NotenBild(zNr, 2) = noteX - 18
                        NotenBild(zNr, 3) = NotenPosY(2)
                        NotenBild(zNr, 4) = 56    'Cp   Akkord-Zeichen
                        NotenBild(zNr, 5) = 0
                        NotenBild(zNr, 6) = 0
                        NotenBild(zNr, 7) = 2
                        Sort(zNr) = zNr
                    End If
                    akkPause = False         'Akkordpause vorbei --> Note mit Akkord C
                End If

                If akkPflicht Then pitch = nr + 12 Else pitch = nr

                ' For an in-between note number, flag 1 in NotenPosition adds a symbol 1 entry 12
                ' units left of the note, on the same diatonic line.
                If NotenPosition(pitch, 3) = 1 Then    'weisse Note Platzhalter
                    zNr = zNr + 1
                    NotenBild(zNr, 1) = taktNr
                    NotenBild(zNr, 2) = noteX - 12
                    NotenBild(zNr, 3) = NotenPosition(pitch, 2)
                    NotenBild(zNr, 4) = 1           'Pause
                    NotenBild(zNr, 5) = 0
                    NotenBild(zNr, 6) = 0
                    NotenBild(zNr, 7) = NotenPosition(pitch, 1)
                    NotenBild(zNr, 9) = 0               '<-- keine
                    Sort(zNr) = zNr
                End If

                zNr = zNr + 1                       '--> erste Note
                NotenBild(zNr, 1) = taktNr
                NotenBild(zNr, 2) = noteX
                NotenBild(zNr, 3) = NotenPosition(pitch, 2) + 1        'eine Farbzeile tiefer
                NotenBild(zNr, 4) = 8      'Note Viertel
                NotenBild(zNr, 5) = 1      'Stamm Standard starten
                ' Column 6 gets the note number of the diatonic position, not of pitch itself, so
                ' for a flagged in-between number it is the lower neighbour, e.g. 60 rather than
                ' 61 in the example above.
                NotenBild(zNr, 6) = NotenMidi(NotenPosition(pitch, 1))
                NotenBild(zNr, 7) = NotenPosition(pitch, 1)  'Diatonic Sort-Nummer
                NotenBild(zNr, 9) = 1               '-->vorhanden
                Sort(zNr) = zNr
                akkStp = akkStp + 1
                ' After the fourth note of a group the closing entry is added and akkPflicht
                ' cleared, so the next string starts a new group and decides its shift again.
                If akkStp = 4 Then akkPause = True  'nach vier Schritten wieder C-Akkord

                If akkPause Then
                    zNr = zNr + 1                       '--> C Akkord
                    NotenBild(zNr, 1) = taktNr
                    NotenBild(zNr, 2) = noteX + 15
                    NotenBild(zNr, 3) = 0
                    NotenBild(zNr, 4) = 103    'Akkordpause  !!
                    NotenBild(zNr, 5) = 0
                    NotenBild(zNr, 6) = 0
                    NotenBild(zNr, 7) = 0
                    NotenBild(zNr, 9) = 0               '-->keine
                    Sort(zNr) = zNr
                    akkStp = 0
                    akkPflicht = False
                End If
            End If

            noteX = noteX + noteAbst
            If noteX > NotenLinienLänge - NotenAnfangX Then   'nur Zeilenbreite 16 Takte (36)
                noteX = NotenAnfangX + 10
                taktNr = taktNr + 1
            End If
        Next nr

        '--> Notenbild-Zähler für nächsten neu Stift aktuallisieren setzen
        pNotenBildMax = zNr         'zuhinterst
        ' pNotenBildMax is now the last filled row, and AkkordeGenerieren continues numbering from
        ' pNotenBild.
        pNotenBild = zNr + 1        'neu anfangen zu programmieren
    End Sub

    ''' <summary>
    ''' Saves the edited instrument. Order matters: numbering needs the sorted rows, zeroing must
    ''' clear old string and chord values before the sheet's values are placed, and the file is
    ''' written only if every check left InstrumentDatenOk True.
    ''' </summary>
    Public Sub InstrumentDateiAusgabe()    'alte Version 1 oder 2
        ' The number typed on the form becomes the Instrument-Nummer value written by
        ' DatenImArrayAblegen.
        ProgrammierInstrumentNummer = frmZitherMasse.txtNummer.Text
        Call NotenbildGelöschtesEntfernen()
        Call SortierenNotenBild()
        InstrumentDatenOk = True
        Call DatenImArrayAblegen()
        Call SaitenNummerierung()
        Call AkkordeNummerierung()
        Call SaitenUndAkkordeNullen()
        Call SaitenImArrayAblegen()
        Call AkkordeImArrayAblegen()
        Call DatenKontrolleSaitenAkkorde()
        ' On any failed check nothing is written and the sheet stays open.
        If InstrumentDatenOk Then
            Call InstrumentDateiSpeichern()
            Call NotenBlattZurückStellen()
        End If
    End Sub

    ''' <summary>
    ''' Leaves programming mode: restores the file and instrument menus, clears the sheet, closes
    ''' frmZitherMasse and marks the data unchanged.
    ''' </summary>
    Public Sub NotenBlattZurückStellen()
        InstrumentEingabeAktiv = False
        ProgrammierNotenBlattAktiv = False
        frmZither.mnuDatei.Enabled = True
        StimmeBezeichnung1 = StimmeBezeichnung1Default
        Call NotenblattLöschen()
        Call frmZitherMasse.ProgrammierMenuDisable()
        frmZither.mnuNeuesInstrumentEinlesen.Enabled = True
        frmZither.mnuNeuesInstrumentLöschen.Enabled = True
        frmZither.mnuNeuesInstrumentListe.Enabled = True
        DatenGeändert = False
        frmZitherMasse.Close()
    End Sub

    ''' <summary>
    ''' Numbers the sheet strings 1, 2, 3 in Sort order, counting only rows with a non-zero stem and
    ''' a symbol code above 1, which leaves out the symbol 1 entries and the chord entries.
    ''' SaitenNummer is indexed by NotenBild row, and the count is later compared with the last
    ''' string of the instrument.
    ''' </summary>
    Public Sub SaitenNummerierung()          'für die Bild-Saiten melodie (nur Saiten auf dem Blatt)
        Array.Clear(SaitenNummer, 0, SaitenNummer.Length)
        Dim nr, zNr As Short        'Aufzählung Saiten
        zNr = 0
        For nr = 1 To pNotenBildMax
            If NotenBild(Sort(nr), 5) <> 0 Then                     'wenn Stengel <> 0 dann x ist X-Wert der Saite
                If NotenBild(Sort(nr), 4) > 1 Then                  'Pause (1) oder Akkord (> 64) überlesen
                    zNr = zNr + 1
                    SaitenNummer(Sort(nr)) = zNr        'gibt die Bildsaite Nummer
                End If
            End If
        Next nr
        AnzahlProgrammierteSaiten = zNr
    End Sub

    ''' <summary>
    ''' Numbers chord symbols by walking Sort from the last row back: rows with stem 0 and a symbol
    ''' code from 65 to 82 are chords, and the first one met gets number 1. A symbol 109 row met
    ''' before a chord, as AkkordeGenerieren places it 15 units to the chord's right, marks that
    ''' chord in column 2; the flag is cleared after each chord.
    ''' </summary>
    Public Sub AkkordeNummerierung()        'akkordnummer im NotenBild(-,8)
        Array.Clear(AkkordNummer, 0, AkkordNummer.Length)
        Dim nr, akkNr As Short
        Dim akkPause As Boolean

        akkNr = 0
        akkPause = False
        For nr = pNotenBildMax To 1 Step -1
            If NotenBild(Sort(nr), 5) = 0 Then            'nur bei Stengel = 0  -> X-Wert der Saite
                If NotenBild(Sort(nr), 4) = 109 Then akkPause = True   'Akkordpause ?
                If NotenBild(Sort(nr), 4) > 64 And
                   NotenBild(Sort(nr), 4) < 83 Then                      'C1 bis "A3"
                    akkNr = akkNr + 1                           'akkordnummer
                    AkkordNummer(Sort(nr), 1) = akkNr           'Zeichen Akkord
                    If akkPause Then                            'Akkord verschoben um Akkordpause ?
                        AkkordNummer(Sort(nr), 2) = 1           'ja
                    End If
                    akkPause = False
                End If
            End If
        Next nr
        AnzahlProgrammierteAkkorde = akkNr
    End Sub

    ''' <summary>
    ''' Rewrites the header fields in aInstrumentDateiText with values from index 10 of the
    ''' per-instrument arrays. For each key, every entry whose text contains the key anywhere is
    ''' replaced by key plus value, e.g. "Bereich 1 Ende-Saite=" with value 25 gives "Bereich 1
    ''' Ende-Saite=25". The Replace call just appends the value, since the whole string equals the
    ''' search text.
    ''' </summary>
    Public Sub DatenImArrayAblegen()
        '--> Kopfzeile:  Zither-Instrument-Datei -------------------------------------------------------------
        aInstrumentDateiText(1) = "* Instrument:  Zither-Instrument-Datei " & InstrumentNameZeile1(10) & " " &
                                  InstrumentNameZeile2(10)

        Dim i, nr As Short
        Dim alt, neu As String

        '--> Instrument-Nummer -----------------------------------------------------------------------------
        alt = "Instrument-Nummer="
        neu = alt.Replace(alt, alt & CStr(ProgrammierInstrumentNummer))
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf(alt)
            If nr >= 0 Then
                aInstrumentDateiText(i) = neu
            End If
        Next i

        '--> Instrument-Name Zeile 1 -------------------------------------------------------------
        alt = "Instrument-Name-Zeile1="
        neu = alt.Replace(alt, alt & InstrumentNameZeile1(10))
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf(alt)
            If nr >= 0 Then
                aInstrumentDateiText(i) = neu
            End If
        Next i

        '--> Instrument-Name Zeile 2  -------------------------------------------------------------
        alt = "Instrument-Name-Zeile2="
        neu = alt.Replace(alt, alt & InstrumentNameZeile2(10))
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf(alt)
            If nr >= 0 Then
                aInstrumentDateiText(i) = neu
            End If
        Next i

        '--> Bereich 1 --> Anfangs-Saite=1
        alt = "Bereich 1 Anfangs-Saite="
        neu = alt.Replace(alt, alt & CStr(Bereich1AnfangSaite(10)))
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf(alt)
            If nr >= 0 Then
                aInstrumentDateiText(i) = neu
            End If
        Next i

        '--> Bereich 1  --> Ende-Saite
        alt = "Bereich 1 Ende-Saite="
        neu = alt.Replace(alt, alt & CStr(Bereich1EndeSaite(10)))
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf(alt)
            If nr >= 0 Then
                aInstrumentDateiText(i) = neu
            End If
        Next i

        '--> Bereich 1  --> Abstand Anfang bis Ende (in mm)
        alt = "Bereich 1 Abstand"
        ' Only the start of the label is matched, so the full label and value are written anew
        ' however the old line continued.
        neu = alt.Replace(alt, alt & " Anfang bis Ende (in mm)=" & CStr(Bereich1AnfangEndeAbstand(10)))
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf(alt)
            If nr >= 0 Then
                aInstrumentDateiText(i) = neu
            End If
        Next i

        '--> Bereich 2 --> Anfangs-Saite=0
        alt = "Bereich 2 Anfangs-Saite="
        neu = alt.Replace(alt, alt & CStr(Bereich2AnfangSaite(10)))
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf(alt)
            If nr >= 0 Then
                aInstrumentDateiText(i) = neu
            End If
        Next i

        '--> Bereich 2  --> Ende-Saite=0
        alt = "Bereich 2 Ende-Saite="
        neu = alt.Replace(alt, alt & CStr(Bereich2EndeSaite(10)))
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf(alt)
            If nr >= 0 Then
                aInstrumentDateiText(i) = neu
            End If
        Next i

        '--> Bereich 2  --> Abstand Anfang bis Ende (in mm)=0
        alt = "Bereich 2 Abstand"
        neu = alt.Replace(alt, alt & " Anfang bis Ende (in mm)=" & CStr(Bereich2AnfangEndeAbstand(10)))
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf(alt)
            If nr >= 0 Then
                aInstrumentDateiText(i) = neu
            End If
        Next i

        '--> Anzahl Akkorde = 6
        alt = "Anzahl Akkorde="
        ' Whole number only, then .1 if chkAkkordeUmschaltbar is checked or .2 if
        ' chkAkkordeDurMoll is checked; with both checked the later .2 wins. Example: 6 chords
        ' with the second box gives "Anzahl Akkorde=6.2", which InstrumentDateiLesen reads back as
        ' 6.2.
        neu = alt.Replace(alt, alt & CStr(Math.Floor(AnzahlAkkorde(10))))   '--> keine Kommastellen
        If frmZitherMasse.chkAkkordeUmschaltbar.Checked Then
            neu = alt.Replace(alt, alt & CStr(Math.Floor(AnzahlAkkorde(10))) & ".1")
        End If
        If frmZitherMasse.chkAkkordeDurMoll.Checked Then
            neu = alt.Replace(alt, alt & CStr(Math.Floor(AnzahlAkkorde(10))) & ".2")
        End If

        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf(alt)
            If nr >= 0 Then
                aInstrumentDateiText(i) = neu
            End If
        Next i

        '-->  Abschneide-Dreieck Oben = 82 mm --> von 1. Saite bis Schräge auf Höhe Stift 1
        alt = "Abschneide-Dreieck Oben"
        ' The label written here is longer than the key, and later saves still find the line
        ' because only its opening words are compared.
        neu = alt.Replace(alt, alt & " (Erste Saite bis Schräge auf Höhe A4-Blatt in mm)=" & CStr(AbschneidDreieckXoben(10)))
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf(alt)
            If nr >= 0 Then
                aInstrumentDateiText(i) = neu
            End If
        Next i

        '-->  Abschneide-Dreieck Schräge = 100mm sind 10 Stifte
        alt = "Abschneide-Dreieck Schräge"
        neu = alt.Replace(alt, alt & " (Abstand 10 Stifte in mm)=" & CStr(AbschneidDreieckSchräge(10)))
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf(alt)
            If nr >= 0 Then
                aInstrumentDateiText(i) = neu
            End If
        Next i

        '--> Blatt-Anfang Links (in mm)
        alt = "Blatt-Anfang Links"
        neu = alt.Replace(alt, alt & " (in mm)=" & CStr(BlattAnfangLinks(10)))
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf(alt)
            If nr >= 0 Then
                aInstrumentDateiText(i) = neu
            End If
        Next i

        '--> Blatt-Ende Unten (in mm, A4 hat 297mm)
        alt = "Blatt-Ende Unten"
        ' The new label adds the A4 remark; lines with a different ending still match, since only
        ' the first words are compared.
        neu = alt.Replace(alt, alt & " in mm (A4 hat 297)=" & CStr(BlattEndeUnten(10)))
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf(alt)
            If nr >= 0 Then
                aInstrumentDateiText(i) = neu
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Resets every string and chord value to 0 before the sheet's values are placed, so strings
    ''' and chords no longer on the sheet are saved as 0. Only entries with the key at positions 0
    ''' to 2 count: "Bereich 1 Anfangs-Saite=1" has Saite= at position 17 and stays, and
    ''' "AkkordNummer=3" does not contain Akkord= at all.
    ''' </summary>
    Public Sub SaitenUndAkkordeNullen()         'leer im array Ersatz durch  0
        Dim i, nr As Short
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf("Saite=")
            If nr >= 0 And nr < 3 Then
                aInstrumentDateiText(i) = "Saite=0"
            End If
        Next i
        For i = 1 To pInstrumentDateiMax
            nr = aInstrumentDateiText(i).IndexOf("Akkord=")
            If nr >= 0 And nr < 3 Then
                aInstrumentDateiText(i) = "Akkord=0"
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Writes each sheet string number after its tone entry. Rows are walked in Sort order; a
    ''' symbol 56 row switches the octave shift on and a symbol 103 row switches it off, mirroring
    ''' NotenGenerieren. A row with a positive column 8 value is a note whose pitch index is that
    ''' value.
    ''' </summary>
    Public Sub SaitenImArrayAblegen()
        Dim i, j, tt As Short
        Dim w1 As String
        Dim saitAda As Boolean = False

        InstrumentDatenOk = True
        For i = 1 To pNotenBildMax
            If NotenBild(Sort(i), 4) = 56 Then saitAda = True   'Saiten-Adapter auf Blatt
            If NotenBild(Sort(i), 4) = 103 Then saitAda = False 'Akkord-Pause gefunden

            tt = NotenBild(Sort(i), 8)  'wenn nicht 0 dann ist die Saite vorhanden
            If tt > 0 Then
                ' Such notes must be quarter notes, symbol 8; any other shows a message and blocks
                ' saving, but its string number is still placed.
                If NotenBild(Sort(i), 4) <> 8 Then     'Viertelnote
                    InstrumentDatenOk = False
                    MsgBox(frmZitherSprache.UebersetzenSatz("Bitte nur Viertel-Noten verwenden !"),
                           MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))
                End If

                If saitAda Then  'wenn Saiten-Adapter auf Blatt     zurückspiegeln auf 2. Bereich
                    ' Inside a shifted group the stored pitch is 12 higher than the tone entry, so
                    ' 12 is subtracted; e.g. a column 8 value of 50 looks up the name in row 38.
                    w1 = NotenName(tt - 12, 3)
                Else
                    w1 = NotenName(tt, 3)
                End If

                ' Only the first Ton= entry with that name is updated, and the number goes into
                ' the entry right after it, which the file layout and the format conversion keep
                ' as the Saite= field.
                For j = 1 To pInstrumentDateiMax
                    If aInstrumentDateiText(j) = "Ton=" & w1 Then
                        aInstrumentDateiText(j + 1) = "Saite=" & CStr(SaitenNummer(Sort(i)))
                        Exit For
                    End If
                Next j
            End If       'wenn Saite vorhanden
        Next i
    End Sub

    ''' <summary>
    ''' Writes each sheet chord name after its AkkordNummer entry. The symbol code is turned back
    ''' into a name: 80, 77, 81 and 78 are the codes AkkordeGenerieren makes from Fis, Cis, As and
    ''' Es; other codes become their character. A chord marked in column 2 first gets 32 added, the
    ''' upper to lower case offset, so 71 becomes 103 and is written as g.
    ''' </summary>
    Public Sub AkkordeImArrayAblegen()
        Dim i, j, akkNr, aPos As Short
        Dim w1 As String

        For i = 1 To pNotenBildMax
            akkNr = AkkordNummer(Sort(i), 1)
            If akkNr > 0 Then
                aPos = NotenBild(Sort(i), 4)  'Blatt-Saite-Pitch
                For j = 1 To pInstrumentDateiMax
                    If aInstrumentDateiText(j) = "AkkordNummer=" & CStr(akkNr) Then
                        If AkkordNummer(Sort(i), 2) = 1 Then aPos += 32   'zu Kleinbuchstabe
                        Select Case aPos
                            Case 80
                                w1 = "Fis"
                            Case 77
                                w1 = "Cis"
                            Case 81
                                w1 = "As"
                            Case 78
                                w1 = "Es"
                            Case Else
                                w1 = Chr(aPos)
                        End Select
                        aInstrumentDateiText(j + 1) = "Akkord=" & w1
                        Exit For
                    End If
                Next j
            End If
        Next i
    End Sub

    ''' <summary>
    ''' Appends the chord symbols of an instrument after the notes, right to left, one place 45
    ''' units apart for each of chords 1 to 12, leaving empty places blank. The symbol code comes
    ''' from the chord name, and a lower-case name adds a second entry with code 109 just right of
    ''' its symbol.
    ''' </summary>
    Public Sub AkkordeGenerieren(instrNr As Short)
        Dim nr, z, akkStpt, akkZ As Short
        Dim akkAbst, akkX As Single
        Dim akkkommz As Boolean      'Akkord-Komma
        Dim akkName As String

        '--> Akkord-Notenlinien   x = mm  y = Notennummer
        akkX = NotenLinienLänge - NotenAnfangX - 20
        akkAbst = 45
        z = pNotenBild               'NotenBild-Array Anzahl Zeichnungsdaten
        ' Column 1, which holds the measure for notes, gets 3 for every chord row.
        akkZ = 3                     'Zeichenart Akkord ist immer
        akkX = akkX - akkAbst
        akkkommz = False
        For nr = 1 To 12             'für nr laufen lassen
            akkName = ZitherAkkorde(nr, instrNr)
            ' An empty name, stored for 0 in the file, leaves the place blank, but X still moves
            ' on by one step.
            If akkName > "" Then
                z = z + 1
                NotenBild(z, 1) = akkZ
                NotenBild(z, 2) = akkX
                NotenBild(z, 3) = NotenPosY(0) + 8

                ' Asc takes the first letter: Fis gives 70 + 10 = 80, Cis 67 + 10 = 77, Es 69 + 9
                ' = 78 and As 65 + 16 = 81, the codes AkkordeImArrayAblegen maps back to these
                ' names; any other name uses its first letter's code.
                Select Case akkName
                    Case "Fis"
                        akkStpt = Asc(akkName) + 10
                    Case "Cis"
                        akkStpt = Asc(akkName) + 10
                    Case "Es"
                        akkStpt = Asc(akkName) + 9
                    Case "As"
                        akkStpt = Asc(akkName) + 16
                    Case Else
                        akkStpt = Asc(akkName)
                End Select

                ' Codes above 95 are lower-case letters; subtracting 32 gives the capital symbol
                ' and the extra 109 entry records the case, e.g. g is 103, drawn as 71 plus the
                ' 109 entry.
                If akkStpt > 95 Then    'groß
                    akkStpt = akkStpt - 32
                    akkkommz = True
                End If

                NotenBild(z, 4) = akkStpt     'Akkord aus MusikFontZeichen
                NotenBild(z, 5) = 0
                NotenBild(z, 6) = 0
                NotenBild(z, 7) = 0          '-->nur beim Lesen und Programmieren
                NotenBild(z, 9) = 0               '-->keine
                Sort(z) = z

                If akkkommz Then
                    z = z + 1
                    NotenBild(z, 1) = akkZ
                    NotenBild(z, 2) = akkX + 15
                    NotenBild(z, 3) = NotenPosY(0) + 8
                    NotenBild(z, 4) = 109           'Akkord Kommaverschiebung   m  109
                    NotenBild(z, 5) = 0
                    NotenBild(z, 6) = 0
                    NotenBild(z, 7) = 0          '-->nur beim Lesen und Programmieren
                    NotenBild(z, 9) = 0               '-->keine
                    Sort(z) = z
                End If
            End If     'akkName > ""

            akkX = akkX - akkAbst
            akkkommz = False
        Next nr

        '--> Notenbild-Zähler setzen
        pNotenBildMax = z                          'zuhinterst
        ' pNotenBildMax and pNotenBild now cover both notes and chords.
        pNotenBild = z + 1                         'neu anfangen zu programmieren
    End Sub

    ''' <summary>
    ''' Writes entries 1 to pInstrumentDateiMax to the instrument file, replacing its content. A
    ''' Ton= or AkkordNummer= entry is written together with the next entry as two quoted fields on
    ''' one line and its partner skipped; other entries become one quoted field, empty ones a blank
    ''' line. This is the layout InstrumentDateiPrüfen and GelesenerText expect.
    ''' </summary>
    Public Sub InstrumentDateiSpeichern()
        Dim inhalt As String
        Dim pf, nr As Long
        Dim idNichtSchreiben As Boolean
        Try
            nr = FreeFile()
            FileOpen(nr, PfadUndInstrumentDateiName, OpenMode.Output)

            pf = 0
            ' The loop body runs before the end test, so entry 1 is always written; if a pair ends
            ' on the last index, pf passes the limit and the loop stops.
            Do
                idNichtSchreiben = False
                pf = pf + 1
                inhalt = aInstrumentDateiText(pf)              'Ton Saite Akkord Name z.B ("Akkord=G#") je ZeilenInhalt aus Array

                If inhalt.IndexOf("Ton=") >= 0 Then                         'Zeilen mit Töne
                    ' WriteLine puts each string in quotes and separates the fields with a comma,
                    ' e.g. "Ton=c2","Saite=3".
                    WriteLine(nr, aInstrumentDateiText(pf), aInstrumentDateiText(pf + 1))
                    pf += 1                                             'nicht auch als Kommentarzeile schreiben
                    idNichtSchreiben = True
                End If
                If inhalt.IndexOf("AkkordNummer=") >= 0 Then                   'Zeilen mit Akkorde
                    WriteLine(nr, aInstrumentDateiText(pf), aInstrumentDateiText(pf + 1))
                    pf += 1                                             'nicht auch als Kommentarzeile schreiben
                    idNichtSchreiben = True
                End If

                If Not idNichtSchreiben Then               'restliche Text-Zeilen
                    If inhalt > "" Then                    'Zeile nicht leer
                        WriteLine(nr, inhalt)        'inhalt vom Array sind Text-Zeilen und Kommentar-Zeilen
                    Else                                    'Zeile ist leer
                        WriteLine(nr)
                    End If
                End If
            Loop Until pf >= pInstrumentDateiMax

            FileClose(nr)
            ' Path and name fields are refreshed from the path just written.
            Call PfadInstrumentDateiNameTrennen()
        Catch ex As Exception
            FileClose(nr)
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gespeichert werden !"),
                   MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Speichern-Fehler !"))
        End Try
    End Sub

    ''' <summary>
    ''' Splits PfadUndInstrumentDateiName into folder and file name at the last separator, then
    ''' strips everything from the last dot. Example: C:\Zither\meine.txt gives Pfad C:\Zither\,
    ''' name meine.txt and meine without extension. A name without a dot leaves
    ''' InstrumentDateiNameOhneExt unchanged.
    ''' </summary>
    Private Sub PfadInstrumentDateiNameTrennen()
        Dim P As Integer   'suchen mit Punkt
        Dim w1 As String

        '--> w1 := Pfad und Datei-Name
        w1 = PfadUndInstrumentDateiName
        ' Without a separator (backslash on Windows, slash under Mono), Pfad and
        ' InstrumentDateiName keep their earlier values.
        P = w1.LastIndexOf(IO.Path.DirectorySeparatorChar)   'Backslash
        If P >= 0 Then
            Pfad = w1.Substring(0, P + 1)
            InstrumentDateiName = w1.Substring(P + 1, Len(w1) - P - 1)
        End If

        '--> mit Datei-Name ohne Extension
        w1 = InstrumentDateiName
        P = w1.LastIndexOf(".")   'Punkt
        If P >= 0 Then
            InstrumentDateiNameOhneExt = w1.Substring(0, P)
        End If
    End Sub

    ''' <summary>
    ''' Compares the sheet with the instrument values at index 10: the whole part of the chord count
    ''' must equal the chords numbered on the sheet, and the string count must equal the last string
    ''' of range 2 when ZweiBereiche is set, otherwise of range 1. Example: 6.2 chords need 6
    ''' numbered chords; range 1 ending at 25 without range 2 needs 25 numbered strings. Each
    ''' mismatch shows a message and blocks saving.
    ''' </summary>
    Public Sub DatenKontrolleSaitenAkkorde()
        'Akkorde Zither-Instumentendatei = Notenblatt
        If Math.Floor(AnzahlAkkorde(10)) <> AnzahlProgrammierteAkkorde Then
            InstrumentDatenOk = False
            MsgBox(frmZitherSprache.UebersetzenSatz("Anzahl Akkorde auf der Zither und auf dem Notenblatt sind nicht gleich !"),
                   MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))
        End If

        '--> Saiten Zither-Instumentendatei = Notenblatt
        If ZweiBereiche Then
            If Bereich2EndeSaite(10) <> AnzahlProgrammierteSaiten Then
                InstrumentDatenOk = False
                MsgBox(frmZitherSprache.UebersetzenSatz("Anzahl Saiten auf der Zither und auf dem Notenblatt sind nicht gleich !"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))
            End If
        Else
            If Bereich1EndeSaite(10) <> AnzahlProgrammierteSaiten Then
                InstrumentDatenOk = False
                MsgBox(frmZitherSprache.UebersetzenSatz("Anzahl Saiten auf der Zither und auf dem Notenblatt sind nicht gleich !"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))
            End If
        End If
    End Sub

End Module
