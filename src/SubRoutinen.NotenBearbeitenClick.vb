Option Strict Off
Option Explicit On

Partial Module SubRoutinen

    ''' <summary>
    ''' Click on the note sheet while the piece is edited. panNotenblatt_MouseMove has found a note
    ''' of the note source (pNoteGefunden), a sign of the sign source (pZeichenGefunden) or a placed
    ''' entry (pBildGefunden) and set MausStatus "Gefunden". The first click picks it up
    ''' ("Verschieben"), the next click in one of the three note rows puts it down. A source note or
    ''' sign is added as a new entry and stays picked ("Mehrfach") for further entries until the
    ''' mouse goes back to the source row. A placed entry is moved there, or deleted in the
    ''' Papierkorb. Right or middle click cancels.
    ''' </summary>
    Public Sub NotenBearbeitenClick(ByVal e As MouseEventArgs)
        Dim ZeilenNummer, zNote, i, p As Short
        Dim Wert, Richtung, Stimme, Pos As Short
        Dim xKoordinate, yKoordinate, yZeile As Single

        ' ----- Bei Rechts- oder Mittelklick => abbrechen -----------------
        If e.Button = MouseButtons.Right Or e.Button = MouseButtons.Middle Then
            MausStatus = "Ruhe"
            NoteBewegt = False
            ZeichenBewegt = False
            LeerTaktAktiv = False
            frmZither.ListBox2.Visible = False
            frmZither.panNotenblatt.Cursor = Cursors.Default
            Exit Sub
        End If

        ' Coordinates and rows as in panNotenblatt_MouseMove
        xKoordinate = e.X / VGFaktor - NotenBlattLinkerRand
        yKoordinate = e.Y / VGFaktor + 1
        For ZeilenNummer = 1 To 4
            If yKoordinate < SektorY(ZeilenNummer) And yKoordinate > SektorY(ZeilenNummer - 1) Then
                zNote = ZeilenNummer + ObersteZeile - 1
                Exit For
            End If
        Next ZeilenNummer

        Select Case MausStatus

            Case "Gefunden"
                ' ----- aufnehmen -----
                If pBildGefunden > 0 Then
                    If NotenBild(pBildGefunden, 5) <> 0 Then NoteBewegt = True Else ZeichenBewegt = True
                ElseIf pNoteGefunden > 0 Then
                    NoteBewegt = True
                ElseIf pZeichenGefunden > 0 Then
                    ZeichenBewegt = True
                    ' Notenblatt-Text: zuerst den Text in der Liste wählen (ListBox2_Click)
                    If ZeichenQuelleWert(pZeichenGefunden) = 120 Then
                        NotenTextNummer = 0
                        frmZither.ListBox2.Visible = True
                    End If
                Else
                    Exit Sub
                End If
                MausStatus = "Verschieben"
                frmZither.panNotenblatt.Cursor = Cursors.Cross

            Case "Verschieben", "Mehrfach"
                ' ----- im Papierkorb: ein Eintrag vom Blatt wird gelöscht -----
                If e.X / VGFaktor > xPosPapierkorb And e.Y / VGFaktor > yPosPapierkorb Then
                    If MausStatus = "Verschieben" And pBildGefunden > 0 Then
                        NotenBild(pBildGefunden, 1) = 0    ' Zeile 0 = gelöscht
                        NotenbildGelöschtesEntfernen()
                        DatenGeändert = True
                    End If
                    NotenMausRuhe()
                    NotenblattZeichnen(ObersteZeile)
                    Exit Sub
                End If

                ' ----- ausserhalb der drei Notenzeilen: nichts setzen -----
                If zNote < ObersteZeile Or zNote > ObersteZeile + 2 Or zNote > ZeilenMax Then
                    NotenMausRuhe()
                    Exit Sub
                End If

                If MausStatus = "Verschieben" And pBildGefunden > 0 Then
                    Wert = NotenBild(pBildGefunden, 4)
                    Richtung = NotenBild(pBildGefunden, 5)
                    Stimme = NotenBild(pBildGefunden, 9)
                ElseIf pNoteGefunden > 0 Then
                    ' Quelle 1 bis 10 = 1.Stimme, ab 11 = 2.Stimme; Richtung 1/2 (ganze Note -1/-2)
                    Wert = NotenQuelleWert(pNoteGefunden)
                    Richtung = NotenQuelleRichtung(pNoteGefunden)
                    If pNoteGefunden > 10 Then Stimme = 2 Else Stimme = 1
                Else
                    Wert = ZeichenQuelleWert(pZeichenGefunden)
                    Richtung = 0
                    Stimme = 0
                End If

                ' Notenkopf und Vorzeichen auf die nächste Notenposition, die Note eine Zeile tiefer
                yZeile = yKoordinate - ZeileY(zNote)
                Pos = 0
                If Richtung <> 0 Then
                    Pos = NotenPositionSuchen(yZeile - 1)
                    yZeile = NotenPosY(Pos) + 1
                ElseIf Wert = -2 Or Wert = -1 Or Wert = 1 Then
                    Pos = NotenPositionSuchen(yZeile)
                    yZeile = NotenPosY(Pos)
                End If

                If Richtung <> 0 Then
                    If ProgrammierNotenBlattAktiv And NotenMidi(Pos) = 77 Then
                        MsgBox(frmZitherSprache.UebersetzenSatz("Die Note f5 darf beim Instrument-Programmieren nicht verwendet werden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Eingabe-Fehler !"))
                        Exit Sub
                    End If
                    For i = 1 To pNotenBildMax
                        If i <> pBildGefunden And NotenBild(i, 1) = zNote And NotenBild(i, 5) <> 0 And NotenBild(i, 7) = Pos Then
                            If Math.Abs(NotenBild(i, 2) - xKoordinate) < MausFenster Then
                                MsgBox(frmZitherSprache.UebersetzenSatz("Es dürfen nicht zwei Noten aufeinender liegen !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
                                Exit Sub
                            End If
                        End If
                    Next i
                End If

                If MausStatus = "Verschieben" And pBildGefunden > 0 Then
                    p = pBildGefunden
                Else
                    ' neuer Eintrag am Ende, wie LeerTaktEinfügen
                    p = pNotenBild
                    For i = 1 To 13
                        NotenBild(p, i) = 0
                    Next i
                    NotenBildFehler(p) = ""
                    NotenBild(p, 4) = Wert
                    NotenBild(p, 5) = Richtung
                    NotenBild(p, 9) = Stimme
                    ' Notenblatt-Text: Nummer der Zeile in ListBox2
                    If Wert = 120 Then NotenBild(p, 6) = NotenTextNummer
                    Sort(p) = p
                    pNotenBildMax = p
                    If pNotenBild < SpeicherVoll - 50 Then
                        pNotenBild = pNotenBild + 1
                    End If
                End If

                NotenBild(p, 1) = zNote
                NotenBild(p, 2) = xKoordinate
                NotenBild(p, 3) = yZeile
                If Richtung <> 0 Then
                    NotenBild(p, 6) = NotenMidi(Pos)
                    NotenBild(p, 7) = Pos
                ElseIf Pos > 0 Then
                    NotenBild(p, 7) = Pos
                End If
                DatenGeändert = True

                ' Quelle bleibt für weitere Einträge gewählt, ein verschobener Eintrag nicht
                If pBildGefunden > 0 Then
                    NotenMausRuhe()
                Else
                    MausStatus = "Mehrfach"
                End If
                NotenblattZeichnen(ObersteZeile)

        End Select

    End Sub

    ''' <summary>
    ''' Ends picking: nothing is carried and the MouseMove search starts again.
    ''' </summary>
    Private Sub NotenMausRuhe()
        MausStatus = "Ruhe"
        NoteBewegt = False
        ZeichenBewegt = False
        frmZither.ListBox2.Visible = False
        frmZither.panNotenblatt.Cursor = Cursors.Default
    End Sub

    ''' <summary>
    ''' The note position 1..NotenPosMax whose NotenPosY lies nearest to y (relative to the row).
    ''' </summary>
    Private Function NotenPositionSuchen(ByVal y As Single) As Short
        Dim n, nPos As Short
        nPos = 1
        For n = 2 To NotenPosMax
            If Math.Abs(NotenPosY(n) - y) < Math.Abs(NotenPosY(nPos) - y) Then nPos = n
        Next n
        Return nPos
    End Function

End Module
