Imports Zither

Public Class ZitherBlattTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherBlattTests" & Guid.NewGuid().ToString("N"))

    ' The program as it starts (Load), then a piece on the note sheet and the print area that the
    ' Zitherblatt menu reads.
    Public Sub New()
        Directory.CreateDirectory(Ordner)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Ordner)
        Zither.My.MyProject.Forms.frmZither.Show()
        ' No message may stop a test: the sheet check and the old settings stay as the test sets them.
        NotenBlattKontrolleAktiv = 0
        ZitherBeideStimmen = "nein"
        ZitherStimme = 1
        InstrumentNummer = 1
        ReferenzSaiteWahl = 0
        ZBNotenAbstand1 = ZitherBlattNotenabstand : ZBNotenAbstand2 = ZitherBlattNotenabstand
        ZBNotenHöhe1 = ZitherBlattNotenHöhe : ZBNotenHöhe2 = ZitherBlattNotenHöhe
        PersoEinstellungenAktiv = False
        SubroutinenDrucken.DruckbereichLesen()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DatenGeändert = False
        Zither.My.MyProject.Forms.frmZither.Close()
    End Sub

    Private Shared n As Short

    Private Shared Sub Eintrag(x As Integer, index As Short, länge As Short, stimme As Short)
        n += 1
        Sort(n) = n
        NotenBild(n, 1) = 1 : NotenBild(n, 2) = CShort(x) : NotenBild(n, 4) = länge
        If index = 0 Then
            NotenBild(n, 3) = NotenPosY(8)                 ' Taktstrich
        Else
            NotenBild(n, 3) = CShort(NotenPosY(index) + 1)
            NotenBild(n, 5) = stimme : NotenBild(n, 6) = NotenMidi(index) : NotenBild(n, 7) = index
            NotenBild(n, 9) = stimme
        End If
    End Sub

    ' One row in C major, 4/4: C D E F | G G | A A A A | G ||, the second voice C and G below.
    ' Index 11 = midi 60 (C), 12 = D, 13 = E, 14 = F, 15 = G, 16 = A; 4 = C3 (48), 8 = G3 (55).
    Friend Shared Sub StückSetzen(Optional zweiteStimme As Boolean = True)
        StückName = "Alle meine Entchen" : Komponist = "Volkslied"
        Array.Clear(Tonart, 0, Tonart.Length)
        Array.Clear(Taktart, 0, Taktart.Length)
        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        Array.Clear(TextFeldBelegt, 0, TextFeldBelegt.Length)
        BildVorhanden = False
        For z As Integer = 1 To ZeilenMax
            Taktart(z) = 44
        Next
        n = 0
        Eintrag(80, 11, 8, 1) : Eintrag(110, 12, 8, 1) : Eintrag(140, 13, 8, 1) : Eintrag(170, 14, 8, 1)
        If zweiteStimme Then Eintrag(81, 4, 16, 2) : Eintrag(141, 8, 16, 2)
        Eintrag(195, 0, 103, 0)
        Eintrag(220, 15, 16, 1) : Eintrag(280, 15, 16, 1)
        If zweiteStimme Then Eintrag(221, 4, 16, 2) : Eintrag(281, 8, 16, 2)
        Eintrag(335, 0, 103, 0)
        Eintrag(360, 16, 8, 1) : Eintrag(390, 16, 8, 1) : Eintrag(420, 16, 8, 1) : Eintrag(450, 16, 8, 1)
        If zweiteStimme Then Eintrag(361, 4, 16, 2) : Eintrag(421, 8, 16, 2)
        Eintrag(475, 0, 103, 0)
        Eintrag(500, 15, 32, 1)
        If zweiteStimme Then Eintrag(501, 4, 32, 2)
        Eintrag(560, 0, 103, 0)
        pNotenBildMax = n
        ' Shown on the note sheet, as after opening a piece.
        SubRoutinen.AnsichtOriginalEinschalten()
    End Sub

    ' The strings of the notes of the first BlattDaten columns from..bis that are notes (column 1 = 0).
    Private Shared Function Saiten(von As Integer, bis As Integer) As Integer()
        Dim liste As New List(Of Integer)
        For c As Integer = von To bis
            If BlattDaten(c, 1) = 0 And BlattDaten(c, 3) <> 0 Then liste.Add(CInt(BlattDaten(c, 3)))
        Next
        Return liste.ToArray()
    End Function

    ' Zitherblatt -> 1. Stimme: the notes stand on their strings of the 6-chord zither (midi 48 =
    ' string 1), the sheet is shown.
    <Fact>
    Public Sub ErsteStimmeStehtAufIhrenSaiten()
        StückSetzen()
        ZitherStimme = 1
        ZitherBlatt.ZitherBlattErstellen()

        Assert.False(Abbruch)
        Assert.True(ZitherBlattAktiv)
        Assert.False(NotenBlattAktiv)
        Assert.Equal({13, 15, 17, 18, 20, 20, 22, 22, 22, 22, 20}, Saiten(1, pBlattDatenMax))
        Assert.Equal(2, ZitherBlattDurchgang)
    End Sub
End Class
