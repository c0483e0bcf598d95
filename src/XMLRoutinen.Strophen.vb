' Post-processes imported score data held in module-level arrays: it splits the source file path,
' drops marked duplicate rows after copying their attributes onto the kept rows, and regroups
' notes between voices 1 and 2 per measure. It also joins the lyric syllables of up to five verses
' into text lines, saves them to a text file, and checks note positions against a grid of 10.
' XML_ParalleleNotenEntfernen works on the *Save arrays and copies the kept rows back through
' XML_ZeileÜbernehmen. XML_StrophenKonstruieren fills XML_LiedText and XML_LiedTextMax, which
' XML_StrophenSpeichern reads and then resets to 0, so it must run first.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module XMLRoutinen

	''' <summary>
	''' Splits XML_PfadUndDateiname into folder, file name and name without extension. For example,
	''' "C:/a/b.xml" becomes "C:\a\b.xml", giving XML_Pfad "C:\a\", XML_DateiName "b.xml" and
	''' XML_DateiNameOhneExt "b".
	''' </summary>
	Public Sub XML_PfadDateiNameTrennen()

		Dim strPfadUndDateiname As String
		Dim lngLänge As Integer
		' Forward slashes are turned into backslashes first, so the last-separator search below
		' works for both styles.
		strPfadUndDateiname = XML_PfadUndDateiname.Replace("/", "\")
		lngLänge = strPfadUndDateiname.LastIndexOf("\")
		
		' With no separator at all, XML_Pfad and XML_DateiName keep whatever values they held
		' before, and the extension step then works on that earlier name.
		If Not lngLänge < 0 Then
			XML_Pfad = strPfadUndDateiname.Substring(0, lngLänge + 1)
			XML_DateiName = strPfadUndDateiname.Substring(lngLänge + 1, VB.Len(strPfadUndDateiname) - lngLänge - 1)
		End If
		
		strPfadUndDateiname = XML_DateiName
		lngLänge = strPfadUndDateiname.LastIndexOf(".")
		
		' Only the last dot counts, so "a.b.xml" yields "a.b". Without a dot, XML_DateiNameOhneExt
		' is left unchanged.
		If Not lngLänge < 0 Then
			XML_DateiNameOhneExt = strPfadUndDateiname.Substring(0, lngLänge)
		End If
		
	End Sub

    Public Sub XML_ParalleleNotenEntfernen()

        Dim ZeileNeu As Integer
        Dim b As Integer
        Dim i As Integer
        Dim m As Integer
        Dim y As Integer
        Dim mMin As Integer
        Dim mMax As Integer

        Call XML_StückBildRetten()

		' Rows are grouped by XML_ZeitTakt1Save: mMin moves to a row whose value rises over its
		' predecessor, and the group closes at mMax when the next value rises or the last row is
		' reached. Index m-1 and m+1 are read, so the arrays need slots 0 and Max+1.
		For m = 1 To XML_StückBildMax
			If XML_ZeitTakt1Save(m) > XML_ZeitTakt1Save(m - 1) Then
				mMin = m
			End If
			If XML_ZeitTakt1Save(m) < XML_ZeitTakt1Save(m + 1) Or m = XML_StückBildMax Then
				mMax = m
				For y = mMin To mMax
					' Within one group, each row marked 1 takes the empty attributes of every row
					' in the group marked above 1 that has the same voice. Rows marked above 1 are
					' dropped in the compaction below.
					If XML_MarkierungSave(y) = 1 Then
						For i = mMin To mMax
							If XML_MarkierungSave(i) > 1 Then
								If XML_StimmeSave(y) = XML_StimmeSave(i) Then
									Call XML_DiverseWerteÜbernehmen(i, y)
								End If
								' Before a row marked for removal disappears, a ZeichenWert that
								' is negative or exactly 1 is passed to the first later row with
								' the same note position. The search stops as soon as the measure
								' number grows.
								If XML_ZeichenWertSave(i) < 0 Or XML_ZeichenWertSave(i) = 1 Then
									For b = i + 1 To XML_StückBildMax
                                        If XML_TaktNummerSave(b) > XML_TaktNummerSave(i) Then Exit For
                                        If XML_NotenPositionSave(i) = XML_NotenPositionSave(b) Then
											XML_ZeichenWertSave(b) = XML_ZeichenWertSave(i)
											Exit For
										End If
									Next 
								End If
							End If
						Next 
					End If
				Next 
			End If
		Next 
		
		ZeileNeu = 0
		
		' Compaction keeps rows marked 0 or 1 in their original order and renumbers them from 1,
		' so XML_StückBildMax becomes the number of kept rows.
		For m = 1 To XML_StückBildMax
			If XML_MarkierungSave(m) < 2 Then
				ZeileNeu = ZeileNeu + 1
                Call XML_ZeileÜbernehmen(m, ZeileNeu)
            End If
        Next
		
		XML_StückBildMax = ZeileNeu
		Call XML_TaktUndTonartWechselKorrigieren()
        ' The marker array is cleared only after the compaction and the time- and key-change
        ' correction.
        System.Array.Clear(XML_Markierung, 0, XML_Markierung.Length)

    End Sub

	''' <summary>
	''' Fills only the target fields that still hold their empty value ("" or 0), so any value the
	''' kept row already has wins over the source row.
	''' </summary>
	Public Sub XML_DiverseWerteÜbernehmen(ByVal pQuelle As Integer, ByVal pZiel As Integer)
		
		If XML_AkkordSave(pZiel) = "" Then
			XML_AkkordSave(pZiel) = XML_AkkordSave(pQuelle)
		End If
		If XML_WiederholzeichenSchlussSave(pZiel) = 0 Then
			XML_WiederholzeichenSchlussSave(pZiel) = XML_WiederholzeichenSchlussSave(pQuelle)
		End If
		If XML_TriolenSave(pZiel) = 0 Then
			XML_TriolenSave(pZiel) = XML_TriolenSave(pQuelle)
		End If
		If XML_SpezialSave(pZiel) = 0 Then
			XML_SpezialSave(pZiel) = XML_SpezialSave(pQuelle)
		End If
		If XML_NeueZeichenSave(pZiel) = 0 Then
			XML_NeueZeichenSave(pZiel) = XML_NeueZeichenSave(pQuelle)
		End If
		If XML_BindebogenSave(pZiel) = 0 Then
			XML_BindebogenSave(pZiel) = XML_BindebogenSave(pQuelle)
		End If
		If XML_TaktartWechselSave(pZiel) = 0 Then XML_TaktartWechselSave(pZiel) = XML_TaktartWechselSave(pQuelle)
		' For the key change, -10 rather than 0 marks an unset value, so a key value of 0 is still
		' treated as set.
		If XML_TonartWechselSave(pZiel) = -10 Then XML_TonartWechselSave(pZiel) = XML_TonartWechselSave(pQuelle)
		If XML_OktaveZeichenSave(pZiel) = 0 Then XML_OktaveZeichenSave(pZiel) = XML_OktaveZeichenSave(pQuelle)
		
	End Sub

	''' <summary>
	''' Works measure by measure. When the ZeichenWert values above 1 in voice 1 add up exactly to
	''' the measure size, notes are regrouped between voices 1 and 2.
	''' </summary>
	Public Sub XML_StimmenKorrektur()

		Dim TaktNummer As Integer
		Dim Start As Integer
		Dim Ende As Integer
        Dim i As Integer
        Dim lngNrAlt As Integer
		Dim TaktGrösse As Integer
		Dim ZeichenSumme As Integer
		Dim NotenWertSumme As Integer

		TaktNummer = 0
		
		For i = 1 To XML_StückBildMax
            ' Measure size comes from the latest time-signature row: 38→12, 24→16, 34 or 68→24,
            ' 44→32. Other codes keep the previous size, and before any such row it is 0.
            If XML_TaktartWechsel(i) > 0 Then
                Select Case XML_TaktartWechsel(i)
                    Case 38
                        TaktGrösse = 24 / 2
                    Case 24
                        TaktGrösse = 32 / 2
                    Case 34, 68
                        TaktGrösse = 48 / 2
                    Case 44
                        TaktGrösse = 64 / 2
                End Select
            End If
            ' Start is the first row with a new, higher measure number. Ende is set on the row
            ' whose successor has a higher number, or on the last row. Only then is the measure
            ' evaluated.
            If XML_TaktNummer(i) > TaktNummer Then
                TaktNummer = XML_TaktNummer(i)
                Start = i
                Ende = 0
            End If
            If XML_TaktNummer(i + 1) > TaktNummer Or i = XML_StückBildMax Then
                Ende = i
            End If
            If Ende > 0 Then
                NotenWertSumme = 0
                ZeichenSumme = 0
                For lngNrAlt = Start To Ende
                    If XML_Stimme(lngNrAlt) = 1 Then
                        If XML_ZeichenWert(lngNrAlt) > 1 Then ZeichenSumme = ZeichenSumme + XML_ZeichenWert(lngNrAlt)
                    End If
                    If XML_NotenWert(lngNrAlt) > 0 And XML_Stimme(lngNrAlt) = 2 Then
                        NotenWertSumme = NotenWertSumme + XML_NotenWert(lngNrAlt)
                    End If
                Next
				' Example: in 44 the size is 32, so two voice-1 rows with ZeichenWert 16 each
				' match.
				If ZeichenSumme = TaktGrösse Then
					For lngNrAlt = Start To Ende
						If XML_NotenWert(lngNrAlt) > 0 And XML_Stimme(lngNrAlt) = 2 Then
							XML_Stimme(lngNrAlt) = 1
							If XML_Bindebogen(lngNrAlt) = 102 Then XML_Bindebogen(lngNrAlt) = 101
						End If
						' The Select reads the voice after the move above. A voice-2 note just
						' moved to voice 1 whose ZeichenWert is above 1 therefore goes back to
						' voice 2, while voice-1 rows with ZeichenWert above 1 move to voice 2.
						If NotenWertSumme > 0 Then
							Select Case XML_Stimme(lngNrAlt)
								Case 1
									If XML_ZeichenWert(lngNrAlt) > 1 Then XML_Stimme(lngNrAlt) = 2
								Case 2
									If XML_ZeichenWert(lngNrAlt) > 1 Then XML_Stimme(lngNrAlt) = 1
							End Select
						End If
					Next 
				End If
			End If
		Next 
		
	End Sub

	''' <summary>
	''' Builds XML_LiedText as title, composer and a blank line, followed by the five verse arrays.
	''' Each verse is turned into text lines with a blank line between verses.
	''' </summary>
	Public Sub XML_StrophenKonstruieren()
		
		Dim Pos As Integer
		Dim fLaenge As Integer
		Dim i As Integer
		Dim j As Integer
		Dim Zeile As String
		Dim Text As String
		
		Array.Clear(XML_LiedText, 0, XML_LiedText.Length)
		' j never exceeds fLaenge. Once the cap is reached, each further line overwrites the same
		' last slot instead of running past the array.
		fLaenge = XML_LiedText.Length - 2
		j = 1
		XML_LiedText(j) = XML_Titel
		j = j + 1
		XML_LiedText(j) = XML_Komponist
		j = j + 1
		XML_LiedText(j) = ""
		Zeile = ""
		
		' Syllables are appended to Zeile, and XML_ZeilenEnde decides from the new syllable and
		' the whole line so far whether the line ends here. Trailing spaces are trimmed before the
		' line is stored.
		For i = 1 To XML_StrophenMax
			If XML_Strophe1(i) <> "" Then
				Text = XML_Strophe1(i)
				Zeile = Zeile & Text
				Call XML_ZeilenEnde(Zeile, Text, Pos)
				If Pos > -1 Then
					Zeile = Zeile.TrimEnd(" "c)
					If j < fLaenge Then
						j = j + 1
					End If
					XML_LiedText(j) = Zeile
					Zeile = ""
				End If
			End If
		Next 
		
		' Text left over after the last line break is stored as a final line for this verse.
		If Zeile > "" Then
            If j < fLaenge Then
                j = j + 1
            End If
            XML_LiedText(j) = Zeile
        End If

        ' The separator blank line is written even when the verse was empty, so empty verses leave
        ' consecutive blank lines.
        If j < fLaenge Then
            j = j + 1
        End If
        XML_LiedText(j) = ""
        Zeile = ""

        For i = 1 To XML_StrophenMax
            If XML_Strophe2(i) <> "" Then
                Text = XML_Strophe2(i)
                Zeile = Zeile & Text
                Call XML_ZeilenEnde(Zeile, Text, Pos)
                If Pos > -1 Then
                    Zeile = Zeile.TrimEnd(" "c)
                    If j < fLaenge Then
                        j = j + 1
                    End If
                    XML_LiedText(j) = Zeile
                    Zeile = ""
                End If
            End If
        Next

        If Zeile > "" Then
            If j < fLaenge Then
                j = j + 1
            End If
            XML_LiedText(j) = Zeile
        End If

        If j < fLaenge Then
            j = j + 1
        End If
        XML_LiedText(j) = ""
        Zeile = ""

        For i = 1 To XML_StrophenMax
            If XML_Strophe3(i) <> "" Then
                Text = XML_Strophe3(i)
                Zeile = Zeile & Text
                Call XML_ZeilenEnde(Zeile, Text, Pos)
                If Pos > -1 Then
                    Zeile = Zeile.TrimEnd(" "c)
                    If j < fLaenge Then
                        j = j + 1
                    End If
                    XML_LiedText(j) = Zeile
                    Zeile = ""
                End If
            End If
        Next

        If Zeile > "" Then
            If j < fLaenge Then
                j = j + 1
            End If
            XML_LiedText(j) = Zeile
        End If

        If j < fLaenge Then
            j = j + 1
        End If
        XML_LiedText(j) = ""
        Zeile = ""

        For i = 1 To XML_StrophenMax
            If XML_Strophe4(i) <> "" Then
                Text = XML_Strophe4(i)
                Zeile = Zeile & Text
                Call XML_ZeilenEnde(Zeile, Text, Pos)
                If Pos > -1 Then
                    Zeile = Zeile.TrimEnd(" "c)
                    If j < fLaenge Then
                        j = j + 1
                    End If
                    XML_LiedText(j) = Zeile
                    Zeile = ""
                End If
            End If
        Next

        If Zeile > "" Then
            If j < fLaenge Then
                j = j + 1
            End If
            XML_LiedText(j) = Zeile
        End If

        If j < fLaenge Then
            j = j + 1
        End If
        XML_LiedText(j) = ""
        Zeile = ""

        For i = 1 To XML_StrophenMax
            If XML_Strophe5(i) <> "" Then
                Text = XML_Strophe5(i)
                Zeile = Zeile & Text
                Call XML_ZeilenEnde(Zeile, Text, Pos)
                If Pos > -1 Then
                    Zeile = Zeile.TrimEnd(" "c)
                    If j < fLaenge Then
                        j = j + 1
                    End If
                    XML_LiedText(j) = Zeile
                    Zeile = ""
                End If
            End If
        Next

        If Zeile > "" Then
            If j < fLaenge Then
                j = j + 1
            End If
            XML_LiedText(j) = Zeile
        End If

		' No blank line follows verse 5, so XML_LiedTextMax points at its last text line.
		XML_LiedTextMax = j
		
	End Sub

    ''' <summary>
    ''' Sets pos to -1 when the line should continue, otherwise to an index at or above 0. The
    ''' caller checks only the sign.
    ''' </summary>
    Public Sub XML_ZeilenEnde(ByVal xZeile As String, ByVal xText As String, ByRef pos As Integer)
        Dim Zeichenlänge As Integer
        Dim Pos2 As Integer
        Dim Pos3 As Integer

        Zeichenlänge = 20
        ' Sentence marks are searched in the new syllable only, in the fixed order . : ! ?, so the
        ' first mark type found wins, not the earliest position.
        pos = xText.IndexOf(".", 0)
        If pos = -1 Then
            pos = xText.IndexOf(":", 0)
            If pos = -1 Then
                pos = xText.IndexOf("!", 0)
                If pos = -1 Then
                    pos = xText.IndexOf("?", 0)
                End If
            End If
        End If

        ' Without a sentence mark, a comma beyond index 20 of the whole line ends it. Otherwise
        ' the first space beyond index 40 does. Example: a 45-character line with spaces at 30 and
        ' 42 and no commas gives pos 42.
        If pos = -1 Then
            Pos2 = -1

            Do
                Pos2 = xZeile.IndexOf(",", Pos2 + 1)
                If Pos2 = -1 Then
                    Exit Do
                End If
                If Pos2 > Zeichenlänge Then
                    pos = Pos2
                    Exit Do
                End If
            Loop

            If pos = -1 Then
                Pos3 = -1

                Do
                    Pos3 = xZeile.IndexOf(" ", Pos3 + 1)
                    If Pos3 = -1 Then
                        Exit Do
                    End If
                    If Pos3 > Zeichenlänge + 20 Then
                        pos = Pos3
                        Exit Do
                    End If
                Loop

                ' Pos3 is either the space index above 40 found by the loop or -1 when the loop
                ' ran out, so this assignment gives the same result as inside the loop.
                pos = Pos3
            End If
        End If

    End Sub

    Public Sub XML_StrophenSpeichern()
		
		Dim i As Integer
		Dim fDateiNr As Integer
		Dim fDatei As String
		Dim Zeile As String
		Dim Zeile1 As String
		
		fDatei = ""
		Zeile = ""
		Zeile1 = ""
		
		' Saving is offered only when more than 8 lines were built. The file is written next to
		' Pfad, with the name DateiNameOhneExt and the extension .txt.
		If XML_LiedTextMax > 8 Then
			
			If MsgBox(frmZitherSprache.UebersetzenSatz("Sollen die Strophen in eine Datei gespeichert werden ?"), MsgBoxStyle.Exclamation + MsgBoxStyle.YesNo, frmZitherSprache.UebersetzenWort("XML-Meldung")) = MsgBoxResult.Yes Then
				Try
					fDatei = Pfad & DateiNameOhneExt & ".txt"
					fDateiNr = FreeFile()
					FileOpen(fDateiNr, fDatei, OpenMode.Output)
					For i = 1 To XML_LiedTextMax
						Zeile = XML_LiedText(i)
						' &quot; entities left in the lyrics are written as plain double quotes.
						Zeile1 = Zeile.Replace("&quot;", Chr(34))
						PrintLine(fDateiNr, Zeile1)
					Next 
					' FileClose without arguments closes every file opened through FileOpen, which
					' also runs on the error path.
					FileClose()
					MsgBox(frmZitherSprache.UebersetzenSatz("Maximal 5 Strophen in der Datei ") & vbNewLine & fDatei & " -->" & frmZitherSprache.UebersetzenWort(" gespeichert") & vbNewLine & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Im Word mit  <Andere Codierung - Unicode (UTF-8)>  öffnen"), MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("XML-Meldung"))
				Catch ex As Exception
					FileClose()
					MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gespeichert werden !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Die Datei ist eventuell schreibgeschützt !") & vbNewLine & frmZitherSprache.UebersetzenWort("Speichern-Fehler !"))
				End Try
            End If
            ' The line count is reset whether or not the user saved, so a later call does nothing
            ' until the lyrics are rebuilt.
            XML_LiedTextMax = 0
        End If
		
	End Sub

    ''' <summary>
    ''' Sets two module-level flags from the notes in Sort order and shows a message chosen by the
    ''' caller's source tag, "XML" or "DateiLesen". Any other tag only sets the flags.
    ''' </summary>
    Public Sub XML_RasterKontrolle(ByVal quelle As String)

        Dim i As Integer
        Dim n As Integer
        Dim r As Integer
        Dim PosAlt As Integer
        Dim rMin As Integer = 1
        Dim nMin As Integer = 10
        Dim nMax As Integer = 20

        XML_ZuKleineAbstände = False
        XML_NichtGerastert = False
        PosAlt = 0


        ' Only rows with a nonzero column 5 count. r counts positions not divisible by 10. n
        ' counts rows with column 9 = 1 that lie within 20 of the previous such row, starting from
        ' 0. Example: 100, 115, 133 adds 2 to n, and 115 and 133 add 2 to r.
        For i = 1 To pNotenBildMax
            If NotenBild(Sort(i), 5) <> 0 Then
                If NotenBild(Sort(i), 2) Mod 10 <> 0 Then r = r + 1
                If NotenBild(Sort(i), 9) = 1 Then
                    If Math.Abs(NotenBild(Sort(i), 2) - PosAlt) < nMax Then
                        n = n + 1
                    End If
                    PosAlt = NotenBild(Sort(i), 2)
                End If
            End If
        Next i

        ' A single off-grid note is enough to set XML_NichtGerastert, while XML_ZuKleineAbstände
        ' needs at least 10 close pairs.
        If r >= rMin Then XML_NichtGerastert = True
        If n >= nMin Then XML_ZuKleineAbstände = True

        ' For the XML source, a message appears only when both conditions hold. For DateiLesen, an
        ' off-grid result alone also shows a shorter message.
        If quelle = "XML" And XML_NichtGerastert And XML_ZuKleineAbstände Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Die Noten sind nahe zusammen und neben dem Raster!") & vbNewLine &
                   frmZitherSprache.UebersetzenSatz("--> mit 'XML Automatisch Verarbeiten' versuchen") & vbNewLine &
                   frmZitherSprache.UebersetzenSatz("--> mit 'XML Takte freistellen' gewünschte Teile heraus nehmen"),
                   MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("XML-Meldung"))
        End If

        If quelle = "DateiLesen" And XML_NichtGerastert And XML_ZuKleineAbstände Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Die Noten sind nahe zusammen und neben dem Raster!") & vbNewLine &
                   frmZitherSprache.UebersetzenSatz("--> mit 'Noten Rastern' korrigieren"),
                   MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Notenblatt-Fehler"))
        End If

        If quelle = "DateiLesen" And XML_NichtGerastert And XML_ZuKleineAbstände = False Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Es hat Noten neben dem Raster!") & vbNewLine &
                   frmZitherSprache.UebersetzenSatz("--> mit 'Noten Rastern' korrigieren"),
                   MsgBoxStyle.Information, frmZitherSprache.UebersetzenWort("Notenblatt-Fehler"))
        End If

    End Sub

End Module
