Partial Public Class frmZitherblattDekoder
    Inherits System.Windows.Forms.Form

    ' Zeitschritte der Positionen (eine Note, eine Pause oder mehrere gleichzeitige Noten).
    ' SchrittPos is the first position of a step, SchrittWert its length in 1/32 notes, and
    ' PosSchritt the step of every position (0 for positions without note or rest).
    Private SchrittPos(400) As Integer
    Private SchrittWert(400) As Integer
    Private SchrittMax As Integer
    Private PosSchritt(400) As Integer
    ' Position currently highlighted by the blinking mark.
    Private BlinkPosition As Integer
    ' The opened picture and the copy with the marks that PictureBox1 shows.
    Private BildOriginal As System.Drawing.Image
    Private BildMarkiert As System.Drawing.Bitmap

    '================================================
    '   Anzeige und Bearbeitungs-Zustand
    '================================================

    ''' <summary>
    ''' Ends every edit state: hides the six edit combo boxes, stops the blinking and clears
    ''' DekStatus. Handlers that start a new state set DekStatus afterwards.
    ''' </summary>
    Friend Sub BearbeitenComboxUnsichtbar()

        cmbNoten.Visible = False
        cmbPausen.Visible = False
        cmbZeichen.Visible = False
        cmbAkkordBuchstaben.Visible = False
        cmbAkkordZiffern.Visible = False
        cmbAkkordZeichen.Visible = False
        If tmrBlinken.Enabled Then
            tmrBlinken.Enabled = False
            ' A highlight still shown is removed with the next redraw.
            If DekBlinkenEin Then MarkierBefehl = "LM"
        End If
        DekStatus = ""
        PictureBox1.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    ''' <summary>
    ''' Display for the value edit states (notes, chords, signs, rests): numbers off, the values
    ''' chosen by the caller on, and the position under the mouse blinks.
    ''' </summary>
    Friend Sub DekoderAnzeigeAufBearbeiten()

        ckbDekoderAnzeigeNummer.Checked = False
        DekoderAnzeigeNeuSetzen()
        tmrBlinken.Enabled = True
        MarkierBefehl = "LM"

    End Sub

    ''' <summary>
    ''' Display for numbering, renumbering and the base string: the position numbers are shown.
    ''' </summary>
    Friend Sub DekoderAnzeigeAufNummer()

        ckbDekoderAnzeigeNummer.Checked = True
        DekoderAnzeigeNeuSetzen()
        MarkierBefehl = "LM"

    End Sub

    ''' <summary>
    ''' Takes the check boxes of panDekoderAnzeige into DekoderAnzeigeNeu, one bit per box, and
    ''' keeps the former setting in DekoderAnzeigeAlt. Bits: 1 Nummer, 2 gute Position Kreis,
    ''' 4 Fehler-Position Kreis, 8 gute Position Kreuz, 16 Fehler-Position Kreuz, 32 Taktnummer,
    ''' 64 grosse Anzeige, 128 Noten, 256 Akkorde, 512 Zeichen. The start setting of
    ''' ZitherblattDekodierung gives 2 + 4 + 128 + 256 + 512 = 902.
    ''' </summary>
    Friend Sub DekoderAnzeigeNeuSetzen()

        DekoderAnzeigeAlt = DekoderAnzeigeNeu
        DekoderAnzeigeNeu = 0
        If ckbDekoderAnzeigeNummer.Checked Then DekoderAnzeigeNeu = DekoderAnzeigeNeu Or 1
        If ckbDekoderAnzeigeGutePositionKreis.Checked Then DekoderAnzeigeNeu = DekoderAnzeigeNeu Or 2
        If ckbDekoderAnzeigeFehlerPositionKreis.Checked Then DekoderAnzeigeNeu = DekoderAnzeigeNeu Or 4
        If ckbDekoderAnzeigeGutePositionKreuz.Checked Then DekoderAnzeigeNeu = DekoderAnzeigeNeu Or 8
        If ckbDekoderAnzeigeFehlerPositionKreuz.Checked Then DekoderAnzeigeNeu = DekoderAnzeigeNeu Or 16
        If ckbDekoderAnzeigeTaktnummer.Checked Then DekoderAnzeigeNeu = DekoderAnzeigeNeu Or 32
        If ckbDekoderGrosseAnzeige.Checked Then DekoderAnzeigeNeu = DekoderAnzeigeNeu Or 64
        If ckbDekoderAnzeigeNoten.Checked Then DekoderAnzeigeNeu = DekoderAnzeigeNeu Or 128
        If ckbDekoderAnzeigeAkkorde.Checked Then DekoderAnzeigeNeu = DekoderAnzeigeNeu Or 256
        If ckbDekoderAnzeigeZeichen.Checked Then DekoderAnzeigeNeu = DekoderAnzeigeNeu Or 512

    End Sub

    ''' <summary>
    ''' "L" takes column 2 over as the shown state, "M" draws the marks of column 1, "B" switches
    ''' the highlight of the position under the mouse on or off. The marks are drawn onto a copy
    ''' of the picture, so repainting (scrolling, dialogs, menus) keeps them.
    ''' </summary>
    Friend Sub Markieren(ByVal Befehl As String)
        Dim Grafik As System.Drawing.Graphics
        Dim n, r As Integer

        Select Case Befehl
            Case "L"
                DekArrayKopieren()
                DekoderAnzeigeAlt = DekoderAnzeigeNeu
                DekBlinkenEin = False
                BlinkPosition = 0

            Case "M"
                If Not BildEingelesen Then Exit Sub
                Grafik = MarkierGrafik()
                If Grafik Is Nothing Then Exit Sub
                For n = 1 To DekArrayMax
                    PositionZeichnen(Grafik, n)
                Next
                Grafik.Dispose()
                PictureBox1.Invalidate()

            Case "B"
                If Not BildEingelesen Then Exit Sub
                ' The highlight is drawn on the screen only; repainting its square removes it.
                If DekBlinkenEin And BlinkPosition > 0 Then
                    r = BlinkRadius() + 3
                    PictureBox1.Invalidate(New System.Drawing.Rectangle(DekPositionX(BlinkPosition, 1) - r, DekPositionY(BlinkPosition, 1) - r, 2 * r + 1, 2 * r + 1))
                    DekBlinkenEin = False
                    BlinkPosition = 0
                ElseIf DekPosGefunden > 0 And DekPosGefunden <= DekArrayMax Then
                    Grafik = PictureBox1.CreateGraphics
                    Dim BlinkStift As New System.Drawing.Pen(System.Drawing.Color.Orange, 3)
                    r = BlinkRadius()
                    Grafik.DrawEllipse(BlinkStift, DekPositionX(DekPosGefunden, 1) - r, DekPositionY(DekPosGefunden, 1) - r, 2 * r, 2 * r)
                    Grafik.Dispose()
                    DekBlinkenEin = True
                    BlinkPosition = DekPosGefunden
                End If
        End Select

    End Sub

    ''' <summary>
    ''' Graphics on the marked copy of the picture, with the marks wiped (the copy is drawn over
    ''' from the original). A newly opened picture becomes the original and gets its copy.
    ''' </summary>
    Private Function MarkierGrafik() As System.Drawing.Graphics
        Dim Grafik As System.Drawing.Graphics

        If PictureBox1.Image Is Nothing Then Return Nothing
        If PictureBox1.Image IsNot BildMarkiert Then
            BildOriginal = PictureBox1.Image
            BildMarkiert = New System.Drawing.Bitmap(BildOriginal.Width, BildOriginal.Height)
            PictureBox1.Image = BildMarkiert
        End If
        Grafik = System.Drawing.Graphics.FromImage(BildMarkiert)
        Grafik.DrawImage(BildOriginal, 0, 0, BildOriginal.Width, BildOriginal.Height)
        Return Grafik

    End Function

    Private Function BlinkRadius() As Integer
        If (DekoderAnzeigeNeu And 64) > 0 Then Return 19 Else Return 13
    End Function

    ''' <summary>
    ''' Draws the marks of one position from column 1 as DekoderAnzeigeNeu asks: a circle or a
    ''' cross (green for a good position, red for one with DekFehler), the number, the bar
    ''' number, and the note, sign and chord values beside it.
    ''' </summary>
    Private Sub PositionZeichnen(ByVal Grafik As System.Drawing.Graphics, ByVal n As Integer)
        Dim x, y, r As Integer
        Dim Anzeige As Integer = DekoderAnzeigeNeu
        Dim Schrift As System.Drawing.Font
        Dim Farbe As System.Drawing.Color
        Dim Kreis, Kreuz As Boolean
        Dim Text As String

        x = DekPositionX(n, 1)
        y = DekPositionY(n, 1)
        If x = 0 And y = 0 Then Exit Sub

        If (Anzeige And 64) > 0 Then
            r = 14
            Schrift = New System.Drawing.Font("Arial", 14, System.Drawing.FontStyle.Bold)
        Else
            r = 9
            Schrift = New System.Drawing.Font("Arial", 10, System.Drawing.FontStyle.Bold)
        End If

        If DekFehler(n) = 0 Then
            Farbe = System.Drawing.Color.Green
            Kreis = (Anzeige And 2) > 0
            Kreuz = (Anzeige And 8) > 0
        Else
            Farbe = System.Drawing.Color.Red
            Kreis = (Anzeige And 4) > 0
            Kreuz = (Anzeige And 16) > 0
        End If
        Dim Stift As New System.Drawing.Pen(Farbe, 2)
        If Kreis Then Grafik.DrawEllipse(Stift, x - r, y - r, 2 * r, 2 * r)
        If Kreuz Then
            Grafik.DrawLine(Stift, x - r, y - r, x + r, y + r)
            Grafik.DrawLine(Stift, x - r, y + r, x + r, y - r)
        End If

        If (Anzeige And 1) > 0 Then
            Grafik.DrawString(CStr(n), Schrift, System.Drawing.Brushes.Blue, x + r, y - r - Schrift.Height + 2)
        End If
        If (Anzeige And 32) > 0 And DekTaktNummer(n) > 0 Then
            Grafik.DrawString("T" & DekTaktNummer(n), Schrift, System.Drawing.Brushes.DarkMagenta, x - r - Grafik.MeasureString("T" & DekTaktNummer(n), Schrift).Width, y - r - Schrift.Height + 2)
        End If
        If (Anzeige And 128) > 0 And DekNotenWert(n, 1) > 0 Then
            Grafik.DrawString(CStr(DekNotenWert(n, 1)), Schrift, System.Drawing.Brushes.DarkRed, x + r + 2, y - Schrift.Height / 2)
        End If
        If (Anzeige And 512) > 0 And DekZeichenWert(n, 1) > 0 Then
            Grafik.DrawString(ZeichenText(DekZeichenWert(n, 1)), Schrift, System.Drawing.Brushes.DarkGreen, x + r + 2, y + r - 2)
        End If
        If (Anzeige And 256) > 0 And DekAkkord(n, 1) <> "" Then
            Text = DekAkkord(n, 1) & AkkordZeichenText(DekSpezial(n, 1))
            Grafik.DrawString(Text, Schrift, System.Drawing.Brushes.Blue, x - r - Grafik.MeasureString(Text, Schrift).Width, y - Schrift.Height / 2)
        End If

    End Sub

    ''' <summary>
    ''' Short text of a rest or sign code for the marks, e.g. "P8" for a quarter rest.
    ''' </summary>
    Private Function ZeichenText(ByVal Wert As Integer) As String
        Select Case Wert
            Case 2 To 32
                Return "P" & Wert
            Case 51
                Return "(3)"
            Case 101
                Return "Bg"
            Case 104
                Return "|:"
            Case 105
                Return ":|"
            Case 121
                Return "1."
            Case 122
                Return "2."
            Case 111 To 114
                Return "T" & (Wert - 110)
            Case Else
                Return CStr(Wert)
        End Select
    End Function

    Private Function AkkordZeichenText(ByVal Spezial As Integer) As String
        Select Case Spezial
            Case 109
                Return "x"
            Case 106
                Return "~"
            Case 42
                Return "*"
            Case 50
                Return "/2"
            Case 51
                Return "/3"
            Case 52
                Return "/4"
            Case 53
                Return "/1+4"
            Case 54
                Return "/1+5"
            Case Else
                Return ""
        End Select
    End Function

    '================================================
    '   Positions-Arrays
    '================================================

    ''' <summary>
    ''' Copies the edited column 2 of the six position arrays into column 1, the shown state.
    ''' </summary>
    Friend Sub DekArrayKopieren()
        Dim n As Integer

        For n = 0 To 400
            DekPositionX(n, 1) = DekPositionX(n, 2)
            DekPositionY(n, 1) = DekPositionY(n, 2)
            DekNotenWert(n, 1) = DekNotenWert(n, 2)
            DekZeichenWert(n, 1) = DekZeichenWert(n, 2)
            DekAkkord(n, 1) = DekAkkord(n, 2)
            DekSpezial(n, 1) = DekSpezial(n, 2)
        Next

    End Sub

    ''' <summary>
    ''' Copies column 2 into column 3 without the deleted positions (x and y both 0) and sets
    ''' DekArraySaveMax to the count kept.
    ''' </summary>
    Friend Sub DekoderArrayRetten()
        Dim n, Index As Integer

        Index = 0
        For n = 1 To DekArrayMax
            If DekPositionX(n, 2) <> 0 Or DekPositionY(n, 2) <> 0 Then
                Index = Index + 1
                DekPositionX(Index, 3) = DekPositionX(n, 2)
                DekPositionY(Index, 3) = DekPositionY(n, 2)
                DekNotenWert(Index, 3) = DekNotenWert(n, 2)
                DekZeichenWert(Index, 3) = DekZeichenWert(n, 2)
                DekAkkord(Index, 3) = DekAkkord(n, 2)
                DekSpezial(Index, 3) = DekSpezial(n, 2)
            End If
        Next
        DekArraySaveMax = Index

    End Sub

    ''' <summary>
    ''' Builds column 2 again from column 3 (1 to DekArraySaveMax) and clears the rest. The
    ''' numbering changes, so the results of the last check are dropped as well.
    ''' </summary>
    Friend Sub DekoderArrayErstellen()
        Dim n As Integer

        For n = 1 To 400
            If n <= DekArraySaveMax Then
                DekPositionX(n, 2) = DekPositionX(n, 3)
                DekPositionY(n, 2) = DekPositionY(n, 3)
                DekNotenWert(n, 2) = DekNotenWert(n, 3)
                DekZeichenWert(n, 2) = DekZeichenWert(n, 3)
                DekAkkord(n, 2) = DekAkkord(n, 3)
                DekSpezial(n, 2) = DekSpezial(n, 3)
            Else
                DekPositionX(n, 2) = 0
                DekPositionY(n, 2) = 0
                DekNotenWert(n, 2) = 0
                DekZeichenWert(n, 2) = 0
                DekAkkord(n, 2) = ""
                DekSpezial(n, 2) = 0
            End If
        Next
        DekArrayMax = DekArraySaveMax
        pDekArray = DekArraySaveMax
        Array.Clear(DekFehler, 0, DekFehler.Length)
        Array.Clear(DekSaite, 0, DekSaite.Length)
        Array.Clear(DekTaktStrich, 0, DekTaktStrich.Length)
        Array.Clear(DekTaktNummer, 0, DekTaktNummer.Length)
        DekTaktNummerVorhanden = False

    End Sub

    ''' <summary>
    ''' Clears all decoder positions, results and counters, e.g. for a new picture.
    ''' </summary>
    Friend Sub DekoderLöschen()

        Array.Clear(DekPositionX, 0, DekPositionX.Length)
        Array.Clear(DekPositionY, 0, DekPositionY.Length)
        Array.Clear(DekNotenWert, 0, DekNotenWert.Length)
        Array.Clear(DekZeichenWert, 0, DekZeichenWert.Length)
        Array.Clear(DekAkkord, 0, DekAkkord.Length)
        Array.Clear(DekSpezial, 0, DekSpezial.Length)
        Array.Clear(DekFehler, 0, DekFehler.Length)
        Array.Clear(DekSaite, 0, DekSaite.Length)
        Array.Clear(DekTaktStrich, 0, DekTaktStrich.Length)
        Array.Clear(DekTaktNummer, 0, DekTaktNummer.Length)
        Array.Clear(DekPositionXkorr, 0, DekPositionXkorr.Length)
        Array.Clear(DekNotenKorr, 0, DekNotenKorr.Length)
        Array.Clear(DekTeilAnf, 0, DekTeilAnf.Length)
        Array.Clear(DekTeilTonart, 0, DekTeilTonart.Length)
        Array.Clear(DekTeilTaktart, 0, DekTeilTaktart.Length)
        ' Empty strings rather than Nothing, so the tests against "" hold.
        Dim n As Integer
        For n = 0 To 400
            DekAkkord(n, 1) = ""
            DekAkkord(n, 2) = ""
            DekAkkord(n, 3) = ""
        Next
        DekArrayMax = 0
        pDekArray = 0
        DekArraySaveMax = 0
        DekPosGefunden = 0
        DekTeilMax = 0
        DekSaitenAbstand = 0
        DekBlattSchrägeFaktor = 0
        DekDatenBereit = False
        DekTaktNummerVorhanden = False
        DekStatus = ""
        DekStatusSpeichernUnter = ""
        DekBlinkenEin = False
        BlinkPosition = 0
        SchrittMax = 0
        lblTaktart.Text = "Taktart"
        lblTonart.Text = "Tonart"
        MarkierBefehl = "LM"

    End Sub

    '================================================
    '   Instrument
    '================================================

    ''' <summary>
    ''' Lists the nine instrument slots as in the main form's instrument list, empty slots
    ''' included, so SelectedIndex + 1 is the instrument number.
    ''' </summary>
    Friend Sub InstrumenteFüllen()
        Dim i As Short

        cmbInstrument.Items.Clear()
        For i = 1 To 9
            If InstrumentNummerVorhanden(i) = 1 Then
                cmbInstrument.Items.Add("Nr." & i & ": " & InstrumentNameZeile1(i) & ", " & InstrumentNameZeile2(i))
            Else
                cmbInstrument.Items.Add("Nr." & i & ": ")
            End If
        Next

    End Sub

    ''' <summary>
    ''' Fills DekMidiNr(string) with the tone of each string of DekInstrumentNummer, the same
    ''' inverse map ZitherTöneAblegen builds for the main form (the higher tone wins when two
    ''' share a string), and counts the tones per string in DekTöneProSaite.
    ''' </summary>
    Friend Sub DekMidiNummerFüllen()
        Dim i, Saite As Integer

        Array.Clear(DekMidiNr, 0, DekMidiNr.Length)
        Array.Clear(DekTöneProSaite, 0, DekTöneProSaite.Length)
        For i = NotenTabAnfang To NotenTabEnde
            Saite = ZitherSaite(i, DekInstrumentNummer)
            If Saite > 0 And Saite <= 40 Then
                DekMidiNr(Saite) = i
                DekTöneProSaite(Saite) = DekTöneProSaite(Saite) + 1
            End If
        Next

    End Sub

    '================================================
    '   Dateien
    '================================================

    ''' <summary>
    ''' Splits DekPfadUndDateiName into DekPfad (with its separator), DekDateiName and
    ''' DekDateiNameOhneExt, as PfadDateiNameTrennen does for the main form, and shows the name.
    ''' </summary>
    Friend Sub DekoderPfadUndDateiNameTrennen()
        Dim n As Integer
        Dim s As String

        s = DekPfadUndDateiName
        If s Is Nothing Then s = ""
        n = s.LastIndexOf("\")
        ' Under Mono the dialogs return paths with "/".
        If n < 0 Then n = s.LastIndexOf("/")
        If Not n < 0 Then
            DekPfad = s.Substring(0, n + 1)
            DekDateiName = s.Substring(n + 1, Len(s) - n - 1)
        Else
            DekDateiName = s
        End If

        s = DekDateiName
        n = s.LastIndexOf(".")
        If Not n < 0 Then DekDateiNameOhneExt = s.Substring(0, n) Else DekDateiNameOhneExt = s
        lblDekDatei.Text = DekDateiName

    End Sub

    ''' <summary>
    ''' Writes the decoder's working file (.zid): one line with instrument, base string, chord
    ''' notation, picture width and number of positions, then one line per position with x, y,
    ''' note value, sign value, chord, chord sign and bar number.
    ''' </summary>
    Friend Sub DekoderDateiSpeichern()
        Dim FileNr, n As Integer

        Try
            FileNr = FreeFile()
            FileOpen(FileNr, DekPfadUndDateiName, OpenMode.Output)
            WriteLine(FileNr, DekInstrumentNummer, DekGrundSaite, DekAkkordBezeichnung, DekBildGrösseX, DekArrayMax)
            For n = 1 To DekArrayMax
                WriteLine(FileNr, DekPositionX(n, 2), DekPositionY(n, 2), DekNotenWert(n, 2), DekZeichenWert(n, 2), DekAkkord(n, 2), DekSpezial(n, 2), DekTaktNummer(n))
            Next
            FileClose(FileNr)
        Catch ex As Exception
            FileClose(FileNr)
            MsgBox("Die Dekoder-Datei konnte nicht gespeichert werden !" & vbCrLf & vbCrLf & DekPfadUndDateiName, MsgBoxStyle.Exclamation, "Dekoder-Fehler")
            Exit Sub
        End Try
        DekBildGrösseXDatei = DekBildGrösseX
        DekDatenGeändert = False

    End Sub

    ''' <summary>
    ''' Reads a .zid file written by DekoderDateiSpeichern. Another file is refused: the name
    ''' before the dialog is restored and False returned, so the caller keeps its state.
    ''' </summary>
    Friend Function DekoderDateiLesen() As Boolean
        Dim FileNr, n, Max, Instrument, Bezeichnung, BildX As Integer
        Dim Grund As String = ""
        Dim s As String = DekPfadUndDateiName

        If s.Length < 4 OrElse LCase(s.Substring(s.Length - 4)) <> ".zid" Then
            MsgBox("Das ist keine Dekoder-Datei (.zid) !" & vbCrLf & vbCrLf & s, MsgBoxStyle.Exclamation, "Dekoder-Fehler")
            DekPfadUndDateiName = DekPfad & DekDateiName
            Return False
        End If

        DekoderLöschen()
        Try
            FileNr = FreeFile()
            FileOpen(FileNr, s, OpenMode.Input)
            Input(FileNr, Instrument)
            Input(FileNr, Grund)
            Input(FileNr, Bezeichnung)
            Input(FileNr, BildX)
            Input(FileNr, Max)
            If Max < 0 Or Max > 400 Or Instrument < 1 Or Instrument > 9 Then Throw New System.IO.InvalidDataException()
            For n = 1 To Max
                Input(FileNr, DekPositionX(n, 2))
                Input(FileNr, DekPositionY(n, 2))
                Input(FileNr, DekNotenWert(n, 2))
                Input(FileNr, DekZeichenWert(n, 2))
                Input(FileNr, DekAkkord(n, 2))
                Input(FileNr, DekSpezial(n, 2))
                Input(FileNr, DekTaktNummer(n))
                If DekTaktNummer(n) > 0 Then DekTaktNummerVorhanden = True
            Next
            FileClose(FileNr)
        Catch ex As Exception
            FileClose(FileNr)
            DekoderLöschen()
            MsgBox("Die Dekoder-Datei konnte nicht gelesen werden !" & vbCrLf & "--> falsche oder fehlerhafte Datei !" & vbCrLf & vbCrLf & s, MsgBoxStyle.Exclamation, "Dekoder-Fehler")
            DekPfadUndDateiName = DekPfad & DekDateiName
            Return False
        End Try

        ' The instrument first: its TextChanged handler sets the base string to the first string,
        ' which the file's base string then replaces.
        DekInstrumentNummer = Instrument
        cmbInstrument.SelectedIndex = Instrument - 1
        DekMidiNummerFüllen()
        cmbGrundSaite.Text = Grund
        DekGrundSaite = Grund
        DekAkkordBezeichnung = Bezeichnung
        DekBildGrösseXDatei = BildX
        DekArrayMax = Max
        pDekArray = Max
        DekDatenBereit = True
        DekDatenGeändert = False
        MarkierBefehl = "LM"
        Return True

    End Function

    ''' <summary>
    ''' Reads a .zit file into voice DekStimme through the scanner's reader BildZitherDateiLesen,
    ''' which fills the same kind of voice tables for the scanner.
    ''' </summary>
    Friend Sub DekZitherDateiLesen()
        Dim z, Spalte As Integer

        ScannerPfadUndDateiName = DekPfadUndDateiName
        BildStimme = DekStimme
        If DekStimme = 1 Then BildNotenBildSti1Max = 0
        If DekStimme = 2 Then BildNotenBildSti2Max = 0
        BildZitherDateiLesen()

        If DekStimme = 1 Then
            Array.Clear(DekNotenBildSti1, 0, DekNotenBildSti1.Length)
            DekNotenBildSti1Max = Math.Min(BildNotenBildSti1Max, 400)
            For z = 1 To DekNotenBildSti1Max
                For Spalte = 1 To 9
                    DekNotenBildSti1(z, Spalte) = BildNotenBildSti1(z, Spalte)
                Next
            Next
        End If
        If DekStimme = 2 Then
            Array.Clear(DekNotenBildSti2, 0, DekNotenBildSti2.Length)
            DekNotenBildSti2Max = Math.Min(BildNotenBildSti2Max, 400)
            For z = 1 To DekNotenBildSti2Max
                For Spalte = 1 To 9
                    DekNotenBildSti2(z, Spalte) = BildNotenBildSti2(z, Spalte)
                Next
            Next
        End If
        For z = 1 To 9
            DekTonart(z) = BildTonart(z)
            DekTaktart(z) = BildTaktart(z)
        Next
        DekxAbstNoten1 = BildxAbstNoten1
        DekxAbstNoten2 = BildxAbstNoten2
        DekxAbstTaktstrich1 = BildxAbstTaktstrich1
        DekxAbstTaktstrich2 = BildxAbstTaktstrich2

    End Sub

    ''' <summary>
    ''' Fits the positions of a .zid made on a picture of another width to the picture loaded
    ''' now, by scaling x and y with the ratio of the widths.
    ''' </summary>
    Friend Sub DateiAnBildAnpassen()
        Dim n As Integer
        Dim Faktor As Single

        If DekBildGrösseXDatei <= 0 Or DekBildGrösseXDatei = DekBildGrösseX Then
            MsgBox("Die Dekoder-Datei passt schon zur Bildgrösse (" & DekBildGrösseX & ") !", MsgBoxStyle.Information, "Dekoder-Meldung")
            Exit Sub
        End If
        Faktor = DekBildGrösseX / DekBildGrösseXDatei
        For n = 1 To DekArrayMax
            DekPositionX(n, 2) = Math.Round(DekPositionX(n, 2) * Faktor)
            DekPositionY(n, 2) = Math.Round(DekPositionY(n, 2) * Faktor)
        Next
        DekBildGrösseXDatei = DekBildGrösseX
        DekStatusSpeichernUnter = "Anpassen"
        DekDatenGeändert = True
        MarkierBefehl = "LM"

    End Sub

    '================================================
    '   Kontrolle, Saiten, Takt, Tonart, Teile
    '================================================

    Private Function Gelöscht(ByVal n As Integer) As Boolean
        Return DekPositionX(n, 2) = 0 And DekPositionY(n, 2) = 0
    End Function

    Private Function NotenWertGültig(ByVal Wert As Integer) As Boolean
        Select Case Wert
            Case 2, 3, 4, 6, 8, 12, 16, 24, 32
                Return True
            Case Else
                Return False
        End Select
    End Function

    ''' <summary>
    ''' Works out the string of every note position from its x distance to the base string
    ''' point (position 1). The string spacing in pixels starts from the instrument (its
    ''' millimetres times picture width / A4 width). Around it (0.7 to 1.4 times) the spacing
    ''' is sought that puts the clicked notes best onto strings, with a small pull towards the
    ''' start value; with 8 notes or more also the skew of a photographed sheet (x shift per
    ''' pixel of y, up to 0.05). A least-squares pass then fits both to the strings found.
    ''' DekSaite(n,1) = strings from the base string, DekSaite(n,2) = string number.
    ''' </summary>
    Private Sub SaitenBerechnen()
        Dim n, k, Anzahl, di, fi, fGrenze As Integer
        Dim d, d0, f, dx, dy, u, Summe, BesteSumme, BestesD, BestesF As Double
        Dim Skk, Skd, Sdd, Skx, Sdx, Det As Double
        Dim i As Integer = DekInstrumentNummer

        Array.Clear(DekSaite, 0, DekSaite.Length)
        If DekArrayMax < 1 Or i < 1 Then Exit Sub

        d0 = 0
        If Bereich1EndeSaite(i) > Bereich1AnfangSaite(i) Then d0 = Bereich1AnfangEndeAbstand(i) / (Bereich1EndeSaite(i) - Bereich1AnfangSaite(i))
        If d0 <= 0 Then d0 = 8
        If DekBildGrösseX > 0 Then d0 = d0 * DekBildGrösseX / A4Breite Else d0 = d0 * 4

        Anzahl = 0
        For n = 2 To DekArrayMax
            If DekNotenWert(n, 2) > 0 And Not Gelöscht(n) Then Anzahl = Anzahl + 1
        Next
        If Anzahl >= 8 Then fGrenze = 25 Else fGrenze = 0

        BesteSumme = Double.MaxValue
        BestesD = d0
        BestesF = 0
        For fi = -fGrenze To fGrenze
            f = fi * 0.002
            For di = 0 To 350
                d = d0 * (0.7 + di * 0.002)
                Summe = 0.02 * (d / d0 - 1) ^ 2
                For n = 2 To DekArrayMax
                    If DekNotenWert(n, 2) > 0 And Not Gelöscht(n) Then
                        u = (DekPositionX(n, 2) - DekPositionX(1, 2) - f * (DekPositionY(n, 2) - DekPositionY(1, 2))) / d
                        u = u - Math.Round(u)
                        Summe = Summe + u * u
                    End If
                Next
                If Summe < BesteSumme Then
                    BesteSumme = Summe
                    BestesD = d
                    BestesF = f
                End If
            Next
        Next
        d = BestesD
        f = BestesF

        Skk = 0 : Skd = 0 : Sdd = 0 : Skx = 0 : Sdx = 0
        For n = 2 To DekArrayMax
            If DekNotenWert(n, 2) > 0 And Not Gelöscht(n) Then
                dx = DekPositionX(n, 2) - DekPositionX(1, 2)
                dy = DekPositionY(n, 2) - DekPositionY(1, 2)
                k = Math.Round((dx - f * dy) / d)
                Skk = Skk + k * k
                Skd = Skd + k * dy
                Sdd = Sdd + dy * dy
                Skx = Skx + k * dx
                Sdx = Sdx + dy * dx
            End If
        Next
        Det = Skk * Sdd - Skd * Skd
        If Anzahl >= 8 And Det > 0.000001 * Skk * Sdd Then
            dx = (Skx * Sdd - Skd * Sdx) / Det
            dy = (Skk * Sdx - Skd * Skx) / Det
            If dx > 0.7 * d0 And dx < 1.4 * d0 And Math.Abs(dy) <= 0.05 Then
                d = dx
                f = dy
            End If
        ElseIf Skk > 0 Then
            dx = (Skx - f * Skd) / Skk
            If dx > 0.7 * d0 And dx < 1.4 * d0 Then d = dx
        End If
        DekSaitenAbstand = d
        DekBlattSchrägeFaktor = f

        For n = 1 To DekArrayMax
            If Not Gelöscht(n) Then
                dy = DekPositionY(n, 2) - DekPositionY(1, 2)
                DekPositionXkorr(n) = Math.Round(DekPositionX(n, 2) - f * dy)
                k = Math.Round((DekPositionXkorr(n) - DekPositionX(1, 2)) / d)
                DekSaite(n, 1) = k
                DekSaite(n, 2) = DekGrundSaiteNummer + k
            End If
        Next

    End Sub

    ''' <summary>
    ''' Checks the positions and sets DekFehler(n): 1 position without value (a gap), 2 note not
    ''' on a string, 3 string missing on the instrument, 4 long note to be split. Started from
    ''' the menu (DekKontrolleHand) it reports the result.
    ''' </summary>
    Friend Sub DekoderDatenKontrollieren()
        Dim n, Saite, Fehler As Integer
        Dim Abweichung As Double
        Dim Meldung As String = ""

        SaitenBerechnen()
        Array.Clear(DekFehler, 0, DekFehler.Length)
        Fehler = 0
        For n = 1 To DekArrayMax
            If Not Gelöscht(n) Then
                If DekNotenWert(n, 2) = 0 And DekZeichenWert(n, 2) = 0 And DekAkkord(n, 2) = "" Then
                    DekFehler(n) = 1
                ElseIf DekNotenWert(n, 2) > 0 Then
                    Saite = DekSaite(n, 2)
                    Abweichung = Math.Abs(DekPositionXkorr(n) - DekPositionX(1, 2) - DekSaite(n, 1) * DekSaitenAbstand)
                    If Saite < 1 Or Saite > 40 Then
                        DekFehler(n) = 3
                    ElseIf DekMidiNr(Saite) = 0 Then
                        DekFehler(n) = 3
                    ElseIf Abweichung > 0.3 * DekSaitenAbstand Then
                        DekFehler(n) = 2
                    ElseIf Not NotenWertGültig(DekNotenWert(n, 2)) Then
                        DekFehler(n) = 4
                    End If
                End If
                If DekFehler(n) > 0 Then
                    Fehler = Fehler + 1
                    If Fehler <= 15 Then
                        Select Case DekFehler(n)
                            Case 1
                                Meldung = Meldung & "Position " & n & ": Lücke, kein Wert eingegeben" & vbCrLf
                            Case 2
                                Meldung = Meldung & "Position " & n & ": Note liegt nicht auf einer Saite" & vbCrLf
                            Case 3
                                Meldung = Meldung & "Position " & n & ": Saite " & DekSaite(n, 2) & " fehlt beim Instrument" & vbCrLf
                            Case 4
                                Meldung = Meldung & "Position " & n & ": lange Note --> Noten aufteilen" & vbCrLf
                        End Select
                    End If
                End If
            End If
        Next

        If DekKontrolleHand Then
            DekKontrolleHand = False
            If Fehler = 0 Then
                MsgBox("Die Dekoder-Daten sind in Ordnung." & vbCrLf & vbCrLf & "Saitenabstand = " & Format(DekSaitenAbstand, "0.0") & " Pixel" & vbCrLf & "Teile = " & DekTeilMax, MsgBoxStyle.Information, "Dekoder-Meldung")
            Else
                If Fehler > 15 Then Meldung = Meldung & "..." & vbCrLf
                MsgBox("Die Dekoder-Daten haben " & Fehler & " Fehler !" & vbCrLf & vbCrLf & Meldung, MsgBoxStyle.Exclamation, "Dekoder-Fehler")
            End If
        End If
        MarkierBefehl = "LM"

    End Sub

    ''' <summary>
    ''' Puts every note and rest into a time step of its own, in the clicked order. The program's
    ''' own zither sheet draws a rising or falling run side by side at one height, so the height
    ''' tells nothing of notes played together: they come together by Zusammenfügen of the voices.
    ''' </summary>
    Private Sub SchritteBilden()
        Dim n As Integer

        Array.Clear(PosSchritt, 0, PosSchritt.Length)
        SchrittMax = 0
        For n = 1 To DekArrayMax
            If Not Gelöscht(n) Then
                If DekNotenWert(n, 2) > 0 Then
                    SchrittMax = SchrittMax + 1
                    SchrittPos(SchrittMax) = n
                    SchrittWert(SchrittMax) = DekNotenWert(n, 2)
                    PosSchritt(n) = SchrittMax
                ElseIf DekZeichenWert(n, 2) >= 2 And DekZeichenWert(n, 2) <= 32 Then
                    SchrittMax = SchrittMax + 1
                    SchrittPos(SchrittMax) = n
                    SchrittWert(SchrittMax) = DekZeichenWert(n, 2)
                    PosSchritt(n) = SchrittMax
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Part numbers from the signs 111 to 114: DekTeilAnf(t) is the position where part t
    ''' starts. Without part signs the whole piece is part 1.
    ''' </summary>
    Friend Sub TeilNummerBerechnen()
        Dim n, Teil As Integer

        Array.Clear(DekTeilAnf, 0, DekTeilAnf.Length)
        DekTeilMax = 0
        For n = 1 To DekArrayMax
            If DekZeichenWert(n, 2) >= 111 And DekZeichenWert(n, 2) <= 114 And Not Gelöscht(n) Then
                Teil = DekZeichenWert(n, 2) - 110
                If DekTeilAnf(Teil) = 0 Then DekTeilAnf(Teil) = n
                If Teil > DekTeilMax Then DekTeilMax = Teil
            End If
        Next
        If DekTeilMax = 0 Then DekTeilMax = 1
        If DekTeilAnf(1) = 0 Then DekTeilAnf(1) = 1
        For Teil = 2 To DekTeilMax
            If DekTeilAnf(Teil) = 0 Then DekTeilAnf(Teil) = DekTeilAnf(Teil - 1)
        Next

    End Sub

    Private Function TeilVonPosition(ByVal n As Integer) As Integer
        Dim Teil As Integer
        TeilVonPosition = 1
        For Teil = 2 To DekTeilMax
            If n >= DekTeilAnf(Teil) Then TeilVonPosition = Teil
        Next
    End Function

    ''' <summary>
    ''' Bar length in 1/32 notes for a time code such as 34 (3/4 = 24).
    ''' </summary>
    Private Function TaktLänge(ByVal TaktCode As Integer) As Integer
        If TaktCode < 11 Or TaktCode Mod 10 = 0 Then Return 32
        Return (TaktCode \ 10) * 32 / (TaktCode Mod 10)
    End Function

    ''' <summary>
    ''' Bar length without a chosen time: the first of 4/4, 3/4, 2/4 and 3/8 whose bar lines all
    ''' fall between two steps (the last bar may be short), else 4/4.
    ''' </summary>
    Private Function TaktLängeVonWerten() As Integer
        Dim s, Summe As Integer
        For Each Länge As Integer In New Integer() {32, 24, 16, 12}
            Summe = 0
            For s = 1 To SchrittMax
                If (Summe + SchrittWert(s) - 1) \ Länge > Summe \ Länge Then Exit For
                Summe = Summe + SchrittWert(s)
            Next
            If s > SchrittMax Then Return Länge
        Next
        Return 32
    End Function

    Private Function TaktartVonLänge(ByVal Länge As Integer) As Integer
        Select Case Länge
            Case 8
                Return 14
            Case 12
                Return 38
            Case 16
                Return 24
            Case 24
                If DekTaktWahl = 68 Then Return 68 Else Return 34
            Case 32
                Return 44
            Case 36
                Return 98
            Case Else
                Return 11
        End Select
    End Function

    Private Function TaktartAnzeige(ByVal TaktCode As Integer) As String
        If TaktCode = 11 Or TaktCode = 0 Then Return "offen"
        Return (TaktCode \ 10) & "/" & (TaktCode Mod 10)
    End Function

    ''' <summary>
    ''' Marks the bar starts in DekTaktStrich (at the first note or rest of a bar) and numbers the
    ''' bars in DekTaktNummer. A bass chord (chord sign 0, x, Akk-Bogen, or bass on beats 1+4 or
    ''' 1+5) stands on beat 1 of a bar. Without such chords the bars follow the chosen time
    ''' (DekTaktWahl, else the one the values fill). The time of each part is the most frequent sum of the full bars;
    ''' an upbeat and the last bar do not count.
    ''' </summary>
    Friend Sub TaktartBerechnen()
        Dim n, s, Takt, Summe, Länge, Teil, i As Integer
        Dim Bass As Boolean = False
        Dim TaktAnfang As Boolean
        Dim TaktSchritt(400) As Integer
        Dim TaktMax As Integer
        Dim TaktSumme(400) As Integer
        Dim TaktTeil(400) As Integer

        If DekTeilMax = 0 Then TeilNummerBerechnen()
        SaitenBerechnen()
        SchritteBilden()
        Array.Clear(DekTaktStrich, 0, DekTaktStrich.Length)
        Array.Clear(DekTaktNummer, 0, DekTaktNummer.Length)
        DekTaktNummerVorhanden = False
        If SchrittMax = 0 Then Exit Sub

        For n = 1 To DekArrayMax
            If DekAkkord(n, 2) <> "" And Not Gelöscht(n) Then
                Select Case DekSpezial(n, 2)
                    Case 0, 106, 109, 53, 54
                        Bass = True
                End Select
            End If
        Next

        TaktMax = 0
        If Bass Then
            ' A bass chord starts a bar at the next step from its own position on.
            TaktAnfang = False
            For n = 1 To DekArrayMax
                If DekAkkord(n, 2) <> "" And Not Gelöscht(n) Then
                    Select Case DekSpezial(n, 2)
                        Case 0, 106, 109, 53, 54
                            TaktAnfang = True
                    End Select
                End If
                If PosSchritt(n) > 0 AndAlso SchrittPos(PosSchritt(n)) = n Then
                    If TaktAnfang Then
                        If TaktMax = 0 Or TaktSchritt(TaktMax) <> PosSchritt(n) Then
                            TaktMax = TaktMax + 1
                            TaktSchritt(TaktMax) = PosSchritt(n)
                        End If
                        TaktAnfang = False
                    End If
                End If
            Next
        Else
            If DekTaktWahl > 0 Then Länge = TaktLänge(DekTaktWahl) Else Länge = TaktLängeVonWerten()
            Summe = 0
            TaktMax = 1
            TaktSchritt(1) = 1
            For s = 1 To SchrittMax
                If Summe >= Länge And s > TaktSchritt(TaktMax) Then
                    TaktMax = TaktMax + 1
                    TaktSchritt(TaktMax) = s
                    Summe = Summe - Länge
                End If
                Summe = Summe + SchrittWert(s)
            Next
        End If
        If TaktMax = 0 Then Exit Sub

        ' Steps before the first bar start form the upbeat, bar 0.
        For Takt = 1 To TaktMax
            n = SchrittPos(TaktSchritt(Takt))
            DekTaktStrich(n) = 1
            DekTaktNummer(n) = Takt
            DekTaktNummerVorhanden = True
            Summe = 0
            If Takt < TaktMax Then i = TaktSchritt(Takt + 1) - 1 Else i = SchrittMax
            For s = TaktSchritt(Takt) To i
                Summe = Summe + SchrittWert(s)
            Next
            TaktSumme(Takt) = Summe
            TaktTeil(Takt) = TeilVonPosition(n)
        Next

        DekTaktart(0) = HäufigsteTaktart(TaktSumme, TaktTeil, TaktMax, 0)
        For Teil = 1 To DekTeilMax
            DekTeilTaktart(Teil) = HäufigsteTaktart(TaktSumme, TaktTeil, TaktMax, Teil)
            If DekTeilTaktart(Teil) = 11 Then DekTeilTaktart(Teil) = DekTaktart(0)
        Next
        For i = 1 To 9
            DekTaktart(i) = DekTeilTaktart(1)
        Next
        lblTaktart.Text = "Taktart: " & TaktartAnzeige(DekTeilTaktart(1))
        For Teil = 2 To DekTeilMax
            If DekTeilTaktart(Teil) <> DekTeilTaktart(Teil - 1) Then lblTaktart.Text = lblTaktart.Text & " - " & TaktartAnzeige(DekTeilTaktart(Teil))
        Next
        MarkierBefehl = "LM"

    End Sub

    ''' <summary>
    ''' Most frequent bar sum of part Teil (0 = all parts) as a time code. The last bar only
    ''' counts when it is the only one.
    ''' </summary>
    Private Function HäufigsteTaktart(ByVal TaktSumme() As Integer, ByVal TaktTeil() As Integer, ByVal TaktMax As Integer, ByVal Teil As Integer) As Integer
        Dim Takt, j, Anzahl, AnzahlMax, Länge As Integer

        Länge = 0
        AnzahlMax = 0
        For Takt = 1 To TaktMax
            If (Takt < TaktMax Or TaktMax = 1) And (Teil = 0 Or TaktTeil(Takt) = Teil) Then
                Anzahl = 0
                For j = 1 To TaktMax
                    If (j < TaktMax Or TaktMax = 1) And (Teil = 0 Or TaktTeil(j) = Teil) And TaktSumme(j) = TaktSumme(Takt) Then Anzahl = Anzahl + 1
                Next
                If Anzahl > AnzahlMax Then
                    AnzahlMax = Anzahl
                    Länge = TaktSumme(Takt)
                End If
            End If
        Next
        Return TaktartVonLänge(Länge)

    End Function

    ''' <summary>
    ''' Works out the key (number of sharps, minus flats, -4 to 4) from the tones of the notes:
    ''' the major scale holding most of them wins; on a tie the one whose keynote is the last
    ''' note, then the one with fewer signs. Done for the whole piece and for every part.
    ''' </summary>
    Friend Sub TonartBerechnen()
        Dim Teil, i As Integer

        If DekTeilMax = 0 Then TeilNummerBerechnen()
        SaitenBerechnen()
        DekTonart(0) = TonartVonNoten(0)
        For Teil = 1 To DekTeilMax
            DekTeilTonart(Teil) = TonartVonNoten(Teil)
        Next
        For i = 1 To 9
            DekTonart(i) = DekTeilTonart(1)
        Next
        lblTonart.Text = "Tonart: " & TonartName(DekTeilTonart(1))
        For Teil = 2 To DekTeilMax
            If DekTeilTonart(Teil) <> DekTeilTonart(Teil - 1) Then lblTonart.Text = lblTonart.Text & " - " & TonartName(DekTeilTonart(Teil))
        Next
        VorzeichenTonartFüllen(DekTeilTonart(1))

    End Sub

    Private Function TonartVonNoten(ByVal Teil As Integer) As Integer
        Dim n, Ton, TonartNr, Grundton, Treffer, TrefferMax, Letzter, Beste As Integer
        Dim Anzahl(11) As Integer
        Dim Dur() As Integer = {0, 2, 4, 5, 7, 9, 11}

        Letzter = -1
        For n = 1 To DekArrayMax
            If DekNotenWert(n, 2) > 0 And Not Gelöscht(n) And (Teil = 0 OrElse TeilVonPosition(n) = Teil) Then
                If DekSaite(n, 2) >= 1 And DekSaite(n, 2) <= 40 Then
                    If DekMidiNr(DekSaite(n, 2)) > 0 Then
                        Ton = DekMidiNr(DekSaite(n, 2)) Mod 12
                        Anzahl(Ton) = Anzahl(Ton) + 1
                        Letzter = Ton
                    End If
                End If
            End If
        Next

        TrefferMax = -1
        Beste = 0
        For Each TonartNr In New Integer() {0, 1, -1, 2, -2, 3, -3, 4, -4}
            Grundton = ((7 * TonartNr) Mod 12 + 12) Mod 12
            Treffer = 0
            For Each Stufe As Integer In Dur
                Treffer = Treffer + Anzahl((Grundton + Stufe) Mod 12)
            Next
            ' Scale tones count twice so the keynote bonus only decides a tie.
            Treffer = 2 * Treffer
            If Grundton = Letzter Then Treffer = Treffer + 1
            If Treffer > TrefferMax Then
                TrefferMax = Treffer
                Beste = TonartNr
            End If
        Next
        Return Beste

    End Function

    Private Function TonartName(ByVal TonartNr As Integer) As String
        Select Case TonartNr
            Case 1 : Return "G-Dur"
            Case 2 : Return "D-Dur"
            Case 3 : Return "A-Dur"
            Case 4 : Return "E-Dur"
            Case -1 : Return "F-Dur"
            Case -2 : Return "B-Dur"
            Case -3 : Return "Es-Dur"
            Case -4 : Return "As-Dur"
            Case Else : Return "C-Dur"
        End Select
    End Function

    ''' <summary>
    ''' Fills DekVorzeichenTonart for the key: for MIDI tone m, (m,1) = staff position (index of
    ''' NotenMidi/NotenPosY), (m,2) = alteration of the tone against the natural note of that
    ''' position (1 sharp, -1 flat, 0 none), (m,3) = what the key signature gives that position.
    ''' </summary>
    Private Sub VorzeichenTonartFüllen(ByVal TonartNr As Integer)
        Dim m, p, Ton, Vz As Integer
        Dim KreuzFolge() As Integer = {5, 0, 7, 2, 9, 4, 11}
        Dim BeFolge() As Integer = {11, 4, 9, 2, 7, 0, 5}
        Dim Vorzeichen(11) As Integer

        For p = 0 To Math.Abs(TonartNr) - 1
            If TonartNr > 0 Then Vorzeichen(KreuzFolge(p)) = 1 Else Vorzeichen(BeFolge(p)) = -1
        Next
        Array.Clear(DekVorzeichenTonart, 0, DekVorzeichenTonart.Length)
        For m = 1 To 100
            Ton = m
            ' Tones off the staff are taken an octave in.
            Do While Ton < NotenMidi(1) - 1
                Ton = Ton + 12
            Loop
            Do While Ton > NotenMidi(NotenPosMax) + 1
                Ton = Ton - 12
            Loop
            ' First the position the key signature already turns into this tone, then the
            ' natural note, then the note below (sharp keys) or above (flat keys).
            For p = 1 To NotenPosMax
                Vz = Vorzeichen(NotenMidi(p) Mod 12)
                If NotenMidi(p) + Vz = Ton Then
                    DekVorzeichenTonart(m, 1) = p
                    DekVorzeichenTonart(m, 2) = Vz
                    DekVorzeichenTonart(m, 3) = Vz
                    Exit For
                End If
            Next
            If DekVorzeichenTonart(m, 1) = 0 Then
                For p = 1 To NotenPosMax
                    If NotenMidi(p) = Ton Then
                        DekVorzeichenTonart(m, 1) = p
                        DekVorzeichenTonart(m, 2) = 0
                        DekVorzeichenTonart(m, 3) = Vorzeichen(NotenMidi(p) Mod 12)
                        Exit For
                    End If
                Next
            End If
            If DekVorzeichenTonart(m, 1) = 0 Then
                For p = 1 To NotenPosMax
                    If (TonartNr >= 0 And NotenMidi(p) = Ton - 1) Or (TonartNr < 0 And NotenMidi(p) = Ton + 1) Then
                        DekVorzeichenTonart(m, 1) = p
                        DekVorzeichenTonart(m, 2) = Ton - NotenMidi(p)
                        DekVorzeichenTonart(m, 3) = Vorzeichen(NotenMidi(p) Mod 12)
                        Exit For
                    End If
                Next
            End If
        Next

    End Sub

    '================================================
    '   Bearbeiten: Sammel-Änderungen
    '================================================

    ''' <summary>
    ''' Splits long notes (values the main sheet has no symbol for: 20, 28, 40, 48, 56, 64) into
    ''' two notes joined by a tie (101), each part on a position of its own just below.
    ''' </summary>
    Friend Sub NotenAufteilen()
        Dim n, Index, Wert, Erster, Zweiter As Integer
        Dim Geändert As Boolean = False

        Index = 0
        For n = 1 To DekArrayMax
            Wert = DekNotenWert(n, 2)
            Erster = 0
            Select Case Wert
                Case 20 : Erster = 16 : Zweiter = 4
                Case 28 : Erster = 24 : Zweiter = 4
                Case 40 : Erster = 32 : Zweiter = 8
                Case 48 : Erster = 32 : Zweiter = 16
                Case 56 : Erster = 32 : Zweiter = 24
                Case 64 : Erster = 32 : Zweiter = 32
            End Select
            If Index < 400 Then Index = Index + 1
            DekPositionX(Index, 3) = DekPositionX(n, 2)
            DekPositionY(Index, 3) = DekPositionY(n, 2)
            DekNotenWert(Index, 3) = DekNotenWert(n, 2)
            DekZeichenWert(Index, 3) = DekZeichenWert(n, 2)
            DekAkkord(Index, 3) = DekAkkord(n, 2)
            DekSpezial(Index, 3) = DekSpezial(n, 2)
            If Erster > 0 And Index < 398 Then
                DekNotenWert(Index, 3) = Erster
                Index = Index + 1
                DekPositionX(Index, 3) = DekPositionX(n, 2) + 10
                DekPositionY(Index, 3) = DekPositionY(n, 2) + 10
                DekNotenWert(Index, 3) = 0
                DekZeichenWert(Index, 3) = 101
                DekAkkord(Index, 3) = ""
                DekSpezial(Index, 3) = 0
                Index = Index + 1
                DekPositionX(Index, 3) = DekPositionX(n, 2)
                DekPositionY(Index, 3) = DekPositionY(n, 2) + 20
                DekNotenWert(Index, 3) = Zweiter
                DekZeichenWert(Index, 3) = 0
                DekAkkord(Index, 3) = ""
                DekSpezial(Index, 3) = 0
                Geändert = True
            End If
        Next
        If Not Geändert Then Exit Sub
        DekArraySaveMax = Index
        DekoderArrayErstellen()
        DekStatusSpeichernUnter = "NotenAufteilen"
        DekDatenGeändert = True
        MarkierBefehl = "LM"

    End Sub

    ''' <summary>
    ''' Dots notes where a bar is short: in a bar missing half a note value v, the note of value v
    ''' that is followed by a note of v/2 becomes dotted (8 + 4 becomes 12 + 4). The bar length
    ''' comes from the chosen time (Taktwahl), else from the worked-out time.
    ''' </summary>
    Friend Sub NotenPunktieren()
        Dim Takt, s, sEnde, Länge, Summe, Fehlt, Wert As Integer
        Dim Geändert As Boolean = False

        TaktartBerechnen()
        If DekTaktWahl > 0 Then Länge = TaktLänge(DekTaktWahl) Else Länge = TaktLänge(DekTaktart(1))

        s = 1
        Do While s <= SchrittMax
            If DekTaktStrich(SchrittPos(s)) = 1 Or s = 1 Then
                Takt = s
                sEnde = s
                Do While sEnde + 1 <= SchrittMax AndAlso DekTaktStrich(SchrittPos(sEnde + 1)) = 0
                    sEnde = sEnde + 1
                Loop
                Summe = 0
                For s = Takt To sEnde
                    Summe = Summe + SchrittWert(s)
                Next
                Fehlt = Länge - Summe
                ' The upbeat (steps before the first bar line) is left alone.
                If Fehlt > 0 And (DekTaktStrich(SchrittPos(Takt)) = 1 Or Not DekTaktNummerVorhanden) Then
                    For s = Takt To sEnde - 1
                        Wert = SchrittWert(s)
                        If Fehlt = Wert / 2 And SchrittWert(s + 1) = Wert / 2 And NotenWertGültig(Wert + Wert / 2) Then
                            SchrittWertSetzen(s, Wert + Wert / 2)
                            Geändert = True
                            Exit For
                        End If
                    Next
                End If
                s = sEnde + 1
            Else
                s = s + 1
            End If
        Loop
        If Not Geändert Then Exit Sub
        DekStatusSpeichernUnter = "Punktieren"
        DekDatenGeändert = True
        TaktartBerechnen()
        MarkierBefehl = "LM"

    End Sub

    ''' <summary>
    ''' Sets the value of a time step: its note, or its rest.
    ''' </summary>
    Private Sub SchrittWertSetzen(ByVal s As Integer, ByVal Wert As Integer)
        Dim n As Integer
        For n = SchrittPos(s) To DekArrayMax
            If PosSchritt(n) = s Then
                If DekNotenWert(n, 2) > 0 Then DekNotenWert(n, 2) = Wert Else DekZeichenWert(n, 2) = Wert
            ElseIf PosSchritt(n) > s Then
                Exit For
            End If
        Next
        SchrittWert(s) = Wert
    End Sub

    ''' <summary>
    ''' Corrects the values of the bars that do not match the chosen time DekTaktWahl. On a zither
    ''' sheet the height between two notes stands for the length of the first, so the bar's
    ''' length is shared out over its steps by their height (DekNotenKorr(n,1) = height,
    ''' (n,2) = exact value) and rounded to note values; a remainder goes to the longest step.
    ''' The last bar has no following step to measure and stays as it is.
    ''' </summary>
    Friend Sub NotenKorrigieren()
        Dim Takt, s, sEnde, Länge, Summe, Rest, Längste As Integer
        Dim Höhe, HöheSumme, Roh As Double
        Dim Wert(400) As Integer
        Dim Geändert As Boolean = False

        If DekTaktWahl = 0 Then Exit Sub
        Länge = TaktLänge(DekTaktWahl)
        SaitenBerechnen()
        TaktartBerechnen()
        Array.Clear(DekNotenKorr, 0, DekNotenKorr.Length)

        s = 1
        Do While s <= SchrittMax
            Takt = s
            sEnde = s
            Do While sEnde + 1 <= SchrittMax AndAlso DekTaktStrich(SchrittPos(sEnde + 1)) = 0
                sEnde = sEnde + 1
            Loop
            Summe = 0
            For s = Takt To sEnde
                Summe = Summe + SchrittWert(s)
            Next
            If Summe <> Länge And sEnde < SchrittMax And DekTaktStrich(SchrittPos(Takt)) = 1 Then
                HöheSumme = DekPositionY(SchrittPos(sEnde + 1), 2) - DekPositionY(SchrittPos(Takt), 2)
                If HöheSumme > 0 Then
                    Summe = 0
                    Längste = Takt
                    For s = Takt To sEnde
                        Höhe = DekPositionY(SchrittPos(s + 1), 2) - DekPositionY(SchrittPos(s), 2)
                        Roh = Höhe / HöheSumme * Länge
                        DekNotenKorr(SchrittPos(s), 1) = Höhe
                        DekNotenKorr(SchrittPos(s), 2) = Roh
                        Wert(s) = NächsterNotenWert(Roh)
                        DekNotenKorr(SchrittPos(s), 3) = Wert(s)
                        Summe = Summe + Wert(s)
                        If Wert(s) > Wert(Längste) Then Längste = s
                    Next
                    Rest = Länge - Summe
                    If Rest <> 0 And NotenWertGültig(Wert(Längste) + Rest) Then Wert(Längste) = Wert(Längste) + Rest
                    For s = Takt To sEnde
                        If Wert(s) <> SchrittWert(s) Then
                            SchrittWertSetzen(s, Wert(s))
                            Geändert = True
                        End If
                    Next
                End If
            End If
            s = sEnde + 1
        Loop
        If Not Geändert Then Exit Sub
        DekStatusSpeichernUnter = "Korrigieren"
        DekDatenGeändert = True
        TaktartBerechnen()
        MarkierBefehl = "LM"

    End Sub

    Private Function NächsterNotenWert(ByVal Roh As Double) As Integer
        Dim Wert, Bester As Integer
        Bester = 2
        For Each Wert In New Integer() {2, 3, 4, 6, 8, 12, 16, 24, 32}
            If Math.Abs(Wert - Roh) < Math.Abs(Bester - Roh) Then Bester = Wert
        Next
        Return Bester
    End Function

    ''' <summary>
    ''' Removes the repeat signs 104 and 105, and the first ending from its 121 sign up to the
    ''' 122 sign, as XML_WiederholungenEntfernen does on the main sheet. Positions left without
    ''' any value are deleted.
    ''' </summary>
    Friend Sub WiederholungenEntfernen()
        Dim n, m As Integer
        Dim Gefunden As Boolean = False

        For n = 1 To DekArrayMax
            Select Case DekZeichenWert(n, 2)
                Case 104, 105
                    DekZeichenWert(n, 2) = 0
                    If DekNotenWert(n, 2) = 0 And DekAkkord(n, 2) = "" Then
                        DekPositionX(n, 2) = 0
                        DekPositionY(n, 2) = 0
                    End If
                    Gefunden = True
                Case 121
                    For m = n To DekArrayMax
                        If DekZeichenWert(m, 2) = 122 Then
                            DekZeichenWert(m, 2) = 0
                            If DekNotenWert(m, 2) = 0 And DekAkkord(m, 2) = "" Then
                                DekPositionX(m, 2) = 0
                                DekPositionY(m, 2) = 0
                            End If
                            Exit For
                        End If
                        DekPositionX(m, 2) = 0
                        DekPositionY(m, 2) = 0
                        DekZeichenWert(m, 2) = 0
                    Next
                    Gefunden = True
            End Select
        Next
        If Not Gefunden Then Exit Sub
        DekoderArrayRetten()
        DekoderArrayErstellen()
        DekStatusSpeichernUnter = "Wiederholen"
        DekDatenGeändert = True
        MarkierBefehl = "LM"

    End Sub

    '================================================
    '   Noten konstruieren und übergeben
    '================================================

    ''' <summary>
    ''' Builds the staff notes of voice DekStimme from the positions (DekNotenBildSti1 or
    ''' DekNotenBildSti2, columns as in a .zit file) and hands them to the main form. The lines
    ''' are laid out from DekxAnf to DekxEnde; when nine lines are not enough the spacing is
    ''' made smaller, as XML_NotenBildGenerieren does.
    ''' </summary>
    Friend Sub NotenKonstruieren()
        Dim n, z, Spalte, Tabelle As Integer
        Dim Abstand(,) As Integer = {{0, 0}, {40, 30}, {30, 20}, {20, 15}, {20, 10}}

        For n = 1 To DekArrayMax
            If DekNotenWert(n, 2) > 0 And Not NotenWertGültig(DekNotenWert(n, 2)) And Not Gelöscht(n) Then
                MsgBox("Position " & n & ": lange Note !" & vbCrLf & "--> zuerst <Bearbeiten - Noten aufteilen> wählen", MsgBoxStyle.Exclamation, "Dekoder-Fehler")
                Exit Sub
            End If
        Next

        DekKontrolleHand = False
        TeilNummerBerechnen()
        TaktartBerechnen()
        TonartBerechnen()
        DekoderDatenKontrollieren()

        For Tabelle = 1 To 4
            DekxAbstNoten = Abstand(Tabelle, 0)
            If NotenZeilenAufbauen(Abstand(Tabelle, 1)) Then Exit For
        Next
        ' Even the closest spacing overflows: the notes up to line 9 are kept.
        If Tabelle > 4 Then Tabelle = 4

        If DekStimme = 2 Then
            Array.Clear(DekNotenBildSti2, 0, DekNotenBildSti2.Length)
            For z = 1 To DekNotenBildMax
                For Spalte = 1 To 9
                    DekNotenBildSti2(z, Spalte) = DekNotenBild(z, Spalte)
                Next
            Next
            DekNotenBildSti2Max = DekNotenBildMax
            DekxAbstNoten2 = DekxAbstNoten
            DekxAbstTaktstrich2 = Abstand(Tabelle, 1)
        Else
            Array.Clear(DekNotenBildSti1, 0, DekNotenBildSti1.Length)
            For z = 1 To DekNotenBildMax
                For Spalte = 1 To 9
                    DekNotenBildSti1(z, Spalte) = DekNotenBild(z, Spalte)
                Next
            Next
            DekNotenBildSti1Max = DekNotenBildMax
            DekxAbstNoten1 = DekxAbstNoten
            DekxAbstTaktstrich1 = Abstand(Tabelle, 1)
        End If

        DekNotenBildÜbergeben(DekNotenBild, DekNotenBildMax)

    End Sub

    ' Layout state of NotenZeilenAufbauen and its helpers.
    Private KZeile, KxLetzte, KxNächste, KAbstandTaktstrich As Integer
    Private KTaktStrichX As Integer
    Private KVoll As Boolean
    Private KVorzeichen(30) As Integer

    Private Sub Eintrag(ByVal x As Integer, ByVal y As Integer, ByVal Code As Integer, ByVal c5 As Integer, ByVal Midi As Integer, ByVal Pos As Integer, ByVal MidiKorr As Integer, ByVal Stimme As Integer, Optional ByVal Zeile As Integer = 0)
        If DekNotenBildMax >= 400 Then Exit Sub
        DekNotenBildMax = DekNotenBildMax + 1
        If Zeile = 0 Then Zeile = KZeile
        DekNotenBild(DekNotenBildMax, 1) = Zeile
        DekNotenBild(DekNotenBildMax, 2) = x
        DekNotenBild(DekNotenBildMax, 3) = y
        DekNotenBild(DekNotenBildMax, 4) = Code
        DekNotenBild(DekNotenBildMax, 5) = c5
        DekNotenBild(DekNotenBildMax, 6) = Midi
        DekNotenBild(DekNotenBildMax, 7) = Pos
        DekNotenBild(DekNotenBildMax, 8) = MidiKorr
        DekNotenBild(DekNotenBildMax, 9) = Stimme
    End Sub

    Private Sub NeueZeile()
        KZeile = KZeile + 1
        If KZeile > 9 Then KVoll = True
        KxLetzte = 0
        KxNächste = DekxAnf
        ' The main form's accidental logic starts every line from the key signature again.
        Array.Clear(KVorzeichen, 0, KVorzeichen.Length)
        If KZeile <= 9 Then
            DekTonart(KZeile) = DekTonart(KZeile - 1)
            DekTaktart(KZeile) = DekTaktart(KZeile - 1)
        End If
    End Sub

    Private Sub TaktStrichSetzen()
        Dim x As Integer
        If KxLetzte = 0 And KZeile = 1 Then Exit Sub
        x = KxLetzte + KAbstandTaktstrich
        If KxLetzte = 0 Then x = DekxAnf
        If x > DekxEnde Then
            NeueZeile()
            x = DekxAnf
        End If
        Eintrag(x, NotenPosY(10), 103, 0, 0, 0, 0, 0)
        KTaktStrichX = x
        KxLetzte = x
        KxNächste = x + KAbstandTaktstrich
        Array.Clear(KVorzeichen, 0, KVorzeichen.Length)
    End Sub

    ''' <summary>
    ''' One layout pass with bar spacing AbstandTaktstrich and note spacing DekxAbstNoten. Returns
    ''' False when the notes do not fit on nine lines.
    ''' </summary>
    Private Function NotenZeilenAufbauen(ByVal AbstandTaktstrich As Integer) As Boolean
        Dim n, x, Midi, Pos, Vz, Teil, TeilNeu, Wert, Code, c5, Stimme As Integer
        Dim AkkordCode, AkkordSpezial As Integer
        Dim AkkordMoll As Boolean
        Dim WiederholAnfang, WiederholEnde, Schluss, TeilZeichen, Triole As Integer
        Dim ZeichenY As Integer = CInt(-NotenPosY(0) - NotenLinienAbstand / 2)

        Array.Clear(DekNotenBild, 0, DekNotenBild.Length)
        DekNotenBildMax = 0
        KAbstandTaktstrich = AbstandTaktstrich
        KVoll = False
        KZeile = 1
        KxLetzte = 0
        KxNächste = DekxAnf
        KTaktStrichX = 0
        Array.Clear(KVorzeichen, 0, KVorzeichen.Length)
        If DekStimme = 2 Then Stimme = 2 Else Stimme = 1
        Teil = 1
        DekTonart(1) = DekTeilTonart(1)
        DekTaktart(1) = DekTeilTaktart(1)
        VorzeichenTonartFüllen(DekTonart(1))
        AkkordCode = 0
        WiederholAnfang = 0 : WiederholEnde = 0 : Schluss = 0 : TeilZeichen = 0

        For n = 1 To DekArrayMax
            If Not Gelöscht(n) Then

                ' Signs that belong to the coming bar line or step are kept until it is placed.
                Select Case DekZeichenWert(n, 2)
                    Case 104 : WiederholAnfang = 104
                    Case 105 : WiederholEnde = 105
                    Case 121, 122 : Schluss = DekZeichenWert(n, 2)
                    Case 111 To 114 : TeilZeichen = DekZeichenWert(n, 2)
                End Select
                If DekAkkord(n, 2) <> "" Then
                    AkkordCode = AkkordCodeBerechnen(DekAkkord(n, 2), AkkordMoll)
                    AkkordSpezial = DekSpezial(n, 2)
                    If AkkordSpezial = 109 Then AkkordMoll = True
                End If

                If PosSchritt(n) > 0 AndAlso SchrittPos(PosSchritt(n)) = n Then
                    ' A new part with another key or time starts a new line.
                    TeilNeu = TeilVonPosition(n)
                    If TeilNeu <> Teil Then
                        Teil = TeilNeu
                        If DekTeilTonart(Teil) <> DekTonart(KZeile) Or DekTeilTaktart(Teil) <> DekTaktart(KZeile) Then
                            If KxLetzte > 0 Then
                                TaktStrichSetzen()
                                NeueZeile()
                            End If
                            DekTonart(KZeile) = DekTeilTonart(Teil)
                            DekTaktart(KZeile) = DekTeilTaktart(Teil)
                        End If
                        VorzeichenTonartFüllen(DekTeilTonart(Teil))
                    End If

                    If DekTaktStrich(n) = 1 Or WiederholEnde > 0 Then TaktStrichSetzen()
                    If WiederholEnde > 0 Then
                        Eintrag(KTaktStrichX - 5, NotenPosY(10), 105, 0, 0, 0, 0, 0)
                        WiederholEnde = 0
                    End If
                    If WiederholAnfang > 0 Then
                        If KTaktStrichX > 0 Then x = KTaktStrichX Else x = DekxAnf - 5
                        Eintrag(x + 4, NotenPosY(10), 104, 0, 0, 0, 0, 0)
                        WiederholAnfang = 0
                    End If
                    If Schluss > 0 Then
                        If KTaktStrichX > 0 Then x = KTaktStrichX Else x = DekxAnf - 5
                        Eintrag(x, ZeichenY, Schluss, 0, 0, 0, 0, 0)
                        Schluss = 0
                    End If

                    x = KxNächste
                    If x > DekxEnde Then
                        NeueZeile()
                        x = DekxAnf
                    End If
                    KxLetzte = x
                    KxNächste = x + DekxAbstNoten

                    If TeilZeichen > 0 Then
                        Eintrag(x - 5, -NotenPosY(0) + 5, TeilZeichen, 0, 0, 0, 0, 0)
                        TeilZeichen = 0
                    End If
                    If AkkordCode > 0 Then
                        Eintrag(x, NotenPosY(0) + 8, AkkordCode, 0, 0, 0, 0, 0)
                        If AkkordMoll Then Eintrag(x + 13, NotenPosY(0) + 8, 109, 0, 0, 0, 0, 0)
                        If AkkordSpezial = 106 Then Eintrag(x, NotenPosY(0) + 19, 106, 0, 0, 0, 0, 0)
                        AkkordCode = 0
                    End If

                    If DekNotenWert(n, 2) = 0 Then
                        ' Pause
                        Eintrag(x, NotenPosY(10), DekZeichenWert(n, 2), 0, 0, 0, 0, 0)
                    End If
                End If

                If DekNotenWert(n, 2) > 0 And PosSchritt(n) > 0 And DekFehler(n) <> 3 Then
                    Wert = DekNotenWert(n, 2)
                    Midi = DekMidiNr(DekSaite(n, 2))
                    Pos = DekVorzeichenTonart(Midi, 1)
                    Vz = DekVorzeichenTonart(Midi, 2)
                    x = KxLetzte
                    ' An accidental is written only where the bar so far (key signature and
                    ' earlier accidentals) gives another alteration; -2 is the natural sign.
                    If KVorzeichen(Pos) = 0 Then KVorzeichen(Pos) = DekVorzeichenTonart(Midi, 3) + 10
                    If KVorzeichen(Pos) - 10 <> Vz Then
                        If Vz = 0 Then Code = -2 Else Code = Vz
                        Eintrag(x - 9, NotenPosY(Pos), Code, 0, 0, Pos, 0, 0)
                        KVorzeichen(Pos) = Vz + 10
                    End If
                    If Wert = 32 Then c5 = -Stimme Else c5 = Stimme
                    Eintrag(x, NotenPosY(Pos) + 1, Wert, c5, NotenMidi(Pos), Pos, Midi, Stimme)
                    If DekZeichenWert(n, 2) = 51 Then Triole = 1
                End If

                If DekZeichenWert(n, 2) = 51 Or Triole = 1 Then
                    Eintrag(KxLetzte, -NotenPosY(0) + 3, 51, 0, 0, 0, 0, 0)
                    Eintrag(KxLetzte, -NotenPosY(0), 101, 0, 0, 0, 0, 0)
                    Triole = 0
                ElseIf DekZeichenWert(n, 2) = 101 Then
                    Eintrag(KxLetzte + DekxAbstNoten / 2 + 5, -NotenPosY(0), 101, 0, 0, 0, 0, 0)
                End If

                If KVoll Then Return False
            End If
        Next

        ' Schluss-Taktstrich, mit einem offenen Wiederhol-Zeichen hinten
        TaktStrichSetzen()
        If WiederholEnde > 0 Then Eintrag(KTaktStrichX - 5, NotenPosY(10), 105, 0, 0, 0, 0, 0)
        If KVoll Then Return False
        For n = KZeile + 1 To 9
            DekTonart(n) = DekTonart(n - 1)
            DekTaktart(n) = DekTaktart(n - 1)
        Next
        Return True

    End Function

    ''' <summary>
    ''' Symbol code of a chord as the main sheet stores it (as AkkordBuchstabenAblegen splits the
    ''' instrument's chord names): A to H as their letters, Es 79, As 75, Des 78, Fis 80, Cis 77,
    ''' Gis 81. A digit names the instrument's chord button. A lower-case name is minor.
    ''' </summary>
    Private Function AkkordCodeBerechnen(ByVal Akkord As String, ByRef Moll As Boolean) As Integer
        Dim Name As String = Akkord.Trim()

        Moll = False
        If IsNumeric(Name) Then
            If CInt(Name) >= 1 And CInt(Name) <= 12 Then Name = ZitherAkkorde(CInt(Name), DekInstrumentNummer) Else Name = ""
        End If
        If Name Is Nothing OrElse Name = "" Then Return 0
        If Name.Substring(0, 1) <> Name.Substring(0, 1).ToUpper() Then Moll = True
        Select Case Name.ToLower()
            Case "es" : Return 79
            Case "as" : Return 75
            Case "des" : Return 78
            Case "fis" : Return 80
            Case "cis" : Return 77
            Case "gis" : Return 81
        End Select
        If Name.Length = 1 And Name.ToUpper() >= "A" And Name.ToUpper() <= "H" Then Return Asc(Name.ToUpper())
        Return 0
    End Function

    ''' <summary>
    ''' Checks the constructed voices: the bar lines of both voices, and the bars whose notes do
    ''' not fill the time of their line. With MeldungImmer the result is also shown when all is
    ''' well; otherwise only faulty bars are reported (the merge itself warns about unequal bar
    ''' lines).
    ''' </summary>
    Friend Sub KontrolleNotenDaten(ByVal MeldungImmer As Boolean)
        Dim Striche1, Striche2, Fehler1, Fehler2 As Integer
        Dim Meldung As String

        NotenDatenPrüfen(DekNotenBildSti1, DekNotenBildSti1Max, Striche1, Fehler1)
        NotenDatenPrüfen(DekNotenBildSti2, DekNotenBildSti2Max, Striche2, Fehler2)

        Meldung = "Stimme 1: " & Striche1 & " Taktstriche, " & Fehler1 & " Takte mit falscher Länge" & vbCrLf &
                  "Stimme 2: " & Striche2 & " Taktstriche, " & Fehler2 & " Takte mit falscher Länge"
        If MeldungImmer Then
            If Striche1 <> Striche2 Then Meldung = Meldung & vbCrLf & vbCrLf & "Die beiden Stimmen haben unterschiedliche Taktstriche"
            If Striche1 = Striche2 And Fehler1 = 0 And Fehler2 = 0 Then
                MsgBox(Meldung, MsgBoxStyle.Information, "Dekoder-Meldung")
            Else
                MsgBox(Meldung, MsgBoxStyle.Exclamation, "Dekoder-Fehler")
            End If
        ElseIf Fehler1 > 0 Or Fehler2 > 0 Then
            MsgBox(Meldung, MsgBoxStyle.Exclamation, "Dekoder-Fehler")
        End If

    End Sub

    Private Sub NotenDatenPrüfen(ByVal Bild(,) As Integer, ByVal Max As Integer, ByRef Striche As Integer, ByRef Fehler As Integer)
        Dim z, Summe, Zeile, xLetzte, Takt As Integer

        Striche = 0
        Fehler = 0
        Summe = 0
        Takt = 0
        xLetzte = -1
        For z = 1 To Max
            Select Case Bild(z, 4)
                Case 2 To 32
                    ' Notes of one step share their x, and only the first counts.
                    If Bild(z, 5) = 0 Or Bild(z, 2) <> xLetzte Or Bild(z, 1) <> Zeile Then Summe = Summe + Bild(z, 4)
                    If Bild(z, 5) <> 0 Then xLetzte = Bild(z, 2)
                    Zeile = Bild(z, 1)
                Case 103
                    Striche = Striche + 1
                    Takt = Takt + 1
                    ' The first bar may be an upbeat.
                    If Takt > 1 And Summe > 0 And Summe <> TaktLänge(DekTaktart(Bild(z, 1))) Then Fehler = Fehler + 1
                    Summe = 0
            End Select
        Next
    End Sub

    ''' <summary>
    ''' Merges the two constructed voices with the scanner's BildStimmenZusammenFügen, which does
    ''' the same for the scanner's voice tables, into DekNotenBildZusammen and hands the result
    ''' to the main form.
    ''' </summary>
    Friend Sub StimmenZusammenFügen()
        Dim z, Spalte As Integer

        Array.Clear(BildNotenBildSti1, 0, BildNotenBildSti1.Length)
        Array.Clear(BildNotenBildSti2, 0, BildNotenBildSti2.Length)
        For z = 1 To DekNotenBildSti1Max
            For Spalte = 1 To 9
                BildNotenBildSti1(z, Spalte) = DekNotenBildSti1(z, Spalte)
            Next
        Next
        For z = 1 To DekNotenBildSti2Max
            For Spalte = 1 To 9
                BildNotenBildSti2(z, Spalte) = DekNotenBildSti2(z, Spalte)
            Next
        Next
        BildNotenBildSti1Max = DekNotenBildSti1Max
        BildNotenBildSti2Max = DekNotenBildSti2Max
        For z = 1 To 9
            BildTonartSti1(z) = DekTonart(z)
            BildTaktartSti1(z) = DekTaktart(z)
        Next
        BildXAnfang = DekxAnf
        BildXEnde = DekxEnde
        If DekxAbstNoten1 > 0 Then BildxAbstNoten = DekxAbstNoten1 Else BildxAbstNoten = 40
        BildStimme = DekStimme

        BildStimmenZusammenFügen()

        Array.Clear(DekNotenBildZusammen, 0, DekNotenBildZusammen.Length)
        DekNotenBildZusammenMax = Math.Min(BildNotenBildMax, 800)
        For z = 1 To DekNotenBildZusammenMax
            For Spalte = 1 To 9
                DekNotenBildZusammen(z, Spalte) = BildNotenBild(BildSort(z), Spalte)
            Next
        Next
        For z = 1 To 9
            DekTonart(z) = BildTonart(z)
            DekTaktart(z) = BildTaktart(z)
        Next

        DekNotenBildÜbergeben(DekNotenBildZusammen, DekNotenBildZusammenMax)

    End Sub

    ''' <summary>
    ''' Hands the constructed notes to the main form as a new piece, with the same closing steps
    ''' as XML_NotenBildGenerieren. "Dekoder" makes Save As propose the suffix "(dec)".
    ''' </summary>
    Private Sub DekNotenBildÜbergeben(ByVal Bild(,) As Integer, ByVal Max As Integer)
        Dim z, Spalte, Anzahl As Integer

        If DatenGeändert Then
            If MsgBox("Das Notenblatt wurde geändert und wird bei OK überschrieben !", MsgBoxStyle.Information Or MsgBoxStyle.OkCancel, "Dekoder-Meldung") = MsgBoxResult.Cancel Then Exit Sub
        End If

        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(Sort, 0, Sort.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        Anzahl = 0
        For z = 1 To Max
            If Bild(z, 1) > 0 And Bild(z, 1) < 10 And Anzahl < SpeicherVoll - 50 Then
                Anzahl = Anzahl + 1
                For Spalte = 1 To 9
                    NotenBild(Anzahl, Spalte) = Bild(z, Spalte)
                Next
                If NotenBild(Anzahl, 9) > 2 Then NotenBild(Anzahl, 9) = 2
                Sort(Anzahl) = Anzahl
            End If
        Next
        For z = 1 To 9
            Tonart(z) = DekTonart(z)
            Taktart(z) = DekTaktart(z)
            If Taktart(z) = 0 Then Taktart(z) = 11
        Next

        StückName = DekDateiNameOhneExt
        Komponist = ""
        ZitherBeideStimmen = "nein"
        Array.Clear(TextFeldBelegt, 0, TextFeldBelegt.Length)
        ZitherText.TextFeldArrayInit()
        pNotenBildMax = Anzahl
        pNotenBild = Anzahl + 1
        StimmeBezeichnung1 = StimmeBezeichnung1Default
        StimmeBezeichnung2 = StimmeBezeichnung2Default
        StatusDatenVorhanden = True
        StatusSpeichernUnter = "Dekoder"
        DatenGeändert = False
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        ObersteZeile = 1
        AnsichtErsteStimme = True
        AnsichtZweiteStimme = True
        AnsichtNotenGerecht = False
        AlleMenuEnabled()
        NotenBlattRetten()
        PfadUndDateiName = DekPfad & DekDateiNameOhneExt & ".zit"
        PfadDateiNameTrennen()
        TitelSchreiben()
        AnsichtOriginalEinschalten()
        StatusStückBearbeiten = True

    End Sub

End Class
