' Cleans up a table of recognized score symbols after detection. Each routine walks
' NotenBlattArray in the order given by ArraySort, from 1 to NotenBlattArrayMax, and compares each
' row with its neighbours using the values in its columns. Most routines then either rewrite the
' code in column 4 or set it to 0, which drops the row from every later check that needs a nonzero
' or ranged code; NotenAusrichten also overwrites column 2. Column 5 separates note rows (nonzero)
' from other rows such as rests and code-103 rows (zero). The routines call none of each other and
' share state only through module-level arrays and values, so rows cleared or re-coded by one
' routine change what the next one sees, and the calling order matters.
Partial Module BildUntersuchen

    ''' <summary>
    ''' Doubles codes 2 to 6 in a group of note rows (2→4, 3→6, 4→8, 6→12). A group starts at a row
    ''' with negative column 19, or at the last row. It ends just before the first later row of code
    ''' 2 to 123 whose column 2 differs from the start's. The group is doubled when the leftward
    ''' search from the start reaches a code-103 row or row 1, or reaches a note of code 2 to 32 at
    ''' another column-2 value whose stack has no column 19 or 22 set. A stack with such a mark
    ''' discards the start instead.
    ''' </summary>
    Public Sub FahnenKorrektur()
        'Notenwerte üfrüfen
        ' Notenwerte verdoppeln

        Dim NotenWertNeu As Boolean
        Dim i, j, k, l, AnfangsNote As Integer
        Dim EndNote As Integer

        For i = 1 To NotenBlattArrayMax
            ' AnfangsNote = 0 means no group is open, and only then is a new start looked for. The
            ' row that closes a group is therefore never taken as the next start in the same pass.
            If AnfangsNote = 0 Then
                If NotenBlattArray(ArraySort(i), 19) < 0 Or i = NotenBlattArrayMax Then
                    AnfangsNote = i
                End If
            Else
                NotenWertNeu = False
                '' nur Fahne ( 1/4) erlaubt, nur Hals (2/4) erlaubt, gerade bei den Taktstrichen
                If NotenBlattArray(ArraySort(i), 4) >= 2 And NotenBlattArray(ArraySort(i), 4) <= 123 Then  ' nur Noten, dort kann eine Fahne hingehören, HalsRichtung muss erst noch bestimmt werden
                    If NotenBlattArray(ArraySort(i), 2) <> NotenBlattArray(ArraySort(AnfangsNote), 2) Then
                        ' EndNote is recomputed each time this branch runs. If neither decision
                        ' below is reached, the group stays open and a later row with yet another
                        ' column-2 value moves EndNote further right.
                        EndNote = i - 1
                        ' Notes at the start's own column-2 value and notes with codes outside 2
                        ' to 32 are skipped, and the first deciding row ends the walk. With
                        ' AnfangsNote = 1 the range is empty, so nothing is decided.
                        For j = (AnfangsNote - 1) To 1 Step -1
                            If NotenBlattArray(ArraySort(j), 5) <> 0 Then   'nur Noten
                                If NotenBlattArray(ArraySort(j), 4) >= 2 And NotenBlattArray(ArraySort(j), 4) <= 32 Then   ' Keine Pausen etc erlaubt
                                    If NotenBlattArray(ArraySort(j), 2) <> NotenBlattArray(ArraySort(AnfangsNote), 2) Then
                                        ' Untersuchen ob Note mit gleicher y-pos vorhanden ist
                                        Dim GleicheNoteGefunden As Boolean = False
                                        ' Scans the run of notes ending at j that share j's
                                        ' column-2 value. Notes with other codes are skipped, and
                                        ' the first note of 2 to 32 at another value ends the run.
                                        ' Any row in the run with column 19 or 22 already set
                                        ' counts as a stack.
                                        For k = j To 1 Step -1
                                            If NotenBlattArray(ArraySort(k), 5) <> 0 Then   'nur Noten
                                                If NotenBlattArray(ArraySort(k), 4) >= 2 And NotenBlattArray(ArraySort(k), 4) <= 32 Then
                                                    If NotenBlattArray(ArraySort(k), 2) = NotenBlattArray(ArraySort(j), 2) Then

                                                        '' Fahne oder Hals schon bekannt ?
                                                        If NotenBlattArray(ArraySort(k), 19) <> 0 Or NotenBlattArray(ArraySort(k), 22) <> 0 Then
                                                            GleicheNoteGefunden = True    'Note mit gleicher YPos gefunden, kein gültiger NotenWert

                                                        End If
                                                    Else
                                                        Exit For
                                                    End If
                                                End If
                                            End If
                                        Next

                                        If GleicheNoteGefunden = False Then
                                            NotenWertNeu = True 'kein Akkord, damit sind ganz sicher nicht alle Noten die Notenlinke abgesucht

                                        Else
                                            ' Drops this group without doubling, so the next row
                                            ' may start a new one.
                                            AnfangsNote = 0  ''Note in der Akkord sein könnte ungültig verwerfen
                                        End If
                                        Exit For

                                    End If
                                End If
                            Else
                                ' A non-note row decides only when it is a code-103 row or row 1;
                                ' other non-notes are passed over.
                                If NotenBlattArray(ArraySort(j), 4) = 103 Or j = 1 Then
                                    NotenWertNeu = True 'Takstricht, hoffentlich kein Akkord
                                    Exit For
                                End If
                            End If
                        Next

                        If NotenWertNeu = True Then

                            '' alle Noten zwischen Anfangs- und Endnote verdoppeln
                            For l = AnfangsNote To EndNote
                                ' Example: a group over rows 10 to 11 coded 4 and 3 becomes 8 and
                                ' 6, while a row coded 8 in the group keeps its code.
                                If NotenBlattArray(ArraySort(l), 5) <> 0 Then   'nur Noten
                                    If NotenBlattArray(ArraySort(l), 4) >= 2 And NotenBlattArray(ArraySort(l), 4) <= 6 Then   ' nur Fahne ( 1/4) erlaubt, nur Hals (2/4) erlaubt, gerade bei den Taktstrichen
                                        NotenBlattArray(ArraySort(l), 4) = 2 * NotenBlattArray(ArraySort(l), 4) ' 1/8 -> 1/16 etc
                                    End If
                                End If
                            Next

                            ' Both are cleared so the scan looks for a fresh start from the next
                            ' row on.
                            AnfangsNote = 0 ' für nächsten Durchlauf
                            EndNote = 0 ' für nächsten Durchlauf
                        End If
                    End If
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Keeps a code-51 non-note only when candidate rows on both sides of it form a tight pattern,
    ''' and gives every other code-51 row code 0. A candidate is any row with a positive code and
    ''' column 9 equal to 1.
    ''' </summary>
    Public Sub TriolenKontrolle()

        ' Limits in column-2 units: the mark must lie within 15 of its nearer candidate, and the
        ' compared candidates within 50 of each other.
        Dim MaxSeitenAbstand As Integer =15
        Dim MaxNotenAbstand As Integer =50

        Dim i, j, NotenLinksID, NotenLinksIDMax, NotenRechtsID, NotenRechtsIDMax As Integer
        Dim NotenNummer As Boolean


        For i = 1 To NotenBlattArrayMax
            If NotenBlattArray(ArraySort(i), 5) = 0 Then
                If NotenBlattArray(ArraySort(i), 4) = 51 Then '' Triole
                    ' The leftward search starts at the mark's own row, so row i counts if it
                    ' meets the candidate test. NotenLinksID is the first candidate found (the
                    ' nearer one) and NotenRechtsID the next one further left. The rightward
                    ' search mirrors this, with NotenLinksIDMax as the nearer candidate and
                    ' NotenRechtsIDMax the further one.
                    NotenLinksID = 0
                    NotenRechtsID = 0

                    ' Linke Triple suchen, beide Noten retten
                    For j = i To 1 Step -1

                        If NotenBlattArray(ArraySort(j), 4) > 0 Then
                            If NotenBlattArray(ArraySort(j), 9) = 1 Then 'Keine punktierten Noten erwünscht
                                If NotenLinksID = 0 Then
                                    NotenLinksID = j
                                Else
                                    NotenRechtsID = j
                                    Exit For
                                End If
                            End If
                        End If
                    Next

                    NotenLinksIDMax = 0
                    NotenRechtsIDMax = 0
                    ' Rechte Triple suchen, beide Noten retten
                    For j = i To NotenBlattArrayMax


                        If NotenBlattArray(ArraySort(j), 4) > 0 Then
                            If NotenBlattArray(ArraySort(j), 9) = 1 Then 'Keine punktierten Noten erwünscht
                                If NotenLinksIDMax = 0 Then
                                    NotenLinksIDMax = j
                                Else
                                    NotenRechtsIDMax = j
                                    Exit For
                                End If
                            End If
                        End If
                    Next

                    ' NotenNummer starts False and only the branch for negative column 3 can set
                    ' it. A mark whose column 3 is 0 or more is therefore always cleared below.
                    NotenNummer = False

                    ' Kontrollieren ob Triole eine Note mit der mittleren Triolen Note eine Triangel bildet
                    If NotenBlattArray(ArraySort(i), 3) < 0 Then ' Untere Note
                        ' Picks the side whose nearer candidate is closer in column 2; a tie goes
                        ' to the right side. Example: mark at 100, left candidates at 92 and 70,
                        ' right ones at 120 and 140. Since 8 < 20, the left side is chosen, and 8
                        ' < 15 passes. The left pair must share a code and lie within 50 (22). The
                        ' nearer right candidate must share that code and lie within 50 of 92
                        ' (28).
                        If Math.Abs(NotenBlattArray(ArraySort(i), 2) - NotenBlattArray(ArraySort(NotenLinksID), 2)) < Math.Abs(NotenBlattArray(ArraySort(i), 2) - NotenBlattArray(ArraySort(NotenLinksIDMax), 2)) Then
                            If Math.Abs(NotenBlattArray(ArraySort(i), 2) - NotenBlattArray(ArraySort(NotenLinksID), 2)) < MaxSeitenAbstand Then
                                If NotenBlattArray(ArraySort(NotenLinksID), 4) = NotenBlattArray(ArraySort(NotenRechtsID), 4) Then
                                    If Math.Abs(NotenBlattArray(ArraySort(NotenLinksID), 2) - NotenBlattArray(ArraySort(NotenRechtsID), 2)) < MaxNotenAbstand Then
                                        If NotenBlattArray(ArraySort(NotenLinksID), 4) = NotenBlattArray(ArraySort(NotenLinksIDMax), 4) Then
                                            If Math.Abs(NotenBlattArray(ArraySort(NotenLinksID), 2) - NotenBlattArray(ArraySort(NotenLinksIDMax), 2)) < MaxNotenAbstand Then
                                                NotenNummer = True

                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        Else
                            ' The right-side test mirrors the left one. It still requires the
                            ' nearer left candidate to match the nearer right one in code and to
                            ' lie within 50 of it.
                            If Math.Abs(NotenBlattArray(ArraySort(i), 2) - NotenBlattArray(ArraySort(NotenLinksIDMax), 2)) < MaxSeitenAbstand Then
                                If NotenBlattArray(ArraySort(NotenLinksIDMax), 4) = NotenBlattArray(ArraySort(NotenRechtsIDMax), 4) Then
                                    If Math.Abs(NotenBlattArray(ArraySort(NotenLinksIDMax), 2) - NotenBlattArray(ArraySort(NotenRechtsIDMax), 2)) < MaxNotenAbstand Then
                                        If NotenBlattArray(ArraySort(NotenLinksID), 4) = NotenBlattArray(ArraySort(NotenLinksIDMax), 4) Then
                                            If Math.Abs(NotenBlattArray(ArraySort(NotenLinksID), 2) - NotenBlattArray(ArraySort(NotenLinksIDMax), 2)) < MaxNotenAbstand Then
                                                NotenNummer = True

                                            End If
                                        End If
                                    End If
                                End If
                            End If

                        End If
                    End If


                    ' Triolen vernichten, wenn nicht gültig ist
                    If NotenNummer = False Then
                        NotenBlattArray(ArraySort(i), 4) = 0
                    End If

                End If
            End If
        Next


    End Sub

    ''' <summary>
    ''' Runs two passes over note rows with a nonzero code. The first snaps nearby column-2 values
    ''' onto one value. The second uses the resulting equal values to find stacked rows and removes
    ''' one extra row per stack.
    ''' </summary>
    Public Sub NotenAusrichten()


        Dim i, j, k, l, Anfang, Ende, MaxY As Integer

        ' Noten auf der y-Achse ausrichten

        MaxY = CType(1.4 * NotenLinienAbstandBild, Integer)

        ' MaxY is 1.4 line spacings rounded to an integer, for example 14 for a spacing of 10.
        ' Each later note is compared with row i's value, not with its neighbour's: with 100, 110
        ' and 120, the 110 becomes 100, but 120 is 20 away and ends the scan. Rows that are not
        ' nonzero-coded notes are skipped without ending it.
        For i = 1 To NotenBlattArrayMax
            If NotenBlattArray(ArraySort(i), 4) <> 0 Then
                If NotenBlattArray(ArraySort(i), 5) <> 0 Then
                    For j = (i + 1) To NotenBlattArrayMax
                        If NotenBlattArray(ArraySort(j), 4) <> 0 Then
                            If NotenBlattArray(ArraySort(j), 5) <> 0 Then
                                If Math.Abs(NotenBlattArray(ArraySort(i), 2) - NotenBlattArray(ArraySort(j), 2)) <= MaxY Then
                                    NotenBlattArray(ArraySort(j), 2) = NotenBlattArray(ArraySort(i), 2)
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    Next
                End If
            End If
        Next

        ' Ziel: doppelte oder dreifache Noten in eine Note verwandeln

        For i = 1 To NotenBlattArrayMax
            ' Counts the nonzero-coded notes from i onward that share row i's column-2 value,
            ' stopping at the first note with another value. k ends as the last member of the
            ' stack.
            If NotenBlattArray(ArraySort(i), 4) <> 0 Then
                If NotenBlattArray(ArraySort(i), 5) <> 0 Then
                    ' gleiche Noten zählen
                    Ende = 0
                    For j = i To NotenBlattArrayMax
                        If NotenBlattArray(ArraySort(j), 4) <> 0 Then
                            If NotenBlattArray(ArraySort(j), 5) <> 0 Then
                                If NotenBlattArray(ArraySort(j), 2) = NotenBlattArray(ArraySort(i), 2) Then
                                    Ende = Ende + 1
                                    k = j
                                Else
                                    Exit For
                                End If
                            End If
                        End If
                    Next

                    If Ende > 1 Then
                        ' gleiche Noten gefunden
                        Anfang = 0
                        Ende = 0

                        ' A stack that contains a code-2 row loses its last row of code 16 or 24.
                        ' For example, a stack coded 2 and 16 ends as 2 and 0. Every later member
                        ' is again taken as i, but it sees only the rest of the stack, without the
                        ' rows before it.
                        For j = i To k

                            If NotenBlattArray(ArraySort(j), 4) <> 0 Then
                                If NotenBlattArray(ArraySort(j), 5) <> 0 Then
                                    If NotenBlattArray(ArraySort(j), 4) = 2 Then ' Achtel gefunden

                                        Anfang = j ' soll die erste in diesem Bereich sein
                                        For l = i To k
                                            If NotenBlattArray(ArraySort(l), 4) = 16 Or NotenBlattArray(ArraySort(l), 4) = 24 Then ' aufgefüllte, dreifach oder punktierte 1/8
                                                Ende = l
                                            End If
                                        Next
                                    End If

                                End If
                            End If
                        Next

                        ' Anfang only flags that a code-2 row was found; Ende is the row that gets
                        ' removed.
                        If Ende > 0 And Anfang > 0 Then
                            NotenBlattArray(ArraySort(Ende), 4) = 0
                        End If
                    End If
                End If
            End If

        Next

    End Sub

    ''' <summary>
    ''' Runs two independent clean-ups. Rows of code 2 to 32 before a nearby code-124, 125 or 127
    ''' row are removed. Code-32 notes whose column 3 lies beyond ±LinienAbstand are kept only when
    ''' a HilfsLinien row confirms them.
    ''' </summary>
    Public Sub UngültigeNotenLöschen()

        ' LinienAbstand is 2.8 line spacings, for example 28 for a spacing of 10. MaxHilfsAbstand
        ' trims 5 from each end of a HilfsLinien span.
        Dim LinienAbstand As Integer = CType(2.8 * NotenLinienAbstandBild, Integer)
        Dim MaxHilfsAbstand As Integer = 5
        Dim RegulärerLinienSchnittPunkt As Boolean
        Dim i, j, k, NotenX, LinienBeginn, NotenYPos, NotenY, StartBereich As Integer
        StartBereich = 0

        For i = 1 To NotenBlattArrayMax

            NotenX = CType(NotenBlattArray(ArraySort(i), 1), Integer)

            ' StartBereich holds the largest column-1 value seen so far, so the look-ahead runs
            ' only on rows that raise it. Since StartBereich starts at 0, the first row with a
            ' positive column 1 always triggers it.
            If NotenX > StartBereich Then
                StartBereich = NotenX
                LinienBeginn = 0
                ' Looks at the eleven rows i to i + 10, and LinienBeginn ends as the last of them
                ' coded 124, 125 or 127. Every row of code 2 to 32 from i up to that row is then
                ' set to 0, whether or not it is a note.
                For j = i To i + 10
                    'Linien oder vorzeichenkopf?
                    If NotenBlattArray(ArraySort(j), 4) = 124 Or NotenBlattArray(ArraySort(j), 4) = 125 Then
                        LinienBeginn = j

                    End If

                    If NotenBlattArray(ArraySort(j), 4) = 127 Then
                        LinienBeginn = j
                    End If

                Next

                If LinienBeginn > 0 Then

                    ' Doppelte bis gefundene Notenlinie löschen, da unsinnig
                    For k = i To LinienBeginn

                        If NotenBlattArray(ArraySort(k), 4) >= 2 And NotenBlattArray(ArraySort(k), 4) <= 32 Then 'Doppelte
                            NotenBlattArray(ArraySort(k), 4) = 0
                        End If
                    Next
                End If

            End If
        Next


        ' gefundene Hilfslinien kontrollieren
        For i = 1 To NotenBlattArrayMax
            If NotenBlattArray(ArraySort(i), 5) <> 0 Then
                If NotenBlattArray(ArraySort(i), 4) = 32 Then

                    NotenX = CType(NotenBlattArray(ArraySort(i), 1), Integer)
                    NotenY = CType(NotenBlattArray(ArraySort(i), 2), Integer)
                    NotenYPos = CType(NotenBlattArray(ArraySort(i), 3), Integer)
                    ' Only code-32 notes whose column 3 exceeds LinienAbstand in either direction
                    ' are tested; nearer ones stay as they are.
                    If NotenYPos > LinienAbstand Or NotenYPos < -LinienAbstand Then

                        RegulärerLinienSchnittPunkt = False
                        ' A HilfsLinien row confirms the note when three things hold. Its column 1
                        ' must equal the note's. The note's column 2 must lie strictly inside the
                        ' row's column-2 to column-3 span, shrunk by 5 at each end. Its column 4
                        ' must be within NotenLinienAbstandBild - 2 of the note's column 3.
                        ' Example with spacing 10: a column 3 of 35 against a column 4 of 30
                        ' differs by 5 < 8, so it matches.
                        For j = 1 To HilfsLinienMax
                            If NotenX = HilfsLinien(j, 1) Then
                                If NotenY > HilfsLinien(j, 2) + MaxHilfsAbstand And NotenY < HilfsLinien(j, 3) - MaxHilfsAbstand Then
                                    If Math.Abs(NotenYPos - HilfsLinien(j, 4)) < NotenLinienAbstandBild - 2 Then  ' Linienabstand muss größer NotenLinienAbstand sein
                                        RegulärerLinienSchnittPunkt = True
                                    End If
                                End If
                            End If
                        Next
                        ' Without a single confirming row, the note's code is cleared.
                        If RegulärerLinienSchnittPunkt = False Then
                            NotenBlattArray(ArraySort(i), 4) = 0
                        End If


                    End If
                End If
            End If
        Next


    End Sub


    ''' <summary>
    ''' Averages column 11 over note rows coded 2, 3, 4, 6, 8 or 12. The sum is added onto whatever
    ''' AbweichungNotenVoll holds on entry rather than started from zero. With no matching rows,
    ''' that value is left undivided. Example, starting from 0: column-11 values of 2, 4 and 3 give
    ''' 9 / 3 = 3.
    ''' </summary>
    Public Sub VertikalAbweichungenRechnen()
        'Vertikale Abweichungen rechnen

        Dim i As Integer
        Dim Anzahl As Integer
        For i = 1 To NotenBlattArrayMax
            If NotenBlattArray(ArraySort(i), 5) <> 0 Then
                Select Case NotenBlattArray(ArraySort(i), 4)
                    Case 2, 3, 4, 6, 8, 12 ' voll
                        AbweichungNotenVoll = AbweichungNotenVoll + NotenBlattArray(ArraySort(i), 11)
                        Anzahl += 1
                    Case Else
                End Select
            End If
        Next

        If Anzahl > 0 Then AbweichungNotenVoll = AbweichungNotenVoll / Anzahl

    End Sub

    ''' <summary>
    ''' Re-checks non-note rows. Close runs of code 4 are merged into one code-2 row, and code-8
    ''' rows with too large a column 3 are removed. Rows of code 2 to 32 are removed when their
    ''' column 2 lines up with a nearby note, a code-103 row, a code-104 row to the left or a
    ''' code-105 row to the right. VollPauseLinksX and DreiViertelPauseY hold the column-2 value of
    ''' the last note of code 2 to 32 and of the last code-103 row seen so far; both start at 0.
    ''' </summary>
    Public Sub PausenUntersuchen()

        Dim i, j, Nx, PausenVersatz As Integer
        Dim VollPauseLinksX As Integer
        Dim DreiViertelPauseY As Integer
        ' Tolerances in column-2 units, except PausenSpalteMax, which bounds column 3 at three
        ' line spacings.
        Dim PausenSpalte As Integer = 10
        Dim PausenSpalteMax As Integer = CType(3 * NotenLinienAbstandBild, Integer)
        Dim PausenReihe As Integer = 12
        Dim NotenSpalte As Integer = 15

        For i = 1 To NotenBlattArrayMax
            If NotenBlattArray(ArraySort(i), 5) = 0 Then ' Nur Pause

                If NotenBlattArray(ArraySort(i), 4) = 4 Then ' viertelpause


                    '' Testen ob Auftaktig

                    If Math.Abs(NotenBlattArray(ArraySort(i), 3) - BildNotenPosY(10)) < PausenSpalteMax Then

                        ' sie gehört in den Pausenbereich, kann also keine Bindebogen sein

                        Nx = 0
                        ' Counts the run of code-4 non-notes, starting at i itself, whose column 2
                        ' is within 10 of row i's. Any other row ends the run, so Nx is at least
                        ' 1.
                        For j = i To NotenBlattArrayMax  ' weiter rechts suchen
                            If NotenBlattArray(ArraySort(j), 5) = 0 And NotenBlattArray(ArraySort(j), 4) = 4 Then
                                If Math.Abs(NotenBlattArray(ArraySort(j), 2) - NotenBlattArray(ArraySort(i), 2)) < PausenSpalte Then  ' gleiche Spalte

                                    Nx = Nx + 1

                                Else
                                    Exit For

                                End If
                            Else

                                Exit For
                            End If

                        Next

                        ' Example: code-4 rows at column 2 of 200, 203 and 206 give Nx = 3, so row
                        ' i becomes code 2 and the next two rows are cleared.
                        If Nx > 1 Then ' mindestens eine Nachbar Pause

                            '' 1/2 - PausenTaktMitteX suchen, die letzte NotenNull Links
                            NotenBlattArray(ArraySort(i), 4) = 2 ''hinter der NotenNull eine 1/2 Pause eingeben

                            For j = i + 1 To i + Nx - 1
                                NotenBlattArray(ArraySort(j), 4) = 0
                            Next

                        End If
                    Else

                        ' A code-4 row whose column 3 lies three spacings or more from
                        ' BildNotenPosY(10) is removed.
                        NotenBlattArray(ArraySort(i), 4) = 0
                    End If

                End If


                If NotenBlattArray(ArraySort(i), 4) = 8 Then ' Achtelpause,  Evtl. doch ein Hals
                    If NotenBlattArray(ArraySort(i), 3) > NotenLinienAbstandBild Then ' zu weit unten, Hals- oder Bindebogen
                        NotenBlattArray(ArraySort(i), 4) = 0 ' kein Notenwert, löschen
                    End If

                End If


                ' This test sees the codes set just above, so a row turned into code 2 by the
                ' merge is checked here as well.
                If NotenBlattArray(ArraySort(i), 4) >= 2 And NotenBlattArray(ArraySort(i), 4) <= 32 Then ' Keine Pause

                    ' eventuelle Pausen
                    PausenVersatz = 0
                    ' Codes 4 and below are compared with a 3-unit shift. The shift is only
                    ' reassigned in this block, so rows that skip the block reuse the last value
                    ' in the two scans further down.
                    If NotenBlattArray(ArraySort(i), 4) <= 4 Then PausenVersatz = -3 ' Pause rückt noch 3 Pixel höher

                    '' Testen ob eine Viertelpause darüber liegt
                    If Math.Abs(NotenBlattArray(ArraySort(i), 2) + PausenVersatz - VollPauseLinksX) <= PausenReihe Then
                        NotenBlattArray(ArraySort(i), 4) = 0
                    Else
                        ' When the last note to the left is not within 12, only the first note to
                        ' the right is compared, and the scan stops at it either way.
                        For j = i + 1 To NotenBlattArrayMax
                            If NotenBlattArray(ArraySort(j), 5) <> 0 Then
                                If Math.Abs(NotenBlattArray(ArraySort(j), 2) + PausenVersatz - NotenBlattArray(ArraySort(i), 2)) <= PausenReihe Then
                                    NotenBlattArray(ArraySort(i), 4) = 0
                                End If
                                Exit For
                            End If
                        Next
                    End If


                    '' Testen ob eine halbe Pause darüber liegt
                    If Math.Abs(NotenBlattArray(ArraySort(i), 2) + PausenVersatz - DreiViertelPauseY) <= PausenReihe Then
                        NotenBlattArray(ArraySort(i), 4) = 0
                    Else
                        ' Same test against code-103 rows: first the last one to the left through
                        ' DreiViertelPauseY, then only the first one to the right. Both tests run
                        ' even when the first has already cleared the code.
                        For j = i + 1 To NotenBlattArrayMax
                            If NotenBlattArray(ArraySort(j), 4) = 103 Then
                                If Math.Abs(NotenBlattArray(ArraySort(j), 2) + PausenVersatz - NotenBlattArray(ArraySort(i), 2)) <= PausenReihe Then
                                    NotenBlattArray(ArraySort(i), 4) = 0
                                End If
                                Exit For
                            End If
                        Next
                    End If

                End If
                ' Abstand zu links liegender Note erhöhen

                For j = i - 1 To 1 Step -1
                    ' Runs for every non-note, whatever its code now is. It walks left until the
                    ' first code-104 row, which clears row i when within 15 after the shift, or
                    ' until a row more than 15 away in column 2 ends the walk. Example: row i at
                    ' 200 and a code-104 row at 210 with shift -3 give |207 - 200| = 7 ≤ 15, so
                    ' row i is cleared.
                    If NotenBlattArray(ArraySort(j), 4) = 104 Then  ' Dreiviertelpause

                        If Math.Abs(NotenBlattArray(ArraySort(j), 2) + PausenVersatz - NotenBlattArray(ArraySort(i), 2)) <= NotenSpalte Then
                            NotenBlattArray(ArraySort(i), 4) = 0
                        End If

                        Exit For
                    Else
                        If Math.Abs(NotenBlattArray(ArraySort(j), 2) - NotenBlattArray(ArraySort(i), 2)) > NotenSpalte Then
                            Exit For
                        End If
                    End If
                Next

                ' weit rechts liegende Pause ?, im dritten Feld könnten sie stecken

                For j = i + 1 To NotenBlattArrayMax
                    ' Mirrors the leftward walk, looking right for the first code-105 row.
                    If NotenBlattArray(ArraySort(j), 4) = 105 Then  ' Pause steckt im dritten Feld

                        If Math.Abs(NotenBlattArray(ArraySort(j), 2) + PausenVersatz - NotenBlattArray(ArraySort(i), 2)) <= NotenSpalte Then
                            NotenBlattArray(ArraySort(i), 4) = 0
                        End If

                        Exit For
                    Else
                        If Math.Abs(NotenBlattArray(ArraySort(j), 2) - NotenBlattArray(ArraySort(i), 2)) > NotenSpalte Then
                            Exit For
                        End If
                    End If
                Next
            End If

            ' Both values are updated after the checks, so each row is compared only with notes
            ' and code-103 rows that come before it in sorted order.
            If NotenBlattArray(ArraySort(i), 5) <> 0 Then

                If NotenBlattArray(ArraySort(i), 4) >= 2 And NotenBlattArray(ArraySort(i), 4) <= 32 Then VollPauseLinksX = CType(NotenBlattArray(ArraySort(i), 2), Integer)

            End If
            If NotenBlattArray(ArraySort(i), 4) = 103 Then DreiViertelPauseY = CType(NotenBlattArray(ArraySort(i), 2), Integer)

        Next

    End Sub

    ''' <summary>
    ''' Removes code-103 rows that share a column with other symbols. A row goes when a nearby row's
    ''' column 15 or 16 lies within 3 of its column 2, or when the row just before it is code 127
    ''' within one line spacing. When AkkordBereich is 4, it then walks runs of rows with even
    ''' column 1 and clears code-103 rows whose column 2 is more than 5 below that of another
    ''' code-103 row.
    ''' </summary>
    Public Sub TaktStricheUntersuchen()

        Dim MaxAbstand As Integer = 3
        Dim NotenAbstand As Integer = 15
        Dim MinNotenAbstand As Integer = 5
        Dim xPos As Integer
        Dim i, j, Nx As Integer
        Dim Gefunden As Boolean

        xPos = CType(NotenLinienAbstandBild, Integer)

        For i = 1 To NotenBlattArrayMax

            If NotenBlattArray(ArraySort(i), 4) <> 0 Then

                ' Ganz rechte Note ?

                If NotenBlattArray(ArraySort(i), 1) > Nx Then
                    Nx = CType(NotenBlattArray(ArraySort(i), 1), Integer)
                End If
                ' Ist das ein Taktstrich ?

                If NotenBlattArray(ArraySort(i), 4) = 103 Then
                    ' Darüber liegende Noten vernichten

                    For j = i - 1 To 1 Step -1

                        ' Each of the four scans considers only rows with a positive value in its
                        ' column. A value within 3 clears the row, one between 3 and 15 is passed
                        ' over, and the first one beyond 15 ends the scan. Example: a code-103 row
                        ' at 300 is cleared by a column 15 of 302, passes over 310 and stops at
                        ' 320.
                        If NotenBlattArray(ArraySort(j), 15) > 0 Then
                            If Math.Abs(NotenBlattArray(ArraySort(i), 2) - NotenBlattArray(ArraySort(j), 15)) <= MaxAbstand Then
                                NotenBlattArray(ArraySort(i), 4) = 0 ' sind beide in einer Spalte, kann also kein Taktstrich sein
                                Exit For

                            Else
                                If Math.Abs(NotenBlattArray(ArraySort(i), 2) - NotenBlattArray(ArraySort(j), 15)) > NotenAbstand Then
                                    Exit For ' Note liegt zu weit entfernt, nicht darüber
                                End If
                            End If
                        End If
                    Next

                    ' Same scan leftwards, on column 16.
                    For j = i - 1 To 1 Step -1

                        If NotenBlattArray(ArraySort(j), 16) > 0 Then
                            If Math.Abs(NotenBlattArray(ArraySort(i), 2) - Math.Abs(NotenBlattArray(ArraySort(j), 16))) <= MaxAbstand Then
                                NotenBlattArray(ArraySort(i), 4) = 0 ' sind beide in einer Spalte, kann also kein Taktstrich sein
                                Exit For
                            Else
                                If Math.Abs(NotenBlattArray(ArraySort(i), 2) - NotenBlattArray(ArraySort(j), 16)) > NotenAbstand Then
                                    Exit For ' Note liegt zu weit entfernt, nicht darüber

                                End If

                            End If
                        End If
                    Next

                    ' darunterliegende Noten vernichten

                    For j = i + 1 To NotenBlattArrayMax
                        ' Rightwards on column 15, then on column 16 in the loop after it.
                        If NotenBlattArray(ArraySort(j), 15) > 0 Then
                            If Math.Abs(NotenBlattArray(ArraySort(i), 2) - NotenBlattArray(ArraySort(j), 15)) <= MaxAbstand Then
                                NotenBlattArray(ArraySort(i), 4) = 0 ' sind beide in einer Spalte, kann also kein Taktstrich sein
                                Exit For
                            Else
                                If Math.Abs(NotenBlattArray(ArraySort(i), 2) - NotenBlattArray(ArraySort(j), 15)) > NotenAbstand Then
                                    Exit For ' Note liegt zu weit entfernt, nicht darunter

                                End If

                            End If
                        End If
                    Next

                    For j = i + 1 To NotenBlattArrayMax
                        If NotenBlattArray(ArraySort(j), 16) > 0 Then
                            If Math.Abs(NotenBlattArray(ArraySort(i), 2) - Math.Abs(NotenBlattArray(ArraySort(j), 16))) <= MaxAbstand Then
                                NotenBlattArray(ArraySort(i), 4) = 0 ' sind beide in einer Spalte, kann also kein Taktstrich sein
                                Exit For
                            Else
                                If Math.Abs(NotenBlattArray(ArraySort(i), 2) - NotenBlattArray(ArraySort(j), 16)) > NotenAbstand Then
                                    Exit For ' Note liegt zu weit entfernt, nicht darunter

                                End If
                            End If
                        End If
                    Next

                    ' Compares only with the row immediately before in sorted order. The row is
                    ' cleared when that row is code 127 and within NotenLinienAbstandBild in
                    ' column 2.
                    If Math.Abs(NotenBlattArray(ArraySort(i), 2) - NotenBlattArray(ArraySort(i - 1), 2)) <= xPos Then
                        If NotenBlattArray(ArraySort(i - 1), 4) = 127 Then
                            NotenBlattArray(ArraySort(i), 4) = 0 ' kann keinesfalls ein Taktstrich sein
                        End If

                    End If


                End If
            End If
        Next

        Dim LeereLeitzeile, ZweiteLeereLeitzeile As Integer

        ' LeereLeitzeile walks forward through the rows. ZweiteLeereLeitzeile is a second cursor
        ' that is reset to LeereLeitzeile after each run of even column-1 rows.
        If AkkordBereich = 4 Then ' gerade eben geöffnete taktstriche = kein Taktstrich

            LeereLeitzeile = 0
            ZweiteLeereLeitzeile = 0
            Do
                If LeereLeitzeile < NotenBlattArrayMax Then LeereLeitzeile += 1
                ' Only runs of rows whose column 1 is even are scanned; a run ends at the first
                ' odd column-1 value or at the last row.
                If NotenBlattArray(ArraySort(LeereLeitzeile), 1) Mod 2 = 0 Then  ' nur sortierte Takstriche untersuchen
                    Do  ' nur Taktstriche betrachten
                        If NotenBlattArray(ArraySort(LeereLeitzeile), 4) = 103 Then
                            ' The second cursor steps forward until it has just passed a code-103
                            ' row. Any code-103 row it meets whose column 2 exceeds the current
                            ' row's by more than 5 clears the current row. Example: 50 against 40
                            ' gives 10 > 5, so the row at 40 is cleared, while 50 against 47 keeps
                            ' it.
                            Do  ' in direkt vorangegangener Takt suchen

                                If NotenBlattArray(ArraySort(ZweiteLeereLeitzeile), 4) = 103 Then
                                    If NotenBlattArray(ArraySort(ZweiteLeereLeitzeile), 2) - NotenBlattArray(ArraySort(LeereLeitzeile), 2) > MinNotenAbstand Then

                                        NotenBlattArray(ArraySort(LeereLeitzeile), 4) = 0
                                        Gefunden = True 'Pause, aber nicht bei der ersten Linie
                                        ' After a clear, the first cursor moves on and clears each
                                        ' following code-103 row that also lies more than 5 below.
                                        ' A cleared row no longer has code 103, so this loop stops
                                        ' only at the first such row it keeps or at the last row.
                                        Do
                                            If LeereLeitzeile < NotenBlattArrayMax Then LeereLeitzeile = LeereLeitzeile + 1
                                            If NotenBlattArray(ArraySort(LeereLeitzeile), 4) = 103 Then
                                                If NotenBlattArray(ArraySort(ZweiteLeereLeitzeile), 2) - NotenBlattArray(ArraySort(LeereLeitzeile), 2) > MinNotenAbstand Then

                                                    NotenBlattArray(ArraySort(LeereLeitzeile), 4) = 0


                                                    Gefunden = False ' schon bis zum ersten Takt unterwegs

                                                End If
                                            End If

                                        Loop Until NotenBlattArray(ArraySort(LeereLeitzeile), 4) = 103 Or LeereLeitzeile >= NotenBlattArrayMax ' Anfang der akualisierten Kästchen gefunden

                                    End If
                                End If


                                ' The cursors only advance while below NotenBlattArrayMax; at the
                                ' last entry the second cursor leaves its loop.
                                If ZweiteLeereLeitzeile < NotenBlattArrayMax Then ZweiteLeereLeitzeile = ZweiteLeereLeitzeile + 1 Else Exit Do

                            Loop Until NotenBlattArray(ArraySort(ZweiteLeereLeitzeile - 1), 4) = 103 ' Anfang der akualisierten Kästchen gefunden
                        End If

                        If LeereLeitzeile < NotenBlattArrayMax Then LeereLeitzeile = LeereLeitzeile + 1  ' Weiter nach rechts suchen
                    Loop Until NotenBlattArray(ArraySort(LeereLeitzeile), 1) Mod 2 = 1 Or LeereLeitzeile >= NotenBlattArrayMax
                    ' The second cursor restarts where the run just scanned ended.
                    ZweiteLeereLeitzeile = LeereLeitzeile
                End If
            Loop Until LeereLeitzeile >= NotenBlattArrayMax
        End If
    End Sub

End Module
