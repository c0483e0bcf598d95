' Turns scanned sheet data into a list of picture entries and picks bass chords for bars.
' BassAkkordBestimmen scores the bass note counts of a bar in XML_TaktBassNoten against the rows
' of XML_AkkordDekoderArray. It writes the chosen chord into result slot pResultat.
' BildNotenBildGenerieren rescales the x positions of each scanned line in NotenBlattArray to the
' span BildXAnfang to BildXEnde and maps scan lines to output lines through ZeilenAusgabeKorr
' according to ZeilenAusgabe. It then appends notes, TonartKorrektur entries, BindeBogen entries
' and chord symbols to BildNotenBild, with BildSort as identity order. The rescaling pass must
' come first, because every later loop reuses the per-line margins and factors it computes.
Partial Module BildUntersuchen

    '---------------------------------------------------------------------------
    '  Bass-Akkord bestimmen
    '---------------------------------------------------------------------------
    Public Sub BassAkkordBestimmen(ByVal taktNr As Integer, ByVal taktZeitTakt As Long, ByVal pResultat As Integer)
        ' A result is written only when a chord key is found. With two or more distinct bass
        ' notes, the highest-scoring decoder row wins. With exactly one note, the first row whose
        ' root in column 5 is that note wins. With no bass notes, or when every score is zero,
        ' slot pResultat is left untouched.
        Dim iDekode As Integer
        Dim iNote As Integer
        Dim iTon As Integer
        Dim iWert As Integer
        Dim iMax As Integer
        Dim iSchlüssel As Integer
        Dim iBassNotenAnzahl As Integer
        Dim I As Integer

        '  Akkordtöne sammeln
        Array.Clear(XML_AkkordTonSummen, 0, XML_AkkordTonSummen.Length)
        ' Counts the distinct pitch classes 1 to 12 that sounded in the bar, not how often each
        ' one sounded; this count picks the branch below.
        For iNote = 1 To 12
          If XML_TaktBassNoten(iNote) > 0 Then
            iBassNotenAnzahl = iBassNotenAnzahl + 1
          End If
        Next
        ' Each decoder row lists up to four chord tones in columns 1 to 4, and zeros are skipped.
        ' A row's score is five times the bar count of each listed tone. Example: counts 2 and 1
        ' on two listed tones give 2*5 + 1*5 = 15.
        For iDekode = 1 To XML_AkkordDekoderMax
          iWert = 0
          For I = 1 To 4
            iTon = XML_AkkordDekoderArray(iDekode, I)
            If iTon > 0 Then
              ' Tone 1 in row 1 weighs 6 instead of 5. This gives row 1 one extra point per hit of
              ' tone 1 over any other row listing the same tones.
              If iDekode = 1 And iTon = 1 Then
                iWert = iWert + XML_TaktBassNoten(iTon) * 6
              Else
                iWert = iWert + XML_TaktBassNoten(iTon) * 5
              End If
            End If
          Next
          XML_AkkordTonSummen(iDekode) = iWert
        Next

        '  Akkord ermitteln
        If iBassNotenAnzahl > 1 Then
          iMax = 0
          iSchlüssel = 0
          For iDekode = 1 To XML_AkkordDekoderMax
            If XML_AkkordTonSummen(iDekode) > iMax Then
              iMax = XML_AkkordTonSummen(iDekode)
              iSchlüssel = iDekode
            End If
          Next
        End If
        '  Nur ein Ton: Grundakkord dieses Tons ermitteln
        If iBassNotenAnzahl = 1 Then
          iSchlüssel = 0
          For iNote = 1 To 12
            If XML_TaktBassNoten(iNote) > 0 Then
              For iDekode = 1 To XML_AkkordDekoderMax
                If XML_AkkordDekoderArray(iDekode, 5) = iNote Then
                  iSchlüssel = iDekode
                  Exit For
                End If
              Next
            End If
            If iSchlüssel > 0 Then Exit For
          Next
        End If

        ' Sollte der Akkordschlüssel gefunden sein, soll der Akkord übernommen werden
        If iSchlüssel > 0 Then
          ' The letter index is shifted by XML_TonartOffset, so XML_AkkordBuchstaben must reach
          ' root plus offset. Column 6 of the chosen row supplies the chord suffix.
          XML_ResultatAkkordTaktnummer(pResultat) = taktNr
          XML_ResultatAkkordZeitTakt(pResultat) = taktZeitTakt
          iTon = XML_AkkordDekoderArray(iSchlüssel, 5)
          XML_ResultatAkkordBuchstabe(pResultat) = XML_AkkordBuchstaben(iTon + XML_TonartOffset)
          XML_ResultatAkkordZusatz(pResultat) = XML_AkkordDekoderArray(iSchlüssel, 6)
        End If
    End Sub


    ''' <summary>
    ''' Works in two passes over NotenBlattArray in ArraySort order, and the line logic expects that
    ''' order to be ascending by line number in column 1. The first pass rescales x and the second
    ''' builds the note entries. Further loops append the other entry kinds, and BildNotenBildMax is
    ''' set at the end.
    ''' </summary>
    Public Sub BildNotenBildGenerieren()
        '---------------------------------------------------------------------------
        '  Ausgabe-Arrays BildNotenBild und ZeilenAusgabeKorr generieren
        '---------------------------------------------------------------------------
        Dim iNote As Integer
        Dim iNoteZeile As Integer
        Dim iNoteZeileAlt As Integer
        Dim iZeile As Integer
        Dim iPosX As Integer
        Dim iPosY As Integer
        Dim iSchlüssel As Integer
        Dim iZeileKorr As Integer
        Dim iZeileMax As Integer
        Dim iZeilenDelta As Integer
        Dim iZeilenBreite As Integer
        Dim iBildNotenMax As Integer
        Dim I As Integer
        Dim dWert As Single
        ' Indexed by scan line from 1 to 25: the left margin x, the right margin x and the scale
        ' factor of that line, all reused by the later loops.
        Dim iExtraRand1(25) As Integer
        Dim iExtraRand2(25) As Integer
        Dim fExtraRandFaktor(25) As Single
        Dim iStart As Integer
        Dim iExtra As Integer
        Array.Clear(BildNotenBild, 0, BildNotenBild.Length)
        Array.Clear(BildSort, 0, BildSort.Length)
        '   Maximale Zeilen-Nummer ermitteln
        iZeileMax = 0
        ' A line's margins and factor are computed when its first note is met, because iZeileMax
        ' only grows.
        For iNote = 1 To NotenBlattArrayMax
            iZeile = NotenBlattArray(ArraySort(iNote), 1)
            If iZeile > iZeileMax Then
                iZeileMax = iZeile
                iStart = iNote
                ' The left margin is the x of the first entry from here on whose column 4 is
                ' nonzero and in -2 to 32 or equal to 103, and whose column 12 is zero. The search
                ' can run into later lines if the current one has no such entry. The right margin
                ' comes from NotenZeileX.
                For I = iStart To NotenBlattArrayMax
                    If NotenBlattArray(ArraySort(I), 4) <> 0 Then
                        dWert = NotenBlattArray(ArraySort(I), 4)
                        If (dWert >= -2 And dWert <= 32) Or dWert = 103 Then
                            If NotenBlattArray(ArraySort(I), 12) = 0 Then
                                iExtraRand1(iZeile) = CInt(NotenBlattArray(ArraySort(I), 2))
                                iExtraRand2(iZeile) = NotenZeileX(iZeile, 2)
                                ' In layouts 1234 and 1245, the second scan line of each shared
                                ' output line copies the previous line's margins, so both lines
                                ' are scaled alike.
                                If ZeilenAusgabe = 1234 And (iZeile Mod 2) = 0 Then
                                    iExtraRand1(iZeile) = iExtraRand1(iZeile - 1)
                                    iExtraRand2(iZeile) = iExtraRand2(iZeile - 1)
                                End If
                                If ZeilenAusgabe = 1245 Then
                                    Select Case iZeile
                                        Case 2, 5, 8, 11, 14, 17, 20, 23
                                            iExtraRand1(iZeile) = iExtraRand1(iZeile - 1)
                                            iExtraRand2(iZeile) = iExtraRand2(iZeile - 1)
                                    End Select
                                End If
                                Exit For
                            End If
                        End If
                    End If
                Next
                ' iZeilenDelta briefly holds the previous line's width, while iZeilenBreite
                ' carries over between lines. Example: previous width 1000 and this one 700. Since
                ' 700 < 800, iZeilenBreite becomes 800; 700 is not above 896, so the factor uses
                ' 800. A width above 1.12 times iZeilenBreite falls back to the line's own width.
                iZeilenDelta = iNoteZeileAlt
                iNoteZeileAlt = iExtraRand2(iZeile) - iExtraRand1(iZeile) + 10
                If iNoteZeileAlt < 0.8 * iZeilenDelta Then
                    iZeilenBreite = 0.8 * iZeilenDelta
                End If
                If iNoteZeileAlt > 1.12 * iZeilenBreite Then
                    iZeilenBreite = 0
                End If
                If iZeilenBreite > 0 Then
                    fExtraRandFaktor(iZeile) = (BildXEnde - BildXAnfang) / iZeilenBreite
                Else
                    fExtraRandFaktor(iZeile) = (BildXEnde - BildXAnfang) / iNoteZeileAlt
                End If
            End If
            ' Example: BildXAnfang 50, BildXEnde 1050, left margin 100 and width 500 give factor
            ' 2, so x 300 becomes 50 + 200*2 = 450. Results left of BildXAnfang are clamped.
            ' Column 2 is overwritten in place, so the second pass reads scaled x and a repeated
            ' call would scale again.
            iPosX = BildXAnfang + (NotenBlattArray(ArraySort(iNote), 2) - iExtraRand1(iZeile)) * fExtraRandFaktor(iZeile)
            If iPosX < BildXAnfang Then
                iPosX = BildXAnfang
            End If
            NotenBlattArray(ArraySort(iNote), 2) = iPosX
        Next
        '   Noten übertragen
        iBildNotenMax = 0
        iNoteZeile = 0
        iZeileKorr = 0
        ' Starts at 1 so that, when ZeilenAusgabeVon is 2 or more, the first line met advances the
        ' output line by one instead of by its own number.
        iZeilenDelta = 1
        Array.Clear(ZeilenAusgabeKorr, 0, ZeilenAusgabeKorr.Length)
        For iNote = 1 To NotenBlattArrayMax
            iZeile = NotenBlattArray(ArraySort(iNote), 1)
            If iZeile > iNoteZeile Then
                If iNoteZeile > 0 Or ZeilenAusgabeVon < 2 Then
                    iZeilenDelta = iZeile - iNoteZeile
                End If
                iNoteZeile = iZeile
                Select Case ZeilenAusgabe
                    Case 123                                                    ' Zeile 1,2,3
                        ' Adds the gap between line numbers, so a scan line with no entries still
                        ' leaves an empty output line.
                        iZeileKorr = iZeileKorr + iZeilenDelta
                        ZeilenAusgabeKorr(iZeile) = iZeileKorr
                    Case 1234                                                   ' Zeile 1,2,3,4
                        If (iZeile Mod 2) = 1 Then
                            iZeileKorr = iZeileKorr + iZeilenDelta
                        End If
                        ZeilenAusgabeKorr(iZeile) = iZeileKorr
                    Case 135                                                    ' Zeile 1,3,5
                        If (iZeile Mod 2) = 1 Then
                            iZeileKorr = iZeileKorr + 1
                            ZeilenAusgabeKorr(iZeile) = iZeileKorr
                        End If
                    Case 147                                                    ' Zeile 1,4,7
                        If (iZeile Mod 3) = 1 Then
                            iZeileKorr = iZeileKorr + 1
                            ZeilenAusgabeKorr(iZeile) = iZeileKorr
                        End If
                    Case 1245                                                    ' Zeile 1,2,4,5
                        ' Scan lines 1 and 2, 4 and 5 and so on share one output line. Every third
                        ' scan line is left out.
                        If (iZeile Mod 3) = 1 Then
                            iZeileKorr = iZeileKorr + 1
                        End If
                        If (iZeile Mod 3) <> 0 Then
                            ZeilenAusgabeKorr(iZeile) = iZeileKorr
                        End If
                    Case 246                                                    ' Zeile 2,4,6
                        If (iZeile Mod 2) = 0 Then
                            iZeileKorr = iZeileKorr + 1
                            ZeilenAusgabeKorr(iZeile) = iZeileKorr
                        End If
                    Case 258                                                     ' Zeile 2,5,8
                        If (iZeile Mod 3) = 2 Then
                            iZeileKorr = iZeileKorr + 1
                            ZeilenAusgabeKorr(iZeile) = iZeileKorr
                        End If
                End Select
            End If
            ' Checked for each note after the mapping update, so the first note on the tenth
            ' output line ends this loop. The loops after it still run.
            If Probelauf = False Then
                If iZeileKorr > 9 Then                                      ' Notenblatt voll
                    MsgBox(frmZitherSprache.UebersetzenSatz("Das Notenblatt hat mehr als 9 Zeilen") _
                         , MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
                    BildMeldungen = frmZitherSprache.UebersetzenWort("Notenblatt voll")
                    Exit For
                End If
            End If
            ' Only entries with column 4 nonzero and below 123, and with column 12 zero, become
            ' picture entries here.
            If NotenBlattArray(ArraySort(iNote), 4) <> 0 And NotenBlattArray(ArraySort(iNote), 4) < 123 _
                    And NotenBlattArray(ArraySort(iNote), 12) = 0 Then
                iPosY = NotenBlattArray(ArraySort(iNote), 7)
                iExtra = 0
                '   Extra-Zeichen
                If NotenBlattArray(ArraySort(iNote), 5) <> 0 Then
                    If NotenBlattArray(ArraySort(iNote), 4) >= 2 And NotenBlattArray(ArraySort(iNote), 4) <= 32 Then
                        iExtra = 1
                    End If
                End If
                ' On lines marked "B", the vertical index moves two steps, capped at 21: 5 becomes
                ' 7, while 19 and 20 both become 21.
                If BildSchlüssel(iZeile) = "B" Then
                    If NotenBlattArray(ArraySort(iNote), 5) = 0 Then
                        If NotenBlattArray(ArraySort(iNote), 4) >= -2 And NotenBlattArray(ArraySort(iNote), 4) <= 1 Then
                            If iPosY < 20 Then
                                iPosY = iPosY + 2
                            Else
                                iPosY = 21
                            End If
                        End If
                    Else
                        If NotenBlattArray(ArraySort(iNote), 4) >= 2 And NotenBlattArray(ArraySort(iNote), 4) <= 32 Then
                            If iPosY < 20 Then
                                iPosY = iPosY + 2
                            Else
                                iPosY = 21
                            End If
                        End If
                    End If
                End If
                ' Holds a scan line number taken from NotenBlattArrayFehlerZeile; its mapped
                ' output line is stored in column 12.
                iSchlüssel = NotenBlattArrayFehlerZeile(ArraySort(iNote))
                If ZeilenAusgabeKorr(iZeile) > 0 Then
                    ' Here iPosX carries the column 3 value from ScannerNotenPosY, not an x. Types
                    ' 101, 121, 122 and 51 replace it with fixed values.
                    iPosX = ScannerNotenPosY(iPosY) + iExtra
                    '   Ganze Pause Ausnahme (in Zeile 6 höher als Ganze Note)
                    If NotenBlattArray(ArraySort(iNote), 4) = 101 Then
                        iPosX = -40
                    End If
                    If NotenBlattArray(ArraySort(iNote), 4) = 121 Or NotenBlattArray(ArraySort(iNote), 4) = 122 Then
                        iPosX = -45
                    End If
                    If NotenBlattArray(ArraySort(iNote), 4) = 51 Then
                        iPosX = -37
                    End If
                    ' The counter stops at 2000, so each further entry overwrites slot 2000
                    ' instead of being added; the same cap applies in every loop below.
                    If iBildNotenMax < 2000 Then
                        iBildNotenMax = iBildNotenMax + 1
                    End If
                    BildNotenBild(iBildNotenMax, 1) = ZeilenAusgabeKorr(iZeile)
                    BildNotenBild(iBildNotenMax, 2) = NotenBlattArray(ArraySort(iNote), 2)
                    BildNotenBild(iBildNotenMax, 3) = iPosX
                    BildNotenBild(iBildNotenMax, 4) = NotenBlattArray(ArraySort(iNote), 4)
                    BildNotenBild(iBildNotenMax, 5) = NotenBlattArray(ArraySort(iNote), 5)
                    BildNotenBild(iBildNotenMax, 6) = BildNotenMidi(iPosY)
                    BildNotenBild(iBildNotenMax, 7) = iPosY
                    BildNotenBild(iBildNotenMax, 9) = NotenBlattArray(ArraySort(iNote), 9)
                    BildNotenBild(iBildNotenMax, 11) = NotenBlattArray(ArraySort(iNote), 14)
                    BildNotenBild(iBildNotenMax, 12) = ZeilenAusgabeKorr(iSchlüssel)
                    BildNotenBild(iBildNotenMax, 13) = NotenBlattArray(ArraySort(iNote), 20)
                    BildSort(iBildNotenMax) = iBildNotenMax
                    ' With ScannerNotenTyp 2 and a positive column 21, a second entry is added 4
                    ' units to the right with columns 5 and 9 set to 2. Its column 3 does not take
                    ' the fixed values of the special types.
                    If ScannerNotenTyp = 2 Then
                        If NotenBlattArray(ArraySort(iNote), 21) > 0 Then
                            If iBildNotenMax < 2000 Then
                                iBildNotenMax = iBildNotenMax + 1
                            End If
                            BildNotenBild(iBildNotenMax, 1) = ZeilenAusgabeKorr(iZeile)
                            BildNotenBild(iBildNotenMax, 2) = NotenBlattArray(ArraySort(iNote), 2) + 4
                            BildNotenBild(iBildNotenMax, 3) = ScannerNotenPosY(iPosY) + iExtra
                            BildNotenBild(iBildNotenMax, 4) = NotenBlattArray(ArraySort(iNote), 4)
                            BildNotenBild(iBildNotenMax, 5) = 2
                            BildNotenBild(iBildNotenMax, 6) = BildNotenMidi(iPosY)
                            BildNotenBild(iBildNotenMax, 7) = iPosY
                            BildNotenBild(iBildNotenMax, 9) = 2
                            BildNotenBild(iBildNotenMax, 11) = NotenBlattArray(ArraySort(iNote), 14)
                            BildNotenBild(iBildNotenMax, 12) = ZeilenAusgabeKorr(iSchlüssel)
                            BildNotenBild(iBildNotenMax, 13) = NotenBlattArray(ArraySort(iNote), 20)
                            BildSort(iBildNotenMax) = iBildNotenMax
                        End If
                    End If
                End If
            End If
        Next
        '   Tonarten übertragen
        For iNote = 1 To TonartKorrekturMax
            ' Column 1 is a position in the ArraySort order, and the note there supplies the line
            ' and the column 3 and 7 values. Column 2 is scaled with that line's factor and placed
            ' 10 further left, and column 3 becomes the entry type.
            If TonartKorrektur(iNote, 1) > 0 Then
                iNoteZeile = TonartKorrektur(iNote, 1)
                iZeile = NotenBlattArray(ArraySort(iNoteZeile), 1)
                iPosX = BildXAnfang + (TonartKorrektur(iNote, 2) - iExtraRand1(iZeile)) * fExtraRandFaktor(iZeile)
                If iBildNotenMax < 2000 Then
                    iBildNotenMax = iBildNotenMax + 1
                End If
                BildNotenBild(iBildNotenMax, 1) = ZeilenAusgabeKorr(iZeile)
                BildNotenBild(iBildNotenMax, 2) = iPosX - 10
                BildNotenBild(iBildNotenMax, 3) = NotenBlattArray(ArraySort(iNoteZeile), 3)
                BildNotenBild(iBildNotenMax, 4) = TonartKorrektur(iNote, 3)
                BildNotenBild(iBildNotenMax, 5) = 0
                BildNotenBild(iBildNotenMax, 6) = 0
                BildNotenBild(iBildNotenMax, 7) = NotenBlattArray(ArraySort(iNoteZeile), 7)
                BildNotenBild(iBildNotenMax, 9) = 0
                BildSort(iBildNotenMax) = iBildNotenMax
            End If
        Next
        '   Bindebögen übertragen
        For iNote = 1 To BindeBogenMax
            ' Column 4 gives the scan line and column 5 the x, which is scaled like a note. The
            ' entry is stored with type 101 and column 3 set to -40.
            If BindeBogen(iNote, 1) > 0 Then
                iZeile = BindeBogen(iNote, 4)
                iPosX = BildXAnfang + (BindeBogen(iNote, 5) - iExtraRand1(iZeile)) * fExtraRandFaktor(iZeile)
                If iBildNotenMax < 2000 Then
                    iBildNotenMax = iBildNotenMax + 1
                End If
                BildNotenBild(iBildNotenMax, 1) = ZeilenAusgabeKorr(iZeile)
                BildNotenBild(iBildNotenMax, 2) = iPosX
                BildNotenBild(iBildNotenMax, 3) = -40
                BildNotenBild(iBildNotenMax, 4) = 101
                BildNotenBild(iBildNotenMax, 5) = 0
                BildNotenBild(iBildNotenMax, 6) = 0
                BildNotenBild(iBildNotenMax, 7) = 0
                BildNotenBild(iBildNotenMax, 9) = 0
                BildSort(iBildNotenMax) = iBildNotenMax
            End If
        Next
        '   Akkordsymbole übertragen
        AkkordTonartAnpassen()
        For iNote = 1 To AkkordeMax
            If AkkordBuchstaben(iNote) <> "x" Then
                ' Entries equal to "x" are skipped. The type code is the character code of the
                ' first letter, plus 10 when the name is longer: "C" gives 67 and "Cm" gives 77.
                If Len(AkkordBuchstaben(iNote)) > 1 Then
                    iSchlüssel = Asc(Left(AkkordBuchstaben(iNote), 1)) + 10
                Else
                    iSchlüssel = Asc(AkkordBuchstaben(iNote))
                End If
                iZeile = AkkordDaten(iNote, 1)
                iPosX = BildXAnfang + (AkkordDaten(iNote, 2) - iExtraRand1(iZeile)) * fExtraRandFaktor(iZeile)
                If iBildNotenMax < 2000 Then
                    iBildNotenMax = iBildNotenMax + 1
                End If
                BildNotenBild(iBildNotenMax, 1) = ZeilenAusgabeKorr(iZeile)
                BildNotenBild(iBildNotenMax, 2) = iPosX
                BildNotenBild(iBildNotenMax, 3) = 48
                BildNotenBild(iBildNotenMax, 4) = iSchlüssel
                BildNotenBild(iBildNotenMax, 5) = 0
                BildNotenBild(iBildNotenMax, 6) = 0
                BildNotenBild(iBildNotenMax, 7) = 0
                BildNotenBild(iBildNotenMax, 9) = 0
                BildSort(iBildNotenMax) = iBildNotenMax
            End If
        Next
        '   Tonart und Taktart übertragen
        For iZeile = 1 To 25
            BildTonart(ZeilenAusgabeKorr(iZeile)) = BildTonart(iZeile)
            BildTaktart(ZeilenAusgabeKorr(iZeile)) = BildTaktart(iZeile)
            ' iZeileKorr ends as the last nonzero output line, and the loop below fills each later
            ' output line up to 9 from its predecessor.
            If ZeilenAusgabeKorr(iZeile) > 0 Then iZeileKorr = ZeilenAusgabeKorr(iZeile)
        Next
        For iZeile = iZeileKorr + 1 To 9
            BildTonart(iZeile) = BildTonart(iZeile - 1)
            BildTaktart(iZeile) = BildTaktart(iZeile - 1)
        Next
        ' It never exceeds 2000 because of the counter cap.
        BildNotenBildMax = iBildNotenMax
    End Sub


End Module
