''' <summary>
''' Compares the piece loaded in the main window with a second .zit file and lists the differences
''' in ListBoxVergleich. Vergleichen shows the form and asks for file 2. DateienVergleichen then has
''' VergleichDateiLesen fill slot 0 and slot 1 of the shared Vergleich arrays, and
''' VergleichAuswerten compares the parts whose check boxes are on. VergleichenAktiv is set only
''' after both reads succeed, which lets a check box change run the evaluation again; closing clears
''' it. Notes of file 1 without a partner are marked in NotenBildFehler with the text "Vergleich",
''' so VergleichMarkierungLöschen removes only this form's marks.
''' </summary>
Public Class frmZitherVergleichen

    ' The group title is written once, before the first difference of its group.
    Private GruppeAusgegeben As String

    Private Sub frmZitherVergleichen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        frmZitherSprache.SprachUmschaltungVergleichen()
        ' As frmZitherSuchen: at half the main window's height, 50 pixels higher.
        Me.Top = frmZither.Top + (frmZither.Height / 2) - 50
        Me.Left = frmZither.Left
    End Sub
    ''' <summary>
    ''' File → Vergleichen. File 1 is the loaded piece as it is on disk (the menu entry is enabled
    ''' only without unsaved changes), file 2 is picked here. Cancel closes the form again.
    ''' </summary>
    Public Sub Vergleichen()
        ' Show is modeless, so the form is already on screen while the modal open dialog below
        ' waits for the user.
        Me.Show()

        frmZither.CommonDialogDateiOpen.InitialDirectory = Pfad
        ' The open dialog is shared with the main window, so a name from its last use is cleared
        ' here. FilterIndex 1 then selects the *.zit entry of the filter.
        frmZither.CommonDialogDateiOpen.FileName = ""
        frmZither.CommonDialogDateiOpen.FilterIndex = 1
        ' The filter is set only for D, F and E. For any other Sprache value the dialog keeps the
        ' Filter it had before.
        If Sprache = "D" Then frmZither.CommonDialogDateiOpen.Filter =
            "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
        If Sprache = "F" Then frmZither.CommonDialogDateiOpen.Filter =
            "fichier de cithare (*.zit)|*.zit|tous les fichier (*.*)|*.*"
        If Sprache = "E" Then frmZither.CommonDialogDateiOpen.Filter =
            "Zither-file (*.zit)|*.zit|All files (*.*)|*.*"
        If frmZither.CommonDialogDateiOpen.ShowDialog() = DialogResult.OK Then
            ' DateienVergleichen reads file 2 from this shared name, and the listing header shows
            ' it as well.
            PfadUndDateiNameVergleichen = frmZither.CommonDialogDateiOpen.FileName
            DateienVergleichen()
        Else
            Me.Close()
        End If
    End Sub
    ''' <summary>
    ''' Reads PfadUndDateiName into slot 0 and PfadUndDateiNameVergleichen into slot 1 of the
    ''' Vergleich arrays, then compares them. A file that cannot be read closes the form.
    ''' </summary>
    Public Sub DateienVergleichen()
        ' VergleichDateiLesen sets this flag when it fails, so it must be cleared before the first
        ' read.
        VergleichAbbruch = False
        VergleichDateiLesen(0, PfadUndDateiName)
        ' File 2 is read only when file 1 succeeded. After either failure the form closes without
        ' evaluating.
        If Not VergleichAbbruch Then VergleichDateiLesen(1, PfadUndDateiNameVergleichen)
        If VergleichAbbruch Then
            Me.Close()
            Exit Sub
        End If

        ' The flag is set only here, after both files were read. Only then do check box changes
        ' run the evaluation again.
        VergleichenAktiv = True
        VergleichAuswerten()
    End Sub
    ''' <summary>
    ''' Reads one .zit file in the record order of DateiSpeichern into slot nr: 22 header values,
    ''' ZeilenMax keys, ZeilenMax time signatures, then note records (row 1 to ZeilenMax, columns
    ''' 2 to 7 and 9) and code-10 records (text fields, picture, note text) of 13 fields each.
    ''' </summary>
    Private Sub VergleichDateiLesen(ByVal nr As Short, ByVal dateiName As String)
        Dim Datei As Short
        Dim i, n As Short
        Dim Zeile As Short
        Dim FTeil, Reihe As Short
        Dim Satz(13) As String

        ' The slot is emptied before reading so that values from an earlier, longer file cannot
        ' survive into this comparison.
        For i = 0 To 22
            VergleichStück(nr, i) = Nothing
        Next i
        For i = 0 To 18
            VergleichTonart(nr, i) = 0
            VergleichTaktart(nr, i) = 0
        Next i
        For n = 0 To 900
            For i = 0 To 9
                VergleichNoten(nr, n, i) = 0
            Next i
            ' The match marks of this slot are reset together with its notes.
            VergleichNotenFehler(nr, n) = 0
        Next n
        For FTeil = 0 To 2
            For Reihe = 0 To 3
                For i = 0 To 13
                    VergleichText(nr, FTeil, Reihe, i) = Nothing
                    VergleichBild(nr, FTeil, Reihe, i) = Nothing
                    VergleichNotenText(nr, FTeil, Reihe, i) = Nothing
                Next i
            Next Reihe
        Next FTeil

        VergleichStückMax = 22
        VergleichTonTaktMax = ZeilenMax
        ' n counts the note records, so the notes occupy indices 1 to n. A file without note
        ' records leaves the count at 0.
        n = 0

        Try
            ' FreeFile gives an unused file number. CShort is needed because Datei is a Short.
            Datei = CShort(FreeFile())
            ' The Input statements below read the delimited fields in the order DateiSpeichern
            ' wrote them, so the record layout must match that order exactly.
            FileOpen(Datei, dateiName, OpenMode.Input)

            ' Each value is read as its text, so both files give the same form for equal values.
            For i = 1 To VergleichStückMax
                Input(Datei, Satz(0))
                VergleichStück(nr, i) = Satz(0)
            Next i
            For Zeile = 1 To VergleichTonTaktMax
                Input(Datei, VergleichTonart(nr, Zeile))
            Next Zeile
            For Zeile = 1 To VergleichTonTaktMax
                Input(Datei, VergleichTaktart(nr, Zeile))
            Next Zeile

            ' Each record after the header starts with a number that selects its kind and
            ' therefore how many fields follow.
            Do While Not EOF(Datei)
                Input(Datei, Zeile)
                Select Case Zeile
                    ' Select Case takes the first Case that matches. A leading 10 therefore
                    ' reaches the text branch only while ZeilenMax is below 10.
                    Case 1 To ZeilenMax ' Musik-Zeichen
                        n = CShort(n + 1)
                        ' Column 1 keeps the row. Columns 2 to 7 and 9 come from the file, and
                        ' column 8 is never filled, so it stays 0.
                        VergleichNoten(nr, n, 1) = Zeile
                        For i = 2 To 7
                            Input(Datei, VergleichNoten(nr, n, i))
                        Next i
                        Input(Datei, VergleichNoten(nr, n, 9)) ' Stimme
                    Case 10 ' Text, Bild oder Notentext
                        ' Satz(1) holds the record code, so fields 1 to 13 of the slot mirror the
                        ' record as stored in the file.
                        Satz(1) = CStr(Zeile)
                        For i = 2 To 13
                            Input(Datei, Satz(i))
                        Next i
                        ' Field 2 is the row and field 3 the part. A value that is not numeric
                        ' makes CShort throw, and the Catch below reports the file as unreadable.
                        Reihe = CShort(Satz(2))
                        FTeil = CShort(Satz(3))
                        ' Row 0 with part 0 is the picture, row 0 with part 1 the note text.
                        For i = 1 To 13
                            If Reihe = 0 And FTeil = 0 Then
                                VergleichBild(nr, FTeil, Reihe, i) = Satz(i)
                            ElseIf Reihe = 0 Then
                                VergleichNotenText(nr, FTeil, Reihe, i) = Satz(i)
                            Else
                                VergleichText(nr, FTeil, Reihe, i) = Satz(i)
                            End If
                        Next i
                    Case Else
                        ' Any other leading number stops reading, because the record layout after
                        ' it is unknown.
                        Throw New Exception(frmZitherSprache.UebersetzenSatz("Falsche Zeilen-Nr: Zeile=") & CStr(Zeile))
                End Select
            Loop

            FileClose(Datei)

        Catch ex As Exception
            FileClose(Datei)
            ' The caller checks this flag after the read and closes the form.
            VergleichAbbruch = True
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> falsche oder fehlerhafte Datei !") & vbCrLf & dateiName & vbCrLf & "Error  " & ex.Message,
                   MsgBoxStyle.Exclamation,
                   frmZitherSprache.UebersetzenWort("Lese-Fehler !"))
        End Try

        ' The note count is stored per slot. VergleichAuswerten later loops over notes 1 to
        ' VergleichNotenMax1 and notes 1 to VergleichNotenMax2.
        If nr = 0 Then VergleichNotenMax1 = n Else VergleichNotenMax2 = n
    End Sub
    ''' <summary>
    ''' Compares the two slots in the parts whose check boxes are on, lists the differences and
    ''' marks the notes: VergleichNotenFehler -1 for a note without an equal one in the other file.
    ''' Notes of file 2 so marked are drawn by the sheet redraw, those of file 1 are marked in
    ''' NotenBildFehler.
    ''' </summary>
    Public Sub VergleichAuswerten()
        Dim i, k As Integer
        Dim FTeil, Reihe As Integer
        Dim Spalte As Integer
        Dim Gleich As Boolean
        Dim NotenDifferenzen As Integer
        Dim Teile As String

        ' Index i names header value i in the listing. Index 0 is unused because the header values
        ' are read into 1 to 22.
        VergleichStückNamen = New String() {"", "Titel", "Komponist", "Linker Rand", "Unterer Rand", "Notenhöhe 1", "Notenhöhe 2",
            "Notenabstand 1", "Notenabstand 2", "Akkordwahl", "Schlagwahl", "Trennlinie X", "Abwechs.Farbe", "Akkord bei Pausen",
            "reserve", "Instrument-Nr.", "Referenz Saite", "Div.Funktionen/Stück-Info", "Akkord grösser", "Stimmbez.1",
            "Stimmbez.2", "beide Stimmen", "reserve"}

        ' The evaluation runs again on every check box change, so all difference flags and earlier
        ' sheet marks are cleared first.
        Array.Clear(VergleichStückFehler, 0, VergleichStückFehler.Length)
        Array.Clear(VergleichTonartFehler, 0, VergleichTonartFehler.Length)
        Array.Clear(VergleichTaktartFehler, 0, VergleichTaktartFehler.Length)
        Array.Clear(VergleichTextFehler, 0, VergleichTextFehler.Length)
        Array.Clear(VergleichNotenTextFehler, 0, VergleichNotenTextFehler.Length)
        Array.Clear(VergleichBildFehler, 0, VergleichBildFehler.Length)
        Array.Clear(VergleichNotenFehler, 0, VergleichNotenFehler.Length)
        VergleichMarkierungLöschen()
        VergleichFehlerZähler = 0

        ListBoxVergleich.Items.Clear()
        ListBoxVergleich.Items.Add(frmZitherSprache.UebersetzenWort("Datei-Vergleich"))
        ListBoxVergleich.Items.Add(frmZitherSprache.UebersetzenWort("Datei 1: ") & PfadUndDateiName)
        ListBoxVergleich.Items.Add(frmZitherSprache.UebersetzenWort("Datei 2: ") & PfadUndDateiNameVergleichen)
        ' An empty value makes the first difference of any group write its title.
        GruppeAusgegeben = ""

        If chkStückDaten.Checked Then
            For i = 1 To VergleichStückMax
                ' The header values were read as text, so a textual compare finds every change in
                ' any of the 22 values.
                If CStr(VergleichStück(0, i)) <> CStr(VergleichStück(1, i)) Then
                    VergleichStückFehler(i) = True
                    VergleichFehlerZähler += 1
                    DifferenzAusgeben("Stückdaten-Differenzen", frmZitherSprache.UebersetzenWort(VergleichStückNamen(i)) & ":  " &
                        frmZitherSprache.UebersetzenWort("Datei 1: ") & CStr(VergleichStück(0, i)) & "   " &
                        frmZitherSprache.UebersetzenWort("Datei 2: ") & CStr(VergleichStück(1, i)))
                End If
            Next i
        End If

        If chkTonArt.Checked Then
            For i = 1 To VergleichTonTaktMax
                If VergleichTonart(0, i) <> VergleichTonart(1, i) Then
                    VergleichTonartFehler(i) = True
                    VergleichFehlerZähler += 1
                    DifferenzAusgeben("Tonart-Differenzen", frmZitherSprache.UebersetzenWort("Zeile ") & i & ":  " &
                        frmZitherSprache.UebersetzenWort("Datei 1: ") & VergleichTonart(0, i) & "   " &
                        frmZitherSprache.UebersetzenWort("Datei 2: ") & VergleichTonart(1, i))
                End If
            Next i
        End If

        If chkTaktArt.Checked Then
            For i = 1 To VergleichTonTaktMax
                If VergleichTaktart(0, i) <> VergleichTaktart(1, i) Then
                    VergleichTaktartFehler(i) = True
                    VergleichFehlerZähler += 1
                    DifferenzAusgeben("Taktart-Differenzen", frmZitherSprache.UebersetzenWort("Zeile ") & i & ":  " &
                        frmZitherSprache.UebersetzenWort("Datei 1: ") & VergleichTaktart(0, i) & "   " &
                        frmZitherSprache.UebersetzenWort("Datei 2: ") & VergleichTaktart(1, i))
                End If
            Next i
        End If

        If chkText.Checked Then
            ' Fields 4 and 9 to 12 are frame and font, 5/6 the position, 7/8 the size, 13 the text.
            For FTeil = 1 To 2
                For Reihe = 1 To 3
                    ' Teile collects the kinds of change for one field. For example, differences
                    ' in fields 5 and 13 give "Position Text ".
                    Teile = ""
                    ' Fields 1 to 3 are not compared. They hold the code and the row and part used
                    ' as array indices, so they are equal by construction.
                    For i = 4 To 13
                        If CStr(VergleichText(0, FTeil, Reihe, i)) <> CStr(VergleichText(1, FTeil, Reihe, i)) Then
                            VergleichTextFehler(FTeil, Reihe, i) = True
                        End If
                    Next i
                    If VergleichTextFehler(FTeil, Reihe, 5) Or VergleichTextFehler(FTeil, Reihe, 6) Then Teile = Teile & frmZitherSprache.UebersetzenWort("Position ")
                    If VergleichTextFehler(FTeil, Reihe, 7) Or VergleichTextFehler(FTeil, Reihe, 8) Then Teile = Teile & frmZitherSprache.UebersetzenWort("Grösse ")
                    If VergleichTextFehler(FTeil, Reihe, 4) Or VergleichTextFehler(FTeil, Reihe, 9) Or VergleichTextFehler(FTeil, Reihe, 10) _
                        Or VergleichTextFehler(FTeil, Reihe, 11) Or VergleichTextFehler(FTeil, Reihe, 12) Then Teile = Teile & frmZitherSprache.UebersetzenWort("Schrift ")
                    If VergleichTextFehler(FTeil, Reihe, 13) Then Teile = Teile & frmZitherSprache.UebersetzenWort("Text ")
                    ' One text field counts as a single difference, however many of its kinds
                    ' changed.
                    If Teile <> "" Then
                        VergleichFehlerZähler += 1
                        DifferenzAusgeben("Textfeld-Differenzen", frmZitherSprache.UebersetzenWort("Stimme ") & FTeil & "  " &
                            frmZitherSprache.UebersetzenWort("Zeile ") & Reihe & ":  " & Teile)
                        ' Both values are listed only for the text content itself. Position, size
                        ' and font are reported by kind only.
                        If VergleichTextFehler(FTeil, Reihe, 13) Then
                            ListBoxVergleich.Items.Add("      " & frmZitherSprache.UebersetzenWort("Datei 1: ") & CStr(VergleichText(0, FTeil, Reihe, 13)))
                            ListBoxVergleich.Items.Add("      " & frmZitherSprache.UebersetzenWort("Datei 2: ") & CStr(VergleichText(1, FTeil, Reihe, 13)))
                        End If
                    End If
                Next Reihe
            Next FTeil

            Teile = ""
            ' The note text sits at part 1, row 0. Fields 9 to 12 add "Schrift" once, and field 13
            ' adds "Notentext".
            For i = 9 To 13
                If CStr(VergleichNotenText(0, 1, 0, i)) <> CStr(VergleichNotenText(1, 1, 0, i)) Then
                    VergleichNotenTextFehler(1, 0, i) = True
                    If i < 13 Then
                        If Teile = "" Then Teile = frmZitherSprache.UebersetzenWort("Schrift ")
                    End If
                End If
            Next i
            If VergleichNotenTextFehler(1, 0, 13) Then Teile = Teile & frmZitherSprache.UebersetzenWort("Notentext ")
            If Teile <> "" Then
                VergleichFehlerZähler += 1
                DifferenzAusgeben("Notentext-Differenzen", Teile)
            End If
        End If

        If chkBild.Checked Then
            ' Fields 5 to 8 are reported together as a position change. Field 9 is listed with
            ' both values.
            For i = 5 To 9
                If CStr(VergleichBild(0, 0, 0, i)) <> CStr(VergleichBild(1, 0, 0, i)) Then
                    VergleichBildFehler(0, 0, i) = True
                End If
            Next i
            If VergleichBildFehler(0, 0, 5) Or VergleichBildFehler(0, 0, 6) Or VergleichBildFehler(0, 0, 7) Or VergleichBildFehler(0, 0, 8) Then
                VergleichFehlerZähler += 1
                DifferenzAusgeben("Bildfeld-Differenzen", frmZitherSprache.UebersetzenWort("Position "))
            End If
            If VergleichBildFehler(0, 0, 9) Then
                VergleichFehlerZähler += 1
                DifferenzAusgeben("Bildfeld-Differenzen", frmZitherSprache.UebersetzenWort("Bildfeld-Datei ") & " " &
                    frmZitherSprache.UebersetzenWort("Datei 1: ") & CStr(VergleichBild(0, 0, 0, 9)) & "   " &
                    frmZitherSprache.UebersetzenWort("Datei 2: ") & CStr(VergleichBild(1, 0, 0, 9)))
            End If
        End If

        If chkNoten.Checked Then
            ' Every note of file 2 starts as missing; each note of file 1 takes the first still
            ' missing one that is equal in all stored columns (row, x, y, sign, value, extra,
            ' height, voice).
            For k = 1 To VergleichNotenMax2
                VergleichNotenFehler(1, k) = -1
            Next k
            ' Matching is greedy. For example, if file 1 holds the same note twice and file 2
            ' holds it once, the first copy in file 1 takes the partner and the second copy stays
            ' at -1.
            For i = 1 To VergleichNotenMax1
                VergleichNotenFehler(0, i) = -1
                For k = 1 To VergleichNotenMax2
                    If VergleichNotenFehler(1, k) = -1 Then
                        Gleich = True
                        For Spalte = 1 To 9
                            ' Column 8 is skipped because VergleichDateiLesen never fills it.
                            If Spalte <> 8 And VergleichNoten(0, i, Spalte) <> VergleichNoten(1, k, Spalte) Then Gleich = False
                        Next Spalte
                        If Gleich Then
                            VergleichNotenFehler(0, i) = 0
                            VergleichNotenFehler(1, k) = 0
                            ' Stopping at the first partner means each note of file 2 is paired
                            ' with at most one note of file 1.
                            Exit For
                        End If
                    End If
                Next k
            Next i

            ' A changed note leaves one entry in each file at the same row and x; it counts once.
            NotenDifferenzen = 0
            For i = 1 To VergleichNotenMax1
                If VergleichNotenFehler(0, i) = -1 Then
                    NotenDifferenzen += 1
                    DifferenzAusgeben("Notenblatt-Differenzen", NoteBeschreiben(0, i))
                    ' Only notes of file 1 are marked here. Notes of file 2 are shown by the
                    ' redraw from VergleichNotenFehler.
                    VergleichNoteMarkieren(i)
                End If
            Next i
            For k = 1 To VergleichNotenMax2
                If VergleichNotenFehler(1, k) = -1 Then
                    Gleich = False
                    For i = 1 To VergleichNotenMax1
                        ' For example, a note at row 3, x 120 whose value changed leaves one
                        ' unmatched entry in each slot at row 3, x 120. The file-2 entry then
                        ' finds its file-1 counterpart and is not counted a second time.
                        If VergleichNotenFehler(0, i) = -1 And VergleichNoten(0, i, 1) = VergleichNoten(1, k, 1) And VergleichNoten(0, i, 2) = VergleichNoten(1, k, 2) Then Gleich = True
                    Next i
                    If Not Gleich Then NotenDifferenzen += 1
                    ' The file-2 entry is listed even when it is not counted, so both sides of a
                    ' changed note appear in the listing.
                    DifferenzAusgeben("Notenblatt-Differenzen", NoteBeschreiben(1, k))
                End If
            Next k
            VergleichFehlerZähler += NotenDifferenzen
            ListBoxVergleich.Items.Add(frmZitherSprache.UebersetzenWort("Anzahl Noten/Zeichen-Differenzen  ") & NotenDifferenzen)
            If NotenDifferenzen > 0 Then ListBoxVergleich.Items.Add(frmZitherSprache.UebersetzenSatz("Der Datei-Vergleich zeigt die Fehler"))
        End If

        If VergleichFehlerZähler = 0 Then
            ListBoxVergleich.Items.Add(frmZitherSprache.UebersetzenSatz("keine Differenzen gefunden"))
        End If

        ' The redraw shows the new marks, or removes marks that are no longer set.
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
    End Sub
    ''' <summary>
    ''' Adds one difference line, preceded by its group title when the group has none yet.
    ''' </summary>
    Private Sub DifferenzAusgeben(ByVal gruppe As String, ByVal text As String)
        ' Only the last written title is remembered. A group gets a single title only if its
        ' differences are written one after another, as the two Bildfeld calls are.
        If GruppeAusgegeben <> gruppe Then
            ListBoxVergleich.Items.Add(frmZitherSprache.UebersetzenWort(gruppe))
            GruppeAusgegeben = gruppe
        End If
        ListBoxVergleich.Items.Add("   " & text)
    End Sub

    Private Function NoteBeschreiben(ByVal nr As Integer, ByVal n As Integer) As String
        If nr = 0 Then
            NoteBeschreiben = frmZitherSprache.UebersetzenWort("Datei 1: ")
        Else
            NoteBeschreiben = frmZitherSprache.UebersetzenWort("Datei 2: ")
        End If
        ' A note is identified in the listing by its row (column 1), its x position (column 2) and
        ' its voice (column 9).
        NoteBeschreiben = NoteBeschreiben & frmZitherSprache.UebersetzenWort("Zeile ") & VergleichNoten(nr, n, 1) & "  " &
            frmZitherSprache.UebersetzenWort("Position ") & VergleichNoten(nr, n, 2) & "  " &
            frmZitherSprache.UebersetzenWort("Stimme ") & VergleichNoten(nr, n, 9)
    End Function
    ''' <summary>
    ''' Marks the loaded note equal to note n of file 1 (columns 1 to 6 and the voice; column 7
    ''' may be recomputed when a piece is read) in NotenBildFehler, so the redraw paints it in
    ''' FehlerFarbe.
    ''' </summary>
    Private Sub VergleichNoteMarkieren(ByVal n As Integer)
        Dim Bild, Spalte As Integer
        Dim Gleich As Boolean

        For Bild = 1 To pNotenBildMax
            ' Entries already marked are skipped, so two equal notes of file 1 mark two different
            ' sheet entries.
            If NotenBildFehler(Bild) = "" Then
                Gleich = (NotenBild(Bild, 9) = VergleichNoten(0, n, 9))
                For Spalte = 1 To 6
                    If NotenBild(Bild, Spalte) <> VergleichNoten(0, n, Spalte) Then Gleich = False
                Next Spalte
                If Gleich Then
                    NotenBildFehler(Bild) = "Vergleich"
                    ' Only the first equal entry on the sheet is marked for each note of file 1.
                    Exit Sub
                End If
            End If
        Next Bild
    End Sub

    Private Sub VergleichMarkierungLöschen()
        Dim Bild As Integer
        For Bild = 1 To pNotenBildMax
            ' Marks with any other text in NotenBildFehler belong to other checks and are kept.
            If NotenBildFehler(Bild) = "Vergleich" Then NotenBildFehler(Bild) = ""
        Next Bild
    End Sub

    Private Sub chkDetails_CheckedChanged(sender As Object, e As EventArgs) Handles chkStückDaten.CheckedChanged, chkTonArt.CheckedChanged,
        chkTaktArt.CheckedChanged, chkNoten.CheckedChanged, chkText.CheckedChanged, chkBild.CheckedChanged
        ' Only a comparison already read is evaluated again with the new selection.
        If VergleichenAktiv Then VergleichAuswerten()
    End Sub

    Private Sub butSchliessen_Click(sender As Object, e As EventArgs) Handles butSchliessen.Click
        Me.Close()
    End Sub

    Private Sub frmZitherVergleichen_FormClosing(sender As Object, e As FormClosingEventArgs) Handles MyBase.FormClosing
        ' The marks on the note sheet go away with the form.
        VergleichenAktiv = False
        VergleichMarkierungLöschen()
        If NotenBlattAktiv Then NotenblattZeichnen(ObersteZeile)
    End Sub
End Class
