Imports Zither

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

Public Class StartTests
    ' The start as the program runs it: the main form's default instance loads through its Load
    ' handler without a settings file, and closing writes one that the next start reads.
    <Fact>
    Public Sub ErsterStartOhneEinstellungenUndSchliessenSchreibtSie()
        Dim Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherStart" & Guid.NewGuid().ToString("N"))
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Ordner)
        Dim Datei As String = Path.Combine(Ordner, "Zither", "ZitherEinstellungen.txt")

        Zither.My.MyProject.Forms.frmZither = Nothing
        NeuInstallation = False
        DatenGeändert = False
        Dim f = Zither.My.MyProject.Forms.frmZither
        f.Show()
        Assert.True(NeuInstallation)
        Assert.Equal(Datei, ZitherEinstellungen)
        Assert.Contains("V3.14", f.Text)
        DatenGeändert = False
        VergrösserungProzent = 150
        f.Close()
        Assert.True(File.Exists(Datei))

        VergrösserungProzent = 100
        NeuInstallation = False
        f = Zither.My.MyProject.Forms.frmZither
        f.Show()
        Assert.False(NeuInstallation)
        Assert.Equal(150, VergrösserungProzent)
        DatenGeändert = False
        f.Close()
    End Sub
End Class
