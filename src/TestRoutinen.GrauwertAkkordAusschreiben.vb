' Writes debug text files from the module-level arrays of the image and chord recognition into the
' PfadTest folder, one file per routine, named from a fixed prefix plus the given dateiName. Every
' routine runs only while ScannerNormalBetrieb is False, so in normal scanner operation each call
' does nothing. The grey-value routines print a coordinate grid over a clamped window of the
' image, then a second grid marking the blocked pixels. The other routines write one line per
' entry of a 1-based array, from index 1 up to its matching ...Max counter.
' AkkordLinienUndBewertungAusschreiben merges three arrays with two cursors that only move
' forward.
Partial Module TestRoutinen

    ''' <summary>
    ''' Dumps BildOhneLinien over the window xAnf..xEnde by yAnf..yEnde. Each row starts with its y
    ''' value, and every cell is a three-digit number followed by a space.
    ''' </summary>
    Public Sub GrauwertOhneLinienAusschreiben(ByVal dateiName As String, ByVal xAnf As Integer, ByVal xEnde As Integer, ByVal yAnf As Integer, ByVal yEnde As Integer)

        Dim z, x As Integer
        ' The file number is taken before the ScannerNormalBetrieb check, so it is reserved even
        ' when nothing gets written.
        Dim dateiNummer As Integer = FreeFile()
        Dim zeile As String = ""

        If ScannerNormalBetrieb = False Then
            FileOpen(dateiNummer, PfadTest & "GrauwertOhneLinien_" & dateiName & ".txt", OpenMode.Output)
            ' Only the end coordinates are clamped, to three pixels inside the image. For a width
            ' of 200, any xEnde above 197 becomes 197.
            If xEnde > (BildBreite - 3) Then xEnde = BildBreite - 3
            If yEnde > (BildHöhe - 3) Then yEnde = BildHöhe - 3
            ' The four leading spaces line the x header up with the "000 " row label that begins
            ' each data row.
            zeile = "    "
            For x = xAnf To xEnde
                ' Format pads to three digits, so 7 becomes "007". Values of 1000 or more print
                ' wider and shift the following columns.
                zeile = zeile & Format(x, "000") & " "
            Next
            ' WriteLine puts quotes around string output, so every grid row in the file is
            ' enclosed in double quotes.
            WriteLine(dateiNummer, zeile)
            For z = yAnf To yEnde
                zeile = Format(z, "000") & " "
                For x = xAnf To xEnde
                    ' The first index is the column x and the second is the row z. This matches
                    ' the clamping against BildBreite and BildHöhe.
                    zeile = zeile & Format(BildOhneLinien(x, z), "000") & " "
                Next
                WriteLine(dateiNummer, zeile)
            Next

            ' The leading vbCrLf inserts a blank line inside the quoted header, which separates
            ' the value grid from the blocked-pixel grid.
            zeile = vbCrLf & "    "
            For x = xAnf To xEnde
                zeile = zeile & Format(x, "000") & " "
            Next
            WriteLine(dateiNummer, zeile)
            For z = yAnf To yEnde
                zeile = Format(z, "000") & " "
                For x = xAnf To xEnde
                    ' A PixelGesperrt value above 7 prints as "GGG". Any value of 7 or less,
                    ' including zero, prints as "---", so each cell stays three characters wide.
                    If PixelGesperrt(x, z) > 7 Then
                        zeile = zeile & "GGG" & " "
                    Else
                        zeile = zeile & "---" & " "
                    End If
                Next
                WriteLine(dateiNummer, zeile)
            Next

            ' FileClose with no argument closes every file opened with FileOpen, not only
            ' dateiNummer.
            FileClose()
        End If

    End Sub

    ''' <summary>
    ''' Produces the same two-grid layout as GrauwertOhneLinienAusschreiben, but the value grid
    ''' reads BildGrauWert instead of BildOhneLinien.
    ''' </summary>
    Public Sub GrauwertAusschreiben(ByVal dateiName As String, ByVal xAnf As Integer, ByVal xEnde As Integer, ByVal yAnf As Integer, ByVal yEnde As Integer)

        Dim z, x As Integer
        Dim dateiNummer As Integer = FreeFile()
        Dim zeile As String = ""

        If ScannerNormalBetrieb = False Then
            FileOpen(dateiNummer, PfadTest & "Grauwert_" & dateiName & ".txt", OpenMode.Output)
            If xEnde > (BildBreite - 3) Then xEnde = BildBreite - 3
            If yEnde > (BildHöhe - 3) Then yEnde = BildHöhe - 3
            zeile = "    "
            For x = xAnf To xEnde
                zeile = zeile & Format(x, "000") & " "
            Next
            WriteLine(dateiNummer, zeile)
            For z = yAnf To yEnde
                zeile = Format(z, "000") & " "
                For x = xAnf To xEnde
                    zeile = zeile & Format(BildGrauWert(x, z), "000") & " "
                Next
                WriteLine(dateiNummer, zeile)
            Next

            zeile = vbCrLf & "    "
            For x = xAnf To xEnde
                zeile = zeile & Format(x, "000") & " "
            Next
            WriteLine(dateiNummer, zeile)
            For z = yAnf To yEnde
                zeile = Format(z, "000") & " "
                For x = xAnf To xEnde
                    If PixelGesperrt(x, z) > 7 Then
                        zeile = zeile & "GGG" & " "
                    Else
                        zeile = zeile & "---" & " "
                    End If
                Next
                WriteLine(dateiNummer, zeile)
            Next

            FileClose()
        End If

    End Sub

    Public Sub MusterGefundenAusschreiben(ByVal dateiName As String)

        Dim n As Integer
        Dim dateiNummer As Integer = FreeFile()

        If ScannerNormalBetrieb = False Then
            FileOpen(dateiNummer, PfadTest & "MusterGefunden_" & dateiName & ".txt", OpenMode.Output)
            For n = 1 To MusterGefundenMax
                ' PrintLine writes the text unquoted. Columns 4, 1, 15, 2, 3 and 5 of
                ' MusterGefundenPosition are printed under the labels zl, x, yBild, yKorr, Res and
                ' Res-Grenze. The same index n also selects the rows of HalsArray and PunktArray.
                PrintLine(dateiNummer, n & "  " & MusterGefundenName(n) & " zl=" & MusterGefundenPosition(n, 4) & " x=" & MusterGefundenPosition(n, 1) & " yBild=" & MusterGefundenPosition(n, 15) & " yKorr=" & MusterGefundenPosition(n, 2) & " Res=" & MusterGefundenPosition(n, 3) & " Res-Grenze=" & MusterGefundenPosition(n, 5) & " xHals=" & HalsArray(n, 1) & " yHals=" & HalsArray(n, 2) & " HalsEnd=" & HalsArray(n, 4) & " xHals2=" & HalsArray(n, 5) & " yHals2=" & HalsArray(n, 6) & " yHalsEnd2=" & HalsArray(n, 7) & " Fahne=" & HalsArray(n, 3) & " Fahne2=" & HalsArray(n, 9) & " xPkt=" & PunktArray(n, 1) & " yPkt=" & PunktArray(n, 2) & " PktPix=" & PunktArray(n, 3) & " gr.Ausweg=" & PunktArray(n, 4))
            Next
            ' Unlike the grid routines, only this routine's own file number is closed here.
            FileClose(dateiNummer)
        End If

    End Sub

    Public Sub MusterGefundenAusschreiben2(ByVal dateiName As String)

        Dim n As Integer
        Dim dateiNummer As Integer = FreeFile()

        If ScannerNormalBetrieb = False Then
            FileOpen(dateiNummer, PfadTest & "MusterGefunden_2_" & dateiName & ".txt", OpenMode.Output)
            For n = 1 To MusterGefundenMax
                ' This variant adds MusterGefundenPosition columns 6 to 10 and drops the Fahne
                ' columns and all PunktArray values.
                PrintLine(dateiNummer, n & "  " & MusterGefundenName(n) & " zl=" & MusterGefundenPosition(n, 4) & " x=" & MusterGefundenPosition(n, 1) & " yBild=" & MusterGefundenPosition(n, 15) & " yKorr=" & MusterGefundenPosition(n, 2) & " Res=" & MusterGefundenPosition(n, 3) & " Res-Grenze=" & MusterGefundenPosition(n, 5) & " pxS=" & MusterGefundenPosition(n, 6) & " pyS=" & MusterGefundenPosition(n, 7) & " suchAbbr=" & MusterGefundenPosition(n, 10) & " xÜSchnRand(%)=" & MusterGefundenPosition(n, 8) & " yÜSchnRand(%)=" & MusterGefundenPosition(n, 9) & " xHals=" & HalsArray(n, 1) & " yHals=" & HalsArray(n, 2) & " HalsEnd=" & HalsArray(n, 4) & " xHals2=" & HalsArray(n, 5) & " yHals2=" & HalsArray(n, 6) & " yHalsEnd2=" & HalsArray(n, 7))
            Next
            FileClose(dateiNummer)
        End If

    End Sub


    Public Sub NotenBlattArrayAusschreiben(ByVal dateiName As String)

        Dim n As Integer
        Dim dateiNummer As Integer = FreeFile()

        If ScannerNormalBetrieb = False Then
            ' The file has two sections: first the staff rows (NotenZeileY and both NotenZeileX
            ' bounds), then the NotenBlattArray entries.
            FileOpen(dateiNummer, PfadTest & "NotenBlattArray_" & dateiName & ".txt", OpenMode.Output)
            For n = 1 To NotenZeileMax
                WriteLine(dateiNummer, n & " yNotenzeile=" & NotenZeileY(n) & " xAnfang=" & NotenZeileX(n, 1) & "  xEnde=" & NotenZeileX(n, 2))
            Next
            ' Writes a line of its own that separates the staff-row section from the
            ' NotenBlattArray section.
            WriteLine(dateiNummer, "")
            For n = 1 To NotenBlattArrayMax
                ' Columns 1 to 5 of NotenBlattArray print as zl, x, y, code and note, with no
                ' quotes because PrintLine is used.
                PrintLine(dateiNummer, n & " zl=" & NotenBlattArray(n, 1) & " x=" & NotenBlattArray(n, 2) & " y=" & NotenBlattArray(n, 3) & " code=" & NotenBlattArray(n, 4) & " note=" & NotenBlattArray(n, 5))
            Next
            FileClose()
        End If

    End Sub

    Public Sub AkkordMasseAusschreiben(ByVal dateiname As String)

        Dim n As Integer
        Dim dateiNummer As Integer = FreeFile()

        If ScannerNormalBetrieb = False Then
            FileOpen(dateiNummer, PfadTest & "AkkordMasse_" & dateiname & ".txt", OpenMode.Output)
            For n = 1 To AkkordMasseMax
                ' Each row lists the seven AkkordMasse columns in order, and the label in front of
                ' each value names its column.
                WriteLine(dateiNummer, n & " x=" & AkkordMasse(n, 1) & " y=" & AkkordMasse(n, 2) & " dxAbzw=" & AkkordMasse(n, 3) & " dyAbzw=" & AkkordMasse(n, 4) & " dxStart=" & AkkordMasse(n, 5) & " dyStart=" & AkkordMasse(n, 6) & " Funktion=" & AkkordMasse(n, 7))
            Next
            FileClose()
        End If

    End Sub


    Public Sub AkkordLinienAusschreiben(ByVal dateiname As String)

        Dim n As Integer
        Dim dateiNummer As Integer = FreeFile()

        If ScannerNormalBetrieb = False Then
            FileOpen(dateiNummer, PfadTest & "AkkordLinien_" & dateiname & ".txt", OpenMode.Output)
            For n = 1 To AkkordLinienMax
                WriteLine(dateiNummer, n & " xa=" & AkkordLinien(n, 1) & " xe=" & AkkordLinien(n, 2) & " ya=" & AkkordLinien(n, 3) & " ye=" & AkkordLinien(n, 4) & " Funktion=" & AkkordLinien(n, 5) & " Zeile=" & AkkordLinien(n, 6))
            Next
            FileClose()
        End If

    End Sub

    ''' <summary>
    ''' Writes one line per AkkLinienTempKomplet entry. A matching AkkordDaten chord and the ratings
    ''' from AkkLinienBewertungKomplet are attached to that line. Both of those arrays are read with
    ''' forward-only cursors, so they must be ordered by line index for their entries to line up.
    ''' </summary>
    Public Sub AkkordLinienUndBewertungAusschreiben(ByVal dateiname As String)

        Dim n, m, pAkk, pBewertung As Integer
        Dim zeile As String = ""
        Dim dateiNummer As Integer = FreeFile()

        If ScannerNormalBetrieb = False Then
            FileOpen(dateiNummer, PfadTest & "AkkordLinienTemp+Bewertung_" & dateiname & ".txt", OpenMode.Output)
            ' pAkk walks AkkordDaten and pBewertung walks AkkLinienBewertungKomplet, and neither
            ' cursor ever moves back.
            pAkk = 1
            pBewertung = 1
            For n = 1 To AkkLinienTempKompletMax
                zeile = " Bewertung="
                m = 0
                ' Once all ratings are used up, m stays 0. Because n starts at 1, no later line
                ' can then match a rating.
                If pBewertung <= AkkLinienBewertungKompletMax Then m = CInt(AkkLinienBewertungKomplet(pBewertung, 1))
                ' Only lines with function code 44 can take a chord. The chord's Zeile must equal
                ' column 6, and its x must lie strictly between xa and xe. For example, x=120
                ' matches xa=100, xe=150, but x=100 does not.
                If AkkLinienTempKomplet(n, 5) = 44 Then
                    If AkkordDaten(pAkk, 1) = AkkLinienTempKomplet(n, 6) Then
                        If AkkordDaten(pAkk, 2) > AkkLinienTempKomplet(n, 1) And AkkordDaten(pAkk, 2) < AkkLinienTempKomplet(n, 2) Then
                            ' Replacing zeile drops the " Bewertung=" prefix, so on a line with a
                            ' chord the ratings follow the chord text with no label.
                            zeile = " pAkk=" & pAkk & " Akkord=" & AkkordBuchstaben(pAkk) & " x=" & AkkordDaten(pAkk, 2) & " y=" & AkkordDaten(pAkk, 3) & " pBewertungsTab=" & AkkordDaten(pAkk, 4) & " "
                            ' The chord cursor moves on only after a match. A chord that never
                            ' matches holds back all later chords.
                            pAkk = pAkk + 1
                        End If
                    End If
                End If
                ' All ratings whose line index equals n are appended, separated by ";". The loop
                ' stops at the first entry of a later line or after AkkLinienBewertungKompletMax.
                If n = m Then
                    Do
                        zeile = zeile & AkkLinienBewertungKomplet(pBewertung, 2)
                        pBewertung = pBewertung + 1
                        If pBewertung > AkkLinienBewertungKompletMax Then Exit Do
                        m = CInt(AkkLinienBewertungKomplet(pBewertung, 1))
                        If n = m Then
                            zeile = zeile & ";"
                        End If
                    Loop Until m > n
                End If
                ' WriteLine quotes the whole assembled string, including the appended chord and
                ' rating text.
                WriteLine(dateiNummer, n & " xa=" & AkkLinienTempKomplet(n, 1) & " xe=" & AkkLinienTempKomplet(n, 2) & " ya=" & AkkLinienTempKomplet(n, 3) & " ye=" & AkkLinienTempKomplet(n, 4) & " Funktion=" & AkkLinienTempKomplet(n, 5) & " Zeile=" & AkkLinienTempKomplet(n, 6) & zeile)
            Next
            FileClose()
        End If

    End Sub

    Public Sub AkkordLinienTempAusschreiben(ByVal dateiname As String)

        Dim n As Integer
        Dim dateiNummer As Integer = FreeFile()

        If ScannerNormalBetrieb = False Then
            FileOpen(dateiNummer, PfadTest & "AkkLinienTemp_" & dateiname & ".txt", OpenMode.Output)
            ' Writes only the first AkkLinienTempMax entries of AkkLinienTemp, in the same column
            ' layout that AkkordLinienAusschreiben uses for AkkordLinien.
            For n = 1 To AkkLinienTempMax
                WriteLine(dateiNummer, n & " xa=" & AkkLinienTemp(n, 1) & " xe=" & AkkLinienTemp(n, 2) & " ya=" & AkkLinienTemp(n, 3) & " ye=" & AkkLinienTemp(n, 4) & " Funktion=" & AkkLinienTemp(n, 5) & " Zeile=" & AkkLinienTemp(n, 6))
            Next
            FileClose()
        End If

    End Sub


    Public Sub AkkordBogenPunkteAusschreiben(ByVal dateiname As String)

        Dim n As Integer
        Dim dateiNummer As Integer = FreeFile()

        If ScannerNormalBetrieb = False Then
            FileOpen(dateiNummer, PfadTest & "AkkBogenPunkte_" & dateiname & ".txt", OpenMode.Output)
            For n = 1 To AkkBogenPunkteMax
                ' The labels follow AkkordLinien, except that column 6 is printed as Nr instead of
                ' Zeile.
                WriteLine(dateiNummer, n & " xa=" & AkkBogenPunkte(n, 1) & " xe=" & AkkBogenPunkte(n, 2) & " ya=" & AkkBogenPunkte(n, 3) & " ye=" & AkkBogenPunkte(n, 4) & " Funktion=" & AkkBogenPunkte(n, 5) & " Nr=" & AkkBogenPunkte(n, 6))
            Next
            FileClose()
        End If

    End Sub

    Public Sub AkkordLinienBewertungAusschreiben(ByVal dateiname As String)

        Dim n As Integer
        Dim dateiNummer As Integer = FreeFile()

        If ScannerNormalBetrieb = False Then
            FileOpen(dateiNummer, PfadTest & "AkkLinienBewertung_" & dateiname & ".txt", OpenMode.Output)
            For n = 1 To AkkLinienBewertungMax
                ' Column 1 holds the line reference that is printed as pAkkL, and column 2 holds
                ' the rating value.
                WriteLine(dateiNummer, n & " pAkkL=" & AkkLinienBewertung(n, 1) & " Bewertung=" & AkkLinienBewertung(n, 2))
            Next
            FileClose()
        End If

    End Sub


    Public Sub AkkordLinienBewertungKompletAusschreiben(ByVal dateiname As String)

        Dim n As Integer
        Dim dateiNummer As Integer = FreeFile()

        If ScannerNormalBetrieb = False Then
            FileOpen(dateiNummer, PfadTest & "AkkLinienBewertungKomplet_" & dateiname & ".txt", OpenMode.Output)
            For n = 1 To AkkLinienBewertungKompletMax
                ' Column 1 of AkkLinienBewertungKomplet is the same line index that
                ' AkkordLinienUndBewertungAusschreiben compares with n.
                WriteLine(dateiNummer, n & " pAkkLK=" & AkkLinienBewertungKomplet(n, 1) & " Bewertung=" & AkkLinienBewertungKomplet(n, 2))
            Next
            FileClose()
        End If

    End Sub


End Module
