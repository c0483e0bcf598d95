' Works out the string range, vertical placement and reference string of a zither sheet from the
' rows of BlattDaten between pBlattDatenMin and pBlattDatenMax, and also builds accompaniment
' labels and part-marker links. BereichBerechnen finds the lowest and highest used string and the
' lowest note, places the graphic on the page through the form's scroll bars, chooses a reference
' string and then shifts every row's column 5 so that X positions count from that string. Settings
' for voice 1 are kept in shared globals so that a later pass for voice 2 can merge with them.
' TeilLinien links the last two rows of each part marker, and BegleitungZifferKonstruieren turns a
' chord letter into a numbered label.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module ZitherBlatt
	
    ''' <summary>
    ''' A string's X position comes from two spacing zones: string n at or below Bereich2AnfangSaite
    ''' sits at (n-1)*d1, and a higher string sits at (S2-1)*d1+(n-S2)*d2, where d1 and d2 are the
    ''' spacings plus their corrections. With S2=10, d1=5, d2=4, string 13 lands at 9*5+3*4=57, and
    ''' string 1 lands at 0. The second voice only gives correct results if the voice 1 pass has
    ''' already run and filled the ...Stimme1 globals.
    ''' </summary>
    Private Sub BereichBerechnen()
        Dim i As Integer
        Dim Anzahl As Integer
        Dim MittAbschnitt As Single
        Dim Mitte As Single
        Dim SaiteMinAnfang As Single
        Dim SaiteMaxEnde As Single
        Dim GrafikZentriert As Single
        Dim VorAnfang As Single
        Dim ReferenzOffsetSaite As Single
        Dim SaiteAnfangHQ2 As Integer
        Dim BuchstabenLinksVorAnfang As Single
        Dim SaiteSaiteMinAnfang As Integer
        Dim ReferenzOffset As Single
        Dim BereichSaiteMaxEnde As Single
        Dim SaiteWert As Single
        Dim SaiteAbstand As Single
        Dim Note1 As String
        Dim SaiteMin As Integer
        Dim SaiteMax As Integer
        Dim i2 As Short
        Dim BlattDatenMinY As Single
        Dim OffsetMinY As Integer

        ' BereichSaiteMin starts at 50 and BereichSaiteMax at 0, so the first real string replaces
        ' both. If no row has column 1 equal to 0, the inverted pair 50/0 stays and all later
        ' widths are computed from it.
        BuchstabenLinksVorAnfang = 0
		BereichyMax = 0
        BereichSaiteMin = 50
        BereichSaiteMax = 0
        ZweiBlätter = False
		OffsetBlatt2 = 0
        BereichSaiteMaxEnde = A4Breite - 30 - GrafikLinksMax


        ' Error markers are cleared only when the scan starts at row 1, so a run over a later part
        ' of the rows keeps the markers already set for earlier rows.
        If pBlattDatenMin = 1 Then
			System.Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
			System.Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        End If
        Anzahl = pBlattDatenMax
        ' Only rows whose column 1 is 0 count toward the string range in column 3. Every row,
        ' whatever its type, can raise the lowest point in column 6.
        For i = pBlattDatenMin To Anzahl
            If BlattDaten(i, 1) = 0 Then
                If BlattDaten(i, 3) > BereichSaiteMax Then BereichSaiteMax = CInt(BlattDaten(i, 3))
                If BlattDaten(i, 3) < BereichSaiteMin Then BereichSaiteMin = CInt(BlattDaten(i, 3))
            End If
            If BlattDaten(i, 6) > BereichyMax Then BereichyMax = BlattDaten(i, 6)
        Next i

        ' In the high/low modes, pass 1 records its highest string. Pass 2 then keeps its own
        ' lowest string and takes the highest string from pass 1, so the range covers both passes.
        If ZitherBeideStimmen = "tiefhoch1" Then
            If TiefHochDurchgang = 1 Then TiefHochSaiteMax = BereichSaiteMax
            If TiefHochDurchgang = 2 Then
                TiefHochSaiteMin = BereichSaiteMin
                BereichSaiteMin = TiefHochSaiteMin
                BereichSaiteMax = TiefHochSaiteMax
            End If
        End If


        If ZitherBeideStimmen = "tiefhoch2" Then
            If TiefHochDurchgang = 1 Then TiefHochSaiteMax = BereichSaiteMax
            If TiefHochDurchgang = 2 Then
                TiefHochSaiteMin = BereichSaiteMin
                BereichSaiteMin = TiefHochSaiteMin
                BereichSaiteMax = TiefHochSaiteMax
            End If
        End If


        ' The voice 1 pass stores its height and string range so that the voice 2 pass can stack
        ' below it or widen its range to match.
        If ZitherStimme = 1 Then
            If ZitherBeideStimmen = "ja" Or ZitherBeideStimmen = "zwei" Then
                BereichYStimme1 = BereichyMax - GrafikObenMax
                SaiteMinStimme1 = BereichSaiteMin
                SaiteMaxStimme1 = BereichSaiteMax
            End If
        End If

		GrafikUntenOptimal = BlattEndeUntenKorr - ZBUntererRand

		' Mitte is the height of the notes below the top margin. For stacked voices ("ja") it adds
		' the height of voice 1 and the gap between the voices, and in "zwei" mode voice 2 reuses
		' the height of voice 1.
		Mitte = BereichyMax - GrafikObenMax
		If ZitherBeideStimmen = "zwei" And ZitherStimme = 2 Then Mitte = BereichYStimme1
		If ZitherBeideStimmen = "ja" And ZitherStimme = 2 Then Mitte = BereichyMax + BereichYStimme1 + AbstandStimme1Stimme2 - GrafikObenMax
        ' GrafikNotenStart pushes the notes down so that they end at the optimal bottom line. For
        ' example, with GrafikUntenOptimal=800, GrafikObenMax=50 and Mitte=400, the start is 350.
        ' If the notes are taller than that space, the start is 0.
        If Mitte > (GrafikUntenOptimal - GrafikObenMax) Then
            GrafikNotenStart = 0
        Else
            GrafikNotenStart = GrafikUntenOptimal - Mitte - GrafikObenMax
        End If

        Anzahl = BereichSaiteMax - BereichSaiteMin + 1
        ' For the second voice, the string range widens to include the range of voice 1, so both
        ' voices share one horizontal layout.
        If ZitherStimme = 2 Then
            If ZitherBeideStimmen = "ja" Or ZitherBeideStimmen = "zwei" Then
                SaiteMin = BereichSaiteMin
                If SaiteMinStimme1 < BereichSaiteMin Then
                    SaiteMin = SaiteMinStimme1
                    BereichSaiteMin = SaiteMinStimme1
                End If
                SaiteMax = BereichSaiteMax
                If SaiteMaxStimme1 > BereichSaiteMax Then
                    SaiteMax = SaiteMaxStimme1
                    BereichSaiteMax = SaiteMaxStimme1
                End If
                Anzahl = SaiteMax - SaiteMin + 1
            End If
        End If
        ' BlattDatenMinY becomes the highest occupied text field (the smallest Y) relative to the
        ' top margin, with 300 as the value when none of the three fields lies higher.
        BlattDatenMinY = 300
        For i2 = 1 To 3
            If TextFeldBelegt(TextStimme, i2) > 0 Then
                If TextFeldYPos(TextStimme, i2) - GrafikObenMax < BlattDatenMinY Then BlattDatenMinY = TextFeldYPos(TextStimme, i2) - GrafikObenMax
            End If
        Next i2
        OffsetMinY = 0
        If ZeichnenQuer = True Then OffsetMinY = 2
        ' The vertical scroll value comes from the start offset, plus 2, plus 2 more for landscape
        ' drawing. A text field above the top margin pulls the value up, but never below 1. For
        ' example, GrafikNotenStart=250 and an increment of 10 give the value 27.
        If BlattDatenMinY < 0 Then
            If VB.Int((GrafikNotenStart + BlattDatenMinY) / GrafikScrollInkrement) + 2 > 0 Then
				frmZither.VScrollBar1.Value = VB.Int((GrafikNotenStart + BlattDatenMinY) / GrafikScrollInkrement) + 2 + OffsetMinY
			Else
				frmZither.VScrollBar1.Value = 1
			End If
        Else
			frmZither.VScrollBar1.Value = VB.Int(GrafikNotenStart / GrafikScrollInkrement) + 2 + OffsetMinY
		End If
		' The -2 undoes the +2 added above, so with value 27 and an increment of 10, yOffset
		' becomes 250 minus yOffsetQuer.
		yOffset = (frmZither.VScrollBar1.Value - 2) * GrafikScrollInkrement - yOffsetQuer

        ' When the notes run past the printable height, the scroll value is pinned to its maximum.
        ' A warning appears only in sheet pass 2 with option 56 off, and never for the second
        ' voice in "zwei" mode.
        If Mitte > (DruckBereichY - GrafikObenMax) Then
            If ZitherBlattDurchgang = 2 And ZitherBlattDurchgang56Aktiv = False Then
                If ZitherBeideStimmen = "zwei" And ZitherStimme = 2 Then
                Else
                    MsgBox(frmZitherSprache.UebersetzenSatz("Noten unten ausserhalb vom Druckbereich !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Notenabstand oder/und Notenhöhe verkleinern !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Korrektur Linie auf steil aktivieren !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zither-Blatt Problem"))
                End If
            End If
			frmZither.VScrollBar1.Value = GrafikScrollMax
			yOffset = (frmZither.VScrollBar1.Value - 2) * GrafikScrollInkrement - yOffsetQuer
		Else
            ' When the notes only run past the bottom margin, the scroll value is set from the
            ' corrected sheet height instead, and the same warning rules apply.
            If Mitte > (BlattHöheKorr - ZBUntererRand - GrafikObenMax) Then
                If ZitherBlattDurchgang = 2 And ZitherBlattDurchgang56Aktiv = False Then
                    If ZitherBeideStimmen = "zwei" And ZitherStimme = 2 Then
                    Else
                        MsgBox(frmZitherSprache.UebersetzenSatz("Noten unten ausserhalb vom Rand !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Unterer Rand verkleinern oder Notenabstand oder/und Notenhöhe verkleinern !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Korrektur Linie auf steil aktivieren !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zither-Blatt Problem"))
                    End If
                End If
                frmZither.VScrollBar1.Value = VB.Int(BlattHöheKorr / GrafikScrollInkrement) - 1
				yOffset = (frmZither.VScrollBar1.Value - 2) * GrafikScrollInkrement - yOffsetQuer
			End If
		End If

        ' SaiteMinAnfang and SaiteMaxEnde are the X positions of the lowest and highest used
        ' strings. They use the two-zone formula when the instrument has a second zone, and d1
        ' alone when it does not.
        SaiteAnfangHQ2 = Bereich2AnfangSaite(InstrumentNummer)
        If SaiteAnfangHQ2 > 0 Then
            If BereichSaiteMin > SaiteAnfangHQ2 Then
                SaiteMinAnfang = ((SaiteAnfangHQ2 - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1)) + ((BereichSaiteMin - SaiteAnfangHQ2) * (SaitenAbstand2 + SaitenAbstandKorrektur2))
            Else
                SaiteMinAnfang = (BereichSaiteMin - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1)
            End If
            If BereichSaiteMax > SaiteAnfangHQ2 Then
                SaiteMaxEnde = ((SaiteAnfangHQ2 - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1)) + ((BereichSaiteMax - SaiteAnfangHQ2) * (SaitenAbstand2 + SaitenAbstandKorrektur2))
            Else
                SaiteMaxEnde = (BereichSaiteMax - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1)
            End If
        Else
            SaiteMinAnfang = (BereichSaiteMin - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1)
            SaiteMaxEnde = (BereichSaiteMax - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1)
        End If

		' BuchstabenLinksVorAnfang is always 0 here, so GrafikZentriert is simply the usable
		' drawing width.
		MittAbschnitt = SaiteMaxEnde - SaiteMinAnfang
		GrafikZentriert = GrafikRechtsMax - GrafikLinksMax - BuchstabenLinksVorAnfang
		If MittAbschnitt <= GrafikZentriert Then
			If SaiteMaxEnde <= GrafikZentriert Then
				ReferenzSaiteBerechnet = 1
				ReferenzOffset = 0
			Else
				' VorAnfang is how far the highest string sticks out past the width. The loop
				' walks the strings from string 2 upward, and the slack of 2 absorbs rounding at
				' the zone boundary. It stops at the first string past that overhang.
				VorAnfang = SaiteMaxEnde - GrafikZentriert
				SaiteAbstand = 0
				For i = 1 To BereichSaiteMax
					If SaiteAnfangHQ2 > 0 Then
						If SaiteAbstand + 2 < ((SaiteAnfangHQ2 - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1)) Then
							SaiteAbstand = SaiteAbstand + SaitenAbstand1 + SaitenAbstandKorrektur1
						Else
							SaiteAbstand = SaiteAbstand + SaitenAbstand2 + SaitenAbstandKorrektur2
						End If
					Else
						SaiteAbstand = SaiteAbstand + SaitenAbstand1 + SaitenAbstandKorrektur1
					End If
					' A string with a one-letter note name other than "B" is taken as the
					' reference at once. Outside German, "B" is first renamed "H", so it also
					' qualifies. The reference is never higher than the lowest used string.
					If SaiteAbstand - 2 > VorAnfang Then
						If Sprache = "D" Then
							Note1 = NotenName(ZitherTöne(i + 1), 4)
						Else
							Note1 = NotenName(ZitherTöne(i + 1), 5)
							If Note1 = "B" Then Note1 = "H"
						End If
						If VB.Len(Note1) = 1 And Note1 <> "B" Then
							If (i + 1) <= BereichSaiteMin Then
								ReferenzSaiteBerechnet = i + 1
							Else
								ReferenzSaiteBerechnet = BereichSaiteMin
							End If
							ReferenzOffset = SaiteAbstand
							Exit For
						Else
							' A string with an accidental name is accepted only if the next string
							' would already be above BereichSaiteMin. Otherwise the walk moves on,
							' looking for a natural note.
							If (i + 2) > BereichSaiteMin Then
								If (i + 1) <= BereichSaiteMin Then
									ReferenzSaiteBerechnet = i + 1
								Else
									ReferenzSaiteBerechnet = BereichSaiteMin
								End If
								ReferenzOffset = SaiteAbstand
								Exit For
							End If
						End If
					End If
				Next i
			End If

			' ReferenzSaite is only assigned further down, so these lines store the value it held
			' on entry. In voice 2, an automatic choice is replaced by the string of voice 1, so
			' both voices keep one reference.
			If ZitherBeideStimmen = "ja" Or ZitherBeideStimmen = "zwei" Then
				If ZitherStimme = 1 Then ReferenzSaiteStimme1 = ReferenzSaite
				If ZitherStimme = 2 Then
					ReferenzSaiteStimme2 = ReferenzSaite
					If ReferenzSaiteWahl = 0 Then ReferenzSaiteWahl = ReferenzSaiteStimme1
				End If
			End If
		Else
			' When the span is wider than the drawing width, the music is split over two sheets,
			' starting at string 1. ReferenzOffset is still 0 here.
			ReferenzSaiteBerechnet = 1
			ZweiBlätter = True
			' The split line is computed only once, while TrennLinieX is 0. The walk uses the
			' spacings without corrections and puts the line half a spacing before the first
			' position past BereichSaiteMaxEnde. For example, with d1=10 and a limit of 175,
			' position 180 gives a line at 175.
			If TrennLinieX = 0 Then
				SaiteAbstand = ReferenzOffset
				For i = 1 To BereichSaiteMax
					If SaiteAnfangHQ2 > 0 Then
						If SaiteAbstand + 2 < ((SaiteAnfangHQ2 - 1) * SaitenAbstand1) Then
							SaiteAbstand = SaiteAbstand + SaitenAbstand1
							SaiteWert = SaitenAbstand1 / 2
						Else
							SaiteAbstand = SaiteAbstand + SaitenAbstand2
							SaiteWert = SaitenAbstand2 / 2
						End If
					Else
						SaiteAbstand = SaiteAbstand + SaitenAbstand1
						SaiteWert = SaitenAbstand1 / 2
					End If
					If SaiteAbstand > BereichSaiteMaxEnde Then
						TrennLinieX = System.Math.Round(SaiteAbstand - SaiteWert, 1)
						Exit For
					End If
				Next i
			End If
			' For any two-voice or high/low mode, the manual choice is fixed to string 1, so every
			' pass uses the same reference.
			If ZitherBeideStimmen = "ja" Or ZitherBeideStimmen = "zwei" Or ZitherBeideStimmen = "tiefhoch1" Or ZitherBeideStimmen = "tiefhoch2" Then
				If ReferenzSaiteWahl = 0 Then ReferenzSaiteWahl = 1
			End If
		End If

        ' The reference scroll bar ends at the lowest used string, capped by ReferenzSaiteWahlMax,
        ' and its current value is pulled back inside that limit.
        If BereichSaiteMin > ReferenzSaiteWahlMax Then
            frmZither.hscReferenzSaite.Maximum = ReferenzSaiteWahlMax
        Else
            frmZither.hscReferenzSaite.Maximum = BereichSaiteMin
            If frmZither.hscReferenzSaite.Value > BereichSaiteMin Then frmZither.hscReferenzSaite.Value = BereichSaiteMin
        End If
        ' A ReferenzSaiteWahl of 0 means automatic mode. A manual choice above the lowest used
        ' string is lowered to it, or to 1 when the range is empty or at zero.
        If ReferenzSaiteWahl = 0 Then
            ReferenzSaite = ReferenzSaiteBerechnet
            frmZither.lblReferenzSaite.Text = "Aut"
        Else
            If ReferenzSaiteWahl > BereichSaiteMin Then
                If BereichSaiteMin > 0 Then
                    ReferenzSaiteWahl = BereichSaiteMin
                Else
                    ReferenzSaiteWahl = 1
                End If
            End If
            ReferenzSaite = ReferenzSaiteWahl
            If SaiteAnfangHQ2 > 0 Then
                If ReferenzSaite > SaiteAnfangHQ2 Then
                    ReferenzOffset = ((SaiteAnfangHQ2 - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1)) + ((ReferenzSaite - SaiteAnfangHQ2) * (SaitenAbstand2 + SaitenAbstandKorrektur2))
                Else
                    ReferenzOffset = (ReferenzSaite - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1)
                End If
            Else
                ReferenzOffset = (ReferenzSaite - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1)
            End If
            ' If the part of the music to the right of the chosen reference is still too wide, two
            ' sheets are needed. The split line here is not rounded, unlike the one in the
            ' automatic branch.
            If SaiteMaxEnde - ReferenzOffset > GrafikZentriert Then
                ZweiBlätter = True
                If TrennLinieX = 0 Then
                    SaiteAbstand = ReferenzOffset
                    For i = 1 To BereichSaiteMax
                        If SaiteAnfangHQ2 > 0 Then
                            If SaiteAbstand + 2 < ((SaiteAnfangHQ2 - 1) * SaitenAbstand1) Then
                                SaiteAbstand = SaiteAbstand + SaitenAbstand1
                                SaiteWert = SaitenAbstand1 / 2
                            Else
                                SaiteAbstand = SaiteAbstand + SaitenAbstand2
                                SaiteWert = SaitenAbstand2 / 2
                            End If
                        Else
                            SaiteAbstand = SaiteAbstand + SaitenAbstand1
                            SaiteWert = SaitenAbstand1 / 2
                        End If
                        If SaiteAbstand > BereichSaiteMaxEnde Then
                            TrennLinieX = SaiteAbstand - SaiteWert
                            Exit For
                        End If
                    Next i
                End If
            End If
            If Sprache = "D" Then
                frmZither.lblReferenzSaite.Text = NotenName(ZitherTöne(ReferenzSaite), 4)
            Else
                frmZither.lblReferenzSaite.Text = NotenName(ZitherTöne(ReferenzSaite), 5)
            End If
        End If

        ' The offset of the final reference string is subtracted from column 5 of every row, so X
        ' values count from that string. Running this twice over the same rows subtracts the
        ' offset twice.
        If SaiteAnfangHQ2 > 0 Then
            If ReferenzSaite > SaiteAnfangHQ2 Then
                ReferenzOffsetSaite = ((SaiteAnfangHQ2 - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1)) + ((ReferenzSaite - SaiteAnfangHQ2) * (SaitenAbstand2 + SaitenAbstandKorrektur2))
            Else
                ReferenzOffsetSaite = (ReferenzSaite - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1)
            End If
        Else
            ReferenzOffsetSaite = (ReferenzSaite - 1) * (SaitenAbstand1 + SaitenAbstandKorrektur1)
        End If


        For i = pBlattDatenMin To pBlattDatenMax
            BlattDaten(i, 5) = BlattDaten(i, 5) - ReferenzOffsetSaite
        Next i

        ' The global offset uses the first-zone spacing only and is measured from ZitherSaite(48,
        ' InstrumentNummer).
        SaiteSaiteMinAnfang = ZitherSaite(48, InstrumentNummer)
        GlobaleDaten.ReferenzOffset = (ReferenzSaite - SaiteSaiteMinAnfang) * (SaitenAbstand1 + SaitenAbstandKorrektur1)

    End Sub
	
	''' <summary>
	''' Replaces a chord letter with its row number in AkkordBuchstabe. A match in column 1 gives
	''' the plain number, and a match in column 2 gives the number followed by ".", for example
	''' "4.". With no match, or when numbering is not active, the letter is kept.
	''' </summary>
	Public Sub BegleitungZifferKonstruieren(ByVal buchstabe As String, ByVal moll As String)
        Dim i As Integer
        Dim Akkord1 As Integer
        Dim Akkord2 As Integer
        Dim MollWahrnehmung As Integer
        Dim Aktiv As Boolean

        Akkord1 = 0
        Akkord2 = 0
        MollWahrnehmung = 0
        Aktiv = False

        BegleitText = buchstabe
        MollNichtSchreiben = False

        ' AkkordWahl 1 numbers only major chords, where moll is empty. AkkordWahl 3 numbers all
        ' chords, and any other value keeps the letter.
        If AkkordWahl = 1 And moll = "" Then Aktiv = True
        If AkkordWahl = 3 Then Aktiv = True

        If Aktiv = True Then
            ' For a minor chord, the first row whose column 3 is "m" and that matches the letter
            ' in either column is used. Finding one sets MollNichtSchreiben, so the minor sign is
            ' left off.
            If moll = "m" Then
                For i = 1 To AkkordAnzahl
                    If buchstabe = AkkordBuchstabe(i, 1) And AkkordBuchstabe(i, 3) = "m" Then
                        MollWahrnehmung = i
                        Akkord1 = i
                        Exit For
                    ElseIf buchstabe = AkkordBuchstabe(i, 2) And AkkordBuchstabe(i, 3) = "m" Then
                        MollWahrnehmung = i
                        Akkord2 = i
                        Exit For
                    End If
                Next i
            End If

            ' Without a minor match, the first row matching the letter in either column wins. An
            ' earlier match in column 2 beats a later match in column 1.
            If MollWahrnehmung = 0 Then
                For i = 1 To AkkordAnzahl
                    If buchstabe = AkkordBuchstabe(i, 1) Then
                        Akkord1 = i
                        Exit For
                    ElseIf buchstabe = AkkordBuchstabe(i, 2) Then
                        Akkord2 = i
                        Exit For
                    End If
                Next i
            Else
                MollNichtSchreiben = True
            End If

            If Akkord1 > 0 Then BegleitText = CStr(Akkord1)
            If Akkord2 > 0 Then BegleitText = CStr(Akkord2) & "."
        End If

    End Sub
	
	''' <summary>
	''' For each part marker 111 to 114, remembers the last two rows that carry it and links the
	''' later row back to the earlier one through BlattDatenTeileNummerPointer. Jeweils(k,2) holds
	''' the latest row and Jeweils(k,1) the one before it.
	''' </summary>
	Public Sub TeilLinien()
        Dim i As Integer
        Dim Teil As Integer
        Dim Jeweils(4, 2) As Integer

        System.Array.Clear(Jeweils, 0, Jeweils.Length)

        ' The pointer table is cleared only when the run starts at row 1, so links from earlier
        ' partial runs stay.
        If pBlattDatenMin = 1 Then
            System.Array.Clear(BlattDatenTeileNummerPointer, 0, BlattDatenTeileNummerPointer.Length)
		End If

		' Every row in range first gets the default sign colour, so black is applied only to the
		' linked rows below.
		For i = pBlattDatenMin To pBlattDatenMax
			Teil = BlattDatenTeileNummer(i)
			Select Case Teil
				Case 111
					Jeweils(1, 1) = Jeweils(1, 2)
					Jeweils(1, 2) = i
				Case 112
					Jeweils(2, 1) = Jeweils(2, 2)
					Jeweils(2, 2) = i
				Case 113
					Jeweils(3, 1) = Jeweils(3, 2)
					Jeweils(3, 2) = i
				Case 114
					Jeweils(4, 1) = Jeweils(4, 2)
					Jeweils(4, 2) = i
			End Select
			BlattDatenTeileNummerFarbe(i) = ZitherZeichenFarbe
		Next

		' A link exists only once a marker appears twice. For marker 112 at rows 3, 8 and 15, the
		' pointer of row 15 becomes (8,15) and column 1 of row 8's pointer becomes 8. Row 15 turns
		' black only if the earlier row is 1 or 2.
		If Jeweils(1, 1) > 0 Then
			BlattDatenTeileNummerPointer(Jeweils(1, 2), 1) = Jeweils(1, 1)
			BlattDatenTeileNummerPointer(Jeweils(1, 2), 2) = Jeweils(1, 2)
			BlattDatenTeileNummerPointer(Jeweils(1, 1), 1) = Jeweils(1, 1)
            If Jeweils(1, 1) <= 2 And Jeweils(1, 2) > 2 Then BlattDatenTeileNummerFarbe(Jeweils(1, 2)) = System.Drawing.Color.Black
        End If

        If Jeweils(2, 1) > 0 Then
            BlattDatenTeileNummerPointer(Jeweils(2, 2), 1) = Jeweils(2, 1)
            BlattDatenTeileNummerPointer(Jeweils(2, 2), 2) = Jeweils(2, 2)
            BlattDatenTeileNummerPointer(Jeweils(2, 1), 1) = Jeweils(2, 1)
            If Jeweils(2, 1) <= 2 And Jeweils(2, 2) > 2 Then BlattDatenTeileNummerFarbe(Jeweils(2, 2)) = System.Drawing.Color.Black
        End If

        If Jeweils(3, 1) > 0 Then
            BlattDatenTeileNummerPointer(Jeweils(3, 2), 1) = Jeweils(3, 1)
            BlattDatenTeileNummerPointer(Jeweils(3, 2), 2) = Jeweils(3, 2)
            BlattDatenTeileNummerPointer(Jeweils(3, 1), 1) = Jeweils(3, 1)
            If Jeweils(3, 1) <= 2 And Jeweils(3, 2) > 2 Then BlattDatenTeileNummerFarbe(Jeweils(3, 2)) = System.Drawing.Color.Black
        End If

        If Jeweils(4, 1) > 0 Then
            BlattDatenTeileNummerPointer(Jeweils(4, 2), 1) = Jeweils(4, 1)
            BlattDatenTeileNummerPointer(Jeweils(4, 2), 2) = Jeweils(4, 2)
            BlattDatenTeileNummerPointer(Jeweils(4, 1), 1) = Jeweils(4, 1)
            If Jeweils(4, 1) <= 2 And Jeweils(4, 2) > 2 Then BlattDatenTeileNummerFarbe(Jeweils(4, 2)) = System.Drawing.Color.Black
        End If

    End Sub

End Module
