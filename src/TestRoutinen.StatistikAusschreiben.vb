' Writes diagnostic text files to PfadTest, and only while ScannerNormalBetrieb is false. One
' routine dumps the group result table row by row, labelling the first eight columns of each row.
' The other groups found patterns by name into slots 1 to 32 through NamenNummer. For each slot it
' counts the hits and sums the absolute values of position columns 6 and 7, then writes the count,
' the name and both averages.
Partial Module TestRoutinen
    Sub GruppenResultateAusschreiben(ByVal dateiname As String)

        Dim n As Integer
        Dim datei As Integer

        datei = FreeFile()

        If Not ScannerNormalBetrieb Then

            ' The name is built from the argument, so "A" gives GruppenResultate_A.txt. Output
            ' mode replaces any existing file of that name.
            FileOpen(datei, PfadTest & "GruppenResultate_" & dateiname & ".txt", OpenMode.Output)

            For n = 1 To pGruppenResultatMax

                ' WriteLine encloses string arguments in quotation marks, so each row appears as
                ' one quoted string.
                WriteLine(datei, n & " Name=" & GruppenResultatName(n) & _
                                 " x=" & GruppenResultat(n, 1) & _
                                 " y=" & GruppenResultat(n, 2) & _
                                 " Resultat=" & GruppenResultat(n, 3) & _
                                 " Prozent=" & GruppenResultat(n, 4) & _
                                 " Grenze=" & GruppenResultat(n, 5) & _
                                 " pxS=" & GruppenResultat(n, 6) & _
                                 " pyS=" & GruppenResultat(n, 7) & _
                                 " ÜS%=" & GruppenResultat(n, 8))

            Next n

            ' FileClose without arguments closes every file opened with FileOpen, not only this
            ' one.
            FileClose()

        End If

    End Sub
    Sub StatistikAusschreiben()

        Dim n, Laufvariable As Integer
        Dim MittelwertX, MittelwertY As Single
        Dim Mustername As String
        Dim Datei As Integer

        Datei = FreeFile()

        If Not ScannerNormalBetrieb Then

            ' Both tables are cleared on each call, so the counts and sums cover only the current
            ' MusterGefunden entries.
            Array.Clear(StatistikDatenName, 0, StatistikDatenName.Length)
            Array.Clear(StatistikDatenWerte, 0, StatistikDatenWerte.Length)

            For Laufvariable = 1 To MusterGefundenMax

                Mustername = MusterGefundenName(Laufvariable)

                ' Skips entries whose name is empty or Nothing.
                If Mustername > "" Then

                    ' Names not listed in NamenNummer yield 0, so they all collect in slot 0,
                    ' which the output loop never writes.
                    n = NamenNummer(Mustername)

                    StatistikDatenName(n) = Mustername
                    StatistikDatenWerte(n, 1) += 1
                    ' For example, two hits with column 6 values -3 and 5 give a count of 2 and a
                    ' sum of 8, which is written as pxs=4.0.
                    StatistikDatenWerte(n, 2) += Math.Abs(MusterGefundenPosition(Laufvariable, 6))
                    StatistikDatenWerte(n, 3) += Math.Abs(MusterGefundenPosition(Laufvariable, 7))

                End If

            Next Laufvariable

            FileOpen(Datei, PfadTest & "Statistik-Daten.txt", OpenMode.Output)

            For Laufvariable = 1 To 32

                ' Only slots that received a name are written, so their count is at least 1 before
                ' it is used as a divisor.
                If StatistikDatenName(Laufvariable) > "" Then

                    MittelwertX = StatistikDatenWerte(Laufvariable, 2) / StatistikDatenWerte(Laufvariable, 1)
                    MittelwertY = StatistikDatenWerte(Laufvariable, 3) / StatistikDatenWerte(Laufvariable, 1)

                    WriteLine(Datei, StatistikDatenWerte(Laufvariable, 1) & " " & _
                              StatistikDatenName(Laufvariable) & _
                              " pxs=" & Format(MittelwertX, "0.0") & _
                              " psy=" & Format(MittelwertY, "0.0"))

                End If

            Next Laufvariable

            FileClose()

        End If

    End Sub
    ''' <summary>
    ''' Returns 1 to 32 for the listed names and 0 for any other name.
    ''' </summary>
    Function NamenNummer(ByVal mustername As String) As Integer

        Select Case mustername

            Case "ViolinSchlüssel" : NamenNummer = 1
            Case "Takt24" : NamenNummer = 2
            Case "Takt34" : NamenNummer = 3
            Case "Takt44" : NamenNummer = 4
            Case "Takt64" : NamenNummer = 5
            Case "Takt38" : NamenNummer = 6
            Case "Takt68" : NamenNummer = 7
            Case "Takt98" : NamenNummer = 8
            Case "C" : NamenNummer = 9
            Case "CI" : NamenNummer = 10
            Case "Takt22" : NamenNummer = 11
            Case "Takt32" : NamenNummer = 12
            Case "VorzbTA" : NamenNummer = 13
            Case "VorzKreuzTA" : NamenNummer = 14
            Case "SekundeVoll" : NamenNummer = 15
            Case "SekundeVollHo" : NamenNummer = 16
            Case "SekundeLeer" : NamenNummer = 17
            Case "SekundeLeerHo" : NamenNummer = 18
            Case "TerzVoll" : NamenNummer = 19
            Case "TerzLeer" : NamenNummer = 20
            Case "TerzGanz" : NamenNummer = 21
            Case "NoteVoll" : NamenNummer = 22
            Case "NoteLeer" : NamenNummer = 23
            Case "NoteGanz" : NamenNummer = 24
            Case "VorzAufl" : NamenNummer = 25
            Case "VorzKreuz" : NamenNummer = 26
            Case "Vorzb" : NamenNummer = 27
            Case "PauseGanz" : NamenNummer = 28
            Case "PauseAchtel" : NamenNummer = 29
            Case "PauseViertel" : NamenNummer = 30
            Case "Triole" : NamenNummer = 31
            Case "BassSchlüssel" : NamenNummer = 32

        End Select

    End Function
End Module
