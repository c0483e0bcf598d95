' Handles three jobs for the zither sheet: it flags switch chords that should be left off, it
' draws the reference line and the guide marks onto the sheet panel on screen, and it prints a
' page. Screen drawing works in millimetres, multiplies by PixelProMillimeter, shifts x by adding
' xOffset and shifts y by subtracting yOffset. For printing, ZitherblattDrucken runs once per
' PrintPage event. Before each call to KonstantenZitherblattNotenDrucken and GrafikDrucken it sets
' the module-wide values pBlattDatenMin, pBlattDatenMax, ZitherStimme and yOffsetStimme2, so the
' order of those assignments matters. For two-sheet output, the Blatt and OffsetBlatt2 state
' carries over between pages. PfeileDrucken draws arrows from point tables that are filled
' elsewhere.
Option Strict Off
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Printing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Bitmap
Imports System.Drawing.Imaging
Imports System.Math


Partial Module ZitherBlatt


    ''' <summary>
    ''' Scans chord slots 1 to 12 and looks only at slots whose switch marking is 3. If the chord at
    ''' position p and beat Schlag matches either letter of the slot, it checks whichever form is
    ''' more frequent. If minor is more frequent, an occurrence without the minor mark is flagged;
    ''' otherwise one marked "m" is flagged. The result comes back through the ByRef flag, and the
    ''' scan stops at the first hit. Example: Dur 2, Moll 4 and an empty BlattDatenMoll give True.
    ''' </summary>
    Public Sub FalscherUmschaltAkkordMarkieren(p As Integer, Schlag As Integer, ByRef falscherumschaltakkord As Boolean)

        'falscher Umschaltakkord wird nicht gedruckt

        Dim b As Integer

        ' Reset first, because the ByRef variable may still hold the caller's previous result; it
        ' stays False when no slot matches.
        falscherumschaltakkord = False
        b = 1
        Do
            If AkkordeUmschaltMarkierung(b) = 3 Then
                If BlattDatenAkkorde(p, Schlag) = AkkordBuchstabe(b, 1) Or BlattDatenAkkorde(p, Schlag) = AkkordBuchstabe(b, 2) Then  'tritt Akkord auf
                    ' Equal counts fall into the Else branch, so with Dur 3 and Moll 3 an
                    ' occurrence marked "m" is the one flagged.
                    If DurAkkordZähler(b) < MollAkkordZähler(b) Then  'tritt Mollakkord mehr auf
                        If BlattDatenMoll(p, Schlag) = "" Then falscherumschaltakkord = True : Exit Do 'keine Kennzeichnung=Moll auf dem Blatt
                    Else
                        If BlattDatenMoll(p, Schlag) = "m" Then falscherumschaltakkord = True : Exit Do 'Kennzeichnung=Moll auf dem Blatt
                    End If
                End If
            End If
            ' The loop runs b from 1 through 12, so the chord tables must have entries up to index
            ' 12.
            b += 1
        Loop Until b > 12

    End Sub


    Public Sub ReferenzLinieZeichnen()

        'diese Sub zeichnet die senkrechte Referenzlinie und den Gradstrich

        Dim LinienVersatz, LinienVersatz2, pMMX As Single, RasterTextReferenzlinie As String
        Dim a As Short
        Dim abx, aby, anx, any As Single
        Dim HilfsOffsetY As Single, LenString As Single
        Dim ReferenzLinieX, ReferenzLinieX2, SaitenWertY, KreisDurchmesser, KreisAbstand As Single

        ' The panel Graphics, pens, brush and fonts created here are all disposed at the end of
        ' the sub.
        Dim g As Graphics = frmZither.panNotenblatt.CreateGraphics
        Dim Stift As New Pen(Color.Black, 1)
        Dim Pinsel As New SolidBrush(Color.Black)
        Dim SchriftartTitel As New Font("Arial", 14, FontStyle.Bold)
        Dim SchriftartText As New Font("Arial", 10)
        Dim SchriftartKennzeichen As New Font("Arial", 9)

        pMMX = PixelProMillimeter

        LinienVersatz = 2
        ' The main vertical line sits at the left graphic edge plus xOffset, and LinienVersatz
        ' extends it 2 mm past the top and the bottom.
        LinienVersatz2 = GrafikLinksMax + xOffset
        RasterTextReferenzlinie = "C"

        ' ReferenzLinieX is the x position for the margin, print-area and sheet-end labels drawn
        ' further down.
        ReferenzLinieX = 184 + xOffset

        KreisDurchmesser = 5
        KreisAbstand = 8.5
        SaitenWertY = 111

        ' NotenName column 4 is used for German and column 5 for every other language.
        If Sprache = "D" Then
            RasterTextReferenzlinie = NotenName(ZitherTöne(ReferenzSaite), 4)
        Else
            RasterTextReferenzlinie = NotenName(ZitherTöne(ReferenzSaite), 5)
        End If

        Stift.Width = 2
        'Hauptlinien zeichnen
        If ZitherBeideStimmen = "ja" Then
            ' In two-voice mode the main line is drawn only while ZitherStimme is 1; with a single
            ' voice it is drawn unconditionally.
            If ZitherStimme = 1 Then g.DrawLine(Stift, LinienVersatz2 * pMMX, (GrafikObenMax - LinienVersatz) * pMMX, LinienVersatz2 * pMMX, (GrafikUntenOptimal - yOffset + LinienVersatz) * pMMX)

        Else
            'nur 1 ZitherStimme
            g.DrawLine(Stift, LinienVersatz2 * pMMX, (GrafikObenMax - LinienVersatz) * pMMX, LinienVersatz2 * pMMX, (GrafikUntenOptimal - yOffset + LinienVersatz) * pMMX)

        End If

        'RasterText beim ReferenzLinie einsetzen
        If ReferenzSaite > 1 Then
            ' When the reference string is above string 1, its name is shown in dark red, both
            ' above the top and below the bottom of the main line.
            Pinsel.Color = Color.DarkRed
        Else
            Pinsel.Color = Color.Black
        End If

        ' Shifted 2.5 mm left of the line; the top label sits 6 mm above the line's start.
        g.DrawString(RasterTextReferenzlinie, SchriftartTitel, Pinsel, (LinienVersatz2 - 2.5) * pMMX, (GrafikObenMax - 6 - LinienVersatz) * pMMX)

        g.DrawString(RasterTextReferenzlinie, SchriftartTitel, Pinsel, (LinienVersatz2 - 2.5) * pMMX, (GrafikUntenOptimal - yOffset + LinienVersatz) * pMMX)

        'Abschneideränder zeichnen/drucken
        Stift.Width = 1
        Stift.Color = Color.DarkRed
        ' AbschneidMassX/Y points 1 to 4 form three connected segments; the next statement adds
        ' the left edge at x = 0, from point 1's y to point 3's y.
        For a = 1 To 3
            abx = AbschneidMassX(a)
            aby = AbschneidMassY(a)
            anx = AbschneidMassX(a + 1)
            any = AbschneidMassY(a + 1)
            g.DrawLine(Stift, (abx + xOffset) * pMMX, (aby - yOffset) * pMMX, (anx + xOffset) * pMMX, (any - yOffset) * pMMX)
        Next
        'Zusätzlich die erste senkrechte Linie zeichnen, welche links ist
        g.DrawLine(Stift, (0 + xOffset) * pMMX, (AbschneidMassY(1) - yOffset) * pMMX, (0 + xOffset) * pMMX, (AbschneidMassY(3) - yOffset) * pMMX)

        'Schlaufensymbole
        If ZeichnenQuer = False Then 'nur Hoch- und nicht Querformat
            Stift.Width = 1
            Stift.DashStyle = Drawing.Drawing2D.DashStyle.Dash
            Stift.Color = Color.Blue

            ' Portrait only: two dashed blue circles, 5 mm across, sit 8.5 mm from the left. The
            ' lower one is 111 mm above cut point 3 and the upper one a further 80 mm higher.
            ' Example: AbschneidMassY(3) = 300 and yOffset = 0 give any = 189 and aby = 109.
            abx = KreisAbstand + xOffset
            any = AbschneidMassY(3) - SaitenWertY - yOffset
            aby = any - 80
            g.DrawEllipse(Stift, abx * pMMX, aby * pMMX, KreisDurchmesser * pMMX, KreisDurchmesser * pMMX)
            g.DrawEllipse(Stift, abx * pMMX, any * pMMX, KreisDurchmesser * pMMX, KreisDurchmesser * pMMX)
        End If

        'Trennlinie
        If ZweiBlätter = True And TrennLinieX > 0 Then
            Stift.Width = 1
            Stift.DashStyle = Drawing.Drawing2D.DashStyle.Solid
            Stift.Color = TrennlinienFarbe
            'Erkennung schräger Blick
            'Anfang: Korrektur
            If KorrekturSchrägerBlickAktiv = 1 Then
                ' Widens the separation position by a percentage, so TrennLinieX 100 at 5 % gives
                ' 105. OffsetBlatt2 in ZitherblattDrucken uses the same formula, so the line shown
                ' here matches where the second page starts.
                ReferenzLinieX2 = TrennLinieX + (TrennLinieX * KorrekturSchrägerBlickProzent / 100)
            Else
                ReferenzLinieX2 = TrennLinieX
            End If
            'Ende: Korrektur
            abx = ReferenzLinieX2 - 0.4 + GrafikLinksMax
            anx = ReferenzLinieX2 + 0.4 + GrafikLinksMax
            aby = AbschneidMassY(1)
            any = AbschneidMassY(3)
            g.DrawLine(Stift, (abx + xOffset) * pMMX, (aby - yOffset) * pMMX, (abx + xOffset) * pMMX, (any - yOffset) * pMMX)
            g.DrawLine(Stift, (anx + xOffset) * pMMX, (aby - yOffset) * pMMX, (anx + xOffset) * pMMX, (any - yOffset) * pMMX)

            ' Centres the label horizontally on the separation and puts it at the lower cut edge,
            ' point 3.
            frmZither.lblTrennLinie.Left = ((ReferenzLinieX2 + GrafikLinksMax + xOffset) * pMMX) - (frmZither.lblTrennLinie.Width / 2)
            frmZither.lblTrennLinie.Top = ((any - yOffset) * pMMX)

        End If

        'Oberer Rand
        Stift.Width = 1
        Stift.DashStyle = Drawing.Drawing2D.DashStyle.Dash
        Stift.Color = Color.Green
        ' Dashed green top margin, running from x = 0 to the x of cut point 2.
        g.DrawLine(Stift, (0 + xOffset) * pMMX, (GrafikObenMax - yOffset) * pMMX, (AbschneidMassX(2) + xOffset) * pMMX, (GrafikObenMax - yOffset) * pMMX)

        Pinsel.Color = Color.DarkGreen
        ' The label sits 4 mm above the top margin line.
        g.DrawString(frmZitherSprache.UebersetzenWort("Oberer Rand"), SchriftartText, Pinsel, ReferenzLinieX * pMMX, (GrafikObenMax - yOffset - 4) * pMMX)

        'Unterer Rand
        Stift.Width = 1
        Stift.DashStyle = Drawing.Drawing2D.DashStyle.Dash
        Stift.Color = Color.Green
        g.DrawLine(Stift, (0 + xOffset) * pMMX, (GrafikUntenOptimal - yOffset) * pMMX, (AbschneidMassX(2) + xOffset) * pMMX, (GrafikUntenOptimal - yOffset) * pMMX)

        Pinsel.Color = Color.DarkGreen
        g.DrawString(frmZitherSprache.UebersetzenWort("Unterer Rand"), SchriftartText, Pinsel, ReferenzLinieX * pMMX, (GrafikUntenOptimal - yOffset) * pMMX)

        'ZBUntererRand
        Pinsel.Color = Color.DarkRed
        ' The sheet-end label is placed ZBUntererRand mm below the lower margin.
        g.DrawString(frmZitherSprache.UebersetzenWort("Blatt-Ende"), SchriftartText, Pinsel, ReferenzLinieX * pMMX, (GrafikUntenOptimal + ZBUntererRand - yOffset) * pMMX)


        'Druckbereich
        Stift.Width = 1
        Stift.DashStyle = Drawing.Drawing2D.DashStyle.Dash
        Stift.Color = Color.Blue
        ' The print area is drawn as bottom, left and right sides only; no top edge is drawn.
        g.DrawLine(Stift, (DruckBereichsAnfangX + xOffset) * pMMX, (DruckBereichsAnfangY + DruckBereichY - yOffset) * pMMX, (DruckBereichsAnfangX + DruckBereichX + xOffset) * pMMX, (DruckBereichsAnfangY + DruckBereichY - yOffset) * pMMX)
        g.DrawLine(Stift, (DruckBereichsAnfangX + xOffset) * pMMX, (DruckBereichsAnfangY - yOffset) * pMMX, (DruckBereichsAnfangX + xOffset) * pMMX, (DruckBereichsAnfangY + DruckBereichY - yOffset) * pMMX)
        g.DrawLine(Stift, (DruckBereichsAnfangX + DruckBereichX + xOffset) * pMMX, (DruckBereichsAnfangY - yOffset) * pMMX, (DruckBereichsAnfangX + DruckBereichX + xOffset) * pMMX, (DruckBereichsAnfangY + DruckBereichY - yOffset) * pMMX)

        Pinsel.Color = Color.Blue
        g.DrawString(frmZitherSprache.UebersetzenWort("Druckbereich"), SchriftartText, Pinsel, ReferenzLinieX * pMMX, (DruckBereichsAnfangY + DruckBereichY - yOffset - 8) * pMMX)

        'Fusszeilenposition
        If BlattEndeUnten(InstrumentNummer) < A4Höhe Then
            ' When the current instrument's sheet ends above A4 height, the footer y comes from
            ' BlattEndeUntenKorr minus the print-area start. Otherwise it uses the bottom of the
            ' print area. Both are then raised 4 mm.
            HilfsOffsetY = BlattEndeUntenKorr - DruckBereichsAnfangY - 4
        Else
            HilfsOffsetY = DruckBereichsAnfangY + DruckBereichY - 4
        End If


        'Fusszeiler zeichnen
        If FussZeilePfad = 1 Then
            ' FussZeilePfad 1 shows the full path in the footer; any other value shows only the
            ' file name.
            g.DrawString(PfadUndDateiName & "   (" & SoftwareName & ")", SchriftartKennzeichen, Brushes.Black, (ZBLinkerRand + 5 + xOffset) * pMMX, (HilfsOffsetY - yOffset) * pMMX)
        Else
            g.DrawString(DateiName & "       (" & SoftwareName & ")", SchriftartKennzeichen, Brushes.Black, (ZBLinkerRand + 5 + xOffset) * pMMX, (HilfsOffsetY - yOffset) * pMMX)
        End If


        'Angepasste Saitenbezeichnung wenn gewünscht
        'Neu 20081111
        If SaitenBezeichnung = 1 Then

            ' Must run first, because it fills RasterArrayY and RasterArrayText, which are read
            ' below.
            SaitenBezeichnungRechnen()

            ' Each label's x is ZBLinkerRand + RasterArrayY(a) − (RasterArrayY(ReferenzSaite) + 1)
            ' − 0.5 mm per character. Example: values 20 and 35 with the three-letter text "Fis"
            ' give 35 − 21 − 1.5 = 12.5 mm right of ZBLinkerRand.
            SaitenWertY = RasterArrayY(ReferenzSaite) + 1

            'Saitenbezeichnung zeichnen
            For a = ReferenzSaite To 49
                ' Skips the reference string itself and any string without label text.
                If RasterArrayText(a) > "" And a > ReferenzSaite Then
                    LenString = Len(RasterArrayText(a)) * 0.5
                    g.DrawString(RasterArrayText(a), SchriftartText, Brushes.Black, (ZBLinkerRand + RasterArrayY(a) - SaitenWertY + xOffset - LenString) * pMMX, (GrafikUntenOptimal + 3 - yOffset) * pMMX)
                End If
            Next

        End If

        SchriftartKennzeichen.Dispose()
        SchriftartText.Dispose()
        SchriftartTitel.Dispose()
        Pinsel.Dispose()
        Stift.Dispose()
        g.Dispose()

    End Sub

    ''' <summary>
    ''' Runs once per printed page; the footer comes first. Each ZitherBeideStimmen mode sets the
    ''' data range and voice before every pair of calls to KonstantenZitherblattNotenDrucken and
    ''' GrafikDrucken, which read those shared values.
    ''' </summary>
    Public Sub ZitherblattDrucken(e As PrintPageEventArgs)

        ZitherblattFussZeileDrucken(e)

        Select Case ZitherBeideStimmen

            Case "ja"
                ' Voice 2 is printed first, placed below voice 1 by BereichYStimme1 +
                ' AbstandStimme1Stimme2. Its data starts two entries after pBlattDatenMitte. The
                ' saved offset is put back at the end for the screen view.
                yOffsetStimme2Save = yOffsetStimme2
                ZitherStimme = 2
                pBlattDatenMin = pBlattDatenMitte + 2
                pBlattDatenMax = pBlattDatenEnde
                yOffsetStimme2 = BereichYStimme1 + AbstandStimme1Stimme2

                KonstantenZitherblattNotenDrucken()

                'Grafik muss immer gedruckt werden, weil ChordPro und Tabview dort drin ist. So können diese funktionen gedruckt werden.
                GrafikDrucken(e)

                ' Voice 1 follows with the title at zero offset; this also leaves ZitherStimme at
                ' 1 after printing.
                ZitherStimme = 1
                pBlattDatenMin = 1
                pBlattDatenMax = pBlattDatenMitte
                yOffsetStimme2 = 0

                ZitherblattTitelDrucken(e)
                KonstantenZitherblattNotenDrucken()

                'Grafik muss immer gedruckt werden, weil ChordPro und Tabview dort drin ist. So können diese funktionen gedruckt werden.
                GrafikDrucken(e)

                'wieder fenstern mit yOffsetStimme2
                yOffsetStimme2 = yOffsetStimme2Save

            ' The "tiefhoch1" and "tiefhoch2" cases differ only in ZitherStimme. Both halves use
            ' yOffsetStimme2 = 0, and the title is printed together with the second half.
            Case "tiefhoch1"
                ZitherStimme = 1
                'Vorher muss pBlattDaten berechnet sein.
                'Stimme 1
                pBlattDatenMin = 1
                pBlattDatenMax = pBlattDatenMitte
                yOffsetStimme2 = 0
                KonstantenZitherblattNotenDrucken()

                'Grafik muss immer gedruckt werden, weil ChordPro und Tabview dort drin ist. So können diese funktionen gedruckt werden.
                GrafikDrucken(e)

                'Stimme 2
                pBlattDatenMin = pBlattDatenMitte + 2
                pBlattDatenMax = pBlattDatenEnde
                yOffsetStimme2 = 0
                ZitherblattTitelDrucken(e)
                KonstantenZitherblattNotenDrucken()

                'Grafik muss immer gedruckt werden, weil ChordPro und Tabview dort drin ist. So können diese funktionen gedruckt werden.
                GrafikDrucken(e)

            Case "tiefhoch2"
                ZitherStimme = 2
                'Vorher muss pBlattDaten berechnet sein.
                'Stimme 1
                pBlattDatenMin = 1
                pBlattDatenMax = pBlattDatenMitte
                yOffsetStimme2 = 0
                KonstantenZitherblattNotenDrucken()

                'Grafik muss immer gedruckt werden, weil ChordPro und Tabview dort drin ist. So können diese funktionen gedruckt werden.
                GrafikDrucken(e)

                'Stimme 2
                pBlattDatenMin = pBlattDatenMitte + 2
                pBlattDatenMax = pBlattDatenEnde
                yOffsetStimme2 = 0
                ZitherblattTitelDrucken(e)
                KonstantenZitherblattNotenDrucken()

                'Grafik muss immer gedruckt werden, weil ChordPro und Tabview dort drin ist. So können diese funktionen gedruckt werden.
                GrafikDrucken(e)

            Case "zwei"
                'mit BlattZweiStimmig die Stimme 2 kopieren
                ZweiStimmigGenerieren()
                ' Only the first half of the data range is printed in this mode.
                pBlattDatenMin = 1
                pBlattDatenMax = pBlattDatenMitte
                ZitherStimme = 1
                ZitherblattTitelDrucken(e)
                KonstantenZitherblattNotenDrucken()

                'Grafik muss immer gedruckt werden, weil ChordPro und Tabview dort drin ist. So können diese funktionen gedruckt werden.
                GrafikDrucken(e)

            ' Only pBlattDatenMin is reset here; pBlattDatenMax and ZitherStimme keep their
            ' current values.
            Case Else
                pBlattDatenMin = 1

                ZitherblattTitelDrucken(e)
                KonstantenZitherblattNotenDrucken()

                'Grafik muss immer gedruckt werden, weil ChordPro und Tabview dort drin ist. So können diese funktionen gedruckt werden.
                GrafikDrucken(e)

        End Select


        'wenn  zweiblätter und trennlinie dann weiterdrucken und offsetblatt2=trennlinie
        If ZweiBlätter = True And TrennLinieX > 0 Then
            ' On the first call, HasMorePages asks for another page and Blatt becomes 2. The
            ' second call clears OffsetBlatt2 and sets Blatt back to 1, so the next print job
            ' starts again with page one. Without a separation line, HasMorePages stays at its
            ' default of False.
            If Blatt = 1 Then 'zweite Blatthälfte kommt noch
                e.HasMorePages = True
                'Erkennung schräger Blick
                'Anfang: schräger Blick
                If KorrekturSchrägerBlickAktiv = 1 Then
                    ' Must stay in step with the separation-line formula in ReferenzLinieZeichnen,
                    ' or the second page would not start where the line is shown.
                    OffsetBlatt2 = TrennLinieX + (TrennLinieX * KorrekturSchrägerBlickProzent / 100)
                Else
                    OffsetBlatt2 = TrennLinieX
                End If
                'Ende: schräger Blick
                Blatt = 2
            Else
                e.HasMorePages = False
                OffsetBlatt2 = 0
                Blatt = 1
            End If
        End If       'zwei Blätter und Trennlinie

    End Sub

    ''' <summary>
    ''' Draws arrows onto the print Graphics, one for each entry of PfeilPositionen_s from index 1
    ''' until the first value that is not positive. Each entry uses four points in PfeilPunkteX/Y,
    ''' and all three strokes start or end at the group's first point. "h" draws only group 1, "v"
    ''' only group 2, and "vh" every group. The caller's pen keeps the width and dash style set
    ''' here.
    ''' </summary>
    Public Sub PfeileDrucken(e As PrintPageEventArgs, stift As Pen, pfeilPos As String)

        Dim PfeilZeiger, PfeilArrrayZeiger As Integer
        Dim pMMX As Single

        pMMX = PixelProMillimeter
        stift.Width = 0.6
        stift.DashStyle = Drawing.Drawing2D.DashStyle.Solid

        PfeilArrrayZeiger = 0
        PfeilZeiger = 1

        'PfeilZeiger ist auf dem Blatt dann ausgelöst, wenn OffsetY MIT Berücksichtigung des Versatzes zwischen den Fadenliegern größer als 0 ist:
        Do While PfeilPositionen_s(PfeilZeiger) > 0

            Select Case pfeilPos
                Case "h"
                    If PfeilArrrayZeiger = 0 Then
                        e.Graphics.DrawLine(stift, PfeilPunkteX(2 + PfeilArrrayZeiger), PfeilPunkteY(2 + PfeilArrrayZeiger), PfeilPunkteX(1 + PfeilArrrayZeiger), PfeilPunkteY(1 + PfeilArrrayZeiger))
                        e.Graphics.DrawLine(stift, PfeilPunkteX(1 + PfeilArrrayZeiger), PfeilPunkteY(1 + PfeilArrrayZeiger), PfeilPunkteX(3 + PfeilArrrayZeiger), PfeilPunkteY(3 + PfeilArrrayZeiger))
                        e.Graphics.DrawLine(stift, PfeilPunkteX(1 + PfeilArrrayZeiger), PfeilPunkteY(1 + PfeilArrrayZeiger), PfeilPunkteX(4 + PfeilArrrayZeiger), PfeilPunkteY(4 + PfeilArrrayZeiger))
                    End If


                Case "v"
                    If PfeilArrrayZeiger = 4 Then
                        e.Graphics.DrawLine(stift, PfeilPunkteX(2 + PfeilArrrayZeiger), PfeilPunkteY(2 + PfeilArrrayZeiger), PfeilPunkteX(1 + PfeilArrrayZeiger), PfeilPunkteY(1 + PfeilArrrayZeiger))
                        e.Graphics.DrawLine(stift, PfeilPunkteX(1 + PfeilArrrayZeiger), PfeilPunkteY(1 + PfeilArrrayZeiger), PfeilPunkteX(3 + PfeilArrrayZeiger), PfeilPunkteY(3 + PfeilArrrayZeiger))
                        e.Graphics.DrawLine(stift, PfeilPunkteX(1 + PfeilArrrayZeiger), PfeilPunkteY(1 + PfeilArrrayZeiger), PfeilPunkteX(4 + PfeilArrrayZeiger), PfeilPunkteY(4 + PfeilArrrayZeiger))
                    End If


                Case "vh"
                    e.Graphics.DrawLine(stift, PfeilPunkteX(2 + PfeilArrrayZeiger), PfeilPunkteY(2 + PfeilArrrayZeiger), PfeilPunkteX(1 + PfeilArrrayZeiger), PfeilPunkteY(1 + PfeilArrrayZeiger))
                    e.Graphics.DrawLine(stift, PfeilPunkteX(1 + PfeilArrrayZeiger), PfeilPunkteY(1 + PfeilArrrayZeiger), PfeilPunkteX(3 + PfeilArrrayZeiger), PfeilPunkteY(3 + PfeilArrrayZeiger))
                    e.Graphics.DrawLine(stift, PfeilPunkteX(1 + PfeilArrrayZeiger), PfeilPunkteY(1 + PfeilArrrayZeiger), PfeilPunkteX(4 + PfeilArrrayZeiger), PfeilPunkteY(4 + PfeilArrrayZeiger))

            End Select


            ' Moves to the next four-point group; the second entry, for example, uses points 5 to
            ' 8.
            PfeilArrrayZeiger = PfeilArrrayZeiger + 4
            PfeilZeiger = PfeilZeiger + 1
        Loop

    End Sub

End Module
