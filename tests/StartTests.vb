Imports System.Linq
Imports System.Collections.Generic
Imports Zither

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>
<Assembly: TestCollectionOrderer("ZitherTests.KlassenNachName", "Zither.Tests")>

' The test classes share the program's default forms and globals in one process: they run in the
' order of their names, so every run takes the same path.
Public Class KlassenNachName
    Implements ITestCollectionOrderer
    Public Function OrderTestCollections(Sammlungen As IEnumerable(Of Abstractions.ITestCollection)) As IEnumerable(Of Abstractions.ITestCollection) Implements ITestCollectionOrderer.OrderTestCollections
        Return Sammlungen.OrderBy(Function(c) c.DisplayName, StringComparer.Ordinal)
    End Function
End Class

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
