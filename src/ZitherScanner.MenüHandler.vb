Option Strict Off
Option Explicit On

Partial Public Class ZitherScanner
    Inherits System.Windows.Forms.Form

    '=========================================
    '    Scanner Start (Datei - Öffnen Scanner)
    '=========================================
    ''' <summary>
    ''' Shows the form and sets the parameters the analysis reads, then the scanner settings that
    ''' ScannerEinstellungSchreiben wrote. In normal mode the test menus and test fields are hidden.
    ''' </summary>
    Public Sub ScannerStarten()

        Me.Show()
        ScannerAktiv = True
        frmZitherSprache.SprachUmschaltungZitherScanner()
        ' This one flag decides the rest of the start: whether the output copy is written, whether
        ' the Test folder is created here, which menus and group boxes show, whether
        ' LupeBildZeichnen draws at once or leaves it to Timer1, and whether Timer1 marks the
        ' sheet.
        ScannerNormalBetrieb = True            'False = Test-Betrieb mit Test-Menüs und Test-Dateien
        ' Derived rather than set on its own: with ScannerNormalBetrieb True this is False, so
        ' only a test run writes the copy.
        ScannerAusgabeDatei = Not ScannerNormalBetrieb   'nur im Test eine Kopie als (sc)-Datei schreiben

        'Grauwerte und Schwellwerte
        GrauWertWeiss = 255
        GrauWertSchwarz = 0
        ' The grey pixels of the stored patterns lie between 65 and 190, i.e. inside 0 + 64 and
        ' 255 - 64, so the tolerance is 64.
        GrauToleranz = 64
        ' The pattern output gets its own field with the same 64, so both treat the grey values
        ' from 65 to 190 alike.
        GrauToleranzMusterAusgabe = 64
        ' The start threshold is the number the label holds when the form opens, so the label must
        ' contain integer text or CInt raises an error; a stored threshold replaces
        ' SchwelleSchwarzWeiss further down but not this start value.
        SchwelleSchwarzWeissInit = CInt(lblSchwellWert.Text)
        SchwelleSchwarzWeiss = SchwelleSchwarzWeissInit
        MinTextFeldHöhe = 5

        ProgressBarAnfang = ProgressBar1.Minimum
        ' Cached from the bar's design limits: Minimum 0 and Maximum 100 give ProgressBarAnfang 0
        ' and ProgressBarBereich 100.
        ProgressBarBereich = ProgressBar1.Maximum - ProgressBar1.Minimum

        'Vorgaben: 0 = automatisch erkennen
        AkkordBereichVorgabe = 0
        AkkordSchräge = 0
        ' The slant AkkordLageSetzen copies into AkkordSchräge for the kursiv chord items; every
        ' other item sets 0.
        AkkordKursivSchräge = 0.2
        ScannerNotenTypVorgabe = 0

        'Notenbereich auf dem Zitherblatt, wie beim XML-Import auf das Raster gerundet
        BildXAnfang = Math.Floor((NotenAnfangX + 5 + xRaster / 2) / xRaster) * xRaster
        ' Floor((x + xRaster / 2) / xRaster) * xRaster rounds x to the nearest raster multiple,
        ' halves upwards: with a raster of 10, 137 gives Floor(14.2) * 10 = 140 and 134 gives
        ' Floor(13.9) * 10 = 130.
        BildXEnde = Math.Floor((NotenLinienLänge - NotenBlattLinkerRand - 25 + xRaster / 2) / xRaster) * xRaster
        BildxAbstNoten = 40

        'Bild-Anzeige
        xOffsetSchritt = 200
        ' One scroll step moves the view 200 image pixels sideways or 60 down;
        ' BildLaufleistenSetzen divides the hidden part of the picture by these to size the bars.
        yOffsetSchritt = 60
        ' Lupe is the magnification: 1 in the original view, 1, 2, 4 or 6 in the magnifier views,
        ' where the mouse mapping divides by it.
        Lupe = 1
        BildOffsetX = 0
        BildOffsetY = 0
        ' 0 means no frame is being drawn; the first click into the picture falls into Case Else
        ' of PictureBox1_MouseClick and starts one.
        MausAktion = 0
        ' With BildBereit False the mouse, threshold and timer handlers do nothing, which also
        ' keeps the scroll bar assignment further down from redrawing.
        BildBereit = False
        BildBedienungAktiv = False
        ' A picture of an earlier scanner window is not taken over.
        BildNeu = Nothing
        BildKorr = Nothing
        PictureBox1.Image = Nothing
        NeuZeichnenStart = False
        NeuMarkierenStart = False
        ZeilenAusgabe = 0
        ZeilenBereichAktiv = False
        TestAnzeige = ""
        ' An empty StopName means no stop point is wanted; PictureBox1_MouseClick takes a stop
        ' point only while StopName is not empty.
        StopName = ""

        'Pfade: Test-Ordner neben der Einstellungs-Datei des Programms
        If ScannerPfad = "" Then ScannerPfad = Pfad
        ' The Test folder sits beside the file named in ZitherEinstellungen and ends with a
        ' separator, so the settings file name can be appended as plain text.
        PfadTest = System.IO.Path.Combine(System.IO.Path.GetDirectoryName(ZitherEinstellungen), "Test") & System.IO.Path.DirectorySeparatorChar
        ScannerEinstellungen = PfadTest & "ZitherScannerEinstellungen.txt"
        ' Without a settings file the defaults set above stay in force.
        If My.Computer.FileSystem.FileExists(ScannerEinstellungen) Then
            Try
                ' The stored threshold, chord presets, note type and ScannerPfad overwrite the
                ' defaults, so a stored ScannerPfad wins over the program path taken just above.
                Call ScannerEinstellungLesen()
            Catch ex As Exception
                ' FileClose with no argument closes every file opened with FileOpen, the half-read
                ' settings file included; fields read before the error keep their new values, the
                ' later ones their defaults.
                FileClose()
            End Try
        End If
        ' In normal mode the folder is not made here; ScannerEinstellungSchreiben creates it
        ' itself before writing.
        If Not ScannerNormalBetrieb Then My.Computer.FileSystem.CreateDirectory(PfadTest)

        ' The value must lie between the scroll bar's Minimum and Maximum, or the bar raises
        ' ArgumentOutOfRangeException; the ValueChanged event this fires only stores the value
        ' again, since BildBereit is False.
        hscSchwellWert.Value = SchwelleSchwarzWeiss
        lblSchwellWert.Text = SchwelleSchwarzWeiss
        Call TestGrafikEinstellungSetzen()

        'Normalbetrieb: nur die Bedienung für das Einlesen zeigen
        mnuUntersuchen.Visible = Not ScannerNormalBetrieb
        mnuTestAnzeige.Visible = Not ScannerNormalBetrieb
        ToolStripSeparator5.Visible = Not ScannerNormalBetrieb
        mnuAusgabeMusterNeu.Visible = Not ScannerNormalBetrieb
        mnuAusgabeMusterNeuRand.Visible = Not ScannerNormalBetrieb
        mnuAusgabeMusterDaten.Visible = Not ScannerNormalBetrieb
        gbxBildInfo.Visible = Not ScannerNormalBetrieb
        panTestGrafik.Visible = Not ScannerNormalBetrieb
        lblTest.Visible = Not ScannerNormalBetrieb
        butNeuZeichnen.Visible = Not ScannerNormalBetrieb
        gbxAnzeige.Visible = Not ScannerNormalBetrieb
        gbxSuchParameter.Visible = Not ScannerNormalBetrieb
        gbxZeilenBereich.Visible = Not ScannerNormalBetrieb
        gbxBildInfoNeu.Visible = ScannerNormalBetrieb
        gbxDekoderInfo.Visible = ScannerNormalBetrieb
        lblBildInfoNeu.Text = ""
        lblDekoderInfo.Text = ""

        ' Selects the original view for the next picture; when it is already checked no
        ' CheckedChanged event fires, and nothing needs drawing yet because no picture is ready.
        optLupeOriginal.Checked = True
        ' From here on Timer1_Tick polls NeuZeichnenStart and NeuMarkierenStart, the flags through
        ' which the handlers ask for redraws.
        Timer1.Enabled = True

    End Sub

    '-----------------------------------------------------------------------------------
    ' Einstellungen des Scanners (Test-Einstellungen)
    '-----------------------------------------------------------------------------------
    Public Sub ScannerEinstellungSchreiben()

        ' Creating a folder that already exists raises no error, so this runs on every save.
        My.Computer.FileSystem.CreateDirectory(PfadTest)
        ' FreeFile hands out the next unused file number, so this does not clash with other files
        ' opened through FileOpen.
        Dim Datei As Integer = FreeFile()
        ' The order of the WriteLine calls is the file layout; ScannerEinstellungLesen reads the
        ' same order.
        FileOpen(Datei, ScannerEinstellungen, OpenMode.Output)
        WriteLine(Datei, TestGrafikEinstellung)
        WriteLine(Datei, SchwelleSchwarzWeiss)
        ' Both chord values share one line, separated by a comma, and Input still reads them as
        ' two fields; WriteLine puts strings such as ScannerPfad in quotes, so a path containing
        ' commas comes back whole.
        WriteLine(Datei, AkkordBereichVorgabe, AkkordSchräge)
        WriteLine(Datei, ScannerNotenTypVorgabe)
        WriteLine(Datei, ScannerPfad)
        FileClose(Datei)

    End Sub

    ''' <summary>
    ''' Reads the six fields back in the order ScannerEinstellungSchreiben wrote them, each
    ''' converted to the type of its target field; a missing or unconvertible field raises an error
    ''' that ScannerStarten catches, and its FileClose() then closes the file left open here.
    ''' </summary>
    Private Sub ScannerEinstellungLesen()

        Dim Datei As Integer = FreeFile()
        FileOpen(Datei, ScannerEinstellungen, OpenMode.Input)
        Input(Datei, TestGrafikEinstellung)
        Input(Datei, SchwelleSchwarzWeiss)
        Input(Datei, AkkordBereichVorgabe)
        Input(Datei, AkkordSchräge)
        Input(Datei, ScannerNotenTypVorgabe)
        Input(Datei, ScannerPfad)
        FileClose(Datei)

    End Sub

    '-----------------------------------------------------------------------------------
    ' Datei-Name vom Pfad und die Extension vom ScannerDateiNameOhneExt abtrennen
    '-----------------------------------------------------------------------------------
    Public Sub ScannerPfadDateiNameTrennen()
        Dim n As Integer
        Dim s As String

        s = ScannerPfadUndDateiName
        ' Same split as PfadDateiNameTrennen, with the separator of the running system.
        n = s.LastIndexOf(System.IO.Path.DirectorySeparatorChar)

        ' Without a separator ScannerPfad and ScannerDateiName keep their earlier values; with a
        ' backslash separator, Noten\Lied.bmp gives n = 5, ScannerPfad = the first 6 characters
        ' "Noten\" and ScannerDateiName = the 14 - 5 - 1 = 8 characters "Lied.bmp".
        If Not n < 0 Then
            ScannerPfad = s.Substring(0, n + 1)
            ScannerDateiName = s.Substring(n + 1, Len(s) - n - 1)
        End If

        s = ScannerDateiName
        ' The last dot counts, so "a.b.bmp" gives "a.b"; a name without a dot leaves
        ' ScannerDateiNameOhneExt unchanged.
        n = s.LastIndexOf(".")
        If Not n < 0 Then ScannerDateiNameOhneExt = s.Substring(0, n)

    End Sub

    '-----------------------------------------------------------------------------------
    ' Bilddatei-Array (Bmp mit Kopf) in ein Bild umwandeln
    '-----------------------------------------------------------------------------------
    Public Function ByteArrayToBild(ByVal BildArray() As Byte) As Bitmap

        ' The Bitmap is copied so that the stream can be closed; an image read from a stream
        ' needs the stream for as long as it lives.
        Dim Speicher As New System.IO.MemoryStream(BildArray)
        ' The array must be a complete image file with its header, like the file bytes
        ' NotenBlattÖffnen reads; the Bitmap constructor raises ArgumentException otherwise.
        Dim BildTemp As New Bitmap(Speicher)
        ' The copy is a new 32-bit ARGB bitmap of the same size; the file's own pixel layout
        ' remains in the byte arrays.
        ByteArrayToBild = New Bitmap(BildTemp)
        BildTemp.Dispose()
        Speicher.Close()

    End Function

    '-----------------------------------------------------------------------------------
    ' Das gescannte Stück ins Hauptfenster übernehmen
    '-----------------------------------------------------------------------------------
    Public Sub AusgabeZither()
        Dim i As Integer
        Dim w As Integer
        Dim NotenPosition As Integer
        Dim NameOhneExt As String

        ' The main window's arrays are cleared first, so entries beyond the new note count, and
        ' column 8, which the copy never writes, are zero.
        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(Sort, 0, Sort.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)

        StückName = BildStückName
        Komponist = BildKomponist
        ZitherBeideStimmen = "nein"
        ' Both voices get the same spacing and the same height from the ZitherBlatt values.
        ZBLinkerRand = ZitherBlattLinkerRand
        ZBUntererRand = ZitherBlattUntererRand
        ZBNotenAbstand1 = ZitherBlattNotenabstand
        ZBNotenAbstand2 = ZitherBlattNotenabstand
        ZBNotenHöhe1 = ZitherBlattNotenHöhe
        ZBNotenHöhe2 = ZitherBlattNotenHöhe
        DiverseFunktionen = 0
        SuchBitIstwert = 0
        Array.Clear(TextFeldBelegt, 0, TextFeldBelegt.Length)
        ZitherText.TextFeldArrayInit()

        ' The same rules as AusgabeDatei: keys outside -4..4 become C (0), time signatures of 0 or
        ' less become 1/1 (11).
        For i = 1 To 9
            If BildTonart(i) >= -4 And BildTonart(i) <= 4 Then
                Tonart(i) = BildTonart(i)
            Else
                Tonart(i) = 0
            End If
            If BildTaktart(i) > 0 Then
                Taktart(i) = BildTaktart(i)
            Else
                Taktart(i) = 11
            End If
        Next

        ' Notes in BildSort order; the first line of 10 or more ends the transfer, line 0 is
        ' skipped and the voice (column 9) is capped at 2, as in AusgabeDatei.
        NotenPosition = 0
        ' The copy keeps BildSort's order, which is why Sort can simply map each position to
        ' itself.
        For i = 1 To BildNotenBildMax
            If BildNotenBild(BildSort(i), 1) >= 10 Then Exit For
            If BildNotenBild(BildSort(i), 1) > 0 And NotenPosition < SpeicherVoll Then
                NotenPosition = NotenPosition + 1
                For w = 1 To 7
                    NotenBild(NotenPosition, w) = BildNotenBild(BildSort(i), w)
                Next
                If BildNotenBild(BildSort(i), 9) > 2 Then
                    ' A voice value of 3 or 12 becomes 2; 0, 1 and 2 pass unchanged.
                    NotenBild(NotenPosition, 9) = 2
                Else
                    NotenBild(NotenPosition, 9) = BildNotenBild(BildSort(i), 9)
                End If
                Sort(NotenPosition) = NotenPosition
            End If
        Next

        ' pNotenBildMax is the count and pNotenBild the next free slot: 12 copied notes give 12
        ' and 13, an empty result gives 0 and 1.
        pNotenBildMax = NotenPosition
        pNotenBild = NotenPosition + 1
        StimmeBezeichnung1 = StimmeBezeichnung1Default
        StimmeBezeichnung2 = StimmeBezeichnung2Default
        StatusDatenVorhanden = True
        ' 12 is the value mnuBearbeitenZusammenfügen sets for joined voices; it picks the tag
        ' under which the piece is saved.
        If BildStimme = 12 Then
            StatusSpeichernUnter = "ScannerZusammen"
        Else
            StatusSpeichernUnter = "ScannerDatei"
        End If
        ' The transferred piece counts as unchanged until it is edited in the main window.
        DatenGeändert = False
        ZitherBlattAktiv = False
        RasterBlattAktiv = False

        ObersteZeile = 1
        AkkordQuelleKorrigiert = False
        AnsichtErsteStimme = True
        AnsichtZweiteStimme = True
        AnsichtNotenGerecht = False
        'Menu-Einträge freigeben
        AlleMenuEnabled()

        NotenBlattRetten()
        ' Joined voices are named after voice 1, as in AusgabeDatei.
        NameOhneExt = ScannerDateiNameOhneExt
        ' BildDateiName1 > "" holds for any non-empty name, so voice 1's file name is used
        ' whenever one was read.
        If BildStimme = 12 And BildDateiName1 > "" Then NameOhneExt = BildDateiName1
        ' ScannerPfad "Noten\" and the name "Lied" give "Noten\Lied.zit", in the folder of the
        ' last scanned or read file.
        PfadUndDateiName = ScannerPfad & NameOhneExt & ".zit"
        ' The name is split again for the main window's fields, and only then does TitelSchreiben
        ' show it.
        PfadDateiNameTrennen()
        TitelSchreiben()
        AnsichtOriginalEinschalten()
        StatusStückBearbeiten = True

    End Sub

    '=========================================
    '    Datei-Menu
    '=========================================
    Private Sub mnuDateiÖffnenNeu_Click(sender As Object, e As EventArgs) Handles mnuDateiÖffnenNeu.Click
        OpenFileDialog1.InitialDirectory = ScannerPfad
        OpenFileDialog1.FileName = ""
        ' The BMP entry comes first and is preselected; the dialog starts in ScannerPfad, from the
        ' previous file or the settings.
        OpenFileDialog1.Filter = "Bmp-Dateien (*.bmp)|*.bmp|Alle Dateien (*.*)|*.*"
        If OpenFileDialog1.ShowDialog() = DialogResult.OK Then
            ScannerPfadUndDateiName = OpenFileDialog1.FileName
            Call NotenBlattÖffnen()
        End If
    End Sub

    ''' <summary>
    ''' Reads the BMP named in ScannerPfadUndDateiName, fills the grey and black/white arrays and
    ''' shows it. A file that is not a usable BMP ends in BildDatenSetzen's message and leaves no
    ''' picture ready.
    ''' </summary>
    Public Sub NotenBlattÖffnen()

        ' Cleared first, so the mouse, scroll and timer handlers leave the picture alone while it
        ' is replaced; after a file error both stay False.
        BildBereit = False
        BildBedienungAktiv = False
        Call ScannerPfadDateiNameTrennen()
        ' A missing or unreadable file raises an exception from ReadAllBytes that this method does
        ' not catch.
        Bild = System.IO.File.ReadAllBytes(ScannerPfadUndDateiName)
        BildGrösse = Bild.Length

        Call BildDatenSetzen()
        ' DateiFehler comes from BildDatenSetzen; on an error none of the arrays or pictures below
        ' are replaced.
        If DateiFehler Then Exit Sub

        ' The preview arrays start as full copies, because the preview routines fill them only
        ' from BildAnfang on and keep the header.
        BildOhneLinienArray = Bild.Clone()
        ' Clone returns an Object; Option Strict Off lets it be assigned to the byte array without
        ' a cast.
        BildKorrArray = Bild.Clone()
        BildNeu = ByteArrayToBild(Bild)
        ' Without BildKorr, optLupeOriginal_CheckedChanged shows BildNeu until a black/white
        ' picture is made again.
        BildKorr = Nothing
        ' With BildTypNeu True a threshold change recomputes the black/white values but leaves the
        ' shown picture alone.
        BildTypNeu = True

        Call ArrayLöschen()
        Call GrauBildMachen()

        BildStimme = 0
        BildStückName = ""
        BildKomponist = ""
        MausAktion = 0
        mnuUntersuchenAusgabeOhneDekodierung.Enabled = False
        Call TestAnzeigeSchreiben()

        ' BildBereit turns True only after all arrays and BildNeu are set.
        BildBereit = True
        PictureBox1.Image = BildNeu
        ' Checking an option that is already checked raises no CheckedChanged event, so the scroll
        ' bars are reset directly; otherwise optLupeOriginal_CheckedChanged shows the picture and
        ' resets them.
        If optLupeOriginal.Checked Then
            Call BildLaufleistenSetzen()
        Else
            optLupeOriginal.Checked = True
        End If

    End Sub

    Private Sub mnuDateiStimme1Lesen_Click(sender As Object, e As EventArgs) Handles mnuDateiStimme1Lesen.Click
        ' BildStimme is set before the dialog and stays set even when the dialog is cancelled.
        BildStimme = 1
        If StimmeDateiWählen() Then
            Call BildZitherDateiLesen()
            Call BildNotenBildSti1Ausschreiben("Stimme1")
        End If
    End Sub

    Private Sub mnuDateiStimme2Lesen_Click(sender As Object, e As EventArgs) Handles mnuDateiStimme2Lesen.Click
        BildStimme = 2
        If StimmeDateiWählen() Then
            Call BildZitherDateiLesen()
            Call BildNotenBildSti2Ausschreiben("Stimme2")
        End If
    End Sub

    ''' <summary>
    ''' Returns False on Cancel, since the function value starts False and is set only on OK; the
    ''' chosen .zit name goes into ScannerPfadUndDateiName, the field the BMP dialog also fills.
    ''' </summary>
    Private Function StimmeDateiWählen() As Boolean
        OpenFileDialog2.InitialDirectory = ScannerPfad
        OpenFileDialog2.FileName = ""
        OpenFileDialog2.Filter = "Zither-Dateien (*.zit)|*.zit|Alle Dateien (*.*)|*.*"
        If OpenFileDialog2.ShowDialog() = DialogResult.OK Then
            ScannerPfadUndDateiName = OpenFileDialog2.FileName
            StimmeDateiWählen = True
        End If
    End Function

    Private Sub mnuDateiBeenden_Click(sender As Object, e As EventArgs) Handles mnuDateiBeenden.Click
        Me.Close()
        frmZither.Activate()
    End Sub

    '=========================================
    '    Bearbeiten-Menu
    '=========================================
    Private Sub mnuBearbeitenZusammenfügen_Click(sender As Object, e As EventArgs) Handles mnuBearbeitenZusammenfügen.Click
        ' Must be set before AusgabeZither, which reads BildStimme for the save tag and the file
        ' name.
        BildStimme = 12
        Call BildStimmenZusammenFügen()
        Call BildNotenBildZusammenAusschreiben("Zusammen")
        ' Each Bearbeiten action ends the same way: the result goes into the main window first,
        ' then to AusgabeDatei.
        Call AusgabeZither()
        Call AusgabeDatei("")
    End Sub

    Private Sub mnuBearbeitenStimmenReduzieren_Click(sender As Object, e As EventArgs) Handles mnuBearbeitenStimmenReduzieren.Click
        Call StimmenReduzieren()
        Call AusgabeZither()
        Call AusgabeDatei("")
    End Sub

    Private Sub mnuBearbeitenAkkordeLöschen_Click(sender As Object, e As EventArgs) Handles mnuBearbeitenAkkordeLöschen.Click
        Call AkkordeLöschen()
        Call AusgabeZither()
        Call AusgabeDatei("")
    End Sub

    '=========================================
    '    Ausgabe-Menu: Noten suchen und ausgeben
    '=========================================
    Private Sub mnuAusgabNotenDatenZeilen123_Click(sender As Object, e As EventArgs) Handles mnuAusgabNotenDatenZeilen123.Click
        ' Each of these handlers stores the number from its own menu name in ZeilenAusgabe and
        ' starts the same full run.
        ZeilenAusgabe = 123
        Call NotenBlattScannen()
    End Sub

    Private Sub mnuAusgabNotenDatenZeilen1234_Click(sender As Object, e As EventArgs) Handles mnuAusgabNotenDatenZeilen1234.Click
        ZeilenAusgabe = 1234
        Call NotenBlattScannen()
    End Sub

    Private Sub mnuAusgabNotenDatenZeilen135_Click(sender As Object, e As EventArgs) Handles mnuAusgabNotenDatenZeilen135.Click
        ZeilenAusgabe = 135
        Call NotenBlattScannen()
    End Sub

    Private Sub mnuAusgabNotenDatenZeilen246_Click(sender As Object, e As EventArgs) Handles mnuAusgabNotenDatenZeilen246.Click
        ZeilenAusgabe = 246
        Call NotenBlattScannen()
    End Sub

    Private Sub mnuAusgabNotenDatenZeilen1245_Click(sender As Object, e As EventArgs) Handles mnuAusgabNotenDatenZeilen1245.Click
        ZeilenAusgabe = 1245
        Call NotenBlattScannen()
    End Sub

    Private Sub mnuAusgabNotenDatenZeilen147_Click(sender As Object, e As EventArgs) Handles mnuAusgabNotenDatenZeilen147.Click
        ZeilenAusgabe = 147
        Call NotenBlattScannen()
    End Sub

    Private Sub mnuAusgabNotenDatenZeilen258_Click(sender As Object, e As EventArgs) Handles mnuAusgabNotenDatenZeilen258.Click
        ZeilenAusgabe = 258
        Call NotenBlattScannen()
    End Sub

    ''' <summary>
    ''' The whole run for the rows chosen in ZeilenAusgabe: find the staff lines, remove them,
    ''' match the patterns; NotenBlattUntersuchen ends in NotenBlattKorrigieren and AusgabeZither.
    ''' </summary>
    Public Sub NotenBlattScannen()
        ' Nothing happens until NotenBlattÖffnen has a picture ready.
        If Not BildBereit Then Exit Sub
        ProgressBar1.Visible = True
        lblFortSchritt.Visible = True
        ' Reset for this run; the Abbrechen menu item and butAbbruch set it again.
        Abbruch = False
        Call NotenLinienSuchen()
        ' If NotenLinienSuchen set Abbruch, removing the lines and matching the patterns are
        ' skipped.
        If Not Abbruch Then
            Call NotenLinienEntfernen()
            Call NotenBlattUntersuchen()
        End If
        ' From now on, even after an abort, threshold changes replace the shown picture with the
        ' black/white one.
        BildTypNeu = False
        ProgressBar1.Visible = False
        lblFortSchritt.Visible = False
    End Sub

    Private Sub mnuAusgabeZeilenBereich_Click(sender As Object, e As EventArgs) Handles mnuAusgabeZeilenBereich.Click
        ' The next run asks for the row range (ZeilenBereichKontrollieren clears the flag).
        ZeilenBereichAktiv = True
    End Sub

    ' Akkord Lage: 1 oben, 2 unten, 3 keine, 4 Bassnoten; kursiv as after the question in AkkordYAbweichungBestimmen.
    Private Sub AkkordLageSetzen(ByVal Bereich As Integer, ByVal Kursiv As Boolean)
        AkkordBereichVorgabe = Bereich
        ' Kursiv True with the default 0.2 sets AkkordSchräge to 0.2; False sets 0.
        If Kursiv Then AkkordSchräge = AkkordKursivSchräge Else AkkordSchräge = 0
    End Sub

    Private Sub mnuAusgabeAkkordLageOben_Click(sender As Object, e As EventArgs) Handles mnuAusgabeAkkordLageOben.Click
        Call AkkordLageSetzen(1, False)
    End Sub

    Private Sub mnuAusgabeAkkordLageObenKursiv_Click(sender As Object, e As EventArgs) Handles mnuAusgabeAkkordLageObenKursiv.Click
        Call AkkordLageSetzen(1, True)
    End Sub

    Private Sub mnuAusgabeAkkordLageUnten_Click(sender As Object, e As EventArgs) Handles mnuAusgabeAkkordLageUnten.Click
        Call AkkordLageSetzen(2, False)
    End Sub

    Private Sub mnuAusgabeAkkordLageUntenKursiv_Click(sender As Object, e As EventArgs) Handles mnuAusgabeAkkordLageUntenKursiv.Click
        Call AkkordLageSetzen(2, True)
    End Sub

    Private Sub mnuAusgabeAkkordLageKeine_Click(sender As Object, e As EventArgs) Handles mnuAusgabeAkkordLageKeine.Click
        Call AkkordLageSetzen(3, False)
    End Sub

    Private Sub mnuAusgabeAkkordLageBassNoten_Click(sender As Object, e As EventArgs) Handles mnuAusgabeAkkordLageBassNoten.Click
        Call AkkordLageSetzen(4, False)
    End Sub

    Private Sub mnuAusgabeNotenTypNormal_Click(sender As Object, e As EventArgs) Handles mnuAusgabeNotenTypNormal.Click
        ' 1 and 2 override the automatic recognition (0); ScannerEinstellungSchreiben saves the
        ' choice with the other test settings.
        ScannerNotenTypVorgabe = 1
    End Sub

    Private Sub mnuAusgabeNotenTypChorNoten_Click(sender As Object, e As EventArgs) Handles mnuAusgabeNotenTypChorNoten.Click
        ScannerNotenTypVorgabe = 2
    End Sub

    Private Sub mnuAusgabeAbbrechen_Click(sender As Object, e As EventArgs) Handles mnuAusgabeAbbrechen.Click
        ' Both only set the flag; NotenBlattScannen reads it after the staff line search.
        Abbruch = True
    End Sub

    Private Sub butAbbruch_Click(sender As Object, e As EventArgs) Handles butAbbruch.Click
        Abbruch = True
    End Sub

    Private Sub mnuAusgabeMusterNeu_Click(sender As Object, e As EventArgs) Handles mnuAusgabeMusterNeu.Click
        Call MusterAusgabe(0, 0)
    End Sub

    Private Sub mnuAusgabeMusterNeuRand_Click(sender As Object, e As EventArgs) Handles mnuAusgabeMusterNeuRand.Click
        ' One white column and row around the pattern, as in the stored patterns.
        Call MusterAusgabe(1, 1)
    End Sub

    Private Sub mnuAusgabeMusterDaten_Click(sender As Object, e As EventArgs) Handles mnuAusgabeMusterDaten.Click
        Call MusterDatenAusschreiben()
    End Sub

    '=========================================
    '    Untersuchen-Menu (Test: Schritt für Schritt)
    '=========================================
    Private Sub mnuUntersuchenNotenLinienSuchen_Click(sender As Object, e As EventArgs) Handles mnuUntersuchenNotenLinienSuchen.Click
        ' These test steps run one at a time; unlike NotenBlattScannen they neither reset Abbruch
        ' nor show the progress bar.
        If BildBereit Then Call NotenLinienSuchen()
    End Sub

    Private Sub mnuUntersuchenNotenLinienEntfernen_Click(sender As Object, e As EventArgs) Handles mnuUntersuchenNotenLinienEntfernen.Click
        If BildBereit Then Call NotenLinienEntfernen()
    End Sub

    Private Sub mnuUntersuchenMusterVergleich_Click(sender As Object, e As EventArgs) Handles mnuUntersuchenMusterVergleich.Click
        If BildBereit Then Call NotenBlattUntersuchen()
    End Sub

    Private Sub mnuUntersuchenAusgabeOhneDekodierung_Click(sender As Object, e As EventArgs) Handles mnuUntersuchenAusgabeOhneDekodierung.Click
        ' The note image is generated first, then NotenBlattKorrigieren runs, the step that
        ' NotenBlattUntersuchen also ends in.
        Call BildNotenBildGenerieren()
        Call NotenBlattKorrigieren()
    End Sub

    Private Sub mnuUntersuchenStoppunktSetzen_Click(sender As Object, e As EventArgs) Handles mnuUntersuchenStoppunktSetzen.Click
        ' The next click into the picture stores the stop point.
        StopName = "Stoppunkt"
        ' With the found flag cleared, PictureBox1_MouseClick takes the next click as the stop
        ' point instead of a frame corner.
        StopPunktGefunden = False
    End Sub

    '=========================================
    '    Bild-Anzeige
    '=========================================
    Private Sub butSWBild_Click(sender As Object, e As EventArgs) Handles butSWBild.Click
        If Not BildBereit Then Exit Sub
        ' The grey values are turned to black/white with the current threshold before the picture
        ' is built from them.
        Call BildGrauWertZuSchwarzWeiss()
        Call SWBildZeigen()
    End Sub

    Private Sub SWBildZeigen()
        ' BildKorrArray keeps the header from the file copy made in NotenBlattÖffnen, so
        ' ByteArrayToBild can read it as a whole BMP.
        Call GrauWertZuBildKorrArray()
        BildKorr = ByteArrayToBild(BildKorrArray)
        ' Marks the black/white picture as the one the original view shows.
        BildTypNeu = False
        ' In a magnifier view, checking the original option shows BildKorr through
        ' optLupeOriginal_CheckedChanged, since BildTypNeu is now False.
        If optLupeOriginal.Checked Then
            PictureBox1.Image = BildKorr
        Else
            optLupeOriginal.Checked = True
        End If
    End Sub

    Private Sub hscSchwellWert_ValueChanged(sender As Object, e As EventArgs) Handles hscSchwellWert.ValueChanged
        SchwelleSchwarzWeiss = hscSchwellWert.Value
        lblSchwellWert.Text = hscSchwellWert.Value
        ' The black/white picture shown follows the threshold; the original picture does not
        ' depend on it.
        If BildBereit Then
            Call BildGrauWertZuSchwarzWeiss()
            If optLupeOriginal.Checked Then
                ' The original view swaps pictures only when it already shows the black/white one;
                ' a magnifier view is redrawn each time.
                If Not BildTypNeu Then Call SWBildZeigen()
            Else
                Call LupeBildZeichnen()
            End If
        End If
    End Sub

    Private Sub butTestGrafikOk_Click(sender As Object, e As EventArgs) Handles butTestGrafikOk.Click
        Call TestGrafikEinstellungZusammenstellen()
        NeuMarkierenStart = True
    End Sub

    Private Sub optLupeOriginal_CheckedChanged(sender As Object, e As EventArgs) Handles optLupeOriginal.CheckedChanged
        If optLupeOriginal.Checked Then
            Lupe = 1
            ' AutoSize makes the box as large as its image, so PictureBox1.Width and Height in the
            ' scroll handlers are the image size.
            PictureBox1.AutoSize = True
            ' The black/white picture is shown only while one exists and BildTypNeu is False;
            ' otherwise the original.
            If BildTypNeu Or BildKorr Is Nothing Then
                PictureBox1.Image = BildNeu
            Else
                PictureBox1.Image = BildKorr
            End If
            Call BildLaufleistenSetzen()
            NeuMarkierenStart = True
        End If
    End Sub

    Private Sub optLupeMal1_CheckedChanged(sender As Object, e As EventArgs) Handles optLupeMal1.CheckedChanged
        If optLupeMal1.Checked Then
            ' Lupe 1 here differs from the original view: the picture is drawn point by point
            ' rather than set as the control's image.
            Lupe = 1
            Call LupeEinstellen()
        End If
    End Sub

    Private Sub optLupeMal2_CheckedChanged(sender As Object, e As EventArgs) Handles optLupeMal2.CheckedChanged
        If optLupeMal2.Checked Then
            Lupe = 2
            Call LupeEinstellen()
        End If
    End Sub

    Private Sub optLupeMal4_CheckedChanged(sender As Object, e As EventArgs) Handles optLupeMal4.CheckedChanged
        If optLupeMal4.Checked Then
            Lupe = 4
            Call LupeEinstellen()
        End If
    End Sub

    Private Sub optLupeMal6_CheckedChanged(sender As Object, e As EventArgs) Handles optLupeMal6.CheckedChanged
        If optLupeMal6.Checked Then
            Lupe = 6
            Call LupeEinstellen()
        End If
    End Sub

    Private Sub LupeEinstellen()
        ' PunkteZeichnen draws on the control's surface; without an image the control's own
        ' repaint does not cover the drawing.
        PictureBox1.Image = Nothing
        Call BildLaufleistenSetzen()
        Call LupeBildZeichnen()
    End Sub

    Private Sub LupeBildZeichnen()
        If Not BildBereit Then Exit Sub
        ' In normal mode nothing redraws by itself (BildNeuZeichnen draws only in the test), so the
        ' chosen view is drawn at once.
        If ScannerNormalBetrieb Then
            Call PunkteZeichnen()
        Else
            ' In test mode the drawing is left to Timer1_Tick, which calls BildNeuZeichnen.
            NeuZeichnenStart = True
        End If
    End Sub

    ''' <summary>
    ''' Scroll maxima for the view shown, in steps of xOffsetSchritt/yOffsetSchritt image pixels,
    ''' and both offsets back to 0.
    ''' </summary>
    Private Sub BildLaufleistenSetzen()
        Dim Sichtbar As Integer

        ' Disabled first, so the Value assignments below do not run the scroll handlers with
        ' half-set offsets.
        BildBedienungAktiv = False
        BildOffsetX = 0
        BildOffsetY = 0
        PictureBox1.Location = New System.Drawing.Point(0, 0)
        hscBild.Value = 0
        vscBild.Value = 0
        ' Image pixels visible: panel size divided by the magnification, converted to Integer
        ' under Option Strict Off; a panel 800 wide with Lupe 4 shows 200.
        Sichtbar = Panel1.Width / Lupe
        If BildBreite > Sichtbar Then
            ' The hidden width in steps, plus one: an image 2000 wide with 800 visible gives (2000
            ' - 800) / 200 + 1 = 7.
            hscBild.Maximum = ((BildBreite - Sichtbar) / xOffsetSchritt) + 1
        Else
            hscBild.Maximum = 0
        End If
        Sichtbar = Panel1.Height / Lupe
        If BildHöhe > Sichtbar Then
            vscBild.Maximum = ((BildHöhe - Sichtbar) / yOffsetSchritt) + 1
        Else
            vscBild.Maximum = 0
        End If
        BildBedienungAktiv = BildBereit
    End Sub

    Private Sub hscBild_ValueChanged(sender As Object, e As EventArgs) Handles hscBild.ValueChanged
        If Not BildBedienungAktiv Then Exit Sub
        ' Bar value 3 gives an offset of 600 image pixels.
        BildOffsetX = hscBild.Value * xOffsetSchritt
        If optLupeOriginal.Checked Then
            ' Keeps the picture's right edge from moving inside the panel.
            If BildOffsetX > PictureBox1.Width - Panel1.Width Then BildOffsetX = PictureBox1.Width - Panel1.Width
            ' A picture narrower than the panel makes the limit negative; the offset goes back to
            ' 0.
            If BildOffsetX < 0 Then BildOffsetX = 0
            PictureBox1.Location = New System.Drawing.Point(0 - BildOffsetX, 0 - BildOffsetY)
            NeuMarkierenStart = True
        Else
            Call LupeBildZeichnen()
        End If
    End Sub

    Private Sub vscBild_ValueChanged(sender As Object, e As EventArgs) Handles vscBild.ValueChanged
        If Not BildBedienungAktiv Then Exit Sub
        BildOffsetY = vscBild.Value * yOffsetSchritt
        If optLupeOriginal.Checked Then
            ' The same limit vertically: the picture's bottom edge stays at or below the panel's
            ' bottom.
            If BildOffsetY > PictureBox1.Height - Panel1.Height Then BildOffsetY = PictureBox1.Height - Panel1.Height
            If BildOffsetY < 0 Then BildOffsetY = 0
            PictureBox1.Location = New System.Drawing.Point(0 - BildOffsetX, 0 - BildOffsetY)
            NeuMarkierenStart = True
        Else
            Call LupeBildZeichnen()
        End If
    End Sub

    Private Sub Timer1_Tick(sender As Object, e As EventArgs) Handles Timer1.Tick
        ' Redraws asked for by the handlers; skipped while PunkteZeichnen is still drawing.
        If ZeichnenAktiv Or Not BildBereit Then Exit Sub
        If NeuZeichnenStart Then
            ' Cleared before drawing, so a request made during the drawing is kept for the next
            ' tick.
            NeuZeichnenStart = False
            Call BildNeuZeichnen()
        End If
        If NeuMarkierenStart Then
            NeuMarkierenStart = False
            ' Marking runs only in test mode; in normal mode the request is just dropped.
            If Not ScannerNormalBetrieb Then Call NotenBlattMarkieren()
        End If
    End Sub

    '=========================================
    '    Maus im Bild
    '=========================================
    Private Sub PictureBox1_MouseMove(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseMove
        If Not BildBereit Then Exit Sub
        ' Inverse of PunkteZeichnen: screen = (image - offset) * Lupe. In the original view the
        ' picture box itself is moved, so e.X is already the image column.
        If optLupeOriginal.Checked Then
            MausPositionX = e.X
            MausPositionY = e.Y
        Else
            ' Lupe 4, e.X 101 and offset 200 give Floor(25.25) + 200 = 225.
            MausPositionX = Math.Floor(e.X / Lupe) + BildOffsetX
            MausPositionY = Math.Floor(e.Y / Lupe) + BildOffsetY
        End If
        ' Positions outside the picture, such as the empty part of a magnifier view, leave the
        ' info text unchanged and keep BildGrauWert within bounds.
        If MausPositionX >= 0 And MausPositionX < BildBreite And MausPositionY >= 0 And MausPositionY < BildHöhe Then
            GrauWertZahl = BildGrauWert(MausPositionX, MausPositionY)
            lblInfo.Text = "x=" & MausPositionX & "  y=" & MausPositionY & vbCrLf & "Grauwert=" & GrauWertZahl
            If StopPunktGefunden Then lblInfo.Text = lblInfo.Text & vbCrLf & StopName & ": x=" & StopPunktX & "  y=" & StopPunktY
        End If
    End Sub

    Private Sub PictureBox1_MouseClick(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseClick
        If Not BildBereit Then Exit Sub
        ' A pending stop point request takes the click, and nothing else happens.
        If StopName > "" And Not StopPunktGefunden Then
            StopPunktX = MausPositionX
            StopPunktY = MausPositionY
            StopPunktGefunden = True
            Exit Sub
        End If
        ' 11 = frame started, 12 = frame closed (both drawn in the x4/x6 view), 14 = after a
        ' search: the click places the corrected pattern.
        Select Case MausAktion
            ' The second click sets the far corner and closes the frame.
            Case 11
                MusterEndeX = MausPositionX
                MusterEndeY = MausPositionY
                MausAktion = 12
            ' In state 14 each click moves the corrected pattern's position, and MausAktion stays
            ' 14.
            Case 14
                MusterKorrAnfangX = MausPositionX
                MusterKorrAnfangY = MausPositionY
            ' Any other state, 0 and a closed frame (12) included, starts a new frame with both
            ' corners on the clicked point.
            Case Else
                MusterAnfangX = MausPositionX
                MusterAnfangY = MausPositionY
                MusterEndeX = MausPositionX
                MusterEndeY = MausPositionY
                MausAktion = 11
        End Select
        ' Magnifier views redraw, so the frame or the position shows at once.
        If Not optLupeOriginal.Checked Then Call LupeBildZeichnen()
    End Sub

End Class
