' Turns the recognized symbol patterns of a scanned sheet into the note table NotenBlattArray and
' then screens suspect accidentals. NotenBlattKonstruieren walks the staff rows in the order set
' by ZeilenAusgabe and writes one or two table entries per decoded pattern, plus bar lines. It
' appends each row's entries to ArraySort in X order, so ArraySort(1) to
' ArraySort(NotenBlattArrayMax) is the reading order used by every later loop. It then snaps each
' entry's height to the nearest BildNotenPosY slot and runs a fixed chain of follow-up routines,
' which includes PausenZweitstimmeLöschen and FraglicheVorzeichenBehandeln.
Option Strict Off
Option Explicit On

Imports System.Math
Partial Module BildUntersuchen

    ''' <summary>
    ''' Builds the table from MusterGefundenPosition, TaktStrich and the row geometry in
    ''' NotenZeileX, NotenZeileY and NotenZeileSchräge, then resolves pitch slots and runs the
    ''' follow-up chain. When no entry was written it sets ScannerAbbruch and returns before any
    ''' follow-up routine.
    ''' </summary>
    Friend Sub NotenBlattKonstruieren()


        Dim b As Integer ' Musterscan
        Dim c As Integer ' Anzahl der gefundenen Noten 
        ' d indexes BildNotenPosY during the slot search.
        Dim d As Integer
        Dim e As Integer ' Anzahl sortierte Noten (Array)
        Dim f As Integer ' NotenBlattarrayMax vorher
        Dim g As Integer ' letzter Index der aktuellen Zeile
        Dim h As Integer ' Index, NotenBlattArray nach Noten sortiert
        Dim i As Integer ' erste gefundene Musterposition
        ' j is the last row to visit; the row loop ends once i reaches it.
        Dim j As Integer
        Dim k As Integer ' Startzeile
        Dim l As Integer ' Notenlinie
        Dim m As Integer ' gefundenes Muster
        Dim n As Integer ' entschlüsselte Note 
        Dim o As Integer ' kleinste X-Position
        ' p first holds the running maximum in the last-row search, and later the value read after
        ' MusterDekoder.
        Dim p As Integer
        ' q is the X position of the current pattern, shared by both entries of a two-note
        ' pattern.
        Dim q As Integer
        Dim r As Integer ' Notenposition
        Dim s As Single ' Notenwert exakt
        ' t is the smallest distance found so far in the slot search, starting at 100.
        Dim t As Single
        Dim VertikalAbstand As Integer
        ' w is True only on the first pass of the row loop, so the first step from the start row
        ' always uses the regular stride, even when AkkordBereich is 4.
        Dim w As Boolean = 0

        ' Used as a horizontal margin: entries with value 2 to 32 whose X is less than the row
        ' start plus 50 are cleared after the build.
        VertikalAbstand = 50

        ' BildStimme starts at 1 and only the modes 1234 and 1245 change it per row; every other
        ' mode keeps voice 1 for all rows.
        BildStimme = 1
        ScannerAbbruch = False
        w = 1

        ' The tables are cleared because c, e and g restart at zero. Stale marks left in
        ' NotenBlattArrayMark would keep new entries out of the sort.
        Array.Clear(NotenBlattArray, 0, NotenBlattArray.Length)
        Array.Clear(NotenBlattArrayMark, 0, NotenBlattArrayMark.Length)
        Array.Clear(NotenBlattArrayFehlerZeile, 0, NotenBlattArrayFehlerZeile.Length)

        Array.Clear(ArraySort, 0, ArraySort.Length)

        Array.Clear(BildTaktart, 0, BildTaktart.Length)

        Array.Clear(BildSchlüssel, 0, BildSchlüssel.Length)

        e = 0
        g = 0

        '############################################################
        ' Startzeile

        ' Ermittlung der Startzeile für eine Zweitstimme
        If ZeilenAusgabeVon > 0 Then
            ' Startzeile für die Zweitstimme ermitteln
            ' die Startzeile ist die erste Zeile ohne erste Systemzeile

            If ZeilenAusgabe = 123 Or ZeilenAusgabe = 1234 Or ZeilenAusgabe = 1245 Or ZeilenAusgabe = 246 Then k = 0
            ' k is an offset that makes the first stride land on ZeilenAusgabeVon. For 135
            ' starting at row 5: k = -1, i = -1 + 5 - 1 = 3, and the first step of 2 gives row 5.
            If ZeilenAusgabe = 135 Or ZeilenAusgabe = 258 Then k = -1
            If ZeilenAusgabe = 147 Then k = -2

            ' ohne Tiefstimme
            If ZeilenAusgabe = 123 Or ZeilenAusgabe = 1234 Or ZeilenAusgabe = 1245 Then
                ' i is set one stride before the start row because the loop steps before it works;
                ' for 123 starting at row 3, i = 2 and the first pass handles row 3.
                i = k + ZeilenAusgabeVon - 1
                'Startzeile ungeradzahlig: Zeilen 1,2,3
            End If

            ' For 246 starting at row 4 (even): i = 0 + 4 - 2 = 2, and the first step of 2 gives
            ' row 4.
            If ZeilenAusgabe = 135 Or ZeilenAusgabe = 246 Then
                If ZeilenAusgabeVon Mod 2 = 1 Then
                    'Startzeile ungeradzahlig: Zeilen 1,3
                    i = k + ZeilenAusgabeVon - 1
                Else
                    'Startzeile geradzahlig:   Zeilen 2,4
                    i = k + ZeilenAusgabeVon - 2
                End If
            End If

            If ZeilenAusgabe = 258 Or ZeilenAusgabe = 147 Then

                ' For 147 and 258 the start row's remainder Mod 3 picks the back-off. For 258 from
                ' row 5: 5 Mod 3 = 2, i = -1 + 5 - 2 = 2, and the first step of 3 gives row 5.
                If ZeilenAusgabeVon Mod 3 = 1 Then
                    'Startzeile ungeradzahlig: Zeilen 1,4
                    i = k + ZeilenAusgabeVon - 1
                End If
                If ZeilenAusgabeVon Mod 3 = 2 Then
                    'Startzeile geradzahlig: Zeilen 2,5
                    i = k + ZeilenAusgabeVon - 2
                End If
                If ZeilenAusgabeVon Mod 3 = 0 Then
                    'Startzeile geradzahlig: Zeilen 3,6
                    i = k + ZeilenAusgabeVon - 3
                End If

            End If
        Else

            ' Without a start row the first stride must still land on the first row of the cycle.
            ' 135 starts at -1 and 258 at -1, so steps of 2 or 3 give rows 1 and 2. 147 starts at
            ' -2, so a step of 3 gives row 1.
            If ZeilenAusgabe = 123 Or ZeilenAusgabe = 1234 Or ZeilenAusgabe = 1245 Or ZeilenAusgabe = 246 Then i = 0
            If ZeilenAusgabe = 135 Or ZeilenAusgabe = 258 Then i = -1
            If ZeilenAusgabe = 147 Then i = -2
        End If

        ' erste gefundene Musterposition für positives k
        p = 0
        ' The highest row number among all found patterns becomes the end row j; with patterns on
        ' rows 1 to 6, j = 6.
        For b = 1 To MusterGefundenMax

            If MusterGefundenPosition(b, 4) > p Then
                p = MusterGefundenPosition(b, 4)
                h = b
            End If

        Next

        j = MusterGefundenPosition(h, 4)


        ' Durchlauf der Notenzeilen
        Do
            ' Zeilennummern
            If ZeilenAusgabe = 123 Or ZeilenAusgabe = 1234 Then
                i = i + 1
            End If
            ' For 135 the regular stride is 2 (rows 1, 3, 5); with AkkordBereich 4, every pass
            ' after the first steps by 1.
            If ZeilenAusgabe = 135 Then
                If AkkordBereich = 4 And w = 0 Then
                    i = i + 1
                Else
                    i = i + 2
                End If
            End If
            If ZeilenAusgabe = 246 Then
                i = i + 2
            End If
            ' For 147 the regular stride is 3 (rows 1, 4, 7). With AkkordBereich 4 after the first
            ' pass, steps alternate: 1 (Mod 3 = 1) goes to 3, 3 (Mod 3 = 0) goes to 4, giving rows
            ' 1, 3, 4, 6, 7.
            If ZeilenAusgabe = 147 Then
                If AkkordBereich = 4 And w = 0 Then
                    If i Mod 3 = 1 Then
                        i = i + 2
                    ElseIf i Mod 3 = 0 Then
                        i = i + 1
                    End If
                Else
                    i = i + 3
                End If
            End If
            ' For 258 the same scheme gives rows 2, 5, 8 regularly, and rows 2, 3, 5, 6, 8 with
            ' AkkordBereich 4 after the first pass.
            If ZeilenAusgabe = 258 Then
                If AkkordBereich = 4 And w = 0 Then
                    If i Mod 3 = 2 Then
                        i = i + 1
                    ElseIf i Mod 3 = 0 Then
                        i = i + 2
                    End If
                Else
                    i = i + 3
                End If
            End If
            ' For 1245 the regular stride skips rows with Mod 3 = 0: from 0 it gives 1, 2, 4, 5,
            ' 7. With AkkordBereich 4 after the first pass every row is visited.
            If ZeilenAusgabe = 1245 Then
                If AkkordBereich = 4 And w = 0 Then
                    i = i + 1
                Else
                    If i Mod 3 = 2 Then
                        i = i + 2
                    Else
                        i = i + 1
                    End If
                End If
            End If
            ' Voice per row: for 1234, odd rows are voice 1 and even rows voice 2. For 1245, rows
            ' with Mod 3 = 1, 2, 0 get voice 1, 2, 0, so row 4 is voice 1 and row 5 voice 2.
            If ZeilenAusgabe = 1234 And i Mod 2 = 1 Then BildStimme = 1
            If ZeilenAusgabe = 1234 And i Mod 2 = 0 Then BildStimme = 2
            If ZeilenAusgabe = 1245 And i Mod 3 = 1 Then BildStimme = 1
            If ZeilenAusgabe = 1245 And i Mod 3 = 2 Then BildStimme = 2
            If ZeilenAusgabe = 1245 And i Mod 3 = 0 Then BildStimme = 0
            ' With an end row given, j is lowered to ZeilenAusgabeBis once i reaches it, so that
            ' row is still processed and the loop stops after it.
            If ZeilenAusgabeVon > 0 Then
                If i >= ZeilenAusgabeBis Then
                    ' Abbrechen bei letzter zu zählenden Zeile der Zweitstimme
                    j = ZeilenAusgabeBis
                End If
            End If

            ' f is the first table index of this row; only entries f to g are sorted at the end of
            ' the pass.
            f = g + 1
            w = 0
            ' Each pattern on the current row is decoded. The body reads l, m, n and p after
            ' MusterDekoder, and a zero l skips the pattern.
            For b = 1 To MusterGefundenMax

                If MusterGefundenPosition(b, 4) = i Then
                    MusterDekoder(b, l, m, n, i, p)
                    If l Then
                        q = MusterGefundenPosition(b, 1)
                        s = MusterGefundenPosition(b, 2)

                        ' c counts table entries and stops at 2000, so any further entry
                        ' overwrites index 2000.
                        If c < 2000 Then c = c + 1
                        '''############################################################################
                        ' Behandlung von Pausen
                        If l = 126 Then
                            l = p
                            NotenBlattArray(c, 12) = p
                        End If

                        ' Value 127 is kept only when the pattern's Y lies within one line spacing
                        ' of the row's Y, with p stored in column 13. Otherwise the value becomes
                        ' 0, and the later passes skip the entry.
                        If l = 127 Then
                            If Abs(NotenZeileY(i) - s) < NotenLinienAbstandBild Then
                                NotenBlattArray(c, 13) = p
                            Else
                                l = 0
                            End If
                        End If


                        ' In ScannerNotenTyp 2 the voice r comes from the stem: a pattern Y above
                        ' HalsArray(b, 4) gives 1, below gives 2. With no stem or equal values, r
                        ' keeps its value from the previous pattern.
                        If ScannerNotenTyp = 2 Then
                            ' nur Dreiklänge (nur ScannerNotenTyp = 2)
                            If HalsArray(b, 1) > 0 Then  ' Hals 
                                If MusterGefundenPosition(b, 2) - HalsArray(b, 4) > 0 Then r = 1
                                If MusterGefundenPosition(b, 2) - HalsArray(b, 4) < 0 Then r = 2
                            End If

                        End If


                        ' 'TerzVoll','TerzLeer','SekundeVoll','SekundeVollHo','SekundeLeer','SekundeLeerHo'
                        Select Case MusterGefundenName(b)

                            ' Two-note patterns produce two entries at the same X, shifted up and
                            ' down from the pattern's Y: a quarter line spacing for the seconds,
                            ' half a spacing otherwise. With spacing 20 and Y 300, a third gives
                            ' 290 and 310, and a second gives 295 and 305.
                            Case "TerzVoll", "TerzLeer", "TerzGanz", "SekundeVoll", "SekundeVollHo", "SekundeLeer", "SekundeLeerHo"

                                If ScannerNotenTyp = 2 Then r = 1

                                '''Arraywerte NotenBlattArray()
                                '''################################################
                                If MusterGefundenName(b) = "SekundeVoll" Or MusterGefundenName(b) = "SekundeVollHo" Or MusterGefundenName(b) = "SekundeLeer" Or MusterGefundenName(b) = "SekundeLeerHo" Then
                                    s = MusterGefundenPosition(b, 2) - NotenLinienAbstandBild / 4
                                Else
                                    s = MusterGefundenPosition(b, 2) - NotenLinienAbstandBild / 2
                                End If
                                NotenBlattArray(c, 1) = i
                                NotenBlattArray(c, 2) = q
                                ' Column 10 removes the row's slope: Y minus the X distance from
                                ' the row start times NotenZeileSchräge. Y 200, X 500, row start
                                ' 100 and slope 0.01 give 196; column 3 is that value minus the
                                ' row's Y.
                                NotenBlattArray(c, 10) = s - (q - NotenZeileX(i, 1)) * NotenZeileSchräge(i)
                                NotenBlattArray(c, 3) = NotenBlattArray(c, 10) - NotenZeileY(i)
                                NotenBlattArray(c, 4) = l
                                NotenBlattArray(c, 5) = n
                                ' Column 9 is written only for entries with a nonzero n; the
                                ' others keep 0 there.
                                If n Then
                                    If ScannerNotenTyp = 2 Then
                                        NotenBlattArray(c, 9) = r
                                    Else
                                        NotenBlattArray(c, 9) = BildStimme
                                    End If
                                End If
                                NotenBlattArray(c, 14) = MusterGefundenPosition(b, 3)
                                NotenBlattArray(c, 15) = HalsArray(b, 1) 'Notenhals
                                NotenBlattArray(c, 19) = HalsArray(b, 3) 'Bindebögen
                                ' Sekundenflächen
                                If MusterGefundenName(b) = "SekundeVoll" Or MusterGefundenName(b) = "SekundeVollHo" Or MusterGefundenName(b) = "SekundeLeer" Or MusterGefundenName(b) = "SekundeLeerHo" Then
                                    s = MusterGefundenPosition(b, 2) + NotenLinienAbstandBild / 4
                                Else
                                    s = MusterGefundenPosition(b, 2) + NotenLinienAbstandBild / 2
                                End If
                                ' In ScannerNotenTyp 2 the second (lower) entry takes voice 2,
                                ' turns a nonzero n into 2, and uses m as its value when m is
                                ' above 0.
                                If ScannerNotenTyp = 2 Then
                                    r = 2
                                    If n Then n = r
                                    If m > 0 Then l = m
                                End If

                                ' The second entry takes its own index and stores HalsArray
                                ' columns 5 and 9 in table columns 16 and 22, where the first
                                ' entry stored column 1 in 15.
                                If c < 2000 Then c = c + 1
                                NotenBlattArray(c, 1) = i
                                NotenBlattArray(c, 2) = q
                                NotenBlattArray(c, 10) = s - (q - NotenZeileX(i, 1)) * NotenZeileSchräge(i)
                                NotenBlattArray(c, 3) = NotenBlattArray(c, 10) - NotenZeileY(i)

                                NotenBlattArray(c, 4) = l
                                NotenBlattArray(c, 5) = n
                                If n Then
                                    If ScannerNotenTyp = 2 Then
                                        NotenBlattArray(c, 9) = r
                                    Else
                                        NotenBlattArray(c, 9) = BildStimme
                                    End If
                                End If
                                NotenBlattArray(c, 14) = MusterGefundenPosition(b, 3)
                                NotenBlattArray(c, 16) = HalsArray(b, 5) 'Notenhals Oberer Bogen
                                NotenBlattArray(c, 19) = HalsArray(b, 3) 'Bindebögen
                                NotenBlattArray(c, 22) = HalsArray(b, 9) 'untere Fläche

                            Case Else

                                NotenBlattArray(c, 1) = i
                                NotenBlattArray(c, 2) = q
                                NotenBlattArray(c, 10) = s - (q - NotenZeileX(i, 1)) * NotenZeileSchräge(i)
                                NotenBlattArray(c, 3) = NotenBlattArray(c, 10) - NotenZeileY(i)

                                'Die oberen Stimme wird als untere gerechnet um die Originalposition berechnen zu können

                                NotenBlattArray(c, 4) = l
                                NotenBlattArray(c, 5) = n
                                If n Then
                                    If ScannerNotenTyp = 2 Then
                                        NotenBlattArray(c, 9) = r
                                    Else
                                        NotenBlattArray(c, 9) = BildStimme
                                    End If

                                    ' Noten über der Pausen werden als Vielfaches einer Pause angegeben
                                    ' z.B. 1 C über der Ganzenpause x24
                                    If NotenBlattArray(c, 9) = 2 Then
                                        NotenBlattArray(c, 5) = 2
                                        If NotenBlattArray(c, 4) = 32 Then
                                            NotenBlattArray(c, 5) = -2
                                        End If
                                    End If
                                End If


                                NotenBlattArray(c, 14) = MusterGefundenPosition(b, 3)
                                NotenBlattArray(c, 15) = HalsArray(b, 1) 'Notenhals Unterer Bogen
                                NotenBlattArray(c, 16) = HalsArray(b, 5) 'Notenhals Oberer Bogen
                                NotenBlattArray(c, 19) = HalsArray(b, 3) 'Bindebögen
                                NotenBlattArray(c, 21) = HalsArray(b, 8) 'Pausenschlüssel
                                NotenBlattArray(c, 22) = HalsArray(b, 9) 'untere Fläche

                        End Select

                    End If
                End If

            Next

            ' Taktstriche und Taktartzeichen eintragen
            If BildStimme < 2 Then
                ' Bar lines are entered only on rows with voice 0 or 1, so voice-2 rows in 1234
                ' and 1245 carry none. Each entry has n = 0, voice 0, value TaktStrich(b, 5) and
                ' TaktStrich(b, 4) in column 18. A nonzero TaktStrich(b, 11) adds a second entry
                ' at the same X.
                For b = 1 To TaktStrichMax
                    If TaktStrich(b, 3) = i And TaktStrich(b, 4) > 0 Then
                        If c < 2000 Then c = c + 1
                        NotenBlattArray(c, 1) = i
                        NotenBlattArray(c, 2) = TaktStrich(b, 1) 'X Pos.
                        NotenBlattArray(c, 10) = TaktStrich(b, 2) - (TaktStrich(b, 1) - NotenZeileX(i, 1)) * NotenZeileSchräge(i)
                        NotenBlattArray(c, 3) = NotenBlattArray(c, 10) - NotenZeileY(i) 'Y Pos.
                        '1= Taktstrich
                        '2 = Doppeltakt
                        NotenBlattArray(c, 4) = TaktStrich(b, 5)
                        NotenBlattArray(c, 5) = 0
                        NotenBlattArray(c, 9) = 0
                        NotenBlattArray(c, 18) = TaktStrich(b, 4)

                        ' Spezial: Zweiten Taktstrich einlesen für z.B. Wiederholungszeichen
                        If TaktStrich(b, 11) > 0 Then
                            If c < 2000 Then c = c + 1
                            NotenBlattArray(c, 1) = i
                            NotenBlattArray(c, 2) = TaktStrich(b, 1) 'X Pos.
                            NotenBlattArray(c, 10) = TaktStrich(b, 2) - (TaktStrich(b, 1) - NotenZeileX(i, 1)) * NotenZeileSchräge(i)
                            NotenBlattArray(c, 3) = NotenBlattArray(c, 10) - NotenZeileY(i) 'Y Pos.
                            '11= zweiter Taktstrich
                            '2 = Doppeltakt
                            NotenBlattArray(c, 4) = TaktStrich(b, 11)
                            NotenBlattArray(c, 5) = 0
                            NotenBlattArray(c, 9) = 0
                            NotenBlattArray(c, 18) = TaktStrich(b, 4)
                        End If
                    End If
                Next

            End If

            'Noten in Reihenfolge eintragen
            '****************************************************

            g = c
            ' Selection sort of this row's entries by X. Each pass picks the unmarked entry with
            ' the smallest X, appends its index to ArraySort and marks it, until none is left.
            ' Ties go to the lower index. Because o starts at 3000, an entry at X 3000 or beyond
            ' is never picked.
            Do

                o = 3000
                h = 0

                For b = f To g
                    If NotenBlattArrayMark(b) = 0 Then
                        If NotenBlattArray(b, 2) < o Then
                            o = NotenBlattArray(b, 2)
                            h = b
                        End If
                    End If
                Next

                If h > 0 Then
                    e = e + 1
                    ArraySort(e) = h
                    NotenBlattArrayMark(h) = 1
                End If


            Loop Until h = 0

            '*****************************************************

        Loop Until i >= j


        ' Every loop below walks ArraySort(1) to ArraySort(NotenBlattArrayMax).
        NotenBlattArrayMax = c

        If c = 0 Then
            ScannerAbbruch = True
            Exit Sub
        End If

        ' Noten Kontrollieren und korrigieren

        For b = 1 To NotenBlattArrayMax
            'Notenpausen kleiner als 1.
            'Notenpausen größer als 32 werden beibehalten
            If (NotenBlattArray(ArraySort(b), 4) >= 2 And NotenBlattArray(ArraySort(b), 4) <= 32) Then
                ' Korrektur der Zeilen tiefer als erste Notenzeile
                ' Kontrolle Pausen
                i = NotenBlattArray(ArraySort(b), 1)
                ' Every entry with value 2 to 32 lying less than 50 right of its row's start X is
                ' cleared, whatever its column 5 holds. With row start 120, an entry at X 160 gets
                ' value 0.
                If NotenBlattArray(ArraySort(b), 2) < NotenZeileX(i, 1) + VertikalAbstand Then
                    ' Pausen der Zeilen tiefer als erste Notenzeile löschen, wenn Position vor Zeilenanfang
                    NotenBlattArray(ArraySort(b), 4) = 0
                End If
            End If
        Next


        For b = 1 To NotenBlattArrayMax

            ' Cleared entries (value 0) are left out of the slot search.
            If NotenBlattArray(ArraySort(b), 4) = 0 Then GoTo ÜberspringenNoten

            ' Kontrolle Noten
            t = 100
            h = 0
            ' Finds the BildNotenPosY slot nearest to the entry's relative Y in column 3;
            ' distances of 100 or more never match.
            For d = 1 To ScannerNotenPosMax
                If Math.Abs(NotenBlattArray(ArraySort(b), 3) - BildNotenPosY(d)) < t Then
                    t = Math.Abs(NotenBlattArray(ArraySort(b), 3) - BildNotenPosY(d))
                    h = d
                End If
            Next

            ' Kontrollieren ob gegebene Note oder Pause einen Schlüssel hat
            ' d.h. wurde die passende Notenposition gefunden
            If t > NotenLinienAbstandBild / 3 Then
                h = 0
            End If


            ' On a match, entries with n get the slot's MIDI value in column 6 and the slot in
            ' column 7, and column 11 keeps the signed offset from the slot. Entries without n
            ' take the slot only for values -2 to 1; other values get 10.
            If h > 0 Then

                ' Note oder Pause richtig gesetzt
                '***************************************************************
                ' Notenarray Midi einsetzen
                If NotenBlattArray(ArraySort(b), 5) Then NotenBlattArray(ArraySort(b), 6) = BildNotenMidi(h)

                ' Positionsfehler als Dezimalzahl eintragen
                NotenBlattArray(ArraySort(b), 11) = NotenBlattArray(ArraySort(b), 3) - BildNotenPosY(h)

                If NotenBlattArray(ArraySort(b), 5) Then
                    NotenBlattArray(ArraySort(b), 7) = h
                Else
                    ' Pause
                    If NotenBlattArray(ArraySort(b), 4) >= -2 And NotenBlattArray(ArraySort(b), 4) <= 1 Then
                        ' das sind Pausenzeichen '1' lang '3'pause;'5' halb '7' ganz
                        NotenBlattArray(ArraySort(b), 7) = h

                    Else

                        NotenBlattArray(ArraySort(b), 7) = 10

                    End If
                End If


            Else
                ' Note oder Pause tiefer gesetzt
                ' Note wird als höchste Note gesetzt
                ' Nur Hauptschlüssel verwenden, um höchste Note darzustellen
                If NotenBlattArray(ArraySort(b), 3) > 0 Then

                    'Dies ist eine Gefahr, 
                    'Eigentlich müssen alle Noten über der obersten Note als Fehler aufgelistet werden.


                    NotenBlattArray(ArraySort(b), 7) = 1 'Eigentlich wenn keine Note und keine Pause würde einfach die höchste angesetzt
                    ' With no match and a positive column 3, the entry is pinned to slot 1, and
                    ' column 20 holds its distance from slot 1 in half line spacings. Round gives
                    ' ties to even. Slot Y 40, entry 70 and spacing 12 give (40 - 70) / 6 = -5.
                    NotenBlattArray(ArraySort(b), 20) = Round((BildNotenPosY(1) - NotenBlattArray(ArraySort(b), 3)) / (NotenLinienAbstandBild / 2))
                    If NotenBlattArray(ArraySort(b), 5) Then NotenBlattArray(ArraySort(b), 6) = BildNotenMidi(1)
                Else

                    ' Note tiefer als tiefste Notenposition
                    NotenBlattArray(ArraySort(b), 7) = ScannerNotenPosMax
                    ' Otherwise the entry is pinned to the last slot ScannerNotenPosMax, and its
                    ' row is logged in NotenBlattArrayFehlerZeile under its table index.
                    If NotenBlattArray(ArraySort(b), 5) Then NotenBlattArray(ArraySort(b), 6) = BildNotenMidi(ScannerNotenPosMax)
                    NotenBlattArrayFehlerZeile(ArraySort(b)) = NotenBlattArray(ArraySort(b), 1)
                End If

            End If

ÜberspringenNoten:
        Next

        ' A trial run stops after VertikalAbweichungenRechnen, so none of the chain below runs.
        If Probelauf Then
            VertikalAbweichungenRechnen()
            Exit Sub
        End If

        ' The chain runs in this fixed order. FraglicheVorzeichenBehandeln near its end reads
        ' columns 1, 4, 5 and 7, so it relies on the slot pass above having filled column 7.
        TaktStricheUntersuchen()

        UngültigeNotenLöschen()

        NotenAusrichten()

        BindebogenSuchen()

        PausenUntersuchen()

        PausenZweitstimmeLöschen()


        '''#################################################
        ' Folgende Funktionen suchen nach der Original-Lage des Liniensystems (Zeile)

        UngültigeVorzeichenBestimmen()


        ' Erweiterung des Hauptsystems als Ergebnis einer fehlerhaften Taktartberechnung
        FahnenKorrektur()

        ' Hier wird die Double-Index berechnet für die Schlüsseltabelle

        SchlüsselBestimmen()

        'Hiort wird der Bereich der Oktavzeichen (Schlüssel) bestimmt
        'für die Schlüsselberechnung
        'und die Geschlossen definierten Noten ausgegeben

        TonArtBestimmen()

        'Die Taktart wird bestimmt
        TaktArtBestimmen()

        FraglicheVorzeichenBehandeln()
        'Permanente Vorzeichen und solche, deren Ton schon durch Vorzeichen belegt ist, werden überprüft und ggf. korrigiert.

        TriolenKontrolle()

        AkkordNotenPositionTesten()

        ' NotenBuchstabenFüllen and BassNotenUntersuchen run only when AkkordBereichVorgabe is 4.
        If AkkordBereichVorgabe = 4 Then

            NotenBuchstabenFüllen()
            BassNotenUntersuchen()

        End If

        ' Both TestRoutinen calls run on every full pass, after the whole chain.
        Call TestRoutinen.AkkordeAusschreiben("Schluss")
        Call TestRoutinen.NotenBlattArrayAusschreibenSortiert("NotenBlatt Schluss")


    End Sub

    '*************************************************************************************************
    Friend Sub PausenZweitstimmeLöschen()

        'Nicht gespeicherte Noten für Zweistimmer löschen
        Dim i As Integer, k As Integer

        ' An entry is cleared when its value is nonzero, it has no n, its value is 2 to 32, and
        ' its row is a voice-2 row of the active mode. These are even rows for 1234 and rows 2, 5,
        ' ..., 23 for 1245, the same rows the builder gives BildStimme 2.
        For i = 1 To NotenBlattArrayMax

            If NotenBlattArray(ArraySort(i), 4) Then

                k = NotenBlattArray(ArraySort(i), 1)

                ' nur untere Stimme von Zweitstimme?
                If NotenBlattArray(ArraySort(i), 5) Then GoTo ÜberspringenNoten

                If NotenBlattArray(ArraySort(i), 4) < 2 Then GoTo ÜberspringenNoten

                If NotenBlattArray(ArraySort(i), 4) > 32 Then GoTo ÜberspringenNoten

                ' Pause in zweiter Stimme löschen
                If ZeilenAusgabe = 1234 And k Mod 2 = 0 _
                Then NotenBlattArray(ArraySort(i), 4) = 0

                If ZeilenAusgabe = 1245 Then
                    ' Only rows up to 23 are listed, so in mode 1245 an entry on row 26 keeps its
                    ' value.
                    If k = 2 _
                Or k = 5 _
                Or k = 8 _
                Or k = 11 _
                Or k = 14 _
                Or k = 17 _
                Or k = 20 _
                Or k = 23 Then NotenBlattArray(ArraySort(i), 4) = 0
                End If

            End If

ÜberspringenNoten:
        Next

    End Sub

    ''' <summary>
    ''' Works through FraglicheVorzeichen, a list of ArraySort positions that ends at the first
    ''' value of 0 or less, or after 200 items. For each suspect it tests whether its value and slot
    ''' fit the row's key in BildTonart. On a fit it records the first matching note to its right on
    ''' the same row in TonartKorrektur.
    ''' </summary>
    Friend Sub FraglicheVorzeichenBehandeln()

        Dim i As Integer, j As Integer, k As Integer, v As Integer
        Dim KorrekturAnzahl As Integer
        Dim TempZeile As Integer, TempWert As Integer, TempStart As Integer, TempPos As Integer
        Dim TestOk As Boolean, TestWiederholen As Boolean, Weiter As Boolean

        ' KorrekturAnzahl restarts at 0 on every call, and TonartKorrekturMax covers only the new
        ' records, so old rows are wiped first.
        Array.Clear(TonartKorrektur, 0, TonartKorrektur.Length)

        i = 1
        Do
            If FraglicheVorzeichen(i) <= 0 Then Exit Do
            j = FraglicheVorzeichen(i)
            TempWert = NotenBlattArray(ArraySort(j), 4)
            TempPos = NotenBlattArray(ArraySort(j), 7)
            TempZeile = NotenBlattArray(ArraySort(j), 1)
            TestOk = 0

            ' Test welches Vorzeichen mit der Tonart übereinstimmt

            If TempWert = -2 Then

                ' nur einfache Vorzeichen kommen in Frage weil nur das als Vorzeichen
                ' vermutet werden kann

                Select Case TempPos

                    Case 14 ' tiefstes Fis
                        If BildTonart(TempZeile) = 1 Then TestOk = 1

                    Case 11 ' tiefstes Be
                        If BildTonart(TempZeile) = 2 Then TestOk = 1

                    Case 15 ' tiefstes Es
                        If BildTonart(TempZeile) = 3 Then TestOk = 1

                    Case 12 ' tiefstes As
                        If BildTonart(TempZeile) = 4 Then TestOk = 1

                    Case 10 ' tiefstes His 
                        If BildTonart(TempZeile) = -1 Then TestOk = 1

                    Case 13 ' tiefstes Ces
                        If BildTonart(TempZeile) = -2 Then TestOk = 1

                    Case 9   ' tiefstes Ses 
                        If BildTonart(TempZeile) = -3 Then TestOk = 1

                End Select
            End If

            ' Value 1 accepts slots 14, 11, 15 and 12 for keys 0 to 3, and value -1 accepts slots
            ' 10, 13, 9 and 12 for keys 0 to -3. With value -2, slot 15 for example needs key 3.
            ' Any other value never passes.
            If TempWert = 1 Then
                Select Case TempPos

                    Case 14 ' tiefstes F
                        If BildTonart(TempZeile) = 0 Then TestOk = 1

                    Case 11 ' tiefstes B
                        If BildTonart(TempZeile) = 1 Then TestOk = 1

                    Case 15 ' tiefstes E
                        If BildTonart(TempZeile) = 2 Then TestOk = 1

                    Case 12 ' tiefstes A 
                        If BildTonart(TempZeile) = 3 Then TestOk = 1
                End Select

            End If

            If TempWert = -1 Then
                Select Case TempPos

                    Case 10  ' tiefstes H
                        If BildTonart(TempZeile) = 0 Then TestOk = 1

                    Case 13  'tiefstes Ces
                        If BildTonart(TempZeile) = -1 Then TestOk = 1

                    Case 9  'tiefstes Es
                        If BildTonart(TempZeile) = -2 Then TestOk = 1

                    Case 12  ' tiefstes As
                        If BildTonart(TempZeile) = -3 Then TestOk = 1
                End Select

            End If

            ' On a pass, the scan starts at the suspect itself and runs right through ArraySort
            ' until the first entry of another row.
            If TestOk Then
                TestWiederholen = 0
                k = j
                For k = k To NotenBlattArrayMax

                    ' das passende Vorzeichen rechts von der Fehlnote ?
                    ' Permanet-Vorzeichen auch suchen
                    If NotenBlattArray(ArraySort(k), 1) = TempZeile Then
                        If NotenBlattArray(ArraySort(k), 5) Then
                            If NotenBlattArray(ArraySort(k), 4) >= 2 And NotenBlattArray(ArraySort(k), 4) <= 32 Then
                                ' TestWiederholen lets only the first matching note be recorded.
                                ' An entry without n whose value is 103 re-arms it, so a later
                                ' note can be recorded too.
                                If TestWiederholen = 0 Then
                                    ' The accepted slots are TempPos - 14, TempPos - 7, TempPos and
                                    ' TempPos + 7, e.g. TempPos 15 accepts 1, 8, 15 and 22.
                                    TempStart = TempPos - 14
                                    Weiter = 0
                                    For v = 1 To 4
                                        If NotenBlattArray(ArraySort(k), 7) = TempStart Then
                                            Weiter = 1

                                            Exit For
                                        End If
                                        TempStart = TempStart + 7
                                    Next

                                    If Weiter Then
                                        ' Each record stores the ArraySort position k, the X and
                                        ' the suspect's value. KorrekturAnzahl stops at 200, so
                                        ' any further record overwrites record 200.
                                        If KorrekturAnzahl < 200 Then KorrekturAnzahl = KorrekturAnzahl + 1
                                        TonartKorrektur(KorrekturAnzahl, 1) = k
                                        TonartKorrektur(KorrekturAnzahl, 2) = NotenBlattArray(ArraySort(k), 2)
                                        TonartKorrektur(KorrekturAnzahl, 3) = TempWert
                                        TestWiederholen = 1
                                    End If
                                End If
                            End If
                        Else
                            ' Es gibt eine Notenwiederholung z.B bei Trioleten
                            If NotenBlattArray(ArraySort(k), 4) = 103 Then TestWiederholen = 0
                        End If
                    Else

                        Exit For

                    End If

                Next

            End If

            ' The suspect entry itself is always cleared, whether or not a record was made, so
            ' later passes skip it.
            NotenBlattArray(ArraySort(j), 4) = 0

            i = i + 1

            ' Das Array darf nicht größer werden als 201

            If i > 200 Then Exit Do

        Loop
        '=================================================================

        TonartKorrekturMax = KorrekturAnzahl

    End Sub

End Module
