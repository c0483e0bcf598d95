' Handles the File menu actions of the Zither form: Save As, delete, search, compare and
' black-and-white printing. Save As proposes a file name made of the current base name plus a
' suffix chosen by StatusSpeichernUnter, which records the last operation applied to the piece.
' After the dialog is confirmed it saves, reloads the file and clears that status. Delete sends
' the file to the recycle bin and resets the form's file state only if the file can no longer be
' opened afterwards. Black-and-white printing checks orientation and bar numbering for each active
' sheet type, then either previews or prints.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Math
Imports Microsoft.VisualBasic.FileIO

Partial Friend Class frmZither
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' The proposal starts as DateiNameOhneExt, so any status not listed below, including an empty
    ''' one, offers the base name unchanged.
    ''' </summary>
    Public Sub mnuDateiSpeichernUnter_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuDateiSpeichernUnter.Click

        Dim DateiNameExtern As String = ""
        Dim DateiChr As String = ""

        ' Resets the mouse state to "Ruhe" and restores the default cursor over the sheet before
        ' the modal dialog opens.
        MausStatus = "Ruhe"
        panNotenblatt.Cursor = System.Windows.Forms.Cursors.Default

        DateiChr = DateiNameOhneExt

        Select Case StatusSpeichernUnter
            Case "Neu"
                ' A new piece has no file name yet, so StückName is offered with no suffix.
                DateiChr = StückName
            Case "Transponieren"
                ' The two checks are complementary. If the key changed, the suffix is the key
                ' text, so key text "G" gives "Name(G)". If the key is the same, a direction
                ' letter is added: h/t for D, s/p for F, h/l for E. For any other Sprache the
                ' suffix stays empty.
                If Tonart(1) <> TonartSave(1) Then DateiNameExtern = "(" & TonartText & ")"
                If Tonart(1) = TonartSave(1) Then
                    If TransponierenHöher = True Then
                        If Sprache = "D" Then DateiNameExtern = "(" & TonartText & "h)"
                        If Sprache = "F" Then DateiNameExtern = "(" & TonartText & "s)"
                        If Sprache = "E" Then DateiNameExtern = "(" & TonartText & "h)"
                    End If
                    If TransponierenHöher = False Then
                        If Sprache = "D" Then DateiNameExtern = "(" & TonartText & "t)"
                        If Sprache = "F" Then DateiNameExtern = "(" & TonartText & "p)"
                        If Sprache = "E" Then DateiNameExtern = "(" & TonartText & "l)"
                    End If
                End If
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "TransponierenTakt"
                DateiNameExtern = "(4)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "TransponierenStimme"
                If TransponierenHöher = True Then
                    ' Same letter scheme as for key transposition, but built on
                    ' TransponierenStimme instead of the key text.
                    If Sprache = "D" Then DateiNameExtern = "(" & TransponierenStimme & "h)"
                    If Sprache = "F" Then DateiNameExtern = "(" & TransponierenStimme & "s)"
                    If Sprache = "E" Then DateiNameExtern = "(" & TransponierenStimme & "h)"
                End If
                If TransponierenHöher = False Then
                    If Sprache = "D" Then DateiNameExtern = "(" & TransponierenStimme & "t)"
                    If Sprache = "F" Then DateiNameExtern = "(" & TransponierenStimme & "p)"
                    If Sprache = "E" Then DateiNameExtern = "(" & TransponierenStimme & "l)"
                End If
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "BearbeitenZS"
                DateiNameExtern = "(%)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "BearbeitenTL"
                ' A leading zero is written before the part number, so TeilStart 3 gives "(03)".
                DateiNameExtern = "(0" & TeilStart & ")"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "BearbeitenLZ"
                DateiNameExtern = "( )"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "BearbeitenSL1"
                DateiNameExtern = "(1)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "BearbeitenSL2"
                DateiNameExtern = "(2)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "BearbeitenSA"
                DateiNameExtern = "(x)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "DateiAnfügen"
                DateiNameExtern = "(+)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "BearbeitenKomp"
                ' The suffix carries the minimum bar count, so KompMinimumTakte 4 gives "(K4)".
                DateiNameExtern = "(K" & KompMinimumTakte & ")"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "Dekoder"
                DateiNameExtern = "(dec)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "BeideStimmen"
                DateiNameExtern = "(1+2)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "ZweiStimmig"
                DateiNameExtern = "(2-1)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "tiefhoch1"
                DateiNameExtern = "(1-1)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
                ' Unlike the other cases, this one also sets ZitherBeideStimmen, and it does so
                ' even if the dialog is later cancelled.
                ZitherBeideStimmen = "tiefhoch1"
            Case "tiefhoch2"
                DateiNameExtern = "(2-2)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
                ZitherBeideStimmen = "tiefhoch2"
            Case "Zurücksetzen"
                DateiNameExtern = "(0-0)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "ZeichnenQuer"
                DateiNameExtern = "(--)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "Leertakt"
                DateiNameExtern = "(T)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "StimmeErgänzt"
                DateiNameExtern = "(+2e)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "StimmeÜberschrieben"
                DateiNameExtern = "(+2)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "AkkEingefügt"
                DateiNameExtern = "(Ak)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "TeilNachOben"
                ' The part number is embedded in the suffix, so TeilNrNachOben 2 gives "(O2)".
                DateiNameExtern = "(O" & TeilNrNachOben & ")"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "XML-Datei"
                DateiNameExtern = "(xml)"
                ' This case builds on XML_DateiNameOhneExt rather than the current file name. Part
                ' names from XML_TeilListe are appended when only part 1 is chosen and it is above
                ' 1, or when both parts are chosen, joined by "+". Part 1 alone being 1 leaves
                ' just "(xml)".
                If XML_MelodieTeilNummer1 > 1 And XML_MelodieTeilNummer2 = 0 Then DateiNameExtern = DateiNameExtern & "(" & XML_TeilListe(XML_MelodieTeilNummer1) & ")"
                If XML_MelodieTeilNummer1 > 0 And XML_MelodieTeilNummer2 > 0 Then DateiNameExtern = DateiNameExtern & "(" & XML_TeilListe(XML_MelodieTeilNummer1) & "+" & XML_TeilListe(XML_MelodieTeilNummer2) & ")"
                DateiChr = XML_DateiNameOhneExt & DateiNameExtern
            Case "XML-DateiFreistellen"
                ' The bar range is written into the suffix, so bars 5 to 12 give
                ' "Name(xml)(T5-12)".
                DateiNameExtern = "(xml)(T" & XML_TaktNummerAnfang & "-" & XML_TaktNummerEnde & ")"
                DateiChr = XML_DateiNameOhneExt & DateiNameExtern
            Case "XML-Rastern"
                DateiNameExtern = "(R)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            ' The combined XML cases use DateiNameOhneExt, not XML_DateiNameOhneExt as the plain
            ' "XML-Datei" case does.
            Case "XML-Datei+XML-Rastern"
                DateiNameExtern = "(xml)(R)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "WH entfernt"
                DateiNameExtern = "(W)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "Oktave"
                DateiNameExtern = "(8)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "XML-Datei+WH entfernt"
                DateiNameExtern = "(xml)(W)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "XML_Auto"
                DateiNameExtern = "(Au)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "XML-Datei+XML_Auto"
                DateiNameExtern = "(xml)(Au)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "Aufeinander"
                DateiNameExtern = "(V)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "XML-Datei+Aufeinander"
                DateiNameExtern = "(xml)(V)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "ScannerDatei"
                DateiNameExtern = "(sc)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
            Case "ScannerZusammen"
                DateiNameExtern = "(sc12)"
                DateiChr = DateiNameOhneExt & DateiNameExtern
        End Select

        ' Zither files are listed first in the filter, and OverwritePrompt makes the dialog ask
        ' before replacing an existing file.
        CommonDialogDateiSave.FileName = DateiChr
        CommonDialogDateiSave.InitialDirectory = Pfad
        CommonDialogDateiSave.Filter = "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
        CommonDialogDateiSave.OverwritePrompt = True
        ' On cancel nothing is saved and StatusSpeichernUnter is kept, so the next Save As offers
        ' the same suffix again.
        If CommonDialogDateiSave.ShowDialog() = DialogResult.OK Then
            ' The chosen path is stored in the shared PfadUndDateiName before the save and reload
            ' run.
            PfadUndDateiName = CommonDialogDateiSave.FileName
            SubRoutinen.DateiSpeichern()
            lblDateiName.Text = PfadUndDateiName
            TiefHoch1Aktiv = False
            TiefHoch2Aktiv = False
            ' The XML verse data is saved only for the plain "XML-Datei" status. This happens
            ' after the main file is written and before it is read back.
            If StatusSpeichernUnter = "XML-Datei" Then XMLRoutinen.XML_StrophenSpeichern()
            ' The file just saved is read back, and the status is cleared last so a later Save As
            ' gets no suffix.
            SubRoutinen.DateiLesen()
            StatusSpeichernUnter = ""

        End If

    End Sub
    Private Sub mnuDateiLöschen_Click(sender As Object, e As EventArgs) Handles mnuDateiLöschen.Click
        ' Does nothing when no file is named or the file is already gone.
        If PfadUndDateiName = "" OrElse Not My.Computer.FileSystem.FileExists(PfadUndDateiName) Then Exit Sub
        ' AllDialogs shows the system confirmation, and UICancelOption.DoNothing means a user
        ' cancel returns here without an exception.
        My.Computer.FileSystem.DeleteFile(
             PfadUndDateiName,
            UIOption.AllDialogs,
            RecycleOption.SendToRecycleBin, UICancelOption.DoNothing)
        Dim FFF As Short
        ' Opening the file probes whether the delete really happened. If it still opens, the user
        ' cancelled and no state is touched. If opening throws, the sheet is cleared, the name
        ' fields are emptied and the changed flag is reset.
        Try
            FFF = FreeFile()
            FileOpen(FFF, PfadUndDateiName, OpenMode.Input)
            FileClose(FFF)
        Catch ex As Exception
            FileClose(FFF)
            NotenblattLöschen()
            DateiName = ""
            DateiNameOhneExt = ""
            PfadUndDateiName = ""
            DatenGeändert = False
        End Try

    End Sub
    Private Sub mnuDateiSuchen_Click(sender As Object, e As EventArgs) Handles mnuDateiSuchen.Click
        ' The search window is closed before being shown, so the settings below apply to a window
        ' that has just been opened.
        frmZitherSuchen.Close()
        frmZitherSuchen.Show()

        ' Puts the window into search mode: piece data enabled, folder correction disabled, and
        ' the OK button captioned with the translated word.
        SuchStatus = "Suchen"
        frmZitherSuchen.gbxStückDaten.Enabled = True
        frmZitherSuchen.gbxOrdnerKorrigieren.Enabled = False
        frmZitherSuchen.butOK.Enabled = True
        frmZitherSuchen.butOK.Text = frmZitherSprache.UebersetzenWort("Suchen")
        frmZitherSuchen.ListBoxenEnable()
        frmZitherSuchen.BearbeitenDisable()
    End Sub
    Private Sub mnuDateiVergleichen_Click(sender As Object, e As EventArgs) Handles mnuDateiVergleichen.Click
        frmZitherVergleichen.Close()
        ' The compare window is closed first, and its Vergleichen method then performs the
        ' comparison.
        frmZitherVergleichen.Vergleichen()
    End Sub
    Private Sub mnuDrucken_Click(sender As Object, e As EventArgs) Handles mnuDrucken.Click
        SubroutinenDrucken.DruckbereichLesen()
    End Sub

    Private Sub mnuDruckenSchwarzWeiss_Click(sender As Object, e As EventArgs) Handles mnuDruckenSchwarzWeiss.Click
        ' Clears the colour and PDF flags once for all three sheet branches below.
        DruckenFarbig = False
        DruckenPDF = False
        ' Each active sheet type is handled in turn. A cancel in any prompt leaves the whole
        ' method, so later sheets are not printed.
        If ZitherBlattAktiv = True Then
            ' Asks for confirmation while bar numbering is shown; Cancel stops printing.
            If TaktNummerAnzeige > 0 Then
                Dim msg As String
                msg = MsgBox(frmZitherSprache.UebersetzenSatz("Taktnummerierung eingeschalten!"), (MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly),
                      frmZitherSprache.UebersetzenWort("Zitherblatt"))
                If msg = MsgBoxResult.Cancel Then Exit Sub
            End If
            ' Warns when the printer orientation does not match the drawing mode and offers the
            ' printer dialog. The orientation is read back afterwards but not checked again, so
            ' printing continues even if it still differs.
            If DruckenQuerZitherblatt = True And ZeichnenQuer = False Then
                If MsgBox(frmZitherSprache.UebersetzenSatz("Der Drucker ist auf Querformat gestellt!") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Druckereinstellung öffnen?"), (MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly),
                      frmZitherSprache.UebersetzenWort("Drucker-Meldung")) = MsgBoxResult.Cancel Then Exit Sub
                PrintZitherblattDialog.ShowDialog()
                DruckenQuerZitherblatt = PrintZitherblatt.DefaultPageSettings.Landscape
            End If
            If DruckenQuerZitherblatt = False And ZeichnenQuer = True Then
                If MsgBox(frmZitherSprache.UebersetzenSatz("Der Drucker ist auf Hochformat gestellt!") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Druckereinstellung öffnen?"), (MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly),
                      frmZitherSprache.UebersetzenWort("Drucker-Meldung")) = MsgBoxResult.Cancel Then Exit Sub
                PrintZitherblattDialog.ShowDialog()
                DruckenQuerZitherblatt = PrintZitherblatt.DefaultPageSettings.Landscape
            End If
            ' The page counter is set to 1 before the zither sheet is previewed or printed.
            Blatt = 1
            ' A DruckVorschauEin value of 1 opens the preview; any other value prints directly.
            If DruckVorschauEin = 1 Then
                PrintPreviewZitherblatt.ShowDialog()
            Else
                PrintZitherblatt.Print()
            End If
        End If

        If NotenBlattAktiv = True Then
            ' The note sheet warns only about landscape and then runs DruckerInitNotenblatt before
            ' output.
            If DruckenQuer = True Then
                If MsgBox(frmZitherSprache.UebersetzenSatz("Der Drucker ist auf Querformat gestellt!"), (MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly),
                      frmZitherSprache.UebersetzenWort("Drucker-Meldung")) = MsgBoxResult.Cancel Then Exit Sub
            End If
            DruckerInitNotenblatt()
            If DruckVorschauEin = 1 Then
                PrintPreviewNotenblatt.ShowDialog()
            Else
                PrintNotenblatt.Print()
            End If
        End If

        If RasterBlattAktiv = True Then
            ' The raster sheet shows the same landscape warning but is output without any init
            ' call.
            If DruckenQuer = True Then
                If MsgBox(frmZitherSprache.UebersetzenSatz("Der Drucker ist auf Querformat gestellt!"), (MsgBoxStyle.OkCancel + MsgBoxStyle.Exclamation + MsgBoxStyle.OkOnly),
                      frmZitherSprache.UebersetzenWort("Drucker-Meldung")) = MsgBoxResult.Cancel Then Exit Sub
            End If

            If DruckVorschauEin = 1 Then
                PrintPreviewRasterblatt.ShowDialog()
            Else
                PrintRasterblatt.Print()
            End If
        End If

    End Sub

End Class
