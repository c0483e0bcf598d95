' Finds staff lines and text blocks in the gray-value image BildGrauWert and blanks them out in
' the working copy BildOhneLinien and in SchwarzWeiss. LinienMarkieren scans columns for the top
' edges of dark runs and traces each run to the right. It stores every traced pixel in
' LinienPixelPos: column 0 holds x, 1 holds y, 2 a line number or code, and 3 a negative thickness
' or, later, a positive gap value. NotenLinienSammler splits these entries into contiguous runs,
' numbers them and keeps runs of at least 60 columns as NotenLinieX/Y. LinienEntfernen only
' whitens entries whose column 2 is positive or below -10, so it acts only after column 2 has been
' filled. PixelGesperrt is shared: setting bit 8 blocks a pixel for both scans, and each scan
' clears it when it starts.
Partial Module BildUntersuchen
    ' ************************************************************
    ' *** Textfelder ermitteln und Pixel als gesperrt markieren
    Sub TextFelderSuchen()

        ' Clearing PixelGesperrt drops every lock mark, including bit-8 marks from
        ' LinienMarkieren, so the text search starts with every pixel free.
        Call System.Array.Clear(PixelGesperrt, 0, PixelGesperrt.Length)
        Call System.Array.Clear(Textfelder, 0, Textfelder.Length)

        ' These thresholds are read by TextFelderSuchenHorizontal. A row counts as text while the
        ' pixels per colour change stay at 5 or fewer. A run of more than 10 equal pixels ends a
        ' candidate. A candidate needs more than 5 changes before it is checked.
        PixelProDelta = 5
        WeisseStreckeFürEnde = 10
        DeltaZählerSchwelle = 5

        Dim y, yTextAnfang, yTextEnde As Integer

        Dim PixelTextErweiterung As Integer = 5

        ' pTextFeldNr and TextfeldHöheSumme add up over all bands, so the average height used for
        ' the top margin covers every field found so far on the page.
        pTextFeldNr = 0
        TextfeldHöheSumme = 0

        ' alle Notenzeilen vom Rand der Noten bis über und unter Notenzeile
        yTextAnfang = 1
        ' Only rows with NotenZeileY above zero split the page. Each band runs from 4 line
        ' spacings below the previous staff row to 4 spacings above the current one. For example,
        ' a staff row at y=200 with spacing 10 ends the band at 160, and the next band starts at
        ' 240.
        For y = 1 To NotenZeileMax
            If NotenZeileY(y) > 0 Then
                yTextEnde = NotenZeileY(y) - 4 * NotenLinienAbstandBild
                ' If a band's end lies above its start, the row loop in TextFelderSuchenHorizontal
                ' does not run and the band yields nothing.
                Call TextFelderSuchenHorizontal(yTextAnfang, yTextEnde)
                yTextAnfang = NotenZeileY(y) + 4 * NotenLinienAbstandBild
            End If
        Next y

        ' und im letzten Bildabschnitt nach unten
        yTextEnde = BildHöhe - 2
        ' The last band starts below the last staff row and reaches down to two rows above the
        ' bottom edge.
        Call TextFelderSuchenHorizontal(yTextAnfang, yTextEnde)

        ' TextFelderSuchenHorizontal fills Textfelder from index 1 upward, so TextFelderMax is the
        ' last filled index that TextFelderEntfernen walks to.
        TextFelderMax = pTextFeldNr
    End Sub
    ' *** Textfelder Horizontal ermitteln
    Sub TextFelderSuchenHorizontal(ByVal yAnfang As Integer, ByVal yEnde As Integer)
        ' Works row by row with a two-state machine in TextGefunden. State 0 waits for the first
        ' free dark pixel. State 1 counts dark/bright changes until a long uniform run or the
        ' right edge ends the candidate. A candidate with enough changes is then rechecked
        ' downward to find its height, then locked and stored.
        Dim x, y, yAnfangBereich, yEndeBereich, Deltas, DeltaZähler, MarkAnfang, MarkEnde As Integer
        Dim DeltaSummeZähler, DeltaSumme, TextGefunden As Integer
        Dim yMarkAnfang, yMarkEnde, TextHöhe, TextDurchschnitt, m, n As Integer
        Dim TextAnfang, StreckenweiseText As Boolean
        Dim XPos As Integer
        Dim yPos As Integer

        ' A field is kept only if its span from the first dark pixel to the last dark-to-bright
        ' change exceeds 42 columns.
        Dim MinTextFeldBreite As Integer = 42

        ' Durchsuchen des Bildes nach Textfeldern
        yAnfangBereich = yAnfang
        yEndeBereich = yEnde

        ' The counters and the state restart on every row, so a candidate never spans two rows at
        ' this stage.
        For y = yAnfangBereich To yEndeBereich

            DeltaSumme = 0
            DeltaSummeZähler = 0
            DeltaZähler = 0
            TextGefunden = 0

            For x = 1 To (BildBreite - 2)

                ' DeltaSummeZähler counts bright pixels and DeltaSumme counts dark ones. Both are
                ' bumped before the state logic, which resets them at changes, so each holds the
                ' length of the current run of its colour.
                If BildGrauWert(x, y) > SchwelleSchwarzWeiss Then
                    DeltaSummeZähler = DeltaSummeZähler + 1
                Else
                    DeltaSumme = DeltaSumme + 1
                End If

                Select Case TextGefunden
                    Case 0
                        ' A pixel counts as free while its mark is below 7. Bit 8 lifts any mark
                        ' to at least 8, so areas already locked as text or line are skipped.
                        If PixelGesperrt(x, y) < 7 Then
                            If BildGrauWert(x, y) <= SchwelleSchwarzWeiss Then
                                DeltaSummeZähler = 0
                                DeltaSumme = 0
                                DeltaZähler = 0

                                ' MarkAnfang and yMarkAnfang hold the left column and the top row
                                ' of the possible field.
                                MarkAnfang = x
                                yMarkAnfang = y

                                TextAnfang = False  ' nur solange schwarz nach weiß gefunden wird, und auch hinterher weiß, kann es ein 
                                ' Textanfang sein (lt. Definition TextAnfang)

                                TextGefunden = 1    ' den Anfang eines Feldes gefunden ..es kann das Ende nur noch gesucht werden
                            End If
                        End If
                    ' TextAnfang alternates: False means a bright pixel is awaited, True means a
                    ' dark one. Each flip adds 1 to DeltaZähler, so it counts colour changes along
                    ' the row.
                    Case 1  ' suchen ob auch Text ist oder nur Anfang einer Notenlinie, die nicht erkannt wurde
                        If PixelGesperrt(x, y) < 7 Then
                            If TextAnfang = True Then
                                ' Nachdem Beginn schon gefunden ->Ende suchen
                                If BildGrauWert(x, y) <= SchwelleSchwarzWeiss Then
                                    DeltaZähler = DeltaZähler + 1   ' Abstand zwischen 2 schwarz-weiss-Wechsel
                                    TextAnfang = False
                                    DeltaSummeZähler = 0
                                End If
                            Else
                                ' Beginn suchen...erster weiss-schwarz-Wechsel
                                If BildGrauWert(x, y) > SchwelleSchwarzWeiss Then
                                    DeltaZähler = DeltaZähler + 1
                                    TextAnfang = True
                                    DeltaSumme = 0
                                    ' MarkEnde is always the column of the latest dark-to-bright
                                    ' change, which makes it the right edge of the field.
                                    MarkEnde = x
                                End If
                            End If
                        End If

                        ' The candidate ends after more than 10 bright pixels, after more than 10
                        ' dark pixels in a row (a solid bar is not text), or at the right margin.
                        If DeltaSummeZähler > WeisseStreckeFürEnde Or DeltaSumme > WeisseStreckeFürEnde Or x >= BildBreite - 2 Then
                            ' auch am Seitenende eine große Pixeldifferenz ohne einen Pixelwechsel als Kriterium für Ende-Textfeld
                            ' wurde jetzt als Textfeldende gefunden   MarkEnde  MarkAnfang speichern
                            If MarkEnde > 0 And DeltaZähler > DeltaZählerSchwelle Then
                                ' Nochmals Prüfen ob wirklich Text ist

                                ' nach unten nachprüfen, ob kein Text oder eine Notenlinie
                                For yPos = y To yEnde
                                    ' The rows below are rechecked between MarkAnfang and
                                    ' MarkEnde, counting changes between neighbouring free pixels.
                                    ' DeltaZähler is reused here, and the scan stops at the first
                                    ' row that no longer looks like text.
                                    StreckenweiseText = False
                                    DeltaZähler = 0

                                    For XPos = MarkAnfang To MarkEnde

                                        If PixelGesperrt(XPos, yPos) < 7 Then


                                            If (BildGrauWert(XPos, yPos) > SchwelleSchwarzWeiss) And BildGrauWert(XPos + 1, yPos) <= SchwelleSchwarzWeiss Then
                                                DeltaZähler = DeltaZähler + 1
                                            End If

                                            If (BildGrauWert(XPos, yPos) <= SchwelleSchwarzWeiss) And BildGrauWert(XPos + 1, yPos) > SchwelleSchwarzWeiss Then
                                                DeltaZähler = DeltaZähler + 1
                                            End If
                                        End If
                                    Next

                                    Deltas = MarkEnde - MarkAnfang
                                    ' For example, a width of 60 with 12 changes gives 5 pixels
                                    ' per change and still counts as text, while 10 changes give 6
                                    ' and end the field. The / operator works in Double, so a
                                    ' count of 0 gives infinity instead of an error, and the first
                                    ' test is already true then.
                                    If DeltaZähler < DeltaZählerSchwelle Or (Deltas / DeltaZähler) > PixelProDelta Then
                                        StreckenweiseText = True
                                        TextGefunden = 0
                                        Exit For
                                    End If
                                Next
                                ' After Exit For, yPos is the first row that failed. If every row
                                ' down to yEnde passed, yPos is yEnde+1 and StreckenweiseText
                                ' stays False.
                                yMarkEnde = yPos


                                ' A field is stored only if a failing row was found before yEnde,
                                ' is wider than 42 columns and is at least MinTextFeldHöhe rows
                                ' high.
                                If StreckenweiseText = True Then
                                    If (MarkEnde - MarkAnfang) > MinTextFeldBreite Then
                                        TextHöhe = yMarkEnde - yMarkAnfang
                                        If TextHöhe >= MinTextFeldHöhe Then

                                            ' The sum is updated before the count, so the average
                                            ' below already includes this field.
                                            TextfeldHöheSumme += TextHöhe

                                            ' Textpixel im Bereich von MarkAnfang   bis  MarkEnde sperren
                                            For n = yMarkAnfang To yMarkEnde
                                                ' Setting bit 8 locks the whole block, so later rows
                                                ' of the same band do not start a new candidate
                                                ' inside it.
                                                For m = MarkAnfang To MarkEnde
                                                    PixelGesperrt(m, n) = PixelGesperrt(m, n) Or 8
                                                Next
                                            Next

                                            ' The counter stops at 300, so beyond that each
                                            ' further field overwrites entry 300.
                                            If pTextFeldNr < 300 Then pTextFeldNr = pTextFeldNr + 1
                                            ' Assigning the Double quotient to an Integer rounds
                                            ' it, e.g. 25/2 gives 12.
                                            TextDurchschnitt = TextfeldHöheSumme / pTextFeldNr

                                            ' Textfelder columns 1 to 4 hold left, right, top and
                                            ' bottom; x is widened by 5 pixels on each side.
                                            Textfelder(pTextFeldNr, 1) = MarkAnfang - 5    ' x - Anfang sichern
                                            Textfelder(pTextFeldNr, 2) = MarkEnde + 5    ' x - Ende sichern

                                            ' A field more than 3 rows taller than the average
                                            ' gets its top 1 row higher. Other fields reach up by
                                            ' half their height. For example, height 10 with
                                            ' average 12 moves the top 5 rows up, while height 20
                                            ' with average 12 moves it 1 row up.
                                            If (TextHöhe - TextDurchschnitt) > 3 Then
                                                Textfelder(pTextFeldNr, 3) = yMarkAnfang - 1     ' y - Anfang sichern
                                            Else
                                                Textfelder(pTextFeldNr, 3) = yMarkAnfang - TextHöhe * 0.5   ' y - Anfang sichern
                                            End If

                                            Textfelder(pTextFeldNr, 4) = yMarkEnde + 1    ' y - Ende sichern
                                        End If
                                    End If
                                End If
                            End If

                            ' The state returns to 0 whether or not a field was stored, so the row
                            ' scan goes on from the next column.
                            TextGefunden = 0
                        End If
                End Select
            Next
        Next
    End Sub
    ' ************************************************************
    ' *** Textfelder im Bild entfernen
    Sub TextFelderEntfernen()
        ' Paints each stored field white in BildOhneLinien and clears it in SchwarzWeiss.
        Dim n, x, y As Integer

        ' Alle Textfelder mit weißem Hintergrund überdecken  
        For n = 1 To TextFelderMax
            For y = Textfelder(n, 3) To Textfelder(n, 4)
                For x = Textfelder(n, 1) To Textfelder(n, 2)
                    ' Stored bounds can fall outside the image because of the margins added when
                    ' fields were saved. Only pixels with x in 1 to BildBreite-4 and y in 1 to
                    ' BildHöhe-4 are changed.
                    If y > 0 And y < (BildHöhe - 3) Then
                        If x > 0 And x < (BildBreite - 3) Then       ' äußersten Rand ausklammern
                            BildOhneLinien(x, y) = GrauWertWeiss
                            SchwarzWeiss(x, y) = False
                        End If
                    End If
                Next x
            Next y
        Next n

    End Sub
    ' ************************************************************
    ' *** Notenlinien im Bild markieren / Pixel sperren
    Sub LinienMarkieren(ByVal xBereich As Integer)
        ' Scans columns from the left up to xBereich. In each column it looks for the top edge of
        ' a dark run whose thickness fits LinienDickeMax. It then traces the run to the right
        ' pixel by pixel, following slope by steps of one row. Each traced pixel is recorded in
        ' LinienPixelPos and locked in PixelGesperrt.
        Dim aStartLinie As Integer
        Dim x, y, y1, y2, yLinie As Integer
        Dim XAnfang, XEnde, XGrenze, gh, XPos, yPos, yAbstand, yNext As Integer
        Dim SchwarzAnsatz As Boolean
        Dim LinienSchwellAbweichung As Integer
        Dim yPosMin As Integer, grauWertMin As Integer
        Dim DeltaLinieVorgabe As Integer
        Dim DeltaLinieKorrekturVorgabe As Integer
        Dim LinienAbbruchKriterium As Boolean
        Dim LinienResthelligkeitsschranke As Integer
        Dim pLinienPixselMax, YPosAnfang, YPosEnde, LinienDickeNeu, LetzteLinienDicke As Integer

        Dim LinienSuchenZähler As Integer = 20

        ' Initialisierung
        Call System.Array.Clear(LinienPixelPos, 0, LinienPixelPos.Length)
        ' All earlier lock marks, including text locks from TextFelderSuchen, are cleared here, so
        ' only lines traced in this call block pixels.
        Call System.Array.Clear(PixelGesperrt, 0, PixelGesperrt.Length)
        Call System.Array.Clear(NotenLinieX, 0, NotenLinieX.Length)
        Call System.Array.Clear(NotenLinieY, 0, NotenLinieY.Length)

        ' Pixels brighter than this value count as real background when looking for the end of a
        ' line, which is stricter than SchwelleSchwarzWeiss whenever the tolerance is below the
        ' difference.
        LinienResthelligkeitsschranke = GrauWertWeiss - GrauToleranz

        ' The column limit keeps the outer loop 5 pixels off the right edge, since neighbour
        ' pixels are read.
        If xBereich > BildBreite - 5 Then xBereich = BildBreite - 5

        ' Durchsuchen des Bildes Senkrecht nach Notenlinie und festlegen der Linie als schwarz
        pLinienPixselMax = 0
        aStartLinie = 0
        ' Row scanning starts at y2+1 = 4, and the first column is DeltaLinieVorgabe+1 = 4,
        ' because yLinie is raised before use.
        y2 = 3

        DeltaLinieVorgabe = 3
        yLinie = DeltaLinieVorgabe

        ' This countdown is not reset between traced lines, only when the traced row is shifted.
        LinienSchwellAbweichung = LinienSuchenZähler

        ZitherScanner.lblFortSchritt.Text = frmZitherSprache.UebersetzenSatz("Linien suchen")

        Do
            ' yLinie is used as the column (first array index), and yAbstand as the row.
            yLinie = yLinie + 1
            yAbstand = y2 + 1

            Do
                If PixelGesperrt(yLinie, yAbstand) < 7 Then

                    SchwarzAnsatz = False

                    ' *************************************************
                    yNext = 0
                    ' A start needs a dark pixel whose upper neighbour is brighter than the
                    ' black/white threshold, i.e. the top edge of a dark run.
                    If BildGrauWert(yLinie, yAbstand) <= SchwelleSchwarzWeiss And BildGrauWert(yLinie, yAbstand - 1) > SchwelleSchwarzWeiss Then

                        ' Nachbarpixel prüfen: den nächsten hellen Pixel suchen
                        For y = yAbstand + 1 To yAbstand + LinienDickeMax + 1
                            ' The search for the first free, clearly bright pixel below reaches
                            ' LinienDickeMax+1 rows. A thicker dark run finds none and is not
                            ' treated as a line.
                            If PixelGesperrt(yLinie, y) < 7 Then
                                If BildGrauWert(yLinie, y) > LinienResthelligkeitsschranke Then
                                    yNext = y
                                    Exit For
                                End If
                            End If
                        Next

                        If yNext > 0 Then

                            ' The distance to that bright pixel is the expected thickness. For
                            ' example, a top edge at row 120 and bright at 123 give 3, and later
                            ' measurements are compared against it.
                            DeltaLinieKorrekturVorgabe = yNext - yAbstand

                            ' yPosMin holds the lowest gray value and grauWertMin its row.
                            ' Starting at 300 lets any smaller gray value replace it, and the
                            ' darkest row becomes the trace row y.
                            yPosMin = 300
                            grauWertMin = 0
                            ' den dunkelsten Pixel finden
                            For y = yAbstand To yNext
                                If BildGrauWert(yLinie, y) < yPosMin Then
                                    yPosMin = BildGrauWert(yLinie, y)
                                    grauWertMin = y
                                End If
                            Next

                            If grauWertMin > 0 Then
                                y = grauWertMin
                                SchwarzAnsatz = True
                            End If
                        End If
                    End If

                    ' *************************************************
                    ' wenn Schwarzansatz
                    If SchwarzAnsatz = True Then
                        XAnfang = yLinie
                        XEnde = y
                        XGrenze = BildBreite - 2

                        Dim ZeichenUnterschiedVorzeichen As Integer = 0
                        Dim ZeichenUnterschiedMaxVorzeichen As Integer = 0
                        ' The trace keeps row y and moves right until a locked pixel, the breaking
                        ' test or the column limit ends it.
                        For x = yLinie To XGrenze
                            ' A check of the rows above and below sets a slope hint: +1 when the
                            ' line is bright above and dark below (moving down), -1 in the
                            ' opposite case.
                            If PixelGesperrt(x, y) < 7 Then

                                ' Pixel unterhalb der aktuellen Linienhöhe prüfen
                                If BildGrauWert(x, y - 1) > LinienResthelligkeitsschranke Then
                                    ' prüfen ob unterhalb Weiss
                                    If Not BildGrauWert(x, y + 1) > SchwelleSchwarzWeiss Then
                                        ' ist Linie oberhalb Weiss und unterhalb schwarz -> Linie verläuft absteigend
                                        ZeichenUnterschiedVorzeichen = 1
                                    End If
                                End If

                                ' Pixel oberhalb der aktuellen Linienhöhe prüfen
                                If BildGrauWert(x, y + 1) > LinienResthelligkeitsschranke Then
                                    ' prüfen ob oberhalb Weiss
                                    If Not BildGrauWert(x, y - 1) > SchwelleSchwarzWeiss Then
                                        ' ist Linie unterhalb Weiss und oberhalb schwarz -> Linie verläuft aufsteigend
                                        ZeichenUnterschiedVorzeichen = -1
                                    End If
                                End If

                                ' Sperrmarkierung der S/W-Bitmap über den Linienbereich..mit etwas mehr oben/unten
                                For y1 = y - 2 To y + 2
                                    ' schwarze Pixel mit Sperrmarkierung verdecken
                                    If BildGrauWert(x, y1) <= SchwelleSchwarzWeiss Then
                                        ' Dark pixels up to 2 rows above and below are locked, so
                                        ' later columns of the outer scan do not start a second
                                        ' trace on the same line.
                                        PixelGesperrt(x, y1) = PixelGesperrt(x, y1) Or 8
                                    End If
                                Next


                                ' Anzahl der erkannten Linienpixel
                                If pLinienPixselMax < 199990 Then
                                    ' At the cap of 199990 the index stops growing, and each
                                    ' further pixel overwrites the last entry.
                                    pLinienPixselMax = pLinienPixselMax + 1
                                End If

                                ' Anfang und -ende der Linie ermitteln
                                YPosAnfang = 0
                                ' The thickness is measured by searching up to 4 rows below and
                                ' above y for bright pixels. Both edges are needed.
                                For gh = y + 1 To (y + 4)
                                    If BildGrauWert(x, gh) > SchwelleSchwarzWeiss Then
                                        YPosAnfang = gh - 1
                                        Exit For
                                    End If
                                Next
                                ' wenn Linienanfang gefunden, dann in der Gegenrichtung suchen
                                If YPosAnfang > 0 Then
                                    YPosEnde = 0
                                    For gh = (y - 1) To (y - 4) Step -1
                                        If BildGrauWert(x, gh) > SchwelleSchwarzWeiss Then
                                            YPosEnde = gh + 1
                                            Exit For
                                        End If
                                    Next
                                End If

                                If YPosAnfang > 0 And YPosEnde > 0 Then
                                    LinienDickeNeu = YPosAnfang - YPosEnde + 1
                                    ' A measurement within 2 of the expected thickness is stored
                                    ' as a negative value and remembered. Otherwise the last
                                    ' accepted thickness is reused, and it carries over between
                                    ' traces. For example, expected 3 and measured 4 stores -4,
                                    ' while measured 7 stores the previous value.
                                    If Math.Abs(DeltaLinieKorrekturVorgabe - LinienDickeNeu) < 3 Then
                                        LinienPixelPos(pLinienPixselMax, 3) = 0 - LinienDickeNeu    ' Merken der Dicke
                                        LetzteLinienDicke = LinienDickeNeu
                                    Else
                                        LinienPixelPos(pLinienPixselMax, 3) = 0 - LetzteLinienDicke
                                    End If
                                Else
                                    LinienPixelPos(pLinienPixselMax, 3) = 0 - LetzteLinienDicke
                                End If

                                ' Column 2 of the entry stays 0 here. NotenLinienSammler treats 0
                                ' as not yet assigned to a line.
                                LinienPixelPos(pLinienPixselMax, 0) = x   ' (x,y) pixelposition
                                LinienPixelPos(pLinienPixselMax, 1) = y


                                ' Linien Pixel Maximum
                                LinienPixelPosMax = pLinienPixselMax

                                ' Without a hint from this column, the next column is checked: a
                                ' dark pixel diagonally above means rising (-1), and one
                                ' diagonally below means falling (+1). The second test wins if
                                ' both hold.
                                If ZeichenUnterschiedVorzeichen = 0 Then
                                    If BildGrauWert(x + 1, y) > SchwelleSchwarzWeiss And BildGrauWert(x + 1, y - 1) <= SchwelleSchwarzWeiss Then
                                        ZeichenUnterschiedVorzeichen = -1 ' Linie steigend
                                    End If
                                    If BildGrauWert(x + 1, y) > SchwelleSchwarzWeiss And BildGrauWert(x + 1, y + 1) <= SchwelleSchwarzWeiss Then
                                        ZeichenUnterschiedVorzeichen = 1 ' linie fallend
                                    End If
                                End If

                                ' The flag stays True when the pixel is too close to an edge for
                                ' the neighbourhood test, so the trace also stops there.
                                LinienAbbruchKriterium = True
                                ' wenn der Abstand direkt an der Bildunterkante ist, geht der nachfolgende Speicherzugriff schief 
                                If x < (BildBreite - 3) And y < BildHöhe - 2 And y > 1 Then
                                    For XPos = x To x + 1
                                        For yPos = y - 1 To y + 1
                                            If Not BildGrauWert(XPos, yPos) > LinienResthelligkeitsschranke Then
                                                LinienAbbruchKriterium = False
                                            End If
                                        Next
                                    Next

                                End If

                                ' The trace ends when all six pixels in this and the next column,
                                ' from one row above to one row below, are clearly bright.
                                If LinienAbbruchKriterium = True Then
                                    ' wenn Pixel in alle zu testenden Richtungen helle Pixel hat, dann Abbruch
                                    Exit For
                                End If
                                ' Nächste Position
                                LinienSchwellAbweichung = LinienSchwellAbweichung - 1

                                ' A change of slope direction moves y by one row at once. A repeat
                                ' of the same direction moves it only after the countdown has run
                                ' out, i.e. after 20 traced columns since the last shift, so a
                                ' shallow slope is followed one row at a time.
                                If y < BildHöhe - 5 Then
                                    If ZeichenUnterschiedVorzeichen > 0 Then
                                        If ZeichenUnterschiedVorzeichen = ZeichenUnterschiedMaxVorzeichen Then
                                            ' Aufstellen und Festschreibung
                                            If LinienSchwellAbweichung <= 0 Then
                                                ZeichenUnterschiedMaxVorzeichen = ZeichenUnterschiedVorzeichen
                                                y = y + ZeichenUnterschiedVorzeichen
                                                ZeichenUnterschiedVorzeichen = 0
                                                LinienSchwellAbweichung = LinienSuchenZähler

                                            End If

                                        Else
                                            ' Wechsel und Festschreibung
                                            ZeichenUnterschiedMaxVorzeichen = ZeichenUnterschiedVorzeichen
                                            y = y + ZeichenUnterschiedVorzeichen
                                            ZeichenUnterschiedVorzeichen = 0
                                            LinienSchwellAbweichung = LinienSuchenZähler

                                        End If
                                    End If
                                    If ZeichenUnterschiedVorzeichen < 0 Then
                                        If ZeichenUnterschiedVorzeichen = ZeichenUnterschiedMaxVorzeichen Then
                                            ' Aufstellen und Festschreibung
                                            If LinienSchwellAbweichung <= 0 Then
                                                ZeichenUnterschiedMaxVorzeichen = ZeichenUnterschiedVorzeichen
                                                y = y + ZeichenUnterschiedVorzeichen
                                                ZeichenUnterschiedVorzeichen = 0
                                                LinienSchwellAbweichung = LinienSuchenZähler   '.. Startwert zurücksetzen
                                            End If

                                        Else
                                            ' Wechsel und Festschreibung
                                            ZeichenUnterschiedMaxVorzeichen = ZeichenUnterschiedVorzeichen
                                            y = y + ZeichenUnterschiedVorzeichen
                                            ZeichenUnterschiedVorzeichen = 0
                                            LinienSchwellAbweichung = LinienSuchenZähler

                                        End If
                                    End If

                                End If

                            Else
                                ' A locked pixel ends the trace, e.g. where it meets an already
                                ' traced line.
                                Exit For
                            End If

                        Next
                    End If

                End If
                yAbstand = yAbstand + 1
            Loop While yAbstand <= (BildHöhe - 5)


            ' Lets the form redraw and handle events after each column, since the scan can take
            ' long.
            Application.DoEvents()

        Loop While yLinie <= xBereich

        ' BildOhneLinien starts as a full copy of the gray image, so whitening done there before
        ' this call is lost. The removal steps must run afterwards.
        For y = 0 To BildHöhe - 1
            For x = 0 To BildBreite - 1
                BildOhneLinien(x, y) = BildGrauWert(x, y)
            Next
        Next
    End Sub
    ' *********************************************************
    ' *** Notenlinien entfernen
    Sub LinienEntfernen()
        ' Whitens traced line pixels in BildOhneLinien and SchwarzWeiss. A first pass handles
        ' numbered or special entries column by column within the allowed thickness. A second pass
        ' handles runs of entries coded -3, including up to 5 neighbouring entries on each side.
        Dim y, n As Integer
        Dim XPos, yPos, LinieDickeAkt As Integer
        Dim XMarkEndeO, XMarkAnfangO As Integer
        Dim YPosAnfang, YPosEnde, LinienDickenZähler As Integer
        Dim LinienAnfang, LinienEnde, nPos As Integer
        Dim PixelSchwarzOben, PixelSchwarzUnten, PixelSchwarzZähler As Integer

        Dim LinienLöschColorLinks As Integer

        ' Only pixels brighter than white minus the tolerance count as the edge of a line here.
        LinienLöschColorLinks = GrauWertWeiss - GrauToleranz

        For n = 1 To LinienPixelPosMax
            ' Entries still 0 in column 2 are skipped, as are codes from -10 to -1, so -3 entries
            ' only go through the second pass.
            If LinienPixelPos(n, 2) > 0 Or LinienPixelPos(n, 2) < -10 Then
                ' Linienposition sichern

                XPos = LinienPixelPos(n, 0)
                yPos = LinienPixelPos(n, 1)

                LinieDickeAkt = LinienDickeMax

                ' For entries coded -11 the allowed thickness is one row larger.
                If LinienPixelPos(n, 2) = -11 Then
                    ' Startlinie erkannt..dicke +1
                    LinieDickeAkt = LinienDickeMax + 1
                End If
                XMarkAnfangO = 0
                YPosAnfang = 0
                ' XMarkAnfangO holds the last dark row below yPos (despite its name), and
                ' YPosAnfang holds its distance from yPos.
                For y = yPos To (yPos + LinieDickeAkt)
                    If BildGrauWert(XPos, y) > LinienLöschColorLinks Then
                        XMarkAnfangO = y - 1
                        YPosAnfang = XMarkAnfangO - yPos
                        Exit For
                    End If
                Next

                ' The upward search is skipped for pixels within the allowed thickness of the top
                ' or bottom edge, and then nothing in that column is whitened.
                If yPos > LinieDickeAkt And yPos < (BildHöhe - LinieDickeAkt) Then
                    XMarkEndeO = 0
                    YPosEnde = 0
                    For y = yPos To (yPos - LinieDickeAkt) Step -1
                        If BildGrauWert(XPos, y) > LinienLöschColorLinks Then
                            XMarkEndeO = y + 1
                            YPosEnde = yPos - XMarkEndeO
                            Exit For
                        End If
                    Next

                    ' beide Linienränder gefunden
                    If XMarkEndeO > 0 And XMarkAnfangO > 0 Then
                        ' For example, edges at rows 99 and 101 give a thickness of 3, which is
                        ' whitened if at most LinieDickeAkt. A dark run that reaches past the
                        ' limit on both sides is left as it is, so symbols crossing the line keep
                        ' their pixels.
                        LinienDickenZähler = XMarkAnfangO - XMarkEndeO + 1
                        If LinienDickenZähler > 0 And LinienDickenZähler <= LinieDickeAkt Then
                            ' und alle dazwischen löschen - weiß übermalen
                            For y = XMarkEndeO To XMarkAnfangO
                                BildOhneLinien(XPos, y) = GrauWertWeiss
                                SchwarzWeiss(XPos, y) = False
                            Next
                        End If
                    End If

                    ' When only the upper edge lies exactly one row above yPos, just that row is
                    ' whitened. The next block does the same for the lower edge.
                    If XMarkEndeO > 0 And XMarkAnfangO = 0 Then
                        If YPosEnde = 1 Then
                            BildOhneLinien(XPos, yPos - 1) = GrauWertWeiss
                            SchwarzWeiss(XPos, yPos - 1) = False
                        End If
                    End If

                    If XMarkEndeO = 0 And XMarkAnfangO > 0 Then
                        If YPosAnfang = 1 Then
                            BildOhneLinien(XPos, yPos + 1) = GrauWertWeiss
                            SchwarzWeiss(XPos, yPos + 1) = False
                        End If
                    End If
                End If
            End If

        Next

        ' Linienabschnitte mit Kennung -3 bearbeiten
        For n = 1 To LinienPixelPosMax
            ' LinienAnfang and LinienEnde bracket each run of consecutive -3 entries. Neighbours
            ' n-1 and n+1 are read, which includes entry 0 at the start.
            If LinienPixelPos(n, 2) = -3 And Not LinienPixelPos(n - 1, 2) = -3 Then LinienAnfang = n
            If Not LinienPixelPos(n + 1, 2) = -3 And LinienPixelPos(n, 2) = -3 Then
                LinienEnde = n
                ' Dark pixels within 3 rows above and below are summed over the whole run (row
                ' yPos counts on both sides), and the run is then treated as lying on the side
                ' with fewer.
                PixelSchwarzOben = 0
                PixelSchwarzUnten = 0

                ' schwarze Pixel oberhalb und unterhalb zählen
                For nPos = LinienAnfang To LinienEnde
                    XPos = LinienPixelPos(nPos, 0)
                    yPos = LinienPixelPos(nPos, 1)
                    For y = yPos To yPos - 3 Step -1
                        If Not BildGrauWert(XPos, y) > SchwelleSchwarzWeiss Then PixelSchwarzOben = PixelSchwarzOben + 1
                    Next
                    For y = yPos To yPos + 3
                        If Not BildGrauWert(XPos, y) > SchwelleSchwarzWeiss Then PixelSchwarzUnten = PixelSchwarzUnten + 1
                    Next
                Next

                ' With more dark pixels above, the 3 rows below are whitened in each column where
                ' fewer than all 3 are dark. Otherwise the same is done for the 3 rows above.
                If PixelSchwarzOben > PixelSchwarzUnten Then
                    For nPos = LinienAnfang To LinienEnde
                        XPos = LinienPixelPos(nPos, 0)
                        yPos = LinienPixelPos(nPos, 1)
                        PixelSchwarzZähler = 0
                        For y = yPos + 1 To yPos + 3
                            If Not BildGrauWert(XPos, y) > SchwelleSchwarzWeiss Then PixelSchwarzZähler = PixelSchwarzZähler + 1
                        Next
                        If PixelSchwarzZähler < 3 Then
                            For y = yPos + 1 To yPos + 3
                                BildOhneLinien(XPos, y) = GrauWertWeiss
                                SchwarzWeiss(XPos, y) = False
                            Next
                        End If
                    Next
                Else
                    For nPos = LinienAnfang To LinienEnde
                        XPos = LinienPixelPos(nPos, 0)
                        yPos = LinienPixelPos(nPos, 1)
                        PixelSchwarzZähler = 0
                        For y = yPos - 1 To yPos - 3 Step -1
                            If Not BildGrauWert(XPos, y) > SchwelleSchwarzWeiss Then PixelSchwarzZähler = PixelSchwarzZähler + 1
                        Next
                        If PixelSchwarzZähler < 3 Then
                            For y = yPos - 1 To yPos - 3 Step -1
                                BildOhneLinien(XPos, y) = GrauWertWeiss
                                SchwarzWeiss(XPos, y) = False
                            Next
                        End If
                    Next
                End If

                ' vor dem Linienabschnitt
                For nPos = LinienAnfang - 1 To LinienAnfang - 5 Step -1
                    ' Up to 5 entries before the run are also whitened, from one row above to one
                    ' row below, when a pixel 2 rows away is bright. The walk stops once an entry
                    ' lies more than 6 columns left of the run's start.
                    XPos = LinienPixelPos(nPos, 0)
                    yPos = LinienPixelPos(nPos, 1)
                    If LinienPixelPos(LinienAnfang, 0) - XPos > 6 Then
                        Exit For
                    End If
                    If BildGrauWert(XPos, yPos + 2) > SchwelleSchwarzWeiss Or BildGrauWert(XPos, yPos - 2) > SchwelleSchwarzWeiss Then
                        For y = yPos - 1 To yPos + 1
                            BildOhneLinien(XPos, y) = GrauWertWeiss
                            SchwarzWeiss(XPos, y) = False
                        Next
                    End If
                Next

                ' nach dem Linienabschnitt
                For nPos = LinienEnde + 1 To LinienEnde + 5
                    ' The same treatment applies to up to 5 entries after the run, stopping more
                    ' than 6 columns to the right of its end.
                    XPos = LinienPixelPos(nPos, 0)
                    yPos = LinienPixelPos(nPos, 1)
                    If XPos - LinienPixelPos(LinienEnde, 0) > 6 Then
                        Exit For
                    End If
                    If BildGrauWert(XPos, yPos + 2) > SchwelleSchwarzWeiss Or BildGrauWert(XPos, yPos - 2) > SchwelleSchwarzWeiss Then
                        For y = yPos - 1 To yPos + 1
                            BildOhneLinien(XPos, y) = GrauWertWeiss
                            SchwarzWeiss(XPos, y) = False
                        Next
                    End If
                Next
            End If
        Next
    End Sub
    ' ************************************************************
    ' *** Notenlinien-Ansatzpixelkoordinaten ermitteln
    Sub NotenLinienSammler()
        ' Groups the entries of LinienPixelPos into numbered runs. Each pass takes the unassigned
        ' entry with the smallest x and follows the entries stored after it while x and y change
        ' by at most 1. Runs of at least 60 columns are registered as staff lines, and those of at
        ' least 300 columns feed the average line thickness.
        Dim i, a, h, n, nLinienAnsatzMerker, YPosAnfang, XPosAlt, yDiff As Integer
        Dim NotenLinienNr, LinienNr, DickeSumme, DickeAnzahl As Integer

        Dim XMix As Integer            ' kleinste X-Koordinate einer Linie erkennen

        ' A run is registered as a line from 60 columns on, and only runs of 300 columns or more
        ' are used for the thickness average.
        Dim MaxLinienRand As Integer = 60

        Dim MinLinienRand As Integer = 300


        Call System.Array.Clear(NotenLinieX, 0, NotenLinieX.Length)
        Call System.Array.Clear(NotenLinieY, 0, NotenLinieY.Length)

        NotenLinienNr = 0

        ' Each pass marks at least entry n, so the number of unassigned entries shrinks and the
        ' loop ends when none is left.
        Do
            XMix = 3000
            n = 0
            For h = 1 To LinienPixelPosMax
                ' noch keiner Linie zugeordnete Pixel prüfen und den kleinsten X-Wert merken
                If LinienPixelPos(h, 2) = 0 Then
                    If LinienPixelPos(h, 0) < XMix Then
                        XMix = LinienPixelPos(h, 0)
                        n = h
                    End If
                End If
            Next

            If n > 0 Then
                ' The x distance between the entry before the new start and the previous start
                ' (entry 0 on the first pass) is stored positive in column 3, so the thickness
                ' sum, which only takes negative values, ignores that entry.
                XPosAlt = Math.Abs(LinienPixelPos(n - 1, 0) - LinienPixelPos(YPosAnfang, 0))
                If XPosAlt > 0 Then
                    LinienPixelPos(n - 1, 3) = XPosAlt + 1
                End If
                YPosAnfang = n

                ' letzten vergebenen Wert um 1 erhöhen für neue Linie
                If LinienNr < 32000 Then
                    ' Line numbers stop at 32000, and further runs share the last number.
                    LinienNr = LinienNr + 1
                End If

                ' erster Linienpixel mit neuer Linie markiert
                LinienPixelPos(n, 2) = LinienNr ' Linie Erkennen u. start markieren

                ' Entries follow each other in trace order. For example, x = 100, 101, 102
                ' followed by x = 40 gives a gap of 62 and ends the run at 102.
                For h = n + 1 To LinienPixelPosMax
                    ' LinienAnsatz und Länge ermitteln
                    a = Math.Abs(LinienPixelPos(h, 0) - LinienPixelPos(h - 1, 0))
                    yDiff = Math.Abs(LinienPixelPos(h, 1) - LinienPixelPos(h - 1, 1))

                    ' Fortlauf
                    If a > 1 Or yDiff > 1 Or h = LinienPixelPosMax Then
                        ' The run ends at the entry before the break, or at the last entry itself
                        ' when that still continues the run.
                        nLinienAnsatzMerker = h - 1
                        If a <= 1 And yDiff <= 1 Then nLinienAnsatzMerker = h
                        If LinienPixelPos(nLinienAnsatzMerker, 0) - LinienPixelPos(n, 0) >= MaxLinienRand Then

                            ' At 1000 registered lines the index stops growing, and later long
                            ' runs overwrite entry 1000.
                            If NotenLinienNr < 1000 Then
                                NotenLinienNr = NotenLinienNr + 1
                            End If

                            NotenLinieX(NotenLinienNr, 1) = LinienPixelPos(n, 0)
                            NotenLinieY(NotenLinienNr, 1) = LinienPixelPos(n, 1)

                            NotenLinieX(NotenLinienNr, 2) = LinienPixelPos(nLinienAnsatzMerker, 0)
                            NotenLinieY(NotenLinienNr, 2) = LinienPixelPos(nLinienAnsatzMerker, 1)

                            'Linien werden ab einer gewissen Länge für die Dickenermittlung herangezogen
                            If (LinienPixelPos(nLinienAnsatzMerker, 0) - LinienPixelPos(n, 0)) >= MinLinienRand Then
                                ' Only entries with a negative column 3, i.e. measured or carried
                                ' thicknesses, add to the sum.
                                For i = n To nLinienAnsatzMerker
                                    If LinienPixelPos(i, 3) < 0 Then
                                        ' Dicke sichern
                                        DickeSumme = DickeSumme + (-LinienPixelPos(i, 3))
                                        DickeAnzahl = DickeAnzahl + 1
                                    End If

                                Next
                            End If
                        End If

                        ' The end entry gets the line number. Entries after the break stay 0 and
                        ' can start a later run.
                        LinienPixelPos(nLinienAnsatzMerker, 2) = LinienNr
                        Exit For
                    Else
                        LinienPixelPos(h, 2) = LinienNr
                    End If

                Next

            End If
        Loop While Not n = 0

        pNotenLinienMax = NotenLinienNr
        If DickeAnzahl > 0 Then
            ' The Double average is rounded when assigned, e.g. 30 over 9 entries gives 3. Without
            ' any run of 300 columns, LinienDicke keeps its previous value.
            LinienDicke = DickeSumme / DickeAnzahl
        End If

    End Sub
End Module
