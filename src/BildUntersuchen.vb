Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Module BildUntersuchen

    Private ReadOnly vorwärts As Boolean

    '----------------------------------------------------------------------------------------
    'Sub
    'UrsprungsBildVariablen füllen: Bild-Anfang (erstes Pixel), Breite, Höhe,
    'Farbpalette aufbereiten, Farbtiefe (24 oder 32 Bits)
    'Schwarz/Weiss-Array, BildGrauWert-BildMitLinien-Array aktuell für das ganze Bild setzen
    'ACHTUNG: Ab PB3 sind die Bildgrössen und Gamma-Array-Grössen 1 Pixel grösser als
    '         das Bild !
    '----------------------------------------------------------------------------------------
    Public Sub BildDatenSetzen()

        Dim BildPositionIm24Bild As Integer
        Dim Buffer As String = ""
        Dim bBildMaxBreite As Integer = 3200
        ' 3200 * 1.41 = 4512, so the largest accepted image is 3200 x 4512 pixels.
        Dim bBildMaxHöhe As Integer = bBildMaxBreite * 1.41

        ' These are reset on every call so that flags from a previously loaded file do not carry
        ' over.
        DateiFehler = False

        BildStartOben = False  'Kopie vom Original-Array => Bild oben rechts

        'Bmp-Dateityp ?
        BildPositionIm24Bild = 0
        If Bild(BildPositionIm24Bild) = 66 And Bild(BildPositionIm24Bild + 1) = 77 Then
        Else
            MsgBox(frmZitherSprache.UebersetzenSatz("Das ist keine Bmp-Datei !"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, frmZitherSprache.UebersetzenWort("Zither-Scanner")) '"Das ist keine Bmp-Datei !"
            ' Nothing else is read after a failed "BM" signature check. DateiFehler is the only
            ' signal to the caller.
            DateiFehler = True
            Exit Sub
        End If

        '24-Bit-"Adresse" = Dateigrösse
        BildPositionIm24Bild = 2
        DateiGrösse = ByteZuWert(BildPositionIm24Bild, 4)

        '24-Bit-"Adresse" = Datenanfang
        BildPositionIm24Bild = 10
        BildAnfang = ByteZuWert(BildPositionIm24Bild, 4)

        '24-Bit-"Adresse" = Bildbreite
        BildPositionIm24Bild = 18
        BildBreite = ByteZuWert(BildPositionIm24Bild, 4)

        '24-Bit-"Adresse" = Bildhöhe
        BildPositionIm24Bild = 22
        BildHöhe = ByteZuWert(BildPositionIm24Bild, 4)

        'Bild von oben nach unten oder von unten nach oben lesen ?
        If Not Bild(BildPositionIm24Bild + 3) < 128 Then
            ' The high byte of the height is 128 or more when the stored height is negative. In
            ' BMP this means the rows are stored from top to bottom.
            BildStartOben = True
            BildHöhe = -BildHöhe
        End If

        '24-Bit-"Adresse" = Farbtiefe
        If BildBreite < 1 Or BildHöhe < 1 Or BildBreite > bBildMaxBreite Or BildHöhe > bBildMaxHöhe Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Die Bmp-Datei ist mit ") & BildBreite & " x " & BildHöhe & frmZitherSprache.UebersetzenSatz(" zu gross ! (max. ") & bBildMaxBreite & "x" & bBildMaxHöhe & ")", MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly, frmZitherSprache.UebersetzenWort("Zither-Scanner")) '"Die Bmp-Datei ist mit " & BildBreite & " x " & BildHöhe & " zu gross ! (max. " & bBildMaxBreite & "x" & bBildMaxHöhe & ")" 
            ' On this path the arrays keep their old size and BildFarbtiefe is not read. Callers
            ' must check DateiFehler before using any image data.
            DateiFehler = True
        Else
            ' The +2 margin in both directions lets neighbour reads such as x+1 in PunkteZeichnen,
            ' and the extra rows written by GrauBildMachen, stay inside the arrays.
            ReDim SchwarzWeiss(BildBreite + 2, BildHöhe + 2)
            ReDim BildGrauWert(BildBreite + 2, BildHöhe + 2)
            ReDim BildOhneLinien(BildBreite + 2, BildHöhe + 2)
            ReDim PixelGesperrt(BildBreite + 2, BildHöhe + 2)

            BildPositionIm24Bild = 28
            ' Offset 28 holds the bits per pixel. Only 24 and 32 change the step width elsewhere;
            ' any other depth is walked with 3 bytes per pixel.
            BildFarbtiefe = ByteZuWert(BildPositionIm24Bild, 2)

            'Bildinfo
            If ScannerNormalBetrieb Then
                ZitherScanner.lblBildInfoNeu.Text = frmZitherSprache.UebersetzenWort("Datei: ") & ScannerPfadUndDateiName & Chr(13) & Chr(10)
                ZitherScanner.lblBildInfoNeu.Text = ZitherScanner.lblBildInfoNeu.Text & frmZitherSprache.UebersetzenWort("Breite=") & BildBreite & frmZitherSprache.UebersetzenWort(", Höhe=") & BildHöhe
            Else
                ZitherScanner.lblBildInfo.Text = "Datei: " & ScannerPfadUndDateiName & Chr(13) & Chr(10) & Chr(13) & Chr(10)
                ZitherScanner.lblBildInfo.Text = ZitherScanner.lblBildInfo.Text & "Breite=" & BildBreite & ", Höhe=" & BildHöhe
            End If
        End If


    End Sub

    '------------------------------------------------------------------------------------
    'Sub
    'Bild in Array 'SchwarzWeiss' uebertragen
    '------------------------------------------------------------------------------------
    Public Sub BildGrauWertZuSchwarzWeiss()

        Dim xGrafikSW As Integer
        Dim yGrafikSW As Integer

        ' The outermost row and column on each side are skipped and keep their earlier black/white
        ' value.
        For yGrafikSW = 1 To BildHöhe - 2
            For xGrafikSW = 1 To BildBreite - 2
                If BildGrauWert(xGrafikSW, yGrafikSW) > SchwelleSchwarzWeiss Then
                    SchwarzWeiss(xGrafikSW, yGrafikSW) = False
                Else
                    SchwarzWeiss(xGrafikSW, yGrafikSW) = True
                End If
            Next

        Next

    End Sub

    '------------------------------------------------------------------------------------
    'Sub
    'Array 'ByteArray' füllen mit Pixeln (Grauwerte) aus der Bilddatei
    '------------------------------------------------------------------------------------
    Public Sub GrauBildMachen()

        Dim xPositionInByteArray As Integer
        Dim yEins As Integer         'Wert 1 oder -1
        Dim Schritt As Integer
        Dim JustArrayIndex As Integer
        Dim Grauwert As Byte

        'Bytes zur Pixelfarbdefinition
        Schritt = 3
        JustArrayIndex = 0

        'Mustersuche: Array löschen
        System.Array.Clear(MusterGefundenName, 0, MusterGefundenName.Length)
        ' Pattern results belong to the previous image and are cleared whenever the grey image is
        ' rebuilt.
        System.Array.Clear(MusterGefundenPosition, 0, MusterGefundenPosition.Length)

        If BildFarbtiefe = 24 Then
            Schritt = 3   'Bytes zur Pixelfarbdefinition
        End If

        If BildFarbtiefe = 32 Then
            Schritt = 4   'Bytes zur Pixelfarbdefinition
        End If

        'Start mit oberem linken Punkt
        xGrafik = 0
        If BildStartOben = True Then
            yGrafik = 0    'Bildausschnitt von oben nach unten lesen
            yEins = 1
        Else
            yGrafik = BildHöhe - 1  'Bildausschnitt von unten nach oben lesen
            yEins = -1
        End If

        '32-Bit-Bild:
        'ACHTUNG: Das Array 'ByteArray' wird einige Bytes zu viel auffüllen, weil als Sicherung für
        '         FindMemoryByte vor allem im breiteren Bild Bytes gelesen werden können,
        '         die aber gar nicht mehr zum Bild gehören
        For xPositionInByteArray = BildAnfang To BildGrösse - 2 Step Schritt

            ' Bottom-up files count yGrafik down and stop at -1. Top-down files may reach
            ' BildHöhe+2, the last index the +2 margin allows.
            If xPositionInByteArray < 0 Or yGrafik < 0 Or yGrafik > BildHöhe + 2 Then
                Exit For
            End If

            Grauwert = BildUntersuchen.GrauWert(xPositionInByteArray)   'Demgemäss passende Pixelfarbe aus Bild holen
            BildGrauWert(xGrafik, yGrafik) = Grauwert

            'SchwarzWeiss
            If Grauwert > SchwelleSchwarzWeiss Then
                SchwarzWeiss(xGrafik, yGrafik) = False
            Else
                SchwarzWeiss(xGrafik, yGrafik) = True
            End If

            'Um eine Pixelbreite
            JustArrayIndex = JustArrayIndex + 1
            xGrafik = xGrafik + 1

            '3 oder 4 Bytes zur Farbdefinition
            If JustArrayIndex >= BildBreite Then

                'Nach einer Zeile muss um 1 nach oben resp. unten gerückt werden
                JustArrayIndex = 0
                xGrafik = 0
                yGrafik = yGrafik + yEins

                '24-Bit: Bilddatei-Array ist in Schritten von vier abzuarbeiten
                If Schritt = 3 Then
                    'Bilddatei-Array ruecken
                    Do Until (xPositionInByteArray + Schritt - BildAnfang) Mod 4 = 0
                        ' BMP rows are padded to a multiple of 4 bytes. Width 5 at 24 bit fills 15
                        ' bytes: after the last pixel the position is BildAnfang+12, and (12+3)
                        ' Mod 4 = 3, so one extra step gives BildAnfang+13. The Next then lands on
                        ' BildAnfang+16, the start of the next row.
                        xPositionInByteArray = xPositionInByteArray + 1
                    Loop
                End If

            End If

        Next

    End Sub

    '------------------------------------------------------------------------------------
    'Sub
    'Array 'BildOhneLinienArray' füllen als Bildvorschau
    '------------------------------------------------------------------------------------
    Public Sub GrauWertZuBildOhneLinienArray()

        Dim Schritt As Integer
        Dim xPositionInBildOhneLinienArray As Integer
        Dim yEins As Integer         'Wert 1 oder -1
        Dim yGrösser As Integer      'y-Array-Position bei Bildanfang
        Dim Grauwert As Integer

        If BildFarbtiefe = 24 Then
            Schritt = 3
        End If

        If BildFarbtiefe = 32 Then
            Schritt = 4
        End If

        xPositionInBildOhneLinienArray = BildAnfang

        'Bild in BildOhneLinien-Array schieben
        If BildStartOben = True Then
            ' This starts one row outside the image because the loop adds yEins before the first
            ' row. The Do loop stops after row yGrösser has been written, so file row order
            ' matches the bitmap direction.
            yGrafik = -1
            yGrösser = BildHöhe - 1
            yEins = 1
        Else
            yGrafik = BildHöhe
            yGrösser = 0
            yEins = -1
        End If

        'Y-Aussenschleife
        Do  'Zeile um Zeile im Bitmap von oben nach unten

            'Von einer Zeile zur neu darüber rücken
            yGrafik = yGrafik + yEins

            'X-Innenzählschleife
            For xGrafik = 0 To BildBreite - 1 'Spalte um Spalte schwarz-stellen im Bitmap

                Grauwert = BildOhneLinien(xGrafik, yGrafik)

                'Drei Farbbytes mit dem Grauwert füllen
                BildOhneLinienArray(xPositionInBildOhneLinienArray) = Grauwert
                BildOhneLinienArray(xPositionInBildOhneLinienArray + 1) = Grauwert
                BildOhneLinienArray(xPositionInBildOhneLinienArray + 2) = Grauwert

                ' 32-bit rows are always a multiple of 4 bytes long, so only the 24-bit case needs
                ' the padding step below. The fourth byte of a 32-bit pixel is left untouched.
                xPositionInBildOhneLinienArray = xPositionInBildOhneLinienArray + Schritt

            Next
            '24-bit-Array muss in Schritten von vier abgearbeitet werden
            If Schritt = 3 Then
                'Array rücken
                Do Until (xPositionInBildOhneLinienArray - BildAnfang) Mod 4 = 0
                    ' This is the same row padding as in GrauBildMachen. Width 5 at 24 bit means
                    ' 15 data bytes plus 1 padding byte per row.
                    xPositionInBildOhneLinienArray = xPositionInBildOhneLinienArray + 1
                Loop
            End If

        Loop While yGrafik <> yGrösser

    End Sub

    '------------------------------------------------------------------------------------
    'Sub
    'Array 'BildKorrArray' füllen als Bildvorschau
    '------------------------------------------------------------------------------------
    Public Sub GrauWertZuBildKorrArray()

        Dim Schritt As Integer
        Dim xPositionInBildKorrArray As Integer
        Dim yEins As Integer         'Wert 1 oder -1
        Dim yGrösser As Integer      'y-Array-Position bei Bildanfang

        If BildFarbtiefe = 24 Then
            Schritt = 3
        End If

        If BildFarbtiefe = 32 Then
            Schritt = 4
        End If

        xPositionInBildKorrArray = BildAnfang

        'Bild in BildKorr-Array schieben
        If BildStartOben = True Then
            yGrafik = -1
            yGrösser = BildHöhe - 1
            yEins = 1
        Else
            yGrafik = BildHöhe
            yGrösser = 0
            yEins = -1
        End If

        'Y-Aussenschleife
        Do  'Zeile um Zeile im Bitmap von oben nach unten

            'Von einer Zeile zur neu darüber rücken
            yGrafik = yGrafik + yEins

            'X-Innenzählschleife
            For xGrafik = 0 To BildBreite - 1 'Spalte um Spalte schwarz-stellen im Bitmap

                If SchwarzWeiss(xGrafik, yGrafik) = True Then
                    BildKorrArray(xPositionInBildKorrArray) = 0
                    BildKorrArray(xPositionInBildKorrArray + 1) = 0
                    BildKorrArray(xPositionInBildKorrArray + 2) = 0
                Else
                    ' This is in BMP byte order blue, green, red, so white pixels show as a light
                    ' blue tint and black pixels as pure black.
                    BildKorrArray(xPositionInBildKorrArray) = 255
                    BildKorrArray(xPositionInBildKorrArray + 1) = 230
                    BildKorrArray(xPositionInBildKorrArray + 2) = 230
                End If

                xPositionInBildKorrArray = xPositionInBildKorrArray + Schritt

            Next

            '24-bit-Array muss in Schritten von vier abgearbeitet werden
            If Schritt = 3 Then
                'Array rücken
                Do Until (xPositionInBildKorrArray - BildAnfang) Mod 4 = 0
                    xPositionInBildKorrArray = xPositionInBildKorrArray + 1
                Loop
            End If

        Loop While yGrafik <> yGrösser

    End Sub

    '-----------------------------------------------------------------------------------
    'Function
    '-----------------------------------------------------------------------------------
    Public Function GrauWert(ByVal pArray As Integer) As Byte

        Dim pRot As Byte
        Dim pGrün As Byte
        Dim pBlau As Byte

        Dim pMittelwert As Integer

        pBlau = Bild(pArray)
        pGrün = Bild(pArray + 1)
        pRot = Bild(pArray + 2)

        'RGB-Durchschnitt gewichtet ?
        pMittelwert = ((28 * pBlau) + (151 * pGrün) + (77 * pRot)) / 256

        ' The weights 28+151+77 add up to 256, so the result stays in 0..255. Example: B=G=R=200
        ' gives 51200/256 = 200. Bytes are read in BMP order blue, green, red.
        GrauWert = CByte(pMittelwert)

    End Function

    '-----------------------------------------------------------------------------------
    'Function
    '-----------------------------------------------------------------------------------
    Public Function ByteZuWert(ByVal pArray As Integer, ByVal byteAnzahl As Integer) As Integer


        Select Case byteAnzahl

            Case 2
                ' This is little-endian. The bytes 32, 3 give 32 + 3*256 = 800. Any byteAnzahl
                ' other than 2, 3 or 4 returns 0.
                ByteZuWert = Bild(pArray) + Bild(pArray + 1) * 256

            Case 3
                ByteZuWert = Bild(pArray) + Bild(pArray + 1) * 256 + Bild(pArray + 2) * 65536

            Case 4
                ByteZuWert = Bild(pArray) + Bild(pArray + 1) * 256 + Bild(pArray + 2) * 65536 + (CInt(Bild(pArray + 3)) << 24)

        End Select

    End Function

    '-----------------------------------------------------------------------------------
    'Pixel in Hauptfenster anzeigen
    '-----------------------------------------------------------------------------------
    Public Sub PunkteZeichnen()

        Dim xZeichnen As Integer
        Dim yZeichnen As Integer
        Dim yZeichnenLupe As Integer
        Dim xZeichnenMusterKorr As Integer
        Dim yZeichnenMusterKorr As Integer
        Dim xMusterKorrRahmen As Integer
        Dim yZeichnenMin As Integer
        Dim yZeichnenMax As Integer
        Dim MusterKorrWert As Integer
        Dim pSchwarz As Pen
        Dim pMarkiert As Pen
        Dim pWeiss As Pen
        Dim pMusterKorr As Pen
        Dim pMusterKorrMarkiert As Pen
        Dim pMusterGrün As Pen
        Dim VollSchwarz As SolidBrush
        Dim VollWeiss As SolidBrush
        Dim VollMagenta As SolidBrush
        Dim myBrush As SolidBrush

        Dim myPictureBox As Graphics

        'PictureBox1 löschen
        pSchwarz = New Pen(Color.Black)
        pMarkiert = New Pen(Color.Orange)
        pWeiss = New Pen(Color.White)
        pMusterKorr = New Pen(Color.DarkRed)
        pMusterKorrMarkiert = New Pen(Color.Red)
        pMusterGrün = New Pen(Color.Green)

        Abbruch = False
        ZeichnenAktiv = True

        'Während die Punkte gezeichnet werden, nicht blättern oder verändern: Bildlaufleisten abstellen 
        ZitherScanner.hscSchwellWert.Enabled = False
        ZitherScanner.vscBild.Enabled = False
        ZitherScanner.hscBild.Enabled = False

        ZitherScanner.PictureBox1.AutoSize = False
        ZitherScanner.PictureBox1.Width = ZitherScanner.Panel1.Width - 20
        ZitherScanner.PictureBox1.Height = ZitherScanner.Panel1.Height - 20
        ZitherScanner.PictureBox1.Left = ZitherScanner.Panel1.Left
        ZitherScanner.PictureBox1.Top = ZitherScanner.Panel1.Top

        ' Graphics from CreateGraphics are not kept by the control. A repaint of PictureBox1 wipes
        ' what is drawn here. They are taken after the resize above, so they cover the new size.
        myPictureBox = ZitherScanner.PictureBox1.CreateGraphics
        myPictureBox.Clear(Color.White)

        yZeichnenMin = BildOffsetY   'Oberste Pixelzeile (linker oberer Punkt)
        yZeichnenMax = yZeichnenMin + ZitherScanner.PictureBox1.Height  'Unterste Pixelzeile
        ' The last row is clamped to the image. The visible height is taken in screen pixels and
        ' is not divided by Lupe.
        If yZeichnenMax > BildHöhe - 1 Then
            yZeichnenMax = BildHöhe - 1
        End If

        'Übersicht-Pixelarray muss von jeder Bildpunkt-Neuberechnung neu eingefüllt werden
        If MausAktion = 14 Then
            TestRoutinen.MusterZeichnen()
        End If

        'Vertikale Laufleiste beachten, indem nur der sichtbare Bildausschnitt gezeichnet wird
        For yZeichnen = yZeichnenMin To yZeichnenMax    'Zeile um Zeile im Bitmap von oben nach unten

            ' This gives the row relative to the topmost visible row. It is multiplied by Lupe
            ' only in the zoomed cases.
            yZeichnenLupe = yZeichnen - BildOffsetY

            Select Case Lupe

                Case 1   'Linien zeichnen

                    'X-Innenzählschleife
                    For xZeichnen = 0 To BildBreite - 1 'Spalte um Spalte schwarz-stellen im Bitmap

                        If SchwarzWeiss(xZeichnen, yZeichnen) = True Then
                            'Bild-Start oben links
                            myPictureBox.DrawLine(pSchwarz, xZeichnen - BildOffsetX, yZeichnenLupe, xZeichnen + 1 - BildOffsetX, yZeichnenLupe)
                            ' At the last column this reads index BildBreite, which exists only
                            ' because of the +2 array margin.
                            If SchwarzWeiss(xZeichnen + 1, yZeichnen) = False Then
                                myPictureBox.DrawLine(pSchwarz, xZeichnen + 1 - BildOffsetX, yZeichnenLupe, xZeichnen + 2 - BildOffsetX, yZeichnenLupe)
                            End If
                        End If

                    Next

                Case 2   'Pixel aus dem Original-Bild zeichnen

                    'X-Innenzählschleife
                    For xZeichnen = 0 To BildBreite - 1 'Spalte um Spalte schwarz-stellen im Bitmap
                        If SchwarzWeiss(xZeichnen, yZeichnen) = True Then
                            myPictureBox.FillRectangle(Brushes.Black, (xZeichnen - BildOffsetX) * Lupe, (yZeichnenLupe) * Lupe, Lupe, Lupe)
                        End If
                    Next

                Case 4, 6    'Tastenfeld korrigieren

                    'X-Innenzählschleife
                    For xZeichnen = 0 To BildBreite - 1 'Spalte um Spalte schwarz-stellen im Bitmap

                        'Pixel zeichnen
                        If SchwarzWeiss(xZeichnen, yZeichnen) = True Then

                            'Ausfüllfarbe je nach Sperrwert des Pixels
                            If PixelGesperrt(xZeichnen, yZeichnen) = 0 Then
                                myPictureBox.FillRectangle(Brushes.Gray, (xZeichnen - BildOffsetX) * Lupe, (yZeichnenLupe) * Lupe, Lupe, Lupe)
                            End If
                            If PixelGesperrt(xZeichnen, yZeichnen) = 1 Then
                                myPictureBox.FillRectangle(Brushes.LightBlue, (xZeichnen - BildOffsetX) * Lupe, (yZeichnenLupe) * Lupe, Lupe, Lupe)
                            End If
                            If PixelGesperrt(xZeichnen, yZeichnen) > 7 Then
                                myPictureBox.FillRectangle(Brushes.LightGray, (xZeichnen - BildOffsetX) * Lupe, (yZeichnenLupe) * Lupe, Lupe, Lupe)
                            End If
                            myPictureBox.DrawRectangle(pSchwarz, (xZeichnen - BildOffsetX) * Lupe, (yZeichnenLupe) * Lupe, Lupe, Lupe)
                        End If

                        'Falls ohne Pixelveränderer: Übersicht-Tastenfelder zeichnen
                        If MausAktion = 14 Then
                            xZeichnenMusterKorr = xZeichnen - MusterKorrAnfangX
                            yZeichnenMusterKorr = yZeichnen - MusterKorrAnfangY
                            If xZeichnenMusterKorr >= 0 And xZeichnenMusterKorr <= xMusterKorrMax And yZeichnenMusterKorr >= 0 And yZeichnenMusterKorr <= yMusterKorrMax Then

                                ' Values outside 0..255 are drawn red. Below 128 the colour runs
                                ' from black to olive, and 128 and above give a near-white cell
                                ' with blue equal to the value.
                                If MusterKorrektur(xZeichnenMusterKorr, yZeichnenMusterKorr) >= 0 And MusterKorrektur(xZeichnenMusterKorr, yZeichnenMusterKorr) <= 255 Then
                                    MusterKorrWert = MusterKorrektur(xZeichnenMusterKorr, yZeichnenMusterKorr)
                                    If MusterKorrWert < 128 Then
                                        myBrush = New SolidBrush(Color.FromArgb(MusterKorrWert, MusterKorrWert, 0))
                                        myPictureBox.FillRectangle(myBrush, (xZeichnen - BildOffsetX) * Lupe, (yZeichnenLupe) * Lupe, Lupe, Lupe)
                                    Else
                                        myBrush = New SolidBrush(Color.FromArgb(250, 250, MusterKorrWert))
                                        myPictureBox.FillRectangle(myBrush, (xZeichnen - BildOffsetX) * Lupe, (yZeichnenLupe) * Lupe, Lupe, Lupe)
                                    End If
                                Else
                                    myBrush = New SolidBrush(Color.FromArgb(250, 0, 0))
                                    myPictureBox.FillRectangle(myBrush, (xZeichnen - BildOffsetX) * Lupe, (yZeichnenLupe) * Lupe, Lupe, Lupe)
                                End If
                                myBrush.Dispose()
                                myPictureBox.DrawRectangle(pSchwarz, (xZeichnen - BildOffsetX) * Lupe, (yZeichnenLupe) * Lupe, Lupe, Lupe)

                            End If

                        End If

                    Next

                    If MausAktion = 11 Or MausAktion = 12 Or MausAktion = 14 Then
                        pMarkiert.Width = Lupe / 2
                        ' The marker is drawn only when both start coordinates are above 0, so a
                        ' pattern starting in row or column 0 gets no frame.
                        If MusterAnfangX > 0 And MusterAnfangY > 0 Then
                            myPictureBox.DrawRectangle(pMarkiert, (MusterAnfangX - BildOffsetX) * Lupe, (MusterAnfangY - BildOffsetY) * Lupe, (MusterEndeX - MusterAnfangX) * Lupe, (MusterEndeY - MusterAnfangY) * Lupe)
                        End If
                    End If
            End Select

            ' DoEvents lets a click set Abbruch between rows. The scrollbars are switched off
            ' beforehand so that BildOffsetX/Y cannot change while rows are being drawn.
            Application.DoEvents()

            If Abbruch Then
                ' Aborting only ends the row loop. The frames, the border and the re-enabling of
                ' the scrollbars below still run.
                Exit For
            End If

        Next

        If LinienMarkierenAktiv Then
            TestRoutinen.LinienPixelZeichnen()
        End If

        If ZitherScanner.chbMusterZeichnen.Checked Then
            If MausAktion = 14 Then
                'Linien um die Musterkorrektur-Zellen zeichnen
                myPictureBox.DrawLine(pMusterGrün, (20 - BildOffsetX) * Lupe, (MusterLinieY1 - BildOffsetY) * Lupe, (BildBreite - 20 - BildOffsetX) * Lupe, (MusterLinieY1 - BildOffsetY) * Lupe)
                myPictureBox.DrawLine(pMusterGrün, (20 - BildOffsetX) * Lupe, (MusterLinieY2 - BildOffsetY) * Lupe, (BildBreite - 20 - BildOffsetX) * Lupe, (MusterLinieY2 - BildOffsetY) * Lupe)
            End If
        End If

        'Musterkorrektur-Rahmenfelder zeichnen
        For xMusterKorrRahmen = 1 To MusterRahmenMax
            ' Columns 1..4 of MusterRahmen hold x, y, width and height in image pixels. Index 0 is
            ' not drawn.
            myPictureBox.DrawRectangle(pMusterKorr, (MusterRahmen(xMusterKorrRahmen, 1) - BildOffsetX) * Lupe, (MusterRahmen(xMusterKorrRahmen, 2) - BildOffsetY) * Lupe, MusterRahmen(xMusterKorrRahmen, 3) * Lupe, MusterRahmen(xMusterKorrRahmen, 4) * Lupe)
        Next

        'Bildrand zeichnen
        myPictureBox.DrawRectangle(pMusterKorr, (0 - BildOffsetX) * Lupe, (0 - BildOffsetY) * Lupe, BildBreite * Lupe, BildHöhe * Lupe)

        pSchwarz.Dispose()
        pMarkiert.Dispose()
        pWeiss.Dispose()
        pMusterKorr.Dispose()
        pMusterKorrMarkiert.Dispose()
        pMusterGrün.Dispose()
        myPictureBox.Dispose()

        'Bildlaufleisten wieder einschalten
        ZitherScanner.hscSchwellWert.Enabled = True
        ZitherScanner.vscBild.Enabled = True
        ZitherScanner.hscBild.Enabled = True

        ZeichnenAktiv = False

    End Sub

    '-----------------------------------------------------------------------------------
    'Pixel in Hauptfenster anzeigen
    '-----------------------------------------------------------------------------------
    Public Sub BildNeuZeichnen()

        'Im Normalmodus wird erst bei Klick "Bildausschnitt" das Bild gezeichnet.
        'A) 1. Bild wird gezeichnet = Pixel.Gesperrt nil ist programmiert
        '   2. Wenn ich ins linke Bild Pixel setze oder lösche, muss sofort das rechte Bild aktualisiert werden.
        'B) 1. Das Bild wird gezeichnet
        '   2. Ich drehe das Bild
        '   3. Ich zeichne das Pixel-Gesperrt: Eine Zelle sperren
        '      Durch den Drehvorgang waren die Pixel.Gesperrt gelöscht worden, Felder sind nil.

        If ZitherScanner.optLupeOriginal.Checked = False Then
            'Normalansicht
            If ScannerNormalBetrieb = False Then
                'Fremd-Scans nur auf Schaltfäche zeichnen
                PunkteZeichnen()
            End If
        Else
            'Zoom
            GrauWertZuBildOhneLinienArray()   'Erstellt BildOhneLinienArray
            ' In zoom mode the preview is built from BildOhneLinien rather than from SchwarzWeiss.
            BildKorr = ZitherScanner.ByteArrayToBild(BildOhneLinienArray)    'Funktion
            ZitherScanner.PictureBox1.Image = BildKorr
        End If

        'Grössen des Bild Seite 1 neu setzen
        If ScannerNormalBetrieb = False Then
            TestRoutinen.NotenBlattMarkieren()
        End If

    End Sub

    '-----------------------------------------------------------------------------------
    'Weisse Punkte schwärzen: Bleistift-Text wird sichtbar
    '-----------------------------------------------------------------------------------
    Public Sub GrauwertKorrektur(ByVal korrekturBereich As Integer)   'Grauwert (244 oder korrekturBereich=15 für Umrandung

        Dim xKorr As Integer
        Dim yKorr As Integer

        For yKorr = 0 To BildHöhe - 1
            For xKorr = 0 To BildBreite - 1

                'BildGrauWert schwarz anpassen (= Text verstärken)
                If BildGrauWert(xKorr, yKorr) < GrauWertSchwarz + korrekturBereich Then
                    ' This darkening runs before the lightening test below. If GrauWertSchwarz
                    ' were above GrauWertWeiss - korrekturBereich, a darkened pixel would be
                    ' turned white at once.
                    BildGrauWert(xKorr, yKorr) = GrauWertSchwarz
                End If

                'BildGrauWert weiss anpassen (= Hintergrund anhellen)
                If BildGrauWert(xKorr, yKorr) > GrauWertWeiss - korrekturBereich Then
                    BildGrauWert(xKorr, yKorr) = GrauWertWeiss
                End If

            Next
        Next

    End Sub

    '-----------------------------------------------------------------------------------
    'Mittelwerte korrigieren
    '---------------------------------------------------------------------------------------------
    Public Sub GrauwertHintergrundRechnen()

        Dim xKorr As Integer
        Dim yKorr As Integer
        Dim GrauWertHintergrundAnzahl As Integer
        ' The sum needs Long. 3200 * 4512 pixels at 255 is about 3.68 billion, which is more than
        ' Integer can hold. The count, at most 14,438,400, fits in Integer.
        Dim GrauWertHintergrundSumme As Long
        Dim hellerFaktor As Integer = 80

        'Rechnet den Durchschnitt vom Hintergrund runter (nur wirklich helle Pixel)
        For yKorr = 0 To BildHöhe - 1
            For xKorr = 0 To BildBreite - 1
                If BildGrauWert(xKorr, yKorr) > GrauWertWeiss - hellerFaktor Then
                    GrauWertHintergrundAnzahl = GrauWertHintergrundAnzahl + 1
                    GrauWertHintergrundSumme = GrauWertHintergrundSumme + BildGrauWert(xKorr, yKorr)
                End If
            Next
        Next

        ' If no pixel is bright enough, GrauWertHintergrund keeps its previous value.
        If GrauWertHintergrundAnzahl > 0 Then
            GrauWertHintergrund = CInt(CDbl(GrauWertHintergrundSumme) / CDbl(GrauWertHintergrundAnzahl))
        End If

    End Sub

    '-----------------------------------------------------------------------------------
    'Mittelwerte korrigieren
    '---------------------------------------------------------------------------------------------
    Public Sub GrauwertVordergrundRechnen()

        Dim xKorr As Integer
        Dim yKorr As Integer
        Dim GrauWertVordergrundAnzahl As Integer
        Dim GrauWertVordergrundSumme As Long
        Dim dunklerFaktor As Integer = 80

        'Rechnet den Durchschnitt vom Vordergrund runter (nur wirklich dunkle Pixel)
        For yKorr = 0 To BildHöhe - 1
            For xKorr = 0 To BildBreite - 1
                If BildGrauWert(xKorr, yKorr) < GrauWertSchwarz + dunklerFaktor Then
                    GrauWertVordergrundAnzahl = GrauWertVordergrundAnzahl + 1
                    GrauWertVordergrundSumme = GrauWertVordergrundSumme + BildGrauWert(xKorr, yKorr)
                End If
            Next
        Next

        ' If no pixel is dark enough, GrauWertVordergrund keeps its previous value.
        If GrauWertVordergrundAnzahl > 0 Then
            GrauWertVordergrund = CInt(CDbl(GrauWertVordergrundSumme) / CDbl(GrauWertVordergrundAnzahl))
        End If

    End Sub

    ''--------------------------------------------------------------------------------------------
    'Kontrast korrigieren
    'Grauwerte innerhalb der Schwellwerte verstärken, um Kontraste zu erzeugen
    '---------------------------------------------------------------------------------------------
    Public Sub BildKontrastKorrektur()

        'Weisserrand auf schwarz, um Grauwere korrekt zu bestimmen
        WeisserRand()
        'Liefert GrauWertHintergrund
        GrauwertHintergrundRechnen()
        'Liefert GrauWertVordergrund
        GrauwertVordergrundRechnen()

        'SchwelleKontrastSchwarz (GrauWertVordergrund * 2.5 = hoher Kontrast)
        SchwelleKontrastSchwarz = CInt(GrauWertVordergrund * 2.5)
        'SchwelleKontrastSchwarz innerhalb der Schwarz-Weiss-Schwelle
        If SchwelleKontrastSchwarz > SchwelleSchwarzWeiss - 10 Then
            ' CInt rounds halves to even, so a foreground mean of 41 gives 102.5 and becomes 102.
            ' The clamp keeps this threshold at least 10 below SchwelleSchwarzWeiss.
            SchwelleKontrastSchwarz = SchwelleSchwarzWeiss - 10
        End If

        'SchwelleKontrastWeiss (GrauWertHintergrund * 2.5 = hoher Kontrast)
        SchwelleKontrastWeiss = CInt(GrauWertWeiss - 2.5 * (GrauWertWeiss - GrauWertHintergrund))
        'SchwelleKontrastWeiss innerhalb der Schwarz-Weiss-Schwelle
        If SchwelleKontrastWeiss < SchwelleSchwarzWeiss + 10 Then
            ' Example: with GrauWertWeiss 255 and a background mean of 235, 255 - 2.5*20 = 205.
            ' Together with the clamp above, the two thresholds stay at least 20 apart.
            SchwelleKontrastWeiss = SchwelleSchwarzWeiss + 10
        End If

        Dim xKorr As Integer
        Dim yKorr As Integer

        ' Both thresholds must be set before this loop, because it overwrites BildGrauWert and a
        ' second pass would start from the changed values.
        For yKorr = 0 To BildHöhe - 1
            For xKorr = 0 To BildBreite - 1

                'BildGrauWert auf SchwelleKontrastSchwarz schwarz stellen (= Text verstärken)
                If BildGrauWert(xKorr, yKorr) < SchwelleKontrastSchwarz Then
                    BildGrauWert(xKorr, yKorr) = GrauWertSchwarz
                End If

                'BildGrauWert auf SchwelleKontrastWeiss weiss färben (= Hintergrund anhellen)
                If BildGrauWert(xKorr, yKorr) > SchwelleKontrastWeiss Then
                    BildGrauWert(xKorr, yKorr) = GrauWertWeiss
                End If

            Next
        Next

    End Sub

    '------------------------------------------------------------------------------------
    'Randbereich weiss färben: Verhindert Kontrast-Aufhellung des Rand-Schwarzen
    '------------------------------------------------------------------------------------
    Public Sub WeisserRand()

        Dim xZeichnen As Integer
        Dim yZeichnen As Integer
        Dim xZeichnenMax As Integer
        Dim yZeichnenMax As Integer

        Dim weiss As Integer = 255
        Dim randBreite As Integer = 6

        '''''''''''''
        'Zeilenblock 1

        For yZeichnen = 0 To randBreite
            'X-Innenzählschleife
            xZeichnenMax = BildBreite - 1
            For xZeichnen = 0 To xZeichnenMax
                ' With randBreite 6, rows 0..6 are written, which is 7 rows. The bottom block and
                ' both column blocks below are 7 wide as well. The value is 255 directly, not
                ' GrauWertWeiss.
                BildGrauWert(xZeichnen, yZeichnen) = weiss
            Next
        Next

        '''''''''''
        'Zeilenblock 2

        yZeichnenMax = BildHöhe - 1
        For yZeichnen = BildHöhe - randBreite - 1 To yZeichnenMax
            'X-Innenzählschleife
            xZeichnenMax = BildBreite - 1
            For xZeichnen = 0 To xZeichnenMax
                BildGrauWert(xZeichnen, yZeichnen) = weiss
            Next
        Next

        '''''''''''''
        'Zeilenblock 3

        xZeichnenMax = randBreite
        'X-Aussenschleife
        For xZeichnen = 0 To xZeichnenMax
            'Y-Innenzählschleife
            yZeichnenMax = BildHöhe - 1
            For yZeichnen = 0 To yZeichnenMax
                BildGrauWert(xZeichnen, yZeichnen) = weiss
            Next
        Next

        '''''''''''''
        'Zeilenblock 4

        For xZeichnen = BildBreite - 1 - randBreite To BildBreite - 1
            'Y-Innenzählschleife
            yZeichnenMax = BildHöhe - 1
            For yZeichnen = 0 To yZeichnenMax
                BildGrauWert(xZeichnen, yZeichnen) = weiss
            Next
        Next

    End Sub

End Module
