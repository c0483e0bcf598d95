' Handles the text shown under the score and two edits of the note picture, all through
' module-wide state. NotenTexteLesen reads the font settings and text from a file, then applies
' the font with NotenTextSchriftSetzen and fills the list box with NotenTextListBoxFüllen.
' LeerTaktEinfügen and OktavTakteKorrigieren change the shared arrays NotenBild, NotenBildMasstab
' and Sort, which they walk in Sort order. Afterwards they set the edit flags and redraw the
' sheet. EinstellungsDateinameTrennen splits a settings path into a file name and a person name.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Partial Module SubRoutinen

    Public Sub ArrayTestAusschreiben(ByVal dateiName As String)

        Dim xText, yText As String
        Dim i, j As Integer
        Dim dateinummer As Integer

        ' OpenMode.Output creates the file or empties an existing one. The parameterless FileClose
        ' at the end closes every file opened with FileOpen, not only this one.
        dateinummer = FreeFile()
        FileOpen(dateinummer, Pfad & dateiName & ".txt", OpenMode.Output)

        For i = 1 To pBlattDatenMax
            xText = ""
            yText = ""
        Next i
        For i = 1 To 12
        Next i

        For i = 1 To pAkkGeniStückMax
            For j = 1 To 12
            Next j
        Next i

        For i = 1 To pNotenBildMax
        Next i

        For i = 1 To pNotenBildMax
        Next i

        For i = 1 To pNotenBildMax
        Next i

        For i = 1 To pNotenBildMax
        Next i

        For i = 1 To pNotenBildMax
        Next i

        For i = 1 To pNotenBildMax
        Next i

        For i = 1 To pNotenBildMax
        Next i

        For i = 1 To pNotenBildMax
        Next i

        For i = 1 To pNotenBildMax
        Next i

        For i = 1 To pNotenBildMax
        Next i

        For i = 1 To pNotenBildMax
        Next i

        For i = 0 To 6
            For j = 0 To 6
            Next j
        Next i

        For i = 1 To XML_StückArrayMax
        Next i

        For i = 1 To 12
        Next i

        For i = 1 To 18
        Next i

        For i = 1 To 40
        Next i

        For i = 1 To XML_BassMax
        Next i

        For i = 1 To XML_StückBildMax
        Next i

        For i = 0 To XML_StückBildMax
        Next i

        For i = 0 To XML_StückBildMax
        Next i

        FileClose()
    End Sub

    Public Sub EinstellungsDateinameTrennen(ByVal kompletDateiname As String)
        Dim pktZ, pktU, str3 As Integer
        ' Dialogs under Mono give "/" paths; the program works with "\" (as in PfadDateiNameTrennen).
        kompletDateiname = kompletDateiname.Replace("/", "\")
        pktZ = kompletDateiname.LastIndexOf("\")
        str3 = kompletDateiname.LastIndexOf("_")
        pktU = kompletDateiname.LastIndexOf(".")
        ' With no backslash or no extension after it, EinstellungVonDateiName keeps its earlier
        ' value and only the person name is cleared.
        If pktZ >= 0 And pktU > pktZ Then
            ' For "C:\x\Lied_Anna.txt" this gives file "Lied_Anna" and person "Anna". A dot only
            ' before the last backslash is no extension.
            EinstellungVonDateiName = kompletDateiname.Substring(pktZ + 1, pktU - pktZ - 1)
            ' An underscore only inside the folder part does not count, so the person name becomes
            ' the whole file name, e.g. "C:\a_b\Lied.txt" gives "Lied".
            If str3 > pktZ Then
                EinstellungVonPersonName = kompletDateiname.Substring(str3 + 1, pktU - str3 - 1)
            Else
                EinstellungVonPersonName = EinstellungVonDateiName
            End If
        Else
            EinstellungVonPersonName = ""
        End If
    End Sub

    Public Sub LeerTaktEinfügen(ByVal pBildGefunden As Integer)
        MasstabFüllen()

        Dim i, anzTakte As Integer
        Dim letztMasstab As Integer

        anzTakte = 0

        ' Walks the entries in Sort order and counts those whose column 2 is 1. The column 1 value
        ' of the last such entry is kept, so the average bar length is that position divided by
        ' the count.
        For i = 1 To pNotenBildMax
            If NotenBildMasstab(Sort(i), 2) = 1 Then
                letztMasstab = NotenBildMasstab(Sort(i), 1)
                anzTakte = anzTakte + 1
            End If
        Next i

        ' With no entry with column 2 equal to 1, the divisor is taken as 1 and the length is 20.
        ' Example: last scale position 800 over 4 bars
        ' gives Floor(200) + 20 = 220.
        LeerTaktlänge = CInt(Math.Floor(letztMasstab / Math.Max(anzTakte, 1)) + 20)

        ' Compares the entry index Sort(i), not its sorted position, with pBildGefunden. Every
        ' entry stored after the found one is moved right by one empty bar.
        For i = 1 To pNotenBildMax
            If Sort(i) > pBildGefunden Then NotenBildMasstab(Sort(i), 1) = NotenBildMasstab(Sort(i), 1) + LeerTaktlänge
        Next i

        PositionenKorrigieren()
        ZusammenschiebenOptimieren()

        ' The new entry goes into the free slot pNotenBild. It takes its rhythm from the entry
        ' after the found one and its tone lowered by 15. Columns 3 to 7 and 9 come from the found
        ' entry itself; column 8 is not set here.
        NotenBild(pNotenBild, 1) = NotenBild(pBildGefunden + 1, 1) ' rhythmus
        NotenBild(pNotenBild, 2) = NotenBild(pBildGefunden + 1, 2) - 15 ' ton

        NotenBild(pNotenBild, 3) = NotenBild(pBildGefunden, 3)
        NotenBild(pNotenBild, 4) = NotenBild(pBildGefunden, 4)
        NotenBild(pNotenBild, 5) = NotenBild(pBildGefunden, 5) ' Strich
        NotenBild(pNotenBild, 6) = NotenBild(pBildGefunden, 6)
        NotenBild(pNotenBild, 7) = NotenBild(pBildGefunden, 7)
        NotenBild(pNotenBild, 9) = NotenBild(pBildGefunden, 9)

        ' The new entry sorts as itself and becomes the last one, which requires pNotenBild to be
        ' the next free slot.
        Sort(pNotenBild) = pNotenBild
        pNotenBildMax = pNotenBild

        ' Near the SpeicherVoll limit, pNotenBild is not advanced, so a later insert writes into
        ' the same slot again.
        If pNotenBild < SpeicherVoll - 50 Then
            pNotenBild = pNotenBild + 1
        End If

        NotenBlattBearbeitenAktiv = True
        StatusSpeichernUnter = "Leertakt"
        NotenBlattErstellenNötig = True
        DatenGeändert = True

        NotenblattZeichnen(ObersteZeile)
    End Sub

    Public Sub NotenTextSchriftSetzen()
        ' Only the four 0/1 combinations of the two flags are handled; any other flag value leaves
        ' both fonts unchanged. Each matching call creates new Font objects for both controls.
        If NotenTextSchriftFett = 0 And NotenTextSchriftSchräg = 0 Then

            frmZither.TextBox_NotenText.Font = New System.Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse)
            frmZither.ListBox2.Font = New System.Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse)

        End If

        If NotenTextSchriftFett = 1 And NotenTextSchriftSchräg = 0 Then

            frmZither.TextBox_NotenText.Font = New System.Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse, FontStyle.Bold)
            frmZither.ListBox2.Font = New System.Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse, FontStyle.Bold)

        End If

        If NotenTextSchriftFett = 0 And NotenTextSchriftSchräg = 1 Then

            frmZither.TextBox_NotenText.Font = New System.Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse, FontStyle.Italic)
            frmZither.ListBox2.Font = New System.Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse, FontStyle.Italic)

        End If

        If NotenTextSchriftFett = 1 And NotenTextSchriftSchräg = 1 Then

            frmZither.TextBox_NotenText.Font = New System.Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse, FontStyle.Bold Or FontStyle.Italic)
            frmZither.ListBox2.Font = New System.Drawing.Font(NotenTextSchriftName, NotenTextSchriftGrösse, FontStyle.Bold Or FontStyle.Italic)

        End If

    End Sub

    Public Sub NotenTextListBoxFüllen()
        Dim i, pkt, pkt0 As Integer
        Dim teilText As String

        teilText = ""

        ' Empty text leaves the list box and its font as they were.
        If NotenText_Text = "" Then
            Exit Sub
        End If

        NotenTextSchriftSetzen() ' neue Schriftart und Schriftgrösse

        frmZither.ListBox2.Items.Clear()

        ' Always 20 items. Lines ended by vbCrLf and a final unterminated line are listed, and
        ' the rest are padded with empty strings.
        For i = 1 To 20
            pkt = NotenText_Text.IndexOf(vbCrLf, pkt0)
            If pkt > -1 Then
                teilText = NotenText_Text.Substring(pkt0, pkt - pkt0)
                frmZither.ListBox2.Items.Add(teilText)
                pkt0 = pkt + 2
            ElseIf pkt0 < NotenText_Text.Length Then
                frmZither.ListBox2.Items.Add(NotenText_Text.Substring(pkt0))
                pkt0 = NotenText_Text.Length
            Else
                frmZither.ListBox2.Items.Add("")
            End If
        Next i

        NotenTextNummer = 0
    End Sub
    Public Sub NotenTexteLesen()

        Dim dateinummer As Integer
        Dim dummyZahl As Integer
        Dim dummySpracDat As Single

        dateinummer = FreeFile()
        ' The file is read field by field in the Write/Input format. Four integers and four
        ' singles are skipped, then come the font name, size, bold flag, italic flag and finally
        ' the whole text as one field.
        FileOpen(dateinummer, Pfad & NotenTextDateiName, OpenMode.Input)
        Input(dateinummer, dummyZahl)
        Input(dateinummer, dummyZahl)
        Input(dateinummer, dummyZahl)
        Input(dateinummer, dummyZahl)
        Input(dateinummer, dummySpracDat)
        Input(dateinummer, dummySpracDat)
        Input(dateinummer, dummySpracDat)
        Input(dateinummer, dummySpracDat)
        Input(dateinummer, NotenTextSchriftName)
        Input(dateinummer, NotenTextSchriftGrösse)
        Input(dateinummer, NotenTextSchriftFett)
        Input(dateinummer, NotenTextSchriftSchräg)

        Input(dateinummer, NotenText_Text)

        If NotenText_Text <> "" Then
            ' Input treats double quotes as field delimiters, so quotes inside the text are read
            ' back from Chr(171).
            NotenText_Text = NotenText_Text.Replace(Chr(171), ChrW(34))
        End If

        FileClose()

        ' The font is set before the text box is filled. NotenTextListBoxFüllen sets it again
        ' whenever the text is not empty.
        NotenTextSchriftSetzen() ' neue Schriftart und Schriftgrösse
        frmZither.TextBox_NotenText.Text = NotenText_Text

        NotenTextListBoxFüllen()
    End Sub

    Public Sub OktavTakteKorrigieren()
        Dim posi_8, alterBeginn, i As Integer
        Dim anfangAlt As Integer
        Dim gefunden, bearbeitet As Boolean

        anfangAlt = 1

        For alterBeginn = 1 To pNotenBildMax
            ' Entries with column 4 equal to 103 split the sheet into ranges, and reaching
            ' pNotenBildMax closes the last range. Because anfangAlt is set to the boundary
            ' itself, each boundary entry belongs to both neighbouring ranges.
            If NotenBild(Sort(alterBeginn), 4) = 103 Or alterBeginn = pNotenBildMax Then ' 103 neuer Beginn

                posi_8 = 0

                ' Only the first entry with column 4 equal to 56 in the range counts as the octave
                ' sign.
                For i = anfangAlt To alterBeginn
                    If NotenBild(Sort(i), 4) = 56 Then
                        posi_8 = i
                        Exit For
                    End If
                Next i

                If posi_8 > 0 Then

                    gefunden = True

                    ' The range counts as an octave bar only if every note with column 5 set and
                    ' column 4 from 2 to 32 has column 7 of at least 8. Any lower value rejects
                    ' the whole range.
                    For i = anfangAlt To alterBeginn
                        If NotenBild(Sort(i), 5) <> 0 Then
                            'Akkorde oder INts
                            If NotenBild(Sort(i), 4) > 1 And NotenBild(Sort(i), 4) < 33 Then

                                If NotenBild(Sort(i), 7) < 8 Then
                                    gefunden = False
                                    Exit For
                                End If
                            End If
                        End If
                    Next i
                    If gefunden = True Then
                        ' ist ein Oktavtakt
                        For i = anfangAlt To alterBeginn
                            If NotenBild(Sort(i), 5) <> 0 Then
                                'Akkorde oder INts
                                If NotenBild(Sort(i), 4) > 1 And NotenBild(Sort(i), 4) < 33 Then

                                    ' Lowers the note by an octave: column 3 moves down by seven
                                    ' half line spacings, e.g. 35 for a spacing of 10. Column 6
                                    ' drops by 12 and column 7 by 7.
                                    NotenBild(Sort(i), 3) += 7 * NotenLinienAbstand / 2
                                    NotenBild(Sort(i), 6) -= 12
                                    NotenBild(Sort(i), 7) -= 7
                                End If
                            Else
                                'Pausen
                                If NotenBild(Sort(i), 4) >= -2 And NotenBild(Sort(i), 4) < 2 Then
                                    NotenBild(Sort(i), 3) += 7 * NotenLinienAbstand / 2
                                    NotenBild(Sort(i), 7) -= 7
                                End If
                            End If
                        Next i

                        ' Killt das Oktavzeichen nach hinten
                        NotenBild(Sort(posi_8), 1) = 0 ' Oktavzeichen löschen

                        bearbeitet = True
                    End If
                End If
                anfangAlt = alterBeginn
            End If
        Next alterBeginn

        If bearbeitet = True Then

            NotenbildGelöschtesEntfernen()

            StatusSpeichernUnter = "Oktave"

            ' Setting the scroll bar to its current value raises no change event, so at the top
            ' row the sheet is redrawn directly.
            If frmZither.VScrollBar1.Value = 1 Then
                ObersteZeile = 1
                NotenblattZeichnen(ObersteZeile)
            Else
                frmZither.VScrollBar1.Value = 1
            End If

            NotenBlattBearbeitenAktiv = True
            NotenBlattErstellenNötig = True

        Else

            ' Reached when no range had an octave sign passing the check, and also when
            ' pNotenBildMax is 0.
            MsgBox(frmZitherSprache.UebersetzenSatz("Es konnten keine Oktavzeichen (8) entfernt werden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))

        End If

    End Sub

End Module
