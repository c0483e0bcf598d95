Imports System.Linq
Imports Zither

''' <summary>
''' Fills a first row in 4/4 in the shared NotenBild tables, has the program write its MIDI file,
''' then reads that file back byte by byte to check which keys sound, on which channel and when.
''' StückSetzen builds the piece, and MidiDateiSchreiben or HörenStarten writes it. NotenEin parses
''' the Standard MIDI File into note-on events, and Töne filters those events by channel. All state
''' is global, so each test sets the flags it depends on (BegleitStatus, MelodieHörbar,
''' Wiederholungen), and the constructor first fills the constant tables that both StückSetzen and
''' the writer read.
''' </summary>
Public Class HörenTests

    ''' <summary>
    ''' Runs the constant and note-position setup before any test, because StückSetzen looks up
    ''' NotenMidi and the writer reads the tables these routines fill.
    ''' </summary>
    Public Sub New()
        Dim f = Zither.My.MyProject.Forms.frmZither
        Sprache = "D"
        ProgrammNameDeutsch = "Zither V1"
        KonstantenAllgemein()
        KonstantenNoten()
        KonstantenNotenBlatt()
        NotenPosInit()
        MidiDateiName = Path.Combine(Path.GetTempPath(), "ZitherHörenTests.mid")
        BegleitStatus = "Ohne"
        MelodieHörbar = True
        TaktartOffen = False
        AbspielenLäuft = False
    End Sub

    ' Row 1 in 4/4, C major. Each entry: x, code (column 4), MIDI (0 for a symbol).
    Private Sub StückSetzen(ParamArray einträge As Integer()())
        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(Tonart, 0, Tonart.Length)
        Array.Clear(Taktart, 0, Taktart.Length)
        Taktart(1) = 44
        ' Entries are counted from 1, and Sort maps each index to itself, so the writer meets them
        ' in the order given.
        pNotenBildMax = CShort(einträge.Length)
        For i = 1 To einträge.Length
            Dim e = einträge(i - 1)
            Sort(i) = CShort(i)
            NotenBild(i, 1) = 1 : NotenBild(i, 2) = CShort(e(0)) : NotenBild(i, 4) = CShort(e(1))
            If e(2) > 0 Then
                NotenBild(i, 5) = 1 : NotenBild(i, 6) = CShort(e(2)) : NotenBild(i, 9) = 1
                ' Column 7 holds the position of the key in NotenMidi; Array.IndexOf gives -1 for
                ' a key the table lacks.
                NotenBild(i, 7) = CShort(Array.IndexOf(NotenMidi, CShort(e(2))))
            End If
        Next
    End Sub

    Private Sub DreiNoten()
        ' Keys 60, 62 and 64 with code 8, spaced 40 apart in x.
        StückSetzen({100, 8, 60}, {140, 8, 62}, {180, 8, 64})
    End Sub

    ' The note-on events of a Standard MIDI File as (seconds, channel, key); the file must be
    ' valid: header, format 0, one track whose length fits the file, and an end-of-track.
    Private Function NotenEin(datei As String) As List(Of Tuple(Of Double, Integer, Integer))
        Dim b = File.ReadAllBytes(datei)
        Assert.Equal("MThd", Text.Encoding.ASCII.GetString(b, 0, 4))
        Assert.Equal(0, b(9))                                   'Format 0
        Assert.Equal(1, b(11))                                  'eine Spur
        ' Bytes 12 and 13 of the header, big-endian, give the ticks per quarter note.
        Dim teilung As Integer = b(12) * 256 + b(13)
        Assert.Equal("MTrk", Text.Encoding.ASCII.GetString(b, 14, 4))
        ' The 14-byte header plus the 8-byte MTrk chunk head make 22. Bytes 18 to 21 hold the
        ' track length, which must end exactly at the end of the file.
        Dim ende As Integer = 22 + (CInt(b(18)) << 24 Or CInt(b(19)) << 16 Or CInt(b(20)) << 8 Or b(21))
        Assert.Equal(b.Length, ende)
        Assert.Equal({&HFF, &H2F, 0}, {CInt(b(ende - 3)), CInt(b(ende - 2)), CInt(b(ende - 1))})
        Dim liste As New List(Of Tuple(Of Double, Integer, Integer))
        ' 500000 µs per quarter note applies until a tempo meta event replaces it.
        Dim p As Integer = 22, sekunden As Double = 0, µs As Integer = 500000
        Do While p < ende
            Dim delta As Integer = 0
            Do
                ' Variable-length delta: 7 bits per byte, with the high bit set on every byte but
                ' the last. For example, 81 00 decodes to 128.
                delta = (delta << 7) Or (b(p) And &H7F) : p += 1
            Loop While (b(p - 1) And &H80) <> 0
            ' With division 480 at 500000 µs, a delta of 480 adds 480 × 0.5 / 480 = 0.5 s.
            sekunden += delta * µs / 1000000.0 / teilung
            Dim status As Integer = b(p)
            Assert.True(status >= &H80)                         'kein laufender Status
            If status = &HFF Then
                ' FF 51 03 followed by three tempo bytes; the skip over type, length and data
                ' assumes a one-byte length.
                If b(p + 1) = &H51 Then µs = CInt(b(p + 3)) << 16 Or CInt(b(p + 4)) << 8 Or b(p + 5)
                p += 3 + b(p + 2)
            ElseIf (status And &HF0) = &HC0 Then
                ' A program change carries one data byte.
                p += 2
            Else
                ' A note-on with velocity 0 acts as a note-off and is not listed. Every other
                ' status is taken to have two data bytes.
                If (status And &HF0) = &H90 And b(p + 2) > 0 Then liste.Add(Tuple.Create(sekunden, status And &HF, CInt(b(p + 1))))
                p += 3
            End If
        Loop
        Return liste
    End Function

    Private Function Töne(liste As List(Of Tuple(Of Double, Integer, Integer)), ParamArray kanäle As Integer()) As Integer()
        Return liste.Where(Function(t) kanäle.Contains(t.Item2)).Select(Function(t) t.Item3).ToArray()
    End Function

    <Fact>
    Public Sub DreiNotenImNormalenTempo()
        DreiNoten()
        HörenStarten()
        Dim player = Zither.My.MyProject.Forms.frmZither.Player
        Assert.Equal(MidiDateiName, player.URL)
        Assert.True(AbspielenLäuft)
        PlayerSchliessen()

        Dim ein = NotenEin(MidiDateiName)
        Assert.Equal({60, 62, 64}, Töne(ein, 0))
        Assert.Equal({0.0, 0.5, 1.0}, ein.Select(Function(t) Math.Round(t.Item1, 3)).ToArray())
    End Sub

    <Fact>
    Public Sub LangsamerDehntDieAbständeUmDenFaktorDerTabelle()
        DreiNoten()
        Zither.My.MyProject.Forms.frmZither.mnuHörenTempoLangsamer.PerformClick()
        Assert.Equal(8, MidiTempo)
        MidiDateiSchreiben()

        Dim ein = NotenEin(MidiDateiName)
        ' The 0.5 s step between quarter notes is stretched by 100 divided by the table
        ' percentage, checked to three decimals.
        Assert.Equal(0.5 * 100 / MidiTempoProzent(8), ein(1).Item1 - ein(0).Item1, 3)
        Assert.Equal(0.5 * 100 / MidiTempoProzent(8), ein(2).Item1 - ein(1).Item1, 3)
    End Sub

    <Fact>
    Public Sub OhneAkkordeKeineAkkordTöne()
        ' Code 67 is a symbol at the same x as the first note; with BegleitStatus "Ohne", channels
        ' 2 and 3 stay silent.
        StückSetzen({100, 67, 0}, {100, 8, 60}, {140, 8, 62}, {180, 8, 64}, {220, 8, 65})
        BegleitStatus = "Ohne"
        MidiDateiSchreiben()

        Dim ein = NotenEin(MidiDateiName)
        Assert.Equal({60, 62, 64, 65}, Töne(ein, 0))
        Assert.Empty(Töne(ein, 2, 3))
    End Sub

    <Fact>
    Public Sub OhneMelodieNurDieAkkorde()
        StückSetzen({100, 67, 0}, {100, 8, 60}, {140, 8, 62}, {180, 8, 64}, {220, 8, 65})
        BegleitStatus = "Normal"
        MelodieHörbar = False
        MidiDateiSchreiben()

        Dim ein = NotenEin(MidiDateiName)
        Assert.Empty(Töne(ein, 0, 1))
        ' C-Dur im 4/4-Takt: Bass auf 1 und 3, Akkord auf 2 und 4
        Assert.Equal({36, 36}, Töne(ein, 2))
        ' Chord tones share a time, so they are sorted before comparing.
        Assert.Equal({48, 48, 52, 52, 55, 55}, Töne(ein, 3).OrderBy(Function(t) t).ToArray())
    End Sub

    <Fact>
    Public Sub ZweiWiederholungenMitWiederholzeichen()
        ' Codes 104 and 105 enclose keys 60 and 62, so that pair plays twice within one pass, and
        ' two repetitions give three passes.
        StückSetzen({90, 104, 0}, {100, 8, 60}, {140, 8, 62}, {160, 105, 0}, {180, 8, 64})
        Wiederholungen = 2
        MidiDateiSchreiben()
        ' Reset at once, because the global value would carry into other tests.
        Wiederholungen = 0

        Dim ein = NotenEin(MidiDateiName)
        Dim einmal = {60, 62, 60, 62, 64}
        Assert.Equal(einmal.Concat(einmal).Concat(einmal).ToArray(), Töne(ein, 0))
    End Sub

    <Fact>
    Public Sub CursorFolgtDerSpielposition()
        DreiNoten()
        MidiDateiSchreiben()

        ' 0.75 s lies halfway between the notes at 0.5 s (x 140) and 1.0 s (x 180), so the cursor
        ' should be at x 160.
        PlayerLaufendePosition = 0.75
        Assert.Equal(160.0!, CursorPositionBerechnen(), 1)
        Assert.Equal(1, ZeileNeu)
    End Sub

End Class
