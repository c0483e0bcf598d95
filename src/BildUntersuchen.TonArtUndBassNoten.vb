' Works out each staff line's clef, key and time signature from the recognized entries in
' NotenBlattArray, removes or flags accidentals that cannot be tied to a note, and turns the notes
' on bass-clef lines into chord letters per bar. Every routine walks the entries in ArraySort
' order and treats a rise in column 1 as the start of a new staff line. The scans that stop at an
' x limit rely on column 2 rising within a line. TonArtBestimmen and BassNotenUntersuchen read
' BildSchlüssel, so they depend on SchlüsselBestimmen having run, and BassNotenUntersuchen also
' reads BildTonart, BildTaktart and AkkordBassBuchstaben. BassNotenUntersuchen gathers bass notes
' with bar number, accidental and running time, then hands them to BassNotenDekodieren, whose
' chord marks it turns into the AkkordBuchstaben and AkkordDaten label list.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic

Partial Module BildUntersuchen
	''' <summary>
	''' Checks each accidental (column 4 of -2, -1 or 1) not marked as key signature (column 12 = 0)
	''' for a note it belongs to; LückenAbstandMax serves as a found flag holding h, and accidentals
	''' still unresolved at the end are listed in FraglicheVorzeichen.
	''' </summary>
	Public Sub UngültigeVorzeichenBestimmen()
		Dim h, i, u, v, LückenMax, LückenAbstandMax As Integer

		' X limits for matching an accidental to a note: 32 when both share the same height
		' (column 7), 24 when they are one height step apart.
		Dim ExtensionKorrekturPunkte As Integer = 32
		Dim ExtensionKorrekturPlatz As Integer = 24
		' Entries closer than this in x count as too close, in both the backward and the forward
		' check below.
		Dim FehlingerNotenabstandMax As Integer = 6

		' Slot 0 stays unused because LückenMax is raised before each write.
		System.Array.Clear(FraglicheVorzeichen, 0, FraglicheVorzeichen.Length)
		LückenMax = 0
		For h = 1 To NotenBlattArrayMax

			If NotenBlattArray(ArraySort(h), 4) <> 0 Then
			If NotenBlattArray(ArraySort(h), 4) >= -2 And NotenBlattArray(ArraySort(h), 4) <= 1 Then
				If NotenBlattArray(ArraySort(h), 12) = 0 Then
					LückenAbstandMax = 0

					' Searches forward for the first note (code 2..32 with column 5 set) that
					' fits; a bar line (103) among entries without column 5 ends the search.
					For i = h + 1 To NotenBlattArrayMax
						If NotenBlattArray(ArraySort(i), 4) <> 0 Then
						If NotenBlattArray(ArraySort(i), 5) <> 0 Then
							If NotenBlattArray(ArraySort(i), 4) >= 2 And NotenBlattArray(ArraySort(i), 4) <= 32 Then
								' Same height is accepted within 32 in x, e.g. an accidental at
								' x=100 and a note at x=125 give 25 < 32; a farther note lets the
								' search go on.
								If NotenBlattArray(ArraySort(h), 7) = NotenBlattArray(ArraySort(i), 7) Then
									If System.Math.Abs(NotenBlattArray(ArraySort(h), 2) - NotenBlattArray(ArraySort(i), 2)) < ExtensionKorrekturPunkte Then
										LückenAbstandMax = h
										Exit For
									End If
								Else
									If System.Math.Abs(NotenBlattArray(ArraySort(h), 7) - NotenBlattArray(ArraySort(i), 7)) = 1 Then
										If System.Math.Abs(NotenBlattArray(ArraySort(h), 2) - NotenBlattArray(ArraySort(i), 2)) < ExtensionKorrekturPlatz Then
											'Prüfen, ob das gefundene Vorzeichen nicht auch ein korrektes Vorzeichen verdecken könnte
											u = 0
											' Walks the entries sharing note i's x position and
											' records in u any that already sits on the
											' accidental's own height.
											For v = i To NotenBlattArrayMax
												If NotenBlattArray(ArraySort(i), 2) = NotenBlattArray(ArraySort(v), 2) Then
													If NotenBlattArray(ArraySort(h), 7) = NotenBlattArray(ArraySort(v), 7) Then
														u = v
													End If
												Else
													Exit For
												End If
											Next v
											' The accidental is moved onto note i's height only
											' when no note in that column occupies its own height.
											If u = 0 Then NotenBlattArray(ArraySort(h), 7) = NotenBlattArray(ArraySort(i), 7)
											LückenAbstandMax = h
											Exit For
										End If
									End If
								End If
							End If
						Else
							If NotenBlattArray(ArraySort(i), 4) = 103 Then
								Exit For
							End If
						End If
						End If
					Next i

					' An accepted accidental goes back to the checks below if the first earlier
					' entry with code 2 or higher lies within 6 in x; one farther away keeps it
					' accepted.
					If LückenAbstandMax > 0 Then
						LückenAbstandMax = 0

						For i = h - 1 To 1 Step -1
							If NotenBlattArray(ArraySort(i), 4) <> 0 Then
							If NotenBlattArray(ArraySort(i), 4) >= 2 Then
								If System.Math.Abs(NotenBlattArray(ArraySort(h), 2) - NotenBlattArray(ArraySort(i), 2)) > FehlingerNotenabstandMax Then
									LückenAbstandMax = h
								End If
								Exit For
							End If
							End If
						Next i
					End If

					' If the very next nonzero entry lies within 6 in x, the accidental is
					' discarded by zeroing its code, which also hides it from every later scan
					' that skips code 0.
					If LückenAbstandMax = 0 Then
						For i = h + 1 To NotenBlattArrayMax
							If NotenBlattArray(ArraySort(i), 4) <> 0 Then
								If System.Math.Abs(NotenBlattArray(ArraySort(h), 2) - NotenBlattArray(ArraySort(i), 2)) < FehlingerNotenabstandMax Then
									LückenAbstandMax = h
									NotenBlattArray(ArraySort(h), 4) = 0
								End If
								Exit For
							End If
						Next i
					End If

					' After 200 entries the counter stops rising, so further questionable
					' accidentals overwrite slot 200.
					If LückenAbstandMax = 0 Then
						If LückenMax < 200 Then LückenMax = LückenMax + 1
						FraglicheVorzeichen(LückenMax) = h
					End If

				End If
			End If
			End If

		Next h
	End Sub

	''' <summary>
	''' For each staff line, finds the key-signature zone between the clef and the first note, bar
	''' line or time signature, counts the marked entries there and stores a key number in
	''' BildTonart: positive from code 1 marks, negative from code -1 marks, 0 for none.
	''' </summary>
	Public Sub TonArtBestimmen()
		Dim h, i, j, t, d As Integer

		Dim ZeileAkt As Integer
		Dim ZeileBisher As Integer = 0
		For h = 1 To 25
			BildTonart(h) = -100
		Next h

		Dim VorzählerBis As Integer

		Dim ZeileAnfang As Integer
		Dim ZeileEnde As Integer
		Dim SpalteAnalyse As Integer
		Dim TinteMax As Single
		Dim NotenabstandMax As Integer

		Dim NotenZählerAnfang, NotenZählerEnde As Integer
		Dim BalkenAbstand As Integer
		Dim SchaltTaktart As Integer


		For h = 1 To NotenBlattArrayMax
			ZeileAkt = NotenBlattArray(ArraySort(h), 1)
			SpalteAnalyse = NotenBlattArray(ArraySort(h), 2)
			If ZeileAkt > ZeileBisher Then
				ZeileBisher = ZeileAkt
				ZeileEnde = 0
				ZeileAnfang = h

				' -100 also means "no table match" for the Select Case blocks further down.
				VorzählerBis = -100

				' The zone starts at the last clef entry (124 or 125) before the first note, bar
				' line or time signature, and that terminating entry sets an x limit.
				For i = h To NotenBlattArrayMax
					TinteMax = NotenBlattArray(ArraySort(i), 4)
					If TinteMax = 124 OrElse TinteMax = 125 Then
						ZeileAnfang = i
					ElseIf (TinteMax >= 2 AndAlso TinteMax <= 32) OrElse TinteMax = 103 OrElse TinteMax = 127 Then
						' When the search-width text compares greater than "0" as a string, e.g.
						' "5", the limit is skipped and the zone runs to the last entry of the
						' sheet.
						If ZitherScanner.tbxSuchbreite.Text > "0" Then
							ZeileEnde = NotenBlattArrayMax
							Exit For
						Else
							' The limit lies at the time signature itself, 8 before a bar line, or
							' 20 before a note; e.g. a note at x=300 gives 280.
							If NotenBlattArray(ArraySort(i), 4) = 127 Then
								NotenabstandMax = NotenBlattArray(ArraySort(i), 2)
							Else
								If NotenBlattArray(ArraySort(i), 4) = 103 Then
									NotenabstandMax = NotenBlattArray(ArraySort(i), 2) - 8
								End If
								If NotenBlattArray(ArraySort(i), 4) >= 2 And NotenBlattArray(ArraySort(i), 4) <= 32 Then
									NotenabstandMax = NotenBlattArray(ArraySort(i), 2) - 20
								End If
							End If

							' Entries at or right of the limit lose their key-signature mark, and
							' ZeileEnde becomes the last entry left of it; only entries within 100
							' of the zone start are looked at.
							For j = ZeileAnfang To NotenBlattArrayMax
								If NotenBlattArray(ArraySort(j), 2) > NotenBlattArray(ArraySort(ZeileAnfang), 2) + 100 Then
									Exit For
								End If
								If NotenBlattArray(ArraySort(j), 2) >= NotenabstandMax Then
									NotenBlattArray(ArraySort(j), 12) = 0
								Else
									ZeileEnde = j
								End If
							Next j
							Exit For
						End If
					End If
				Next i


				
				NotenZählerAnfang = 0	'zählt alle Noten in Stammlinien-Nähe am Beginn
				NotenZählerEnde = 0	'zählt alle Noten in Stammlinien-Nähe gegen Ende
				SchaltTaktart = 0
				BalkenAbstand = 0

				' Only entries still marked 1 or -1 in column 12 count, and marks at other heights
				' are cleared; if ZeileEnde stayed 0, nothing is counted.
				For d = ZeileAnfang To ZeileEnde
					t = NotenBlattArray(ArraySort(d), 7)
					If BildSchlüssel(ZeileAkt) = "B" Then t = t + 2	'kann auf Stimmgabelposition in Bezug stehen (Ton G-4)

					If NotenBlattArray(ArraySort(d), 4) = 1 Then
						If NotenBlattArray(ArraySort(d), 12) = 1 Then
							' SchaltTaktart and BalkenAbstand keep the height of the last counted
							' mark, and the tables below choose by that height.
							If (t >= 8 And t <= 16) Then
								SchaltTaktart = t
								NotenZählerAnfang = NotenZählerAnfang + 1
							Else
								NotenBlattArray(ArraySort(d), 12) = 0
							End If
						End If
					End If
					If NotenBlattArray(ArraySort(d), 4) = -1 Then
						If NotenBlattArray(ArraySort(d), 12) = -1 Then
							If (t >= 8 And t <= 14) Then
								BalkenAbstand = t
								NotenZählerEnde = NotenZählerEnde + 1
							Else
								NotenBlattArray(ArraySort(d), 12) = 0
							End If
						End If
					End If
				Next d

				If SchaltTaktart = 0 And BalkenAbstand = 0 Then
					VorzählerBis = 0
				Else

					' Only code 1 marks: a listed height of the last mark fixes the key, e.g.
					' height 11 gives 2 even if three marks were counted; other heights fall back
					' to the count.
					If SchaltTaktart > 0 And BalkenAbstand = 0 Then
						Select Case SchaltTaktart
							Case 14
								VorzählerBis = 1
							Case 11
								VorzählerBis = 2
							Case 15
								VorzählerBis = 3
							Case 12
								VorzählerBis = 4
						End Select

						If VorzählerBis = -100 Then VorzählerBis = NotenZählerAnfang

					End If

					' Only code -1 marks: same scheme with negative results, e.g. height 9 gives
					' -3, and an unlisted height gives minus the count.
					If SchaltTaktart = 0 And BalkenAbstand > 0 Then
						Select Case BalkenAbstand
							Case 10
								VorzählerBis = -1
							Case 13
								VorzählerBis = -2
							Case 9
								VorzählerBis = -3
							Case 12
								VorzählerBis = -4
						End Select

						If VorzählerBis = -100 Then VorzählerBis = -NotenZählerEnde

					End If

					' Marks of both kinds conflict, so the user is warned and the previous line's
					' key is taken; with ZeilenAusgabeVon > 1 the message also shows the line
					' number counted from that line.
					If SchaltTaktart > 0 And BalkenAbstand > 0 Then
						If ZeilenAusgabeVon > 1 Then
							MsgBox(frmZitherSprache.UebersetzenSatz("Tonart in Zeile ") & CStr(ZeileAkt) & " (" & CStr(ZeileAkt - ZeilenAusgabeVon + 1) & frmZitherSprache.UebersetzenWort(") undefiniert") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> wird auf die Tonart der vorangehenden Zeile gesetzt!"), vbExclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
						Else
							MsgBox(frmZitherSprache.UebersetzenSatz("Tonart in Zeile ") & CStr(ZeileAkt) & frmZitherSprache.UebersetzenWort(" undefiniert") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> wird auf die Tonart der vorangehenden Zeile gesetzt!"), vbExclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
						End If
						VorzählerBis = BildTonart(ZeileAkt - 1)
					End If
				End If

				BildTonart(ZeileAkt) = VorzählerBis

			End If
		Next h

		For h = 2 To 25				'beim Akkordfinden die Notensysteme im Akkord zusammenfügen
			If ZeilenAusgabe = 1234 And h Mod 2 = 0 Then
				BildTonart(h) = BildTonart(h - 1)
			End If

			If ZeilenAusgabe = 1245 And h Mod 3 = 2 Then
				BildTonart(h) = BildTonart(h - 1)
			End If
		Next h

		For h = 2 To 25				'Undefinierte Zeilen auf Vorgängerzeile setzen
			If BildTonart(h) = -100 Then
				BildTonart(h) = BildTonart(h - 1)
			End If
		Next h
	End Sub
	''' <summary>
	''' Per staff line, takes column 13 of the last time-signature entry (127) between the clef and
	''' the first note when its column 3 is under 10 in size; lines without one inherit from the
	''' line before.
	''' </summary>
	Public Sub TaktArtBestimmen()
		Dim h, i, j As Integer
		Dim Verzögerung As Integer = 10
		Dim TaktbreiteMin As Integer = 30
		Dim ZeileAkt As Integer
		Dim ZeileBisher As Integer = 0
		Dim ZeileAnfang, ZeileEnde As Integer
		Dim TinteMax As Single
		Dim Taktart_Position As Integer


		For h = 1 To NotenBlattArrayMax
			ZeileAkt = NotenBlattArray(ArraySort(h), 1)
			If ZeileAkt > ZeileBisher Then
				ZeileBisher = ZeileAkt
				' ZeileEnde starts at h, so a line without any note still has a one-entry range.
				ZeileEnde = h
				ZeileAnfang = h
				For i = h To NotenBlattArrayMax
					TinteMax = NotenBlattArray(ArraySort(i), 4)
					If TinteMax = 124 OrElse TinteMax = 125 Then
						ZeileAnfang = i
					ElseIf TinteMax >= 2 AndAlso TinteMax <= 32 Then
						' Without a search width, the range ends just before the first note.
						If ZitherScanner.tbxSuchbreite.Text > "0" Then
							ZeileEnde = NotenBlattArrayMax
						Else
							ZeileEnde = i - 1
						End If
						Exit For
					End If
				Next i
				Taktart_Position = 0
				For j = ZeileAnfang To ZeileEnde
					If NotenBlattArray(ArraySort(j), 4) = 127 Then
						If NotenBlattArray(ArraySort(j), 13) > 0 Then
							Taktart_Position = j
						End If
					End If
				Next j
				If Taktart_Position > 0 Then
					If System.Math.Abs(NotenBlattArray(ArraySort(Taktart_Position), 3)) < Verzögerung Then
						BildTaktart(ZeileAkt) = NotenBlattArray(ArraySort(Taktart_Position), 13)
					End If
				End If
			End If
		Next h

		' Zero means no time signature was found; h=1 reads BildTaktart(0), and the rising h
		' carries a value down through a run of lines without one.
		For h = 1 To 25
			If BildTaktart(h) = 0 Then
				BildTaktart(h) = BildTaktart(h - 1)
			End If
		Next h

	End Sub
	''' <summary>
	''' Sets BildSchlüssel per line from the first clef entry within that line ("V" for 124, "B" for
	''' 125), defaults the others to "V", and in the two-system chord layouts overrides the result
	''' by line pattern.
	''' </summary>
	Public Sub SchlüsselBestimmen()
		Dim h, i As Integer
		Dim ZeileAkt As Integer
		Dim ZeileBisher As Integer = 0


		For h = 1 To NotenBlattArrayMax
			ZeileAkt = NotenBlattArray(ArraySort(h), 1)
			If ZeileAkt > ZeileBisher Then
				ZeileBisher = ZeileAkt
				' Stops at the first entry of a higher line, so a clef is only taken from its own
				' line.
				For i = h To NotenBlattArrayMax
					If NotenBlattArray(ArraySort(i), 1) > ZeileBisher Then
						Exit For
					End If
					If NotenBlattArray(ArraySort(i), 4) = 124 Then
						BildSchlüssel(ZeileAkt) = "V"
						Exit For
					ElseIf NotenBlattArray(ArraySort(i), 4) = 125 Then
						BildSchlüssel(ZeileAkt) = "B"
						Exit For
					End If

				Next i
			End If
		Next h

		For h = 1 To NotenZeileMax
			If BildSchlüssel(h) <> "B" Then BildSchlüssel(h) = "V"		'Vor 1180 wurde noch nicht nach Schlüssel gesucht - Violinschlüssel obligatorisch
		Next h

		' These patterns replace whatever was detected: with 135 even lines are bass, and with
		' 147, 258 or 1245 every third line (3, 6, 9, …) is.
		If AkkordBereich = 4 Then		'Zwei Notensysteme für einen Akkord
			Select Case ZeilenAusgabe
				Case 135		'Kreuze
					For h = 1 To NotenZeileMax
						If h Mod 2 = 0 Then BildSchlüssel(h) = "B" Else BildSchlüssel(h) = "V"
					Next h

				Case 147, 258, 1245		'Trois Bells; Blina
					For h = 1 To NotenZeileMax
						If h Mod 3 = 0 Then BildSchlüssel(h) = "B" Else BildSchlüssel(h) = "V"
					Next h
			End Select
		End If


	End Sub
	''' <summary>
	''' Indices 1..21 repeat seven letters starting at G, so 1, 8 and 15 are G and 4, 11 and 18 are
	''' C; BassNotenUntersuchen indexes this table with a height shifted by +2 or -5.
	''' </summary>
	Public Sub NotenBuchstabenFüllen()
		AkkordBassBuchstaben(1) = "G"
		AkkordBassBuchstaben(2) = "A"
		AkkordBassBuchstaben(3) = "B"
		AkkordBassBuchstaben(4) = "C"
		AkkordBassBuchstaben(5) = "D"
		AkkordBassBuchstaben(6) = "E"
		AkkordBassBuchstaben(7) = "F"
		AkkordBassBuchstaben(8) = "G"
		AkkordBassBuchstaben(9) = "A"
		AkkordBassBuchstaben(10) = "B"
		AkkordBassBuchstaben(11) = "C"
		AkkordBassBuchstaben(12) = "D"
		AkkordBassBuchstaben(13) = "E"
		AkkordBassBuchstaben(14) = "F"
		AkkordBassBuchstaben(15) = "G"
		AkkordBassBuchstaben(16) = "A"
		AkkordBassBuchstaben(17) = "B"
		AkkordBassBuchstaben(18) = "C"
		AkkordBassBuchstaben(19) = "D"
		AkkordBassBuchstaben(20) = "E"
		AkkordBassBuchstaben(21) = "F"

	End Sub
	''' <summary>
	''' Key and time per bass entry are set to -10 rather than 0, and BassNotenDekodieren tests for
	''' -10 to spot an unset time; the loop bound taken from XML_BassNote needs both arrays to be at
	''' least that long.
	''' </summary>
	Public Sub BassArrayNullen()
		System.Array.Clear(XML_BassNote, 0, XML_BassNote.Length)
		System.Array.Clear(XML_BassVorzeichen, 0, XML_BassVorzeichen.Length)
		System.Array.Clear(XML_BassTaktNummer, 0, XML_BassTaktNummer.Length)
		System.Array.Clear(XML_BassTaktArt, 0, XML_BassTaktArt.Length)
		System.Array.Clear(XML_TaktNummer, 0, XML_TaktNummer.Length)
		System.Array.Clear(XML_ZeitTakt1, 0, XML_ZeitTakt1.Length)
		System.Array.Clear(XML_Akkord, 0, XML_Akkord.Length)
		System.Array.Clear(XML_Spezial, 0, XML_Spezial.Length)
		System.Array.Clear(AkkordBassWerte, 0, AkkordBassWerte.Length)
		System.Array.Clear(AkkordBuchstaben, 0, AkkordBuchstaben.Length)
		System.Array.Clear(AkkordDaten, 0, AkkordDaten.Length)

		Dim i As Integer
		For i = 0 To XML_BassNote.Length - 1
			XML_BassTonart(i) = -10
			XML_BassZeitTakt(i) = -10
		Next i
	End Sub
	''' <summary>
	''' Walks all entries in sort order: entries on bass lines become numbered bass notes with
	''' letter, accidental, bar number and running time, while entries on other lines only update
	''' the key and time signature that later bass notes receive.
	''' </summary>
	Public Sub BassNotenUntersuchen()
		Dim NotenSpalte(10, 2) As Integer		'Spalte1: Tonnummer; Spalte2: Vorzeichen

		Dim ZeileAkt, SpalteAkt, NotenZeile, TmpTon, ZeileBisher As Integer
		Dim BassMax, TonartBisher, VorzeichenCount, xNoteBisher, xPosNote As Integer
		Dim TaktNummerBisher, ZeitTaktBisher, BassTaktart As Integer


		BassArrayNullen()
		XML_BassMax = 0
		TaktNummerBisher = 0
		For ZeileAkt = 1 To NotenBlattArrayMax
			' ZeileAkt is the sorted entry index.
			NotenZeile = NotenBlattArray(ArraySort(ZeileAkt), 1)
			' Bass notes take the key of the most recent non-bass line passed in sort order, held
			' in TonartBisher.
			If BildSchlüssel(NotenZeile) = "B" Then
				'Prüfen, ob es sich um eine Zahlennote handelt (Note nicht am Stammlinienrand, nur > LinienOberrand)
				If NotenBlattArray(ArraySort(ZeileAkt), 5) <> 0 Then
					If NotenBlattArray(ArraySort(ZeileAkt), 4) >= 2 And NotenBlattArray(ArraySort(ZeileAkt), 4) <= 32 Then
						' The counter stops at 2000, after which later notes overwrite the last
						' slot.
						If BassMax < 2000 Then BassMax = BassMax + 1
						' Height to letter index: add 2 below 20, otherwise subtract 5; e.g.
						' height 6 gives 8 ("G") and height 22 gives 17 ("B").
						If NotenBlattArray(ArraySort(ZeileAkt), 7) < 20 Then
							SpalteAkt = NotenBlattArray(ArraySort(ZeileAkt), 7) + 2
						Else
							SpalteAkt = NotenBlattArray(ArraySort(ZeileAkt), 7) - 5
						End If
						XML_BassNote(BassMax) = AkkordBassBuchstaben(SpalteAkt)
						XML_BassVorzeichen(BassMax) = AkkordVorzeichen(SpalteAkt)
						xPosNote = NotenBlattArray(ArraySort(ZeileAkt), 2)
						' Time advances only when the note lies more than 5 in x from the previous
						' one, so stacked notes count once; e.g. x=200 after x=197 adds nothing.
						If System.Math.Abs(xPosNote - xNoteBisher) > 5 Then
							xNoteBisher = xPosNote
							ZeitTaktBisher = ZeitTaktBisher + NotenBlattArray(ArraySort(ZeileAkt), 4)
						End If
						XML_BassTaktNummer(BassMax) = TaktNummerBisher
						XML_BassZeitTakt(BassMax) = ZeitTaktBisher
						AkkordBassWerte(BassMax, 3) = ZeitTaktBisher

						'Prüfen, ob die Note mit einem Vorzeichen versehen wurde
						If VorzeichenCount > 0 Then
							' Any bar accidental on the same letter index overrides the key
							' accidental, and the last match wins; code -2 is stored as 0.
							For TmpTon = 1 To VorzeichenCount
								If SpalteAkt = NotenSpalte(TmpTon, 1) Then
									If NotenSpalte(TmpTon, 2) = -2 Then
										XML_BassVorzeichen(BassMax) = 0
									Else
										XML_BassVorzeichen(BassMax) = NotenSpalte(TmpTon, 2)
									End If
								End If
							Next TmpTon
						End If

					End If
				Else
					' A bar line starts a new bar number and forgets the previous bar's
					' accidentals; ZeitTaktBisher is not reset, so time keeps running across bars.
					If NotenBlattArray(ArraySort(ZeileAkt), 4) = 103 Then			'Taktstrich
						TaktNummerBisher = TaktNummerBisher + 1
						System.Array.Clear(NotenSpalte, 0, NotenSpalte.Length)
						VorzeichenCount = 0
					End If

					' Notes without column 5 still advance time and set xNoteBisher, so a column-5
					' note at the same x does not add its value again.
					If NotenBlattArray(ArraySort(ZeileAkt), 4) >= 2 And NotenBlattArray(ArraySort(ZeileAkt), 4) <= 32 Then
						ZeitTaktBisher = ZeitTaktBisher + NotenBlattArray(ArraySort(ZeileAkt), 4)
						xNoteBisher = NotenBlattArray(ArraySort(ZeileAkt), 2)

					End If

					'	Prüfen Vorzeichen
					If NotenBlattArray(ArraySort(ZeileAkt), 4) <> 0 And NotenBlattArray(ArraySort(ZeileAkt), 12) = 0 Then
						' Only accidentals not marked as key signature are recorded, and beyond 10
						' the last slot is overwritten.
						If NotenBlattArray(ArraySort(ZeileAkt), 4) >= -2 And NotenBlattArray(ArraySort(ZeileAkt), 4) <= 1 Then
							If NotenBlattArray(ArraySort(ZeileAkt), 7) < 20 Then
								SpalteAkt = NotenBlattArray(ArraySort(ZeileAkt), 7) + 2
							Else
								SpalteAkt = NotenBlattArray(ArraySort(ZeileAkt), 7) - 5
							End If
							If VorzeichenCount < 10 Then VorzeichenCount = VorzeichenCount + 1
							NotenSpalte(VorzeichenCount, 1) = SpalteAkt
							NotenSpalte(VorzeichenCount, 2) = NotenBlattArray(ArraySort(ZeileAkt), 4)
						End If
					End If
				End If

				' Runs for every bass-line entry, so slot BassMax is rewritten with the current
				' key, time signature, line and last note x; before the first note it writes slot
				' 0.
				XML_BassTaktArt(BassMax) = BassTaktart
				XML_BassTonart(BassMax) = TonartBisher
				XML_Tonart = TonartBisher

				AkkordBassWerte(BassMax, 1) = NotenZeile
				AkkordBassWerte(BassMax, 2) = xPosNote

			Else	'Violin-Note
				TonartBisher = BildTonart(NotenZeile)
				BassTaktart = BildTaktart(NotenZeile)
				' The first entry of each new, higher line fills AkkordVorzeichen for that line's
				' key, which the bass letters read.
				If NotenZeile > ZeileBisher Then
					ZeileBisher = NotenZeile
					AkkordVorzeichenFüllen(NotenZeile, TonartBisher)
				End If
			End If
		Next ZeileAkt

		XML_BassMax = BassMax
		' Fills XML_Akkord and XML_Spezial, which the loop below turns into labels.
		BassNotenDekodieren()

		BassMax = 0
		' Each entry with a chord letter yields a label at line-1 and the entry's x, plus an extra
		' "m" 30 further right when XML_Spezial holds 109; capped at 200.
		For ZeileAkt = 1 To XML_BassMax
			If XML_Akkord(ZeileAkt) > "" Then
				If BassMax < 200 Then BassMax = BassMax + 1
				AkkordBuchstaben(BassMax) = Left(XML_Akkord(ZeileAkt), 1)
				If XML_BassTonart(ZeileAkt) = -4 Then	'Cis-Tonarten anmerken:	(nur erstes m definieren)
					If XML_Akkord(ZeileAkt) = "Cis" Then AkkordBuchstaben(BassMax) = "D"
				End If
				AkkordDaten(BassMax, 1) = AkkordBassWerte(ZeileAkt, 1) - 1
				AkkordDaten(BassMax, 2) = AkkordBassWerte(ZeileAkt, 2)

				If XML_Spezial(ZeileAkt) = 109 Then
					If BassMax < 200 Then BassMax = BassMax + 1
					AkkordBuchstaben(BassMax) = "m"
					AkkordDaten(BassMax, 1) = AkkordBassWerte(ZeileAkt, 1) - 1
					AkkordDaten(BassMax, 2) = AkkordBassWerte(ZeileAkt, 2) + 30
				End If

			End If
		Next ZeileAkt
		AkkordeMax = BassMax
	End Sub
	''' <summary>
	''' Groups the bass entries at each rise in bar number, counts each group's pitch classes into
	''' XML_TaktBassNoten and calls BassAkkordBestimmen with a new result slot; then marks a chord
	''' only where its letter or addition differs from the last one marked.
	''' </summary>
	Public Sub BassNotenDekodieren()
		Dim SpalteOffset, Spalte, Zeile As Integer
		Dim Notenwert, ZeitWert, Zeitdifferenz As Long
		Dim akkordBuchstabeVorher As String
		Dim d, TaktBess, Spalte1, Akkordanzahl, AkkordMaxAkt, TaktMaxAkt As Integer

		akkordBuchstabeVorher = ""

		System.Array.Clear(XML_ResultatAkkordTaktnummer, 0, XML_ResultatAkkordTaktnummer.Length)
		System.Array.Clear(XML_ResultatAkkordZeitTakt, 0, XML_ResultatAkkordZeitTakt.Length)
		System.Array.Clear(XML_ResultatAkkordBuchstabe, 0, XML_ResultatAkkordBuchstabe.Length)
		System.Array.Clear(XML_ResultatAkkordZusatz, 0, XML_ResultatAkkordZusatz.Length)

		XMLRoutinen.XML_TonArrayFüllen()
		XMLRoutinen.XML_BassArrayFüllen()
		XMLRoutinen.XML_AkkordDekoderFüllen()
		XMLRoutinen.XML_TonartOffsetFüllen()

		SpalteOffset = 1
		Zeile = 0
		AkkordMaxAkt = 0

		For d = 1 To XML_BassMax + 1
			' A group closes when the bar number rises or after the last entry; it covers the entries
			' before d.
			If d > XML_BassMax OrElse XML_BassTaktNummer(d) > TaktBess Then
				If d <= XML_BassMax Then
					TaktBess = XML_BassTaktNummer(d)
				End If
				' Groups are consecutive: bar numbers 0,0,1,1,2 close group 1..2 at d=3, group
				' 3..4 at d=5 and group 5..5 at d=6.
				If Zeile > 0 Then SpalteOffset = Zeile + 1
				Zeile = d - 1
				If Zeile > 0 Then
					Notenwert = XML_BassZeitTakt(SpalteOffset)
					ZeitWert = XML_BassZeitTakt(Zeile)
					' -10 is the unset marker from BassArrayNullen, in which case the previous
					' group's span is reused.
					If ZeitWert = -10 Then
						ZeitWert = Notenwert + Zeitdifferenz
					End If
					Zeitdifferenz = ZeitWert - Notenwert

					' The key is read from entry d, the first entry of the next bar, or from the
					' last entry once d has passed the end.
					XML_Tonart = XML_BassTonart(System.Math.Min(d, XML_BassMax))
					XML_TonartOffset = XMLRoutinen.XML_TonartOffsetRechnen()
					System.Array.Clear(XML_TaktBassNoten, 0, XML_TaktBassNoten.Length)
					For Spalte = SpalteOffset To Zeile
						XML_BassVorzKorr = XML_BassVorzeichen(Spalte)
						If XML_BassNote(Spalte) <> "" Then
							Spalte1 = XMLRoutinen.XML_TonNummerNormiert(XML_BassNote(Spalte)) + XML_BassVorzKorr
							' Only one wrap is done: a sum of 0 becomes 12 and 13 becomes 1.
							If Spalte1 < 1 Then Spalte1 = Spalte1 + 12
							If Spalte1 > 12 Then Spalte1 = Spalte1 - 12
							XML_TaktBassNoten(Spalte1) += 1
						End If

					Next Spalte
					' The slot counter stops two below the result array length, so later groups
					' reuse the last slot.
					If AkkordMaxAkt < XML_ResultatAkkordTaktnummer.Length - 2 Then AkkordMaxAkt = AkkordMaxAkt + 1
					' The bar just collected is the bar of its last entry.
					BassAkkordBestimmen(XML_BassTaktNummer(Zeile), 0, AkkordMaxAkt)

				End If
			End If
		Next d

		'Akkorde nur ändern, wenn sich Akkordbuchstabe ändert oder neuer Zusatz hinzukommt
		TaktMaxAkt = AkkordMaxAkt
		akkordBuchstabeVorher = ""
		' TaktBess here holds the previous addition; -1 and an empty akkordBuchstabeVorher make the first
		' result always written.
		TaktBess = -1
		' Each result is attached to the first bass entry of its bar, and results whose bar has no
		' bass entry are skipped.
		For Akkordanzahl = 1 To TaktMaxAkt
			For d = 1 To XML_BassMax
				If XML_ResultatAkkordTaktnummer(Akkordanzahl) = XML_BassTaktNummer(d) Then
					If XML_ResultatAkkordZusatz(Akkordanzahl) = 7 Then		'M-Akkorde werden wie Akkord-Dur behandelt
						XML_ResultatAkkordZusatz(Akkordanzahl) = 0
					End If
					' An empty letter is not written and does not replace akkordBuchstabeVorher,
					' but its addition still becomes the previous one; addition 1 sets 109, which
					' BassNotenUntersuchen turns into an "m" label.
					If XML_ResultatAkkordBuchstabe(Akkordanzahl) <> akkordBuchstabeVorher Or XML_ResultatAkkordZusatz(Akkordanzahl) <> TaktBess Then
						If XML_ResultatAkkordBuchstabe(Akkordanzahl) <> "" Then
							XML_Akkord(d) = XML_ResultatAkkordBuchstabe(Akkordanzahl)
							akkordBuchstabeVorher = XML_ResultatAkkordBuchstabe(Akkordanzahl)
						End If
						If XML_ResultatAkkordZusatz(Akkordanzahl) = 1 Then XML_Spezial(d) = 109
						TaktBess = XML_ResultatAkkordZusatz(Akkordanzahl)
					End If
					Exit For
				End If
			Next d

		Next Akkordanzahl
	End Sub

End Module
