Partial Public Class frmZitherKontrolle

    ''' <summary>
    ''' Counts the tones of the current key column that fall on strings the instrument does not
    ''' have (ZitherSaite = 0 means no string): row pZeile for the 1st voice, pZeile + 1 for the
    ''' 2nd voice. midiArray holds the tone of each note per voice (MidiArrayFüllen).
    ''' </summary>
    Private Sub SaitenKontrolle(ByVal instr As Integer)
        Dim pNotenBild As Integer
        Dim Stimme As Integer
        Dim Ton As Integer

        For pNotenBild = 1 To pNotenBildMax
            For Stimme = 1 To 2
                Ton = midiArray(pNotenBild, Stimme)
                If Ton > 0 Then
                    If ZitherSaite(Ton, instr) = 0 Then
                        ZählerListe(pZeile + Stimme - 1, pKolonne) += 1
                    End If
                End If
            Next
        Next
    End Sub

    ''' <summary>
    ''' Counts the different chords of the current key column that the instrument has no chord
    ''' for (row pZeile + 2) and keeps their names in FehlendeAkkorde. A chord is a letter entry
    ''' (column 5 = 0, 65 to 72 or 75 to 82), a 109 behind it makes it minor. With "mit Moll" a
    ''' minor chord needs an instrument chord with the suffix "m" and a major chord one without
    ''' (AkkordBuchstabe, filled by AkkordBuchstabenAblegen); otherwise the letter is enough.
    ''' </summary>
    Private Sub AkkordKontrolle(ByVal instr As Integer)
        Dim pNotenBild As Integer
        Dim Zeichen As Integer
        Dim AkkordAnzahl As Integer
        Dim AkkordName(900) As String
        Dim AkkordMoll(900) As String
        Dim a, i As Integer
        Dim Gefunden As Boolean
        Dim FehlendeAnzahl As Integer

        Array.Clear(FehlendeAkkorde, 0, FehlendeAkkorde.Length)

        AkkordAnzahl = 0
        For pNotenBild = 1 To pNotenBildMax
            If NotenBild(Sort(pNotenBild), 5) = 0 Then
                Zeichen = NotenBild(Sort(pNotenBild), 4)
                Select Case Zeichen
                    Case 65 To 72, 75 To 82
                        AkkordAnzahl += 1
                        AkkordName(AkkordAnzahl) = Chr(Zeichen)
                        AkkordMoll(AkkordAnzahl) = ""
                    Case 109 'moll gilt für den Akkord davor
                        If AkkordAnzahl > 0 Then AkkordMoll(AkkordAnzahl) = "m"
                End Select
            End If
        Next

        FehlendeAnzahl = 0
        For a = 1 To AkkordAnzahl
            Gefunden = False
            For i = 1 To 12
                If AkkordBuchstabe(i, 1) = AkkordName(a) Then
                    If Not chkMitMoll.Checked Or AkkordBuchstabe(i, 3) = AkkordMoll(a) Then Gefunden = True
                End If
            Next
            If Not Gefunden Then
                ' Jeder fehlende Akkord wird nur einmal gezählt
                For i = 1 To FehlendeAnzahl
                    If FehlendeAkkorde(i) = AkkordName(a) & AkkordMoll(a) Then Gefunden = True
                Next
                If Not Gefunden And FehlendeAnzahl < FehlendeAkkorde.Length - 1 Then
                    FehlendeAnzahl += 1
                    FehlendeAkkorde(FehlendeAnzahl) = AkkordName(a) & AkkordMoll(a)
                End If
            End If
        Next
        ZählerListe(pZeile + 2, pKolonne) = FehlendeAnzahl
    End Sub

    ''' <summary>
    ''' Shows ZählerListe in ListView1: one column per key column of Kontrolle (original key, then
    ''' each key down and up), three rows per instrument (1st voice, 2nd voice, chords). The cells
    ''' follow KontrollAnsicht and the legend of SpracheZitherKontrolleBeschreibung: 1 count,
    ''' 2 percent of the voice's notes, 3 and 4 "x" for missing strings, 4 also "x" for missing
    ''' chords; -1 (key not possible) gives "xxx", a voice without notes "-".
    ''' </summary>
    Private Sub ListeAnzeigen()
        Dim breiteKolonne1 As Integer = 240
        Dim breiteKolonne As Integer
        Dim i, k As Integer
        Dim iStimme As Integer
        Dim Zeile As Integer
        Dim Kolonne As Integer
        Dim Wert As Integer
        Dim AnzahlNoten As Integer
        Dim Text As String
        Dim Akkorde As String
        Dim Eintrag As ListViewItem

        ' Columns.Add hängt an: zuerst alles leeren
        ListView1.Columns.Clear()
        ListView1.Items.Clear()

        frmZitherSprache.SpracheZitherKontrolleKolonne1(breiteKolonne1)
        breiteKolonne = (ListView1.Width - breiteKolonne1 - 25) \ pKolonneMax
        ' Kolonne 1 ist die Tonart der Datei, Tonart(1) hält hier noch die zuletzt geprüfte
        ListView1.Columns.Add(TonArtListe(TonartOffset + TonartSave(1)) & " " & frmZitherSprache.UebersetzenWort("original"), breiteKolonne, HorizontalAlignment.Center)
        For i = TonArtAnfang To TonArtEnde
            ListView1.Columns.Add(TonArtListe(TonartOffset + i) & " " & frmZitherSprache.UebersetzenWort("tiefer"), breiteKolonne, HorizontalAlignment.Center)
            ListView1.Columns.Add(TonArtListe(TonartOffset + i) & " " & frmZitherSprache.UebersetzenWort("höher"), breiteKolonne, HorizontalAlignment.Center)
        Next

        Zeile = 1
        For iStimme = 1 To MaxInstrument
            If InstrumentNummerVorhanden(iStimme) > 0 Then
                Akkorde = ""
                For i = 1 To 12
                    If ZitherAkkorde(i, iStimme) > "" Then Akkorde = Akkorde & " " & ZitherAkkorde(i, iStimme)
                Next
                For k = 0 To 2
                    Text = "Nr." & iStimme & ": " & InstrumentNameZeile1(iStimme) & "  -  "
                    If k = 0 Then Text = Text & StimmeBezeichnung1
                    If k = 1 Then Text = Text & StimmeBezeichnung2
                    If k = 2 Then Text = Text & frmZitherSprache.UebersetzenWort("Akkorde") & " (" & Trim(Akkorde) & ")"
                    Eintrag = New ListViewItem(Text)

                    If k = 0 Then AnzahlNoten = AnzahlNotenStimme1
                    If k = 1 Then AnzahlNoten = AnzahlNotenStimme2
                    For Kolonne = 1 To pKolonneMax
                        Wert = ZählerListe(Zeile + k, Kolonne)
                        If Wert = -1 Then
                            Text = "xxx"
                        ElseIf k < 2 Then
                            If AnzahlNoten = 0 Then
                                Text = "-"
                            Else
                                Select Case KontrollAnsicht
                                    Case 2
                                        Text = CStr(Math.Round(Wert * 100 / AnzahlNoten)) & "%"
                                    Case 3, 4
                                        If Wert > 0 Then Text = "x" Else Text = ""
                                    Case Else
                                        Text = CStr(Wert)
                                End Select
                            End If
                        Else
                            If KontrollAnsicht = 4 Then
                                If Wert > 0 Then Text = "x" Else Text = ""
                            Else
                                Text = CStr(Wert)
                            End If
                        End If
                        Eintrag.SubItems.Add(Text)
                    Next
                    ListView1.Items.Add(Eintrag)
                Next
                Zeile += 3
            End If
        Next
    End Sub

End Class
