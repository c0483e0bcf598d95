' Draws a staff-notation sheet on frmZither.panNotenblatt. NotenblattZeichnen resets constants and
' sizes, clears the panel and calls NotenBlattGrafik. NotenBlattGrafik computes row positions and
' draws staff lines for up to three rows through NotenLinien. It then runs a fixed chain of helper
' routines for key signature, title, time signature, row and bar numbers, and finally paints every
' visible NotenBild entry in the order given by Sort. All drawing uses CreateGraphics, so the
' control keeps nothing and the sheet must be redrawn by calling these routines again. Scale
' (VGFaktor), row positions (ZeileY), the visible window (ObersteZeile) and the view and colour
' flags are shared module state read throughout.
Option Strict Off
Option Explicit On

Partial Module SubRoutinen

    ''' <summary>
    ''' Draws ten horizontal lines for one row whose centre is yPos, given in unscaled units. The
    ''' five middle lines (i = 2 to 6) are black and the two above and three below are light grey.
    ''' Example with NotenLinienAbstand 10, VGFaktor 1 and yPos 100: yDarst is 140, so lines fall at
    ''' 140 and 130 (grey), 120 to 80 (black) and 70 to 50 (grey). yPos is read only.
    ''' </summary>
    Public Sub NotenLinien(ByRef yPos As Integer)

        'Zeichnet vorerst hier nur den Notenbereich
        '            x |
        ' o-------------------   |
        '            |         3 Saiten
        '            |            |
        '            |          --| Erste Zeile
        '            panNotenBlatt

        Dim i As Short   '0=oberste Linie, unterste Zeile, 9 = unterste Linie, oberste Zeile usw.
        Dim yDarst, xLinks As Integer 'Zeichnung des Notenblattes

        Dim myGraphics As System.Drawing.Graphics = frmZither.panNotenblatt.CreateGraphics
        Dim myPen As New System.Drawing.Pen(System.Drawing.Color.Black, 1)
        Dim myPen1 As New System.Drawing.Pen(System.Drawing.Color.LightGray, 1)

        xLinks = CInt(NotenBlattLinkerRand * VGFaktor)
        ' yDarst is the lowest line, four spacings below the row centre. Each later line is drawn
        ' one spacing higher, so i = 4 lands exactly on yPos.
        yDarst = CInt(yPos * VGFaktor + 4 * NotenLinienAbstand * VGFaktor)
        myPen.Width = 1
        myPen1.Width = 1

        For i = 0 To 9
            If i > 1 And i < 7 Then
                ' The end x is NotenLinienLänge scaled as an absolute coordinate rather than a
                ' length added to xLinks. The vertical dashed line in NotenBlattGrafik uses the
                ' same right edge.
                myGraphics.DrawLine(myPen, xLinks, yDarst - i * NotenLinienAbstand * VGFaktor, NotenLinienLänge * VGFaktor, yDarst - i * NotenLinienAbstand * VGFaktor)
            Else
                myGraphics.DrawLine(myPen1, xLinks, yDarst - i * NotenLinienAbstand * VGFaktor, NotenLinienLänge * VGFaktor, yDarst - i * NotenLinienAbstand * VGFaktor)
            End If
        Next i

        myPen.Dispose()
        myPen1.Dispose()
        myGraphics.Dispose()

    End Sub

    ''' <summary>
    ''' Full redraw entry point. Sizes and constants are reset first, then the panel is wiped to its
    ''' back colour before drawing, so marks from the previous sheet disappear. The Graphics used
    ''' for clearing is disposed before NotenBlattGrafik opens its own.
    ''' </summary>
    Public Sub NotenblattZeichnen(ByRef obZeile As Short)

        Dim myGraphics As Graphics = frmZither.panNotenblatt.CreateGraphics

        KonstantenNoten()
        NotenMasseVergrössern()
        myGraphics.Clear(frmZither.panNotenblatt.BackColor)
        myGraphics.Dispose()
        NotenBlattGrafik(obZeile)

        frmZitherSprache.SpracheTitelNotenblatt()
        ' Marks that note-text mode is not active once the sheet has been redrawn.
        NotenTextAktiv = False

    End Sub

    ''' <summary>
    ''' obZeile is the first visible row. At most three rows (obZeile to obZeile + 2, capped at
    ''' ZeilenMax) receive staff lines, and only NotenBild entries whose row lies in ObersteZeile to
    ''' ObersteZeile + 2 are painted.
    ''' </summary>
    Public Sub NotenBlattGrafik(ByRef obZeile As Short)

        'Zeichnet vorerst hier nur den Notenbereich
        '            x |
        ' o-------------------   |
        '            |         3 Saiten
        '            |            |
        '            |          --| Erste Zeile
        '            panNotenBlatt

        Dim i, x, y, yy, xBreit As Integer 'Zeichnung des Notenblattes
        Dim iZ As Short   '5 = Zeile mit Notenlinien f. 5 Zeile; 3 = Zeile mit 3 Notenlinien (1. oben und unten, zweite in der Mitte)
        Dim l, m, m1 As Short
        Dim iGF As Short
        Dim Notenname As String
        Dim TaktNummerText As String
        Dim cOrtung As String
        Dim AkkB As Integer
        Dim iMaxSpalte1 As Short

        Dim myGraphics As System.Drawing.Graphics = frmZither.panNotenblatt.CreateGraphics

        ' In Visual Basic, a Dim list with As New creates a separate brush for each name. myBrush
        ' starts DarkRed, but the chord display below can recolour it, and that colour then stays
        ' for later note names and texts drawn with it.
        Dim myBrush, myBrush1 As New System.Drawing.SolidBrush(System.Drawing.Color.DarkRed)
        ' Font sizes are multiplied by VGFaktor so that text scales with the rest of the sheet.
        Dim Font1 As New System.Drawing.Font("Arial", 11 * VGFaktor, Drawing.FontStyle.Bold)
        Dim FontDyn As New System.Drawing.Font("Arial", 13 * VGFaktor, Drawing.FontStyle.Bold)
        Dim Font15 As New System.Drawing.Font("Arial", 15 * VGFaktor, Drawing.FontStyle.Bold)
        Dim Font9 As New System.Drawing.Font("Arial", 9 * VGFaktor, Drawing.FontStyle.Bold)

        Dim HellGrauPen As New System.Drawing.Pen(System.Drawing.Color.Green, 1)

        'Für Testprogramme
        TestZähler += 1
        ' Horizontal offset, in unscaled units, for note names placed to the right of a note head.
        iMaxSpalte1 = 11

        ' The three sheet views are tracked by flags. The other two are cleared here, and
        ' NotenBlattAktiv is set at the end once drawing is complete.
        ZitherBlattAktiv = False
        RasterBlattAktiv = False

        'XXXXXXXXX---berechnen--- von Notenblattlinks, unsichtbarer 3-Saitenbereich, Zeilenabstand, Radius der Zeichen usw.

        ZeichenDatenBerechnen(CShort(ZeichenFaktorBildschirm), VGFaktor)
        ' ZeilenMax is set here and becomes the scrollbar maximum. ZeileY is read right
        ' afterwards, so these calculations must run before any drawing.
        ZeilenZahlBerechnen()
        frmZither.VScrollBar1.Maximum = ZeilenMax
        ZeilenPosYBerechnen()

        i = obZeile
        ' Example: obZeile 4 with ZeilenMax 5 gives yy 5, so only rows 4 and 5 get staff lines.
        yy = i + 2
        If yy > ZeilenMax Then
            yy = ZeilenMax
        End If
        y = ZeileY(i)

        ' iZ only counts the passes. i is advanced by hand so that y always holds ZeileY of the
        ' row drawn next.
        For iZ = i To yy

            ' ZeileY is passed unscaled because NotenLinien applies VGFaktor itself.
            NotenLinien(y)

            i += 1
            y = ZeileY(i)

        Next

        ' XXXXXXXXX ---berechnen--- Ende

        HellGrauPen.DashStyle = Drawing.Drawing2D.DashStyle.Dash
        ' Dashed vertical guide at the scaled note start, pulled left by NoteRadiusX. The line
        ' runs from y 80 to 421 scaled.
        myGraphics.DrawLine(HellGrauPen, NotenBlattLinkerRand * VGFaktor + NotenAnfangX * VGFaktor - NoteRadiusX, 80, _
                            NotenBlattLinkerRand * VGFaktor + NotenAnfangX * VGFaktor - NoteRadiusX, 421 * VGFaktor)
        '--------------------Senkrecht
        myGraphics.DrawLine(HellGrauPen, NotenLinienLänge * VGFaktor, 80, NotenLinienLänge * VGFaktor, 421 * VGFaktor)

        '**************Vorzeichen (Tonart)---vorher noch sortieren (VorzeichenStimmeSetzen)
        SortierenNotenBild()

        '**************Vorzeichen-Stimme (1) Zeichnen
        VorzeichenStimmeSetzen()
        ' The following routines run in a fixed sequence: key signature, title, time signature,
        ' row numbers, note counting, then the search for an open time signature. Several of them
        ' fill module data that the note loop below reads.
        VorzeichenLogik()

        '****************Titel
        TitelSchreiben()

        '************** Vorzeichen zeichnen !!
        VorzeichenSetzen()

        '*********************Tonart-TEXT und Taktart zeichnen bzw. Untersuchen
        TonartTextSchreiben()

        '**************Taktart zeichnen !!
        'Vollbild oder Demo-Notenblatt (Taktarten in NotenbildArray
        TaktartSetzen()

        '*********************Taktart-TEXT
        TaktartTextSchreiben()

        '*********************Zeilen nummerien
        ZeilenNummerierung()

        '************* Noten durchzählen'
        NotenZählen()

        '************* Taktartanfang andere Stimme finden'
        TaktartUntersuch()
        ' When an open time signature is found, it is worked out here. Each affected note later
        ' places it through TaktArtDazwischenSetzen.
        If TaktartOffen = True Then
            'Taktart in Takt 0 oder vorcanceltem Takt
            TaktartOffenBerechnen("aus")
        End If     'TaktartOffen()

        '*********************Taktnummerieren
        TakteNummerieren()

        'NotenQuelle anzeigen: Noten aus Arrya anzeigen (Bearbeiten, Demo-Ausgabe, Vergleichen, Noten 
        If StatusStückBearbeiten = True Then
            ' While a piece is being edited, one of two option buttons chooses between drawing the
            ' note source or the sign source. The two labels are swapped to match the chosen
            ' source.
            If frmZither.optNotenQuelle.Checked = True Then
                NotenQuelleZeichnen()
                frmZither.lblTeilNr.Visible = False
                frmZither.lblTaktstrich.Visible = True
            End If
            If frmZither.optZeichenQuelle.Checked = True Then
                'ZeichenQuelle anzeigen: Zeichen aus Arrya anzeigen (Bearbeiten, Demo-Ausgabe, Vergleichen, Noten 
                ZeichenQuelleZeichnen()
                frmZither.lblTeilNr.Visible = True
                frmZither.lblTaktstrich.Visible = False
            End If
        End If

        'Notenbild
        Dim NV2, ityp As Short
        NV2 = 0

        ' In compare mode, the loop is extended when the second comparison set has more entries.
        ' Example: pNotenBildMax 40, VergleichNotenMax1 40 and VergleichNotenMax2 45 give NV2 5,
        ' so i runs from 1 to 45.
        If VergleichenAktiv = True Then
            If VergleichNotenMax2 > VergleichNotenMax1 Then
                NV2 = VergleichNotenMax2 - pNotenBildMax
            End If
        End If


        ' Entries are visited through Sort(i), so the drawing order follows the sorted sequence
        ' rather than the raw NotenBild order.
        For i = 1 To pNotenBildMax + NV2

            'Vergliechne Noten?
            If VergleichenAktiv = True Then

                'Fehlende Note beim Vergleichen zeichnen
                If VergleichNoten(1, i, 1) >= ObersteZeile And VergleichNoten(1, i, 1) <= ObersteZeile + 2 Then
                    ' Entries marked -1 in VergleichNotenFehler are missing from the sheet. They
                    ' are drawn in VergleichFehlerFarbe and shifted xBreit (5) units right, so
                    ' they sit beside any note at the same spot.
                    If VergleichNotenFehler(1, i) = -1 Then
                        xBreit = 5
                        iZ = CShort(VergleichNoten(1, i, 1))
                        ZeileMitteY = CInt(ZeileY(iZ) * VGFaktor)

                        ' A non-zero field 5 means a note drawn with NoteZeichnen. Otherwise the
                        ' entry is a sign drawn with ZeichenZeichnen, using the key of its row.
                        If VergleichNoten(1, i, 5) <> 0 Then
                            NotenFarbe = CType(VergleichFehlerFarbe, System.Drawing.Color)
                            xNote = VergleichNoten(1, i, 2) + NotenBlattLinkerRand
                            xNote = xNote + xBreit
                            yNote = VergleichNoten(1, i, 3) + ZeileMitteY
                            iGF = CShort(VergleichNoten(1, i, 7))
                            NoteZeichnen(VergleichNoten(1, i, 4), VergleichNoten(1, i, 5), iGF)
                        Else
                            ZeichenFarbe = CType(VergleichFehlerFarbe, System.Drawing.Color)
                            xZeichen = VergleichNoten(1, i, 2) + NotenBlattLinkerRand
                            xZeichen = xZeichen + xBreit
                            yZeichen = VergleichNoten(1, i, 3) + ZeileMitteY
                            l = VergleichTonart(1, iZ)

                            ' Only sign code 120 passes field 6 as the third argument; every other
                            ' code gets 0. The main loop treats code 120 the same way.
                            If VergleichNoten(1, i, 4) = 120 Then
                                ZeichenZeichnen(CShort(VergleichNoten(1, i, 4)), l, VergleichNoten(1, i, 6))
                            Else
                                ZeichenZeichnen(CShort(VergleichNoten(1, i, 4)), l, 0)
                            End If
                        End If
                    End If
                End If

            End If

            ' Field 1 is the row. Fields 2 and 3 are x and y offsets, added to the left margin and
            ' to the scaled row centre. Field 4 is the symbol code and field 5 selects sign (0) or
            ' note.
            If NotenBild(Sort(i), 1) >= ObersteZeile And NotenBild(Sort(i), 1) <= ObersteZeile + 2 Then

                'Höhe return
                iZ = NotenBild(Sort(i), 1)
                ZeileMitteY = CInt(ZeileY(iZ) * VGFaktor)

                m = NotenBild(Sort(i), 4)
                m1 = NotenBild(Sort(i), 5)
                l = Tonart(NotenBild(Sort(i), 1))

                If m1 = 0 Then
                    'Kein Akkord: auch bei Akk mit Sys=16 (enthält Doppelpunkt), da ev. Taktnummer
                    xZeichen = NotenBild(Sort(i), 2) + NotenBlattLinkerRand
                    yZeichen = NotenBild(Sort(i), 3) + ZeileMitteY

                    ' For an erroneous sign with code 103, 104, 105, 121 or 122, an extra copy is
                    ' drawn one unit to the left and x is then restored, so the following draw
                    ' lands beside it. Signs without an error always use FarbeErsteStimme,
                    ' whatever their voice.
                    If NotenBildFehler(Sort(i)) <> "" Then
                        ZeichenFarbe = CType(FehlerFarbe, System.Drawing.Color)
                        Select Case m
                            Case 103, 104, 105, 121, 122
                                xZeichen = xZeichen - 1
                                ZeichenZeichnen(CShort(m), l, 0)
                                xZeichen = NotenBild(Sort(i), 2) + NotenBlattLinkerRand
                        End Select
                    Else
                        ZeichenFarbe = CType(FarbeErsteStimme, System.Drawing.Color)
                    End If
                    ' Voice 0 signs are always drawn. Voice 1 and voice 2 signs appear only when
                    ' the matching voice view is switched on.
                    If NotenBildZeichenStimme(Sort(i)) = 0 Then
                        If m = 120 Then
                            ZeichenZeichnen(CShort(m), l, NotenBild(Sort(i), 6))
                        Else
                            ZeichenZeichnen(CShort(m), l, 0)
                        End If
                    End If
                    If NotenBildZeichenStimme(Sort(i)) = 1 And AnsichtErsteStimme = True Then
                        ZeichenZeichnen(CShort(m), l, 0)
                    End If
                    If NotenBildZeichenStimme(Sort(i)) = 2 And AnsichtZweiteStimme = True Then
                        ZeichenZeichnen(CShort(m), l, 0)
                    End If

                    'Taktnummer anzeigen (Bearbeiten) Kein Akkord: auch bei Akk mit Sys=16 (enthält Doppelpunkt), da ev. Taktnummer
                    If TaktNummerAnzeige > 0 Then
                        If NotenBildTaktNummer(Sort(i), 3) > 0 Then
                            myBrush1.Color = TaktNummerFarbe
                            ' Field 4 = 1 places the bar number at the start of the next row, and
                            ' only when that row is still among the three visible ones. Otherwise
                            ' the number goes 42 units above the sign.
                            If NotenBildTaktNummer(Sort(i), 4) = 1 Then
                                TaktNummerText = CStr(NotenBildTaktNummer(Sort(i), 3))
                                If iZ <= ObersteZeile + 1 Then
                                    myGraphics.DrawString(TaktNummerText, FontDyn, myBrush1, (NotenBlattLinkerRand + NotenAnfangX - 5) * VGFaktor, (ZeileY(iZ + 1) - 42) * VGFaktor)                               'zweite Zeile
                                End If
                            Else
                                TaktNummerText = CStr(NotenBildTaktNummer(Sort(i), 3))
                                myGraphics.DrawString(TaktNummerText, FontDyn, myBrush1, (xZeichen - 5) * VGFaktor, (ZeileY(iZ) - 42) * VGFaktor)                               'zweite Zeile
                            End If
                        End If
                    End If
                Else
                    xNote = NotenBild(Sort(i), 2) + NotenBlattLinkerRand
                    yNote = NotenBild(Sort(i), 3) + ZeileMitteY
                    iGF = NotenBild(Sort(i), 7)
                    ' In this view the note type from field 5 is replaced by 1 or 2, depending on
                    ' whether field 7 exceeds 9. The new value is passed to NoteZeichnen.
                    If AnsichtNotenGerecht = True Then
                        If iGF > 9 Then
                            m1 = 2
                        Else
                            m1 = 1
                        End If
                    End If
                    ' Field 9 is the voice. Colour precedence is error colour over voice colour,
                    ' and while playback runs the per-entry playback colour overrides both.
                    If AnsichtErsteStimme = True And NotenBild(Sort(i), 9) = 1 Then

                        NotenFarbe = CType(FarbeErsteStimme, System.Drawing.Color)
                        If NotenBildFehler(Sort(i)) <> "" Then NotenFarbe = CType(FehlerFarbe, System.Drawing.Color)
                        If AbspielenLäuft = True Then
                            NotenFarbe = CType(NotenBildHörenFarbe(Sort(i)), System.Drawing.Color)
                        End If
                        NoteZeichnen(m, m1, iGF)

                        If NotenNameAnzeigen Then
                            ' Field 12 = -1 chooses column 2 of GlobaleDaten.NotenName, otherwise
                            ' column 1, indexed by field 8. Names longer than one character, and
                            ' the single letters b and h, are translated; any other single
                            ' character is shown unchanged.
                            If NotenBild(Sort(i), 12) = -1 Then
                                Notenname = GlobaleDaten.NotenName(NotenBild(Sort(i), 8), 2)
                            Else
                                Notenname = GlobaleDaten.NotenName(NotenBild(Sort(i), 8), 1)
                            End If
                            If Len(Notenname) > 1 Then
                                Notenname = frmZitherSprache.UebersetzenWort(Notenname)
                            ElseIf Notenname = "b" Or Notenname = "h" Then
                                Notenname = frmZitherSprache.UebersetzenWort(Notenname)
                            Else
                                'x wird gezeigt und bleibt so
                            End If

                            ' The name is placed 10 units above the note. The horizontal offset
                            ' depends on the symbol code, and codes outside both lists get no
                            ' name.
                            Select Case m
                                Case 2, 4, 8, 16, 32
                                    myGraphics.DrawString(Notenname, Font1, myBrush, (xNote + iMaxSpalte1 - 4) * VGFaktor, (yNote - ZeileMitteY - 10) * VGFaktor + ZeileMitteY)
                                Case 3, 6, 12, 24
                                    myGraphics.DrawString(Notenname, Font1, myBrush, (xNote + iMaxSpalte1) * VGFaktor, (yNote - ZeileMitteY - 10) * VGFaktor + ZeileMitteY)
                                Case Else
                            End Select

                        End If
                    End If
                    If AnsichtZweiteStimme = True And NotenBild(Sort(i), 9) = 2 Then
                        If NotenBildFehler(Sort(i)) <> "" Then
                            NotenFarbe = CType(FehlerFarbe, System.Drawing.Color)
                        Else
                            NotenFarbe = CType(FarbeZweiteStimme, System.Drawing.Color)
                        End If
                        If AbspielenLäuft = True Then
                            NotenFarbe = CType(NotenBildHörenFarbe(Sort(i)), System.Drawing.Color)
                        End If
                        NoteZeichnen(m, m1, iGF)
                        If NotenNameAnzeigen Then

                            If NotenBild(Sort(i), 12) = -1 Then
                                Notenname = GlobaleDaten.NotenName(NotenBild(Sort(i), 8), 2)
                            Else
                                Notenname = GlobaleDaten.NotenName(NotenBild(Sort(i), 8), 1)
                            End If
                            If Len(Notenname) > 1 Then
                                Notenname = frmZitherSprache.UebersetzenWort(Notenname)
                            ElseIf Notenname = "b" Or Notenname = "h" Then
                                Notenname = frmZitherSprache.UebersetzenWort(Notenname)
                            Else
                                'x wird gezeigt und bleibt so
                            End If

                            Select Case m
                                Case 2, 4, 8, 16, 32
                                    myGraphics.DrawString(Notenname, Font1, myBrush, (xNote + iMaxSpalte1 - 4) * VGFaktor, (yNote - ZeileMitteY - 10) * VGFaktor + ZeileMitteY)
                                Case 3, 6, 12, 24
                                    myGraphics.DrawString(Notenname, Font1, myBrush, (xNote + iMaxSpalte1) * VGFaktor, (yNote - ZeileMitteY - 10) * VGFaktor + ZeileMitteY)
                                Case Else
                            End Select
                        End If
                    End If

                    'Akkord-Generator-Tonname anzeigen---nur bei Stimme 1, da nur die Melodie analysiert wird
                    ityp = 0
                    If AkkordGeneratorAnzeige = 1 Then ityp = 4
                    If AkkordGeneratorAnzeige = 2 Then ityp = 6
                    If AkkordGeneratorAnzeige = 3 Then ityp = 8
                    If ityp > 0 Then
                        If NotenBild(Sort(i), 9) = 1 Then
                            AkkB = AkkGeniNotenBildArray(Sort(i), ityp)
                            If AkkB <> 0 Then
                                myBrush.Color = Color.DarkRed
                                ' Colour marks disagreement between columns. Column 6 turns red
                                ' when it differs from column 4. For column 8, a difference
                                ' between columns 4 and 6 gives DarkViolet, but red wins when
                                ' column 8 differs from column 6.
                                If ityp = 6 Then
                                    If AkkB <> AkkGeniNotenBildArray(Sort(i), 4) Then myBrush.Color = Color.Red
                                End If
                                If ityp = 8 Then
                                    If AkkGeniNotenBildArray(Sort(i), 4) <> AkkGeniNotenBildArray(Sort(i), 6) Then myBrush.Color = Color.DarkViolet
                                    If AkkB <> AkkGeniNotenBildArray(Sort(i), 6) Then myBrush.Color = Color.Red
                                End If

                                ' A negative value means an extra m is drawn, and the type text
                                ' moves from 40 to 48 units above the note.
                                If AkkB < 0 Then
                                    myGraphics.DrawString("m", Font1, myBrush, (xNote - 10) * VGFaktor, (yNote - ZeileMitteY - 42) * VGFaktor + ZeileMitteY)       'Akkordtyp
                                    AkkB = Math.Abs(AkkB)
                                    myGraphics.DrawString(AkkGeniNotenBildArray(Sort(i), ityp + 1), Font9, myBrush, (xNote - 9) * VGFaktor, (yNote - ZeileMitteY - 48) * VGFaktor + ZeileMitteY)       'Akkordtyp
                                Else
                                    myGraphics.DrawString(AkkGeniNotenBildArray(Sort(i), ityp + 1), Font9, myBrush, (xNote - 9) * VGFaktor, (yNote - ZeileMitteY - 40) * VGFaktor + ZeileMitteY)       'Akkordtyp
                                End If

                                ' The offset from column 3 is added and the result wrapped once
                                ' past 12 to pick the letter. Example: AkkB -5 becomes 5, then
                                ' plus 9 gives 14, which wraps to index 2.
                                AkkB = AkkB + AkkGeniNotenBildArray(Sort(i), 3)
                                If AkkB > 12 Then AkkB = AkkB - 12
                                myGraphics.DrawString(AkkordBuchstabenAnzeigeArray(AkkB), Font1, myBrush, (xNote - 8) * VGFaktor, (yNote - ZeileMitteY - 30) * VGFaktor + ZeileMitteY)
                            End If
                        End If
                    End If

                    If TaktNummerAnzeige > 0 Then
                        ' For notes, the bar number comes from field 5. It is shown only when
                        ' field 4 is 2 and the note is in the top visible row, and it is placed at
                        ' the row start.
                        If NotenBildTaktNummer(Sort(i), 4) = 2 And iZ = ObersteZeile Then
                            If NotenBildTaktNummer(Sort(i), 5) > 0 Then
                                myBrush1.Color = TaktNummerFarbe
                                TaktNummerText = CStr(NotenBildTaktNummer(Sort(i), 5))
                                myGraphics.DrawString(TaktNummerText, FontDyn, myBrush1, (NotenBlattLinkerRand + NotenAnfangX - 5) * VGFaktor, (ZeileY(iZ) - 42) * VGFaktor)                               'zweite Zeile
                            End If
                        End If
                    End If
                End If

                'TaktartOffen
                If TaktartOffen = True Then
                    ' Uses the TaktOffen value of the next entry in sort order, together with this
                    ' entry's two position fields.
                    If NotenBildTaktOffenPos(Sort(i), 1) > 0 Then
                        TaktArtDazwischenSetzen(NotenBildTaktOffen(Sort(i + 1)), NotenBildTaktOffenPos(Sort(i), 1), NotenBildTaktOffenPos(Sort(i), 2))
                    End If
                End If
            End If
        Next

        'Programmieren: Noten----mehr Infos, wenn Notenblatt leer
        If ProgrammierNotenBlattAktiv Then
            ' Horizontal start of the chord labels, moved 20 units left per whole chord. Example:
            ' AnzahlAkkorde(10) = 6 gives (580 - 120) * VGFaktor, which is 460 * VGFaktor.
            x = CInt((580 - Math.Floor(AnzahlAkkorde(10)) * 20) * VGFaktor)

            ' The melody string range ends at Bereich2EndeSaite(10) when two ranges are active,
            ' otherwise at Bereich1EndeSaite(10).
            If ZweiBereiche = True Then
                cOrtung = "1 <---  " & frmZitherSprache.UebersetzenWort("Melodie-Saiten") & "  ---> " & Bereich2EndeSaite(10)
                myGraphics.DrawString(cOrtung, Font15, myBrush, 280 * VGFaktor, (ZeileY(1) - 49) * VGFaktor)
            Else
                cOrtung = "1 <---  " & frmZitherSprache.UebersetzenWort("Melodie-Saiten") & "  ---> " & Bereich1EndeSaite(10)
                myGraphics.DrawString(cOrtung, Font15, myBrush, 280 * VGFaktor, (ZeileY(1) - 49) * VGFaktor)
            End If

            ' The chord range and its hint are written only when at least one chord exists.
            If AnzahlAkkorde(10) > 0 Then
                cOrtung = Math.Floor(AnzahlAkkorde(10)) & " <---  " & frmZitherSprache.UebersetzenWort("Akkorde") & "  ---> 1"
                myGraphics.DrawString(cOrtung, Font15, myBrush, x, (ZeileY(3) - 19) * VGFaktor)

                cOrtung = frmZitherSprache.UebersetzenSatz("Es=D#, As=G# (rechte Maustaste!)")
                myGraphics.DrawString(cOrtung, Font1, myBrush, x, (ZeileY(3) + 6) * VGFaktor)
            End If
        End If

        ' Every pen, brush, font and Graphics created in this routine is released here, since each
        ' call creates new ones.
        myBrush.Dispose()
        myBrush1.Dispose()
        Font1.Dispose()
        FontDyn.Dispose()
        Font15.Dispose()
        Font9.Dispose()
        HellGrauPen.Dispose()
        myGraphics.Dispose()

        ' Set last, so the flag reports a finished sheet only after all drawing has completed.
        NotenBlattAktiv = True

    End Sub

End Module
