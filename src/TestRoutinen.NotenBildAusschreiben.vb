' Writes the program's shared module-level arrays to plain text files for inspection during
' testing: chords, bass results, staff-line settings, the note sheet, bar lines, ties and
' note-image tables. Every routine follows the same pattern. It takes a free file number, and only
' when ScannerNormalBetrieb is False it opens PfadTest plus a fixed prefix, the caller's name and
' ".txt". It then writes one labelled line per array row and closes the file. The routines share
' no state with each other; they only read globals and Max counters that earlier processing must
' already have filled.
Imports PdfSharp
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf
Imports System.Runtime.InteropServices.Marshal
Imports VB = Microsoft.VisualBasic

Partial Module TestRoutinen


    ''' <summary>
    ''' Dumps rows 1 to AkkordeMax, pairing AkkordBuchstaben with columns 1 to 7 of AkkordDaten
    ''' under the same chord index.
    ''' </summary>
    Public Sub AkkordeAusschreiben(ByVal dateiname As String)

        Dim AkkordNr As Integer
        Dim Datei As Integer

        ' FreeFile runs even when the flag blocks output; the number is only claimed by FileOpen,
        ' so an unused number has no effect.
        Datei = FreeFile()

        If ScannerNormalBetrieb = False Then

            ' PfadTest is joined directly to the prefix, so it must already end in a path
            ' separator. OpenMode.Output replaces any earlier file; for example, dateiname
            ' "Seite1" always rewrites Akkorde_Seite1.txt.
            FileOpen(Datei, PfadTest & "Akkorde_" & dateiname & ".txt", OpenMode.Output)

            For AkkordNr = 1 To AkkordeMax
                ' Microsoft.VisualBasic WriteLine puts double quotes around a String argument, so
                ' every line in this file appears quoted.
                WriteLine(Datei, AkkordNr & " Akkord=" & AkkordBuchstaben(AkkordNr) & " Zeile=" & AkkordDaten(AkkordNr, 1) & " x=" & AkkordDaten(AkkordNr, 2) & " y=" & AkkordDaten(AkkordNr, 3) & " pBewertungsTab=" & AkkordDaten(AkkordNr, 4) & " Abw.zu M-linie=" & AkkordDaten(AkkordNr, 5) & " Breite=" & AkkordDaten(AkkordNr, 6) & " Höhe=" & AkkordDaten(AkkordNr, 7))
            Next

            ' FileClose with no arguments closes every file opened through FileOpen, not just
            ' Datei, so any other such file open at this moment is closed too.
            FileClose()

        End If

    End Sub


    ''' <summary>
    ''' The caller's resultatMax bounds the chord-result section, while the bass section is bounded
    ''' by the global XML_BassMax.
    ''' </summary>
    Public Sub AkkordBassAusschreiben(ByVal dateiname As String, ByVal resultatMax As Integer)

        Dim Laufvariable As Integer
        Dim DateiHandle As Integer

        DateiHandle = FreeFile()

        If ScannerNormalBetrieb = False Then

            FileOpen(DateiHandle, PfadTest & "AkkordBass_" & dateiname & ".txt", OpenMode.Output)

            ' Header lines mark where the result list ends and the bass list starts, because both
            ' sections number their rows from 1.
            WriteLine(DateiHandle, "AkkordResultat")

            For Laufvariable = 1 To resultatMax
                WriteLine(DateiHandle, Laufvariable & "  TaktNr.=" & XML_ResultatAkkordTaktnummer(Laufvariable) & "  ResultatZeittakt=" & XML_ResultatAkkordZeitTakt(Laufvariable) & "  ResultatAkkord=" & XML_ResultatAkkordBuchstabe(Laufvariable) & "  AkkZusatz=" & XML_ResultatAkkordZusatz(Laufvariable))
            Next

            WriteLine(DateiHandle, "AkkordBassArray")

            For Laufvariable = 1 To XML_BassMax
                ' The XML_Bass arrays, AkkordBassWerte columns 1 to 3, XML_Akkord and XML_Spezial
                ' are read with the same index, so they must stay aligned row by row and hold at
                ' least XML_BassMax entries.
                WriteLine(DateiHandle, Laufvariable & " BassTaktnr=" & XML_BassTaktNummer(Laufvariable) & " BassZT=" & XML_BassZeitTakt(Laufvariable) & " BassNote=" & XML_BassNote(Laufvariable) & " BassTonart=" & XML_BassTonart(Laufvariable) & " BassVorz=" & XML_BassVorzeichen(Laufvariable) & " BassTaktart=" & XML_BassTaktArt(Laufvariable) & " Zeile=" & AkkordBassWerte(Laufvariable, 1) & " x=" & AkkordBassWerte(Laufvariable, 2) & " ZT=" & AkkordBassWerte(Laufvariable, 3) & " Akkord=" & XML_Akkord(Laufvariable) & " Spezial=" & XML_Spezial(Laufvariable))
            Next

            FileClose()

        End If

    End Sub

    Public Sub NotenBlattArrayAusschreibenSortiert(ByVal dateiName As String)

        Dim Laufvariable As Integer

        Dim DateiHandle As Integer

        DateiHandle = FreeFile()

        If ScannerNormalBetrieb = False Then

            FileOpen(DateiHandle, PfadTest & "NotenBlattArraySortiert_" & dateiName & ".txt", OpenMode.Output)

            For Laufvariable = 1 To NotenZeileMax
                WriteLine(DateiHandle, Laufvariable & " Schlüssel= " & BildSchlüssel(Laufvariable))
            Next

            ' WriteLine of an empty string writes a pair of quotes, so the separators appear as ""
            ' rather than as empty lines.
            WriteLine(DateiHandle, "")

            For Laufvariable = 1 To NotenZeileMax
                WriteLine(DateiHandle, Laufvariable & " TonArt= " & BildTonart(Laufvariable))
            Next

            WriteLine(DateiHandle, "")

            For Laufvariable = 1 To NotenZeileMax
                WriteLine(DateiHandle, Laufvariable & " Taktart= " & BildTaktart(Laufvariable))
            Next

            WriteLine(DateiHandle, "")

            For Laufvariable = 1 To NotenZeileMax
                ' Columns 1 to 3 of NotenZeileX hold the start x, end x and error value shown next
                ' to the line's y position.
                WriteLine(DateiHandle, Laufvariable & " yNotenzeile=" & NotenZeileY(Laufvariable) & " xAnfang=" & NotenZeileX(Laufvariable, 1) & "  xEnde=" & NotenZeileX(Laufvariable, 2) & "  pFehler=" & NotenZeileX(Laufvariable, 3))
            Next

            WriteLine(DateiHandle, "")

            ' ArraySort maps print position to stored row. If ArraySort(1) is 7, the first printed
            ' line carries number 1 but shows row 7's data.
            For Laufvariable = 1 To NotenBlattArrayMax
                ' PrintLine writes without quotes, unlike the other lines. Columns are printed out
                ' of numeric order: 20 follows 7, 21 follows 16, 22 comes last, and column 8 is
                ' skipped. Format "0.0" rounds to one decimal, so 123.456 prints as 123.5. The
                ' error value comes from NotenBlattArrayFehlerZeile through the same ArraySort
                ' index.
                PrintLine(DateiHandle, Laufvariable & " zl=" & NotenBlattArray(ArraySort(Laufvariable), 1) & " x=" & NotenBlattArray(ArraySort(Laufvariable), 2) & " y=" & Format(NotenBlattArray(ArraySort(Laufvariable), 3), "0.0") & " code=" & NotenBlattArray(ArraySort(Laufvariable), 4) & " note=" & NotenBlattArray(ArraySort(Laufvariable), 5) & " Midi=" & NotenBlattArray(ArraySort(Laufvariable), 6) & " nPos=" & NotenBlattArray(ArraySort(Laufvariable), 7) & " nPosKorr=" & NotenBlattArray(ArraySort(Laufvariable), 20) & " Sti=" & NotenBlattArray(ArraySort(Laufvariable), 9) & " yAbs=" & Format(NotenBlattArray(ArraySort(Laufvariable), 10), "0.0") & " nPosAbw=" & Format(NotenBlattArray(ArraySort(Laufvariable), 11), "0.0") & " Tonart=" & NotenBlattArray(ArraySort(Laufvariable), 12) & " Taktart=" & NotenBlattArray(ArraySort(Laufvariable), 13) & " Resultat=" & NotenBlattArray(ArraySort(Laufvariable), 14) & " xHals=" & NotenBlattArray(ArraySort(Laufvariable), 15) & " xHals2=" & NotenBlattArray(ArraySort(Laufvariable), 16) & " Einzelnote2H=" & NotenBlattArray(ArraySort(Laufvariable), 21) & " Bbogen=" & NotenBlattArray(ArraySort(Laufvariable), 17) & " TSbreite=" & NotenBlattArray(ArraySort(Laufvariable), 18) & " Fehlerz.=" & NotenBlattArrayFehlerZeile(ArraySort(Laufvariable)) & " Fahne=" & NotenBlattArray(ArraySort(Laufvariable), 19) & " Fahne2=" & NotenBlattArray(ArraySort(Laufvariable), 22))
            Next

            WriteLine(DateiHandle, "")

            WriteLine(DateiHandle, "Taktstrich-Array")
            ' Bar lines and ties below are printed in stored order, since no sort index is applied
            ' to them.
            For Laufvariable = 1 To TaktStrichMax
                WriteLine(DateiHandle, Laufvariable & " x=" & TaktStrich(Laufvariable, 1) & " y=" & TaktStrich(Laufvariable, 2) & " zeile=" & TaktStrich(Laufvariable, 3) & " Dicke=" & TaktStrich(Laufvariable, 4) & " Code=" & TaktStrich(Laufvariable, 5) & " okZal=" & TaktStrich(Laufvariable, 6) & " Ausbruch=" & TaktStrich(Laufvariable, 7) & " Höhe=" & TaktStrich(Laufvariable, 8) & " okHöhe=" & TaktStrich(Laufvariable, 9) & " Wz=" & TaktStrich(Laufvariable, 10) & " SchlussZ.=" & TaktStrich(Laufvariable, 11))
            Next

            WriteLine(DateiHandle, "")

            WriteLine(DateiHandle, "Bindebogen-Array")
            For Laufvariable = 1 To BindeBogenMax
                ' Subtraction binds tighter than the & operator, so a stored width of 11 is
                ' printed as 10 before concatenation.
                WriteLine(DateiHandle, Laufvariable & " x=" & BindeBogen(Laufvariable, 1) & " y=" & BindeBogen(Laufvariable, 2) & " PixelMax=" & BindeBogen(Laufvariable, 3) & " Zeile=" & BindeBogen(Laufvariable, 4) & " xNotenblatt=" & BindeBogen(Laufvariable, 5) & " SuchfeldBreite=" & BindeBogen(Laufvariable, 6) - 1 & " SuchfelHöhe=" & BindeBogen(Laufvariable, 7) - 1)
            Next

            FileClose()

        End If

    End Sub

    ''' <summary>
    ''' Writes key and time settings, the sorted note-image rows and the corrected line numbers into
    ''' one file.
    ''' </summary>
    Public Sub BildNotenBildAusschreiben(ByVal dateiname As String)


        Dim Laufvariable As Integer

        Dim DateiHandle As Integer

        DateiHandle = FreeFile()

        If ScannerNormalBetrieb = False Then

            FileOpen(DateiHandle, PfadTest & "NotenBild_" & dateiname & ".txt", OpenMode.Output)

            ' The loop bound is fixed at 9 rather than NotenZeileMax, so BildTonart and
            ' BildTaktart need at least index 9, and lines beyond 9 are not shown.
            For Laufvariable = 1 To 9
                WriteLine(DateiHandle, Laufvariable & " Tonart= " & BildTonart(Laufvariable))
            Next

            WriteLine(DateiHandle, "")

            For Laufvariable = 1 To 9
                WriteLine(DateiHandle, Laufvariable & " Taktart= " & BildTaktart(Laufvariable))
            Next

            WriteLine(DateiHandle, "")

            WriteLine(DateiHandle, "Noten-Daten")
            ' When the count is zero, only the "Noten-Daten" header appears in this section.
            If BildNotenBildMax > 0 Then
                For Laufvariable = 1 To BildNotenBildMax
                    ' Rows whose column 1 is not positive are skipped, but the counter still
                    ' advances. If the second sorted row has z=0, the printed numbers run 1, 3 and
                    ' so on.
                    If BildNotenBild(BildSort(Laufvariable), 1) > 0 Then
                        WriteLine(DateiHandle, Laufvariable & " z=" & BildNotenBild(BildSort(Laufvariable), 1) & " x=" & BildNotenBild(BildSort(Laufvariable), 2) & " y=" & BildNotenBild(BildSort(Laufvariable), 3) & " code=" & BildNotenBild(BildSort(Laufvariable), 4) & " c/z=" & BildNotenBild(BildSort(Laufvariable), 5) & " Midi=" & BildNotenBild(BildSort(Laufvariable), 6) & " nPos=" & BildNotenBild(BildSort(Laufvariable), 7) & " nPosKorr=" & BildNotenBild(BildSort(Laufvariable), 13) & " St=" & BildNotenBild(BildSort(Laufvariable), 9) & " Mark=" & BildNotenBild(BildSort(Laufvariable), 10) & " Diff=" & BildNotenBild(BildSort(Laufvariable), 11) & " Fehlerz.=" & BildNotenBild(BildSort(Laufvariable), 12))
                    End If
                Next
            End If

            WriteLine(DateiHandle, "")

            WriteLine(DateiHandle, "Korr.Zeilen-Nr")
            ' Always prints 24 entries, whatever the number of staff lines, so ZeilenAusgabeKorr
            ' needs an upper bound of at least 24.
            For Laufvariable = 1 To 24
                WriteLine(DateiHandle, Laufvariable & " ZeileKorr=" & ZeilenAusgabeKorr(Laufvariable))
            Next

            FileClose()

        End If

    End Sub

    ''' <summary>
    ''' Reads BildNotenBildSti1 in stored order with no sort index, keeps the z&gt;0 filter and
    ''' prints columns 1 to 7 and 9.
    ''' </summary>
    Public Sub BildNotenBildSti1Ausschreiben(ByVal dateiname As String)

        Dim Laufvariable As Integer
        Dim DateiHandle As Integer

        DateiHandle = FreeFile()

        If ScannerNormalBetrieb = False Then

            FileOpen(DateiHandle, PfadTest & "NotenBildSti1_" & dateiname & ".txt", OpenMode.Output)

            WriteLine(DateiHandle, "")

            WriteLine(DateiHandle, "Noten-Daten_1")
            If BildNotenBildSti1Max > 0 Then
                For Laufvariable = 1 To BildNotenBildSti1Max
                    If BildNotenBildSti1(Laufvariable, 1) > 0 Then
                        WriteLine(DateiHandle, Laufvariable & " z=" & BildNotenBildSti1(Laufvariable, 1) & " x=" & BildNotenBildSti1(Laufvariable, 2) & " y=" & BildNotenBildSti1(Laufvariable, 3) & " code=" & BildNotenBildSti1(Laufvariable, 4) & " c/z=" & BildNotenBildSti1(Laufvariable, 5) & " Midi=" & BildNotenBildSti1(Laufvariable, 6) & " nPos=" & BildNotenBildSti1(Laufvariable, 7) & " St=" & BildNotenBildSti1(Laufvariable, 9))
                    End If
                Next
            End If

            FileClose()

        End If

    End Sub

    ''' <summary>
    ''' Same layout and filter as the Sti1 dump, applied to BildNotenBildSti2 and written to its own
    ''' file.
    ''' </summary>
    Public Sub BildNotenBildSti2Ausschreiben(ByVal dateiname As String)

        Dim Laufvariable As Integer
        Dim DateiHandle As Integer

        DateiHandle = FreeFile()

        If ScannerNormalBetrieb = False Then

            FileOpen(DateiHandle, PfadTest & "NotenBildSti2_" & dateiname & ".txt", OpenMode.Output)

            WriteLine(DateiHandle, "")

            WriteLine(DateiHandle, "Noten-Daten_2")
            If BildNotenBildSti2Max > 0 Then
                For Laufvariable = 1 To BildNotenBildSti2Max
                    If BildNotenBildSti2(Laufvariable, 1) > 0 Then
                        WriteLine(DateiHandle, Laufvariable & " z=" & BildNotenBildSti2(Laufvariable, 1) & " x=" & BildNotenBildSti2(Laufvariable, 2) & " y=" & BildNotenBildSti2(Laufvariable, 3) & " code=" & BildNotenBildSti2(Laufvariable, 4) & " c/z=" & BildNotenBildSti2(Laufvariable, 5) & " Midi=" & BildNotenBildSti2(Laufvariable, 6) & " nPos=" & BildNotenBildSti2(Laufvariable, 7) & " St=" & BildNotenBildSti2(Laufvariable, 9))
                    End If
                Next
            End If

            FileClose()

        End If

    End Sub

    ''' <summary>
    ''' Uses the same BildSort order and z&gt;0 filter as BildNotenBildAusschreiben. Here columns 10
    ''' to 12 are labelled ZT, Vz and xLauf instead of Mark, Diff and Fehlerz., and column 13 is
    ''' left out.
    ''' </summary>
    Public Sub BildNotenBildZusammenAusschreiben(ByVal dateiname As String)

        Dim Laufvariable As Integer

        Dim DateiHandle As Integer

        DateiHandle = FreeFile()

        If ScannerNormalBetrieb = False Then

            FileOpen(DateiHandle, PfadTest & "NotenBildZusammen_" & dateiname & ".txt", OpenMode.Output)

            WriteLine(DateiHandle, "")

            WriteLine(DateiHandle, "Noten-Daten_Zs")
            If BildNotenBildMax > 0 Then
                For Laufvariable = 1 To BildNotenBildMax
                    If BildNotenBild(BildSort(Laufvariable), 1) > 0 Then
                        WriteLine(DateiHandle, Laufvariable & " z=" & BildNotenBild(BildSort(Laufvariable), 1) & " x=" & BildNotenBild(BildSort(Laufvariable), 2) & " y=" & BildNotenBild(BildSort(Laufvariable), 3) & " code=" & BildNotenBild(BildSort(Laufvariable), 4) & " c/z=" & BildNotenBild(BildSort(Laufvariable), 5) & " Midi=" & BildNotenBild(BildSort(Laufvariable), 6) & " nPos=" & BildNotenBild(BildSort(Laufvariable), 7) & " St=" & BildNotenBild(BildSort(Laufvariable), 9) & " ZT=" & BildNotenBild(BildSort(Laufvariable), 10) & " Vz=" & BildNotenBild(BildSort(Laufvariable), 11) & " xLauf=" & BildNotenBild(BildSort(Laufvariable), 12))
                    End If
                Next
            End If

            FileClose()

        End If

    End Sub

End Module
