' Turns pattern matches found on a scanned score into numeric symbol codes. NotenBlattVergleich
' runs a consecutive series of pattern searches that starts just after a group number.
' NotenPositionenYSpeichern fills module-level tables of image y positions, MIDI pitch numbers and
' rescaled y positions for 21 staff steps. MusterDekoder reads one found match and maps its
' pattern name, stem and dot data, and vertical offset to a code, a second code, a note flag and a
' value. Its whole-rest branch compares against BildNotenPosY(10) and (12), which only
' NotenPositionenYSpeichern fills in this module.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports System.Math
Partial Module BildUntersuchen


    ''' <summary>
    ''' Decodes the match with index pGef on staff row zeile. All four ByRef outputs are reset to 0
    ''' first, so a pattern name not listed in the Select returns all zeros. Durations use 32 for
    ''' NoteGanz, 16 for the stemmed NoteGanzHalbOk and empty heads, and 8 for plain filled heads,
    ''' with a dot adding half.
    ''' </summary>
    Public Sub MusterDekoder(ByVal pGef As Integer, ByRef code As Integer, ByRef code2 As Integer, ByRef note As Integer, ByVal zeile As Integer, ByRef wert As Integer)
        Dim i1 As Integer
        Dim yNote As Integer
        Dim x As Integer
        Dim Linienabstand1 As Integer

        ' Half a line spacing plus one, rounded by CType. For example, a spacing of 12 gives 7. It
        ' is the tolerance band used by the PauseGanz tests.
        Linienabstand1 = CType(NotenLinienAbstandBild / 2 + 1, Integer)

        ' Vertical offset of the match from the row's reference y, corrected for the row's slope
        ' by removing (x − row start x) × slope. For example, y 150, x 300, row x 100, slope 0.05
        ' and row y 130 give 150 − 10 − 130 = 10. Only the PauseGanz branch reads it.
        yNote = CType(MusterGefundenPosition(pGef, 2) - (MusterGefundenPosition(pGef, 1) - NotenZeileX(zeile, 1)) * NotenZeileSchräge(zeile) - NotenZeileY(zeile), Integer)
        note = 0
        wert = 0
        code = 0
        code2 = 0

        Select Case MusterGefundenName(pGef)
            Case "NoteGanz", "TerzGanz"
                code = 32
                note = -1
            ' The stem flag HalsArray(pGef,1) decides the result. Without a stem the match is
            ' treated exactly like NoteGanz; with a stem it gets 16, or 24 when dotted.
            Case "NoteGanzHalbOk"
                If HalsArray(pGef, 1) = 0 Then
                    code = 32
                    note = -1
                Else
                    code = 16
                    note = 1
                    If PunktArray(pGef, 1) > 0 Then
                        ' Under Option Strict Off, code / 2 is floating division and the sum is
                        ' converted back to Integer. So 16 becomes 24, 8 becomes 12 and 2 becomes
                        ' 3.
                        code = code + code / 2
                    End If
                End If
            ' These empty heads only produce a code when a stem was found. Otherwise code and note
            ' stay 0, and the match's rectangle in PixelGesperrt is reduced to its low three bits.
            Case "NoteLeer", "TerzLeer", "NoteLeerHalbOk", "SekundeLeer", "SekundeLeerHo"
                If HalsArray(pGef, 1) > 0 Then
                    code = 16
                    note = 1
                    If PunktArray(pGef, 1) > 0 Then
                        code = code + code / 2
                    End If

                Else
                    ' The rectangle spans columns from position fields 11 to 12 and rows from
                    ' fields 13 to 14. If a start exceeds its end, the loop body never runs.
                    For x = MusterGefundenPosition(pGef, 11) To MusterGefundenPosition(pGef, 12)
                        For i1 = MusterGefundenPosition(pGef, 13) To MusterGefundenPosition(pGef, 14)
                            PixelGesperrt(x, i1) = PixelGesperrt(x, i1) And &H7
                        Next i1
                    Next
                End If
            ' Filled heads yield two codes, one from HalsArray column 3 and one from column 9.
            ' Each starts at 8; an absolute value of 8 halves it to 4, 16 or 32 quarters it to 2,
            ' and any other value leaves 8. Abs ignores the sign, so −16 with a dot gives code 3.
            Case "NoteVoll", "TerzVoll", "SekundeVoll", "SekundeVollHo"
                code = 8
                code2 = 8
                note = 1
                If Abs(HalsArray(pGef, 3)) = 8 Then code = code / 2
                If Abs(HalsArray(pGef, 3)) = 16 Then code = code / 4
                If Abs(HalsArray(pGef, 3)) = 32 Then code = code / 4
                If Abs(HalsArray(pGef, 9)) = 8 Then code2 = code2 / 2
                If Abs(HalsArray(pGef, 9)) = 16 Then code2 = code2 / 4
                If Abs(HalsArray(pGef, 9)) = 32 Then code2 = code2 / 4
                If PunktArray(pGef, 1) > 0 Then
                    code = code + code / 2
                    code2 = code2 + code2 / 2
                End If
            ' BildNotenPosY(12) equals −NotenLinienAbstandBild and BildNotenPosY(10) is 0. With
            ' spacing 12 and band 7: yNote −8 gives 32, −3 gives 16, and −6 passes both tests, so
            ' the later one makes it 16. Values of 0 and above, or −12 and below, leave 0.
            Case "PauseGanz"
                If ((yNote - BildNotenPosY(12)) > 0) And ((yNote - BildNotenPosY(12)) < Linienabstand1) Then
                    code = 32
                End If
                If (BildNotenPosY(10) - yNote) > 0 And ((BildNotenPosY(10) - yNote) < Linienabstand1) Then
                    code = 16
                End If
            Case "PauseViertel"
                code = 8
            Case "PauseAchtel"
                code = 4
            ' Plain accidentals give −1, 1 and −2 as code. The key-signature forms below put those
            ' same values in wert and use code 126.
            Case "Triole"
                code = 51
            Case "Vorzb"
                code = -1
            Case "VorzKreuz"
                code = 1
            Case "VorzAufl"
                code = -2
            ' Clefs and time signatures get fixed codes 124 to 127. For time signatures, wert
            ' holds the two digits as one number.
            Case "ViolinSchlüssel"
                code = 124
            Case "BassSchlüssel"
                code = 125
            Case "VorzKreuzTA"
                code = 126
                wert = 1
            Case "VorzbTA"
                code = 126
                wert = -1
            Case "VorzAuflTA"
                code = 126
                wert = -2
            Case "Takt24"
                code = 127
                wert = 24
            Case "Takt34"
                code = 127
                wert = 34
            ' Several names share a value: TaktC, TaktCI and Takt22 decode like Takt44, and Takt32
            ' like Takt64.
            Case "Takt44", "TaktC", "TaktCI", "Takt22"
                code = 127
                wert = 44
            Case "Takt64", "Takt32"
                code = 127
                wert = 64
            Case "Takt38"
                code = 127
                wert = 38
            Case "Takt68"
                code = 127
                wert = 68
        End Select
    End Sub

    ''' <summary>
    ''' Fills three tables for indices 1 to ScannerNotenPosMax (21). It reads
    ''' NotenLinienAbstandBild, so that must be set before the call.
    ''' </summary>
    Public Sub NotenPositionenYSpeichern()
        'die gesamte y-Position aller Noten wird aufgezeichnet
        'um die Entsprechung im Midi-Wert (= Tonhöhe) zu finden

        Dim i1 As Integer
        Dim NP, NP3 As Single

        ' The pitches are consecutive white-key MIDI numbers from 43 to 77. The step is 1 at
        ' 52→53, 59→60, 64→65, 71→72 and 76→77, and 2 elsewhere. Index 11 holds 60, middle C in
        ' the MIDI standard.
        BildNotenMidi(1) = 43
        BildNotenMidi(2) = 45
        BildNotenMidi(3) = 47
        BildNotenMidi(4) = 48
        BildNotenMidi(5) = 50
        BildNotenMidi(6) = 52
        BildNotenMidi(7) = 53
        BildNotenMidi(8) = 55
        BildNotenMidi(9) = 57
        BildNotenMidi(10) = 59
        BildNotenMidi(11) = 60
        BildNotenMidi(12) = 62
        BildNotenMidi(13) = 64
        BildNotenMidi(14) = 65
        BildNotenMidi(15) = 67
        BildNotenMidi(16) = 69
        BildNotenMidi(17) = 71
        BildNotenMidi(18) = 72
        BildNotenMidi(19) = 74
        BildNotenMidi(20) = 76
        BildNotenMidi(21) = 77
        ScannerNotenPosMax = 21

        'zuerst werden die hohen Töne berechnet
        NP = NotenLinienAbstandBild / 2
        NP3 = 0
        ' Index 10 is the zero reference; each higher index is half a spacing smaller. With
        ' spacing 12, index 11 is −6, 12 is −12 and 21 is −66.
        For i1 = 10 To ScannerNotenPosMax
            BildNotenPosY(i1) = NP3
            NP3 = NP3 - NP
        Next
        'dann die tiefen
        NP3 = 0
        ' Index 10 is written again with 0, and y grows toward index 1. With spacing 12, index 9
        ' is 6 and index 1 is 54.
        For i1 = 10 To 1 Step -1
            BildNotenPosY(i1) = NP3
            NP3 = NP3 + NP
        Next

        'Umrechnungswert für 1 Linienabstand Zither
        NotenLinienAbstandZither = 10
        'jetzt die Y-Positionen für den Midi-Wert berechnen
        ScannerNotenPosY(0) = 4 * NotenLinienAbstandZither
        'der Abstand zwischen 2 Noten ist der halbe Linienabstand
        NP = NotenLinienAbstandZither / 2
        ' The loop yields ScannerNotenPosY(i) = 50 − 5i in zither units. Index 1 is 45, index 10
        ' is 0 (the same reference as BildNotenPosY), and index 21 is −55. Index 0 is set
        ' separately to 40.
        NP3 = 4 * NotenLinienAbstandZither + NP
        For i1 = 1 To ScannerNotenPosMax
            ScannerNotenPosY(i1) = NP3
            NP3 = NP3 - NP
        Next
    End Sub

    ''' <summary>
    ''' Runs steps musterGruppe+1, +2, … until a number has no Case. For example, 30 runs 31 to 39
    ''' and stops at 40, so 41 and 42 run only when 40 is passed. A middle start such as 33 runs 34
    ''' onward. musterGruppe itself, not the step number, is what reaches MusterSuchen.
    ''' </summary>
    Public Sub NotenBlattVergleich(ByVal musterGruppe As Integer)
        Dim i1 As Integer
        Dim musterName As String

        i1 = musterGruppe
        Do
            i1 = i1 + 1
            ' Reset on every pass, so a step number without a Case leaves it empty and ends the
            ' loop.
            musterName = ""
            Select Case i1
                Case 11
                    musterName = "TerzVoll"
                    ' Every step makes the same three calls in this order: copy the named pattern,
                    ' compute its correction, then search. Only the name, the flags and the
                    ' numeric search arguments differ.
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    ' TerzVoll and NoteVoll are searched again in steps 71 and 81. NoteVoll uses
                    ' identical arguments there, while TerzVoll's fourth argument differs (23
                    ' here, 24 there).
                    MusterSuchen(musterGruppe, musterName, 2000, 23, 0, 0, 6, 3, 2)
                Case 12
                    musterName = "NoteVoll"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 22, 0, 0, 6, 2, 2)

                Case 21
                    'Violin ganzer Taktschlüssel
                    musterName = "ViolinSchlüssel"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    ' Clef searches pass 50 as the third argument, while time signatures pass 110,
                    ' key signatures 100, and the note, rest and accidental steps 2000.
                    MusterSuchen(musterGruppe, musterName, 50, 25, 0, 0, 2, 2, 2)
                Case 22
                    'Bass ganzer Taktschlüssel
                    musterName = "BassSchlüssel"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 50, 20, 0, 0, 6, 2, 2)

                Case 31
                    musterName = "Takt24"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 110, 25, 0, 0, 3, 3, 6)
                Case 32
                    musterName = "Takt34"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 110, 25, 0, 0, 3, 3, 6)
                Case 33
                    musterName = "Takt44"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 110, 25, 0, 0, 3, 3, 6)

                Case 34
                    musterName = "Takt64"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 110, 25, 0, 0, 3, 3, 6)

                Case 35
                    musterName = "Takt38"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 110, 25, 0, 0, 3, 3, 6)
                Case 36
                    musterName = "Takt68"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 110, 25, 0, 0, 3, 3, 6)

                Case 37
                    musterName = "Takt98"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 110, 25, 0, 0, 3, 3, 6)

                Case 38
                    'Alla breve
                    musterName = "Takt22"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 110, 25, 0, 0, 3, 3, 6)
                Case 39
                    musterName = "Takt32"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 110, 25, 0, 0, 3, 3, 6)

                Case 41
                    musterName = "TaktC"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 110, 25, 0, 0, 3, 3, 6)
                Case 42
                    'Alla breve
                    musterName = "TaktCI"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 110, 25, 0, 0, 3, 3, 6)

                Case 51
                    musterName = "VorzbTA"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    ' Steps 51 to 53 search the key-signature patterns that MusterDekoder maps to
                    ' code 126, apart from the plain accidentals in steps 61 to 63.
                    MusterSuchen(musterGruppe, musterName, 100, 20, 20, 0, 3, 3, 5)
                Case 52
                    musterName = "VorzKreuzTA"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 100, 24, 25, 0, 3, 3, 5)
                Case 53
                    'Versetzungszeichen Auflösung
                    musterName = "VorzAuflTA"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 100, 22, 0, 0, 3, 3, 5)

                Case 61
                    'Versetzungszeichen Auflösung
                    musterName = "VorzAufl"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 22, 0, 0, 3, 3, 5)
                Case 62
                    'Versetzungszeichen Kreuz
                    musterName = "VorzKreuz"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    ' Only the sharp and flat steps pass 10 as the fifth argument; the natural
                    ' passes 0.
                    MusterSuchen(musterGruppe, musterName, 2000, 22, 10, 0, 3, 3, 5)
                Case 63
                    'Versetzungszeichen b
                    musterName = "Vorzb"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 17, 10, 0, 3, 3, 5)

                Case 71
                    'Terz Voll
                    musterName = "TerzVoll"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 24, 0, 0, 6, 3, 2)
                Case 72
                    'Terz Leer
                    musterName = "TerzLeer"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 26, 0, 0, 6, 3, 2)
                Case 73
                    'Terz Ganz
                    musterName = "TerzGanz"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 22, 0, 0, 4, 2, 2)

                Case 81
                    'Note Voll
                    musterName = "NoteVoll"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 22, 0, 0, 6, 2, 2)
                Case 82
                    'Note Leer
                    musterName = "NoteLeer"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 30, 0, 0, 6, 2, 2)
                Case 83
                    'Note Ganz
                    musterName = "NoteGanz"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 25, 0, 0, 4, 2, 2)

                Case 91
                    'Pause Ganz
                    musterName = "PauseGanz"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 16, 0, 0, 6, 2, 2)
                Case 92
                    'Pause Achtel
                    musterName = "PauseAchtel"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 26, 20, 20, 3, 2, 2)
                Case 93
                    'Pause Viertel
                    musterName = "PauseViertel"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 22, 0, 0, 2, 5, 2)
                Case 94
                    'Triole
                    musterName = "Triole"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 18, 0, 0, 2, 2, 2)

                Case 101
                    'SekundeVoll
                    musterName = "SekundeVoll"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 14, 0, 0, 2, 1, 2)
                Case 102
                    'Sekunde Voll auf dem Hals der getroffenen Note
                    'im Muster hoch
                    musterName = "SekundeVollHo"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 14, 0, 0, 2, 1, 2)
                Case 103
                    'Sekunde Voll auf dem Hals der getroffenen Note
                    'im Muster runter gespiegelt
                    musterName = "SekundeVollHo"
                    ' Steps 102 and 103 copy the same pattern and differ in the second
                    ' MusterKopieren argument and in the search values. Steps 105 and 106 follow
                    ' the same arrangement.
                    MusterKopieren(musterName, True, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 24, 0, 0, 4, 1, 2)
                Case 104
                    'SekundeLeer
                    musterName = "SekundeLeer"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 15, 0, 0, 2, 1, 2)
                Case 105
                    'SekundeLeer
                    'Note Leer auf dem Hals der getroffenen Note
                    'im Muster hoch
                    musterName = "SekundeLeerHo"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 15, 0, 0, 2, 1, 2)
                Case 106
                    'Note Leer auf dem Hals der getroffenen Note
                    'im Muster runterspiegeln!
                    musterName = "SekundeLeerHo"
                    MusterKopieren(musterName, True, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 25, 0, 0, 6, 2, 2)

                Case 111
                    'Note Leer Halb
                    musterName = "NoteLeerHalb"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 30, 0, 0, 6, 3, 2)
                Case 112
                    'Note Ganz Halb
                    musterName = "NoteGanzHalb"
                    MusterKopieren(musterName, False, False)
                    MusterKorrekturRechnen()
                    MusterSuchen(musterGruppe, musterName, 2000, 33, 0, 0, 6, 3, 2)
            End Select

            ' Abbruch is checked only after a step's search has finished. A set flag therefore
            ' lets the current step complete and skips all later numbers.
            If Abbruch Then Exit Do
        Loop Until musterName = ""
    End Sub
End Module
