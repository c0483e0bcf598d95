' Post-processes the barline table TaktStrich and the found-pattern arrays MusterGefunden*, which
' are module-level state shared with the rest of BildUntersuchen. WiederholZeichenAnpassen carries
' entries coded 104 or 105 from one block of barlines to its partner block, appends shifted copies
' and re-sorts the table by X. TonartMelodiBassAnpassen mirrors VorzbTA and VorzKreuzTA patterns
' between paired staff rows. YPosNotenKorrigieren snaps note-like patterns onto a
' half-line-spacing grid and keeps the raw Y in column 15, while KorrFaktorSuchenBerechnen derives
' KorrFaktorSuchGenauigkeit from measured averages.
Partial Module BildUntersuchen


    ''' <summary>
    ''' Consecutive TaktStrich entries form blocks that end where column 3 rises to a new maximum,
    ''' and the blocks are taken in pairs. Each 104 or 105 entry in the second block that has no
    ''' matching code in the first block marks a 103 entry, and each marked entry later becomes a
    ''' new appended entry.
    ''' </summary>
    Public Sub WiederholZeichenAnpassen()

        'nur, wenn Wiederholzeichen gesucht
        Dim i, j, h, k, z, x, m, n, p, q, Kopiert, Kopierz, Kopierx, TaktZaehler, Max0 As Integer
        Dim Zaehler(400, 11)
        Dim Grenze As Integer
        Dim GrenzeAbstand As Integer = 15

        ' Under any other setting nothing is copied, but the table is still sorted at the end.
        If AkkordBereich = 4 Or ZeilenAusgabe = 1234 Or ZeilenAusgabe = 1245 Then
            TaktZaehler = 0
            x = 0
            m = 0
            ' Max0 starts at 0, so the first rise of column 3 opens the first block (TaktZaehler),
            ' the next rise opens the second block (x), and the rise after that ends the second
            ' block at n-1 (m). On the last entry m is forced to TaktStrichMax. For example,
            ' column 3 values 1,1,2,2,3,3 give TaktZaehler=1, x=3 and m=4 when n=5.
            For n = 1 To TaktStrichMax
                If n = TaktStrichMax Then m = TaktStrichMax
                If TaktStrich(n, 3) > Max0 Then
                    Max0 = TaktStrich(n, 3)
                    If TaktZaehler > 0 And x > 0 And m = 0 Then
                        m = n - 1
                    End If
                    If TaktZaehler > 0 And x = 0 And m = 0 Then
                        x = n
                    End If
                    If TaktZaehler = 0 And x = 0 And m = 0 Then
                        TaktZaehler = n
                    End If

                End If
                If TaktZaehler > 0 And x > 0 And m > 0 Then
                    j = TaktZaehler
                    For k = x To m
                        ' Only target entries coded 104 or 105 are considered.
                        h = 0
                        If TaktStrich(k, 5) = 104 Or TaktStrich(k, 5) = 105 Then h = k
                        If h > 0 Then

                            z = 0
                            j = TaktZaehler
                            ' Walks the first block from left to right. A same-coded entry, which
                            ' is checked before the distance test, ends the search without
                            ' copying. A copy is made only when an entry lies more than
                            ' GrenzeAbstand (15) to the right of h before any match is found, and
                            ' the loop body always runs at least once.
                            Do
                                If TaktStrich(j, 5) = TaktStrich(h, 5) Then z = j
                                If z = 0 Then
                                    If TaktStrich(j, 1) > TaktStrich(h, 1) + GrenzeAbstand Then
                                        Kopiert = TaktStrich(h, 5)
                                        Grenze = TaktStrich(h, 3)
                                        ' The X window runs from h's left neighbour to h for code
                                        ' 104, or from h to its right neighbour for code 105. For
                                        ' example, a 104 at X 300 whose predecessor is at 250
                                        ' gives the window 250..300.
                                        If Kopiert = 104 Then
                                            Kopierz = TaktStrich(h - 1, 1)
                                            Kopierx = TaktStrich(h, 1)
                                        End If
                                        If Kopiert = 105 Then
                                            Kopierz = TaktStrich(h, 1)
                                            Kopierx = TaktStrich(h + 1, 1)
                                        End If

                                        ' Only the first 103 entry inside the window is marked:
                                        ' column 10 stores the code, and its X moves to the right
                                        ' edge of the window.
                                        For q = TaktZaehler To TaktStrichMax
                                            If TaktStrich(q, 1) >= Kopierz And TaktStrich(q, 1) <= Kopierx Then
                                                If TaktStrich(q, 5) = 103 Then
                                                    TaktStrich(q, 10) = Kopiert
                                                    TaktStrich(q, 1) = Kopierx
                                                    TaktStrich(q, 4) = TaktStrich(q, 4)
                                                    Exit For
                                                End If
                                            End If
                                        Next q
                                        Exit Do
                                    End If
                                Else
                                    Exit Do
                                End If
                                j = j + 1
                            Loop Until j > x - 1
                        End If
                    Next k
                    ' The next pair starts at the block that opened at this n, so no block belongs
                    ' to two pairs.
                    TaktZaehler = m + 1
                    x = 0
                    m = 0
                End If
            Next n

            m = TaktStrichMax

            ' The upper bound is evaluated only once, so entries appended here are not scanned
            ' again. Each marked entry has its mark cleared, and a full 11-column copy is appended
            ' 6 units to the right for 104 or to the left for 105, with column 4 set to 2 and
            ' column 10 set to 1. For example, a 104 mark at X 300 yields a new entry at X 306.
            For q = 1 To TaktStrichMax
                If TaktStrich(q, 10) = 104 Then
                    TaktStrich(q, 10) = 0
                    m = m + 1
                    For p = 1 To 11
                        TaktStrich(m, p) = TaktStrich(q, p)
                    Next p
                    TaktStrich(m, 1) = TaktStrich(q, 1) + 6
                    TaktStrich(m, 4) = 2
                    TaktStrich(m, 5) = 104
                    TaktStrich(m, 10) = 1
                End If
                If TaktStrich(q, 10) = 105 Then
                    TaktStrich(q, 10) = 0
                    m = m + 1
                    For p = 1 To 11
                        TaktStrich(m, p) = TaktStrich(q, p)
                    Next p
                    TaktStrich(m, 1) = TaktStrich(q, 1) - 6
                    TaktStrich(m, 4) = 2
                    TaktStrich(m, 5) = 105
                    TaktStrich(m, 10) = 1
                End If
            Next q
            TaktStrichMax = m

            'dann erneut in X-Reihenfolge sortieren

        End If


        ' Runs in every case and puts the appended entries back into X order.
        TaktstricheSortieren()


    End Sub

    '############################
    Public Sub TonartMelodiBassAnpassen()
        ' Odd rows pair with row n+1 and even rows with row n-1. The pattern's offset b from its
        ' own row's Y, shifted by one line spacing, is then looked for in the partner row.
        Dim i, j, k, n, b, x, AbständeZ, Abstände As Integer
        Dim a, NameVorg As String
        Dim Gefunden As Boolean

        ' New entries are placed after MusterGefundenMax, which is updated only at the end, so
        ' both loops see only the original entries.
        pMusterGefunden = MusterGefundenMax

        For i = 1 To MusterGefundenMax
            NameVorg = MusterGefundenName(i)
            If NameVorg = "VorzbTA" Or NameVorg = "VorzKreuzTA" Then
                n = MusterGefundenPosition(i, 4) 'Zeile der Note
                x = MusterGefundenPosition(i, 1) 'X-Position der Note
                b = MusterGefundenPosition(i, 2) - NotenZeileY(n) 'Y-Position der Note

                If n Mod 2 = 1 Then
                    AbständeZ = 1
                    Abstände = NotenLinienAbstandBild
                Else
                    AbständeZ = -1
                    Abstände = -NotenLinienAbstandBild
                End If
                Gefunden = False

                For j = 1 To MusterGefundenMax
                    If MusterGefundenName(j) = NameVorg Then
                        If MusterGefundenPosition(j, 4) = n + AbständeZ Then
                            ' A match is a pattern with the same name in the partner row whose
                            ' offset, minus Abstände, lies within 3 pixels of b.
                            If Math.Abs(b - (MusterGefundenPosition(j, 2) - NotenZeileY(n + AbständeZ) - Abstände)) < 3 Then
                                Gefunden = True
                            End If
                        End If
                    End If
                Next j
                ' With no match, a copy is appended at the same X. For example, an odd row with b
                ' = 10 and spacing 12 places it at NotenZeileY(n+1) + 22. Only columns 1, 2 and 4
                ' are set.
                If Not Gefunden Then
                    pMusterGefunden = pMusterGefunden + 1
                    MusterGefundenName(pMusterGefunden) = NameVorg
                    MusterGefundenPosition(pMusterGefunden, 1) = x
                    MusterGefundenPosition(pMusterGefunden, 2) = NotenZeileY(n + AbständeZ) + b + Abstände
                    MusterGefundenPosition(pMusterGefunden, 4) = n + AbständeZ
                End If
            End If
        Next i
        MusterGefundenMax = pMusterGefunden
    End Sub

    '############################
    Public Sub YPosNotenKorrigieren()
        Dim n, i, j, k, z As Integer
        Dim NZ, NZneu, Halbstufen As Single
        Dim a, NameVorg As String
        Dim Gefunden As Boolean

        For n = 1 To MusterGefundenMax
            z = MusterGefundenPosition(n, 4) 'Zeile der Note
            i = MusterGefundenPosition(n, 1) 'X-Position der Note

            j = MusterGefundenPosition(n, 2) 'Y-Position der Note
            ' Column 15 keeps the unsnapped Y for every pattern, including those the Select leaves
            ' unchanged.
            MusterGefundenPosition(n, 15) = j 'Y-Position original (vor Korrektur) der Note
            ' The row's baseline at this X follows the row's slope, measured from its first X
            ' point NotenZeileX(z, 1).
            NZ = NotenZeileY(z) + (i - NotenZeileX(z, 1)) * NotenZeileSchräge(z)

            NameVorg = MusterGefundenName(n)
            Select Case NameVorg
                Case "NoteVoll", "NoteLeer", "NoteLeerHalb", "NoteGanz", "NoteGanzHalb", "TerzVoll", "TerzLeer", "TerzGanz", "VorzAufl", "VorzKreuz", "Vorzb", "VorzKreuzTA", "VorzbTA"
                    ' Snaps Y to the nearest multiple of half a line spacing, counted from a point
                    ' five spacings past the row line. For example, with spacing 10, NZ 100 and Y
                    ' 133: NZneu is 150, Halbstufen is 3.4, which rounds to 3, so the new Y is
                    ' 135. Math.Round rounds halves to the even number.
                    NZneu = NZ + 5 * NotenLinienAbstandBild
                    Halbstufen = (NZneu - j) / (NotenLinienAbstandBild / 2)
                    k = NZneu - NotenLinienAbstandBild / 2 * Math.Round(Halbstufen)

                    MusterGefundenPosition(n, 2) = k

                Case "SekundeVoll", "SekundeVollHo", "SekundeLeer", "SekundeLeerHo"
                    ' Seconds use the same grid, moved by a quarter of a line spacing.
                    NZneu = NZ + 5 * NotenLinienAbstandBild - NotenLinienAbstandBild / 4
                    Halbstufen = (NZneu - j) / (NotenLinienAbstandBild / 2)
                    k = NZneu - NotenLinienAbstandBild / 2 * Math.Round(Halbstufen)

                    MusterGefundenPosition(n, 2) = k

            End Select
        Next n


    End Sub

    '############################
    Public Sub KorrFaktorSuchenBerechnen()
        ' Each factor is the relative gap (ResultatGrenzen - MittelNotenUndTerzen) /
        ' ResultatGrenzen, taken for index 1 and index 4. The two factors are averaged when both
        ' means are positive.
        Dim KorrFaktor1, KorrFaktor2, KorrFaktor As Single
        Dim KorrFaktorMin As Single = 0.2

        'z.B. KorrFaktorSuchGenauigkeit = 0.1 entspricht +- 10% Suchbereichserweiterung

        If MittelNotenUndTerzen(1) > 0 Then
            KorrFaktor1 = (ResultatGrenzen(1) - MittelNotenUndTerzen(1)) / ResultatGrenzen(1)
            KorrFaktor = KorrFaktor1
        End If
        If MittelNotenUndTerzen(4) > 0 Then
            KorrFaktor2 = (ResultatGrenzen(4) - MittelNotenUndTerzen(4)) / ResultatGrenzen(4)
            KorrFaktor = KorrFaktor2
        End If
        If MittelNotenUndTerzen(1) > 0 And MittelNotenUndTerzen(4) > 0 Then
            KorrFaktor = (KorrFaktor1 + KorrFaktor2) / 2
        End If
        ' KorrFaktorSuchGenauigkeit is raised to 1 + 0.2 - factor only when the factor is below
        ' 0.2. For example, limit 50 and mean 45 give 0.1, so the result is 1.1. In every other
        ' case, including when neither mean is positive, the value stays as it was.
        If MittelNotenUndTerzen(1) > 0 Or MittelNotenUndTerzen(4) > 0 Then
            If KorrFaktor < KorrFaktorMin Then
                KorrFaktorSuchGenauigkeit = 1 + KorrFaktorMin - KorrFaktor
            End If
        End If

    End Sub

End Module
