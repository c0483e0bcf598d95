' Moves the zither sheet's settings between global state, the main form and a sequential text
' file, and prepares note data for drawing. ZitherBlattEinstellungenSetzen pushes loaded globals
' into scroll bars, labels and check boxes. DateiSpeichern writes those globals, the row keys and
' time signatures, the note entries and the text, picture and note-text records with VB WriteLine.
' Note entries live in the shared NotenBild table and are never reordered: SortierenNotenBild only
' permutes the Sort index, which DateiSpeichern and TakteNummerieren both read, so it has to run
' first. NotenZählen supplies the voice-2 count that TakteNummerieren relies on, and
' ZeilenPosYBerechnen fills ZeileY before ZeilenNummerierung draws the row numbers.
Option Strict Off
Option Explicit On

Imports System
Imports VB = Microsoft.VisualBasic
Imports System.IO
Imports System.Drawing.Drawing2D
Imports System.Windows.Forms
Imports System.Drawing
Imports System.Drawing.Text


Partial Module SubRoutinen


    ''' <summary>
    ''' Copies globals loaded from a file into the form's controls. The only global it writes back
    ''' is InstrumentNummer, through the clamp.
    ''' </summary>
    Public Sub ZitherBlattEinstellungenSetzen()

        'alles setzen, was in der Datei stand

        frmZither.vscLinkerRand.Value = frmZither.vscLinkerRand.Minimum + frmZither.vscLinkerRand.Maximum - ZBLinkerRand
        frmZither.lblLinkerRand.Text = ZBLinkerRand
        frmZither.vscUntererRand.Value = frmZither.vscUntererRand.Minimum + frmZither.vscUntererRand.Maximum - ZBUntererRand
        frmZither.lblUntererRand.Text = ZBUntererRand

        ' Heights and distances are decimals but scroll bars hold whole numbers, so the value is
        ' scaled by ten before inverting. For example, 2.5 becomes 25, while the label shows 2.5
        ' through the "0.0" format.
        frmZither.vscNotenHöhe1.Value = frmZither.vscNotenHöhe1.Minimum + frmZither.vscNotenHöhe1.Maximum - ZBNotenHöhe1 * 10
        frmZither.lblNotenHöhe1.Text = Format(ZBNotenHöhe1, "0.0")
        frmZither.vscNotenHöhe2.Value = frmZither.vscNotenHöhe2.Minimum + frmZither.vscNotenHöhe2.Maximum - ZBNotenHöhe2 * 10
        frmZither.lblNotenHöhe2.Text = Format(ZBNotenHöhe2, "0.0")
        frmZither.vscNotenAbstand1.Value = frmZither.vscNotenAbstand1.Minimum + frmZither.vscNotenAbstand1.Maximum - ZBNotenAbstand1 * 10
        frmZither.lblNotenAbstand1.Text = Format(ZBNotenAbstand1, "0.0")
        frmZither.vscNotenAbstand2.Value = frmZither.vscNotenAbstand2.Minimum + frmZither.vscNotenAbstand2.Maximum - ZBNotenAbstand2 * 10
        frmZither.lblNotenAbstand2.Text = Format(ZBNotenAbstand2, "0.0")



        ' The clamp keeps the scroll value and both name array lookups within the known
        ' instruments. It also changes the global, so a later save writes the clamped number.
        If InstrumentNummer > MaxInstrument Then InstrumentNummer = MaxInstrument

        ' Inverted with an offset of one: instrument 1 maps to Maximum, and instrument number
        ' Maximum maps to value 1.
        frmZither.vscInstrument.Value = frmZither.vscInstrument.Maximum + 1 - InstrumentNummer
        frmZither.lblInstrument.Text = "Nr." & InstrumentNummer & vbNewLine & InstrumentNameZeile1(InstrumentNummer) _
                                               & vbNewLine & InstrumentNameZeile2(InstrumentNummer)


        ' The horizontal position is always reset to GrafikHScrollNull, whatever the file held.
        frmZither.HScrollBar1.Value = GrafikHScrollNull

        ' Unlike the other scroll bars, this one takes ReferenzSaiteWahl directly, without
        ' inverting.
        frmZither.hscReferenzSaite.Value = ReferenzSaiteWahl



        'bis 19.04.2014
        If ReferenzSaiteWahl > 0 Then
            ' A positive choice is an index into ZitherTöne, and the resulting tone is shown as a
            ' note name. NotenName gets 4 as its second argument for German and 5 for any other
            ' Sprache value; zero or a negative choice shows "Aut".
            Dim ReferenzSaite As Short = ZitherTöne(ReferenzSaiteWahl)
            If Sprache = "D" Then
                frmZither.lblReferenzSaite.Text = NotenName(ReferenzSaite, 4)
            Else
                'Sprache="E"
                frmZither.lblReferenzSaite.Text = NotenName(ReferenzSaite, 5)
            End If
        Else
            frmZither.lblReferenzSaite.Text = "Aut"
        End If


        ' Only values 0 to 4 select an option button; any other value leaves the buttons as they
        ' were.
        Select Case AkkordWahl
            Case 0
                frmZither.optKeineAkkorde.Checked = True
            Case 1
                frmZither.optZiffernDur.Checked = True
            Case 2
                frmZither.optBuchstaben.Checked = True
            Case 3
                frmZither.optZiffernImmer.Checked = True
            Case 4
                frmZither.optBuchstabenNeu.Checked = True
        End Select

        If AkkordMollX = 1 Then
            frmZither.chkAkkordeMollX.Checked = True
        Else
            frmZither.chkAkkordeMollX.Checked = False
        End If

        ' AkkordBeiPausen encodes two check boxes: 0 clears both, 1 sets both, and 2 sets only
        ' chkAkkordeBeiPausen. Values outside 0 to 2 leave both unchanged.
        Select Case AkkordBeiPausen
            Case 0
                frmZither.chkAkkordeBeiPausen.Checked = False
                frmZither.chkAkkordeBeiPausenSchlag1.Checked = False
            Case 1
                frmZither.chkAkkordeBeiPausen.Checked = True
                frmZither.chkAkkordeBeiPausenSchlag1.Checked = True
            Case 2
                frmZither.chkAkkordeBeiPausen.Checked = True
                frmZither.chkAkkordeBeiPausenSchlag1.Checked = False
        End Select

        ' SchlagWahl 0 or 1 means first beat only, 2 clears both boxes, and 3 checks chkSchlag13.
        ' A value above 3 changes neither box.
        If SchlagWahl <= 1 Then
            frmZither.chkNurErsterSchlag.Checked = True
            frmZither.chkSchlag13.Checked = False
        End If
        If SchlagWahl = 2 Then
            frmZither.chkNurErsterSchlag.Checked = False
            frmZither.chkSchlag13.Checked = False
        End If
        If SchlagWahl = 3 Then
            frmZither.chkSchlag13.Checked = True
            frmZither.chkNurErsterSchlag.Checked = False
        End If

        If TextMitRahmen = 1 Then
            frmZither.chkTextMitRahmen.Checked = True
        Else
            frmZither.chkTextMitRahmen.Checked = False
        End If

        If KorrekturLinieAufAktiv = 1 Then
            frmZither.chkLinieAuf.Checked = True
        Else
            frmZither.chkLinieAuf.Checked = False
        End If

        If ZeichnenQuer = True Then
            frmZither.chkQuerformat.Checked = True
        Else
            frmZither.chkQuerformat.Checked = False
        End If

        ' An AkkordGrösser value outside 0 to 6 is ignored, and the scroll bar and label keep
        ' their previous state.
        If AkkordGrösser >= 0 And AkkordGrösser < 7 Then
            frmZither.hscAkkordGrösser.Value = AkkordGrösser
            frmZither.lblAkkordGrösserWert.Text = AkkordGrösser
        End If


        ' Both boxes are cleared first, so a missing bit unchecks them. Bit value 1 sets
        ' chkKorrekturFarben and bit value 2 sets chkLinienSchwarz, so 3 checks both and 2 checks
        ' only the second.
        frmZither.chkKorrekturFarben.Checked = False
        frmZither.chkLinienSchwarz.Checked = False
        If (AbwechselndeNotenFarbenAktiv And &H1) > 0 Then
            frmZither.chkKorrekturFarben.Checked = True
        End If

        If (AbwechselndeNotenFarbenAktiv And &H2) > 0 Then
            frmZither.chkLinienSchwarz.Checked = True
        End If

    End Sub

    ''' <summary>
    ''' Writes the whole sheet to PfadUndDateiName with VB WriteLine, which separates values with
    ''' commas and wraps strings in double quotes. The order of the calls is the file layout, so
    ''' adding or moving a call shifts every later field. On any exception it closes the file and
    ''' shows a translated warning instead of rethrowing.
    ''' </summary>
    Public Sub DateiSpeichern()

        Dim Zeile As Short
        Dim Datei As Short
        Dim GeänderterBildTeil As Single = 0 'als Reserve für Rückwärtskompatibilität
        Dim NotenBildNrMin, NotenBildNrMax As Short
        Dim KlammerAufZu As String = "reserve"
        Dim StimmeGeändert As Short = 0

        Dim TextTemp(,) As String
        ReDim TextTemp(2, 3)

        Dim Bild As Short
        Dim Teil As Short


        Try

            ' The last write time is read before FileOpen truncates the file, so it can be
            ' restored afterwards when SetzenInfoDatumLassen is set.
            Dim FileDateTime As DateTime = System.IO.File.GetLastWriteTime(PfadUndDateiName)

            Datei = FreeFile()

            FileOpen(Datei, PfadUndDateiName, OpenMode.Output)

            WriteLine(Datei, StückName, Komponist)

            WriteLine(Datei, ZBLinkerRand, ZBUntererRand)

            WriteLine(Datei, ZBNotenHöhe1, ZBNotenHöhe2)
            WriteLine(Datei, ZBNotenAbstand1, ZBNotenAbstand2)


            ' Bit value 8 carries the minor-X flag inside AkkordWahl, while the low three bits
            ' keep the chord choice. Choice 2 with AkkordMollX 1 is written as 10. Masking with
            ' &H7 first stops repeated saves from adding 8 again; note that the global itself is
            ' changed.
            If AkkordMollX = 1 Then
                AkkordWahl = (AkkordWahl And &H7) + 8
            Else
                AkkordWahl = AkkordWahl And &H7
            End If

            WriteLine(Datei, AkkordWahl, SchlagWahl)
            ' TrennLinieX is rounded to one decimal before it is written.
            WriteLine(Datei, Math.Round(TrennLinieX, 1), AbwechselndeNotenFarbenAktiv)
            WriteLine(Datei, AkkordBeiPausen, GeänderterBildTeil)


            ' With either low/high mode active, ReferenzSaiteWahl is overwritten with two packed
            ' numbers: 100 times the double choice plus the single choice. A double choice of 3
            ' and a single choice of 5 become 305.
            If TiefHoch1Aktiv Or TiefHoch2Aktiv Then
                ReferenzSaiteWahl = 100 * ReferenzSaiteWahlTiefHochDoppel + ReferenzSaiteWahlTiefHochEinzel
            End If

            WriteLine(Datei, InstrumentNummer, ReferenzSaiteWahl)

            ' DiverseFunktionen starts from SuchBitIstwert, then adds 1 for the correction line
            ' and 2 for landscape. With SuchBitIstwert 0 and both options active it becomes 3.
            DiverseFunktionen = SuchBitIstwert

            If KorrekturLinieAufAktiv = 1 Then
                DiverseFunktionen = DiverseFunktionen + 1
            End If

            If ZeichnenQuer Then
                DiverseFunktionen = DiverseFunktionen + 2
            End If

            WriteLine(Datei, DiverseFunktionen, AkkordGrösser)

            WriteLine(Datei, StimmeBezeichnung1, StimmeBezeichnung2)
            ' The second field of this line is always the fixed text "reserve".
            WriteLine(Datei, ZitherBeideStimmen, KlammerAufZu)


            ' Exactly ZeilenMax key lines follow, then ZeilenMax time-signature lines, with one
            ' value per line.
            For Zeile = 1 To ZeilenMax
                WriteLine(Datei, Tonart(Zeile))
            Next Zeile

            For Zeile = 1 To ZeilenMax
                WriteLine(Datei, Taktart(Zeile))
            Next Zeile


            ' Entries are written in Sort order, so the file lists them by row and x position once
            ' SortierenNotenBild has run. Entries whose column 1 is zero or negative are skipped.
            ' Column 8 and any column after 9 are not written.
            If pNotenBildMax > 0 Then

                For Bild = 1 To pNotenBildMax
                    If NotenBild(Sort(Bild), 1) > 0 Then
                        WriteLine(Datei, NotenBild(Sort(Bild), 1), NotenBild(Sort(Bild), 2), NotenBild(Sort(Bild), 3), NotenBild(Sort(Bild), 4) _
                                              , NotenBild(Sort(Bild), 5), NotenBild(Sort(Bild), 6), NotenBild(Sort(Bild), 7), NotenBild(Sort(Bild), 9))

                    End If
                Next Bild
            End If


            Dim FTeil, Reihe As Short
            ' Up to six text fields (two parts by three rows) are written, each only when
            ' TextFeldBelegt marks it as used. Each record starts with 10, then the row and the
            ' part, then positions and sizes rounded to one decimal.
            For FTeil = 1 To 2
                For Reihe = 1 To 3
                    If TextFeldBelegt(FTeil, Reihe) > 0 Then

                        ' Straight double quotes are replaced by Chr(171), because WriteLine
                        ' delimits strings with them and an embedded quote would end the field
                        ' early when read back. An empty text leaves its TextTemp slot unassigned.
                        If TextFeldText(FTeil, Reihe) <> "" Then
                            TextTemp(FTeil, Reihe) = TextFeldText(FTeil, Reihe).Replace(Chr(34), Chr(171))
                        End If

                        WriteLine(Datei, 10, Reihe, FTeil, TextMitRahmen _
                                              , Math.Round(TextFeldXPos(FTeil, Reihe), 1), Math.Round(TextFeldYPos(FTeil, Reihe), 1) _
                                              , Math.Round(TextFeldBreite(FTeil, Reihe), 1), Math.Round(TextFeldHöhe(FTeil, Reihe), 1) _
                                              , SchriftName(FTeil, Reihe), SchriftGrösse(FTeil, Reihe) _
                                              , SchriftFett(FTeil, Reihe), SchriftSchräg(FTeil, Reihe), TextTemp(FTeil, Reihe))

                    End If
                Next Reihe
            Next FTeil
            ' Row 0 and part 0 mark the picture record, which reuses the text-field layout. The
            ' two corner points go in the position and size slots, the picture path goes in the
            ' font-name slot, and zeros and an empty string fill the rest.
            Reihe = 0 : FTeil = 0
            If BildVorhanden Then
                WriteLine(Datei, 10, Reihe, FTeil, 0 _
                                               , Math.Round(BildXpos1, 1), Math.Round(BildYpos1, 1) _
                                               , Math.Round(BildXpos2, 1), Math.Round(BildYpos2, 1) _
                                               , BildPfadUndDateiname, 0, 0, 0, "")
            End If

            ' The note-text record is written only when some entry has type 120 in column 4. It
            ' uses row 0 and part 1, zero geometry, and the note-text font settings.
            Dim TextNotenText As Boolean = False

            For Bild = 1 To pNotenBildMax
                If NotenBild(Sort(Bild), 4) = 120 Then
                    TextNotenText = True

                End If
            Next Bild

            If TextNotenText Then
                ' If the stored note text is empty, the text box contents are used instead, and
                ' the global keeps that value afterwards.
                If NotenText_Text = "" Then
                    NotenText_Text = frmZither.TextBox_NotenText.Text
                End If

                Reihe = 0 : FTeil = 1

                Dim TextNotenText2 As String = NotenText_Text.Replace(Chr(34), Chr(171))

                WriteLine(Datei, 10, Reihe, FTeil, 0 _
                                               , 0, 0, 0, 0 _
                                               , NotenTextSchriftName, NotenTextSchriftGrösse _
                                               , NotenTextSchriftFett, NotenTextSchriftSchräg, TextNotenText2)

            End If

            ' The state flags below are reset only after a successful close. An exception earlier
            ' skips them, so the sheet stays marked as changed.
            FileClose(Datei)

            DatenGeändert = False
            NotenBlattBearbeitenAktiv = False
            TransponierenAktiv = False
            frmZither.mnuDateiNeu.Enabled = True

            PfadDateiNameTrennen()

            ' Records the two-voice and landscape settings as they are now stored in the file.
            ZitherBeideStimmenDatei = ZitherBeideStimmen
            ZeichnenQuerDatei = ZeichnenQuer

            ' Restores the time read at the start, so a save with this flag set leaves the file's
            ' last write time unchanged.
            If SetzenInfoDatumLassen Then
                'Bearbeiten Datum wieder zurücksetzen
                'das Datum nur einer einzigen bestimmten Datei setzen

                'von Stackoverflow
                'Namespace System.IO is optional. Not enough.
                'You need Imports System.IO at the top of your class and FileOpen() needs to know its "path" for your statement: System.IO.File.SetLastWriteTime(FileAfter, FileDateTime)

                System.IO.File.SetLastWriteTime(PfadUndDateiName, FileDateTime)
            End If

        Catch ex As Exception
            ' This FileClose releases the handle when the failure came after FileOpen.
            FileClose(Datei)

            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gespeichert werden !") + vbNewLine _
                   + PfadUndDateiName + vbNewLine _
                   + frmZitherSprache.UebersetzenSatz("--> Die Datei ist eventuell schreibgeschützt !") + vbNewLine _
           + frmZitherSprache.UebersetzenSatz("--> mit 'Speichern unter ..' versuchen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Speichern-Fehler !"))
        End Try

        ' The flag is cleared after success and failure alike, so it applies to a single save
        ' only.
        SetzenInfoDatumLassen = False
    End Sub

    ''' <summary>
    ''' Draws a red trapezoid, 36 pixels wide at the top and 12 at the bottom, 36 pixels high. Only
    ''' its position is scaled by VGFaktor, so its size stays the same at any scale. Drawing through
    ''' CreateGraphics is not kept by the control, so the next repaint of panNotenblatt erases it
    ''' unless this is called again.
    ''' </summary>
    Public Sub PapierkorbZeichnen()

        Dim gPapierkorb As Graphics
        gPapierkorb = frmZither.panNotenblatt.CreateGraphics

        Dim PP As New Pen(Color.Red, 2)
        Dim xTemp, yTemp As Integer

        ' The position is shifted by 5 before scaling: xPosPapierkorb 100 with VGFaktor 2 gives
        ' xTemp 210.
        xTemp = (xPosPapierkorb + 5) * VGFaktor
        yTemp = (yPosPapierkorb + 5) * VGFaktor

        gPapierkorb.DrawLine(PP, 0 + xTemp, 0 + yTemp, 12 + xTemp, 36 + yTemp)
        gPapierkorb.DrawLine(PP, 12 + xTemp, 36 + yTemp, 24 + xTemp, 36 + yTemp)
        gPapierkorb.DrawLine(PP, 24 + xTemp, 36 + yTemp, 36 + xTemp, 0 + yTemp)
        gPapierkorb.DrawLine(PP, 36 + xTemp, 0 + yTemp, 0 + xTemp, 0 + yTemp)
        PP.Dispose()
        gPapierkorb.Dispose()

        frmZither.lblPapierkorbText.Visible = True

    End Sub

    ''' <summary>
    ''' Draws row numbers in dark green for rows ObersteZeile to ObersteZeile+2, capped at
    ''' ZeilenMax. It reads ZeileY, so ZeilenPosYBerechnen must have run for the same ObersteZeile.
    ''' The font size scales with VGFaktor.
    ''' </summary>
    Public Sub ZeilenNummerierung()

        Dim Zeile As Short
        Dim End_Zeile As Short
        Dim gZeilenNummer As Graphics
        gZeilenNummer = frmZither.panNotenblatt.CreateGraphics
        Dim myBrush As SolidBrush = New SolidBrush(System.Drawing.Color.Black)
        Dim BuchstabenGrösse As New Font("Arial", 14 * VGFaktor)


        myBrush.Color = System.Drawing.Color.DarkGreen


        End_Zeile = ObersteZeile + 2
        If End_Zeile > ZeilenMax Then End_Zeile = ZeilenMax

        For Zeile = ObersteZeile To End_Zeile
            ' X is the scaled left margin plus 9 pixels. Y is the row's scaled origin plus scaled
            ' note position 19, raised by 13 pixels. The pixel offsets themselves are not scaled.
            gZeilenNummer.DrawString(Zeile, BuchstabenGrösse, myBrush, (NotenBlattLinkerRand * VGFaktor) _
                                     + 9, (ZeileY(Zeile) * VGFaktor) + ((NotenPosY(19)) * VGFaktor) - 13)
        Next Zeile


        myBrush.Color = System.Drawing.Color.Black
        myBrush.Dispose()
        BuchstabenGrösse.Dispose()
        gZeilenNummer.Dispose()

    End Sub

    ''' <summary>
    ''' Fills ZeileY for four rows starting at ObersteZeile, spaced ZeilenAbstand apart from
    ''' Zeile1y, and clears every other row to 0. For example, Zeile1y 50, ZeilenAbstand 300 and
    ''' ObersteZeile 5 give rows 5 to 8 the values 50, 350, 650 and 950.
    ''' </summary>
    Public Sub ZeilenPosYBerechnen()
        'vorberechnen, token 4, Note in aktueller zeile
        Dim Zeile As Short
        Dim End_Zeile As Short
        Dim y As Short

        Array.Clear(ZeileY, 0, ZeileY.Length)

        y = Zeile1y

        End_Zeile = ObersteZeile + 3
        If End_Zeile > ZeilenMax Then End_Zeile = ZeilenMax

        For Zeile = ObersteZeile To End_Zeile
            ZeileY(Zeile) = y
            y = y + ZeilenAbstand

        Next Zeile

    End Sub

    ''' <summary>
    ''' Copies positions 1 to NotenPosMax; element 0 of VorzeichenTemp is not touched.
    ''' </summary>
    Public Sub VorzeichenKopieren()
        '(Beispiel 1-2-3-Takt) am Zeilenende gemerkte Vorzeichen eintragen, nachdem neue Linien bereits gelöscht werden konnten
        'im nächsten Durchgang bei Erkennung ob im aktuellen Takt bereits ein Vorzeichen vorhanden ist
        Dim Position As Short

        For Position = 1 To NotenPosMax
            VorzeichenTemp(Position) = Vorzeichen(Position)
        Next Position

    End Sub

    ''' <summary>
    ''' Orders entries by row, then by x, by bubble-sorting the Sort index; NotenBild itself is not
    ''' moved.
    ''' </summary>
    Public Sub SortierenNotenBild()
        '          F  T  X   Y   TY T.Art tO Akkordeg N.St.Tie
        '1. Note  1  1  11 70   111  4   0  1  1   -    1
        '2. Note  2  1  11 80    89  5   0 45 32   -    2
        '                       N.Wert
        'Folge von Noten nach x-Positionen geordnet

        Dim Note, Note2 As Short
        Dim Temp As Short
        Dim Fertig As Boolean

        Array.Clear(NotenBildSortX, 0, NotenBildSortX.Length)

        For Note = 1 To pNotenBildMax
            ' The key is row times 1000 plus x. Row 1 at x 850 gives 1850 and row 2 at x 80 gives
            ' 2080, so the row decides the order only while x stays below 1000.
            NotenBildSortX(Note) = NotenBild(Note, 1) * 1000 + NotenBild(Note, 2)
        Next Note

        ' Passes repeat until one makes no swap. Sort is not reset first, so it must already hold
        ' a permutation of 1 to pNotenBildMax, and an almost sorted order finishes in few passes.
        ' Equal keys are never swapped, so they keep their relative order; with fewer than two
        ' entries the loop ends after one pass.
        Do

            Fertig = True
            For Note = 2 To pNotenBildMax
                If NotenBildSortX(Sort(Note)) < NotenBildSortX(Sort(Note - 1)) Then
                    Temp = Sort(Note)
                    Sort(Note) = Sort(Note - 1)
                    Sort(Note - 1) = Temp
                    Fertig = False
                End If
            Next Note
        Loop Until Fertig = True


    End Sub

    ''' <summary>
    ''' Counts entries with a nonzero column 5 for each voice in column 9; voices other than 1 and 2
    ''' are not counted. TakteNummerieren reads AnzahlNotenStimme2, so this must run before it.
    ''' </summary>
    Public Sub NotenZählen()
        AnzahlNotenStimme1 = 0
        AnzahlNotenStimme2 = 0

        Dim n As Short
        For n = 1 To pNotenBildMax
            If NotenBild(n, 5) <> 0 Then
                If NotenBild(n, 9) = 1 Then
                    AnzahlNotenStimme1 = AnzahlNotenStimme1 + 1
                End If
                If NotenBild(n, 9) = 2 Then
                    AnzahlNotenStimme2 = AnzahlNotenStimme2 + 1
                End If
            End If
        Next n
    End Sub

    ''' <summary>
    ''' Assigns bar numbers while walking entries in Sort order, writing into NotenBildTaktNummer.
    ''' Column 3 holds the number on the bar element, and columns 1 and 2 hold it on the first
    ''' following note of voice 1 and voice 2. Column 4 marks whether the "Takt" text is shown (1)
    ''' or not (2), and column 5 holds the number on a note that starts a new row. Sort and the
    ''' voice counts must be current.
    ''' </summary>
    Public Sub TakteNummerieren()
        Dim TaktNummer As Short
        Dim Note, n As Short
        Dim Anfangsposition1 As Boolean = False
        Dim Anfangsposition2 As Boolean = False
        Dim AnfangsTakt1, AnfangsTakt2 As Boolean
        Dim TaktstrichZeile, TaktstrichPosX, Anfang2X, Anfang2Y, Anfang2X_soll, Anfang2X_ist As Short
        Dim TaktNummer_XML_Fremd, TaktNummer_XML As Short
        Dim TaktNummerNächsteSeite, TaktAktuell As Short
        Dim k, Note_in_TaktNummer_Zeile As Short
        Dim xmlTakt As Short = 1

        '28.09.17 --
        'TakteNummerieren überarbeiten

        'xml-Takte für Taktnummer-Berechnung verwenden,
        'wenn die eigene Berechnung nicht genau ist wegen der RitzelSchlagtabelle (?)

        'xml-Takte für Taktnummer-Anzeige verwenden,
        'wenn der Wunsch da ist, dass die Taktnummer mit dem Wert der xml-Datei, die von einem Notenschreibprogramm erstellt wurde,
        'übereinstimmen soll

        'die Ziel-Optionen sind gekoppelt

        '-- 28.09.2017

        '27.09.2017 --
        'Die Prüfung, ob am Anfang der Note bereits eine Taktverbreiterung (xml-Tabelle) vorhanden ist
        'hier durchführen

        '------

        Array.Clear(NotenBildTaktNummer, 0, NotenBildTaktNummer.Length)

        ' TaktAktuell carries across the whole walk. TaktNummer_XML keeps the last positive XML
        ' bar number seen at or before the current entry.
        TaktAktuell = 0

        For xmlTakt = 1 To pNotenBildMax
            If NotenBildXMLTaktNummer(Sort(xmlTakt)) > 0 Then
                'Takt-Nummer merken
                TaktNummer_XML = NotenBildXMLTaktNummer(Sort(xmlTakt))
            End If


            ' A zero in column 5 marks a non-note element; among these, only type 103 starts a
            ' bar.
            If NotenBild(Sort(xmlTakt), 5) = 0 Then
                'Element Takt gefunden

                If NotenBild(Sort(xmlTakt), 4) = 103 Then
                    'Taktart

                    TaktstrichZeile = NotenBild(Sort(xmlTakt), 1)
                    TaktstrichPosX = NotenBild(Sort(xmlTakt), 2)

                    ' The number comes from column 13 when TaktNummernAlt is set. Otherwise
                    ' display mode 3 uses the last XML number, and any other mode uses the running
                    ' count plus one.
                    If TaktNummernAlt Then
                        'von notfall2
                        TaktAktuell = NotenBild(Sort(xmlTakt), 13)
                    Else

                        If TaktNummerAnzeige = 3 Then
                            TaktAktuell = TaktNummer_XML
                        Else
                            TaktAktuell = TaktAktuell + 1
                        End If
                    End If

                    'Vorsicht
                    'aktuelle oder nächste Seite, wer ist Nr. 1 ??

                    Anfangsposition1 = False : Anfangsposition2 = False
                    NotenBildTaktNummer(Sort(xmlTakt), 3) = TaktAktuell

                    ' Scans forward for the first note of each voice after this bar element. When
                    ' that note lies on another row than the element, the element gets the "Takt"
                    ' text and the note carries the number itself.
                    For n = xmlTakt + 1 To pNotenBildMax

                        If NotenBild(Sort(n), 5) <> 0 Then

                            If NotenBild(Sort(n), 9) = 1 Then
                                If Anfangsposition1 = False Then
                                    Anfangsposition1 = True
                                    NotenBildTaktNummer(Sort(n), 1) = TaktAktuell

                                    If NotenBild(Sort(xmlTakt), 1) <> NotenBild(Sort(n), 1) Then
                                        'Taktende
                                        NotenBildTaktNummer(Sort(xmlTakt), 4) = 1 '' for Text "Takt"
                                        NotenBildTaktNummer(Sort(n), 4) = 2  '' kein Text "Takt"

                                        NotenBildTaktNummer(Sort(n), 5) = TaktAktuell
                                    End If

                                End If
                            End If

                            If NotenBild(Sort(n), 9) = 2 Then
                                If Anfangsposition2 = False Then
                                    Anfangsposition2 = True
                                    NotenBildTaktNummer(Sort(n), 2) = TaktAktuell

                                    If NotenBild(Sort(xmlTakt), 1) <> NotenBild(Sort(n), 1) Then
                                        'Taktende
                                        NotenBildTaktNummer(Sort(xmlTakt), 4) = 1 '' for Text "Takt"
                                        NotenBildTaktNummer(Sort(n), 4) = 2  '' kein Text "Takt"
                                        NotenBildTaktNummer(Sort(n), 5) = TaktAktuell
                                    End If
                                End If
                            End If

                            ' The scan stops once both voices have a start note, or once voice 1
                            ' has one when the piece has no voice-2 notes.
                            If AnzahlNotenStimme2 > 0 Then
                                If Anfangsposition1 And Anfangsposition2 Then Exit For
                            Else
                                If Anfangsposition1 Then Exit For
                            End If


                        Else

                            'Rest von Taktende bis Nächstes Taktende
                            'eine Position kann leer bleiben

                            If NotenBild(Sort(n), 4) > 1 And NotenBild(Sort(n), 4) < 33 Then   'Note gefunden
                                ' A non-note element of type 2 to 32 counts as a bar start and
                                ' ends the search.
                                Anfangsposition1 = True

                                Exit For

                            Else
                                ' Another bar element ends the scan. It counts as a start only
                                ' when it is on the same row and more than 20 x units away: x 100
                                ' and 125 counts, while 100 and 115 does not.
                                If NotenBild(Sort(n), 4) = 103 Then       'nächste Taktart gefunden
                                    'Zusatz 30.07.2016
                                    'wenn der nächste Notentext mehr als 20 von y1 entfernt ist, soll sich dieser zu einem weiteren Takt mit Takt-Nr. neu entwickeln

                                    If NotenBild(Sort(n), 1) = TaktstrichZeile Then
                                        If Math.Abs(NotenBild(Sort(n), 2) - TaktstrichPosX) > 20 Then

                                            Anfangsposition1 = True
                                            'nur aufgrund der xml-Daten erkennbar
                                        End If
                                    End If

                                    Exit For    'für Position 1 die Suche hier beenden, keine Note gefunden

                                End If
                            End If
                        End If

                    Next n

                    ' When no start was found, the number is taken back from the element and the
                    ' count steps back, so the next bar element receives the same number again.
                    If Anfangsposition1 = False And Anfangsposition2 = False Then
                        NotenBildTaktNummer(Sort(xmlTakt), 3) = 0
                        TaktAktuell = TaktAktuell - 1   'einen Takt zurück zählen
                    End If


                    'Take 13, bei unvollständigem Takt am Zeilenbeginn die Number ausgeben
                    'bisher konnte kein unvollständiger Anfangstakt gefunden werden, wurde immer erst zum zweiten Takt dem vollständigen Takt aufgerundet
                    'daher den unvollständigen Anfangstakt vor der Berechnung als Takt 0 festlegen und jetzt auch als ersten unvollständigen Takt ausgeben

                    'Take 18, Take13 wieder rausgenommen, 2. Take konnte als 1. erkannt werden 

                End If


            Else
                ' Notes before any numbered bar element: mode 1 numbers them 0 and mode 2 numbers
                ' them 1; any other mode writes the current 0. In mode 1 every such note is
                ' labelled, because the count stays 0. In mode 2 only the first note is labelled,
                ' since the count becomes 1 and the next bar element then gets 2.
                If TaktAktuell = 0 Then
                    'Take 13
                    If TaktNummerAnzeige = 1 Then
                        TaktAktuell = 0
                    End If
                    If TaktNummerAnzeige = 2 Then
                        TaktAktuell = 1
                    End If

                    NotenBildTaktNummer(Sort(xmlTakt), 3) = TaktAktuell  'als Taktnummer ausgeben
                    NotenBildTaktNummer(Sort(xmlTakt), 4) = 2  'kein Text "Takt"
                    NotenBildTaktNummer(Sort(xmlTakt), 5) = TaktAktuell  'als Taktende ausgeben

                End If
            End If

        Next xmlTakt

    End Sub

End Module
