Partial Module XMLRoutinen
    ''' <summary>
    ''' Rebuilds the file-info label from scratch: it picks a font size, adds one header per part
    ''' that has data, then one line per staff with per-voice note and rest counts, and ends with
    ''' read and processed totals.
    ''' </summary>
    Public Sub XML_DateiInfoSchreiben()
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim Notenpfad As String = ""
        Dim verarbeitetInfo As String = ""
        Dim einmalig As Boolean
        Dim alteSchrift As System.Drawing.Font = frmZither.lblXML_DateiInfo.Font
        Dim neueSchrift As System.Drawing.Font

        ' The smaller 9-point font is used only when there are more than four parts and the
        ' enlargement is below 120 percent; for example 5 parts at 100 percent give 9 points, and
        ' 5 parts at 120 percent give 10.
        If XML_TeilListeMax > 4 And VergrösserungProzent < 120 Then neueSchrift = New System.Drawing.Font("Microsoft Sans Serif", 9) Else neueSchrift = New System.Drawing.Font("Microsoft Sans Serif", 10)
        frmZither.lblXML_DateiInfo.Font = neueSchrift
        ' The previous font is released unless it is the one inherited from the parent.
        If frmZither.lblXML_DateiInfo.Parent IsNot Nothing AndAlso alteSchrift IsNot frmZither.lblXML_DateiInfo.Parent.Font Then alteSchrift.Dispose()
        frmZither.lblXML_DateiInfo.Visible = True
        frmZither.lblXML_DateiInfo.Text = ""
        frmZither.lblXML_DateiInfo.Text += frmZitherSprache.UebersetzenWort("XML-Datei-Info") & "   (" & frmZitherSprache.UebersetzenSatz("Anzahl Noten pro Stimme") & ")" & vbCrLf
        ' Scans parts 0 to 9 and staves 0 to 6 of XML_Statistik; slot 0 of the third index holds
        ' the staff's clef code, which must be above zero for the staff to be listed.
        For j = 0 To 9
            ' Reset per part so the part header is written only once, just before its first staff
            ' with a nonzero clef code; parts with no such staff get no header at all.
            einmalig = True
            For i = 0 To 6
                If einmalig Then
                    If XML_Statistik(j, i, 0) > 0 Then
                        verarbeitetInfo = " (" & frmZitherSprache.UebersetzenWort("nicht verarbeitet") & ")"
                        ' A part counts as processed if it is melody part 1, melody part 2 (only
                        ' when that number is above 1), or the bass part.
                        If j = XML_MelodieTeilNummer1 Or (j > 1 And j = XML_MelodieTeilNummer2) Then verarbeitetInfo = " (" & frmZitherSprache.UebersetzenWort("verarbeitet") & ")"
                        If j = XML_BassTeilNummer Then verarbeitetInfo = " (" & frmZitherSprache.UebersetzenWort("verarbeitet") & ")"
                        frmZither.lblXML_DateiInfo.Text += vbCrLf & frmZitherSprache.UebersetzenWort("Teil-Nummer ") & j & ":  " & frmZitherSprache.UebersetzenWort("XML-Teil ") & XML_TeilListe(j) & "  " & verarbeitetInfo & vbCrLf
                        einmalig = False
                    End If
                End If
                If XML_Statistik(j, i, 0) > 0 Then
                    ' Clef code 1 is labelled as treble clef and 2 as bass clef; the trailing
                    ' spaces differ so that the following columns line up.
                    If XML_Statistik(j, i, 0) = 1 Then Notenpfad = frmZitherSprache.UebersetzenWort("Violin-Schlüssel") & "  "
                    If XML_Statistik(j, i, 0) = 2 Then Notenpfad = frmZitherSprache.UebersetzenWort("Bass-Schlüssel") & "   "
                    frmZither.lblXML_DateiInfo.Text += frmZitherSprache.UebersetzenSatz("Zeile (staff) ") & i & "  "
                    frmZither.lblXML_DateiInfo.Text += Notenpfad
                    ' Voices 1 to 8 keep their note counts at third index k and their rest counts
                    ' at k + 10, so that dimension must reach at least index 18; a voice with
                    ' rests but no notes is still listed, showing rests only.
                    For k = 1 To 8
                        If XML_Statistik(j, i, k) > 0 Then
                            frmZither.lblXML_DateiInfo.Text += "  " & frmZitherSprache.UebersetzenWort("Sti.") & k & frmZitherSprache.UebersetzenWort(" Noten=") & XML_Statistik(j, i, k)
                            If XML_Statistik(j, i, k + 10) > 0 Then
                                frmZither.lblXML_DateiInfo.Text += frmZitherSprache.UebersetzenWort(" Pausen=") & XML_Statistik(j, i, k + 10)
                            End If
                        Else
                            If XML_Statistik(j, i, k + 10) > 0 Then
                                frmZither.lblXML_DateiInfo.Text += "  " & frmZitherSprache.UebersetzenWort("Sti.") & k & frmZitherSprache.UebersetzenWort(" Pausen=") & XML_Statistik(j, i, k + 10)
                            End If
                        End If
                    Next k
                    frmZither.lblXML_DateiInfo.Text += vbCrLf
                End If
            Next i
        Next j

        ' Totals: lines read against lines in the file, then the number of processed notes and
        ' rests.
        frmZither.lblXML_DateiInfo.Text += vbCrLf & frmZitherSprache.UebersetzenSatz("Eingelesene XML Linien") & " = " & XML_StückArrayMax & "  " & frmZitherSprache.UebersetzenSatz("von total ") & XML_ZeilenMax & vbCrLf
        frmZither.lblXML_DateiInfo.Text += frmZitherSprache.UebersetzenSatz("Verarbeitete Noten und Pausen") & " = " & XML_StückBildMax & vbCrLf
        frmZither.lblXML_DateiInfo.Text += vbCrLf & "--> " & frmZitherSprache.UebersetzenWort("Schliessen")

    End Sub

    ''' <summary>
    ''' Derives chord symbols from the bass part in two phases: first it cuts the bass entries into
    ''' windows at each bar change, counts pitch classes per window or half-window, and lets
    ''' XML_AkkordBestimmen store one result per window; then it copies each result onto the
    ''' matching display entry.
    ''' </summary>
    Public Sub XML_BassNotenDekoder()
        Dim m As Integer
        Dim j As Integer
        Dim k As Integer
        Dim j1 As Integer
        Dim i As Integer
        Dim akkordNr As Integer
        ' Nothing gives 0 here, so the first entry whose bar number is above 0 already counts as a
        ' bar change; zeitPause also starts at 0.
        Dim takt As Integer = Nothing
        Dim indexEins As Integer
        Dim indexZwei As Integer
        Dim zeitEins As Long
        Dim zeitZwei As Long
        Dim zeitMitte As Long
        Dim zeitPause As Long = Nothing
        Dim zeitAkkord As Long
        Dim akkordBuchstabePrevious As String = ""
        Dim akkordZusatzPrevious As Integer
        Dim j2 As Integer

        ' XML_AkkordBestimmen writes a result slot only when it finds a chord, so the arrays are
        ' cleared first to keep results from an earlier file out of this run.
        Array.Clear(XML_ResultatAkkordTaktnummer, 0, XML_ResultatAkkordTaktnummer.Length)
        Array.Clear(XML_ResultatAkkordZeitTakt, 0, XML_ResultatAkkordZeitTakt.Length)
        Array.Clear(XML_ResultatAkkordBuchstabe, 0, XML_ResultatAkkordBuchstabe.Length)
        Array.Clear(XML_ResultatAkkordZusatz, 0, XML_ResultatAkkordZusatz.Length)

        ' The note, chord-name, decoder and key-offset tables must be filled before the loop,
        ' which reads all of them.
        XML_TonArrayFüllen()
        XML_BassArrayFüllen()
        XML_AkkordDekoderFüllen()
        XML_TonartOffsetFüllen()

        indexEins = 0
        indexZwei = 0
        akkordNr = 0
        For j = 1 To XML_BassMax
            ' A boundary is set at each rising bar number and at the last entry, so the final bar
            ' is closed as well; the first boundary only sets indexZwei, and a window is evaluated
            ' only from the second boundary on.
            If XML_BassTaktNummer(j) > takt Or j = XML_BassMax Then
                takt = XML_BassTaktNummer(j)
                If indexZwei > 0 Then indexEins = indexZwei
                indexZwei = j
                If indexEins > 0 Then
                    zeitEins = XML_BassZeitTakt(indexEins)
                    zeitZwei = XML_BassZeitTakt(indexZwei)
                    ' A time of -10 at the closing entry is replaced by the length of the previous
                    ' window; for example zeitEins 96 with a previous length of 48 gives zeitZwei
                    ' 144.
                    If zeitZwei = -10 Then zeitZwei = zeitEins + zeitPause
                    zeitPause = zeitZwei - zeitEins

                    zeitMitte = 0

                    ' Key and time signature are taken from the window's first entry; the key
                    ' offset computed here is later added to the chord's bass note in
                    ' XML_AkkordBestimmen.
                    XML_Tonart = XML_BassTonart(indexEins)
                    XML_TonartOffset = XML_TonartOffsetRechnen() 'Tonart-Offset für gegebene Tonart berechnen
                    ' Codes 24, 44 and 68 split the window at its midpoint, while code 98 splits
                    ' it 24 time units after the start; any other code leaves zeitMitte at 0, so
                    ' the whole window is judged as one chord.
                    Select Case XML_BassTaktArt(indexEins)
                        Case 24, 44, 68 ' 2/4, 4/4, 6/8 (Mitte)
                            ' The division gives a Double that is then rounded to Long with
                            ' round-half-to-even, so times 0 and 97 give 48.5 and then 48.
                            zeitMitte = ((zeitEins + zeitZwei) / 2)
                        Case 98 ' 9/8 Takt-Unterteilung
                            zeitMitte = zeitEins + 24
                    End Select
                    If zeitMitte > 0 Then ' Berechnung pro 1/2-Takt
                        Array.Clear(XML_TaktBassNoten, 0, XML_TaktBassNoten.Length)
                        For k = indexEins To indexZwei
                            ' Only entries timed from the window start up to just before the
                            ' midpoint are counted, and entries with an empty note name are
                            ' skipped.
                            If XML_BassZeitTakt(k) >= zeitEins And XML_BassZeitTakt(k) < zeitMitte Then
                                XML_BassVorzKorr = XML_BassVorzeichen(k)
                                If XML_BassNote(k) <> "" Then
                                    ' Each note becomes a pitch class 1 to 12 by adding its
                                    ' accidental correction and wrapping once; for example 1 with
                                    ' a correction of -1 gives 0 and then 12, and 12 with +1 gives
                                    ' 13 and then 1.
                                    i = (XML_TonNummerNormiert(XML_BassNote(k)) + XML_BassVorzKorr)
                                    If i < 1 Then i = i + 12
                                    If i > 12 Then i = i - 12
                                    XML_TaktBassNoten(i) += 1 'Zähle Töne zwischen Zeitzeiger 1 und 2
                                End If
                            End If
                        Next k

                        ' The counter stops rising two below the array length, so later windows
                        ' then overwrite the last slot instead of indexing past the end.
                        If akkordNr < XML_ResultatAkkordTaktnummer.Length - 2 Then akkordNr += 1
                        zeitAkkord = 0
                        ' The window ends at the first entry of the new bar, so its chord belongs
                        ' to the bar of the window's first entry.
                        XML_AkkordBestimmen(XML_BassTaktNummer(indexEins), zeitAkkord, akkordNr)

                        'Errechnung 2. Hälfte Takt:
                        Array.Clear(XML_TaktBassNoten, 0, XML_TaktBassNoten.Length)
                        For k = indexEins To indexZwei
                            If XML_BassZeitTakt(k) >= zeitMitte And XML_BassZeitTakt(k) < zeitZwei Then
                                XML_BassVorzKorr = XML_BassVorzeichen(k)
                                If XML_BassNote(k) <> "" Then
                                    i = (XML_TonNummerNormiert(XML_BassNote(k)) + XML_BassVorzKorr)
                                    If i < 1 Then i = i + 12
                                    If i > 12 Then i = i - 12
                                    XML_TaktBassNoten(i) += 1 'Zähle Töne zwischen Zeitzeiger 1 und 2
                                End If
                            End If
                        Next k

                        akkordNr += 1
                        ' The second result stores its offset from the window start, for example
                        ' 48 for a 0 to 96 window, so the placement phase can find the first note
                        ' at or after that offset.
                        zeitAkkord = zeitMitte - zeitEins
                        XML_AkkordBestimmen(XML_BassTaktNummer(indexEins), zeitAkkord, akkordNr)
                    Else
                        ' Without a split point, all entries from the window start up to just
                        ' before its end are counted as one chord.
                        Array.Clear(XML_TaktBassNoten, 0, XML_TaktBassNoten.Length)
                        For k = indexEins To indexZwei
                            If XML_BassZeitTakt(k) >= zeitEins And XML_BassZeitTakt(k) < zeitZwei Then
                                XML_BassVorzKorr = XML_BassVorzeichen(k)
                                If XML_BassNote(k) <> "" Then
                                    i = (XML_TonNummerNormiert(XML_BassNote(k)) + XML_BassVorzKorr)
                                    If i < 1 Then i = i + 12
                                    If i > 12 Then i = i - 12
                                    XML_TaktBassNoten(i) += 1 'Zähle Töne zwischen Zeitzeiger 1 und 2
                                End If
                            End If
                        Next k

                        If akkordNr < XML_ResultatAkkordTaktnummer.Length - 2 Then akkordNr += 1
                        zeitAkkord = 0
                        XML_AkkordBestimmen(XML_BassTaktNummer(indexEins), zeitAkkord, akkordNr)
                    End If
                End If
            End If
        Next j

        ' The placement phase walks each stored result, finds the first display entry with the
        ' same bar number and writes the chord there or further into the bar.
        m = akkordNr
        akkordBuchstabePrevious = ""
        ' The starting value -1 differs from every stored suffix, so the first chord found is
        ' always written; later, a chord is written only when its letter or suffix differs from
        ' the last one written.
        akkordZusatzPrevious = -1
        For akkordNr = 1 To m
            For j1 = 1 To XML_StückBildMax
                If XML_ResultatAkkordTaktnummer(akkordNr) = XML_TaktNummer(j1) Then
                    zeitAkkord = XML_ResultatAkkordZeitTakt(akkordNr)
                    If zeitAkkord = 0 Then  'Falls keine Pause im Takt, füge Akkord-Symbol nur bei letzter Notenzeit ein
                        If XML_ResultatAkkordBuchstabe(akkordNr) <> akkordBuchstabePrevious Or XML_ResultatAkkordZusatz(akkordNr) <> akkordZusatzPrevious Then
                            ' An empty letter leaves the last written letter unchanged, but the
                            ' suffix is still recorded, so a later equal letter can still be
                            ' suppressed.
                            If XML_ResultatAkkordBuchstabe(akkordNr) <> "" Then
                                XML_Akkord(j1) = XML_ResultatAkkordBuchstabe(akkordNr)
                                akkordBuchstabePrevious = XML_ResultatAkkordBuchstabe(akkordNr)
                            End If
                            ' Suffix 1 marks the entry with the special code 109 in addition to
                            ' the letter.
                            If XML_ResultatAkkordZusatz(akkordNr) = 1 Then XML_Spezial(j1) = 109
                            akkordZusatzPrevious = XML_ResultatAkkordZusatz(akkordNr)
                        End If
                        Exit For
                    Else ' Pausen im Takt gefunden Akkordwechsel bei Noten NACH Pause suchen
                        ' For a nonzero offset, later entries are searched until their time minus
                        ' the bar's first time reaches the offset; for example a bar start of 192
                        ' and an offset of 48 select the first entry timed 240 or later.
                        zeitEins = XML_ZeitTakt1(j1)
                        For j2 = j1 + 1 To XML_StückBildMax
                            ' Only the first entry of a bar carries its number yet, so the search stops at
                            ' the next numbered bar.
                            If XML_TaktNummer(j2) = 0 OrElse XML_TaktNummer(j2) = XML_ResultatAkkordTaktnummer(akkordNr) Then
                                If XML_ZeitTakt1(j2) - zeitEins >= XML_ResultatAkkordZeitTakt(akkordNr) Then
                                    If XML_ResultatAkkordBuchstabe(akkordNr) <> akkordBuchstabePrevious Or XML_ResultatAkkordZusatz(akkordNr) <> akkordZusatzPrevious Then
                                        If XML_ResultatAkkordBuchstabe(akkordNr) <> "" Then
                                            XML_Akkord(j2) = XML_ResultatAkkordBuchstabe(akkordNr)
                                            akkordBuchstabePrevious = XML_ResultatAkkordBuchstabe(akkordNr)
                                        End If
                                        If XML_ResultatAkkordZusatz(akkordNr) = 1 Then XML_Spezial(j2) = 109
                                        akkordZusatzPrevious = XML_ResultatAkkordZusatz(akkordNr)
                                    End If
                                    Exit For
                                End If
                            Else
                                Exit For
                            End If
                        Next j2
                        ' Each result is placed at most once, on the first matching bar only.
                        Exit For
                    End If
                End If
            Next j1
        Next akkordNr

    End Sub

    ''' <summary>
    ''' Picks one decoder row for the pitch-class counts in XML_TaktBassNoten and stores its bar
    ''' number, offset, chord letter and suffix in result slot pResultat; decoder columns 1 to 4
    ''' hold tones, column 5 the bass note and column 6 the suffix.
    ''' </summary>
    Public Sub XML_AkkordBestimmen(taktNr As Integer, taktZeitTakt As Long, pResultat As Integer) 'Hilfs-Routine
        Dim j As Integer
        Dim k As Integer
        Dim tonY As Integer
        Dim bassmaxi As Integer
        Dim akkordBassnote As Integer
        Dim akkordWert As Integer
        Dim akkordIndex As Integer

        Array.Clear(XML_AkkordTonSummen, 0, XML_AkkordTonSummen.Length)

        ' bassmaxi counts the distinct pitch classes present, not the number of notes.
        bassmaxi = 0
        For k = 1 To 12
            If XML_TaktBassNoten(k) > 0 Then bassmaxi += 1
        Next k

        For j = 1 To XML_AkkordDekoderMax
            akkordWert = 0
            For k = 1 To 4
                tonY = XML_AkkordDekoderArray(j, k)
                If tonY > 0 Then
                    ' Only tone 1 in row 1 is weighted 6, and every other listed tone is weighted
                    ' 5; for counts C=2, E=1, G=1, a row listing tones 1, 5 and 8 scores 22 as row
                    ' 1 and 20 elsewhere.
                    If j = 1 And tonY = 1 Then  'Root-Note
                        akkordWert += XML_TaktBassNoten(tonY) * 6
                    Else
                        akkordWert += XML_TaktBassNoten(tonY) * 5
                    End If
                End If
            Next k
            XML_AkkordTonSummen(j) = akkordWert
        Next j

        ' With two or more pitch classes the highest score wins; the strict comparison keeps the
        ' earlier row on a tie, and if every score is 0 no row is chosen.
        If bassmaxi > 1 Then
            akkordWert = 0 : akkordIndex = 0
            For j = 1 To XML_AkkordDekoderMax
                If XML_AkkordTonSummen(j) > akkordWert Then
                    akkordWert = XML_AkkordTonSummen(j)
                    akkordIndex = j
                End If
            Next j
        Else
            ' With at most one pitch class present, the first row whose bass note equals the
            ' lowest present pitch class is taken; when no notes are present, nothing is found and
            ' the slot stays empty.
            akkordIndex = 0
            For k = 1 To 12
                If XML_TaktBassNoten(k) > 0 Then
                    For j = 1 To XML_AkkordDekoderMax
                        If XML_AkkordDekoderArray(j, 5) = k Then
                            akkordIndex = j : Exit For
                        End If
                    Next j
                End If
                If akkordIndex > 0 Then Exit For
            Next k
        End If

        If akkordIndex > 0 Then
            XML_ResultatAkkordTaktnummer(pResultat) = taktNr
            XML_ResultatAkkordZeitTakt(pResultat) = taktZeitTakt
            akkordBassnote = XML_AkkordDekoderArray(akkordIndex, 5)
            ' The chord table repeats its twelve names at 13 to 24, so bass note plus key offset
            ' needs no wrap while the sum stays at 24 or below; for example bass 10 with an offset
            ' of 5 gives 15, which is "D".
            XML_ResultatAkkordBuchstabe(pResultat) = XML_AkkordBuchstaben(akkordBassnote + XML_TonartOffset)
            XML_ResultatAkkordZusatz(pResultat) = XML_AkkordDekoderArray(akkordIndex, 6)
        End If

    End Sub

    ''' <summary>
    ''' Twelve semitone names starting at C are stored twice (1 to 12 and 13 to 24), so shifted
    ''' indices up to 24 resolve without modulo.
    ''' </summary>
    Public Sub XML_BassArrayFüllen()
        XML_AkkordBuchstaben(1) = "C"
        XML_AkkordBuchstaben(2) = "Cis"
        XML_AkkordBuchstaben(3) = "D"
        XML_AkkordBuchstaben(4) = "Es"
        XML_AkkordBuchstaben(5) = "E"
        XML_AkkordBuchstaben(6) = "F"
        XML_AkkordBuchstaben(7) = "Fis"
        XML_AkkordBuchstaben(8) = "G"
        XML_AkkordBuchstaben(9) = "As"
        XML_AkkordBuchstaben(10) = "A"
        XML_AkkordBuchstaben(11) = "B"
        XML_AkkordBuchstaben(12) = "H"

        XML_AkkordBuchstaben(13) = "C"
        XML_AkkordBuchstaben(14) = "Cis"
        XML_AkkordBuchstaben(15) = "D"
        XML_AkkordBuchstaben(16) = "Es"
        XML_AkkordBuchstaben(17) = "E"
        XML_AkkordBuchstaben(18) = "F"
        XML_AkkordBuchstaben(19) = "Fis"
        XML_AkkordBuchstaben(20) = "G"
        XML_AkkordBuchstaben(21) = "As"
        XML_AkkordBuchstaben(22) = "A"
        XML_AkkordBuchstaben(23) = "B"
        XML_AkkordBuchstaben(24) = "H"
    End Sub
    ''' <summary>
    ''' Only natural note names are stored, at their semitone positions; the five positions in
    ''' between hold empty strings, and the pattern repeats at 13 to 24.
    ''' </summary>
    Public Sub XML_TonArrayFüllen()
        XML_TonArray(1) = "C"
        XML_TonArray(2) = ""
        XML_TonArray(3) = "D"
        XML_TonArray(4) = ""
        XML_TonArray(5) = "E"
        XML_TonArray(6) = "F"
        XML_TonArray(7) = ""
        XML_TonArray(8) = "G"
        XML_TonArray(9) = ""
        XML_TonArray(10) = "A"
        XML_TonArray(11) = ""
        XML_TonArray(12) = "B"

        XML_TonArray(13) = "C"
        XML_TonArray(14) = ""
        XML_TonArray(15) = "D"
        XML_TonArray(16) = ""
        XML_TonArray(17) = "E"
        XML_TonArray(18) = "F"
        XML_TonArray(19) = ""
        XML_TonArray(20) = "G"
        XML_TonArray(21) = ""
        XML_TonArray(22) = "A"
        XML_TonArray(23) = ""
        XML_TonArray(24) = "B"
    End Sub


End Module
