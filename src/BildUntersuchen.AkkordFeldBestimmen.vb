' Measures one chord candidate from its pixel list AkkordMasse, trims staff-line residue from its
' sides, checks its size against norm values and its black density, sets ok and marks its area in
' PixelGesperrt. The other routines clean the chord table AkkordDaten/AkkordBuchstaben, where the
' text "x" marks a removed chord and "m" a minor sign. AkkordYAbweichungBestimmen decides whether
' chords lie above or below the staff (AkkordBereich) and their mean vertical offset
' AkkordYAbweichung. AkkordPositionTesten then uses that offset to drop outliers and duplicates
' per row, and AkkordNotenPositionTesten drops chords lying far left of a row's first note.
' AkkordFeldBestimmen reads AkkordBereich and AkkordSchräge, which AkkordYAbweichungBestimmen can
' set.
Partial Module BildUntersuchen

    ''' <summary>
    ''' ok is only ever assigned True here, so the caller must reset it; every rejection, including
    ''' the early edge exit, leaves it untouched.
    ''' </summary>
    Public Sub AkkordFeldBestimmen(ByRef ok As Boolean)
        Dim AkkordNummer As Integer
        Dim Akkordx As Integer
        Dim Akkordy As Integer
        Dim Durchlauf As Integer
        Dim AkkordBreite As Integer
        Dim AkkordHöhe As Integer
        Dim AkkordBreiteNormEffektiv As Integer
        Dim AkkordHöheNormEffektiv As Integer
        Dim AkkordYFlag As Integer
        Dim AkkordSchwarz1 As Integer
        Dim AkkordSchwarz2 As Integer
        Dim AkkordPixelGesamt As Integer
        Dim SchwarzProzent1 As Integer
        Dim SchwarzProzent2 As Integer
        Dim y0 As Integer
        Dim y1 As Integer
        Dim y2 As Integer
        Dim SchwarzProzentSchwellwert As Integer = 80

        ' Margins restart at 2 on each call; each trimmed column below adds one to the x margin so
        ' the final lock still reaches the original box edge.
        AkkordSperrRandx = 2
        AkkordSperrRandy = 2

        ' Akkord oberer und untere Grenzen bestimmen

        AkkordyMin = BildHöhe
        AkkordyMax = 0
        For AkkordNummer = 1 To AkkordMasseMax
            If AkkordMasse(AkkordNummer, 2) < AkkordyMin Then AkkordyMin = AkkordMasse(AkkordNummer, 2)
            If AkkordMasse(AkkordNummer, 2) > AkkordyMax Then AkkordyMax = AkkordMasse(AkkordNummer, 2)
        Next AkkordNummer

        ' Akkord linke und rechte Grenzen bestimmen

        AkkordxMin = BildBreite
        AkkordxMax = 0
        For AkkordNummer = 1 To AkkordMasseMax
            If AkkordMasse(AkkordNummer, 1) < AkkordxMin Then AkkordxMin = AkkordMasse(AkkordNummer, 1)
            If AkkordMasse(AkkordNummer, 1) > AkkordxMax Then AkkordxMax = AkkordMasse(AkkordNummer, 1)
        Next AkkordNummer

        ' Akkord nicht zu nahe am Rand?

        If AkkordxMin < 4 Or AkkordyMin < 4 Or AkkordxMax > (BildBreite - 4) Or AkkordyMax > (BildHöhe - 4) Then Exit Sub

        ' Korrekte linke und rechte Grenzen bei kursiven Akkorden

        AkkordxMinKorr = BildBreite
        AkkordxMaxKorr = 0
        For AkkordNummer = 1 To AkkordMasseMax
            If (AkkordMasse(AkkordNummer, 1) + AkkordSchräge * (AkkordMasse(AkkordNummer, 2) - AkkordyMin)) < AkkordxMinKorr Then AkkordxMinKorr = CInt(AkkordMasse(AkkordNummer, 1) + AkkordSchräge * (AkkordMasse(AkkordNummer, 2) - AkkordyMin))
            If (AkkordMasse(AkkordNummer, 1) + AkkordSchräge * (AkkordMasse(AkkordNummer, 2) - AkkordyMin)) > AkkordxMaxKorr Then AkkordxMaxKorr = CInt(AkkordMasse(AkkordNummer, 1) + AkkordSchräge * (AkkordMasse(AkkordNummer, 2) - AkkordyMin))
        Next AkkordNummer
        ' Width uses the slant-corrected edges, height the plain y range.
        AkkordBreite = AkkordxMaxKorr - AkkordxMinKorr + 1
        AkkordHöhe = AkkordyMax - AkkordyMin + 1

        ' Abgleich mit tatsaechlicher Breite und Hoehe mit AkkordBreiteProbelauf2 und AkkordHöheProbelauf2
        AkkordBreiteNormEffektiv = AkkordBreiteNorm
        AkkordHöheNormEffektiv = AkkordHöheNorm
        If Not Probelauf Then
            If AkkordBreiteProbelauf2 > 0 Then AkkordBreiteNormEffektiv = CInt(AkkordBreiteProbelauf2)
            If AkkordHöheProbelauf2 > 0 Then AkkordHöheNormEffektiv = CInt(AkkordHöheProbelauf2)
        End If

        ' Akkord-Feld sperren

        If AkkordBreite > 2 And AkkordHöhe > 2 Then
            For Akkordy = (AkkordyMin - AkkordSperrRandy) To (AkkordyMax + AkkordSperrRandy)
                For Akkordx = (AkkordxMin - AkkordSperrRandx) To (AkkordxMax + AkkordSperrRandx)
                    PixelGesperrt(Akkordx, Akkordy) = CByte(PixelGesperrt(Akkordx, Akkordy) Or 1)
                Next Akkordx
            Next Akkordy
        End If

        ' Akkord-Groesse im Toleranzbereich?

        If Math.Abs(AkkordBreite - AkkordBreiteNormEffektiv) <= 2 * AkkordBreiteToleranz And Math.Abs(AkkordHöhe - AkkordHöheNormEffektiv) <= 2 * AkkordHöheToleranz Then

            If Probelauf Then ' nur im Probelauf: Akkord in Durchschnittsberechnung einbeziehen
                AkkordBreiteProbelauf1 = AkkordBreiteProbelauf1 + AkkordBreite
                AkkordHöheProbelauf1 = AkkordHöheProbelauf1 + AkkordHöhe
                AkkordAnzahlProbelauf1 = AkkordAnzahlProbelauf1 + 1
            End If

            ' Akkord links iterativ schlanken falls  2 Linien vorhanden

            For Durchlauf = 1 To 3
                AkkordYFlag = 0
                Akkordx = AkkordxMin
                For Akkordy = (AkkordyMin - 1) To (AkkordyMax + 2)
                    If BildOhneLinien(Akkordx, Akkordy) <= SchwelleSchwarzWeiss And BildOhneLinien(Akkordx, Akkordy - 1) > SchwelleSchwarzWeiss Then y0 = Akkordy
                    If BildOhneLinien(Akkordx, Akkordy) > SchwelleSchwarzWeiss And BildOhneLinien(Akkordx, Akkordy - 1) <= SchwelleSchwarzWeiss Then If (Akkordy - y0) < 3 Then AkkordYFlag = AkkordYFlag + 1 Else AkkordYFlag = 10 : Exit For
                Next Akkordy
                If AkkordYFlag <= 2 Then AkkordxMin = AkkordxMin + 1 : AkkordxMinKorr = AkkordxMinKorr + 1 : AkkordSperrRandx = AkkordSperrRandx + 1 Else Exit For
            Next Durchlauf

            ' Akkord rechts iterativ schlanken falls 2 Linien vorhanden

            For Durchlauf = 1 To 3
                AkkordYFlag = 0
                AkkordSchwarz2 = 0
                Akkordx = AkkordxMax
                For Akkordy = (AkkordyMin - 1) To (AkkordyMax + 2)
                    If BildOhneLinien(Akkordx, Akkordy) <= SchwelleSchwarzWeiss And BildOhneLinien(Akkordx, Akkordy - 1) > SchwelleSchwarzWeiss Then y0 = Akkordy
                    If BildOhneLinien(Akkordx, Akkordy) > SchwelleSchwarzWeiss And BildOhneLinien(Akkordx, Akkordy - 1) <= SchwelleSchwarzWeiss Then If (Akkordy - y0) < 3 Then AkkordYFlag = AkkordYFlag + 1 Else AkkordYFlag = 10 : Exit For
                    If BildOhneLinien(Akkordx - 3 + Durchlauf, Akkordy) <= SchwelleSchwarzWeiss Or BildOhneLinien(Akkordx - 4 + Durchlauf, Akkordy) <= SchwelleSchwarzWeiss Then AkkordSchwarz2 = AkkordSchwarz2 + 1
                Next Akkordy
                ' The single x margin grows here too, so the lock widens on both sides.
                If AkkordYFlag <= 2 And AkkordSchwarz2 >= 5 Then AkkordxMax = AkkordxMax - 1 : AkkordxMaxKorr = AkkordxMaxKorr - 1 : AkkordSperrRandx = AkkordSperrRandx + 1 Else Exit For
            Next Durchlauf

            ' Massstaebe neu bestimmen und stichprobenartig vergleichen/pruefen

            AkkordBreite = AkkordxMaxKorr - AkkordxMinKorr + 1
            AkkordHöhe = AkkordyMax - AkkordyMin + 1

            ' Decremented after the width is taken, so only later readers of AkkordxMaxKorr see
            ' the shift.
            AkkordxMaxKorr = AkkordxMaxKorr - 1

            ' Abgleich mit tatsaechlicher Breite und Hoehe mit AkkordBreiteProbelauf2 und AkkordHöheProbelauf2
            AkkordBreiteNormEffektiv = AkkordBreiteNorm
            AkkordHöheNormEffektiv = AkkordHöheNorm
            If Not Probelauf Then
                If AkkordBreiteProbelauf2 > 0 Then AkkordBreiteNormEffektiv = CInt(AkkordBreiteProbelauf2)
                If AkkordHöheProbelauf2 > 0 Then AkkordHöheNormEffektiv = CInt(AkkordHöheProbelauf2)
            End If

            ' Same comparison as before but with single tolerance.
            If Math.Abs(AkkordBreite - AkkordBreiteNormEffektiv) <= AkkordBreiteToleranz And Math.Abs(AkkordHöhe - AkkordHöheNormEffektiv) <= AkkordHöheToleranz Then

                ' Jetzt anhand der Schwarz/Weiss-Verteilung pruefen

                AkkordPixelGesamt = (AkkordxMax - AkkordxMin + 1) * (AkkordyMax - AkkordyMin + 1)
                y2 = CInt((AkkordyMax + AkkordyMin) / 2)
                AkkordSchwarz1 = 0
                AkkordSchwarz2 = 0
                For y1 = AkkordyMin To y2
                    For Akkordx = AkkordxMin To AkkordxMax
                        If BildOhneLinien(Akkordx, y1) < SchwelleSchwarzWeiss Then AkkordSchwarz1 = AkkordSchwarz1 + 1
                    Next Akkordx
                Next y1

                For y1 = y2 To AkkordyMax
                    For Akkordx = AkkordxMin To AkkordxMax
                        If BildOhneLinien(Akkordx, y1) < SchwelleSchwarzWeiss Then AkkordSchwarz2 = AkkordSchwarz2 + 1
                    Next Akkordx
                Next y1

                SchwarzProzent1 = CInt(100 * AkkordSchwarz1 / (AkkordPixelGesamt / 2))
                SchwarzProzent2 = CInt(100 * AkkordSchwarz2 / (AkkordPixelGesamt / 2))

                ' Check ob schwarzer Prozentsatz Schwellwert ueberschreitet
                If SchwarzProzent1 < SchwarzProzentSchwellwert And SchwarzProzent2 < SchwarzProzentSchwellwert Then
                    ' Test, ob ypos des Akkords in Scanbereich liegt
                    y1 = CInt(NotenZeileY(AkkordZeile) + (AkkordxMin - NotenZeileX(AkkordZeile, 1)) * NotenZeileSchrägeDurchschnitt - 2 * NotenLinienAbstandBild)
                    ' With chords above the staff (AkkordBereich 1), the chord bottom must lie at
                    ' or above that limit; any other value skips the test.
                    If (AkkordBereich <> 1) Or ((AkkordBereich = 1) And (AkkordyMax <= y1)) Then
                        ok = True
                        ' Akkord-Feld sperren

                        For Akkordy = (AkkordyMin - AkkordSperrRandy) To (AkkordyMax + AkkordSperrRandy)
                            For Akkordx = Math.Max(0, AkkordxMin - AkkordSperrRandx) To (AkkordxMax + AkkordSperrRandx)
                                PixelGesperrt(Akkordx, Akkordy) = CByte(PixelGesperrt(Akkordx, Akkordy) Or 1)
                            Next Akkordx
                        Next Akkordy
                    End If
                End If
            End If
        End If
    End Sub

    ''' <summary>
    ''' Reads each chord's row key from BildTonart, negative for flat keys and positive for sharp
    ''' keys as the renames show, and renames exact letters: -2 E, -3 also A, -4 also D to flats; 2
    ''' F, 3 also C, 4 also G to sharps. Other key values leave letters as they are, and renamed
    ''' texts no longer match, so a second call changes nothing.
    ''' </summary>
    Sub AkkordTonartAnpassen()
        ' Akkord-Tonart der Akkordzeile anpassen
        Dim Akkord As Integer
        Dim Zeile As Integer
        Dim Tonart As Integer
        Dim Buchstabe As String

        For Akkord = 1 To AkkordeMax
            Zeile = AkkordDaten(Akkord, 1)
            Tonart = BildTonart(Zeile)
            Buchstabe = AkkordBuchstaben(Akkord)
            Select Case Tonart
                Case -2
                    If Buchstabe = "E" Then AkkordBuchstaben(Akkord) = "Es"
                Case -3
                    If Buchstabe = "E" Then AkkordBuchstaben(Akkord) = "Es"
                    If Buchstabe = "A" Then AkkordBuchstaben(Akkord) = "As"
                Case -4
                    If Buchstabe = "E" Then AkkordBuchstaben(Akkord) = "Es"
                    If Buchstabe = "A" Then AkkordBuchstaben(Akkord) = "As"
                    If Buchstabe = "D" Then AkkordBuchstaben(Akkord) = "Des"
                Case 2
                    If Buchstabe = "F" Then AkkordBuchstaben(Akkord) = "Fis"
                Case 3
                    If Buchstabe = "F" Then AkkordBuchstaben(Akkord) = "Fis"
                    If Buchstabe = "C" Then AkkordBuchstaben(Akkord) = "Cis"
                Case 4
                    If Buchstabe = "F" Then AkkordBuchstaben(Akkord) = "Fis"
                    If Buchstabe = "C" Then AkkordBuchstaben(Akkord) = "Cis"
                    If Buchstabe = "G" Then AkkordBuchstaben(Akkord) = "Gis"
            End Select
        Next Akkord
    End Sub

    ''' <summary>
    ''' Column 5 of AkkordDaten holds a chord's vertical offset, negative on one side and positive
    ''' on the other; the two sides are averaged separately.
    ''' </summary>
    Sub AkkordYAbweichungBestimmen()
        Dim Akkord As Integer
        Dim AkkordYAbweichungMinus As Integer
        Dim AkkordYAbweichungPlus As Integer
        Dim AkkordSummeMinus As Integer
        Dim AkkordSummePlus As Integer
        Dim AkkordMittelMinus As Integer
        Dim AkkordMittelPlus As Integer
        Dim WartezeitInt As Integer
        Dim WartezeitKursiv As Integer
        Dim Wartezeit As Single
        ' Allowed distance beyond a side's mean before a chord is discarded.
        Dim YAbwMin As Integer

        ' Bestimme obere und untere Akkord-Abweichung bei Zeilen-Abweichung

        YAbwMin = 10

        'Akkordabweichung oben und unten bestimmen

        AkkordSummeMinus = 0
        AkkordSummePlus = 0

        AkkordYAbweichungMinus = 0
        AkkordYAbweichungPlus = 0
        For Akkord = 1 To AkkordeMax
            ' With default binary text comparison, uppercase names such as "E" or "Es" sort below
            ' "a", while the marks "x" and "m" do not, so removed chords and minor signs are left
            ' out.
            If AkkordBuchstaben(Akkord) < "a" Then ' Akkord kein Buchstabe
                If AkkordDaten(Akkord, 5) < 0 Then
                    AkkordSummeMinus = AkkordSummeMinus + AkkordDaten(Akkord, 5)
                    AkkordYAbweichungMinus = AkkordYAbweichungMinus + 1
                End If
                If AkkordDaten(Akkord, 5) > 0 Then
                    AkkordSummePlus = AkkordSummePlus + AkkordDaten(Akkord, 5)
                    AkkordYAbweichungPlus = AkkordYAbweichungPlus + 1
                End If
            End If
        Next Akkord
        ' CInt rounds the mean; a side with no entries keeps mean 0.
        If AkkordYAbweichungMinus > 0 Then AkkordMittelMinus = CInt(AkkordSummeMinus / AkkordYAbweichungMinus)
        If AkkordYAbweichungPlus > 0 Then AkkordMittelPlus = CInt(AkkordSummePlus / AkkordYAbweichungPlus)

        For Akkord = 1 To AkkordeMax
            If AkkordBuchstaben(Akkord) < "a" Then ' Akkord kein Buchstabe
                If AkkordDaten(Akkord, 5) < 0 Then
                    ' Example: offsets -30, -32 and -50 give mean CInt(-37.33) = -37 and limit
                    ' -47, so -50 is marked "x"; only values further from zero than the limit are
                    ' removed.
                    If AkkordDaten(Akkord, 5) < (AkkordMittelMinus - YAbwMin) Then AkkordBuchstaben(Akkord) = "x"
                End If
                If AkkordDaten(Akkord, 5) > 0 Then
                    If AkkordDaten(Akkord, 5) > (AkkordMittelPlus + YAbwMin) Then AkkordBuchstaben(Akkord) = "x"
                End If
            End If
        Next Akkord

        ' Akkord-YMin-Abweichung (z.B. Akkord oberhalb letztes Akkord) bereinigen

        'Akkordanzahl ueber oder unter Notenfeld

        AkkordSummeMinus = 0
        AkkordSummePlus = 0

        AkkordYAbweichungMinus = 0
        AkkordYAbweichungPlus = 0
        For Akkord = 1 To AkkordeMax
            If AkkordBuchstaben(Akkord) < "a" Then ' Akkord kein Buchstabe
                If AkkordDaten(Akkord, 5) < 0 Then
                    AkkordSummeMinus = AkkordSummeMinus + AkkordDaten(Akkord, 5)
                    AkkordYAbweichungMinus = AkkordYAbweichungMinus + 1
                End If
                If AkkordDaten(Akkord, 5) > 0 Then
                    AkkordSummePlus = AkkordSummePlus + AkkordDaten(Akkord, 5)
                    AkkordYAbweichungPlus = AkkordYAbweichungPlus + 1
                End If
            End If
        Next Akkord

        ' A preset side wins, then an earlier dialog answer, then a majority count.
        If AkkordBereichVorgabe > 0 Then
            AkkordBereich = AkkordBereichVorgabe
        Else
            If AkkordBereichNachfrage > 0 Then
                AkkordBereich = AkkordBereichNachfrage
            Else
                ' One side must outnumber the other by at least 2; a tie or a lead of 1 leaves
                ' AkkordBereich at its earlier value.
                If AkkordYAbweichungMinus > AkkordYAbweichungPlus + 1 Then AkkordBereich = 1
                If AkkordYAbweichungPlus > AkkordYAbweichungMinus + 1 Then AkkordBereich = 2
                Select Case AkkordBereich
                    Case 1
                        ' Time spent in the dialog is added to WarteZeiten, using seconds from
                        ' DateAndTime.Timer.
                        Wartezeit = CSng(DateAndTime.Timer)
                        If MsgBox(frmZitherSprache.UebersetzenSatz("Ist Akkord Lage oben richtig?"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Zither-Scanner")) = MsgBoxResult.Yes Then AkkordBereichNachfrage = 1 Else AkkordBereich = 0
                        WarteZeiten = WarteZeiten + (DateAndTime.Timer - Wartezeit)
                    Case 2
                        Wartezeit = CSng(DateAndTime.Timer)
                        If MsgBox(frmZitherSprache.UebersetzenSatz("Ist Akkord Lage unten richtig?"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Zither-Scanner")) = MsgBoxResult.Yes Then AkkordBereichNachfrage = 2 Else AkkordBereich = 0
                        WarteZeiten = WarteZeiten + (DateAndTime.Timer - Wartezeit)
                End Select

                If AkkordBereich = 0 Then
                    Wartezeit = CSng(DateAndTime.Timer)
                    ' OkCancel (1) Or AbortRetryIgnore (2) equals YesNoCancel (3), matching the
                    ' Yes/No/Cancel prompt.
                    WartezeitInt = CInt(MsgBox(frmZitherSprache.UebersetzenSatz("Akkord Lage nicht definiert!") + vbCrLf + frmZitherSprache.UebersetzenSatz("Ja=oben , Nein=unten , Abbrechen=keine Akkorde"), MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Zither-Scanner")))
                    If WartezeitInt = MsgBoxResult.Yes Then
                        AkkordBereichNachfrage = 1
                        WartezeitKursiv = CInt(MsgBox(frmZitherSprache.UebersetzenSatz("Sind die Akkorde kursiv ?"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Zither-Scanner")))
                        If WartezeitKursiv = MsgBoxResult.Yes Then AkkordSchräge = AkkordKursivSchräge Else AkkordSchräge = 0
                    End If

                    If WartezeitInt = MsgBoxResult.No Then 'IstAkkordunten
                        AkkordBereichNachfrage = 2
                        WartezeitKursiv = CInt(MsgBox(frmZitherSprache.UebersetzenSatz("Sind die Akkorde kursiv ?"), MsgBoxStyle.YesNo Or MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Zither-Scanner")))
                        If WartezeitKursiv = MsgBoxResult.Yes Then AkkordSchräge = AkkordKursivSchräge Else AkkordSchräge = 0
                    End If

                    ' Cancel stores 3 and no slant.
                    If WartezeitInt = MsgBoxResult.Cancel Then  ' keine Akkorde entdeckt
                        AkkordBereichNachfrage = 3
                        AkkordSchräge = 0
                    End If

                    WarteZeiten = WarteZeiten + (DateAndTime.Timer - Wartezeit) ' Zeitmessung gestoppt
                    ' Leaves without setting AkkordBereich or AkkordYAbweichung; the answer takes
                    ' effect on a later call through AkkordBereichNachfrage, and value 3 matches
                    ' neither branch below, leaving AkkordYAbweichung as it was.
                    Exit Sub
                End If
            End If
        End If

        ' Offset is the rounded mean of the chosen side after removals.
        If AkkordBereich = 1 Then
            If AkkordYAbweichungMinus > 0 Then AkkordYAbweichung = CInt(AkkordSummeMinus / AkkordYAbweichungMinus)
        End If
        If AkkordBereich = 2 Then
            If AkkordYAbweichungPlus > 0 Then AkkordYAbweichung = CInt(AkkordSummePlus / AkkordYAbweichungPlus)
        End If
    End Sub

    ''' <summary>
    ''' Expects chords ordered by ascending row number in column 1, each row in one block; the local
    ''' AkkordZeile starts at 0, so a block is handled when its row number first rises.
    ''' </summary>
    Sub AkkordPositionTesten()
        Dim Akkord As Integer
        Dim Akkord1 As Integer
        Dim Akkord2 As Integer
        Dim Akkordy1 As Integer
        Dim Akkordy2 As Integer
        Dim Akkord1Min As Integer
        Dim AkkordZeile As Integer
        Dim ZeilenY As Integer
        Dim AkkordMin As Integer
        Dim AkkordSorty1 As Integer
        Dim AkkordSorty2 As Integer
        Dim AkkordySort(200) As Integer
        Dim AkkordYAbweichungToleranz As Integer
        Dim AkkordxToleranz As Integer
        Dim AkkordxMinMaxToleranz As Integer

        AkkordYAbweichungToleranz = 5
        AkkordxToleranz = 20
        AkkordxMinMaxToleranz = 30

        ' Akkordzeile suchen

        For Akkord1 = 1 To AkkordeMax
            If AkkordDaten(Akkord1, 1) > AkkordZeile Then
                AkkordZeile = AkkordDaten(Akkord1, 1)
                ZeilenY = NotenZeileY(AkkordZeile)
                Akkordy1 = Akkord1 ' erste Akkord Nummer in der Zeile
                ' Akkordy1 and Akkordy2 are the first and last chord indices of the row, not y
                ' values; the last index is taken when the next row begins or the table ends.
                For Akkord2 = Akkordy1 To AkkordeMax
                    If AkkordDaten(Akkord2, 1) > AkkordZeile Then
                        Akkordy2 = Akkord2 - 1 ' letzte Akkord Nummer in der Zeile
                        Exit For
                    Else
                        If Akkord2 >= AkkordeMax Then Akkordy2 = Akkord2
                    End If
                Next Akkord2

                ' Column 3 is the chord's y; despite its name, AkkordxToleranz (20) bounds the
                ' distance from the expected y ZeilenY + AkkordYAbweichung.
                If AkkordYAbweichung <> 0 Then ' wenn Abweichung des Akkords zur Noten-Zeile nach oben oder unten
                    ' Akkorde mit zu grosser Abweichung entfernen

                    For Akkord = Akkordy1 To Akkordy2
                        If AkkordBuchstaben(Akkord) <> "x" Then ' wenn Akkord geloescht werden kann
                            If Math.Abs(AkkordDaten(Akkord, 3) - (ZeilenY + AkkordYAbweichung)) > AkkordxToleranz Then AkkordBuchstaben(Akkord) = "x"
                        End If
                    Next Akkord

                End If

                ' Doppelte Akkorde in der Zeile loeschen

                Array.Clear(AkkordySort, 0, AkkordySort.Length)
                Do
                    AkkordMin = Integer.MaxValue
                    Akkord1Min = 0
                    For Akkord = Akkordy1 To Akkordy2  ' noch nicht bearbeiteten Akkord mit kleinster x-Position suchen
                        If AkkordySort(Akkord) = 0 Then
                            If AkkordBuchstaben(Akkord) <> "x" Then
                                If AkkordDaten(Akkord, 2) < AkkordMin Then
                                    AkkordMin = AkkordDaten(Akkord, 2)
                                    Akkord1Min = Akkord ' kleinste x-Position gefunden
                                End If
                            End If
                        End If
                    Next Akkord

                    If Akkord1Min > 0 Then    ' sonst alle Akkorde bearbeitet
                        ' Doppelungen loeschen
                        AkkordySort(Akkord1Min) = 1
                        For Akkord2 = Akkordy1 To Akkordy2
                            If AkkordySort(Akkord2) = 0 Then  ' noch zu vergleichender Akkord
                                If AkkordBuchstaben(Akkord2) <> "x" Then
                                    ' Only pairs less than 30 pixels apart in x are compared.
                                    If Math.Abs(AkkordDaten(Akkord2, 2) - AkkordDaten(Akkord1Min, 2)) < AkkordxMinMaxToleranz Then
                                        ' And binds before Or, so this holds when exactly one of
                                        ' the two is a minor sign, and both are kept.
                                        If AkkordBuchstaben(Akkord1Min) = "m" And AkkordBuchstaben(Akkord2) <> "m" Or AkkordBuchstaben(Akkord1Min) <> "m" And AkkordBuchstaben(Akkord2) = "m" Then
                                            ' nichts loeschen, da nur einer der beiden Akkorde ein Moll-Zeichen ist
                                        Else

                                            AkkordSorty1 = Math.Abs(AkkordDaten(Akkord1Min, 3) - (ZeilenY + AkkordYAbweichung))
                                            AkkordSorty2 = Math.Abs(AkkordDaten(Akkord2, 3) - (ZeilenY + AkkordYAbweichung))

                                            ' Distances from the expected y within 5 pixels drop
                                            ' the chord further right; equal x drops Akkord1Min.
                                            ' Otherwise the one further from the expected y goes,
                                            ' e.g. expected 100, y 98 and 110 give 2 and 10, so
                                            ' the second is removed.
                                            If Math.Abs(AkkordSorty1 - AkkordSorty2) <= AkkordYAbweichungToleranz Then
                                                If AkkordDaten(Akkord1Min, 2) < AkkordDaten(Akkord2, 2) Then
                                                    AkkordBuchstaben(Akkord2) = "x"
                                                Else
                                                    AkkordBuchstaben(Akkord1Min) = "x"
                                                End If

                                            Else
                                                If AkkordSorty2 > AkkordSorty1 Then
                                                    AkkordBuchstaben(Akkord2) = "x"
                                                Else
                                                    AkkordBuchstaben(Akkord1Min) = "x"
                                                End If
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Next Akkord2
                    End If
                Loop Until Akkord1Min = 0
            End If
        Next Akkord1
    End Sub

    ''' <summary>
    ''' Finds, for each chord other than "x" and "m", the first entry in ArraySort order on the same
    ''' row whose type in column 4 is 2 to 32, and takes its x from column 2.
    ''' </summary>
    Sub AkkordNotenPositionTesten()
        Dim Akkord1 As Integer
        Dim NotenBlatt As Integer
        Dim Notenx As Integer
        Dim AkkordZeile As Integer
        Dim AkkordxToleranz As Integer

        AkkordxToleranz = 20

        For Akkord1 = 1 To AkkordeMax
            If AkkordBuchstaben(Akkord1) <> "x" And AkkordBuchstaben(Akkord1) <> "m" Then
                AkkordZeile = AkkordDaten(Akkord1, 1)
                Notenx = 0
                For NotenBlatt = 1 To NotenBlattArrayMax
                    If NotenBlattArray(ArraySort(NotenBlatt), 1) = AkkordZeile Then 'richtige Zeile
                        If NotenBlattArray(ArraySort(NotenBlatt), 4) >= 2 And NotenBlattArray(ArraySort(NotenBlatt), 4) <= 32 Then ' Note
                            Notenx = CInt(NotenBlattArray(ArraySort(NotenBlatt), 2))
                            Exit For
                        End If
                    End If
                Next NotenBlatt
                ' Akkordabweichung zur ersten Note vergleichen und akkord entfernen, wenn zu weit weg
                If (Notenx - AkkordDaten(Akkord1, 2)) > AkkordxToleranz Then AkkordBuchstaben(Akkord1) = "x"

            End If
        Next Akkord1
    End Sub

    ''' <summary>
    ''' Clears chord entries from BildNotenBild by zeroing column 1, the field tested above for an
    ''' active entry, then empties the chord table by setting AkkordeMax to 0.
    ''' </summary>
    Sub AkkordeLöschen()
        Dim Bild As Integer

        For Bild = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(Bild), 1) > 0 Then
                If BildNotenBild(BildSort(Bild), 5) = 0 Then
                    ' Only entries with column 5 at 0 and a type of 65 to 81 or 109 are cleared.
                    If BildNotenBild(BildSort(Bild), 4) >= 65 And BildNotenBild(BildSort(Bild), 4) <= 81 Then BildNotenBild(BildSort(Bild), 1) = 0
                    If BildNotenBild(BildSort(Bild), 4) = 109 Then BildNotenBild(BildSort(Bild), 1) = 0
                End If
            End If
        Next Bild
        AkkordeMax = 0
    End Sub
End Module
