' Checks, for every instrument voice present, how its sheet works out at the original key and when
' transposed to each key in a selectable range, once downward and once upward. Kontrolle drives
' the run: for each voice it rebuilds the sheet, sets the accidentals, fills midiArray and calls
' SaitenKontrolle and AkkordKontrolle. The results go into the ZählerListe grid, walked by pZeile
' and pKolonne, and are shown by ListeAnzeigen. Loading the form and the Start button both run the
' check. The radio buttons only store the chosen view in KontrollAnsicht.
Partial Public Class frmZitherKontrolle
    ''' <summary>
    ''' Rows are positions in the sorted note list and columns are voices. Each cell holds the
    ''' note's pitch, or zero where no note was stored.
    ''' </summary>
    Dim midiArray(900, 2) As Integer
    ''' <summary>
    ''' Each voice takes three rows (pZeile to pZeile+2). Column 1 is the original key, followed by
    ''' two columns per key. A value of -1 marks a failed transposition.
    ''' </summary>
    Dim ZählerListe(30, 20) As Integer
    Dim TonArtListe(20) As String
    Dim TonartOffset As Integer
    Dim pKolonne As Long
    Dim pZeile As Long
    Dim pKolonneMax As Long
    Dim pZeileMax As Long

    Dim FehlendeAkkorde(20) As String

    ''' <summary>
    ''' Bounds of the key loop. The default is -1 to 3, giving 1 + 5×2 = 11 columns. With both boxes
    ''' checked it is -2 to 4, giving 15 columns, which is within the 20 columns of ZählerListe.
    ''' </summary>
    Dim TonArtAnfang As Integer
    Dim TonArtEnde As Integer

    Private Sub frmZitherKontrolle_FormClosing(ByVal sender As Object, ByVal e As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        KontrollFormularOffen = False
    End Sub
    Private Sub frmZitherKontrolle_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        KontrollFormularOffen = True

        'Anzeigefelder abfüllen
        If KontrollAnsicht = 1 Then rbuFehlendeTöneAbsolut.Checked = True
        If KontrollAnsicht = 2 Then rbuFehlendeProzent.Checked = True
        If KontrollAnsicht = 3 Then rbuGutSchlechtMelodie.Checked = True
        If KontrollAnsicht = 4 Then rbuGutSchlechtMitAkkorde.Checked = True

        ' Each opening starts with the narrower default key range.
        chkTonartMitB.Checked = False
        chkTonartMitE.Checked = False
        frmZitherSprache.SprachUmschaltungZitherKontrolle()
        Kontrolle()
    End Sub
    Private Sub butStart_Click(sender As Object, e As EventArgs) Handles butStart.Click
        Kontrolle()
    End Sub
    Private Sub butSchliessen_Click(sender As Object, e As EventArgs) Handles butSchliessen.Click
        Me.Close()
    End Sub
    Private Sub Kontrolle()
        ' Cells not written in this run would otherwise keep counts from an earlier run.
        Array.Clear(ZählerListe, 0, ZählerListe.Length) 'ZählerListe leeren

        frmZitherSprache.SpracheZitherKontrolleBeschreibung()
        frmZitherSprache.SpracheZitherKontrolleAnzahlNoten()

        ' The flag stays set for the whole check and is cleared again at the end.
        TransponierenKontrolleAktiv = True
        TransponierenStimme = 0

        InstrumentMaximumBerechnen()
        TonArtListeFüllen()

        If chkTonartMitB.Checked = True Then
            TonArtAnfang = -2
        Else
            TonArtAnfang = -1
        End If
        If chkTonartMitE.Checked = True Then
            TonArtEnde = 4
        Else
            TonArtEnde = 3
        End If

        Dim i As Integer

        ' Row 0 is never used, so the first voice starts at row 1.
        pZeile = 1

        For iStimme = 1 To MaxInstrument
            If InstrumentNummerVorhanden(iStimme) > 0 Then
                pKolonne = 0  '>>>>>>>>>>>>>>>>>>>>  Blatt anfangen
                AkkordBuchstabenAblegen(iStimme)
                pKolonne += 1
                NotenBlattErstellen()
                ' The original-key column keeps the current key and runs the checks without
                ' calling Transponieren.
                TonartNeu(1) = Tonart(1)

                VorzeichenStimmeSetzen()
                VorzeichenLogik()

                MidiArrayFüllen()
                SaitenKontrolle(iStimme)
                AkkordKontrolle(iStimme)

                ' Each key i gets two columns, first with TransponierenHöher False and then True.
                For i = TonArtAnfang To TonArtEnde
                    pKolonne += 1
                    NotenBlattErstellen()
                    TonartNeu(1) = i
                    TransponierenHöher = False
                    TransponierenKontrolleMisslungen = False
                    Transponieren()
                    If TransponierenKontrolleMisslungen = False Then
                        VorzeichenStimmeSetzen()
                        VorzeichenLogik()
                        MidiArrayFüllen()
                        SaitenKontrolle(iStimme)
                        AkkordKontrolle(iStimme)
                    Else
                        ' When transposition fails, the checks are skipped and all three rows of
                        ' this voice are marked -1 in this column.
                        ZählerListe(pZeile, pKolonne) = -1
                        ZählerListe(pZeile + 1, pKolonne) = -1
                        ZählerListe(pZeile + 2, pKolonne) = -1
                    End If

                    pKolonne += 1
                    NotenBlattErstellen()
                    TonartNeu(1) = i
                    TransponierenHöher = True
                    TransponierenKontrolleMisslungen = False
                    Transponieren()
                    If TransponierenKontrolleMisslungen = False Then
                        VorzeichenStimmeSetzen()
                        VorzeichenLogik()
                        MidiArrayFüllen()
                        SaitenKontrolle(iStimme)
                        AkkordKontrolle(iStimme)
                    Else
                        ZählerListe(pZeile, pKolonne) = -1
                        ZählerListe(pZeile + 1, pKolonne) = -1
                        ZählerListe(pZeile + 2, pKolonne) = -1
                    End If
                Next
                ' Moves on to the next voice's block of three rows.
                pZeile += 3
            End If
        Next

        ' Records the extents of the filled grid for ListeAnzeigen.
        pKolonneMax = pKolonne
        pZeileMax = pZeile
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)

        ListeAnzeigen()
        NotenBlattErstellen() 'Damit das Blatt wieder den Ursprungszustand erhält

        TransponierenKontrolleAktiv = False
        TransponierenKontrolleMisslungen = False
    End Sub
    Private Sub TonArtListeFüllen()
        Array.Clear(TonArtListe, 0, TonArtListe.Length)
        ' A key number i is stored at index 10+i. For example, -2 gives index 8 ("B") and 4 gives
        ' index 14 ("E"), so keys -4 to 4 have names.
        TonartOffset = 10
        TonArtListe(TonartOffset - 4) = "As"
        TonArtListe(TonartOffset - 3) = "Es"
        TonArtListe(TonartOffset - 2) = "B"
        TonArtListe(TonartOffset - 1) = "F"
        TonArtListe(TonartOffset - 0) = "C"
        TonArtListe(TonartOffset + 1) = "G"
        TonArtListe(TonartOffset + 2) = "D"
        TonArtListe(TonartOffset + 3) = "A"
        TonArtListe(TonartOffset + 4) = "E"
    End Sub
    Private Sub MidiArrayFüllen()
        Dim pNotenBild As Long
        Dim gis As Boolean
        Dim Nummer As Integer
        Dim Stimme As Integer
        Dim Offset As Integer = 12 'Offset beschreibt den Oktavunterschied

        Array.Clear(midiArray, 0, midiArray.Length) 'midiArray leeren
        gis = False

        ' Notes are visited in sorted order through Sort, and the loop counter itself is the
        ' midiArray row.
        For pNotenBild = 1 To pNotenBildMax
            Nummer = NotenBild(Sort(pNotenBild), 4)
            Stimme = NotenBild(Sort(pNotenBild), 9)

            ' Entries with zero in column 5 only switch a mode: number 56 turns gis on and 103
            ' turns it off, and this affects all following notes.
            If NotenBild(Sort(pNotenBild), 5) = 0 Then
                Select Case Nummer
                    Case 56 'gis
                        gis = True
                    Case 103 'g
                        gis = False
                End Select
            Else
                Select Case Nummer
                    ' Only numbers 2 to 32 store the pitch from column 8, lowered by 12 while gis
                    ' is on. Other numbers leave the cell at zero.
                    Case 2 To 32
                        If gis = False Then
                            midiArray(pNotenBild, Stimme) = NotenBild(Sort(pNotenBild), 8)
                        End If
                        If gis = True Then
                            midiArray(pNotenBild, Stimme) = NotenBild(Sort(pNotenBild), 8) - Offset
                        End If
                End Select
            End If
        Next
    End Sub
    ''' <summary>
    ''' These handlers only record the view choice and do not rerun the check.
    ''' </summary>
    Private Sub rbuFehlendeSaitenAbsolut_CheckedChanged(sender As Object, e As EventArgs) Handles rbuFehlendeTöneAbsolut.CheckedChanged
        KontrollAnsicht = 1
    End Sub
    Private Sub rbuFehlendeProzent_CheckedChanged(sender As Object, e As EventArgs) Handles rbuFehlendeProzent.CheckedChanged
        KontrollAnsicht = 2
    End Sub
    Private Sub rbuGutSchlechtMelodie_CheckedChanged(sender As Object, e As EventArgs) Handles rbuGutSchlechtMelodie.CheckedChanged
        KontrollAnsicht = 3
    End Sub
    Private Sub rbuGutSchlechtMitAkkorde_CheckedChanged(sender As Object, e As EventArgs) Handles rbuGutSchlechtMitAkkorde.CheckedChanged
        KontrollAnsicht = 4
    End Sub
End Class
