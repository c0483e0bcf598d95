' Renders a zither sheet onto a PDF page through PdfSharp's XGraphics, and builds a PDF list of
' the song files in a folder. ZitherblattPDFAusgabe is the entry point for a sheet. It draws the
' footer, then sets the shared range pBlattDatenMin..pBlattDatenMax, ZitherStimme and
' yOffsetStimme2 for each voice pass before calling GrafikPDF. GrafikPDF draws lines, white
' backing fields, signs and notes in that order, handing single items to NotePDF, ZeichenPDF and
' PfeilePDF. Those helpers read their position and colour from module-level state (Xnote/Ynote,
' Xzeichen/Yzeichen, NotenFarbePDF*, ZeichenFarbePDF*), which the caller must set just before each
' call. Every layout value is multiplied by PdfFaktor to reach page units, and StücklistPDF with
' StücklistPDFSeiten lists a folder's .zit files 50 to a page.
Option Strict Off
Option Explicit On

Imports System.Math
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports WMPLib
Partial Module ZitherPDF

    ''' <summary>
    ''' Pen colour and brush that NotePDF reads for the note it draws; GrafikPDF assigns both right
    ''' before each NotePDF call, so a call without that assignment uses the previous note's colour.
    ''' </summary>
    Private NotenFarbePDFstift As XColor
    Private NotenFarbePDFpinsel As XBrush
    ''' <summary>
    ''' Pen colour and brush that ZeichenPDF reads for the sign it draws; callers set them before
    ''' the call, and when a caller sets neither, the colour of the previous sign carries over.
    ''' </summary>
    Private ZeichenFarbePDFstift As XColor
    Private ZeichenFarbePDFpinsel As XBrush
    ''' <summary>
    ''' Three-colour palette that LinienUndNotenFarbePDF fills at indexes 1 to 3 and cycles through
    ''' for alternating note colours.
    ''' </summary>
    Private ZitherNotenFarbePDFstift(3) As XColor
    Private ZitherNotenFarbePDFpinsel(3) As XBrush
    ''' <summary>
    ''' Per-point colours indexed like the rows of BlattDaten, with slots 0 to 400, filled by
    ''' LinienUndNotenFarbePDF and read by GrafikPDF; the ranges that index them must stay at or
    ''' below 400.
    ''' </summary>
    Private BlattDatenLinienFarbePDFstift(400) As XColor
    Private BlattDatenNotenFarbePDFstift(400) As XColor
    Private BlattDatenNotenFarbePDFpinsel(400) As XBrush
    ''' <summary>
    ''' Voice colours for the "zwei" mode in GrafikPDF: first voice black, second voice blue, and a
    ''' note shared by both voices dark violet.
    ''' </summary>
    Private FarbeErsteStimmePDFstift As XColor = XColors.Black
    Private FarbeErsteStimmePDFpinsel As XBrush = XBrushes.Black
    Private FarbeZweiteStimmePDFstift As XColor = XColors.Blue
    Private FarbeZweiteStimmePDFpinsel As XBrush = XBrushes.Blue
    Private FarbeBeideStimmenPDFstift As XColor = XColors.DarkViolet
    Private FarbeBeideStimmenPDFpinsel As XBrush = XBrushes.DarkViolet
    Private ZitherTriolenFarbePDFpinsel As XBrush = XBrushes.Black
    Private ZitherZeichenFarbePDFstift As XColor = XColors.DarkRed
    Private ZitherZeichenFarbePDFPinsel As XBrush = XBrushes.DarkRed
    Private ZitherLinienFarbePDFstift As XColor = XColors.DarkGreen
    Private ZitherSchlussLiniePDFstift As XColor = XColors.DarkRed
    Private ZitherWiederholLinienFarbePDFstift As XColor = XColors.DarkRed
    Private ZitherTeilLinienFarbePDFstift As XColor = XColors.DarkGreen
    Private ZitherDynamikFarbePDFpinsel As XBrush = XBrushes.Green
    Private ZitherNotenTextFarbePDFpinsel As XBrush = XBrushes.DarkViolet
    Private FalscherUmschaltAkkordFarbePDFpinsel As XBrush = XBrushes.Blue
    ''' <summary>
    ''' Marking colours for repeat and closing points: the "Schwach" pair is used when
    ''' ZitherMarkierungAktiv is 1, the "Stark" pair when it is 2.
    ''' </summary>
    Private WiederholZeichenMarkierungsFarbeSchwachPDFstift As XColor = XColors.Gold
    Private WiederholZeichenMarkierungsFarbeSchwachPDFpinsel As XBrush = XBrushes.Gold
    Private WiederholZeichenMarkierungsFarbeStarkPDFstift As XColor = XColors.Orange
    Private WiederholZeichenMarkierungsFarbeStarkPDFpinsel As XBrush = XBrushes.Orange
    Private SchlussMarkierungsFarbeSchwachPDFstift As XColor = XColors.Aquamarine
    Private SchlussMarkierungsFarbeSchwachPDFpinsel As XBrush = XBrushes.Aquamarine
    Private SchlussMarkierungsFarbeStarkPDFstift As XColor = XColors.Aqua
    Private SchlussMarkierungsFarbeStarkPDFpinsel As XBrush = XBrushes.Aqua
    Private MarkierungsFarbeSchwarzWeissSchwachPDFstift As XColor = XColors.Gray
    Private MarkierungsFarbeSchwarzWeissSchwachPDFpinsel As XBrush = XBrushes.Gray
    ''' <summary>
    ''' Fill and frame colour that TextPDF uses for a text field whose TextFeldMarkierung is 1.
    ''' </summary>
    Private TextFeldMarkierFarbePDFstift As XColor = XColors.LightSalmon
    Private TextFeldMarkierFarbePDFpinsel As XBrush = XBrushes.LightSalmon
    ''' <summary>
    ''' Fill that ZeichenPDF puts inside a part-number circle when the sheet is active,
    ''' TeilBezeichnung is 2 or more and the sign is drawn in the zither sign colour.
    ''' </summary>
    Private TeileNummerMarkierFarbePDFpinsel As XBrush = XBrushes.Gold


    ''' <summary>
    ''' Draws one complete zither sheet onto gfx. The print-area origin is forced to 0 for the whole
    ''' drawing, so every later subtraction of DruckBereichsAnfangX/Y removes nothing, and the
    ''' footer is placed against that zero origin too. The Select on ZitherBeideStimmen decides how
    ''' many GrafikPDF passes run, which slice of BlattDaten each pass uses, which voice number it
    ''' carries and how far it is shifted down.
    ''' </summary>
    Public Sub ZitherblattPDFAusgabe(ByVal gfx As XGraphics)
        Dim DruckBereichsAnfangXsave As Single
        Dim DruckBereichsAnfangYsave As Single


        ' The caller's origin is kept here and written back after the last pass, so code sharing
        ' these globals sees the values it had before.
        DruckBereichsAnfangXsave = DruckBereichsAnfangX
        DruckBereichsAnfangYsave = DruckBereichsAnfangY
        DruckBereichsAnfangX = 0
        DruckBereichsAnfangY = 0

        ' The footer does not depend on the voices, so it is drawn once per sheet, before any
        ' pass.
        ZitherblattFussZeilePDF(gfx)

        Select Case ZitherBeideStimmen
            ' "ja" puts both voices on one page, one under the other. The second voice, held in
            ' BlattDaten from pBlattDatenMitte + 2 to pBlattDatenEnde, is drawn first and shifted
            ' down by the first voice area plus the gap. GrafikPDF draws the reference line,
            ' picture and both voices' text fields only in this ZitherStimme = 2 pass, so this
            ' pass must stay first.
            Case "ja"
                ' yOffsetStimme2 is overwritten for both passes; the saved value is put back after
                ' the first voice.
                yOffsetStimme2Save = yOffsetStimme2
                'Zweite Stimme
                ZitherStimme = 2
                ' Index pBlattDatenMitte + 1 falls in neither half, and GrafikPDF only joins
                ' points k - 1 and k inside the range, so no line connects the last point of one
                ' voice with the first point of the other.
                pBlattDatenMin = pBlattDatenMitte + 2
                pBlattDatenMax = pBlattDatenEnde
                yOffsetStimme2 = BereichYStimme1 + AbstandStimme1Stimme2
                KonstantenZitherblattNotenDrucken()
                Call GrafikPDF(gfx)
                'Erste Stimme
                ZitherStimme = 1
                pBlattDatenMin = 1
                pBlattDatenMax = pBlattDatenMitte
                yOffsetStimme2 = 0
                ZitherblattTitelPDF(gfx)
                KonstantenZitherblattNotenDrucken()
                Call GrafikPDF(gfx)
                yOffsetStimme2 = yOffsetStimme2Save
            ' "tiefhoch1" draws both halves of BlattDaten at offset 0 as voice 1, the title coming
            ' before the second half; GrafikPDF draws the reference line, picture and text fields
            ' in both passes because the mode is not "ja".
            Case "tiefhoch1"
                ZitherStimme = 1
                pBlattDatenMin = 1
                pBlattDatenMax = pBlattDatenMitte
                yOffsetStimme2 = 0
                KonstantenZitherblattNotenDrucken()
                Call GrafikPDF(gfx)
                pBlattDatenMin = pBlattDatenMitte + 2
                pBlattDatenMax = pBlattDatenEnde
                yOffsetStimme2 = 0
                ZitherblattTitelPDF(gfx)
                KonstantenZitherblattNotenDrucken()
                Call GrafikPDF(gfx)
            ' "tiefhoch2" is the same two-pass layout as "tiefhoch1", but ZitherStimme 2 selects
            ' the second voice's picture position and title line.
            Case "tiefhoch2"
                ZitherStimme = 2
                pBlattDatenMin = 1
                pBlattDatenMax = pBlattDatenMitte
                yOffsetStimme2 = 0
                KonstantenZitherblattNotenDrucken()
                Call GrafikPDF(gfx)
                pBlattDatenMin = pBlattDatenMitte + 2
                pBlattDatenMax = pBlattDatenEnde
                yOffsetStimme2 = 0
                ZitherblattTitelPDF(gfx)
                KonstantenZitherblattNotenDrucken()
                Call GrafikPDF(gfx)
            ' "zwei" draws one pass over the first half only; the second voice appears inside that
            ' pass through BlattDaten columns 7 to 9 and BlattDatenZweitStimmNoten, which
            ' ZweiStimmigGenerieren prepares. pBlattDatenMin is left at the value it already has.
            Case "zwei"
                'Die erste Stimme generieren
                Call ZweiStimmigGenerieren()
                pBlattDatenMax = pBlattDatenMitte
                ZitherStimme = 1
                ZitherblattTitelPDF(gfx)
                KonstantenZitherblattNotenDrucken()
                Call GrafikPDF(gfx)
            ' Any other mode is a single pass with the range, voice and offset the caller has
            ' already set.
            Case Else
                ZitherblattTitelPDF(gfx)
                KonstantenZitherblattNotenDrucken()
                Call GrafikPDF(gfx)
        End Select
        ' Restores the origin saved at the start.
        DruckBereichsAnfangX = DruckBereichsAnfangXsave
        DruckBereichsAnfangY = DruckBereichsAnfangYsave
    End Sub
    ''' <summary>
    ''' Draws one voice pass in fixed layers: guide elements (reference line, picture, text fields),
    ''' connecting lines with closing, repeat and part lines, white backing fields, signs (note
    ''' texts, dynamics, rests, part numbers, slurs, triplets, repeat texts, chord letters), and
    ''' finally the notes. Later layers cover earlier ones, which is why the white fields come after
    ''' the lines and before the signs. Positions come from BlattDaten columns 5 and 6 in sheet
    ''' units, shifted by OffsetBlatt2, the print origin, GrafikNotenStart, BlattDatenVerschiebungY
    ''' and yOffsetStimme2, then scaled by PdfFaktor.
    ''' </summary>
    Private Sub GrafikPDF(ByVal gfx As XGraphics)
        Dim k As Integer
        Dim lx1, ly1, lx2, ly2, bx1, by1, bx2, by2 As Single
        Dim ww As Single
        Dim aa, bb, cc As Integer
        Dim zp, w As Integer
        Dim NoteZahl, wert As Integer
        Dim ZählerAkkord As Short
        Dim Winkel As Single
        Dim WinkelSchrift As Short
        Dim Verschiebezahl, ZBAnf2, PausenBreite As Single
        Dim ZBalkenlänge, ZBalkenBreite, ZBalkenStärke, ZBalkenneuerWinkel As Single
        Dim ZBBarréBreite, ZBNotenMitteY, ZeichenGrösseAkkord, ZNotenStärke As Single
        Dim bxOffset As Single
        Dim NotenrichtungAuf As Boolean
        Dim UmschaltAkkordFalsch As Boolean
        Dim schlussrichtung As String = ""
        Dim sa As Single
        Dim extraBreite, extraHöhe As Single
        Dim BalkenBreite, BalkenHöhe, BarréBreite, BarréHöhe, AkkordDiff As Single
        Dim by As Single
        Dim ZeichenKorrX, ZeichenKorrY, AkkordAndererMarkX, AkkordAndererMarkY As Single
        Dim ZNotenRadiusXFreikreis40mm, ZNotenRadiusYFreikreis40mm, NotenRadiusX, NotenRadiusY As Single
        Dim AkkordZeichenFont, AkkordZeichenFont2, AkkordZeichenFont3, AkkordZeichenFont4 As XFont
        Dim AkkordZeichenFont5, AkkordZeichenFont6, AkkordZeichenFont7 As XFont
        Dim AktuelleAkkordBrush, AkkordFarbe As XBrush

        ' One pen serves all lines of the pass; every branch sets its width, colour and dash
        ' before drawing, because PfeilePDF and earlier branches leave their settings on it.
        Dim stroke As New XPen(XColors.Black, 0.2 * PdfFaktor)
        Dim farbe1 As New SolidBrush(Color.DarkRed)
        Dim LightGray As Color = Color.FromArgb(80, 80, 80)
        Dim DarkGray As Color = Color.FromArgb(60, 60, 60)
        ' SchriftgrösseBerechnen runs before the fonts are built so the size values they read are
        ' current.
        ZitherBlatt.SchriftgrösseBerechnen()
        Dim schrift As New XFont("Arial", SchriftGrösseBindebogen)
        Dim schriftBindeBogen As New XFont("Arial", SchriftGrösseBindebogen, XFontStyle.Bold)
        Dim schriftWiederholZeichen As New XFont("Arial", SchriftGrösseWiederholZeichen, XFontStyle.Bold)
        Dim schriftZeichenX As New XFont("Arial", 12)
        Dim schriftTriole As New XFont("Arial Narrow", SchriftGrösseTriole, XFontStyle.Bold)
        ' The triplet box is sized from the triplet font. Example with SchriftGrösseTriole 10 and
        ' TrioleSchriftEinheit 0.35: triolePos 3.15, trioleYpos 1.4, trioleXkorr 0.8, occYkorr 0.6
        ' and occPosY 1.1 + 3.15 - 0.7 = 3.55, so a 1.4 by 3.15 white box starts 0.6 left of and
        ' 3.55 above the note point.
        Dim triolePos As Single = SchriftGrösseTriole * TrioleSchriftEinheit * 0.9
        Dim trioleYpos As Single = SchriftGrösseTriole * TrioleSchriftEinheit * 0.4
        Dim trioleXkorr As Single = trioleYpos - 0.6
        Dim legatoYkorr As Single = 1.1
        Dim occYkorr As Single = trioleXkorr - 0.2
        Dim occPosY As Single = legatoYkorr + triolePos - 0.7
        Dim UmschaltAkkorde As Boolean = False
        Dim UmschaltAkkordInverse As Boolean = False
        Dim Akkordfarbe2 As XColor = XColors.LightGreen
        Dim AkkordBrush2 As XBrush = XBrushes.LightGreen
        Dim Akkordfarbe3 As XColor = XColors.LightBlue
        Dim AkkordBrush3 As XBrush = XBrushes.LightBlue

        ' Backing ellipse size. Example with ZNotenRadiusFreikreis 2: the radii are 3 and 2,
        ' NotenRadiusX is 2.4 and NotenRadiusY is 1.6. The ellipse then spans lx1 - 2.4 to lx1 +
        ' 3.6 across and ly1 - 1.6 to ly1 + 2.4 down.
        ZNotenRadiusXFreikreis40mm = ZNotenRadiusFreikreis + 1
        ZNotenRadiusYFreikreis40mm = ZNotenRadiusFreikreis
        NotenRadiusX = ZNotenRadiusYFreikreis40mm + 0.4
        NotenRadiusY = ZNotenRadiusYFreikreis40mm - 0.4
        Winkel = 2.8                            'Winkel-Abstand
        Verschiebezahl = 0.2
        ZBAnf2 = 0
        PausenBreite = 2.5
        WinkelSchrift = 90
        ZBalkenlänge = 5.5
        ZBalkenBreite = 0.8
        ZBalkenStärke = 2.5
        ZBalkenneuerWinkel = 2.5
        ZBBarréBreite = 3.5
        ZBNotenMitteY = 0.2
        ' A chord font size of 11 gives 5, and each point below 11 takes off 0.2, so size 9 gives
        ' 4.6.
        ZeichenGrösseAkkord = 5 - (11 - SchriftGrösseAkkord) * 0.2
        ZNotenStärke = 2
        bxOffset = 2.5

        'Zeichendaten für die Grafik-Linien und Noten berechnen
        Call SubRoutinen.ZeichenDatenBerechnen(WinkelSchrift, 1)
        ''''''''''''''''''''''''''''''''''''''''
        ''' Zweite Stimme: zuerst zeichnen
        ''Grobraster und Textfeld
        ''''''''''''''''''''''''''''''''''''''''
        If ZitherBeideStimmen = "ja" Then
            ' In "ja" mode the guide elements belong to the whole page, so they are drawn only in
            ' the ZitherStimme = 2 pass, which ZitherblattPDFAusgabe runs first. That pass draws
            ' both voices' text fields by switching TextStimme to 1 and then 2. In every other
            ' mode the guide elements are drawn on each pass.
            If ZitherStimme = 2 Then
                ReferenzLiniePDF(gfx)
                BildFeldPDF(gfx)
                stroke.Color = XColors.DarkRed
                ' The second voice area starts at x ZBLinkerRand + 6 and at the shifted top of the
                ' notes. The dashed dark red separator runs 6 units above that top and ends 20
                ' short of GrafikRechtsMax, and the voice label sits 1 unit above the top.
                extraBreite = ZBLinkerRand + 6 - DruckBereichsAnfangX
                extraHöhe = GrafikNotenStart - DruckBereichsAnfangY + yOffsetStimme2 + GrafikObenMax - ZBNotenHöhe2
                stroke.Width = 0.2 * PdfFaktor
                stroke.DashStyle = XDashStyle.Custom
                stroke.DashPattern = CType(New Double() {12, 4}, Double())
                gfx.DrawLine(stroke, (extraBreite * PdfFaktor), ((extraHöhe - 6) * PdfFaktor), ((extraBreite + GrafikRechtsMax - 20) * PdfFaktor), ((extraHöhe - 6) * PdfFaktor))

                gfx.DrawString(StimmeBezeichnung2, schriftZeichenX, XBrushes.DarkRed, (extraBreite * PdfFaktor), ((extraHöhe - 1) * PdfFaktor))
                ' TextStimme is shared with other code, so it is saved and restored around the two
                ' TextPDF calls.
                TextStimmeSave = TextStimme
                TextStimme = 1
                TextPDF(gfx)
                TextStimme = 2
                TextPDF(gfx)
                TextStimme = TextStimmeSave
            End If
        Else
            ReferenzLiniePDF(gfx)
            BildFeldPDF(gfx)
            TextPDF(gfx)
        End If

        'Hier werden die Linien gezeichnet
        For k = pBlattDatenMin + 1 To pBlattDatenMax
            ' Each iteration joins point k - 1 to point k, and the pen follows the type of the
            ' starting point. Types -6, -5 and -1 draw in white, so those joins vanish on white
            ' paper. Types 3 and 6 use a fixed 0.6-wide dark red pen, type 4 is 0.3 wider than
            ' normal, and the others take the colour stored for point k. Any other value keeps the
            ' previous iteration's pen.
            Select Case BlattDatenLinienWahl(k - 1)

                Case -6, -5, -1
                    stroke.Width = CType(ZitherLinienBreite * PdfFaktor, Double)
                    stroke.Color = XColors.White
                Case 0, 5
                    stroke.Width = CType(ZitherLinienBreite * PdfFaktor, Double)
                    stroke.Color = CType(BlattDatenLinienFarbePDFstift(k), XColor)
                Case 2
                    stroke.Width = CType(ZitherLinienBreite * PdfFaktor, Double)
                    stroke.Color = CType(BlattDatenLinienFarbePDFstift(k), XColor)
                Case 3, 6
                    stroke.Width = CType(0.6 * PdfFaktor, Double)
                    stroke.Color = XColors.DarkRed
                Case 4
                    stroke.Width = CType((ZitherLinienBreite + 0.3) * PdfFaktor, Double)
                    stroke.Color = CType(BlattDatenLinienFarbePDFstift(k), XColor)
            End Select
            ' The dash is reset on every iteration because the closing, repeat and part branches
            ' below, and PfeilePDF, leave their own dash settings on the pen.
            stroke.DashStyle = XDashStyle.Solid
            ' Start and end of the join in sheet units, shifted by the sheet offset, the print
            ' origin, GrafikNotenStart, the small Verschiebezahl, the per-point vertical shift and
            ' the voice offset.
            lx1 = BlattDaten(k - 1, 5) - OffsetBlatt2 - DruckBereichsAnfangX
            ly1 = BlattDaten(k - 1, 6) + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY + BlattDatenVerschiebungY(k - 1) + yOffsetStimme2
            'angedeuteter Bogen-Punkt
            bx1 = BlattDatenEckeX(k)
            by1 = BlattDatenEckeY(k)
            lx2 = BlattDaten(k, 5) - OffsetBlatt2 - DruckBereichsAnfangX
            ly2 = BlattDaten(k, 6) + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY + BlattDatenVerschiebungY(k) + yOffsetStimme2

            ' A positive BlattDatenEckeY(k) marks a corner point: the join is drawn as two
            ' straight segments through it instead of one. The corner is shifted like the end
            ' points, except that it gets no BlattDatenVerschiebungY. Zero or a negative value
            ' means a straight join.
            If by1 > 0 Then
                bx1 = bx1 - OffsetBlatt2 - DruckBereichsAnfangX
                by1 = by1 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY + yOffsetStimme2
                gfx.DrawLine(stroke, ((lx1) * PdfFaktor), (ly1 * PdfFaktor), (bx1 * PdfFaktor), (by1 * PdfFaktor))
                gfx.DrawLine(stroke, (bx1 * PdfFaktor), (by1 * PdfFaktor), ((lx2) * PdfFaktor), (ly2 * PdfFaktor))
            Else
                gfx.DrawLine(stroke, ((lx1) * PdfFaktor), (ly1 * PdfFaktor), ((lx2) * PdfFaktor), (ly2 * PdfFaktor))
            End If

            'Darstellung zweite Stimme auch für die erste Stimme
            If ZitherBeideStimmen = "zwei" Then   'Erste Stimme mit zweite Stimme wird gezeichnet
                ' In "zwei" mode dashed blue helper lines are added at the first voice's height:
                ' from the second voice's note x (BlattDaten column 8, where 0 means no note) to
                ' point k - 1, and on the last iteration also to point k.
                stroke.Color = FarbeZweiteStimmePDFstift
                stroke.Width = 0.2 * PdfFaktor
                stroke.DashStyle = XDashStyle.Custom
                stroke.DashPattern = CType(New Double() {8, 4}, Double())
                'Linie VOR dem Minimum Punkt 2. Stimme
                ww = BlattDaten(k - 1, 8)
                If ww > 0 Then gfx.DrawLine(stroke, ((ww - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), (ly1 * PdfFaktor), ((lx1) * PdfFaktor), (ly1 * PdfFaktor))
                'Linie NACH dem Maximum Punkt 2. Stimme
                If k = pBlattDatenMax Then
                    ww = BlattDaten(k, 8)
                    If ww > 0 Then gfx.DrawLine(stroke, ((ww - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), (ly2 * PdfFaktor), ((lx2) * PdfFaktor), (ly2 * PdfFaktor))
                End If
                'Darstellung zweite Stimme falls Akkorde gezeichnet werden
                'Die Noten des Akkordes
                If BlattDatenZweitStimmNoten(k - 1, 1) > 0 Then
                    For aa = 1 To 4
                        ww = BlattDatenZweitStimmNotenX(k - 1, aa)
                        If ww > 0 Then gfx.DrawLine(stroke, ((ww + xOffset) * PdfFaktor), ((ly1 + (aa * ZNotenHöhe)) * PdfFaktor), ((lx1) * PdfFaktor), (ly1 * PdfFaktor))
                    Next aa
                End If
            End If

            ' A second switch on the type of the end point k draws an extra line: 4 for closing,
            ' ±5 for repeat and ±6 for part lines. It runs between the two indexes stored for k in
            ' BlattDatenSchlussPointer, BlattDatenWiederholPointer or
            ' BlattDatenTeileNummerPointer. lx1..ly2 are reread as raw BlattDaten coordinates,
            ' overwriting the join just drawn, and the origin shifts are added only in the draw
            ' calls.
            Select Case BlattDatenLinienWahl(k)
                Case 4          'Schluss
                    stroke.Width = (ZitherLinienBreite + 0.3) * PdfFaktor
                    ' ZitherSchlussLinienArt = 1 gives a dashed closing line (3 on, 1 off); any
                    ' other value gives a solid one.
                    If ZitherSchlussLinienArt = 1 Then
                        stroke.DashStyle = XDashStyle.Custom
                        stroke.DashPattern = CType(New Double() {3, 1}, Double())
                    Else
                        stroke.DashStyle = XDashStyle.Solid
                    End If
                    stroke.Color = ZitherSchlussLiniePDFstift
                    lx1 = BlattDaten(BlattDatenSchlussPointer(k, 1), 5)
                    ly1 = BlattDaten(BlattDatenSchlussPointer(k, 1), 6) + BlattDatenVerschiebungY(BlattDatenSchlussPointer(k, 1)) + yOffsetStimme2
                    lx2 = BlattDaten(BlattDatenSchlussPointer(k, 2), 5)
                    ly2 = BlattDaten(BlattDatenSchlussPointer(k, 2), 6) + BlattDatenVerschiebungY(BlattDatenSchlussPointer(k, 2)) + yOffsetStimme2
                    'Bestimmung des saitenabstandes
                    If Bereich2AnfangSaite(InstrumentNummer) > 0 Then sa = SaitenAbstand2 Else sa = SaitenAbstand1
                    'Bestimmung der Schlussrichtung
                    NotenrichtungAuf = False
                    ' sa is the string spacing of the second string range when the instrument has
                    ' one, otherwise of the first. Points less than 35 apart vertically get a bent
                    ' line only when almost on the same string (under 1 apart), bowed 1.5 spacings
                    ' out. Points 35 or more apart get one when within 1.5 spacings sideways,
                    ' bowed 2.5 spacings out. Example with sa = 7: ly1 = 20, ly2 = 80 and lx1 =
                    ' lx2 = 50 give a bow point at y 50, x 67.5, or x 32.5 when the direction is
                    ' "l".
                    If Abs(ly2 - ly1) < 35 Then
                        If Abs(lx2 - lx1) < 1 Then
                            bxOffset = 1.5
                            NotenrichtungAuf = True
                        End If
                    Else
                        If Abs(lx2 - lx1) < 1.5 * sa Then
                            bxOffset = 2.5
                            NotenrichtungAuf = True
                        End If
                    End If
                    'zeichnet eine Linie mit Bogenpunkt
                    If NotenrichtungAuf Then
                        by2 = ly1 + ((ly2 - ly1) / 2)   'mittelpunkt des Bogen
                        bx2 = lx1 + bxOffset * sa
                        'bestimmt die Schlussrichtung (l)
                        Call ZitherBlatt.SchlussLinieSenkrecht(ly1, ly2, yOffsetStimme2, lx1, bx2, schlussrichtung)
                        'Bei der Linie nach links muss die x2 position geändert werden
                        If schlussrichtung = "l" Then bx2 = lx1 - bxOffset * sa    'nach links

                        ' The bent line is drawn as two segments from the start through the bow
                        ' point to the end; the bow point takes the same origin shifts as the end
                        ' points.
                        gfx.DrawLine(stroke, ((lx1 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((ly1 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor), ((bx2 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((by2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor))
                        gfx.DrawLine(stroke, ((bx2 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((by2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor), ((lx2 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((ly2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor))

                    Else      'zeichnet einfach eine Schlusslinie
                        gfx.DrawLine(stroke, ((lx1 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((ly1 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor), ((lx2 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((ly2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor))
                    End If
                Case -5, 5
                    'Wiederhollinie
                    If ZitherWiederholLinieAktiv = 1 Then
                        ' The repeat line is drawn only when ZitherWiederholLinieAktiv is 1,
                        ' dashed 12 on and 4 off in the repeat colour, and it follows the same
                        ' bend rule as the closing line.
                        stroke.Width = CType(ZitherLinienBreite * PdfFaktor, Double)
                        stroke.DashStyle = XDashStyle.Custom
                        stroke.DashPattern = CType(New Double() {12, 4}, Double())
                        stroke.Color = ZitherWiederholLinienFarbePDFstift
                        lx1 = BlattDaten(BlattDatenWiederholPointer(k, 1), 5)
                        ly1 = BlattDaten(BlattDatenWiederholPointer(k, 1), 6) + BlattDatenVerschiebungY(BlattDatenWiederholPointer(k, 1)) + yOffsetStimme2
                        lx2 = BlattDaten(BlattDatenWiederholPointer(k, 2), 5)
                        ly2 = BlattDaten(BlattDatenWiederholPointer(k, 2), 6) + BlattDatenVerschiebungY(BlattDatenWiederholPointer(k, 2)) + yOffsetStimme2
                        'Bestimmung des saitenabstandes
                        If Bereich2AnfangSaite(InstrumentNummer) > 0 Then sa = SaitenAbstand2 Else sa = SaitenAbstand1
                        'Bestimmung der Schlussrichtung
                        NotenrichtungAuf = False
                        If Abs(ly2 - ly1) < 35 Then
                            If Abs(lx2 - lx1) < 1 Then
                                bxOffset = 1.5
                                NotenrichtungAuf = True
                            End If
                        Else
                            If Abs(lx2 - lx1) < 1.5 * sa Then
                                bxOffset = 2.5
                                NotenrichtungAuf = True
                            End If
                        End If
                        'zeichnet eine Linie mit Bogenpunkt
                        If NotenrichtungAuf Then
                            by2 = ly1 + ((ly2 - ly1) / 2)   'mittelpunkt des Bogen
                            bx2 = lx1 + bxOffset * sa
                            'bestimmt die Schlussrichtung (l)
                            Call ZitherBlatt.SchlussLinieSenkrecht(ly1, ly2, yOffsetStimme2, lx1, bx2, schlussrichtung)
                            'Bei der Linie nach links muss die x2 position geändert werden
                            If schlussrichtung = "l" Then bx2 = lx1 - bxOffset * sa    'nach links

                            gfx.DrawLine(stroke, (((lx1 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor)), ((ly1 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor), (((bx2 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor)), ((by2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor))
                            gfx.DrawLine(stroke, (((bx2 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor)), ((by2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor), (((lx2 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor)), ((ly2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor))
                            ' With arrows on, a bent line gets two arrowheads: "h" is computed
                            ' from the end point towards the bow point, "v" from the bow point
                            ' towards the start. PfeileBerechnen fills the shared PfeilPunkte
                            ' arrays that PfeilePDF reads, so each compute call must be followed
                            ' by its draw call before the next compute.
                            If PfeileEin = 1 Then
                                Call ZitherBlatt.PfeileBerechnen((lx2 - OffsetBlatt2 - DruckBereichsAnfangX), (ly2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY), ((bx2) - OffsetBlatt2 - DruckBereichsAnfangX), ((by2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY)), "h", "d")
                                Call PfeilePDF(gfx, stroke, "h")
                                Call ZitherBlatt.PfeileBerechnen(((bx2) - OffsetBlatt2 - DruckBereichsAnfangX), ((by2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY)), lx1 - OffsetBlatt2 - DruckBereichsAnfangX, (ly1 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY), "v", "d")
                                Call PfeilePDF(gfx, stroke, "v")
                            End If
                        Else      'zeichnet einfach eine Schlusslinie
                            gfx.DrawLine(stroke, ((lx1 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((ly1 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor), ((lx2 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((ly2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor))
                            ' A straight repeat line gets one computation from end to start with
                            ' "vh", and PfeilePDF then draws every arrowhead found.
                            If PfeileEin = 1 Then
                                Call ZitherBlatt.PfeileBerechnen(((lx2) - OffsetBlatt2 - DruckBereichsAnfangX), (ly2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY), (lx1 - OffsetBlatt2 - DruckBereichsAnfangX), (ly1 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY), "vh", "d")
                                Call PfeilePDF(gfx, stroke, "vh")
                            End If
                        End If
                    End If
                Case -6, 6
                    'Teillinie
                    If ZitherTeilLinieAktiv > 0 Then
                        ' The part line is drawn only when ZitherTeilLinieAktiv is above 0, dashed
                        ' 8 on and 3 off in the part-line colour, with the same bend rule.
                        stroke.Width = CType(ZitherLinienBreite * PdfFaktor, Double)
                        stroke.DashStyle = XDashStyle.Custom
                        stroke.DashPattern = CType(New Double() {8, 3}, Double())
                        stroke.Color = ZitherTeilLinienFarbePDFstift
                        lx1 = BlattDaten(BlattDatenTeileNummerPointer(k, 1), 5)
                        ly1 = BlattDaten(BlattDatenTeileNummerPointer(k, 1), 6) + BlattDatenVerschiebungY(BlattDatenTeileNummerPointer(k, 1)) + yOffsetStimme2
                        lx2 = BlattDaten(BlattDatenTeileNummerPointer(k, 2), 5)
                        ly2 = BlattDaten(BlattDatenTeileNummerPointer(k, 2), 6) + BlattDatenVerschiebungY(BlattDatenTeileNummerPointer(k, 2)) + yOffsetStimme2
                        'Bestimmung des saitenabstandes
                        If Bereich2AnfangSaite(InstrumentNummer) > 0 Then sa = SaitenAbstand2 Else sa = SaitenAbstand1
                        'Bestimmung der Schlussrichtung
                        NotenrichtungAuf = False
                        If Abs(ly2 - ly1) < 35 Then
                            If Abs(lx2 - lx1) < 1 Then
                                bxOffset = 1.5
                                NotenrichtungAuf = True
                            End If
                        Else
                            If Abs(lx2 - lx1) < 1.5 * sa Then
                                bxOffset = 2.5
                                NotenrichtungAuf = True
                            End If
                        End If
                        'zeichnet eine Linie mit Bogenpunkt
                        If NotenrichtungAuf Then
                            by2 = ly1 + ((ly2 - ly1) / 2)   'mittelpunkt des Bogen
                            bx2 = lx1 + bxOffset * sa
                            'bestimmt die Schlussrichtung (l)
                            Call ZitherBlatt.SchlussLinieSenkrecht(ly1, ly2, yOffsetStimme2, lx1, bx2, schlussrichtung)
                            'Bei der Linie nach links muss die x2 position geändert werden
                            If schlussrichtung = "l" Then bx2 = lx1 - bxOffset * sa    'nach links

                            gfx.DrawLine(stroke, ((lx1 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((ly1 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor), ((bx2 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((by2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor))
                            gfx.DrawLine(stroke, ((bx2 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((by2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor), ((lx2 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((ly2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor))
                            If PfeileEin = 1 Then
                                ' Black part numbers keep the repeat-line arrow direction, from
                                ' the end towards the start; any other colour computes the arrows
                                ' from the start towards the end, so they point the other way.
                                If BlattDatenTeileNummerFarbe(k) = Color.Black Then
                                    Call ZitherBlatt.PfeileBerechnen((lx2 - OffsetBlatt2 - DruckBereichsAnfangX), (ly2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY), ((bx2) - OffsetBlatt2 - DruckBereichsAnfangX), ((by2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY)), "h", "d")
                                    Call PfeilePDF(gfx, stroke, "h")
                                    Call ZitherBlatt.PfeileBerechnen(((bx2) - OffsetBlatt2 - DruckBereichsAnfangX), ((by2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY)), lx1 - OffsetBlatt2 - DruckBereichsAnfangX, (ly1 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY), "v", "d")
                                    Call PfeilePDF(gfx, stroke, "v")
                                Else
                                    Call ZitherBlatt.PfeileBerechnen(lx1 - OffsetBlatt2 - DruckBereichsAnfangX, (ly1 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY), ((bx2) - OffsetBlatt2 - DruckBereichsAnfangX), ((by2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY)), "h", "d")
                                    Call PfeilePDF(gfx, stroke, "h")
                                    Call ZitherBlatt.PfeileBerechnen(((bx2) - OffsetBlatt2 - DruckBereichsAnfangX), ((by2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY)), lx2 - OffsetBlatt2 - DruckBereichsAnfangX, (ly2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY), "v", "d")
                                    Call PfeilePDF(gfx, stroke, "v")
                                End If
                            End If
                        Else      'zeichnet einfach eine Schlusslinie
                            gfx.DrawLine(stroke, ((lx1 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((ly1 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor), ((lx2 - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((ly2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY) * PdfFaktor))
                            If PfeileEin = 1 Then
                                ' The straight part line uses the same colour rule: black computes
                                ' from end to start, any other colour from start to end.
                                If BlattDatenTeileNummerFarbe(k) = Color.Black Then
                                    Call ZitherBlatt.PfeileBerechnen(((lx2) - OffsetBlatt2 - DruckBereichsAnfangX), (ly2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY), (lx1 - OffsetBlatt2 - DruckBereichsAnfangX), (ly1 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY), "vh", "d")
                                    Call PfeilePDF(gfx, stroke, "vh")
                                Else
                                    Call ZitherBlatt.PfeileBerechnen(((lx1) - OffsetBlatt2 - DruckBereichsAnfangX), (ly1 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY), (lx2 - OffsetBlatt2 - DruckBereichsAnfangX), (ly2 + GrafikNotenStart + Verschiebezahl - DruckBereichsAnfangY), "vh", "d")

                                    Call PfeilePDF(gfx, stroke, "vh")
                                End If
                            End If
                        End If
                    End If
            End Select
        Next k
        ' The solid dash is set after the loop so the rectangles and ellipses drawn later with the
        ' same pen have no dash.
        stroke.DashStyle = XDashStyle.Solid

        'Akkord-Zwischen-Kästchen zeichnen
        If AkkordWahl > 0 And ProgrammierNotenBlattAktiv = False Then
            For k = pBlattDatenMin To pBlattDatenMax
                stroke.Color = XColors.White
                ' White boxes go behind chord fields that have a positive height, so the lines
                ' drawn above are blanked where chord letters will stand.
                If AkkordFeldYEnde(k) - AkkordFeldYAnf(k) > 0 Then
                    extraBreite = AkkordFeldXAnf(k) - OffsetBlatt2 - DruckBereichsAnfangX
                    extraHöhe = AkkordFeldYAnf(k) + GrafikNotenStart - DruckBereichsAnfangY + yOffsetStimme2
                    BalkenBreite = AkkordFeldXEnde(k) - AkkordFeldXAnf(k)
                    BalkenHöhe = AkkordFeldYEnde(k) - AkkordFeldYAnf(k)
                    gfx.DrawRectangle(stroke, XBrushes.White, ((extraBreite) * PdfFaktor), ((extraHöhe) * PdfFaktor), ((BalkenBreite) * PdfFaktor), ((BalkenHöhe) * PdfFaktor))
                End If
            Next k
        End If
        'Alle Notenfelder werden gezeichnet
        For k = pBlattDatenMin To pBlattDatenMax
            ' The backing loop covers every point in the range, including the first one, which the
            ' line loop only used as a start.
            lx1 = BlattDaten(k, 5) - OffsetBlatt2 - DruckBereichsAnfangX
            ly1 = BlattDaten(k, 6) + GrafikNotenStart - DruckBereichsAnfangY - ZBNotenMitteY + BlattDatenVerschiebungY(k) + yOffsetStimme2
            'Farbwechsel
            If UmschaltAkkordInverse Then
                stroke.Color = Akkordfarbe3
                AktuelleAkkordBrush = AkkordBrush3
            Else
                stroke.Color = XColors.White
                AktuelleAkkordBrush = XBrushes.White
            End If
            'Markierung der Wiederholung und des Schlusses
            If ZitherMarkierungAktiv > 0 Then
                ' Marking replaces the backing colour. A repeat sign and then a closing mark are
                ' checked in that order, so a point with both gets the closing colour. Level 1
                ' picks the light colours and level 2 the strong ones; any other level keeps the
                ' plain backing.
                If BlattDatenWiederholZeichen(k) > 0 Then
                    If ZitherMarkierungAktiv = 1 Then
                        stroke.Color = WiederholZeichenMarkierungsFarbeSchwachPDFstift
                        AktuelleAkkordBrush = WiederholZeichenMarkierungsFarbeSchwachPDFpinsel
                    End If
                    If ZitherMarkierungAktiv = 2 Then
                        stroke.Color = WiederholZeichenMarkierungsFarbeStarkPDFstift
                        AktuelleAkkordBrush = WiederholZeichenMarkierungsFarbeStarkPDFpinsel
                    End If
                End If
                If BlattDatenSchluss(k) > 0 Then
                    If ZitherMarkierungAktiv = 1 Then
                        stroke.Color = SchlussMarkierungsFarbeSchwachPDFstift
                        AktuelleAkkordBrush = SchlussMarkierungsFarbeSchwachPDFpinsel
                    End If
                    If ZitherMarkierungAktiv = 2 Then
                        stroke.Color = SchlussMarkierungsFarbeStarkPDFstift
                        AktuelleAkkordBrush = SchlussMarkierungsFarbeStarkPDFpinsel
                    End If
                End If
            End If
            ' A zero in BlattDatenPausen(k, 1) means a sounding note, which gets a backing ellipse
            ' (in "zwei" mode also one at the second voice's x). Otherwise a rest box is drawn,
            ' sized by the rest count in BlattDatenPausen(k, 0): width PausenBreite/2 + count ×
            ' PausenBreite, spanning ly1 - 2 to ly1 + 2. Example: count 2 gives 1.25 + 5 = 6.25
            ' wide, starting 1.25 left of the point.
            If BlattDatenPausen(k, 1) = 0 Then
                gfx.DrawEllipse(stroke, AktuelleAkkordBrush, ((lx1 - NotenRadiusX) * PdfFaktor), ((ly1 - NotenRadiusY) * PdfFaktor), (2 * ZNotenRadiusXFreikreis40mm * PdfFaktor), (2 * ZNotenRadiusYFreikreis40mm * PdfFaktor))
                If ZitherBeideStimmen = "zwei" Then
                    ww = BlattDaten(k, 8)
                    If ww > 0 Then gfx.DrawEllipse(stroke, AktuelleAkkordBrush, ((ww - OffsetBlatt2 - DruckBereichsAnfangX - NotenRadiusX) * PdfFaktor), ((ly1 - NotenRadiusY) * PdfFaktor), (2 * ZNotenRadiusXFreikreis40mm * PdfFaktor), (2 * ZNotenRadiusYFreikreis40mm * PdfFaktor))
                End If
            Else                        'Eine Pause wird gezeichnet und kein Ton
                ZählerAkkord = BlattDatenPausen(k, 0)
                extraBreite = lx1 - PausenBreite / 2
                extraHöhe = ly1 + ZBAnf2 - 2 + ZBAnf2
                gfx.DrawRectangle(stroke, AktuelleAkkordBrush, ((extraBreite) * PdfFaktor), ((extraHöhe) * PdfFaktor), ((PausenBreite / 2 + (ZählerAkkord * PausenBreite)) * PdfFaktor), ((2 * 2) * PdfFaktor))
            End If
            'Es wird der Hintergrund für die Wiederholzeichen gezeichnet, eine nachträgliche Abdeckung.
            If BlattDatenWiederholZeichen(k) = 104 Or BlattDatenWiederholZeichen(k) = 105 Then
                'Korrektur 0.5 damit in der zweiten Stimme diese leer ist
                lx1 = lx1 + AkkordWiederholZeichenX(k, 1)
                ' Points whose repeat sign is 104 or 105 get a white cover at the first repeat
                ' text's offset, one ZBBarréBreite wide and one repeat font height high. lx1 and
                ' ly1 are reused here, so the later checks compute them afresh.
                ly1 = ly1 + AkkordWiederholZeichenY(k, 1) + 0.5
                BarréHöhe = SchriftGrösseWiederholZeichen * AkkordSchriftEinheit
                stroke.Color = XColors.White
                gfx.DrawRectangle(stroke, XBrushes.White, ((lx1) * PdfFaktor), ((ly1) * PdfFaktor), ((ZBBarréBreite) * PdfFaktor), ((BarréHöhe) * PdfFaktor))
            End If
            ' The fermata cover spans the note field from 0.7 left of its start to its right edge.
            ' Its height stops ZNotenHöhe + ZNotenRadiusY + 1 above the field's bottom edge.
            If BlattDatenFermate(k) = 119 Then     'Es wird der Hintergrund für die Fermate gezeichnet, eine nachträgliche Abdeckung.
                lx1 = NotenFeldXAnf(k) - 0.7
                ly1 = NotenFeldYAnf(k)
                BarréBreite = NotenFeldXEnde(k) - lx1
                BarréHöhe = NotenFeldYEnde(k) - ly1 - ZNotenHöhe - ZNotenRadiusY - 1
                lx1 = lx1 - OffsetBlatt2 - DruckBereichsAnfangX
                ly1 = ly1 + GrafikNotenStart - DruckBereichsAnfangY - ZBNotenMitteY + BlattDatenVerschiebungY(k) + yOffsetStimme2
                stroke.Color = XColors.White
                gfx.DrawRectangle(stroke, XBrushes.White, ((lx1) * PdfFaktor), ((ly1) * PdfFaktor), ((BarréBreite) * PdfFaktor), ((BarréHöhe) * PdfFaktor))
            End If
            'Notentexte-Felder werden weiss hinterlegt.
            If BlattDatenNotenTextNummer(k) > 0 Then
                ' Points with a note text get their whole note field covered in white before the
                ' text is drawn in the signs loop.
                lx1 = NotenFeldXAnf(k) - OffsetBlatt2 - DruckBereichsAnfangX
                ly1 = NotenFeldYAnf(k) + GrafikNotenStart - DruckBereichsAnfangY - ZBNotenMitteY + BlattDatenVerschiebungY(k) + yOffsetStimme2
                BarréBreite = NotenFeldXEnde(k) - NotenFeldXAnf(k)
                BarréHöhe = NotenFeldYEnde(k) - NotenFeldYAnf(k)
                stroke.Color = XColors.White
                gfx.DrawRectangle(stroke, XBrushes.White, ((lx1) * PdfFaktor), ((ly1) * PdfFaktor), ((BarréBreite) * PdfFaktor), ((BarréHöhe) * PdfFaktor))
            End If
        Next k
        If UmschaltAkkorde Then
            stroke.Color = Akkordfarbe3
            For k = pBlattDatenMin To pBlattDatenMax
                lx1 = NotenFeldXAnf(k) - OffsetBlatt2 - DruckBereichsAnfangX
                ly1 = NotenFeldYAnf(k) + GrafikNotenStart - DruckBereichsAnfangY + yOffsetStimme2
                BarréBreite = NotenFeldXEnde(k) - NotenFeldXAnf(k)
                BarréHöhe = NotenFeldYEnde(k) - NotenFeldYAnf(k)
                gfx.DrawRectangle(stroke, AkkordBrush3, ((lx1) * PdfFaktor), ((ly1) * PdfFaktor), ((BarréBreite) * PdfFaktor), ((BarréHöhe) * PdfFaktor))
            Next k
        End If
        'Die Zeichen werden gezeichnet
        For k = pBlattDatenMin To pBlattDatenMax
            ' Signs are anchored at the note point, without the ZBNotenMitteY lift used for the
            ' backing fields. Xnote and Ynote are module variables that the note loop later
            ' reuses.
            Xnote = BlattDaten(k, 5) - OffsetBlatt2 - DruckBereichsAnfangX
            Ynote = BlattDaten(k, 6) + GrafikNotenStart - DruckBereichsAnfangY + BlattDatenVerschiebungY(k) + yOffsetStimme2
            NoteZahl = BlattDaten(k, 4)
            ' Seven chord fonts are built for each point from AkkordZeichenGrösse(k): base bold,
            ' one smaller bold, three smaller bold, two smaller regular, one larger bold, another
            ' one-smaller bold, and a two-smaller bold italic Georgia.
            AkkordZeichenFont = New XFont("Arial", AkkordZeichenGrösse(k), XFontStyle.Bold)
            AkkordZeichenFont2 = New XFont("Arial", AkkordZeichenGrösse(k) - 1, XFontStyle.Bold)
            AkkordZeichenFont3 = New XFont("Arial", AkkordZeichenGrösse(k) - 3, XFontStyle.Bold)
            AkkordZeichenFont4 = New XFont("Arial", AkkordZeichenGrösse(k) - 2)
            AkkordZeichenFont5 = New XFont("Arial", AkkordZeichenGrösse(k) + 1, XFontStyle.Bold)
            AkkordZeichenFont6 = New XFont("Arial", AkkordZeichenGrösse(k) - 1, XFontStyle.Bold)
            AkkordZeichenFont7 = New XFont("Georgia", AkkordZeichenGrösse(k) - 2, XFontStyle.BoldItalic)
            '***************************************************************
            If BlattDatenNotenTextNummer(k) <> 0 Then       'Notentext
                ' A note text is anchored 3 left of and 1.3 above the point; code 120 makes
                ' ZeichenPDF look up list entry wert.
                Xzeichen = BlattDaten(k, 5) - OffsetBlatt2 - DruckBereichsAnfangX - 3
                Yzeichen = BlattDaten(k, 6) + GrafikNotenStart - DruckBereichsAnfangY - 1.3 + BlattDatenVerschiebungY(k) + yOffsetStimme2
                ZeichenFarbePDFpinsel = ZitherNotenTextFarbePDFpinsel
                wert = BlattDatenNotenTextNummer(k)
                If wert > 0 Then
                    Call ZeichenPDF(120, gfx, 0, wert)
                End If
            End If
            'Dynamik-Feld hinterlegen und Dynamikzeichen zeichnen
            If BlattDatenDynamik(k) <> 0 Then
                ' A dynamic sign first gets its note field covered, then the sign code stored in
                ' BlattDatenDynamik is drawn in the dynamic colour; zero or negative codes only
                ' leave the cover.
                extraBreite = NotenFeldXAnf(k) - OffsetBlatt2 - DruckBereichsAnfangX
                extraHöhe = NotenFeldYAnf(k) + GrafikNotenStart - DruckBereichsAnfangY + yOffsetStimme2
                BalkenBreite = NotenFeldXEnde(k) - NotenFeldXAnf(k)
                BalkenHöhe = NotenFeldYEnde(k) - NotenFeldYAnf(k)
                If UmschaltAkkorde Then
                    stroke.Color = Akkordfarbe3
                    gfx.DrawRectangle(stroke, AkkordBrush3, ((extraBreite) * PdfFaktor), ((extraHöhe) * PdfFaktor), ((BalkenBreite) * PdfFaktor), ((BalkenHöhe) * PdfFaktor))
                Else
                    stroke.Color = XColors.White
                    gfx.DrawRectangle(stroke, XBrushes.White, ((extraBreite) * PdfFaktor), ((extraHöhe) * PdfFaktor), ((BalkenBreite) * PdfFaktor), ((BalkenHöhe) * PdfFaktor))
                End If
                Xzeichen = BlattDaten(k, 5) - OffsetBlatt2 - DruckBereichsAnfangX
                Yzeichen = BlattDaten(k, 6) + GrafikNotenStart - DruckBereichsAnfangY - 1.3 + BlattDatenVerschiebungY(k) + yOffsetStimme2
                ZeichenFarbePDFpinsel = ZitherDynamikFarbePDFpinsel
                wert = BlattDatenDynamik(k)
                If wert > 0 Then
                    Call ZeichenPDF(wert, gfx, 0, 0)
                End If
            End If
            ' Rest signs are read from BlattDatenPausen(k, 1) onwards, each shifted one
            ' PausenBreite right. Example: entries a, b, 0 in slots 1 to 3 draw a at the point and
            ' b 2.5 to the right, and the loop stops because slot 3 is zero.
            If BlattDatenPausen(k, 0) > 0 Then
                ZeichenFarbePDFstift = ZitherZeichenFarbePDFstift
                ZeichenFarbePDFpinsel = ZitherZeichenFarbePDFPinsel
                zp = 0
                Do
                    Xzeichen = BlattDaten(k, 5) - OffsetBlatt2 - DruckBereichsAnfangX + zp * PausenBreite
                    Yzeichen = BlattDaten(k, 6) + GrafikNotenStart - DruckBereichsAnfangY + ZBAnf2 + BlattDatenVerschiebungY(k) + yOffsetStimme2
                    zp = zp + 1
                    wert = CType(BlattDatenPausen(k, zp), Short)
                    If wert > 0 Then
                        Call ZeichenPDF(wert, gfx, 0, 0)    'Pausen
                    End If
                Loop While BlattDatenPausen(k, zp + 1) <> 0
            End If
            'Teilenummerierung
            If BlattDatenTeileNummer(k) > 0 Then
                ' Part numbers 111 to 114 take the pen of their stored colour when it is the
                ' zither sign colour, black or green; any other colour keeps the sign colour left
                ' by the previous sign.
                Select Case BlattDatenTeileNummer(k)
                    Case 111, 112, 113, 114
                        If BlattDatenTeileNummerFarbe(k) = ZitherZeichenFarbe Then
                            ZeichenFarbePDFstift = ZitherZeichenFarbePDFstift
                            ZeichenFarbePDFpinsel = ZitherZeichenFarbePDFPinsel
                        End If
                        If BlattDatenTeileNummerFarbe(k) = Color.Black Then
                            ZeichenFarbePDFstift = XColors.Black
                            ZeichenFarbePDFpinsel = XBrushes.Black
                        End If
                        If BlattDatenTeileNummerFarbe(k) = Color.Green Then
                            ZeichenFarbePDFstift = XColors.Green
                            ZeichenFarbePDFpinsel = XBrushes.Green
                        End If
                        Xzeichen = BlattDaten(k, 5) - OffsetBlatt2 - DruckBereichsAnfangX + 0
                        Yzeichen = BlattDaten(k, 6) + GrafikNotenStart - DruckBereichsAnfangY + 0 + BlattDatenVerschiebungY(k) + yOffsetStimme2
                        wert = CType(BlattDatenTeileNummer(k), Short)
                        If wert > 0 Then
                            Call ZeichenPDF(wert, gfx, 0, 0)
                        End If
                End Select
            End If
            ' The "bba" and "bbea" slur marks draw "(" at x Xnote - (BindeBogenKorrX - 0.7), with
            ' the baseline 0.8 of the slur font height below the point. The slur font is regular
            ' above size 11 and bold otherwise.
            If BlattDatenBindebogen(k) = "bba" Or BlattDatenBindebogen(k) = "bbea" Then
                bx1 = BindeBogenKorrX - 0.7
                BarréHöhe = SchriftGrösseBindebogen * AkkordSchriftEinheit
                by = BarréHöhe - (SchriftGrösseBindebogen * AkkordSchriftEinheit * 0.2)
                If SchriftGrösseBindebogen > 11 Then
                    gfx.DrawString("(", schrift, XBrushes.Black, ((Xnote - bx1) * PdfFaktor), ((Ynote + by) * PdfFaktor))
                Else
                    gfx.DrawString("(", schriftBindeBogen, XBrushes.Black, ((Xnote - bx1) * PdfFaktor), ((Ynote + by) * PdfFaktor))
                End If
            End If
            'Triolenzahl '3' wird gezeichnet.
            If BlattDatenTriolen(k) > 0 Then
                ' The triplet "3" is drawn on its own white box so lines under it do not show
                ' through.
                stroke.Color = XColors.White
                gfx.DrawRectangle(stroke, XBrushes.White, ((Xnote - occYkorr) * PdfFaktor), ((Ynote - occPosY) * PdfFaktor), (trioleYpos * PdfFaktor), (triolePos * PdfFaktor)) 'hier wird das weisse Kästchen gezeichnet
                gfx.DrawString("3", schriftTriole, ZitherTriolenFarbePDFpinsel, ((Xnote - trioleXkorr) * PdfFaktor), ((Ynote - legatoYkorr) * PdfFaktor)) 'Hier wird die '3' gezeichnet
            End If
            If BlattDatenWiederholZeichen(k) = 104 Or BlattDatenWiederholZeichen(k) = 105 Then
                ' Points with repeat sign 104 or 105 carry three repeat texts, each at its own
                ' offset, with the baseline lowered by the repeat font height minus 1.
                lx1 = Xnote + AkkordWiederholZeichenX(k, 1)
                ly1 = Ynote + AkkordWiederholZeichenY(k, 1)
                BarréHöhe = SchriftGrösseWiederholZeichen * AkkordSchriftEinheit
                AkkordDiff = BarréHöhe - 1
                For w = 1 To 3
                    stroke.Color = XColors.DarkRed
                    gfx.DrawString(AkkordWiederholZeichenText(k, w), schriftWiederholZeichen, XBrushes.DarkRed, ((Xnote + AkkordWiederholZeichenX(k, w)) * PdfFaktor), ((Ynote + AkkordWiederholZeichenY(k, w) + AkkordDiff) * PdfFaktor))
                Next w
            End If
            ' The chord baseline is lowered by 0.9 of the chord font height minus 0.4. Example:
            ' size 10 with AkkordSchriftEinheit 0.35 gives 3.15 - 0.4 = 2.75.
            ZeichenKorrY = AkkordZeichenGrösse(k) * AkkordSchriftEinheit * 0.9 - 0.4
            ZeichenKorrX = 0.5
            'Zeichnen der Akkordzeichen
            AkkordAndererMarkX = -0.3
            AkkordAndererMarkY = -0.3
            ' Chord letters are drawn only when a chord mode is chosen and the programming sheet
            ' is not active, in up to six slots per point.
            If AkkordWahl > 0 And ProgrammierNotenBlattAktiv = False Then
                AkkordFarbe = XBrushes.Black
                bb = 0
                For cc = 1 To 6
                    ' FalscherUmschaltAkkordMarkieren sets UmschaltAkkordFalsch for this point and
                    ' slot. The colour is the zither sign colour for main texts longer than one
                    ' character, else blue when the flag is set, else black.
                    ZitherBlatt.FalscherUmschaltAkkordMarkieren(k, cc, UmschaltAkkordFalsch)
                    If Len(AkkordHauptZeichenText(k, cc)) > 1 Then
                        'Umschaltakkord mit Länge > 1
                        AkkordFarbe = ZitherZeichenFarbePDFPinsel
                    Else
                        If UmschaltAkkordFalsch = True Then
                            AkkordFarbe = FalscherUmschaltAkkordFarbePDFpinsel
                        Else
                            AkkordFarbe = XBrushes.Black
                        End If
                    End If
                    'Falls der Zeichentext nicht leer ist zeichnen
                    If AkkordHauptZeichenText(k, cc) > "" Then
                        ' A main text is drawn only when it is not empty. With "." or "x"
                        ' underneath, the main letter uses a one-point-smaller font and is raised
                        ' by 0.3.
                        If AkkordUnterZeichenText(k, cc) = "." Or AkkordUnterZeichenText(k, cc) = "x" Then
                            'Korrektur bei . bzw x
                            If AkkordUnterZeichenText(k, cc) = "x" Then
                                gfx.DrawString(AkkordHauptZeichenText(k, cc), AkkordZeichenFont6, AkkordFarbe, ((Xnote + AkkordHauptZeichenX(k, cc) + ZeichenKorrX) * PdfFaktor), ((Ynote + AkkordHauptZeichenY(k, cc) + ZeichenKorrY + AkkordAndererMarkY) * PdfFaktor))
                            Else
                                gfx.DrawString(AkkordHauptZeichenText(k, cc), AkkordZeichenFont2, AkkordFarbe, ((Xnote + AkkordHauptZeichenX(k, cc) + ZeichenKorrX) * PdfFaktor), ((Ynote + AkkordHauptZeichenY(k, cc) + ZeichenKorrY + AkkordAndererMarkY) * PdfFaktor))
                            End If
                        Else
                            ' Under the default binary comparison, a main text ordered at or after
                            ' "a" takes the one-larger font only in chord mode 4; all other texts
                            ' use the base font.
                            If AkkordHauptZeichenText(k, cc) >= "a" Then         'Kleinbuchstaben
                                If AkkordWahl = 4 Then
                                    gfx.DrawString(AkkordHauptZeichenText(k, cc), AkkordZeichenFont5, AkkordFarbe, ((Xnote + AkkordHauptZeichenX(k, cc) + ZeichenKorrX) * PdfFaktor), ((Ynote + AkkordHauptZeichenY(k, cc) + ZeichenKorrY) * PdfFaktor))
                                Else
                                    gfx.DrawString(AkkordHauptZeichenText(k, cc), AkkordZeichenFont, AkkordFarbe, ((Xnote + AkkordHauptZeichenX(k, cc) + ZeichenKorrX) * PdfFaktor), ((Ynote + AkkordHauptZeichenY(k, cc) + ZeichenKorrY) * PdfFaktor))
                                End If
                            Else
                                gfx.DrawString(AkkordHauptZeichenText(k, cc), AkkordZeichenFont, AkkordFarbe, ((Xnote + AkkordHauptZeichenX(k, cc) + ZeichenKorrX) * PdfFaktor), ((Ynote + AkkordHauptZeichenY(k, cc) + ZeichenKorrY) * PdfFaktor))
                            End If
                        End If
                    End If
                    If AkkordUnterZeichenText(k, cc) > "" Then
                        ' An under-text with a bow code in BlattDatenAkkordbogen is drawn by
                        ' ZeichenPDF at the under position with a black pen, and "t" adds a small
                        ' "x" 1 to its left. Without a bow, "." and "x" are drawn as text at their
                        ' own vertical corrections.
                        If BlattDatenAkkordbogen(k, cc) > 0 Then
                            'der Bogen wird direkt aufgerufen da die Farbe immer schwarz ist
                            Xzeichen = Xnote + AkkordUnterZeichenX(k, cc) + AkkordAndererMarkX
                            Yzeichen = Ynote + AkkordUnterZeichenY(k, cc)
                            ZeichenFarbePDFstift = XColors.Black
                            Call ZeichenPDF(BlattDatenAkkordbogen(k, cc), gfx, 0, 0)
                            'Korrektur bei einem x mit Bogen
                            If AkkordUnterZeichenText(k, cc) = "t" Then
                                gfx.DrawString("x", AkkordZeichenFont3, AkkordFarbe, ((Xzeichen - 1) * PdfFaktor), ((Yzeichen + ZeichenKorrY + AkkordAndererMarkY) * PdfFaktor))
                            End If
                        Else
                            'der Punkt wird mit einer Schriftart gezeichnet
                            If AkkordUnterZeichenText(k, cc) = "." Then
                                gfx.DrawString(AkkordUnterZeichenText(k, cc), AkkordZeichenFont, AkkordFarbe, ((Xnote + AkkordUnterZeichenX(k, cc) + ZeichenKorrX) * PdfFaktor), (((Ynote) + AkkordUnterZeichenY(k, cc) + ZeichenKorrY + 0.3 + AkkordAndererMarkY) * PdfFaktor))
                            End If
                            If AkkordUnterZeichenText(k, cc) = "x" Then
                                gfx.DrawString(AkkordUnterZeichenText(k, cc), AkkordZeichenFont3, AkkordFarbe, ((Xnote + AkkordUnterZeichenX(k, cc) + ZeichenKorrX) * PdfFaktor), (((Ynote) + AkkordUnterZeichenY(k, cc) + ZeichenKorrY - 0.7 + AkkordAndererMarkY) * PdfFaktor))
                            End If
                        End If
                    End If
                    ' Over-texts and pre-texts use the small fonts and sit 1.2 above the chord
                    ' baseline.
                    If AkkordOberZeichenText(k, cc) > "" Then
                        gfx.DrawString(AkkordOberZeichenText(k, cc), AkkordZeichenFont3, AkkordFarbe, ((Xnote + AkkordOberZeichenX(k, cc) + ZeichenKorrX) * PdfFaktor), (((Ynote) + AkkordOberZeichenY(k, cc) + ZeichenKorrY - 1.2) * PdfFaktor))
                    End If
                    If AkkordVorZeichenText(k, cc) > "" Then
                        gfx.DrawString(AkkordVorZeichenText(k, cc), AkkordZeichenFont4, AkkordFarbe, ((Xnote + AkkordVorZeichenX(k, cc) + ZeichenKorrX) * PdfFaktor), (((Ynote) + AkkordVorZeichenY(k, cc) + ZeichenKorrY - 1.2) * PdfFaktor))
                    End If
                Next cc
            End If
        Next k
        ' The note loop is last, so note heads lie on top of every line, field and sign of the
        ' pass.
        pZitherNotenFarbe = 1
        For k = pBlattDatenMin To pBlattDatenMax
            'Nur eine Note
            If BlattDaten(k, 1) = 0 Then
                ' Only single notes, where BlattDaten(k, 1) is 0, are drawn here; the note value
                ' comes from column 4.
                Xnote = BlattDaten(k, 5) - OffsetBlatt2 - DruckBereichsAnfangX
                Ynote = BlattDaten(k, 6) + GrafikNotenStart - DruckBereichsAnfangY - ZBNotenMitteY + BlattDatenVerschiebungY(k) + yOffsetStimme2
                NoteZahl = BlattDaten(k, 4)
                'Noten zeichnen
                If ((AbwechselndeNotenFarbenAktiv And 1) > 0) And DruckenFarbig = True Then
                    ' Alternating colours are used only when bit 1 of AbwechselndeNotenFarbenAktiv
                    ' is set and the print is in colour; otherwise the first-voice black is used.
                    NotenFarbePDFstift = CType(BlattDatenNotenFarbePDFstift(k), XColor)
                    NotenFarbePDFpinsel = CType(BlattDatenNotenFarbePDFpinsel(k), XBrush)
                Else
                    NotenFarbePDFstift = CType(FarbeErsteStimmePDFstift, XColor)
                    NotenFarbePDFpinsel = CType(FarbeErsteStimmePDFpinsel, XBrush)
                End If
                ' The call passes direction 1 (stem up on the right) and position 5. Position 5 is
                ' odd, so a dot goes below the head when the sheet is active.
                Call NotePDF(NoteZahl, 1, 5, gfx)
            End If
            ' The fermata is drawn 1 above the note height over Xnote/Ynote, the values the
            ' single-note branch above sets.
            If BlattDatenFermate(k) = 119 Then     'Es wird die Fermate gezeichnet
                Xzeichen = Xnote
                Yzeichen = Ynote - ZNotenHöhe - 1
                ZeichenFarbePDFstift = ZitherZeichenFarbePDFstift
                ZeichenFarbePDFpinsel = ZitherZeichenFarbePDFPinsel
                Call ZeichenPDF(119, gfx, 0, 0)
            End If
            '********************************************************
            If ZitherBeideStimmen = "zwei" Then
                ' In "zwei" mode the second voice's note value is in column 7 and its x in column
                ' 8. Zero or less in column 7 means the second voice has no note at this point.
                NoteZahl = BlattDaten(k, 7)
                If NoteZahl > 0 Then
                    Xnote = BlattDaten(k, 8) - OffsetBlatt2 - DruckBereichsAnfangX
                    Ynote = BlattDaten(k, 6) + GrafikNotenStart - DruckBereichsAnfangY - ZBNotenMitteY + BlattDatenVerschiebungY(k) + yOffsetStimme2
                    ' A 1 in column 9 marks a note both voices share: it is drawn with the first
                    ' voice's value from column 4, in violet.
                    If BlattDaten(k, 9) = 1 Then
                        NoteZahl = BlattDaten(k, 4)
                        NotenFarbePDFstift = CType(FarbeBeideStimmenPDFstift, XColor)
                        NotenFarbePDFpinsel = CType(FarbeBeideStimmenPDFpinsel, XBrush)
                    Else
                        NotenFarbePDFstift = CType(FarbeZweiteStimmePDFstift, XColor)
                        NotenFarbePDFpinsel = CType(FarbeZweiteStimmePDFpinsel, XBrush)
                    End If
                    Call NotePDF(NoteZahl, 1, 5, gfx)

                End If
                'Die zweite Stimme wird hier gezeichnet
                If BlattDatenZweitStimmNoten(k, 1) > 0 Then
                    ' Second-voice chord notes are drawn in blue. Ynote grows by one note height
                    ' for every drawn note, so each one lands below the previous one.
                    NotenFarbePDFstift = CType(FarbeZweiteStimmePDFstift, XColor)
                    NotenFarbePDFpinsel = CType(FarbeZweiteStimmePDFpinsel, XBrush)
                    For cc = 1 To 4
                        NoteZahl = BlattDatenZweitStimmNoten(k, cc)
                        If NoteZahl > 0 Then
                            Xnote = BlattDatenZweitStimmNotenX(k, cc) + xOffset
                            Ynote = Ynote + ZNotenHöhe
                            Call NotePDF(NoteZahl, 1, 5, gfx)
                        End If
                    Next cc
                End If
            End If
        Next k


    End Sub
    ''' <summary>
    ''' Draws one note symbol at Xnote/Ynote in the current NotenFarbePDF colours. wert picks the
    ''' head and flags, richtung the stem side (1 up on the right, 2 down on the left), and notenPos
    ''' the dot placement. Head, stem and dot are drawn in three separate steps, so one value can
    ''' combine them.
    ''' </summary>
    Sub NotePDF(ByRef wert As Short, ByRef richtung As Short, ByRef notenPos As Short, ByVal gfx As XGraphics)
        Dim stroke As New XPen(XColors.Black)
        Dim Brush As XBrush
        Dim schrift As New XFont("Arial", 14)
        Dim xRadius, yRadius, dicke, abstand, distanzPunkt As Single
        Dim NoteMittenY, xFahne, yFahne, zweiteFahne As Single
        abstand = 1.6
        dicke = 4
        distanzPunkt = 0.5

        ' The colour comes from module state, so the caller must set NotenFarbePDFstift and
        ' NotenFarbePDFpinsel before each call.
        stroke.Color = NotenFarbePDFstift
        Brush = NotenFarbePDFpinsel

        xRadius = NoteRadiusX
        yRadius = NoteRadiusY
        NoteMittenY = NoteHöhe
        xFahne = FahneX
        yFahne = FahneY
        zweiteFahne = Fahne2
        ' The head ellipse starts half a staff-line distance above Ynote and is 2 × NoteRadiusX by
        ' 2 × NoteRadiusY in size.
        Select Case wert
            Case 32 'Kreis ohne Hals
                stroke.Width = CType((2 / dicke) * PdfFaktor, Double)
                gfx.DrawEllipse(stroke, CType(((Xnote - xRadius) * PdfFaktor), Double), CType(((Ynote - (NotenLinienAbstand / 2)) * PdfFaktor), Double), CType((2 * xRadius * PdfFaktor), Double), CType((2 * yRadius * PdfFaktor), Double))
            ' Values 16 and 24 draw an open head with a thick outline and get a stem below,
            ' because both are under 32; value 32 gets no stem.
            Case 16, 24
                'Kreis
                stroke.Width = CType((2 / dicke) * PdfFaktor, Double)
                gfx.DrawEllipse(stroke, CType(((Xnote - xRadius) * PdfFaktor), Double), CType(((Ynote - (NotenLinienAbstand / 2)) * PdfFaktor), Double), CType((2 * xRadius * PdfFaktor), Double), CType((2 * yRadius * PdfFaktor), Double))
            ' Values 8 and 12 draw a filled head with a thin outline.
            Case 8, 12  'gefüllte Note
                stroke.Width = CType((1 / dicke) * PdfFaktor, Double)
                gfx.DrawEllipse(stroke, Brush, CType(((Xnote - xRadius) * PdfFaktor), Double), CType(((Ynote - (NotenLinienAbstand / 2)) * PdfFaktor), Double), CType((2 * xRadius * PdfFaktor), Double), CType((2 * yRadius * PdfFaktor), Double))
            Case 4, 6          'Note mit einer Fahne
                stroke.Width = CType((1 / dicke) * PdfFaktor, Double)
                gfx.DrawEllipse(stroke, Brush, CType(((Xnote - xRadius) * PdfFaktor), Double), CType(((Ynote - (NotenLinienAbstand / 2)) * PdfFaktor), Double), CType((2 * xRadius * PdfFaktor), Double), CType((2 * yRadius * PdfFaktor), Double))
                'Fahne
                stroke.Width = CType((2 / dicke) * PdfFaktor, Double)
                ' The flag runs from the stem top by FahneX across and FahneY down for direction
                ' 1, or from the stem bottom by FahneX across and FahneY up for direction 2.
                If richtung = 1 Then
                    gfx.DrawLine(stroke, ((Xnote + xRadius) * PdfFaktor), ((Ynote - NoteMittenY) * PdfFaktor), ((Xnote + xRadius + xFahne) * PdfFaktor), ((Ynote - NoteMittenY + yFahne) * PdfFaktor))
                End If
                If richtung = 2 Then
                    'Fahne nach unten
                    gfx.DrawLine(stroke, ((Xnote - xRadius) * PdfFaktor), ((Ynote + NoteMittenY) * PdfFaktor), ((Xnote - xRadius + xFahne) * PdfFaktor), ((Ynote + NoteMittenY - yFahne) * PdfFaktor))

                End If
            ' Two-flag notes repeat the first flag moved Fahne2 along the stem.
            Case 2, 3   'Note mit zwei Fahnen
                stroke.Width = CType((1 / dicke) * PdfFaktor, Double)
                gfx.DrawEllipse(stroke, Brush, CType(((Xnote - xRadius) * PdfFaktor), Double), CType(((Ynote - (NotenLinienAbstand / 2)) * PdfFaktor), Double), CType((2 * xRadius * PdfFaktor), Double), CType((2 * yRadius * PdfFaktor), Double))
                '2 Fahnen
                stroke.Width = CType((2 / dicke) * PdfFaktor, Double)
                If richtung = 1 Then
                    ' Erste Fahne
                    gfx.DrawLine(stroke, ((Xnote + xRadius) * PdfFaktor), ((Ynote - NoteMittenY) * PdfFaktor), ((Xnote + xRadius + xFahne) * PdfFaktor), ((Ynote - NoteMittenY + yFahne) * PdfFaktor))
                    ' Zweite Fahne
                    gfx.DrawLine(stroke, ((Xnote + xRadius) * PdfFaktor), ((Ynote - (NoteMittenY) + zweiteFahne) * PdfFaktor), ((Xnote + xRadius + xFahne) * PdfFaktor), ((Ynote - NoteMittenY + yFahne + zweiteFahne) * PdfFaktor))
                End If
                If richtung = 2 Then
                    ' Erste Fahne
                    gfx.DrawLine(stroke, ((Xnote - xRadius) * PdfFaktor), ((Ynote + NoteMittenY) * PdfFaktor), ((Xnote - xRadius + xFahne) * PdfFaktor), ((Ynote + NoteMittenY - yFahne) * PdfFaktor))
                    ' Zweite Fahne
                    gfx.DrawLine(stroke, ((Xnote - xRadius) * PdfFaktor), ((Ynote + (NoteMittenY) - zweiteFahne) * PdfFaktor), ((Xnote - xRadius + xFahne) * PdfFaktor), ((Ynote + NoteMittenY - yFahne - zweiteFahne) * PdfFaktor))
                End If
            ' Value 1 draws no head or flag, only the stem from the step below.
            Case 1
        End Select
        ' Every value below 32 gets a stem of height NoteHöhe; direction values other than 1 or 2
        ' draw none.
        If wert < 32 Then
            Select Case richtung
                Case 1

                    stroke.Width = CType((1 / dicke) * PdfFaktor, Double)
                    gfx.DrawLine(stroke, ((Xnote + xRadius) * PdfFaktor), ((Ynote) * PdfFaktor), ((Xnote + xRadius) * PdfFaktor), ((Ynote - NoteMittenY) * PdfFaktor))

                Case 2
                    stroke.Width = CType((1 / dicke) * PdfFaktor, Double)
                    gfx.DrawLine(stroke, ((Xnote - xRadius) * PdfFaktor), ((Ynote) * PdfFaktor), ((Xnote - xRadius) * PdfFaktor), ((Ynote + NoteMittenY) * PdfFaktor))
            End Select
        End If

        Select Case wert
            ' The dotted values 3, 6, 12 and 24 are 1.5 times 2, 4, 8 and 16. The dot is 0.5 wide
            ' and 1.6 radii right of the centre. An even notenPos puts it above the head's middle;
            ' an odd one puts it below when the sheet is active and at the middle otherwise.
            Case 3, 6, 12, 24 'Punktiert
                stroke.Width = CType(((2 / dicke) * PdfFaktor), Double)
                If (notenPos Mod 2 = 0) Then
                    gfx.DrawEllipse(stroke, ((Xnote + (abstand * xRadius)) * PdfFaktor), ((Ynote - (distanzPunkt / 2) - yRadius) * PdfFaktor), (distanzPunkt * PdfFaktor), (distanzPunkt * PdfFaktor))
                Else
                    If ZitherBlattAktiv Then
                        gfx.DrawEllipse(stroke, ((Xnote + (abstand * xRadius)) * PdfFaktor), ((Ynote + (distanzPunkt)) * PdfFaktor), (distanzPunkt * PdfFaktor), (distanzPunkt * PdfFaktor))
                    Else
                        gfx.DrawEllipse(stroke, ((Xnote + (abstand * xRadius)) * PdfFaktor), ((Ynote - (distanzPunkt / 2)) * PdfFaktor), (distanzPunkt * PdfFaktor), (distanzPunkt * PdfFaktor))
                    End If
                End If
        End Select
    End Sub
    ''' <summary>
    ''' Draws sign code wert at Xzeichen/Yzeichen from the ZeichenDaten table. Column 1 of a row
    ''' holds the code, columns 2 and 3 an offset and column 4 a line width. ZeichenDatenBerechnen
    ''' must have filled the table and ZeichenAnfang, and the caller must set position and colour
    ''' first. tonA chooses flat or sharp, and textNr is the 1-based note text entry.
    ''' </summary>
    Sub ZeichenPDF(ByVal wert As Integer, ByVal gfx As XGraphics, ByVal tonA As Short, ByVal textNr As Short)            'Sub für PDF Zeichen
        'Zeichnet die Zeichendaten "direkt"
        'Variable wert bestimmt was gezeichnet wird
        'Ist auch für Akzidentalien- & NotenText-Zeichen zuständig

        'tonA steht für den Akzidentalienwinkel
        'TextNr steht für einen NotenText
        Dim k As Short
        Dim Punktgrösse, extraZahl As Single
        Dim TeileNummerRadius, TeileNummerHöhe, AkkordTeileNummerY, TeileNummerX2, TeileNummerY2, TeileNummerBreite As Single
        Dim NotenBreite, KreuzAbstandX, BeAbstandX, AkkordEndX, AkkordEndY, BarréBreite As Single
        Dim PedalHöhe, DynamikX, DynamikY, BarréHöhe, NotenTextSchriftsize As Single
        Dim NotenText As String = ""

        Dim stroke As New XPen(XColors.Black)
        Dim Brush As XBrush
        Dim schrift As New XFont("Arial", 14)
        Dim schriftPausen As New XFont("Arial", 10)
        Dim schriftA As New XFont("Arial", 10)
        Dim schriftC As New XFont("Arial", 12)
        Dim schriftBarré As New XFont("Arial Narrow", 14, XFontStyle.Bold)
        Dim schriftFermate As New XFont("Georgia", 11, XFontStyle.BoldItalic)
        Dim NotenTextSchriftGrösse2 As New XFont(NotenTextSchriftName, NotenTextSchriftGrösse)
        Dim NotenTextSchriftGrösse2fett As New XFont(NotenTextSchriftName, NotenTextSchriftGrösse, XFontStyle.Bold)
        Dim NotenTextSchriftGrösse2schräg As New XFont(NotenTextSchriftName, NotenTextSchriftGrösse, XFontStyle.Italic)
        Dim NotenTextSchriftGrösse2fettschräg As New XFont(NotenTextSchriftName, NotenTextSchriftGrösse, XFontStyle.Bold Or XFontStyle.Italic)
        ' TeileNummerRadius scales the part circle radius by 10/14, so a TeilKreisRadius of 2.8
        ' gives a circle radius of 2.
        Punktgrösse = 4
        extraZahl = 0.5
        TeileNummerRadius = (TeilKreisRadius * 10) / 14
        TeileNummerHöhe = 0
        AkkordTeileNummerY = -1.2
        TeileNummerX2 = 0.6
        TeileNummerY2 = 2
        TeileNummerBreite = 1
        NotenBreite = 0.5
        KreuzAbstandX = 2
        BeAbstandX = 2
        AkkordEndX = -1.2
        AkkordEndY = 0.5
        BarréBreite = 0.6
        PedalHöhe = 11 * AkkordSchriftEinheit
        DynamikX = 0.5
        DynamikY = 1
        BarréHöhe = SchriftGrösseAkkord * AkkordSchriftEinheit
        NotenTextSchriftsize = -1.5

        ' Pen and brush are taken from ZeichenFarbePDFstift and ZeichenFarbePDFpinsel as set by
        ' the caller; the part-number, legato, chord, dynamic and fermata branches use the brush
        ' directly.
        stroke.Color = ZeichenFarbePDFstift
        Brush = ZeichenFarbePDFpinsel

        ' Codes whose index wert + 2 lies outside ZeichenAnfang draw nothing. Otherwise the scan
        ' starts at that row and skips rows of other codes until a row of this code appears.
        If wert + 2 < ZeichenAnfang.Length Then
            For k = ZeichenAnfang(wert + 2) To ZeichenDatenMax
                If ZeichenDaten(k, 1) = wert Then
                    Select Case wert
                        ' Codes 8 and 104 to 107 form a polyline, joining each row to the next. A
                        ' row with width 0 lifts the pen for that step, and the scan stops at the
                        ' last row before the code changes.
                        Case 8, 104 To 107
                            'Linien des Zeichens
                            If ZeichenDaten(k, 4) > 0 Then
                                stroke.Width = CType((ZeichenDaten(k, 4) / Punktgrösse) * PdfFaktor, Double)
                                gfx.DrawLine(stroke, ((Xzeichen + ZeichenDaten(k, 2)) * PdfFaktor), ((Yzeichen + ZeichenDaten(k, 3)) * PdfFaktor), ((Xzeichen + ZeichenDaten(k + 1, 2)) * PdfFaktor), ((Yzeichen + ZeichenDaten(k + 1, 3)) * PdfFaktor))
                            End If
                            If ZeichenDaten(k + 1, 1) <> wert Then
                                Exit For
                            End If
                        ' Codes 4 and 2 always use a dark red pen and first draw a small filled
                        ' circle of diameter 1 to the left of the first row's point; code 2 adds a
                        ' second circle further right and one staff distance lower.
                        Case 4   'Freikreis mit Umrandung
                            stroke.Color = XColors.DarkRed
                            stroke.Width = CType((ZeichenDaten(k, 4) / Punktgrösse) * PdfFaktor, Double)
                            gfx.DrawEllipse(stroke, ZeichenFarbePDFpinsel, CType((Xzeichen + ZeichenDaten(k, 2) - (2 * NotenBreite)) * PdfFaktor, Double), CType((Yzeichen + ZeichenDaten(k, 3) - NotenBreite) * PdfFaktor, Double), CType((2 * NotenBreite * PdfFaktor), Double), CType((2 * NotenBreite * PdfFaktor), Double))
                            Do   'Linie und Kreis zeichnen  Freikreis
                                gfx.DrawLine(stroke, ((Xzeichen + ZeichenDaten(k, 2)) * PdfFaktor), ((Yzeichen + ZeichenDaten(k, 3)) * PdfFaktor), ((Xzeichen + ZeichenDaten(k + 1, 2)) * PdfFaktor), ((Yzeichen + ZeichenDaten(k + 1, 3)) * PdfFaktor))
                                k += 1
                            Loop While ZeichenDaten(k, 1) = wert
                            Exit For
                        Case 2   'Freikreis mit Umrandung und zweiter Kreis
                            stroke.Color = XColors.DarkRed
                            stroke.Width = CType((ZeichenDaten(k, 4) / Punktgrösse) * PdfFaktor, Double)
                            gfx.DrawEllipse(stroke, ZeichenFarbePDFpinsel, CType((Xzeichen + ZeichenDaten(k, 2) - (2 * NotenBreite)) * PdfFaktor, Double), CType((Yzeichen + ZeichenDaten(k, 3) - NotenBreite) * PdfFaktor, Double), CType((2 * NotenBreite * PdfFaktor), Double), CType((2 * NotenBreite * PdfFaktor), Double))
                            'Zweiter Kreis
                            gfx.DrawEllipse(stroke, ZeichenFarbePDFpinsel, CType((Xzeichen + ZeichenDaten(k, 2) - AkkordEndX - (2 * NotenBreite) - 2) * PdfFaktor, Double), CType((Yzeichen + ZeichenDaten(k, 3) + NotenLinienAbstand + AkkordEndY - NotenBreite) * PdfFaktor, Double), CType((2 * NotenBreite * PdfFaktor), Double), CType((2 * NotenBreite * PdfFaktor), Double))
                            Do
                                If ZeichenDaten(k, 4) > 0 Then
                                    stroke.Width = CType((ZeichenDaten(k, 4) / Punktgrösse) * PdfFaktor, Double)
                                    gfx.DrawLine(stroke, ((Xzeichen + ZeichenDaten(k, 2)) * PdfFaktor), ((Yzeichen + ZeichenDaten(k, 3)) * PdfFaktor), ((Xzeichen + ZeichenDaten(k + 1, 2)) * PdfFaktor), ((Yzeichen + ZeichenDaten(k + 1, 3)) * PdfFaktor))

                                End If
                                k += 1
                            Loop While ZeichenDaten(k, 1) = wert
                            Exit For
                        ' Legato and single chord signs draw the character whose code is wert,
                        ' using that row's offset, subtracted here rather than added.
                        Case 51 'Legato
                            gfx.DrawString(Chr(wert), schriftBarré, ZeichenFarbePDFpinsel, ((Xzeichen - ZeichenDaten(k, 2)) * PdfFaktor), CType(((Yzeichen - ZeichenDaten(k, 3) + BarréHöhe)) * PdfFaktor, Double))
                            Exit For
                        Case 65 To 72, 109   'Akkordzeichen einzeln gezeichnet
                            gfx.DrawString(Chr(wert), schrift, ZeichenFarbePDFpinsel, ((Xzeichen - ZeichenDaten(k, 2)) * PdfFaktor), CType((Yzeichen - ZeichenDaten(k, 3)) * PdfFaktor, Double))
                            Exit For
                        ' Accidentals draw the character with code wert - 10, the same range as
                        ' codes 65 to 72, followed 2 to the right by "b" when tonA is negative or
                        ' "#" otherwise.
                        Case 75 To 82   'Akzidentalien
                            If tonA < 0 Then
                                gfx.DrawString(Chr(wert - 10), schrift, Brush, CType(((Xzeichen - ZeichenDaten(k, 2)) * PdfFaktor), Double), ((Yzeichen - ZeichenDaten(k, 3)) * PdfFaktor))
                                gfx.DrawString("b", schriftC, ZeichenFarbePDFpinsel, ((Xzeichen - ZeichenDaten(k, 2) + BeAbstandX) * PdfFaktor), CType(((Yzeichen - ZeichenDaten(k, 3)) * PdfFaktor), Double))
                            Else
                                gfx.DrawString(Chr(wert - 10), schrift, Brush, CType(((Xzeichen - ZeichenDaten(k, 2)) * PdfFaktor), Double), ((Yzeichen - ZeichenDaten(k, 3)) * PdfFaktor))
                                gfx.DrawString("#", schriftC, ZeichenFarbePDFpinsel, ((Xzeichen - ZeichenDaten(k, 2) + KreuzAbstandX) * PdfFaktor), CType(((Yzeichen - ZeichenDaten(k, 3)) * PdfFaktor), Double))
                            End If
                        ' Part numbers get a white disc one unit wider than the circle, an
                        ' optional marker fill and the outline. The circle uses row k's offset and
                        ' the text uses row k + 1's.
                        Case 111, 112, 113, 114    'Teilenummer im Kreis
                            stroke.Width = CType((ZeichenDaten(k, 4) / Punktgrösse) * PdfFaktor, Double)
                            'weisser Kreis
                            stroke.Color = XColors.White
                            gfx.DrawEllipse(stroke, XBrushes.White, CType((Xzeichen - ZeichenDaten(k, 2) - TeileNummerBreite) * PdfFaktor, Double), CType((Yzeichen - ZeichenDaten(k, 3) + AkkordTeileNummerY - TeileNummerBreite) * PdfFaktor, Double), CType((2 * (TeileNummerRadius + TeileNummerBreite)) * PdfFaktor, Double), CType((2 * (TeileNummerRadius + TeileNummerBreite)) * PdfFaktor, Double))
                            ' The marker fill is painted only when the sheet is active,
                            ' TeilBezeichnung is 2 or more, and the caller set the zither sign
                            ' colour.
                            If ZitherBlattAktiv And TeilBezeichnung >= 2 Then
                                If ZeichenFarbePDFstift = ZitherZeichenFarbePDFstift Then  'dann die markierten Kreise andere Farbe
                                    Brush = TeileNummerMarkierFarbePDFpinsel
                                    gfx.DrawEllipse(Brush, CType((Xzeichen - ZeichenDaten(k, 2) - TeileNummerBreite) * PdfFaktor, Double), CType((Yzeichen - ZeichenDaten(k, 3) + AkkordTeileNummerY - TeileNummerBreite) * PdfFaktor, Double), CType((2 * (TeileNummerRadius + TeileNummerBreite)) * PdfFaktor, Double), CType((2 * (TeileNummerRadius + TeileNummerBreite)) * PdfFaktor, Double))

                                End If
                            End If
                            'Kreis zeichnen
                            stroke.Color = ZeichenFarbePDFstift
                            gfx.DrawEllipse(stroke, CType(((Xzeichen - ZeichenDaten(k, 2)) * PdfFaktor), Double), CType(((Yzeichen - ZeichenDaten(k, 3) + AkkordTeileNummerY) * PdfFaktor), Double), CType((2 * TeileNummerRadius * PdfFaktor), Double), CType((2 * TeileNummerRadius * PdfFaktor), Double))
                            'Schrift im Kreis zeichnen
                            Brush = ZeichenFarbePDFpinsel
                            ' TeilBezeichnung 0 or 2 writes digits and 1 or 3 writes letters: code
                            ' 112 gives Chr(50), "2", or Chr(66), "B".
                            If TeilBezeichnung = 0 Or TeilBezeichnung = 2 Then
                                gfx.DrawString(Chr(wert - 110 + 48), schriftA, Brush, ((Xzeichen - ZeichenDaten(k + 1, 2) + TeileNummerX2) * PdfFaktor), ((Yzeichen - ZeichenDaten(k + 1, 3) + TeileNummerY2) * PdfFaktor))
                            End If
                            If TeilBezeichnung = 1 Or TeilBezeichnung = 3 Then
                                gfx.DrawString(Chr(wert - 110 + 64), schriftA, Brush, ((Xzeichen - ZeichenDaten(k + 1, 2) + TeileNummerX2) * PdfFaktor), ((Yzeichen - ZeichenDaten(k + 1, 3) + TeileNummerY2) * PdfFaktor))
                            End If
                            Exit For
                        ' Dynamic signs 116 to 118 draw "p", "mf" or "f" in the Georgia bold
                        ' italic font, 0.5 right of the offset and 11 × AkkordSchriftEinheit - 1
                        ' below it.
                        Case 116
                            gfx.DrawString("p", schriftFermate, ZeichenFarbePDFpinsel, ((Xzeichen + ZeichenDaten(k, 2) + DynamikX) * PdfFaktor), CType(((Yzeichen + ZeichenDaten(k, 3) + PedalHöhe - DynamikY) * PdfFaktor), Double))
                            Exit For
                        Case 117
                            gfx.DrawString("mf", schriftFermate, ZeichenFarbePDFpinsel, ((Xzeichen + ZeichenDaten(k, 2) + DynamikX) * PdfFaktor), CType(((Yzeichen + ZeichenDaten(k, 3) + PedalHöhe - DynamikY) * PdfFaktor), Double))
                            Exit For
                        Case 118
                            gfx.DrawString("f", schriftFermate, ZeichenFarbePDFpinsel, ((Xzeichen + ZeichenDaten(k, 2) + DynamikX) * PdfFaktor), CType(((Yzeichen + ZeichenDaten(k, 3) + PedalHöhe - DynamikY) * PdfFaktor), Double))
                            Exit For
                        ' The fermata arc is drawn dark red row by row. A dot 0.6 wide follows,
                        ' placed from the row after the one where the loop stopped, with that
                        ' row's offsets subtracted.
                        Case 119 'Fermate: Bogen und Punkt
                            Do
                                stroke.Width = CType((ZeichenDaten(k, 4) / Punktgrösse) * PdfFaktor, Double)
                                stroke.Color = XColors.DarkRed
                                gfx.DrawLine(stroke, ((Xzeichen + ZeichenDaten(k, 2)) * PdfFaktor), ((Yzeichen + ZeichenDaten(k, 3)) * PdfFaktor), ((Xzeichen + ZeichenDaten(k + 1, 2)) * PdfFaktor), ((Yzeichen + ZeichenDaten(k + 1, 3)) * PdfFaktor))
                                k += 1
                            Loop While ZeichenDaten(k, 1) = wert
                            gfx.DrawEllipse(stroke, ZeichenFarbePDFpinsel, CType((Xzeichen - ZeichenDaten(k + 1, 2)) * PdfFaktor, Double), CType((Yzeichen - ZeichenDaten(k + 1, 3)) * PdfFaktor, Double), CType((BarréBreite * PdfFaktor), Double), CType((BarréBreite * PdfFaktor), Double))
                            Exit For
                        ' The note text comes from entry textNr - 1 of frmZither.ListBox2, in the
                        ' style set by the bold and italic flags; flags other than 0 or 1 draw
                        ' nothing. A textNr of 0 or less draws nothing for this row, and the scan
                        ' goes on.
                        Case 120 'Notentext
                            If textNr > 0 Then
                                stroke.Color = XColors.DarkViolet
                                NotenText = frmZither.ListBox2.Items(textNr - 1)
                                If NotenTextSchriftFett = 0 And NotenTextSchriftSchräg = 0 Then gfx.DrawString(NotenText, NotenTextSchriftGrösse2, ZeichenFarbePDFpinsel, ((Xzeichen + ZeichenDaten(k, 2)) * PdfFaktor), ((Yzeichen + ZeichenDaten(k, 3) + NotenTextHöhe + NotenTextSchriftsize) * PdfFaktor))
                                If NotenTextSchriftFett = 1 And NotenTextSchriftSchräg = 0 Then gfx.DrawString(NotenText, NotenTextSchriftGrösse2fett, ZeichenFarbePDFpinsel, ((Xzeichen + ZeichenDaten(k, 2)) * PdfFaktor), ((Yzeichen + ZeichenDaten(k, 3) + NotenTextHöhe + NotenTextSchriftsize) * PdfFaktor))
                                If NotenTextSchriftFett = 0 And NotenTextSchriftSchräg = 1 Then gfx.DrawString(NotenText, NotenTextSchriftGrösse2schräg, ZeichenFarbePDFpinsel, ((Xzeichen + ZeichenDaten(k, 2)) * PdfFaktor), ((Yzeichen + ZeichenDaten(k, 3) + NotenTextHöhe + NotenTextSchriftsize) * PdfFaktor))
                                If NotenTextSchriftFett = 1 And NotenTextSchriftSchräg = 1 Then gfx.DrawString(NotenText, NotenTextSchriftGrösse2fettschräg, ZeichenFarbePDFpinsel, ((Xzeichen + ZeichenDaten(k, 2)) * PdfFaktor), ((Yzeichen + ZeichenDaten(k, 3) + NotenTextHöhe + NotenTextSchriftsize) * PdfFaktor))
                                Exit For
                            End If
                    End Select
                End If
            Next k
        End If
    End Sub
    ''' <summary>
    ''' Writes the three title lines at the top left: the piece name, the composer with optional
    ''' dates, and a voice line. The voice line holds the voice label, key and time, the chord
    ''' switch text on a coloured or white box, and the instrument name. The switch text and
    ''' instrument name are placed after the measured widths of the text before them, so all three
    ''' pieces join up.
    ''' </summary>
    Private Sub ZitherblattTitelPDF(ByVal gfx As XGraphics)
        Dim AkkordTeileNummerY As Single
        Dim extraBreite As Single
        Dim CurrentDate As New DateTime
        Dim DateiDatum As Date
        Dim Akkordgröße, AkkordgrößeStimme2, Akkordgröße2 As XSize
        Dim schriftTitel As New XFont("arial", 14, XFontStyle.Bold)
        Dim schriftText As New XFont("arial", 14)
        Dim schriftText9 As New XFont("arial", 10, XFontStyle.Italic)
        Dim schriftText2 As New XFont("arial", 12)
        Dim schriftAkkordWechsel As New XFont("arial", 14, XFontStyle.Bold)

        Dim stroke As New XPen(XColors.Gold, 1)
        Dim AkkordMarkierungFarbe As XColor = XColors.Gold
        Dim Akkordfarbe1 As XBrush = XBrushes.Gold
        Dim Version14 As XColor = XColors.DarkGray
        Dim Version15 As XBrush = XBrushes.DarkGray
        ' The three title lines sit at y 9, 14 and 19 in sheet units, starting at x ZBLinkerRand +
        ' 7.
        AkkordTeileNummerY = 9
        extraBreite = ZBLinkerRand + 6

        CurrentDate = DateTime.Today

        ' The file's last write time is read only when a path is set; otherwise DateiDatum keeps
        ' its default value.
        If PfadUndDateiName <> "" Then
            DateiDatum = System.IO.Directory.GetLastWriteTime(PfadUndDateiName)
        End If
        ' Sheet 1 shows the bold name; any other sheet shows the name in regular type followed by
        ' the translated word for sheet and "2".
        If Blatt = 1 Then
            gfx.DrawString(StückName, schriftTitel, XBrushes.Black, ((extraBreite + 1) * PdfFaktor), (AkkordTeileNummerY * PdfFaktor))
        Else
            gfx.DrawString(StückName & "  (" & frmZitherSprache.UebersetzenWort("Blatt ") & "2)", schriftText, XBrushes.Black, ((extraBreite + 1) * PdfFaktor), (AkkordTeileNummerY * PdfFaktor))
        End If
        AkkordTeileNummerY = AkkordTeileNummerY + 5
        ' With DruckMitDatum = 1 the composer line also shows today's date and the file's date;
        ' otherwise it only shows "(PDF)".
        If DruckMitDatum = 1 Then
            gfx.DrawString(Komponist + "     (PDF: " & CurrentDate & ",  " & frmZitherSprache.UebersetzenWort("Datei: ") & DateiDatum.Date & ")", schriftText9, XBrushes.Black, ((extraBreite + 2) * PdfFaktor), (AkkordTeileNummerY * PdfFaktor))
        Else
            gfx.DrawString(Komponist + "     (PDF)", schriftText9, XBrushes.Black, ((extraBreite + 2) * PdfFaktor), (AkkordTeileNummerY * PdfFaktor))
        End If
        AkkordTeileNummerY = AkkordTeileNummerY + 5
        If ZitherBeideStimmen = "zwei" Then        'Zweite Stimme vor der ersten Stimme auf dem Kopf
            ' MeasureString returns page units, so these widths are added to x values already
            ' multiplied by PdfFaktor. In "zwei" mode the first width is measured on the combined
            ' label that is drawn for voice 1.
            Akkordgröße = gfx.MeasureString(StimmeBezeichnung2 + " -- " + StimmeBezeichnung1 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", schriftText2)
        Else
            Akkordgröße = gfx.MeasureString(StimmeBezeichnung1 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", schriftText2)
        End If
        AkkordgrößeStimme2 = gfx.MeasureString(StimmeBezeichnung2 & "  *  " & TonartText & "  *  " & TaktartText & "  *  ", schriftText2)
        Akkordgröße2 = gfx.MeasureString(AkkordeUmschaltText, schriftAkkordWechsel)
        ' For voice 1, the label is dark red when the print is in colour and on sheet 1, and black
        ' otherwise, except that the combined "zwei" label stays dark red.
        If ZitherStimme = 1 Then
            If DruckenFarbig = True And Blatt = 1 Then     'Erste Stimme
                If ZitherBeideStimmen = "zwei" Then        'Zweite Stimme vor der ersten Stimme auf dem Kopf
                    gfx.DrawString(StimmeBezeichnung2 + " -- " + StimmeBezeichnung1 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", schriftText2, XBrushes.DarkRed, ((extraBreite + 1) * PdfFaktor), (AkkordTeileNummerY * PdfFaktor))

                Else
                    gfx.DrawString(StimmeBezeichnung1 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", schriftText2, XBrushes.DarkRed, ((extraBreite + 1) * PdfFaktor), (AkkordTeileNummerY * PdfFaktor))
                End If
                ' The chord switch text appears only when it is not empty. Its box is gold when
                ' marking is on and white otherwise in the colour variant; in the black variant it
                ' is dark gray when marking is on.
                If AkkordeUmschaltText.Length > 0 Then
                    If ZitherMarkierungAktiv > 0 Then
                        stroke.Color = CType(AkkordMarkierungFarbe, XColor)
                        gfx.DrawRectangle(stroke, Akkordfarbe1, (((extraBreite + 2) * PdfFaktor) + Akkordgröße.Width), ((AkkordTeileNummerY + 1) * PdfFaktor), Akkordgröße2.Width, (-5 * PdfFaktor))
                    Else
                        stroke.Color = XColors.White
                        gfx.DrawRectangle(stroke, XBrushes.White, (((extraBreite + 2) * PdfFaktor) + Akkordgröße.Width), ((AkkordTeileNummerY + 1) * PdfFaktor), Akkordgröße2.Width, (-5 * PdfFaktor))
                    End If
                    gfx.DrawString(AkkordeUmschaltText, schriftAkkordWechsel, XBrushes.Black, ((extraBreite + 2) * PdfFaktor) + Akkordgröße.Width, (AkkordTeileNummerY * PdfFaktor))
                End If
                ' The instrument name starts after the label width plus the switch text width, one
                ' unit further left than the switch text's own start.
                gfx.DrawString("  *  " + InstrumentNameZeile1(InstrumentNummer) & " " & InstrumentNameZeile2(InstrumentNummer), schriftText2, XBrushes.DarkRed, (((extraBreite + 1) * PdfFaktor) + Akkordgröße.Width + Akkordgröße2.Width), (AkkordTeileNummerY * PdfFaktor))
            Else
                If ZitherBeideStimmen = "zwei" Then        'Zweite Stimme vor der ersten Stimme auf dem Kopf
                    gfx.DrawString(StimmeBezeichnung2 + " -- " + StimmeBezeichnung1 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", schriftText2, XBrushes.DarkRed, ((extraBreite + 1) * PdfFaktor), (AkkordTeileNummerY * PdfFaktor))
                Else
                    gfx.DrawString(StimmeBezeichnung1 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", schriftText2, XBrushes.Black, ((extraBreite + 1) * PdfFaktor), (AkkordTeileNummerY * PdfFaktor))
                End If
                If AkkordeUmschaltText.Length > 0 Then
                    If ZitherMarkierungAktiv > 0 Then
                        stroke.Color = CType(Version14, XColor)
                        gfx.DrawRectangle(stroke, Version15, (((extraBreite + 2) * PdfFaktor) + Akkordgröße.Width), ((AkkordTeileNummerY + 1) * PdfFaktor), Akkordgröße2.Width, (-5 * PdfFaktor))
                    Else
                        stroke.Color = XColors.White
                        gfx.DrawRectangle(stroke, XBrushes.White, (((extraBreite + 2) * PdfFaktor) + Akkordgröße.Width), ((AkkordTeileNummerY + 1) * PdfFaktor), Akkordgröße2.Width, (-5 * PdfFaktor))
                    End If
                    gfx.DrawString(AkkordeUmschaltText, schriftAkkordWechsel, XBrushes.Black, ((extraBreite + 2) * PdfFaktor) + Akkordgröße.Width, (AkkordTeileNummerY * PdfFaktor))
                End If
                gfx.DrawString("  *  " + InstrumentNameZeile1(InstrumentNummer) & " " & InstrumentNameZeile2(InstrumentNummer), schriftText2, XBrushes.Black, (((extraBreite + 1) * PdfFaktor) + Akkordgröße.Width + Akkordgröße2.Width), (AkkordTeileNummerY * PdfFaktor))
            End If
        End If
        ' Voice 2 has no combined label, so it always uses the width of its own label line to
        ' place the switch text and instrument name.
        If ZitherStimme = 2 Then
            If DruckenFarbig = True And Blatt = 1 Then     'Zweite Stimme
                gfx.DrawString(StimmeBezeichnung2 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", schriftText2, XBrushes.DarkRed, ((extraBreite + 1) * PdfFaktor), (AkkordTeileNummerY * PdfFaktor))
                If AkkordeUmschaltText.Length > 0 Then
                    If ZitherMarkierungAktiv > 0 Then
                        stroke.Color = CType(AkkordMarkierungFarbe, XColor)
                        gfx.DrawRectangle(stroke, Akkordfarbe1, (((extraBreite + 2) * PdfFaktor) + AkkordgrößeStimme2.Width), ((AkkordTeileNummerY + 1) * PdfFaktor), Akkordgröße2.Width, (-5 * PdfFaktor))
                    Else
                        stroke.Color = XColors.White
                        gfx.DrawRectangle(XBrushes.White, (((extraBreite + 2) * PdfFaktor) + AkkordgrößeStimme2.Width), ((AkkordTeileNummerY + 1) * PdfFaktor), Akkordgröße2.Width, (-5 * PdfFaktor))
                    End If
                    gfx.DrawString(AkkordeUmschaltText, schriftAkkordWechsel, XBrushes.Black, ((extraBreite + 2) * PdfFaktor) + AkkordgrößeStimme2.Width, (AkkordTeileNummerY * PdfFaktor))
                End If
                gfx.DrawString("  *  " + InstrumentNameZeile1(InstrumentNummer) & " " & InstrumentNameZeile2(InstrumentNummer), schriftText2, XBrushes.DarkRed, (((extraBreite + 1) * PdfFaktor) + AkkordgrößeStimme2.Width + Akkordgröße2.Width), (AkkordTeileNummerY * PdfFaktor))
            Else       'Zweite Stimme
                gfx.DrawString(StimmeBezeichnung2 + "  *  " + TonartText + "  *  " + TaktartText + "  *  ", schriftText2, XBrushes.Black, ((extraBreite + 1) * PdfFaktor), (AkkordTeileNummerY * PdfFaktor))
                If AkkordeUmschaltText.Length > 0 Then
                    If ZitherMarkierungAktiv > 0 Then
                        stroke.Color = CType(Version14, XColor)
                        gfx.DrawRectangle(stroke, Version15, (((extraBreite + 2) * PdfFaktor) + AkkordgrößeStimme2.Width), ((AkkordTeileNummerY + 1) * PdfFaktor), Akkordgröße2.Width, (-5 * PdfFaktor))
                    Else
                        stroke.Color = XColors.White
                        gfx.DrawRectangle(stroke, XBrushes.White, (((extraBreite + 2) * PdfFaktor) + AkkordgrößeStimme2.Width), ((AkkordTeileNummerY + 1) * PdfFaktor), Akkordgröße2.Width, (-5 * PdfFaktor))
                    End If
                    gfx.DrawString(AkkordeUmschaltText, schriftAkkordWechsel, XBrushes.Black, ((extraBreite + 2) * PdfFaktor) + AkkordgrößeStimme2.Width, (AkkordTeileNummerY * PdfFaktor))
                End If
                gfx.DrawString("  *  " + InstrumentNameZeile1(InstrumentNummer) & " " & InstrumentNameZeile2(InstrumentNummer), schriftText2, XBrushes.Black, (((extraBreite + 1) * PdfFaktor) + AkkordgrößeStimme2.Width + Akkordgröße2.Width), (AkkordTeileNummerY * PdfFaktor))
            End If
        End If

    End Sub
    ''' <summary>
    ''' Writes the footer line with the file path or file name and the software name, near the
    ''' bottom of the sheet or of the print area.
    ''' </summary>
    Private Sub ZitherblattFussZeilePDF(ByVal gfx As XGraphics)
        Dim FussHöhe As Single
        Dim schriftFuss As New XFont("arial", 9)
        ' When the instrument's sheet bottom lies above the end of the print area, the footer sits
        ' 5 above the corrected bottom. Example with origin 0 and DruckBereichY 280:
        ' BlattEndeUnten 270 puts it at BlattEndeUntenKorr - 5, while 290 puts it at 279.
        If BlattEndeUnten(InstrumentNummer) < DruckBereichsAnfangY + DruckBereichY Then
            FussHöhe = BlattEndeUntenKorr - DruckBereichsAnfangY - 5
        Else
            FussHöhe = DruckBereichY - 1
            If ZeichnenQuer = True Then FussHöhe = DruckBereichY - 1
        End If


        ' FussZeilePfad = 1 shows the full path; any other value shows only the file name.
        If FussZeilePfad = 1 Then
            gfx.DrawString(PfadUndDateiName & "   (" & SoftwareName & ")", schriftFuss, XBrushes.Black, ((ZBLinkerRand - OffsetBlatt2 - DruckBereichsAnfangX + 5) * PdfFaktor), (FussHöhe * PdfFaktor))
        Else
            gfx.DrawString(DateiName & "     (" & SoftwareName & ")", schriftFuss, XBrushes.Black, ((ZBLinkerRand - OffsetBlatt2 - DruckBereichsAnfangX + 5) * PdfFaktor), (FussHöhe * PdfFaktor))
        End If


    End Sub
    ''' <summary>
    ''' Draws the vertical reference line with the reference string's name at both ends, three cut
    ''' lines, an optional separator between two sheets, and optional string labels. None of these
    ''' use yOffsetStimme2, so they stay in place for both voices.
    ''' </summary>
    Private Sub ReferenzLiniePDF(ByVal gfx As XGraphics)
        Dim x_offset As Single
        Dim extraBreite, extraHöhe, bx1, by1, bx2, by2 As Single
        Dim Saitenname As String
        Dim Teiler As Short
        Dim k As Short
        Dim YoffsetA As Single
        Dim LinienHöhe As Single
        Dim stroke As New XPen(XColors.Black, 0.5 * PdfFaktor)
        Dim schriftGrobraster As New XFont("Arial", 14, XFontStyle.Bold)
        Dim schrift9 As New XFont("Arial", 10)

        LinienHöhe = 2               'durchziehender Strich
        ' German uses name column 4 of NotenName and every other language column 5.
        If Sprache = "D" Then
            Saitenname = NotenName(ZitherTöne(ReferenzSaite), 4)
        Else
            Saitenname = NotenName(ZitherTöne(ReferenzSaite), 5)
        End If
        ' Instruments whose sheet starts more than 5 units from the left get the line's top and
        ' upper label moved down by 5.
        If BlattAnfangLinks(InstrumentNummer) > 5 Then
            YoffsetA = GrafikObenMax + 5 'Korrektur nach unten
        Else
            YoffsetA = GrafikObenMax
        End If
        stroke.Width = 0.5 * PdfFaktor
        gfx.DrawLine(stroke, CType((GrafikLinksMax - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor, Double), CType((YoffsetA - LinienHöhe) * PdfFaktor, Double), CType((GrafikLinksMax - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor, Double), CType((GrafikUntenOptimal + LinienHöhe) * PdfFaktor, Double))
        ' Reference strings above the first one are named in dark red, the first one in black.
        If ReferenzSaite > 1 Then
            gfx.DrawString(Saitenname, schriftGrobraster, XBrushes.DarkRed, CType(((GrafikLinksMax - OffsetBlatt2 - DruckBereichsAnfangX - 2) * PdfFaktor), Double), CType(((GrafikUntenOptimal + 7) * PdfFaktor), Double))
            gfx.DrawString(Saitenname, schriftGrobraster, XBrushes.DarkRed, CType(((GrafikLinksMax - OffsetBlatt2 - DruckBereichsAnfangX - 2) * PdfFaktor), Double), CType(((YoffsetA - 4) * PdfFaktor), Double))
        Else
            gfx.DrawString(Saitenname, schriftGrobraster, XBrushes.Black, CType(((GrafikLinksMax - OffsetBlatt2 - DruckBereichsAnfangX - 2) * PdfFaktor), Double), CType(((GrafikUntenOptimal + 7) * PdfFaktor), Double))
            gfx.DrawString(Saitenname, schriftGrobraster, XBrushes.Black, CType(((GrafikLinksMax - OffsetBlatt2 - DruckBereichsAnfangX - 2) * PdfFaktor), Double), CType(((YoffsetA - 4) * PdfFaktor), Double))
        End If
        stroke.Width = 0.3 * PdfFaktor
        'Abschneidlinien zeichnen
        For Teiler = 1 To 3
            ' The cut lines join AbschneidMass points 1 to 2, 2 to 3 and 3 to 4, so four points
            ' must be set.
            bx1 = AbschneidMassX(Teiler) - OffsetBlatt2 - DruckBereichsAnfangX
            by1 = AbschneidMassY(Teiler) - DruckBereichsAnfangY
            bx2 = AbschneidMassX(Teiler + 1) - OffsetBlatt2 - DruckBereichsAnfangX
            by2 = AbschneidMassY(Teiler + 1) - DruckBereichsAnfangY
            gfx.DrawLine(stroke, CType((bx1 * PdfFaktor), Double), CType((by1 * PdfFaktor), Double), CType((bx2 * PdfFaktor), Double), CType((by2 * PdfFaktor), Double))
        Next Teiler
        ' The separator is drawn only for two-sheet layouts with a positive TrennLinieX, as a
        ' vertical line from AbschneidMassY(1) to AbschneidMassY(3).
        If ZweiBlätter And TrennLinieX > 0 Then
            stroke.Width = 0.2 * PdfFaktor
            If KorrekturSchrägerBlickAktiv = 1 Then
                ' The skew correction stretches the separator's position by a percentage:
                ' TrennLinieX 100 with 5 percent gives 105, measured from GrafikLinksMax.
                x_offset = TrennLinieX + (TrennLinieX * KorrekturSchrägerBlickProzent) / 100
            Else
                x_offset = TrennLinieX
            End If

            bx1 = x_offset + GrafikLinksMax - OffsetBlatt2 - DruckBereichsAnfangX
            by1 = AbschneidMassY(1) - DruckBereichsAnfangY
            by2 = AbschneidMassY(3) - DruckBereichsAnfangY
            gfx.DrawLine(stroke, ((bx1) * PdfFaktor), ((by1) * PdfFaktor), ((bx1) * PdfFaktor), ((by2) * PdfFaktor))
        End If
        ' String labels are computed by SaitenBezeichnungRechnen and written under the strings
        ' after the reference one, up to string 49; empty texts are skipped.
        If SaitenBezeichnung = 1 Then
            ZitherBlatt.SaitenBezeichnungRechnen()
            YoffsetA = RasterArrayY(ReferenzSaite) + 0.7
            For k = ReferenzSaite To 49
                If RasterArrayText(k) > "" And k > ReferenzSaite Then
                    ' Each label is centred by shifting it half a unit left per character, so a
                    ' four-character label moves 2 left.
                    extraHöhe = CType((Len(RasterArrayText(k)) * 0.5), Single)
                    gfx.DrawString(RasterArrayText(k), schrift9, XBrushes.Black, ((ZBLinkerRand + RasterArrayY(k) - YoffsetA - extraHöhe - OffsetBlatt2 - DruckBereichsAnfangX) * PdfFaktor), ((GrafikUntenOptimal + 7) * PdfFaktor))
                End If
            Next k
        End If

    End Sub
    ''' <summary>
    ''' Places the piece's picture at the current voice's stored offset from the reference origin.
    ''' The image is loaded from file on every call and released at the end.
    ''' </summary>
    Public Sub BildFeldPDF(ByVal gfx As XGraphics)
        If BildVorhanden = True Then
            Dim Bild As XImage = XImage.FromFile(BildPfadUndDateiname)
            Dim BildXPosPDF, BildYPosPDF As Single
            BildXPosPDF = GrafikLinksMax - OffsetBlatt2 - DruckBereichsAnfangX - ReferenzOffset
            BildYPosPDF = GrafikNotenStart + yOffsetStimme2 - DruckBereichsAnfangY
            If ZitherStimme = 1 Then
                ' The picture is drawn only when at least one of its coordinates is greater than
                ' BildPosGelöscht; otherwise the loaded image is released unused.
                If BildXpos1 > BildPosGelöscht Or BildYpos1 > BildPosGelöscht Then gfx.DrawImage(Bild, ((BildXpos1 + BildXPosPDF) * PdfFaktor), ((BildYpos1 + BildYPosPDF) * PdfFaktor))
            End If
            If ZitherStimme = 2 Then
                If BildXpos2 > BildPosGelöscht Or BildYpos2 > BildPosGelöscht Then gfx.DrawImage(Bild, ((BildXpos2 + BildXPosPDF) * PdfFaktor), ((BildYpos2 + BildYPosPDF) * PdfFaktor))
            End If
            Bild.Dispose()
        End If
    End Sub
    ''' <summary>
    ''' Draws the up to three text fields of the voice in TextStimme: each gets a filled rectangle
    ''' and its text line by line in the field's font and style. Callers switch TextStimme before
    ''' the call to choose the voice.
    ''' </summary>
    Public Sub TextPDF(ByVal gfx As XGraphics)
        Dim TxtPtr As Short
        Dim Zeile As Short
        Dim Zeichen1, Zeichen2 As Short
        Dim TextFeldStufe, TextFeldY, ZeilenHöhe, KorrekturX, ZeilenFaktor As Single
        Dim TxtZeile As String
        Dim sizeF2 As XSize
        Dim stroke As New XPen(XColors.Black, 0.15 * PdfFaktor)
        TxtPtr = TextStimme
        For Zeile = 1 To 3
            ' A field is drawn only when TextFeldBelegt is positive; its four font variants are
            ' built from the field's own name and size.
            If TextFeldBelegt(TxtPtr, Zeile) > 0 Then
                'Schriftart definieren
                Dim schrift0 As XFont = New XFont(SchriftName(TxtPtr, Zeile), SchriftGrösse(TxtPtr, Zeile))
                Dim schrift1 As XFont = New XFont(SchriftName(TxtPtr, Zeile), SchriftGrösse(TxtPtr, Zeile), XFontStyle.Bold)
                Dim schrift2 As XFont = New XFont(SchriftName(TxtPtr, Zeile), SchriftGrösse(TxtPtr, Zeile), XFontStyle.Italic)
                Dim schrift3 As XFont = New XFont(SchriftName(TxtPtr, Zeile), SchriftGrösse(TxtPtr, Zeile), XFontStyle.BoldItalic)
                'Bestimmung der Textfeldposition
                TextFeldStufe = TextFeldXPos(TxtPtr, Zeile) + GrafikLinksMax - OffsetBlatt2 - DruckBereichsAnfangX - ReferenzOffset
                TextFeldY = GrafikNotenStart + yOffsetStimme2 + TextFeldYPos(TxtPtr, Zeile) - DruckBereichsAnfangY
                ' Marked fields are filled salmon; unmarked fields are filled white. TextMitRahmen
                ' = 1 gives either kind a black frame, otherwise the frame takes the fill colour.
                If TextFeldMarkierung(TxtPtr, Zeile) = 1 Then    'Markierung Textfeld
                    If TextMitRahmen = 1 Then
                        stroke.Color = XColors.Black
                    Else
                        stroke.Color = CType(TextFeldMarkierFarbePDFstift, XColor)
                    End If
                    gfx.DrawRectangle(stroke, TextFeldMarkierFarbePDFpinsel, ((TextFeldStufe) * PdfFaktor), ((TextFeldY) * PdfFaktor), ((TextFeldBreite(TxtPtr, Zeile)) * PdfFaktor), ((TextFeldHöhe(TxtPtr, Zeile)) * PdfFaktor))
                Else 'um das Textfeld ein weisser Rahmen
                    If TextMitRahmen = 1 Then
                        stroke.Color = XColors.Black     'schwarzer Rahmen
                    Else
                        stroke.Color = XColors.White
                    End If
                    gfx.DrawRectangle(stroke, XBrushes.White, ((TextFeldStufe) * PdfFaktor), ((TextFeldY) * PdfFaktor), ((TextFeldBreite(TxtPtr, Zeile)) * PdfFaktor), ((TextFeldHöhe(TxtPtr, Zeile)) * PdfFaktor))
                End If
                'Korrektur der Textposition und Zeilenabstand
                KorrekturX = 0.4
                ZeilenFaktor = 1.45
                ' Exactly one of the four branches runs when the bold and italic flags are 0 or 1,
                ' so the 0.4 x correction is applied once; other flag values draw no text.
                If SchriftFett(TxtPtr, Zeile) = 0 And SchriftSchräg(TxtPtr, Zeile) = 0 Then
                    sizeF2 = gfx.MeasureString(TextFeldText(TxtPtr, Zeile), schrift0)
                    ZeilenHöhe = CType((sizeF2.Height / PixelProMillimeter), Single)
                    TextFeldStufe = TextFeldStufe + KorrekturX
                    TextFeldY = TextFeldY + ZeilenHöhe + 1
                    Zeichen1 = 0
                    Do
                        ' The text is split at each CRLF, and the search moves 2 past each break;
                        ' the remaining text after the last break is drawn as the final line, so
                        ' text without breaks is one line.
                        Zeichen2 = CType(TextFeldText(TxtPtr, Zeile).IndexOf(vbCrLf, Zeichen1), Short)
                        If Zeichen2 > -1 Then
                            TxtZeile = TextFeldText(TxtPtr, Zeile).Substring(Zeichen1, Zeichen2 - Zeichen1)
                            gfx.DrawString(TxtZeile, schrift0, XBrushes.Black, ((TextFeldStufe) * PdfFaktor), ((TextFeldY) * PdfFaktor))
                            TextFeldY = TextFeldY + (ZeilenHöhe * ZeilenFaktor)
                            Zeichen1 = Zeichen2 + 2
                        Else
                            TxtZeile = TextFeldText(TxtPtr, Zeile).Substring(Zeichen1, Len(TextFeldText(TxtPtr, Zeile)) - Zeichen1)
                            gfx.DrawString(TxtZeile, schrift0, XBrushes.Black, ((TextFeldStufe) * PdfFaktor), ((TextFeldY) * PdfFaktor))
                        End If
                    Loop Until Zeichen2 = -1
                End If
                ' Bold fields follow the same steps, with the line height still measured on the
                ' regular font.
                If SchriftFett(TxtPtr, Zeile) = 1 And SchriftSchräg(TxtPtr, Zeile) = 0 Then
                    sizeF2 = gfx.MeasureString(TextFeldText(TxtPtr, Zeile), schrift0)
                    ZeilenHöhe = CType((sizeF2.Height / PixelProMillimeter), Single)
                    TextFeldStufe = TextFeldStufe + KorrekturX
                    TextFeldY = TextFeldY + ZeilenHöhe + 1
                    Zeichen1 = 0
                    Do
                        Zeichen2 = CType(TextFeldText(TxtPtr, Zeile).IndexOf(vbCrLf, Zeichen1), Short)
                        If Zeichen2 > -1 Then
                            TxtZeile = TextFeldText(TxtPtr, Zeile).Substring(Zeichen1, Zeichen2 - Zeichen1)
                            gfx.DrawString(TxtZeile, schrift1, XBrushes.Black, ((TextFeldStufe) * PdfFaktor), ((TextFeldY) * PdfFaktor))
                            TextFeldY = TextFeldY + (ZeilenHöhe * ZeilenFaktor)
                            Zeichen1 = Zeichen2 + 2
                        Else
                            TxtZeile = TextFeldText(TxtPtr, Zeile).Substring(Zeichen1, Len(TextFeldText(TxtPtr, Zeile)) - Zeichen1)
                            gfx.DrawString(TxtZeile, schrift1, XBrushes.Black, ((TextFeldStufe) * PdfFaktor), ((TextFeldY) * PdfFaktor))
                        End If
                    Loop Until Zeichen2 = -1
                End If
                If SchriftFett(TxtPtr, Zeile) = 0 And SchriftSchräg(TxtPtr, Zeile) = 1 Then
                    sizeF2 = gfx.MeasureString(TextFeldText(TxtPtr, Zeile), schrift0)
                    ZeilenHöhe = CType((sizeF2.Height / PixelProMillimeter), Single)
                    TextFeldStufe = TextFeldStufe + KorrekturX
                    TextFeldY = TextFeldY + ZeilenHöhe + 1
                    Zeichen1 = 0
                    Do
                        Zeichen2 = CType(TextFeldText(TxtPtr, Zeile).IndexOf(vbCrLf, Zeichen1), Short)
                        If Zeichen2 > -1 Then
                            TxtZeile = TextFeldText(TxtPtr, Zeile).Substring(Zeichen1, Zeichen2 - Zeichen1)
                            gfx.DrawString(TxtZeile, schrift2, XBrushes.Black, ((TextFeldStufe) * PdfFaktor), ((TextFeldY) * PdfFaktor))
                            TextFeldY = TextFeldY + (ZeilenHöhe * ZeilenFaktor)
                            Zeichen1 = Zeichen2 + 2
                        Else
                            TxtZeile = TextFeldText(TxtPtr, Zeile).Substring(Zeichen1, Len(TextFeldText(TxtPtr, Zeile)) - Zeichen1)
                            gfx.DrawString(TxtZeile, schrift2, XBrushes.Black, ((TextFeldStufe) * PdfFaktor), ((TextFeldY) * PdfFaktor))
                        End If
                    Loop Until Zeichen2 = -1
                End If
                If SchriftFett(TxtPtr, Zeile) = 1 And SchriftSchräg(TxtPtr, Zeile) = 1 Then
                    sizeF2 = gfx.MeasureString(TextFeldText(TxtPtr, Zeile), schrift0)
                    ZeilenHöhe = CType((sizeF2.Height / PixelProMillimeter), Single)
                    TextFeldStufe = TextFeldStufe + KorrekturX
                    TextFeldY = TextFeldY + ZeilenHöhe + 1
                    Zeichen1 = 0
                    Do
                        Zeichen2 = CType(TextFeldText(TxtPtr, Zeile).IndexOf(vbCrLf, Zeichen1), Short)
                        If Zeichen2 > -1 Then
                            TxtZeile = TextFeldText(TxtPtr, Zeile).Substring(Zeichen1, Zeichen2 - Zeichen1)
                            gfx.DrawString(TxtZeile, schrift3, XBrushes.Black, ((TextFeldStufe) * PdfFaktor), ((TextFeldY) * PdfFaktor))
                            TextFeldY = TextFeldY + (ZeilenHöhe * ZeilenFaktor)
                            Zeichen1 = Zeichen2 + 2
                        Else
                            TxtZeile = TextFeldText(TxtPtr, Zeile).Substring(Zeichen1, Len(TextFeldText(TxtPtr, Zeile)) - Zeichen1)
                            gfx.DrawString(TxtZeile, schrift3, XBrushes.Black, ((TextFeldStufe) * PdfFaktor), ((TextFeldY) * PdfFaktor))
                        End If
                    Loop Until Zeichen2 = -1
                End If
            End If
        Next Zeile
    End Sub
    ''' <summary>
    ''' Draws arrowheads from the points PfeileBerechnen left in PfeilPunkteX/Y, four points per
    ''' arrow: a shaft from point 2 to point 1 and two barbs from point 1 to points 3 and 4. The pen
    ''' is set to 0.6 wide and solid, and the caller's pen keeps that change.
    ''' </summary>
    Public Sub PfeilePDF(ByVal gfx As XGraphics, ByVal stift As XPen, ByVal pfeilPos As String)
        Dim Punkt As Integer
        Dim Pfeil As Integer
        Dim X As Single
        X = PixelProMillimeter
        stift.Width = 0.6 * PdfFaktor
        stift.DashStyle = XDashStyle.Solid

        Punkt = 0
        Pfeil = 1
        ' One arrow is handled per positive entry of PfeilPositionen_s from index 1; the first
        ' entry that is not positive ends the loop.
        While PfeilPositionen_s(Pfeil) > 0
            Select Case pfeilPos

                ' "h" draws only the first arrow (points 1 to 4) and "v" only the second (points 5
                ' to 8); "vh" draws every arrow found.
                Case "h"    'Pfeil am Anfang
                    If Punkt = 0 Then
                        gfx.DrawLine(stift, CType(PfeilPunkteX(2 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(2 + Punkt) * PdfFaktor), Double), CType(PfeilPunkteX(1 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(1 + Punkt) * PdfFaktor), Double))
                        gfx.DrawLine(stift, CType(PfeilPunkteX(1 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(1 + Punkt) * PdfFaktor), Double), CType(PfeilPunkteX(3 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(3 + Punkt) * PdfFaktor), Double))
                        gfx.DrawLine(stift, CType(PfeilPunkteX(1 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(1 + Punkt) * PdfFaktor), Double), CType(PfeilPunkteX(4 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(4 + Punkt) * PdfFaktor), Double))
                    End If

                Case "v"    'Pfeil am Ende
                    If Punkt = 4 Then
                        gfx.DrawLine(stift, CType(PfeilPunkteX(2 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(2 + Punkt) * PdfFaktor), Double), CType(PfeilPunkteX(1 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(1 + Punkt) * PdfFaktor), Double))
                        gfx.DrawLine(stift, CType(PfeilPunkteX(1 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(1 + Punkt) * PdfFaktor), Double), CType(PfeilPunkteX(3 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(3 + Punkt) * PdfFaktor), Double))
                        gfx.DrawLine(stift, CType(PfeilPunkteX(1 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(1 + Punkt) * PdfFaktor), Double), CType(PfeilPunkteX(4 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(4 + Punkt) * PdfFaktor), Double))
                    End If

                Case "vh"    'alle Pfeile
                    gfx.DrawLine(stift, CType(PfeilPunkteX(2 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(2 + Punkt) * PdfFaktor), Double), CType(PfeilPunkteX(1 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(1 + Punkt) * PdfFaktor), Double))
                    gfx.DrawLine(stift, CType(PfeilPunkteX(1 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(1 + Punkt) * PdfFaktor), Double), CType(PfeilPunkteX(3 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(3 + Punkt) * PdfFaktor), Double))
                    gfx.DrawLine(stift, CType(PfeilPunkteX(1 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(1 + Punkt) * PdfFaktor), Double), CType(PfeilPunkteX(4 + Punkt) * PdfFaktor, Double), CType((PfeilPunkteY(4 + Punkt) * PdfFaktor), Double))

            End Select

            ' The point block moves on by four for each arrow, in step with the arrow index.
            Punkt = Punkt + 4
            Pfeil = Pfeil + 1

        End While

    End Sub
    ''' <summary>
    ''' Fills the per-point line and note colours for the current range. Bit 1 of
    ''' AbwechselndeNotenFarbenAktiv cycles black, dark red and dark green over the single notes;
    ''' bit 2 turns all lines black; the value 0 makes lines dark green. GrafikPDF reads the arrays
    ''' afterwards.
    ''' </summary>
    Public Sub LinienUndNotenFarbePDF()
        ZitherNotenFarbePDFstift(1) = XColors.Black
        ZitherNotenFarbePDFstift(2) = XColors.DarkRed
        ZitherNotenFarbePDFstift(3) = XColors.DarkGreen
        ZitherNotenFarbePDFpinsel(1) = XBrushes.Black
        ZitherNotenFarbePDFpinsel(2) = XBrushes.DarkRed
        ZitherNotenFarbePDFpinsel(3) = XBrushes.DarkGreen

        Dim iBlattDaten As Integer
        'Löschen aller Farben
        If pBlattDatenMin = 1 Then              'Neue Blattdaten (Erste Seite)
            ' The arrays are cleared only when the range starts at 1, so colours of a later range
            ' such as the second voice are added on top of the first.
            Array.Clear(BlattDatenLinienFarbePDFstift, 0, BlattDatenLinienFarbePDFstift.Length)
            Array.Clear(BlattDatenNotenFarbePDFstift, 0, BlattDatenNotenFarbePDFstift.Length)
            Array.Clear(BlattDatenNotenFarbePDFpinsel, 0, BlattDatenNotenFarbePDFpinsel.Length)
        End If
        ' The colour index restarts at 1 for each range, so each voice begins with black.
        pZitherNotenFarbe = 1
        For iBlattDaten = pBlattDatenMin To pBlattDatenMax
            If AbwechselndeNotenFarbenAktiv = 0 Then
                BlattDatenLinienFarbePDFstift(iBlattDaten) = XColors.DarkGreen
            End If
            ' Each point first takes the current colour, and only single notes move the index on.
            ' Example: three single notes and then a chord point give black, dark red, dark green
            ' and black again.
            If (AbwechselndeNotenFarbenAktiv And 1) > 0 Then  '1 = Farbe; 0 = normal (Schwarz)
                BlattDatenLinienFarbePDFstift(iBlattDaten) = ZitherNotenFarbePDFstift(pZitherNotenFarbe)
                BlattDatenNotenFarbePDFstift(iBlattDaten) = ZitherNotenFarbePDFstift(pZitherNotenFarbe)
                BlattDatenNotenFarbePDFpinsel(iBlattDaten) = ZitherNotenFarbePDFpinsel(pZitherNotenFarbe)
                'Nur Notenfarbe beim ersten Punkt ändern
                If BlattDaten(iBlattDaten, 1) = 0 Then
                    BlattDatenLinienFarbePDFstift(iBlattDaten) = ZitherNotenFarbePDFstift(pZitherNotenFarbe)
                    BlattDatenNotenFarbePDFstift(iBlattDaten) = ZitherNotenFarbePDFstift(pZitherNotenFarbe)
                    BlattDatenNotenFarbePDFpinsel(iBlattDaten) = ZitherNotenFarbePDFpinsel(pZitherNotenFarbe)
                    If pZitherNotenFarbe < 3 Then
                        pZitherNotenFarbe += 1
                    Else
                        pZitherNotenFarbe = 1
                    End If
                Else    'Nur Linienfarbe bei den restlichen Punkten ändern
                    ' Non-single points with a value from 2 to 32 keep the current colour of the
                    ' last single note.
                    If BlattDaten(iBlattDaten, 4) > 1 And BlattDaten(iBlattDaten, 4) < 33 Then
                        BlattDatenLinienFarbePDFstift(iBlattDaten) = ZitherNotenFarbePDFstift(pZitherNotenFarbe)
                        BlattDatenNotenFarbePDFstift(iBlattDaten) = ZitherNotenFarbePDFstift(pZitherNotenFarbe)
                        BlattDatenNotenFarbePDFpinsel(iBlattDaten) = ZitherNotenFarbePDFpinsel(pZitherNotenFarbe)
                    End If
                End If
            Else
                ' Without alternating colours, voice 1 notes are black and voice 2 notes blue;
                ' line colours are then set only by the value 0 or bit 2.
                If ZitherStimme = 1 Then
                    BlattDatenNotenFarbePDFstift(iBlattDaten) = XColors.Black
                    BlattDatenNotenFarbePDFpinsel(iBlattDaten) = XBrushes.Black
                End If
                If ZitherStimme = 2 Then
                    BlattDatenNotenFarbePDFstift(iBlattDaten) = XColors.Blue
                    BlattDatenNotenFarbePDFpinsel(iBlattDaten) = XBrushes.Blue
                End If
            End If
            'Linienfarbe schwarz bei Schlusslinie und Fermate
            If (AbwechselndeNotenFarbenAktiv And 2) > 0 Then  '2 = Schlusslinie und Fermate
                ' Bit 2 comes last, so it overrides any line colour set above.
                BlattDatenLinienFarbePDFstift(iBlattDaten) = XColors.Black
            End If
        Next

    End Sub
    ''' <summary>
    ''' Lists the song files of folder Pfad changed within StückListeMonate months as a PDF, 50 per
    ''' page (StücklistPDFSeiten), saves it in the folder and opens it.
    ''' </summary>
    Public Sub StücklistPDF()
        Dim dateiname As String = ""
        ' The whole document is built in memory first; saving and opening happen afterwards in a
        ' single Try.
        Dim PdfDokument As PdfDocument = StücklistPDFSeiten()

        'Danach das Dokument speichern
        Try
            ' List type 0 saves under the translated complete-list name and 1 under the name of
            ' the list without brackets; any other type leaves the name empty.
            If StückListeArt = 0 Then
                dateiname = Pfad & frmZitherSprache.UebersetzenWort("Stückliste_komplett.pdf")
            End If
            If StückListeArt = 1 Then
                dateiname = Pfad & frmZitherSprache.UebersetzenWort("Stückliste_ohne.pdf")
            End If
            PdfDokument.Save(dateiname)
            MsgBox(frmZitherSprache.UebersetzenSatz("PDF-Datei im Stück-Ordner gespeichert"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("PDF-Meldung"))
            ' The saved file is opened by starting an external opener command with its quoted full
            ' path.
            Process.Start("xdg-open", """" & System.IO.Path.GetFullPath(dateiname) & """")
        Catch ex As Exception
            ' Any exception from saving or opening shows the same message, which tells the user to
            ' close an already open copy.
            MsgBox(frmZitherSprache.UebersetzenSatz("Die PDF-Datei ist schon offen !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Bitte die alte Datei zuerst schliessen"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, frmZitherSprache.UebersetzenWort("PDF-Meldung"))
        End Try
        ' The document is released in every case, whether it was saved or not.
        PdfDokument.Dispose()
    End Sub

    ''' <summary>
    ''' Draws the pages of the song list of folder Pfad into a new PDF document.
    ''' </summary>
    Public Function StücklistPDFSeiten() As PdfDocument
        Dim FilePath() As String
        Dim CurrentDate As New DateTime
        Dim DateiDatum As Date
        Dim ChangeDate As Date
        Dim MonthBackDate As Date
        Dim DateiNr As Integer
        Dim i As Integer
        Dim column As Integer
        Dim containedAt As Integer
        Dim SchrägstrichPos As Integer
        Dim PunktPos As Integer
        Dim KlammerPos, UnterstrichPos As Integer
        Dim Seite As Integer
        Dim filehandle As Integer
        Dim StückInfoNummer As Integer
        Dim Zeile, Spalte As Single
        Dim Überspringen As Single
        Dim filePathname As String
        Dim StückDateiName As String
        Dim Endung As String
        Dim WinkelSchrift As Single
        Dim Zeilenhöhe As Single
        Dim SeitenHauptZeile As Integer
        Dim Okay As Boolean
        Dim SuchText As String = ""
        Dim AktuelleAkkordWechselText As String = ""
        Dim AkkordCurrentDate As String = ""

        Dim schrift As New XFont("Arial", 10, XFontStyle.Regular)
        Dim schrift2 As New XFont("Arial", 12, XFontStyle.Regular)
        Dim farbschwarz As XBrush = XBrushes.Black
        Dim StückTitelText As String = ""
        ' The song list is drawn page by page, each page holding at most 50 entries. pStückListe
        ' keeps the index of the next file to read, and StückZähler counts listed entries across
        ' pages. A page that reaches 50 entries ends the For loop and starts a new page, and a
        ' page that ends early finishes the document.
        Dim PdfDokument As PdfDocument = New PdfDocument()
        Dim sideFirst As PdfPage = PdfDokument.AddPage()
        Dim Seite2 As XGraphics = XGraphics.FromPdfPage(sideFirst)
        'Eingabe-Felder mit allen verfügbaren Möglichkeiten füllen
        frmZitherSuchen.SuchTextKategorieFüllen()
        ' The search lists are filled first because StückInfoText reads them to turn each file's
        ' info number into search text.
        frmZitherSuchen.SuchTextLandFüllen()
        frmZitherSuchen.SuchTextRegionFüllen()
        frmZitherSuchen.SuchTextAnlassFüllen()

        'Initialisierung und Grösse eines neuen Dokuments entsprechend der A4 DIN Masse
        Zeilenhöhe = CType(sideFirst.Height, Single)
        ' PdfFaktor is a shared module value; setting it here from the page height changes the
        ' scale for every later drawing until someone sets it again.
        PdfFaktor = Zeilenhöhe / A4Höhe
        sideFirst.Orientation = PageOrientation.Portrait
        CurrentDate = DateTime.Now
        ' Only files changed after this date are listed; StückListeMonate 1000 goes back 1000
        ' months, which the header reports as all files.
        MonthBackDate = CurrentDate.AddMonths(-StückListeMonate)
        Seite = 0
        SeitenHauptZeile = 49
        WinkelSchrift = 4.5
        pStückListe = 0
        StückZähler = 0
        FilePath = System.IO.Directory.GetFiles(Pfad)
        ' Sorted by name as Windows lists them; the merge of equal titles needs neighbours.
        Array.Sort(FilePath)
        ' column holds the last index of the sorted list, so the For loop reads every remaining
        ' file.
        column = FilePath.Length - 1
        Do
            Okay = False
            Seite = Seite + 1
            ' Zeile holds the x position and Spalte the y position of the text; each page starts
            ' at 16, 15.
            Zeile = 16
            Spalte = 15
            If StückListeMonate = 1000 Then
                Seite2.DrawString(frmZitherSprache.UebersetzenSatz("Stückliste vom Ordner:  ") & Pfad & "  " & frmZitherSprache.UebersetzenWort("Alles"), schrift2, farbschwarz, Zeile * PdfFaktor, Spalte * PdfFaktor)
            Else
                Seite2.DrawString(frmZitherSprache.UebersetzenSatz("Stückliste vom Ordner:  ") & Pfad & "  " & CStr(StückListeMonate) & " " & frmZitherSprache.UebersetzenWort("Monate"), schrift2, farbschwarz, Zeile * PdfFaktor, Spalte * PdfFaktor)
            End If
            Spalte = Spalte + WinkelSchrift
            If StückListeArt = 0 Then Seite2.DrawString(frmZitherSprache.UebersetzenWort("Blatt ") & CStr(Seite) & frmZitherSprache.UebersetzenSatz("  (PDF-Datei vom Programm  ") & frmZither.Text & "  " & frmZitherSprache.UebersetzenWort("am ") & CStr(Date.Today) & ")", schrift, farbschwarz, Zeile * PdfFaktor, Spalte * PdfFaktor)
            If StückListeArt = 1 Then Seite2.DrawString(frmZitherSprache.UebersetzenWort("Blatt ") & CStr(Seite) & frmZitherSprache.UebersetzenSatz(" ohne Klammer/Underline  (PDF-Datei vom Programm  ") & frmZither.Text & "  " & frmZitherSprache.UebersetzenWort("am ") & CStr(Date.Today) & ")", schrift, farbschwarz, Zeile * PdfFaktor, Spalte * PdfFaktor)
            ' When Pfad contains OrdnerSuchen, the first field of SearchInfo.txt is printed as an
            ' extra header line; a missing or unreadable file only skips that line.
            containedAt = Pfad.IndexOf(OrdnerSuchen)
            If containedAt > -1 Then
                filehandle = FreeFile()
                Try
                    FileOpen(filehandle, Pfad & "SearchInfo.txt", OpenMode.Input)
                    Input(filehandle, SearchInfoText)       'Suchinfo des Ordners
                    Spalte = Spalte + WinkelSchrift
                    Seite2.DrawString(SearchInfoText, schrift2, farbschwarz, Zeile * PdfFaktor, Spalte * PdfFaktor)
                Catch ex As Exception

                End Try
                FileClose(filehandle)
            End If
            ' The first entry starts two and a half rows below the last header line.
            Spalte = CType(Spalte + (2.5 * WinkelSchrift), Single)
            Okay = False
            For DateiNr = pStückListe To column
                filePathname = FilePath(DateiNr)
                DateiDatum = System.IO.Directory.GetLastWriteTime(filePathname)
                ChangeDate = DateiDatum
                ' The file name is cut between the last separator and the last dot. A dot that
                ' lies before the separator means the name has no extension, so Endung is empty
                ' and the file is not listed.
                SchrägstrichPos = filePathname.LastIndexOf(System.IO.Path.DirectorySeparatorChar)
                PunktPos = filePathname.LastIndexOf(".")
                If PunktPos < SchrägstrichPos Then PunktPos = filePathname.Length
                Endung = filePathname.Substring(PunktPos, Len(filePathname) - PunktPos)
                StückDateiName = filePathname.Substring(SchrägstrichPos + 1, PunktPos - SchrägstrichPos - 1)
                ' The title ends at the first "(" or "_", whichever comes first:
                ' "Abendlied(2)_alt" gives "Abendlied".
                KlammerPos = StückDateiName.IndexOf("(")
                UnterstrichPos = StückDateiName.IndexOf("_")
                If KlammerPos < 0 And UnterstrichPos < 0 Then
                    StückTitelText = StückDateiName
                Else
                    If KlammerPos > 0 And UnterstrichPos = -1 Then
                        StückTitelText = StückDateiName.Substring(0, KlammerPos)
                    End If
                    If KlammerPos = -1 And UnterstrichPos > 0 Then
                        StückTitelText = StückDateiName.Substring(0, UnterstrichPos)
                    End If
                    If KlammerPos > 0 And UnterstrichPos > 0 Then
                        If KlammerPos < UnterstrichPos Then
                            StückTitelText = StückDateiName.Substring(0, KlammerPos)
                        Else
                            StückTitelText = StückDateiName.Substring(0, UnterstrichPos)
                        End If
                    End If
                End If
                ' Only .zit files changed within the chosen period are listed.
                If Endung = ".zit" And ChangeDate >= MonthBackDate Then
                    Try
                        filehandle = FreeFile()
                        FileOpen(filehandle, filePathname, OpenMode.Input)

                        ' The header is read in its stored order: chord switch text, a date field,
                        ' 14 skipped values, then the info number. Any read error yields an empty
                        ' search text, and the file is still listed.
                        Input(filehandle, AktuelleAkkordWechselText)    'Akkord-Umschalttext einlesen
                        Input(filehandle, AkkordCurrentDate)
                        For i = 1 To 14
                            Input(filehandle, Überspringen)
                        Next i

                        Input(filehandle, StückInfoNummer)
                        FileClose()
                        SuchText = frmZitherSuchen.StückInfoText(StückInfoNummer, "A", 0)
                    Catch ex As Exception
                        FileClose()
                        SuchText = ""
                    End Try
                    ' Type 0 lists every matching file with its full name. Numbers 1 to 9 are
                    ' indented 4 and 10 to 99 indented 2, so the digits line up on the right.
                    If StückListeArt = 0 Then
                        StückZähler = StückZähler + 1
                        Select Case StückZähler
                            Case 1 To 9
                                Seite2.DrawString(CStr(StückZähler), schrift, farbschwarz, CType((Zeile + 4) * PdfFaktor, Single), Spalte * PdfFaktor)
                            Case 10 To 99
                                Seite2.DrawString(CStr(StückZähler), schrift, farbschwarz, CType((Zeile + 2) * PdfFaktor, Single), Spalte * PdfFaktor)
                            Case Is > 99
                                Seite2.DrawString(CStr(StückZähler), schrift, farbschwarz, Zeile * PdfFaktor, Spalte * PdfFaktor)
                        End Select
                        Seite2.DrawString(StückDateiName, schrift, farbschwarz, CType((Zeile + 15) * PdfFaktor, Single), Spalte * PdfFaktor)
                        Seite2.DrawString(CStr(ChangeDate.Date), schrift, farbschwarz, CType((Zeile + 110) * PdfFaktor, Single), (Spalte) * PdfFaktor)
                        Seite2.DrawString(SuchText, schrift, farbschwarz, CType((Zeile + 135) * PdfFaktor, Single), (Spalte) * PdfFaktor)
                        Spalte = Spalte + WinkelSchrift
                        'Nach jeweils 50 Stücken wird eine neue Seite geöffnet
                        If StückZähler Mod 50 = 0 Then
                            ' The page ends after every 50th entry; DateiNr then keeps the index
                            ' of the file just listed.
                            Okay = True
                            Exit For
                        End If
                        ' Every fifth entry is followed by an extra gap of 3, which groups the
                        ' list into blocks of five.
                        If StückZähler Mod 5 = 0 Then Spalte = Spalte + 3
                    End If
                    If StückListeArt = 1 Then
                        ' Type 1 lists only a file whose title differs from StückTitel, the last
                        ' listed title. Files sorted next to each other with the same title prefix
                        ' therefore make one line, and date and search text come from the first of
                        ' them.
                        If StückTitel <> StückTitelText Then
                            StückTitel = StückTitelText
                            StückZähler = StückZähler + 1
                            Select Case StückZähler
                                Case 1 To 9
                                    Seite2.DrawString(CStr(StückZähler), schrift, farbschwarz, CType((Zeile + 4) * PdfFaktor, Single), (Spalte * PdfFaktor))
                                Case 10 To 99
                                    Seite2.DrawString(CStr(StückZähler), schrift, farbschwarz, CType((Zeile + 2) * PdfFaktor, Single), Spalte * PdfFaktor)
                                Case Is > 99
                                    Seite2.DrawString(CStr(StückZähler), schrift, farbschwarz, Zeile * PdfFaktor, Spalte * PdfFaktor)
                            End Select
                            Seite2.DrawString(StückTitelText, schrift, farbschwarz, CType((Zeile + 15) * PdfFaktor, Single), Spalte * PdfFaktor)
                            Seite2.DrawString(CStr(ChangeDate.Date), schrift, farbschwarz, CType((Zeile + 90) * PdfFaktor, Single), (Spalte * PdfFaktor))
                            Seite2.DrawString(SuchText, schrift, farbschwarz, CType((Zeile + 115) * PdfFaktor, Single), (Spalte * PdfFaktor))
                            ' This also overwrites the shared StückName with the listed title.
                            StückName = StückTitelText
                            Spalte = Spalte + WinkelSchrift
                            If StückZähler Mod 50 = 0 Then
                                Okay = True
                                Exit For
                            End If
                            If StückZähler Mod 5 = 0 Then Spalte = Spalte + 3
                        End If
                    End If
                End If
            Next DateiNr
            'Wenn 50 Stücktitel auf der Seite stehen,
            'dann die Seite abschliessen und eine neue Seite eröffnen
            If Okay = True Then
                ' The filled page's graphics are released, and reading resumes with the file after
                ' the one that filled the page.
                Seite2.Dispose()
                pStückListe = DateiNr + 1
                sideFirst = PdfDokument.AddPage()
                Seite2 = XGraphics.FromPdfPage(sideFirst)
            End If
        Loop Until Okay = False
        ' The caller owns the returned document and must save and dispose it.
        Return PdfDokument
    End Function
End Module
