' Works out a start time for each entry of NotenBild, taken in Sort order, and then the accidental
' in force at each entry. ZeitTaktBerechnen writes start times into ZeitTaktArray and durations
' into ZeitTaktWert in several passes, each filling entries an earlier pass left at -1.
' ZeitTaktMehrfachAkkorde reads those times to compute offsets, per voice, for entries sharing a
' time, and ZeitTaktMehrfachAkkordeUebernehmen adds those offsets back into ZeitTaktArray, so each
' step depends on what the one before wrote. Column 4 of an entry holds a length or action code
' and column 9 its kind. VorzeichenLogik walks the same order on its own, tracking accidentals per
' position in vorzeichentemp and writing resolved values back into NotenBild.
Partial Module SubRoutinen

#Region "Programmcode"

    ''' <summary>
    ''' Builds start times in four passes: main-voice chaining with a separate chord clock per
    ''' measure, nearest-X borrowing for chord entries still unplaced, chained placement of the
    ''' remaining chord entries, and times for rests, ties, markers and accidentals taken from
    ''' neighbouring entries. Throughout, -1 in ZeitTaktArray means not placed yet.
    ''' </summary>
    Public Sub ZeitTaktBerechnen()
        Dim noteLaenge, noteLaengeAbstand, noteLaengeAktuell, noteLaengeVorher As Short
        Dim Taktart, TaktartBasis, ZeitTakt1, ZeitTakt2, AbstandMin As Integer
        Dim i, ii, iv, v As Short
        Dim TaktGesamt As Short
        Dim ZeitTaktCount, ZeitTaktStartNote, ZeitTaktEndeNote As Integer

        ' Only entries that get a time below also get a duration, so every other entry keeps 0
        ' here.
        Array.Clear(ZeitTaktWert, 0, ZeitTaktWert.Length)

        ii = 0
        Do While ii <= ZeitTaktArray.Length - 1
            ' -1 is the unplaced marker; the later passes test for exactly this value to decide
            ' which entries still need a time.
            ZeitTaktArray(ii) = -1
            ii = ii + 1
        Loop

        'Zeit grafisch darstellen
        ZeitTakt1 = 0
        ' ZeitTakt1 is the running clock of single notes and multistops, ZeitTakt2 that of chord
        ' entries, restarted at each 103 entry.
        ZeitTakt2 = 0
        noteLaengeAktuell = 0
        noteLaengeVorher = 0
        ZeitTaktStartNote = 0 'Start = Pause
        ' ZeitTaktCount sums the chord durations since the last 103, so a chord voice that does
        ' not fill the measure can be found.
        ZeitTaktCount = 0

        For i = 1 To pNotenBildMax
            ' With an open meter each entry carries its own Taktart code; otherwise the code is
            ' looked up by the entry's column 1 value.
            If TaktartOffen Then
                Taktart = NotenBildTaktOffen(Sort(i))
            Else
                Taktart = GlobaleDaten.Taktart(NotenBild(Sort(i), 1))
            End If
            ' TaktartBasis is the total a measure must reach; a code not listed keeps the previous
            ' entry's basis, or 0 before the first match.
            Select Case Taktart
                Case 24, 44 : TaktartBasis = 32
                Case 34, 38 : TaktartBasis = 24
                Case 68 : TaktartBasis = 48
                Case 98 : TaktartBasis = 72
            End Select

            noteLaenge = NotenBild(Sort(i), 4) 'Notenlänge aus NoteBild
            ' Durations are doubled for codes 24, 38, 68 and 98, and a triplet (NotenBildTriolen
            ' column 1 above 0) takes column 3 for those codes or column 2 otherwise; length 8
            ' under code 68 gives 16. Entries outside 2..32 keep the last computed duration.
            If noteLaenge > 1 And noteLaenge < 33 Then 'Speichern der Notenlänge für spätere Bearbeitung
                noteLaengeAbstand = noteLaenge
                Select Case Taktart
                    Case 24, 38, 68, 98
                        noteLaengeAbstand = noteLaenge * 2
                        If NotenBildTriolen(Sort(i), 1) > 0 Then noteLaengeAbstand = NotenBildTriolen(Sort(i), 3)
                    Case Else
                        If NotenBildTriolen(Sort(i), 1) > 0 Then noteLaengeAbstand = NotenBildTriolen(Sort(i), 2)
                End Select
            End If

            'Note: Hier wird die Summe der Taktzeit ermittelt
            Select Case NotenBild(Sort(i), 9) '0=Single Note, 1=Multistop, 2=Chord

                Case 0, 1 ' Das ist die Master- bzw. Multistop Taktzeitberechnung
                    Select Case noteLaenge
                        Case 2 To 32 'Pausen sind im Notenbild bis zu 33
                            ' Each entry starts where the previous one ended: noteLaengeAktuell
                            ' still holds the previous duration and is updated only after the
                            ' assignment, so lengths 8, 8, 16 give times 0, 8, 16.
                            ZeitTakt1 = ZeitTakt1 + noteLaengeAktuell
                            ZeitTaktArray(Sort(i)) = ZeitTakt1
                            ZeitTaktWert(Sort(i)) = noteLaengeAbstand

                            noteLaengeAktuell = noteLaengeAbstand
                    End Select

            End Select

            'Note: Hier wird die Summe der Taktzeit ermittelt
            Select Case NotenBild(Sort(i), 9)

                Case 0, 2
                    Select Case noteLaenge

                        'Note/Pause
                        Case 103 'Ende Zielnote
                            'Lücken schließen
                            If ZeitTaktCount < TaktartBasis Then
                                ' A chord voice that leaves the measure underfilled is dropped for
                                ' it: its chord entries go back to -1 and are placed by the later
                                ' passes instead.
                                For ii = ZeitTaktStartNote + 1 To i - 1 'Im Takt nur Hauptnoten/-Pausen erzeugen
                                    If NotenBild(Sort(ii), 4) > 1 And NotenBild(Sort(ii), 4) < 33 Then
                                        If NotenBild(Sort(ii), 9) = 2 Then ZeitTaktArray(Sort(ii)) = -1
                                    End If

                                Next ii
                            End If

                            ZeitTaktStartNote = i
                            ZeitTaktCount = 0
                            ' Chord timing for the next measure restarts at the end of the current
                            ' main note, not at the 103 entry's own time.
                            ZeitTakt2 = ZeitTakt1 + noteLaengeAktuell
                            noteLaengeVorher = 0

                        Case 2 To 32 'Pausen sind im Notenbild bis zu 33
                            If NotenBild(Sort(i), 9) = 2 Then
                                ' Same chaining as the main voice, but noteLaengeVorher is reset
                                ' at each 103, so the first chord entry of a measure starts
                                ' exactly at ZeitTakt2.
                                ZeitTakt2 = ZeitTakt2 + noteLaengeVorher
                                ZeitTaktArray(Sort(i)) = ZeitTakt2
                                ZeitTaktWert(Sort(i)) = noteLaengeAbstand
                                ZeitTaktCount = ZeitTaktCount + noteLaengeAbstand

                                noteLaengeVorher = noteLaengeAbstand
                            End If
                    End Select

                    ' No 103 closes the last measure, so the underfilled check is repeated at
                    ' either of the last two entries, this time including entry i itself.
                    If i = pNotenBildMax Or i = pNotenBildMax - 1 Then
                        If ZeitTaktCount < TaktartBasis Then
                            For ii = ZeitTaktStartNote + 1 To i 'Im Takt nur Hauptnoten/-Pausen erzeugen
                                If NotenBild(Sort(ii), 4) > 1 And NotenBild(Sort(ii), 4) < 33 Then
                                    If NotenBild(Sort(ii), 9) = 2 Then ZeitTaktArray(Sort(ii)) = -1
                                End If
                            Next ii
                        End If
                    End If
            End Select 'Note: Ende summieren
        Next

        'Linke, nicht definierte Pausen erzeugen
        For i = 1 To pNotenBildMax
            If ZeitTaktArray(Sort(i)) = -1 Then
                If NotenBild(Sort(i), 4) > 1 And NotenBild(Sort(i), 4) < 33 Then
                    If NotenBild(Sort(i), 9) = 2 Then
                        ' Each unplaced chord entry looks for the horizontally nearest multistop,
                        ' or the nearest single note of length 2..32 with column 5 equal to 0,
                        ' measured by NotenBildSortX.
                        AbstandMin = 10000
                        v = 0
                        For ii = 1 To pNotenBildMax
                            If NotenBild(Sort(ii), 9) = 1 Then 'Multistop
                                If Math.Abs(NotenBildSortX(Sort(ii)) - NotenBildSortX(Sort(i))) < AbstandMin Then
                                    AbstandMin = Math.Abs(NotenBildSortX(Sort(ii)) - NotenBildSortX(Sort(i)))
                                    v = ii
                                End If
                            Else
                                If NotenBild(Sort(ii), 5) = 0 And NotenBild(Sort(ii), 9) = 0 Then
                                    If NotenBild(Sort(ii), 4) > 1 And NotenBild(Sort(ii), 4) < 33 Then
                                        If Math.Abs(NotenBildSortX(Sort(ii)) - NotenBildSortX(Sort(i))) < AbstandMin Then
                                            AbstandMin = Math.Abs(NotenBildSortX(Sort(ii)) - NotenBildSortX(Sort(i)))
                                            v = ii
                                        End If
                                    End If
                                End If
                            End If
                        Next

                        If v > 0 Then
                            ' The borrowed time is used only when that entry is closer than two
                            ' raster steps; with xRaster 10, a distance of 15 is taken, while 25
                            ' leaves the entry at -1 for the next pass.
                            If AbstandMin < 2 * xRaster Then
                                ZeitTaktArray(Sort(i)) = ZeitTaktArray(Sort(v))
                            End If
                        End If
                    End If
                End If
            End If

        Next

        ' Third pass: a chord entry with non-zero column 5 that is still -1 is placed right after
        ' the previous such entry, so a previous one at 16 lasting 8 puts it at 24.
        ZeitTakt2 = 0
        noteLaengeVorher = 0

        'Pausen mit ZeitStark bzw. Noten mit ZeitSchwach auffüllen
        For i = 1 To pNotenBildMax
            noteLaenge = NotenBild(Sort(i), 4)
            If noteLaenge > 1 And noteLaenge < 33 Then
                If Not NotenBild(Sort(i), 5) = 0 Then
                    Select Case NotenBild(Sort(i), 9)
                        Case 2
                            If TaktartOffen Then
                                Taktart = NotenBildTaktOffen(Sort(i))
                            Else
                                Taktart = GlobaleDaten.Taktart(NotenBild(Sort(i), 1))
                            End If
                            Select Case Taktart
                                Case 24, 38, 68, 98
                                    noteLaenge = noteLaenge * 2
                                    If NotenBildTriolen(Sort(i), 1) > 0 Then noteLaenge = NotenBildTriolen(Sort(i), 3)
                                Case Else
                                    If NotenBildTriolen(Sort(i), 1) > 0 Then noteLaenge = NotenBildTriolen(Sort(i), 2)
                            End Select
                            If ZeitTaktArray(Sort(i)) = -1 Then
                                ZeitTaktArray(Sort(i)) = ZeitTakt2 + noteLaengeVorher
                                ZeitTaktWert(Sort(i)) = noteLaenge
                            End If
                            noteLaengeVorher = noteLaenge
                            ' ZeitTakt2 follows each such entry's final time, whether set now or
                            ' earlier, so later gaps chain from already placed entries.
                            ZeitTakt2 = ZeitTaktArray(Sort(i))
                    End Select
                End If
            End If
        Next i

        'Keine Pausen mit Wert erzeugen
        TaktGesamt = 0
        ' Fourth pass works only on entries with column 5 equal to 0; ZeitTaktStartNote is the
        ' index of the last 103 seen and bounds the measure searched for empty rests.
        ZeitTaktStartNote = 0
        ZeitTaktCount = 0
        For i = 1 To pNotenBildMax
            If NotenBild(Sort(i), 5) = 0 Then
                Select Case NotenBild(Sort(i), 4)
                    Case 65 To 72, 75 To 82, 106, 107, 119, 120, 51 'leere Pausen
                        AbstandMin = 10000
                        v = 0
                        ZeitTaktEndeNote = 0
                        If NotenBild(Sort(i), 4) >= 65 And NotenBild(Sort(i), 4) <= 82 Then ZeitTaktCount = ZeitTaktCount + 1 'Pausen in Stimmenmitte als Vorzeichenschutz markieren

                        ' Scans from the start of the measure for the horizontally nearest single
                        ' note or multistop of length 2..32; v is taken only while
                        ' ZeitTaktEndeNote still equals ZeitTaktStartNote, which holds until the
                        ' scan meets a 103 past the start and stops.
                        For ii = ZeitTaktStartNote To pNotenBildMax
                            Select Case NotenBild(Sort(ii), 4)

                                Case 103
                                    ZeitTaktEndeNote = ii
                                    If ZeitTaktEndeNote > ZeitTaktStartNote Then Exit For 'Das Ende des jeweiligen Taktes ist erreicht

                                Case 2 To 32 'Pausen sind mit GlobaleDaten.NotenBild.Length bis zu 33 belegt
                                    If NotenBild(Sort(ii), 9) < 2 Then
                                        ' Once more than one such rest is counted, candidates to
                                        ' the left compete by distance, while one to the right is
                                        ' taken only within 20 units and without lowering
                                        ' AbstandMin, so a later left candidate can still replace
                                        ' it.
                                        If ZeitTaktCount > 1 Then
                                            If (NotenBildSortX(Sort(ii)) - NotenBildSortX(Sort(i))) < 0 Then
                                                If Math.Abs(NotenBildSortX(Sort(ii)) - NotenBildSortX(Sort(i))) < AbstandMin Then
                                                    AbstandMin = Math.Abs(NotenBildSortX(Sort(ii)) - NotenBildSortX(Sort(i)))
                                                    If ZeitTaktStartNote = ZeitTaktEndeNote Then v = ii
                                                End If
                                            Else
                                                If Math.Abs(NotenBildSortX(Sort(ii)) - NotenBildSortX(Sort(i))) < 20 Then
                                                    If ZeitTaktStartNote = ZeitTaktEndeNote Then v = ii
                                                End If
                                            End If
                                        Else
                                            If Math.Abs(NotenBildSortX(Sort(ii)) - NotenBildSortX(Sort(i))) < AbstandMin Then
                                                AbstandMin = Math.Abs(NotenBildSortX(Sort(ii)) - NotenBildSortX(Sort(i)))
                                                If ZeitTaktStartNote = ZeitTaktEndeNote Then v = ii
                                            End If
                                        End If
                                    End If
                                    ' A horizontal gap of 20 or more from the previously scanned
                                    ' length entry resets the rest count; TaktGesamt also keeps
                                    ' its value across the outer loop.
                                    If (NotenBildSortX(Sort(ii)) - TaktGesamt) >= 20 Then ZeitTaktCount = 0
                                    TaktGesamt = NotenBildSortX(Sort(ii))
                            End Select
                        Next ii
                        ' If nothing qualifies, the entry keeps the time it already had, possibly
                        ' -1.
                        If v > 0 Then ZeitTaktArray(Sort(i)) = ZeitTaktArray(Sort(v))

                    Case 109 'Maßbindung
                        ' A tie takes the time of the nearest preceding entry coded 65..72 or
                        ' 75..82.
                        For ii = i To 1 Step -1
                            noteLaenge = NotenBild(Sort(ii), 4)
                            Select Case noteLaenge
                                Case 65 To 72, 75 To 82
                                    ZeitTaktArray(Sort(i)) = ZeitTaktArray(Sort(ii))
                                    Exit For
                            End Select
                        Next ii

                    Case -2, -1, 1, 56, 101 To 104, 111 To 118
                        ' A 103 entry opens a new measure for the empty-rest search before its own
                        ' time is set.
                        If NotenBild(Sort(i), 4) = 103 Then 'Das Ende des jeweiligen Taktes ist erreicht
                            ZeitTaktStartNote = i
                            ZeitTaktCount = 0
                        End If
                        ' These markers take the time of the next entry with non-zero column 5 or
                        ' a length 2..32; the entry itself never qualifies, since its column 5 is
                        ' 0 and its code lies outside that range.
                        For ii = i To pNotenBildMax
                            If NotenBild(Sort(ii), 5) <> 0 Then
                                ZeitTaktArray(Sort(i)) = ZeitTaktArray(Sort(ii))
                                Exit For
                            Else
                                If NotenBild(Sort(ii), 4) > 1 And NotenBild(Sort(ii), 4) < 33 Then ZeitTaktArray(Sort(i)) = ZeitTaktArray(Sort(ii)) : Exit For
                            End If
                        Next ii
                    Case 105 'Binding in Notenmitte (keine Triole)
                        ' A mid-note binding goes to the end of the nearest preceding multistop
                        ' with non-zero column 5, or note with column 5 equal to 0 and length
                        ' 2..32: its time plus its duration under the same doubling and triplet
                        ' rules. A note at 16 of length 8 under code 68 gives 32. Other entries
                        ' with non-zero column 5 are passed over.
                        For ii = i To 1 Step -1
                            iv = 1
                            If TaktartOffen Then
                                Taktart = NotenBildTaktOffen(Sort(ii))
                            Else
                                Taktart = GlobaleDaten.Taktart(NotenBild(Sort(ii), 1))
                            End If
                            Select Case Taktart
                                Case 24, 38, 68, 98
                                    iv = 2
                            End Select
                            If Not NotenBild(Sort(ii), 5) = 0 Then
                                If NotenBild(Sort(ii), 9) = 1 Then
                                    If NotenBildTriolen(Sort(ii), 1) > 0 Then
                                        If iv = 1 Then
                                            ZeitTaktArray(Sort(i)) = ZeitTaktArray(Sort(ii)) + NotenBildTriolen(Sort(ii), 2)
                                        Else
                                            ZeitTaktArray(Sort(i)) = ZeitTaktArray(Sort(ii)) + NotenBildTriolen(Sort(ii), 3)
                                        End If
                                    Else
                                        ZeitTaktArray(Sort(i)) = ZeitTaktArray(Sort(ii)) + NotenBild(Sort(ii), 4) * iv
                                    End If
                                    Exit For
                                End If
                            Else
                                If NotenBild(Sort(ii), 4) > 1 And NotenBild(Sort(ii), 4) < 33 Then ZeitTaktArray(Sort(i)) = ZeitTaktArray(Sort(ii)) + If(NotenBildTriolen(Sort(ii), 1) > 0, If(iv = 1, NotenBildTriolen(Sort(ii), 2), NotenBildTriolen(Sort(ii), 3)), NotenBild(Sort(ii), 4) * iv) : Exit For
                            End If
                        Next ii
                    ' Codes 121 and 122 keep the time they already have.
                    Case 121, 122

                End Select
            End If
        Next i

        ' A last entry still unplaced is put one measure, by the last TaktartBasis, after the
        ' entry before it.
        If ZeitTaktArray(Sort(pNotenBildMax)) < 0 Then ZeitTaktArray(Sort(pNotenBildMax)) = ZeitTaktArray(Sort(pNotenBildMax - 1)) + TaktartBasis
    End Sub

    ''' <summary>
    ''' For entries of the given voice plus single entries, gives notes coded 65..72 or 75..82 that
    ''' share a time rising offsets from the last 103 time, spaced by zeitVerschiebung. Besides
    ''' positive offsets, ZeitTaktArrayAkkorde receives 0 for a lone note, the negated index of the
    ''' last length entry as a marker, and a +100 tag on one entry.
    ''' </summary>
    Public Sub ZeitTaktMehrfachAkkorde(ByVal stimme As Integer)
        Array.Clear(ZeitTaktArrayAkkorde, 0, ZeitTaktArrayAkkorde.Length)

        Dim i, ii, iii, iv, vi, vii As Integer
        Dim zeitVerschiebung As Integer = 8
        Dim ZeitMultichordMax As Integer = -1
        Dim ZeitMultichordMaxNeu As Integer

        Dim VerwendeteNoten As Integer
        Dim ZeitTaktstrich As Integer
        Dim ErsteNote As Integer
        Dim DoppelseitigeAkkorde As Integer
        Dim Aktuell As Integer
        Dim LetztePause As Integer

        For i = 1 To pNotenBildMax
            If NotenBild(Sort(i), 9) = stimme Or NotenBild(Sort(i), 9) = 0 Then

                ' A group is handled once, at the first entry whose time passes the previous
                ' group; later entries at the same or a lower time are skipped.
                If ZeitTaktArray(Sort(i)) > ZeitMultichordMax Then
                    ZeitMultichordMax = ZeitTaktArray(Sort(i))
                    ZeitMultichordMaxNeu = ZeitMultichordMax
                    VerwendeteNoten = 0

                    ErsteNote = 0
                    DoppelseitigeAkkorde = 0

                    ' ZeitTaktstrich keeps its value from earlier iterations when this scan meets no
                    ' 103.
                    For ii = i To pNotenBildMax
                        'Pause zwischen Multichorden markieren
                        If NotenBild(Sort(ii), 4) = 103 Then ZeitTaktstrich = ZeitTaktArray(Sort(ii)) 'Ende Zielnote

                        If NotenBild(Sort(ii), 9) = stimme Or NotenBild(Sort(ii), 9) = 0 Then
                            ' The group ends at the first entry with a later time or at the last
                            ' entry; iv becomes the latest earlier entry whose time equals the
                            ' group time, and the scan stops only if one is found.
                            If ZeitTaktArray(Sort(ii)) > ZeitMultichordMax Or ii = pNotenBildMax Then
                                iv = 0
                                For iii = ii - 1 To 1 Step -1
                                    If ZeitTaktArray(Sort(iii)) = ZeitMultichordMax Then iv = iii : Exit For
                                Next
                                If iv > 0 Then Exit For 'Das Ende des jeweiligen Taktes ist erreicht
                            End If

                            Select Case NotenBild(Sort(ii), 4)

                                Case 2 To 32 'Pausen sind bis zu 33
                                    LetztePause = ii
                                Case 65 To 72, 75 To 82 'Akkorde sind bis zu 83
                                    VerwendeteNoten = VerwendeteNoten + 1

                                    ' With group time 40, last 103 at 32 and zeitVerschiebung 8,
                                    ' three notes get the offsets 8, 16 and 24.
                                    ZeitTaktArrayAkkorde(Sort(ii)) = ZeitMultichordMaxNeu - ZeitTaktstrich
                                    ZeitMultichordMaxNeu = ZeitMultichordMaxNeu + zeitVerschiebung

                                    Aktuell = ii 'Aktuell = gespeicherte Position auf der Zeittaktleiste, Ursprungswert
                                    If VerwendeteNoten = 1 Then ErsteNote = ii 'Ermitteln die erste Note nach der Pause
                                Case 109 'Maßbindung
                                    ' A tie copies the offset of the most recent note coded
                                    ' 65..82; Aktuell keeps its value across groups and is 0
                                    ' before any note.
                                    ZeitTaktArrayAkkorde(Sort(ii)) = ZeitTaktArrayAkkorde(Sort(Aktuell))
                                    If VerwendeteNoten = 1 Then DoppelseitigeAkkorde = ii
                            End Select

                        End If
                    Next ii
                    ' With several notes, the first note and a tie met while it was the only note
                    ' get the negated index of the last length entry instead of an offset; a lone
                    ' note is not shifted at all.
                    If VerwendeteNoten > 1 Then
                        'Doppelseitige Akkorde Darstellung die Zeit ändern
                        If ErsteNote > 0 Then ZeitTaktArrayAkkorde(Sort(ErsteNote)) = -LetztePause
                        If DoppelseitigeAkkorde > 0 Then ZeitTaktArrayAkkorde(Sort(DoppelseitigeAkkorde)) = -LetztePause
                    End If
                    If VerwendeteNoten = 1 Then
                        'Nur einseitige Akkorde zeitlich angleichen
                        If ErsteNote > 0 Then ZeitTaktArrayAkkorde(Sort(ErsteNote)) = 0
                        If DoppelseitigeAkkorde > 0 Then ZeitTaktArrayAkkorde(Sort(DoppelseitigeAkkorde)) = 0
                    End If

                    ' For each note of the group, the 106 or 107 entry closest to it in column 2
                    ' takes the note's offset, or the negative marker if that offset is negative,
                    ' but only when the two are less than 12 apart.
                    For ii = i To pNotenBildMax 'Pausen auffüllen
                        Select Case NotenBild(Sort(ii), 4)
                            Case 65 To 72, 75 To 82
                                If ZeitTaktArray(Sort(ii)) > ZeitMultichordMax Then Exit For

                                vii = 1000
                                vi = 0

                                For iii = i To pNotenBildMax
                                    If ZeitTaktArray(Sort(iii)) > ZeitMultichordMax Then Exit For

                                    If NotenBild(Sort(iii), 4) = 106 Or NotenBild(Sort(iii), 4) = 107 Then
                                        If Math.Abs(NotenBild(Sort(iii), 2) - NotenBild(Sort(ii), 2)) < vii Then
                                            vii = Math.Abs(NotenBild(Sort(iii), 2) - NotenBild(Sort(ii), 2))
                                            If vii < 12 Then vi = iii

                                        End If
                                    End If
                                Next
                                If vi > 0 Then
                                    If ZeitTaktArrayAkkorde(Sort(ii)) >= 0 Then
                                        ZeitTaktArrayAkkorde(Sort(vi)) = ZeitTaktArrayAkkorde(Sort(ii))
                                    Else
                                        ZeitTaktArrayAkkorde(Sort(vi)) = -LetztePause
                                    End If
                                End If
                        End Select
                    Next
                    ' The tag of 100 is removed again by ZeitTaktMehrfachAkkordeUebernehmen before
                    ' the offset is added, and is applied only to offsets 1..99.
                    If ZeitTaktArrayAkkorde(Sort(iv)) > 0 And ZeitTaktArrayAkkorde(Sort(iv)) < 100 Then ZeitTaktArrayAkkorde(Sort(iv)) += 100
                End If
            End If

        Next i
    End Sub

    ''' <summary>
    ''' Adds each positive offset to its time; values above 100 lose the tag first, so 116 adds 16,
    ''' while 0 and negative markers leave the time unchanged. Indexing is direct rather than
    ''' through Sort, and both arrays share the same indexing.
    ''' </summary>
    Public Sub ZeitTaktMehrfachAkkordeUebernehmen()
        Dim i As Integer
        For i = 1 To pNotenBildMax
            If ZeitTaktArrayAkkorde(i) > 0 Then
                If ZeitTaktArrayAkkorde(i) > 100 Then
                    ZeitTaktArray(i) += ZeitTaktArrayAkkorde(i) - 100
                Else
                    ZeitTaktArray(i) += ZeitTaktArrayAkkorde(i)

                End If
            End If
        Next i

    End Sub

    ''' <summary>
    ''' Keeps, per position nPos from column 7, the accidental in force in vorzeichentemp, reloaded
    ''' from the key at each 103 and whenever column 1 rises. Codes -1, 1 and -2 in column 4 update
    ''' it and may be rewritten to the resolved accidental; entries with positive column 8 then get
    ''' it applied there and stored in column 12.
    ''' </summary>
    Public Sub VorzeichenLogik()
        'Die Logik fußt auf einem Speicher von bis zu 8 Tonweiten ausgehend vom Griff

        Dim z, nPos, iWert As Short
        Dim nZeile As Short

        MidiNrKorrFüllen()
        nZeile = 0

        For z = 1 To pNotenBildMax
            iWert = NotenBild(Sort(z), 4)
            'Als erstes die pN2002 auf C-Tonart bringen
            nPos = NotenBild(Sort(z), 7)
            ' vorzeichentemp is indexed by nPos, so negative positions are clamped to 0 and stored
            ' back into the entry.
            If nPos < 0 Then 'Pausen zurücksetzen
                nPos = 0
                NotenBild(Sort(z), 7) = nPos
            End If

            If iWert = 103 Then
                'Zeileanfang, Vorzeichenfeld auf Null
                Array.Clear(vorzeichentemp, 0, vorzeichentemp.Length)
                ' The cleared field is refilled from the key of the current nZeile.
                VorzeichenFüllen(nZeile)
                VorzeichenKopieren()

            End If

            ' Only a higher column 1 value reloads the key, and a lower one leaves nZeile
            ' unchanged.
            If NotenBild(Sort(z), 1) > nZeile Then
                nZeile = NotenBild(Sort(z), 1) 'Die nZeile verändert sich mit jeder geänderten Tonart
                Array.Clear(vorzeichentemp, 0, vorzeichentemp.Length)
                VorzeichenFüllen(nZeile)
                VorzeichenKopieren()
            End If

            Select Case iWert 'Actionwert 'Vorzeichenlogik aufbauen
                ' An empty position takes -1; a position holding 1 becomes -2 and the entry is
                ' rewritten to -2; a position already at -1, -2 or 2 is left as it is.
                Case -1
                    If vorzeichentemp(nPos) = 0 Then
                        vorzeichentemp(nPos) = -1
                    Else
                        If vorzeichentemp(nPos) = 1 Then '#-Zeichen wird unnötig, weil über b gleich beim Spiel entscheidbar
                            vorzeichentemp(nPos) = -2
                            NotenBild(Sort(z), 4) = -2
                        End If
                    End If

                Case 1 '#-Wert

                    ' An empty position takes 1; -1 becomes -2 with the entry rewritten; 1 becomes
                    ' 2; -2 and 2 stay.
                    If vorzeichentemp(nPos) = 0 Then
                        vorzeichentemp(nPos) = 1
                    Else
                        Select Case vorzeichentemp(nPos)
                            Case -1 'b-Zeichen /2 = c = Normal
                                vorzeichentemp(nPos) = -2 'Naturzeichen
                                NotenBild(Sort(z), 4) = -2
                            Case 1 ' dis-Zeichen /3 = c+ = Fish= erhöhtes C = ist im Griff als Gmoll mit -1 gelegt
                                vorzeichentemp(nPos) = 2 'Oktavausnahmen klären aus dem Griff = 4, = 2
                        End Select
                    End If

                Case -2 'N2002Code = -3 ist das c anstelle von cis = c also Naturzeichen im Griff = + 1, = 2
                    ' A natural clears any accidental in force; on an empty position it acts only
                    ' while transposing, becoming a sharp when TonartAlt for the line is negative
                    ' and a flat otherwise, with the entry rewritten to match.
                    If vorzeichentemp(nPos) <> 0 Then
                        vorzeichentemp(nPos) = 0
                    Else '#- oder b-Zeichen muss bei Transp. aktiver Tonart richtig gestellt werden
                        If TransponierenAktiv = True Then
                            If TonartAlt(nZeile) < 0 Then
                                vorzeichentemp(nPos) = 1
                                NotenBild(Sort(z), 4) = 1
                            Else
                                vorzeichentemp(nPos) = -1
                                NotenBild(Sort(z), 4) = -1
                            End If
                        End If
                    End If
            End Select

            ' Column 8 at 40 becomes 41 with 1 in force and stays 40 with -2; column 12 receives
            ' the value in both cases.
            If NotenBild(Sort(z), 8) > 0 Then
                'Ein Vorzeichen darstellen
                If vorzeichentemp(nPos) <> -2 Then
                    NotenBild(Sort(z), 8) = NotenBild(Sort(z), 8) + vorzeichentemp(nPos)
                End If
                NotenBild(Sort(z), 12) = vorzeichentemp(nPos)
            End If

        Next z

    End Sub

    ''' <summary>
    ''' Writes the value at nPos and at the positions 7 and 14 above and below it; upper ones must
    ''' not exceed NotenPosMax and lower ones must stay above 0. With nPos 10 and NotenPosMax 30,
    ''' positions 10, 17, 24 and 3 are set, while -4 is skipped.
    ''' </summary>
    Private Sub VorzeichenTempSetzen(ByVal nPos As Short, ByVal vorzeichenWert As Short)
        'Halbtöne mit dem Vorzeichen mitstellen die Vorzeichengleich sind
        vorzeichentemp(nPos) = vorzeichenWert
        'Das Kreuz des f (7)
        If nPos + 7 <= NotenPosMax Then vorzeichentemp(nPos + 7) = vorzeichenWert
        'Das Kreuz des f (14)
        If nPos + 14 <= NotenPosMax Then vorzeichentemp(nPos + 14) = vorzeichenWert
        'Das Kreuz des f (7)
        If nPos - 7 > 0 Then vorzeichentemp(nPos - 7) = vorzeichenWert
        'Das Kreuz des f (14)
        If nPos - 14 > 0 Then vorzeichentemp(nPos - 14) = vorzeichenWert
    End Sub

#End Region

End Module
