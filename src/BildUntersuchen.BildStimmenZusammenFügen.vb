' Resamples a pattern image by an averaging factor, clears the recognition result arrays, reads a
' saved note file into the table for one voice, and merges two voice tables into one combined note
' table. All routines work on shared module-level arrays and their Max counters rather than on
' parameters and return values. BildStimmenZusammenFügen reads BildNotenBildSti1 and
' BildNotenBildSti2, which BildZitherDateiLesen fills when BildStimme is 1 and 2 respectively. The
' merge works one line segment at a time. It gives every note a running x position and a running
' time, then writes the result into BildNotenBild and BildSort before sorting and rastering.
' MusterKorrekturRechnen and ArrayLöschen stand apart from this path and only share module state.
Partial Module BildUntersuchen
    Public Sub MusterKorrekturRechnen()
        Dim xAnf, xEnd, yAnf, yEnd As Single
        Dim x1, y1 As Integer
        Dim xRandAbst, xAbst, xKorrAbst, yRandAbst, yAbst, yKorrAbst As Single
        Dim xEcken2, x2, xEcken, yEcken2, y2, yEcken As Integer
        Dim SummeFarbwert, WertA, WertB, WertC, WertD, WertE As Integer
        Dim xK, yK As Integer

        'keine Musterkorrektur
        If MusterKorrFaktor = 1 Then
            For yK = 0 To yMusterKopieMax
                For xK = 0 To xMusterKopieMax
                    MusterKorrektur(xK, yK) = MusterKopie(xK, yK)
                Next
            Next
            xMusterKorrMax = xMusterKopieMax
            yMusterKorrMax = yMusterKopieMax
            Exit Sub
        End If

        'Musterkorrektur rechnen
        For yK = 0 To yMusterKopieMax
            For xK = 0 To xMusterKopieMax
                MusterKorrektur(xK, yK) = GrauWertWeiss
            Next
        Next
        xMusterKorrMax = xMusterKopieMax
        yMusterKorrMax = yMusterKopieMax

        x1 = 0
        y1 = 0
        ' Each output cell covers the source window from Anf to End, which is MusterKorrFaktor
        ' pixels wide in each axis. End becomes the next cell's Anf, so windows tile with no gap,
        ' and x1 and y1 count the output cells.
        yAnf = 0
        yEnd = yAnf + MusterKorrFaktor
        Do
            x1 = 0
            xAnf = 0
            xEnd = xAnf + MusterKorrFaktor
            Do
                'Berechnung in x-Richtung -----------------------
                xRandAbst = Math.Floor(xAnf + 1) - xAnf
                xEcken2 = Math.Floor(xAnf)
                xKorrAbst = xEnd - Math.Floor(xEnd)
                xEcken = Math.Floor(xEnd)

                ' Anf and End grow by repeated Single additions, so a tolerance of 0.01 stands in
                ' for an exact integer test. A window edge within that distance counts as a pixel
                ' boundary with no partial pixel.
                If Math.Abs(xAnf - Math.Floor(xAnf)) < 0.01 Then 'xAnf ist ganzzahlig
                    xAbst = 1
                    x2 = Math.Floor(xAnf)
                    xRandAbst = 0
                End If
                If Math.Abs(xEnd - Math.Floor(xEnd)) < 0.01 Then 'xEnd ist ganzzahlig
                    xAbst = 1
                    x2 = Math.Round(Math.Floor(xEnd) - 1)
                    xKorrAbst = 0
                End If
                ' Both edges fall inside pixels, so the full pixels start one past xAnf's pixel.
                ' For example, 1.25 to 2.5 gives x2 = 2 and xAbst = Floor(0.5) = 0, which leaves
                ' only the two partial pixels.
                If Math.Abs(xAnf - Math.Floor(xAnf)) > 0.01 And Math.Abs(xEnd - Math.Floor(xEnd)) > 0.01 Then
                    x2 = Math.Floor(xAnf + 1)
                    xAbst = Math.Floor(xEnd - x2)
                End If

                'Berechnung in y-Richtung -----------------------
                yRandAbst = Math.Floor(yAnf + 1) - yAnf
                yEcken2 = Math.Floor(yAnf)
                yKorrAbst = yEnd - Math.Floor(yEnd)
                yEcken = Math.Floor(yEnd)

                If Math.Abs(yAnf - Math.Floor(yAnf)) < 0.01 Then 'yAnf ist ganzzahlig
                    yAbst = 1
                    y2 = Math.Floor(yAnf)
                    yRandAbst = 0
                End If
                If Math.Abs(yEnd - Math.Floor(yEnd)) < 0.01 Then 'yEnd ist ganzzahlig
                    yAbst = 1
                    y2 = Math.Round(Math.Floor(yEnd) - 1)
                    yKorrAbst = 0
                End If
                If Math.Abs(yAnf - Math.Floor(yAnf)) >= 0.01 And Math.Abs(yEnd - Math.Floor(yEnd)) >= 0.01 Then
                    y2 = Math.Floor(yAnf + 1)
                    yAbst = Math.Floor(yEnd - y2)
                End If

                'Berechnung der Ecken --------------------
                If yAbst > 0 Or xAbst > 0 Then
                    WertA = xAbst * yAbst * MusterKopie(x2, y2)
                    WertB = yAbst * xKorrAbst * MusterKopie(xEcken, y2) + xAbst * yKorrAbst * MusterKopie(x2, yEcken)
                    WertC = xKorrAbst * yKorrAbst * MusterKopie(xEcken, yEcken) + xKorrAbst * yRandAbst * MusterKopie(xEcken, yEcken2)
                    WertD = yAbst * xRandAbst * MusterKopie(xEcken2, y2) + xAbst * yRandAbst * MusterKopie(x2, yEcken2)
                    WertE = xRandAbst * yRandAbst * MusterKopie(xEcken2, yEcken2) + xRandAbst * yKorrAbst * MusterKopie(xEcken2, yEcken)
                End If

                'nur die vier Eckpunkte
                If yAbst = 0 And xAbst = 0 Then
                    WertA = xRandAbst * yRandAbst * MusterKopie(xEcken2, yEcken2)
                    WertB = xKorrAbst * yRandAbst * MusterKopie(xEcken, yEcken2)
                    WertC = xRandAbst * yKorrAbst * MusterKopie(xEcken2, yEcken)
                    WertD = xKorrAbst * yKorrAbst * MusterKopie(xEcken, yEcken)
                    WertE = 0
                End If

                SummeFarbwert = WertA + WertB + WertC + WertD + WertE
                ' The weights add up to the window area, MusterKorrFaktor squared, so dividing by
                ' it gives the mean grey value of the window, rounded to the nearest integer.
                MusterKorrektur(x1, y1) = Math.Round(SummeFarbwert / Math.Pow(MusterKorrFaktor, 2))

                ' Stepping stops once a window's rounded end passes the last source column. A
                ' window that would reach past the image is never sampled.
                xAnf = xEnd
                xEnd = xAnf + MusterKorrFaktor
                x1 = x1 + 1
            Loop Until Math.Round(xEnd) > xMusterKopieMax
            yAnf = yEnd
            yEnd = yAnf + MusterKorrFaktor
            y1 = y1 + 1
        Loop Until Math.Round(yEnd) > yMusterKopieMax
        ' x1 and y1 count the cells written, so the maxima are the last computed column and row.
        xMusterKorrMax = x1 - 1
        yMusterKorrMax = y1 - 1

    End Sub

    ''' <summary>
    ''' Resets every found-pattern and recognized-element array and its counter to zero, so a new
    ''' recognition run starts without entries from an earlier image.
    ''' </summary>
    Public Sub ArrayLöschen()
        Array.Clear(MusterGefundenName, 0, MusterGefundenName.Length)
        Array.Clear(MusterGefundenPosition, 0, MusterGefundenPosition.Length)

        Array.Clear(HalsArray, 0, HalsArray.Length)
        Array.Clear(TaktStrich, 0, TaktStrich.Length)
        Array.Clear(PunktArray, 0, PunktArray.Length)
        Array.Clear(BindeBogen, 0, BindeBogen.Length)
        Array.Clear(Textfelder, 0, Textfelder.Length)

        Array.Clear(AkkordMasse, 0, AkkordMasse.Length)
        Array.Clear(AkkordLinien, 0, AkkordLinien.Length)
        Array.Clear(AkkordBuchstaben, 0, AkkordBuchstaben.Length)
        Array.Clear(AkkBogenPunkte, 0, AkkBogenPunkte.Length)

        MusterGefundenMax = 0
        HalsMax = 0
        TaktStrichMax = 0
        BindeBogenMax = 0
        TextFelderMax = 0
        AkkordMasseMax = 0
        AkkordLinienMax = 0
        AkkordeMax = 0
        AkkBogenPunkteMax = 0
    End Sub

    Public Sub BildZitherDateiLesen()
        Dim Zaehler, ZaehlerNote2, ZaehlerNote, FileNr, AbbruchCode, NotenStimme As Integer
        Dim DummyEingabe2, DummyEingabe As Single
        Dim Meldung As String = ""
        Dim DummyStr3 As String = ""
        Dim DummyStr2 As String = ""

        ' Text output position counters start over because a new file replaces the current picture
        ' data.
        ZeilenAusgabe = 0
        ZeilenAusgabeVon = 0

        Array.Clear(BildTaktart, 0, BildTaktart.Length)
        Array.Clear(BildNotenBild, 0, BildNotenBild.Length)
        Array.Clear(BildSort, 0, BildSort.Length)

        ' Each of the nine key entries is first set to the marker -100.
        For Zaehler = 1 To 9
            BildTonart(Zaehler) = -100
        Next

        ' Only the table of the voice being loaded is cleared. The other voice's table stays as it
        ' is, so both voices can be loaded one after the other and then merged.
        If BildStimme = 1 Then
            Array.Clear(BildNotenBildSti1, 0, BildNotenBildSti1.Length)
        End If
        If BildStimme = 2 Then
            Array.Clear(BildNotenBildSti2, 0, BildNotenBildSti2.Length)
        End If

        AbbruchCode = 0

        ' Uses the Visual Basic sequential Input reader. Each Input call takes the next delimited
        ' field, so fields must be read in exactly the order the file was written.
        Try
            FileNr = FreeFile()
            FileOpen(FileNr, ScannerPfadUndDateiName, OpenMode.Input) 'Datei öffnen
            Input(FileNr, BildStückName)
            Input(FileNr, BildKomponist)
            ' Layout and paper settings from the file header are read only to move past them.
            ' Their values are discarded and never reach the module state.
            Input(FileNr, DummyEingabe) 'Taktart Bildformat
            Input(FileNr, DummyEingabe)
            Input(FileNr, DummyEingabe) 'Tonart Bildformat
            Input(FileNr, DummyEingabe)
            Input(FileNr, DummyEingabe) 'Papierformat
            Input(FileNr, DummyEingabe) 'Druckformat
            Input(FileNr, DummyEingabe) 'BildxMin
            Input(FileNr, DummyEingabe) 'BildxMax
            Input(FileNr, DummyEingabe) 'PapierNotenzeilenMin
            Input(FileNr, DummyEingabe) 'PapierNotenzeilenMax
            Input(FileNr, DummyEingabe2) 'BildNotenzeilen
            Input(FileNr, DummyEingabe2) 'BildxNotenanfang
            Input(FileNr, DummyEingabe2) 'BildxNotenende
            Input(FileNr, DummyEingabe) 'BildxAbstNoten
            Input(FileNr, DummyEingabe) 'BildxAbstTaktstrich
            Input(FileNr, DummyEingabe)
            Input(FileNr, DummyStr2) 'Staffelmass1
            Input(FileNr, DummyStr2) 'Staffelmass2
            Input(FileNr, DummyStr2) 'Staffelmass3
            Input(FileNr, DummyStr3) 'Kritischer Abstand Notenbilder

            For Zaehler = 1 To 9
                Input(FileNr, BildTonart(Zaehler))
            Next
            ' An entry of -100 means no key given for that line, so it takes the previous line's
            ' value. Filling in ascending order lets one value carry forward over several empty
            ' lines.
            For Zaehler = 1 To 9
                If BildTonart(Zaehler) = -100 Then
                    BildTonart(Zaehler) = BildTonart(Zaehler - 1)
                End If
            Next
            For Zaehler = 1 To 9
                Input(FileNr, BildTaktart(Zaehler))
            Next
            ' The same carry-forward is applied to the time signatures, where 0 means not given.
            For Zaehler = 1 To 9 'keine Taktart eingetragen
                If BildTaktart(Zaehler) = 0 Then
                    BildTaktart(Zaehler) = BildTaktart(Zaehler - 1)
                End If
            Next


            Zaehler = 1
            ' The record code also serves as the error context. Before the first record it is
            ' still 0, which selects the header error message in the Catch block.
            Do While Not EOF(FileNr)
                Input(FileNr, AbbruchCode)
                Select Case AbbruchCode
                    Case 1 To 9 'Notenzeile
                        ' A note record stores its line number (1 to 9) in column 1, six values in
                        ' columns 2 to 7 and the voice in column 9. Column 8 keeps the zero from
                        ' the earlier clear.
                        BildNotenBild(Zaehler, 1) = AbbruchCode
                        Input(FileNr, BildNotenBild(Zaehler, 2))
                        Input(FileNr, BildNotenBild(Zaehler, 3))
                        Input(FileNr, BildNotenBild(Zaehler, 4))
                        Input(FileNr, BildNotenBild(Zaehler, 5))
                        Input(FileNr, BildNotenBild(Zaehler, 6))
                        Input(FileNr, BildNotenBild(Zaehler, 7))
                        Input(FileNr, NotenStimme)
                        BildNotenBild(Zaehler, 9) = NotenStimme
                        'neue Sortierungs-Nummer aufrufen
                        BildSort(Zaehler) = Zaehler
                    Case 10 'Textzeile
                        ' A text record has eleven fields plus its string. All of them are read
                        ' only to keep the reader aligned with the next record code, and nothing
                        ' is stored.
                        NotenStimme = 3
                        Input(FileNr, DummyEingabe)
                        Input(FileNr, DummyEingabe)
                        Input(FileNr, DummyEingabe)
                        Input(FileNr, DummyEingabe)
                        Input(FileNr, DummyEingabe)
                        Input(FileNr, DummyEingabe)
                        Input(FileNr, DummyEingabe)
                        Input(FileNr, DummyStr2) 'Kritischer Abstand Notenbilder
                        Input(FileNr, DummyEingabe)
                        Input(FileNr, DummyEingabe)
                        Input(FileNr, DummyEingabe)
                        Input(FileNr, DummyStr2) 'Textstring
                End Select
                ' Only note records (codes 1 to 9) take a row. Text records and unknown codes
                ' leave no row, so BildNotenBildMax counts only note rows.
                If AbbruchCode >= 1 And AbbruchCode <= 9 Then
                    Zaehler = Zaehler + 1
                End If
            Loop

            FileClose(FileNr)

        Catch ex As Exception
            ' The message depends on where reading stopped. With code 0 the header failed. With
            ' codes 1 to 9 the line and x position of the row being read are reported. With any
            ' other code no detail line is added.
            FileClose(FileNr)
            Select Case AbbruchCode
                Case 0
                    Meldung = My.Forms.frmZitherSprache.UebersetzenSatz("Stückdatenfehler: (Erste 25 Linien fehlerhaft)")
                Case 1 To 9
                    Meldung = My.Forms.frmZitherSprache.UebersetzenSatz("Notenfehler: Zeile=") & AbbruchCode & "; x-Pos=" & BildNotenBild(Zaehler, 2)
            End Select
            MsgBox(My.Forms.frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbNewLine &
                   My.Forms.frmZitherSprache.UebersetzenSatz("--> falsche oder fehlerhafte Datei !") & vbNewLine & Meldung,
                   MsgBoxStyle.Exclamation, My.Forms.frmZitherSprache.UebersetzenWort("Lese-Fehler !"))
            ' On failure the routine leaves before setting BildNotenBildMax or copying into the
            ' voice table, so the cleared voice table stays empty.
            Exit Sub
        End Try

        ' Zaehler already points one past the last stored note row, so subtracting 1 gives the
        ' number of rows.
        BildNotenBildMax = Zaehler - 1

        If BildStimme = 1 Then
            For Zaehler = 1 To 9
                BildTonartSti1(Zaehler) = BildTonart(Zaehler)
            Next
            For Zaehler = 1 To 9
                BildTaktartSti1(Zaehler) = BildTaktart(Zaehler)
            Next

            ZaehlerNote = 1
            For Zaehler = 1 To BildNotenBildMax
                For ZaehlerNote2 = 1 To 9
                    BildNotenBildSti1(ZaehlerNote, ZaehlerNote2) = BildNotenBild(Zaehler, ZaehlerNote2)
                Next
                ' Only rows with voice 0 or 1 advance the index. A row with a higher voice is
                ' copied but then overwritten by the next row. Rows with voice 0 also pass this
                ' test.
                If BildNotenBildSti1(ZaehlerNote, 9) <= 1 Then
                    ZaehlerNote = ZaehlerNote + 1
                End If
            Next
            BildNotenBildSti1Max = ZaehlerNote - 1

            ' The note and bar-line spacings for voice 1 are set to fixed values on every load and
            ' are not taken from the file.
            BildxAbstNoten1 = 40
            BildxAbstTaktstrich1 = 30

        End If

        If BildStimme = 2 Then
            For Zaehler = 1 To 9
                BildTonartSti2(Zaehler) = BildTonart(Zaehler)
            Next
            For Zaehler = 1 To 9
                BildTaktartSti2(Zaehler) = BildTaktart(Zaehler)
            Next

            ' Loading as voice 2 relabels voice-1 rows as voice 2. Any nonzero column 5 is set to
            ' -2 when column 4 is 32 and to 2 otherwise, matching the direction change noted
            ' below.
            ZaehlerNote = 1
            For Zaehler = 1 To BildNotenBildMax
                For ZaehlerNote2 = 1 To 9
                    BildNotenBildSti2(ZaehlerNote, ZaehlerNote2) = BildNotenBild(Zaehler, ZaehlerNote2)
                Next

                NotenStimme = BildNotenBildSti2(ZaehlerNote, 9)
                If NotenStimme = 1 Then 'die 1.Stimme Füße werden in die falsche Richtung gedreht
                    BildNotenBildSti2(ZaehlerNote, 9) = 2
                    If BildNotenBildSti2(ZaehlerNote, 5) <> 0 Then
                        If BildNotenBildSti2(ZaehlerNote, 4) = 32 Then
                            BildNotenBildSti2(ZaehlerNote, 5) = -2
                        Else
                            BildNotenBildSti2(ZaehlerNote, 5) = 2
                        End If
                    End If
                End If
                ' The test uses the voice read from the file, saved before the relabelling. This
                ' way relabelled voice-1 rows still advance the index, while rows marked above 1
                ' are overwritten by the next row.
                If NotenStimme <= 1 Then
                    ZaehlerNote = ZaehlerNote + 1
                End If
            Next
            BildNotenBildSti2Max = ZaehlerNote - 1

            BildxAbstNoten2 = 40
            BildxAbstTaktstrich2 = 30
        End If


        My.Forms.ZitherScanner.ScannerPfadDateiNameTrennen()

        ' Only voice 1 records its file name without extension. This happens after the path has
        ' been split.
        If BildStimme = 1 Then
            BildDateiName1 = ScannerDateiNameOhneExt
        End If

    End Sub

    Public Sub BildStimmenZusammenFügen()
        Dim z, Spalte, z1, zend1, zStart1, z2, zend2, zStart2, BildNotenZaehler, zn1, zn2, x0Offset1, x0Offset2 As Integer
        Dim BreakPoint1, BreakPoint2, PruefAbst, PedalMerk, xEckAbst, xx, ZeileMerk1, xy, ZeileMerk2, x0Zusatz1, x0Zusatz2, xDiff, NotenWertMerk As Integer
        Dim BildNotenBild1(30, 12) As Integer
        Dim BildNotenBild1Max As Integer
        Dim BildNotenBild2(30, 12) As Integer
        Dim BildNotenBild2Max, zOffSet1, zOffSet2 As Integer
        Dim xRest1, xRest2 As Integer
        Dim Stimme1Führt, Umbruch1, Umbruch2 As Boolean

        ' The combined table is rebuilt from scratch. Rows are appended in order through
        ' BildNotenZaehler over all segment passes.
        Array.Clear(BildNotenBild, 0, BildNotenBild.Length)
        Array.Clear(BildSort, 0, BildSort.Length)

        TaktStricheZählen()

        zStart1 = 1
        zStart2 = 1
        BildNotenZaehler = 0
        zOffSet1 = 0
        zOffSet2 = 0
        ' xEckAbst is the usable width of one line. It turns line number and x into one running x
        ' that increases across line ends. For example, BildXAnfang 50 and BildXEnde 1000 give
        ' 945.
        xEckAbst = BildXEnde - BildXAnfang - 5
        ' x0Zusatz holds the reference x that the first row of the next segment is measured
        ' against. It starts 10 pixels left of the line start.
        x0Zusatz1 = BildXAnfang - 10
        x0Zusatz2 = BildXAnfang - 10
        ZeileMerk1 = 1
        ZeileMerk2 = 1

        ' Each pass takes the next segment of both voices, from zStart up to and including the
        ' first row whose column 4 is 103, or to the table's end. The pass then sets running
        ' positions and merges the two segments.
        Do
            Array.Clear(BildNotenBild1, 0, BildNotenBild1.Length)
            Array.Clear(BildNotenBild2, 0, BildNotenBild2.Length)

            zn1 = 0
            zend1 = 0
            ' Column 9 and below are copied, while columns 10 to 12 are filled further on. The
            ' local buffers hold rows 1 to 30.
            For z1 = zStart1 To BildNotenBildSti1Max
                zn1 = zn1 + 1
                For Spalte = 1 To 9
                    BildNotenBild1(zn1, Spalte) = BildNotenBildSti1(z1, Spalte)
                Next
                If BildNotenBildSti1(z1, 4) = 103 Then
                    zend1 = z1
                    Exit For
                End If
            Next
            BildNotenBild1Max = zn1
            ' Without a 103 row the segment runs to the table end. For an empty voice, zend stays
            ' 0, which equals its Max, so the end condition of the outer loop still holds.
            If zend1 = 0 Then
                zend1 = BildNotenBildSti1Max
            End If
            zn2 = 0
            zend2 = 0
            For z2 = zStart2 To BildNotenBildSti2Max
                zn2 = zn2 + 1
                For Spalte = 1 To 9
                    BildNotenBild2(zn2, Spalte) = BildNotenBildSti2(z2, Spalte)
                Next
                If BildNotenBildSti2(z2, 4) = 103 Then
                    zend2 = z2
                    Exit For
                End If
            Next
            BildNotenBild2Max = zn2
            If zend2 = 0 Then
                zend2 = BildNotenBildSti2Max
            End If

            '1. Stimme: fortlaufende x-Position und Zeitpunkt der Noten bestimmen
            BreakPoint1 = -1
            PedalMerk = 0
            xRest1 = xEckAbst
            NotenWertMerk = 0
            Umbruch1 = False
            ' Column 10 starts at -1, meaning no time. Only note rows receive a time further on.
            For z = 1 To BildNotenBild1Max
                BildNotenBild1(z, 10) = -1
                xx = BildNotenBild1(z, 1)
                ' A change of line number after the first row is taken as an early line break when
                ' the previous note ended more than BildxAbstNoten before the right edge. In that
                ' case the segment is cut before this row, and the running x restarts at the start
                ' of the new line.
                If xx <> ZeileMerk1 Then
                    ZeileMerk1 = xx
                    If z > 1 Then
                        If xRest1 > BildxAbstNoten Then
                            zOffSet1 = (xx - 1) * xEckAbst
                            x0Zusatz1 = BildXAnfang - 10
                            ' Cutting keeps zend consistent with the shortened buffer. It becomes
                            ' zStart + z - 2, so the next pass starts at this row. For example,
                            ' zStart 5, Max 8 and z 4 give zend 12 - 8 + 3 = 7, and the next pass
                            ' starts at row 8.
                            zend1 = zend1 - BildNotenBild1Max + z - 1
                            BildNotenBild1Max = z - 1
                            Umbruch1 = True
                            Exit For
                        End If
                    End If
                End If
                ' The running x is the offset plus the distance from the reference x. A row more
                ' than 10 pixels left of the reference has wrapped onto the next line, so the line
                ' width plus 20 is added. For example, with offset 0, reference 40 and x 140, the
                ' running x is 100.
                xDiff = BildNotenBild1(z, 2) - x0Zusatz1
                If xDiff < -10 Then
                    BildNotenBild1(z, 12) = zOffSet1 + BildNotenBild1(z, 2) + xEckAbst - x0Zusatz1 + 20
                Else
                    BildNotenBild1(z, 12) = zOffSet1 + xDiff
                End If
                If BildNotenBild1(z, 12) < 0 Then
                    BildNotenBild1(z, 12) = 0
                End If
                ' The remaining space is measured from the previous row's x, because it is updated
                ' only after the line-change test.
                xRest1 = BildXEnde - BildNotenBild1(z, 2)
                ' Column 4 values 2 to 32 are note rows. A note's time is the running sum of the
                ' earlier notes' column 4 values, with the first note at 0. For example, values 8,
                ' 8 and 16 get times 0, 8 and 16.
                If BildNotenBild1(z, 4) > 1 And BildNotenBild1(z, 4) < 33 Then
                    If PedalMerk <> 0 Then
                        BildNotenBild1(z, 11) = PedalMerk
                        PedalMerk = 0
                    End If
                    If BreakPoint1 = -1 Then
                        BreakPoint1 = 0
                    Else
                        BreakPoint1 = BreakPoint1 + NotenWertMerk
                    End If
                    BildNotenBild1(z, 10) = BreakPoint1
                    NotenWertMerk = BildNotenBild1(z, 4)
                ElseIf BildNotenBild1(z, 4) >= -2 And BildNotenBild1(z, 4) <= 1 Then
                    PedalMerk = BildNotenBild1(z, 4)
                End If
            Next
            ' The last row's running x is kept to line up the next segment. Without a line break,
            ' its raw x becomes the reference, so the next segment continues from where this one
            ' ended.
            x0Offset1 = BildNotenBild1(BildNotenBild1Max, 12)
            If Not Umbruch1 Then
                x0Zusatz1 = BildNotenBild1(BildNotenBild1Max, 2)
            End If

            '2. Stimme: fortlaufende x-Position und Zeitpunkt der Noten bestimmen
            BreakPoint2 = -1
            PedalMerk = 0
            xRest2 = xEckAbst
            NotenWertMerk = 0
            Umbruch2 = False
            ' Voice 2 is handled like voice 1, with its own offset, reference, line marker and
            ' time sum. Here the running x is set before the line-change test.
            For z = 1 To BildNotenBild2Max
                BildNotenBild2(z, 10) = -1
                xDiff = BildNotenBild2(z, 2) - x0Zusatz2
                If xDiff < -10 Then
                    BildNotenBild2(z, 12) = zOffSet2 + BildNotenBild2(z, 2) + xEckAbst - x0Zusatz2 + 20
                Else
                    BildNotenBild2(z, 12) = zOffSet2 + xDiff
                End If
                If BildNotenBild2(z, 12) < 0 Then
                    BildNotenBild2(z, 12) = 0
                End If
                xy = BildNotenBild2(z, 1)
                If xy <> ZeileMerk2 Then
                    ZeileMerk2 = xy
                    If z > 1 Then
                        If xRest2 > BildxAbstNoten Then
                            zOffSet2 = (xy - 1) * xEckAbst
                            x0Zusatz2 = BildXAnfang - 10
                            zend2 = zend2 - BildNotenBild2Max + z - 1
                            BildNotenBild2Max = z - 1
                            Umbruch2 = True
                            Exit For
                        End If
                    End If
                End If
                xRest2 = BildXEnde - BildNotenBild2(z, 2)
                If BildNotenBild2(z, 4) > 1 And BildNotenBild2(z, 4) < 33 Then
                    If PedalMerk <> 0 Then
                        BildNotenBild2(z, 11) = PedalMerk
                        PedalMerk = 0
                    End If
                    If BreakPoint2 = -1 Then
                        BreakPoint2 = 0
                    Else
                        BreakPoint2 = BreakPoint2 + NotenWertMerk
                    End If
                    BildNotenBild2(z, 10) = BreakPoint2
                    NotenWertMerk = BildNotenBild2(z, 4)
                ElseIf BildNotenBild2(z, 4) >= -2 And BildNotenBild2(z, 4) <= 1 Then
                    PedalMerk = BildNotenBild2(z, 4)
                End If
            Next
            x0Offset2 = BildNotenBild2(BildNotenBild2Max, 12)
            If Not Umbruch2 Then
                x0Zusatz2 = BildNotenBild2(BildNotenBild2Max, 2)
            End If

            ' When a voice-1 note carries pedal 1 or -1, each voice-2 note that has no pedal but
            ' the same column 7 value gets -2. The pass that follows does the same in the other
            ' direction. Neither pass checks the time, and the -2 marks are never spread further.
            For z1 = 1 To BildNotenBild1Max
                If BildNotenBild1(z1, 11) = 1 Or BildNotenBild1(z1, 11) = -1 Then 'Pedal: unten möglich
                    For z2 = 1 To BildNotenBild2Max
                        If BildNotenBild2(z2, 11) = 0 Then
                            If BildNotenBild1(z1, 7) = BildNotenBild2(z2, 7) Then
                                BildNotenBild2(z2, 11) = -2
                            End If
                        End If
                    Next
                End If
            Next

            For z2 = 1 To BildNotenBild2Max
                If BildNotenBild2(z2, 11) = 1 Or BildNotenBild2(z2, 11) = -1 Then
                    For z1 = 1 To BildNotenBild1Max
                        If BildNotenBild1(z1, 11) = 0 Then
                            If BildNotenBild2(z2, 7) = BildNotenBild1(z1, 7) Then
                                BildNotenBild1(z1, 11) = -2
                            End If
                        End If
                    Next
                End If
            Next

            For z = 1 To BildNotenBild1Max
                xx = Math.Round(Math.Floor(BildNotenBild1(z, 12) / xEckAbst) + 1)
                BildNotenBild1(z, 1) = xx
                BildNotenBild1(z, 2) = BildNotenBild1(z, 12) - (xx - 1) * xEckAbst + BildXAnfang
            Next

            For z = 1 To BildNotenBild2Max
                xy = Math.Round(Math.Floor(BildNotenBild2(z, 12) / xEckAbst) + 1)
                BildNotenBild2(z, 1) = xy
                BildNotenBild2(z, 2) = BildNotenBild2(z, 12) - (xy - 1) * xEckAbst + BildXAnfang
            Next

            ' The voice with more rows in this segment leads its merge, and voice 1 leads on a
            ' tie. Only the leading voice's rows are copied in full.
            If BildNotenBild1Max >= BildNotenBild2Max Then
                Stimme1Führt = True
            Else
                Stimme1Führt = False
            End If

            If Stimme1Führt Then
                For zn1 = 1 To BildNotenBild1Max
                    If BildNotenBild1(zn1, 4) > 1 And BildNotenBild1(zn1, 4) < 33 Then
                        ' A leading note is copied, then paired with the first note of the other
                        ' voice that has the same time and a nonzero column 5. Other-voice rows
                        ' without such a match are not carried into the combined table.
                        If BildNotenBild1(zn1, 10) >= 0 Then
                            BildNotenZaehler = BildNotenZaehler + 1 'Eintragung der Noten in eine zweite Datei
                            For Spalte = 1 To 12
                                BildNotenBild(BildNotenZaehler, Spalte) = BildNotenBild1(zn1, Spalte)
                            Next
                            'neue Sortierungs-Nummer aufrufen
                            BildSort(BildNotenZaehler) = BildNotenZaehler

                            For zn2 = 1 To BildNotenBild2Max
                                If BildNotenBild1(zn1, 10) = BildNotenBild2(zn2, 10) Then 'ein B bzw. ein # muss angehängt werden
                                    If BildNotenBild2(zn2, 5) <> 0 Then
                                        PruefAbst = 0
                                        ' Column 7 values are integers, so a difference below 1
                                        ' means they are equal. Such a partner is moved 2 pixels
                                        ' so that it does not sit exactly on the leading note.
                                        If Math.Abs(BildNotenBild1(zn1, 7) - BildNotenBild2(zn2, 7)) < 1 Then
                                            PruefAbst = 2
                                        End If

                                        ' The partner's pedal, if any, becomes its own row 12
                                        ' pixels left of the partner. Columns 5 and 6 are zero and
                                        ' column 9 is 0.
                                        If BildNotenBild2(zn2, 11) <> 0 Then  'Pedal zuerst: versetzt, ist leserlicher
                                            BildNotenZaehler = BildNotenZaehler + 1
                                            BildNotenBild(BildNotenZaehler, 1) = BildNotenBild1(zn1, 1)
                                            BildNotenBild(BildNotenZaehler, 2) = BildNotenBild1(zn1, 2) + PruefAbst - 10 - 2
                                            BildNotenBild(BildNotenZaehler, 3) = BildNotenBild2(zn2, 3)
                                            BildNotenBild(BildNotenZaehler, 4) = BildNotenBild2(zn2, 11)
                                            BildNotenBild(BildNotenZaehler, 5) = 0
                                            BildNotenBild(BildNotenZaehler, 6) = 0
                                            BildNotenBild(BildNotenZaehler, 7) = BildNotenBild2(zn2, 7)
                                            BildNotenBild(BildNotenZaehler, 9) = 0
                                            'neue Sortierungs-Nummer aufrufen
                                            BildSort(BildNotenZaehler) = BildNotenZaehler
                                        End If

                                        ' The partner takes the leading note's line and x,
                                        ' adjusted by the shift, together with its own columns 3
                                        ' to 12, including its time and running x.
                                        BildNotenZaehler = BildNotenZaehler + 1
                                        BildNotenBild(BildNotenZaehler, 1) = BildNotenBild1(zn1, 1)
                                        BildNotenBild(BildNotenZaehler, 2) = BildNotenBild1(zn1, 2) + PruefAbst
                                        For Spalte = 3 To 12
                                            BildNotenBild(BildNotenZaehler, Spalte) = BildNotenBild2(zn2, Spalte)
                                        Next
                                        'neue Sortierungs-Nummer aufrufen
                                        BildSort(BildNotenZaehler) = BildNotenZaehler
                                        Exit For

                                    End If
                                End If
                            Next zn2
                        End If
                    Else
                        ' Non-note rows of the leading voice, such as pedal marks and segment
                        ' ends, are copied as they are, with their time of -1.
                        BildNotenZaehler = BildNotenZaehler + 1 'Eintragung der Noten in eine zweite Datei
                        For Spalte = 1 To 12
                            BildNotenBild(BildNotenZaehler, Spalte) = BildNotenBild1(zn1, Spalte)
                        Next
                        'neue Sortierungs-Nummer aufrufen
                        BildSort(BildNotenZaehler) = BildNotenZaehler
                    End If
                Next zn1
            Else
                ' Voice 2 leads with the same pairing rules. Here the partner is shifted to the
                ' left.
                For zn2 = 1 To BildNotenBild2Max
                    If BildNotenBild2(zn2, 4) > 1 And BildNotenBild2(zn2, 4) < 33 Then
                        If BildNotenBild2(zn2, 10) >= 0 Then

                            BildNotenZaehler = BildNotenZaehler + 1
                            For Spalte = 1 To 12
                                BildNotenBild(BildNotenZaehler, Spalte) = BildNotenBild2(zn2, Spalte)
                            Next
                            'neue Sortierungs-Nummer aufrufen
                            BildSort(BildNotenZaehler) = BildNotenZaehler

                            For zn1 = 1 To BildNotenBild1Max
                                If BildNotenBild2(zn2, 10) = BildNotenBild1(zn1, 10) Then
                                    PruefAbst = 0
                                    'ein B bzw. ein # muss angehängt werden
                                    If BildNotenBild1(zn1, 5) <> 0 Then
                                        If Math.Abs(BildNotenBild1(zn1, 7) - BildNotenBild2(zn2, 7)) < 1 Then
                                            PruefAbst = 2
                                        End If
                                        If BildNotenBild1(zn1, 11) <> 0 Then  'Pedal zuerst: versetzt, ist leserlicher
                                            BildNotenZaehler = BildNotenZaehler + 1
                                            BildNotenBild(BildNotenZaehler, 1) = BildNotenBild2(zn2, 1)
                                            BildNotenBild(BildNotenZaehler, 2) = BildNotenBild2(zn2, 2) + PruefAbst - 10 - 2
                                            BildNotenBild(BildNotenZaehler, 3) = BildNotenBild1(zn1, 3)
                                            BildNotenBild(BildNotenZaehler, 4) = BildNotenBild1(zn1, 11)
                                            BildNotenBild(BildNotenZaehler, 5) = 0
                                            BildNotenBild(BildNotenZaehler, 6) = 0
                                            BildNotenBild(BildNotenZaehler, 7) = BildNotenBild1(zn1, 7)
                                            BildNotenBild(BildNotenZaehler, 9) = 0
                                            'neue Sortierungs-Nummer aufrufen
                                            BildSort(BildNotenZaehler) = BildNotenZaehler
                                        End If

                                        BildNotenZaehler = BildNotenZaehler + 1
                                        BildNotenBild(BildNotenZaehler, 1) = BildNotenBild2(zn2, 1)
                                        BildNotenBild(BildNotenZaehler, 2) = BildNotenBild2(zn2, 2) - PruefAbst
                                        For Spalte = 3 To 12
                                            BildNotenBild(BildNotenZaehler, Spalte) = BildNotenBild1(zn1, Spalte)
                                        Next
                                        'neue Sortierungs-Nummer aufrufen
                                        BildSort(BildNotenZaehler) = BildNotenZaehler
                                        Exit For

                                    End If
                                End If
                            Next zn1

                        End If
                    Else

                        BildNotenZaehler = BildNotenZaehler + 1
                        For Spalte = 1 To 12
                            BildNotenBild(BildNotenZaehler, Spalte) = BildNotenBild2(zn2, Spalte)
                        Next
                        'neue Sortierungs-Nummer aufrufen
                        BildSort(BildNotenZaehler) = BildNotenZaehler
                    End If
                Next zn2
            End If
            ' The next pass starts after each voice's segment. A cut segment resumes at the row
            ' where it was cut.
            zStart1 = zend1 + 1
            zStart2 = zend2 + 1

            ' After a segment with no line break in either voice, both voices continue from the
            ' larger final running x, so the next segments start level. When a line break
            ' occurred, the offsets set at the break stay in force.
            If Not Umbruch1 And Not Umbruch2 Then
                If x0Offset1 >= x0Offset2 Then
                    zOffSet1 = x0Offset1
                    zOffSet2 = x0Offset1
                Else
                    zOffSet1 = x0Offset2
                    zOffSet2 = x0Offset2
                End If
            End If
        Loop Until zend1 = BildNotenBildSti1Max And zend2 = BildNotenBildSti2Max

        ' BildSort holds 1 to n in row order before sorting.
        BildNotenBildMax = BildNotenZaehler
        'Noten nach ihrer Position sortieren
        SortierenBildNotenBild()

        ' The combined picture takes its key and time signatures from voice 1.
        For z = 1 To 9
            BildTonart(z) = BildTonartSti1(z)
            BildTaktart(z) = BildTaktartSti1(z)
        Next

        BildNotenRastern()

    End Sub


End Module
