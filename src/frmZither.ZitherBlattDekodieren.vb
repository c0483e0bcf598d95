Partial Friend Class frmZither

    '=========================================
    '    Zitherblatt      Dekodieren
    '=========================================

    Private Sub mnuZitherBlattDekodieren_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuZitherBlattDekodieren.Click
        ' The decoder is closed first, so it comes up in its starting state (its closing asks
        ' to save changed decoder data).
        frmZitherblattDekoder.Close()
        frmZitherblattDekoder.ZitherblattDekodierung()
    End Sub

End Class
