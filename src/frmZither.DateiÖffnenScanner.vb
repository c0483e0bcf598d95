Partial Friend Class frmZither

    '=========================================
    '    Datei - Öffnen Scanner
    '=========================================
    Private Sub mnuDateiÖffnenScanner_Click(sender As Object, e As EventArgs) Handles mnuDateiÖffnenScanner.Click
        ' An open scanner is only brought to the front, so its picture and results are kept.
        If ScannerAktiv Then
            ZitherScanner.Activate()
        Else
            ZitherScanner.ScannerStarten()
        End If
    End Sub

End Class
