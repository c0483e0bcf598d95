' Converts between the shared integer TestGrafikEinstellung and sixteen check boxes on the
' ZitherScanner form that choose which test graphics are marked or drawn.
' TestGrafikEinstellungZusammenstellen reads the boxes into that value, giving each box its own
' power of two. TestGrafikEinstellungSetzen writes the value back onto the boxes. Both methods use
' the same box-to-bit mapping, so a value built by one is restored exactly by the other.
Partial Module TestRoutinen
    ' Hilfsmodul vor allem für Softwareentwicklung und Test:  ScanModul: [Extra]

    '==================================================================================================
    ' 2 Testfunktionen

    ' 2.3 Einstellung von Grafikparametern beim Test

    Public Sub TestGrafikEinstellungZusammenstellen()
        ' Grafischen Testparameter aus Checkboxen zusammenstellen
        TestGrafikEinstellung = 0
        ' Each box ORs in only its own bit, so these lines can run in any order. For example, if
        ' only Noten and TaktStrich are checked, the result is 1 Or 32 = 33. Because the value is
        ' reset to zero first, every unchecked box leaves its bit clear.
        If ZitherScanner.chbNotenMarkieren.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 1
        If ZitherScanner.chbPausenMarkieren.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 2
        If ZitherScanner.chbVorzeichenMarkieren.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 4
        If ZitherScanner.chbTonartMarkieren.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 8
        If ZitherScanner.chbTaktartMarkieren.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 16
        If ZitherScanner.chbTaktStrichMarkieren.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 32
        If ZitherScanner.chbDivZeichenMarkieren.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 64
        ' Bits 128 and 256 go to ckb-named boxes. The mapping follows bit values, not the order in
        ' which the boxes are cleared in TestGrafikEinstellungSetzen.
        If ZitherScanner.ckbBeschriftung.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 128
        If ZitherScanner.ckbOhneMarkierung.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 256
        If ZitherScanner.chbHalsMarkieren.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 512
        If ZitherScanner.chbNotenLinienAnfang.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 1024
        If ZitherScanner.chbMusterZeichnen.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 2048
        If ZitherScanner.ckbKreise.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 4096
        If ZitherScanner.ckbRahmen.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 8192
        If ZitherScanner.ckbTextFelderMarkieren.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 16384
        ' The highest bit used is 32768, so all sixteen boxes checked gives 65535. No higher bit
        ' is ever set here.
        If ZitherScanner.ckbAkkorde.Checked Then TestGrafikEinstellung = TestGrafikEinstellung Or 32768
    End Sub

    ''' <summary>
    ''' Every box is cleared first so that any box whose bit is zero ends up unchecked. Without this
    ''' step, a box checked before the call would stay checked. Each set bit then checks its box.
    ''' </summary>
    Public Sub TestGrafikEinstellungSetzen()
        ' Je nach Grafischen Testparametern die Checkboxen setzen
        ZitherScanner.chbNotenMarkieren.Checked = False
        ZitherScanner.chbHalsMarkieren.Checked = False
        ZitherScanner.chbPausenMarkieren.Checked = False
        ZitherScanner.chbVorzeichenMarkieren.Checked = False
        ZitherScanner.chbTonartMarkieren.Checked = False
        ZitherScanner.chbTaktartMarkieren.Checked = False
        ZitherScanner.chbTaktStrichMarkieren.Checked = False
        ZitherScanner.chbDivZeichenMarkieren.Checked = False
        ZitherScanner.chbNotenLinienAnfang.Checked = False
        ZitherScanner.chbMusterZeichnen.Checked = False
        ZitherScanner.ckbBeschriftung.Checked = False
        ZitherScanner.ckbOhneMarkierung.Checked = False
        ZitherScanner.ckbTextFelderMarkieren.Checked = False
        ZitherScanner.ckbKreise.Checked = False
        ZitherScanner.ckbRahmen.Checked = False
        ZitherScanner.ckbAkkorde.Checked = False
        ' And with a single power of two isolates one bit. For the value 33: 33 And 1 = 1 checks
        ' Noten, 33 And 2 = 0 leaves Pausen clear, and 33 And 32 = 32 checks TaktStrich. Bits
        ' above 32768 are ignored.
        If (TestGrafikEinstellung And 1) > 0 Then ZitherScanner.chbNotenMarkieren.Checked = True
        If (TestGrafikEinstellung And 2) > 0 Then ZitherScanner.chbPausenMarkieren.Checked = True
        If (TestGrafikEinstellung And 4) > 0 Then ZitherScanner.chbVorzeichenMarkieren.Checked = True
        If (TestGrafikEinstellung And 8) > 0 Then ZitherScanner.chbTonartMarkieren.Checked = True
        If (TestGrafikEinstellung And 16) > 0 Then ZitherScanner.chbTaktartMarkieren.Checked = True
        If (TestGrafikEinstellung And 32) > 0 Then ZitherScanner.chbTaktStrichMarkieren.Checked = True
        If (TestGrafikEinstellung And 64) > 0 Then ZitherScanner.chbDivZeichenMarkieren.Checked = True
        If (TestGrafikEinstellung And 128) > 0 Then ZitherScanner.ckbBeschriftung.Checked = True
        If (TestGrafikEinstellung And 256) > 0 Then ZitherScanner.ckbOhneMarkierung.Checked = True
        ' Bit 512 maps to Hals here, as it does in TestGrafikEinstellungZusammenstellen, although
        ' Hals is the second box cleared above.
        If (TestGrafikEinstellung And 512) > 0 Then ZitherScanner.chbHalsMarkieren.Checked = True
        If (TestGrafikEinstellung And 1024) > 0 Then ZitherScanner.chbNotenLinienAnfang.Checked = True
        If (TestGrafikEinstellung And 2048) > 0 Then ZitherScanner.chbMusterZeichnen.Checked = True
        If (TestGrafikEinstellung And 4096) > 0 Then ZitherScanner.ckbKreise.Checked = True
        If (TestGrafikEinstellung And 8192) > 0 Then ZitherScanner.ckbRahmen.Checked = True
        If (TestGrafikEinstellung And 16384) > 0 Then ZitherScanner.ckbTextFelderMarkieren.Checked = True
        If (TestGrafikEinstellung And 32768) > 0 Then ZitherScanner.ckbAkkorde.Checked = True
    End Sub

End Module
