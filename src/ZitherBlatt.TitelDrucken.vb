' Draws the printed header, footer and reference markings of a zither sheet onto the page of a
' PrintPageEventArgs, and fills the string-number and chord-name tables. Every drawing method
' reads shared module state (margins, print-area origin, current instrument, voice and colour
' settings), so this state must be set before printing starts. Coordinates subtract
' DruckBereichsAnfangX/Y so that they are relative to the start of the printable area. Each method
' creates its own fonts, pens and brushes and disposes them before it returns.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Partial Module ZitherBlatt

    Public Sub ZitherblattTitelDrucken(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim I As Single
        Dim X As Single
        Dim Tag As Date
        Dim LetzteDateiänderung As Date

        Dim BreiteText1, BreiteText2, BreiteText3 As SizeF

        Dim MeinFont14Fett As New Font("arial", 14, FontStyle.Bold)
        Dim MeinFont14Normal As New Font("arial", 14)
        Dim MeinFont10Kursiv As New Font("arial", 10, FontStyle.Italic)
        Dim MeinFont12Normal As New Font("arial", 12)
        Dim MeinFont14Fat As New Font("arial", 14, FontStyle.Bold)

        ' Startwert festlegen (oberer Rand)
        I = ObererRand - DruckBereichsAnfangY
        X = ZBLinkerRand + 6 - DruckBereichsAnfangX

        Tag = System.DateTime.Today
        ' The date printed after "Datei:" is the last write time of PfadUndDateiName; only its
        ' date part is printed.
        LetzteDateiänderung = System.IO.Directory.GetLastWriteTime(PfadUndDateiName)

        ' Titel
        If Blatt = 1 Then
            ' Sheet 1 shows the plain title in bold. Any other sheet number gets a normal-weight
            ' title with a fixed suffix, e.g. "Piece  (Blatt 2)" with "Blatt " translated.
            e.Graphics.DrawString(StückName, MeinFont14Fett, Brushes.Black, X + 1, I)
        Else
            e.Graphics.DrawString(StückName + "  (" + frmZitherSprache.UebersetzenWort("Blatt ") + "2)", MeinFont14Normal, Brushes.Black, X + 1, I)
        End If

        I = I + 6

        ' Untertitel
        If DruckMitDatum = 1 Then
            ' With DruckMitDatum = 1 the composer is followed by today's date and the file date.
            ' CStr formats both with the current culture.
            e.Graphics.DrawString(Komponist + "     (" + frmZitherSprache.UebersetzenWort("Druck: ") + CStr(Tag) + ",  " + frmZitherSprache.UebersetzenWort("Datei: ") + CStr(LetzteDateiänderung.Date) + ")", MeinFont10Kursiv, Brushes.Black, X + 2, I)
        Else
            e.Graphics.DrawString(Komponist, MeinFont10Kursiv, Brushes.Black, X + 2, I)
        End If


        ' Zeile mit Tonart, Saite, Instrument
        I = I + 5

        If ZitherBeideStimmen = "zwei" Then
            ' The label is measured with the same text and font that is drawn for voice 1, so the
            ' chord box can start exactly where the label ends. In two-voice mode the label reads
            ' "voice2 -- voice1".
            BreiteText1 = e.Graphics.MeasureString(StimmeBezeichnung2 + " -- " + StimmeBezeichnung1 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", MeinFont12Normal)
        Else
            BreiteText1 = e.Graphics.MeasureString(StimmeBezeichnung1 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", MeinFont12Normal)
        End If

        ' Width of the voice-2 label, used only in the ZitherStimme = 2 branch, whatever
        ' ZitherBeideStimmen holds.
        BreiteText2 = e.Graphics.MeasureString(StimmeBezeichnung2 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", MeinFont12Normal)
        ' Width of the chord-switch text. It sets the size of the highlight box and is added to
        ' the instrument name's X.
        BreiteText3 = e.Graphics.MeasureString(AkkordeUmschaltText, MeinFont14Fat)

        ' Farben wählen, bei Akkorden
        Dim myBrushMarkiert As New SolidBrush(Color.White)
        Dim myBrushNormal As New SolidBrush(Color.White)

        ' Both brushes start white. Only ZitherMarkierungAktiv values 1 and 2 recolour them: 1
        ' gives yellow/silver, 2 gives gold/dark grey. Any other value keeps the box white.
        If ZitherMarkierungAktiv = 1 Then
            myBrushMarkiert.Color = Color.Yellow
            myBrushNormal.Color = Color.Silver
        End If
        If ZitherMarkierungAktiv = 2 Then
            myBrushMarkiert.Color = Color.Gold
            myBrushNormal.Color = Color.DarkGray
        End If

        ' Colour printing uses dark red text and the "marked" box brush, but only on sheet 1.
        ' Other sheets, and monochrome printing, use black text and the "normal" box brush.
        If ZitherStimme = 1 Then
            If DruckenFarbig And Blatt = 1 Then
                If ZitherBeideStimmen = "zwei" Then
                    e.Graphics.DrawString(StimmeBezeichnung2 + " -- " + StimmeBezeichnung1 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", MeinFont12Normal, Brushes.DarkRed, X + 1, I)
                Else
                    e.Graphics.DrawString(StimmeBezeichnung1 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", MeinFont12Normal, Brushes.DarkRed, X + 1, I)
                End If

                If AkkordeUmschaltText.Length > 0 Then
                    ' The box sits 2 units right of x plus the label width and is 5 units high.
                    ' The bold 14-pt chord text is drawn over it, raised 0.5 units.
                    e.Graphics.FillRectangle(myBrushMarkiert, X + 2 + BreiteText1.Width, I, BreiteText3.Width, 5)
                    e.Graphics.DrawString(AkkordeUmschaltText, MeinFont14Fat, Brushes.Black, X + 2 + BreiteText1.Width, I - 0.5)
                End If

                ' The instrument name follows the label and the chord box, starting at X + 1 +
                ' label width + chord-text width.
                e.Graphics.DrawString("  *  " + InstrumentNameZeile1(InstrumentNummer) + " " + InstrumentNameZeile2(InstrumentNummer), MeinFont12Normal, Brushes.DarkRed, X + 1 + BreiteText1.Width + BreiteText3.Width, I)
            Else
                If ZitherBeideStimmen = "zwei" Then
                    e.Graphics.DrawString(StimmeBezeichnung2 + " -- " + StimmeBezeichnung1 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", MeinFont12Normal, Brushes.Black, X + 1, I)
                Else
                    e.Graphics.DrawString(StimmeBezeichnung1 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", MeinFont12Normal, Brushes.Black, X + 1, I)
                End If

                If AkkordeUmschaltText.Length > 0 Then
                    e.Graphics.FillRectangle(myBrushNormal, X + 2 + BreiteText1.Width, I, BreiteText3.Width, 5)
                    e.Graphics.DrawString(AkkordeUmschaltText, MeinFont14Fat, Brushes.Black, X + 2 + BreiteText1.Width, I - 0.5)
                End If

                e.Graphics.DrawString("  *  " + InstrumentNameZeile1(InstrumentNummer) + " " + InstrumentNameZeile2(InstrumentNummer), MeinFont12Normal, Brushes.Black, X + 1 + BreiteText1.Width + BreiteText3.Width, I)
            End If
        End If


        ' Voice 2 always shows only its own label. If ZitherStimme is neither 1 nor 2, the third
        ' line is not drawn at all.
        If ZitherStimme = 2 Then
            If DruckenFarbig And Blatt = 1 Then
                e.Graphics.DrawString(StimmeBezeichnung2 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", MeinFont12Normal, Brushes.DarkRed, X + 1, I)

                If AkkordeUmschaltText.Length > 0 Then
                    e.Graphics.FillRectangle(myBrushMarkiert, X + 2 + BreiteText2.Width, I, BreiteText3.Width, 5)
                    e.Graphics.DrawString(AkkordeUmschaltText, MeinFont14Fat, Brushes.Black, X + 2 + BreiteText2.Width, I - 0.5)
                End If

                e.Graphics.DrawString("  *  " + InstrumentNameZeile1(InstrumentNummer) + " " + InstrumentNameZeile2(InstrumentNummer), MeinFont12Normal, Brushes.DarkRed, X + 1 + BreiteText2.Width + BreiteText3.Width, I)
            Else
                e.Graphics.DrawString(StimmeBezeichnung2 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", MeinFont12Normal, Brushes.Black, X + 1, I)

                If AkkordeUmschaltText.Length > 0 Then
                    e.Graphics.FillRectangle(myBrushNormal, X + 2 + BreiteText2.Width, I, BreiteText3.Width, 5)
                    e.Graphics.DrawString(AkkordeUmschaltText, MeinFont14Fat, Brushes.Black, X + 2 + BreiteText2.Width, I - 0.5)
                End If

                e.Graphics.DrawString("  *  " + InstrumentNameZeile1(InstrumentNummer) + " " + InstrumentNameZeile2(InstrumentNummer), MeinFont12Normal, Brushes.Black, X + 1 + BreiteText2.Width + BreiteText3.Width, I)
            End If
        End If

        ' Releases the GDI objects created above. They belong to this call and are not reused.
        myBrushMarkiert.Dispose()
        myBrushNormal.Dispose()
        MeinFont14Fett.Dispose()
        MeinFont14Normal.Dispose()
        MeinFont10Kursiv.Dispose()
        MeinFont12Normal.Dispose()
        MeinFont14Fat.Dispose()

    End Sub

    ''' <summary>
    ''' Prints the footer in 9-pt Arial: the file path or file name plus SoftwareName, shifted left
    ''' by OffsetBlatt2 like the other sheet-2 drawings.
    ''' </summary>
    Public Sub ZitherblattFussZeileDrucken(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim I As Single
        Dim MeinFont9 As New Font("arial", 9)

        ' If the current instrument's sheet ends above the bottom of the print area, the footer
        ' sits 5 units above BlattEndeUntenKorr. Otherwise it sits 4 units above the print-area
        ' height, or 5 units for landscape sheets.
        If BlattEndeUnten(InstrumentNummer) < DruckBereichsAnfangY + DruckBereichY Then
            I = BlattEndeUntenKorr - DruckBereichsAnfangY - 5
        Else
            I = DruckBereichY - 4
            If DruckenQuerZitherblatt Then I = DruckBereichY - 5
        End If

        ' FussZeilePfad = 1 prints the full path; any other value prints only DateiName.
        If FussZeilePfad = 1 Then
            e.Graphics.DrawString(PfadUndDateiName + "   (" + SoftwareName + ")", MeinFont9, Brushes.Black, ZBLinkerRand - OffsetBlatt2 - DruckBereichsAnfangX + 5, I)
        Else
            e.Graphics.DrawString(DateiName + "     (" + SoftwareName + ")", MeinFont9, Brushes.Black, ZBLinkerRand - OffsetBlatt2 - DruckBereichsAnfangX + 5, I)
        End If
        MeinFont9.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the left reference line with the reference string's name above and below it, the three
    ''' connecting lines between the cut marks and, for two sheets, the divider line. When
    ''' SaitenBezeichnung = 1 it also draws string numbers under the graphic.
    ''' </summary>
    Private Sub ReferenzLinieDrucken(ByVal e As System.Drawing.Printing.PrintPageEventArgs)

        Dim X, X2, Y, Y2, GrafikObenRef, Dx As Single
        Dim DA As Single
        Dim DxText As Single
        Dim Saite As Short
        Dim SaiteText As String

        Dim MeinGraphics = frmZither.panNotenblatt.CreateGraphics
        Dim MeinStift As New Pen(Color.Black, 0.5F)
        Dim MeinSolidBrushRot As New SolidBrush(Color.Black)
        Dim MeinFont14Fett = New Font("Arial", 14, FontStyle.Bold)
        Dim MeinFont10Normal = New Font("Arial", 10, FontStyle.Regular)

        DA = PixelProMillimeter
        Dx = 2

        ' Namen der Referenzsaite ermitteln
        If Sprache = "D" Then
            ' The note name of the reference string is looked up with argument 4 when Sprache is
            ' "D" and 5 for any other language.
            SaiteText = NotenName(ZitherTöne(ReferenzSaite), 4)
        Else
            SaiteText = NotenName(ZitherTöne(ReferenzSaite), 5)
        End If


        ' Frei-Zeile bei den Ziffern als Offset berücksichtigen
        If BlattAnfangLinks(InstrumentNummer) > 5 Then
            ' Bearbeitungsbereich
            GrafikObenRef = GrafikObenMax + 5
        Else
            ' Bearbeitungsbereich
            GrafikObenRef = GrafikObenMax
        End If

        ' --------------------------------------------------------- Links senkrechte Linie
        X = GrafikLinksMax - OffsetBlatt2 - DruckBereichsAnfangX

        MeinStift.Width = 0.5
        ' GrafikObenRef is 5 units lower than GrafikObenMax when BlattAnfangLinks for the
        ' instrument exceeds 5, so the line starts below the digit row.
        e.Graphics.DrawLine(MeinStift, X, GrafikObenRef - DruckBereichsAnfangY - Dx, X, GrafikUntenOptimal - DruckBereichsAnfangY + Dx)

        ' The label brush changes colour only for colour printing: dark red when ReferenzSaite is
        ' above 1, black otherwise. In monochrome printing it stays black from construction.
        If DruckenFarbig Then
            If ReferenzSaite > 1 Then
                MeinSolidBrushRot.Color = Color.DarkRed
            Else
                MeinSolidBrushRot.Color = Color.Black
            End If
        End If
        ' The label is centred roughly on the line by shifting it 2.5 units left. It is placed 6
        ' units above the line's top end, and a second copy goes just below the bottom end.
        e.Graphics.DrawString(SaiteText, MeinFont14Fett, MeinSolidBrushRot, X - 2.5, GrafikObenRef - DruckBereichsAnfangY - 6 - Dx)

        e.Graphics.DrawString(SaiteText, MeinFont14Fett, MeinSolidBrushRot, X - 2.5, GrafikUntenOptimal - DruckBereichsAnfangY + Dx)

        ' A thinner pen is used for the cut-mark lines and, if no thinner width is set, for
        ' anything drawn after them.
        MeinStift.Width = 0.3

        ' --------------------------------------------------------- Linien zwischen den Abschneidmarken
        For Saite = 1 To 3
            ' Connects cut marks 1-2, 2-3 and 3-4 into one polyline, so AbschneidMassX/Y must hold
            ' valid entries up to index 4.
            X = AbschneidMassX(Saite) - OffsetBlatt2 - DruckBereichsAnfangX
            Y = AbschneidMassY(Saite) - DruckBereichsAnfangY

            X2 = AbschneidMassX(Saite + 1) - OffsetBlatt2 - DruckBereichsAnfangX
            Y2 = AbschneidMassY(Saite + 1) - DruckBereichsAnfangY
            e.Graphics.DrawLine(MeinStift, X, Y, X2, Y2)
        Next

        ' --------------------------------------------------------- bei zwei Blätter, die Teilerlinie bis oben und bis unten
        If (ZweiBlätter And TrennLinieX > 0) Then
            ' The divider is drawn only with two sheets and a positive TrennLinieX, using the
            ' thinnest pen (0.2).
            MeinStift.Width = 0.2

            If KorrekturSchrägerBlickAktiv = 1 Then
                ' The oblique-view correction widens the divider position by a percentage, e.g.
                ' TrennLinieX 100 at 10 % gives 110.
                X2 = TrennLinieX + (TrennLinieX * KorrekturSchrägerBlickProzent / 100)
            Else
                X2 = TrennLinieX
            End If

            ' The divider position is relative to GrafikLinksMax. It runs vertically from the Y of
            ' cut mark 1 to the Y of cut mark 3.
            X = X2 + GrafikLinksMax - OffsetBlatt2 - DruckBereichsAnfangX
            Y = AbschneidMassY(1) - DruckBereichsAnfangY
            Y2 = AbschneidMassY(3) - DruckBereichsAnfangY
            e.Graphics.DrawLine(MeinStift, X, Y, X, Y2)
        End If

        ' --------------------------------------------------------- untere Saitenbezeichnung (falls eingeschaltet)
        If SaitenBezeichnung = 1 Then
            ' um die Zahlen in das Array zu füllen
            SaitenBezeichnungRechnen()
            ' DA is reused here as the reference string's raster position plus 1, so the numbers
            ' are placed relative to the reference line.
            DA = (RasterArrayY(ReferenzSaite) + 1)
            ' Walks the strings from the reference string up to 49. It skips the reference string
            ' itself and strings with empty text, so RasterArrayText and RasterArrayY must cover
            ' index 49.
            For Saite = ReferenzSaite To 49
                If RasterArrayText(Saite) > "" And Saite > ReferenzSaite Then
                    ' Roughly centres the number under its string by shifting it half a unit per
                    ' character, e.g. "12" moves 1 unit left.
                    DxText = Len(RasterArrayText(Saite)) * 0.5
                    e.Graphics.DrawString(RasterArrayText(Saite), MeinFont10Normal, Brushes.Black, ZBLinkerRand + RasterArrayY(Saite) - DA - DxText - OffsetBlatt2 - DruckBereichsAnfangX, GrafikUntenOptimal - DruckBereichsAnfangY + Dx + 1)
                End If
            Next
        End If

        MeinStift.Dispose()
        MeinSolidBrushRot.Dispose()
        MeinFont14Fett.Dispose()
        MeinFont10Normal.Dispose()
        MeinGraphics.Dispose()

    End Sub


    '###############################################################################################
    ' *** Zither-Saiten (1,2) und Akkordbezeichnungen festlegen ***
    '###############################################################################################
    Public Sub ZitherSaitenInit()

        ' Eine Saite
        ZitherSaite(48, 1) = 1
        ' Column 1 numbers indices 48 to 72 without gaps, so the string number is the index minus
        ' 47, e.g. 60 → 13.
        ZitherSaite(49, 1) = 2
        ZitherSaite(50, 1) = 3
        ZitherSaite(51, 1) = 4
        ZitherSaite(52, 1) = 5
        ZitherSaite(53, 1) = 6
        ZitherSaite(54, 1) = 7
        ZitherSaite(55, 1) = 8
        ZitherSaite(56, 1) = 9
        ZitherSaite(57, 1) = 10
        ZitherSaite(58, 1) = 11
        ZitherSaite(59, 1) = 12
        ZitherSaite(60, 1) = 13
        ZitherSaite(61, 1) = 14
        ZitherSaite(62, 1) = 15
        ZitherSaite(63, 1) = 16
        ZitherSaite(64, 1) = 17
        ZitherSaite(65, 1) = 18
        ZitherSaite(66, 1) = 19
        ZitherSaite(67, 1) = 20
        ZitherSaite(68, 1) = 21
        ZitherSaite(69, 1) = 22
        ZitherSaite(70, 1) = 23
        ZitherSaite(71, 1) = 24
        ZitherSaite(72, 1) = 25

        ' Zwei Saiten (null bedeutet gar keine Saite)
        ZitherSaite(48, 2) = 1
        ' Column 2 maps indices 51, 58, 63 and 70 to 0 (no string) and numbers the rest without
        ' gaps, so 72 → 21 instead of 25.
        ZitherSaite(49, 2) = 2
        ZitherSaite(50, 2) = 3
        ZitherSaite(51, 2) = 0
        ZitherSaite(52, 2) = 4
        ZitherSaite(53, 2) = 5
        ZitherSaite(54, 2) = 6
        ZitherSaite(55, 2) = 7
        ZitherSaite(56, 2) = 8
        ZitherSaite(57, 2) = 9
        ZitherSaite(58, 2) = 0
        ZitherSaite(59, 2) = 10
        ZitherSaite(60, 2) = 11
        ZitherSaite(61, 2) = 12
        ZitherSaite(62, 2) = 13
        ZitherSaite(63, 2) = 0
        ZitherSaite(64, 2) = 14
        ZitherSaite(65, 2) = 15
        ZitherSaite(66, 2) = 16
        ZitherSaite(67, 2) = 17
        ZitherSaite(68, 2) = 18
        ZitherSaite(69, 2) = 19
        ZitherSaite(70, 2) = 0
        ZitherSaite(71, 2) = 20
        ZitherSaite(72, 2) = 21

        ' Column 1 holds six chord names (C, G, F, D, A, E). Column 2 holds only the first five,
        ' so ZitherAkkorde(6, 2) is left unset.
        ZitherAkkorde(1, 1) = "C"
        ZitherAkkorde(2, 1) = "G"
        ZitherAkkorde(3, 1) = "F"
        ZitherAkkorde(4, 1) = "D"
        ZitherAkkorde(5, 1) = "A"
        ZitherAkkorde(6, 1) = "E"

        ZitherAkkorde(1, 2) = "C"
        ZitherAkkorde(2, 2) = "G"
        ZitherAkkorde(3, 2) = "F"
        ZitherAkkorde(4, 2) = "D"
        ZitherAkkorde(5, 2) = "A"

    End Sub

End Module
