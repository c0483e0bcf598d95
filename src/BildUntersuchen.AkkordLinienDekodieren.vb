' Processes groups of line segments in AkkordLinien, each headed by a row whose column 5 is 44.
' Each group is copied into AkkLinienTemp with a shear correction. Touching pieces are merged and
' endpoints ordered, then AkkordLinienBewertung tags each segment with shape codes measured
' against the header's bounding box. Tags and segments are appended to the running tables
' AkkLinienBewertungKomplet and AkkLinienTempKomplet. AkkordBewertungSuchen, or
' AkkordBogenUntersuchen if that leaves the flag False, decides whether the group is accepted, and
' an accepted group's widened box gets bit &H8 in PixelGesperrt.
Option Strict Off
Option Explicit On
Imports System.Math
Partial Module BildUntersuchen
    Public Sub AkkordLinienDekodieren()

        Dim AkkordLinieY1 As Integer
        Dim Summe, Zeile, Zähler As Integer
        Dim KompletZeile As Integer
        Dim Akk1 As Integer
        Dim Hilf As Integer

        Dim linieok As Boolean

        Dim AkkordLinienSpalten As Integer

        ' Tolerance in pixels for every merge test below: two coordinates count as touching when
        ' they differ by at most 2.
        AkkordLinienSpalten = 2

        ' The Komplet accumulators are reset once per call, not once per group, so they collect
        ' the results of all groups in sequence.
        Array.Clear(AkkLinienBewertungKomplet, 0, AkkLinienBewertungKomplet.Length)
        AkkLinienBewertungKompletMax = 0
        Array.Clear(AkkLinienTempKomplet, 0, AkkLinienTempKomplet.Length)
        AkkLinienTempKompletMax = 0
        For Zeile = 1 To AkkordLinienMax
            ' Only rows whose column 5 equals 44 start a group; the rows after it, up to the next
            ' such row, are its members.
            If AkkordLinien(Zeile, 5) <> 44 Then Continue For

            ' Reference height for the shear correction applied to every member row.
            AkkordLinieY1 = AkkordLinien(Zeile, 3)

            Array.Clear(AkkLinienTemp, 0, AkkLinienTemp.Length)
            AkkLinienTempMax = 0

            ' Row 1 of AkkLinienTemp holds the header row unchanged; its columns 1 to 4 become the
            ' group's box further down.
            Zähler = Zeile
            Akk1 = 1
            For Zahl = 1 To 6
                AkkLinienTemp(Akk1, Zahl) = AkkordLinien(Zähler, Zahl)
            Next

            ' The body runs at least once, so the row right after the header is always taken as a
            ' member before the stop test is checked.
            Do

                Zähler = Zähler + 1
                ' Akk1 stops at 99, so any members beyond that all write into row 99.
                If Akk1 < 99 Then Akk1 = Akk1 + 1
                ' Each x is shifted by AkkordSchräge times its point's vertical distance from
                ' AkkordLinieY1: the start x uses column 3 and the end x uses column 4. With a
                ' factor of 1, a start point 5 pixels below the header moves 5 to the right.
                AkkLinienTemp(Akk1, 1) = AkkordLinien(Zähler, 1) + (AkkordSchräge * (AkkordLinien(Zähler, 3) - AkkordLinieY1))
                AkkLinienTemp(Akk1, 2) = AkkordLinien(Zähler, 2) + (AkkordSchräge * (AkkordLinien(Zähler, 4) - AkkordLinieY1))
                For X = 3 To 6
                    AkkLinienTemp(Akk1, X) = AkkordLinien(Zähler, X)
                Next
            Loop Until AkkordLinien(Zähler + 1, 5) = 44 Or Zähler >= AkkordLinienMax
            AkkLinienTempMax = Akk1
            ' The header's columns 1 to 4 define the box that AkkordLinienBewertung clamps
            ' segments to and measures them against, so these must be set before that call.
            AkkordxMin = AkkLinienTemp(1, 1)
            AkkordxMax = AkkLinienTemp(1, 2)
            AkkordyMin = AkkLinienTemp(1, 3)
            AkkordyMax = AkkLinienTemp(1, 4)
            AkkordZeile = AkkLinienTemp(1, 6)

            ' Each member is compared with the next one, and only when the next row's column 5 is
            ' below 10. The first block joins nearly horizontal pieces whose x ends meet within 2
            ' and whose y values agree. The second block does the same for nearly vertical pieces
            ' with x and y exchanged. The absorbed piece gets column 5 = -1, which later passes
            ' skip.
            For Akk1 = 2 To AkkLinienTempMax - 1
                If AkkLinienTemp(Akk1 + 1, 5) < 10 Then
                    If Abs(AkkLinienTemp(Akk1, 1) - AkkLinienTemp(Akk1 + 1, 2)) <= AkkordLinienSpalten Or Abs(AkkLinienTemp(Akk1 + 1, 1) - AkkLinienTemp(Akk1, 2)) <= AkkordLinienSpalten Then
                        If Not Abs(AkkLinienTemp(Akk1, 3) - AkkLinienTemp(Akk1, 4)) > AkkordLinienSpalten Then
                            If Abs(AkkLinienTemp(Akk1, 4) - AkkLinienTemp(Akk1 + 1, 3)) <= AkkordLinienSpalten And Abs(AkkLinienTemp(Akk1, 4) - AkkLinienTemp(Akk1 + 1, 4)) <= AkkordLinienSpalten Then
                                If (AkkLinienTemp(Akk1, 2) >= AkkLinienTemp(Akk1, 1) And AkkLinienTemp(Akk1 + 1, 2) >= AkkLinienTemp(Akk1 + 1, 1)) Or (AkkLinienTemp(Akk1, 2) <= AkkLinienTemp(Akk1, 1) And AkkLinienTemp(Akk1 + 1, 2) <= AkkLinienTemp(Akk1 + 1, 1)) Then
                                    ' If the next piece starts where this one ends, it is
                                    ' stretched back to this one's start; otherwise this one takes
                                    ' the next one's start. Example: this runs x 10→20, next
                                    ' 21→30; |21−20| = 1 ≤ 2, so next becomes 10→30 and this row
                                    ' is marked −1.
                                    If Not Abs(AkkLinienTemp(Akk1 + 1, 1) - AkkLinienTemp(Akk1, 2)) > AkkordLinienSpalten Then
                                        AkkLinienTemp(Akk1 + 1, 1) = AkkLinienTemp(Akk1, 1)
                                        AkkLinienTemp(Akk1 + 1, 3) = AkkLinienTemp(Akk1, 3)
                                        AkkLinienTemp(Akk1, 5) = -1
                                    Else
                                        AkkLinienTemp(Akk1, 1) = AkkLinienTemp(Akk1 + 1, 1)
                                        AkkLinienTemp(Akk1, 3) = AkkLinienTemp(Akk1 + 1, 3)
                                        AkkLinienTemp(Akk1 + 1, 5) = -1
                                    End If
                                End If
                            End If
                        End If
                    End If
                    ' Same test with the roles of x and y exchanged; it still runs on the pair
                    ' when the first block has already merged it.
                    If Abs(AkkLinienTemp(Akk1, 3) - AkkLinienTemp(Akk1 + 1, 4)) <= AkkordLinienSpalten Or Abs(AkkLinienTemp(Akk1 + 1, 3) - AkkLinienTemp(Akk1, 4)) <= AkkordLinienSpalten Then
                        If Not Abs(AkkLinienTemp(Akk1, 1) - AkkLinienTemp(Akk1, 2)) > AkkordLinienSpalten Then
                            If Abs(AkkLinienTemp(Akk1, 2) - AkkLinienTemp(Akk1 + 1, 1)) <= AkkordLinienSpalten And Abs(AkkLinienTemp(Akk1, 2) - AkkLinienTemp(Akk1 + 1, 2)) <= AkkordLinienSpalten Then
                                If (AkkLinienTemp(Akk1, 4) >= AkkLinienTemp(Akk1, 3) And AkkLinienTemp(Akk1 + 1, 4) >= AkkLinienTemp(Akk1 + 1, 3)) Or (AkkLinienTemp(Akk1, 4) <= AkkLinienTemp(Akk1, 3) And AkkLinienTemp(Akk1 + 1, 4) <= AkkLinienTemp(Akk1 + 1, 3)) Then
                                    If Not Abs(AkkLinienTemp(Akk1 + 1, 3) - AkkLinienTemp(Akk1, 4)) > AkkordLinienSpalten Then
                                        AkkLinienTemp(Akk1 + 1, 3) = AkkLinienTemp(Akk1, 3)
                                        AkkLinienTemp(Akk1 + 1, 1) = AkkLinienTemp(Akk1, 1)
                                        AkkLinienTemp(Akk1, 5) = -1
                                    Else
                                        AkkLinienTemp(Akk1, 3) = AkkLinienTemp(Akk1 + 1, 3)
                                        AkkLinienTemp(Akk1, 1) = AkkLinienTemp(Akk1 + 1, 1)
                                        AkkLinienTemp(Akk1 + 1, 5) = -1
                                    End If
                                End If

                            End If

                        End If


                    End If
                End If
            Next Akk1


            ' Snapshot of the merged segments, taken before endpoint ordering and clamping, so it
            ' keeps their directions as stored.
            Array.Clear(AkkBogenPunkteOriginal, 0, AkkBogenPunkteOriginal.Length)
            For Akk1 = 1 To AkkLinienTempMax
                AkkBogenPunkteOriginal(Akk1, 1) = AkkLinienTemp(Akk1, 1)
                AkkBogenPunkteOriginal(Akk1, 2) = AkkLinienTemp(Akk1, 2)
                AkkBogenPunkteOriginal(Akk1, 3) = AkkLinienTemp(Akk1, 3)
                AkkBogenPunkteOriginal(Akk1, 4) = AkkLinienTemp(Akk1, 4)
                AkkBogenPunkteOriginal(Akk1, 5) = AkkLinienTemp(Akk1, 5)
            Next
            ' After the loop Akk1 is AkkLinienTempMax + 1, so one extra row stores the last
            ' segment's end point. Example: with 4 segments, rows 1 to 4 are copied, row 5 gets
            ' row 4's end x, end y and column 5, and the count becomes 5.
            AkkBogenPunkteOriginal(Akk1, 1) = AkkLinienTemp(Akk1 - 1, 2)
            AkkBogenPunkteOriginal(Akk1, 3) = AkkLinienTemp(Akk1 - 1, 4)
            AkkBogenPunkteOriginal(Akk1, 5) = AkkLinienTemp(Akk1 - 1, 5)

            AkkBogenPunkteOriginalMax = Akk1

            'Reihenfolge prüfen
            For Akk1 = 2 To AkkLinienTempMax


                ' Rows marked −1 by the merge, or with any column 5 not above 0, keep their order.
                If AkkLinienTemp(Akk1, 5) <= 0 Then Continue For

                ' Segments wider than tall are ordered by the absolute value of x, others by y. x
                ' and y are swapped together so each end point stays intact. Example:
                ' (30,12)→(10,14) is wider than tall and 30 > 10, so it becomes (10,14)→(30,12).
                If Abs(AkkLinienTemp(Akk1, 1) - AkkLinienTemp(Akk1, 2)) > Abs(AkkLinienTemp(Akk1, 3) - AkkLinienTemp(Akk1, 4)) Then
                    If Abs(AkkLinienTemp(Akk1, 1)) > Abs(AkkLinienTemp(Akk1, 2)) Then
                        Hilf = AkkLinienTemp(Akk1, 2)
                        AkkLinienTemp(Akk1, 2) = AkkLinienTemp(Akk1, 1)
                        AkkLinienTemp(Akk1, 1) = Hilf
                        Hilf = AkkLinienTemp(Akk1, 4)
                        AkkLinienTemp(Akk1, 4) = AkkLinienTemp(Akk1, 3)
                        AkkLinienTemp(Akk1, 3) = Hilf
                    End If
                Else
                    If Abs(AkkLinienTemp(Akk1, 3)) > Abs(AkkLinienTemp(Akk1, 4)) Then
                        Hilf = AkkLinienTemp(Akk1, 2)
                        AkkLinienTemp(Akk1, 2) = AkkLinienTemp(Akk1, 1)
                        AkkLinienTemp(Akk1, 1) = Hilf
                        Hilf = AkkLinienTemp(Akk1, 4)
                        AkkLinienTemp(Akk1, 4) = AkkLinienTemp(Akk1, 3)
                        AkkLinienTemp(Akk1, 3) = Hilf
                    End If

                End If
            Next

            ' AkkordLinienBewertung clamps AkkLinienTemp in place, so the rows copied into
            ' AkkLinienTempKomplet afterwards hold the clamped coordinates.
            AkkordLinienBewertung()
            AkkordLinienBewertungAusschreiben("vorVergleichGerade")

            'Akkordlinie speichern
            KompletZeile = AkkLinienBewertungKompletMax
            For Akk1 = 1 To AkkLinienBewertungMax
                If KompletZeile < 1000 Then KompletZeile = KompletZeile + 1
                ' Summe still holds AkkLinienTempKompletMax from the previous group (0 for the
                ' first), which is where this group's rows are appended below. For example, if the
                ' first group stored 7 rows, the second group's column-1 values are offset by 7.
                ' The table is capped at row 1000, and later entries overwrite that row.
                AkkLinienBewertungKomplet(KompletZeile, 1) = Summe + AkkLinienBewertung(Akk1, 1)
                AkkLinienBewertungKomplet(KompletZeile, 2) = AkkLinienBewertung(Akk1, 2)
            Next
            AkkLinienBewertungKompletMax = KompletZeile

            Summe = AkkLinienTempKompletMax
            For Akk1 = 1 To AkkLinienTempMax
                ' Capped at row 2000; further rows overwrite the last one.
                If Summe < 2000 Then Summe = Summe + 1
                For X = 1 To 6
                    AkkLinienTempKomplet(Summe, X) = AkkLinienTemp(Akk1, X)
                Next
            Next
            AkkLinienTempKompletMax = Summe

            linieok = False
            ' linieok is reset for every group, and AkkordBogenUntersuchen is only tried when
            ' AkkordBewertungSuchen leaves it False.
            AkkordBewertungSuchen(linieok)

            If linieok = False Then AkkordBogenUntersuchen(linieok)
            If linieok = True Then
                For Akk2 = AkkordyMin - AkkordSperrRandy To AkkordyMax + AkkordSperrRandy
                    ' x is clamped at 0 from below, while y is not. Bit &H8 is ORed in, so bits
                    ' already set in PixelGesperrt are kept.
                    For Akk1 = Math.Max(0, AkkordxMin - AkkordSperrRandx) To AkkordxMax + AkkordSperrRandx
                        PixelGesperrt(Akk1, Akk2) = PixelGesperrt(Akk1, Akk2) Or &H8
                    Next
                Next
            End If
        Next
    End Sub
    ''' <summary>
    ''' Tags each segment in rows 2 onward of AkkLinienTemp with zero or more codes through
    ''' AkkordBewertungSpeichern. The tests are independent, so one segment can collect several
    ''' codes. Reads the box variables, which the caller must set first.
    ''' </summary>
    Public Sub AkkordLinienBewertung()
        Dim AkkFaktorX As Integer
        Dim AkkFaktorY As Integer
        Dim AkkFaktorXP As Integer
        Dim AkkordAbstand As Integer
        Dim AkkordMitteAbstand As Integer
        Dim AkkordSchräg As Single
        Dim AkkordSchrägSchwelle As Single
        Dim AkkordSchrägBereich As Single
        Dim AkkordMitteX, AkkordMitteY As Integer
        Dim AkkordLinie As Integer
        Dim AkkLinienAnzahl As Integer
        Dim AkkordVertikal1, AkkordVertikal2, AkkordVertikal3, AkkordVertikal4 As Integer
        Dim AkkordHorizontal As Integer


        ' Weights for the tolerances below: horizontal tolerance uses 3, centre tolerance 2,
        ' vertical tolerance 2.
        AkkFaktorX = 3
        AkkFaktorXP = 2
        AkkFaktorY = 2

        AkkordSchrägSchwelle = 0.35
        AkkordSchrägBereich = 0.1

        Array.Clear(AkkLinienBewertung, 0, AkkLinienBewertung.Length)

        'Akkordlinien prüfen
        AkkLinienAnzahl = 0
        ' Only the start is raised to the box minimum and only the end lowered to the box maximum;
        ' the opposite ends are not clamped.
        For Akk1 = 2 To AkkLinienTempMax
            'Linie eingrenzen

            If AkkLinienTemp(Akk1, 1) < AkkordxMin Then AkkLinienTemp(Akk1, 1) = AkkordxMin
            If AkkLinienTemp(Akk1, 2) > AkkordxMax Then AkkLinienTemp(Akk1, 2) = AkkordxMax
            If AkkLinienTemp(Akk1, 3) < AkkordyMin Then AkkLinienTemp(Akk1, 3) = AkkordyMin
            If AkkLinienTemp(Akk1, 4) > AkkordyMax Then AkkLinienTemp(Akk1, 4) = AkkordyMax
        Next Akk1

        'Berechnung Akkordmittelpunkt
        AkkordMitteX = (AkkordxMin + AkkordxMax) / 2
        ' Assigning a Double to an Integer rounds halves to even, e.g. (10 + 41) / 2 = 25.5 gives
        ' 26.
        AkkordMitteY = (AkkordyMin + AkkordyMax) / 2

        'Akkordfeldeinteilung
        AkkordVertikal1 = AkkordyMin + ((AkkordyMax - AkkordyMin) * 0.33)
        ' Horizontal division lines at about a third and two thirds of the height. With yMin 10
        ' and yMax 40, Vertikal1 = 19.9 → 20, Vertikal2 = 30.1 → 30 and Vertikal3 = 40 − 10 = 30.
        AkkordVertikal2 = AkkordyMin + ((AkkordyMax - AkkordyMin) * 0.67)

        AkkordVertikal3 = AkkordyMax - ((AkkordyMax - AkkordyMin) / 3)

        ' These two are lengths, not positions: 66 % of the width and 75 % of the height. A height
        ' of 30 gives 22.5, which rounds to 22.
        AkkordHorizontal = (AkkordxMax - AkkordxMin) * 0.66
        AkkordVertikal4 = (AkkordyMax - AkkordyMin) * 0.75


        ' Tolerances scale with the box size relative to the line spacing. If AkkordBreiteFaktor ×
        ' NotenLinienAbstandBild were 20 and the width 30, AkkordLinie = 90 / 20 = 4.5 → 4.
        AkkordLinie = (AkkFaktorX * (AkkordxMax - AkkordxMin)) / (AkkordBreiteFaktor * NotenLinienAbstandBild)
        AkkordMitteAbstand = (AkkFaktorXP * (AkkordxMax - AkkordxMin)) / (AkkordBreiteFaktor * NotenLinienAbstandBild)

        AkkordAbstand = (AkkFaktorY * (AkkordyMax - AkkordyMin)) / (AkkordHöheFaktor * NotenLinienAbstandBild)

        For Akk1 = 2 To AkkLinienTempMax
            ' Only segments with a positive column 5 are tagged, so merged-away rows never receive
            ' codes.
            If AkkLinienTemp(Akk1, 5) > 0 Then

                'GerVertikale linksoben
                If AkkLinienTemp(Akk1, 3) - AkkordyMin <= AkkordAbstand Then
                    ' The enclosing test puts the segment's start within AkkordAbstand of the top;
                    ' this one adds that it ends within AkkordAbstand of the bottom, so it spans
                    ' the full height.
                    If AkkordyMax - AkkLinienTemp(Akk1, 4) <= AkkordAbstand Then
                        ' GGSL needs both x values within AkkordLinie of the left edge, and GGSR
                        ' both within AkkordLinie of the right edge.
                        If (AkkLinienTemp(Akk1, 1) - AkkordxMin) <= AkkordLinie And (AkkLinienTemp(Akk1, 2) - AkkordxMin) <= AkkordLinie Then
                            Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GGSL")
                        End If
                        'GerVertikal rechtsoben 
                        If (AkkordxMax - AkkLinienTemp(Akk1, 1)) <= AkkordLinie And (AkkordxMax - AkkLinienTemp(Akk1, 2)) <= AkkordLinie Then
                            Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GGSR")
                        End If
                        'GerSchräg Mitte
                        If Abs(AkkLinienTemp(Akk1, 1) - AkkordMitteX) <= AkkordMitteAbstand Then
                            ' A full-height segment starting near the centre and wider than
                            ' AkkordMitteAbstand gets GGM\ when it ends near the right edge, GGM/
                            ' when it ends near the left edge.
                            If Abs(AkkLinienTemp(Akk1, 1) - AkkLinienTemp(Akk1, 2)) > AkkordMitteAbstand Then
                                'GerSchräg Linke Mitte
                                If AkkordxMax - AkkLinienTemp(Akk1, 2) <= AkkordLinie Then
                                    Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GGM\")
                                End If
                                'GerSchräg Rechte Mitte 
                                If AkkLinienTemp(Akk1, 2) - AkkordxMin <= AkkordLinie Then
                                    Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GGM/")
                                End If
                            End If
                        End If
                    End If
                    'GerSchräge Mitte untere Linie 
                    If Abs(AkkLinienTemp(Akk1, 1) - AkkordMitteX) <= AkkordMitteAbstand Then
                        ' Segments starting near the top at centre x and ending below the middle
                        ' are tested for their slope dx/dy.
                        If AkkLinienTemp(Akk1, 4) > AkkordMitteY Then
                            AkkordSchräg = (AkkLinienTemp(Akk1, 2) - AkkLinienTemp(Akk1, 1)) / (AkkLinienTemp(Akk1, 4) - AkkLinienTemp(Akk1, 3))
                            ' Passes when |slope| ≥ 0.25 with no upper limit: 0.3 gives 0.05 ≤ 0.1
                            ' and passes, 0.2 gives 0.15 and fails. A positive slope gets GSch\, a
                            ' negative one GSch/.
                            If AkkordSchrägSchwelle - Abs(AkkordSchräg) <= AkkordSchrägBereich Then
                                If AkkordSchräg > 0 Then
                                    Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GSch\")
                                Else
                                    Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GSch/")
                                End If
                            End If
                        End If
                    End If
                End If


                If AkkLinienTemp(Akk1, 1) - AkkordxMin <= AkkordLinie Then
                    ' Segments reaching from the left edge to the right edge are tagged GWLO, GWLU
                    ' or GWLM by whether both ends lie near the top, the bottom or the middle
                    ' height. The end y gets two extra pixels of tolerance.
                    If AkkordxMax - AkkLinienTemp(Akk1, 2) <= AkkordLinie Then
                        'GerWaagrechte obere Linie 
                        If AkkLinienTemp(Akk1, 3) - AkkordyMin <= AkkordAbstand And AkkLinienTemp(Akk1, 4) - AkkordyMin <= AkkordAbstand + 2 Then
                            Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GWLO")
                        End If
                        'GerWaagrechte untere Linie 
                        If AkkordyMax - AkkLinienTemp(Akk1, 3) <= AkkordAbstand And AkkordyMax - AkkLinienTemp(Akk1, 4) <= AkkordAbstand + 2 Then
                            Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GWLU")
                        End If
                        'GerWaagrechte mittlere Linie 
                        If Abs(AkkLinienTemp(Akk1, 3) - AkkordMitteY) <= AkkordAbstand And Abs(AkkLinienTemp(Akk1, 4) - AkkordMitteY) <= AkkordAbstand + 2 Then
                            Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GWLM")
                        End If
                    Else
                        'GerWaagrechte mittlere Punkte
                        If Abs(AkkLinienTemp(Akk1, 2) - AkkordMitteX) <= AkkordLinie Then
                            ' Starts at the left edge but ends within AkkordLinie of the centre x,
                            ' at middle height: GWLMK.
                            If Abs(AkkLinienTemp(Akk1, 3) - AkkordMitteY) <= AkkordAbstand And Abs(AkkLinienTemp(Akk1, 4) - AkkordMitteY) <= AkkordAbstand + 2 Then
                                Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GWLMK")
                            End If
                        End If
                    End If
                Else
                    ' Starts and ends away from the edges and is nearly flat. GWHM requires each
                    ' end to be inset by at most 2 × AkkordLinie from its edge.
                    If AkkordxMax - AkkLinienTemp(Akk1, 2) > AkkordLinie Then
                        If Abs(AkkLinienTemp(Akk1, 3) - AkkLinienTemp(Akk1, 4)) < AkkordAbstand Then
                            'GerWaagreche halbe Länge
                            If AkkLinienTemp(Akk1, 1) - AkkordLinie - AkkordxMin <= AkkordLinie And AkkordxMax - AkkLinienTemp(Akk1, 2) - AkkordLinie <= AkkordLinie Then
                                Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GWHM")
                            End If
                        End If

                    End If
                End If
                'GerWaagreche Plattenboden
                If AkkLinienTemp(Akk1, 1) - AkkordxMin <= AkkordLinie - 1 And AkkLinienTemp(Akk1, 2) - AkkordxMin <= AkkordLinie - 1 Then
                    ' Same shape as GGSL but with every tolerance reduced by 1.
                    If AkkLinienTemp(Akk1, 3) - AkkordyMin <= AkkordAbstand - 1 And AkkordyMax - AkkLinienTemp(Akk1, 4) <= AkkordAbstand - 1 Then
                        Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GGSLP")
                    End If
                End If
                'GerHalfton Sopranrand rechts
                Dim X1, Y1 As Integer
                ' X1 and Y1 widen the following right-edge tests by one pixel each.
                X1 = 1
                Y1 = 1
                ' For segments hugging the right edge: GHSRO runs from the top to the middle,
                ' GHSRU from the middle to the bottom, and GHSRM from Vertikal1 to Vertikal2.
                If AkkordxMax - AkkLinienTemp(Akk1, 1) <= AkkordLinie + X1 And AkkordxMax - AkkLinienTemp(Akk1, 2) <= AkkordLinie + X1 Then

                    If AkkLinienTemp(Akk1, 3) - AkkordyMin <= AkkordAbstand + Y1 And Abs(AkkordMitteY - AkkLinienTemp(Akk1, 4)) <= AkkordAbstand + Y1 Then
                        Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GHSRO")
                    End If
                    'GerHalfton Sopranrand mitte 
                    If Abs(AkkLinienTemp(Akk1, 3) - AkkordMitteY) <= AkkordAbstand + Y1 And AkkordyMax - AkkLinienTemp(Akk1, 4) <= AkkordAbstand + Y1 Then
                        Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GHSRU")
                    End If
                    If Abs(AkkLinienTemp(Akk1, 3) - AkkordVertikal1) <= AkkordAbstand And Abs(AkkordVertikal2 - AkkLinienTemp(Akk1, 4)) <= AkkordAbstand Then
                        Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GHSRM")
                    End If
                    ' G34SR: the vertical length y4 − y3 is within AkkordAbstand of three quarters
                    ' of the box height, wherever it sits.
                    If Not Abs(AkkLinienTemp(Akk1, 4) - AkkLinienTemp(Akk1, 3) - AkkordVertikal4) > AkkordAbstand Then
                        Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "G34SR")
                    End If
                End If

                ' A tighter right-edge band (AkkordLinie − 1) for GS(G), running from the middle
                ' to the bottom.
                If AkkordxMax - AkkLinienTemp(Akk1, 1) <= AkkordLinie - X1 And AkkordxMax - AkkLinienTemp(Akk1, 2) <= AkkordLinie - X1 Then
                    'GerHalfton Sopran
                    If Abs(AkkLinienTemp(Akk1, 3) - AkkordMitteY) <= AkkordAbstand And AkkordyMax - AkkLinienTemp(Akk1, 4) <= AkkordAbstand Then
                        Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GS(G)")
                    End If
                End If
                'GerWaagrechte Atemzeichen 
                If AkkLinienTemp(Akk1, 1) - (AkkordxMin + 2) <= AkkordLinie - 1 And AkkordxMax - 2 - AkkLinienTemp(Akk1, 2) <= AkkordLinie - 1 Then
                    ' GW(A): both ends lie within the box inset by 2 pixels per side, at the
                    ' height of Vertikal3.
                    If Abs(AkkLinienTemp(Akk1, 3) - AkkordVertikal3) <= AkkordAbstand And Abs(AkkLinienTemp(Akk1, 4) - AkkordVertikal3) <= AkkordAbstand + 2 Then
                        Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "GW(A)")
                    End If

                End If
                ' LW(A): the horizontal length is within AkkordLinie − 1 of 66 % of the width, at
                ' the height of Vertikal3, regardless of x position.
                If Abs(AkkLinienTemp(Akk1, 2) - AkkLinienTemp(Akk1, 1) - AkkordHorizontal) <= AkkordLinie - 1 Then
                    If Abs(AkkLinienTemp(Akk1, 3) - AkkordVertikal3) <= AkkordAbstand And Abs(AkkLinienTemp(Akk1, 4) - AkkordVertikal3) <= AkkordAbstand + 2 Then
                        Call AkkordBewertungSpeichern(AkkLinienAnzahl, Akk1, "LW(A)")
                    End If
                End If


            End If 'der Prüfung bestanden wurde
        Next
        ' Takes the counter as it stands after all AkkordBewertungSpeichern calls, and the caller
        ' copies that many tag rows.
        AkkLinienBewertungMax = AkkLinienAnzahl
    End Sub

End Module
