' Stand-in for the Windows Media Player ActiveX control (AxWMPLib.AxWindowsMediaPlayer),
' which has no COM host here: a plain Control with only the members that the program uses.
' It plays no sound. Given a MIDI file through URL it reads the file's length from the file and
' starts its own clock (autoStart), so that playState and Ctlcontrols.currentPosition move as for
' a real player; at the end of the file the state becomes wmppsMediaEnded.
Namespace WMPLib
    Public Enum WMPPlayState
        wmppsUndefined = 0
        wmppsStopped = 1
        wmppsPaused = 2
        wmppsPlaying = 3
        wmppsMediaEnded = 8
        wmppsTransitioning = 9
        wmppsReady = 10
    End Enum

    Public Class WMPControls
        Friend Spieler As AxWMPLib.AxWindowsMediaPlayer

        ' Seconds since the start of the media.
        Public ReadOnly Property currentPosition As Double
            Get
                Return Spieler.Position()
            End Get
        End Property
    End Class

    Public Class WMPMedia
        ' Length of the media in seconds.
        Public duration As Double
    End Class
End Namespace

Namespace AxWMPLib
    Public Class AxWindowsMediaPlayer
        Inherits System.Windows.Forms.Control
        Implements System.ComponentModel.ISupportInitialize

        Public Property OcxState As Object

        Public ReadOnly Ctlcontrols As New WMPLib.WMPControls With {.Spieler = Me}
        Public ReadOnly currentMedia As New WMPLib.WMPMedia

        Private Datei As String = ""
        Private Zustand As WMPLib.WMPPlayState = WMPLib.WMPPlayState.wmppsUndefined
        Private ReadOnly Uhr As New System.Diagnostics.Stopwatch

        Public Property URL As String
            Get
                Return Datei
            End Get
            Set(value As String)
                close()
                Datei = value
                If Datei = "" Then Exit Property
                Try
                    currentMedia.duration = MidiDauer(System.IO.File.ReadAllBytes(Datei))
                Catch
                    Exit Property
                End Try
                ' autoStart: the media starts as soon as it is given.
                Uhr.Restart()
                Zustand = WMPLib.WMPPlayState.wmppsPlaying
            End Set
        End Property

        Public ReadOnly Property playState As WMPLib.WMPPlayState
            Get
                Position()
                Return Zustand
            End Get
        End Property

        Friend Function Position() As Double
            If Zustand <> WMPLib.WMPPlayState.wmppsPlaying Then Return 0
            If Uhr.Elapsed.TotalSeconds >= currentMedia.duration Then
                Uhr.Stop()
                Zustand = WMPLib.WMPPlayState.wmppsMediaEnded
                Return 0
            End If
            Return Uhr.Elapsed.TotalSeconds
        End Function

        Public Sub close()
            Uhr.Reset()
            Datei = ""
            currentMedia.duration = 0
            Zustand = WMPLib.WMPPlayState.wmppsUndefined
        End Sub

        ' Length in seconds of a Standard MIDI File (division in ticks per quarter note), from the
        ' last event of its tracks and the tempo changes on the way.
        Private Shared Function MidiDauer(ByVal b() As Byte) As Double
            If System.Text.Encoding.ASCII.GetString(b, 0, 4) <> "MThd" Then Throw New System.IO.InvalidDataException()
            Dim teilung As Integer = CInt(b(12)) * 256 + b(13)
            Dim tempi As New System.Collections.Generic.SortedDictionary(Of Long, Integer)
            Dim letzterTick As Long = 0
            Dim p As Integer = 8 + (CInt(b(4)) << 24 Or CInt(b(5)) << 16 Or CInt(b(6)) << 8 Or b(7))
            Do While p + 8 <= b.Length
                Dim länge As Integer = CInt(b(p + 4)) << 24 Or CInt(b(p + 5)) << 16 Or CInt(b(p + 6)) << 8 Or b(p + 7)
                Dim ende As Integer = p + 8 + länge
                If System.Text.Encoding.ASCII.GetString(b, p, 4) = "MTrk" Then
                    Dim q As Integer = p + 8, tick As Long = 0, status As Integer = 0
                    Do While q < ende
                        Dim delta As Long = 0
                        Do
                            delta = (delta << 7) Or (b(q) And &H7F)
                            q += 1
                        Loop While (b(q - 1) And &H80) <> 0
                        tick += delta
                        If b(q) >= &H80 Then status = b(q) : q += 1
                        If status = &HFF Or status = &HF0 Or status = &HF7 Then
                            Dim typ As Integer = 0
                            If status = &HFF Then typ = b(q) : q += 1
                            Dim n As Integer = 0
                            Do
                                n = (n << 7) Or (b(q) And &H7F)
                                q += 1
                            Loop While (b(q - 1) And &H80) <> 0
                            If status = &HFF And typ = &H51 Then tempi(tick) = CInt(b(q)) << 16 Or CInt(b(q + 1)) << 8 Or b(q + 2)
                            q += n
                        ElseIf (status And &HF0) = &HC0 Or (status And &HF0) = &HD0 Then
                            q += 1
                        Else
                            q += 2
                        End If
                    Loop
                    If tick > letzterTick Then letzterTick = tick
                End If
                p = ende
            Loop
            Dim sekunden As Double = 0, vorTick As Long = 0, µs As Integer = 500000
            For Each t In tempi
                If t.Key >= letzterTick Then Exit For
                sekunden += (t.Key - vorTick) * µs / 1000000.0 / teilung
                vorTick = t.Key : µs = t.Value
            Next
            Return sekunden + (letzterTick - vorTick) * µs / 1000000.0 / teilung
        End Function

        Public Sub BeginInit() Implements System.ComponentModel.ISupportInitialize.BeginInit
        End Sub

        Public Sub EndInit() Implements System.ComponentModel.ISupportInitialize.EndInit
        End Sub
    End Class
End Namespace
