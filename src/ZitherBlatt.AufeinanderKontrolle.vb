' Checks a sorted list of NotenBild items for symbols lying on top of each other and for
' consistent repeat and ending marks. It also computes and draws the string grid sheet for the
' current instrument, handles mouse wheel scrolling, and pairs upper and lower voice notes. The
' checks read NotenBild through the Sort index, so neighbouring entries are compared in sorted
' order. They write findings into NotenBildFehler and NotenBildFehlerZeile under the same Sort
' entry, and they either ask the user or, when XML_AutomatBetrieb is set, append text to
' XML_AutomatFehler. RasterBlattRechnen has to run before RasterBlattZeichnen, because the drawing
' reads the RasterArrayY, RasterArrayXa, RasterArrayXe and RasterArrayText slots it fills.
Partial Module ZitherBlatt

    ''' <summary>
    ''' Compares each item with the items after it in sort order. A pair is flagged when both codes
    ''' fall in the same group and they lie within Abstand of each other in columns 2 and 3, while
    ''' the later item's column 1 is not beyond the first's. When ohne is "Strich", pairs in the
    ''' Strich group are ignored. Each item records at most one partner, the first match. All
    ''' findings lead to one shared question; on Cancel the partners are moved apart and the run is
    ''' aborted.
    ''' </summary>
    Public Sub AufeinanderKontrolle(ByVal ohne As String)
        ' Noten oder Zeichen haben eine Uberlappung miteinander

        Dim Kontroll As String = ""
        Dim apositionMerkX0 As Integer
        Dim apositionMerkX0T2 As Integer
        Dim KontrollNext As String = ""
        Dim PositionNext As Integer
        Dim Abstand As Integer
        Dim x0 As Integer
        Dim y0 As Integer
        Dim xD0 As Integer
        Dim t As Integer

        Dim FehlerVorhanden As Boolean
        Dim FehlerString As String = ""

        ' Tolerance used both for the proximity test and as the shift applied to flagged partners
        ' on Cancel.
        Abstand = 4

        For i = 1 To pNotenBildMax
            ' Columns 1 to 4 of the sorted item are read as x0, y0, xD0 and the code t that
            ' decides the group.
            x0 = NotenBild(Sort(i), 1) : y0 = NotenBild(Sort(i), 2) : xD0 = NotenBild(Sort(i), 3) : t = NotenBild(Sort(i), 4)
            apositionMerkX0 = 0

            ' Maps the code to a group label. Unlisted codes get the empty label, and the partner
            ' is mapped the same way, so two nonzero unlisted codes still count as the same group.
            Select Case t
                Case -2, -1, 1
                    Kontroll = "NotePauseVorz"
                Case 2 To 32 ' Pause
                    Kontroll = "NotePauseVorz"
                Case 65 To 81, 106, 107, 109
                    Kontroll = "Akkord"
                Case 101, 102, 103
                    Kontroll = "Strich"
                Case 104, 105, 111 To 114, 121, 122
                    Kontroll = "Teil"
                Case Else
                    Kontroll = ""
            End Select

            ' Holds the sort index of the latest code 103 seen so far. It is not reset per item,
            ' so a flagged pair is linked to the last such entry at or before i, or to index 0
            ' when none has appeared yet.
            If t = 103 Then apositionMerkX0T2 = i

            ' Items with code 0 are never compared with following items.
            If t <> 0 Then
                PositionNext = 0

                ' The scan depends on column 1 ascending in sort order. It stops at the first
                ' later item whose column 1 exceeds x0, and also at the first whose column 2 is
                ' Abstand or more away, so items beyond such a gap are never examined.
                For k = i + 1 To pNotenBildMax
                    If NotenBild(Sort(k), 1) > x0 Then Exit For
                    If Math.Abs(NotenBild(Sort(k), 2) - y0) >= Abstand Then Exit For

                    ' Items that differ too much only in column 3 are skipped and the scan goes
                    ' on. Example: x0 = 10, y0 = 20, xD0 = 30 against a later item at 10, 22, 31
                    ' gives differences 2 and 1, both below 4, so if the groups match, that item
                    ' becomes the partner.
                    If Math.Abs(NotenBild(Sort(k), 3) - xD0) >= Abstand Then Continue For

                    Select Case NotenBild(Sort(k), 4)
                        Case -2, -1, 1
                            KontrollNext = "NotePauseVorz"
                        Case 2 To 32 ' Pause
                            KontrollNext = "NotePauseVorz"
                        Case 65 To 81, 106, 107, 109
                            KontrollNext = "Akkord"
                        Case 101, 102, 103
                            KontrollNext = "Strich"
                        Case 104, 105, 111 To 114, 121, 122
                            KontrollNext = "Teil"
                        Case Else
                            KontrollNext = ""
                    End Select

                    If KontrollNext = Kontroll Then PositionNext = k : Exit For

                Next k
                If PositionNext > 0 Then
                    ' The empty Then branch drops Strich pairs when the caller passes "Strich";
                    ' any other group or ohne value records the partner.
                    If ohne = "Strich" And KontrollNext = "Strich" Then
                    Else
                        apositionMerkX0 = PositionNext
                    End If
                End If

            End If

            ' Marks four entries: the remembered code-103 entry as AufT1, the item as Auf1, the
            ' partner as Auf2, and the next code-103 entry after i as AufT2. The AufT1 entry
            ' receives column 1 of item i as its line, not its own column 1.
            If apositionMerkX0 > 0 Then
                FehlerVorhanden = True
                FehlerString = "Zeichen aufeinander"
                NotenBildFehler(Sort(apositionMerkX0T2)) = "AufT1"
                NotenBildFehlerZeile(Sort(apositionMerkX0T2)) = NotenBild(Sort(i), 1)
                NotenBildFehler(Sort(i)) = "Auf1" : NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1)
                NotenBildFehler(Sort(apositionMerkX0)) = "Auf2" : NotenBildFehlerZeile(Sort(apositionMerkX0)) = NotenBild(Sort(apositionMerkX0), 1)
                For j = i + 1 To pNotenBildMax
                    If NotenBild(Sort(j), 4) = 103 Then NotenBildFehler(Sort(j)) = "AufT2" : NotenBildFehlerZeile(Sort(j)) = NotenBild(Sort(j), 1) : Exit For
                Next
            End If
        Next i

        ' Only one question is shown, however many pairs were found. Cancel applies the automatic
        ' shift and stops; OK returns with all positions unchanged.
        If FehlerVorhanden Then
            If XML_AutomatBetrieb = False Then
                If MsgBox(frmZitherSprache.UebersetzenSatz("Noten oder Zeichen aufeinander !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Zeichen sind nach 'Abbrechen' rot markiert !"), MsgBoxStyle.OkCancel + MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Notenblatt-Kontrolle")) = MsgBoxResult.Cancel Then
                    For i = 1 To pNotenBildMax
                        If NotenBildFehler(Sort(i)) = "Auf2" Then

                            ' Only Auf2 partners move. Codes 101, 102, 106, 107 and 119 are
                            ' shifted by Abstand in column 3, and every other code in column 2, so
                            ' one item of each overlapping pair moves while the other stays.
                            t = NotenBild(Sort(i), 4)
                            Select Case t
                                Case 101, 102, 106, 107, 119
                                    NotenBild(Sort(i), 3) += Abstand
                                Case Else
                                    NotenBild(Sort(i), 2) += Abstand
                            End Select
                        End If
                    Next i
                    ' Adds the Aufeinander marker to the save status and keeps an existing
                    ' XML-Datei marker in front of it.
                    If StatusSpeichernUnter = "XML-Datei" Then
                        StatusSpeichernUnter = "XML-Datei+Aufeinander"
                    Else
                        StatusSpeichernUnter = "Aufeinander"
                    End If
                    ' Flags that the sheet must be rebuilt and that the data changed, shows the
                    ' error line, and sets Abbruch before returning.
                    NotenBlattErstellenNötig = True : DatenGeändert = True
                    FehlerzeileObenZeigen()
                    Abbruch = True
                    Exit Sub
                Else
                    Exit Sub
                End If
            Else ' Automat
                ' In automatic mode no dialog appears and nothing moves; only the fixed error text
                ' is appended on a new line.
                XML_AutomatFehler = XML_AutomatFehler & vbNewLine & FehlerString
            End If
        End If

    End Sub

    ''' <summary>
    ''' Walks the sorted items once. WiederholVorn tracks how deeply codes 104 and 105 are nested,
    ''' and SchlussNichtKurz tracks the state between a code 121 and its code 122. The first broken
    ''' rule stops the scan, marks that item and sets FehlerString; after the scan, an unclosed 104
    ''' is marked as well. The loop variable i is declared outside the For, so afterwards a value
    ''' not above pNotenBildMax shows that the scan was left early.
    ''' </summary>
    Public Sub WiederholSchlussKontrolle()
        ' Wiederholungen und 1. und 2.Schluss kontrollieren

        Dim FehlerString As String
        ' Slots 1 to 3 hold the sort position of each open 104 by nesting depth. Slot 0 is never
        ' written, and entries are not cleared when a level closes.
        Dim Position(4) As Integer
        ' True while exactly one outer 104 is open, which a code 121 requires.
        Dim WiederholPaarE As Boolean
        Dim WiederholVorn As Integer
        ' True from a 121 until its 122.
        Dim SchlussNichtKurz As Boolean
        Dim WiederholCheck As Boolean
        Dim i As Integer
        Dim t As Integer

        WiederholPaarE = False
        SchlussNichtKurz = False
        FehlerString = ""
        For i = 1 To pNotenBildMax
            t = NotenBild(Sort(i), 4)
            Select Case t
                Case 2 To 32
                Case 104
                    ' A fourth open 104 is an error. A 104 that opens the outer level while a 121
                    ' is still pending is also an error.
                    WiederholVorn += 1
                    If WiederholVorn <= 3 Then
                        Position(WiederholVorn) = i
                    Else
                        FehlerString = frmZitherSprache.UebersetzenSatz("Zuviele Wiederholzeichen vorne !")
                        NotenBildFehler(Sort(i)) = FehlerString : NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1)
                        Exit For
                    End If
                    If SchlussNichtKurz Then
                        If WiederholVorn = 1 Then
                            FehlerString = frmZitherSprache.UebersetzenSatz("Der 2.Schluss fehlt !")
                            NotenBildFehler(Sort(i)) = FehlerString : NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1)
                            Exit For
                        End If
                    End If
                    If WiederholVorn = 1 Then WiederholPaarE = True
                Case 105
                    ' With no open 104, WiederholVorn is 0 and the never-written Position(0) is 0.
                    ' A 105 without an opening mark is therefore caught here, and the counter
                    ' cannot drop below zero.
                    If Position(WiederholVorn) = 0 Then
                        FehlerString = frmZitherSprache.UebersetzenSatz("Wiederhol-Zeichen vorne fehlt !")
                        NotenBildFehler(Sort(i)) = "WiederholZeichen" : NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1)
                        Exit For
                    End If
                    If WiederholVorn = 1 Then WiederholPaarE = False
                    WiederholVorn -= 1
                    ' After a 121, closing the outer level needs a 122 within three sort positions
                    ' on either side of this 105. The forward window is capped at pNotenBildMax,
                    ' and the backward one is only searched when i > 3, so j stays at 1 or more.
                    If SchlussNichtKurz = True Then ' Kontrolle, ob 2.Schluss vorne  
                        WiederholCheck = False
                        For j = i To Math.Min(i + 3, pNotenBildMax)
                            If NotenBild(Sort(j), 4) = 122 Then WiederholCheck = True
                        Next
                        If i > 3 Then
                            For j = i To i - 3 Step -1
                                If NotenBild(Sort(j), 4) = 122 Then WiederholCheck = True
                            Next
                        End If
                        If WiederholCheck = False Then
                            If WiederholVorn = 0 Then
                                FehlerString = frmZitherSprache.UebersetzenSatz("Der 2.Schluss fehlt !")
                                NotenBildFehler(Sort(i)) = "Wiederholzeichen" : NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1)
                                Exit For
                            End If
                        End If
                    End If
                Case 121
                    If SchlussNichtKurz Then
                        FehlerString = frmZitherSprache.UebersetzenSatz("Das ist schon der 1.Schluss !")
                        NotenBildFehler(Sort(i)) = "Schluss" : NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1)
                        Exit For
                    End If
                    ' A 121 is refused inside a nested repeat. The counter is cleared here, but
                    ' the early exit still leads to a report, because i stays in range.
                    If WiederholVorn > 1 Then
                        FehlerString = frmZitherSprache.UebersetzenSatz("Schluss in Kurz-Wiederholung nicht erlaubt !")
                        NotenBildFehler(Sort(i)) = "Schluss" : NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1)
                        WiederholVorn = 0
                        Exit For
                    End If
                    ' The outer 104 must still be open for a 121 to be accepted.
                    If WiederholPaarE = False Then
                        FehlerString = frmZitherSprache.UebersetzenSatz("Wiederhol-Zeichen vorne fehlt !")
                        NotenBildFehler(Sort(i)) = "Schluss" : NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1)
                        Exit For
                    End If
                    SchlussNichtKurz = True
                Case 122
                    If SchlussNichtKurz = False Then
                        FehlerString = frmZitherSprache.UebersetzenSatz("Der 1.Schluss fehlt !")
                        NotenBildFehler(Sort(i)) = "Schluss" : NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1)
                        Exit For
                    End If
                    ' A 122 must sit within three positions of a 105, searched the same way as the
                    ' 105 case searches for a 122.
                    WiederholCheck = False
                    For j = i To Math.Min(i + 3, pNotenBildMax)
                        If NotenBild(Sort(j), 4) = 105 Then WiederholCheck = True
                    Next
                    If i > 3 Then
                        For j = i To i - 3 Step -1
                            If NotenBild(Sort(j), 4) = 105 Then WiederholCheck = True
                        Next
                    End If
                    If WiederholCheck = False Then
                        FehlerString = frmZitherSprache.UebersetzenSatz("Das Wiederhol-Zeichen beim 2.Schluss fehlt !")
                        NotenBildFehler(Sort(i)) = "Wiederholzeichen" : NotenBildFehlerZeile(Sort(i)) = NotenBild(Sort(i), 1)
                        Exit For
                    End If
                    SchlussNichtKurz = False
            End Select
        Next i

        ' Example: a 104 at position 5 with no 105 leaves WiederholVorn = 1, so the item at
        ' Position(1) = 5 is marked as lacking its closing mark.
        If FehlerString = "" Then
            If WiederholVorn > 0 And WiederholVorn < 4 Then
                FehlerString = frmZitherSprache.UebersetzenSatz("Wiederhol-Zeichen hinten fehlt !")
                NotenBildFehler(Sort(Position(WiederholVorn))) = "Wiederholzeichen" : NotenBildFehlerZeile(Sort(Position(WiederholVorn))) = NotenBild(Sort(Position(WiederholVorn)), 1)
            End If

        End If
        ' A completed scan leaves i at pNotenBildMax + 1. This branch is therefore taken after an
        ' early exit or with an unbalanced counter; otherwise nothing is reported.
        If i <= pNotenBildMax Or WiederholVorn <> 0 Then
            If FehlerString <> "" Then
                If XML_AutomatBetrieb = False Then
                    ' Cancel sets Abbruch and OK returns without it; in automatic mode the text is
                    ' appended to XML_AutomatFehler instead.
                    If MsgBox(FehlerString & vbNewLine & frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Zeichen sind nach 'Abbrechen' rot markiert !"), MsgBoxStyle.OkCancel + MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Notenblatt-Kontrolle")) = MsgBoxResult.Cancel Then
                        Abbruch = True
                    Else
                        Exit Sub
                    End If
                Else ' Automat
                    XML_AutomatFehler = XML_AutomatFehler & vbNewLine & FehlerString
                End If
            Else
                Exit Sub
            End If
        Else
            Exit Sub
        End If

    End Sub

    ''' <summary>
    ''' Moves the vertical scroll bar one step per wheel event, whatever the size of Delta. A
    ''' positive Delta moves it up and a negative one down, never past Minimum or Maximum; zero does
    ''' nothing.
    ''' </summary>
    Public Sub ZitherBlattRadBehandeln(ByVal e As System.Windows.Forms.MouseEventArgs)
        Dim rotation As Integer = e.Delta
        If rotation > 0 Then
            If frmZither.VScrollBar1.Value > frmZither.VScrollBar1.Minimum Then frmZither.VScrollBar1.Value -= 1
        End If
        If rotation < 0 Then
            If frmZither.VScrollBar1.Value < frmZither.VScrollBar1.Maximum Then frmZither.VScrollBar1.Value += 1
        End If
    End Sub

    ''' <summary>
    ''' Builds the string rows of the current instrument. Each string with a positive ZitherSaite
    ''' entry gets the next slot from 1, a name from NotenName column 4 when Sprache is "D" (column
    ''' 5 otherwise), and a Y offset starting at 0.
    ''' </summary>
    Public Sub SaitenBezeichnungRechnen()

        Array.Clear(RasterArrayY, 0, RasterArrayY.Length)
        Array.Clear(RasterArrayText, 0, RasterArrayText.Length)
        Dim SaiteMerk As Integer = 0
        For sa = NotenTabAnfang To NotenTabEnde
            If ZitherSaite(sa, InstrumentNummer) > 0 Then
                SaiteMerk += 1
                If Sprache = "D" Then
                    RasterArrayText(SaiteMerk) = NotenName(sa, 4)
                Else
                    RasterArrayText(SaiteMerk) = NotenName(sa, 5)
                End If

                If SaiteMerk = 1 Then
                    RasterArrayY(SaiteMerk) = 0
                Else
                    ' When the instrument has a second range, slots up to Bereich1EndeSaite use
                    ' SaitenAbstand1 and later slots use SaitenAbstand2; the comparison uses the
                    ' slot count, not sa. Example with SaitenAbstand1 = 6, SaitenAbstand2 = 4,
                    ' correction 0 and Bereich1EndeSaite = 2: the slots get 0, 6 and 10.
                    If Bereich2AnfangSaite(InstrumentNummer) > 0 Then
                        If SaiteMerk <= Bereich1EndeSaite(InstrumentNummer) Then
                            RasterArrayY(SaiteMerk) = RasterArrayY(SaiteMerk - 1) + SaitenAbstand1 + SaitenAbstandKorrektur1
                        Else
                            RasterArrayY(SaiteMerk) = RasterArrayY(SaiteMerk - 1) + SaitenAbstand2 + SaitenAbstandKorrektur1
                        End If
                    Else
                        RasterArrayY(SaiteMerk) = RasterArrayY(SaiteMerk - 1) + SaitenAbstand1 + SaitenAbstandKorrektur1
                    End If
                End If
            End If
        Next sa

    End Sub
    ''' <summary>
    ''' Uses the same row layout as SaitenBezeichnungRechnen, with these differences: rows start at
    ''' 14, each row gets a start and end X, slot 0 holds the title, and slots 50 to 55 hold the
    ''' outline points.
    ''' </summary>
    Public Sub RasterBlattRechnen()

        Dim SaiteMerk As Integer
        Dim RasterXa As Single = 15
        Dim RasterXe As Single = A4Breite - 7
        Dim RasterArrayY0 As Single = 14
        Dim xOffsetLokal As Single = 7

        ' Clearing Y leaves a 0 after the last string row, and RasterBlattZeichnen uses that 0 as
        ' its end marker.
        Array.Clear(RasterArrayY, 0, RasterArrayY.Length)

        SaiteMerk = 0
        RasterArrayY(SaiteMerk) = 3
        RasterArrayXa(SaiteMerk) = 50
        RasterArrayText(SaiteMerk) = frmZitherSprache.UebersetzenSatz("Rasterblatt von ") & InstrumentNameZeile1(InstrumentNummer) & " " & InstrumentNameZeile2(InstrumentNummer)
        For sa = NotenTabAnfang To NotenTabEnde
            If ZitherSaite(sa, InstrumentNummer) > 0 Then
                SaiteMerk += 1
                RasterArrayXa(SaiteMerk) = RasterXa
                RasterArrayXe(SaiteMerk) = RasterXe

                If Sprache = "D" Then
                    RasterArrayText(SaiteMerk) = NotenName(sa, 4)
                Else
                    RasterArrayText(SaiteMerk) = NotenName(sa, 5)
                End If

                If SaiteMerk = 1 Then
                    RasterArrayY(SaiteMerk) = RasterArrayY0
                Else
                    If Bereich2AnfangSaite(InstrumentNummer) > 0 Then
                        If SaiteMerk <= Bereich1EndeSaite(InstrumentNummer) Then
                            RasterArrayY(SaiteMerk) = RasterArrayY(SaiteMerk - 1) + SaitenAbstand1 + SaitenAbstandKorrektur1
                        Else
                            RasterArrayY(SaiteMerk) = RasterArrayY(SaiteMerk - 1) + SaitenAbstand2 + SaitenAbstandKorrektur1
                        End If
                    Else
                        RasterArrayY(SaiteMerk) = RasterArrayY(SaiteMerk - 1) + SaitenAbstand1 + SaitenAbstandKorrektur1
                    End If
                End If
            End If
        Next sa

        ' Six points of a closed outline, with Xa used as x and Y as y: (0,0), (A4Breite,0), two
        ' points derived from the cut measures, a point on x = 0, and back to (0,0). The Y values
        ' subtract GrafikLinksMax and add 14 to match the row offset.
        SaiteMerk = 50
        RasterArrayY(SaiteMerk) = 0
        RasterArrayXa(SaiteMerk) = 0
        RasterArrayY(SaiteMerk + 1) = 0
        RasterArrayXa(SaiteMerk + 1) = A4Breite
        RasterArrayY(SaiteMerk + 2) = AbschneidMassX(5) - GrafikLinksMax + RasterArrayY0
        RasterArrayXa(SaiteMerk + 2) = A4Breite
        RasterArrayY(SaiteMerk + 3) = AbschneidMassX(2) - GrafikLinksMax + RasterArrayY0
        RasterArrayXa(SaiteMerk + 3) = A4Höhe - AbschneidMassY(2)
        RasterArrayY(SaiteMerk + 4) = AbschneidMassX(3) - GrafikLinksMax + RasterArrayY0
        RasterArrayXa(SaiteMerk + 4) = 0
        RasterArrayY(SaiteMerk + 5) = 0
        RasterArrayXa(SaiteMerk + 5) = 0
    End Sub

    Public Sub RasterBlattZeichnen()

        Dim RasterArrayA As Integer
        Dim x1 As Single
        Dim x2 As Single
        Dim y1 As Single
        Dim y2 As Single
        Dim Kontroll As Single
        Dim RasterLinie As String

        ' Draws directly onto the panel through CreateGraphics after clearing it to white.
        ' Millimetre values become pixels as (value + offset) * PixelProMillimeter, with y also
        ' shifted by yOffset and a fixed 20. Example: Y = 14, yOffset = 0 and 4 pixels per
        ' millimetre give y1 = 136.
        Dim g As Graphics = frmZither.panNotenblatt.CreateGraphics
        Dim penR As New Pen(Color.Green, 1)
        Dim penT As New Pen(Color.Red, 1)
        Dim penK As New Pen(Color.Black, 2)
        Dim BrushB As New SolidBrush(Color.Black)
        Dim Schrift12 As New Font("Arial", 12)
        Dim Schrift12Bold As New Font("Arial", 12, FontStyle.Bold)
        Dim yTopOffset As Single = 20

        g.Clear(Color.White)

        Kontroll = PixelProMillimeter

        x1 = (RasterArrayXa(0) + xOffset) * Kontroll
        y1 = (RasterArrayY(0) - yOffset + yTopOffset) * Kontroll
        g.DrawString(RasterArrayText(0), Schrift12Bold, BrushB, x1, y1)
        RasterArrayA = 1
        ' Rows are drawn from slot 1 until the first Y that is not positive. Slot 1 gets a red
        ' line shortened by 5 mm and bold labels at both ends. Later rows get a green full-width
        ' line with one label 8 mm left of the start. All labels sit 2 mm above their line.
        Do While RasterArrayY(RasterArrayA) > 0
            x1 = (RasterArrayXa(RasterArrayA) + xOffset) * Kontroll
            x2 = (RasterArrayXe(RasterArrayA) + xOffset) * Kontroll
            y1 = (RasterArrayY(RasterArrayA) - yOffset + yTopOffset) * Kontroll
            RasterLinie = RasterArrayText(RasterArrayA)
            If RasterArrayA = 1 Then
                g.DrawLine(penT, x1, y1, x2 - 5 * Kontroll, y1)
                g.DrawString(RasterLinie, Schrift12Bold, BrushB, x1 - 8 * Kontroll, y1 - 2 * Kontroll)
                g.DrawString(RasterLinie, Schrift12Bold, BrushB, x2 - 3 * Kontroll, y1 - 2 * Kontroll)
            Else
                g.DrawLine(penR, x1, y1, x2, y1)
                g.DrawString(RasterLinie, Schrift12, BrushB, x1 - 8 * Kontroll, y1 - 2 * Kontroll)
            End If
            RasterArrayA += 1
        Loop
        ' Five black segments join points 50 to 55 into the outline computed by
        ' RasterBlattRechnen.
        For RasterArrayA = 50 To 54
            x1 = (RasterArrayXa(RasterArrayA) + xOffset) * Kontroll
            y1 = (RasterArrayY(RasterArrayA) - yOffset + yTopOffset) * Kontroll
            x2 = (RasterArrayXa(RasterArrayA + 1) + xOffset) * Kontroll
            y2 = (RasterArrayY(RasterArrayA + 1) - yOffset + yTopOffset) * Kontroll
            g.DrawLine(penK, x1, y1, x2, y2)
        Next RasterArrayA
        ' Every pen, brush and font, and the Graphics object created here, is disposed.
        Schrift12Bold.Dispose() : Schrift12.Dispose() : BrushB.Dispose()
        penK.Dispose() : penT.Dispose() : penR.Dispose() : g.Dispose()
    End Sub


    ''' <summary>
    ''' Handles each listed upper-voice note (column 1 = 0) up to pBlattDatenMitte that has a
    ''' non-negative time. It finds the first listed lower-voice note with the same time, copies
    ''' that note's columns 4 and 5 into columns 7 and 8, and sets column 9 to 1 when both notes
    ''' share column 5. It then stores the lower notes that fall between this note and a later upper
    ''' note in up to four slots of BlattDatenZweitStimmNoten and BlattDatenZweitStimmNotenX.
    ''' </summary>
    Public Sub ZweiStimmigGenerieren()

        Dim a1 As Integer
        Dim a2 As Integer
        Dim a3 As Integer

        Dim a4 As Integer

        Dim Takt As Integer
        Dim PositionGefundenT As Integer
        Dim Endverlmen As Boolean

        ' Erste Note bis Trennstelle ist die Oberstimme
        ' die erste und erste 4 Noten nach Trennstelle ist die Unterstimme

        For a1 = 1 To pBlattDatenMitte
            If BlattDaten(a1, 1) = 0 Then ' aufgelistete Note
                Takt = BlattDatenZeitTakt(a1) ' Oberstimme
                ' pBlattDatenMitte + 2 ist die oberste Note nach der Trennzeile
                If Takt >= 0 Then
                    For a2 = pBlattDatenMitte + 2 To pBlattDatenMax
                        If BlattDaten(a2, 1) = 0 Then ' aufgelistete Note
                            If BlattDatenZeitTakt(a2) = Takt Then ' selber Takt
                                BlattDaten(a1, 7) = BlattDaten(a2, 4) ' Unterstimme x0
                                BlattDaten(a1, 8) = BlattDaten(a2, 5) ' Unterstimme xD0
                                If BlattDaten(a1, 5) = BlattDaten(a2, 5) Then
                                    BlattDaten(a1, 9) = 1
                                End If
                                ' Zweit-Stimme
                                Endverlmen = False
                                For a3 = a1 + 1 To pBlattDatenMitte ' suchen ab Note nach Oberstimme
                                    If BlattDaten(a3, 1) = 0 Then
                                        Takt = BlattDatenZeitTakt(a3)
                                        If Takt >= 0 Then
                                            ' Slot numbering restarts for every later upper note;
                                            ' once the fourth slot is reached, further notes
                                            ' overwrite it.
                                            PositionGefundenT = 1
                                            For a4 = a2 + 1 To pBlattDatenMax
                                                ' Lower notes after the matched one are handled by
                                                ' time: a time below the upper note's is stored, a
                                                ' greater time is skipped, and the same time ends
                                                ' both loops. Example: upper times 0 then 2, and
                                                ' lower times 1 and 2 after the match; the time-1
                                                ' note fills slot 1 and the time-2 note stops the
                                                ' search.
                                                If BlattDatenZeitTakt(a4) <= Takt Then ' Zufällig: derselbe takt
                                                    If BlattDaten(a4, 1) = 0 Then ' aufgelistete Note
                                                        If BlattDatenZeitTakt(a4) = Takt Then
                                                            ' nicht aufnehmen, wenn schon kontroliert gleicher Zeittakt
                                                            Endverlmen = True : Exit For
                                                        End If
                                                        ' CInt rounds columns 4 and 5 to whole numbers
                                                        ' before they are stored.
                                                        BlattDatenZweitStimmNoten(a1, PositionGefundenT) = CInt(BlattDaten(a4, 4))
                                                        BlattDatenZweitStimmNotenX(a1, PositionGefundenT) = CInt(BlattDaten(a4, 5))
                                                        If PositionGefundenT < 4 Then PositionGefundenT += 1
                                                    End If
                                                End If
                                            Next a4
                                        End If
                                    End If
                                    If Endverlmen Then Exit For
                                Next a3
                                ' Only the first lower note with the same time is used for this
                                ' upper note.
                                Exit For ' falls doppelte, oberste Note vorhanden sind
                            End If
                        End If
                    Next a2
                End If
            End If
        Next a1
    End Sub

End Module
