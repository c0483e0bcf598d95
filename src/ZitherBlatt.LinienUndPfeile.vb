Partial Module ZitherBlatt

    Public Sub LinienWahl()

        Dim i As Integer
        Dim j As Integer
        Dim endeSchluß As Integer
        Dim distance As Integer
        Dim zaehlwdh As Integer      'Zählt die Öffnungen von Wiederholzeichen per Stimme
        Dim anfangwdh(3) As Integer 'Startpunkt im BlattDaten des öffnenden Wiederholzeichens des jeweiligen Zählstandes
        Dim endewdh(3) As Integer 'Endpunkt   "   "  "   "       "                          "            "        "

        'Ergebnis ist im Array BlattDatenLinienWahl()

        'init beim Start des Lesens von BlattDaten
        If pBlattDatenMin = 1 Then
            ' Cleared only for the first range, so a second call for voice 2 adds to the results
            ' of voice 1.
            Array.Clear(BlattDatenLinienWahl, 0, BlattDatenLinienWahl.Length)
            Array.Clear(BlattDatenSchlussPointer, 0, BlattDatenSchlussPointer.Length)
            Array.Clear(BlattDatenWiederholPointer, 0, BlattDatenWiederholPointer.Length)
        End If

        '''''''''''''''''''''''''''''''''
        For i = pBlattDatenMin To pBlattDatenMax

            'die erste Schleife setzt die Akkordfeldlinien vom Typ vollhoch, tiefhoch oder tief
            Select Case BlattDatenTeileNummer(i)
                Case 111 To 114
                    'prüfen ob zwischen Notenmarkierungen was anderes liegt
                    If BlattDatenTeileNummerPointer(i, 1) > 0 And BlattDatenTeileNummerPointer(i, 2) > 0 Then
                        'vollhoch, vollhoch gestrichelt
                        If BlattDatenTeileNummerFarbe(i) = Color.Black Then
                            ' A negative code marks the dashed form of the same line type.
                            BlattDatenLinienWahl(i) = -6     'type vollhoch gestrichelt
                        Else
                            BlattDatenLinienWahl(i) = 6     'komplette Linie vollhoch
                        End If

                        'vorletzte Linie, aber nur, wenn Linie nicht schon existiert
                        If BlattDatenLinienWahl(i - 1) = 0 And BlattDatenTeileNummerPointer(i, 1) > 2 Then
                            BlattDatenLinienWahl(i - 1) = -1
                        End If


                    Else
                        'tiefhoch, nachfolgende tief Töne korrigieren
                        If BlattDatenTeileNummerPointer(i, 1) > 2 And BlattDatenTeileNummerPointer(i, 2) = 0 Then
                            BlattDatenLinienWahl(i) = 0   'type tiefhoch
                            BlattDatenTeileNummerFarbe(i) = Color.Green
                            ' This reads the neighbours i - 1 and i + 1, so a part of this kind
                            ' must not be the last entry in BlattDaten.
                            distance = Math.Abs(BlattDaten(i + 1, 3) - BlattDaten(i - 1, 3))
                            'solange der tiefe Ton 2 oder mehr Zeileneinheiten von einem höheren entfernt ist
                            'Tonhöhe Anpasssen
                            If distance > 1 Then
                                ' Example: neighbours at 10 and 20 put this entry at 15.
                                BlattDaten(i, 5) = (BlattDaten(i - 1, 5) + BlattDaten(i + 1, 5)) / 2
                            End If
                        Else
                            'alleinstehende Kompletthoch
                            BlattDatenLinienWahl(i) = 3
                        End If
                    End If
            End Select

            'Aktive Teile der Schluss und Wiederholinien erneut markieren, falls nicht alles innerhalb der Druckbreite
            Select Case BlattDatenSchluss(i)
                Case 121
                    endeSchluß = i
                    BlattDatenLinienWahl(i) = 4      'Komp. Linie dick

                    'Nur Hilfslinien markieren, Typ=2
                    For j = i + 1 To pBlattDatenMax
                        ' This marks entries ahead of i. Later passes of the outer loop can
                        ' overwrite them for chord parts 111 to 114 or closing repeats. With no
                        ' following 122, every entry up to pBlattDatenMax gets 2.
                        BlattDatenLinienWahl(j) = 2

                        'bis zu nächsten Schluss
                        If BlattDatenSchluss(j + 1) = 122 Then
                            BlattDatenLinienWahl(j) = -1
                            Exit For
                        End If
                    Next j
                Case 122
                    ' A 122 with no open 121 is ignored. The pair is stored under the index of the
                    ' 121.
                    If endeSchluß > 0 Then
                        BlattDatenSchlussPointer(endeSchluß, 1) = endeSchluß
                        BlattDatenSchlussPointer(endeSchluß, 2) = i
                        endeSchluß = 0
                    End If
            End Select


            Select Case BlattDatenWiederholZeichen(i)
                Case 104     'öffnen
                    ' The depth is capped at 3, so deeper nesting overwrites slot 3. Slot 0 is
                    ' never filled, so a close at depth 0 finds 0 and is skipped.
                    If zaehlwdh < 3 Then zaehlwdh += 1
                    anfangwdh(zaehlwdh) = i
                Case 105    'schliessen
                    'Abbruch, falls schliessende Wiederholzeichen ohne anfang da sind
                    'hier fehlt der Anfangbefehl wiederholung "[", daher kein Ende möglich
                    If anfangwdh(zaehlwdh) > 0 Then
                        endewdh(zaehlwdh) = i
                        BlattDatenWiederholPointer(i, 1) = anfangwdh(zaehlwdh)
                        BlattDatenWiederholPointer(i, 2) = endewdh(zaehlwdh)
                        If zaehlwdh > 0 Then zaehlwdh -= 1
                        ' endeSchluß > 0 means a 121 is open with no 122 yet.
                        If endeSchluß > 0 Then         'Abstand Komplettlinie bei Schlusseite schiessen
                            BlattDatenLinienWahl(i) = -5
                        Else
                            BlattDatenLinienWahl(i) = 5
                        End If
                    End If
            End Select
        Next i
    End Sub

    Private Sub LinienUndNotenFarbe()
        Dim i As Integer

        ''setzen der Initialisierung bei Start BlattDaten lesen
        If pBlattDatenMin = 1 Then
            Array.Clear(BlattDatenLinienFarbe, 0, BlattDatenLinienFarbe.Length)
            Array.Clear(BlattDatenNotenFarbe, 0, BlattDatenNotenFarbe.Length)
        End If

        ' The colour cycle restarts at 1 on every call, so voice 2 begins with colour 1 again.
        pZitherNotenFarbe = 1

        For i = pBlattDatenMin To pBlattDatenMax
            ' AbwechselndeNotenFarben hat folgende Nummernkombinationen:

            ' kein Kreuz
            ' gesetzt 1 = abwechselnde Farbe Noten und punktierte Linien
            ' gesetzt 2 = Linien schwarz, Noten gem. Angabe Stimme
            '(gesetzt 1 + 2) = alles gesetzt färbig abwechselnd

            'Linienfarbe
            If AbwechselndeNotenFarbenAktiv = 0 Then BlattDatenLinienFarbe(i) = ZitherLinienFarbe
            If (AbwechselndeNotenFarbenAktiv And 1) > 0 Then
                BlattDatenLinienFarbe(i) = ZitherNotenFarbe(pZitherNotenFarbe)


                'Notenfarbe
                If BlattDaten(i, 1) = 0 Then
                    BlattDatenNotenFarbe(i) = ZitherNotenFarbe(pZitherNotenFarbe)

                    If pZitherNotenFarbe < 3 Then
                        ' The cycle runs 1, 2, 3, 1 and moves on only for entries with
                        ' BlattDaten(i, 1) = 0.
                        pZitherNotenFarbe += 1
                    Else
                        pZitherNotenFarbe = 1
                    End If
                Else

                    'Linienfarbe festgelegter Ton
                    If BlattDaten(i, 4) > 1 And BlattDaten(i, 4) < 33 Then BlattDatenLinienFarbe(i) = ZitherNotenFarbe(pZitherNotenFarbe)
                End If

            Else
                'keine abwechselnden Linien- bzw. Notenfarben

                'Notenfarbe bekommt die global festgesetzte Farbe entsprechend der Stimme
                If ZitherStimme = 1 Then BlattDatenNotenFarbe(i) = FarbeErsteStimme
                If ZitherStimme = 2 Then BlattDatenNotenFarbe(i) = FarbeZweiteStimme
            End If


            ' This runs last, so bit 2 overrides any line colour set by bit 1. With only bit 2
            ' set, lines are black and notes follow the voice colour.
            If (AbwechselndeNotenFarbenAktiv And 2) > 0 Then BlattDatenLinienFarbe(i) = Color.Black
        Next i

    End Sub

    Public Sub SchlussLinieSenkrecht(ByVal ya As Single, ByVal ye As Single, ByVal yKorr As Single,
                ByVal xa As Single, ByRef xm As Single, ByRef seite As String)
        'ermittelt die Seite entsprechend der Akkorde - Linie ist hier immer i.d.R senkrecht
        'in Start y-Start , Ende y Ende , X erwartet, yKorr ( = 0 normal, = - ynullAkkordFeldverschiebung
        'sonst )
        'Out: rechts oder links

        Dim i As Integer
        Dim delta As Single 'positiver Abstand von xm zu xa
        Dim links As Integer
        Dim rechts As Integer

        rechts = 0
        links = 0        'Iniz Counter

        For i = pBlattDatenMin To pBlattDatenMax

            'Falsch initialisierte Feldpunkte ausschliessen
            If AkkordFeldYEnde(i) - AkkordFeldYAnf(i) > 0 Then
                'Check links, rechts nur innerhalb des Bereichs ya bis ye
                If AkkordFeldYAnf(i) + yKorr > ya And AkkordFeldYEnde(i) + yKorr < ye Then
                    ' Example: xa = 50 and xm = 58 give delta = 8, so the window runs from 42 to
                    ' 58.
                    delta = Math.Abs(xm - xa)

                    'liegt er innerhalb des Bereichs xa +/- delta ?
                    If AkkordFeldXEnde(i) > xa - delta And
                    AkkordFeldXAnf(i) < xa + delta Then
                        ' A field starting exactly at xa counts for neither side.
                        If AkkordFeldXAnf(i) < xa Then
                            links = links + 1
                        End If  'Point on the left
                        If AkkordFeldXAnf(i) > xa Then
                            rechts = rechts + 1
                        End If  'Point on the right
                    End If      ' Im xe Block
                End If          ' Im ya ye Block
            End If              'KorrekterPunkt
        Next i

        'Seite festlegen je nach Punkte - Distanzlage
        If links >= rechts Then
            ' Ties go to the right. The line moves away from the side with more chord fields
            ' unless that would pass GrafikRechtsMax.
            seite = "r"
            If xm > GrafikRechtsMax Then
                seite = "l"
            End If

        Else
            'liegt xm auf der richtigen Seite ?
            seite = "l"
            ' This tests the mirror point. With xa = 50 and xm = 58 it is 42.
            If xa - (xm - xa) < GrafikLinksMax Then
                seite = "r"
            End If

        End If
    End Sub

    Public Sub PfeileBerechnen(ByVal xa As Single, ByVal ya As Single, ByVal xe As Single, ByVal ye As Single, ByVal pfeilPos As String, ByVal funktion As String)
        'berechnet die Punkte der Pfeile auf der Linie von (xa, ya) nach (xe, ye)
        'und verschiebt die Pfeile, solange sie Akkorde, Noten oder Wiederholzeichen überdecken

        'Verschiebung je nach Zeichenziel
        Dim q As Single
        Dim r As Single
        Dim beginnzeichnen As Single

        Dim RuhigeLinieVerlaufNotwendig(10) As Boolean
        Dim anfangOk, endeOk As Boolean
        Dim pfeilX, pfeilY As Single
        Dim pointer, j, i, pfc As Integer
        Dim c1x, c1y, c2x, c2y As Single
        Dim testnotenx, testnoteny As Single
        Dim xp, yp, fp, dx, dy As Single

        'Bildmasse
        Dim pfeileingang As Single = 2.5
        Dim pfeilSpitzenBreite As Single = 2.5
        Dim pfeilSchaftLänge As Single = 1
        Dim pfeilausgang As Single = 6
        Dim pfeilende As Single = 6
        Dim pfeilMindestLaenge As Single = 4
        Dim schritt As Single = 1
        Dim WiederholZeichenBreite As Single = 3

        'Iniz Daten für Pfeilpunkte
        Array.Clear(PfeilPunkteX, 0, PfeilPunkteX.Length)
        Array.Clear(PfeilPunkteY, 0, PfeilPunkteY.Length)

        'Positionen der Pfeile auf der Linie
        Array.Clear(PfeilPositionen_s, 0, PfeilPositionen_s.Length)

        ' Any other funktion leaves q and r at 0.
        If funktion = "z" Then
            q = xOffset
            r = GrafikNotenStart - yOffset
        End If

        If funktion = "d" Then
            q = OffsetBlatt2 - DruckBereichsAnfangX
            r = GrafikNotenStart - DruckBereichsAnfangY + yOffsetStimme2
        End If

        'Länge und Richtung der Linie
        xp = xe - xa
        yp = ye - ya
        fp = Math.Sqrt(xp * xp + yp * yp)
        ' dx and dy are the unit direction. PfeilPositionen_s holds distances along the line
        ' measured from (xa, ya).
        dx = xp / fp
        dy = yp / fp

        'Berechnung der Pfeilpositionen

        Select Case pfeilPos

            Case "h"
                ' Lines shorter than 12 put the arrow at half their length. If that is not above 4
                ' (fp <= 8), no arrow is set.
                If fp < 2 * pfeilausgang Then
                    pfeilausgang = fp / 2
                    'Abbruch bei zu wenig Platz
                    If pfeilausgang > pfeilMindestLaenge Then
                        PfeilPositionen_s(1) = pfeilausgang
                        ' A zero position ends the While loops here and in PfeileZeichnen, so slot
                        ' 2 must stay empty.
                        PfeilPositionen_s(2) = 0
                        RuhigeLinieVerlaufNotwendig(1) = False
                        ' beginnzeichnen is the limit for moving an arrow during the collision
                        ' search.
                        beginnzeichnen = fp - pfeileingang
                    End If
                Else
                    PfeilPositionen_s(1) = pfeilausgang
                    PfeilPositionen_s(2) = 0
                    RuhigeLinieVerlaufNotwendig(1) = False
                    beginnzeichnen = fp - pfeileingang
                End If


            Case "v"
                If fp < 2 * pfeilende Then
                    pfeilende = fp / 2
                    If pfeilende > pfeilMindestLaenge Then
                        PfeilPositionen_s(2) = fp - pfeilende - pfeileingang
                        PfeilPositionen_s(1) = fp - pfeilende - pfeileingang
                        RuhigeLinieVerlaufNotwendig(2) = False
                        beginnzeichnen = fp - pfeileingang
                    End If
                Else
                    PfeilPositionen_s(2) = fp - pfeilende - pfeileingang
                    PfeilPositionen_s(1) = pfeilende
                    RuhigeLinieVerlaufNotwendig(2) = False
                    beginnzeichnen = fp - pfeileingang
                End If

            Case "vh"
                If fp < 2 * pfeilausgang Then
                    pfeilausgang = fp / 2
                    If pfeilausgang > pfeilMindestLaenge Then
                        PfeilPositionen_s(1) = pfeilausgang
                        RuhigeLinieVerlaufNotwendig(1) = False
                        beginnzeichnen = (pfeilMindestLaenge + 1)
                    End If
                Else
                    PfeilPositionen_s(1) = pfeilausgang
                    RuhigeLinieVerlaufNotwendig(1) = False
                    beginnzeichnen = fp / 2
                    ' A second arrow is added only when fp > 18.
                    If fp > pfeilausgang + pfeilende + 6 Then
                        PfeilPositionen_s(2) = fp - pfeilende - pfeileingang
                        RuhigeLinieVerlaufNotwendig(2) = False
                    End If
                End If
        End Select


        Do

            'Iniz vor jedem Pfeildurchlauf
            Array.Clear(PfeilPunkteX, 0, PfeilPunkteX.Length)
            Array.Clear(PfeilPunkteY, 0, PfeilPunkteY.Length)
            ' The collision flags are rebuilt on every pass, so the values set in the Select above
            ' are dropped.
            Array.Clear(RuhigeLinieVerlaufNotwendig, 0, RuhigeLinieVerlaufNotwendig.Length)


            pointer = 0

            'Durchläufe zählen mit j
            j = 1

            'für jede Pfeilposition die Punkte berechnen
            While PfeilPositionen_s(j) > 0

                pfeilX = (PfeilPositionen_s(j) * dx)
                pfeilY = (PfeilPositionen_s(j) * dy)

                'Pfeilspitze
                'x
                PfeilPunkteX(1 + pointer) = xa + pfeilX + (pfeileingang * dx)

                'y
                PfeilPunkteY(1 + pointer) = ya + pfeilY + (pfeileingang * dy)

                'seitliche Äste 1 und 2
                'x
                PfeilPunkteX(2 + pointer) = xa + pfeilX + (pfeilSpitzenBreite / 2) * (-dy)
                PfeilPunkteX(3 + pointer) = xa + pfeilX + (pfeilSpitzenBreite / 2) * (dy)

                'y
                PfeilPunkteY(2 + pointer) = ya + pfeilY + (pfeilSpitzenBreite / 2) * (dx)
                PfeilPunkteY(3 + pointer) = ya + pfeilY + (pfeilSpitzenBreite / 2) * (-dx)

                'Pfeilschaft
                'x
                PfeilPunkteX(4 + pointer) = xa + pfeilX - (pfeilSchaftLänge * dx)

                'y
                PfeilPunkteY(4 + pointer) = ya + pfeilY - (pfeilSchaftLänge * dy)


                'prüfen, ob ein Pfeilpunkt in einem Akkord-, Noten- oder Wiederholzeichenfeld liegt
                For i = pBlattDatenMin To pBlattDatenMax

                    'Akkorde
                    If AkkordFeldYEnde(i) - AkkordFeldYAnf(i) > 0 Then

                        ' Chord fields are moved by q and r into the coordinate system of the line
                        ' before testing.
                        c1x = AkkordFeldXAnf(i) + q
                        c1y = AkkordFeldYAnf(i) + r
                        c2x = AkkordFeldXEnde(i) + q
                        c2y = AkkordFeldYEnde(i) + r

                        ' Bounds are inclusive, so a point on the edge counts as covered.
                        For pfc = 1 To 4 ' die 4 Punkte des Pfeils
                            'Test der Pfeilpunkte auf Inhalt im Rechteck
                            If PfeilPunkteX(pfc + pointer) >= c1x And
                            PfeilPunkteX(pfc + pointer) <= c2x Then
                                If PfeilPunkteY(pfc + pointer) >= c1y And
                                PfeilPunkteY(pfc + pointer) <= c2y Then
                                    RuhigeLinieVerlaufNotwendig(j) = True
                                End If
                            End If
                        Next pfc

                    End If 'Akkordfeldsuche


                    'Noten
                    If NotenFeldXAnf(i) > 0 Then

                        c1x = NotenFeldXAnf(i) + q
                        c1y = NotenFeldYAnf(i) + r
                        c2x = NotenFeldXEnde(i) + q
                        c2y = NotenFeldYEnde(i) + r

                        For pfc = 1 To 4 ' die 4 Punkte des Pfeils
                            'Test der Pfeilpunkte auf Inhalt im Rechteck
                            If PfeilPunkteX(pfc + pointer) >= c1x And
                            PfeilPunkteX(pfc + pointer) <= c2x Then
                                If PfeilPunkteY(pfc + pointer) >= c1y And
                                PfeilPunkteY(pfc + pointer) <= c2y Then
                                    RuhigeLinieVerlaufNotwendig(j) = True
                                End If

                            End If
                        Next pfc

                    End If 'nur wenn notenxa exisiteiert

                    'Wiederholzeichen
                    If BlattDatenWiederholZeichen(i) > 0 Then
                        testnoteny = BlattDaten(i, 6) + BlattDatenVerschiebungY(i)
                        testnotenx = BlattDaten(i, 5)
                        c1x = testnotenx + AkkordWiederholZeichenX(i, 1) + q
                        c1y = testnoteny + AkkordWiederholZeichenY(i, 1) + r
                        c2x = testnotenx + AkkordWiederholZeichenX(i, 1) + WiederholZeichenBreite + q
                        ' The repeat sign is treated as a box WiederholZeichenBreite (3) wide
                        ' and one repeat-sign font height tall.
                        c2y = testnoteny + AkkordWiederholZeichenY(i, 1) + SchriftGrösseWiederholZeichen * AkkordSchriftEinheit + r

                        For pfc = 1 To 4 ' die 4 Punkte des Pfeils
                            'Test der Pfeilpunkte auf Inhalt im Rechteck
                            If PfeilPunkteX(pfc + pointer) >= c1x And
                            PfeilPunkteX(pfc + pointer) <= c2x Then
                                If PfeilPunkteY(pfc + pointer) >= c1y And
                                PfeilPunkteY(pfc + pointer) <= c2y Then
                                    RuhigeLinieVerlaufNotwendig(j) = True
                                End If
                            End If
                        Next pfc
                    End If 'Wiederholzeichen

                Next i 'Kontrollschleife
                ' Each arrow takes four entries: 1 is the tip, 2 and 3 are the side points, 4 is
                ' the shaft.
                pointer = pointer + 4 'POINTER um 4 daten addieren

                j = j + 1
            End While


            ' These are reset on every pass, so an arrow that has reached beginnzeichnen stops the
            ' loop even if it is still covered.
            anfangOk = True
            endeOk = True

            'überdeckte Pfeile verschieben
            For i = 1 To j - 1
                If RuhigeLinieVerlaufNotwendig(i) = True Then
                    If i = 1 Then
                        If pfeilausgang < beginnzeichnen Then
                            ' Arrow 1 moves forward by schritt (1) per pass. Because the limit is
                            ' fixed, the loop ends.
                            pfeilausgang = pfeilausgang + schritt
                            anfangOk = False
                            PfeilPositionen_s(i) = pfeilausgang
                        Else
                            anfangOk = True
                        End If
                    End If
                End If 'RuhigeLinie Ende
                If i = 2 Then
                    If RuhigeLinieVerlaufNotwendig(i) = True Then
                        If pfeilende < beginnzeichnen Then
                            pfeilende = pfeilende + schritt
                            endeOk = False
                            ' Arrow 2 moves back toward the start, one step per pass.
                            PfeilPositionen_s(i) = fp - pfeilende - pfeileingang
                        Else

                            endeOk = True
                        End If

                    End If
                End If
            Next i
        Loop Until anfangOk And endeOk


    End Sub
    Public Sub FreiFeldZeichnen(ByVal xa As Single, ByVal ya As Single, ByVal xe As Single, ByVal ye As Single)

        'für Testzwecke
        Dim zitherLerngrafik As Graphics = frmZither.panNotenblatt.CreateGraphics
        Dim stift As New Pen(Color.Black, 1)
        Dim pinsel As New SolidBrush(Color.Black)

        Dim xma As Single 'Versatz in x
        Dim ges As Single

        ges = PixelProMillimeter

        xma = 2
        'Zeichen 1 Freifeld

        pinsel.Color = Color.LightPink

        ' Millimetre values are converted with PixelProMillimeter and moved right by xma (2 mm).
        ' Drawing through CreateGraphics is lost on the next repaint of the panel.
        zitherLerngrafik.FillRectangle(pinsel, (xa + xma) * ges, ya * ges, (xe - xa) * ges, ye * ges - ya * ges)
        pinsel.Dispose()
        stift.Dispose()
        zitherLerngrafik.Dispose()

    End Sub


    Public Sub PfeileZeichnen(ByVal zitherblatt As Graphics, ByVal stift As Pen, ByVal pfeilPos As String)
        'zeichnet die in PfeileBerechnen ermittelten Pfeile

        Dim i As Integer
        'Pixel pro Millimeter bestimmen
        Dim ges As Single
        Dim pointer As Integer

        ges = PixelProMillimeter
        ' This changes the caller's Pen, and the changes stay after return.
        stift.Width = 2
        stift.DashStyle = Drawing2D.DashStyle.Solid

        pointer = 0
        i = 1

        ' The loop stops at the first zero position, so arrow 2 is drawn only when slot 1 is
        ' non-zero.
        While PfeilPositionen_s(i) > 0
            Select Case pfeilPos

                Case "h"
                    ' "h" draws only the first arrow and "v" only the second (pointer 4). Each
                    ' arrow is three strokes from the tip.
                    If pointer = 0 Then
                        zitherblatt.DrawLine(stift, PfeilPunkteX(2 + pointer) * ges, PfeilPunkteY(2 + pointer) * ges, PfeilPunkteX(1 + pointer) * ges, PfeilPunkteY(1 + pointer) * ges)
                        zitherblatt.DrawLine(stift, PfeilPunkteX(1 + pointer) * ges, PfeilPunkteY(1 + pointer) * ges, PfeilPunkteX(3 + pointer) * ges, PfeilPunkteY(3 + pointer) * ges)
                        zitherblatt.DrawLine(stift, PfeilPunkteX(1 + pointer) * ges, PfeilPunkteY(1 + pointer) * ges, PfeilPunkteX(4 + pointer) * ges, PfeilPunkteY(4 + pointer) * ges)
                    End If

                Case "v"
                    If pointer = 4 Then
                        zitherblatt.DrawLine(stift, PfeilPunkteX(2 + pointer) * ges, PfeilPunkteY(2 + pointer) * ges, PfeilPunkteX(1 + pointer) * ges, PfeilPunkteY(1 + pointer) * ges)
                        zitherblatt.DrawLine(stift, PfeilPunkteX(1 + pointer) * ges, PfeilPunkteY(1 + pointer) * ges, PfeilPunkteX(3 + pointer) * ges, PfeilPunkteY(3 + pointer) * ges)
                        zitherblatt.DrawLine(stift, PfeilPunkteX(1 + pointer) * ges, PfeilPunkteY(1 + pointer) * ges, PfeilPunkteX(4 + pointer) * ges, PfeilPunkteY(4 + pointer) * ges)
                    End If

                Case "vh"
                    zitherblatt.DrawLine(stift, PfeilPunkteX(2 + pointer) * ges, PfeilPunkteY(2 + pointer) * ges, PfeilPunkteX(1 + pointer) * ges, PfeilPunkteY(1 + pointer) * ges)
                    zitherblatt.DrawLine(stift, PfeilPunkteX(1 + pointer) * ges, PfeilPunkteY(1 + pointer) * ges, PfeilPunkteX(3 + pointer) * ges, PfeilPunkteY(3 + pointer) * ges)
                    zitherblatt.DrawLine(stift, PfeilPunkteX(1 + pointer) * ges, PfeilPunkteY(1 + pointer) * ges, PfeilPunkteX(4 + pointer) * ges, PfeilPunkteY(4 + pointer) * ges)

            End Select
            pointer = pointer + 4
            i = i + 1
        End While
    End Sub


    Public Sub ZitherGrafikZeichnen(ByVal mitLöschen As Boolean)
        'aufruf der Zeichenfunktionen
        'ermöglicht das Zeichnen des nur einstimmigen Zithernotenblattes ZitherStimme =1
        ' oder des ganzen Blattes in zwei Stimmen

        Select Case ZitherBeideStimmen
            Case "ja"     'Dann muss gezeichnet werden, aber:
                ZitherStimme = 1
                pBlattDatenMin = 1  ' pBlattDatenMitte wurde beim Einlesen bestimmt
                pBlattDatenMax = pBlattDatenMitte
                yOffsetStimme2 = 0
                GrafikZeichnen(mitLöschen)

                ZitherStimme = 2        'jetzt erst Stimme 2

                ' Voice 2 starts two past pBlattDatenMitte, so the entry at pBlattDatenMitte + 1
                ' is in neither range. LinienWahl and LinienUndNotenFarbe clear their arrays only
                ' when pBlattDatenMin = 1, so the results for voice 1 are kept.
                pBlattDatenMin = pBlattDatenMitte + 2
                pBlattDatenMax = pBlattDatenEnde
                yOffsetStimme2 = BereichYStimme1 + AbstandStimme1Stimme2
                ' Passing False keeps voice 1 on the sheet. Voice 2 is moved down by
                ' BereichYStimme1 + AbstandStimme1Stimme2.
                GrafikZeichnen(False)

            Case "tiefhoch1"
                ZitherStimme = 1
                pBlattDatenMin = 1  ' pBlattDatenMitte wurde beim Einlesen bestimmt
                pBlattDatenMax = pBlattDatenMitte
                yOffsetStimme2 = 0
                GrafikZeichnen(mitLöschen)

                pBlattDatenMin = pBlattDatenMitte + 2
                pBlattDatenMax = pBlattDatenEnde
                yOffsetStimme2 = 0
                ' Both halves use offset 0, so they are drawn over each other. ZitherStimme is set
                ' only once, so both halves get that voice's colour.
                GrafikZeichnen(False)

            Case "tiefhoch2"
                ZitherStimme = 2
                pBlattDatenMin = 1  ' pBlattDatenMitte wurde beim Einlesen bestimmt
                pBlattDatenMax = pBlattDatenMitte
                yOffsetStimme2 = 0
                GrafikZeichnen(mitLöschen)

                pBlattDatenMin = pBlattDatenMitte + 2
                pBlattDatenMax = pBlattDatenEnde
                yOffsetStimme2 = 0
                GrafikZeichnen(False)

            Case "zwei"

                ' Only the first half is drawn after the second voice is generated.
                ZweiStimmigGenerieren()

                pBlattDatenMin = 1
                pBlattDatenMax = pBlattDatenMitte
                ZitherStimme = 1
                yOffsetStimme2 = 0
                GrafikZeichnen(mitLöschen)

            Case Else
                pBlattDatenMin = 1
                yOffsetStimme2 = 0
                ' pBlattDatenMax is not set here, so it keeps its value from the previous call.
                GrafikZeichnen(mitLöschen)
        End Select

    End Sub


End Module
