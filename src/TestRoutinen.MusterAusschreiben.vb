' Writes diagnostic text dumps of pattern data into fixed-name files under PfadTest, each call
' overwriting the previous file. One routine lists the correction factor and, for each named
' pattern, its maximum x and y extent, their product and that product divided by MusterKorrFaktor.
' The other two dump a band of rows from the two-dimensional arrays MusterKorrektur and
' MusterKopie as padded numbers, but only while ScannerNormalBetrieb is False. All three routines
' read module-level state that must already be filled, and they share the same pattern: take a
' free file number, open the file for output, write and close.
Partial Module TestRoutinen

    Public Sub MusterDatenAusschreiben()
        Dim FileNr As Integer
        Dim s As String

        ' FreeFile returns the next unused file number. FileOpen in Output mode then creates
        ' MusterDaten.txt or truncates it if it exists.
        FileNr = FreeFile()
        s = ""

        FileOpen(FileNr, PfadTest & "MusterDaten.txt", OpenMode.Output)

        ' The Korrektur entry shows the reciprocal of MusterKorrFaktor to three decimals, so a
        ' factor of 0.8 gives 1.250. Because vbCrLf is appended inside the string, this entry
        ' spans two lines before WriteLine adds its own line end. WriteLine encloses each string
        ' in double quotes, so every entry appears quoted, including the empty separator lines.
        WriteLine(FileNr, "Korrektur=" & Format(1.0F / MusterKorrFaktor, "0.000") & vbCrLf)
        WriteLine(FileNr, "") ' Leerzeile
        ' Every pattern line follows one scheme: the x and y maxima, their product as Grösse, and
        ' the product divided by MusterKorrFaktor and rounded to a whole number as Grösse_korr.
        ' For example, x=20, y=30 and a factor of 1.5 give Grösse=600 and Grösse_korr=400.
        WriteLine(FileNr, "ViolinSchlüssel x=" & xViolinSchlüsselMax & " y=" & yViolinSchlüsselMax & " Grösse=" & xViolinSchlüsselMax * yViolinSchlüsselMax & " Grösse_korr=" & Format(xViolinSchlüsselMax * yViolinSchlüsselMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "BassSchlüssel x=" & xBassSchlüsselMax & " y=" & yBassSchlüsselMax & " Grösse=" & xBassSchlüsselMax * yBassSchlüsselMax & " Grösse_korr=" & Format(xBassSchlüsselMax * yBassSchlüsselMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "") ' Leerzeile
        WriteLine(FileNr, "Takt24 x=" & xTakt24Max & " y=" & yTakt24Max & " Grösse=" & xTakt24Max * yTakt24Max & " Grösse_korr=" & Format(xTakt24Max * yTakt24Max / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "Takt34 x=" & xTakt34Max & " y=" & yTakt34Max & " Grösse=" & xTakt34Max * yTakt34Max & " Grösse_korr=" & Format(xTakt34Max * yTakt34Max / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "Takt44 x=" & xTakt44Max & " y=" & yTakt44Max & " Grösse=" & xTakt44Max * yTakt44Max & " Grösse_korr=" & Format(xTakt44Max * yTakt44Max / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "Takt64 x=" & xTakt64Max & " y=" & yTakt64Max & " Grösse=" & xTakt64Max * yTakt64Max & " Grösse_korr=" & Format(xTakt64Max * yTakt64Max / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "Takt38 x=" & xTakt38Max & " y=" & yTakt38Max & " Grösse=" & xTakt38Max * yTakt38Max & " Grösse_korr=" & Format(xTakt38Max * yTakt38Max / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "Takt68 x=" & xTakt68Max & " y=" & yTakt68Max & " Grösse=" & xTakt68Max * yTakt68Max & " Grösse_korr=" & Format(xTakt68Max * yTakt68Max / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "Takt98 x=" & xTakt98Max & " y=" & yTakt98Max & " Grösse=" & xTakt98Max * yTakt98Max & " Grösse_korr=" & Format(xTakt98Max * yTakt98Max / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "TaktC x=" & xTaktCMax & " y=" & yTaktCMax & " Grösse=" & xTaktCMax * yTaktCMax & " Grösse_korr=" & Format(xTaktCMax * yTaktCMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "TaktCI x=" & xTaktCIMax & " y=" & yTaktCIMax & " Grösse=" & xTaktCIMax * yTaktCIMax & " Grösse_korr=" & Format(xTaktCIMax * yTaktCIMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "Takt22 x=" & xTakt22Max & " y=" & yTakt22Max & " Grösse=" & xTakt22Max * yTakt22Max & " Grösse_korr=" & Format(xTakt22Max * yTakt22Max / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "Takt32 x=" & xTakt32Max & " y=" & yTakt32Max & " Grösse=" & xTakt32Max * yTakt32Max & " Grösse_korr=" & Format(xTakt32Max * yTakt32Max / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "") ' Leerzeile
        WriteLine(FileNr, "PauseGanz x=" & xPauseGanzMax & " y=" & yPauseGanzMax & " Grösse=" & xPauseGanzMax * yPauseGanzMax & " Grösse_korr=" & Format(xPauseGanzMax * yPauseGanzMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "PauseViertel x=" & xPauseViertelMax & " y=" & yPauseViertelMax & " Grösse=" & xPauseViertelMax * yPauseViertelMax & " Grösse_korr=" & Format(xPauseViertelMax * yPauseViertelMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "PauseAchtel x=" & xPauseAchtelMax & " y=" & yPauseAchtelMax & " Grösse=" & xPauseAchtelMax * yPauseAchtelMax & " Grösse_korr=" & Format(xPauseAchtelMax * yPauseAchtelMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "Triole x=" & xTrioleMax & " y=" & yTrioleMax & " Grösse=" & xTrioleMax * yTrioleMax & " Grösse_korr=" & Format(xTrioleMax * yTrioleMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "") ' Leerzeile
        WriteLine(FileNr, "NoteVoll x=" & xNoteVollMax & " y=" & yNoteVollMax & " Grösse=" & xNoteVollMax * yNoteVollMax & " Grösse_korr=" & Format(xNoteVollMax * yNoteVollMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "NoteLeer x=" & xNoteLeerMax & " y=" & yNoteLeerMax & " Grösse=" & xNoteLeerMax * yNoteLeerMax & " Grösse_korr=" & Format(xNoteLeerMax * yNoteLeerMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "NoteGanz x=" & xNoteGanzMax & " y=" & yNoteGanzMax & " Grösse=" & xNoteGanzMax * yNoteGanzMax & " Grösse_korr=" & Format(xNoteGanzMax * yNoteGanzMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "NoteLeerHalb x=" & xNoteLeerHalbMax & " y=" & yNoteLeerHalbMax & " Grösse=" & xNoteLeerHalbMax * yNoteLeerHalbMax & " Grösse_korr=" & Format(xNoteLeerHalbMax * yNoteLeerHalbMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "NoteGanzHalb x=" & xNoteGanzHalbMax & " y=" & yNoteGanzHalbMax & " Grösse=" & xNoteGanzHalbMax * yNoteGanzHalbMax & " Grösse_korr=" & Format(xNoteGanzHalbMax * yNoteGanzHalbMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "") ' Leerzeile
        WriteLine(FileNr, "TerzVoll x=" & xTerzVollMax & " y=" & yTerzVollMax & " Grösse=" & xTerzVollMax * yTerzVollMax & " Grösse_korr=" & Format(xTerzVollMax * yTerzVollMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "TerzLeer x=" & xTerzLeerMax & " y=" & yTerzLeerMax & " Grösse=" & xTerzLeerMax * yTerzLeerMax & " Grösse_korr=" & Format(xTerzLeerMax * yTerzLeerMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "TerzGanz x=" & xTerzGanzMax & " y=" & yTerzGanzMax & " Grösse=" & xTerzGanzMax * yTerzGanzMax & " Grösse_korr=" & Format(xTerzGanzMax * yTerzGanzMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "") ' Leerzeile
        WriteLine(FileNr, "SekundeVoll x=" & xSekundeVollMax & " y=" & ySekundeVollMax & " Grösse=" & xSekundeVollMax * ySekundeVollMax & " Grösse_korr=" & Format(xSekundeVollMax * ySekundeVollMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "SekundeVollHo x=" & xSekundeVollHoMax & " y=" & ySekundeVollHoMax & " Grösse=" & xSekundeVollHoMax * ySekundeVollHoMax & " Grösse_korr=" & Format(xSekundeVollHoMax * ySekundeVollHoMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "SekundeLeer x=" & xSekundeLeerMax & " y=" & ySekundeLeerMax & " Grösse=" & xSekundeLeerMax * ySekundeLeerMax & " Grösse_korr=" & Format(xSekundeLeerMax * ySekundeLeerMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "SekundeLeerHo x=" & xSekundeLeerHoMax & " y=" & ySekundeLeerHoMax & " Grösse=" & xSekundeLeerHoMax * ySekundeLeerHoMax & " Grösse_korr=" & Format(xSekundeLeerHoMax * ySekundeLeerHoMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "") ' Leerzeile
        WriteLine(FileNr, "VorzKreuz x=" & xVorzKreuzMax & " y=" & yVorzKreuzMax & " Grösse=" & xVorzKreuzMax * yVorzKreuzMax & " Grösse_korr=" & Format(xVorzKreuzMax * yVorzKreuzMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "Vorzb x=" & xVorzbMax & " y=" & yVorzbMax & " Grösse=" & xVorzbMax * yVorzbMax & " Grösse_korr=" & Format(xVorzbMax * yVorzbMax / MusterKorrFaktor, "0"))
        WriteLine(FileNr, "VorzAufl x=" & xVorzAuflMax & " y=" & yVorzAuflMax & " Grösse=" & xVorzAuflMax * yVorzAuflMax & " Grösse_korr=" & Format(xVorzAuflMax * yVorzAuflMax / MusterKorrFaktor, "0"))

        ' FileClose without arguments closes every file opened with FileOpen, not only FileNr.
        FileClose()

    End Sub 'MusterDatenAusschreiben

    ''' <summary>
    ''' Dumps MusterKorrektur rows between two percentages of yMusterKorrMax into
    ''' MusterKorrektur.txt, with one text line per row.
    ''' </summary>
    Public Sub MusterKorrekturAusschreiben(ByVal yStartProzent As Integer, ByVal yEndeProzent As Integer)
        Dim x, y, yStart, yEnde As Integer
        Dim FileNr As Integer
        Dim s As String

        FileNr = FreeFile()
        s = ""

        ' When ScannerNormalBetrieb is True, nothing is opened or written, and any existing file
        ' keeps its old content.
        If ScannerNormalBetrieb = False Then
            ' The percentages are scaled to row indices. The division is floating-point, and
            ' assigning the result to an Integer rounds to the nearest value, with halves going to
            ' even. With yMusterKorrMax=50, 25 percent gives 12.5, stored as 12. A value of 0 maps
            ' to row 0 and 100 maps to yMusterKorrMax.
            yStart = yStartProzent * yMusterKorrMax / 100
            yEnde = yEndeProzent * yMusterKorrMax / 100
            FileOpen(FileNr, PfadTest & "MusterKorrektur.txt", OpenMode.Output)

            ' Both bounds are inclusive. If yStart exceeds yEnde, the loop writes no rows, but the
            ' file has already been created and stays empty.
            For y = yStart To yEnde
                ' Each row starts with its index padded to at least two digits. It is followed by
                ' every column from 0 to xMusterKorrMax, each padded to at least three digits.
                ' Wider values are written in full, so columns can shift. Each row ends with a
                ' space and, through WriteLine, is enclosed in quotes.
                s = Format(y, "00") & ": "
                For x = 0 To xMusterKorrMax
                    s = s & Format(MusterKorrektur(x, y), "000") & " "
                Next
                WriteLine(FileNr, s)
            Next
            FileClose()
        End If

    End Sub

    ''' <summary>
    ''' Dumps MusterKopie rows into MusterKopie.txt in the same layout as
    ''' MusterKorrekturAusschreiben, again only outside ScannerNormalBetrieb.
    ''' </summary>
    Public Sub MusterKopieAusschreiben(ByVal yStartProzent As Integer, ByVal yEndeProzent As Integer)
        Dim x, y, yStart, yEnde As Integer
        Dim FileNr As Integer
        Dim s As String

        FileNr = FreeFile()
        s = ""

        If ScannerNormalBetrieb = False Then
            ' The row range is still scaled by yMusterKorrMax, while the columns run to
            ' xMusterKopieMax. The same percentages therefore select the same row numbers in both
            ' dumps.
            yStart = yStartProzent * yMusterKorrMax / 100
            yEnde = yEndeProzent * yMusterKorrMax / 100
            FileOpen(FileNr, PfadTest & "MusterKopie.txt", OpenMode.Output)

            For y = yStart To yEnde
                s = Format(y, "00") & ": "
                For x = 0 To xMusterKopieMax
                    s = s & Format(MusterKopie(x, y), "000") & " "
                Next
                WriteLine(FileNr, s)
            Next
            ' As in the other routines, this call closes all files opened with FileOpen.
            FileClose()
        End If

    End Sub

End Module
