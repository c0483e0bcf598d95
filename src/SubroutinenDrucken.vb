' Prints the zither note sheet, the raster sheet and the song list from PrintPageEventArgs
' handlers, drawing in the default unit of 1/100 inch. For the note sheet, DruckerInitNotenblatt
' must run first to set the top margin, the row heights in ZeileYDrucker and the symbol data.
' NotenblattDrucken then draws the title, staves, key and time signatures, row numbers, every
' NotenBild entry in Sort order through ZeichenDrucken or NoteDrucken, and finally the footer.
' NoteDrucken and ZeichenDrucken do not take a position argument: they read the shared fields
' xNote/yNote and xZeichen/yZeichen, which the caller must set just before each call, and they
' take their colour from NotenFarbe and ZeichenFarbe. With ZitherBlattAktiv set, both use a second
' set of sizes and divide every pen width by 4. StückListeDrucken keeps its page position in
' module-level fields, so successive PrintPage events continue the list.
Imports System.Drawing
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms.Timer
Imports System.IO
Imports PdfSharp

Module SubroutinenDrucken

    ''' <summary>
    ''' Sets up the shared layout for a note-sheet print and must run before NotenblattDrucken.
    ''' ZeilenZahlBerechnen comes first because the row count chooses the spacing.
    ''' ZeilenYDruckerBerechnen reads Zeile1yDrucker and ZeilenAbstandDrucker, so it has to follow
    ''' the assignments to them.
    ''' </summary>
    Public Sub DruckerInitNotenblatt()
        '----------------------------------
        Call ZeilenZahlBerechnen()

        ' ObererRand is also the y of the title in TitelDrucken, so the first row is placed
        ' relative to the same top margin.
        ObererRand = 25
        ' With 9 rows the first row lies at 100 + 25 = 125 and rows are 117 apart; any other count
        ' gives 115 + 25 = 140 and a spacing of 128.
        If ZeilenZahl = 9 Then
            Zeile1yDrucker = 100 + ObererRand
            ZeilenAbstandDrucker = 117
        Else
            Zeile1yDrucker = 115 + ObererRand
            ZeilenAbstandDrucker = 128
        End If
        ' This fills ZeileYDrucker, which every later print routine adds to its row-relative y
        ' values.
        Call ZeilenYDruckerBerechnen()

        Call ZeichenDatenBerechnen(ZitherVergrösserung.SZeichenFaktorBildschirm, 1)

    End Sub

    ''' <summary>
    ''' Draws one note at the shared position xNote, yNote: head, stem, flags, dot and ledger lines.
    ''' wert picks the shape (32, 16/24, 8/12, 4/6, 2/3). richtung puts the stem up on the right
    ''' with 1 or down on the left with 2; any other value draws no stem or flags. notenPos decides
    ''' the dot height and the ledger lines. The ByRef parameters are only read.
    ''' </summary>
    Public Sub NoteDrucken(ByRef wert As Short, ByRef richtung As Short, ByRef notenPos As Short, ByVal e As PrintPageEventArgs)
        '------------------------------------------------------------

        Dim NoteStift As New Pen(Brushes.Black)
        Dim NoteBrush As New SolidBrush(Color.Black)
        Dim NotenFont As New Font("Arial", 14)

        ' skal divides every pen width and skalLinie is the dot size. In print they are 1 and 2,
        ' so a 2/skal outline is 2 units wide. With ZitherBlattAktiv they are 4 and 0.5, which
        ' gives a 0.5-unit outline and a 0.5-unit dot.
        Dim skal, skalLinie As Single
        ' x1 puts the dot's left edge 1.6 head radii right of xNote, clear of the head's right
        ' edge at one radius.
        Dim x1 As Single = 1.6

        Dim RadiusX, RadiusY, HalsHöhe As Single
        Dim FahnenX, FahnenY, FahnenAbstand As Single


        ' On the sheet the colour is always NotenFarbe and the sizes come from module fields such
        ' as NoteRadiusX. In print the sizes come from ZitherVergrösserung, and DruckenFarbig
        ' chooses between NotenFarbe and black.
        If ZitherBlattAktiv = True Then
            skal = 4
            skalLinie = 0.5
            NoteStift.Color = NotenFarbe
            NoteBrush.Color = NotenFarbe

            RadiusX = NoteRadiusX
            RadiusY = NoteRadiusY
            HalsHöhe = NoteHöhe
            FahnenX = FahneX
            FahnenY = FahneY
            FahnenAbstand = Fahne2
        Else
            skal = 1
            skalLinie = 2
            If DruckenFarbig = True Then
                NoteStift.Color = NotenFarbe
                NoteBrush.Color = NotenFarbe
            Else
                NoteStift.Color = Color.Black
                NoteBrush.Color = Color.Black
            End If
            RadiusX = ZitherVergrösserung.SNoteRadiusX
            RadiusY = ZitherVergrösserung.SNoteRadiusY
            HalsHöhe = ZitherVergrösserung.SNoteHöhe
            FahnenX = ZitherVergrösserung.SFahneX
            FahnenY = ZitherVergrösserung.SFahneY
            FahnenAbstand = ZitherVergrösserung.SFahne2
        End If

        ' Zeichnen
        Select Case wert
            ' Every head is an ellipse 2*RadiusX wide and 2*RadiusY high with its left edge
            ' RadiusX left of xNote, so it is centred horizontally on xNote; its top sits half a
            ' line spacing above yNote. Value 32 is drawn as an outline only and, because the stem
            ' test below requires wert < 32, it gets no stem.
            Case 32
                ' Zeichnen einer punktierten Viertel
                NoteStift.Width = 2 / skal
                e.Graphics.DrawEllipse(NoteStift, xNote - RadiusX, yNote - NotenLinienAbstand / 2,
                                       2 * RadiusX, 2 * RadiusY)
            ' 16 and 24 are also unfilled outlines with a 2/skal pen, but unlike 32 they pass the
            ' stem test below.
            Case 16, 24
                ' Zeichnen einer punktierten Viertel
                NoteStift.Width = 2 / skal
                e.Graphics.DrawEllipse(NoteStift, xNote - RadiusX, yNote - NotenLinienAbstand / 2,
                                       2 * RadiusX, 2 * RadiusY)
            ' From here down the head is filled: the outline is drawn with a 1/skal pen and the
            ' same ellipse is then filled with NoteBrush.
            Case 8, 12
                '  Zeichnen einer Viertel
                NoteStift.Width = 1 / skal
                e.Graphics.DrawEllipse(NoteStift, xNote - RadiusX, yNote - NotenLinienAbstand / 2,
                                       2 * RadiusX, 2 * RadiusY)
                e.Graphics.FillEllipse(NoteBrush, xNote - RadiusX, yNote - NotenLinienAbstand / 2,
                                       2 * RadiusX, 2 * RadiusY)
            Case 4, 6
                ' Zeichnen einer Achtel mit einer Fahne
                NoteStift.Width = 1 / skal
                e.Graphics.DrawEllipse(NoteStift, xNote - RadiusX, yNote - NotenLinienAbstand / 2,
                                       2 * RadiusX, 2 * RadiusY)
                e.Graphics.FillEllipse(NoteBrush, xNote - RadiusX, yNote - NotenLinienAbstand / 2,
                                       2 * RadiusX, 2 * RadiusY)
                ' The flag pen is twice the stem width. For richtung 1 the flag starts at the top
                ' of the stem, HalsHöhe above yNote, and runs FahnenX to the right and FahnenY
                ' down. For richtung 2 it starts at the foot of the stem on the left side and
                ' rises by FahnenY.
                NoteStift.Width = 2 / skal
                If richtung = 1 Then e.Graphics.DrawLine(NoteStift, xNote + RadiusX, yNote - HalsHöhe, xNote + RadiusX + FahnenX, yNote - HalsHöhe + FahnenY)
                If richtung = 2 Then e.Graphics.DrawLine(NoteStift, xNote - RadiusX, yNote + HalsHöhe, xNote - RadiusX + FahnenX, yNote + HalsHöhe - FahnenY)
            Case 2, 3
                ' Zeichnen einer Sechzehntel  mit zwei Fahnen
                NoteStift.Width = 1 / skal
                e.Graphics.DrawEllipse(NoteStift, xNote - RadiusX, yNote - NotenLinienAbstand / 2,
                                       2 * RadiusX, 2 * RadiusY)
                e.Graphics.FillEllipse(NoteBrush, xNote - RadiusX, yNote - NotenLinienAbstand / 2,
                                       2 * RadiusX, 2 * RadiusY)
                NoteStift.Width = 2 / skal
                If richtung = 1 Then
                    e.Graphics.DrawLine(NoteStift, xNote + RadiusX, yNote - HalsHöhe, xNote + RadiusX + FahnenX, yNote - HalsHöhe + FahnenY)
                    ' The second flag is the first one moved FahnenAbstand towards the head:
                    ' downward for an upward stem, and upward in the richtung 2 branch below.
                    e.Graphics.DrawLine(NoteStift, xNote + RadiusX, yNote - HalsHöhe + FahnenAbstand, xNote + RadiusX + FahnenX, yNote - HalsHöhe + FahnenY + FahnenAbstand)
                End If
                If richtung = 2 Then
                    e.Graphics.DrawLine(NoteStift, xNote - RadiusX, yNote + HalsHöhe, xNote - RadiusX + FahnenX, yNote + HalsHöhe - FahnenY)
                    e.Graphics.DrawLine(NoteStift, xNote - RadiusX, yNote + HalsHöhe - FahnenAbstand, xNote - RadiusX + FahnenX, yNote + HalsHöhe - FahnenY - FahnenAbstand)
                End If
        End Select

        ' Zeichnen der senkrechte Linie
        If wert < 32 Then
            ' Stems are drawn after the heads and flags. They stand on the head's right edge for
            ' richtung 1 and its left edge for richtung 2, and run from yNote to HalsHöhe away
            ' from it.
            Select Case richtung
                Case 1
                    NoteStift.Width = 1 / skal
                    e.Graphics.DrawLine(NoteStift, xNote + RadiusX, yNote, xNote + RadiusX, yNote - HalsHöhe)
                Case 2
                    NoteStift.Width = 1 / skal
                    e.Graphics.DrawLine(NoteStift, xNote - RadiusX, yNote, xNote - RadiusX, yNote + HalsHöhe)
            End Select
        End If

        ' Zeichnen des Punktes bei punktierten Noten
        Select Case wert
            ' Each dotted value is 1.5 times its plain partner in the cases above (3 = 2 × 1.5,
            ' likewise 6, 12 and 24), and exactly these four values get a dot. The dot is a
            ' skalLinie-sized circle outline.
            Case 3, 6, 12, 24
                NoteStift.Width = 2 / skal
                ' An even notenPos lifts the dot by RadiusY plus half its size. With an odd
                ' notenPos the dot stays near yNote: on the sheet skalLinie below it, in print
                ' centred on it. Example in print: skalLinie 2 and an even notenPos put the dot's
                ' top at yNote - 1 - RadiusY.
                If notenPos Mod 2 = 0 Then
                    e.Graphics.DrawEllipse(NoteStift, xNote + x1 * RadiusX, yNote - skalLinie / 2 - RadiusY, skalLinie, skalLinie)
                Else
                    If ZitherBlattAktiv = True Then
                        e.Graphics.DrawEllipse(NoteStift, xNote + x1 * RadiusX, yNote + skalLinie, skalLinie, skalLinie)
                    Else
                        e.Graphics.DrawEllipse(NoteStift, xNote + x1 * RadiusX, yNote - skalLinie / 2, skalLinie, skalLinie)
                    End If
                End If
        End Select

        ' Zeichnen der Hilfslinien
        Select Case notenPos
            ' Ledger lines are four head radii long and centred on xNote. This first pass draws a
            ' line through the head at yNote for notenPos 2, 4, 16, 18 and 20; 17 and 19 are
            ' listed with empty cases, so they draw nothing here.
            Case 2, 4, 16, 18, 20
                NoteStift.Width = 1 / skal
                e.Graphics.DrawLine(NoteStift, xNote - 2 * RadiusX, yNote, xNote + 2 * RadiusX, yNote)
            Case 17
            Case 19
        End Select

        ' The second pass adds lines away from the head: positive offsets below it for notenPos 17
        ' to 21, negative offsets above it for 1 to 3. Example with A = NotenLinienAbstand:
        ' notenPos 20 gets the line at yNote from the first pass plus lines at yNote + A and yNote
        ' + 2A here. notenPos 21 gets three lines at A/2, 1.5A and 2.5A below and none through the
        ' head.
        Select Case notenPos
            Case 18
                NoteStift.Width = 1 / skal
                e.Graphics.DrawLine(NoteStift, xNote - 2 * RadiusX, yNote + NotenLinienAbstand, xNote + 2 * RadiusX, yNote + NotenLinienAbstand)
            Case 17
                NoteStift.Width = 1 / skal
                e.Graphics.DrawLine(NoteStift, xNote - 2 * RadiusX, yNote + NotenLinienAbstand / 2, xNote + 2 * RadiusX, yNote + NotenLinienAbstand / 2)
            Case 19
                NoteStift.Width = 1 / skal
                e.Graphics.DrawLine(NoteStift, xNote - 2 * RadiusX, yNote + NotenLinienAbstand / 2, xNote + 2 * RadiusX, yNote + NotenLinienAbstand / 2)
                e.Graphics.DrawLine(NoteStift, xNote - 2 * RadiusX, yNote + NotenLinienAbstand + NotenLinienAbstand / 2, xNote + 2 * RadiusX, yNote + NotenLinienAbstand + NotenLinienAbstand / 2)
            Case 20
                NoteStift.Width = 1 / skal
                e.Graphics.DrawLine(NoteStift, xNote - 2 * RadiusX, yNote + NotenLinienAbstand, xNote + 2 * RadiusX, yNote + NotenLinienAbstand)
                e.Graphics.DrawLine(NoteStift, xNote - 2 * RadiusX, yNote + NotenLinienAbstand + NotenLinienAbstand, xNote + 2 * RadiusX, yNote + NotenLinienAbstand + NotenLinienAbstand)
            Case 21
                NoteStift.Width = 1 / skal
                e.Graphics.DrawLine(NoteStift, xNote - 2 * RadiusX, yNote + NotenLinienAbstand / 2, xNote + 2 * RadiusX, yNote + NotenLinienAbstand / 2)
                e.Graphics.DrawLine(NoteStift, xNote - 2 * RadiusX, yNote + NotenLinienAbstand + NotenLinienAbstand / 2, xNote + 2 * RadiusX, yNote + NotenLinienAbstand + NotenLinienAbstand / 2)
                e.Graphics.DrawLine(NoteStift, xNote - 2 * RadiusX, yNote + 2 * NotenLinienAbstand + NotenLinienAbstand / 2, xNote + 2 * RadiusX, yNote + 2 * NotenLinienAbstand + NotenLinienAbstand / 2)
            Case 1
                NoteStift.Width = 1 / skal
                e.Graphics.DrawLine(NoteStift, xNote - 2 * RadiusX, yNote - NotenLinienAbstand - NotenLinienAbstand / 2, xNote + 2 * RadiusX, yNote - NotenLinienAbstand - NotenLinienAbstand / 2)
                e.Graphics.DrawLine(NoteStift, xNote - 2 * RadiusX, yNote - NotenLinienAbstand / 2, xNote + 2 * RadiusX, yNote - NotenLinienAbstand / 2)
            Case 2
                NoteStift.Width = 1 / skal
                e.Graphics.DrawLine(NoteStift, xNote - 2 * RadiusX, yNote - NotenLinienAbstand, xNote + 2 * RadiusX, yNote - NotenLinienAbstand)
            Case 3
                NoteStift.Width = 1 / skal
                e.Graphics.DrawLine(NoteStift, xNote - 2 * RadiusX, yNote - NotenLinienAbstand / 2, xNote + 2 * RadiusX, yNote - NotenLinienAbstand / 2)
        End Select

        ' The pen and brush are created on every call, so the colour and width changes above never
        ' carry over to the next note.
        NoteStift.Dispose()
        NoteBrush.Dispose()
        NotenFont.Dispose()

    End Sub

    ''' <summary>
    ''' Draws symbol code wert at the shared position xZeichen, yZeichen from the shape table
    ''' ZeichenDaten. ZeichenAnfang(wert + 2) gives the first table row to scan; the +2 lets codes
    ''' down to -2 map to index 0. Rows whose column 1 equals wert hold a point in columns 2 and 3,
    ''' as offsets from the position, and a pen width in column 4. tonA matters only for codes 75 to
    ''' 82, and textNr only for code 120.
    ''' </summary>
    Public Sub ZeichenDrucken(ByVal wert As Integer, ByVal e As PrintPageEventArgs, ByVal tonA As Short, ByVal textNr As Short)
        '----------------------------------------------------------------------------
        Dim dh As Short
        Dim wert1 As Short
        Dim skal, skalLinie As Single
        Dim zeichenKreis, ZeichenFarbeRest, xA, xB, xC As Single
        Dim xD, xE, xF, Punktgrösse, Pausengrösse As Single
        Dim TextKleinString As String = ""

        Dim ZeichenStift As New Pen(Brushes.Black)
        Dim ZeichenBrush As New SolidBrush(Color.Black)
        Dim SchriftTonart As New Font("Arial", 14)
        Dim SchriftGross As New Font("Arial", 10)
        Dim SchriftKlein As New Font("Arial", 10)
        Dim SchriftStandart As New Font("Arial", 12)
        Dim SchriftTempo As New Font("Arial Narrow", 14, FontStyle.Bold)
        Dim SchriftZusatz As New Font("Georgia", 11, FontStyle.Bold Or FontStyle.Italic)
        ' SchriftText is the list box's own font, used for code 120. It is not disposed at the end
        ' because this method does not own it.
        Dim SchriftText = frmZither.ListBox2.Font

        ' SchriftKlein's own font is released at once because the variable is then pointed at
        ' SchriftGross or SchriftTonart. Those two fonts are disposed at the end, so SchriftKlein
        ' itself must not be disposed again.
        SchriftKlein.Dispose()

        ' On the sheet, pens are four times thinner and all offsets are smaller. zeichenKreis is
        ' TeilKreisRadius scaled by 10/14, so a radius of 7 gives a ring radius of 5. In print, xA
        ' and xB are 0, so the white disc under codes 111 to 114 is exactly the size of the ring.
        If ZitherBlattAktiv = True Then
            skal = 4
            skalLinie = 0.5
            SchriftKlein = SchriftGross
            zeichenKreis = TeilKreisRadius * 10 / 14
            ZeichenFarbeRest = 0
            xA = -1.2  'TeilKreis nach oben/unten
            xB = 1 'TeilKreisRand nach links/rechts
            Punktgrösse = 0.5
            xF = 2  'Vorzeichen '#'
            xD = 2  'Vorzeichen 'b'
            xE = -1.2
            xC = 0.5
            Pausengrösse = 0.6
        Else
            skal = 1
            skalLinie = 2
            SchriftKlein = SchriftTonart
            zeichenKreis = ZitherVergrösserung.STeilKreisRadius
            ZeichenFarbeRest = -0.5
            xA = 0
            xB = 0
            Punktgrösse = 2
            xF = 14 '# vorzeichen
            xD = 14 'b vorzeichen
            xE = 3.5
            xC = 0
            Pausengrösse = 4
        End If

        ' ZeichenFarbe is shared module state that callers set before each call: VorzeichenDrucken
        ' sets it to black, and NotenblattDrucken sets it for every symbol.
        ZeichenStift.Color = ZeichenFarbe
        ZeichenBrush.Color = ZeichenFarbe

        ' A code that has no entry in ZeichenAnfang draws nothing. Otherwise the scan runs from
        ' row dh to ZeichenDatenMax, and most cases leave it with Exit For once their rows are
        ' done, so only the first run of rows with this code is drawn.
        If wert + 2 < ZeichenAnfang.Length Then
            dh = ZeichenAnfang(wert + 2)

            For wert1 = dh To ZeichenDatenMax

                If ZeichenDaten(wert1, 1) = wert Then
                    Select Case wert
                        ' Each matching row draws one segment to the following row, but only when
                        ' its width in column 4 is above 0, so a zero width moves on without
                        ' drawing. The For loop continues row by row and stops once the next row
                        ' carries a different code.
                        Case 8, 1, -2, -1, 101 To 107  ' vorzeichen

                            If ZeichenDaten(wert1, 4) > 0 Then '  nur für den Strich unten/oder mit Pause
                                ZeichenStift.Width = ZeichenDaten(wert1, 4) / skal
                                e.Graphics.DrawLine(ZeichenStift, xZeichen + ZeichenDaten(wert1, 2),
                                                    yZeichen + ZeichenDaten(wert1, 3), xZeichen + ZeichenDaten(wert1 + 1, 2), yZeichen + ZeichenDaten(wert1 + 1, 3))
                            End If

                            If ZeichenDaten(wert1 + 1, 1) <> wert Then
                                Exit For
                            End If
                        ' This shape uses four fixed rows. The line runs from the point in row +2
                        ' to the point in row +3, with the first row's width. The filled rectangle
                        ' has its corner at the first row's point and takes its width and height
                        ' from row +1's columns 2 and 3, used as sizes rather than offsets.
                        Case 16, 32 ' crescendo und decrescendo

                            ZeichenStift.Width = ZeichenDaten(wert1, 4) / skal
                            e.Graphics.DrawLine(ZeichenStift, xZeichen + ZeichenDaten(wert1 + 2, 2),
                                                yZeichen + ZeichenDaten(wert1 + 2, 3), xZeichen + ZeichenDaten(wert1 + 3, 2),
                                                yZeichen + ZeichenDaten(wert1 + 3, 3))

                            e.Graphics.FillRectangle(ZeichenBrush,
                                                xZeichen + ZeichenDaten(wert1, 2),
                                                yZeichen + ZeichenDaten(wert1, 3),
                                                ZeichenDaten(wert1 + 1, 2),
                                                ZeichenDaten(wert1 + 1, 3))

                            Exit For

                        ' The filled dot has diameter 2*Punktgrösse and ends at the row's point:
                        ' it spans base - 2P to base horizontally and is centred on the point
                        ' vertically. After the dot, the outline follows the rows while the code
                        ' repeats.
                        Case 4 ' Punkt
                            ZeichenStift.Width = ZeichenDaten(wert1, 4) / skal
                            e.Graphics.DrawEllipse(ZeichenStift, xZeichen + ZeichenDaten(wert1, 2) - 2 * Punktgrösse, yZeichen + ZeichenDaten(wert1, 3) - Punktgrösse, 2 * Punktgrösse, 2 * Punktgrösse)
                            e.Graphics.FillEllipse(ZeichenBrush, xZeichen + ZeichenDaten(wert1, 2) - 2 * Punktgrösse, yZeichen + ZeichenDaten(wert1, 3) - Punktgrösse, 2 * Punktgrösse, 2 * Punktgrösse)

                            ' The loop condition is checked after the increment, so at least one
                            ' segment is drawn and wert1 ends on the first row with a different
                            ' code.
                            Do
                                e.Graphics.DrawLine(ZeichenStift, xZeichen + ZeichenDaten(wert1, 2), yZeichen + ZeichenDaten(wert1, 3),
                                                    xZeichen + ZeichenDaten(wert1 + 1, 2), yZeichen + ZeichenDaten(wert1 + 1, 3))
                                wert1 = wert1 + 1
                            Loop While ZeichenDaten(wert1, 1) = wert
                            Exit For

                        ' Draws two dots: the first as in code 4, the second lower by one line
                        ' spacing plus xC and further left by xE + 2. In print (Punktgrösse 2, xE
                        ' 3.5, xC 0) the second dot's left edge is 9.5 left of the point, against
                        ' 4 for the first. On the sheet (0.5, -1.2, 0.5) it is 1.8 against 1.
                        Case 2 ' Pause
                            ZeichenStift.Width = ZeichenDaten(wert1, 4) / skal
                            e.Graphics.DrawEllipse(ZeichenStift, xZeichen + ZeichenDaten(wert1, 2) - 2 * Punktgrösse, yZeichen + ZeichenDaten(wert1, 3) - Punktgrösse, 2 * Punktgrösse, 2 * Punktgrösse)
                            e.Graphics.FillEllipse(ZeichenBrush, xZeichen + ZeichenDaten(wert1, 2) - 2 * Punktgrösse, yZeichen + ZeichenDaten(wert1, 3) - Punktgrösse, 2 * Punktgrösse, 2 * Punktgrösse)

                            e.Graphics.DrawEllipse(ZeichenStift, xZeichen + ZeichenDaten(wert1, 2) - xE - 2 * Punktgrösse - 2,
                                                   yZeichen + ZeichenDaten(wert1, 3) + NotenLinienAbstand + xC - Punktgrösse, 2 * Punktgrösse, 2 * Punktgrösse)

                            e.Graphics.FillEllipse(ZeichenBrush, xZeichen + ZeichenDaten(wert1, 2) - xE - 2 * Punktgrösse - 2,
                                                   yZeichen + ZeichenDaten(wert1, 3) + NotenLinienAbstand + xC - Punktgrösse, 2 * Punktgrösse, 2 * Punktgrösse)

                            ' The outline rows follow, and rows with width 0 are skipped as in the
                            ' vorzeichen case.
                            Do
                                If ZeichenDaten(wert1, 4) > 0 Then
                                    ZeichenStift.Width = ZeichenDaten(wert1, 4) / skal
                                    e.Graphics.DrawLine(ZeichenStift, xZeichen + ZeichenDaten(wert1, 2), yZeichen + ZeichenDaten(wert1, 3),
                                                        xZeichen + ZeichenDaten(wert1 + 1, 2), yZeichen + ZeichenDaten(wert1 + 1, 3))
                                End If
                                wert1 = wert1 + 1
                            Loop While ZeichenDaten(wert1, 1) = wert

                            Exit For

                        ' The glyph cases draw Chr(wert) in a font and subtract columns 2 and 3
                        ' from the position, while the line cases add them.
                        Case 51 '   Ganze Taktpause
                            e.Graphics.DrawString(Chr(wert), SchriftTempo, ZeichenBrush, xZeichen - ZeichenDaten(wert1, 2),
                                                            yZeichen - ZeichenDaten(wert1, 3))
                            Exit For

                        Case 56 ' stacc. vorne
                            e.Graphics.DrawString(Chr(wert), SchriftTonart, ZeichenBrush, xZeichen - ZeichenDaten(wert1, 2),
                                                   yZeichen - ZeichenDaten(wert1, 3))
                            Exit For

                        Case 65 To 72, 109 ' dynamik
                            e.Graphics.DrawString(Chr(wert), SchriftTonart, ZeichenBrush, xZeichen - ZeichenDaten(wert1, 2),
                                                   yZeichen - ZeichenDaten(wert1, 3))
                            Exit For

                        ' Draws the character ten codes lower, Chr(wert - 10), and beside it a "b"
                        ' when tonA is negative or a "#" otherwise. The extra sign is shifted
                        ' right by xD or xF, which is 14 in print and 2 on the sheet.
                        ' NotenblattDrucken passes the row's Tonart value as tonA.
                        Case 75 To 82
                            If tonA < 0 Then
                                e.Graphics.DrawString(Chr(wert - 10), SchriftTonart, ZeichenBrush, xZeichen - ZeichenDaten(wert1, 2),
                                                  yZeichen - ZeichenDaten(wert1, 3))
                                e.Graphics.DrawString("b", SchriftStandart, ZeichenBrush, xZeichen - ZeichenDaten(wert1, 2) + xD,
                                                  yZeichen - ZeichenDaten(wert1, 3))
                            Else
                                e.Graphics.DrawString(Chr(wert - 10), SchriftTonart, ZeichenBrush, xZeichen - ZeichenDaten(wert1, 2),
                                                  yZeichen - ZeichenDaten(wert1, 3))
                                e.Graphics.DrawString("#", SchriftStandart, ZeichenBrush, xZeichen - ZeichenDaten(wert1, 2) + xF,
                                                  yZeichen - ZeichenDaten(wert1, 3))
                            End If

                        ' Draws a character in a ring. A white disc of radius zeichenKreis + xB
                        ' first covers whatever lies beneath. On the sheet with TeilBezeichnung 2
                        ' or more, and only when the symbol colour is ZitherZeichenFarbe or black,
                        ' the disc is filled again in the marking colour (colour or SW version
                        ' chosen by DruckenFarbig). The ring and the character are then drawn in
                        ' ZeichenFarbe.
                        Case 111 To 114 ' Teilzeichen angabe
                            ZeichenStift.Width = ZeichenDaten(wert1, 4) / skal

                            ' The brush colour changes here, which is why ZeichenBrush is set back
                            ' to ZeichenFarbe before the ring and the character.
                            ZeichenBrush.Color = Color.White
                            e.Graphics.FillEllipse(ZeichenBrush, xZeichen - ZeichenDaten(wert1, 2) - xB,
                                                   yZeichen - ZeichenDaten(wert1, 3) + xA - xB,
                                                   2 * (zeichenKreis + xB),
                                                   2 * (zeichenKreis + xB))

                            If ZitherBlattAktiv And TeilBezeichnung >= 2 Then
                                If (ZeichenFarbe = ZitherZeichenFarbe Or ZeichenFarbe = Color.Black) Then
                                    If DruckenFarbig = True Then
                                        ZeichenBrush.Color = TeileNummerMarkierFarbe
                                    Else
                                        ZeichenBrush.Color = TeileNummerMarkierFarbeSW
                                    End If
                                    e.Graphics.FillEllipse(ZeichenBrush, xZeichen - ZeichenDaten(wert1, 2) - xB,
                                                   yZeichen - ZeichenDaten(wert1, 3) + xA - xB,
                                                   2 * (zeichenKreis + xB),
                                                   2 * (zeichenKreis + xB))

                                End If

                            End If

                            ' Nummer oder Buchstabe
                            ZeichenBrush.Color = ZeichenFarbe

                            ' The ring's box starts at the first row's point and is 2*zeichenKreis
                            ' square. On the sheet xA lifts it by 1.2, the same amount the disc is
                            ' lifted.
                            e.Graphics.DrawEllipse(ZeichenStift, xZeichen - ZeichenDaten(wert1, 2), yZeichen - ZeichenDaten(wert1, 3) + xA,
                                                                                                            2 * zeichenKreis,
                                                                                                            2 * zeichenKreis)

                            ZeichenBrush.Color = ZeichenFarbe
                            ' TeilBezeichnung 0 or 2 shows a digit, and 1 or 3 a capital letter.
                            ' For wert 112, Chr(112 - 110 + 48) is "2" and Chr(112 - 110 + 64) is
                            ' "B". The text position comes from the next row; in print a digit
                            ' moves 0.3 left and a letter 0.5 left.
                            If TeilBezeichnung = 0 Or TeilBezeichnung = 2 Then e.Graphics.DrawString(Chr(wert - 110 + 48), SchriftKlein, ZeichenBrush,
                                                    xZeichen - ZeichenDaten(wert1 + 1, 2) + ZeichenFarbeRest + 0.2,
                                                    yZeichen - ZeichenDaten(wert1 + 1, 3) + xA)
                            If TeilBezeichnung = 1 Or TeilBezeichnung = 3 Then e.Graphics.DrawString(Chr(wert - 110 + 64), SchriftKlein, ZeichenBrush,
                                                    xZeichen - ZeichenDaten(wert1 + 1, 2) + ZeichenFarbeRest,
                                                    yZeichen - ZeichenDaten(wert1 + 1, 3) + xA)

                            Exit For
                        ' Draws the outline through the rows of this code, then the label "1.".
                        ' The label's position is read from the row after the first non-matching
                        ' row, because wert1 stops on that non-matching row.
                        Case 121    ' Kreuz
                            ZeichenStift.Width = ZeichenDaten(wert1, 4)
                            Do
                                e.Graphics.DrawLine(ZeichenStift, xZeichen + ZeichenDaten(wert1, 2),
                                                yZeichen + ZeichenDaten(wert1, 3), xZeichen + ZeichenDaten(wert1 + 1, 2), yZeichen + ZeichenDaten(wert1 + 1, 3))

                                wert1 = wert1 + 1
                            Loop While ZeichenDaten(wert1, 1) = wert
                            e.Graphics.DrawString("1.", SchriftKlein, ZeichenBrush,
                                       xZeichen + ZeichenDaten(wert1 + 1, 2),
                                       yZeichen + ZeichenDaten(wert1 + 1, 3))

                            Exit For

                        ' Works like code 121 but labels the outline "2.".
                        Case 122    'Kreuz
                            ZeichenStift.Width = ZeichenDaten(wert1, 4)
                            Do
                                e.Graphics.DrawLine(ZeichenStift, xZeichen + ZeichenDaten(wert1, 2),
                                           yZeichen + ZeichenDaten(wert1, 3), xZeichen + ZeichenDaten(wert1 + 1, 2), yZeichen + ZeichenDaten(wert1 + 1, 3))

                                wert1 = wert1 + 1
                            Loop While ZeichenDaten(wert1, 1) = wert

                            e.Graphics.DrawString("2.", SchriftKlein, ZeichenBrush,
                                       xZeichen + ZeichenDaten(wert1 + 1, 2),
                                       yZeichen + ZeichenDaten(wert1 + 1, 3))
                            Exit For

                        ' Codes 116 to 118 print fixed italic text in Georgia at the position plus
                        ' the row's offsets.
                        Case 116  ' dolce  p Italic
                            e.Graphics.DrawString("p", SchriftZusatz, ZeichenBrush,
                                       xZeichen + ZeichenDaten(wert1, 2),
                                       yZeichen + ZeichenDaten(wert1, 3))

                            Exit For

                        Case 117    ' dolce mf Italic
                            e.Graphics.DrawString("mf", SchriftZusatz, ZeichenBrush,
                                       xZeichen + ZeichenDaten(wert1, 2),
                                       yZeichen + ZeichenDaten(wert1, 3))

                            Exit For

                        Case 118    ' dolce f  Italic
                            e.Graphics.DrawString("f", SchriftZusatz, ZeichenBrush,
                                       xZeichen + ZeichenDaten(wert1, 2),
                                       yZeichen + ZeichenDaten(wert1, 3))

                            Exit For

                        ' The pen width is read again for each segment, so it can change along the
                        ' curve. After the loop, a filled disc of diameter Pausengrösse (4 in
                        ' print, 0.6 on the sheet) is drawn at the row after the run, with that
                        ' row's offsets subtracted.
                        Case 119 'slurr
                            Do
                                ZeichenStift.Width = ZeichenDaten(wert1, 4) / skal
                                e.Graphics.DrawLine(ZeichenStift, xZeichen + ZeichenDaten(wert1, 2),
                                       yZeichen + ZeichenDaten(wert1, 3), xZeichen + ZeichenDaten(wert1 + 1, 2), yZeichen + ZeichenDaten(wert1 + 1, 3))
                                wert1 = wert1 + 1
                            Loop While ZeichenDaten(wert1, 1) = wert

                            ZeichenStift.Width = ZeichenDaten(wert1, 4) / skal
                            e.Graphics.FillEllipse(ZeichenBrush, xZeichen - ZeichenDaten(wert1 + 1, 2),
                                       yZeichen - ZeichenDaten(wert1 + 1, 3), Pausengrösse, Pausengrösse)

                            Exit For
                        ' textNr is a 1-based index into ListBox2's items, and 0 means no text.
                        ' NotenblattDrucken passes column 6 of the NotenBild entry here.
                        Case 120 'text klein

                            If textNr > 0 Then
                                TextKleinString = frmZither.ListBox2.Items.Item(textNr - 1)
                                e.Graphics.DrawString(TextKleinString, SchriftText, ZeichenBrush,
                                       xZeichen + ZeichenDaten(wert1, 2),
                                       yZeichen + ZeichenDaten(wert1, 3))
                                Exit For
                            End If

                    End Select
                End If
            Next
        End If

        ' SchriftKlein and SchriftText are not disposed here: the first refers to one of the fonts
        ' below, and the second belongs to the list box.
        ZeichenStift.Dispose()
        ZeichenBrush.Dispose()
        SchriftTonart.Dispose()
        SchriftGross.Dispose()
        SchriftStandart.Dispose()
        SchriftTempo.Dispose()
        SchriftZusatz.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the five staff lines of one row around yPos.
    ''' </summary>
    Public Sub NotenlinienDrucken(ByVal yPos As Integer, ByVal e As PrintPageEventArgs)
        '----------------------------------------------------------
        Dim i As Short
        Dim yPosNotenL1 As Integer

        Dim StiftNotenlinien As New Pen(Brushes.Black, 1)

        ' Staff lines are drawn at yPosNotenL1 - i*A, which equals yPos + (4 - i)*A with A =
        ' NotenLinienAbstand. Only i = 2 to 6 draw, giving lines at yPos + 2A, + A, yPos, - A and
        ' - 2A, so yPos is the middle line.
        yPosNotenL1 = yPos + 4 * NotenLinienAbstand

        For i = 0 To 8
            If i > 1 And i < 7 Then
                ' Each line runs from NotenBlattLinkerRand to NotenLinienLänge, which is used as
                ' an x coordinate, not as a length.
                e.Graphics.DrawLine(StiftNotenlinien, NotenBlattLinkerRand, yPosNotenL1 - i * NotenLinienAbstand, NotenLinienLänge,
                                    yPosNotenL1 - i * NotenLinienAbstand)
            End If
        Next i
        StiftNotenlinien.Dispose()

    End Sub

    ''' <summary>
    ''' Draws the key signature at the start of every row, one symbol per unit of Tonart(i).
    ''' Positive values use symbol 1 and negative values symbol -1, up to four symbols, each
    ''' VorzeichenAbstand further right. Positive keys take their heights from NotenPosY entries 14,
    ''' 11, 15, 12, negative keys from 10, 13, 9, 12. A key of 0 or beyond ±4 draws nothing.
    ''' </summary>
    Public Sub VorzeichenDrucken(ByVal e As PrintPageEventArgs)
        '-----------------------------------------------------
        Dim i As Short
        Dim wert As Short

        ' ZeichenFarbe stays black after this call; NotenblattDrucken sets it again before each of
        ' its symbols.
        ZeichenFarbe = Color.Black

        For i = 1 To ZeilenZahl
            ' The key value is passed on as tonA, but the vorzeichen branch of ZeichenDrucken does
            ' not read it.
            wert = Tonart(i)

            Select Case Tonart(i)
                Case 1
                    ' Each case repeats the smaller one and adds one symbol. xZeichen and yZeichen
                    ' are set before every call because ZeichenDrucken reads them, and they keep
                    ' the last values afterwards.
                    xZeichen = VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    Call ZeichenDrucken(1, e, wert, 0)

                Case 2
                    xZeichen = VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    Call ZeichenDrucken(1, e, wert, 0)

                    xZeichen = 2 * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(11) + ZeileYDrucker(i)
                    Call ZeichenDrucken(1, e, wert, 0)

                Case 3
                    xZeichen = VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    Call ZeichenDrucken(1, e, wert, 0)

                    xZeichen = 2 * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(11) + ZeileYDrucker(i)
                    Call ZeichenDrucken(1, e, wert, 0)

                    xZeichen = 3 * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(15) + ZeileYDrucker(i)
                    Call ZeichenDrucken(1, e, wert, 0)

                Case 4
                    xZeichen = VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    Call ZeichenDrucken(1, e, wert, 0)

                    xZeichen = 2 * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(11) + ZeileYDrucker(i)
                    Call ZeichenDrucken(1, e, wert, 0)

                    xZeichen = 3 * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(15) + ZeileYDrucker(i)
                    Call ZeichenDrucken(1, e, wert, 0)

                    xZeichen = 4 * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(12) + ZeileYDrucker(i)
                    Call ZeichenDrucken(1, e, wert, 0)

                Case -1
                    xZeichen = VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(10) + ZeileYDrucker(i)
                    Call ZeichenDrucken(-1, e, wert, 0)

                Case -2
                    xZeichen = VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(10) + ZeileYDrucker(i)
                    Call ZeichenDrucken(-1, e, wert, 0)

                    xZeichen = 2 * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(13) + ZeileYDrucker(i)
                    Call ZeichenDrucken(-1, e, wert, 0)

                Case -3
                    xZeichen = VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(10) + ZeileYDrucker(i)
                    Call ZeichenDrucken(-1, e, wert, 0)

                    xZeichen = 2 * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(13) + ZeileYDrucker(i)
                    Call ZeichenDrucken(-1, e, wert, 0)

                    xZeichen = 3 * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(9) + ZeileYDrucker(i)
                    Call ZeichenDrucken(-1, e, wert, 0)

                Case -4
                    xZeichen = VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(10) + ZeileYDrucker(i)
                    Call ZeichenDrucken(-1, e, wert, 0)

                    xZeichen = 2 * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(13) + ZeileYDrucker(i)
                    Call ZeichenDrucken(-1, e, wert, 0)

                    xZeichen = 3 * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(9) + ZeileYDrucker(i)
                    Call ZeichenDrucken(-1, e, wert, 0)

                    xZeichen = 4 * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(12) + ZeileYDrucker(i)
                    Call ZeichenDrucken(-1, e, wert, 0)

            End Select
        Next i

    End Sub

    ''' <summary>
    ''' Prints each row's time signature right after its key signature. The x is (|Tonart| + 1) *
    ''' VorzeichenAbstand from the left margin, so a key of -3 puts it 4 steps in. Taktart is read
    ''' as two digits, tens over units: 68 prints "6" with "8" 20 units below it. An unknown code
    ''' prints nothing for that row.
    ''' </summary>
    Public Sub TaktartDrucken(ByVal e As PrintPageEventArgs)
        '------------------------------------------------------
        Dim ypos As Short
        Dim i As Short
        Dim zeile As Short


        Dim StiftZahlen As New Pen(Brushes.Black)
        Dim BrushZahlen As New SolidBrush(Color.Black)
        Dim FontZahlen As New Font("Arial", 14)

        ' ypos and zeile are the y offsets of the upper and lower digit from NotenPosY(14) of the
        ' row.
        ypos = 0
        zeile = 20
        For i = 1 To ZeilenZahl
            Select Case Taktart(i)
                Case 24
                    ' 2/4 Takt
                    xZeichen = (Math.Abs(Tonart(i)) + 1) * VorzeichenAbstand + NotenBlattLinkerRand
                    ' Both digits use the same base height; only the added offset separates them.
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    e.Graphics.DrawString("2", FontZahlen, BrushZahlen, xZeichen, yZeichen + ypos)
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    e.Graphics.DrawString("4", FontZahlen, BrushZahlen, xZeichen, yZeichen + zeile)

                Case 34
                    ' 3/4 Takt
                    xZeichen = (Math.Abs(Tonart(i)) + 1) * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    e.Graphics.DrawString("3", FontZahlen, BrushZahlen, xZeichen, yZeichen + ypos)
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    e.Graphics.DrawString("4", FontZahlen, BrushZahlen, xZeichen, yZeichen + zeile)

                Case 44
                    ' 4/4 Takt
                    xZeichen = (Math.Abs(Tonart(i)) + 1) * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    e.Graphics.DrawString("4", FontZahlen, BrushZahlen, xZeichen, yZeichen + ypos)
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    e.Graphics.DrawString("4", FontZahlen, BrushZahlen, xZeichen, yZeichen + zeile)

                Case 38
                    ' 3/8 Takt
                    xZeichen = (Math.Abs(Tonart(i)) + 1) * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    e.Graphics.DrawString("3", FontZahlen, BrushZahlen, xZeichen, yZeichen + ypos)
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    e.Graphics.DrawString("8", FontZahlen, BrushZahlen, xZeichen, yZeichen + zeile)

                Case 68
                    ' 6/8 Takt
                    xZeichen = (Math.Abs(Tonart(i)) + 1) * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    e.Graphics.DrawString("6", FontZahlen, BrushZahlen, xZeichen, yZeichen + ypos)
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    e.Graphics.DrawString("8", FontZahlen, BrushZahlen, xZeichen, yZeichen + zeile)

                Case 98
                    ' 9/8 Takt
                    xZeichen = (Math.Abs(Tonart(i)) + 1) * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    e.Graphics.DrawString("9", FontZahlen, BrushZahlen, xZeichen, yZeichen + ypos)
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    e.Graphics.DrawString("8", FontZahlen, BrushZahlen, xZeichen, yZeichen + zeile)

                Case 11
                    ' 1/1 Takt
                    xZeichen = (Math.Abs(Tonart(i)) + 1) * VorzeichenAbstand + NotenBlattLinkerRand
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    e.Graphics.DrawString("1", FontZahlen, BrushZahlen, xZeichen, yZeichen + ypos)
                    yZeichen = NotenPosY(14) + ZeileYDrucker(i)
                    e.Graphics.DrawString("1", FontZahlen, BrushZahlen, xZeichen, yZeichen + zeile)

            End Select

        Next i
        StiftZahlen.Dispose() : BrushZahlen.Dispose() : FontZahlen.Dispose()

    End Sub

    ''' <summary>
    ''' Prints a time change inside row zeile at xPos from the left margin. It uses a smaller font
    ''' (size 11) than the signature at the row start, with the digits at offsets 4 and 19. The loop
    ''' only matches i = zeile, so a zeile outside 1..ZeilenZahl prints nothing. Code 14 prints the
    ''' same as 24, and codes not listed print nothing.
    ''' </summary>
    Public Sub TaktartDazwischenDrucken(ByVal e As PrintPageEventArgs, ByVal tktArt As Integer, ByVal zeile As Integer, ByVal xPos As Integer)
        '------------------------------------------------------
        Dim ypos As Short
        Dim i As Short
        Dim ypos2 As Short
        Dim yZeile As Integer
        Dim xZ As Integer

        Dim StiftZahlen As New Pen(Brushes.Black)
        Dim BrushZahlen As New SolidBrush(Color.Black)
        Dim FontZahlen As New Font("Arial", 11)

        ypos = 4
        ypos2 = 19
        For i = 1 To ZeilenZahl
            If i = zeile Then
                Select Case tktArt
                    Case 14, 24
                        ' 2/4 Takt
                        xZ = xPos + NotenBlattLinkerRand
                        yZeile = NotenPosY(14) + ZeileYDrucker(i)
                        e.Graphics.DrawString("2", FontZahlen, BrushZahlen, xZ, yZeile + ypos)
                        yZeile = NotenPosY(14) + ZeileYDrucker(i)
                        e.Graphics.DrawString("4", FontZahlen, BrushZahlen, xZ, yZeile + ypos2)

                    Case 34
                        ' 3/4 Takt
                        xZ = xPos + NotenBlattLinkerRand
                        yZeile = NotenPosY(14) + ZeileYDrucker(i)
                        e.Graphics.DrawString("3", FontZahlen, BrushZahlen, xZ, yZeile + ypos)
                        yZeile = NotenPosY(14) + ZeileYDrucker(i)
                        e.Graphics.DrawString("4", FontZahlen, BrushZahlen, xZ, yZeile + ypos2)

                    Case 44
                        ' 4/4 Takt
                        xZ = xPos + NotenBlattLinkerRand
                        yZeile = NotenPosY(14) + ZeileYDrucker(i)
                        e.Graphics.DrawString("4", FontZahlen, BrushZahlen, xZ, yZeile + ypos)
                        yZeile = NotenPosY(14) + ZeileYDrucker(i)
                        e.Graphics.DrawString("4", FontZahlen, BrushZahlen, xZ, yZeile + ypos2)

                    Case 38
                        ' 3/8 Takt
                        xZ = xPos + NotenBlattLinkerRand
                        yZeile = NotenPosY(14) + ZeileYDrucker(i)
                        e.Graphics.DrawString("3", FontZahlen, BrushZahlen, xZ, yZeile + ypos)
                        yZeile = NotenPosY(14) + ZeileYDrucker(i)
                        e.Graphics.DrawString("8", FontZahlen, BrushZahlen, xZ, yZeile + ypos2)

                    Case 68
                        ' 6/8 Takt
                        xZ = xPos + NotenBlattLinkerRand
                        yZeile = NotenPosY(14) + ZeileYDrucker(i)
                        e.Graphics.DrawString("6", FontZahlen, BrushZahlen, xZ, yZeile + ypos)
                        yZeile = NotenPosY(14) + ZeileYDrucker(i)
                        e.Graphics.DrawString("8", FontZahlen, BrushZahlen, xZ, yZeile + ypos2)

                    Case 98
                        ' 9/8 Takt
                        xZ = xPos + NotenBlattLinkerRand
                        yZeile = NotenPosY(14) + ZeileYDrucker(i)
                        e.Graphics.DrawString("9", FontZahlen, BrushZahlen, xZ, yZeile + ypos)
                        yZeile = NotenPosY(14) + ZeileYDrucker(i)
                        e.Graphics.DrawString("8", FontZahlen, BrushZahlen, xZ, yZeile + ypos2)
                End Select
            End If
        Next i
        StiftZahlen.Dispose() : BrushZahlen.Dispose() : FontZahlen.Dispose()

    End Sub

    ''' <summary>
    ''' Prints the row numbers 1 to ZeilenZahl 9 units right of the left margin and 13 units above
    ''' each row's NotenPosY(19) height, in dark green when printing in colour.
    ''' </summary>
    Public Sub ZeilenNummerierungDrucken(ByVal e As PrintPageEventArgs)
        '------------------------------------------------------------

        Dim i As Short
        Dim FontZahlen As New Font("Arial", 14)
        Dim BrushZahlen As New SolidBrush(Color.Black)

        If DruckenFarbig = True Then
            BrushZahlen.Color = Color.DarkGreen
        Else
            BrushZahlen.Color = Color.Black
        End If

        For i = 1 To ZeilenZahl
            e.Graphics.DrawString(CStr(i), FontZahlen, BrushZahlen, NotenBlattLinkerRand + 9, ZeileYDrucker(i) + NotenPosY(19) - 13)
        Next
        FontZahlen.Dispose() : BrushZahlen.Dispose()

    End Sub

    ''' <summary>
    ''' Prints the title, the composer and a line naming the voices shown. With both voices shown
    ''' the kind is "original", and the line names whichever voices have notes; it prints nothing
    ''' when neither voice has notes. With a single voice shown, AnsichtNotenGerecht chooses between
    ''' notengerecht and original. With DruckMitDatum = 1 the print date and the file's date are
    ''' added in brackets.
    ''' </summary>
    Public Sub TitelDrucken(ByVal e As PrintPageEventArgs)
        '----------------------------------------------------

        Dim FontTitel As New Font("arial", 14, FontStyle.Bold)
        Dim FontKomponist As New Font("arial", 10, FontStyle.Italic)
        Dim FontStimme As New Font("arial", 9)
        Dim TitelX As Short
        Dim Stimmeart As String = ""
        Dim d As DateTime
        d = Date.Today

        Dim datum As DateTime
        ' Without a file name, datum keeps the default DateTime value, and a dated line shows that
        ' value.
        If PfadUndDateiName <> "" Then datum = IO.Directory.GetLastWriteTime(PfadUndDateiName)

        ' The title and the voice line start 60 units right of the margin. The composer starts 480
        ' units further right and 5 units lower, and the voice line is 24 units below the top
        ' margin.
        TitelX = 60
        e.Graphics.DrawString(StückName, FontTitel, Brushes.Black, NotenBlattLinkerRand + TitelX, ObererRand)  ' 19 mm
        e.Graphics.DrawString(Komponist, FontKomponist, Brushes.Black, NotenBlattLinkerRand + 480 + TitelX, ObererRand + 5)

        If AnsichtErsteStimme = True And AnsichtZweiteStimme = True Then
            Stimmeart = "original"
            If AnzahlNotenStimme1 > 0 And AnzahlNotenStimme2 > 0 Then
                If DruckMitDatum = 1 Then
                    e.Graphics.DrawString(StimmeBezeichnung1 & " " & frmZitherSprache.UebersetzenWort("und ") & StimmeBezeichnung2 & " " & Stimmeart & "  (" & frmZitherSprache.UebersetzenWort("Druck: ") & d & ",  " & frmZitherSprache.UebersetzenWort("Datei: ") & datum.Date & ")", FontStimme, Brushes.Black, NotenBlattLinkerRand + TitelX, ObererRand + 24)
                Else
                    e.Graphics.DrawString(StimmeBezeichnung1 & " " & frmZitherSprache.UebersetzenWort("und ") & StimmeBezeichnung2 & " " & Stimmeart, FontStimme, Brushes.Black, NotenBlattLinkerRand + TitelX, ObererRand + 24)
                End If
            End If
            If AnzahlNotenStimme1 > 0 And AnzahlNotenStimme2 = 0 Then

                If DruckMitDatum = 1 Then
                    e.Graphics.DrawString(StimmeBezeichnung1 & " " & Stimmeart & "  (" & frmZitherSprache.UebersetzenWort("Druck: ") & d & ",  " & frmZitherSprache.UebersetzenWort("Datei: ") & datum.Date & ")", FontStimme, Brushes.Black, NotenBlattLinkerRand + TitelX, ObererRand + 24)
                Else
                    e.Graphics.DrawString(StimmeBezeichnung1 & " " & Stimmeart, FontStimme, Brushes.Black, NotenBlattLinkerRand + TitelX, ObererRand + 24)
                End If
            End If

            If AnzahlNotenStimme1 = 0 And AnzahlNotenStimme2 > 0 Then
                If DruckMitDatum = 1 Then
                    e.Graphics.DrawString(StimmeBezeichnung2 & " " & Stimmeart & "  (" & frmZitherSprache.UebersetzenWort("Druck: ") & d & ",  " & frmZitherSprache.UebersetzenWort("Datei: ") & datum.Date & ")", FontStimme, Brushes.Black, NotenBlattLinkerRand + TitelX, ObererRand + 24)
                Else
                    e.Graphics.DrawString(StimmeBezeichnung2 & " " & Stimmeart, FontStimme, Brushes.Black, NotenBlattLinkerRand + TitelX, ObererRand + 24)
                End If
            End If
        End If

        If AnsichtErsteStimme = True And AnsichtZweiteStimme = False Then
            If AnsichtNotenGerecht = True Then
                Stimmeart = frmZitherSprache.UebersetzenWort("notengerecht")
            Else
                Stimmeart = "original"
            End If
            If DruckMitDatum = 1 Then
                e.Graphics.DrawString(StimmeBezeichnung1 & " " & Stimmeart & "  (" & frmZitherSprache.UebersetzenWort("Druck: ") & d & ",  " & frmZitherSprache.UebersetzenWort("Datei: ") & datum.Date & ")", FontStimme, Brushes.Black, NotenBlattLinkerRand + TitelX, ObererRand + 24)
            Else
                e.Graphics.DrawString(StimmeBezeichnung1 & " " & Stimmeart, FontStimme, Brushes.Black, NotenBlattLinkerRand + TitelX, ObererRand + 24)
            End If
        End If

        If AnsichtErsteStimme = False And AnsichtZweiteStimme = True Then
            If AnsichtNotenGerecht = True Then
                Stimmeart = frmZitherSprache.UebersetzenWort("notengerecht")
            Else
                Stimmeart = "original"
            End If
            If DruckMitDatum = 1 Then
                e.Graphics.DrawString(StimmeBezeichnung2 & " " & Stimmeart & "  (" & frmZitherSprache.UebersetzenWort("Druck: ") & d & ",  " & frmZitherSprache.UebersetzenWort("Datei: ") & datum.Date & ")", FontStimme, Brushes.Black, NotenBlattLinkerRand + TitelX, ObererRand + 24)
            Else
                e.Graphics.DrawString(StimmeBezeichnung2 & " " & Stimmeart, FontStimme, Brushes.Black, NotenBlattLinkerRand + TitelX, ObererRand + 24)
            End If
        End If
        FontTitel.Dispose() : FontKomponist.Dispose() : FontStimme.Dispose()

    End Sub

    ''' <summary>
    ''' The footer y depends on the row count: 57 below row 9 on a nine-row sheet, otherwise 65
    ''' below row 8.
    ''' </summary>
    Public Sub FussZeileDrucken(ByVal e As PrintPageEventArgs)
        '-----------------------------------------------------------
        Dim FussZeileY As Single
        Dim FontFusszeile As New Font("arial", 9)

        If ZeilenZahl = 9 Then FussZeileY = ZeileYDrucker(9) + 57 Else FussZeileY = ZeileYDrucker(8) + 65

        ' FussZeilePfad = 1 prints the full path; any other value prints DateiName. Either is
        ' followed by SoftwareName in brackets.
        If FussZeilePfad = 1 Then
            e.Graphics.DrawString(PfadUndDateiName & "   (" & SoftwareName & ")", FontFusszeile, Brushes.Black,
                              NotenBlattLinkerRand, FussZeileY)
        Else
            e.Graphics.DrawString(DateiName & "     (" & SoftwareName & ")", FontFusszeile, Brushes.Black,
                              NotenBlattLinkerRand, FussZeileY)
        End If
        FontFusszeile.Dispose()

    End Sub

    ''' <summary>
    ''' Fills ZeileYDrucker(1..ZeilenMax) with Zeile1yDrucker + (i - 1) * ZeilenAbstandDrucker;
    ''' index 0 stays 0 after the clear. With nine rows this gives 125, 242, 359 and so on. Entries
    ''' are filled past ZeilenZahl as well.
    ''' </summary>
    Public Sub ZeilenYDruckerBerechnen()
        '--------------------------------------------
        Dim i, ypos As Short

        Array.Clear(ZeileYDrucker, 0, ZeileYDrucker.Length)

        ypos = Zeile1yDrucker
        For i = 1 To ZeilenMax
            ZeileYDrucker(i) = ypos
            ypos = ypos + ZeilenAbstandDrucker
        Next i

    End Sub

    ''' <summary>
    ''' Reads the default printer's hard margins, printable size and orientation into module fields.
    ''' A new PrintDocument carries the default printer's page settings. RasterBlattDrucken
    ''' subtracts the margins found here.
    ''' </summary>
    Public Sub DruckbereichLesen()
        ' Printer Setup lesen
        Dim pSettings As PrintDocument = New PrintDocument()

        ' The settings are in hundredths of an inch, and multiplying by 0.254 gives millimetres: a
        ' margin of 25 becomes 6.35 mm.
        DruckBereichsAnfangX = pSettings.DefaultPageSettings.HardMarginX * 0.254
        DruckBereichsAnfangY = pSettings.DefaultPageSettings.HardMarginY * 0.254
        ' Mono leaves PrintableArea empty, so the printable size is the paper less the hard margin
        ' on both sides, in the same hundredths of an inch and with the same 0.254 factor.
        DruckBereichXOriginal = (pSettings.DefaultPageSettings.PaperSize.Width - 2 * pSettings.DefaultPageSettings.HardMarginX) * 0.254
        DruckBereichYOriginal = (pSettings.DefaultPageSettings.PaperSize.Height - 2 * pSettings.DefaultPageSettings.HardMarginY) * 0.254
        ' Only the default orientation is recorded here; the sizes above are the paper's own width
        ' and height.
        DruckenQuer = pSettings.DefaultPageSettings.Landscape

    End Sub

    ''' <summary>
    ''' Prints the note sheet on one page: title, all rows 1 to ZeilenZahl with staff, key and time,
    ''' the symbols and notes of the voices in view, and the footer. Positions are in the default
    ''' unit of 1/100 inch; DruckerInitNotenblatt must have run first.
    ''' </summary>
    Public Sub NotenblattDrucken(ByVal e As PrintPageEventArgs)
        '----------------------------------------------------
        Dim i As Short
        Dim iZ, l, m, m1, iGF As Short

        ' The static parts come first, then the entries, so notes and symbols are drawn over the
        ' staff lines.
        Call TitelDrucken(e)
        For i = 1 To ZeilenZahl
            Call NotenlinienDrucken(ZeileYDrucker(i), e)
        Next i
        Call VorzeichenDrucken(e)
        Call TaktartDrucken(e)
        Call ZeilenNummerierungDrucken(e)

        ' The same filters as NotenBlattGrafik on the screen, over all rows instead of three.
        For i = 1 To pNotenBildMax
            iZ = NotenBild(Sort(i), 1)
            m = NotenBild(Sort(i), 4)
            m1 = NotenBild(Sort(i), 5)
            ' The row's key value is passed as tonA, which codes 75 to 82 use to choose "b" or
            ' "#".
            l = Tonart(iZ)

            If m1 = 0 Then
                xZeichen = NotenBild(Sort(i), 2) + NotenBlattLinkerRand
                ' Row-relative coordinates become page coordinates by adding the left margin and
                ' the row's y from ZeileYDrucker.
                yZeichen = NotenBild(Sort(i), 3) + ZeileYDrucker(iZ)
                If DruckenFarbig = True Then
                    ZeichenFarbe = FarbeErsteStimme
                Else
                    ZeichenFarbe = Color.Black
                End If
                ' Voice-0 symbols always print; voice-1 and voice-2 symbols print only when that
                ' voice is shown. Only a voice-0 code 120 receives its text number, and the others
                ' pass 0.
                If NotenBildZeichenStimme(Sort(i)) = 0 Then
                    If m = 120 Then
                        Call ZeichenDrucken(m, e, l, NotenBild(Sort(i), 6))
                    Else
                        Call ZeichenDrucken(m, e, l, 0)
                    End If
                End If
                If NotenBildZeichenStimme(Sort(i)) = 1 And AnsichtErsteStimme = True Then
                    Call ZeichenDrucken(m, e, l, 0)
                End If
                If NotenBildZeichenStimme(Sort(i)) = 2 And AnsichtZweiteStimme = True Then
                    Call ZeichenDrucken(m, e, l, 0)
                End If
            Else
                ' Notes use xNote and yNote, which NoteDrucken reads, rather than the symbol
                ' position fields.
                xNote = NotenBild(Sort(i), 2) + NotenBlattLinkerRand
                yNote = NotenBild(Sort(i), 3) + ZeileYDrucker(iZ)
                iGF = NotenBild(Sort(i), 7)
                ' AnsichtNotenGerecht replaces the stored direction: positions above 9 get a
                ' downward stem (2), all others an upward stem (1).
                If AnsichtNotenGerecht = True Then
                    If iGF > 9 Then
                        m1 = 2
                    Else
                        m1 = 1
                    End If
                End If
                ' NoteDrucken prints black when DruckenFarbig is off.
                If AnsichtErsteStimme = True And NotenBild(Sort(i), 9) = 1 Then
                    ' NotenFarbe is set per voice before each call and remains set afterwards.
                    NotenFarbe = FarbeErsteStimme
                    Call NoteDrucken(m, m1, iGF, e)
                End If
                If AnsichtZweiteStimme = True And NotenBild(Sort(i), 9) = 2 Then
                    NotenFarbe = FarbeZweiteStimme
                    Call NoteDrucken(m, m1, iGF, e)
                End If
            End If

            ' With TaktartOffen, an entry whose NotenBildTaktOffenPos column 1 is above 0 prints a
            ' time change in that row at the x in column 2. The time code is taken from the next
            ' entry in Sort order.
            If TaktartOffen = True Then
                If NotenBildTaktOffenPos(Sort(i), 1) > 0 Then
                    Call TaktartDazwischenDrucken(e, NotenBildTaktOffen(Sort(i + 1)), NotenBildTaktOffenPos(Sort(i), 1), NotenBildTaktOffenPos(Sort(i), 2))
                End If
            End If
        Next i

        ' The footer comes last and depends on ZeileYDrucker from DruckerInitNotenblatt.
        Call FussZeileDrucken(e)

    End Sub

    ''' <summary>
    ''' Prints the raster sheet that RasterBlattRechnen laid out, as RasterBlattZeichnen shows it:
    ''' its millimetres from the page corner less the hard margins, turned into the default unit of
    ''' 1/100 inch (under Mono, text in a page unit of millimetres lands in the wrong place).
    ''' </summary>
    Public Sub RasterBlattDrucken(ByVal e As PrintPageEventArgs)
        '----------------------------------------------------
        Dim RasterArrayA As Integer
        Dim x1, x2, y1, y2 As Single
        ' mm converts millimetres to hundredths of an inch: 100 / 25.4 ≈ 3.937. A point 30 mm from
        ' the paper edge with a 6.35 mm hard margin lands at (30 - 6.35) * 3.937 ≈ 93.1.
        Dim mm As Single = 100 / 25.4

        Dim penR As New Pen(Color.Green, 1)
        Dim penT As New Pen(Color.Red, 1)
        Dim penK As New Pen(Color.Black, 2)
        Dim BrushB As New SolidBrush(Color.Black)
        Dim Schrift12 As New Font("Arial", 12)
        Dim Schrift12Bold As New Font("Arial", 12, FontStyle.Bold)

        ' In black and white both line pens turn black; penK is black in any case.
        If DruckenFarbig = False Then
            penR.Color = Color.Black
            penT.Color = Color.Black
        End If

        ' Entry 0 carries only the heading text, drawn in bold at its point.
        x1 = (RasterArrayXa(0) - DruckBereichsAnfangX) * mm
        y1 = (RasterArrayY(0) - DruckBereichsAnfangY) * mm
        e.Graphics.DrawString(RasterArrayText(0), Schrift12Bold, BrushB, x1, y1)
        RasterArrayA = 1
        ' From entry 1 on, each entry is a horizontal line from Xa to Xe at height Y, until the
        ' first entry whose Y is 0 or less. Entry 1 is drawn red, stops 5 mm short of Xe, and has
        ' bold labels at both ends. Later entries are drawn green, with one label 8 mm left of the
        ' start and 2 mm higher.
        Do While RasterArrayY(RasterArrayA) > 0
            x1 = (RasterArrayXa(RasterArrayA) - DruckBereichsAnfangX) * mm
            x2 = (RasterArrayXe(RasterArrayA) - DruckBereichsAnfangX) * mm
            y1 = (RasterArrayY(RasterArrayA) - DruckBereichsAnfangY) * mm
            If RasterArrayA = 1 Then
                e.Graphics.DrawLine(penT, x1, y1, x2 - 5 * mm, y1)
                e.Graphics.DrawString(RasterArrayText(RasterArrayA), Schrift12Bold, BrushB, x1 - 8 * mm, y1 - 2 * mm)
                e.Graphics.DrawString(RasterArrayText(RasterArrayA), Schrift12Bold, BrushB, x2 - 3 * mm, y1 - 2 * mm)
            Else
                e.Graphics.DrawLine(penR, x1, y1, x2, y1)
                e.Graphics.DrawString(RasterArrayText(RasterArrayA), Schrift12, BrushB, x1 - 8 * mm, y1 - 2 * mm)
            End If
            RasterArrayA += 1
        Loop
        ' Entries 50 to 55 form a polyline of five black segments of width 2, each running from
        ' entry n to entry n + 1.
        For RasterArrayA = 50 To 54
            x1 = (RasterArrayXa(RasterArrayA) - DruckBereichsAnfangX) * mm
            y1 = (RasterArrayY(RasterArrayA) - DruckBereichsAnfangY) * mm
            x2 = (RasterArrayXa(RasterArrayA + 1) - DruckBereichsAnfangX) * mm
            y2 = (RasterArrayY(RasterArrayA + 1) - DruckBereichsAnfangY) * mm
            e.Graphics.DrawLine(penK, x1, y1, x2, y2)
        Next RasterArrayA
        penR.Dispose() : penT.Dispose() : penK.Dispose() : BrushB.Dispose() : Schrift12.Dispose() : Schrift12Bold.Dispose()

    End Sub

    ''' <summary>
    ''' Prints one page of the song list of folder Pfad, laid out in millimetres like StücklistPDF
    ''' and turned into the default unit of 1/100 inch: 50 files a page, a gap after every fifth. pStückListe (next file), StückZähler, StückTitel
    ''' and Blatt carry the list to the next page; after the last page they start again for the
    ''' next print.
    ''' </summary>
    Public Sub StückListeDrucken(ByVal e As PrintPageEventArgs)
        '----------------------------------------------------
        Dim FilePath() As String
        Dim DateiDatum As Date
        Dim MonthBackDate As Date
        Dim DateiNr As Integer
        Dim i As Integer
        Dim KlammerPos, UnterstrichPos As Integer
        Dim filehandle As Integer
        Dim StückInfoNummer As Integer
        Dim Zeile, Spalte As Single
        Dim Überspringen As Single
        Dim StückDateiName As String
        Dim StückTitelText As String
        Dim SuchText As String
        Dim AktuelleAkkordWechselText As String = ""
        Dim AkkordCurrentDate As String = ""
        Dim WinkelSchrift As Single = 4.5
        Dim Okay As Boolean = False
        Dim mm As Single = 100 / 25.4

        Dim schrift As New Font("Arial", 10)
        Dim schrift2 As New Font("Arial", 12)

        ' The search-text lists are filled on every page before StückInfoText is called below.
        frmZitherSuchen.SuchTextKategorieFüllen()
        frmZitherSuchen.SuchTextLandFüllen()
        frmZitherSuchen.SuchTextRegionFüllen()
        frmZitherSuchen.SuchTextAnlassFüllen()

        ' Only files written in the last StückListeMonate months are listed. The value 1000 is
        ' labelled as everything in the heading, but it still filters at 1000 months back.
        MonthBackDate = DateTime.Now.AddMonths(-StückListeMonate)
        ' The folder is read and sorted again on every page, so pStückListe indexes the same file
        ' from page to page as long as the folder stays unchanged.
        FilePath = System.IO.Directory.GetFiles(Pfad)
        Array.Sort(FilePath)

        ' Here Zeile is the x position and Spalte the y position, both in millimetres and
        ' multiplied by mm when drawn. Each entry moves Spalte down by WinkelSchrift, which is 4.5
        ' mm.
        Zeile = 16
        Spalte = 15
        If StückListeMonate = 1000 Then
            e.Graphics.DrawString(frmZitherSprache.UebersetzenSatz("Stückliste vom Ordner:  ") & Pfad & "  " & frmZitherSprache.UebersetzenWort("Alles"), schrift2, Brushes.Black, Zeile * mm, Spalte * mm)
        Else
            e.Graphics.DrawString(frmZitherSprache.UebersetzenSatz("Stückliste vom Ordner:  ") & Pfad & "  " & CStr(StückListeMonate) & " " & frmZitherSprache.UebersetzenWort("Monate"), schrift2, Brushes.Black, Zeile * mm, Spalte * mm)
        End If
        Spalte = Spalte + WinkelSchrift
        ' In the page header, Blatt is the page number; the art-1 header adds that titles are
        ' shown without their bracket or underscore part.
        If StückListeArt = 0 Then e.Graphics.DrawString(frmZitherSprache.UebersetzenWort("Blatt ") & CStr(Blatt) & frmZitherSprache.UebersetzenSatz("  (gedruckt vom Programm  ") & frmZither.Text & "  " & frmZitherSprache.UebersetzenWort("am ") & CStr(Date.Today) & ")", schrift, Brushes.Black, Zeile * mm, Spalte * mm)
        If StückListeArt = 1 Then e.Graphics.DrawString(frmZitherSprache.UebersetzenWort("Blatt ") & CStr(Blatt) & frmZitherSprache.UebersetzenSatz(" ohne Klammer/Underline  (gedruckt vom Programm  ") & frmZither.Text & "  " & frmZitherSprache.UebersetzenWort("am ") & CStr(Date.Today) & ")", schrift, Brushes.Black, Zeile * mm, Spalte * mm)
        ' The gap after the header is 2.5 × 4.5 = 11.25 mm.
        Spalte = CType(Spalte + (2.5 * WinkelSchrift), Single)

        For DateiNr = pStückListe To FilePath.Length - 1
            DateiDatum = System.IO.Directory.GetLastWriteTime(FilePath(DateiNr))
            StückDateiName = System.IO.Path.GetFileNameWithoutExtension(FilePath(DateiNr))
            ' The title is the file name cut at the earlier of the first "(" and "_".
            StückTitelText = StückDateiName
            KlammerPos = StückDateiName.IndexOf("(")
            UnterstrichPos = StückDateiName.IndexOf("_")
            ' Example: in "Waltz(2)_b" the "(" is at index 5 and the "_" at index 8, so the title
            ' is "Waltz". A "(" or "_" at index 0 does not cut, because both tests require a
            ' position above 0.
            If KlammerPos > 0 And (UnterstrichPos < 0 Or KlammerPos < UnterstrichPos) Then StückTitelText = StückDateiName.Substring(0, KlammerPos)
            If UnterstrichPos > 0 And (KlammerPos < 0 Or UnterstrichPos < KlammerPos) Then StückTitelText = StückDateiName.Substring(0, UnterstrichPos)

            ' Art 1 lists a title equal to the one before only once.
            If System.IO.Path.GetExtension(FilePath(DateiNr)) = ".zit" And DateiDatum >= MonthBackDate And (StückListeArt = 0 Or StückTitel <> StückTitelText) Then
                ' StückInfoNummer is reset so that a file that cannot be read is listed with info
                ' number 0.
                StückInfoNummer = 0
                Try
                    ' FreeFile returns an unused file number for the FileOpen/Input calls.
                    ' FileClose without arguments closes every file opened that way, on both the
                    ' normal and the error path.
                    filehandle = FreeFile()
                    FileOpen(filehandle, FilePath(DateiNr), OpenMode.Input)
                    ' The 17th field of the song file holds the piece's info bits.
                    Input(filehandle, AktuelleAkkordWechselText)
                    Input(filehandle, AkkordCurrentDate)
                    For i = 1 To 14
                        ' Fields 3 to 16 are read into Überspringen only to step past them.
                        Input(filehandle, Überspringen)
                    Next i
                    Input(filehandle, StückInfoNummer)
                    FileClose()
                Catch ex As Exception
                    FileClose()
                End Try
                SuchText = frmZitherSuchen.StückInfoText(StückInfoNummer, "A", 0)

                ' StückTitel holds the last listed title for the art-1 duplicate test, and it
                ' carries over from one page to the next.
                StückTitel = StückTitelText
                StückZähler = StückZähler + 1
                ' The counter is right-aligned by hand: a one-digit number moves 4 mm in and a
                ' two-digit number 2 mm in.
                Select Case StückZähler
                    Case 1 To 9
                        e.Graphics.DrawString(CStr(StückZähler), schrift, Brushes.Black, (Zeile + 4) * mm, Spalte * mm)
                    Case 10 To 99
                        e.Graphics.DrawString(CStr(StückZähler), schrift, Brushes.Black, (Zeile + 2) * mm, Spalte * mm)
                    Case Is > 99
                        e.Graphics.DrawString(CStr(StückZähler), schrift, Brushes.Black, Zeile * mm, Spalte * mm)
                End Select
                ' Art 0 shows the full file name with the date at +110 mm and the info text at
                ' +135 mm. Art 1 shows the cut title with the date and info 20 mm further left.
                If StückListeArt = 0 Then
                    e.Graphics.DrawString(StückDateiName, schrift, Brushes.Black, (Zeile + 15) * mm, Spalte * mm)
                    e.Graphics.DrawString(CStr(DateiDatum.Date), schrift, Brushes.Black, (Zeile + 110) * mm, Spalte * mm)
                    e.Graphics.DrawString(SuchText, schrift, Brushes.Black, (Zeile + 135) * mm, Spalte * mm)
                Else
                    e.Graphics.DrawString(StückTitelText, schrift, Brushes.Black, (Zeile + 15) * mm, Spalte * mm)
                    e.Graphics.DrawString(CStr(DateiDatum.Date), schrift, Brushes.Black, (Zeile + 90) * mm, Spalte * mm)
                    e.Graphics.DrawString(SuchText, schrift, Brushes.Black, (Zeile + 115) * mm, Spalte * mm)
                End If
                Spalte = Spalte + WinkelSchrift
                ' After the 50th entry the next page starts with the file after it.
                If StückZähler Mod 50 = 0 Then
                    Okay = True
                    Exit For
                End If
                ' Every fifth entry adds a 3 mm gap below it.
                If StückZähler Mod 5 = 0 Then Spalte = Spalte + 3
            End If
        Next DateiNr

        ' Exit For leaves DateiNr on the 50th listed file, so the next page starts one file later.
        ' If no break happened the list is finished, and all shared counters return to their start
        ' values for the next print.
        If Okay = True Then
            e.HasMorePages = True
            pStückListe = DateiNr + 1
            Blatt = Blatt + 1
        Else
            e.HasMorePages = False
            pStückListe = 0
            StückZähler = 0
            StückTitel = ""
            Blatt = 1
        End If
        schrift.Dispose() : schrift2.Dispose()

    End Sub

End Module
