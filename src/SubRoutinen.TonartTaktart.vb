' Draws the key signatures and time signatures onto the sheet panel, draws the symbol source rows,
' sets up the sector positions, and builds the key and time-signature summary texts. The routines
' share module-level state: the per-line arrays Tonart and Taktart, the window start ObersteZeile,
' the line positions ZeileY, the staff offsets NotenPosY, and the scale factor VGFaktor. Symbols
' go through ZeichenZeichnen, which reads the shared xZeichen, yZeichen and ZeichenFarbe, so each
' caller sets these just before the call. The drawing routines cover at most three lines, from
' ObersteZeile to ObersteZeile + 2, clamped to ZeilenMax. The text routines fill TonartText and
' TaktartText and draw nothing.
Option Strict Off
Option Explicit On
Partial Module SubRoutinen

    '-------------------------------------------------------------------------
    Friend Sub ZeichenQuelleZeichnen()
        '-------------------------------------------------------------------------
        ' Zeichen aus Zeichen-Quelle zeichnen, für späteren direkten Zugriff
        '-------------------------------------------------------------------------
        Dim ZeichenIndex As Short
        ' All source symbols use the key of the top visible line, so symbols drawn without an
        ' explicit key digit follow that key rather than a key of their own.
        Dim TonartTmp As Short
        Dim xVGInt As Integer
        Dim y1VGInt, y2VGInt As Integer
        '------------------------------------------------------------------
        Dim grafik As Graphics = frmZither.panNotenblatt.CreateGraphics
        Dim Stift As Pen = New Pen(Color.Red, 1)
        Dim ZeichenSchrift As Font = New Font("Arial", 12)
        Dim BleistiftText As SolidBrush = New SolidBrush(Color.Black)
        '------------------------------------------------------------------
        '---------------------------------------------------------------
        'Zuerst muss die aktuelle Tonart festgestellt sein. Diese wird
        'für das richtige Zeichenen von Ziffern benötigt.
        'Notenzeichen ohne Ziffer werden z.B. in der gleichen Tonart
        'gezeichnet wie die vorherige Note.
        '---------------------------------------------------------------
        TonartTmp = Tonart(ObersteZeile)
        '---------------------------------------------------------------
        If Not AkkordQuelleKorrigiert Then AkkordQuelleSetzen()
        '---------------------------------------------------------------
        ZeileMitteY = 0
        ' ZeileMitteY was reset to 0 just above, so ZeichenZeichnen receives the source rows' Y
        ' values directly instead of an offset from a sheet line.
        y1VGInt = CInt(ZeichenQuelleY1 * VGFaktor)
        y2VGInt = CInt(ZeichenQuelleY2 * VGFaktor)
        '---------------------------------------------------------------
        'mit FOR-Schleife werden die Noten aus der Quelle 1. Reihe gezeichnet
        For ZeichenIndex = 1 To ZeichenQuelleZeichnenMax1
            ' First row: entries 1 to ZeichenQuelleZeichnenMax1 are laid out left to right by
            ' their stored X plus the sheet's left margin, all at height ZeichenQuelleY1 and in
            ' the first-voice colour.
            ZeichenFarbe = FarbeErsteStimme
            xZeichen = NotenBlattLinkerRand + ZeichenQuelleX(ZeichenIndex)
            xVGInt = CInt((NotenBlattLinkerRand + ZeichenQuelleX(ZeichenIndex)) * VGFaktor)
            yZeichen = ZeichenQuelleY1
            ' ZeichenZeichnen reads the shared xZeichen, yZeichen and ZeichenFarbe set above, so
            ' these must stay assigned before each call; ZeichenQuelleWert picks which symbol is
            ' drawn.
            ZeichenZeichnen(ZeichenQuelleWert(ZeichenIndex), TonartTmp, 0)
        Next ZeichenIndex
        '
        'mit FOR-Schleife werden die Noten aus der Quelle 2. Reihe gezeichnet
        For ZeichenIndex = 32 To ZeichenQuelleZeichnenMax2
            ' The second row starts at the fixed index 32, so entries above
            ' ZeichenQuelleZeichnenMax1 and below 32 are never drawn; if ZeichenQuelleZeichnenMax2
            ' is below 32 the loop runs zero times.
            ZeichenFarbe = FarbeErsteStimme
            xZeichen = NotenBlattLinkerRand + ZeichenQuelleX(ZeichenIndex)
            xVGInt = CInt((NotenBlattLinkerRand + ZeichenQuelleX(ZeichenIndex)) * VGFaktor)
            yZeichen = ZeichenQuelleY2
            ZeichenZeichnen(ZeichenQuelleWert(ZeichenIndex), TonartTmp, 0)
        Next ZeichenIndex
        '---------------------------------------------------------------
        'verschiedene Elemente anzeigen
        '---------------------------------------------------------------
        frmZither.lblTeilNr.Visible = True
        '---------------------------------------------------------------
        frmZitherSprache.SpracheNotenBlatt()
        frmZither.lblAkkorde.ForeColor = frmZither.lblZeichen.ForeColor ' Textfarbe der Akkorde (ganz unten) so setzen wie (oben) der Zeichen
        ' The brush, font, pen and graphics created at the start are released here; the symbols
        ' themselves were drawn by ZeichenZeichnen.
        BleistiftText.Dispose()
        ZeichenSchrift.Dispose()
        Stift.Dispose()
        grafik.Dispose()
    End Sub
    '--------------------------------------------------------------------------------
    Friend Sub NotenBlattInit()
        '--------------------------------------------------------------------------------
        '* In dieser Subroutine wird das Koordinaten-Blatt gemäss den
        '* Eintragungen des Benutzers gezeichnet
        '*
        '* Start der Subroutine im Hauptprogramm:
        '*     Call NotenBlattInit
        '*
        '* Kontrolle der Subroutine: fertig (Test am 17.9.03)
        '-----------------------------------------------------------------------------'
        'Position Y der Workspace-Zeilen bestimmen
        ZeilenPosYBerechnen()
        'Oberkante der Sektoren berechnen
        Array.Clear(SektorY, 0, SektorY.Length) ' array SektorY(Sektor) löschen
        ' SektorY is cleared first, so every entry except sectors 1 to 4 is left at 0.
        Dim z As Short
        For z = 1 To 4
            ' A sector's top edge lies half a line spacing plus 3 below its line. Because / gives
            ' a floating result, CInt rounds half to even: ZeileY 100 with ZeilenAbstand 45 gives
            ' 100 + 22.5 + 3 = 125.5, which becomes 126. ZeileY must already be set by
            ' ZeilenPosYBerechnen, called above.
            SektorY(z) = CInt(ZeileY(z) + ZeilenAbstand / 2 + 3)
        Next z
    End Sub
    '---------------------------------------------------------------------------------------------------------
    Friend Sub TonartTextSchreiben()
        '---------------------------------------------------------------------------------------------------------
        'Tonart-Text zusammenstellen: bei jedem Tonart-Wechsel zwischen den Zeilen wird ein Bindestrich
        'und die neue Tonart angehängt.
        '---------------------------------------------------------------------------------------------------------
        Dim z As Short, zTmp As Short
        Dim kein_bindestrich As Boolean = True
        TonartText = ""
        zTmp = Tonart(1)
        For z = 1 To ZeilenZahl
            If Not zTmp = Tonart(z) Then
                TonartText = TonartText + "-"
                kein_bindestrich = True
            End If
            zTmp = Tonart(z)
            ' Key values count sharps when positive and flats when negative, from -4 to 4. Any
            ' other value adds no name, yet a change to it still adds a hyphen, which can leave
            ' "C-" or "C--".
            Select Case Tonart(z)
                Case 0
                    If kein_bindestrich Then TonartText = TonartText + "C"
                Case 1
                    If kein_bindestrich Then TonartText = TonartText + "G"
                Case 2
                    If kein_bindestrich Then TonartText = TonartText + "D"
                Case 3
                    If kein_bindestrich Then TonartText = TonartText + "A"
                Case 4
                    If kein_bindestrich Then TonartText = TonartText + "E"
                Case -1
                    If kein_bindestrich Then TonartText = TonartText + "F"
                Case -2
                    'deutsches B oder engl. Bb
                    If kein_bindestrich Then
                        ' German naming is used only when Sprache is exactly "D"; every other
                        ' language setting gets the English flat names Bb, Eb and Ab.
                        If Sprache = "D" Then
                            TonartText = TonartText + "B"
                        Else
                            TonartText = TonartText + "Bb" 'englisches Bb
                        End If
                    End If
                Case -3
                    'deutsches Es oder engl. Eb
                    If kein_bindestrich Then
                        If Sprache = "D" Then
                            TonartText = TonartText + "Es"
                        Else
                            TonartText = TonartText + "Eb"
                        End If
                    End If
                Case -4
                    ' deutsches As oder engl. Ab
                    If kein_bindestrich Then
                        If Sprache = "D" Then
                            TonartText = TonartText + "As"
                        Else
                            TonartText = TonartText + "Ab"
                        End If
                    End If
            End Select
            kein_bindestrich = False
        Next z
    End Sub
    '--------------------------------------------------------------------------------
    Friend Sub VorzeichenSetzen()
        '--------------------------------------------------------------------------------
        '* In dieser Subroutine wird die Tonart gezeichnet
        '-----------------------------------------------------------------------------'
        Dim VorzeichenTonart As Short, TonartIndex As Short
        Dim ObersteZeileTmp As Short
        Dim xNotenBlattInt As Integer
        '
        ZeichenFarbe = FarbeErsteStimme
        '
        ObersteZeileTmp = ObersteZeile + 2
        If ObersteZeileTmp > ZeilenMax Then ObersteZeileTmp = ZeilenMax
        ' Here the left margin is taken unscaled and goes into xZeichen as is, while ZeileMitteY
        ' below is multiplied by VGFaktor.
        xNotenBlattInt = NotenBlattLinkerRand
        For TonartIndex = ObersteZeile To ObersteZeileTmp
            VorzeichenTonart = Tonart(TonartIndex)
            ' ZeileMitteY is the shared vertical offset of the current line; each accidental's
            ' yZeichen is a staff position from NotenPosY added to it.
            ZeileMitteY = CInt(ZeileY(TonartIndex) * VGFaktor)
            ' A positive key draws that many sharps and a negative key that many flats. Key 0, or
            ' any value outside -4 to 4, draws nothing.
            Select Case Tonart(TonartIndex)
                Case 0
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    '-> kein Vorzeichen zeichnen bei Tonart C Dur
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                Case 1
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    '-> 1 Kreuz
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    xZeichen = VorzeichenAbstand + xNotenBlattInt
                    ' The n-th accidental sits n * VorzeichenAbstand right of the margin. Sharps
                    ' use staff positions 14, 11, 15, 12 in that order, and every key repeats the
                    ' positions of the keys before it. Example: margin 50, spacing 10, key 3 puts
                    ' sharps at x 60, 70, 80.
                    yZeichen = NotenPosY(14) + ZeileMitteY
                    ' The first argument 1 selects the sharp symbol; the key is passed along so
                    ' ZeichenZeichnen knows the line's key.
                    ZeichenZeichnen(1, VorzeichenTonart, 0)
                Case 2
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    '-> 2 Kreuz
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    xZeichen = VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(14) + ZeileMitteY
                    ZeichenZeichnen(1, VorzeichenTonart, 0)
                    xZeichen = 2 * VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(11) + ZeileMitteY
                    ZeichenZeichnen(1, VorzeichenTonart, 0)
                Case 3
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    '-> 3 Kreuz
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    xZeichen = VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(14) + ZeileMitteY
                    ZeichenZeichnen(1, VorzeichenTonart, 0)
                    xZeichen = 2 * VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(11) + ZeileMitteY
                    ZeichenZeichnen(1, VorzeichenTonart, 0)
                    xZeichen = 3 * VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(15) + ZeileMitteY
                    ZeichenZeichnen(1, VorzeichenTonart, 0)
                Case 4
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    '-> 4 Kreuz
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    xZeichen = VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(14) + ZeileMitteY
                    ZeichenZeichnen(1, VorzeichenTonart, 0)
                    xZeichen = 2 * VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(11) + ZeileMitteY
                    ZeichenZeichnen(1, VorzeichenTonart, 0)
                    xZeichen = 3 * VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(15) + ZeileMitteY
                    ZeichenZeichnen(1, VorzeichenTonart, 0)
                    xZeichen = 4 * VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(12) + ZeileMitteY
                    ZeichenZeichnen(1, VorzeichenTonart, 0)
                Case -1
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    '-> 1 Be
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    xZeichen = VorzeichenAbstand + xNotenBlattInt
                    ' Flats use staff positions 10, 13, 9, 12 in that order. The first argument -1
                    ' selects the flat symbol, and X advances by VorzeichenAbstand exactly as for
                    ' sharps.
                    yZeichen = NotenPosY(10) + ZeileMitteY
                    ZeichenZeichnen(-1, VorzeichenTonart, 0)
                Case -2
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    '-> 2 Be
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    xZeichen = VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(10) + ZeileMitteY
                    ZeichenZeichnen(-1, VorzeichenTonart, 0)
                    xZeichen = 2 * VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(13) + ZeileMitteY
                    ZeichenZeichnen(-1, VorzeichenTonart, 0)
                Case -3
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    '-> 3 Be
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    xZeichen = VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(10) + ZeileMitteY
                    ZeichenZeichnen(-1, VorzeichenTonart, 0)
                    xZeichen = 2 * VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(13) + ZeileMitteY
                    ZeichenZeichnen(-1, VorzeichenTonart, 0)
                    xZeichen = 3 * VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(9) + ZeileMitteY
                    ZeichenZeichnen(-1, VorzeichenTonart, 0)
                Case -4
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    '-> 4 Be
                    'xxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxxx
                    xZeichen = VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(10) + ZeileMitteY
                    ZeichenZeichnen(-1, VorzeichenTonart, 0)
                    xZeichen = 2 * VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(13) + ZeileMitteY
                    ZeichenZeichnen(-1, VorzeichenTonart, 0)
                    xZeichen = 3 * VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(9) + ZeileMitteY
                    ZeichenZeichnen(-1, VorzeichenTonart, 0)
                    xZeichen = 4 * VorzeichenAbstand + xNotenBlattInt
                    yZeichen = NotenPosY(12) + ZeileMitteY
                    ZeichenZeichnen(-1, VorzeichenTonart, 0)
            End Select
        Next TonartIndex
    End Sub
    '--------------------------------------------------------------------------------
    Friend Sub TaktartTextSchreiben()
        '--------------------------------------------------------------------------------
        'Taktart-Text zusammenstellen: bei jedem Taktart-Wechsel zwischen den Zeilen wird ein Bindestrich
        'und die neue Taktart angehängt.
        '---------------------------------------------------------------------------------------------------------
        Dim z As Short, zTmp As Short
        Dim kein_bindestrich As Boolean = True
        TaktartText = ""
        ' Taktart holds two-digit codes: numerator digit, then denominator digit (24 means 2/4, 68
        ' means 6/8). The code 11 stands for the open-ended measure and is shown as "1/1".
        zTmp = Taktart(1)
        For z = 1 To ZeilenZahl
            ' Example: codes 34, 34, 68 with SchlagWahl 3 give "3/4(1+3) - 6/8(1+3)". A code not
            ' listed below still adds the separator on a change but no name.
            If Not zTmp = Taktart(z) Then
                TaktartText = TaktartText + " - "
                kein_bindestrich = True
            End If
            zTmp = Taktart(z)
            Select Case Taktart(z)
                Case 24
                    'a la 2/4
                    If kein_bindestrich Then TaktartText = TaktartText + "2/4"
                Case 34
                    'a la 3/4
                    If kein_bindestrich Then
                        ' When SchlagWahl is 3, only 3/4, 3/8 and 6/8 get the "(1+3)" suffix; 2/4,
                        ' 4/4, 9/8 and 1/1 never do.
                        If SchlagWahl = 3 Then
                            TaktartText = TaktartText + "3/4(1+3)"
                        Else
                            TaktartText = TaktartText + "3/4"
                        End If
                    End If
                Case 44
                    'a la 4/4
                    If kein_bindestrich Then TaktartText = TaktartText + "4/4"
                Case 38
                    'a la 3/8
                    If kein_bindestrich Then
                        If SchlagWahl = 3 Then
                            TaktartText = TaktartText + "3/8(1+3)"
                        Else
                            TaktartText = TaktartText + "3/8"
                        End If
                    End If
                Case 68
                    'a la 6/8
                    If kein_bindestrich Then
                        If SchlagWahl = 3 Then
                            TaktartText = TaktartText + "6/8(1+3)"
                        Else
                            TaktartText = TaktartText + "6/8"
                        End If
                    End If
                Case 98
                    'a la 9/8
                    If kein_bindestrich Then TaktartText = TaktartText + "9/8"
                Case 11
                    If kein_bindestrich Then TaktartText = TaktartText + "1/1" ' offenes Ende
            End Select
            kein_bindestrich = False
        Next z
    End Sub
    '--------------------------------------------------------------------------------
    Friend Sub TaktartUntersuch()
        '--------------------------------------------------------------------------------
        Dim z As Integer
        ' The flag is reset first, so it ends True only if some line in the loop range still has
        ' code 11.
        TaktartOffen = False
        ' The fixed range 1 to 9 is checked no matter what ZeilenZahl is.
        For z = 1 To 9
            If Taktart(z) = 11 Then
                TaktartOffen = True
            End If
        Next z
    End Sub
    '--------------------------------------------------------------------------------
    Friend Sub TaktartSetzen()
        '--------------------------------------------------------------------------------
        '* In dieser Subroutine wird die Taktart gezeichnet
        '-----------------------------------------------------------------------------'
        Dim TaktartIndex As Short, TaktartIndexTmp As Short, YMittelAbstand As Short, YUnterAbstand As Short
        Dim xTonartSymbol, yTonartSymbol As Integer
        Dim xNotenBlattInt As Integer
        '------------------------------------------------------------------
        Dim grafik As Graphics = frmZither.panNotenblatt.CreateGraphics
        Dim BleistiftText As SolidBrush = New SolidBrush(Color.Black)
        ' The digit size follows VGFaktor, so the time signature grows and shrinks with the sheet;
        ' at VGFaktor 1 it is 15 points.
        Dim TaktartSchrift As Font = New Font("Arial", 15 * VGFaktor)
        '------------------------------------------------------------------
        YMittelAbstand = 0
        ' The numerator is drawn at the anchor and the denominator 18 * VGFaktor lower, giving the
        ' stacked form of a time signature.
        YUnterAbstand = CShort(18 * VGFaktor)
        ' Unlike VorzeichenSetzen, the margin is scaled here, because every coordinate in this
        ' routine goes straight to DrawString in panel pixels.
        xNotenBlattInt = CInt(NotenBlattLinkerRand * VGFaktor)
        '------------------------------------------------------------------
        'Taktart der Zeilen eintragen
        '------------------------------------------------------------------
        TaktartIndexTmp = ObersteZeile + 2
        If TaktartIndexTmp > ZeilenMax Then TaktartIndexTmp = ZeilenMax
        For TaktartIndex = ObersteZeile To TaktartIndexTmp
            ' ZeileMitteY is overwritten for each line. After the loop it holds the last drawn
            ' line's value, which other code reading this shared field will see.
            ZeileMitteY = CInt(ZeileY(TaktartIndex) * VGFaktor)
            Select Case Taktart(TaktartIndex)
                Case 24
                    '2/4
                    xTonartSymbol = CInt((Math.Abs(Tonart(TaktartIndex)) + 1) * VorzeichenAbstand * VGFaktor + xNotenBlattInt)
                    ' Vertically it is anchored at staff position 14, the same position as the
                    ' first sharp, scaled together with the line's middle.
                    yTonartSymbol = CInt(NotenPosY(14) * VGFaktor + ZeileMitteY)
                    ' DrawString takes the top-left corner of the text, so the upper digit starts
                    ' at the anchor and the lower one YUnterAbstand below it.
                    grafik.DrawString("2", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YMittelAbstand))
                    grafik.DrawString("4", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YUnterAbstand))
                Case 34
                    '3/4
                    xTonartSymbol = CInt((Math.Abs(Tonart(TaktartIndex)) + 1) * VorzeichenAbstand * VGFaktor + xNotenBlattInt)
                    yTonartSymbol = CInt(NotenPosY(14) * VGFaktor + ZeileMitteY)
                    grafik.DrawString("3", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YMittelAbstand))
                    grafik.DrawString("4", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YUnterAbstand))
                Case 44
                    '4/4
                    xTonartSymbol = CInt((Math.Abs(Tonart(TaktartIndex)) + 1) * VorzeichenAbstand * VGFaktor + xNotenBlattInt)
                    yTonartSymbol = CInt(NotenPosY(14) * VGFaktor + ZeileMitteY)
                    grafik.DrawString("4", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YMittelAbstand))
                    grafik.DrawString("4", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YUnterAbstand))
                Case 38
                    '3/8
                    xTonartSymbol = CInt((Math.Abs(Tonart(TaktartIndex)) + 1) * VorzeichenAbstand * VGFaktor + xNotenBlattInt)
                    yTonartSymbol = CInt(NotenPosY(14) * VGFaktor + ZeileMitteY)
                    grafik.DrawString("3", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YMittelAbstand))
                    grafik.DrawString("8", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YUnterAbstand))
                Case 68
                    '6/8
                    xTonartSymbol = CInt((Math.Abs(Tonart(TaktartIndex)) + 1) * VorzeichenAbstand * VGFaktor + xNotenBlattInt)
                    yTonartSymbol = CInt(NotenPosY(14) * VGFaktor + ZeileMitteY)
                    grafik.DrawString("6", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YMittelAbstand))
                    grafik.DrawString("8", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YUnterAbstand))
                Case 98
                    '9/8
                    xTonartSymbol = CInt((Math.Abs(Tonart(TaktartIndex)) + 1) * VorzeichenAbstand * VGFaktor + xNotenBlattInt)
                    yTonartSymbol = CInt(NotenPosY(14) * VGFaktor + ZeileMitteY)
                    grafik.DrawString("9", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YMittelAbstand))
                    grafik.DrawString("8", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YUnterAbstand))
                Case 11
                    '1/1
                    xTonartSymbol = CInt((Math.Abs(Tonart(TaktartIndex)) + 1) * VorzeichenAbstand * VGFaktor + xNotenBlattInt)
                    yTonartSymbol = CInt(NotenPosY(14) * VGFaktor + ZeileMitteY)
                    ' The open-ended code 11 is drawn as 1 over 1 in the same place as the other
                    ' time signatures.
                    grafik.DrawString("1", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YMittelAbstand))
                    grafik.DrawString("1", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YUnterAbstand))
            End Select
        Next TaktartIndex
        ' Font, brush and graphics are disposed once after the loop, so all three lines share one
        ' set of drawing objects.
        TaktartSchrift.Dispose()
        BleistiftText.Dispose()
        grafik.Dispose()
    End Sub
    '-------------------------------------------------------------------------
    Friend Sub TaktArtDazwischenSetzen(ByVal tktArt As Integer, ByVal zeile As Integer, ByVal xPos As Integer)
        '-------------------------------------------------------------------------
        'In einer Zeile können Taktart-ändernde Schläge sein.
        'Die neue Taktart an der Stelle xPos in der Zeile kennzeichnen.
        '-------------------------------------------------------------------------
        Dim TaktartIndex As Short, TaktartIndexTmp As Short, YMittelAbstand As Short, YUnterAbstand As Short
        Dim xTonartSymbol, yTonartSymbol As Integer
        '------------------------------------------------------------------
        Dim grafik As Graphics = frmZither.panNotenblatt.CreateGraphics
        Dim BleistiftText As SolidBrush = New SolidBrush(Color.Black)
        ' Mid-line changes use a smaller font (11 instead of 15 points at VGFaktor 1) and their
        ' own offsets, 4 and 19, so they sit slightly lower and closer together than the
        ' line-start time signature.
        Dim TaktartSchrift As Font = New Font("Arial", 11 * VGFaktor)
        '------------------------------------------------------------------
        YMittelAbstand = CShort(4 * VGFaktor)
        ' Both offsets are scaled and truncated to Short through CShort, which rounds; at VGFaktor
        ' 1.5 the lower digit lands 28.5, rounded to 28, pixels below the anchor.
        YUnterAbstand = CShort(19 * VGFaktor)
        'Taktart der Zeilen eintragen
        '------------------------------------------------------------------
        TaktartIndexTmp = ObersteZeile + 2
        If TaktartIndexTmp > ZeilenMax Then TaktartIndexTmp = ZeilenMax
        ' Only the given zeile is drawn. If it lies outside the three visible lines, the loop
        ' finds no match and nothing appears.
        For TaktartIndex = ObersteZeile To TaktartIndexTmp
            If TaktartIndex = zeile Then
                ZeileMitteY = CInt(ZeileY(TaktartIndex) * VGFaktor)
                Select Case tktArt
                    ' Code 14 is drawn the same as 24, as 2/4. Code 11 has no case here, so an
                    ' open-ended change draws nothing.
                    Case 14, 24
                        '2/4
                        xTonartSymbol = CInt((xPos + NotenBlattLinkerRand) * VGFaktor)
                        yTonartSymbol = CInt(NotenPosY(14) * VGFaktor + ZeileMitteY)
                        grafik.DrawString("2", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YMittelAbstand))
                        grafik.DrawString("4", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YUnterAbstand))
                    Case 34
                        '3/4
                        xTonartSymbol = CInt((xPos + NotenBlattLinkerRand) * VGFaktor)
                        yTonartSymbol = CInt(NotenPosY(14) * VGFaktor + ZeileMitteY)
                        grafik.DrawString("3", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YMittelAbstand))
                        grafik.DrawString("4", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YUnterAbstand))
                    Case 44
                        '4/4
                        xTonartSymbol = CInt((xPos + NotenBlattLinkerRand) * VGFaktor)
                        yTonartSymbol = CInt(NotenPosY(14) * VGFaktor + ZeileMitteY)
                        grafik.DrawString("4", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YMittelAbstand))
                        grafik.DrawString("4", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YUnterAbstand))
                    Case 38
                        '3/8
                        xTonartSymbol = CInt((xPos + NotenBlattLinkerRand) * VGFaktor)
                        yTonartSymbol = CInt(NotenPosY(14) * VGFaktor + ZeileMitteY)
                        grafik.DrawString("3", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YMittelAbstand))
                        grafik.DrawString("8", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YUnterAbstand))
                    Case 68
                        '6/8
                        xTonartSymbol = CInt((xPos + NotenBlattLinkerRand) * VGFaktor)
                        yTonartSymbol = CInt(NotenPosY(14) * VGFaktor + ZeileMitteY)
                        grafik.DrawString("6", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YMittelAbstand))
                        grafik.DrawString("8", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YUnterAbstand))
                    Case 98
                        '9/8
                        xTonartSymbol = CInt((xPos + NotenBlattLinkerRand) * VGFaktor)
                        yTonartSymbol = CInt(NotenPosY(14) * VGFaktor + ZeileMitteY)
                        grafik.DrawString("9", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YMittelAbstand))
                        grafik.DrawString("8", TaktartSchrift, BleistiftText, xTonartSymbol, (yTonartSymbol + YUnterAbstand))
                End Select
            End If
        Next TaktartIndex
        ' The drawing objects are created and freed on every call, so each mid-line change costs
        ' one CreateGraphics on the panel.
        TaktartSchrift.Dispose()
        BleistiftText.Dispose()
        grafik.Dispose()
    End Sub
End Module
