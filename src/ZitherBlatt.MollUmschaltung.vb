' Re-spaces and analyses the chord labels of a zither sheet, working entirely on module-level
' arrays shared with the rest of the module. BeschriftungMehrfachAkkorde re-lays the six main
' chord labels of one position p side by side when one- and two-character labels are mixed, and
' moves each label's sub, super and accidental parts by the same amount. MollUmschaltungBerechnen
' scans sheet rows pBlattDatenMin to pBlattDatenMax, classifies the twelve chords by how they are
' used in major and minor, and builds AkkordeUmschaltText from that. SchlussMarkieren walks the
' sorted note picture, links entries with codes 121 and 122 to a neighbouring note, and sets
' ZeitTaktArray from that note.
Partial Module ZitherBlatt
    Public Sub BeschriftungMehrfachAkkorde(p As Integer)
        Dim x As Integer
        Dim AkkordHalbtönig As Integer
        Dim AkkordGanztönig As Integer
        Dim NewX(6) As Single
        Dim MinX As Single
        Dim MinB As Integer
        Dim vMultiplikator As Single = 3.2

        ' Counts how many of the six slots hold a one-character main label and how many hold a
        ' two-character one; empty slots count toward neither.
        For x = 1 To 6
            If Len(AkkordHauptZeichenText(p, x)) = 1 Then AkkordHalbtönig += 1
            If Len(AkkordHauptZeichenText(p, x)) = 2 Then AkkordGanztönig += 1
        Next
        ' Only a mix of both widths triggers re-layout; if every label has the same width, all
        ' positions are left unchanged.
        If AkkordHalbtönig > 0 And AkkordGanztönig > 0 Then
            ' The anchor is the X of the first non-empty label, which must exist because both
            ' counts are positive here.
            For x = 1 To 6
                If AkkordHauptZeichenText(p, x) <> "" Then
                    MinX = AkkordHauptZeichenX(p, x)
                    MinB = x
                    Exit For
                End If
            Next
            ' A positive anchor is used as the start. Otherwise the start moves left by one
            ' multiplier step per two-character label; for example, two such labels give db = 6.4.
            If MinX > 0 Then
                ' Each slot takes the running X, then the running X advances. A plain
                ' one-character label adds 3.2, one with "b" or "#" adds 4.8, and a two-character
                ' label adds 5.44; empty slots take the running X without advancing. Example:
                ' start 10, slot 1 "C#" split as main "C" plus "#", slot 2 two characters:
                ' NewX(1)=10, NewX(2)=14.8, running X 20.24.
                For x = 1 To 6
                    NewX(x) = MinX
                    If Len(AkkordHauptZeichenText(p, x)) = 1 Then
                        If AkkordVorZeichenText(p, x) = "b" Or AkkordVorZeichenText(p, x) = "#" Then
                            MinX += 1.5 * vMultiplikator
                        Else
                            MinX += vMultiplikator
                        End If
                    End If
                    If Len(AkkordHauptZeichenText(p, x)) = 2 Then
                        MinX = MinX + 1.7 * vMultiplikator
                    End If
                Next
            Else
                Dim db As Single = AkkordGanztönig * vMultiplikator
                MinX -= db
                For x = 1 To 6
                    NewX(x) = MinX
                    If Len(AkkordHauptZeichenText(p, x)) = 1 Then
                        If AkkordVorZeichenText(p, x) = "b" Or AkkordVorZeichenText(p, x) = "#" Then
                            MinX += 1.5 * vMultiplikator
                        Else
                            MinX += vMultiplikator
                        End If
                    End If
                    If Len(AkkordHauptZeichenText(p, x)) = 2 Then
                        MinX = MinX + 1.7 * vMultiplikator
                    End If
                Next
            End If
            ' The shift of the sub, super and accidental labels is computed from the old main X,
            ' so the main X must be overwritten last; otherwise the shift would be zero.
            For x = 1 To 6
                AkkordUnterZeichenX(p, x) += NewX(x) - AkkordHauptZeichenX(p, x)
                AkkordOberZeichenX(p, x) += NewX(x) - AkkordHauptZeichenX(p, x)
                AkkordVorZeichenX(p, x) += NewX(x) - AkkordHauptZeichenX(p, x)
                AkkordHauptZeichenX(p, x) = NewX(x)
            Next
        End If
    End Sub

    Public Sub MollUmschaltungBerechnen()
        Dim Zeile As Integer
        Dim Spalte As Integer
        Dim Akkord As Integer
        Dim vOrtkorrektur As String = ""
        Dim Z As Integer
        Dim Y As Integer
        ' Counters and marks are reset only when the range starts at row 1, so a call on a later
        ' range adds to the results of the earlier call. The text is always rebuilt.
        If pBlattDatenMin = 1 Then
            Array.Clear(AkkordeUmschaltMarkierung, 0, AkkordeUmschaltMarkierung.Length)
            Array.Clear(DurAkkordZähler, 0, DurAkkordZähler.Length)
            Array.Clear(MollAkkordZähler, 0, MollAkkordZähler.Length)
        End If
        AkkordeUmschaltText = ""
        ' With any other mechanism value, the marks are not computed and the text stays empty.
        If AkkordMechanik = 1 Then
            For Zeile = pBlattDatenMin To pBlattDatenMax
                For Spalte = 1 To 6
                    If BlattDatenAkkorde(Zeile, Spalte) > "" Then
                        ' A cell matches chord entry Akkord when it equals column 1 or column 2 of
                        ' AkkordBuchstabe. Column 3 set to "m" marks an entry dedicated to minor.
                        For Akkord = 1 To 12
                            If BlattDatenAkkorde(Zeile, Spalte) = AkkordBuchstabe(Akkord, 1) Or BlattDatenAkkorde(Zeile, Spalte) = AkkordBuchstabe(Akkord, 2) Then
                                If BlattDatenMoll(Zeile, Spalte) = "m" Then
                                    ' A minor cell matching a dedicated minor entry marks that
                                    ' entry 1 and marks -1 on every other entry with the same
                                    ' column-1 letter. A minor cell on any other entry only counts
                                    ' toward MollAkkordZähler.
                                    If AkkordBuchstabe(Akkord, 3) = "m" Then
                                        AkkordeUmschaltMarkierung(Akkord) = 1
                                        If Akkord > 1 Then
                                            For Y = Akkord - 1 To 1 Step -1
                                                If AkkordBuchstabe(Akkord, 1) = AkkordBuchstabe(Y, 1) Then AkkordeUmschaltMarkierung(Y) = -1
                                            Next
                                        End If
                                        If Akkord < 12 Then
                                            For Y = Akkord + 1 To 12
                                                If AkkordBuchstabe(Akkord, 1) = AkkordBuchstabe(Y, 1) Then AkkordeUmschaltMarkierung(Y) = -1
                                            Next
                                        End If
                                    Else
                                        MollAkkordZähler(Akkord) += 1
                                    End If
                                Else
                                    ' Major cells count only for entries without a minor flag, and
                                    ' they set mark 1 only where no mark exists yet, so a -1 from
                                    ' a minor entry survives.
                                    If AkkordBuchstabe(Akkord, 3) = "" Then
                                        DurAkkordZähler(Akkord) += 1
                                        If AkkordeUmschaltMarkierung(Akkord) = 0 Then AkkordeUmschaltMarkierung(Akkord) = 1
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            Next
            ' A second pass runs after all -1 marks are known. It gives mark 2 to minor-used
            ' chords that are still unmarked, meaning minor is needed with no dedicated minor
            ' entry.
            For Zeile = pBlattDatenMin To pBlattDatenMax
                For Spalte = 1 To 6
                    If BlattDatenAkkorde(Zeile, Spalte) > "" Then
                        For Akkord = 1 To 12
                            If BlattDatenAkkorde(Zeile, Spalte) = AkkordBuchstabe(Akkord, 1) Or BlattDatenAkkorde(Zeile, Spalte) = AkkordBuchstabe(Akkord, 2) Then
                                If BlattDatenMoll(Zeile, Spalte) = "m" Then
                                    If AkkordeUmschaltMarkierung(Akkord) = 0 Then
                                        AkkordeUmschaltMarkierung(Akkord) = 2
                                    End If
                                End If
                            End If
                        Next
                    End If
                Next
            Next
            ' Positively marked chords used both in major and minor become 3; -1 marks are never
            ' upgraded.
            For Akkord = 1 To 12
                If AkkordeUmschaltMarkierung(Akkord) > 0 Then
                    If DurAkkordZähler(Akkord) > 0 And MollAkkordZähler(Akkord) > 0 Then AkkordeUmschaltMarkierung(Akkord) = 3
                End If
            Next
            ' Z counts the chords already written, so " - " separates entries but never precedes
            ' the first. Only marks 2 and 3 produce text.
            Z = 0
            For Akkord = 1 To 12
                If AkkordeUmschaltMarkierung(Akkord) >= 2 Then
                    If Z > 0 Then AkkordeUmschaltText += " - "
                    ' With AkkordWahl = 3, the chord index itself serves as the name. For mark 3,
                    ' the more frequent form comes first and a tie favours major: for chord 5 with
                    ' 2 major and 2 minor uses, the text is "5/5m".
                    If AkkordWahl = 3 Then
                        If AkkordeUmschaltMarkierung(Akkord) = 3 Then
                            If DurAkkordZähler(Akkord) >= MollAkkordZähler(Akkord) Then
                                AkkordeUmschaltText &= Akkord & "/" & Akkord & "m"
                            Else
                                AkkordeUmschaltText &= Akkord & "m/" & Akkord
                            End If
                        Else
                            AkkordeUmschaltText &= Akkord & "m"
                        End If
                    Else
                        ' Column-1 letters sorting after "H" are replaced by a two-character name
                        ' chosen by their character code before the same major/minor formatting is
                        ' applied.
                        If AkkordBuchstabe(Akkord, 1) > "H" Then
                            If Asc(AkkordBuchstabe(Akkord, 1)) = 79 Then vOrtkorrektur = "Eb"
                            If Asc(AkkordBuchstabe(Akkord, 1)) = 75 Then vOrtkorrektur = "Ab"
                            If Asc(AkkordBuchstabe(Akkord, 1)) = 78 Then vOrtkorrektur = "Db"
                            If Asc(AkkordBuchstabe(Akkord, 1)) = 80 Then vOrtkorrektur = "F#"
                            If Asc(AkkordBuchstabe(Akkord, 1)) = 77 Then vOrtkorrektur = "C#"
                            If Asc(AkkordBuchstabe(Akkord, 1)) = 81 Then vOrtkorrektur = "G#"
                            If AkkordeUmschaltMarkierung(Akkord) = 3 Then
                                If DurAkkordZähler(Akkord) >= MollAkkordZähler(Akkord) Then
                                    AkkordeUmschaltText &= vOrtkorrektur & "/" & vOrtkorrektur & "m"
                                Else
                                    AkkordeUmschaltText &= vOrtkorrektur & "m/" & vOrtkorrektur
                                End If
                            Else
                                AkkordeUmschaltText &= vOrtkorrektur & "m"
                            End If
                        Else
                            ' Letters up to "H" are written as they stand, with the same ordering
                            ' rule for mark 3.
                            If AkkordeUmschaltMarkierung(Akkord) = 3 Then
                                If DurAkkordZähler(Akkord) >= MollAkkordZähler(Akkord) Then
                                    AkkordeUmschaltText &= AkkordBuchstabe(Akkord, 1) & "/" & AkkordBuchstabe(Akkord, 1) & "m"
                                Else
                                    AkkordeUmschaltText &= AkkordBuchstabe(Akkord, 1) & "m/" & AkkordBuchstabe(Akkord, 1)
                                End If
                            Else
                                AkkordeUmschaltText &= AkkordBuchstabe(Akkord, 1) & "m"
                            End If
                        End If
                    End If
                    Z += 1
                End If
            Next
        End If
    End Sub

    Public Sub SchlussMarkieren()
        Dim i As Integer
        Dim x As Integer
        Dim y As Integer
        Dim z As Integer
        Dim Zahl As Integer
        Dim v As Integer
        Dim vTakt As Integer
        ' Both marker arrays are cleared on every call, so marks reflect only the current note
        ' picture.
        Array.Clear(NotenBildSchluss, 0, NotenBildSchluss.Length)
        Array.Clear(NotenBildSchlussSprung, 0, NotenBildSchlussSprung.Length)
        ' Entries are visited in the order given by Sort. Only entries with column 5 equal to 0
        ' are examined, and column 4 selects the case.
        For i = 1 To pNotenBildMax
            Zahl = NotenBild(Sort(i), 4)
            v = NotenBild(Sort(i), 5)
            If v = 0 Then
                Select Case (Zahl)
                    ' For code 121, the search runs backwards for the nearest qualifying note. A
                    ' nonzero-column-5 entry qualifies if StatusMidiHören is set or its column 9
                    ' equals ZitherStimme. A zero-column-5 entry qualifies if its column 4 lies
                    ' between 2 and 32.
                    Case 121
                        x = 0
                        For y = i - 1 To 1 Step -1
                            If NotenBild(Sort(y), 5) <> 0 Then
                                If StatusMidiHören Then
                                    x = y
                                    Exit For
                                Else
                                    If NotenBild(Sort(y), 9) = ZitherStimme Then
                                        x = y
                                        Exit For
                                    End If
                                End If
                            Else
                                If NotenBild(Sort(y), 4) > 1 And NotenBild(Sort(y), 4) < 33 Then
                                    x = y
                                    Exit For
                                End If
                            End If
                        Next
                        ' The found note receives the code. The current entry's time is that
                        ' note's time plus its column-4 value, doubled for the listed
                        ' time-signature codes: time 100 with value 8 gives 108, or 116 when
                        ' doubled.
                        If x > 0 Then
                            NotenBildSchluss(Sort(x)) = Zahl
                            If TaktartOffen Then
                                ' With TaktartOffen set, the time signature comes per entry from
                                ' NotenBildTaktOffen; otherwise Taktart is looked up by the
                                ' entry's column 1.
                                vTakt = NotenBildTaktOffen(Sort(i))
                            Else
                                vTakt = Taktart(NotenBild(Sort(i), 1))
                            End If
                            If vTakt = 24 Or vTakt = 38 Or vTakt = 68 Or vTakt = 98 Then
                                ZeitTaktArray(Sort(i)) = ZeitTaktArray(Sort(x)) + 2 * NotenBild(Sort(x), 4)
                            Else
                                ZeitTaktArray(Sort(i)) = ZeitTaktArray(Sort(x)) + NotenBild(Sort(x), 4)
                            End If
                        End If
                    ' Code 122 searches forward with the same criteria. It marks the found note,
                    ' stores its position y in NotenBildSchlussSprung, and copies that note's time
                    ' to the current entry unchanged.
                    Case 122
                        y = 0
                        For z = i + 1 To pNotenBildMax
                            If NotenBild(Sort(z), 5) <> 0 Then
                                If StatusMidiHören Then
                                    y = z
                                    Exit For
                                Else
                                    If NotenBild(Sort(z), 9) = ZitherStimme Then
                                        y = z
                                        Exit For
                                    End If
                                End If
                            Else
                                If NotenBild(Sort(z), 4) > 1 And NotenBild(Sort(z), 4) < 33 Then
                                    y = z
                                    Exit For
                                End If
                            End If
                        Next
                        If y > 0 Then
                            NotenBildSchluss(Sort(y)) = Zahl
                            NotenBildSchlussSprung(Sort(x)) = y
                            ZeitTaktArray(Sort(i)) = ZeitTaktArray(Sort(y))
                        End If
                End Select
            End If
            ' Schleife 'i' zu Ende
        Next
    End Sub

End Module
