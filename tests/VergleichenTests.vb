Imports System.Linq
Imports Zither

''' <summary>
''' A fresh instance runs for each test, so the constructor below resets the shared globals and the
''' default comparison form before every test.
''' </summary>
Public Class VergleichenTests

    ''' <summary>
    ''' The folder name has no unique part, so its files outlive earlier tests and runs; each test
    ''' saves the files it compares before comparing them.
    ''' </summary>
    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherVergleichenTests")

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        ' The German texts give the list entry that GleicheKopieMeldetKeineDifferenz looks for.
        Sprache = "D"
        Zither.My.MyProject.Forms.frmZitherSprache.SprachUmschaltungHauptFormular()
        ZeilenMax = 9
        ' Cleared here so that VergleichenAktiv being True after a comparison comes from that
        ' comparison alone.
        NotenBlattAktiv = False
        VergleichenAktiv = False
        ' PfadDateiNameTrennen in DateiSpeichern splits at "\" only and needs a name set before.
        DateiName = "a.zit"
        Dim f = Zither.My.MyProject.Forms.frmZitherVergleichen
        ' All six parts are compared; TonartUndTitelNurMitIhremKästchen unchecks two of them.
        f.chkStückDaten.Checked = True
        f.chkTonArt.Checked = True
        f.chkTaktArt.Checked = True
        f.chkNoten.Checked = True
        f.chkText.Checked = True
        f.chkBild.Checked = True
        StückSetzen()
    End Sub

    ' A small piece of three notes in row 1, written with the program's DateiSpeichern.
    Private Sub StückSetzen()
        StückName = "Lied" : Komponist = "Muster" : ZitherBeideStimmen = "nein"
        Array.Clear(Tonart, 0, Tonart.Length)
        Array.Clear(Taktart, 0, Taktart.Length)
        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(TextFeldBelegt, 0, TextFeldBelegt.Length)
        BildVorhanden = False
        pNotenBildMax = 3
        For i As Short = 1 To 3
            Sort(i) = i
            ' The notes lie at x 140, 180, 220 and y 10, 20, 30, with index 1 to 3.
            NotenBild(i, 1) = 1 : NotenBild(i, 2) = CShort(100 + 40 * i) : NotenBild(i, 3) = CShort(10 * i)
            NotenBild(i, 4) = 4 : NotenBild(i, 5) = 1 : NotenBild(i, 7) = CShort(i) : NotenBild(i, 9) = 1
        Next
    End Sub

    Private Function Speichern(name As String) As String
        PfadUndDateiName = Path.Combine(Ordner, name)
        ' DateiSpeichern writes to the global PfadUndDateiName, so that path is what the test gets
        ' back.
        SubRoutinen.DateiSpeichern()
        Return PfadUndDateiName
    End Function

    Private Function Vergleichen(datei1 As String, datei2 As String) As frmZitherVergleichen
        Dim f = Zither.My.MyProject.Forms.frmZitherVergleichen
        ' datei1 is the file loaded into the program, whose notes the NotenBildFehler check reads.
        PfadUndDateiName = datei1
        PfadUndDateiNameVergleichen = datei2
        f.DateienVergleichen()
        Return f
    End Function

    <Fact>
    Public Sub EineGeänderteNoteWirdGenauSoGemeldet()
        ' Note 2 moves from y 20 to 40 in b.zit only; StückSetzen restores y 20 before a.zit is
        ' written, so the files differ in one value.
        NotenBild(2, 3) = 40
        Dim zweite = Speichern("b.zit")
        StückSetzen()
        Dim erste = Speichern("a.zit")

        Vergleichen(erste, zweite)

        Assert.Equal(1, VergleichFehlerZähler)
        ' Both sides flag only note 2, with -1; VergleichNoten with first index 1 holds the y of
        ' b.zit.
        Assert.Equal({0, -1, 0}, {VergleichNotenFehler(0, 1), VergleichNotenFehler(0, 2), VergleichNotenFehler(0, 3)})
        Assert.Equal({0, -1, 0}, {VergleichNotenFehler(1, 1), VergleichNotenFehler(1, 2), VergleichNotenFehler(1, 3)})
        Assert.Equal(40, VergleichNoten(1, 2, 3))
        ' The loaded note of file 1 is marked for the redraw.
        Assert.Equal("Vergleich", NotenBildFehler(2))
        Assert.True(VergleichenAktiv)
    End Sub

    <Fact>
    Public Sub GleicheKopieMeldetKeineDifferenz()
        Dim erste = Speichern("a.zit")
        Dim zweite = Path.Combine(Ordner, "kopie.zit")
        ' Overwrite is needed because kopie.zit may remain from an earlier run.
        File.Copy(erste, zweite, True)

        Dim f = Vergleichen(erste, zweite)

        Assert.Equal(0, VergleichFehlerZähler)
        Assert.Contains("keine Differenzen gefunden", f.ListBoxVergleich.Items.Cast(Of String)())
    End Sub

    <Fact>
    Public Sub TonartUndTitelNurMitIhremKästchen()
        Dim erste = Speichern("a.zit")
        StückName = "Anderes Lied"
        Tonart(2) = 3
        ' b.zit differs from a.zit in the title and in Tonart(2), one difference in each part, so
        ' the counter reads 2.
        Dim zweite = Speichern("b.zit")

        Dim f = Vergleichen(erste, zweite)
        Assert.True(VergleichStückFehler(1))
        Assert.True(VergleichTonartFehler(2))
        Assert.Equal(2, VergleichFehlerZähler)

        ' Switching the boxes off evaluates the comparison again without those parts.
        f.chkStückDaten.Checked = False
        f.chkTonArt.Checked = False
        ' Unchecking alone, without another DateienVergleichen call, clears both flags and the
        ' counter.
        Assert.False(VergleichStückFehler(1))
        Assert.False(VergleichTonartFehler(2))
        Assert.Equal(0, VergleichFehlerZähler)
    End Sub
End Class
