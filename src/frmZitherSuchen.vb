''' <summary>
''' Searches the .zit files of the current folder by file name, title, composer, time signature or
''' piece-info bits, tags the loaded piece with piece info, and retags a chosen set of files in one
''' folder. All selections are packed into the shared integer SuchBitSollwert. Bits 0x10–0x80 pick
''' one text or time search kind, and the list indices add bits from 8 (category), 16 (country), 22
''' (region) and 28 (occasion). butOK_Click dispatches on SuchStatus either to Suchen, which copies
''' hits into PfadSuchen and opens a file dialog there, or to tagging the loaded piece.
''' butEinlesen_Click must run before butOrdnerModifizieren_Click, because it fills SuchDateien and
''' SuchDateienPointer, which the rewrite loop indexes. PfadUndDateiName is shared with the main
''' form, so every file loop saves it first and restores it afterwards.
''' </summary>
Public Class frmZitherSuchen

#Region "OnLoad + Design"
    ''' <summary>
    ''' The language switch runs before the lists are filled, and SuchTextKategorieFüllen may fall
    ''' back to frmZitherSprache.SuchTexteSetzen, so the list texts follow the current language.
    ''' </summary>
    Private Sub ZitherSuchen_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        frmZitherSprache.SprachUmschaltungSuchen()
        ' When the piece already carries changes, keeping the old file date is switched off and
        ' locked; otherwise it starts checked and the user may clear it.
        If DatenGeändert Then
            chkDatumLassen.Checked = False
            chkDatumLassen.Enabled = False
        Else
            chkDatumLassen.Checked = True
            chkDatumLassen.Enabled = True
        End If
        ' All four lists are rebuilt from the shared text blocks on every load, so edits accepted
        ' through butTextÜbernehmen appear the next time the form opens.
        SuchTextKategorieFüllen()
        SuchTextLandFüllen()
        SuchTextRegionFüllen()
        SuchTextAnlassFüllen()
        ' Cleared on entry so that only a confirmed OK in Setzen mode (or the folder rewrite) can
        ' set it again.
        SetzenInfoDatumLassen = False
        BearbeitenDisable()
        ' Places the form about halfway down the main window, aligned to its left edge; Height / 2
        ' yields a Double, which is converted back to an Integer on assignment.
        Me.Top = frmZither.Top + (frmZither.Height / 2) - 50
        Me.Left = frmZither.Left
    End Sub

    ''' <summary>
    ''' Runs one search over all *.zit files in Pfad, copies every matching file into PfadSuchen,
    ''' writes SearchInfo.txt there describing the search, reports the count and offers an open
    ''' dialog on the result folder. One of five kinds is used (Datei, Titel, Komp, Takt, Info),
    ''' decided by the flag bit that SuchBitSetzen leaves in the low byte.
    ''' </summary>
    Public Sub Suchen()
        Dim zeile As Integer
        Dim datName As String = ""
        Dim komp As String = ""
        Dim titel As String = ""
        Dim dateiKanal As Integer
        Dim sicherDatName As String = ""
        Dim leseFehler As String = ""
        Dim suchText As String = ""
        Dim tempsuchText As String = ""
        Dim dummyWert As Single
        Dim feldNr As Integer
        Dim dateiTaktart As Integer
        Dim treffer As Integer
        Dim dateiNummer As Integer
        Dim suchInfoText As String = ""

        ' SuchBitSetzen sets at most one of the flags 0x10, 0x20, 0x40 and 0x80, so at most one of
        ' the following blocks assigns SuchArt and suchText.
        SuchBitSetzen()
        SearchInfoText = ""
        SuchArt = ""
        If (SuchBitSollwert And &H10&) > 0 Then
            suchText = tbxDatei.Text
            SuchArt = "Datei"
        End If
        If (SuchBitSollwert And &H20&) > 0 Then
            suchText = tbxTitel.Text
            SuchArt = "Titel"
        End If
        If (SuchBitSollwert And &H40&) > 0 Then
            suchText = tbxKomponist.Text
            SuchArt = "Komp"
        End If
        If (SuchBitSollwert And &H80&) > 0 Then
            SuchArt = "Takt"
            suchText = ""
            ' suchText only serves for display here; files are later compared against the numeric
            ' code, e.g. SuchTakt 68 is shown as "6/8", but a file must contain 68.
            If SuchTakt = 24 Then suchText = "2/4"
            If SuchTakt = 34 Then suchText = "3/4"
            If SuchTakt = 44 Then suchText = "4/4"
            If SuchTakt = 38 Then suchText = "3/8"
            If SuchTakt = 68 Then suchText = "6/8"
            If SuchTakt = 98 Then suchText = "9/8"
            If SuchTakt = 11 Then suchText = "1/1 (offen)"
        End If
        ' Dropping the low byte leaves only the list bits from bit 8 upward; after a text or time
        ' kind this is 0, because SuchBitSetzen adds no list bits when such a kind is set.
        SuchBitSollwert = SuchBitSollwert And &HFFFFFF00
        ' With no text or time kind the search runs on piece info; the translated placeholder
        ' keeps suchText non-empty, so the search still runs, and it fills the "not found"
        ' message.
        If SuchArt = "" Then
            SuchArt = "Info"
            suchText = frmZitherSprache.UebersetzenWort("dieser Auswahl")
        End If

        If suchText <> "" Then
            ' The search text is lowered once here and each candidate is lowered before IndexOf,
            ' which makes the substring test case-insensitive.
            suchInfoText = LCase(suchText)
            ' dateiKanal is borrowed as a string index: when Pfad already contains OrdnerSuchen,
            ' Pfad is cut back to the part before it, so a new search scans the parent folder and
            ' not the previous results.
            dateiKanal = Pfad.IndexOf(OrdnerSuchen)
            If dateiKanal > -1 Then Pfad = Pfad.Remove(dateiKanal, Len(Pfad) - dateiKanal)  'letzte u. allfällige Subfolder löschen

            PfadSuchen = Pfad & OrdnerSuchen
            ' Deleting and recreating the result folder leaves only the hits of this search in it.
            If My.Computer.FileSystem.DirectoryExists(PfadSuchen) Then
                My.Computer.FileSystem.DeleteDirectory(PfadSuchen, FileIO.DeleteDirectoryOption.DeleteAllContents)
            End If
            My.Computer.FileSystem.CreateDirectory(PfadSuchen)

            ' The loop overwrites PfadUndDateiName for every candidate, so the loaded file name is
            ' saved here and restored after the loop.
            sicherDatName = PfadUndDateiName
            SuchDateien = System.IO.Directory.GetFiles(Pfad, "*.zit")
            SuchLänge = SuchDateien.Length - 1
            dateiNummer = 0
            ' An empty folder gives SuchLänge -1; Math.Max keeps the progress maximum at 0 and the
            ' loop body never runs.
            ProgressBar1.Maximum = Math.Max(SuchLänge, 0)
            ProgressBar1.Visible = True

            For zeile = 0 To SuchLänge
                PfadUndDateiName = SuchDateien(zeile)
                ' DateiName is not assigned in this form; the name match and the FileCopy target
                ' below take it as it stands after this call.
                PfadDateiNameTrennen()
                Try
                    dateiKanal = FreeFile()
                    ' The fields are read sequentially with Input in file order: title, composer,
                    ' then numbers, so each skip loop below must match the stored layout exactly
                    ' or later reads land on the wrong fields.
                    FileOpen(dateiKanal, PfadUndDateiName, OpenMode.Input)
                    Input(dateiKanal, titel)
                    Input(dateiKanal, komp)
                    ' For Info the stored piece-info integer is the field right after 14 numeric
                    ' fields; its low byte is dropped so that only the list bits are compared.
                    If SuchArt = "Info" Then
                        For feldNr = 1 To 14
                            Input(dateiKanal, dummyWert)
                        Next feldNr
                        Input(dateiKanal, treffer)
                        SuchBitIstwert = treffer And &HFFFFFF00
                        ' treffer is reused as the match flag for every search kind: any
                        ' value above -1 means the file is copied.
                        treffer = -1
                        ' Each group with at least one selected bit starts at -1 and becomes 1
                        ' when the file shares any selected bit of that group; groups without a
                        ' selection stay 0. The file matches when no group is left at -1, which
                        ' means OR inside a group and AND across groups. For example, with
                        ' category bit 8 and country bit 16 selected, a file holding bits 8 and 17
                        ' gets category 1 and country -1 and is not copied.
                        If SuchBitSollwert > 0 Then
                            ' After this AND, SuchBitIstwert holds only the bits that the file and
                            ' the selection share, so the inner test on SuchBitIstwert alone is
                            ' enough to decide a group hit.
                            SuchBitIstwert = SuchBitSollwert And SuchBitIstwert
                            Dim trefferKategorie As Integer = 0
                            Dim trefferRegion As Integer = 0
                            Dim trefferLand As Integer = 0
                            Dim trefferAnlass As Integer = 0
                            If (SuchBitSollwert And &HFF00) > 0 Then
                                trefferKategorie = -1
                                Const bitStart As Integer = 8
                                Dim bitnummer As Integer
                                Dim bitChange As Integer
                                For bitnummer = 0 To 7
                                    bitChange = bitStart + bitnummer
                                    ' 2 ^ bitChange is the one-bit mask for a list index; for
                                    ' example, category index 3 gives bit 11, i.e. 2048.
                                    If (SuchBitSollwert And 2 ^ bitChange) > 0 Then
                                        If (SuchBitIstwert And 2 ^ bitChange) > 0 Then
                                            trefferKategorie = 1
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                            ' Country uses bits 16–21, which is the mask &H3F0000.
                            If (SuchBitSollwert And &H3F0000) > 0 Then
                                trefferLand = -1
                                Const bitStart As Integer = 16
                                Dim bitnummer As Integer
                                Dim bitChange As Integer
                                For bitnummer = 0 To 5
                                    bitChange = bitStart + bitnummer
                                    If (SuchBitSollwert And 2 ^ bitChange) > 0 Then
                                        If (SuchBitIstwert And 2 ^ bitChange) > 0 Then
                                            trefferLand = 1
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                            ' Region uses bits 22–27, which is the mask &HFC00000.
                            If (SuchBitSollwert And &HFC00000) > 0 Then
                                trefferRegion = -1
                                Const bitStart As Integer = 22
                                Dim bitnummer As Integer
                                Dim bitChange As Integer
                                For bitnummer = 0 To 5
                                    bitChange = bitStart + bitnummer
                                    If (SuchBitSollwert And 2 ^ bitChange) > 0 Then
                                        If (SuchBitIstwert And 2 ^ bitChange) > 0 Then
                                            trefferRegion = 1
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                            ' Occasion starts at bit 28; &HF0000000 covers bits 28–31.
                            If (SuchBitSollwert And &HF0000000) > 0 Then
                                trefferAnlass = -1
                                Const bitStart As Integer = 28
                                Dim bitnummer As Integer
                                Dim bitChange As Integer
                                For bitnummer = 0 To 7
                                    bitChange = bitStart + bitnummer
                                    If (SuchBitSollwert And 2 ^ bitChange) > 0 Then
                                        If (SuchBitIstwert And 2 ^ bitChange) > 0 Then
                                            trefferAnlass = 1
                                            Exit For
                                        End If
                                    End If
                                Next
                            End If
                            ' With no group at -1, i.e. every group with a selection was hit, the
                            ' file counts as a match.
                            If trefferKategorie > -1 And trefferRegion > -1 And
                                    trefferLand > -1 And trefferAnlass > -1 Then
                                treffer = 1
                            End If
                        Else
                            ' When no list bit is selected, only files with no stored piece-info
                            ' bits match, so this finds untagged pieces.
                            If SuchBitIstwert = 0 Then treffer = 1
                        End If
                    End If
                    ' For Takt the code skips 16 numbers, 4 strings and ZeilenMax numbers, then
                    ' reads up to ZeilenMax time codes; the file matches as soon as one of them
                    ' equals SuchTakt.
                    If SuchArt = "Takt" Then
                        For feldNr = 1 To 16
                            Input(dateiKanal, dummyWert)
                        Next feldNr
                        For feldNr = 1 To 4
                            Input(dateiKanal, tempsuchText)
                        Next feldNr
                        For feldNr = 1 To ZeilenMax
                            Input(dateiKanal, dummyWert)
                        Next feldNr
                        treffer = -1
                        For feldNr = 1 To ZeilenMax
                            Input(dateiKanal, dateiTaktart)
                            If dateiTaktart = SuchTakt Then
                                treffer = 1
                                Exit For
                            End If
                        Next feldNr
                    End If
                    ' FileClose without arguments closes every file opened with FileOpen; the
                    ' name, title and composer tests below need only the values already read.
                    FileClose()

                    ' The file name is taken up to ".zit"; if the extension is missing or at
                    ' position 0, datName stays empty and the file cannot match a non-empty search
                    ' text.
                    If SuchArt = "Datei" Then
                        datName = ""
                        dateiKanal = DateiName.IndexOf(".zit")
                        If dateiKanal > 0 Then datName = DateiName.Substring(0, dateiKanal)
                        ' The IndexOf position becomes treffer, so any position of 0 or more is a
                        ' hit; "walzer" in "alter walzer" gives 6.
                        treffer = LCase(datName).IndexOf(suchInfoText)
                    End If
                    If SuchArt = "Titel" Then
                        treffer = LCase(titel).IndexOf(suchInfoText)
                    End If
                    If SuchArt = "Komp" Then
                        treffer = LCase(komp).IndexOf(suchInfoText)
                    End If

                    ' Each hit is copied into the result folder under its own name and counted for
                    ' the message and for writing SearchInfo.txt.
                    If treffer > -1 Then
                        FileCopy(PfadUndDateiName, PfadSuchen & DateiName)
                        dateiNummer = dateiNummer + 1
                    End If

                Catch ex As Exception
                    ' An unreadable file is skipped and the scan goes on with the next file; the
                    ' FileClose releases whatever this file left open.
                    leseFehler = "Datei öffnen"
                    FileClose()
                End Try

                ' zeile never exceeds SuchLänge, which is the progress maximum, so the assignment
                ' stays in range.
                ProgressBar1.Value = zeile
            Next zeile
            If leseFehler <> "" Then
                leseFehler = leseFehler
            End If
            ProgressBar1.Visible = False
            ' Restores the file name that was loaded before the search and shows it on the main
            ' form again.
            PfadUndDateiName = sicherDatName
            frmZither.lblDateiName.Text = PfadUndDateiName
            If dateiNummer > 0 Then

                ' SuchBitIstwert takes the selection so that the Info description below lists what
                ' was searched for, not the bits of the last file read.
                SuchBitIstwert = SuchBitSollwert
                Select Case SuchArt
                    Case "Datei"
                        SearchInfoText = "Search-Info " & frmZitherSprache.UebersetzenWort("Datei: ") & suchText
                    Case "Titel"
                        SearchInfoText = "Search-Info " & frmZitherSprache.UebersetzenWort("Titel: ") & suchText
                    Case "Komp"
                        SearchInfoText = "Search-Info " & frmZitherSprache.UebersetzenWort("Komponist: ") & suchText
                    Case "Takt"
                        SearchInfoText = "Search-Info " & frmZitherSprache.UebersetzenWort("Takt: ") & suchText
                    Case "Info"
                        ' StückInfoText with "A" and 6 gives category names of up to 16 characters
                        ' and the other groups up to 9 each.
                        SearchInfoText = "Search-Info " & frmZitherSprache.UebersetzenWort("Stück: ") & StückInfoText(SuchBitIstwert, "A", 6)
                End Select
                dateiKanal = FreeFile()
                ' SearchInfo.txt is written only when there were hits; WriteLine stores the
                ' description as one quoted field.
                FileOpen(dateiKanal, PfadSuchen & "\SearchInfo.txt", OpenMode.Output)
                WriteLine(dateiKanal, SearchInfoText)
                FileClose()

                MsgBox(dateiNummer & frmZitherSprache.UebersetzenSatz(" Stücke gefunden und im Ordner TempSearch abgespeichert"),
                       MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Suchen"))

                ' The open dialog starts in the result folder with an empty name and the .zit
                ' filter, so the user picks one of the copied pieces.
                frmZither.CommonDialogDateiOpen.InitialDirectory = PfadSuchen
                frmZither.CommonDialogDateiOpen.FileName = ""
                frmZither.CommonDialogDateiOpen.FilterIndex = 1
                ' The filter text follows Sprache; for any other value the dialog keeps the filter
                ' it already had.
                If Sprache = "D" Then frmZither.CommonDialogDateiOpen.Filter =
                    "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
                If Sprache = "F" Then frmZither.CommonDialogDateiOpen.Filter =
                    "fichier de cithare (*.zit)|*.zit|tous les fichier (*.*)|*.*"
                If Sprache = "E" Then frmZither.CommonDialogDateiOpen.Filter =
                    "Zither-file (*.zit)|*.zit|All files (*.*)|*.*"
                If frmZither.CommonDialogDateiOpen.ShowDialog() = DialogResult.OK Then
                    PfadUndDateiName = frmZither.CommonDialogDateiOpen.FileName
                    ' PfadSuchen was built as Pfad plus OrdnerSuchen, so the comparison below can
                    ' only succeed after Pfad was changed by loading the chosen file; only then is
                    ' the hint about leaving the result folder shown.
                    DateiLesen()
                    If Pfad = PfadSuchen Then
                        MsgBox(frmZitherSprache.UebersetzenSatz("Such-Funktion mit Öffnen eines anderen Ordners verlassen"),
                        MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Suchen"))
                    End If
                End If
            Else
                ' With no hits the search text is shown in brackets; for Info it is the translated
                ' placeholder.
                MsgBox(frmZitherSprache.UebersetzenSatz("Keine Stücke gefunden mit [") & suchText & "]",
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Suchen"))
            End If

        End If
    End Sub

    ''' <summary>
    ''' Rebuilds SuchBitSollwert from the controls. The first filled field among file name, title,
    ''' composer and time signature claims the single low-byte flag; later filled fields are ignored
    ''' and only raise a warning. List selections are added as bits only when no such flag is set.
    ''' </summary>
    Public Sub SuchBitSetzen()
        Dim textAnzeigen As Boolean
        SuchBitSollwert = 0
        ' A string comparison with "" is true for any non-empty text.
        If tbxDatei.Text > "" Then
            If SuchBitSollwert = 0 Then
                SuchBitSollwert = &H10&  '=16 = Suche nach Datei-Name
            End If
        End If
        If tbxTitel.Text > "" Then
            If SuchBitSollwert = 0 Then
                SuchBitSollwert = &H20&  '=32 = Suche nach Titel
            Else
                ' A flag is already set, so this field is ignored, and the warning naming the kind
                ' actually used is shown at the end.
                textAnzeigen = True      'Suchen nur nach einer Info erlaubt !
            End If
        End If
        If tbxKomponist.Text > "" Then
            If SuchBitSollwert = 0 Then
                SuchBitSollwert = &H40&  '=64 = Suche nach Komponist
            Else
                textAnzeigen = True      'Suchen nur nach einer Info erlaubt !
            End If
        End If
        SuchTakt = 0
        ' Later checks overwrite earlier ones; the number is the code stored in the files, e.g. 98
        ' for 9/8 and 11 for open time.
        If rbt24Takt.Checked Then SuchTakt = 24
        If rbt34Takt.Checked Then SuchTakt = 34
        If rbt44Takt.Checked Then SuchTakt = 44
        If rbt38Takt.Checked Then SuchTakt = 38
        If rbt68Takt.Checked Then SuchTakt = 68
        If rbt98Takt.Checked Then SuchTakt = 98
        If rbt11Takt.Checked Then SuchTakt = 11
        If SuchTakt > 0 Then
            If SuchBitSollwert = 0 Then
                SuchBitSollwert = &H80&  '=128 = Suche nach Takt
            Else
                textAnzeigen = True      'Suchen nur nach einer Info erlaubt !
            End If
        End If
        ' Each checked index i adds 2 ^ (start + i) to one mask over all four lists; for example,
        ' country index 2 adds bit 18 = 262144, and category index 0 adds 256.
        Dim bitMaske As Integer = 0
        Dim listenBit As Integer
        Const bitStartKategorie As Integer = 8
        Dim bitChangeKategorie As Integer
        For Each einGesetztesBit In CheckedListBoxKategorie.CheckedIndices
            listenBit = einGesetztesBit
            bitChangeKategorie = bitStartKategorie + listenBit
            bitMaske = bitMaske + 2 ^ bitChangeKategorie
        Next
        Const bitStartLand As Integer = 16
        Dim bitChangeLand As Integer
        For Each einGesetztesBit In CheckedListBoxLand.CheckedIndices
            listenBit = einGesetztesBit
            bitChangeLand = bitStartLand + listenBit
            bitMaske = bitMaske + 2 ^ bitChangeLand
        Next
        Const bitStartRegion As Integer = 22
        Dim bitChangeRegion As Integer
        For Each einGesetztesBit In CheckedListBoxRegion.CheckedIndices
            listenBit = einGesetztesBit
            bitChangeRegion = bitStartRegion + listenBit
            bitMaske = bitMaske + 2 ^ bitChangeRegion
        Next
        Const bitStartAnlass As Integer = 28
        Dim bitChangeAnlass As Integer
        For Each einGesetztesBit In CheckedListBoxAnlass.CheckedIndices
            listenBit = einGesetztesBit
            bitChangeAnlass = bitStartAnlass + listenBit
            bitMaske = bitMaske + 2 ^ bitChangeAnlass
        Next

        ' A text or time kind and list bits are mutually exclusive: with both set, the list mask
        ' is dropped and a warning follows; without a kind, the list mask becomes the whole
        ' selection, which may be 0.
        If SuchBitSollwert > 0 And bitMaske > 0 Then
            ' Abfrage bei Anklickung Kategorie Land Region Anlass
            textAnzeigen = True
        Else
            If SuchBitSollwert = 0 Then SuchBitSollwert = bitMaske
        End If

        ' The And results are used as conditions, where any non-zero value counts as True; at most
        ' one of the four messages applies because at most one flag is set.
        If textAnzeigen Then
            If SuchBitSollwert And &H10& Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Es wird nur nach der Datei gesucht!"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Suchen"))
            End If
            If SuchBitSollwert And &H20& Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Es wird nur nach dem Titel gesucht!"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Suchen"))
            End If
            If SuchBitSollwert And &H40& Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Es wird nur nach dem Komponist gesucht!"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Suchen"))
            End If
            If SuchBitSollwert And &H80& Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Es wird nur nach dem Takt gesucht!"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Suchen"))
            End If
        End If


    End Sub


    ''' <summary>
    ''' Builds a readable summary of the piece-info bits in divFunkt: "( " followed by the category
    ''' texts, then "* " and the country texts, "* " and the region texts, "* " and the occasion
    ''' texts, closed by ")". Each set bit contributes its list item from the first character not
    ''' less than startZeichen, cut to a group length of 10 or 3 plus txtLängeKorr. Example with "A"
    ''' and 6: a category item "1 Walzer" with bit 8 set yields "( Walzer * * * )", because "1" and
    ''' the space sort before "A".
    ''' </summary>
    Public Function StückInfoText(divFunkt As Integer, startZeichen As String, txtLängeKorr As Integer) As String
        Dim infoText As String = ""
        Dim listenIndex As Integer
        Dim textStart As Integer
        Dim zeichenIndex As Integer
        Dim bitNummer As Integer
        Dim bitStart As Integer  '  Start
        Dim textLänge As Integer  '  Länge

        ' Assigning to the function name builds the return value piece by piece; the four group
        ' separators are appended even when a group contributes nothing.
        StückInfoText = "( "
        textLänge = 10 + txtLängeKorr
        bitStart = 8  '8=Kategorie-Start
        For listenIndex = 0 To CheckedListBoxKategorie.Items.Count - 1     'bit 8 bis bit 15
            bitNummer = bitStart + listenIndex
            If (divFunkt And 2 ^ bitNummer) > 0 Then
                infoText = CheckedListBoxKategorie.Items(listenIndex)
                ' An item with no character at or above startZeichen adds nothing, not even a
                ' space.
                textStart = -1   'Startzeichen nicht gefunden
                For zeichenIndex = 0 To infoText.Length - 1
                    Dim zeichen As String = infoText.Substring(zeichenIndex, 1)
                    If zeichen >= startZeichen Then
                        textStart = zeichenIndex   'Startzeichen gefunden
                        Exit For
                    End If
                Next zeichenIndex
                If textStart > -1 Then
                    ' Items longer than the group length are cut; shorter ones are taken from
                    ' textStart to their end.
                    If Len(infoText) >= textLänge + textStart Then
                        StückInfoText = StückInfoText & infoText.Substring(textStart, textLänge) & " "
                    Else
                        StückInfoText = StückInfoText & infoText.Substring(textStart,
                        Len(infoText) - textStart) & " "
                    End If
                End If
            End If
        Next listenIndex
        StückInfoText = StückInfoText & "* "
        ' Country, region and occasion share the shorter length, e.g. 3 + 6 = 9 characters.
        textLänge = 3 + txtLängeKorr
        bitStart = 16         '16=Land-Start
        For listenIndex = 0 To CheckedListBoxLand.Items.Count - 1     'bit 16 bis bit 21
            bitNummer = bitStart + listenIndex
            If (divFunkt And 2 ^ bitNummer) > 0 Then
                infoText = CheckedListBoxLand.Items(listenIndex)
                textStart = -1   'Startzeichen nicht gefunden
                For zeichenIndex = 0 To infoText.Length - 1
                    Dim zeichen As String = infoText.Substring(zeichenIndex, 1)
                    If zeichen >= startZeichen Then
                        textStart = zeichenIndex   'Startzeichen gefunden
                        Exit For
                    End If
                Next zeichenIndex
                If textStart > -1 Then
                    If Len(infoText) >= textLänge + textStart Then
                        StückInfoText = StückInfoText & infoText.Substring(textStart, textLänge) & " "
                    Else
                        StückInfoText = StückInfoText & infoText.Substring(textStart,
                        Len(infoText) - textStart) & " "
                    End If
                End If
            End If
        Next listenIndex
        StückInfoText = StückInfoText & "* "
        textLänge = 3 + txtLängeKorr
        bitStart = 22         '22=Region-Start
        For listenIndex = 0 To CheckedListBoxRegion.Items.Count - 1     'bit 22 bis bit 27
            bitNummer = bitStart + listenIndex
            If (divFunkt And 2 ^ bitNummer) > 0 Then
                infoText = CheckedListBoxRegion.Items(listenIndex)
                textStart = -1   'Startzeichen nicht gefunden
                For zeichenIndex = 0 To infoText.Length - 1
                    Dim zeichen As String = infoText.Substring(zeichenIndex, 1)
                    If zeichen >= startZeichen Then
                        textStart = zeichenIndex   'Startzeichen gefunden
                        Exit For
                    End If
                Next zeichenIndex
                If textStart > -1 Then
                    If Len(infoText) >= textLänge + textStart Then
                        StückInfoText = StückInfoText & infoText.Substring(textStart, textLänge) & " "
                    Else
                        StückInfoText = StückInfoText & infoText.Substring(textStart,
                        Len(infoText) - textStart) & " "
                    End If
                End If
            End If
        Next listenIndex
        StückInfoText = StückInfoText & "* "
        textLänge = 3 + txtLängeKorr       'Add die Anlass-Länge 3
        bitStart = 28         '28=Anlass-Start
        For listenIndex = 0 To CheckedListBoxAnlass.Items.Count - 1     'bit 28 bis bit 33
            bitNummer = bitStart + listenIndex
            If (divFunkt And 2 ^ bitNummer) > 0 Then
                infoText = CheckedListBoxAnlass.Items(listenIndex)
                textStart = -1   'Startzeichen nicht gefunden
                For zeichenIndex = 0 To infoText.Length - 1
                    Dim zeichen As String = infoText.Substring(zeichenIndex, 1)
                    If zeichen >= startZeichen Then
                        textStart = zeichenIndex   'Startzeichen gefunden
                        Exit For
                    End If
                Next zeichenIndex
                If textStart > -1 Then
                    If Len(infoText) >= textLänge + textStart Then
                        StückInfoText = StückInfoText & infoText.Substring(textStart, textLänge) & " "
                    Else
                        StückInfoText = StückInfoText & infoText.Substring(textStart,
                        Len(infoText) - textStart) & " "
                    End If
                End If
            End If
        Next listenIndex
        StückInfoText = StückInfoText & ")"
    End Function

    ''' <summary>
    ''' Mirrors SuchBitIstwert into the four lists. Each item up to 8, 6, 6 and 3 per list is set or
    ''' cleared; a list read with fewer lines has fewer items.
    ''' </summary>
    Public Sub IstBitAnzeigen()
        Dim listenIndex As Integer
        Dim bitNummer As Integer
        Dim bitStart As Integer  '  Start

        ' The bit positions match those in SuchBitSetzen, so a mask written back here checks the
        ' same items a user would tick to produce it.
        bitStart = 8  '8=Kategorie-Start
        For listenIndex = 0 To CheckedListBoxKategorie.Items.Count - 1     'bit 8 bis bit 15
            bitNummer = bitStart + listenIndex
            If (SuchBitIstwert And 2 ^ bitNummer) > 0 Then
                CheckedListBoxKategorie.SetItemChecked(listenIndex, True)
            Else
                CheckedListBoxKategorie.SetItemChecked(listenIndex, False)
            End If
        Next listenIndex
        bitStart = 16         '16=Land-Start
        For listenIndex = 0 To CheckedListBoxLand.Items.Count - 1     'bit 16 bis bit 21
            bitNummer = bitStart + listenIndex
            If (SuchBitIstwert And 2 ^ bitNummer) > 0 Then
                CheckedListBoxLand.SetItemChecked(listenIndex, True)
            Else
                CheckedListBoxLand.SetItemChecked(listenIndex, False)
            End If
        Next listenIndex
        bitStart = 22         '22=Region-Start
        For listenIndex = 0 To CheckedListBoxRegion.Items.Count - 1     'bit 22 bis bit 27
            bitNummer = bitStart + listenIndex
            If (SuchBitIstwert And 2 ^ bitNummer) > 0 Then
                CheckedListBoxRegion.SetItemChecked(listenIndex, True)
            Else
                CheckedListBoxRegion.SetItemChecked(listenIndex, False)
            End If
        Next listenIndex
        bitStart = 28         '28=Anlass-Start
        For listenIndex = 0 To CheckedListBoxAnlass.Items.Count - 1     'bit 28 bis bit 30
            bitNummer = bitStart + listenIndex
            If (SuchBitIstwert And 2 ^ bitNummer) > 0 Then
                CheckedListBoxAnlass.SetItemChecked(listenIndex, True)
            Else
                CheckedListBoxAnlass.SetItemChecked(listenIndex, False)
            End If
        Next listenIndex

    End Sub

    ''' <summary>
    ''' Splits SuchTextKategorie at CRLF into at most 8 items, a last line without a trailing CRLF
    ''' included.
    ''' </summary>
    Public Sub SuchTextKategorieFüllen()
        Dim zeile As Integer
        Dim zeilenAnfang As Integer
        Dim zeilenEnde As Integer
        Dim zeilenText As String = ""

        CheckedListBoxKategorie.Items.Clear()
        ' Only the category list falls back to frmZitherSprache.SuchTexteSetzen when its text is
        ' empty; the other three lists then stay empty.
        If SuchTextKategorie = "" Then
            frmZitherSprache.SuchTexteSetzen()
        End If
        If SuchTextKategorie > "" Then
            For zeile = 1 To 8
                ' A last line without CRLF is taken too; after it the remaining passes add nothing.
                zeilenEnde = SuchTextKategorie.IndexOf(vbCrLf, zeilenAnfang)
                If zeilenEnde > -1 Then
                    zeilenText = SuchTextKategorie.Substring(zeilenAnfang, zeilenEnde - zeilenAnfang)
                    CheckedListBoxKategorie.Items.Add(zeilenText)
                    ' Adding 2 skips the CR LF pair; "A" CRLF "B" gives "A", then "B" through the
                    ' branch below.
                    zeilenAnfang = zeilenEnde + 2
                ElseIf zeilenAnfang < SuchTextKategorie.Length Then
                    CheckedListBoxKategorie.Items.Add(SuchTextKategorie.Substring(zeilenAnfang))
                    zeilenAnfang = SuchTextKategorie.Length
                End If
            Next zeile
        End If
    End Sub


    ''' <summary>
    ''' Splits SuchTextLand at CRLF into at most 6 country items, in the same way as the category
    ''' list but with no default text when it is empty.
    ''' </summary>
    Public Sub SuchTextLandFüllen()
        Dim zeile As Integer
        Dim zeilenAnfang As Integer
        Dim zeilenEnde As Integer
        Dim zeilenText As String = ""

        CheckedListBoxLand.Items.Clear()
        If SuchTextLand > "" Then
            For zeile = 1 To 6
                ' With "Alpen" CRLF "Tirol" CRLF, two items are added; after the trailing CRLF,
                ' zeilenAnfang equals Length and neither branch adds an empty item.
                zeilenEnde = SuchTextLand.IndexOf(vbCrLf, zeilenAnfang)
                If zeilenEnde > -1 Then
                    zeilenText = SuchTextLand.Substring(zeilenAnfang, zeilenEnde - zeilenAnfang)
                    CheckedListBoxLand.Items.Add(zeilenText)
                    zeilenAnfang = zeilenEnde + 2
                ElseIf zeilenAnfang < SuchTextLand.Length Then
                    CheckedListBoxLand.Items.Add(SuchTextLand.Substring(zeilenAnfang))
                    zeilenAnfang = SuchTextLand.Length
                End If
            Next zeile
        End If
    End Sub

    ''' <summary>
    ''' Splits SuchTextRegion at CRLF into at most 6 items; lines beyond the sixth are dropped.
    ''' </summary>
    Public Sub SuchTextRegionFüllen()
        Dim zeile As Integer
        Dim zeilenAnfang As Integer
        Dim zeilenEnde As Integer
        Dim zeilenText As String = ""

        CheckedListBoxRegion.Items.Clear()
        If SuchTextRegion > "" Then
            For zeile = 1 To 6
                zeilenEnde = SuchTextRegion.IndexOf(vbCrLf, zeilenAnfang)
                If zeilenEnde > -1 Then
                    zeilenText = SuchTextRegion.Substring(zeilenAnfang, zeilenEnde - zeilenAnfang)
                    CheckedListBoxRegion.Items.Add(zeilenText)
                    zeilenAnfang = zeilenEnde + 2
                ElseIf zeilenAnfang < SuchTextRegion.Length Then
                    CheckedListBoxRegion.Items.Add(SuchTextRegion.Substring(zeilenAnfang))
                    zeilenAnfang = SuchTextRegion.Length
                End If
            Next zeile
        End If
    End Sub

    ''' <summary>
    ''' Splits SuchTextAnlass at CRLF into at most 3 occasion items; further lines are ignored.
    ''' </summary>
    Public Sub SuchTextAnlassFüllen()
        Dim zeile As Integer
        Dim zeilenAnfang As Integer
        Dim zeilenEnde As Integer
        Dim zeilenText As String = ""

        CheckedListBoxAnlass.Items.Clear()
        If SuchTextAnlass > "" Then
            For zeile = 1 To 3
                zeilenEnde = SuchTextAnlass.IndexOf(vbCrLf, zeilenAnfang)
                If zeilenEnde > -1 Then
                    zeilenText = SuchTextAnlass.Substring(zeilenAnfang, zeilenEnde - zeilenAnfang)
                    CheckedListBoxAnlass.Items.Add(zeilenText)
                    zeilenAnfang = zeilenEnde + 2
                ElseIf zeilenAnfang < SuchTextAnlass.Length Then
                    CheckedListBoxAnlass.Items.Add(SuchTextAnlass.Substring(zeilenAnfang))
                    zeilenAnfang = SuchTextAnlass.Length
                End If
            Next zeile
        End If
    End Sub

    ''' <summary>
    ''' Disables all four lists together; ListBoxenEnable below re-enables them together.
    ''' </summary>
    Public Sub ListBoxenDisable()
        CheckedListBoxKategorie.Enabled = False
        CheckedListBoxLand.Enabled = False
        CheckedListBoxRegion.Enabled = False
        CheckedListBoxAnlass.Enabled = False
    End Sub
    Public Sub ListBoxenEnable()
        CheckedListBoxKategorie.Enabled = True
        CheckedListBoxLand.Enabled = True
        CheckedListBoxRegion.Enabled = True
        CheckedListBoxAnlass.Enabled = True
    End Sub

    ''' <summary>
    ''' Besides disabling the four edit buttons, this empties nothing but disables the edit box and
    ''' resets its colour; Bearbeitenenable leaves the box alone, because it is enabled only by one
    ''' of the edit buttons.
    ''' </summary>
    Public Sub BearbeitenDisable()
        butKategorieBearbeiten.Enabled = False
        butLandBearbeiten.Enabled = False
        butRegionBearbeiten.Enabled = False
        butAnlassBearbeiten.Enabled = False
        tbxBearbeiten.Enabled = False
        tbxBearbeiten.BackColor = Color.White
    End Sub
    Public Sub Bearbeitenenable()
        butKategorieBearbeiten.Enabled = True
        butLandBearbeiten.Enabled = True
        butRegionBearbeiten.Enabled = True
        butAnlassBearbeiten.Enabled = True
    End Sub
#End Region

#Region "Ok/Abbrechen"
    ''' <summary>
    ''' Acts on SuchStatus: "Ansicht" just closes, "Suchen" runs Suchen, and "Setzen" stores the
    ''' current list selection as the piece info of the loaded piece through SuchBitIstwert.
    ''' </summary>
    Private Sub butOK_Click(sender As Object, e As EventArgs) Handles butOK.Click
        Dim suchInfoText As String = ""

        SetzenInfoDatumLassen = False
        Select Case SuchStatus
            Case "Ansicht"

            Case "Suchen"
                Suchen()
            Case "Setzen"
                Dim messageText As String
                SuchBitSetzen()
                ' Only the list bits are kept, so a text or time flag never ends up in the stored
                ' piece info.
                SuchBitSollwert = SuchBitSollwert And &HFFFFFF00
                ' Nothing is changed or reported when the selection equals the piece's current
                ' info.
                If SuchBitIstwert <> SuchBitSollwert Then
                    SuchBitIstwert = SuchBitSollwert
                    If DatenGeändert Then              '= Änderung durch Routine
                        chkDatumLassen.Checked = False
                    Else                                        'manuelle Änderung
                        DatenGeändert = True  '= manuelle Änderung
                    End If
                    ' The message shows the new info in the short form of StückInfoText.
                    messageText = StückInfoText(SuchBitSollwert, "A", 6)
                    MsgBox(frmZitherSprache.UebersetzenSatz("Dieses Stück mit der Stück-Info ergänzt") & vbCrLf & messageText,
                           MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Suchen"))
                End If
                ' In this handler SetzenInfoDatumLassen becomes True only in Setzen mode with the
                ' box checked; every other path through the handler leaves it False.
                If chkDatumLassen.Checked Then SetzenInfoDatumLassen = True
        End Select
        ' Closing raises FormClosing, which clears SuchStatus.
        Me.Close()
    End Sub

    Private Sub butAbbrechen_Click(sender As Object, e As EventArgs) Handles butAbbrechen.Click
        ' Cancelling clears the keep-date flag so that no choice made in this form takes effect.
        SetzenInfoDatumLassen = False
        Me.Close()
    End Sub

    ''' <summary>
    ''' Copies the category items, one per line ending in CRLF, into the edit box and records in
    ''' SuchenBearbeiten which list is being edited; butTextÜbernehmen writes the text back. The
    ''' trailing CRLF is harmless, because the fill routine ignores an empty rest.
    ''' </summary>
    Private Sub butKategorieBearbeiten_Click(sender As Object, e As EventArgs) Handles butKategorieBearbeiten.Click
        Dim listBoxZeile As Integer
        SuchenBearbeiten = "Kategorie"
        tbxBearbeiten.Text = ""
        For listBoxZeile = 0 To CheckedListBoxKategorie.Items.Count - 1
            tbxBearbeiten.Text &= CheckedListBoxKategorie.Items(listBoxZeile) & vbCrLf
        Next
        tbxBearbeiten.Enabled = True
        tbxBearbeiten.BackColor = Color.LightGreen
        butTextÜbernehmen.Enabled = True
    End Sub

    Private Sub butLandBearbeiten_Click(sender As Object, e As EventArgs) Handles butLandBearbeiten.Click
        Dim listBoxZeile As Integer
        SuchenBearbeiten = "Land"
        tbxBearbeiten.Text = ""
        For listBoxZeile = 0 To CheckedListBoxLand.Items.Count - 1
            tbxBearbeiten.Text &= CheckedListBoxLand.Items(listBoxZeile) & vbCrLf
        Next
        tbxBearbeiten.Enabled = True
        tbxBearbeiten.BackColor = Color.LightGreen
        butTextÜbernehmen.Enabled = True
    End Sub

    Private Sub butRegionBearbeiten_Click(sender As Object, e As EventArgs) Handles butRegionBearbeiten.Click
        Dim listBoxZeile As Integer
        SuchenBearbeiten = "Region"
        tbxBearbeiten.Text = ""
        For listBoxZeile = 0 To CheckedListBoxRegion.Items.Count - 1
            tbxBearbeiten.Text &= CheckedListBoxRegion.Items(listBoxZeile) & vbCrLf
        Next
        tbxBearbeiten.Enabled = True
        tbxBearbeiten.BackColor = Color.LightGreen
        butTextÜbernehmen.Enabled = True
    End Sub

    Private Sub butAnlassBearbeiten_Click(sender As Object, e As EventArgs) Handles butAnlassBearbeiten.Click
        Dim listBoxZeile As Integer
        SuchenBearbeiten = "Anlass"
        tbxBearbeiten.Text = ""
        For listBoxZeile = 0 To CheckedListBoxAnlass.Items.Count - 1
            tbxBearbeiten.Text &= CheckedListBoxAnlass.Items(listBoxZeile) & vbCrLf
        Next
        tbxBearbeiten.Enabled = True
        tbxBearbeiten.BackColor = Color.LightGreen
        butTextÜbernehmen.Enabled = True
    End Sub

    ''' <summary>
    ''' Stores the edited text in the shared block for the list that SuchenBearbeiten names and
    ''' rebuilds that list; the rebuild clears its items, so checked states are lost and lines
    ''' beyond the list's limit are dropped.
    ''' </summary>
    Private Sub butTextÜbernehmen_Click(sender As Object, e As EventArgs) Handles butTextÜbernehmen.Click
        Select Case SuchenBearbeiten
            Case "Kategorie"
                SuchTextKategorie = tbxBearbeiten.Text
                SuchTextKategorieFüllen()
            Case "Land"
                SuchTextLand = tbxBearbeiten.Text
                SuchTextLandFüllen()
            Case "Region"
                SuchTextRegion = tbxBearbeiten.Text
                SuchTextRegionFüllen()
            Case "Anlass"
                SuchTextAnlass = tbxBearbeiten.Text
                SuchTextAnlassFüllen()
        End Select
        butTextÜbernehmen.Enabled = False
        tbxBearbeiten.Text = ""
        tbxBearbeiten.Enabled = False
        tbxBearbeiten.BackColor = Color.White
    End Sub

    ''' <summary>
    ''' Lists every .zit file in Pfad whose stored piece info equals the current selection exactly,
    ''' not group by group as in Suchen. SuchDateienPointer maps each list row to its index in
    ''' SuchDateien, and butOrdnerModifizieren_Click relies on that mapping.
    ''' </summary>
    Private Sub butEinlesen_Click(sender As Object, e As EventArgs) Handles butOrdnerEinlesen.Click
        Dim dateiIndex As Integer
        Dim feldNr As Integer
        Dim anzahlTreffer As Integer
        Dim dateiNummer As Integer
        Dim NummerSingle As Single
        Dim infoBit As Integer
        Dim LinkDatNameAlt As String = ""
        Dim titel As String = ""
        Dim Komp As String = ""
        Dim leseFehler As String = ""
        'Array löschen (Pointer zu den Dateien mit der ausgewählten Stück-Info)
        Array.Clear(SuchDateienPointer, 0, SuchDateienPointer.Length)
        BearbeitenDisable()
        LinkDatNameAlt = PfadUndDateiName
        SuchDateien = System.IO.Directory.GetFiles(Pfad, "*.zit")
        SuchLänge = SuchDateien.Length - 1
        anzahlTreffer = 0
        SuchBitSetzen()
        ' The description of the selection is taken before the low byte is masked off and kept as
        ' the "old" text for the final message of the folder rewrite.
        SuchTextOrdnerAlt = StückInfoText(SuchBitSollwert, "A", 6)
        SuchBitSollwert = SuchBitSollwert And &HFFFFFF00
        CheckedListBoxOrdner.Items.Clear()
        ProgressBar1.Maximum = Math.Max(SuchLänge, 0)
        ProgressBar1.Visible = True
        For dateiIndex = 0 To SuchLänge
            PfadUndDateiName = SuchDateien(dateiIndex)
            PfadDateiNameTrennen()
            Try
                dateiNummer = FreeFile()
                FileOpen(dateiNummer, PfadUndDateiName, OpenMode.Input)
                Input(dateiNummer, titel)
                Input(dateiNummer, Komp)
                For feldNr = 1 To 14
                    Input(dateiNummer, NummerSingle)
                Next
                Input(dateiNummer, infoBit)
                SuchBitIstwert = infoBit And &HFFFFFF00
                ' Equality is exact: a selection with bit 8 alone matches a file holding bit 8 but
                ' not one holding bits 8 and 16.
                If SuchBitIstwert = SuchBitSollwert Then
                    CheckedListBoxOrdner.Items.Add(DateiName)
                    ' Hits are numbered in list order, so row n of CheckedListBoxOrdner
                    ' corresponds to SuchDateienPointer(n).
                    SuchDateienPointer(anzahlTreffer) = dateiIndex
                    anzahlTreffer += 1
                End If
            Catch ex As Exception
                leseFehler = "Datei öffnen"
                FileClose()
                ' Unlike Suchen, a read error ends the scan; DateiName then still names the
                ' failing file for the message below.
                Exit For
            End Try
            FileClose()
            ProgressBar1.Value = dateiIndex
        Next
        If anzahlTreffer = 0 Or leseFehler <> "" Then
            If anzahlTreffer = 0 Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Keine Dateien mit dieser Stück-Info gefunden"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Suchen"))
            End If
            If leseFehler = "Datei öffnen" Then
                MsgBox(frmZitherSprache.UebersetzenWort("Lese-Fehler !") & vbCrLf &
                       frmZitherSprache.UebersetzenWort("Datei: ") & DateiName,
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Suchen"))
            End If
            butOrdnerKorrigieren.Enabled = False
        Else
            ' After a successful scan, all list checks are cleared so that the user can pick the
            ' new info, keeping the date is forced on and locked, and OK is disabled below, so the
            ' only ways on are Korrigieren or Abbrechen.
            butOrdnerKorrigieren.Enabled = True
            chkDatumLassen.Checked = True
            chkDatumLassen.Enabled = False
            SuchBitSollwert = 0
            SuchBitIstwert = SuchBitSollwert
            IstBitAnzeigen()

        End If
        ' Restores the loaded file name, which the loop had overwritten.
        PfadUndDateiName = LinkDatNameAlt
        butOK.Enabled = False
        ProgressBar1.Visible = False
    End Sub

    ''' <summary>
    ''' Writes the current selection as piece info into every checked file of the folder list: each
    ''' checked row is mapped through SuchDateienPointer into SuchDateien, loaded with DateiLesen,
    ''' given the new SuchBitIstwert and saved with DateiSpeichern. SuchStatus is "OrdnerKorr" for
    ''' the duration of the loop. The originally loaded file is reloaded at the end.
    ''' </summary>
    Private Sub butOrdnerModifizieren_Click(sender As Object, e As EventArgs) Handles butOrdnerKorrigieren.Click
        SuchStatus = "OrdnerKorr"
        Dim zeile As Integer
        Dim sicherDatName As String = PfadUndDateiName
        Dim nummer As Integer
        Dim anzahl As Integer = 0
        SuchBitSetzen()
        SuchTextOrdnerNeu = StückInfoText(SuchBitSollwert, "A", 6)
        ' Captured once so that every file receives the same value, because SuchBitIstwert is
        ' assigned before each save.
        Dim infoBit As Integer = SuchBitSollwert
        ' The first pass only counts the checked rows for the progress maximum.
        For Each einGesetztesBit In CheckedListBoxOrdner.CheckedIndices
            nummer = einGesetztesBit
            anzahl = anzahl + 1
        Next
        ProgressBar1.Maximum = anzahl
        ProgressBar1.Visible = True
        zeile = 0
        For Each einGesetztesBit In CheckedListBoxOrdner.CheckedIndices
            nummer = einGesetztesBit
            PfadUndDateiName = SuchDateien(SuchDateienPointer(nummer))
            DateiLesen()
            ' The keep-date flag is set again before each save whenever the box is checked.
            If chkDatumLassen.Checked Then SetzenInfoDatumLassen = True
            SuchBitIstwert = infoBit
            DateiSpeichern()
            zeile = zeile + 1
            ProgressBar1.Value = zeile
        Next
        SuchStatus = ""
        ' The previously loaded file is reloaded so that the main form shows it again after the
        ' batch.
        PfadUndDateiName = sicherDatName
        DateiLesen()
        ProgressBar1.Visible = False
        MsgBox(zeile & frmZitherSprache.UebersetzenSatz(" Dateien mit der Stück-Info ergänzt und mit dem alten Datei-Datum gespeichert") & vbCrLf &
               frmZitherSprache.UebersetzenWort("Alt: ") & SuchTextOrdnerAlt & vbCrLf & frmZitherSprache.UebersetzenWort("Neu: ") & SuchTextOrdnerNeu,
               MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Suchen"))
        Me.Close()
    End Sub


    ''' <summary>
    ''' Clears SuchStatus on every way the form closes, including OK, Abbrechen and the folder
    ''' rewrite.
    ''' </summary>
    Private Sub frmZitherSuchen_FormClosing(sender As Object, e As FormClosingEventArgs) _
    Handles MyBase.FormClosing
        SuchStatus = ""
    End Sub

    ''' <summary>
    ''' Unchecks all list items by zeroing SuchBitIstwert and mirroring it; SuchBitSollwert is left
    ''' alone, because it is rebuilt from the controls before each use.
    ''' </summary>
    Private Sub butAuswahlLöschen_Click(sender As Object, e As EventArgs) Handles butAuswahlLöschen.Click
        SuchBitIstwert = 0
        IstBitAnzeigen()
    End Sub


#End Region

End Class
