' Writes scan results and diagnostics. AusgabeDatei exports the recognised key signatures, time
' signatures and notes as a .zit text file. The other routines draw detected staff-line pixels
' over the picture box, fill the info and test labels, or dump internal arrays as text files under
' PfadTest. All of them read module-level scanner state, so their output reflects whatever a
' preceding scan left in arrays such as BildNotenBild, LinienPixelPos and NotenZeileY.
' AusgabeDatei runs only when ScannerAusgabeDatei is True, and the three dump routines run only
' when ScannerNormalBetrieb is False.
Partial Module TestRoutinen

    ''' <summary>
    ''' Builds the output name from the scanned file name plus optional row and range tags, then
    ''' writes a fixed header, nine key and nine time signature values, and one line per note;
    ''' zusatz is appended unchanged just before the extension.
    ''' </summary>
    Public Sub AusgabeDatei(zusatz As String)
        If ScannerAusgabeDatei = False Then Exit Sub
        Dim zeile As Integer
        Dim tempNotenArr As Integer
        Dim FehlerTaktart As Boolean
        Dim FehlerTonart As Boolean
        Dim tempDateiName1 As String = ""
        Dim tempDateiName2 As String = ""
        Dim tempDateiName3 As String = ""
        Dim tempDateiName4 As String = ""
        Try
            ' The "_" separator is set only when a tag is present. Example: base "lied",
            ' ZeilenAusgabe=3, no range gives "lied_(3)_(sc)"; adding ZeilenAusgabeVon=2 and
            ' ZeilenAusgabeBis=5 gives "lied_(3)(L2-5)_(sc)"; with no tags at all it is
            ' "lied(sc)".
            If ZeilenAusgabe > 0 Then
                If ZeilenAusgabe <> 123 Then
                    tempDateiName2 = "(" & ZeilenAusgabe & ")"
                    tempDateiName3 = "_"
                End If
            End If
            ' Both bounds must be positive for the range tag; a single bound is ignored.
            If ZeilenAusgabeVon > 0 And ZeilenAusgabeBis > 0 Then
                tempDateiName1 = "(L" & ZeilenAusgabeVon & "-" & ZeilenAusgabeBis & ")"
                tempDateiName3 = "_"
            End If

            ' Only for BildStimme 12 is the name based on BildDateiName1 (when non-empty) and
            ' tagged "(sc12)" instead of "(sc)".
            If BildStimme = 12 Then
                If BildDateiName1 > "" Then
                    tempDateiName4 = BildDateiName1 & tempDateiName3 & tempDateiName2 & tempDateiName1 & tempDateiName3 & "(sc12)" & zusatz
                Else
                    tempDateiName4 = ScannerDateiNameOhneExt & tempDateiName3 & tempDateiName2 & tempDateiName1 & tempDateiName3 & "(sc12)" & zusatz
                End If
            Else
                tempDateiName4 = ScannerDateiNameOhneExt & tempDateiName3 & tempDateiName2 & tempDateiName1 & tempDateiName3 & "(sc)" & zusatz
            End If

            ' VB file I/O: WriteLine writes its arguments comma-separated with strings quoted, so
            ' each call below produces one header or data record.
            zeile = FreeFile()
            FileOpen(zeile, ScannerPfad & tempDateiName4 & ".zit", OpenMode.Output, OpenAccess.Default)
            WriteLine(zeile, BildStückName, BildKomponist)
            WriteLine(zeile, 10, 25)
            WriteLine(zeile, 3.5, 3.5)
            WriteLine(zeile, 2.5, 2.5)
            WriteLine(zeile, 3, 2)
            WriteLine(zeile, Math.Round(0D), 0)
            WriteLine(zeile, 0, 0)
            WriteLine(zeile, 3, 0)
            WriteLine(zeile, 0, 0)
            WriteLine(zeile, "1.Stimme", "2.Stimme")
            WriteLine(zeile, "nein", "")
            ' Keys outside -4..4 are written as 0 so the file stays readable; the flag defers a
            ' single message until after the loop, rather than one per entry.
            For i = 1 To 9
                If BildTonart(i) >= -4 And BildTonart(i) <= 4 Then
                    WriteLine(zeile, BildTonart(i))
                Else
                    WriteLine(zeile, 0)
                    FehlerTonart = True
                End If
            Next
            ' Non-positive time signatures are replaced by 11, which the message below reports to
            ' the user as a 1/1 meter.
            For i = 1 To 9
                If BildTaktart(i) > 0 Then
                    WriteLine(zeile, BildTaktart(i))
                Else
                    WriteLine(zeile, 11)
                    FehlerTaktart = True
                End If
            Next
            If FehlerTaktart = True Then MsgBox(frmZitherSprache.UebersetzenSatz("Taktart ausser dem Bereich vom Zitherprogramm !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Die Taktart wird auf 1/1-Takt gesetzt"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
            If FehlerTonart = True Then MsgBox(frmZitherSprache.UebersetzenSatz("Tonart ausser dem Bereich vom Zitherprogramm !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Die Tonart wird auf C gesetzt"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
            ' Notes are visited in the order given by BildSort, not in array order. Column 1 holds
            ' the row number: rows 1..9 are written, row 0 or below is skipped silently, and the
            ' first row of 10 or more stops the export with a message, dropping all remaining
            ' notes.
            If BildNotenBildMax > 0 Then
                For i = 1 To BildNotenBildMax
                    If BildNotenBild(BildSort(i), 1) < 10 Then
                        If BildNotenBild(BildSort(i), 1) > 0 Then
                            ' Column 9 is clamped to at most 2 before writing; e.g. 5 becomes 2,
                            ' while 0 and 1 pass through.
                            If BildNotenBild(BildSort(i), 9) > 2 Then
                                tempNotenArr = 2
                            Else
                                tempNotenArr = BildNotenBild(BildSort(i), 9)
                            End If
                            WriteLine(zeile, BildNotenBild(BildSort(i), 1), BildNotenBild(BildSort(i), 2), BildNotenBild(BildSort(i), 3), BildNotenBild(BildSort(i), 4), BildNotenBild(BildSort(i), 5), BildNotenBild(BildSort(i), 6), BildNotenBild(BildSort(i), 7), tempNotenArr)
                        End If
                    Else
                        MsgBox(frmZitherSprache.UebersetzenSatz("Das Notenblatt hat mehr als 9 Zeilen Noten!") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Der Rest wird nicht ausgegeben"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
                        Exit For
                    End If
                Next
            End If
            FileClose(zeile)
        Catch ex As Exception
            FileClose(zeile)
            MsgBox("Datei konnte nicht gespeichert werden !" & vbCrLf & ScannerPfadUndDateiName, , "Zither-Scanner")
        End Try
    End Sub

    ''' <summary>
    ''' Draws directly onto the picture box surface. Consecutive LinienPixelPos entries sharing the
    ''' same y (column 1) and kind (column 2) form a run. Each change of y or kind draws the
    ''' finished run as a horizontal line, and entries with column 3 &gt; 0 get a red square marker.
    ''' </summary>
    Public Sub LinienPixelZeichnen()
        Dim cg As Graphics = ZitherScanner.PictureBox1.CreateGraphics
        Dim myPen As New Pen(Color.Violet)
        Dim exb As Integer
        Dim oldY As Integer
        Dim oldK As Integer
        Dim x As Integer
        Dim y As Integer
        Dim d As Integer
        Dim ofx As Integer
        Dim ofy As Integer

        exb = 2
        myPen.Width = 1
        ' With optLupeOriginal checked, the image is shown unshifted, so the overlay uses no
        ' offset; otherwise BildOffsetX/Y are subtracted before scaling by Lupe.
        If ZitherScanner.optLupeOriginal.Checked = True Then
            ofx = 0
            ofy = 0
        Else
            ofx = BildOffsetX
            ofy = BildOffsetY
        End If
        x = -ofx * Lupe
        y = -ofy * Lupe
        ' oldK starts at 0 by default, so the first entry whose y or kind differs from 0 closes an
        ' initial run that starts at the shifted origin.
        oldY = 0
        For i = 1 To LinienPixelPosMax
            ' A run ends when either y or kind changes; the line is drawn from the run's start x
            ' to the previous entry's x plus one pixel, all scaled by Lupe.
            If LinienPixelPos(i, 1) <> oldY Or LinienPixelPos(i, 2) <> oldK Then
                ' Width grows with magnification (2 at Lupe 2, 3 above). It is reset here because
                ' a marker may have set it back to 1.
                If Lupe = 2 Then myPen.Width = 2
                If Lupe > 2 Then myPen.Width = 3
                d = (LinienPixelPos(i - 1, 0) - ofx) * Lupe
                ' Colour is picked from the kind of the last entry of the finished run. A kind of
                ' 0 or a value not listed keeps the previous colour, initially violet.
                If LinienPixelPos(i - 1, 2) > 0 Then myPen.Color = Color.LightSalmon
                If LinienPixelPos(i - 1, 2) = -1 Then myPen.Color = Color.LightGreen
                If LinienPixelPos(i - 1, 2) = -2 Then myPen.Color = Color.LightSkyBlue
                If LinienPixelPos(i - 1, 2) = -3 Then myPen.Color = Color.Red
                If LinienPixelPos(i - 1, 2) = -4 Then myPen.Color = Color.DarkOrange
                If LinienPixelPos(i - 1, 2) = -5 Then myPen.Color = Color.Magenta
                If LinienPixelPos(i - 1, 2) = -11 Then myPen.Color = Color.DarkMagenta
                cg.DrawLine(myPen, x, y, d + (1 * Lupe), y)
                ' The current entry becomes the start of the next run.
                x = (LinienPixelPos(i, 0) - ofx) * Lupe
                y = (LinienPixelPos(i, 1) - ofy) * Lupe
                oldY = LinienPixelPos(i, 1)
                oldK = LinienPixelPos(i, 2)
            End If
            ' The marker square has side 2*exb*Lupe around x+1. Example: Lupe 2, no offset, x=10,
            ' y=20 gives left 22-4=18, top 40-4=36 and size 8.
            If LinienPixelPos(i, 3) > 0 Then
                myPen.Color = Color.Red
                myPen.Width = 1
                cg.DrawRectangle(myPen, ((LinienPixelPos(i, 0) - ofx + 1) * Lupe) - (exb * Lupe), ((LinienPixelPos(i, 1) - ofy) * Lupe) - (exb * Lupe), (2 * exb * Lupe), (2 * exb * Lupe))
            End If

        Next
        myPen.Dispose()
        cg.Dispose()

    End Sub

    ''' <summary>
    ''' Fills the info labels from current settings and timings. Normal mode shows translated file,
    ''' size and decoder summaries, while test mode fills lblBildInfo and, depending on TestAnzeige,
    ''' lblTest with raw diagnostic values.
    ''' </summary>
    Public Sub TestAnzeigeSchreiben()
        Dim tempAkkordBereich As String = ""
        Dim tempkurs As String = ""
        Dim tempToleranz As String = ""
        Dim tempNotenTyp As String = ""
        Dim tempFalscheHälse As String = ""
        Dim tempVorgabe As String = ""
        Dim tempNotenzeilen As Single
        ' When no note-type preset is active, the wrong-stem percentage is shown; otherwise
        ' "Vorgabe" is shown. Both texts are cleared again when ScannerNotenTyp is 0.
        If ScannerNotenTypVorgabe = 0 Then
            tempFalscheHälse = ", falscheHälse=" & FalscheHalsProzent & "%"
        Else
            tempFalscheHälse = ", Vorgabe"
            tempVorgabe = frmZitherSprache.UebersetzenWort(" Vorgabe")
        End If
        If ScannerNotenTyp = 0 Then tempFalscheHälse = "" : tempVorgabe = ""
        If ScannerNotenTyp = 1 Then tempNotenTyp = frmZitherSprache.UebersetzenWort("Notentyp=normal")
        If ScannerNotenTyp = 2 Then tempNotenTyp = frmZitherSprache.UebersetzenWort("Notentyp=Chornoten")
        If ScannerNormalBetrieb = True Then
            ZitherScanner.lblBildInfoNeu.Text = frmZitherSprache.UebersetzenWort("Datei: ") & ScannerPfadUndDateiName & vbCrLf
            ZitherScanner.lblBildInfoNeu.Text = ZitherScanner.lblBildInfoNeu.Text & frmZitherSprache.UebersetzenWort("Breite=") & BildBreite & frmZitherSprache.UebersetzenWort(", Höhe=") & BildHöhe
            ZitherScanner.lblBildInfoNeu.Text = ZitherScanner.lblBildInfoNeu.Text & ",  " & tempNotenTyp & tempVorgabe
        Else
            ZitherScanner.lblBildInfo.Text = "Datei: " & ScannerPfadUndDateiName & vbCrLf & vbCrLf
            ZitherScanner.lblBildInfo.Text = ZitherScanner.lblBildInfo.Text & "Breite=" & BildBreite & ", Höhe=" & BildHöhe & vbCrLf
            ZitherScanner.lblBildInfo.Text = ZitherScanner.lblBildInfo.Text & tempNotenTyp
        End If
        ' The tolerance suffix is only used for chord areas 0 to 2; areas 3 and 4 get a plain
        ' description without italic or tolerance.
        If AkkordProbelaufToleranz = 0 Then
            tempToleranz = " (" & frmZitherSprache.UebersetzenWort("normal") & ")"
        End If
        If AkkordProbelaufToleranz = 1 Then
            tempToleranz = " (" & frmZitherSprache.UebersetzenWort("klein") & ")"
        End If
        If AkkordProbelaufToleranz = 2 Then
            tempToleranz = " (" & frmZitherSprache.UebersetzenWort("gross") & ")"
        End If
        If AkkordSchräge > 0 Then
            tempkurs = frmZitherSprache.UebersetzenWort(" kursiv")
        End If
        If AkkordBereich = 0 Then
            tempAkkordBereich = frmZitherSprache.UebersetzenWort("undefiniert") & tempkurs & tempToleranz
        End If
        If AkkordBereich = 1 Then
            tempAkkordBereich = frmZitherSprache.UebersetzenWort("oben") & tempkurs & tempToleranz
        End If
        If AkkordBereich = 2 Then
            tempAkkordBereich = frmZitherSprache.UebersetzenWort("unten") & tempkurs & tempToleranz
        End If
        If AkkordBereich = 3 Then
            tempAkkordBereich = frmZitherSprache.UebersetzenWort("keine Akkorde")
        End If
        If AkkordBereich = 4 Then
            tempAkkordBereich = frmZitherSprache.UebersetzenWort("Bass-Noten")
        End If
        ' The total search time is the sum of the four phase times, shown in seconds.
        tempNotenzeilen = LinienSuchZeit + ProbeLaufZeit + AkkordSuchZeit + MusterSuchZeit
        If ScannerNormalBetrieb = True Then
            ZitherScanner.lblDekoderInfo.Text = frmZitherSprache.UebersetzenWort("Notenlinien-Abstand = ") & Format(NotenLinienAbstandBild, "0.0") & " pixel" & vbCrLf & frmZitherSprache.UebersetzenWort("Akkord-Lage = ") & tempAkkordBereich & vbCrLf & frmZitherSprache.UebersetzenWort("Suchzeit = ") & Format(tempNotenzeilen, "0.0") & " Sekunden"
        Else
            ' Each TestAnzeige key ("akk", "nl", "mv", "pl", "nd") selects one diagnostic set; any
            ' other value leaves lblTest unchanged.
            If TestAnzeige = "akk" Then
                ZitherScanner.lblTest.Text = "AkkordBereich=" & tempAkkordBereich & vbCrLf & "AkkordBreiteProbelauf 1=" & Format(AkkordBreiteProbelauf1, "0.0") & " pix" & vbCrLf & "AkkordBreiteProbelauf 2=" & Format(AkkordBreiteProbelauf2, "0.0") & " pix" & vbCrLf & "AkkordHöheProbelauf 1=" & Format(AkkordHöheProbelauf1, "0.0") & " pix" & vbCrLf & "AkkordHöheProbelauf 2=" & Format(AkkordHöheProbelauf2, "0.0") & " pix" & vbCrLf & "Akkordsuchzeit=" & Format(AkkordSuchZeit, "0.0") & " Sek." & vbCrLf & "Y-Abweichung= " & AkkordYAbweichung & " pix"
            End If
            If TestAnzeige = "nl" Then
                ZitherScanner.lblTest.Text = "Notenlinien-Abst.=" & Format(NotenLinienAbstandBild, "0.0") & " px" & vbCrLf & "Schräge-Faktor= " & Format(NotenZeileSchrägeDurchschnitt, "0.0000") & vbCrLf & "Hintegrund=" & Format(GrauWertHintergrund, "000") & "   Vordergrund=" & Format(GrauWertVordergrund, "000") & vbCrLf & "KontrastWeiss=" & Format(SchwelleKontrastWeiss, "000") & "  KontrastSchwarz=" & Format(SchwelleKontrastSchwarz, "000") & vbCrLf & "Liniendicke=" & Format(LinienDicke, "0.00") & " px" & vbCrLf & "LiniendickeMax=" & LinienDickeMax & " px"
            End If
            If TestAnzeige = "mv" Then
                ZitherScanner.lblTest.Text = "Notenlinien-Abstand=" & Format(NotenLinienAbstandBild, "0.0") & " px" & vbCrLf & "Liniensuchzeit=" & Format(LinienSuchZeit, "0.0") & " Sek." & vbCrLf & "Probelaufzeit=" & Format(ProbeLaufZeit, "0.0") & vbCrLf & "Akkordsuchzeit=" & Format(AkkordSuchZeit, "0.0") & " Sek." & vbCrLf & "Suchzeit komplet=" & Format(tempNotenzeilen, "0.0") & " Sek." & vbCrLf & "Mittelwert NoteVoll=" & MittelNotenUndTerzen(1) & vbCrLf & tempNotenTyp & tempFalscheHälse
            End If
            If TestAnzeige = "pl" Then ZitherScanner.lblTest.Text = "MW NoteVoll=" & MittelNotenUndTerzen(1) & " ; R-Grenze=" & ResultatGrenzen(1) & vbCrLf & "MW TerzVoll=" & MittelNotenUndTerzen(4) & " ; R-Grenze=" & ResultatGrenzen(4) & vbCrLf & "Npos-Abw. NoteVoll=" & Format(AbweichungNotenVoll, "0.0") & vbCrLf & "Hintegrund=" & Format(GrauWertHintergrund, "000") & " ; Vordergrund=" & Format(GrauWertVordergrund, "000") & vbCrLf & "KontrastWeiss=" & Format(SchwelleKontrastWeiss, "000") & "  KontrastSchwarz=" & Format(SchwelleKontrastSchwarz, "000") & vbCrLf & "KorrFaktor Suchgenauigkeit=" & Format(KorrFaktorSuchGenauigkeit, "0.000") & vbCrLf & "AkkordBereich=" & tempAkkordBereich
            If TestAnzeige = "nd" Then ZitherScanner.lblTest.Text = "MW NoteVoll=" & MittelNotenUndTerzen(1) & " ; R-Grenze=" & ResultatGrenzen(1) & vbCrLf & "MW NoteLeer=" & MittelNotenUndTerzen(2) & " ; R-Grenze=" & ResultatGrenzen(2) & vbCrLf & "MW NoteGanz=" & MittelNotenUndTerzen(3) & " ; R-Grenze=" & ResultatGrenzen(3) & vbCrLf & "MW TerzVoll=" & MittelNotenUndTerzen(4) & " ; R-Grenze=" & ResultatGrenzen(4) & vbCrLf & "MW TerzLeerAuf/Ab=" & MittelNotenUndTerzen(5) & " ; R-Grenze=" & ResultatGrenzen(5) & vbCrLf & "MW TerzGanz=" & MittelNotenUndTerzen(6) & " ; R-Grenze=" & ResultatGrenzen(6) & vbCrLf & "KorrFaktor Suchgenauigkeit=" & Format(KorrFaktorSuchGenauigkeit, "0.000")
        End If
    End Sub

    ''' <summary>
    ''' In test mode, writes one line per text field, 1..TextFelderMax, with its x and y start and
    ''' end values, to TextFelder.txt.
    ''' </summary>
    Public Sub TextFelderAusschreiben()
        Dim i As Integer
        Dim zeile As Integer
        zeile = FreeFile()
        If ScannerNormalBetrieb = False Then
            FileOpen(zeile, PfadTest & "TextFelder.txt", OpenMode.Output, OpenAccess.Default)
            For i = 1 To TextFelderMax
                WriteLine(zeile, i & " xAnf=" & Textfelder(i, 1) & " xEnde=" & Textfelder(i, 2) & " yAnf=" & Textfelder(i, 3) & " yEnde=" & Textfelder(i, 4))
            Next
            FileClose(zeile)
        End If
    End Sub

    ''' <summary>
    ''' In test mode, dumps Bild as hex: 16 values per line, each line prefixed with the hex index
    ''' of its first value. Write quotes every item, and values are not zero-padded.
    ''' </summary>
    Public Sub BildArrayAusschreiben()
        Dim i As Integer
        Dim zeile As Integer
        zeile = FreeFile()
        If ScannerNormalBetrieb = False Then
            FileOpen(zeile, PfadTest & "Bild.tmp", OpenMode.Output, OpenAccess.Default)
            Write(zeile, ScannerDateiName & vbCrLf & vbCrLf)
            Write(zeile, Hex(0) & "   ")
            ' The bound is inclusive, so BildGrösse + 1 values are written. After index 15 the
            ' next line starts with offset "10".
            For i = 0 To BildGrösse
                Write(zeile, Hex(Bild(i)))
                If (i + 1) Mod 16 = 0 Then
                    Write(zeile, vbCrLf)
                    Write(zeile, Hex(i + 1) & "  ")
                End If
            Next
            FileClose(zeile)
        End If
    End Sub

    ''' <summary>
    ''' In test mode, writes three sections separated by blank lines: staff rows with y and x range,
    ''' note positions in image versus zither coordinates, and staff lines in ArraySort order with
    ''' their end points and validity value.
    ''' </summary>
    Public Sub ArrayAusschreiben(dateiName As String, pMax As Integer)
        Dim i As Integer
        Dim zeile As Integer
        zeile = FreeFile()
        If ScannerNormalBetrieb = False Then
            FileOpen(zeile, PfadTest & dateiName & ".txt", OpenMode.Output, OpenAccess.Default)
            i = 1
            ' Each loop bound is a module-level count, so sections are empty when that count is 0.
            While i <= NotenZeileMax
                WriteLine(zeile, i & " yNotenzeile=" & NotenZeileY(i) & " xAnfang=" & NotenZeileX(i, 1) & "  xEnde=" & NotenZeileX(i, 2))
                i = i + 1
            End While
            WriteLine(zeile, "")
            i = 1
            While i <= ScannerNotenPosMax
                WriteLine(zeile, i & " PosYBild=" & BildNotenPosY(i) & " PosYZither=" & ScannerNotenPosY(i))
                i = i + 1
            End While
            WriteLine(zeile, "")
            i = 1
            While i <= pNotenLinienMax
                WriteLine(zeile, i & " xAnf=" & NotenLinieX(ArraySort(i), 1) & " yAnf=" & NotenLinieY(ArraySort(i), 1) & " xEnde=" & NotenLinieX(ArraySort(i), 2) & " yEnde=" & NotenLinieY(ArraySort(i), 2) & " gültig=" & NotenLinieX(ArraySort(i), 3))
                i = i + 1
            End While
            FileClose(zeile)
        End If
    End Sub

End Module
