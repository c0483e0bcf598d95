' Post-processes the shared list of recognised patterns, with names in MusterGefundenName and
' coordinates in MusterGefundenPosition for entries 1 to MusterGefundenMax; column 1 holds X,
' column 2 Y and column 4 the index of the note line used with NotenZeileY, NotenZeileX and
' NotenZeileSchräge. Accidentals are re-measured on BildOhneLinien and may be renamed. Stems in
' HalsArray are counted to choose ScannerNotenTyp, copied between paired note heads, or used to
' move a head to a neighbouring line. Eighth rests with a dot from PunktArray close by are renamed
' for deletion. The methods do not call each other; each rewrites the shared arrays in place, so a
' later call sees what an earlier one changed.
Partial Module BildUntersuchen

    ''' <summary>
    ''' For every sharp, flat or natural, finds the nearest dark column left of the probe point
    ''' (and, for sharps and naturals, also to the right), measures the vertical stroke there, and
    ''' renames the entry when the stroke lengths fit another sign; a "TA" suffix present before is
    ''' always kept.
    ''' </summary>
    Public Sub VorzeichenKontrolleKorrektur()
        ' Ausschalten, wenn die Vorzeichen sicher erkannt werden
        ' Die Funktion löst mehr Meldungen aus als Richtigstellungen

        Dim X, Y, XS, YS, G1, G2, G3, G4, G5, G6, GG, GD As Integer
        Dim AlterText, NeuerText As String
        Dim Tabulatur As Boolean
        Dim VorzRandAbstand As Integer = 10
        Dim VorzRandAbstandV As Integer = 30
        ' With NotenLinienAbstandBild = 10 the expected stroke length is 26 pixels, the natural's
        ' stroke length CInt(19.5) = 20 (VB rounds halves to even) and the offset between a
        ' natural's two strokes 26 - 20 = 6.
        Dim VorzAblenk As Integer = CInt(26 * NotenLinienAbstandBild / 10)
        Dim VorzAblenkVoll As Integer = CInt(VorzAblenk * 0.75)
        Dim VorzAblenkLeer As Integer = VorzAblenk - VorzAblenkVoll
        ' Stroke lengths may differ by up to 4 pixels from the expected value, the offset between
        ' the two strokes by up to 3.
        Dim VorzAblenkDiff2 As Integer = 4
        Dim VorzAblenkDiff3 As Integer = 3

        For Z = 1 To MusterGefundenMax
            Select Case MusterGefundenName(Z)
                Case "VorzKreuz", "Vorzb", "VorzAufl", "VorzKreuzTA", "VorzbTA", "VorzAuflTA"
                Case Else : Continue For
            End Select

            X = MusterGefundenPosition(Z, 1)
            Y = MusterGefundenPosition(Z, 15) ' gegenüber 2 verschoben mindestens 7,5 nach unten
            AlterText = MusterGefundenName(Z)

            ' Clamping keeps the scans inside the image: at most 10 columns to the left and right,
            ' and 30 rows plus one up and down.
            ' Flats are probed two columns further left than sharps and naturals.
            If MusterGefundenName(Z) = "Vorzb" Or MusterGefundenName(Z) = "VorzbTA" Then X = X - 2
            If X < VorzRandAbstand Then X = VorzRandAbstand
            If X > BildBreite - VorzRandAbstand Then X = BildBreite - VorzRandAbstand
            If Y < VorzRandAbstandV + 1 Then Y = VorzRandAbstandV + 1
            If Y > BildHöhe - VorzRandAbstandV Then Y = BildHöhe - VorzRandAbstandV

            ' Tabulatur only remembers the suffix so every rename below can put it back.
            Tabulatur = False
            If AlterText = "VorzKreuzTA" Or AlterText = "VorzbTA" Or AlterText = "VorzAuflTA" Then Tabulatur = True

            G1 = 0
            YS = Y
            ' Walks left from X over at most 11 columns and takes the first one dark in row Y or Y
            ' - 1; G1 stays 0 when none is found, and then no stroke is measured on this side.
            For XS = X To X - VorzRandAbstand Step -1
                If BildOhneLinien(XS, YS) <= SchwelleSchwarzWeiss Or BildOhneLinien(XS, YS - 1) <= SchwelleSchwarzWeiss Then
                    G1 = XS
                    Exit For
                End If
            Next
            ' All measurements are reset per entry so values from the previous accidental cannot
            ' leak into the criteria.
            G2 = 0 : G3 = 0 : G4 = 0 : G6 = 0 : G5 = 0 : GG = 0 : GD = 0
            If G1 > 0 Then
                XS = G1
                ' Follows the stroke toward larger Y until two consecutive rows are bright in the
                ' column and both its neighbours; G2 is the last row before that gap, so a single
                ' bright row does not end the stroke. Without such a gap within 30 rows G2 stays 0
                ' and the stroke counts as unmeasured.
                For YS = Y To Y + VorzRandAbstandV ' links oben oberes Ende
                    If BildOhneLinien(XS, YS) > SchwelleSchwarzWeiss _
                                And BildOhneLinien(XS - 1, YS) > SchwelleSchwarzWeiss And BildOhneLinien(XS + 1, YS) > SchwelleSchwarzWeiss Then
                        If BildOhneLinien(XS, YS + 1) > SchwelleSchwarzWeiss _
                                    And BildOhneLinien(XS - 1, YS + 1) > SchwelleSchwarzWeiss And BildOhneLinien(XS + 1, YS + 1) > SchwelleSchwarzWeiss Then
                            G2 = YS - 1
                            Exit For
                        End If
                    End If
                Next
                ' The same search toward smaller Y; G3 is the row just after the gap, the stroke's
                ' end with the smaller Y.
                For YS = Y To Y - VorzRandAbstandV Step -1 ' links oben unteres Ende
                    If BildOhneLinien(XS, YS) > SchwelleSchwarzWeiss _
                                And BildOhneLinien(XS - 1, YS) > SchwelleSchwarzWeiss And BildOhneLinien(XS + 1, YS) > SchwelleSchwarzWeiss Then
                        If BildOhneLinien(XS, YS - 1) > SchwelleSchwarzWeiss _
                                    And BildOhneLinien(XS - 1, YS - 1) > SchwelleSchwarzWeiss And BildOhneLinien(XS + 1, YS - 1) > SchwelleSchwarzWeiss Then
                            G3 = YS + 1
                            Exit For
                        End If
                    End If
                Next
                ' G5 is the stroke length in rows, for example G3 = 90 and G2 = 115 give 25.
                If G3 > 0 And G2 > 0 Then G5 = G2 - G3 ' links oben Länge
            End If

            If AlterText <> "VorzKreuz" AndAlso AlterText <> "VorzAufl" AndAlso AlterText <> "VorzKreuzTA" AndAlso AlterText <> "VorzAuflTA" Then
                ' Zeichen b bzw. Auflösungszeichen muss rechts oben den breitesten Punkt haben
            Else
                ' Sharps and naturals get the same measurement on the nearest dark column to the
                ' right, giving G6, G4 and the length GG; flats skip it, so for them G4 and G6
                ' stay 0.
                G1 = 0
                YS = Y
                For XS = X To X + VorzRandAbstand ' rechts oben oberes Ende
                    If BildOhneLinien(XS, YS) <= SchwelleSchwarzWeiss Or BildOhneLinien(XS, YS - 1) <= SchwelleSchwarzWeiss Then
                        G1 = XS
                        Exit For
                    End If
                Next
                If G1 > 0 Then
                    XS = G1
                    For YS = Y To Y + VorzRandAbstandV
                        If BildOhneLinien(XS, YS) > SchwelleSchwarzWeiss _
                                    And BildOhneLinien(XS - 1, YS) > SchwelleSchwarzWeiss And BildOhneLinien(XS + 1, YS) > SchwelleSchwarzWeiss Then
                            If BildOhneLinien(XS, YS + 1) > SchwelleSchwarzWeiss _
                                        And BildOhneLinien(XS - 1, YS + 1) > SchwelleSchwarzWeiss And BildOhneLinien(XS + 1, YS + 1) > SchwelleSchwarzWeiss Then
                                G4 = YS - 1
                                Exit For
                            End If
                        End If
                    Next
                    For YS = Y To Y - VorzRandAbstandV Step -1
                        If BildOhneLinien(XS, YS) > SchwelleSchwarzWeiss _
                                    And BildOhneLinien(XS - 1, YS) > SchwelleSchwarzWeiss And BildOhneLinien(XS + 1, YS) > SchwelleSchwarzWeiss Then
                            If BildOhneLinien(XS, YS - 1) > SchwelleSchwarzWeiss _
                                        And BildOhneLinien(XS - 1, YS - 1) > SchwelleSchwarzWeiss And BildOhneLinien(XS + 1, YS - 1) > SchwelleSchwarzWeiss Then
                                G6 = YS + 1
                                Exit For
                            End If
                        End If
                    Next
                    If G6 > 0 And G4 > 0 Then GG = G4 - G6 ' rechts oben Länge
                End If
            End If
            ' Kriterien prüfen
            If G3 > 0 And G2 > 0 And G6 = 0 And G4 = 0 Then ' b
                ' Only the left stroke measured: a length within 4 of VorzAblenk makes the entry a
                ' flat whatever it was called before, including a sharp or natural whose right
                ' stroke was not found.
                If Math.Abs(G5 - VorzAblenk) <= VorzAblenkDiff2 Then
                    NeuerText = "Vorzb"
                    If Tabulatur = False Then
                        If AlterText <> "Vorzb" Then MusterGefundenName(Z) = NeuerText
                    Else
                        If AlterText <> "VorzbTA" Then MusterGefundenName(Z) = NeuerText & "TA"
                    End If
                End If
            End If
            If G3 > 0 And G2 > 0 And G6 > 0 And G4 > 0 Then
                GD = Math.Abs(G3 - G6) ' vertikale Differenz der unteren Enden
                ' A sharp needs both strokes near the full length and their smaller-Y ends nearly
                ' level; with spacing 10 that means lengths 22 to 30 and an offset of at most 3.
                If Math.Abs(G5 - VorzAblenk) <= VorzAblenkDiff2 _
                        And Math.Abs(GG - VorzAblenk) <= VorzAblenkDiff2 _
                        And GD <= VorzAblenkDiff3 Then
                    NeuerText = "VorzKreuz"
                    If Tabulatur = False Then
                        If AlterText <> "VorzKreuz" Then MusterGefundenName(Z) = NeuerText
                    Else
                        If AlterText <> "VorzKreuzTA" Then MusterGefundenName(Z) = NeuerText & "TA"
                    End If
                End If
                ' A natural needs both strokes near three quarters of the length and ends offset
                ' by about the remainder, with spacing 10 lengths 16 to 24 and offset 3 to 9. Both
                ' tests compare with AlterText, so when both match (lengths 22 to 24, offset 3)
                ' this later assignment wins.
                If Math.Abs(G5 - VorzAblenkVoll) <= VorzAblenkDiff2 _
                        And Math.Abs(GG - VorzAblenkVoll) <= VorzAblenkDiff2 _
                        And Math.Abs(GD - VorzAblenkLeer) <= VorzAblenkDiff3 Then
                    NeuerText = "VorzAufl"
                    If Tabulatur = False Then
                        If AlterText <> "VorzAufl" Then MusterGefundenName(Z) = NeuerText
                    Else ' Tabulatur = True
                        If AlterText <> "VorzAuflTA" Then MusterGefundenName(Z) = NeuerText & "TA"
                    End If
                End If
            End If
        Next
    End Sub

    ''' <summary>
    ''' Counts note heads lying within four line spacings on the side of their line that the stem
    ''' test flags, as a percentage of all heads, and above 35 percent asks the user whether the
    ''' sheet is choir notation, setting ScannerNotenTyp to 2 on Yes and to 1 otherwise.
    ''' </summary>
    Public Sub ChorNotenTest()
        Dim FlaggeLinks As Integer
        Dim FlaggeRechts As Integer
        Dim GesamtZaehler As Integer
        Dim Z, YS As Integer
        Dim GefundenText As String
        Dim GestartZeit As Single
        Dim Zeile As Integer
        Dim FehlendeNoten As Integer = 35 ' Prozentsatz

        For Z = 1 To MusterGefundenMax

            GefundenText = MusterGefundenName(Z)
            Select Case GefundenText
                Case "NoteVoll", "NoteLeer", "TerzVoll", "TerzLeer", "SekundeVoll", "SekundeVollHo", "SekundeLeer", "SekundeLeerHo"
                Case Else : Continue For
            End Select

            Zeile = MusterGefundenPosition(Z, 4)
            ' YS is the line's reference Y at the head's X: the line's Y at its start X plus the
            ' horizontal distance times the slope, e.g. 200 + (300 - 100) * 0.01 = 202.
            YS = CInt(NotenZeileY(Zeile) + (MusterGefundenPosition(Z, 1) - NotenZeileX(Zeile, 1)) * NotenZeileSchräge(Zeile))

            ' Single heads count once; thirds and seconds hold two heads and count twice.
            If MusterGefundenName(Z) = "NoteVoll" Or MusterGefundenName(Z) = "NoteLeer" Then GesamtZaehler = GesamtZaehler + 1 Else GesamtZaehler = GesamtZaehler + 2

            ' Column 1 marks a first stem and column 4 its end Y; a head with larger Y than the
            ' stem end is flagged when strictly between YS + 2 - 4 spacings and YS + 2, otherwise
            ' when strictly between YS + 2 and YS + 2 + 4 spacings.
            If HalsArray(Z, 1) > 0 Then
                If MusterGefundenPosition(Z, 2) - HalsArray(Z, 4) > 0 Then
                    If MusterGefundenPosition(Z, 2) < YS + 2 And MusterGefundenPosition(Z, 2) > YS + 2 - 4 * NotenLinienAbstandBild Then FlaggeLinks = FlaggeLinks + 1
                Else
                    If MusterGefundenPosition(Z, 2) > YS + 2 And MusterGefundenPosition(Z, 2) < YS + 2 + 4 * NotenLinienAbstandBild Then FlaggeRechts = FlaggeRechts + 1
                End If
            End If
            ' Column 5 marks a second stem with end Y in column 7; only a head with smaller Y than
            ' that end is tested, against the band on the larger-Y side.
            If HalsArray(Z, 5) > 0 Then
                If MusterGefundenPosition(Z, 2) - HalsArray(Z, 7) < 0 Then
                    If MusterGefundenPosition(Z, 2) > YS + 2 And MusterGefundenPosition(Z, 2) < YS + 2 + 4 * NotenLinienAbstandBild Then FlaggeRechts = FlaggeRechts + 1
                End If
            End If
        Next

        ' Example: 4 flagged of 20 counted gives 20 percent and no question, 8 of 20 gives 40 and
        ' the dialog; with nothing counted FalscheHalsProzent keeps its previous value.
        If GesamtZaehler > 0 Then FalscheHalsProzent = CInt(((FlaggeLinks + FlaggeRechts) * 100) / GesamtZaehler)

        ' 0813 ChorNoten erkennen
        If FalscheHalsProzent > FehlendeNoten Then ' Prozentsatz
            ' The time the dialog stays open is measured with the seconds timer and added to
            ' WarteZeiten, so the user's answer time is booked separately.
            GestartZeit = CSng(DateAndTime.Timer)
            If MsgBox(frmZitherSprache.UebersetzenSatz("Ist Chornoten richtig?"), MsgBoxStyle.Question + MsgBoxStyle.YesNo, frmZitherSprache.UebersetzenWort("Zither-Scanner")) = MsgBoxResult.Yes Then
                ScannerNotenTyp = 2 ' 03-06 bewusst
            Else
                ScannerNotenTyp = 1 ' 03-05 bewusst
            End If
            WarteZeiten = CSng(WarteZeiten + (DateAndTime.Timer - GestartZeit))
        Else
            ScannerNotenTyp = 1 ' 03-05 bewusst
        End If

    End Sub

    ''' <summary>
    ''' Pairs two single note heads of the same kind on the same line that lie side by side as a
    ''' second, and lets one without a stem take over the other's stem (HalsArray columns 1, 2 and
    ''' 4) together with its X, so both heads end up on one stem.
    ''' </summary>
    Public Sub SekundenHalsErgänzen()
        Dim Z, ZA, K, XS, YS, ZX As Integer
        Dim AlterText As String
        ' With spacing 10 the vertical gap must be strictly between CInt(2) = 2 and CInt(8) = 8
        ' and the horizontal gap strictly between 10 and 18, so heads 14 pixels apart in X and 5
        ' in Y form a pair.
        Dim XDiff As Integer = CInt((NotenLinienAbstandBild / 2) - 3) '4
        Dim XDiff2 As Integer = CInt((NotenLinienAbstandBild / 2) + 3) '7

        For Z = 1 To MusterGefundenMax
            If MusterGefundenName(Z) <> "NoteLeer" And MusterGefundenName(Z) <> "NoteVoll" Then Continue For
            AlterText = MusterGefundenName(Z)
            XS = MusterGefundenPosition(Z, 1)
            YS = MusterGefundenPosition(Z, 2)
            ZX = MusterGefundenPosition(Z, 4)
            ZA = Z

            For K = ZA + 1 To MusterGefundenMax
                If MusterGefundenName(K) <> AlterText Then Continue For
                ' Stops at the first later head of the same kind on another line, so this relies
                ' on the heads of one line being listed together; same-line heads listed after
                ' that point are never paired with Z.
                If MusterGefundenPosition(K, 4) <> ZX Then Exit For
                If Math.Abs(XS - MusterGefundenPosition(K, 1)) <= NotenLinienAbstandBild Then Continue For
                If Math.Abs(XS - MusterGefundenPosition(K, 1)) >= 1.8 * NotenLinienAbstandBild Then Continue For
                If Math.Abs(YS - MusterGefundenPosition(K, 2)) <= XDiff Then Continue For
                If Math.Abs(YS - MusterGefundenPosition(K, 2)) >= XDiff2 Then Continue For
                ' Z takes K's stem only if that stem is less than one spacing from Z's X, and then
                ' moves to K's X.
                If HalsArray(Z, 1) = 0 Then
                    If Math.Abs(HalsArray(K, 1) - XS) < NotenLinienAbstandBild Then
                        HalsArray(Z, 1) = HalsArray(K, 1)
                        HalsArray(Z, 2) = HalsArray(K, 2)
                        HalsArray(Z, 4) = HalsArray(K, 4)
                        MusterGefundenPosition(Z, 1) = MusterGefundenPosition(K, 1)
                    End If
                End If
                ' Then K, if still without a stem, takes Z's stem the same way and moves to Z's
                ' original X kept in XS; once Z has copied K's stem this branch no longer runs.
                If HalsArray(K, 1) = 0 Then
                    If Math.Abs(HalsArray(Z, 1) - MusterGefundenPosition(K, 1)) < NotenLinienAbstandBild Then
                        HalsArray(K, 1) = HalsArray(Z, 1)
                        HalsArray(K, 2) = HalsArray(Z, 2)
                        HalsArray(K, 4) = HalsArray(Z, 4)
                        MusterGefundenPosition(K, 1) = XS
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Moves a note head to the neighbouring line index when it lies beyond the midway border
    ''' between its line and that neighbour and its stem end (HalsArray column 4) lies even further
    ''' in the same direction.
    ''' </summary>
    Public Sub NotenGrenzBereichTesten()
        Dim Z, YSA, YSU, YSO, YP, YX, GrenzeU, GrenzeO As Integer
        Dim AlterText As String

        For Z = 1 To MusterGefundenMax
            AlterText = MusterGefundenName(Z)
            Select Case AlterText
                Case "NoteVoll", "NoteLeer", "TerzVoll", "TerzLeer", "NoteLeerHalbOk", "NoteGanzHalbOk", "SekundeVoll", "SekundeVollHo", "SekundeLeer", "SekundeLeerHo"
                Case Else : Continue For
            End Select
            YX = MusterGefundenPosition(Z, 4)
            YSA = CInt(NotenZeileY(YX) + (MusterGefundenPosition(Z, 1) - NotenZeileX(YX, 1)) * NotenZeileSchräge(YX))
            ' The neighbours' reference Y values use this line's start X and slope, not their own.
            YSU = CInt(NotenZeileY(YX - 1) + (MusterGefundenPosition(Z, 1) - NotenZeileX(YX, 1)) * NotenZeileSchräge(YX))
            YSO = CInt(NotenZeileY(YX + 1) + (MusterGefundenPosition(Z, 1) - NotenZeileX(YX, 1)) * NotenZeileSchräge(YX))
            YP = MusterGefundenPosition(Z, 2)
            If YX = 1 Then
                GrenzeU = 2
                If NotenZeileY(YX + 1) = 0 Then GrenzeO = BildHöhe - 2 Else GrenzeO = CInt((YSA + YSO) / 2)
            End If
            If YX > 1 Then
                ' Example: YSA = 200 and YSU = 100 give GrenzeU = 150; a head at 140 with stem end
                ' 110 moves to line YX - 1, one with stem end 170 stays.
                GrenzeU = CInt((YSA + YSU) / 2)
                If NotenZeileY(YX + 1) = 0 Then GrenzeO = BildHöhe - 2 Else GrenzeO = CInt((YSA + YSO) / 2)
            End If

            ' Heads without a recorded stem end are never moved.
            If HalsArray(Z, 4) > 0 Then
                If YP < GrenzeU Then If HalsArray(Z, 4) < YP Then MusterGefundenPosition(Z, 4) = YX - 1
                If YP > GrenzeO Then If HalsArray(Z, 4) > YP Then MusterGefundenPosition(Z, 4) = YX + 1
            End If
        Next
    End Sub

    ''' <summary>
    ''' Renames an eighth rest to "PauseAchtelDel" when any dot in PunktArray on the same line lies
    ''' within 5 pixels in X and 50 in Y, e.g. a dot at X 103, Y 240 beside a rest at X 100, Y 210.
    ''' </summary>
    Public Sub AchtelPausenTesten()
        Dim K, Z As Integer
        Dim PunkteKontrolleUeber As Boolean
        Dim XDiff As Integer = 5
        Dim YDiff As Integer = 50

        For Z = 1 To MusterGefundenMax
            If MusterGefundenName(Z) <> "PauseAchtel" Then Continue For
            PunkteKontrolleUeber = True
            For K = 1 To MusterGefundenMax
                ' PunktArray is read with the pattern list's indices; column 1 above 0 marks a
                ' dot, whose line is taken from MusterGefundenPosition(K, 4).
                If PunktArray(K, 1) > 0 Then
                    If MusterGefundenPosition(K, 4) = MusterGefundenPosition(Z, 4) Then
                        If Math.Abs(PunktArray(K, 1) - MusterGefundenPosition(Z, 1)) <= XDiff Then
                            If Math.Abs(PunktArray(K, 2) - MusterGefundenPosition(Z, 2)) <= YDiff Then PunkteKontrolleUeber = False
                        End If
                    End If
                End If
            Next
            If PunkteKontrolleUeber = False Then MusterGefundenName(Z) = "PauseAchtelDel"
        Next
    End Sub

End Module
