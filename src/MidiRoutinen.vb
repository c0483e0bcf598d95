Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic

''' <summary>
''' Hören: schreibt das Stück als Standard-MIDI-Datei (Format 0) nach MidiDateiName, gibt sie dem
''' Player und rechnet aus der Spielposition die Stelle für den Cursor im Notenblatt.
''' Zeiten im Stück sind Zeittakte aus ZeitTaktBerechnen (eine Viertel im 4/4-Takt = 8).
''' </summary>
Module MidiRoutinen

    ' Ein Durchgang des Stücks in Abspielfolge: Abschnitte (von, bis) in Zeittakten nach den
    ' Wiederholzeichen 104/105 und den Schlüssen 121/122
    Public HörenAbschnitt(100, 1) As Integer
    Public pHörenAbschnittMax As Integer
    Public HörenDurchgangLänge As Integer   'Zeittakte eines Durchgangs
    Public HörenVorlauf As Single           'Sekunden vor dem ersten Ton: Startverzögerung und Vorschläge

    Private Const MidiViertel As Integer = 96 'Ticks pro Viertelnote

    '=========================================
    '    Hören starten (Menu Hören)
    '=========================================
    Public Sub HörenStarten()

        If AbspielenLäuft Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Abspielen läuft noch! --> Player beenden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Hören-Fehler"))
            Exit Sub
        End If

        NotenZählen()
        If AnzahlNotenStimme1 = 0 Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Hören nicht möglich, da keine Noten in der 1.Stimme !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Hören-Fehler"))
            Exit Sub
        End If

        Call MidiDateiSchreiben()

        ' Die erste Zeile wird grün, tmrCursor folgt dem Player
        AbspielenLäuft = True
        PlayerStatusNeu = 0
        PlayerLaufendePosition = 0
        ZeileAlt = 0
        ZeileNeu = CShort(CursorPosArray(1, 2))
        HörenFarbeAblegen(ZeileNeu)
        frmZither.gbxPlayer.Visible = True

        frmZither.Player.URL = MidiDateiName
        PlayerStartAktiv = True
        StartZeit = VB.Timer

        If StartVerzögerung > 0 Then
            StartVerzögerungAktiv = True
            frmZitherStartZeit.lblStartZeit.Text = CStr(StartVerzögerung)
            frmZitherStartZeit.Show()
        End If

    End Sub

    '=========================================
    '    MIDI-Datei schreiben
    '=========================================
    Public Sub MidiDateiSchreiben()

        Dim i, k, a, n, r, s As Integer
        Dim zeit, von, bis, aktTaktart, taktEnde, schlagLänge, schläge, akk As Integer
        Dim dreier, bass As Boolean
        Dim StückEnde, pTon, pSchlag, pTakt As Integer
        Dim TonZeit(900), TonLänge(900), TonHöhe(900), TonKanal(900) As Integer
        Dim SchlagZeit(3600), SchlagDauer(3600), SchlagAkkord(3600), SchlagArt(3600) As Integer
        Dim TaktTaktart(600) As Integer

        ' Noten vorbereiten wie für das Zitherblatt: Zeiten, Vorzeichen, Oktave, Bindebogen, Schlüsse
        StatusMidiHören = True
        SortierenNotenBild()
        TrioleMarkieren()
        ZeitTaktBerechnen()
        VorzeichenLogik()
        OktaveMidiKorrigieren()
        BindebogenMarkieren()
        SchlussMarkieren()
        AkkordBuchstabenArrayFüllen()
        MidiAnfangTonC = 48

        ' Tempo: Normal (100%) ist eine Viertel = 0.5 Sekunden
        Tempo = MidiTempoProzent(MidiTempo)
        MidiFaktor = MidiViertel / 8                    'Ticks pro Zeittakt
        Dim µsViertel As Integer = CInt(500000.0 * 100 / Tempo)
        SekundenProZeittakt = µsViertel / 1000000.0! / 8

        ZitherInstrumentCode = 15                      'General MIDI: Hackbrett, der Zither am nächsten
        InstrumentMelodie = ZitherInstrumentCode
        InstrumentBegleitung = ZitherInstrumentCode
        MidiLautstärke(0) = 100                         'Vorschläge
        MidiLautstärke(1) = 100                         '1. Stimme
        MidiLautstärke(2) = 80                          '2. Stimme
        MidiLautstärke(3) = 70                          'Bass
        MidiLautstärke(4) = 60                          'Akkord

        ' Noten, Akkorde und Taktstriche in der Folge des Notenblattes
        pTon = 0 : pBegleitungMax = 0 : pTakt = 0 : StückEnde = 0
        BegleitungTaktStrich(0) = 0
        TaktTaktart(0) = Taktart(1)
        If TaktartOffen Then TaktTaktart(0) = NotenBildTaktOffen(Sort(1))
        For i = 1 To pNotenBildMax
            r = Sort(i)
            zeit = ZeitTaktArray(r)
            If zeit < 0 Then Continue For

            If NotenBild(r, 4) > 1 And NotenBild(r, 4) < 33 Then
                ' Noten und Pausen bestimmen das Stückende
                If zeit + ZeitTaktWert(r) > StückEnde Then StückEnde = zeit + ZeitTaktWert(r)
                If NotenBild(r, 5) <> 0 And MelodieHörbar Then
                    If NotenBild(r, 9) = 2 Then s = 1 Else s = 0 'Kanal der Stimme
                    ' Am Ende eines Bindebogens klingt die Note davor weiter
                    n = 0
                    If NotenBildBindebogen(r) = "bbe" Or NotenBildBindebogen(r) = "bbea" Then
                        For k = pTon To 1 Step -1
                            If TonKanal(k) = s And TonHöhe(k) = NotenBild(r, 8) Then n = k : Exit For
                        Next
                    End If
                    If n > 0 Then
                        TonLänge(n) = zeit + ZeitTaktWert(r) - TonZeit(n)
                    ElseIf pTon < 900 Then
                        pTon += 1
                        TonZeit(pTon) = zeit
                        TonLänge(pTon) = ZeitTaktWert(r)
                        TonHöhe(pTon) = NotenBild(r, 8)
                        TonKanal(pTon) = s
                    End If
                End If
            End If

            If NotenBild(r, 5) = 0 Then
                Select Case NotenBild(r, 4)
                    Case 65 To 72, 75 To 82
                        ' Grundton 1 (C) bis 12 (H) aus dem Akkordbuchstaben, Liste nach der Tonart der Zeile
                        If Tonart(NotenBild(r, 1)) < 0 Then s = 2 Else s = 1
                        For k = 1 To 12
                            If NotenBild(r, 4) = AkkordBuchstabenArray(k, s) Then Exit For
                        Next
                        If k > 12 Then k = 0
                        If pBegleitungMax < 600 Then pBegleitungMax += 1
                        Begleitung(pBegleitungMax, 0) = zeit
                        Begleitung(pBegleitungMax, 1) = k
                        Begleitung(pBegleitungMax, 2) = 0
                        Begleitung(pBegleitungMax, 3) = 0
                    Case 109 'moll, gehört zum Akkord davor
                        If pBegleitungMax > 0 Then Begleitung(pBegleitungMax, 2) = 1
                    Case 106, 107
                        ' Bogen beim Akkord: nur die Hauptschläge. Bogen 106 ohne Akkord: die Begleitung
                        ' schweigt bis zum nächsten Akkord.
                        If pBegleitungMax > 0 AndAlso Begleitung(pBegleitungMax, 0) = zeit Then
                            Begleitung(pBegleitungMax, 3) = 1
                        ElseIf NotenBild(r, 4) = 106 And pBegleitungMax < 600 Then
                            pBegleitungMax += 1
                            Begleitung(pBegleitungMax, 0) = zeit
                            Begleitung(pBegleitungMax, 1) = 0
                            Begleitung(pBegleitungMax, 2) = 0
                            Begleitung(pBegleitungMax, 3) = 0
                        End If
                    Case 103
                        ' Der Takt beginnt beim Taktstrich, die Taktart kommt von der Zeile danach
                        If pTakt < 600 And zeit > BegleitungTaktStrich(pTakt) Then pTakt += 1
                        BegleitungTaktStrich(pTakt) = zeit
                        k = Sort(Math.Min(i + 1, pNotenBildMax))
                        TaktTaktart(pTakt) = Taktart(NotenBild(k, 1))
                        If TaktartOffen Then TaktTaktart(pTakt) = NotenBildTaktOffen(k)
                End Select
            End If
        Next i

        ' Der erste Takt endet beim ersten Taktstrich; ist er kürzer, ist er ein Auftakt
        Select Case TaktTaktart(0)
            Case 24, 44 : k = 32
            Case 34, 38 : k = 24
            Case 68 : k = 48
            Case 98 : k = 72
            Case Else : k = 8
        End Select
        AuftaktLänge = 0
        BegleitungTaktStrich(0) = 0
        If pTakt > 0 Then
            If BegleitungTaktStrich(1) < k Then
                AuftaktLänge = BegleitungTaktStrich(1)
                BegleitungTaktStrich(0) = BegleitungTaktStrich(1) - k
            End If
        End If

        ' Begleitschläge wie auf dem Zitherblatt: Zweiertakt Bass auf 1 und 3, Dreiertakt auf 1 und 4,
        ' sonst Akkord. Schlag 1+3 lässt im Dreiertakt die Schläge 2 und 5 weg, 1.Schlag und ein
        ' Akkord mit Bogen spielen nur die Bass-Schläge mit dem ganzen Akkord.
        pSchlag = 0
        If BegleitStatus <> "Ohne" Then
            For k = 0 To pTakt
                aktTaktart = TaktTaktart(k)
                If k < pTakt Then taktEnde = BegleitungTaktStrich(k + 1) Else taktEnde = StückEnde
                schlagLänge = 8
                dreier = True
                Select Case aktTaktart
                    Case 24, 44 : schläge = 4 : dreier = False
                    Case 34, 38 : schläge = 3
                    Case 68 : schläge = 6
                    Case 98 : schläge = 3 : schlagLänge = 24
                    Case Else : schläge = 1 : dreier = False
                End Select
                ' Fehlt ein Taktstrich, zählen die Schläge im nächsten Takt weiter
                For n = 0 To (taktEnde - BegleitungTaktStrich(k) - 1) \ schlagLänge
                    s = n Mod schläge + 1
                    zeit = BegleitungTaktStrich(k) + n * schlagLänge
                    If zeit < 0 Or zeit >= StückEnde Then Continue For
                    akk = 0
                    For a = 1 To pBegleitungMax
                        If Begleitung(a, 0) <= zeit Then akk = a
                    Next
                    If akk = 0 OrElse Begleitung(akk, 1) = 0 Then Continue For
                    bass = (s = 1) Or (dreier And s = 4) Or (Not dreier And s = 3)
                    If pSchlag = 3600 Then Exit For
                    If BegleitStatus = "ErsterSchlag" Or Begleitung(akk, 3) = 1 Then
                        If Not bass Then Continue For
                        pSchlag += 1
                        SchlagArt(pSchlag) = 2                                  'Bass und Akkord
                        If dreier Then SchlagDauer(pSchlag) = 3 * schlagLänge Else SchlagDauer(pSchlag) = 2 * schlagLänge
                    Else
                        If BegleitStatus = "Schlag13" And dreier And (s = 2 Or s = 5) Then Continue For
                        pSchlag += 1
                        If bass Then SchlagArt(pSchlag) = 1 Else SchlagArt(pSchlag) = 0 '1 = Bass, 0 = Akkord
                        SchlagDauer(pSchlag) = schlagLänge
                    End If
                    SchlagZeit(pSchlag) = zeit
                    SchlagAkkord(pSchlag) = akk
                    If zeit + SchlagDauer(pSchlag) > StückEnde Then SchlagDauer(pSchlag) = StückEnde - zeit
                Next n
            Next k
        End If

        ' Abspielfolge: |: ... :| zweimal, beim zweiten Mal vom 1. Schluss zum 2. Schluss springen
        pHörenAbschnittMax = 0
        Dim pos As Integer = 0, wdhAnfang As Integer = 0, schluss1 As Integer = -1
        For i = 1 To pNotenBildMax
            r = Sort(i)
            zeit = ZeitTaktArray(r)
            If NotenBild(r, 5) <> 0 Or zeit < 0 Then Continue For
            Select Case NotenBild(r, 4)
                Case 104
                    wdhAnfang = zeit
                    schluss1 = -1
                Case 121
                    schluss1 = zeit
                Case 105
                    AbschnittAblegen(pos, zeit)
                    pos = zeit
                    If schluss1 >= 0 Then
                        AbschnittAblegen(wdhAnfang, schluss1)
                        For k = i + 1 To pNotenBildMax
                            If NotenBild(Sort(k), 4) = 122 And NotenBild(Sort(k), 5) = 0 Then pos = ZeitTaktArray(Sort(k)) : Exit For
                        Next
                    Else
                        AbschnittAblegen(wdhAnfang, zeit)
                    End If
                    wdhAnfang = zeit
                    schluss1 = -1
            End Select
        Next i
        AbschnittAblegen(pos, StückEnde)

        ' Ein Durchgang als Ereignisse in Noten() und die Cursorstellen der 1. Stimme
        pNoten = 0
        pNotenMax = 20000
        pCursorPosMax = 0
        n = 0
        For a = 1 To pHörenAbschnittMax
            von = HörenAbschnitt(a, 0)
            bis = HörenAbschnitt(a, 1)
            For k = 1 To pTon
                If TonZeit(k) >= von And TonZeit(k) < bis Then
                    MidiNoteAblegen(n + TonZeit(k) - von, Math.Min(TonLänge(k), bis - TonZeit(k)), TonHöhe(k), TonKanal(k), MidiLautstärke(TonKanal(k) + 1))
                End If
            Next k
            For k = 1 To pSchlag
                If SchlagZeit(k) >= von And SchlagZeit(k) < bis Then
                    akk = SchlagAkkord(k)
                    AkkTöne(1) = MidiAnfangTonC - 12 + Begleitung(akk, 1) - 1       'Bass
                    AkkTöne(2) = MidiAnfangTonC + Begleitung(akk, 1) - 1            'Grundton
                    AkkTöne(3) = AkkTöne(2) + 4 - Begleitung(akk, 2)                'Terz, moll kleine Terz
                    AkkTöne(4) = AkkTöne(2) + 7                                      'Quinte
                    zeit = n + SchlagZeit(k) - von
                    s = Math.Min(SchlagDauer(k), bis - SchlagZeit(k))
                    If SchlagArt(k) > 0 Then MidiNoteAblegen(zeit, s, AkkTöne(1), 2, MidiLautstärke(3))
                    If SchlagArt(k) <> 1 Then
                        For i = 2 To 4
                            MidiNoteAblegen(zeit, s, AkkTöne(i), 3, MidiLautstärke(4))
                        Next i
                    End If
                End If
            Next k
            For i = 1 To pNotenBildMax
                r = Sort(i)
                If NotenBild(r, 4) > 1 And NotenBild(r, 4) < 33 And (NotenBild(r, 5) = 0 Or NotenBild(r, 9) = 1) Then
                    If ZeitTaktArray(r) >= von And ZeitTaktArray(r) < bis And pCursorPosMax < 900 Then
                        pCursorPosMax += 1
                        CursorPosArray(pCursorPosMax, 0) = n + ZeitTaktArray(r) - von
                        CursorPosArray(pCursorPosMax, 1) = NotenBild(r, 2)
                        CursorPosArray(pCursorPosMax, 2) = NotenBild(r, 1)
                    End If
                End If
            Next i
            n += bis - von
        Next a
        HörenDurchgangLänge = n

        ' Vorlauf: Startverzögerung als Stille, danach die Vorschläge im Schlag des ersten Taktes
        Dim vorlauf As Integer = 0
        Dim schlagTicks As Integer = 8 * MidiFaktor
        If TaktTaktart(0) = 98 Then schlagTicks = 24 * MidiFaktor
        If StartVerzögerung > 0 Then vorlauf = CInt(StartVerzögerung * 1000000.0 / µsViertel * MidiViertel)
        Dim vorschlagTicks As Integer = vorlauf
        If StartVerzögerung > 0 Then vorlauf += Vorschläge * schlagTicks
        HörenVorlauf = vorlauf / MidiFaktor * SekundenProZeittakt

        ' Ereignisse nach der Zeit ordnen, bei gleicher Zeit das Ausschalten zuerst
        Dim folge(Math.Max(pNoten - 1, 0)) As Integer
        Dim schlüssel(Math.Max(pNoten - 1, 0)) As Long
        For k = 0 To pNoten - 1
            folge(k) = k + 1
            schlüssel(k) = CLng(Noten(k + 1, 0)) * 2
            If (Noten(k + 1, 1) And &HF0) = &H90 Then schlüssel(k) += 1
        Next k
        If pNoten > 0 Then Array.Sort(schlüssel, folge)

        ' Spur: Tempo, Instrumente, Vorschläge, die Durchgänge, Spurende
        Dim spur As New List(Of Byte)
        Dim letzterTick As Integer = 0
        spur.AddRange(New Byte() {0, &HFF, &H51, 3, (µsViertel >> 16) And &HFF, (µsViertel >> 8) And &HFF, µsViertel And &HFF})
        For k = 0 To 3
            If k < 2 Then s = InstrumentMelodie Else s = InstrumentBegleitung
            spur.AddRange(New Byte() {0, &HC0 + k, s})
        Next k
        If StartVerzögerung > 0 Then
            For k = 0 To Vorschläge - 1
                MidiEreignisSchreiben(spur, letzterTick, vorschlagTicks + k * schlagTicks, &H99, 76, MidiLautstärke(0))
                MidiEreignisSchreiben(spur, letzterTick, vorschlagTicks + k * schlagTicks + schlagTicks \ 2, &H89, 76, 0)
            Next k
        End If
        For a = 0 To Wiederholungen
            For k = 0 To pNoten - 1
                i = folge(k)
                MidiEreignisSchreiben(spur, letzterTick, vorlauf + a * HörenDurchgangLänge * MidiFaktor + Noten(i, 0), Noten(i, 1), Noten(i, 2), Noten(i, 3))
            Next k
        Next a
        MED(0) = 0 : MED(1) = &HFF : MED(2) = &H2F : MED(3) = 0
        For k = 0 To 3
            spur.Add(MED(k))
        Next k

        ' Kopf: MThd, Format 0, eine Spur, Ticks pro Viertel; dann MTrk mit der Spurlänge
        Dim kopf() As Byte = System.Text.Encoding.ASCII.GetBytes("MThd" & Chr(0) & Chr(0) & Chr(0) & Chr(6) & Chr(0) & Chr(0) & Chr(0) & Chr(1) & Chr(0) & Chr(MidiViertel) & "MTrk")
        For k = 0 To 17
            MKD(k) = kopf(k)
        Next k
        MKD(18) = (spur.Count >> 24) And &HFF
        MKD(19) = (spur.Count >> 16) And &HFF
        MKD(20) = (spur.Count >> 8) And &HFF
        MKD(21) = spur.Count And &HFF
        spur.InsertRange(0, MKD.Take(22))

        If MidiDateiName = "" Then MidiDateiName = System.IO.Path.Combine(System.IO.Path.GetTempPath(), "Zither.mid")
        My.Computer.FileSystem.WriteAllBytes(MidiDateiName, spur.ToArray(), False)

    End Sub

    Private Sub AbschnittAblegen(ByVal von As Integer, ByVal bis As Integer)
        If bis > von And pHörenAbschnittMax < 100 Then
            pHörenAbschnittMax += 1
            HörenAbschnitt(pHörenAbschnittMax, 0) = von
            HörenAbschnitt(pHörenAbschnittMax, 1) = bis
        End If
    End Sub

    ' Ein Ton als zwei Ereignisse in Noten(): Tick, Status (Ein/Aus mit Kanal), Ton, Lautstärke
    Private Sub MidiNoteAblegen(ByVal zeit As Integer, ByVal länge As Integer, ByVal ton As Integer, ByVal kanal As Integer, ByVal lautstärke As Integer)
        If länge <= 0 Or pNoten + 2 > pNotenMax Then Exit Sub
        pNoten += 1
        Noten(pNoten, 0) = zeit * MidiFaktor
        Noten(pNoten, 1) = &H90 + kanal
        Noten(pNoten, 2) = ton
        Noten(pNoten, 3) = lautstärke
        pNoten += 1
        Noten(pNoten, 0) = (zeit + länge) * MidiFaktor
        Noten(pNoten, 1) = &H80 + kanal
        Noten(pNoten, 2) = ton
        Noten(pNoten, 3) = 0
    End Sub

    ' Ein Ereignis mit der Zeitdifferenz als variabel lange Zahl
    Private Sub MidiEreignisSchreiben(ByVal spur As List(Of Byte), ByRef letzterTick As Integer, ByVal tick As Integer, ByVal status As Integer, ByVal ton As Integer, ByVal lautstärke As Integer)
        Dim delta As Integer = tick - letzterTick
        Dim vlq As Integer = delta And &H7F
        delta >>= 7
        Do While delta > 0
            vlq = (vlq << 8) Or &H80 Or (delta And &H7F)
            delta >>= 7
        Loop
        Do
            spur.Add(vlq And &HFF)
            If (vlq And &H80) = 0 Then Exit Do
            vlq >>= 8
        Loop
        spur.Add(status)
        spur.Add(ton)
        spur.Add(lautstärke)
        letzterTick = tick
    End Sub

    '=========================================
    '    Cursor
    '=========================================
    ''' <summary>
    ''' Aus der Spielposition (PlayerLaufendePosition, Sekunden) die Zeile der gespielten Stelle
    ''' (ZeileNeu) und ihre x-Position im Notenblatt, zwischen zwei Noten einer Zeile anteilig.
    ''' </summary>
    Public Function CursorPositionBerechnen() As Single
        Dim k As Integer
        Dim zt As Single

        zt = (PlayerLaufendePosition - HörenVorlauf) / SekundenProZeittakt
        If zt < 0 Then zt = 0
        ' Jeder Durchgang beginnt wieder vorne, nach dem letzten bleibt der Cursor am Schluss
        If zt < HörenDurchgangLänge * (Wiederholungen + 1) Then
            zt = zt Mod HörenDurchgangLänge
        Else
            zt = HörenDurchgangLänge
        End If
        AktuellerZeitTakt = Int(zt)

        k = 1
        Do While k < pCursorPosMax AndAlso CursorPosArray(k + 1, 0) <= zt
            k += 1
        Loop
        ZeileNeu = CShort(CursorPosArray(k, 2))
        CursorInterpolation = 0
        If k < pCursorPosMax Then
            If CursorPosArray(k + 1, 2) = ZeileNeu And CursorPosArray(k + 1, 0) > CursorPosArray(k, 0) Then
                CursorInterpolation = (zt - CursorPosArray(k, 0)) / (CursorPosArray(k + 1, 0) - CursorPosArray(k, 0))
                Return CursorPosArray(k, 1) + CursorInterpolation * (CursorPosArray(k + 1, 1) - CursorPosArray(k, 1))
            End If
        End If
        Return CursorPosArray(k, 1)
    End Function

End Module
