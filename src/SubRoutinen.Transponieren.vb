' Helpers for the transposition feature that work on shared module state: the NotenBild table,
' with one row per note and numbered columns, the Sort order over its rows, and the per-line key
' arrays Tonart, TonartNeu and TonartAlt. Transponieren is the main path. It sorts the table,
' counts lines and marks octaves. It then shifts every line's key by the difference between
' TonartNeu(1) and Tonart(1), which the caller must set beforehand, and rejects any key outside
' -4..4. Next it hands each line to note, chord and octave transposition, and finally redraws the
' sheet. The other routines fill the key-signature table, split the file path, write title labels
' and reset the view.
Partial Module SubRoutinen

    Public Sub VorzeichenFüllen(ByRef zeile As Short)
        ' Vorzeichen Feld füllen
        Array.Clear(Vorzeichen, 0, Vorzeichen.Length)


        ' Each step away from 0 adds three entries spaced 7 apart on top of the previous key's
        ' entries. For example, key 2 sets indices 7, 14, 21 and 4, 11, 18 to +1, and key -2 sets
        ' 3, 10, 17 and 6, 13, 20 to -1.
        Select Case Tonart(zeile)

            Case 1 ' G
                Vorzeichen(7) = 1 ' f#
                Vorzeichen(14) = 1 ' c#
                Vorzeichen(21) = 1 ' g#

            Case 2 ' D
                Vorzeichen(7) = 1 ' f#
                Vorzeichen(14) = 1 ' c#
                Vorzeichen(21) = 1 ' g#
                Vorzeichen(4) = 1 ' # d
                Vorzeichen(11) = 1 ' # a
                Vorzeichen(18) = 1 ' # e

            Case 3 ' A
                Vorzeichen(7) = 1 ' f#
                Vorzeichen(14) = 1 ' c#
                Vorzeichen(21) = 1 ' g#
                Vorzeichen(4) = 1 ' # d
                Vorzeichen(11) = 1 ' # a
                Vorzeichen(18) = 1 ' # e
                Vorzeichen(1) = 1 ' # h
                Vorzeichen(8) = 1 ' # f
                Vorzeichen(15) = 1 ' # c

            Case 4 ' E
                Vorzeichen(7) = 1 ' f#
                Vorzeichen(14) = 1 ' c#
                Vorzeichen(21) = 1 ' g#
                Vorzeichen(4) = 1 ' # d
                Vorzeichen(11) = 1 ' # a
                Vorzeichen(18) = 1 ' # e
                Vorzeichen(1) = 1 ' # h
                Vorzeichen(8) = 1 ' # f
                Vorzeichen(15) = 1 ' # c
                Vorzeichen(5) = 1 ' ## d
                Vorzeichen(12) = 1 ' ## a
                Vorzeichen(19) = 1 ' ## e

            Case -1 ' F
                Vorzeichen(3) = -1 ' b 
                Vorzeichen(10) = -1 ' b 
                Vorzeichen(17) = -1 ' b 

            Case -2 ' B
                Vorzeichen(3) = -1 ' b 
                Vorzeichen(10) = -1 ' b 
                Vorzeichen(17) = -1 ' b 
                Vorzeichen(6) = -1 ' bb 
                Vorzeichen(13) = -1 ' bb 
                Vorzeichen(20) = -1 ' bb 

            Case -3 ' Es
                Vorzeichen(3) = -1 ' b 
                Vorzeichen(10) = -1 ' b 
                Vorzeichen(17) = -1 ' b 
                Vorzeichen(6) = -1 ' bb 
                Vorzeichen(13) = -1 ' bb 
                Vorzeichen(20) = -1 ' bb 
                Vorzeichen(2) = -1 ' bbb 
                Vorzeichen(9) = -1 ' bbb 
                Vorzeichen(16) = -1 ' bbb 

            Case -4 ' As
                Vorzeichen(3) = -1 ' b 
                Vorzeichen(10) = -1 ' b 
                Vorzeichen(17) = -1 ' b 
                Vorzeichen(6) = -1 ' bb 
                Vorzeichen(13) = -1 ' bb 
                Vorzeichen(20) = -1 ' bb 
                Vorzeichen(2) = -1 ' bbb 
                Vorzeichen(9) = -1 ' bbb 
                Vorzeichen(16) = -1 ' bbb 
                Vorzeichen(5) = -1 ' bbbb
                Vorzeichen(12) = -1 ' bbbb
                Vorzeichen(19) = -1 ' bbbb
        End Select


    End Sub


    Public Sub MidiNrKorrFüllen()

        ' MidiNr + Transponier-Korrektur im NotenBild aufbauen
        Dim i As Short

        For i = 1 To pNotenBildMax
            ' Column 8 is overwritten with an exact copy of column 6 for every row, so any earlier
            ' value in column 8 is discarded.
            NotenBild(i, 8) = NotenBild(i, 6)
        Next i

    End Sub

    Public Sub ZeilenZahlBerechnen()

        ' ZeilenZahl berechnen
        Dim i As Short

        ' If no row has a column-1 value above 0, ZeilenZahl stays 0. Otherwise it becomes the
        ' largest value, e.g. rows with 1, 3 and 2 give 3.
        ZeilenZahl = 0

        For i = 1 To pNotenBildMax

            If NotenBild(i, 1) > ZeilenZahl Then ZeilenZahl = NotenBild(i, 1)
        Next i

    End Sub

    Public Sub PfadDateiNameTrennen()
        ' Datei-Name vom Pfad und die Extension vom DateiNameOhneExt abtrennen
        Dim n As Integer
        Dim s As String


        ' Dialogs under Mono give "/" paths; the program works with "\" (MONO_IOMAP=all maps them).
        s = PfadUndDateiName.Replace("/", "\")
        ' Example: "C:/Noten/lied.zit" becomes "C:\Noten\lied.zit", giving Pfad "C:\Noten\" (with
        ' the trailing separator), DateiName "lied.zit" and DateiNameOhneExt "lied".
        n = s.LastIndexOf("\")

        ' Without any separator, Pfad and DateiName keep whatever values they held before this
        ' call.
        If Not n < 0 Then
            Pfad = s.Substring(0, n + 1)
            DateiName = s.Substring(n + 1, Len(s) - n - 1)
        End If

        s = DateiName
        ' Only the last dot counts, so "a.b.zit" gives "a.b". A name without a dot leaves
        ' DateiNameOhneExt unchanged.
        n = s.LastIndexOf(".")
        If Not n < 0 Then DateiNameOhneExt = s.Substring(0, n)


    End Sub


    Public Sub TitelSchreiben()

        ' Name und Stimmen bezeichneung als Titel zeigen
        frmZither.lblTitel.Text = StückName
        frmZither.lblKomponist.Text = Komponist
        frmZither.lblDateiName.Text = PfadUndDateiName


        ' With both voices shown, the label depends on which voices contain notes. If neither
        ' voice is shown, none of the three blocks matches and lblTitelStimme keeps its previous
        ' text.
        If AnsichtErsteStimme And AnsichtZweiteStimme Then
            If AnzahlNotenStimme1 > 0 And AnzahlNotenStimme2 > 0 Then frmZither.lblTitelStimme.Text = "( " & StimmeBezeichnung1 & " und " & StimmeBezeichnung2 & "  original )"
            If AnzahlNotenStimme1 > 0 And AnzahlNotenStimme2 = 0 Then frmZither.lblTitelStimme.Text = "( " & StimmeBezeichnung1 & "  original )"
            If AnzahlNotenStimme1 = 0 And AnzahlNotenStimme2 > 0 Then frmZither.lblTitelStimme.Text = "( " & StimmeBezeichnung2 & "  original )"
            If AnzahlNotenStimme1 = 0 And AnzahlNotenStimme2 = 0 Then frmZither.lblTitelStimme.Text = "(  Original )"
        End If

        If AnsichtErsteStimme And Not AnsichtZweiteStimme Then
            If AnsichtNotenGerecht Then
                frmZither.lblTitelStimme.Text = "( " & StimmeBezeichnung1 & "  " & frmZitherSprache.UebersetzenWort("notengerecht") & " )"
            Else
                frmZither.lblTitelStimme.Text = "( " & StimmeBezeichnung1 & "  original )"
            End If
        End If

        If Not AnsichtErsteStimme And AnsichtZweiteStimme Then
            If AnsichtNotenGerecht Then
                frmZither.lblTitelStimme.Text = "( " & StimmeBezeichnung2 & "  " & frmZitherSprache.UebersetzenWort("notengerecht") & " )"
            Else
                frmZither.lblTitelStimme.Text = "( " & StimmeBezeichnung2 & "  original )"
            End If
        End If

    End Sub


    Public Sub AnsichtOriginalEinschalten()

        ' Returns to the unmodified note sheet with both voices visible, clears both transposition
        ' flags and closes the player before redrawing.
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        NotenBlattAktiv = True
        AnsichtErsteStimme = True
        AnsichtZweiteStimme = True
        AnsichtNotenGerecht = False
        StatusStückBearbeiten = True

        frmZither.mnuHören.Enabled = True
        frmZither.gbxQuelle.Visible = True
        frmZither.lblCursor.Visible = False
        frmZither.lblAkkorde.Visible = True
        frmZither.lblZeichen.Visible = True
        frmZither.lblTeilNr.Visible = True
        frmZither.mnuTransponieren.Enabled = True

        TransponierenMisslungen = False
        TransponierenAktiv = False
        TransponierenEnable()

        frmZither.mnuTonart.Enabled = True
        frmZither.mnuTaktart.Enabled = True
        frmZither.mnuStück.Enabled = True

        PlayerSchliessen()

        TaktNummernAlt = False
        frmZither.ListBox1.Visible = False
        TextfelderRuhePosition()
        frmZither.picBild.Visible = False
        frmZither.VScrollBar1.Visible = True

        ' Assigning a different value raises the scrollbar's ValueChanged event, but assigning the
        ' value it already has raises none. So only in the already-at-1 case is the top line reset
        ' and the sheet drawn here.
        If Not frmZither.VScrollBar1.Value = 1 Then
            frmZither.VScrollBar1.Value = 1
        Else
            ObersteZeile = 1
            NotenblattZeichnen(ObersteZeile)
        End If

    End Sub

    Public Sub VorzeichenStimmeSetzen()

        Dim i, k As Integer
        Dim akku As Integer

        ' Vorzeichen fuer die Stimme setzen
        Array.Clear(NotenBildZeichenStimme, 0, NotenBildZeichenStimme.Length)

        For i = 1 To pNotenBildMax

            ' Rows are visited in Sort order. Only rows with column 5 equal to 0 and column 4 of
            ' -2, -1 or 1 are considered.
            If NotenBild(Sort(i), 5) = 0 Then

                akku = NotenBild(Sort(i), 4)
                Select Case akku
                    Case -2, -1, 1
                    Case Else
                        Continue For
                End Select


                ' The search starts at i but row i itself is skipped because its column 5 is 0.
                ' The first later row with nonzero column 5 and the same column 7 supplies its
                ' column 9; if none exists the entry stays 0.
                For k = i To pNotenBildMax

                    If NotenBild(Sort(k), 5) <> 0 Then
                        If NotenBild(Sort(k), 7) = NotenBild(Sort(i), 7) Then

                            NotenBildZeichenStimme(Sort(i)) = NotenBild(Sort(k), 9)

                            Exit For
                        End If
                    End If
                Next k
            End If
        Next i


    End Sub

    Public Sub AlleMenuEnabled()

        frmZither.mnuDatei.Enabled = True
        frmZither.mnuStück.Enabled = True
        frmZither.mnuTaktart.Enabled = True
        frmZither.mnuTonart.Enabled = True
        frmZither.mnuAnsicht.Enabled = True
        frmZither.mnuTransponieren.Enabled = True
        frmZither.mnuZitherBlatt.Enabled = True
        frmZither.mnuDrucken.Enabled = True
        frmZither.mnuNotenblattBearbeiten.Enabled = True
        frmZither.mnuHören.Enabled = True
        frmZither.mnuEinstellungen.Enabled = True

    End Sub


    Public Sub Transponieren()

        ' Transponierung des Notenblattes auf dei Noten im NotenBild
        Dim i As Integer
        Dim ams As Short
        Dim akku As String
        Dim fehlermeldung As String

        ' Error marks and voice marks from a previous run are cleared so that only this run's
        ' results are shown.
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        Array.Clear(NotenBildStimmeMark, 0, NotenBildStimmeMark.Length)

        TransponierenMisslungen = False

        If Not TransponierenKontrolleAktiv Then
            NotenBlattErstellenNötig = True
        End If

        SortierenNotenBild()

        ZeilenZahlBerechnen()

        OktaveMarkieren()

        ' For a single-voice transposition TonartNeu(1) is forced equal to Tonart(1), which makes
        ' ams 0 and leaves every line's key unchanged.
        If TransponierenStimme > 0 Then
            TonartNeu(1) = Tonart(1)
            TransponierenStimmeMarkieren()
        End If

        For i = 1 To ZeilenMax
            TonartAlt(i) = Tonart(i)
        Next i

        ' ams is the shift in key-signature steps. Example: Tonart(1) = 1 and TonartNeu(1) = 3
        ' give ams = 2, so a line in key 3 would get 5 and be rejected.
        ams = TonartNeu(1) - Tonart(1)

        For i = 1 To ZeilenZahl

            ' Neue Tonart berechnen
            TonartNeu(i) = TonartAlt(i) + ams


            ' ----- Kontrolle Grenzen Tonart ------

            ' --- Neue Tonart kontrollieren ---
            If TonartNeu(i) < -4 Or TonartNeu(i) > 4 Then

                akku = ""

                Select Case (TonartNeu(i))
                    Case -5
                        akku = "(" & frmZitherSprache.UebersetzenWort("des") & ") (bbbbb)"
                    Case -6
                        akku = "(" & frmZitherSprache.UebersetzenWort("ges") & ") (bbbbbb)"
                    Case -7
                        akku = "(" & frmZitherSprache.UebersetzenWort("h") & ") (bbbbbbb)"
                    Case 5
                        akku = "(" & frmZitherSprache.UebersetzenWort("h") & ") (#####)"
                    Case 6
                        akku = "(" & frmZitherSprache.UebersetzenWort("fis") & ") (######)"
                    Case 7
                        akku = "(" & frmZitherSprache.UebersetzenWort("cis") & ") (#######)"
                End Select

                TonartNeu(i) = TonartAlt(i) ' alte Tonart wiederherstellen

                ' Interactively, the error aborts the whole routine before any Tonart entry is
                ' changed and switches back to the original view. In check mode only the failure
                ' flag is set and the loop stops at the first bad line, while the transposition
                ' below still runs.
                If Not TransponierenKontrolleAktiv Then
                    MsgBox(frmZitherSprache.UebersetzenWort("Auf ") & akku & " " & frmZitherSprache.UebersetzenSatz("in Zeile ") & i & frmZitherSprache.UebersetzenSatz(" kann nicht transponiert werden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Transponier-Fehler"))
                    AnsichtOriginalEinschalten()
                    Exit Sub
                Else
                    TransponierenKontrolleMisslungen = True
                End If
                Exit For
            End If

        Next i

        ' --- Einzeilige Stimme transponieren ---
        For i = 1 To ZeilenZahl

            ' neue Tonart uebetragen
            Tonart(i) = TonartNeu(i)
            TransponierenNoten(i)
            TransponierenAkkorde(i)

        Next i

        TransponierenOktave()

        ' TransponierenMisslungen is reset at the start, so here it reflects only failures flagged
        ' by the line and octave transposition above. If both voice flags are set, the
        ' second-voice message wins.
        If TransponierenMisslungen Then
            If Not TransponierenKontrolleAktiv Then


                fehlermeldung = frmZitherSprache.UebersetzenSatz("Das Stück kann nicht transponiert werden !")
                If TiefHoch1Aktiv Then
                    fehlermeldung = frmZitherSprache.UebersetzenSatz("Die 1.Stimme kann nicht transponiert werden !")
                End If
                If TiefHoch2Aktiv Then
                    fehlermeldung = frmZitherSprache.UebersetzenSatz("Die 2.Stimme kann nicht transponiert werden !")
                End If

                MsgBox(fehlermeldung & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Noten sind nach OK rot markiert"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Transponier-Fehler"))
            Else
                TransponierenKontrolleMisslungen = True
            End If
        End If

        ' --- Mehrzeilige Stimme transponieren ergibt erst jetzt die richtige Tonart ---
        For i = ZeilenZahl + 1 To ZeilenMax
            ' Lines beyond the used ones take the new key of the last used line.
            Tonart(i) = TonartNeu(ZeilenZahl)
        Next i
        SortierenNotenBild()

        ' Check mode and the voice high/low mode only compute results. The state change, save-as
        ' status and redraw happen only for a normal transposition.
        If Not TransponierenKontrolleAktiv And Not TransponierenStimmeTiefHochAktiv Then

            TransponierenAktiv = True
            TransponierenErlaubt = False

            If TransponierenStimme > 0 Then
                StatusSpeichernUnter = "TransponierenStimme"
            Else
                StatusSpeichernUnter = "Transponieren"
            End If

            StatusStückBearbeiten = False ' Weil Player ändert

            If Not frmZither.VScrollBar1.Value = 1 Then
                frmZither.VScrollBar1.Value = 1
            Else
                ObersteZeile = 1
                NotenblattZeichnen(ObersteZeile)
            End If
            ' Called after the redraw so that the first error line is brought into view.
            FehlerzeileObenZeigen()

        End If

    End Sub

    Public Sub TransponierenStimmeMarkieren()

        Dim i, k As Integer
        Dim MidiNr As Integer
        Dim MidiNrK As Integer
        Dim ANr As Integer

        For i = 1 To pNotenBildMax

            ' Column 4 selects the case: -2, -1 and 1 are single notes, 2 to 32 chord notes, and
            ' other values get no mark.
            ANr = NotenBild(Sort(i), 4)
            MidiNr = NotenBild(Sort(i), 7)
            Select Case ANr

                Case -2, -1, 1 ' Einzelnoten

                    ' A single note takes column 9 of the first later row with the same column-7
                    ' value. Unlike VorzeichenStimmeSetzen, column 5 is not checked here.
                    For k = i + 1 To pNotenBildMax

                        MidiNrK = NotenBild(Sort(k), 7)
                        If MidiNrK = MidiNr Then
                            NotenBildStimmeMark(Sort(i)) = NotenBild(Sort(k), 9)
                            Exit For
                        End If
                    Next k

                Case 2 To 32 'Akkordnoten

                    ' A chord note is marked with its own column 9, but only when its column 5 is
                    ' nonzero.
                    If NotenBild(Sort(i), 5) <> 0 Then
                        NotenBildStimmeMark(Sort(i)) = NotenBild(Sort(i), 9)
                    End If

            End Select
        Next i

    End Sub

End Module
