' Checks a note sheet held in NotenBild, visited in the order given by Sort, and marks suspicious
' entries in NotenBildFehler and NotenBildFehlerZeile. NotenBlattKontrolle clears both marker
' arrays and runs the other checks in turn, stopping as soon as one sets Abbruch. It then sums
' note durations between consecutive entries of kind 103 against the bar length of the current
' Taktart. VorzeichenKontrolle either marks repeated accidentals or, with korrektur set, deletes
' them, and AufeinanderLöschen deletes exact duplicates at the same position. Both deleting
' routines set column 1 of an entry to 0 and then call NotenbildGelöschtesEntfernen, while Abbruch
' is the shared flag a Cancel answer sets so callers can stop.
Partial Module ZitherBlatt

	Public Sub NotenBlattKontrolle()

		' Markers are reset first so only findings from this run appear; every check below writes
		' into these two arrays.
		Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
		Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)

		' Each check may set Abbruch after a Cancel answer; returning at once keeps the later
		' checks from adding markers or dialogs.
		Call AufeinanderKontrolle("Strich")
		If Abbruch = True Then Exit Sub

		Call VorzeichenKontrolle(False)
		If Abbruch = True Then Exit Sub

		Call WiederholSchlussKontrolle()
		If Abbruch = True Then Exit Sub

		Dim m, n, o, p, q, qMax, Z, SummeStimme2, SummePausen, r As Integer
		Dim Taktwert As Integer
		Dim TaktartAktuell As Integer
		Dim FehlerArt As String
		Dim Anwort As String
		Dim Anfang As Boolean = True
		Dim Folge As Boolean = False

		'Prüfen ob die Takt-Summen korrekr sind !
		'=========================================

		SummeStimme2 = 0
		FehlerArt = ""

		' One-voice sheets: every entry of kind 2 to 32 with voice 1 in column 9 or 0 in column 5
		' counts towards the bar, and the sum must equal Taktwert exactly.
		If ZitherStimme = 1 Then

			SummeStimme2 = 0

			For m = 1 To pNotenBildMax

				Z = NotenBild(Sort(m), 1)

				If TaktartOffen = True Then
					TaktartAktuell = NotenBildTaktOffen(Sort(m))
				Else
					TaktartAktuell = Taktart(NotenBild(Sort(m), 1))
				End If

				' Taktart codes map to the bar length in ZeitTaktWert units, e.g. code 34 gives 24
				' and code 44 gives 32; an unlisted code leaves Taktwert at its previous value,
				' which is 0 before the first match.
				Select Case TaktartAktuell
					Case 34, 38
						Taktwert = 24
					Case 24, 44
						Taktwert = 32
					Case 68
						Taktwert = 48
					Case 98
						Taktwert = 72
					Case 14
						Taktwert = 16
				End Select

				q = NotenBild(Sort(m), 4)

				Select Case q
					Case 2 To 32
						' Entries before the first kind-103 entry are never counted, because
						' Anfang stays True until that entry is reached.
						If Anfang = False Then
							If NotenBild(Sort(m), 9) = 1 Or NotenBild(Sort(m), 5) = 0 Then
								SummeStimme2 = SummeStimme2 + ZeitTaktWert(Sort(m))
								Folge = True
							End If
						End If

					' A kind-103 entry closes the bar opened by the previous one; the very first
					' one only clears Anfang.
					Case 103
						If Anfang = False Then

							If Folge = True Then

								Dim Allepausen As Boolean = True

								' The bar is checked only if some entry of kind 2 to 32 still
								' follows later, so the last bar of the sheet is never marked.
								For qMax = m + 1 To pNotenBildMax
									If NotenBild(Sort(qMax), 4) > 1 And NotenBild(Sort(qMax), 4) < 33 Then
										Allepausen = False
										Exit For
									End If
								Next qMax

								If Allepausen = False Then
									' Example: with Taktwert 24 and counted values 8, 8 and 4 the
									' sum is 20, so this bar is marked.
									If SummeStimme2 <> Taktwert Then
										n = m
										NotenBildFehler(Sort(n)) = "Kunstpausen"
										NotenBildFehlerZeile(Sort(n)) = NotenBild(Sort(n), 1)
										' Walks back from the closing entry to the opening
										' kind-103 entry; the body runs once for the closing entry
										' before the first test, so the loop does not stop there.
										' Counted notes become Taktfehler and both delimiting
										' entries Kunstpausen.
										Do
											If NotenBild(Sort(n), 9) = 1 Or NotenBild(Sort(n), 5) = 0 Then
												If NotenBild(Sort(n), 4) > 1 And NotenBild(Sort(n), 4) < 33 Then
													NotenBildFehler(Sort(n)) = "Taktfehler"
													NotenBildFehlerZeile(Sort(n)) = NotenBild(Sort(n), 1)
												End If
											End If
											n = n - 1
										Loop Until NotenBild(Sort(n), 4) = 103
										NotenBildFehler(Sort(n)) = "Kunstpausen"
										NotenBildFehlerZeile(Sort(n)) = NotenBild(Sort(n), 1)
										FehlerArt = "Taktfehler"

										' Only the last marked bar decides FehlerArt; if the
										' opening and closing rows have different Taktart values
										' it becomes TaktfehlerTaktart.
										If Taktart(NotenBild(Sort(n), 1)) <> Taktart(NotenBild(Sort(m), 1)) Then
											FehlerArt = "TaktfehlerTaktart"
										End If

									End If
								End If

							End If

							' Sum and Folge restart for the next bar whether or not this bar was
							' checked.
							Folge = False
							SummeStimme2 = 0
						Else
							Anfang = False
						End If
				End Select
			Next

		End If

		' Reaching this point means no earlier check cancelled, so Abbruch is cleared before the
		' dialog; OK moves on to the next pass, Cancel stops with the markers left in place.
		Abbruch = False

		If FehlerArt = "Taktfehler" Then
			Anwort = MsgBox _
				(frmZitherSprache.UebersetzenSatz("Taktwert ist falsch !") & vbNewLine _
				& frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Takte sind nach 'Abbrechen' rot markiert !"), _
				MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Notenblatt-Kontrolle"))

			If Anwort = vbCancel Then
				Abbruch = True
				Exit Sub
			End If

		End If

		If FehlerArt = "TaktfehlerTaktart" Then
			Anwort = MsgBox _
				(frmZitherSprache.UebersetzenSatz("Takt-Anfang und Ende nicht auf der gleichen Taktart !") & vbNewLine _
				& frmZitherSprache.UebersetzenSatz("--> Die neue Taktart bestimmt das Takt-Mass vom ganzen Takt") & vbNewLine _
				& frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Takte sind nach 'Abbrechen' rot markiert !"), _
				MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Notenblatt-Kontrolle"))

			If Anwort = vbCancel Then
				Abbruch = True
				Exit Sub
			End If

		End If


		'Prüfen ob in der letzten  Stimme immer ein Taktwert voll oder leer ist
		'(Kunstpausen in der anderen Stimme einfügen)
		'======================================================================
		Anfang = True
		Folge = False

		SummeStimme2 = 0
		FehlerArt = ""

		' Two-voice sheets: only voice 2 notes are summed, and only a sum above Taktwert counts as
		' an error here; short bars are left to the third pass.
		If ZitherStimme = 2 Then

			For m = 1 To pNotenBildMax

				Z = NotenBild(Sort(m), 1)

				If TaktartOffen = True Then
					TaktartAktuell = NotenBildTaktOffen(Sort(m))
				Else
					TaktartAktuell = Taktart(NotenBild(Sort(m), 1))
				End If

				Select Case TaktartAktuell
					Case 34, 38
						Taktwert = 24
					Case 24, 44
						Taktwert = 32
					Case 68
						Taktwert = 48
					Case 98
						Taktwert = 72
					Case 14
						Taktwert = 16
				End Select

				q = NotenBild(Sort(m), 4)

				Select Case q
					Case 2 To 32
						If Anfang = False Then

							If NotenBild(Sort(m), 9) = 2 Then
								SummeStimme2 = SummeStimme2 + ZeitTaktWert(Sort(m))
								Folge = True
							End If

						End If

					Case 103
						If Anfang = False Then

							If Folge = True Then

								Dim Allepausen As Boolean = True

								For qMax = m + 1 To pNotenBildMax
									If NotenBild(Sort(qMax), 4) > 1 And NotenBild(Sort(qMax), 4) < 33 Then
										Allepausen = False
										Exit For
									End If
								Next qMax

								If Allepausen = False Then
									If SummeStimme2 > Taktwert Then
										n = m
										NotenBildFehler(Sort(n)) = "Kunstpausen"
										NotenBildFehlerZeile(Sort(n)) = NotenBild(Sort(n), 1)
										Do
											If NotenBild(Sort(n), 9) = 2 Then
												If NotenBild(Sort(n), 4) > 1 And NotenBild(Sort(n), 4) < 33 Then
													NotenBildFehler(Sort(n)) = "Taktfehler"
													NotenBildFehlerZeile(Sort(n)) = NotenBild(Sort(n), 1)
												End If
											End If
											n = n - 1
										Loop Until NotenBild(Sort(n), 4) = 103
										NotenBildFehler(Sort(n)) = "Kunstpausen"
										NotenBildFehlerZeile(Sort(n)) = NotenBild(Sort(n), 1)
										FehlerArt = "Taktfehler"

										If Taktart(NotenBild(Sort(n), 1)) <> Taktart(NotenBild(Sort(m), 1)) Then
											FehlerArt = "TaktfehlerTaktart"
										End If
									End If
								End If

							End If

							Folge = False
							SummeStimme2 = 0
						Else
							Anfang = False
						End If
				End Select
			Next
		End If

		Abbruch = False

		If FehlerArt = "Taktfehler" Then
			Anwort = MsgBox _
				(frmZitherSprache.UebersetzenSatz("Taktwert ist falsch !") & vbNewLine _
				& frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Takte sind nach 'Abbrechen' rot markiert !"), _
				MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Notenblatt-Kontrolle"))

			If Anwort = vbCancel Then
				Abbruch = True
				Exit Sub
			End If

		End If

		If FehlerArt = "TaktfehlerTaktart" Then
			Anwort = MsgBox _
				(frmZitherSprache.UebersetzenSatz("Takt-Anfang und Ende nicht auf der gleichen Taktart !") & vbNewLine _
				& frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Takte sind nach 'Abbrechen' rot markiert !"), _
				MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Notenblatt-Kontrolle"))

			If Anwort = vbCancel Then
				Abbruch = True
				Exit Sub
			End If

		End If


		'Prüfen ob in der ersten und  der letzten Stimme immer ein Taktwert (voll inkl. leerer Zeiten) vorhanden ist
		'(Pausen einfügen)
		'======================================================================
		Anfang = True
		Folge = False

		SummeStimme2 = 0
		SummePausen = 0
		FehlerArt = ""

		' Third pass: voice 2 notes plus entries with 0 in column 5 must fill at least Taktwert,
		' and a bar is checked once it holds any voice 1 or voice 2 note. A short bar is marked
		' Kunstpausen on its delimiters and on its counted entries.
		If ZitherStimme = 2 Then

			For m = 1 To pNotenBildMax

				Z = NotenBild(Sort(m), 1)

				If TaktartOffen = True Then
					TaktartAktuell = NotenBildTaktOffen(Sort(m))
				Else
					TaktartAktuell = Taktart(NotenBild(Sort(m), 1))
				End If

				Select Case TaktartAktuell
					Case 34, 38
						Taktwert = 24
					Case 24, 44
						Taktwert = 32
					Case 68
						Taktwert = 48
					Case 98
						Taktwert = 72
					Case 14
						Taktwert = 16
				End Select

				q = NotenBild(Sort(m), 4)

				Select Case q
					Case 2 To 32
						If Anfang = False Then

							'Notenwerte der zweiten Stimme zusammenzählen
							If NotenBild(Sort(m), 9) = 2 Then
								SummeStimme2 = SummeStimme2 + ZeitTaktWert(Sort(m))
							End If

							If NotenBild(Sort(m), 9) = 1 Or NotenBild(Sort(m), 9) = 2 Then Folge = True
							If NotenBild(Sort(m), 5) = 0 Then SummePausen = SummePausen + ZeitTaktWert(Sort(m))
						End If

					Case 103
						If Anfang = False Then

							If Folge = True Then

								Dim Allepausen As Boolean = True

								For qMax = m + 1 To pNotenBildMax
									If NotenBild(Sort(qMax), 4) > 1 And NotenBild(Sort(qMax), 4) < 33 Then
										Allepausen = False
										Exit For
									End If
								Next qMax

								If Allepausen = False Then
									' Example: Taktwert 32, a voice 2 sum of 16 and a pause sum of
									' 8 give 24, which is below 32, so the bar is marked.
									If SummeStimme2 + SummePausen < Taktwert Then
										n = m
										NotenBildFehler(Sort(n)) = "Kunstpausen"
										NotenBildFehlerZeile(Sort(n)) = NotenBild(Sort(n), 1)
										Do
											If NotenBild(Sort(n), 9) = 2 Or NotenBild(Sort(n), 5) = 0 Then
												If NotenBild(Sort(n), 4) > 1 And NotenBild(Sort(n), 4) < 33 Then
													NotenBildFehler(Sort(n)) = "Kunstpausen"
													NotenBildFehlerZeile(Sort(n)) = NotenBild(Sort(n), 1)
												End If
											End If
											n = n - 1
										Loop Until NotenBild(Sort(n), 4) = 103
										NotenBildFehler(Sort(n)) = "Kunstpausen"
										NotenBildFehlerZeile(Sort(n)) = NotenBild(Sort(n), 1)
										FehlerArt = "Kunstpausen"
									End If
								End If

							End If

							Folge = False
							SummeStimme2 = 0
							SummePausen = 0
						Else
							Anfang = False
						End If
				End Select
			Next
		End If

		If FehlerArt = "Kunstpausen" Then
			Anwort = MsgBox _
				(frmZitherSprache.UebersetzenSatz("Pausen werden in der 2. Stimme eingefügt !") & vbNewLine _
				& frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Takte sind nach 'Abbrechen' rot markiert !"), _
				MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Notenblatt-Kontrolle"))

			' No Exit Sub is needed after Cancel here, as the method ends right after this dialog.
			If Anwort = vbCancel Then Abbruch = True
		End If

	End Sub

	''' <summary>
	''' Scans segments that start at each new row value or at a kind-103 entry. Within a segment
	''' TaktVorzeichen keeps the last accidental (column 4 of -2, -1 or 1) seen for each column 7
	''' value, indexed 0 to 30.
	''' </summary>
	Public Sub VorzeichenKontrolle(ByVal korrektur As Boolean)

		Dim TaktVorzeichen(30) As Integer
		Dim n, m, u, o, v, Vorz, Zeichen As Integer
		Dim Mehrfach As Boolean
		Dim VorzeichenFehler As String = ""

		Dim Z, ZAlt, Zeiger, VorzB As Integer

		ZAlt = 0

		For n = 1 To pNotenBildMax

			Z = NotenBild(Sort(n), 1)
			' Zeiger holds the index of the latest kind-103 entry, which marks where the current
			' bar begins.
			If NotenBild(Sort(n), 4) = 103 Then Zeiger = n

			If Z > ZAlt Or NotenBild(Sort(n), 4) = 103 Then

				' VorzeichenFüllen is called for this row before Vorzeichen is read in the segment
				' scan below.
				VorzeichenFüllen(Z)

				VorzB = 0
				Array.Clear(TaktVorzeichen, 0, TaktVorzeichen.Length)

				For m = n To pNotenBildMax
					Vorz = NotenBild(Sort(m), 4)
					v = NotenBild(Sort(m), 7)

					' -2 is flagged when neither Vorzeichen nor the segment holds a sign for that
					' column 7 value, or when -2 was already seen; -1 and 1 are flagged when the
					' same sign repeats. Example: 1 and then 1 again on column 7 value 5 set VorzB
					' to the second index.
					Select Case Vorz
						Case -2
							If Vorzeichen(v) = 0 And TaktVorzeichen(v) = 0 Then VorzB = m
							If TaktVorzeichen(v) = -2 Then VorzB = m
							TaktVorzeichen(v) = Vorz
						Case -1, 1
							If TaktVorzeichen(v) = Vorz Then VorzB = m
							TaktVorzeichen(v) = Vorz
					End Select

					' VorzB is not reset inside a segment, so after the first hit every later
					' entry of the same segment passes this test too.
					If VorzB > 0 Then

						' In correction mode the flagged entry's row becomes 0 and the segment
						' scan ends; all zeroed entries are removed afterwards in one call.
						If korrektur = True Then
							NotenBild(Sort(m), 1) = 0
							Exit For
						Else
							VorzeichenFehler = "Verdächtige Vorzeichen"
							' The opening bar entry gets VzT1, the flagged entry Vorz, and the
							' first kind-103 entry after n gets VzT2.
							NotenBildFehler(Sort(Zeiger)) = "VzT1"
							NotenBildFehlerZeile(Sort(Zeiger)) = NotenBild(Sort(m - 1), 1)
							NotenBildFehler(Sort(VorzB)) = "Vorz"
							NotenBildFehlerZeile(Sort(VorzB)) = NotenBild(Sort(VorzB), 1)
							For o = n + 1 To pNotenBildMax
								If NotenBild(Sort(o), 4) = 103 Then
									NotenBildFehler(Sort(o)) = "VzT2"
									NotenBildFehlerZeile(Sort(o)) = NotenBild(Sort(o), 1)
									Exit For
								End If
							Next o
							Mehrfach = True
						End If
					End If

					' The segment ends before the next kind-103 entry, before an entry with a
					' higher row, or at the last entry.
					If NotenBild(Sort(m + 1), 4) = 103 Or NotenBild(Sort(m + 1), 1) > Z Or m = pNotenBildMax Then Exit For
				Next

			End If
			ZAlt = Z
		Next


		If korrektur = True Then
			Call NotenbildGelöschtesEntfernen()
			Exit Sub
		Else

			If Mehrfach = True Then
				' In automatic XML mode no dialog is shown; the finding is appended to
				' XML_AutomatFehler instead.
				If XML_AutomatBetrieb = False Then
					If MsgBox(frmZitherSprache.UebersetzenSatz("Verdächtige Vorzeichen !") & vbNewLine _
							& frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Zeichen sind nach 'Abbrechen' rot markiert !"), _
							MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Notenblatt-Kontrolle")) = MsgBoxResult.Cancel Then
						Call FehlerzeileObenZeigen()
						Abbruch = True
					End If
				Else
					XML_AutomatFehler = XML_AutomatFehler & vbNewLine & VorzeichenFehler
				End If
			End If

		End If

	End Sub

	''' <summary>
	''' Compares each entry with the entries that follow it while column 2 stays equal, so it relies
	''' on Sort placing entries with the same x next to each other.
	''' </summary>
	Public Sub AufeinanderLöschen()

		Dim Zeile, xPos, xPos2, yPos2, yPos, Wert2, ZeichenArt, Striche As Integer
		Dim n, m, qMax As Integer

		'Doppelte Zeichen (hintereinander) auf gleichen Takten löschen
		'=============================================================

		For n = 1 To pNotenBildMax

			Zeile = NotenBild(Sort(n), 1)
			xPos = NotenBild(Sort(n), 2)
			yPos = NotenBild(Sort(n), 3)
			ZeichenArt = NotenBild(Sort(n), 4)
			Striche = NotenBild(Sort(n), 5)

			' When a later entry matches in y, kind and column 5, the earlier one is zeroed; of
			' three identical entries the first two are removed and the last is kept.
			For m = n + 1 To pNotenBildMax

				xPos2 = NotenBild(Sort(m), 2)

				If xPos2 <> xPos Then
					Exit For
				Else
					yPos2 = NotenBild(Sort(m), 3)

					If yPos2 = yPos Then
						Wert2 = NotenBild(Sort(m), 4)
						If Wert2 = ZeichenArt Then
							Wert2 = NotenBild(Sort(m), 5)
							If Wert2 = Striche Then
								'Doppeltes Zeichen löschen
								NotenBild(Sort(n), 1) = 0
							End If
						End If
					End If
				End If
			Next m

		Next n

		' Zeroed entries are removed in one step after both loops, so the indexes stay stable
		' while scanning.
		Call NotenbildGelöschtesEntfernen()

	End Sub

End Module
