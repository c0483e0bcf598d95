Imports System.Linq
Imports System.Drawing
Imports System.Windows.Forms
Imports Zither

' Editing with the mouse: the routines the panNotenblatt, TextBox and picBild handlers call, with
' the real main form and a piece opened as DateiLesen opens it.
Public Class MausTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherMausTests" & Guid.NewGuid().ToString("N"))
    Private ReadOnly f As frmZither

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Ordner)
        NotenBlattAktiv = False : ZitherBlattAktiv = False : RasterBlattAktiv = False
        f = Zither.My.MyProject.Forms.frmZither
        If Not f.Visible Then f.Show()
        ' No message may stop a test
        SuchStatus = ""
        NotenBlattKontrolleAktiv = 0
        ZitherBeideStimmen = "nein"
        ZitherStimme = 1
        InstrumentNummer = 1
        ReferenzSaiteWahl = 0
        TrennLinieX = 0
        PersoEinstellungenAktiv = False
        MausStatus = "Ruhe" : LeerTaktAktiv = False
        TextBearbeitenAktiv = False : BildBearbeitenAktiv = False : TrennLinieBearbeitenAktiv = False
        ' G-Dur (F wird Fis), 4/4: Taktstrich am Zeilenanfang, C D E F, Taktstrich
        PfadUndDateiName = Path.Combine(Ordner, "maus.zit")
        Dim zeilen As New List(Of String) From {"""Maus"",""Muster""", "10,25", "3.5,3.5", "2.5,2.5", "3,2", "0,0", "0,0",
                                                "1,0", "0,0", """1.Stimme"",""2.Stimme""", """nein"",""reserve"""}
        For z = 1 To ZeilenMax : zeilen.Add("1") : Next
        For z = 1 To ZeilenMax : zeilen.Add("44") : Next
        zeilen.AddRange({"1,70,0,103,0,0,0,0", "1,100,-4,8,1,60,11,1", "1,140,-9,8,1,62,12,1",
                         "1,180,-14,8,1,64,13,1", "1,220,-19,8,1,65,14,1", "1,250,0,103,0,0,0,0"})
        File.WriteAllText(PfadUndDateiName, String.Join(vbCrLf, zeilen) & vbCrLf)
        SubRoutinen.DateiLesen()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        MausStatus = "Ruhe"
        TextBearbeitenAktiv = False : BildBearbeitenAktiv = False
        BildVorhanden = False
        ZitherBlattAktiv = False
        DatenGeändert = False
        f.panNotenblatt.Cursor = Cursors.Default
    End Sub

    ' A click at a point of the note sheet (unscaled coordinates, as MouseMove counts them)
    Private Shared Function Maus(x As Single, y As Single) As MouseEventArgs
        Return New MouseEventArgs(MouseButtons.Left, 1, CInt(x * VGFaktor), CInt(y * VGFaktor), 0)
    End Function

    <Fact>
    Public Sub QuellNoteAufsBlattGibtTonUndTakt()
        Dim alt = pNotenBildMax
        ' MouseMove found the quarter note of the first voice in the note source
        MausStatus = "Gefunden" : pNoteGefunden = 6 : pZeichenGefunden = 0 : pBildGefunden = 0
        SubRoutinen.NotenBearbeitenClick(Maus(NotenBlattLinkerRand + NotenQuelleX(6), NotenQuelleY1))
        Assert.Equal("Verschieben", MausStatus)
        ' Row 1, behind the second bar line, a little beside the head position of F
        SubRoutinen.NotenBearbeitenClick(Maus(NotenBlattLinkerRand + 300, ZeileY(1) + NotenPosY(14) + 1))

        Dim p = alt + 1
        Assert.Equal(p, CInt(pNotenBildMax))
        Assert.Equal(1, NotenBild(p, 1))
        Assert.Equal(300, NotenBild(p, 2))
        Assert.Equal(NotenPosY(14) + 1, NotenBild(p, 3))
        Assert.Equal(8, NotenBild(p, 4))
        Assert.Equal(14, NotenBild(p, 7))
        Assert.Equal(65, NotenBild(p, 6))
        Assert.Equal(1, NotenBild(p, 9))
        ' G-Dur: the redraw makes the F an F sharp; the note opens bar 2
        Assert.Equal(66, NotenBild(p, 8))
        Assert.Equal(2, NotenBildTaktNummer(p, 1))
        Assert.True(DatenGeändert)
        ' the source note stays picked for the next one
        Assert.Equal("Mehrfach", MausStatus)
    End Sub

    <Fact>
    Public Sub NoteVomBlattInDenPapierkorb()
        Dim alt = pNotenBildMax
        Dim d = Enumerable.Range(1, alt).First(Function(i) NotenBild(i, 2) = 140)
        MausStatus = "Gefunden" : pBildGefunden = CShort(d) : pNoteGefunden = 0 : pZeichenGefunden = 0
        SubRoutinen.NotenBearbeitenClick(Maus(NotenBlattLinkerRand + 140, ZeileY(1) - 8))
        SubRoutinen.NotenBearbeitenClick(Maus(xPosPapierkorb + 10, yPosPapierkorb + 10))

        Assert.Equal(alt - 1, CInt(pNotenBildMax))
        Assert.DoesNotContain(Enumerable.Range(1, alt - 1), Function(i) NotenBild(i, 2) = 140)
        Assert.Contains(Enumerable.Range(1, alt - 1), Function(i) NotenBild(i, 2) = 180 And NotenBild(i, 6) = 64)
        Assert.Equal("Ruhe", MausStatus)
        Assert.True(DatenGeändert)
    End Sub

    <Fact>
    Public Sub GetippterTextWirdMitDemStückGespeichert()
        SubroutinenDrucken.DruckbereichLesen()
        ZitherBlatt.ZitherBlattErstellen()
        Assert.True(ZitherBlattAktiv)
        ' TextBox2 clicked (field 1.2 is unused), then the place on the sheet
        ZitherText.TextFeldAnklicken(1, 2, f.TextBox2, Maus(0, 0))
        Assert.Equal("TextAbQuelle", TextMausStatus)
        ZitherText.TextBearbeitenClick(New MouseEventArgs(MouseButtons.Left, 1, 200, 150, 0))
        Assert.Equal(1, TextFeldBelegt(1, 2))
        ' what TextBox2_TextChanged passes on while the user types
        ZitherText.TextFeldTextÜbernehmen(1, 2, "Hallo Welt")
        ZitherBlatt.ZitherGrafikZeichnen(True)
        Assert.Equal("Hallo Welt", f.TextBox2.Text)
        Dim x = TextFeldXPos(1, 2)

        SubRoutinen.DateiSpeichern()
        SubRoutinen.DateiLesen()
        Assert.Equal("Hallo Welt", TextFeldText(1, 2))
        Assert.Equal(1, TextFeldBelegt(1, 2))
        Assert.Equal(Math.Round(x, 1), TextFeldXPos(1, 2), 3)
    End Sub

    <Fact>
    Public Sub BildBehältDateiUndPlatz()
        SubroutinenDrucken.DruckbereichLesen()
        ZitherBlatt.ZitherBlattErstellen()
        Dim bild = Path.Combine(Ordner, "bild.png")
        Using b As New Bitmap(30, 20)
            b.Save(bild, Imaging.ImageFormat.Png)
        End Using
        ' mnuDateiÖffnenBild after the dialog
        BildPfadUndDateiname = bild
        SubRoutinen.BildPfadUndDateinameTrennen()
        SubRoutinen.BildLesen()
        Assert.True(BildVorhanden)

        ' picBild clicked, then the picture taken 1 mm left of its upper left corner and put 20 mm
        ' further right (sheet mm to panel pixels as BildFeldSetzen counts)
        ZitherText.BildFeldAnklicken()
        Dim px = Function(mm As Single) CInt((mm + GrafikLinksMax + xOffset - ReferenzOffset) * PixelProMillimeter)
        Dim py = Function(mm As Single) CInt((mm + GrafikNotenStart - yOffset + yOffsetStimme2) * PixelProMillimeter)
        Dim ziel = BildXpos1 + 20
        Dim zielY = BildYpos1
        ZitherText.BildFeldBearbeitenMove(New MouseEventArgs(MouseButtons.None, 0, px(BildXpos1 - 1), py(BildYpos1), 0))
        ZitherText.BildFeldBearbeitenClick(New MouseEventArgs(MouseButtons.Left, 1, px(BildXpos1 - 1), py(BildYpos1), 0))
        ZitherText.BildFeldBearbeitenMove(New MouseEventArgs(MouseButtons.None, 0, px(ziel), py(zielY), 0))
        ZitherText.BildFeldBearbeitenClick(New MouseEventArgs(MouseButtons.Left, 1, px(ziel), py(zielY), 0))
        Assert.Equal(ziel, BildXpos1, 0.5)
        Dim x = BildXpos1, y = BildYpos1

        SubRoutinen.DateiSpeichern()
        SubRoutinen.DateiLesen()
        Assert.True(BildVorhanden)
        Assert.Equal(bild, BildPfadUndDateiname)
        Assert.Equal(Math.Round(x, 1), BildXpos1, 3)
        Assert.Equal(Math.Round(y, 1), BildYpos1, 3)
    End Sub

End Class
