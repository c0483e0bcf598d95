' Converts the score elements in NotenBild, visited in the order given by Sort, into the row
' matrix BlattDaten and its parallel per-row arrays for the voice chosen by ZitherStimme. Each
' note, rest, dynamic mark, part number or artificial rest appends one row at pointer c. Star
' texts are held in pending indices until the note, rest or artificial rest they belong to is
' written, then get their own row next to it. Horizontal positions come from string numbers
' through ZitherSaite and two spacing regions. Afterwards pBlattDatenMax is set, a missing-string
' warning may set Abbruch, and voice 2 gets a repeat-mark pass.
Partial Module ZitherBlatt
    ''' <summary>
    ''' Reads module state (NotenBild, Sort, pNotenBildMax, pBlattDatenMin, ZitherStimme,
    ''' InstrumentNummer, spacing and margin values) and writes BlattDaten rows from pBlattDatenMin
    ''' up to pBlattDatenMax. A star text becomes its own row whose column 4 holds the star's value
    ''' and whose horizontal position is the host row's position minus NotenTextVerschiebungX.
    ''' </summary>
    Private Sub BlattDatenFüllen()
        ' ----------------------------------------------------------------------------------------------------------------------------------
        ' Blattdaten mit Noten und Akkordenamen füllen
        ' ----------------------------------------------------------------------------------------------------------------------------------
        ' Matrix für die Daten == BlattDaten()
        ' sie entspricht der gedruckten Seite, also Zither oder Gitarre untereinander
        ' Indexe:(a,b)
        ' (a,0) immer fix = 0
        ' (a,1) 0 = Note, 1 = Dynamikzeichen, (nicht für Zweitstimme/ 2 = Wiederholungszeichen), 3=Schluss, 4 Bindebogen, 5-X Akkorde X=13 7+6 Ziehharmonika-Akkorde
        ' (a,2) 1= 1. Oktave, 2=2. Oktave
        ' (a,3) Saitennummer
        ' (a,4) Notenlänge bzw. Akkordname bzw. Dynamikzeichen
        ' (a,5) Waagrechte Position
        ' (a,6) Senkrechte Position

        Dim a, b As Integer
        ' Only a start at row 1 wipes the previous sheet. With a larger pBlattDatenMin the
        ' existing rows stay and the new rows are appended after them.
        If pBlattDatenMin = 1 Then
            ' die BlattDaten löschen
            ' ---------------------------------------------
            Array.Clear(BlattDaten, 0, BlattDaten.Length)
            Array.Clear(BlattDatenBindebogen, 0, BlattDatenBindebogen.Length)
            Array.Clear(BlattDatenAkkorde, 0, BlattDatenAkkorde.Length)
            Array.Clear(BlattDatenAkkordbogen, 0, BlattDatenAkkordbogen.Length)
            Array.Clear(BlattDatenMoll, 0, BlattDatenMoll.Length)
            Array.Clear(BlattDatenWiederholZeichen, 0, BlattDatenWiederholZeichen.Length)
            Array.Clear(BlattDatenWiederholZeichenPlatz, 0, BlattDatenWiederholZeichenPlatz.Length)
            Array.Clear(BlattDatenPausen, 0, BlattDatenPausen.Length)
            Array.Clear(BlattDatenTeileNummer, 0, BlattDatenTeileNummer.Length)
            Array.Clear(BlattDatenTaktNummer, 0, BlattDatenTaktNummer.Length)
            Array.Clear(BlattDatenSchluss, 0, BlattDatenSchluss.Length)
            Array.Clear(BlattDatenTriolen, 0, BlattDatenTriolen.Length)
            Array.Clear(BlattDatenFermate, 0, BlattDatenFermate.Length)
            Array.Clear(BlattDatenDynamik, 0, BlattDatenDynamik.Length)
            Array.Clear(BlattDatenNotenTextNummer, 0, BlattDatenNotenTextNummer.Length)
            Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
            Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
            ' BlattDatenZeitTakt is initialised to -1 rather than zero, for indices 0 to 400 only;
            ' each note row later overwrites its entry with ZeitTaktArray.
            For a = 0 To 400
                BlattDatenZeitTakt(a) = -1
            Next
            Array.Clear(BlattDatenZweitStimmNoten, 0, BlattDatenZweitStimmNoten.Length)
            Array.Clear(BlattDatenZweitStimmNotenX, 0, BlattDatenZweitStimmNotenX.Length)
        End If
        ' c always points at the last row written. Every new row first advances c, so the first
        ' row produced lands on pBlattDatenMin.
        Dim c As Integer = pBlattDatenMin - 1

        ' These indices carry pending star texts across loop iterations. Unterstern waits for the
        ' next note, Oberstern for the next rest, KunstpausenStern for the next artificial rest.
        ' SchluderStern is written at the end of the same iteration next to row
        ' SchluderSternIndex. Each is reset to 0 once its text row is written.
        Dim SchluderStern, SchluderSternIndex, Unterstern, Oberstern, KunstpausenStern As Integer
        Dim OberSternOffen, ObersternGeschlossen, UntersternGeschlossen As Integer
        Dim SuchAnfang As Integer
        Dim d As Integer
        Dim PausenNummer As Integer
        Dim Saite, ZielSaite As Integer
        Dim NachfolgeNote As Integer
        Dim Notenwert As Integer
        Dim Quersumme As Short
        Dim SaitenFehler As Boolean = False
        Dim ErsteSaite As Integer
        Dim BS As Short
        Dim i As Integer
        Dim akk As Integer
        Dim PausenZeichen As Short
        Dim OffenerStern As Boolean
        Dim TaktartAktuell As Integer
        Dim Warnung As MsgBoxResult

        ' Each pass handles one score element Sort(a). It may produce several rows: a star-text
        ' row, then the note, dynamic, rest, part-number or artificial-rest rows, then a trailing
        ' star-text row.
        For a = 1 To pNotenBildMax
            ' The time signature comes either from the per-element open value or from Taktart
            ' indexed by the element's line (column 1). It only decides PausenZeichen.
            If TaktartOffen = True Then
                TaktartAktuell = NotenBildTaktOffen(Sort(a))
            Else
                TaktartAktuell = Taktart(NotenBild(Sort(a), 1))
            End If
            ' PausenZeichen is the largest rest piece. TaktartAktuell values 24, 38, 68 and 98 give 4;
            ' every other value, listed or not, keeps 8.
            PausenZeichen = 8
            Select Case TaktartAktuell
                Case 14, 34, 44
                    PausenZeichen = 8
                Case 24, 38, 68, 98
                    PausenZeichen = 4
            End Select
            ' Once a star has been tied to an artificial rest, OffenerStern stays True and
            ' suppresses the normal star pairing below. It is cleared by the first later element
            ' with value 2 to 32 in column 4 that belongs to voice 2 (column 9 = 2).
            If OffenerStern = True Then
                Select Case NotenBild(Sort(a), 4)
                    Case 2 To 32
                        If NotenBild(Sort(a), 9) = 2 Then OffenerStern = False
                End Select
            End If

            ' The three search results are reset for every element, so only the search made for
            ' this element counts.
            OberSternOffen = 0
            UntersternGeschlossen = 0
            ObersternGeschlossen = 0
            ' Runs only for voice 2 and only for elements that carry an artificial-rest text
            ' pointer. It decides whether a star with non-empty text, found before the next
            ' voice-2 note, should be attached to the artificial rest.
            If ZitherStimme = 2 Then
                If NotenBildKunstpausenTextPointer(Sort(a)) > 0 Then
                    ' For the first element the search includes the element itself; for every
                    ' later one it starts just after it.
                    If a = 1 Then
                        SuchAnfang = 1
                    Else
                        SuchAnfang = a + 1
                    End If
                    ' ist der nachfolgende Stern geschlossen
                    For d = SuchAnfang To pNotenBildMax
                        ' Value 120 in column 4 marks a star. Its text is the ListBox2 item at
                        ' column 6 minus 1, and only stars with non-empty text are recorded. For
                        ' value 2 to 32, column 5 = 0 records ObersternGeschlossen. A voice-2 note
                        ' records UntersternGeschlossen and ends the search, so the scan never
                        ' passes the next voice-2 note.
                        Select Case NotenBild(Sort(d), 4)
                            Case 120
                                If frmZither.ListBox2.Items(NotenBild(Sort(d), 6) - 1) <> "" Then
                                    OberSternOffen = d
                                End If
                            Case 2 To 32
                                If NotenBild(Sort(d), 5) = 0 Then
                                    ObersternGeschlossen = d
                                ElseIf NotenBild(Sort(d), 9) = 2 Then
                                    UntersternGeschlossen = d

                                    Exit For
                                End If
                        End Select
                    Next
                    ' When a rest-type element follows the star, the star is used only if it came
                    ' first. Example: star at d = 7 and rest at d = 9 sets KunstpausenStern = 7;
                    ' rest at 5 and star at 7 leaves both untouched.
                    If OberSternOffen > 0 And ObersternGeschlossen > 0 Then
                        If ObersternGeschlossen > OberSternOffen Then
                            KunstpausenStern = OberSternOffen
                            OffenerStern = True
                        End If
                    Else
                        ' Without that pair, the assignment happens only when OberSternOffen is
                        ' below 3, which also covers the value 0 when no star was found.
                        If OberSternOffen < 3 Then
                            KunstpausenStern = OberSternOffen
                            OffenerStern = True
                        End If
                    End If
                End If
            End If

            ' Pairs a star (value 120) with its neighbouring notes, unless an artificial rest has
            ' already claimed a star.
            If OffenerStern = False Then
                Select Case NotenBild(Sort(a), 4)
                    Case 120
                        ' Looks ahead to the first element with value 2 to 32. If its column 5 is
                        ' non-zero, the star text waits for the next note (Unterstern); otherwise
                        ' it waits for the next rest (Oberstern). Stars with empty text are
                        ' ignored.
                        For d = a + 1 To pNotenBildMax
                            Select Case NotenBild(Sort(d), 4)
                                Case 2 To 32
                                    ' Mit der Stimmnummer Text den Kürzesten verwenden
                                    If frmZither.ListBox2.Items(NotenBild(Sort(a), 6) - 1) <> "" Then
                                        If NotenBild(Sort(d), 5) <> 0 Then
                                            ' Text nach dem Stern davor und dahinter integrieren
                                            Unterstern = a
                                        Else
                                            ' Text nach dem Stern davor integrieren
                                            Oberstern = a
                                        End If
                                    End If
                                    Exit For
                            End Select
                        Next
                        ' Looks back to the nearest earlier element with value 2 to 32. d still
                        ' holds the index where the forward search stopped.
                        For b = a - 1 To 1 Step -1
                            Select Case NotenBild(Sort(b), 4)
                                Case 2 To 32
                                    ' Mit der Stimmnummer Text den Kürzesten verwenden
                                    If frmZither.ListBox2.Items(NotenBild(Sort(a), 6) - 1) <> "" Then
                                        ' Compares column 2 distances to the previous and the next
                                        ' element; a strictly closer previous element wins.
                                        ' Example: star 100, previous 90, next 130 gives 10 < 30,
                                        ' so the text goes to SchluderStern and the forward choice
                                        ' is dropped.
                                        If Math.Abs(NotenBild(Sort(a), 2) - NotenBild(Sort(b), 2)) < Math.Abs(NotenBild(Sort(a), 2) - NotenBild(Sort(d), 2)) Then
                                            SchluderStern = a
                                            Unterstern = 0
                                            Oberstern = 0
                                        End If
                                    End If
                                    Exit For
                            End Select
                        Next
                End Select
            End If

            ' ------------------------------------------------------------------
            ' ------------------------------------------------------------------
            ' Sterne = Kunstpausen
            ' ------------------------------------------------------------------
            ' ------------------------------------------------------------------

            If NotenBild(Sort(a), 5) <> 0 Then
                ' Column 5 non-zero marks a note-type element; zero leads to the branch for
                ' dynamics, rests, part numbers and repeat marks. Only values 2 to 32 in column 4
                ' produce a note row.
                Notenwert = NotenBild(Sort(a), 4)
                If Notenwert > 1 And Notenwert < 33 Then
                    ' Notes of the other voice are skipped here, so each call lays out a single
                    ' voice.
                    If NotenBild(Sort(a), 9) = ZitherStimme Then
                        ' es ist eine Note der gerade gespielten Stimme
                        ' ------------------------------------------------------------------
                        ' ------------------------------------------------------------------
                        ' Noten
                        ' ------------------------------------------------------------------
                        ' ------------------------------------------------------------------
                        ' Sterntext nachträglich in die Noten einfügen
                        If Unterstern > 0 Then
                            ' Every row allocation advances c only while it is below that array's
                            ' upper bound minus one. At capacity, later rows overwrite the last
                            ' row instead of running past the arrays.
                            If c < UBound(BlattDatenNotenTextNummer) - 1 Then c += 1
                            BlattDatenNotenTextNummer(c) = NotenBild(Sort(Unterstern), 6)
                        End If
                        ' die Note
                        ' ---------------------------------------------
                        If c < UBound(BlattDatenTaktNummer) - 1 Then c += 1
                        ' Remembered so a SchluderStern text written later in this iteration can
                        ' copy this row's string and position.
                        SchluderSternIndex = c
                        BlattDaten(c, 1) = 0
                        BlattDaten(c, 2) = NotenBild(Sort(a), 9)
                        ' Column 8 gives the tone, and ZitherSaite maps it to a string of the
                        ' current instrument. A result of 0 means the instrument has no string for
                        ' it.
                        ErsteSaite = NotenBild(Sort(a), 8)
                        Saite = ZitherSaite(ErsteSaite, InstrumentNummer)
                        ' A missing string marks the element red through NotenBildFehler and sets
                        ' SaitenFehler for the warning after the loop. The row is still written so
                        ' the layout continues.
                        If Saite = 0 Then
                            NotenBildFehler(Sort(a)) = "Saite fehlt"
                            NotenBildFehlerZeile(Sort(a)) = NotenBild(Sort(a), 1)
                            SaitenFehler = True
                            ' Tones outside the instrument's range get a string extrapolated from
                            ' the nearest end, one string per tone step. Example: if
                            ' ZitherSaite(TonLetzteSaite) is 30 and the tone lies 2 above
                            ' TonLetzteSaite, the row uses string 32.
                            If ErsteSaite < TonErsteSaite Then
                                Saite = ZitherSaite(TonErsteSaite, InstrumentNummer) - (TonErsteSaite - ErsteSaite)
                            End If
                            If ErsteSaite > TonLetzteSaite Then
                                Saite = ZitherSaite(TonLetzteSaite, InstrumentNummer) + ErsteSaite - TonLetzteSaite
                            End If
                        End If
                        BlattDaten(c, 3) = Saite
                        BlattDaten(c, 4) = NotenBild(Sort(a), 4)

                        ' A positive Bereich2AnfangSaite splits the strings into two regions with
                        ' their own spacing.
                        BS = Bereich2AnfangSaite(InstrumentNummer)
                        If BS > 0 Then
                            If Saite > BS Then
                                ' Example: BS = 10, Saite = 13, first spacing plus correction 20,
                                ' second 15, GrafikLinksMax 50 gives 9*20 + 3*15 + 50 = 275.
                                ' String 5 gives 4*20 + 50 = 130.
                                BlattDaten(c, 5) = (BS - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + (Saite - BS) * (SaitenAbstand2 + SaitenAbstandKorrektur2) + GrafikLinksMax
                            Else
                                BlattDaten(c, 5) = (Saite - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + GrafikLinksMax
                            End If
                        Else
                            BlattDaten(c, 5) = (Saite - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + GrafikLinksMax
                        End If
                        ' Every row written here gets the same top margin as its vertical
                        ' position.
                        BlattDaten(c, 6) = GrafikObenMax
                        ' Fills the text row reserved just above, aligned to this note's string
                        ' and height and shifted left by NotenTextVerschiebungX. The pending index
                        ' is then cleared.
                        If Unterstern > 0 Then
                            BlattDaten(c - 1, 3) = Saite
                            BlattDaten(c - 1, 4) = NotenBild(Sort(Unterstern), 4)
                            BlattDaten(c - 1, 5) = BlattDaten(c, 5) - NotenTextVerschiebungX(c - 1)
                            BlattDaten(c - 1, 6) = BlattDaten(c, 6)
                            Unterstern = 0
                        End If
                        ' The parallel arrays share the row index c, so row c collects all
                        ' attributes of this note.
                        BlattDatenTonart(c) = Tonart(NotenBild(Sort(a), 1))
                        BlattDatenBindebogen(c) = NotenBildBindebogen(Sort(a))
                        BlattDatenWiederholZeichen(c) = NotenBildWiederholZeichen(Sort(a))
                        BlattDatenTaktNummer(c) = NotenBildTaktNummer(Sort(a), ZitherStimme)
                        BlattDatenSchluss(c) = NotenBildSchluss(Sort(a))
                        BlattDatenTriolen(c) = NotenBildTriolen(Sort(a), 1)
                        BlattDatenFermate(c) = NotenBildFermate(Sort(a))
                        BlattDatenZeitTakt(c) = ZeitTaktArray(Sort(a))
                        ' Copies chord slots 1 to 6 and counts the non-empty names. The count is
                        ' stored as text in slot 0. An unset slot compares equal to "" and is not
                        ' counted.
                        akk = 0
                        For b = 1 To 6
                            BlattDatenAkkorde(c, b) = NotenBildAkkorde(Sort(a), b)
                            If BlattDatenAkkorde(c, b) > "" Then akk = akk + 1
                            BlattDatenMoll(c, b) = NotenBildMoll(Sort(a), b)
                            BlattDatenAkkordbogen(c, b) = NotenBildAkkordbogen(Sort(a), b)
                        Next
                        BlattDatenAkkorde(c, 0) = CStr(akk)
                    End If
                End If
            Else
                ' eine Pause
                ' ------------------------------------------------------------------
                ' ------------------------------------------------------------------
                ' Dynamik bzw. Wiederholungszeichen bzw. Schluss
                ' ------------------------------------------------------------------
                ' ------------------------------------------------------------------
                If NotenBildDynamik(Sort(a)) > 0 Then
                    ' Dynamik füllen
                    ' ---------------------------------------------
                    If c < UBound(BlattDatenDynamik) - 1 Then c += 1
                    ' A dynamic mark gets its own row of type 1 at the element's string. Its mark
                    ' is kept in BlattDatenDynamik, and column 4 is not filled.
                    BlattDaten(c, 1) = 1
                    BlattDaten(c, 2) = NotenBild(Sort(a), 9)
                    Saite = ZitherSaite(NotenBild(Sort(a), 8), InstrumentNummer)
                    BlattDaten(c, 3) = Saite
                    BlattDatenDynamik(c) = NotenBildDynamik(Sort(a))
                    BS = Bereich2AnfangSaite(InstrumentNummer)
                    If BS > 0 Then
                        If Saite > BS Then
                            BlattDaten(c, 5) = (BS - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + (Saite - BS) * (SaitenAbstand2 + SaitenAbstandKorrektur2) + GrafikLinksMax
                        Else
                            BlattDaten(c, 5) = (Saite - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + GrafikLinksMax
                        End If
                    Else
                        BlattDaten(c, 5) = (Saite - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + GrafikLinksMax
                    End If
                    BlattDaten(c, 6) = GrafikObenMax
                End If
                ' Values 2 to 32 here are rests. Only voice 1 writes a rest row, but the closing
                ' and repeat marks below are copied for either voice.
                If NotenBild(Sort(a), 4) > 1 And NotenBild(Sort(a), 4) < 33 Then
                    ' ------------------------------------------------------------------
                    ' ------------------------------------------------------------------
                    ' Pausen
                    ' ------------------------------------------------------------------
                    ' ------------------------------------------------------------------
                    If ZitherStimme = 1 Then
                        ' Any Oberstern text is written as a row just before the rest row and
                        ' positioned after it, in the same way as for notes.
                        If NotenBildPausen(Sort(a)) > 0 Then
                            ' Die Pausen gibt es (normalerweise) nur in der Stimme 1 aber nicht 2
                            If Oberstern > 0 Then
                                ' Nun muß der Sterntext nachträglich in die Pause eingefügt werden
                                If c < UBound(BlattDatenNotenTextNummer) - 1 Then c += 1
                                BlattDatenNotenTextNummer(c) = NotenBild(Sort(Oberstern), 6)
                            End If
                            If c < UBound(BlattDatenTaktNummer) - 1 Then c += 1
                            SchluderSternIndex = c
                            BlattDaten(c, 1) = 1
                            BlattDaten(c, 2) = NotenBild(Sort(a), 9)
                            Saite = ZitherSaite(NotenBild(Sort(a), 8), InstrumentNummer)
                            BlattDaten(c, 3) = Saite
                            BlattDaten(c, 4) = NotenBild(Sort(a), 4)
                            BS = Bereich2AnfangSaite(InstrumentNummer)
                            If BS > 0 Then
                                If Saite > BS Then
                                    BlattDaten(c, 5) = (BS - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + (Saite - BS) * (SaitenAbstand2 + SaitenAbstandKorrektur2) + GrafikLinksMax
                                Else
                                    BlattDaten(c, 5) = (Saite - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + GrafikLinksMax
                                End If
                            Else
                                BlattDaten(c, 5) = (Saite - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + GrafikLinksMax
                            End If
                            BlattDaten(c, 6) = GrafikObenMax
                            If Oberstern > 0 Then
                                BlattDaten(c - 1, 3) = Saite
                                BlattDaten(c - 1, 4) = NotenBild(Sort(Oberstern), 4)
                                BlattDaten(c - 1, 5) = BlattDaten(c, 5) - NotenTextVerschiebungX(c - 1)
                                BlattDaten(c - 1, 6) = BlattDaten(c, 6)
                                Oberstern = 0
                            End If
                            ' Splits the rest length greedily into pieces of PausenZeichen, then
                            ' at most one half piece, then any remainder. The pieces go into slots
                            ' 1 upward and their count into slot 0.
                            Quersumme = NotenBildPausen(Sort(a))
                            PausenNummer = 0
                            ' Example with PausenZeichen 8 and length 22: 8, 8, remainder 6; 6 >=
                            ' 4 gives 4, remainder 2 gives 2, so four pieces 8, 8, 4, 2.
                            If Quersumme >= PausenZeichen Then
                                Do
                                    PausenNummer += 1
                                    BlattDatenPausen(c, PausenNummer) = PausenZeichen
                                    Quersumme = Quersumme - PausenZeichen
                                Loop Until Quersumme < PausenZeichen
                                If Quersumme >= PausenZeichen / 2 Then
                                    PausenNummer += 1
                                    BlattDatenPausen(c, PausenNummer) = PausenZeichen / 2
                                    Quersumme = Quersumme - PausenZeichen / 2
                                    If Quersumme > 0 Then
                                        PausenNummer += 1
                                        BlattDatenPausen(c, PausenNummer) = Quersumme
                                    End If
                                End If
                            Else
                                ' Shorter than one full piece. Example with PausenZeichen 8:
                                ' length 5 gives 4 and 1, length 3 gives a single piece 3.
                                If Quersumme >= PausenZeichen / 2 Then
                                    PausenNummer += 1
                                    BlattDatenPausen(c, PausenNummer) = PausenZeichen / 2
                                    Quersumme = Quersumme - PausenZeichen / 2
                                    If Quersumme > 0 Then
                                        PausenNummer += 1
                                        BlattDatenPausen(c, PausenNummer) = Quersumme
                                    End If
                                Else
                                    PausenNummer += 1
                                    BlattDatenPausen(c, PausenNummer) = Quersumme
                                End If
                            End If
                            BlattDatenPausen(c, 0) = PausenNummer
                            ' AkkordBeiPausen 1 copies only chord slot 1, and 2 copies all six.
                            ' Slot 0 is rewritten after each slot with the running count of
                            ' non-empty names.
                            If AkkordBeiPausen > 0 Then
                                If AkkordBeiPausen = 1 Then i = 1
                                If AkkordBeiPausen = 2 Then i = 6
                                akk = 0
                                For b = 1 To i
                                    BlattDatenAkkorde(c, b) = NotenBildAkkorde(Sort(a), b)
                                    If BlattDatenAkkorde(c, b) > "" Then akk = akk + 1
                                    BlattDatenMoll(c, b) = NotenBildMoll(Sort(a), b)
                                    BlattDatenAkkordbogen(c, b) = NotenBildAkkordbogen(Sort(a), b)
                                    BlattDatenAkkorde(c, 0) = CStr(akk)
                                Next
                            End If
                        End If
                    End If
                    ' Fills the marks only if row c has none yet. When no rest row was added, as
                    ' in voice 2, the marks land on the last row written, usually the preceding
                    ' note.
                    If BlattDatenSchluss(c) = 0 Then BlattDatenSchluss(c) = NotenBildSchluss(Sort(a))
                    If BlattDatenWiederholZeichen(c) = 0 Then BlattDatenWiederholZeichen(c) = NotenBildWiederholZeichen(Sort(a))
                End If
                If NotenBildTeileNummer(Sort(a)) > 0 Then
                    ' ------------------------------------------------------------------
                    ' ------------------------------------------------------------------
                    ' Teilenummer
                    ' ------------------------------------------------------------------
                    ' ------------------------------------------------------------------
                    If c < UBound(BlattDatenTaktNummer) - 1 Then c += 1
                    ' A part number gets its own type-1 row at the element's string. Column 4 is
                    ' also copied into BlattDatenTeileNummer.
                    BlattDaten(c, 1) = 1
                    BlattDaten(c, 2) = NotenBild(Sort(a), 9)
                    Saite = ZitherSaite(NotenBild(Sort(a), 8), InstrumentNummer)
                    BlattDaten(c, 3) = Saite
                    BlattDaten(c, 4) = NotenBild(Sort(a), 4)
                    BS = Bereich2AnfangSaite(InstrumentNummer)
                    If BS > 0 Then
                        If Saite > BS Then
                            BlattDaten(c, 5) = (BS - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + (Saite - BS) * (SaitenAbstand2 + SaitenAbstandKorrektur2) + GrafikLinksMax
                        Else
                            BlattDaten(c, 5) = (Saite - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + GrafikLinksMax
                        End If
                    Else
                        BlattDaten(c, 5) = (Saite - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + GrafikLinksMax
                    End If
                    BlattDaten(c, 6) = GrafikObenMax
                    BlattDatenTeileNummer(c) = BlattDaten(c, 4)
                End If
            End If

            If NotenBildKunstPausen(Sort(a), 1) > 0 Then
                ' ------------------------------------------------------------------
                ' ------------------------------------------------------------------
                ' Kunstpause in der Stimme 2 ist ein Stern (für eine Sternverschrift in Stimme 2 kein Sinn)
                ' ------------------------------------------------------------------
                ' ------------------------------------------------------------------
                If KunstpausenStern > 0 Then
                    ' Nun muß der Sterntext nachträglich in die Kunstpause eingefügt werden
                    If c < UBound(BlattDatenNotenTextNummer) - 1 Then c += 1
                    BlattDatenNotenTextNummer(c) = NotenBild(Sort(KunstpausenStern), 6)
                End If
                ' An artificial rest always adds a type-1 row. Any pending KunstpausenStern text
                ' goes into the row just before it.
                If c < UBound(BlattDatenTaktNummer) - 1 Then c += 1
                SchluderSternIndex = c
                BlattDaten(c, 1) = 1
                BlattDaten(c, 2) = NotenBild(Sort(a), 9)
                ' Chords come from the artificial-rest arrays, following the same AkkordBeiPausen
                ' rule as ordinary rests.
                If AkkordBeiPausen > 0 Then
                    If AkkordBeiPausen = 1 Then i = 1
                    If AkkordBeiPausen = 2 Then i = 6
                    akk = 0
                    For b = 1 To i
                        BlattDatenAkkorde(c, b) = NotenBildKunstPausenAkkorde(Sort(a), b)
                        If BlattDatenAkkorde(c, b) > "" Then akk = akk + 1
                        BlattDatenMoll(c, b) = NotenBildKunstPausenMoll(Sort(a), b)
                        BlattDatenAkkordbogen(c, b) = NotenBildKunstPausenAkkordBogen(Sort(a), b)
                        BlattDatenAkkorde(c, 0) = CStr(akk)
                    Next
                End If
                ' Column 2 of NotenBildKunstPausen selects the kind, and each kind looks ahead for
                ' a target element. Kinds 0, 2, 3, 5 and 6 take the next voice-2 note; kind 1
                ' takes the next bracket sign (111 to 114). The row's string is then placed from
                ' that target.
                If NotenBildKunstPausen(Sort(a), 2) = 0 Then
                    ' Sternverschriften
                    ' die erste nachfolgende Note der Stimme 2 suchen
                    ' wenn keine Note kommt, ohne Bogen darstellen
                    NachfolgeNote = 0
                    For b = a + 1 To pNotenBildMax
                        If NotenBild(Sort(b), 5) <> 0 Then
                            If NotenBild(Sort(b), 9) = 2 Then
                                NachfolgeNote = b
                                Exit For
                            End If
                        End If
                    Next
                End If
                If NotenBildKunstPausen(Sort(a), 2) = 1 Then
                    ' Klammer suchen: das nachfolgende Klammerzeichen suchen
                    NachfolgeNote = 0
                    For b = a + 1 To pNotenBildMax
                        Select Case NotenBild(Sort(b), 4)
                            Case 111 To 114
                                NachfolgeNote = b
                                Exit For
                        End Select
                    Next
                End If
                If NotenBildKunstPausen(Sort(a), 2) = 2 Then
                    ' Ziehharmonika: die erste nachfolgende Note der Stimme 2 suchen
                    NachfolgeNote = 0
                    For b = a + 1 To pNotenBildMax
                        If NotenBild(Sort(b), 5) <> 0 Then
                            If NotenBild(Sort(b), 9) = 2 Then
                                NachfolgeNote = b
                                Exit For
                            End If
                        End If
                    Next
                End If
                If NotenBildKunstPausen(Sort(a), 2) = 3 Then
                    ' Klammer-Doppelpfeil: die erste nachfolgende Note der Stimme 2 suchen
                    NachfolgeNote = 0
                    For b = a + 1 To pNotenBildMax
                        If NotenBild(Sort(b), 5) <> 0 Then
                            If NotenBild(Sort(b), 9) = 2 Then
                                NachfolgeNote = b
                                Exit For
                            End If
                        End If
                    Next
                    ' Records which row belongs to this element, so the voice-2 pass after the
                    ' loop can move a 105 repeat mark onto it.
                    NotenBildBlattDatenZeiger(Sort(a)) = c
                End If
                If NotenBildKunstPausen(Sort(a), 2) = 4 Then
                    ' normaler Doppelpfeil: die erste nachfolgende Note der Stimme 2 suchen
                    NachfolgeNote = 0
                    For b = a + 1 To pNotenBildMax
                        If NotenBild(Sort(b), 5) <> 0 Then
                            If NotenBild(Sort(b), 9) = 2 Then
                                NachfolgeNote = b
                                ' If that note carries closing mark 122, the mark moves to this
                                ' row and no target is used, so the row stays at the current
                                ' string.
                                If NotenBildSchluss(Sort(b)) = 122 Then
                                    BlattDatenSchluss(c) = 122
                                    NachfolgeNote = 0
                                    Exit For
                                End If
                                Exit For
                            End If
                        End If
                    Next
                End If
                If NotenBildKunstPausen(Sort(a), 2) = 5 Then
                    ' Refrain (abgerissener Pfeil): die erste nachfolgende Note der Stimme 2 suchen
                    NachfolgeNote = 0
                    For b = a + 1 To pNotenBildMax
                        If NotenBild(Sort(b), 5) <> 0 Then
                            If NotenBild(Sort(b), 9) = 2 Then
                                NachfolgeNote = b
                                Exit For
                            End If
                        End If
                    Next
                End If
                If NotenBildKunstPausen(Sort(a), 2) = 6 Then
                    ' Notenschrägstrich: die erste nachfolgende Note der Stimme 2 suchen
                    NachfolgeNote = 0
                    For b = a + 1 To pNotenBildMax
                        If NotenBild(Sort(b), 5) <> 0 Then
                            If NotenBild(Sort(b), 9) = 2 Then
                                NachfolgeNote = b
                                Exit For
                            End If
                        End If
                    Next
                    ' Records the row for the later pass, which looks for mark 104 for this kind.
                    NotenBildBlattDatenZeiger(Sort(a)) = c
                End If
                ' Saite still holds the string of the last row written before this one, possibly
                ' from an earlier element. With a target, the row is placed between that string
                ' and the target's.
                If NachfolgeNote > 0 Then
                    ZielSaite = ZitherSaite(NotenBild(Sort(NachfolgeNote), 8), InstrumentNummer)
                    ' Without a previous string, the row goes one string before the target, or on
                    ' the target when it is string 1.
                    If Saite = 0 Then
                        If ZielSaite > 1 Then
                            BlattDaten(c, 3) = ZielSaite - 1 ' rechts von der oberen Saite
                        Else
                            BlattDaten(c, 3) = ZielSaite
                        End If
                    Else
                        ' Midpoint rounded down. Example: previous string 12 and target 17 give
                        ' Floor(14.5) = 14.
                        BlattDaten(c, 3) = Math.Floor((Saite + ZielSaite) / 2)
                    End If
                Else
                    ' Without a target the row keeps the previous string.
                    BlattDaten(c, 3) = Saite
                End If
                BlattDaten(c, 4) = NotenBild(Sort(a), 4)

                ' The chosen string is read back so the position formula and a later midpoint use
                ' it.
                Saite = BlattDaten(c, 3)
                BS = Bereich2AnfangSaite(InstrumentNummer)
                If BS > 0 Then
                    If Saite > BS Then
                        BlattDaten(c, 5) = (BS - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + (Saite - BS) * (SaitenAbstand2 + SaitenAbstandKorrektur2) + GrafikLinksMax
                    Else
                        BlattDaten(c, 5) = (Saite - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + GrafikLinksMax
                    End If
                Else
                    BlattDaten(c, 5) = (Saite - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1) + GrafikLinksMax
                End If
                BlattDaten(c, 6) = GrafikObenMax
                ' Fills the star-text row reserved before this row, aligned to the artificial
                ' rest.
                If KunstpausenStern > 0 Then
                    BlattDaten(c - 1, 3) = Saite
                    BlattDaten(c - 1, 4) = NotenBild(Sort(KunstpausenStern), 4)
                    BlattDaten(c - 1, 5) = BlattDaten(c, 5) - NotenTextVerschiebungX(c - 1)
                    BlattDaten(c - 1, 6) = BlattDaten(c, 6)
                    KunstpausenStern = 0
                End If
                ' The artificial-rest length is split into rest pieces by the same greedy rule as
                ' ordinary rests.
                Quersumme = NotenBildKunstPausen(Sort(a), 1)
                PausenNummer = 0
                If Quersumme >= PausenZeichen Then
                    Do
                        PausenNummer += 1
                        BlattDatenPausen(c, PausenNummer) = PausenZeichen
                        Quersumme = Quersumme - PausenZeichen
                    Loop Until Quersumme < PausenZeichen
                    If Quersumme >= PausenZeichen / 2 Then
                        PausenNummer += 1
                        BlattDatenPausen(c, PausenNummer) = PausenZeichen / 2
                        Quersumme = Quersumme - PausenZeichen / 2
                        If Quersumme > 0 Then
                            PausenNummer += 1
                            BlattDatenPausen(c, PausenNummer) = Quersumme
                        End If
                    End If
                Else
                    If Quersumme >= PausenZeichen / 2 Then
                        PausenNummer += 1
                        BlattDatenPausen(c, PausenNummer) = PausenZeichen / 2
                        Quersumme = Quersumme - PausenZeichen / 2
                        If Quersumme > 0 Then
                            PausenNummer += 1
                            BlattDatenPausen(c, PausenNummer) = Quersumme
                        End If
                    Else
                        PausenNummer += 1
                        BlattDatenPausen(c, PausenNummer) = Quersumme
                    End If
                End If
                BlattDatenPausen(c, 0) = PausenNummer
            End If

            ' A star closer to the previous note gets its text row after everything written in
            ' this iteration. It copies string and height from row SchluderSternIndex, shifted
            ' left by this row's NotenTextVerschiebungX.
            If SchluderStern > 0 Then
                ' nun muß der Sterntext nachträglich eingefügt werden
                If c < UBound(BlattDatenNotenTextNummer) - 1 Then c += 1
                BlattDatenNotenTextNummer(c) = NotenBild(Sort(SchluderStern), 6)

                BlattDaten(c, 3) = BlattDaten(SchluderSternIndex, 3)
                BlattDaten(c, 4) = NotenBild(Sort(SchluderStern), 4)
                BlattDaten(c, 5) = BlattDaten(SchluderSternIndex, 5) - NotenTextVerschiebungX(c)
                BlattDaten(c, 6) = BlattDaten(SchluderSternIndex, 6)
                SchluderStern = 0
            End If
        Next

        ' Sets a string for the row after the last one, one step further in the direction of the
        ' last two rows. Example: strings 14 then 16 give 18. Only column 3 of that row is filled.
        If c > 0 Then
            BlattDaten(c + 1, 3) = BlattDaten(c, 3) + BlattDaten(c, 3) - BlattDaten(c - 1, 3)
        End If
        ' pBlattDatenMax is set before the warning, so it holds the last row even if the user
        ' cancels.
        pBlattDatenMax = c
        If SaitenFehler = True Then
            ' The warning appears only in the first pass and only once per sheet, because
            ' ZitherBlattFehler stays True afterwards.
            If ZitherBlattDurchgang = 1 And ZitherBlattFehler = False Then
                ZitherBlattFehler = True
                Warnung = MsgBox(frmZitherSprache.UebersetzenSatz("Saite nicht vorhanden --> andere Tonart oder anderes Instrument wählen !") &
                                 vbCrLf &
                                 frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Noten sind nach 'Abbrechen' rot markiert !"),
                                 vbOKCancel + vbCritical,
                                 frmZitherSprache.UebersetzenWort("Zither-Blatt Problem"))
                ' Cancel sets Abbruch and leaves before the voice-2 repeat-mark pass.
                If Warnung = vbCancel Then
                    Abbruch = True
                    Exit Sub
                End If
            End If
        End If
        ' For voice 2, moves repeat marks onto the artificial-rest rows recorded in
        ' NotenBildBlattDatenZeiger. Kind 3 takes mark 105 and kind 6 takes mark 104.
        If ZitherStimme = 2 Then
            ' vor der Zweitstimme Wiederholungszeichen löschen, wenn es vorher in der ersten Stimme schon existiert
            For a = 1 To pNotenBildMax
                c = NotenBildBlattDatenZeiger(Sort(a))
                If c > 0 Then
                    If NotenBildKunstPausen(Sort(a), 2) = 3 Then
                        ' Klammer-Doppelpfeil
                        For b = c + 2 To 1 Step -1
                            If BlattDatenWiederholZeichen(b) = 105 Then
                                ' Akkordpfeile - Klammer-Doppelpfeil
                                BlattDatenWiederholZeichen(c) = BlattDatenWiederholZeichen(b)
                                If c <> b Then BlattDatenWiederholZeichen(b) = 0
                                Exit For
                            End If
                        Next
                    End If
                    ' Same move for the note-slash kind, using repeat mark 104.
                    If NotenBildKunstPausen(Sort(a), 2) = 6 Then
                        ' Notenschrägstrich
                        For b = c + 2 To 1 Step -1
                            If BlattDatenWiederholZeichen(b) = 104 Then
                                ' Akkordpfeile - Notenstrich-Pfeil
                                BlattDatenWiederholZeichen(c) = BlattDatenWiederholZeichen(b)
                                If c <> b Then BlattDatenWiederholZeichen(b) = 0
                                Exit For
                            End If
                        Next
                    End If
                End If
            Next
        End If
    End Sub
End Module
