' Converts rows of the shared NotenBild store to another time signature, and transposes one row's
' chord letters and note positions between keys. TransponierenTakt works in phases. It checks rows
' whose Taktart is 24, 38 or 68 and records in TransponierenTaktAufteilung where a value crosses
' half a bar. It then splits those values, inserts boundary elements, moves second-voice parts,
' doubles short values and finally rewrites Taktart. Each pass walks elements in Sort order, so
' SortierenNotenBild must run after appending and before the next pass. TransponierenAkkorde
' refills TonLeiter through TonLeiterFüllen before stepping letters around it, while
' TransponierenNoten shifts position indices by a step count taken from TonartAlt and TonartNeu.
Partial Module SubRoutinen
    ''' <summary>
    ''' The phases run in a fixed order: check, split (Taktart 68 rows only), boundary insertion,
    ''' voice-2 moves, doubling, and the Taktart rewrite. Any check message ends the routine before
    ''' NotenBild itself is changed.
    ''' </summary>
    Public Sub TransponierenTakt()
        Dim x As Integer
        Dim y As Integer
        Dim StimmeNummer As Integer
        Dim Zeile, Zeichen As Integer
        Dim z As Integer
        Dim UebertragVorher As Integer
        Dim UebertragNachher As Integer
        Dim StartNachher As Integer
        Dim xMerkerTransponierenE1, xMerkerTransponierenE2 As Integer

        ' Set to 1 for each row whose Taktart is 24, 38 or 68; every later pass touches only rows
        ' flagged here.
        Dim TaktZeile(10) As Integer
        Dim StatusMeldung As String = ""
        Dim Transponieren42Takt As Boolean = False
        Dim Transponieren98Takt As Boolean = False
        Dim Transponieren11Takt As Boolean = False
        ' These limits drive the check: values above 16 fail on Taktart 24 rows and values above
        ' 12 fail on Taktart 38 rows. Half of TaktVollbetrag (12) is the running total at which a
        ' Taktart 68 value is split.
        Dim TaktmassVorteiler As Integer = 16
        Dim TaktmassVorteiler2 As Integer = 12
        Dim TaktVollbetrag As Integer = 24
        ' Error marks and split records are indexed by storage index, not Sort position, so they
        ' stay with their element after re-sorting.
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        Array.Clear(TransponierenTaktAufteilung, 0, TransponierenTaktAufteilung.Length)

        'Prüfungen
        ObersteZeile = 1
        ' Rows with 98 or 11 only set a flag. Conversion goes ahead whenever at least one 24, 38
        ' or 68 row exists, even if 98 or 11 rows are also present.
        For Zeile = 1 To ZeilenMax
            Select Case Taktart(Zeile)
                Case 24, 38, 68
                    TaktZeile(Zeile) = 1
                    Transponieren42Takt = True
                Case 98
                    Transponieren98Takt = True
                Case 11
                    Transponieren11Takt = True
            End Select
        Next Zeile
        ' With nothing to convert, a status text is still set, so the routine leaves through the
        ' error path below.
        If Transponieren42Takt = False Then
            If Transponieren98Takt = False And Transponieren11Takt = False Then
                StatusMeldung = frmZitherSprache.UebersetzenSatz(" --> ist schon Viertel-Takt")
            End If
            If Transponieren98Takt = True Then StatusMeldung = frmZitherSprache.UebersetzenSatz(" --> 9/8 Takt kann nicht transponiert werden")
            If Transponieren11Takt = True Then StatusMeldung = frmZitherSprache.UebersetzenSatz(" --> 1/1 Takt kann nicht transponiert werden")
        Else
            ' Each bar keeps two running totals: UebertragVorher sums voices 0 and 1, and
            ' UebertragNachher sums voices 0 and 2, so voice 0 counts in both.
            UebertragVorher = 0
            UebertragNachher = 0
            For y = 1 To pNotenBildMax
                Zeichen = NotenBild(Sort(y), 4)
                Zeile = NotenBild(Sort(y), 1)
                StimmeNummer = NotenBild(Sort(y), 9)
                If TaktZeile(Zeile) = 1 Then
                    ' Code 103 restarts both totals; the passes below treat it as the bar
                    ' boundary.
                    If Zeichen = 103 Then
                        UebertragVorher = 0
                        UebertragNachher = 0
                    End If
                    ' Only codes 2 to 32 are counted as durations; other codes pass unchecked.
                    If Zeichen >= 2 And Zeichen <= 32 Then
                        Select Case Taktart(Zeile)
                            Case 24
                                If Zeichen > TaktmassVorteiler Then
                                    NotenBildFehler(Sort(y)) = "Taktumwandlung nok"
                                    NotenBildFehlerZeile(Sort(y)) = NotenBild(Sort(y), 1)
                                    StatusMeldung = frmZitherSprache.UebersetzenSatz(" --> zu Grosse Notenwerte")
                                End If
                            Case 38
                                If Zeichen > TaktmassVorteiler2 Then
                                    NotenBildFehler(Sort(y)) = "Taktumwandlung nok"
                                    NotenBildFehlerZeile(Sort(y)) = NotenBild(Sort(y), 1)
                                    StatusMeldung = frmZitherSprache.UebersetzenSatz(" --> zu Grosse Notenwerte")
                                End If
                            Case 68
                                ' Only voice 0 values above 8 are rejected here; other voices go
                                ' on to the split logic.
                                If StimmeNummer = 0 And Zeichen > 8 Then
                                    NotenBildFehler(Sort(y)) = "Taktumwandlung nok"
                                    NotenBildFehlerZeile(Sort(y)) = NotenBild(Sort(y), 1)
                                    StatusMeldung = frmZitherSprache.UebersetzenSatz("Zu Grosse Pausenwerte  --> durch Viertel-Pausen ersetzen")
                                End If
                                If StimmeNummer < 2 Then
                                    UebertragVorher = UebertragVorher + NotenBild(Sort(y), 4)
                                    ' When a total passes 12, the element is recorded: (,3) holds
                                    ' its x position, (,2) the part above 12, and (,1) the rest.
                                    ' Example: values 6, 4, 6 give totals 6, 10, 16, so the third
                                    ' element stores 4 and 2, and the total restarts at 0 rather
                                    ' than at the overflow.
                                    If UebertragVorher > TaktVollbetrag / 2 Then
                                        TransponierenTaktAufteilung(Sort(y), 3) = NotenBild(Sort(y), 2)
                                        TransponierenTaktAufteilung(Sort(y), 2) = UebertragVorher - TaktVollbetrag / 2
                                        TransponierenTaktAufteilung(Sort(y), 1) = _
                                            NotenBild(Sort(y), 4) - TransponierenTaktAufteilung(Sort(y), 2)
                                        UebertragVorher = 0
                                    End If
                                End If
                                ' This is the same split for the second total; a voice 0 element
                                ' recorded by both blocks keeps the values written here.
                                If StimmeNummer = 2 Or StimmeNummer = 0 Then
                                    UebertragNachher = UebertragNachher + NotenBild(Sort(y), 4)
                                    If UebertragNachher > TaktVollbetrag / 2 Then
                                        TransponierenTaktAufteilung(Sort(y), 3) = NotenBild(Sort(y), 2)
                                        TransponierenTaktAufteilung(Sort(y), 2) = UebertragNachher - TaktVollbetrag / 2
                                        TransponierenTaktAufteilung(Sort(y), 1) = _
                                            NotenBild(Sort(y), 4) - TransponierenTaktAufteilung(Sort(y), 2)
                                        UebertragNachher = 0
                                    End If
                                End If
                        End Select
                    End If
                End If
            Next y
        End If
        ' Any non-empty status aborts. In control mode no box is shown and only
        ' TransponierenKontrolleMisslungen is raised.
        If StatusMeldung <> "" Then
            If TransponierenKontrolleAktiv = False Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Takt transponieren nicht möglich !") & vbCrLf & _
                StatusMeldung & vbCrLf & _
                frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Noten oder Pausen sind nach OK rot markiert"), _
                 MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Transponier-Fehler"))
            Else
                TransponierenKontrolleMisslungen = True
            End If
            Abbruch = True
            'Meldungsposition korrigieren
            For y = 1 To pNotenBildMax
                If NotenBildFehlerZeile(Sort(y)) > 0 Then
                    ObersteZeile = NotenBildFehlerZeile(Sort(y))
                    Exit For
                End If
            Next y
            Exit Sub
        End If

        '  Takt umwandeln
        z = pNotenBildMax + 1
        For y = 1 To pNotenBildMax
            If Taktart(NotenBild(Sort(y), 1)) = 68 And TransponierenTaktAufteilung(Sort(y), 1) > 0 Then z = z + 2
        Next y
        If z > pNotenBildMax + 1 And z > SpeicherVoll Then
            If TransponierenKontrolleAktiv = False Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Notenblatt-Speicher voll !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenSatz("Fehler Takt-Transponieren"))
            Else
                TransponierenKontrolleMisslungen = True
            End If
            Exit Sub
        End If
        ' This snapshot is for rollback; only the boundary-insertion pass below restores it.
        Dim NotenBildVorher(,) As Short = NotenBild.Clone()
        Dim SortVorher() As Short = Sort.Clone()
        Dim pNotenBildMaxVorher As Short = pNotenBildMax
        ' New elements are appended from pNotenBildMax + 1 upward with Sort(z) = z, so they sit
        ' unsorted at the end until SortierenNotenBild runs.
        z = pNotenBildMax + 1
        For y = 1 To pNotenBildMax
            Zeile = NotenBild(Sort(y), 1)
            If Taktart(Zeile) = 68 Then
                ' The split element keeps the first part and moves one grid step left. A 101 or
                ' 102 marker and a copy holding the second part are then appended.
                If TransponierenTaktAufteilung(Sort(y), 1) > 0 Then
                    ' vorige Pause
                    NotenBild(Sort(y), 4) = TransponierenTaktAufteilung(Sort(y), 1)
                    NotenBild(Sort(y), 2) = NotenBild(Sort(y), 2) - xRaster
                    ' StartNachher is the marker's x and Zeile is the second part's row. If the
                    ' recorded x lies left of the shifted position, the marker goes two grid steps
                    ' right of it and the part goes to the next row; otherwise both use the
                    ' recorded x and the same row.
                    If (TransponierenTaktAufteilung(Sort(y), 3) - NotenBild(Sort(y), 2)) < 0 Then
                        StartNachher = NotenBild(Sort(y), 2) + 2 * xRaster
                        Zeile = NotenBild(Sort(y), 1) + 1
                    Else
                        StartNachher = TransponierenTaktAufteilung(Sort(y), 3)
                        Zeile = NotenBild(Sort(y), 1)
                    End If
                    NotenBild(z, 1) = NotenBild(Sort(y), 1)
                    NotenBild(z, 2) = StartNachher
                    ' Voice 2 gets code 102 at +NotenPosY(0); the other voices get 101 at the
                    ' negated value.
                    If NotenBild(Sort(y), 9) = 2 Then
                        NotenBild(z, 3) = NotenPosY(0)
                        NotenBild(z, 4) = 102
                    Else
                        NotenBild(z, 3) = -NotenPosY(0)
                        NotenBild(z, 4) = 101
                    End If
                    NotenBild(z, 5) = 0
                    NotenBild(z, 6) = 0
                    NotenBild(z, 7) = 0
                    NotenBild(z, 9) = 0
                    Sort(z) = z
                    ' z advances only while below SpeicherVoll; at the limit the next assignment
                    ' writes the same slot.
                    If z < SpeicherVoll Then
                        z = z + 1
                    End If
                    ' nachfolgende Pause
                    NotenBild(z, 1) = Zeile
                    ' The second part sits one grid step right of the recorded x and copies fields
                    ' 3, 5, 6, 7 and 9 from the split element.
                    NotenBild(z, 2) = TransponierenTaktAufteilung(Sort(y), 3) + xRaster
                    NotenBild(z, 3) = NotenBild(Sort(y), 3)
                    NotenBild(z, 4) = TransponierenTaktAufteilung(Sort(y), 2)
                    NotenBild(z, 5) = NotenBild(Sort(y), 5)
                    NotenBild(z, 6) = NotenBild(Sort(y), 6)
                    NotenBild(z, 7) = NotenBild(Sort(y), 7)
                    NotenBild(z, 9) = NotenBild(Sort(y), 9)
                    Sort(z) = z
                    If z < SpeicherVoll Then
                        z = z + 1
                    Else
                        If TransponierenKontrolleAktiv = False Then
                            MsgBox(frmZitherSprache.UebersetzenSatz("Notenblatt-Speicher voll !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenSatz("Fehler Takt-Transponieren"))
                        Else
                            TransponierenKontrolleMisslungen = True
                        End If
                        Exit Sub
                    End If
                End If
            End If
        Next y
        ' The appended elements are published and re-sorted, since the next pass relies on Sort
        ' order placing each part around its recorded x.
        pNotenBildMax = z - 1
        Call SortierenNotenBild()
        '  ' Pausen 2. Teil
        UebertragVorher = 0
        ' Voices 0 and 1 are summed again with the split values. At a split point the total now
        ' reaches exactly 12, so the next part pushes it over and a 103 element is appended one
        ' grid step left of it. Example: 6, 4, 2, 4 gives 6, 10, 12, 16, and the 103 lands at the
        ' recorded x, between the two parts.
        For y = 1 To pNotenBildMax
            Zeichen = NotenBild(Sort(y), 4)
            Zeile = NotenBild(Sort(y), 1)
            If Taktart(Zeile) = 68 Then
                If TaktZeile(Zeile) = 1 Then
                    If Zeichen = 103 Then UebertragVorher = 0
                    If Zeichen >= 2 And Zeichen <= 32 Then
                        If NotenBild(Sort(y), 9) < 2 Then
                            UebertragVorher = UebertragVorher + Zeichen
                            If UebertragVorher > TaktVollbetrag / 2 Then
                                NotenBild(z, 1) = Zeile
                                NotenBild(z, 2) = NotenBild(Sort(y), 2) - xRaster
                                ' The boundary element gets its y from NotenPosY(10) and position
                                ' index 10.
                                NotenBild(z, 3) = NotenPosY(10)
                                NotenBild(z, 4) = 103
                                NotenBild(z, 5) = 0
                                NotenBild(z, 6) = 0
                                NotenBild(z, 7) = 10
                                NotenBild(z, 9) = 0
                                Sort(z) = z
                                UebertragVorher = 0
                                If z < SpeicherVoll Then
                                    z = z + 1
                                Else
                                    If TransponierenKontrolleAktiv = False Then
                                        MsgBox(frmZitherSprache.UebersetzenSatz("Notenblatt-Speicher voll !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenSatz("Fehler Takt-Transponieren"))
                                    Else
                                        TransponierenKontrolleMisslungen = True
                                    End If
                                    ' Running out of storage here restores the snapshot, which
                                    ' undoes the split pass as well.
                                    NotenBild = NotenBildVorher
                                    Sort = SortVorher
                                    pNotenBildMax = pNotenBildMaxVorher
                                    Exit Sub
                                End If
                            End If
                        End If
                    End If
                End If
            End If
        Next y
        ' A re-sort puts the new 103 elements in place before the voice-2 pass.
        pNotenBildMax = z - 1
        Call SortierenNotenBild()
        '  ' Pausen 3. Teil
        Dim x1 As Integer = 1
        UebertragNachher = 0
        For y = 1 To pNotenBildMax
            Zeichen = NotenBild(Sort(y), 4)
            Zeile = NotenBild(Sort(y), 1)
            StimmeNummer = NotenBild(Sort(y), 9)
            If Taktart(Zeile) = 68 Then
                If TaktZeile(Zeile) = 1 Then
                    Select Case x1
                        Case 1
                            '               ' Taktbeginn
                            If Zeichen = 103 Then
                                UebertragNachher = 0
                                ' The scan runs ahead to the next 103, summing voice 0 and voice 2
                                ' values 2 to 32; a bar above 12 enters state 10. A bar with no
                                ' closing 103 never does.
                                For x = y + 1 To pNotenBildMax
                                    If NotenBild(Sort(x), 9) = 2 Or NotenBild(Sort(x), 9) = 0 Then
                                        If NotenBild(Sort(x), 4) > 1 And NotenBild(Sort(x), 4) < 33 Then _
                                        UebertragNachher = UebertragNachher + NotenBild(Sort(x), 4)
                                    End If
                                    If NotenBild(Sort(x), 4) = 103 Then
                                        If UebertragNachher > TaktVollbetrag / 2 Then x1 = 10
                                        UebertragNachher = 0
                                        Exit For
                                    End If
                                Next x
                            End If
                        Case 10
                            '                ' auf folgende vorige Pause suchen, erste und letzte Note
                            If StimmeNummer = 2 Then
                                ' A voice-2 element whose value equals its own stored first part
                                ' is taken as the shortened split element, and its Sort position
                                ' is kept.
                                If TransponierenTaktAufteilung(Sort(y), 1) = Zeichen Then
                                    xMerkerTransponierenE1 = y
                                    x1 = 20
                                End If
                            End If
                        Case 20
                            '                 'auf folgende nachherige Note suchen
                            If StimmeNummer = 2 Then
                                ' This matches the next voice-2 element whose value equals that
                                ' element's stored second part.
                                If (NotenBild(Sort(y), 4) = TransponierenTaktAufteilung(Sort(xMerkerTransponierenE1), 2)) Then
                                    xMerkerTransponierenE2 = y
                                    x1 = 30
                                End If
                            End If
                        Case 30
                            '                 ' zum Taktende verschieben und Spur löschen
                            If NotenBild(Sort(y), 4) = 103 Then
                                NotenBild(Sort(xMerkerTransponierenE2), 1) = NotenBild(Sort(y), 1)
                                NotenBild(Sort(xMerkerTransponierenE2), 2) = NotenBild(Sort(y), 2) + xRaster
                                UebertragNachher = 0
                                x1 = 1
                                y = y - 1
                            End If
                    End Select
                End If
            End If
        Next y
        '  'nach gelöschter Pause verkürzen
        For y = 1 To pNotenBildMax
            Zeile = NotenBild(Sort(y), 1)
            If TaktZeile(Zeile) = 1 Then
                Zeichen = NotenBild(Sort(y), 4)
                If Zeichen >= 2 And Zeichen <= 16 Then
                    NotenBild(Sort(y), 4) = Zeichen * 2
                End If
            End If
        Next y
        '  ' Taktart wechseln
        For Zeile = 1 To ZeilenMax
            If Taktart(Zeile) = 24 Then Taktart(Zeile) = 44
            If Taktart(Zeile) = 38 Then Taktart(Zeile) = 34
            If Taktart(Zeile) = 68 Then Taktart(Zeile) = 34
        Next Zeile

        ' In control mode the data is changed, but none of the editor state flags below are set.
        If TransponierenKontrolleAktiv = False Then
            TransponierenAktiv = True
            TransponierenErlaubt = False
            StatusSpeichernUnter = "TransponierenTakt"
            StatusStückBearbeiten = False
            NotenBlattErstellenNötig = True
        End If
    End Sub

    ''' <summary>
    ''' The loop walks storage order, not Sort, and only handles elements of the given row with
    ''' field 5 = 0 and codes 65 to 72 or 75 to 82. Adding 22 to the latter range makes both ranges
    ''' letter character codes, which Asc compares with the table.
    ''' </summary>
    Public Sub TransponierenAkkorde(ByVal zeile As Integer)
        Dim x, y, a, b As Short
        Dim TonIndex As Short
        Dim n As Short
        Dim Tonverschiebung As Short
        Dim TonartDifferenzAbs As Integer
        Dim Ton, Tonschlüssel As Short
        Dim xUmschlagIntervallHoch As Integer = 5
        Dim xUmschlagIntervallTief As Integer = 7
        Dim TonLeiterMax As Integer = 12


        Call TonLeiterFüllen()

        For a = 1 To pNotenBildMax
            If NotenBild(a, 1) = zeile Then
                If NotenBild(a, 5) = 0 Then
                    n = NotenBild(a, 4)
                    Select Case n
                        Case 65 To 72, 75 To 82
                            Tonverschiebung = TonartNeu(zeile) - TonartAlt(zeile)
                            ' Richtungswechsel
                            If Tonverschiebung < 0 Then
                                TonartDifferenzAbs = xUmschlagIntervallHoch
                            Else
                                TonartDifferenzAbs = xUmschlagIntervallTief
                            End If
                            ' Startzeiger
                            If TonartAlt(zeile) < 0 Then
                                y = 2
                            Else
                                y = 1
                            End If
                            Select Case n
                                Case 65 To 72
                                    Ton = 0
                                Case 75 To 82
                                    Ton = 22
                            End Select
                            For x = 1 To TonLeiterMax
                                ' Codes whose letter is not in the chosen column are left
                                ' unchanged.
                                If n + Ton = Asc(TonLeiter(x, y)) Then
                                    TonIndex = x
                                    ' Example: code 67 ('C', index 1), old key 0 and new key 1
                                    ' give (1 + 1 * 7) mod 12 = 8, which reads 'G' = 71.
                                    b = (TonIndex + Math.Abs(Tonverschiebung) * TonartDifferenzAbs) Mod TonLeiterMax
                                    ' A result of 0 stands for the last entry, since the table is
                                    ' 1-based.
                                    If b = 0 Then b = TonLeiterMax
                                    ' Startzeiger
                                    If TonartNeu(zeile) < 0 Then
                                        y = 2
                                    Else
                                        y = 1
                                    End If
                                    Tonschlüssel = Asc(TonLeiter(b, y))
                                    ' Lowercase results (codes above 72) are mapped back into the
                                    ' 75 to 82 range by subtracting 22.
                                    If Tonschlüssel > 72 Then Tonschlüssel = Tonschlüssel - 22
                                    NotenBild(a, 4) = Tonschlüssel
                                    Exit For
                                End If
                            Next x
                    End Select
                End If
            End If
        Next a
    End Sub

    ''' <summary>
    ''' This is a twelve-entry table in two columns that agree at eight indices and differ at 2, 4,
    ''' 7 and 9; it is rewritten on every TransponierenAkkorde call.
    ''' </summary>
    Private Sub TonLeiterFüllen()
        TonLeiter(1, 1) = "C"
        TonLeiter(1, 2) = "C"
        TonLeiter(2, 1) = "c"
        TonLeiter(2, 2) = "d"
        TonLeiter(3, 1) = "D"
        TonLeiter(3, 2) = "D"
        TonLeiter(4, 1) = "d"
        TonLeiter(4, 2) = "e"
        TonLeiter(5, 1) = "E"
        TonLeiter(5, 2) = "E"
        TonLeiter(6, 1) = "F"
        TonLeiter(6, 2) = "F"
        TonLeiter(7, 1) = "f"
        TonLeiter(7, 2) = "g"
        TonLeiter(8, 1) = "G"
        TonLeiter(8, 2) = "G"
        TonLeiter(9, 1) = "g"
        TonLeiter(9, 2) = "a"
        TonLeiter(10, 1) = "A"
        TonLeiter(10, 2) = "A"
        TonLeiter(11, 1) = "B"
        TonLeiter(11, 2) = "B"
        TonLeiter(12, 1) = "H"
        TonLeiter(12, 2) = "H"
    End Sub

    ''' <summary>
    ''' Field 7 position indices of one row's notes are shifted by z3 steps, and the y position
    ''' (field 3) and NotenMidi value (field 6) are recomputed. Results out of range are either kept
    ''' for octave marking or clamped and flagged.
    ''' </summary>
    Private Sub TransponierenNoten(ByVal zeile As Integer)
        Dim y, x As Short
        Dim Annäherung As Integer
        Dim z1, z2 As Short
        Dim z3 As Short
        Dim Taktzeile As Short
        Dim MerkerOktaveEnde As Short

        ' Each key from -4 to 4 maps to a step from 1 to 7; any other value leaves z1 or z2 at 0.
        Select Case TonartAlt(zeile)
            Case 0
                z1 = 4
            Case 1
                z1 = 1
            Case 2
                z1 = 5
            Case 3
                z1 = 2
            Case 4
                z1 = 6
            Case -1
                z1 = 7
            Case -2
                z1 = 3
            Case -3
                z1 = 6
            Case -4
                z1 = 2
        End Select
        Select Case TonartNeu(zeile)
            Case 0
                z2 = 4
            Case 1
                z2 = 1
            Case 2
                z2 = 5
            Case 3
                z2 = 2
            Case 4
                z2 = 6
            Case -1
                z2 = 7
            Case -2
                z2 = 3
            Case -3
                z2 = 6
            Case -4
                z2 = 2
        End Select

        ' z3 is the step difference, bent toward TransponierenHöher: positive only when moving up,
        ' negative when moving down, and ±7 when equal. The pairs -4 to 3 and -3 to 4 stay at 0
        ' upward. Example: old key 0 (step 4) to new key 1 (step 1) gives -3, which becomes 4 when
        ' moving up.
        z3 = z2 - z1
        If z3 = 0 Then
            If TransponierenHöher = True Then
                If (TonartAlt(zeile) = -4 And TonartNeu(zeile) = 3) Or _
                (TonartAlt(zeile) = -3 And TonartNeu(zeile) = 4) Then
                    z3 = 0
                Else
                    z3 = 7
                End If
            Else
                z3 = -7
            End If
        Else
            If z3 > 0 Then
                If TransponierenHöher <> True Then z3 = z3 - 7
            Else
                If TransponierenHöher = True Then z3 = 7 + z3
            End If
        End If

        ' Each bar tracks three values: Taktzeile is the Sort position of the first note,
        ' MerkerOktaveEnde that of the last code 56 element, and Annäherung records a note falling
        ' below 1 (1) or above NotenPosMax (-1).
        Taktzeile = 0
        Dim Zeichen As Short
        Annäherung = 0
        MerkerOktaveEnde = 0
        For x = 1 To pNotenBildMax
            If NotenBild(Sort(x), 1) = zeile Then
                Zeichen = NotenBild(Sort(x), 4)
                If NotenBild(Sort(x), 5) <> 0 Then
                    Select Case Zeichen
                        ' With field 5 not 0, y becomes NotenPosY(y) + 1; the field 5 = 0 branch
                        ' below does the same without the +1.
                        Case 2 To 32                 '16-tel und kürzer
                            If Taktzeile = 0 Then Taktzeile = x
                            y = NotenBild(Sort(x), 7)
                            ' When TransponierenStimme is not 0, only elements of that voice mark
                            ' move.
                            If TransponierenStimme = 0 Or _
                            TransponierenStimme = NotenBildStimmeMark(Sort(x)) Then y = y + z3
                            ' Below range, a note with octave mark 0 stores only its index and
                            ' flags the bar for marking. Otherwise it is clamped to 1, recorded in
                            ' NotenBildFehler, and TransponierenMisslungen is set.
                            If y < 1 Then
                                If NotenBildOktaveNotenMark(Sort(x)) = 0 Then
                                    Annäherung = 1
                                    NotenBild(Sort(x), 7) = y
                                Else
                                    y = 1
                                    NotenBild(Sort(x), 7) = y
                                    NotenBild(Sort(x), 3) = NotenPosY(y) + 1
                                    NotenBild(Sort(x), 6) = NotenMidi(y)
                                    NotenBildFehler(Sort(x)) = "Ausser Bereich"
                                    NotenBildFehlerZeile(Sort(x)) = NotenBild(Sort(x), 1)
                                    TransponierenMisslungen = True
                                End If
                            Else
                                NotenBild(Sort(x), 7) = y
                                NotenBild(Sort(x), 3) = NotenPosY(y) + 1
                                NotenBild(Sort(x), 6) = NotenMidi(y)
                            End If
                            ' Above range the opposite mark applies: octave mark 1 keeps the
                            ' index, and anything else is clamped to NotenPosMax.
                            If y > NotenPosMax Then
                                If NotenBildOktaveNotenMark(Sort(x)) = 1 Then
                                    Annäherung = -1
                                    NotenBild(Sort(x), 7) = y
                                Else
                                    y = NotenPosMax
                                    NotenBild(Sort(x), 7) = y
                                    NotenBild(Sort(x), 3) = NotenPosY(y) + 1
                                    NotenBild(Sort(x), 6) = NotenMidi(y)
                                    NotenBildFehler(Sort(x)) = "Ausser Bereich"
                                    NotenBildFehlerZeile(Sort(x)) = NotenBild(Sort(x), 1)
                                    TransponierenMisslungen = True
                                End If
                            End If
                    End Select
                Else
                    Select Case Zeichen
                        Case -2, -1, 1
                            If Taktzeile = 0 Then Taktzeile = x
                            y = NotenBild(Sort(x), 7)
                            If TransponierenStimme = 0 Or _
                            TransponierenStimme = NotenBildStimmeMark(Sort(x)) Then y = y + z3
                            If y < 1 Then
                                If NotenBildOktaveNotenMark(Sort(x)) = 0 Then
                                    Annäherung = 1
                                    NotenBild(Sort(x), 7) = y
                                Else
                                    y = 1
                                    NotenBild(Sort(x), 7) = y
                                    NotenBild(Sort(x), 3) = NotenPosY(y)
                                    NotenBild(Sort(x), 6) = NotenMidi(y)
                                    NotenBildFehler(Sort(x)) = "Ausser Bereich"
                                    NotenBildFehlerZeile(Sort(x)) = NotenBild(Sort(x), 1)
                                    TransponierenMisslungen = True
                                End If
                            Else
                                NotenBild(Sort(x), 7) = y
                                NotenBild(Sort(x), 3) = NotenPosY(y)
                                NotenBild(Sort(x), 6) = NotenMidi(y)
                            End If
                            If y > NotenPosMax Then
                                If NotenBildOktaveNotenMark(Sort(x)) = 1 Then
                                    Annäherung = -1
                                    NotenBild(Sort(x), 7) = y
                                Else
                                    y = NotenPosMax
                                    NotenBild(Sort(x), 7) = y
                                    NotenBild(Sort(x), 3) = NotenPosY(y)
                                    NotenBild(Sort(x), 6) = NotenMidi(y)
                                    NotenBildFehler(Sort(x)) = "Ausser Bereich"
                                    NotenBildFehlerZeile(Sort(x)) = NotenBild(Sort(x), 1)
                                    TransponierenMisslungen = True
                                End If
                            End If
                        ' At a 103 the bar's result is written, then the per-bar state resets.
                        ' Annäherung 1 sets the first note's bar mark to 1, and -1 sets the last
                        ' 56 element's mark to -1, each only if still 0.
                        Case 103
                            If Annäherung = 1 Then
                                If NotenBildOktaveTaktMark(Sort(Taktzeile)) = 0 Then
                                    NotenBildOktaveTaktMark(Sort(Taktzeile)) = 1
                                End If
                            End If
                            If Annäherung = -1 Then
                                If NotenBildOktaveTaktMark(Sort(MerkerOktaveEnde)) = 0 Then
                                    NotenBildOktaveTaktMark(Sort(MerkerOktaveEnde)) = -1
                                End If
                            End If
                            Taktzeile = 0 : Annäherung = 0 : MerkerOktaveEnde = 0
                        Case 56                      ' pause
                            MerkerOktaveEnde = x
                    End Select
                End If
            Else
                ' An element from another row also closes the current bar.
                If Annäherung = 1 Then
                    If NotenBildOktaveTaktMark(Sort(Taktzeile)) = 0 Then
                        NotenBildOktaveTaktMark(Sort(Taktzeile)) = 1
                    End If
                End If
                If Annäherung = -1 Then
                    If NotenBildOktaveTaktMark(Sort(MerkerOktaveEnde)) = 0 Then
                        NotenBildOktaveTaktMark(Sort(MerkerOktaveEnde)) = -1
                    End If
                End If
                Taktzeile = 0 : Annäherung = 0 : MerkerOktaveEnde = 0
            End If
        Next x
        ' This flushes the last bar when the row runs to the end of the list.
        If Annäherung = 1 Then
            If NotenBildOktaveTaktMark(Sort(Taktzeile)) = 0 Then
                NotenBildOktaveTaktMark(Sort(Taktzeile)) = 1
            End If
        End If
        If Annäherung = -1 Then
            If NotenBildOktaveTaktMark(Sort(MerkerOktaveEnde)) = 0 Then
                NotenBildOktaveTaktMark(Sort(MerkerOktaveEnde)) = -1
            End If
        End If
    End Sub
End Module
