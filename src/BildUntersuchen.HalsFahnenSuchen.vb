' Locates note stems beside detected note heads, counts the flags hanging from them, and
' re-centres partly matched hollow heads, all by comparing gray values in BildOhneLinien against
' SchwelleSchwarzWeiss. HalsSuchen fills HalsArray per pattern index: slots 1, 2 and 4 hold x,
' start y and end y of the first stem found, slots 5 to 7 the same for a second stem, and slot 8 a
' marker. HalsSuchen also sets bit 8 in PixelGesperrt for stem pixels. FahnenSuchen2 reads those
' slots and uses HalsAnfangSuchen to find the head whose stem begins where the current one ends,
' then writes a signed flag value into slot 9, so it depends on HalsSuchen having run first.
' NotenHalbUntersuchen gives successfully re-centred NoteLeerHalb and NoteGanzHalb patterns an
' "Ok" suffix, the form under which HalsSuchen includes them.
Option Explicit On
Imports VB = Microsoft.VisualBasic

Imports System.Math
Imports System.Drawing.Imaging

Partial Module BildUntersuchen


    ''' <summary>
    ''' Counts flags on filled heads that have a second stem starting at or below the head, scanning
    ''' three pixel columns on each side of that stem from its far end back toward the start of the
    ''' linked stem. A flag is a black run of 3 to 8 rows: the first must begin within AbstandZ rows
    ''' of the scan start, and later ones must follow the previous run after a gap of 1 to 5 rows
    ''' and match the first run's length within 2. Example: a scan starting at 62 with black runs
    ''' 58..53 and 50..45 counts two flags, so slot 9 becomes 16.
    ''' </summary>
    Sub FahnenSuchen2()
        Dim SignL, SignR, SignB As Integer
        Dim SuchbereichR, SuchbereichL, SuchbereichB As Integer
        Dim y_Note, z, AbstandZ, Intervall, AnzL, AnzR As Integer
        Dim AbstandYAlt, AbstandY As Integer
        Dim BindestrichAufLinieXL, BindestrichAufLinieYL, BindestrichAufLinieXU, BindestrichAufLinieYU As Integer
        Dim AbstandXMin, AbstandXMinInit, AbstandY_HalsHaupt, AbstandYMin, AbstandYMinInit, AbstandYMax As Integer
        Dim FahneZal, Y, VorneHals As Integer
        Dim Schwarz, SchwarzZ, ZalIR As Boolean
        Dim Anfang As Integer
        ' Tuning values in pixel rows: AbstandXMinInit and AbstandXMin bound a flag run's length
        ' (3 to 8), and AbstandYMin and AbstandYMax bound the gap before a later run (1 to 5).
        ' AbstandYMinInit is the allowed deviation from the first run's length, and SuchbereichB
        ' and SuchbereichL are the offset and the number of columns probed on each side.
        AbstandXMinInit = 3       ' Parameter
        AbstandXMin = 8
        AbstandYMinInit = 2
        AbstandYMin = 1
        AbstandYMax = 5
        SuchbereichB = 3
        VorneHals = 2
        ' The first flag's top must lie within 14 rows of the scan start, which itself lies
        ' VorneHals rows past the stem end.
        AbstandZ = 12 + VorneHals
        SuchbereichL = 3
        ' Only filled head types are examined; every other pattern jumps to nxt and keeps whatever
        ' slot 9 already holds.
        For NT = 1 To MusterGefundenMax
            Select Case MusterGefundenName(NT)
                Case "NoteVoll", "TerzVoll", "SekundeVoll", "SekundeVollHo"
                Case Else
                    GoTo nxt
            End Select

            ' z is the head's y; AnzL and AnzR are x and start y of the second stem, so a zero or
            ' negative slot 5, as left by HalsSuchen's final pass, skips the head.
            z = MusterGefundenPosition(NT, 2)
            AnzL = HalsArray(NT, 5)
            AnzR = HalsArray(NT, 6)
            If AnzL > 0 Then
                ' Requires the second stem to start at or beyond the head's y, which is where
                ' HalsSuchen's increasing-y search puts it.
                If AnzR >= z Then

                    For i = 0 To SuchbereichL - 1
                        ZalIR = False
                        FahneZalRechts(i) = 0
                        ' Right-hand columns lie SuchbereichB + i pixels past the stem x, e.g.
                        ' stem x 120 gives columns 123, 124 and 125; y_Note serves as the first
                        ' (x) index into BildOhneLinien.
                        y_Note = AnzL + SuchbereichB + i
                        ' Anfang is the pattern whose first stem starts nearest to where this
                        ' head's first stem ends; its slot 6 bounds the scan.
                        Anfang = HalsAnfangSuchen(NT)
                        ' Scanning starts VorneHals rows past the second stem's end (slot 7) and
                        ' walks toward smaller y; AbstandYAlt holds the row of the last edge and
                        ' starts there.
                        AbstandY_HalsHaupt = HalsArray(NT, 7) + VorneHals
                        AbstandYAlt = AbstandY_HalsHaupt
                        BindestrichAufLinieYU = HalsArray(Anfang, 6)
                        ' Seeding the previous-pixel state with the start row keeps a column that
                        ' is already black there from counting as an entering edge.
                        Schwarz = BildOhneLinien(y_Note, AbstandY_HalsHaupt) <= SchwelleSchwarzWeiss
                        For Y = AbstandY_HalsHaupt To BindestrichAufLinieYU Step -1
                            SchwarzZ = Schwarz
                            If BildOhneLinien(y_Note, Y) <= SchwelleSchwarzWeiss Then
                                Schwarz = True
                            End If
                            If BildOhneLinien(y_Note, Y) > SchwelleSchwarzWeiss Then
                                Schwarz = False
                            End If
                            ' ZalIR false means no run is being measured: a white-to-black edge
                            ' opens a candidate run, accepted outright for the first flag, but for
                            ' later flags only when the gap since the last closing edge is 1 to 5
                            ' rows. A rejected run is ignored, yet it still moves AbstandYAlt.
                            If ZalIR = False Then
                                If Schwarz = True And SchwarzZ = False Then
                                    BindestrichAufLinieYL = Y
                                    If FahneZalRechts(i) > 0 Then
                                        If Abs(Y - AbstandYAlt) >= AbstandYMin And Abs(Y - AbstandYAlt) <= AbstandYMax Then
                                            ZalIR = True
                                        Else
                                            ZalIR = False
                                        End If
                                    Else
                                        ZalIR = True
                                    End If
                                    AbstandYAlt = Y
                                End If
                            Else
                                ' A black-to-white edge closes a measured run, whose length must
                                ' be 3 to 8 rows; the first accepted run fixes Intervall, and
                                ' later runs must match it within AbstandYMinInit. Either way
                                ' AbstandYAlt moves to this row, so the next gap is measured from
                                ' here.
                                If Schwarz = False And SchwarzZ = True Then
                                    If Abs(Y - AbstandYAlt) >= AbstandXMinInit And Abs(Y - AbstandYAlt) <= AbstandXMin Then
                                        If FahneZalRechts(i) = 0 Then
                                            ' The first flag counts only if its start row lies
                                            ' within AbstandZ of the scan start, which ties it to
                                            ' the stem end.
                                            If Abs(AbstandY_HalsHaupt - BindestrichAufLinieYL) <= AbstandZ Then
                                                Intervall = Abs(Y - AbstandYAlt)
                                                FahneZalRechts(i) = FahneZalRechts(i) + 1
                                            End If
                                        Else
                                            If Abs(Abs(Y - AbstandYAlt) - Intervall) <= AbstandYMinInit Then
                                                FahneZalRechts(i) = FahneZalRechts(i) + 1
                                            End If
                                        End If
                                    End If
                                    ZalIR = False
                                    AbstandYAlt = Y
                                End If
                            End If
                        Next Y
                    Next i
                    Dim fahneR As Integer
                    fahneR = 0
                    ' The right-side result is the highest count among the three columns.
                    FahnenBewertungRechts(fahneR, SuchbereichL)
                    ' Same scan mirrored to the columns SuchbereichB + i pixels left of the stem,
                    ' e.g. stem x 120 gives 117, 116 and 115.
                    For i = 0 To SuchbereichL - 1
                        ZalIR = False
                        FahneZalLinks(i) = 0
                        y_Note = AnzL - SuchbereichB - i
                        Anfang = HalsAnfangSuchen(NT)
                        AbstandY_HalsHaupt = HalsArray(NT, 7) + VorneHals
                        AbstandYAlt = AbstandY_HalsHaupt
                        BindestrichAufLinieYU = HalsArray(Anfang, 6)
                        Schwarz = BildOhneLinien(y_Note, AbstandY_HalsHaupt) <= SchwelleSchwarzWeiss
                        For Y = AbstandY_HalsHaupt To BindestrichAufLinieYU Step -1
                            SchwarzZ = Schwarz
                            If BildOhneLinien(y_Note, Y) <= SchwelleSchwarzWeiss Then
                                Schwarz = True
                            End If
                            If BildOhneLinien(y_Note, Y) > SchwelleSchwarzWeiss Then
                                Schwarz = False
                            End If
                            If ZalIR = False Then
                                If Schwarz = True And SchwarzZ = False Then
                                    BindestrichAufLinieYL = Y
                                    If FahneZalLinks(i) > 0 Then
                                        If Abs(Y - AbstandYAlt) >= AbstandYMin And Abs(Y - AbstandYAlt) <= AbstandYMax Then
                                            ZalIR = True
                                        Else
                                            ZalIR = False
                                        End If
                                    Else
                                        ZalIR = True
                                    End If
                                    AbstandYAlt = Y
                                End If
                            Else
                                If Schwarz = False And SchwarzZ = True Then
                                    If Abs(Y - AbstandYAlt) >= AbstandXMinInit And Abs(Y - AbstandYAlt) <= AbstandXMin Then
                                        If FahneZalLinks(i) = 0 Then
                                            If Abs(AbstandY_HalsHaupt - BindestrichAufLinieYL) <= AbstandZ Then
                                                Intervall = Abs(Y - AbstandYAlt)
                                                FahneZalLinks(i) = FahneZalLinks(i) + 1
                                            End If
                                        Else
                                            If Abs(Abs(Y - AbstandYAlt) - Intervall) <= AbstandYMinInit Then
                                                FahneZalLinks(i) = FahneZalLinks(i) + 1
                                            End If

                                        End If
                                    End If
                                    ZalIR = False
                                    AbstandYAlt = Y
                                End If

                            End If
                        Next Y
                    Next i

                    Dim FahneL As Integer
                    FahneL = 0
                    FahnenBewertungLinks(FahneL, SuchbereichL)
                    Dim LowerTest As Boolean
                    ' The side with more flags wins; a tie goes to the right and keeps the value
                    ' positive, while a left win makes it negative.
                    If FahneL > fahneR Then
                        FahneZal = FahneL
                        LowerTest = True
                    Else
                        FahneZal = fahneR
                        LowerTest = False
                    End If

                    ' One, two or three flags map to 8, 16 and 32; for any other count nothing is
                    ' written here, yet a left win still negates whatever slot 9 holds.
                    If FahneZal = 1 Then HalsArray(NT, 9) = 8
                    If FahneZal = 2 Then HalsArray(NT, 9) = 16
                    If FahneZal = 3 Then HalsArray(NT, 9) = 32
                    If LowerTest Then
                        HalsArray(NT, 9) = -HalsArray(NT, 9)
                    End If


                End If   'Fahne unten
            End If 'Fahne
nxt:
        Next NT
    End Sub

    ''' <summary>
    ''' Reduces the per-column counts in FahneZalLinks to their maximum over the first
    ''' breiteSuchbereich columns and returns it through the ByRef argument; if all counts are zero,
    ''' the result is 0.
    ''' </summary>
    Sub FahnenBewertungLinks(ByRef fahneResultatLinks As Integer, ByVal breiteSuchbereich As Integer)
        Dim i As Integer
        Dim maxFahneLeft As Integer
        Dim zal0L, zal1L, zal2L As Integer
        maxFahneLeft = 0
        zal0L = 0
        zal1L = 0
        zal2L = 0
        For i = 0 To breiteSuchbereich - 1
            If FahneZalLinks(i) > maxFahneLeft Then maxFahneLeft = FahneZalLinks(i)
            If FahneZalLinks(i) = 0 Then zal0L = zal0L + 1
            If FahneZalLinks(i) = 1 Then zal1L = zal1L + 1
            If FahneZalLinks(i) = 2 Then zal2L = zal2L + 1

        Next i
        fahneResultatLinks = maxFahneLeft

    End Sub
    ''' <summary>
    ''' Mirror of FahnenBewertungLinks for FahneZalRechts, returning the largest right-side count.
    ''' </summary>
    Sub FahnenBewertungRechts(ByRef fahneResultatRechts As Integer, ByVal breiteSuchbereich As Integer)
        Dim i As Integer
        Dim maxFahneRight As Integer
        Dim zal0R, zal1R, zal2R As Integer
        maxFahneRight = 0
        zal0R = 0
        zal1R = 0
        zal2R = 0
        For i = 0 To breiteSuchbereich - 1
            If FahneZalRechts(i) > maxFahneRight Then maxFahneRight = FahneZalRechts(i)

            If FahneZalRechts(i) = 0 Then zal0R = zal0R + 1
            If FahneZalRechts(i) = 1 Then zal1R = zal1R + 1
            If FahneZalRechts(i) = 2 Then zal2R = zal2R + 1

        Next i
        fahneResultatRechts = maxFahneRight
    End Sub

    ''' <summary>
    ''' Returns the index of the pattern with the same position slot 4 whose first stem x lies
    ''' within 2 pixels of pN's and whose stem start y is closest to pN's stem end y; pN itself is
    ''' also a candidate. Returns 0 when no candidate is closer than 100 rows.
    ''' </summary>
    Function HalsAnfangSuchen(ByVal pN As Integer) As Integer
        Dim XHalsAnfang, YHalsAnfang, AbstandYMin As Integer
        Dim nx As Integer
        XHalsAnfang = HalsArray(pN, 1)
        YHalsAnfang = HalsArray(pN, 4)
        ' A strictly smaller distance replaces the current best, so on ties the lowest index wins.
        AbstandYMin = 100

        For N = 1 To MusterGefundenMax
            If MusterGefundenPosition(N, 4) = MusterGefundenPosition(pN, 4) Then
                If Abs(HalsArray(N, 1) - XHalsAnfang) < 3 Then
                    If Abs(HalsArray(N, 2) - YHalsAnfang) < AbstandYMin Then
                        AbstandYMin = Abs(HalsArray(N, 2) - YHalsAnfang)
                        nx = N
                    End If


                End If
            End If

        Next N
        HalsAnfangSuchen = nx
    End Function

    ''' <summary>
    ''' Looks for a stem on both sides of each head-like pattern: first toward smaller y with the
    ''' stem to the right of the head, then toward larger y with the stem to the left. Afterwards,
    ''' heads without a stem borrow one from a matching head at nearly the same x, and heads with
    ''' two stems are cut back to the one that fits.
    ''' </summary>
    Sub HalsSuchen()
        Dim H As Integer
        Dim X, DeltaX, Y, DeltaY, z, BildMusterXStart, BildMusterYStart, NotenKopfX, NotenKopfY, AnzNL, i1, AnzY As Integer
        Dim AnzX, y1, y2, Yy, Schwarz2, YDeltaY, yy2, FahneB, MaxAbstandY As Integer
        Dim NotenKopfXX, NotenKopfYY, NotenKopfYChanged, FlagSearch As Integer
        Dim Eingabe, Eingabe2 As String
        Dim AbstandY_BindestrichBisHals As Integer
        ' Stems shorter than 9 rows are rejected.
        MaxAbstandY = 9
        Dim BildMusterX, BildMusterY, ZeileY As Integer
        ' Clearing all stem data first means patterns without a find this time keep zeros in every
        ' slot.
        Array.Clear(HalsArray, 0, HalsArray.Length)


        ' The sideways scan for the stem spans NotenLinienAbstandBild pixels, rounded to an
        ' integer.
        AbstandY_BindestrichBisHals = CInt(NotenLinienAbstandBild)
        For NT = 1 To MusterGefundenMax
            Select Case MusterGefundenName(NT)
                Case "NoteVoll", "NoteLeer", "TerzVoll", "TerzLeer", "NoteLeerHalbOk", "NoteGanzHalbOk",
                     "SekundeVoll", "SekundeVollHo", "SekundeLeer", "SekundeLeerHo"
                Case Else
                    Continue For
            End Select


            DeltaX = 0
            DeltaY = 0
            ' These patterns shift the probe start by half a spacing in x and a quarter in y, e.g.
            ' spacing 10 gives DeltaX 5 and DeltaY 2, because CInt rounds 2.5 to the even 2. The
            ' first search subtracts these offsets and the second adds them.
            If MusterGefundenName(NT) = "SekundeVoll" Or MusterGefundenName(NT) = "SekundeVollHo" Or
                MusterGefundenName(NT) = "SekundeLeer" Or MusterGefundenName(NT) = "SekundeLeerHo" Then
                DeltaX = CInt(NotenLinienAbstandBild / 2)
                DeltaY = CInt(NotenLinienAbstandBild / 4)
            End If

            ' These patterns shift only in y, by half a spacing.
            If MusterGefundenName(NT) = "TerzVoll" Or MusterGefundenName(NT) = "TerzLeer" Then
                DeltaY = CInt(NotenLinienAbstandBild / 2)
            End If
            FlagSearch = 0
            X = 0
            NotenKopfX = MusterGefundenPosition(NT, 1) - DeltaX
            NotenKopfY = MusterGefundenPosition(NT, 2) - DeltaY
            ' Probe rows start just under one spacing from the head and step half a spacing
            ' further each round: head y 100 with spacing 10 gives 92, 87, and so on down to 62 at
            ' i = 6, clamped to at least 6 so the 7-row window stays inside the image.
            YDeltaY = CInt(NotenKopfY - NotenLinienAbstandBild + 2)
            For i = 0 To 6
                BildMusterY = CInt(YDeltaY - i * NotenLinienAbstandBild / 2)
                If BildMusterY < 6 Then
                    BildMusterY = 6
                End If
                Schwarz2 = 0
                ' Counts black pixels in a window 3 pixels wide and 7 rows tall at the head's x.
                ' Fewer than 3 of the 21 means that column is clear at this height, and only then
                ' is the row scanned sideways; otherwise yy2 stays 0 and the next, farther row is
                ' tried.
                For NotenKopfXX = NotenKopfX - 1 To NotenKopfX + 1
                    For NotenKopfYY = BildMusterY To BildMusterY - 6 Step -1
                        If BildOhneLinien(NotenKopfXX, NotenKopfYY) <= SchwelleSchwarzWeiss Then
                            Schwarz2 = Schwarz2 + 1
                        End If
                    Next NotenKopfYY
                Next NotenKopfXX
                yy2 = 0
                If Schwarz2 < 3 Then
                    Yy = BildMusterY
                    NotenKopfYY = Yy
                    y1 = 0
                    ' y2 defaults to the scan end, so a black run that reaches the end is closed
                    ' there.
                    y2 = NotenKopfX + AbstandY_BindestrichBisHals
                    ' Finds the first black run to the right of the head in this row or the row
                    ' above; y1 is its first x and y2 its last.
                    For NotenKopfXX = NotenKopfX To NotenKopfX + AbstandY_BindestrichBisHals
                        If BildOhneLinien(NotenKopfXX, NotenKopfYY) <= SchwelleSchwarzWeiss Or
                            BildOhneLinien(NotenKopfXX, NotenKopfYY - 1) <= SchwelleSchwarzWeiss Then
                            If y1 = 0 Then y1 = NotenKopfXX
                            Continue For
                        End If
                        If y1 > 0 Then
                            y2 = NotenKopfXX - 1
                            Exit For
                        End If
                    Next NotenKopfXX
                    If y1 > 0 Then

                        ' The run width picks the stem x: a one-pixel run is used as is, a
                        ' two-pixel run gives its darker pixel, and a three-pixel run its middle.
                        ' Wider runs leave yy2 at 0, so the next row is tried.
                        Select Case y2 - y1
                            Case 0
                                yy2 = y1
                            Case 1
                                If BildOhneLinien(y1, NotenKopfYY) < BildOhneLinien(y2, NotenKopfYY) Then
                                    yy2 = y1
                                Else
                                    yy2 = y2
                                End If
                            Case 2
                                yy2 = CInt((y1 + y2) / 2)
                        End Select
                    Else
                        ' A row with no black at all ends the search on this side.
                        Exit For
                    End If
                End If
                If yy2 > 0 Then
                    Exit For
                End If
            Next i

            If yy2 > 0 Then
                X = yy2
                NotenKopfXX = X
                NotenKopfYChanged = Yy
                ' Follows the stem toward smaller y until a row where the pixel, both its
                ' neighbours and the pixel below are near white; that row becomes the stem end. If
                ' no such row appears before row 2, the end stays at Yy and the length test
                ' rejects the find.
                For NotenKopfYY = Yy To 2 Step -1
                    If BildOhneLinien(NotenKopfXX, NotenKopfYY) > GrauWertWeiss - GrauToleranz And
                                        BildOhneLinien(NotenKopfXX - 1, NotenKopfYY) > GrauWertWeiss - GrauToleranz And
                                        BildOhneLinien(NotenKopfXX + 1, NotenKopfYY) > GrauWertWeiss - GrauToleranz And
                                        BildOhneLinien(NotenKopfXX, NotenKopfYY + 1) > GrauWertWeiss - GrauToleranz Then
                        NotenKopfYChanged = NotenKopfYY
                        Exit For
                    End If
                Next NotenKopfYY
            End If
            ' A stem shorter than MaxAbstandY rows is discarded, e.g. start 92 and end 85 differ
            ' by only 7.
            If Abs(Yy - NotenKopfYChanged) < MaxAbstandY Then
                X = 0
            End If
            ' The first-side find goes into slots 1, 2 and 4, and FlagSearch records it so that a
            ' second find goes to slots 5 to 7.
            If X > 0 Then
                HalsArray(NT, 1) = X   ' x-Koordinate, unten
                HalsArray(NT, 2) = Yy  ' y-Koordinate, oben
                HalsArray(NT, 4) = NotenKopfYChanged ' y-Koordinate unten
                FlagSearch = 1
                NotenKopfXX = X
                ' Marks the stem column and its two neighbours with bit 8 in PixelGesperrt,
                ' leaving their other bits unchanged.
                For NotenKopfYY = Yy To NotenKopfYChanged Step -1
                    PixelGesperrt(NotenKopfXX, NotenKopfYY) = PixelGesperrt(NotenKopfXX, NotenKopfYY) Or 8
                    PixelGesperrt(NotenKopfXX - 1, NotenKopfYY) = PixelGesperrt(NotenKopfXX - 1, NotenKopfYY) Or 8
                    PixelGesperrt(NotenKopfXX + 1, NotenKopfYY) = PixelGesperrt(NotenKopfXX + 1, NotenKopfYY) Or 8
                Next NotenKopfYY
            End If
            X = 0


            ' Suche Hals oben
            NotenKopfX = MusterGefundenPosition(NT, 1) + DeltaX
            ' Mirror search: the offsets are added and probe rows start just under one spacing
            ' past the head, moving to larger y; head y 100 with spacing 10 gives 108, 113, and so
            ' on up to 138.
            NotenKopfY = MusterGefundenPosition(NT, 2) + DeltaY
            YDeltaY = CInt(NotenKopfY + NotenLinienAbstandBild - 2)
            For i = 0 To 6
                BildMusterY = CInt(YDeltaY + i * NotenLinienAbstandBild / 2)
                ' The clamp keeps the window from BildMusterY to BildMusterY + 6 inside BildHöhe.
                If BildMusterY > BildHöhe - 7 Then
                    BildMusterY = BildHöhe - 7
                End If
                Schwarz2 = 0
                For NotenKopfXX = NotenKopfX - 1 To NotenKopfX + 1
                    For NotenKopfYY = BildMusterY To BildMusterY + 6
                        If BildOhneLinien(NotenKopfXX, NotenKopfYY) <= SchwelleSchwarzWeiss Then
                            Schwarz2 = Schwarz2 + 1
                        End If
                    Next NotenKopfYY
                Next NotenKopfXX
                yy2 = 0
                If Schwarz2 < 3 Then
                    Yy = BildMusterY
                    NotenKopfYY = Yy
                    y1 = 0
                    y2 = NotenKopfX - AbstandY_BindestrichBisHals
                    ' Scans leftward from the head x over one spacing, checking this row and the
                    ' row below; y1 is the run's rightmost x and y2 its leftmost.
                    For NotenKopfXX = NotenKopfX To (NotenKopfX - AbstandY_BindestrichBisHals) Step -1
                        If BildOhneLinien(NotenKopfXX, NotenKopfYY) <= SchwelleSchwarzWeiss Or
                            BildOhneLinien(NotenKopfXX, NotenKopfYY + 1) <= SchwelleSchwarzWeiss Then
                            If y1 = 0 Then y1 = NotenKopfXX
                            Continue For
                        End If
                        If y1 > 0 Then
                            y2 = NotenKopfXX + 1
                            Exit For
                        End If
                    Next NotenKopfXX

                    If y1 > 0 Then
                        Select Case y1 - y2
                            Case 0
                                yy2 = y1
                            Case 1
                                If BildOhneLinien(y1, NotenKopfYY) < BildOhneLinien(y2, NotenKopfYY) Then
                                    yy2 = y1
                                Else
                                    yy2 = y2
                                End If
                            Case 2
                                yy2 = CInt((y1 + y2) / 2)
                            ' Unlike the first search, a wider run is kept here: whichever edge is
                            ' closer to half a spacing left of the head is taken.
                            Case Else

                                If Abs(NotenKopfX - AbstandY_BindestrichBisHals / 2 - y1) < Abs(NotenKopfX - AbstandY_BindestrichBisHals / 2 - y2) Then
                                    yy2 = y1
                                Else
                                    yy2 = y2
                                End If
                        End Select
                    Else
                        Exit For
                    End If
                End If
                If yy2 > 0 Then
                    Exit For
                End If
            Next i

            If yy2 > 0 Then
                X = yy2
                NotenKopfXX = X
                NotenKopfYChanged = Yy
                ' Follows the stem toward larger y until a near-white pixel whose left, right and
                ' upper neighbours are also near white, stopping at BildHöhe - 3.
                For NotenKopfYY = Yy To BildHöhe - 3
                    If BildOhneLinien(NotenKopfXX, NotenKopfYY) > GrauWertWeiss - GrauToleranz And
                                        BildOhneLinien(NotenKopfXX - 1, NotenKopfYY) > GrauWertWeiss - GrauToleranz And
                                        BildOhneLinien(NotenKopfXX + 1, NotenKopfYY) > GrauWertWeiss - GrauToleranz And
                                        BildOhneLinien(NotenKopfXX, NotenKopfYY - 1) > GrauWertWeiss - GrauToleranz Then
                        NotenKopfYChanged = NotenKopfYY
                        Exit For
                    End If
                Next NotenKopfYY
            End If
            If Abs(Yy - NotenKopfYChanged) < MaxAbstandY Then
                X = 0
            End If

            If X > 0 Then
                ' If a first-side stem is already stored, this one goes to slots 5 to 7; otherwise
                ' it becomes the only stem, in slots 1, 2 and 4.
                If FlagSearch = 1 Then
                    HalsArray(NT, 5) = X   ' x-Koordinate 
                    HalsArray(NT, 6) = Yy  ' y-Koordinate oben
                    HalsArray(NT, 7) = NotenKopfYChanged
                Else
                    HalsArray(NT, 1) = X   ' x-Koordinate 
                    HalsArray(NT, 2) = Yy  ' y-Koordinate oben
                    HalsArray(NT, 4) = NotenKopfYChanged
                End If
                NotenKopfXX = X
                For NotenKopfYY = Yy To NotenKopfYChanged
                    PixelGesperrt(NotenKopfXX, NotenKopfYY) = PixelGesperrt(NotenKopfXX, NotenKopfYY) Or 8
                    PixelGesperrt(NotenKopfXX - 1, NotenKopfYY) = PixelGesperrt(NotenKopfXX - 1, NotenKopfYY) Or 8
                    PixelGesperrt(NotenKopfXX + 1, NotenKopfYY) = PixelGesperrt(NotenKopfXX + 1, NotenKopfYY) Or 8
                Next NotenKopfYY
            End If
        Next NT


        ' Hals bei NoteVoll und NoteLeer gegebenenfalls aus Terz übernehmen
        For NT = 1 To MusterGefundenMax
            ' A head still without a stem takes the stem of a head of the same fill type on the
            ' same line index within 3 pixels in x, but only when its y lies close enough to
            ' NotenZeileY for its line.
            Select Case MusterGefundenName(NT)
                Case "NoteVoll", "TerzVoll", "NoteLeer", "TerzLeer", "NoteLeerHalbOk"
                Case Else
                    Continue For

            End Select
            If HalsArray(NT, 1) = 0 Then
                Eingabe = ""
                Eingabe2 = ""
                If MusterGefundenName(NT) = "NoteVoll" Or MusterGefundenName(NT) = "TerzVoll" Then
                    Eingabe = "NoteVoll"
                    Eingabe2 = "TerzVoll"
                    ' The allowed distance from the line is 5 spacings for filled heads and 3 for
                    ' hollow ones, e.g. 50 or 30 rows at spacing 10.
                    z = CInt(5 * NotenLinienAbstandBild)
                End If

                If MusterGefundenName(NT) = "NoteLeer" Or MusterGefundenName(NT) = "TerzLeer" Then
                    Eingabe = "NoteLeer"
                    Eingabe2 = "TerzLeer"
                    z = CInt(3 * NotenLinienAbstandBild)
                End If
                If Abs(NotenZeileY(MusterGefundenPosition(NT, 4)) - MusterGefundenPosition(NT, 2)) < z Then


                    ' The first matching donor in index order wins, and only slots 1, 2 and 4 are
                    ' copied, so a borrowed stem never fills slots 5 to 7.
                    For NT2 = 1 To MusterGefundenMax
                        If HalsArray(NT2, 1) > 0 Then
                            If MusterGefundenName(NT2) = Eingabe Or MusterGefundenName(NT2) = Eingabe2 Then
                                If MusterGefundenPosition(NT, 4) = MusterGefundenPosition(NT2, 4) Then
                                    If Abs(MusterGefundenPosition(NT, 1) - MusterGefundenPosition(NT2, 1)) < 4 Then
                                        HalsArray(NT, 1) = HalsArray(NT2, 1)   ' x-Koordinate, unten
                                        HalsArray(NT, 2) = HalsArray(NT2, 2)   ' y-Koordinate, oben
                                        HalsArray(NT, 4) = HalsArray(NT2, 4)   ' y-Koordinate unten
                                        Exit For
                                    End If
                                End If
                            End If
                        End If
                    Next NT2
                End If
            End If

        Next NT

        ' bei zwei Hälsen: normieren
        For NT = 1 To MusterGefundenMax
            ' For heads with two stems, start rows closer than two spacings keep both stems and
            ' set slot 8 to 1; otherwise any stem starting more than 1.2 spacings from the head y
            ' is dropped. Example: with head y 100, spacing 10 and starts 92 and 108, the
            ' difference 16 is under 20, so slot 8 becomes 1.
            Select Case MusterGefundenName(NT)
                Case "NoteVoll", "NoteLeer", "NoteLeerHalbOk"
                Case Else
                    Continue For
            End Select
            If HalsArray(NT, 1) > 0 And HalsArray(NT, 5) > 0 Then
                If Abs(HalsArray(NT, 2) - HalsArray(NT, 6)) < 2 * NotenLinienAbstandBild Then
                    HalsArray(NT, 8) = 1   ' Hinweis auf Hauptnote
                Else 'richtigstellen
                    ' If the second stem starts too far from the head, it is cleared and its x
                    ' kept negated, which makes FahnenSuchen2 skip the head.
                    If Abs(MusterGefundenPosition(NT, 2) - HalsArray(NT, 6)) > 1.2 * NotenLinienAbstandBild Then
                        HalsArray(NT, 5) = -HalsArray(NT, 5)
                        HalsArray(NT, 6) = 0
                        HalsArray(NT, 7) = 0
                    End If
                    ' If the first stem starts too far away, the second stem moves into slots 1, 2
                    ' and 4, slots 6 and 7 are cleared, and slot 5 keeps a negative x.
                    If Abs(MusterGefundenPosition(NT, 2) - HalsArray(NT, 2)) > 1.2 * NotenLinienAbstandBild Then
                        HalsArray(NT, 1) = HalsArray(NT, 5)
                        HalsArray(NT, 2) = HalsArray(NT, 6)
                        HalsArray(NT, 4) = HalsArray(NT, 7)

                        HalsArray(NT, 5) = -Abs(HalsArray(NT, 5))
                        HalsArray(NT, 6) = 0
                        HalsArray(NT, 7) = 0
                    End If
                End If
            End If
        Next NT

    End Sub

    ''' <summary>
    ''' Re-centres hollow heads of type NoteLeerHalb and NoteGanzHalb. Starting from a non-black
    ''' pixel at or beside the stored centre, eight rays of up to 6 pixels each look for the black
    ''' outline. Only when all eight hit black are the midpoints of the four opposite ray pairs
    ''' within 3 pixels of the old centre averaged; the pattern then gets the averaged position and
    ''' an "Ok" suffix.
    ''' </summary>
    Sub NotenHalbUntersuchen()
        Dim AnzIn, AnzIn2, Y, X, y1, X1, z, x3, y3, x4, y4, xS, yS As Integer
        Dim xS10, yS10, EintragenX, EintragenY, Schwarz, WoSchwarzX, WoSchwarzY, Eintragen As Integer
        Dim Position(8, 2) As Integer
        For i2 = 1 To MusterGefundenMax
            Select Case MusterGefundenName(i2)
                Case "NoteLeerHalb", "NoteGanzHalb"
                Case Else
                    Continue For
            End Select

            ' xS10 and yS10 keep the original centre for the midpoint test below.
            xS10 = MusterGefundenPosition(i2, 1)
            yS10 = MusterGefundenPosition(i2, 2)
            Array.Clear(Position, 0, Position.Length)
            X = xS10
            Y = yS10
            WoSchwarzX = 0
            WoSchwarzY = 0
            ' If the centre is black, the row neighbours x-1 to x+1 are tried for a non-black
            ' start, then the column neighbours y-1 to y+1; WoSchwarzX stays 0 if none is found,
            ' which skips the ray search.
            If BildOhneLinien(X, Y) <= SchwelleSchwarzWeiss Then
                For X4 = xS10 - 1 To xS10 + 1
                    If BildOhneLinien(X4, Y) > SchwelleSchwarzWeiss Then
                        WoSchwarzX = X4
                        WoSchwarzY = Y
                        Exit For
                    End If
                Next X4
                If WoSchwarzX = 0 Then
                    X = xS10
                    For Y4 = yS10 - 1 To yS10 + 1
                        If BildOhneLinien(X, Y4) > SchwelleSchwarzWeiss Then
                            WoSchwarzX = X
                            WoSchwarzY = Y4
                            Exit For
                        End If
                    Next Y4
                End If
            Else
                WoSchwarzX = X
                WoSchwarzY = Y
            End If
            If WoSchwarzX > 0 Then
                Eintragen = 0
                ' Steps through the eight neighbour offsets in turn, so directions i3 and i3 + 4
                ' point in opposite ways.
                For i3 = 1 To 8
                    Select Case i3
                        Case 1
                            x3 = 0
                            y3 = -1
                        Case 2
                            x3 = 1
                            y3 = -1
                        Case 3
                            x3 = 1
                            y3 = 0
                        Case 4
                            x3 = 1
                            y3 = 1
                        Case 5
                            x3 = 0
                            y3 = 1
                        Case 6
                            x3 = -1
                            y3 = 1
                        Case 7
                            x3 = -1
                            y3 = 0
                        Case 8
                            x3 = -1
                            y3 = -1
                    End Select
                    ' The first black pixel within 6 steps ends the ray; a ray that finds none
                    ' leaves its Position entry at 0 and keeps Eintragen below 8.
                    For Schritt = 1 To 6
                        X = WoSchwarzX + Schritt * x3
                        Y = WoSchwarzY + Schritt * y3
                        If BildOhneLinien(X, Y) <= SchwelleSchwarzWeiss Then
                            Position(i3, 1) = X
                            Position(i3, 2) = Y
                            Eintragen = Eintragen + 1
                            Exit For
                        End If
                    Next Schritt

                Next i3
                If Eintragen = 8 Then
                    AnzIn = 0
                    AnzIn2 = 0
                    z = 0
                    ' Example: with centre (50, 40), a right ray hitting (55, 40) and a left ray
                    ' hitting (45, 40) give midpoint (50, 40), which lies within 3 pixels and is
                    ' counted.
                    For i3 = 1 To 4
                        If Position(i3, 1) > 0 Then
                            EintragenX = CInt((Position(i3, 1) + Position(i3 + 4, 1)) / 2)
                            EintragenY = CInt((Position(i3, 2) + Position(i3 + 4, 2)) / 2)
                            If Abs(xS10 - EintragenX) <= 3 And
                                        Abs(yS10 - EintragenY) <= 3 Then
                                AnzIn = AnzIn + 1
                                AnzIn2 = AnzIn2 + EintragenX
                                z = z + EintragenY
                            End If
                        End If


                    Next i3
                    AnzIn2 = CInt(AnzIn2 / AnzIn)
                    z = CInt(z / AnzIn)
                    ' Renaming to NoteLeerHalbOk or NoteGanzHalbOk lets HalsSuchen include the
                    ' head in its stem search.
                    MusterGefundenName(i2) = MusterGefundenName(i2) & "Ok"
                    MusterGefundenPosition(i2, 1) = AnzIn2
                    MusterGefundenPosition(i2, 2) = z
                End If
            End If

            ' Sperre Pixel
            If MusterGefundenName(i2) = "NoteLeerHalb" Or MusterGefundenName(i2) = "NoteGanzHalb" Then
                ' A pattern that keeps its unchanged name has its bounding box in PixelGesperrt
                ' (position slots 11 to 14) reduced to the three lowest bits, which among others
                ' drops the value 8 used for stem pixels.
                For X1 = MusterGefundenPosition(i2, 11) To MusterGefundenPosition(i2, 12)
                    For Y1 = MusterGefundenPosition(i2, 13) To MusterGefundenPosition(i2, 14)
                        PixelGesperrt(X1, Y1) = PixelGesperrt(X1, Y1) And 7
                    Next Y1
                Next X1
            End If
        Next i2

    End Sub


End Module
