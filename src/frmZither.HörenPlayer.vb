Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

Partial Friend Class frmZither

    '=========================================
    '    Hören
    '=========================================
    Private Sub mnuHören_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHören.Click
        ' Only a warning: while AbspielenLäuft is set, opening this menu changes no state, and
        ' nothing here stops the running player.
        If AbspielenLäuft Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Abspielen läuft noch! --> Player beenden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Hören-Fehler"))
        End If
    End Sub

    ''' <summary>
    ''' Each start entry first sets BegleitStatus to one of the strings Normal, ErsterSchlag,
    ''' Schlag13 or Ohne and sets MelodieHörbar, then calls HörenStarten, so both values are in
    ''' place when it runs.
    ''' </summary>
    Private Sub mnuHörenAkkordeNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenAkkordeNormal.Click
        BegleitStatus = "Normal"
        MelodieHörbar = True
        Call HörenStarten()
    End Sub

    Private Sub mnuHörenAkkordeErsterSchlag_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenAkkordeErsterSchlag.Click
        BegleitStatus = "ErsterSchlag"
        MelodieHörbar = True
        Call HörenStarten()
    End Sub

    Private Sub mnuHörenAkkordeSchlag13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenAkkordeSchlag13.Click
        BegleitStatus = "Schlag13"
        MelodieHörbar = True
        Call HörenStarten()
    End Sub

    Private Sub mnuHörenOhneAkkorde_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenOhneAkkorde.Click
        BegleitStatus = "Ohne"
        MelodieHörbar = True
        Call HörenStarten()
    End Sub

    Private Sub mnuHörenOhneMelodie_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenOhneMelodie.Click
        ' Melody off keeps the Normal accompaniment string; only MelodieHörbar differs from the
        ' Normal entry above.
        BegleitStatus = "Normal"
        MelodieHörbar = False
        Call HörenStarten()
    End Sub

    ' Tempostufen: bis 6 (normal) in Einerschritten, darüber nur die geraden Stufen
    Private Sub mnuHörenTempoLangsamer_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenTempoLangsamer.Click
        ' With normal tempo N, the slower and faster entries walk the same ladder N-2, N-1, N,
        ' N+2, N+4 in opposite directions, so N+2 returns to N and N-1 returns to N.
        If MidiTempo < MidiTempoNormal Then MidiTempo = MidiTempo + 1 Else MidiTempo = MidiTempo + 2
    End Sub

    Private Sub mnuHörenTempoSchneller_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenTempoSchneller.Click
        If MidiTempo > MidiTempoNormal Then MidiTempo = MidiTempo - 2 Else MidiTempo = MidiTempo - 1
    End Sub

    Private Sub mnuHörenTempoNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenTempoNormal.Click
        MidiTempo = MidiTempoNormal
    End Sub

    Private Sub mnuHörenStartVerzögerungAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenStartVerzögerungAus.Click
        ' StartVerzögerung counts seconds of player position: tmrCursor_Tick compares it with
        ' currentPosition to fill the countdown window, and with 0 an active countdown is closed
        ' at its first check.
        StartVerzögerung = 0
    End Sub

    Private Sub mnuHörenStartVerzögerung2Sekunden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenStartVerzögerung2Sekunden.Click
        StartVerzögerung = 2
    End Sub

    Private Sub mnuHörenStartVerzögerung4Sekunden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenStartVerzögerung4Sekunden.Click
        StartVerzögerung = 4
    End Sub

    Private Sub mnuHörenStartVerzögerung6Sekunden_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenStartVerzögerung6Sekunden.Click
        StartVerzögerung = 6
    End Sub

    Private Sub mnuHörenVorschlägeZwei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenVorschlägeZwei.Click
        ' Vorschläge and Wiederholungen are only assigned by these entries; nothing in this file
        ' reads them.
        Vorschläge = 2
    End Sub

    Private Sub mnuHörenVorschlägeDrei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenVorschlägeDrei.Click
        Vorschläge = 3
    End Sub

    Private Sub mnuHörenVorschlägeVier_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenVorschlägeVier.Click
        Vorschläge = 4
    End Sub

    Private Sub mnuHörenWiederholungenKeine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenWiederholungenKeine.Click
        Wiederholungen = 0
    End Sub

    Private Sub mnuHörenWiederholungenEine_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenWiederholungenEine.Click
        Wiederholungen = 1
    End Sub

    Private Sub mnuHörenWiederholungenZwei_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenWiederholungenZwei.Click
        Wiederholungen = 2
    End Sub

    Private Sub mnuHörenWiederholungenFünf_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenWiederholungenFünf.Click
        Wiederholungen = 5
    End Sub

    Private Sub mnuHörenWiederholungenZehn_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuHörenWiederholungenZehn.Click
        Wiederholungen = 10
    End Sub

    '=========================================
    '    Player
    '=========================================
    Private Sub cmdAbspielenSchliessen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdAbspielenSchliessen.Click
        ' Every place in this file that closes the player redraws the sheet from ObersteZeile
        ' right afterwards: here, and twice in tmrCursor_Tick.
        Call PlayerSchliessen()
        NotenblattZeichnen(ObersteZeile)
    End Sub

    ' Tickt immer (100 ms); tut nur etwas, solange abgespielt wird
    Private Sub tmrCursor_Tick(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles tmrCursor.Tick
        ' Horizontal cursor position in sheet units from CursorPositionBerechnen; it is shifted by
        ' NotenBlattLinkerRand and scaled by VGFaktor before it becomes a pixel position.
        Dim x As Single

        If AbspielenLäuft = False Then
            ' A countdown window still open when playback stops is closed here, so it cannot
            ' outlive the player.
            If StartVerzögerungAktiv Then
                StartVerzögerungAktiv = False
                frmZitherStartZeit.Close()
            End If
            Exit Sub
        End If

        ' The previous state is kept in PlayerStatusAlt before the new one is read; only
        ' PlayerStatusNeu and the position are used below.
        PlayerStatusAlt = PlayerStatusNeu
        PlayerStatusNeu = Player.playState
        PlayerLaufendePosition = Player.Ctlcontrols.currentPosition

        ' Warten, bis der Player spielt
        If PlayerStartAktiv Then
            ' The duration is read once the player reports wmppsPlaying; until then every tick
            ' leaves here, either timing out or skipping the cursor code.
            If PlayerStatusNeu = WMPLib.WMPPlayState.wmppsPlaying Then
                PlayerStartAktiv = False
                PlayerStückDauer = Player.currentMedia.duration
            ElseIf VB.Timer - StartZeit > 5 Then
                ' More than 5 seconds by VB.Timer, which counts seconds since midnight, have
                ' passed since StartZeit without the player playing, about 50 ticks, so the player
                ' is closed with an error.
                Call PlayerSchliessen()
                NotenblattZeichnen(ObersteZeile)
                MsgBox(frmZitherSprache.UebersetzenSatz("Player nicht bereit"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Hören-Fehler"))
                Exit Sub
            Else
                Exit Sub
            End If
        End If

        ' Ende des Stücks
        If PlayerStatusNeu = WMPLib.WMPPlayState.wmppsStopped Or PlayerStatusNeu = WMPLib.WMPPlayState.wmppsMediaEnded Then
            ' Stopped and MediaEnded both end playback here in the same way.
            Call PlayerSchliessen()
            NotenblattZeichnen(ObersteZeile)
            Exit Sub
        End If

        ' Startverzögerung: die restlichen Sekunden zeigen
        If StartVerzögerungAktiv Then
            If PlayerLaufendePosition < StartVerzögerung Then
                ' Remaining seconds round up: with a 4 second delay at position 1.3 the label
                ' shows 3, and once the position reaches 4 the window closes.
                frmZitherStartZeit.lblStartZeit.Text = CStr(Math.Ceiling(StartVerzögerung - PlayerLaufendePosition))
            Else
                StartVerzögerungAktiv = False
                frmZitherStartZeit.Close()
            End If
        End If

        ' Cursor: neue Zeile grün zeichnen, wenn nötig dorthin blättern
        x = CursorPositionBerechnen()
        ' Repainting happens only when the cursor changes row, not on every tick;
        ' HörenFarbeAblegen marks the new row before the sheet is drawn.
        If ZeileNeu <> ZeileAlt Then
            ZeileAlt = ZeileNeu
            HörenFarbeAblegen(ZeileNeu)
            ' Three rows are visible, ObersteZeile to ObersteZeile+2: with ObersteZeile 4, row 7
            ' scrolls so that it is on top, while row 6 only redraws. Setting Value to its current
            ' value raises no change event, so in that case ObersteZeile is set and the sheet is
            ' drawn here.
            If ZeileNeu < ObersteZeile Or ZeileNeu > ObersteZeile + 2 Then
                If VScrollBar1.Value <> ZeileNeu Then VScrollBar1.Value = ZeileNeu Else ObersteZeile = ZeileNeu : NotenblattZeichnen(ObersteZeile)
            Else
                NotenblattZeichnen(ObersteZeile)
            End If
        End If
        lblCursor.Left = CInt((x + NotenBlattLinkerRand) * VGFaktor)
        ' Top is the row's ZeileY less 5, scaled, then raised by half the label height to centre
        ' the label there; Visible follows chkCursor on every playing tick.
        lblCursor.Top = CInt((ZeileY(ZeileNeu) - 5) * VGFaktor - lblCursor.Height / 2)
        lblCursor.Visible = chkCursor.Checked

    End Sub

End Class
