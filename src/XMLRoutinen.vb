' XML_Wandler imports a MusicXML file into the zither sheet by running a fixed pipeline over
' shared module state. It resets flags, fills the tag-name table and note positions, and reads the
' file. It then runs XML_Dekoder twice: first with statistics on to count parts, then for real,
' using the part numbers the user picked in between. Post-processing, rendering and checks follow
' in that order. XML_Abbruch is checked after reading, after each decoding pass, after the range
' test and after voice splitting; a True value ends the import at that point.
Imports System.Xml

Partial Module XMLRoutinen

    ''' <summary>
    ''' Asks the user through InputBox and MsgBox dialogs whenever several parts exist or problems
    ''' are found, so it cannot run unattended.
    ''' </summary>
    Public Sub XML_Wandler()

        ' With this flag False here, the check further down clears XML_AkkordeVorhanden only if a
        ' routine called in between sets the flag again.
        XML_BassNotenDekoderTestAktiv = False

        VergleichenAktiv = False

        ' Per-import state is reset so values from a previous file cannot leak into this run.
        XML_TaktartOffen = False
        XML_Abbruch = False
        XML_PausenErsetzen = ""
        XML_BindeBogenErsetzen = ""

        frmZither.lblXML_DateiInfo.Visible = False

        Call XML_NamenArrayFüllen()

        Call XML_NotenPosFüllen()

        frmZither.ProgressBar1.Visible = True
        ' Integer division by "/" gives a Double, which is rounded on assignment. For example, a
        ' length of 101 gives 50.5, which becomes 50 under banker's rounding, while 103 gives
        ' 51.5, which becomes 52.
        frmZither.ProgressBar1.Maximum = XML_StückArray.Length / 2
        Call NotenblattLöschen()
        Call XML_DateiLesen()

        If XML_Abbruch = True Then
            Exit Sub
        End If

        ' After reading, the bar is rescaled to XML_StückArrayMax so both decoding passes report
        ' progress against the stored entries.
        frmZither.ProgressBar1.Maximum = XML_StückArrayMax
        frmZither.ProgressBar1.Value = 0

        ' Zero means no part has been chosen. The melody input box shows this 0 as its default,
        ' and the voice correction further down runs only while the second number stays 0.
        XML_MelodieTeilNummer1 = 0
        XML_MelodieTeilNummer2 = 0
        XML_BassTeilNummer = 0

        ' The first pass only gathers statistics, so XML_TeileZählen can supply the part counts
        ' that decide which questions are asked.
        XML_StatistikAktiv = True
        Call XML_Dekoder()
        If XML_Abbruch = True Then
            Exit Sub
        End If
        Call XML_TeileZählen()

        ' Set True only on the path that constructs chords from bass notes; it decides whether
        ' XML_BassNotenDekoder runs after the second pass.
        XML_BassNotenDekoderStart = False
        Dim XML_Meldung As String
        Dim Eingabe As String
        If XML_AnzahlMelodieTeile > 1 Then
            Call XML_DateiInfoSchreiben()

            Dim T1 As String
            Dim T2 As String = ""
            Eingabe =
                InputBox(frmZitherSprache.UebersetzenSatz("Melodie Teil-Nummer eingeben !") & vbNewLine &
                         frmZitherSprache.UebersetzenSatz("--> Zwei Teile mit zwei Ziffern (12) anwählen") & vbNewLine &
                         frmZitherSprache.UebersetzenSatz("--> Der Teil zwei wird zur 2.Stimme geändert"),
                         frmZitherSprache.UebersetzenWort("XML-Meldung"), XML_MelodieTeilNummer1, frmZither.Left + 560, frmZither.Top + 280)
            ' An empty result (blank entry or Cancel) leaves both numbers at 0. Each character is
            ' one part number. For example, "12" gives melody part 1 and part 2 as the second
            ' voice. Only the first two characters are read, so "123" ignores the 3, and parts
            ' above 9 cannot be chosen here.
            If Not Eingabe = "" Then
                T1 = Eingabe.Substring(0, 1)
                If Len(Eingabe) > 1 Then
                    T2 = Eingabe.Substring(1, 1)
                End If

                ' AndAlso stops before CInt when the text is not numeric. A rejected digit leaves
                ' the number at 0.
                If IsNumeric(T1) AndAlso CInt(T1) >= 1 AndAlso CInt(T1) <= XML_TeilListeMax Then
                    XML_MelodieTeilNummer1 = CInt(T1)
                Else
                    XML_Meldung =
                        frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine &
                        frmZitherSprache.UebersetzenSatz("--> Es wird die Teil-Nummer 1 bearbeitet")
                    MsgBox(XML_Meldung, MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Meldung"))
                End If
                ' The second digit gets the same range check against XML_TeilListeMax. If it
                ' fails, XML_MelodieTeilNummer2 stays 0.
                If Not T2 = "" Then
                    If IsNumeric(T2) AndAlso CInt(T2) >= 1 AndAlso CInt(T2) <= XML_TeilListeMax Then
                        XML_MelodieTeilNummer2 = CInt(T2)
                    Else
                        XML_Meldung =
                            frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine &
                            frmZitherSprache.UebersetzenSatz("--> Es wird die Teil-Nummer 1 bearbeitet")
                        MsgBox(XML_Meldung, MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Meldung"))
                    End If
                End If
            End If

            frmZither.lblXML_DateiInfo.Visible = False
        End If

        If XML_BassNotenDekoderTestAktiv Then
            XML_AkkordeVorhanden = False
        End If

        ' With no chords in the file, bass notes are the fallback source. A part is asked for only
        ' when there are several bass parts. Without bass notes there is just a message, and the
        ' bass decoder flag stays False.
        If XML_AkkordeVorhanden = False Then
            If XML_BassNotenVorhanden = True Then
                If XML_AnzahlBassTeile > 1 Then
                    Call XML_DateiInfoSchreiben()
                    Eingabe =
                        InputBox(frmZitherSprache.UebersetzenSatz("Die Akkorde werden aus den Bass-Noten konstruiert !") & vbNewLine &
                                 frmZitherSprache.UebersetzenSatz("--> Bass Teil-Nummer eingeben !"),
                                 frmZitherSprache.UebersetzenWort("XML-Meldung"), XML_BassTeilNummer, frmZither.Left + 560, frmZither.Top + 280)
                    If Not Eingabe = "" Then
                        Dim BassNummer As Integer
                        ' Unlike the melody input, TryParse accepts several digits. For example,
                        ' "3" with XML_TeilListeMax = 4 selects bass part 3.
                        If Integer.TryParse(Eingabe, BassNummer) AndAlso BassNummer >= 1 AndAlso BassNummer <= XML_TeilListeMax Then
                            XML_BassTeilNummer = BassNummer
                        Else
                            XML_Meldung =
                                frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine &
                                frmZitherSprache.UebersetzenSatz("--> Es wird die Teil-Nummer 1 bearbeitet")
                            MsgBox(XML_Meldung, MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Meldung"))
                        End If
                    End If
                    frmZither.lblXML_DateiInfo.Visible = False
                Else
                    MsgBox(frmZitherSprache.UebersetzenSatz("Die Akkorde werden aus den Bass-Noten konstruiert !"),
                      MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Meldung"))
                End If
                XML_BassNotenDekoderStart = True
            Else
                MsgBox(frmZitherSprache.UebersetzenSatz("Akkorde können nicht konstruiert werden !"),
                      MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Meldung"))
            End If
        End If

        ' The second pass decodes the notes, now using the selected part numbers.
        XML_StatistikAktiv = False

        Call XML_Dekoder()
        If XML_Abbruch = True Then
            Exit Sub
        End If

        Call XML_TriolenErgänzen()

        Call XML_WiederholzeichenEinfügen()

        ' "Titel ?" is treated as a placeholder and replaced by the file name without extension.
        If XML_Titel = "Titel ?" Then
            XML_Titel = XML_DateiNameOhneExt
        End If

        Call XML_StrophenKonstruieren()

        Call XML_ZeitTaktKorrigieren()

        Call XML_DoppelPunktNotenAufteilen()

        ' The bass decoder runs after dotted notes are split and before synchronisation, so
        ' synchronisation sees the constructed chords.
        If XML_BassNotenDekoderStart = True Then
            Call XML_BassNotenDekoder()
        End If

        Call XML_Synchronisieren()

        Call XML_TaktNummerKopieren()

        Call XML_BereichTesten()
        If XML_Abbruch = True Then
            Exit Sub
        End If

        Call XML_NotenPosAnpassen()

        Call XML_ParallelNotenMarkieren()

        ' Voice correction applies only when the user did not pick a second melody part.
        If XML_MelodieTeilNummer2 = 0 Then
            Call XML_StimmenKorrektur()
        End If

        frmZither.ProgressBar1.Visible = False

        ' The two percentages are summed. For example, 20 and 15 give 35, which is above 30, so
        ' splitting is offered. After a split the voices are synchronised again and parallels are
        ' re-marked, because the note layout has changed.
        If XML_ParallelNoten1Prozent + XML_ParallelNoten2Prozent > 30 Then
            If MsgBox(frmZitherSprache.UebersetzenSatz("Es sind sehr viele Noten in der gleichen Stimme parallel !") & vbNewLine &
                      "St.1=" & XML_ParallelNoten1Prozent & "%, St.2=" & XML_ParallelNoten2Prozent & "%" & vbNewLine & vbNewLine &
                      frmZitherSprache.UebersetzenSatz("--> Wollen sie die Stimmen aufteilen ?"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("XML-Meldung")) = MsgBoxResult.Yes Then
                Call XML_StimmenAufteilen()

                If XML_Abbruch = True Then
                    Exit Sub
                End If

                Call XML_ZweitesSynchronisieren()
                Call XML_ParallelNotenMarkieren()
            End If
        End If

        ' A prompt appears only for more than 4 changes, and answering No resets the count to 0.
        ' Four or fewer changes are also reset. So five changes plus Yes is a case that switches
        ' to the open 1/1 measure.
        Call XML_TaktartWechselKontrolle()
        If XML_AnzahlTaktartWechsel > 4 Then
            If MsgBox(CStr(XML_AnzahlTaktartWechsel) & frmZitherSprache.UebersetzenSatz(" Taktartwechsel vorhanden !") & vbNewLine &
              frmZitherSprache.UebersetzenSatz("--> Soll auf offenen Takt (1/1) geschaltet werden ?"),
              MsgBoxStyle.YesNo + MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("XML-Meldung")) = MsgBoxResult.No Then
                XML_AnzahlTaktartWechsel = 0
            End If
        Else
            XML_AnzahlTaktartWechsel = 0
        End If

        If XML_AnzahlTaktartWechsel > 0 Then
            XML_TaktartOffen = True
        End If

        XML_TakteFreistellenAktiv = False

        ' Rests are processed first, then ties, then the picture is generated; the error row is
        ' refreshed after drawing.
        Call XML_PausenBearbeiten()

        Call XML_BindeBogenBearbeiten()

        Call XML_NotenBildGenerieren()

        Call FehlerzeileObenZeigen()

        ' On Yes, the surplus parallels are removed and the rest, tie and drawing steps run again
        ' on the changed notes. On No, only the markings are cleared before redrawing.
        If XML_MarkierMeldung = "Parallele Noten" Then
            If MsgBox(frmZitherSprache.UebersetzenSatz("Es sind mehrere Noten in der gleichen Stimme parallel !") & vbNewLine &
                   "St.1=" & XML_ParallelNoten1Prozent & "%, St.2=" & XML_ParallelNoten2Prozent & "%" & vbNewLine & vbNewLine &
                   frmZitherSprache.UebersetzenSatz("--> Sollen die überzähligen parallelen Noten entfernt werden?"),
                   MsgBoxStyle.YesNo + MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("XML-Meldung")) = MsgBoxResult.Yes Then
                Call XML_ParalleleNotenEntfernen()

                XML_TakteFreistellenAktiv = False
                Call XML_PausenBearbeiten()

                Call XML_BindeBogenBearbeiten()

                Call XML_NotenBildGenerieren()

                Call FehlerzeileObenZeigen()
            Else
                Array.Clear(XML_Markierung, 0, XML_Markierung.Length)

                Call XML_NotenBildGenerieren()

                Call FehlerzeileObenZeigen()
            End If
        End If

        ' Markings are cleared on every path, so none remain after the import.
        Array.Clear(XML_Markierung, 0, XML_Markierung.Length)

        If XML_NichtGerastert = False Then
            Call VorzeichenNeueZeile()
        End If

        ' Cancel shows the error row and leaves before XML_DatenBereit is set; OK continues with
        ' the out-of-range notes.
        If XML_FehlerMeldung = "zu hoch" Then
            If MsgBox(frmZitherSprache.UebersetzenSatz("XML-Noten sind oben ausser dem Bereich des Zither-Programms!") & vbNewLine &
               frmZitherSprache.UebersetzenSatz("--> Die Noten werden nach 'Abbrechen' rot angezeigt"),
               MsgBoxStyle.OkCancel + MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("XML-Fehler")) = MsgBoxResult.Cancel Then
                Call FehlerzeileObenZeigen()
                Exit Sub
            End If
        End If

        If XML_FehlerMeldung = "zu tief" Then
            If MsgBox(frmZitherSprache.UebersetzenSatz("XML-Noten sind unten ausser dem Bereich des Zither-Programms!") & vbNewLine &
               frmZitherSprache.UebersetzenSatz("--> Die Noten werden nach 'Abbrechen' rot angezeigt"),
               MsgBoxStyle.OkCancel + MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("XML-Fehler")) = MsgBoxResult.Cancel Then
                Call FehlerzeileObenZeigen()
                Exit Sub
            End If
        End If

        ' Data is flagged as ready before the stacking and accidental checks that follow.
        XML_DatenBereit = True
        Call AufeinanderLöschen()
        Call VorzeichenKontrolle(True)

        Call XML_TaktstrichAuftaktEntfernen()

        ' This is the general Abbruch flag, not XML_Abbruch; it is reset so that only
        ' AufeinanderKontrolle can stop the import here.
        Abbruch = False

        Call AufeinanderKontrolle("")
        If Abbruch = True Then
            Exit Sub
        End If

        ' The final grid and completeness checks run in "XML" mode, and the error row is refreshed
        ' one last time.
        Call XML_RasterKontrolle("XML")

        Call XML_StückKompletTest("XML")

        Call FehlerzeileObenZeigen()
    End Sub

    ''' <summary>
    ''' Fills the name table from index 1; index 0 is not set. A leading "/" marks an end tag and a
    ''' trailing "/" an empty element, as in MusicXML, e.g. "rest/" and "chord/". The same text is
    ''' stored at indexes 2 and 15, and again at 4 and 11.
    ''' </summary>
    Public Sub XML_NamenArrayFüllen()
        XML_NamenArray(1) = "duration"
        XML_NamenArray(2) = "rest/"
        XML_NamenArray(3) = "voice"
        XML_NamenArray(4) = "root-step"

        XML_NamenArray(5) = "step"
        XML_NamenArray(6) = "staff"
        XML_NamenArray(7) = "octave"
        XML_NamenArray(8) = "repeat"

        XML_NamenArray(9) = "/backup"
        XML_NamenArray(10) = "tie"
        XML_NamenArray(11) = "root-step"
        XML_NamenArray(12) = "kind"

        XML_NamenArray(13) = "accidental"
        XML_NamenArray(14) = "/note"
        XML_NamenArray(15) = "rest/"
        XML_NamenArray(16) = "measure"

        XML_NamenArray(17) = "/forward"
        XML_NamenArray(18) = "ending"
        XML_NamenArray(19) = "rest"
        XML_NamenArray(20) = "tuplet" ' für Triolen zum Ergänzen von <actual-notes> und <normal-notes>

        XML_NamenArray(21) = "actual-notes"
        XML_NamenArray(22) = "normal-notes"
        XML_NamenArray(23) = "root-alter"
        XML_NamenArray(24) = "slur"

        XML_NamenArray(25) = "chord/"
        XML_NamenArray(26) = "lyric"
        XML_NamenArray(27) = "syllabic"
        XML_NamenArray(28) = "text" ' für Strophen

        XML_NamenArray(29) = "/lyric"
        XML_NamenArray(30) = "work-title"
        XML_NamenArray(31) = "creator"
        XML_NamenArray(32) = "part"

        XML_NamenArray(33) = "score-part"
        XML_NamenArray(34) = "clef"
        XML_NamenArray(35) = "divisions"
        XML_NamenArray(36) = "fifths"

        XML_NamenArray(37) = "beats"
        XML_NamenArray(38) = "beat-type"
        XML_NamenArray(39) = "sign"
        XML_NamenArray(40) = "alter"

        XML_NamenArray(41) = "/dynamics"
        XML_NamenArray(42) = "/notations"
        XML_NamenArray(43) = "staves"
        XML_NamenArray(44) = "note"

        XML_NamenArray(45) = "x"
        XML_NamenArray(46) = "x"
        XML_NamenArray(47) = "x"
        XML_NamenArray(48) = "x"

        XML_NamenArray(49) = "x"
        ' XML_NamenArrayMax is 44, the index of "note", the last real tag name; entries 45 to 49
        ' hold "x".
        XML_NamenArrayMax = 44
    End Sub

End Module
