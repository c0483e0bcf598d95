' Menu handlers of the main form for printing, PDF export and settings. The print handlers set
' shared state (DruckenFarbig, DruckenPDF, Blatt, the piece-list counters) and then either open a
' print preview dialog or print directly, depending on DruckVorschauEin. The PrintDocument page
' events read that state to produce the pages. The PDF export uses PdfSharp to draw one or two
' Zitherblatt pages through ZitherblattPDFAusgabe, saves the file in the piece folder and opens it
' with xdg-open. The settings handlers offer the default instrument list, edit and store the note
' text with VB file I/O, import an older settings file and recompute what depends on it, and set
' the Zitherblatt margins within fixed ranges.
Imports System.Drawing
Imports System.Drawing.Text
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Runtime.InteropServices
Imports PdfSharp.Drawing
Imports PdfSharp.Fonts
Imports PdfSharp.Pdf
Partial Friend Class frmZither
    Inherits System.Windows.Forms.Form

    '=========================================
    '    DRUCKEN   Tastenkombination  : STRG + P
    '    Vorschauansicht               : STRG + ALT + V
    '============================================

    Private Sub mnuDruckenFarbig_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenFarbig.Click
        Dim b As String

        ' The three sheet blocks below are independent Ifs, so every sheet flag that is True gets
        ' printed. A Cancel in any prompt leaves the handler before any later block runs.
        ' DruckVorschauEin = 1 sends output to the preview dialog instead of the printer.
        DruckenFarbig = True
        ' Clears the PDF mode that mnuDruckenPDF_Click leaves set, so the page handlers draw for
        ' the printer again.
        DruckenPDF = False
        If ZitherBlattAktiv = True Then
            ' With bar numbering switched on, the user must confirm first; Cancel aborts the whole
            ' handler, including the note and grid sheets.
            If TaktNummerAnzeige > 0 Then
                b = MsgBox(frmZitherSprache.UebersetzenSatz("Taktnummerierung eingeschalten!"), vbQuestion + vbOKCancel, frmZitherSprache.UebersetzenWort("Zitherblatt"))
                If b = vbCancel Then Exit Sub
            End If
            ' Printer and drawing orientation disagree, so the printer dialog is offered.
            ' Landscape is then read back from the page settings so DruckenQuerZitherblatt matches
            ' what is now set, whatever the dialog outcome; printing proceeds either way.
            If DruckenQuerZitherblatt = True And ZeichnenQuer = False Then
                b = MsgBox(frmZitherSprache.UebersetzenSatz("Der Drucker ist auf Querformat gestellt!") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Druckereinstellung öffnen?"), vbQuestion + vbOKCancel, frmZitherSprache.UebersetzenWort("Drucker-Meldung"))
                If b = vbCancel Then Exit Sub
                PrintZitherblattDialog.ShowDialog()
                DruckenQuerZitherblatt = PrintZitherblatt.DefaultPageSettings.Landscape
            End If
            ' Mirror case of the check above: the drawing is landscape but the printer is
            ' portrait; same dialog and read-back.
            If DruckenQuerZitherblatt = False And ZeichnenQuer = True Then
                b = MsgBox(frmZitherSprache.UebersetzenSatz("Der Drucker ist auf Hochformat gestellt!") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Druckereinstellung öffnen?"), vbQuestion + vbOKCancel, frmZitherSprache.UebersetzenWort("Drucker-Meldung"))
                If b = vbCancel Then Exit Sub
                PrintZitherblattDialog.ShowDialog()
                DruckenQuerZitherblatt = PrintZitherblatt.DefaultPageSettings.Landscape
            End If
            ' Blatt selects which sheet the page handler draws; each print run starts at sheet 1.
            Blatt = 1
            If DruckVorschauEin = 1 Then PrintPreviewZitherblatt.ShowDialog() Else PrintZitherblatt.Print()
        End If
        If NotenBlattAktiv = True Then
            ' The note and grid sheets only warn about landscape; no printer dialog is offered,
            ' and OK prints with the current setting.
            If DruckenQuer = True Then
                b = MsgBox(frmZitherSprache.UebersetzenSatz("Der Drucker ist auf Querformat gestellt!"), vbQuestion + vbOKCancel, frmZitherSprache.UebersetzenWort("Drucker-Meldung"))
                If b = vbCancel Then Exit Sub
            End If
            ' Runs before both preview and print, so both start from the same note-sheet printer
            ' setup.
            DruckerInitNotenblatt()
            If DruckVorschauEin = 1 Then PrintPreviewNotenblatt.ShowDialog() Else PrintNotenblatt.Print()
        End If
        If RasterBlattAktiv = True Then
            If DruckenQuer = True Then
                b = MsgBox(frmZitherSprache.UebersetzenSatz("Der Drucker ist auf Querformat gestellt!"), vbQuestion + vbOKCancel, frmZitherSprache.UebersetzenWort("Drucker-Meldung"))
                If b = vbCancel Then Exit Sub
            End If
            If DruckVorschauEin = 1 Then PrintPreviewRasterblatt.ShowDialog() Else PrintRasterblatt.Print()
        End If

    End Sub

    ''' <summary>
    ''' Builds a PdfSharp document only for the Zitherblatt view. It has one page, or two when
    ''' ZweiBlätter is set, and each page is drawn by ZitherblattPDFAusgabe, with the shared Blatt
    ''' and OffsetBlatt2 deciding what is drawn. When no Zitherblatt is active, the empty document
    ''' is disposed without saving.
    ''' </summary>
    Private Sub mnuDruckenPDF_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenPDF.Click
        ' die Bibliothek PDFSharp wird benuzt

        Dim Mitteilung As System.String = ""
        Dim dh As Integer

        Dim pdf As PdfSharp.Pdf.PdfDocument = New PdfSharp.Pdf.PdfDocument()
        Dim page As PdfSharp.Pdf.PdfPage = pdf.AddPage()
        Dim xgr As XGraphics = XGraphics.FromPdfPage(page)

        ' The height is read before the orientation is set, so it is the new page's default
        ' height, converted to Integer. PdfFaktor scales drawing from A4Höhe units to PDF units;
        ' for example, a height of 842 with A4Höhe = 297 gives about 2.835.
        dh = page.Height
        PdfFaktor = dh / A4Höhe
        ' DruckenPDF stays True after this handler returns; only the colour-print handler sets it
        ' back to False.
        DruckenPDF = True
        DruckenFarbig = True
        Blatt = 1

        If ZitherBlattAktiv = True Then 'Zitherblatt darstellen

            If ZeichnenQuer = True Then
                ' The orientation is set before any drawing, so ZitherblattPDFAusgabe works on a
                ' page of the right shape.
                page.Orientation = PdfSharp.PageOrientation.Landscape
            Else
                page.Orientation = PdfSharp.PageOrientation.Portrait
            End If

            ZitherblattPDFAusgabe(xgr)
            If ZweiBlätter = True Then  'zweites Blatt moeglich
                ' Each page needs its own XGraphics, so the first one is released before the
                ' second page is added.
                xgr.Dispose()
                page = pdf.AddPage()
                xgr = XGraphics.FromPdfPage(page)

                ' Only a positive TrennLinieX moves to sheet 2 with an offset, and the
                ' oblique-view correction adds a percentage. For example, TrennLinieX = 200 with 5
                ' % gives 200 + 200*5/100 = 210. Otherwise the second page is drawn with Blatt
                ' still 1.
                If TrennLinieX > 0 Then 'zweites Blatt vorhanden
                    If KorrekturSchrägerBlickAktiv = 1 Then
                        OffsetBlatt2 = TrennLinieX + TrennLinieX * KorrekturSchrägerBlickProzent / 100
                    Else
                        OffsetBlatt2 = TrennLinieX
                    End If
                    Blatt = 2
                End If
                ' The second page takes the same orientation as the first.
                If ZeichnenQuer = True Then
                    page.Orientation = PdfSharp.PageOrientation.Landscape
                Else
                    page.Orientation = PdfSharp.PageOrientation.Portrait
                End If
                ZitherblattPDFAusgabe(xgr)
            End If
            ' Resets the shared sheet state so later screen or print drawing starts again from
            ' sheet 1 with no offset.
            Blatt = 1
            OffsetBlatt2 = 0
            Try
                'Test ob beide Stimmen zeichnen auf dasselbe PDF
                If ZitherBeideStimmen = "ja" Or ZitherBeideStimmen = "zwei" Then
                    Mitteilung = Pfad & DateiNameOhneExt & ".pdf"
                Else

                    ' A single voice gets its own file with its label in parentheses, so separate
                    ' voice exports do not overwrite each other. With ZitherStimme other than 1 or
                    ' 2, Mitteilung stays empty.
                    If ZitherStimme = 1 Then
                        Mitteilung = Pfad & DateiNameOhneExt & "(" & StimmeBezeichnung1 & ").pdf"
                    End If
                    If ZitherStimme = 2 Then
                        Mitteilung = Pfad & DateiNameOhneExt & "(" & StimmeBezeichnung2 & ").pdf"
                    End If
                End If

                ' A failure in Save, the notice or the viewer start ends up in the catch block,
                ' whose message names an open file or a bad voice label.
                pdf.Save(Mitteilung)
                MsgBox(frmZitherSprache.UebersetzenSatz("PDF-Datei im Stück-Ordner gespeichert") & vbNewLine & frmZitherSprache.UebersetzenSatz("Zum Drucken mit Weitere Einstellungen auf Tatsächliche Grösse stellen !"), vbInformation, frmZitherSprache.UebersetzenWort("PDF-Meldung"))
                ' Opens the saved file in the desktop's default viewer through xdg-open. The full
                ' path is wrapped in quotes so spaces in folder names stay one argument.
                System.Diagnostics.Process.Start("xdg-open", """" & System.IO.Path.GetFullPath(Mitteilung) & """")
            Catch ex As Exception
                MsgBox(frmZitherSprache.UebersetzenSatz("Die PDF-Datei ist schon offen oder die Stimme-Bezeichnung ist fehlerhaft!") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Bitte die alte Datei zuerst schliessen"), vbExclamation, frmZitherSprache.UebersetzenWort("PDF-Meldung"))
            End Try
        End If
        ' Reached on every path, including when nothing was saved because no Zitherblatt was
        ' active.
        pdf.Dispose()
    End Sub

    ''' <summary>
    ''' Resets title, list position and counter so each print starts at the top of the piece list.
    ''' StückListeArt = 0 is what separates this entry from the one without brackets below.
    ''' </summary>
    Private Sub mnuDruckenStückListeTitelKomplet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenStückListeTitelKomplet.Click
        Dim Mitteilung As System.String

        StückTitel = ""
        StückListeArt = 0
        pStückListe = 0
        StückZähler = 0
        Blatt = 1
        If DruckenQuer = True Then
            Mitteilung = MsgBox(frmZitherSprache.UebersetzenSatz("Der Drucker ist auf Querformat gestellt!"), vbQuestion + vbOKCancel, frmZitherSprache.UebersetzenWort("Drucker-Meldung"))
            If Mitteilung = vbCancel Then Exit Sub
        End If
        If DruckVorschauEin = 1 Then PrintPreviewStückListe.ShowDialog() Else PrintStückListe.Print()
    End Sub

    ''' <summary>
    ''' Identical to the handler above except for StückListeArt = 1.
    ''' </summary>
    Private Sub mnuDruckenStückListeTitelOhneKlammer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenStückListeTitelOhneKlammer.Click
        Dim Mitteilung As System.String

        StückTitel = ""
        StückListeArt = 1
        pStückListe = 0
        StückZähler = 0
        Blatt = 1
        If DruckenQuer = True Then
            Mitteilung = MsgBox(frmZitherSprache.UebersetzenSatz("Der Drucker ist auf Querformat gestellt!"), vbQuestion + vbOKCancel, frmZitherSprache.UebersetzenWort("Drucker-Meldung"))
            If Mitteilung = vbCancel Then Exit Sub
        End If
        If DruckVorschauEin = 1 Then PrintPreviewStückListe.ShowDialog() Else PrintStückListe.Print()
    End Sub

    'Stückliste, Titel Komplet und Ohne Klammer als PDF-Datei in den Stückordner abspeichern

    Private Sub mnuDruckenStückListeTitelAufDateiKomplet_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenStückListeTitelAufDateiKomplet.Click
        ' Sets only the list kind before StücklistPDF; unlike the two print handlers, this one
        ' resets no counters.
        StückListeArt = 0
        StücklistPDF()
    End Sub

    Private Sub mnuDruckenStücklisteTitelAufDateiOhneKlammer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenStücklisteTitelAufDateiOhneKlammer.Click
        StückListeArt = 1
        StücklistPDF()
    End Sub

    ''' <summary>
    ''' The month handlers only store StückListeMonate for the next piece-list print or export, as
    ''' the message tells the user. 1000 months serves as the all-pieces choice.
    ''' </summary>
    Private Sub mnuDruckenStückListeLetzteMonateAlles_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenStückListeLetzteMonateAlles.Click
        StückListeMonate = 1000
        MsgBox(frmZitherSprache.UebersetzenSatz("nach Ok --> Drucken - Stück-Liste - Titel.... wählen !"), vbInformation, frmZitherSprache.UebersetzenWort("Programm-Meldung"))

    End Sub

    Private Sub mnuDruckenStückListeLetzteMonate6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenStückListeLetzteMonate6.Click
        StückListeMonate = 6
        MsgBox(frmZitherSprache.UebersetzenSatz("nach Ok --> Drucken - Stück-Liste - Titel.... wählen !"), vbInformation, frmZitherSprache.UebersetzenWort("Programm-Meldung"))
    End Sub

    Private Sub mnuDruckenStückListeLetzteMonate12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenStückListeLetzteMonate12.Click
        StückListeMonate = 12
        MsgBox(frmZitherSprache.UebersetzenSatz("nach Ok --> Drucken - Stück-Liste - Titel.... wählen !"), vbInformation, frmZitherSprache.UebersetzenWort("Programm-Meldung"))
    End Sub

    Private Sub mnuDruckenStückListeLetzteMonate24_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenStückListeLetzteMonate24.Click
        StückListeMonate = 24
        MsgBox(frmZitherSprache.UebersetzenSatz("nach Ok --> Drucken - Stück-Liste - Titel.... wählen !"), vbInformation, frmZitherSprache.UebersetzenWort("Programm-Meldung"))
    End Sub

    Private Sub mnuDruckenStückListeLetzteMonate36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenStückListeLetzteMonate36.Click
        StückListeMonate = 36
        MsgBox(frmZitherSprache.UebersetzenSatz("nach Ok --> Drucken - Stück-Liste - Titel.... wählen !"), vbInformation, frmZitherSprache.UebersetzenWort("Programm-Meldung"))
    End Sub

    '================================================
    '   EINSTELLUNGEN
    '================================================
    '    Instrument       auslesen und einstellen mit anklicken
    '================================================

    Private Sub mnuEinstellungenInstrument_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenInstrument.Click
        ' Fills ListBox1 with a fixed layout: heading, blank row, one row per instrument slot 1 to
        ' 9, blank row, cancel row. So slot i is at item index i + 1 and cancel is at index 12.
        ' Empty slots show only their number, and the current default gets an arrow prefix. The
        ' two flags mark the list as the default-instrument choice rather than deletion.
        Dim i As Short

        InstrumentLöschenAktiv = False
        InstrumentEinstellungAktiv = True
        ListBox1.Items.Clear()
        ListBox1.Items.Add(frmZitherSprache.UebersetzenSatz("Standard-Instrument anklicken !"))
        ListBox1.Items.Add("")
        For i = 1 To 9
            If InstrumentNummerVorhanden(i) = 1 Then
                If i = InstrumentNummerDefault Then
                    ListBox1.Items.Add("---> Nr." & i & ": " & InstrumentNameZeile1(i) & ", " & InstrumentNameZeile2(i))
                Else
                    ListBox1.Items.Add("Nr." & i & ": " & InstrumentNameZeile1(i) & ", " & InstrumentNameZeile2(i))
                End If
            Else
                ListBox1.Items.Add("Nr." & i & ": ")
            End If
        Next
        ListBox1.Items.Add("")
        ListBox1.Items.Add(" --> " & frmZitherSprache.UebersetzenWort("Abbrechen"))
        ListBox1.Visible = True
    End Sub

    '=========================================
    '    Noten Text            Bearbeiten    eigene Mitteilungen als Text verändern
    '=========================================
    Private Sub mnuEinstellungenNotenTextBearbeiten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenNotenTextBearbeiten.Click


        ' The editor and the save menu are enabled only when NotenTexteLesen returns without an
        ' exception.
        ListBox2.Visible = False
        Try
            NotenTexteLesen()
            NotenTextAktiv = True
            TextBox_NotenText.Visible = True
            mnuEinstellungenNotenTextSpeichern.Enabled = True

        Catch ex As Exception
            ' FileClose without arguments closes every file opened with FileOpen, so a half-read
            ' file is not left open. On Yes, editing starts from the text already in
            ' NotenText_Text; NotenTextAktiv is not set in this branch.
            FileClose()
            If MsgBox(NotenTextDateiName & frmZitherSprache.UebersetzenSatz("  nicht gefunden!") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Wollen sie die Texte neu eingeben?"), vbQuestion + vbYesNo, frmZitherSprache.UebersetzenWort("Noten-Text Fehler")) = vbYes Then
                TextBox_NotenText.Text = NotenText_Text
                TextBox_NotenText.Visible = True
                mnuEinstellungenNotenTextSpeichern.Enabled = True
            End If


        End Try

    End Sub

    '=========================================
    '    Stück Text            Bearbeiten    eigene Mitteilungen als Text verändern
    '=========================================
    Private Sub mnuEinstellungenStückTextBearbeiten_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenStückTextBearbeiten.Click
        ' Stück-Text anzeigen zum ändern 
        ' Änderung wieder zurücksetzen oder neue Text speichern
        TextBox_NotenText.Text = NotenText_Text
        ' Shows the in-memory text without reading the file, so earlier unsaved edits are kept.
        ' Unlike the note-text entry, this does not enable the save menu.
        NotenTextAktiv = True
        TextBox_NotenText.Visible = True

    End Sub

    '=========================================
    '    Noten Text            Speichern    eigene Mitteilungen als Text speichern
    '=========================================
    Private Sub mnuEinstellungenNotenTextSpeichern_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenNotenTextSpeichern.Click
        ' Copies the editor's font into the shared settings, makes the text end with a line break
        ' and normalises its line breaks, and writes one record with WriteLine. It then closes the
        ' editor and refills the note-text list.
        Dim s As String = ""
        Dim dh As Integer
        Dim pos As Integer

        dh = FreeFile()
        NotenTextSchriftName = TextBox_NotenText.Font.Name
        NotenTextSchriftGrösse = TextBox_NotenText.Font.Size

        If TextBox_NotenText.Font.Bold = True Then NotenTextSchriftFett = 1 Else NotenTextSchriftFett = 0
        If TextBox_NotenText.Font.Italic = True Then NotenTextSchriftSchräg = 1 Else NotenTextSchriftSchräg = 0


        ' Text auffüllen, wenn sehr kurz
        pos = -1
        ' Only the last two characters are searched for a CRLF. For example, 'Abc' searches 'bc',
        ' finds nothing and gets a CRLF appended; any text shorter than two characters always gets
        ' one.
        If TextBox_NotenText.Text.Length >= 2 Then pos = TextBox_NotenText.Text.IndexOf(vbNewLine, TextBox_NotenText.Text.Length - 2)
        If pos = -1 Then TextBox_NotenText.Text += vbNewLine
        ' CRLF is first collapsed to LF and then every LF is expanded to CRLF, so lone LFs and
        ' CRLFs both end as CRLF. For example, 'a' LF 'b' CRLF becomes 'a' CRLF 'b' CRLF.
        NotenText_Text = TextBox_NotenText.Text.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf) 'Mono: Zeilen nur mit LF
        Try

            If NotenText_Text <> "" Then
                FileOpen(dh, Pfad & NotenTextDateiName, OpenMode.Output)
                ' WriteLine encloses strings in double quotes, so quotes inside the text are
                ' swapped for Chr(171) to keep the quoted field intact; reading must swap them
                ' back.
                s = NotenText_Text.Replace(Chr(34), Chr(171))
                ' Record order: eight leading numbers, font name, size, bold flag, italic flag,
                ' text. Reading the file back depends on exactly this order.
                WriteLine(dh, 10, 0, 1, 0, 0, 0, 0, 0, NotenTextSchriftName, NotenTextSchriftGrösse, NotenTextSchriftFett, NotenTextSchriftSchräg, s)
                FileClose()
            End If
        Catch ex As Exception
            ' Closes all open files, including dh if FileOpen had succeeded before the error.
            FileClose()
            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gespeichert werden !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Richtiger Ordner wählen oder Texte neu eingeben"), vbExclamation + vbOKOnly, frmZitherSprache.UebersetzenWort("Noten-Text Fehler"))
        End Try
        ' These steps run whether or not the write succeeded, so after a save error the editor
        ' still closes and the typed text survives only in NotenText_Text.
        NotenTextAktiv = False
        TextBox_NotenText.Visible = False
        ListBox2.Visible = False
        NotenTextListBoxFüllen()
        NotenTextAktiv = False
        mnuEinstellungenNotenTextSpeichern.Enabled = False
        AnsichtOriginalEinschalten()

    End Sub

    '=========================================
    '    Noten Text            Schliessen    eigene Mitteilungen als Text speichern
    '=========================================
    Private Sub mnuEinstellungenNotenTextSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenNotenTextSchliessen.Click
        ' Same end-of-text and line-break handling as the save handler, but the result is only
        ' kept in NotenText_Text and nothing is written to disk. Here dh holds a string position,
        ' not a file number.
        Dim dh As Integer

        ' Text auffüllen, wenn sehr kurz
        dh = -1
        If TextBox_NotenText.Text.Length >= 2 Then dh = TextBox_NotenText.Text.IndexOf(vbNewLine, TextBox_NotenText.Text.Length - 2)
        If dh = -1 Then TextBox_NotenText.Text += vbNewLine
        NotenText_Text = TextBox_NotenText.Text.Replace(vbCrLf, vbLf).Replace(vbLf, vbCrLf) 'Mono: Zeilen nur mit LF
        TextBox_NotenText.Visible = False
        ListBox2.Visible = False
        NotenTextListBoxFüllen()
        NotenTextAktiv = False
        mnuEinstellungenNotenTextSpeichern.Enabled = False
        AnsichtOriginalEinschalten()

    End Sub

    '=========================================
    '    Alte Einstellung             Lesen    
    '=========================================
    Private Sub mnuEinstellungenAlteEinstellungLesen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenAlteEinstellungLesen.Click
        ' Reads an older settings file chosen by the user, then runs the initialisation calls so
        ' everything derived from the settings is recomputed before the view is switched back.
        Dim dh As Integer
        Dim Mitteilung As System.String
        Dim ProgrammKennzeichen As System.String = ""
        Dim B_Name As System.String = ""
        Dim dhVersion As String = ""

        CommonDialogDateiOpen.InitialDirectory = Pfad
        CommonDialogDateiOpen.FileName = ""
        ' The filter follows the language code; for a code other than D, F or E the filter keeps
        ' its previous value.
        If Sprache = "D" Then CommonDialogDateiOpen.Filter = "Text-Dateien (*.txt)|*.txt|Alle Dateien (*.*)|*.*"
        If Sprache = "F" Then CommonDialogDateiOpen.Filter = "fichier de text (*.txt)|*.txt|tous les fichier (*.*)|*.*"
        If Sprache = "E" Then CommonDialogDateiOpen.Filter = "Text-files (*.txt)|*.txt|All files (*.*)|*.*"
        If CommonDialogDateiOpen.ShowDialog() = DialogResult.OK Then
            Mitteilung = CommonDialogDateiOpen.FileName
            Try
                B_Name = ProgrammNameDeutsch
                ' The program identifier is cut from the chosen path, from where a program name
                ' occurs up to, but not including, the last four characters (the extension). Later
                ' matches overwrite earlier ones. For example, a path ending in 'NameV12.txt',
                ' where Name is a program name, gives 'NameV12', and the version from the first
                ' 'V' is 'V12'.
                dh = Mitteilung.IndexOf(B_Name)
                If dh > -1 Then ProgrammKennzeichen = Mitteilung.Substring(dh, Mitteilung.Length - dh - 4)
                B_Name = ProgrammNameFranzösisch
                dh = Mitteilung.IndexOf(B_Name)
                If dh > -1 Then ProgrammKennzeichen = Mitteilung.Substring(dh, Mitteilung.Length - dh - 4)
                B_Name = ProgrammNameEnglisch
                dh = Mitteilung.IndexOf(B_Name)
                If dh > -1 Then ProgrammKennzeichen = Mitteilung.Substring(dh, Mitteilung.Length - dh - 4)
                ' If no program name occurs in the path, ProgrammKennzeichen is empty and IndexOf
                ' returns -1. Substring then throws, so the catch block reports a wrong or too old
                ' file before EinstellungenAltLesen is called.
                dh = ProgrammKennzeichen.IndexOf("V")
                dhVersion = ProgrammKennzeichen.Substring(dh, Len(ProgrammKennzeichen) - dh)
                EinstellungenAltLesen(Mitteilung, dhVersion)
                frmZitherSprache.SprachUmschaltung()
                ZitherVergrösserung.Vergrössern()
                NotenBlattInit()
                NotenPosInit()
                NotenQuelleInit()
                ZeichenQuelleInit()
                ZitherTextFelderInit()
                TextFeldArrayInit()
                InstrumentMaximumBerechnen()
                AnsichtOriginalEinschalten()
                If ProgrammKennzeichen > "" Then
                    MsgBox(frmZitherSprache.UebersetzenSatz("Einstellung von ") & ProgrammKennzeichen & frmZitherSprache.UebersetzenWort(" eingelesen"), vbInformation, frmZitherSprache.UebersetzenWort("Alte Einstellung"))
                End If
            Catch ex As Exception
                ' Closes any file that EinstellungenAltLesen left open when it failed.
                FileClose()
                MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> falsche oder zu alte Datei !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Wichtig !! Unbedingt richtige Datei noch einlesen"), vbExclamation, frmZitherSprache.UebersetzenWort("Alte Einstellung"))
                Exit Sub
            End Try
        End If
    End Sub
    ''' <summary>
    ''' Asks for the left margin in mm, pre-filled with the current value and placed relative to the
    ''' form. Cancel or an empty entry gives an empty string and changes nothing. The assignment to
    ''' Single converts using the current culture, so non-numeric text throws into the catch block.
    ''' Only values from 5 to 40 inclusive are stored.
    ''' </summary>
    Private Sub mnuEinstellungenZitherblattLinkerRand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattLinkerRand.Click
        Dim s As System.String
        Dim v As Single

        Try
            s = InputBox(frmZitherSprache.UebersetzenSatz("Zither-Blatt linker Rand (mm) eingeben !") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> zwischen 5 und 40"), frmZitherSprache.UebersetzenWort("Einstellungen"), ZitherBlattLinkerRand, Me.Left + 400, Me.Top + 100)
            If s > "" Then
                v = s
                If v >= 5 And v <= 40 Then
                    ZitherBlattLinkerRand = v
                    frmZitherSprache.SpracheMenuEinstellungen()
                Else
                    MsgBox(frmZitherSprache.UebersetzenSatz("Linker Rand ausserhalb vom Bereich !"), vbExclamation, frmZitherSprache.UebersetzenWort("Einstellungen"))
                End If
            End If
        Catch ex As Exception
            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> Bitte nochmals versuchen !"), vbExclamation, frmZitherSprache.UebersetzenWort("Einstellungen"))
        End Try

    End Sub
    ''' <summary>
    ''' Same pattern for the bottom margin, with an accepted range of 10 to 60 mm inclusive. For
    ''' example, 8 is rejected with a message, while 60 is stored.
    ''' </summary>
    Private Sub mnuEinstellungenZitherblattUntererRand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattUntererRand.Click
        Dim s As System.String
        Dim v As Single

        Try
            s = InputBox(frmZitherSprache.UebersetzenSatz("Zither-Blatt unterer Rand (mm) eingeben !") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> zwischen 10 und 60"), frmZitherSprache.UebersetzenWort("Einstellungen"), ZitherBlattUntererRand, Me.Left + 400, Me.Top + 100)
            If s > "" Then
                v = s
                If v <= 60 And v >= 10 Then
                    ZitherBlattUntererRand = v
                    frmZitherSprache.SpracheMenuEinstellungen()
                Else

                    MsgBox(frmZitherSprache.UebersetzenSatz("Unterer Rand ausserhalb vom Bereich !"), vbExclamation, frmZitherSprache.UebersetzenWort("Einstellungen"))
                End If
            End If
        Catch ex As Exception
            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> Bitte nochmals versuchen !"), vbExclamation, frmZitherSprache.UebersetzenWort("Einstellungen"))
        End Try

    End Sub


End Class
