Imports System.Drawing.Printing
Partial Friend Class frmZither

    '=========================================
    '    DRUCKEN: die Seiten der vier Druck-Dokumente
    '=========================================

    Private Sub PrintNotenblatt_PrintPage(ByVal sender As System.Object, ByVal e As PrintPageEventArgs) Handles PrintNotenblatt.PrintPage
        ' DruckerInitNotenblatt has set the rows before the preview or print started.
        Call NotenblattDrucken(e)
    End Sub

    Private Sub PrintZitherblatt_PrintPage(ByVal sender As System.Object, ByVal e As PrintPageEventArgs) Handles PrintZitherblatt.PrintPage
        ' The zither sheet is laid out in millimetres; ZitherblattDrucken sets HasMorePages for
        ' the second sheet itself.
        e.Graphics.PageUnit = GraphicsUnit.Millimeter
        Call ZitherblattDrucken(e)
    End Sub

    Private Sub PrintRasterblatt_PrintPage(ByVal sender As System.Object, ByVal e As PrintPageEventArgs) Handles PrintRasterblatt.PrintPage
        Call RasterBlattDrucken(e)
    End Sub

    Private Sub PrintStückListe_PrintPage(ByVal sender As System.Object, ByVal e As PrintPageEventArgs) Handles PrintStückListe.PrintPage
        ' The menu items have set the list back to its first file on page 1.
        Call StückListeDrucken(e)
    End Sub

    '=========================================
    '    Druckvorschau Ein/Aus, Druckbereich
    '=========================================

    Private Sub mnuDruckenDruckvorschauEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenDruckvorschauEin.Click
        DruckVorschauEin = 1
        frmZitherSprache.SpracheMenuDruckvorschau()
    End Sub

    Private Sub mnuDruckenDruckvorschauAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenDruckvorschauAus.Click
        DruckVorschauEin = 0
        ' Mono's preview leaves its own PrintController on the document: print to the printer again.
        For Each Dokument As PrintDocument In {PrintZitherblatt, PrintNotenblatt, PrintRasterblatt, PrintStückListe}
            Dokument.PrintController = New StandardPrintController()
        Next
        frmZitherSprache.SpracheMenuDruckvorschau()
    End Sub

    Private Sub mnuDruckenDruckbereichAnzeigen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuDruckenDruckbereichAnzeigen.Click
        Dim Ausrichtung As String

        ' The values were read from the printer when the Drucken menu opened (DruckbereichLesen).
        If DruckenQuer = True Then
            Ausrichtung = frmZitherSprache.UebersetzenSatz("Ausrichtung Querformat")
        Else
            Ausrichtung = frmZitherSprache.UebersetzenSatz("Ausrichtung Hochformat")
        End If
        MsgBox(frmZitherSprache.UebersetzenSatz("A4-Blatt = 210 mm * 297 mm") & vbNewLine & Ausrichtung & vbNewLine & vbNewLine &
               frmZitherSprache.UebersetzenSatz("Physikalische Grenzen des Druckers") & ":  " & Format(DruckBereichsAnfangX, "0.0") & " mm,  " & Format(DruckBereichsAnfangY, "0.0") & " mm" & vbNewLine &
               frmZitherSprache.UebersetzenSatz("Druckbereich Breite = ") & Format(DruckBereichXOriginal, "0.0") & " mm" & vbNewLine &
               frmZitherSprache.UebersetzenSatz("Druckbereich Höhe = ") & Format(DruckBereichYOriginal, "0.0") & " mm" & vbNewLine &
               frmZitherSprache.UebersetzenSatz("--> ergibt Rechter Rand = ") & Format(A4Breite - DruckBereichsAnfangX - DruckBereichXOriginal, "0.0") & " mm" & vbNewLine &
               frmZitherSprache.UebersetzenSatz("--> ergibt Unterer Rand = ") & Format(A4Höhe - DruckBereichsAnfangY - DruckBereichYOriginal, "0.0") & " mm",
               vbInformation, frmZitherSprache.UebersetzenWort("Druckbereich"))
    End Sub

End Class
