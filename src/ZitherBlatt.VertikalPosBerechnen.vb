' Computes the vertical position of each note point of one voice and stores it in column 6 of
' BlattDaten, which later points read back. Each point starts from the previous point's height. It
' is moved by half or one full note step depending on how the string index changes before and
' after it, and is then pushed further until the connecting line clears the occupied zone recorded
' per string in VerboteneZoneY. In pass 1 the outer loop reruns and marks each optional lift with
' a LinieAuf state of 2 (kept) or -1 (dropped). The loop ends once a run neither applies a new
' lift nor records one to test.
Option Strict Off
Option Explicit On
Partial Module ZitherBlatt
	
	Public Sub VertikalPosBerechnen()
		
		Dim SaitenAbstand As Single
		Dim SteigungX As Integer
		Dim SteigungZ, SteigungZZ As Integer
		Dim YYY As Single
		Dim xSaite, zSeite, zzSeite As Integer
		Dim LinieAufYpos As Single
		Dim VorHStr As String
		Dim dVorz, NVorz As Short
		Dim VorzHST, VorzNST As Single
		Dim YPosPunktX As Single
		Dim YPunktX As Single
		Dim LinieAuf As Short
		Dim YverschiebungX As Single
		Dim LinieAufMax As Single
		Dim LinieAufSchritt As Single
		Dim ZNotenSchritt As Single
		Dim dLinieAufMaxZähler As Single
		Dim xx, zz As Integer
		Dim ZwischenKorrX As Short
		Dim SubsetNummer As Integer
		Dim zer, zn As Single
		Dim KeineVerschiebung As Boolean
		Dim KeinSubSetVorzeichen As Boolean
		Dim Druk As Boolean
		
		' Lift states are reset only when the run starts at the first data row.
		If pBlattDatenMin = 1 Then
			Array.Clear(BlattDatenLinieAuf, 0, BlattDatenLinieAuf.Length)
		End If
		
		VertikalTonReihe()
		
		' Repeats while the previous run set SubsetNummer; that happens only in pass 1, because
		' any other pass exits after one run.
		Do
			If ZitherStimme = 1 Then
				ZNotenHöhe = ZBNotenHöhe1
				ZReserve = ZBNotenAbstand1
			Else
				ZNotenHöhe = ZBNotenHöhe2
				ZReserve = ZBNotenAbstand2
			End If
			
			SubsetNummer = 0
			xx = 0
			
			' Every string slot 0 to 45 starts with the same occupied height, one note height plus
			' half the reserve short of GrafikObenMax.
			Do While xx <= 45
				VerboteneZoneY(xx) = GrafikObenMax - ZNotenHöhe - ZReserve / 2
				xx = xx + 1
			Loop
			
			' The row before the first point is included so the first point finds a previous
			' height of GrafikObenMax and string index 0.
			For xx = pBlattDatenMin - 1 To pBlattDatenMax
				BlattDaten(xx, 6) = GrafikObenMax
			Next xx
			BlattDaten(pBlattDatenMin - 1, 3) = 0
			
			' Example: height 10, radius 3, reserve 4 gives a full step of 17 and a half step of
			' 8.5.
			ZNotenSchritt = ZNotenHöhe + ZNotenRadiusY + ZReserve
			
			' Set when an equal-slope change of direction already added half a step, so the next
			' point of those cases adds its half step and clears the flag.
			KeineVerschiebung = False
			
			For xSaite = pBlattDatenMin To pBlattDatenMax
				VorzHST = BlattDaten(xSaite - 1, 5)
				VorzNST = BlattDaten(xSaite - 1, 6)
				YPosPunktX = BlattDaten(xSaite, 5)
				YPunktX = BlattDaten(xSaite, 6)
				
				LinieAuf = BlattDatenLinieAuf(xSaite)
				
				' Negative string indices are clamped to 0 so they can index VerboteneZoneY.
				zSeite = CInt(BlattDaten(xSaite - 1, 3))
				If zSeite < 0 Then zSeite = 0
				
				zzSeite = CInt(BlattDaten(xSaite, 3))
				If zzSeite < 0 Then zzSeite = 0
				
				VorHStr = ""
				' The signs of the change from the previous point and to the next point pick the
				' case code: v for positive, r for negative, a for zero.
				dVorz = CShort(BlattDaten(xSaite, 3) - BlattDaten(xSaite - 1, 3))
				NVorz = CShort(BlattDaten(xSaite + 1, 3) - BlattDaten(xSaite, 3))
				SteigungZ = System.Math.Abs(dVorz)
				SteigungZZ = System.Math.Abs(NVorz)
				SteigungX = System.Math.Abs(zzSeite - zSeite)
				
				If dVorz > 0 And NVorz > 0 Then VorHStr = "vv"
				If dVorz < 0 And NVorz < 0 Then VorHStr = "rr"
				If dVorz > 0 And NVorz < 0 Then VorHStr = "vr"
				If dVorz < 0 And NVorz > 0 Then VorHStr = "rv"
				If dVorz = 0 And NVorz > 0 Then VorHStr = "av"
				If dVorz = 0 And NVorz < 0 Then VorHStr = "ar"
				If dVorz > 0 And NVorz = 0 Then VorHStr = "va"
				If dVorz < 0 And NVorz = 0 Then VorHStr = "ra"
				If dVorz = 0 And NVorz = 0 Then VorHStr = "aa"
				
				
				'dVorz = vorheiger Punkt > 0 / vorheriger Punkt < 0 / vorheriger Pkt = 0
				'NVorz = nachfolgede Punkt > 0 / nachfolgede Pkt < 0 / nachfolgender Pkt = 0
				'SteigungZ = ANZAHL Zwischenpunkte = ABSOLUT Wert von (zSeite-zzSeite)
				'zSeite = BlattdatenZ(Saite-1)
				'zzSeite = BlattDatenZ(Saite)
				
				Select Case VorHStr
					
					Case "vv", "rr"
						If KeineVerschiebung Or ZitherBeideStimmen = "zwei" Then
							YPunktX = YPunktX + ZNotenSchritt / 2
							KeineVerschiebung = False
						End If
						
					Case "vr", "rv"
						If KeineVerschiebung Or ZitherBeideStimmen = "zwei" Then
							YPunktX = YPunktX + ZNotenSchritt / 2
							KeineVerschiebung = False
						Else
							If SteigungZ < SteigungZZ Then
								YPunktX = YPunktX + ZNotenSchritt / 2
							End If
							If SteigungZ = SteigungZZ Then
								YPunktX = YPunktX + ZNotenSchritt / 2
								KeineVerschiebung = True
							Else
								KeineVerschiebung = False
							End If
						End If
						
					' A point with no string change before it always advances a full step.
					Case "av", "ar"
						YPunktX = YPunktX + ZNotenSchritt
						
					Case "va", "ra"
						If KeineVerschiebung Then
							YPunktX = YPunktX + ZNotenSchritt / 2
							KeineVerschiebung = False
						Else
							If ZitherBeideStimmen = "zwei" Then
								YPunktX = YPunktX + ZNotenSchritt / 2
								KeineVerschiebung = False
							End If
							' A lift is considered only when the string index changed by more than
							' one.
							If SteigungZ > 1 Then
								If BlattDatenAnzahlVertikalTöne(xSaite) > 2 Then
									ZwischenKorrX = BlattDatenAnzahlVertikalTöne(xSaite)
								Else
									ZwischenKorrX = 2
								End If
								' The lift is the smaller of (tone count - 1) full steps and a
								' percentage of the string distance covered.
								dLinieAufMaxZähler = (ZwischenKorrX - 1) * ZNotenSchritt
								If Bereich2AnfangSaite(InstrumentNummer) > 0 And System.Math.Min(zSeite, zzSeite) >= Bereich2AnfangSaite(InstrumentNummer) Then
									SaitenAbstand = SteigungZ * SaitenAbstand2
								Else
									SaitenAbstand = SteigungZ * SaitenAbstand1
								End If
								' With the correction active the divisor is 40 instead of 100, so
								' the same percentage allows a 2.5 times larger lift.
								If KorrekturLinieAufAktiv = 1 Then
									LinieAufMax = SaitenAbstand * LinieAufProzentNormal / 40
								Else
									LinieAufMax = SaitenAbstand * LinieAufProzentNormal / 100
								End If
								If dLinieAufMaxZähler > LinieAufMax Then
									LinieAufSchritt = LinieAufMax
								Else
									LinieAufSchritt = dLinieAufMaxZähler
								End If
								
								If ZitherBlattDurchgang = 2 Then
									LinieAuf = BlattDatenLinieAufSave(xSaite)
								End If
								' State 0 lifts and marks the point 1; state 1 skips the lift for
								' the first such point in a run and records it for testing; state
								' 2 lifts unless two voices are set; state -1 never lifts.
								Select Case LinieAuf
									Case 0
										If (YPunktX - LinieAufSchritt) > GrafikObenMax Then
											YPunktX = YPunktX - LinieAufSchritt
										Else
											YPunktX = GrafikObenMax
										End If
										BlattDatenLinieAuf(xSaite) = 1
										SubsetNummer = -1
									Case 1
										If SubsetNummer = 0 Then
											SubsetNummer = xSaite
										Else
											If (YPunktX - LinieAufSchritt) > GrafikObenMax Then
												YPunktX = YPunktX - LinieAufSchritt
											Else
												YPunktX = GrafikObenMax
											End If
										End If
									Case 2
										If ZitherBeideStimmen <> "zwei" Then
											If (YPunktX - LinieAufSchritt) > GrafikObenMax Then
												YPunktX = YPunktX - LinieAufSchritt
											Else
												YPunktX = GrafikObenMax
											End If
										End If
									Case -1
								End Select
							End If
						End If
						
					Case "aa"
						YPunktX = YPunktX + ZNotenSchritt
				End Select
				
				Select Case VorHStr
					Case "vv", "vr", "va"
						
						' The line from the previous height to YPunktX is checked on each crossed
						' string and pushed one VertikalRaster further until no string's occupied
						' zone exceeds it.
						Do
							Druk = True
							' Example: previous height 100, target 130, strings 2 to 5 give 10 per
							' string, so strings 3 and 4 are checked at 110 and 120, and string 5
							' at 130 minus note height and half reserve.
							YverschiebungX = (YPunktX - VorzNST) / SteigungX
							LinieAufYpos = VorzNST
							For zz = zSeite + 1 To zzSeite
								LinieAufYpos = LinieAufYpos + YverschiebungX
								If zz = zzSeite Then
									YYY = LinieAufYpos - ZNotenHöhe - ZReserve / 2
								Else
									YYY = LinieAufYpos
								End If
								
								If VerboteneZoneY(zz) > YYY Then
									YPunktX = YPunktX + VertikalRaster
									Druk = False
								End If
							Next zz
						Loop Until Druk
						
						' The accepted line becomes the new occupied zone; its two end strings
						' also get the note radius and half the reserve added.
						LinieAufYpos = VorzNST
						For zz = zSeite To zzSeite
							If zz = zSeite Or zz = zzSeite Then
								VerboteneZoneY(zz) = LinieAufYpos + ZNotenRadiusY + ZReserve / 2
							Else
								VerboteneZoneY(zz) = LinieAufYpos
							End If
							LinieAufYpos = LinieAufYpos + YverschiebungX
						Next zz
						
					' Mirrors the rising case, walking the string indices downward.
					Case "rr", "rv", "ra"
						
						Do
							Druk = True
							YverschiebungX = (YPunktX - VorzNST) / SteigungX
							LinieAufYpos = VorzNST
							For zz = zSeite - 1 To zzSeite Step -1
								LinieAufYpos = LinieAufYpos + YverschiebungX
								If zz = zzSeite Then
									YYY = LinieAufYpos - ZNotenHöhe - ZReserve / 2
								Else
									YYY = LinieAufYpos
								End If
								If VerboteneZoneY(zz) > YYY Then
									YPunktX = YPunktX + VertikalRaster
									Druk = False
								End If
							Next zz
						Loop Until Druk
						
						LinieAufYpos = VorzNST
						For zz = zSeite To zzSeite Step -1
							If zz = zSeite Or zz = zzSeite Then
								VerboteneZoneY(zz) = LinieAufYpos + ZNotenRadiusY + ZReserve / 2
							Else
								VerboteneZoneY(zz) = LinieAufYpos
							End If
							LinieAufYpos = LinieAufYpos + YverschiebungX
						Next zz
						
					' With no string change, only the previous point's string is marked as
					' occupied.
					Case "aa", "av", "ar"
						If xSaite > 1 Then
							VerboteneZoneY(zSeite) = YPunktX + ZNotenRadiusY + ZReserve / 2
						End If
						
				End Select
				
				' Both rows get the result: this point keeps it, and the next point starts from
				' it.
				YPunktX = YPunktX + ÜberSchneidungY(xSaite)
				BlattDaten(xSaite, 6) = YPunktX
				BlattDaten(xSaite + 1, 6) = YPunktX
			Next xSaite
			
			If ZitherBlattDurchgang = 1 Then
				If SubsetNummer = -1 Then
					KeinSubSetVorzeichen = False
					' Passes how far the last point lies from GrafikObenMax; when the call sets
					' the flag, the lift states are cleared again for a full run.
					NotenMasseAnpassen(YPunktX - GrafikObenMax, KeinSubSetVorzeichen)
					
					If KeinSubSetVorzeichen Then
						If pBlattDatenMin = 1 Then
							Array.Clear(BlattDatenLinieAuf, 0, BlattDatenLinieAuf.Length)
						End If
					End If
					' Reference end height used to judge the lift tested in the next run.
					zer = YPunktX
				End If
				
				If SubsetNummer > 0 Then
					zn = YPunktX - zer
					' If the end height without the tested lift exceeds the reference by more than
					' two raster steps, the lift is kept; otherwise it is dropped, and the
					' reference is lowered when the run ended more than two steps earlier.
					If zn > 2 * VertikalRaster Then
						BlattDatenLinieAuf(SubsetNummer) = 2
					Else
						BlattDatenLinieAuf(SubsetNummer) = -1
						If zer - YPunktX > 2 * VertikalRaster Then
							zer = YPunktX
						End If
					End If
				End If
			Else
				' Later passes reuse the saved lift states and make a single run.
				Exit Do
			End If
		Loop While SubsetNummer <> 0
		
	End Sub
End Module
