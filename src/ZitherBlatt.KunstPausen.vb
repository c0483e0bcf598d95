' Derives rest lengths for the NotenBild entries whose column 9 is 2, walking them in Sort order.
' It writes the lengths to NotenBildKunstPausen, splits a gap at a marker entry and flags lengths
' above 48 in NotenBildFehler. KunstPausen must run first: when AkkordBeiPausen is set it ends by
' calling KunstPausenAkkorde, which reads column 1 of NotenBildKunstPausen to fill the chord, Moll
' and Bogen slots, using KunstPausenSchlag98 for Taktart 98. The other routines compute the corner
' points of a cut outline, find the highest available instrument number, and clear or derive the
' chord-letter tables. All of them work on shared module-level arrays.
Imports Zither.GlobaleDaten
Imports System.Math
Imports System.Drawing.Printing
Imports System.Drawing.Font

Partial Module ZitherBlatt

    ''' <summary>
    ''' Walks all entries in sorted order. For the first note-like entry with column 9 equal to 2 it
    ''' stores the pause from time zero up to that entry. For every such entry it measures the gap
    ''' to the next such entry and stores it on that entry, or partly on a marker inside the gap.
    ''' Zero and negative gaps store nothing. A pause above 48 either aborts the first pass with a
    ''' message or only marks the entry.
    ''' </summary>
    Public Sub KunstPausen()
        ' Only the entries this pass reaches are written, so clearing first keeps values and
        ' errors from an earlier run from surviving for entries that now get no rest.
        Array.Clear(NotenBildKunstPausen, 0, NotenBildKunstPausen.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        Dim i, k As Short
        Dim zPointerMinimum As Short = pNotenBildMax
        Dim zPointerFormCresc, zPointerFormDecresc, zPointerFormDur As Short
        Dim zPointerTextKunstpausen As Short
        Dim Taktart As Integer
        Dim StimmenAnfang As Boolean = True
        Dim ZählerVonPause1, ZählerVonPause2 As Short
        Dim PauseVonForm As Short

        Dim zZeitAnfangTakt As Integer
        Dim PausenAnfang As Short
        Dim zPointerFormGleichzeitig, PauseNachMarke, PauseVorMarke As Short

        ' i and every zPointer variable hold positions in the Sort order, not raw NotenBild rows,
        ' so each array access goes through Sort().
        For i = 1 To zPointerMinimum
            Dim FormArt As Short = NotenBild(Sort(i), 4)
            If FormArt = 104 Then
                zPointerFormCresc = i
            ElseIf FormArt = 105 Then
                zPointerFormDecresc = i
            ElseIf FormArt >= 111 And FormArt <= 114 Then
                zPointerFormDur = i
            ElseIf FormArt = 120 Then
                zPointerTextKunstpausen = i
            End If
            ' Codes 2 to 32 (both bounds exclusive of 1 and 33) mark note-like entries; column 9
            ' equal to 2 selects the entries the error message calls the second voice.
            If NotenBild(Sort(i), 4) > 1 And NotenBild(Sort(i), 4) < 33 Then
                If NotenBild(Sort(i), 9) = 2 Then
                    'Wenn erste Viergele Gefunden wurde , komplette Taktlänge feststellen
                    If StimmenAnfang = True Then
                        StimmenAnfang = False
                        ZählerVonPause1 = 1

                        ' The leading pause is the start time of the first such entry; an entry
                        ' starting at time 0 leaves no leading pause.
                        zZeitAnfangTakt = ZeitTaktArray(Sort(i))
                        If zZeitAnfangTakt > 0 Then
                            PauseVonForm = zZeitAnfangTakt
                            If TaktartOffen = True Then
                                Taktart = NotenBildTaktOffen(Sort(i))
                            Else
                                Taktart = GlobaleDaten.Taktart(NotenBild(Sort(i), 1))
                            End If
                            ' For Taktart 24, 38, 68 and 98 the value is halved; for 14, 34 and 44
                            ' it is stored as it is. The value goes to the last Cresc marker if
                            ' one was seen, else to the last Dur marker, else to sorted position
                            ' 1, since ZählerVonPause1 is always 1 here. Example: a first entry at
                            ' 16 under Taktart 68 stores 8.
                            Select Case Taktart
                                Case 24, 38, 68, 98
                                    If zPointerFormCresc > 0 Then
                                        NotenBildKunstPausen(Sort(zPointerFormCresc), 1) = PauseVonForm / 2
                                    ElseIf zPointerFormDur > 0 Then
                                        NotenBildKunstPausen(Sort(zPointerFormDur), 1) = PauseVonForm / 2
                                    Else
                                        NotenBildKunstPausen(Sort(ZählerVonPause1), 1) = PauseVonForm / 2
                                    End If
                                Case 14, 34, 44
                                    If zPointerFormCresc > 0 Then
                                        NotenBildKunstPausen(Sort(zPointerFormCresc), 1) = PauseVonForm
                                    ElseIf zPointerFormDur > 0 Then
                                        NotenBildKunstPausen(Sort(zPointerFormDur), 1) = PauseVonForm
                                    Else
                                        NotenBildKunstPausen(Sort(ZählerVonPause1), 1) = PauseVonForm
                                    End If
                            End Select
                            If zPointerTextKunstpausen > 0 Then _
                            NotenBildKunstpausenTextPointer(Sort(ZählerVonPause1)) = zPointerTextKunstpausen
                            ' The limit of 48 is tested on the value before halving. Only pass 1
                            ' shows the message, sets Abbruch and leaves; on later passes the
                            ' entry is only marked and processing continues.
                            If PauseVonForm > 48 Then
                                'Fehlermeldung
                                NotenBildFehler(Sort(i)) = "zu grosse Kunstpause"
                                NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1)
                                If ZitherBlattDurchgang = 1 Then
                                    MsgBox(frmZitherSprache.UebersetzenSatz("Zu grosse Pause in der 2.Stimme ! --> Gleiche Note wie 1.Stimme einfügen!") & vbNewLine & _
                                    frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Noten sind nach OK rot markiert"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, frmZitherSprache.UebersetzenWort("Notenblatt-Fehler"))
                                    Abbruch = True
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                    ' Taktart is read again for each entry because it comes either from the
                    ' per-entry NotenBildTaktOffen or from the table indexed by the entry's column
                    ' 1.
                    If TaktartOffen = True Then
                        Taktart = NotenBildTaktOffen(Sort(i))
                    Else
                        Taktart = GlobaleDaten.Taktart(NotenBild(Sort(i), 1))
                    End If
                    ' PausenAnfang is the entry's own length in time units, doubled for the same
                    ' Taktart group that is halved on storing. For Taktart 14 or any unlisted
                    ' value it keeps whatever the previous entry left.
                    Select Case Taktart
                        Case 24, 38, 68, 98
                            PausenAnfang = NotenBild(Sort(i), 4) * 2
                        Case 34, 44
                            PausenAnfang = NotenBild(Sort(i), 4)
                    End Select

                    ' Per-entry state is reset here so that markers found for one gap cannot leak
                    ' into the next gap's split.
                    zZeitAnfangTakt = ZeitTaktArray(Sort(i))
                    ZählerVonPause2 = 0
                    zPointerFormGleichzeitig = 0
                    zPointerFormDur = 0
                    zPointerFormCresc = 0
                    zPointerFormDecresc = 0
                    zPointerTextKunstpausen = 0
                    ' Forward scan to the next entry of the same voice. Note-like entries with
                    ' column 5 equal to 0 are passed over, a note-like entry with column 9 equal
                    ' to 2 ends the scan, and other note-like entries are ignored. Any non-note
                    ' entry on the way updates the last-seen marker of its kind.
                    For k = i + 1 To zPointerMinimum
                        If NotenBild(Sort(k), 4) > 1 And NotenBild(Sort(k), 4) < 33 Then
                            If NotenBild(Sort(k), 5) = 0 Then
                            ElseIf NotenBild(Sort(k), 9) = 2 Then
                                ZählerVonPause2 = k
                                Exit For
                            End If
                        Else
                            Dim FormArtFolge As Short = NotenBild(Sort(k), 4)
                            If FormArtFolge >= 111 And FormArtFolge <= 114 Then
                                zPointerFormDur = k
                            ElseIf FormArtFolge = 104 Then
                                zPointerFormCresc = k
                            ElseIf FormArtFolge = 105 Then
                                zPointerFormDecresc = k
                            ElseIf FormArtFolge = 120 Then
                                zPointerTextKunstpausen = k
                            End If
                        End If
                    Next
                    ' The gap is the next entry's start minus this entry's end. Example under
                    ' Taktart 24: this entry at 16 with code 8 gives PausenAnfang 16; a next entry
                    ' at 40 gives 40 − 16 − 16 = 8, later stored as 4. Adjacent or overlapping
                    ' entries give 0 or less, and nothing is stored.
                    If ZählerVonPause2 > 0 Then
                        PauseVonForm = ZeitTaktArray(Sort(ZählerVonPause2)) - zZeitAnfangTakt - PausenAnfang
                        If PauseVonForm > 0 Then
                            ' A marker between the two notes splits the gap: PauseVorMarke is
                            ' the part before it, PauseNachMarke the part after. Example:
                            ' note at 16 of length 8, marker at 32, next note at 40 gives 8 and 8.
                            ' The checks run 105, 104, then 111 to 114, so when several lie in the
                            ' gap the last match sets the split. Column 2 gets an odd code on the
                            ' note and the next even code on the marker.
                            If zPointerFormDecresc > 0 Then
                                PauseVorMarke = ZeitTaktArray(Sort(zPointerFormDecresc)) - zZeitAnfangTakt - PausenAnfang
                                PauseNachMarke = ZeitTaktArray(Sort(ZählerVonPause2)) - ZeitTaktArray(Sort(zPointerFormDecresc))
                                If PauseVorMarke > 0 Or PauseNachMarke > 0 Then
                                    zPointerFormGleichzeitig = zPointerFormDecresc
                                    If PauseVorMarke > 0 Then NotenBildKunstPausen(Sort(i), 2) = 3
                                    If PauseNachMarke > 0 Then NotenBildKunstPausen(Sort(zPointerFormGleichzeitig), 2) = 4
                                End If
                            End If
                            If zPointerFormCresc > 0 Then
                                PauseVorMarke = ZeitTaktArray(Sort(zPointerFormCresc)) - zZeitAnfangTakt - PausenAnfang
                                PauseNachMarke = ZeitTaktArray(Sort(ZählerVonPause2)) - ZeitTaktArray(Sort(zPointerFormCresc))
                                If PauseVorMarke > 0 Or PauseNachMarke > 0 Then
                                    zPointerFormGleichzeitig = zPointerFormCresc
                                    If PauseVorMarke > 0 Then NotenBildKunstPausen(Sort(i), 2) = 5
                                    If PauseNachMarke > 0 Then NotenBildKunstPausen(Sort(zPointerFormGleichzeitig), 2) = 6
                                End If
                            End If
                            If zPointerFormDur > 0 Then
                                PauseVorMarke = ZeitTaktArray(Sort(zPointerFormDur)) - zZeitAnfangTakt - PausenAnfang
                                PauseNachMarke = ZeitTaktArray(Sort(ZählerVonPause2)) - ZeitTaktArray(Sort(zPointerFormDur))
                                If PauseVorMarke > 0 Or PauseNachMarke > 0 Then
                                    zPointerFormGleichzeitig = zPointerFormDur
                                    If PauseVorMarke > 0 Then NotenBildKunstPausen(Sort(i), 2) = 1
                                    If PauseNachMarke > 0 Then NotenBildKunstPausen(Sort(zPointerFormGleichzeitig), 2) = 2
                                End If
                            End If
                            ' The text marker found inside the gap is linked to the entry that
                            ' starts the gap.
                            If zPointerTextKunstpausen > 0 Then _
                            NotenBildKunstpausenTextPointer(Sort(i)) = zPointerTextKunstpausen
                        End If
                    Else
                        ' With no later entry of this voice, the pause is built from the lengths
                        ' (column 4, not doubled) of later note-like entries with column 5 equal
                        ' to 0 or column 9 equal to 1 that start at a different time. The sum
                        ' stops at 48, so the limit check below can fire only from the other
                        ' branch.
                        PauseVonForm = 0
                        For k = i + 1 To zPointerMinimum
                            If NotenBild(Sort(k), 4) > 1 And NotenBild(Sort(k), 4) < 33 Then
                                If NotenBild(Sort(k), 5) = 0 Or NotenBild(Sort(k), 9) = 1 Then
                                    If ZeitTaktArray(Sort(i)) = ZeitTaktArray(Sort(k)) Then
                                        Continue For
                                    Else
                                        PauseVonForm = PauseVonForm + NotenBild(Sort(k), 4)
                                    End If
                                    If PauseVonForm > 48 Then
                                        PauseVonForm = 48
                                        Exit For
                                    End If
                                End If
                            End If
                        Next
                    End If
                    ' When a marker split happened for this entry, the part before the marker goes
                    ' to the entry and the part after it goes to the marker's own row. Otherwise
                    ' the whole gap goes to the entry. Taktart 14 and unlisted values store
                    ' nothing here.
                    If PauseVonForm > 0 Then
                        Select Case Taktart
                            Case 24, 38, 68, 98
                                If zPointerFormGleichzeitig > 0 Then
                                    NotenBildKunstPausen(Sort(i), 1) = PauseVorMarke / 2
                                    NotenBildKunstPausen(Sort(zPointerFormGleichzeitig), 1) = PauseNachMarke / 2
                                Else
                                    NotenBildKunstPausen(Sort(i), 1) = PauseVonForm / 2
                                End If
                            Case 34, 44
                                If zPointerFormGleichzeitig > 0 Then
                                    NotenBildKunstPausen(Sort(i), 1) = PauseVorMarke
                                    NotenBildKunstPausen(Sort(zPointerFormGleichzeitig), 1) = PauseNachMarke
                                Else
                                    NotenBildKunstPausen(Sort(i), 1) = PauseVonForm
                                End If
                        End Select
                    End If
                    ' Exit For left k at ZählerVonPause2, so both the current entry and the next
                    ' same-voice entry get the error text. Only the current entry records its
                    ' column-1 value in NotenBildFehlerZeile.
                    If PauseVonForm > 48 Then
                        'Fehlermeldung
                        NotenBildFehler(Sort(i)) = "zu grosse Kunstpause"
                        NotenBildFehler(Sort(k)) = "zu grosse Kunstpause"
                        NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1)
                        If ZitherBlattDurchgang = 1 Then
                            MsgBox(frmZitherSprache.UebersetzenSatz("Zu grosse Pause in der 2.Stimme ! --> Gleiche Note wie 1.Stimme einfügen!") & vbNewLine & _
                            frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Noten sind nach OK rot markiert"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OkOnly, frmZitherSprache.UebersetzenWort("Notenblatt-Fehler"))
                            Abbruch = True
                            Exit Sub
                        End If
                    End If
                End If
            End If
        Next
        ' Chord filling depends on the rest lengths just stored, so it has to come after the loop.
        If AkkordBeiPausen > 0 Then KunstPausenAkkorde()

    End Sub

    ''' <summary>
    ''' For each entry with a stored rest, finds the chord in force and fills per-beat chord, Moll
    ''' and Bogen slots for that entry. It scans from the start up to the next second-voice entry
    ''' and tracks the last bar entry, the current and previous chord with their times, the codes
    ''' attached to each chord, and whether accompaniment is stopped. It then writes one slot per
    ''' beat until the rest's beat count is used up.
    ''' </summary>
    Public Sub KunstPausenAkkorde()
        ' ******************************************************************************************************
        '       
        '        verstellbare begleitende Akkorde bei Kunstpausen             18.11.2013
        '       
        ' ******************************************************************************************************
        Dim i, k, l As Integer
        Dim Zählzeit As Integer
        Dim PausenZeit, PausenZeitAnzahl, PausenZeitVorher As Integer
        Dim BegleitBogenCode As Integer
        Dim BegleitSchlagMaximum As Integer
        Dim BegleitZeitFaktor As Integer
        Dim BegleitZeitMaximum As Integer
        ' Index l of this array selects the slot pattern: value 1 writes Chr(code) and value 2
        ' writes Chr(code + 32), the ASCII lower-case form. Index 0 is unused.
        Dim BegleitSchläge(10) As Integer 'bis zu drei Akkorden pro Zeile - pro Akkord bis 8 Schläge

        ' Entries that end up with no chord keep cleared slots instead of values from an earlier
        ' run.
        Array.Clear(NotenBildKunstPausenAkkorde, 0, NotenBildKunstPausenAkkorde.Length)
        Array.Clear(NotenBildKunstPausenMoll, 0, NotenBildKunstPausenMoll.Length)
        Array.Clear(NotenBildKunstPausenAkkordBogen, 0, NotenBildKunstPausenAkkordBogen.Length)

        For i = 1 To pNotenBildMax
            Dim Taktart As Integer
            If TaktartOffen = True Then
                Taktart = NotenBildTaktOffen(Sort(i))
            Else
                Taktart = GlobaleDaten.Taktart(NotenBild(Sort(i), 1))
            End If
            ' The array is not cleared for each i, so an unlisted Taktart reuses the pattern and
            ' maximum left by the previous entry.
            Select Case Taktart
                Case 34, 38, 98
                    BegleitSchläge(1) = 1 : BegleitSchläge(2) = 2 : BegleitSchläge(3) = 2
                    BegleitSchläge(4) = 1 : BegleitSchläge(5) = 2 : BegleitSchläge(6) = 2
                    BegleitSchlagMaximum = 3
                Case 68
                    BegleitSchläge(1) = 1 : BegleitSchläge(2) = 2 : BegleitSchläge(3) = 2
                    BegleitSchläge(4) = 1 : BegleitSchläge(5) = 2 : BegleitSchläge(6) = 2
                    BegleitSchläge(7) = 1 : BegleitSchläge(8) = 2 : BegleitSchläge(9) = 2
                    BegleitSchlagMaximum = 6
                Case 14, 24, 44
                    BegleitSchläge(1) = 1 : BegleitSchläge(2) = 2 : BegleitSchläge(3) = 1
                    BegleitSchläge(4) = 2 : BegleitSchläge(5) = 1 : BegleitSchläge(6) = 2
                    BegleitSchläge(7) = 1 : BegleitSchläge(8) = 2
                    BegleitSchlagMaximum = 4
            End Select

            Dim notenBildSchlag98 As Boolean = False
            ' For every listed Taktart a beat is 8 time units after multiplying by the factor, so
            ' lengths doubled in KunstPausen (factor 2) map back onto the same beat grid.
            Select Case Taktart
                Case 34, 44
                    BegleitZeitFaktor = 1 : BegleitZeitMaximum = 8
                Case 24, 38, 68
                    BegleitZeitFaktor = 2 : BegleitZeitMaximum = 8
                Case 98
                    BegleitZeitFaktor = 2 : BegleitZeitMaximum = 8 : notenBildSchlag98 = True
            End Select

            If NotenBildKunstPausen(Sort(i), 1) > 0 Then
                ' In VB a block-level Dim without an initializer keeps its value from the previous
                ' pass, so the chord, Moll, Bogen, bar and stop state carry over between rests.
                ' Only zZeitTaktstrich, which has an initializer, starts again at -1.
                Dim zMollCodeAkt, zMollCodeVorher As Integer
                Dim zZeitTaktstrichVorher As Integer
                Dim zZeitTaktstrich As Integer = -1
                Dim zAkkordCodeAkt, zAkkordCodeVorher As Integer
                Dim zBogenCodeVorher, zBogenCodeAkt As Integer
                Dim BegleitMollCode As Integer
                Dim BegleitungGestoppt As Boolean

                ' The scan always starts at 1 so that the chord and bar state at k reflects every
                ' entry before it, including those before i.
                For k = 1 To pNotenBildMax
                    If NotenBildBegleitungStop(Sort(k)) = 1 Then
                        BegleitungGestoppt = True
                    End If
                    If NotenBildBegleitungStop(Sort(k)) = 2 Then
                        BegleitungGestoppt = False
                    End If
                    Dim zZeichenCode As Integer = NotenBild(Sort(k), 4)
                    ' A new chord (65 to 81) shifts the current chord, time, Bogen and Moll into
                    ' the previous slots and clears the current Bogen and Moll. A later 106 or 109
                    ' therefore belongs to the newest chord.
                    Select Case zZeichenCode
                        Case 103
                            zZeitTaktstrichVorher = zZeitTaktstrich
                            zZeitTaktstrich = ZeitTaktArray(Sort(k))
                        Case 65 To 81
                            zAkkordCodeVorher = zAkkordCodeAkt
                            zAkkordCodeAkt = zZeichenCode
                            PausenZeitVorher = PausenZeit
                            PausenZeit = ZeitTaktArray(Sort(k))
                            zBogenCodeVorher = zBogenCodeAkt
                            zBogenCodeAkt = 0
                            zMollCodeVorher = zMollCodeAkt
                            zMollCodeAkt = 0
                        Case 106
                            zBogenCodeVorher = zBogenCodeAkt
                            zBogenCodeAkt = zZeichenCode
                        Case 109
                            zMollCodeVorher = zMollCodeAkt
                            zMollCodeAkt = zZeichenCode
                    End Select
                    ' Only the first second-voice entry after i is used; the Exit For below ends
                    ' the scan there.
                    If k > i Then
                        If NotenBild(Sort(k), 9) = 2 Then
                            Zählzeit = 1
                            If NotenBild(Sort(k), 4) > 1 And NotenBild(Sort(k), 4) < 33 Then
                                ' zZeitTaktstrich starts at -1 for each rest, so the
                                ' start count is computed only after an entry of kind 103 has been
                                ' passed and zZeitTaktstrichVorher is not negative; otherwise
                                ' counting starts at 1.
                                If zZeitTaktstrichVorher >= 0 And zZeitTaktstrich > 0 Then 'AnzahlNachschlaege ermitteln
                                    If NotenBild(Sort(i), 4) > 1 And NotenBild(Sort(i), 4) < 33 Then
                                        ' The start beat is the end of entry i, measured from the
                                        ' previous bar, in beats plus one. Example: previous bar
                                        ' at 0, i at 16 with code 8 and factor 2 gives (16 + 16) /
                                        ' 8 + 1 = 5. The Double result is rounded to the nearest
                                        ' integer, with halves going to even, when assigned. With
                                        ' a maximum of 4 this wraps to 1 and moves
                                        ' PausenZeitVorher on by 32.
                                        Zählzeit = (ZeitTaktArray(Sort(i)) + NotenBild(Sort(i), 4) * BegleitZeitFaktor - zZeitTaktstrichVorher) / BegleitZeitMaximum + 1
                                    End If
                                End If
                                If Zählzeit > BegleitSchlagMaximum Then
                                    Zählzeit = Zählzeit - BegleitSchlagMaximum
                                    PausenZeitVorher = PausenZeitVorher + BegleitSchlagMaximum * BegleitZeitMaximum
                                End If
                            End If
                            'Anzahl aus Kunstpause ermitteln, wie oft begleitender Akkord
                            PausenZeitAnzahl = (NotenBildKunstPausen(Sort(i), 1) * BegleitZeitFaktor) / BegleitZeitMaximum
                            Do
                                Dim BegleitAkkordCode As Integer = 0
                                BegleitMollCode = 0
                                ' If entry i starts before the newest chord's time but not before
                                ' the previous chord's time, the previous chord and its codes
                                ' apply; otherwise the newest chord applies.
                                If ZeitTaktArray(Sort(i)) >= PausenZeitVorher And ZeitTaktArray(Sort(i)) < PausenZeit And zAkkordCodeVorher > 0 Then
                                    BegleitAkkordCode = zAkkordCodeVorher
                                    BegleitMollCode = zMollCodeVorher
                                    BegleitBogenCode = zBogenCodeVorher
                                Else
                                    BegleitAkkordCode = zAkkordCodeAkt
                                    BegleitMollCode = zMollCodeAkt
                                    BegleitBogenCode = zBogenCodeAkt
                                End If
                                Do
                                    ' For Taktart 98 the count goes through KunstPausenSchlag98,
                                    ' so only counts 1, 4 and 7 reach slots 1 to 3; every other
                                    ' count gives 0, which writes nothing but still uses up a
                                    ' beat.
                                    l = Zählzeit
                                    If notenBildSchlag98 Then
                                        l = KunstPausenSchlag98(Zählzeit)
                                    End If
                                    ' The stop state is taken as it stood when the scan reached k,
                                    ' set by code 1 and cleared by code 2 of
                                    ' NotenBildBegleitungStop.
                                    If BegleitungGestoppt = False Then
                                        If l > 0 Then
                                            If BegleitSchläge(l) = 1 Then
                                                If BegleitAkkordCode > 0 Then
                                                    NotenBildKunstPausenAkkorde(Sort(i), l) = Chr(BegleitAkkordCode)
                                                    NotenBildKunstPausenAkkordBogen(Sort(i), l) = BegleitBogenCode
                                                End If
                                            End If
                                            ' A pattern-2 slot gets the lower-case chord only when
                                            ' no Bogen code is attached. A pattern-1 slot always
                                            ' also records the Bogen code.
                                            If BegleitSchläge(l) = 2 And BegleitBogenCode = 0 Then
                                                If BegleitAkkordCode > 0 Then
                                                    NotenBildKunstPausenAkkorde(Sort(i), l) = Chr(BegleitAkkordCode + 32)
                                                End If
                                            End If
                                            If BegleitMollCode > 0 Then NotenBildKunstPausenMoll(Sort(i), l) = Chr(BegleitMollCode)
                                        End If
                                    End If
                                    PausenZeitAnzahl = PausenZeitAnzahl - 1
                                    ' The count stops rising at 6, or at 9 for Taktart 98. Once it
                                    ' is past BegleitSchlagMaximum, the inner loop runs only once
                                    ' per outer pass, still using up a beat.
                                    If Zählzeit < 6 OrElse (notenBildSchlag98 AndAlso Zählzeit < 9) Then Zählzeit = Zählzeit + 1
                                Loop Until Zählzeit > BegleitSchlagMaximum Or PausenZeitAnzahl <= 0
                                ' Each inner pass uses up at least one beat, so the outer loop
                                ' ends after at most PausenZeitAnzahl passes, even when the count
                                ' is past the maximum.
                                If PausenZeitAnzahl > 0 Then PausenZeitVorher = PausenZeitVorher + 1
                            Loop Until PausenZeitAnzahl <= 0
                            Exit For
                        End If
                    End If
                Next
            End If
        Next
    End Sub



    ''' <summary>
    ''' Maps counts 1, 4 and 7 to slots 1, 2 and 3; any other count gives 0, which
    ''' KunstPausenAkkorde skips through its l &gt; 0 test.
    ''' </summary>
    Public Function KunstPausenSchlag98(ByVal schlag As Integer) As Integer
        ' ******************************************************************************************************
        '       
        '        verstellbare begleitende Akkorde bei Kunstpausen (2/2)             18.11.2013
        '       
        ' ******************************************************************************************************
        Dim Ergebniss As Integer = 0
        If schlag = 1 Then Ergebniss = 1
        If schlag = 4 Then Ergebniss = 2
        If schlag = 7 Then Ergebniss = 3

        Return Ergebniss
    End Function

    ''' <summary>
    ''' Computes five X/Y points of a cut outline for the current instrument, relative to the
    ''' reference string and the left margin GrafikLinksMax. The slanted edge is derived from a
    ''' right triangle whose vertical side spans 9 string spacings and whose hypotenuse is the
    ''' instrument's slanted length.
    ''' </summary>
    Public Sub AbschneidMasseBerechnen()

        Dim AbschneidKoteH, AbschneidKotenV, AbschneidSeiteH, AbschneidSeiteV As Single
        ' Region 2 spacing is used when the instrument has a second string region; otherwise
        ' region 1 spacing is used.
        Dim AbschneidSchrägeLänge As Single = AbschneidDreieckSchräge(InstrumentNummer)
        If Bereich2AnfangSaite(InstrumentNummer) > 0 Then
            AbschneidSeiteV = 9 * SaitenAbstand2
        Else
            AbschneidSeiteV = 9 * SaitenAbstand1
        End If

        ' The horizontal side follows from Pythagoras. Example: slanted length 15 and vertical
        ' side 9 give 12 and a factor of 12 / 9 ≈ 1.33. A slanted length shorter than the vertical
        ' side makes Math.Sqrt return NaN, which then runs through every point derived from the
        ' factor.
        AbschneidSeiteH = Sqrt(AbschneidSchrägeLänge * AbschneidSchrägeLänge - AbschneidSeiteV * AbschneidSeiteV)
        AbschneidKoteH = 7
        AbschneidMassSchrägeFaktor = AbschneidSeiteH / AbschneidSeiteV

        'Abschneidwinkel berechnen

        If ZeichnenQuer = True Then
            ' In landscape drawing the top point moves along the slant by the page-size difference
            ' divided by the factor.
            AbschneidKotenV = AbschneidDreieckXoben(InstrumentNummer) + (A4Höhe - A4Breite) / AbschneidMassSchrägeFaktor
        Else
            AbschneidKotenV = AbschneidDreieckXoben(InstrumentNummer)
        End If

        ' The reference string's offset is subtracted so X is measured from it. Past the start of
        ' region 2, the region-1 span plus the region-2 spacings are removed; otherwise
        ' (ReferenzSaite − 1) region-1 spacings are removed.
        If Bereich2AnfangSaite(InstrumentNummer) > 0 Then
            If ReferenzSaite > Bereich2AnfangSaite(InstrumentNummer) Then
                AbschneidMassX(1) = AbschneidKotenV - Bereich1AnfangEndeAbstand(InstrumentNummer) + GrafikLinksMax - (ReferenzSaite - Bereich2AnfangSaite(InstrumentNummer)) * SaitenAbstand2
            Else
                AbschneidMassX(1) = AbschneidKotenV + GrafikLinksMax - (ReferenzSaite - 1) * SaitenAbstand1
            End If
        Else
            AbschneidMassX(1) = AbschneidKotenV + GrafikLinksMax - (ReferenzSaite - 1) * SaitenAbstand1
        End If
        AbschneidMassY(1) = 0

        ' The right edge sits 7 units beyond both region spans and is shifted by the same
        ' reference-string offset as X(1).
        AbschneidMassX(2) = Bereich1AnfangEndeAbstand(InstrumentNummer) + Bereich2AnfangEndeAbstand(InstrumentNummer) + GrafikLinksMax + AbschneidKoteH
        If Bereich2AnfangSaite(InstrumentNummer) > 0 Then
            If ReferenzSaite > Bereich2AnfangSaite(InstrumentNummer) Then
                AbschneidMassX(2) = AbschneidMassX(2) - Bereich1AnfangEndeAbstand(InstrumentNummer) - (ReferenzSaite - Bereich2AnfangSaite(InstrumentNummer)) * SaitenAbstand2
            Else
                AbschneidMassX(2) = AbschneidMassX(2) - (ReferenzSaite - 1) * SaitenAbstand1
            End If
        Else
            AbschneidMassX(2) = AbschneidMassX(2) - (ReferenzSaite - 1) * SaitenAbstand1
        End If

        ' The drop of the slanted edge between X(1) and X(2), so points 1 and 2 lie on the same
        ' slope.
        AbschneidMassY(2) = (AbschneidMassX(2) - AbschneidMassX(1)) * AbschneidMassSchrägeFaktor
        ' Points 3 and 4 close the shape along the corrected bottom edge BlattEndeUntenKorr, from
        ' the right edge back to X = 0.
        AbschneidMassX(3) = AbschneidMassX(2)
        AbschneidMassY(3) = BlattEndeUntenKorr
        AbschneidMassX(4) = 0
        AbschneidMassY(4) = BlattEndeUntenKorr

        'Korrektur, wenn rechts verdeckt

        AbschneidMassX(5) = AbschneidMassX(1) + (A4Höhe - A4Breite) / AbschneidMassSchrägeFaktor
        ' Point 5 lies on the slant at the height of the page-size difference, offset from X(1) by
        ' the same horizontal run as in the landscape shift.
        AbschneidMassY(5) = A4Höhe - A4Breite


    End Sub


    ''' <summary>
    ''' Sets MaxInstrument to the highest number from 1 to 9 whose InstrumentNummerVorhanden flag is
    ''' 1, or 0 if none is, and uses it as the scrollbar limit.
    ''' </summary>
    Public Sub InstrumentMaximumBerechnen()
        '--------------------------------------------------------------------------------
        '
        '       Größtmögliches Instrument in Liste finden
        '
        '--------------------------------------------------------------------------------

        MaxInstrument = 0

        ' j rises, so every flagged j is larger than any earlier one, and the last flagged number
        ' wins.
        For j As Int16 = 1 To 9
            If InstrumentNummerVorhanden(j) = 1 Then
                Select Case j
                    Case Is > MaxInstrument
                        MaxInstrument = j
                End Select
            End If
        Next

        ' With no instrument flagged, the scrollbar maximum becomes 0.
        frmZither.vscInstrument.Maximum = MaxInstrument

    End Sub
    ''' <summary>
    ''' Clears both name lines and the 12 chord names for instruments 1 to 9; index 0 of these
    ''' arrays is left untouched.
    ''' </summary>
    Public Sub ZitherArrayLöschen()
        For I As Short = 1 To 9
            InstrumentNameZeile1(I) = ""
            InstrumentNameZeile2(I) = ""
            For K As Short = 1 To 12
                ZitherAkkorde(K, I) = ""
            Next
        Next
    End Sub
    ''' <summary>
    ''' Fills row i of AkkordBuchstabe from the instrument's chord name i: column 1 gets an
    ''' upper-case character, column 2 the same plus 32, and column 3 "" or "m". These pairs match
    ''' the Chr(code) and Chr(code + 32) forms written in KunstPausenAkkorde.
    ''' </summary>
    Public Sub AkkordBuchstabenAblegen(ByVal instrumentNr As Integer)

        ' Rows whose name is empty or not recognised stay cleared.
        Array.Clear(AkkordBuchstabe, 0, AkkordBuchstabe.Length)

        Dim i As Short
        Dim AkkordBuchstabeInt, AkkordBuchstabeLen As Short
        For i = 1 To 12
            ' In VB, Nothing compares equal to "", so both unset and empty names are skipped.
            If ZitherAkkorde(i, instrumentNr) > "" Then
                Dim col As String = ZitherAkkorde(i, instrumentNr)
                AkkordBuchstabeLen = Len(col)
                ' A single upper-case letter A to H gives suffix "", and a lower-case a to h gives
                ' "m"; both produce the same upper and lower pair. Any other single character
                ' leaves the row cleared.
                If AkkordBuchstabeLen = 1 Then
                    AkkordBuchstabeInt = Asc(col)
                    If AkkordBuchstabeInt >= 65 And AkkordBuchstabeInt <= 72 Then
                        AkkordBuchstabe(i, 1) = Chr(AkkordBuchstabeInt)
                        AkkordBuchstabe(i, 2) = Chr(AkkordBuchstabeInt + 32)
                        AkkordBuchstabe(i, 3) = ""
                    End If
                    If AkkordBuchstabeInt >= 97 And AkkordBuchstabeInt <= 104 Then
                        AkkordBuchstabe(i, 1) = Chr(AkkordBuchstabeInt - 32)
                        AkkordBuchstabe(i, 2) = Chr(AkkordBuchstabeInt)
                        AkkordBuchstabe(i, 3) = "m"
                    End If
                End If
                ' Multi-character names map to fixed codes. An upper-case initial gives suffix "",
                ' a lower-case initial gives "m", and both spellings share one code. An unlisted
                ' name leaves the code at 0.
                If AkkordBuchstabeLen > 1 Then
                    AkkordBuchstabeInt = 0
                    Select Case col
                        Case "Es" : AkkordBuchstabeInt = 79 : AkkordBuchstabe(i, 3) = ""
                        Case "As" : AkkordBuchstabeInt = 75 : AkkordBuchstabe(i, 3) = ""
                        Case "Des" : AkkordBuchstabeInt = 78 : AkkordBuchstabe(i, 3) = ""
                        Case "Fis" : AkkordBuchstabeInt = 80 : AkkordBuchstabe(i, 3) = ""
                        Case "Cis" : AkkordBuchstabeInt = 77 : AkkordBuchstabe(i, 3) = ""
                        Case "Gis" : AkkordBuchstabeInt = 81 : AkkordBuchstabe(i, 3) = ""

                        Case "es" : AkkordBuchstabeInt = 79 : AkkordBuchstabe(i, 3) = "m"
                        Case "as" : AkkordBuchstabeInt = 75 : AkkordBuchstabe(i, 3) = "m"
                        Case "des" : AkkordBuchstabeInt = 78 : AkkordBuchstabe(i, 3) = "m"
                        Case "fis" : AkkordBuchstabeInt = 80 : AkkordBuchstabe(i, 3) = "m"
                        Case "cis" : AkkordBuchstabeInt = 77 : AkkordBuchstabe(i, 3) = "m"
                        Case "gis" : AkkordBuchstabeInt = 81 : AkkordBuchstabe(i, 3) = "m"
                    End Select
                    ' Columns 1 and 2 are filled only for a matched name, but the suffix in column
                    ' 3 is set inside each Case.
                    If AkkordBuchstabeInt > 0 Then
                        AkkordBuchstabe(i, 1) = Chr(AkkordBuchstabeInt)
                        AkkordBuchstabe(i, 2) = Chr(AkkordBuchstabeInt + 32)
                    End If
                End If
            End If
        Next

    End Sub


End Module
