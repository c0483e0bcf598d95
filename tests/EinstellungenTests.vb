Imports System.Linq
Imports System.Runtime.CompilerServices
Imports Zither

' The Instrument menu (read, program and save, refuse) and the settings it keeps, with the real
' main form loaded. The instrument routines end with a message box; a timer closes each one and
' keeps its title.
Public Class EinstellungenTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherEinstellungenTests")
    Private ReadOnly Meldungen As New MeldungenSchliessen
    Private ReadOnly Titel As List(Of String) = Meldungen.Titel

    Public Sub New()
        Directory.CreateDirectory(Ordner)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Ordner)
        NotenBlattAktiv = False : ZitherBlattAktiv = False : RasterBlattAktiv = False
        Zither.My.MyProject.Forms.frmZither.Show()
        DatenGeändert = False
        ' Slots 3 and 5 start empty, so reading asks nothing about overwriting.
        ZitherInstrument.InstrumentLöschen(3)
        ZitherInstrument.InstrumentLöschen(5)
        Meldungen.Start()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        Meldungen.Stop()
        ZitherInstrument.InstrumentLöschen(3)
        ZitherInstrument.InstrumentLöschen(5)
        DatenGeändert = False
        Zither.My.MyProject.Forms.frmZither.Close()
        ' The next main form is made with no view active (its scroll bars would draw while made).
        NotenBlattAktiv = False : ZitherBlattAktiv = False : RasterBlattAktiv = False
    End Sub

    Private Shared Function Beispiel(<CallerFilePath> Optional hier As String = "") As String
        Return Path.Combine(Path.GetDirectoryName(hier), "..", "examples", "Beispiel-Instrument.txt")
    End Function

    ' Instrument - Einlesen as the handler runs it: check, then read.
    Private Sub Einlesen(datei As String)
        PfadUndInstrumentDateiName = datei
        InstrumentDateiPrüfFehler = False
        ZitherInstrument.InstrumentDateiPrüfen()
        If Not InstrumentDateiPrüfFehler Then ZitherInstrument.InstrumentDateiLesen()
    End Sub

    <Fact>
    Public Sub BeispielInstrumentWirdMitSeinenSaitenEingelesen()
        Einlesen(Beispiel())

        Assert.Equal(1, InstrumentNummerVorhanden(3))
        Assert.Equal("Beispiel-Zither", InstrumentNameZeile1(3))
        ' c3 (midi 48) to c5 (72) are strings 1 to 25, the other tones have none.
        Assert.Equal(Enumerable.Range(1, 25), Enumerable.Range(48, 25).Select(Function(m) CInt(ZitherSaite(m, 3))))
        Assert.Equal(0, ZitherSaite(47, 3))
        Assert.Equal({"C", "G", "F", "D", "A", "E", ""}, Enumerable.Range(1, 7).Select(Function(k) ZitherAkkorde(k, 3)))
        Assert.Equal(3, Zither.My.MyProject.Forms.frmZither.vscInstrument.Maximum)
        Assert.Equal({"Instrument-Datei"}, Titel)
    End Sub

    ' Programmieren, Notenblatt öffnen with another number, Speichern unter, then Einlesen the
    ' new file: the same strings and chords under the new number.
    <Fact>
    Public Sub ProgrammiertesInstrumentLiestSichGleichWiederEin()
        Einlesen(Beispiel())
        ZitherInstrument.ZitherInstrumentProgrammieren()
        Zither.My.MyProject.Forms.frmZitherMasse.txtNummer.Text = "5"
        Zither.My.MyProject.Forms.frmZitherMasse.cmdNotenBlattOeffnen.PerformClick()
        Assert.True(ProgrammierNotenBlattAktiv)
        PfadUndInstrumentDateiName = Path.Combine(Ordner, "Programmiert.txt")
        ZitherInstrument.InstrumentDateiAusgabe()
        Assert.False(ProgrammierNotenBlattAktiv)

        Einlesen(Path.Combine(Ordner, "Programmiert.txt"))

        Assert.Equal(1, InstrumentNummerVorhanden(5))
        For m = NotenTabAnfang To NotenTabEnde
            Assert.Equal(ZitherSaite(m, 3), ZitherSaite(m, 5))
        Next
        For k = 1 To 12
            Assert.Equal(ZitherAkkorde(k, 3), ZitherAkkorde(k, 5))
        Next
        Assert.Equal(Bereich1EndeSaite(3), Bereich1EndeSaite(5))
    End Sub

    ' A pair line without its comma: the check refuses the file with its message and nothing is
    ' read.
    <Fact>
    Public Sub KaputteInstrumentDateiWirdAbgewiesen()
        Dim zeilen = File.ReadAllLines(Beispiel()).ToList()
        zeilen(zeilen.IndexOf("""Ton=c3"",""Saite=1""")) = """Ton=c3""""Saite=1"""
        Dim datei = Path.Combine(Ordner, "Kaputt.txt")
        File.WriteAllLines(datei, zeilen)

        Einlesen(datei)

        Assert.True(InstrumentDateiPrüfFehler)
        Assert.Equal({"Instrument-Datei Fehler !"}, Titel)
        Assert.Equal(0, InstrumentNummerVorhanden(3))
    End Sub

    ' Einstellungen - Korrektur Schräger Blick: closing writes the correction on (as the first
    ' commit does) and keeps the percentage; the start reads both back.
    <Fact>
    Public Sub SchraegerBlickNachNeustartEinMitProzent()
        Dim datei = Path.Combine(Ordner, "Einstellungen.txt")
        Zither.My.MyProject.Forms.frmZither.mnuEinstellungenSchrägerblickAus.PerformClick()
        KorrekturSchrägerBlickProzent = 1.5!
        SubRoutinen.EinstellungenSpeichern(datei)
        ' What BedienungInit and KonstantenAllgemein set before the start reads the file.
        KorrekturSchrägerBlickAktiv = 0 : KorrekturSchrägerBlickProzent = 1

        SubRoutinen.EinstellungenLesen(datei)

        Assert.Equal(1, KorrekturSchrägerBlickAktiv)
        Assert.Equal(1.5!, KorrekturSchrägerBlickProzent)
        KorrekturSchrägerBlickAktiv = 1 : KorrekturSchrägerBlickProzent = 1
    End Sub

    ' Hilfe in the chosen language; the decoder topic exists in German only.
    <Fact>
    Public Sub HilfeInDerGewähltenSprache()
        Dim f = Zither.My.MyProject.Forms.frmZither
        Sprache = "E"
        Try
            f.mnuHilfeBedienung.PerformClick()
            Assert.StartsWith("Operation", Zither.My.MyProject.Forms.frmZitherBeschreibung.rtbBeschreibung.Text)
            f.mnuHilfeZitherDekoder.PerformClick()
            Assert.StartsWith("Zither-Dekoder", Zither.My.MyProject.Forms.frmZitherBeschreibung.rtbBeschreibung.Text)
        Finally
            Sprache = "D"
            Zither.My.MyProject.Forms.frmZitherBeschreibung.Close()
        End Try
    End Sub

    ' Einstellungen - Notenblatt-Text: lines typed under Mono (LF only) become one entry each.
    <Fact>
    Public Sub NotenTextZeilenWerdenEinzelneEinträge()
        Dim f = Zither.My.MyProject.Forms.frmZither
        f.TextBox_NotenText.Text = "Refrain" & vbLf & "Coda" & vbLf & "Fine"
        f.mnuEinstellungenNotenTextSchliessen.PerformClick()
        Assert.Equal({"Refrain", "Coda", "Fine", ""}, f.ListBox2.Items.Cast(Of String)().Take(4))
    End Sub
End Class
