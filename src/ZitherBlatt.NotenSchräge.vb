Option Strict Off
Option Explicit On

Imports System
Imports System.Math
Imports System.Drawing
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing

Partial Module ZitherBlatt

    Public Sub TrennlinieBearbeitenMove(ByVal evA As MouseEventArgs)
        ' Sub executed for mouse movements over the sheet on page 2
        ' to change line on which the first page ends

        Dim x As Single
        Dim y As Single
        Dim LinieX As Single
        Dim d As Single                         ' temporary single variable
        Dim Abstand As Single = 3 ' 3 mm
        Dim iZitherStimme As Short = ZitherStimme
        Dim iTextFeldNummer As Short = TextFeldNummer

        ' assign value to PixelProMillimeter used commonly on form this sub is called from
        ' otherwise the change will be made on a different form, which is not what is wanted.
        ' because PixelProMillimeter is public, change can come from any form in this solution
        d = PixelProMillimeter

        ' Converts panel pixels to mm in sheet coordinates. x subtracts the scroll offset while y
        ' adds it.
        x = (evA.X) / d - xOffset - GrafikLinksMax
        y = (evA.Y) / d + yOffset - GrafikNotenStart

        Abstand = 3 ' 3 mm

        ' trennlinie ist schräg
        If KorrekturSchrägerBlickAktiv = 1 Then
            ' The slanted line is drawn displaced by a percentage of its own position, e.g. 100 mm
            ' at 5 % gives 105 mm. The hit test uses this drawn position.
            LinieX = TrennLinieX + (TrennLinieX * KorrekturSchrägerBlickProzent / 100)
        Else
            LinieX = TrennLinieX
        End If

        Select Case TrennlinieMausStatus
            Case "Trennlinie"
                ' The hit zone is ±Abstand around the line and only above AbschneidMassY(3), both
                ' in mm relative to the note area.
                If (x > LinieX - Abstand) And (x < LinieX + Abstand) And (y < (AbschneidMassY(3) - GrafikNotenStart)) Then
                    frmZither.panNotenblatt.Cursor = Cursors.Hand
                    TrennlinieMausStatus = "TrennlinieGefunden"
                Else
                    frmZither.panNotenblatt.Cursor = Cursors.Default
                    TrennlinieMausStatus = "Trennlinie"
                End If
                Exit Sub
            Case "TrennlinieGefunden"
                If (x > LinieX - Abstand) And (x < LinieX + Abstand) And (y < (AbschneidMassY(3) - GrafikNotenStart)) Then
                    frmZither.panNotenblatt.Cursor = Cursors.Hand
                Else
                    frmZither.panNotenblatt.Cursor = Cursors.Default
                    TrennlinieMausStatus = "Trennlinie"
                End If
                Exit Sub
            ' The Click handler sets this state. Here only the cursor changes, and the Cross
            ' cursor is what the next click tests for.
            Case "TrennlinieErfasst"                    ' in drawing with the left mouse key held down
                frmZither.panNotenblatt.Cursor = Cursors.Cross
                Exit Sub
        End Select

    End Sub

    Public Sub TrennlinieBearbeitenClick(ByVal e As MouseEventArgs)
        ' sub called for mouse click in ZitherBlatt to move the
        ' line on which the first page ends

        Dim Abstand As Single
        Dim x As Single
        Dim y As Single
        Dim d As Single             ' temporary single variable
        Dim TrennlinieAktuell As Single = 0

        ' assign value to PixelProMillimeter used commonly on form this sub is called from
        ' otherwise the change will be made on a different form, which is not what is wanted.
        ' because PixelProMillimeter is public, change can come from any form in this solution
        d = PixelProMillimeter

        x = (e.X) / d - xOffset - GrafikLinksMax
        y = (e.Y) / d + yOffset - GrafikNotenStart

        Abstand = 3 ' 3 mm

        ' trennlinie ist schräg
        If KorrekturSchrägerBlickAktiv = 1 Then
            TrennlinieAktuell = TrennLinieX + (TrennLinieX * KorrekturSchrägerBlickProzent / 100)
        Else
            TrennlinieAktuell = TrennLinieX
        End If

        ' A right or middle click ends editing mode, but the state switch and redraw below still
        ' run for this click.
        If (e.Button = MouseButtons.Right) Or (e.Button = MouseButtons.Middle) Then
            ' Rechtsklick und Mittelklick
            TrennLinieBearbeitenAktiv = False
            frmZither.panNotenblatt.Cursor = Cursors.Default
        End If

        Select Case TrennlinieMausStatus
            Case "TrennlinieGefunden"
                ' Capture checks only x. The y limit was already checked by the Move handler when
                ' it set TrennlinieGefunden.
                If (x > TrennlinieAktuell - Abstand) And (x < TrennlinieAktuell + Abstand) Then
                    TrennlinieMausStatus = "TrennlinieErfasst"
                End If
            Case "TrennlinieErfasst"                    ' in drawing with the left mouse key held down
                ' The Cross cursor is set only by TrennlinieBearbeitenMove in the captured state.
                ' So the line moves on the first click after the mouse has moved since capture. A
                ' click without movement leaves it where it was.
                If frmZither.panNotenblatt.Cursor = Cursors.Cross Then
                    If x < (DruckBereichsAnfangX + DruckBereichX - GrafikLinksMax) Then
                        If KorrekturSchrägerBlickAktiv = 1 Then
                            ' Removes the slant percentage from the mouse position before storing,
                            ' since the line is drawn at TrennLinieX enlarged by
                            ' KorrekturSchrägerBlickProzent.
                            TrennLinieX = x / (1 + KorrekturSchrägerBlickProzent / 100)
                        Else
                            TrennLinieX = x
                        End If
                        If TrennLinieX < 30 Then
                            TrennLinieX = 30
                        End If
                    Else
                        ' A position at or right of the end of the print area sets TrennLinieX to
                        ' 0 instead of clamping it.
                        TrennLinieX = 0
                    End If
                    frmZither.panNotenblatt.Cursor = Cursors.Default
                    TrennlinieMausStatus = "Trennlinie"
                    DatenGeändert = True
                End If
        End Select
        ' make sure no half piece is displayed at top of second page
        OffsetBlatt2 = 0
        ZitherGrafikZeichnen(True)
    End Sub

    Public Sub InstrumentBereichBerechnen()
        Dim NeueSaite As Short
        Dim TonReiheMin As Short
        Dim TonReiheMax As Short

        TonReiheMin = NotenTabAnfang
        TonReiheMax = NotenTabEnde

        For NeueSaite = TonReiheMin To TonReiheMax
            ' If several tones map to string 1, the last one wins. If no string is found,
            ' TonErsteSaite and TonLetzteSaite keep their earlier values.
            If ZitherSaite(NeueSaite, InstrumentNummer) = 1 Then
                TonErsteSaite = NeueSaite
            End If
            ' TonLetzteSaite ends as the highest tone in the range that has any string.
            If ZitherSaite(NeueSaite, InstrumentNummer) > 0 Then
                TonLetzteSaite = NeueSaite
            End If
        Next
    End Sub

    Public Sub ZitherTöneAblegen(ByVal instrNr As Integer)
        Dim i As Short
        Dim Saite As Short
        Dim TonReiheMin As Short
        Dim TonReiheMax As Short

        TonReiheMin = NotenTabAnfang
        TonReiheMax = NotenTabEnde

        ' Builds the inverse map from string to tone. When two tones share a string, the higher
        ' tone wins, and strings without a tone keep their old entry.
        For i = TonReiheMin To TonReiheMax
            Saite = ZitherSaite(i, instrNr)
            If Saite > 0 Then
                ZitherTöne(Saite) = i
            End If
        Next

    End Sub

    Public Sub NotenMasseAnpassen(ByVal dy As Single, ByRef korrektur As Boolean)
        Dim dg As Single
        Dim neuNotenHöhe As Single, neuNotenAbstand As Single

        If ZitherBeideStimmen = "ja" Then
            ' With both voices on one sheet, each voice gets half the height left after the gap
            ' between them. dg < 1 means the notes need more height than is available.
            dg = (BlattHöheKorr - GrafikObenMax - AbstandStimme1Stimme2 - ZBUntererRand) / 2 / dy
        Else
            dg = (BlattHöheKorr - GrafikObenMax - ZBUntererRand) / dy
        End If

        If dg < 1 Then

            'nach oben vergrössern und nach unten verkleiern ist zur Zeit nicht erlaubt
            If ZitherStimme = 1 Then

                ' Only sizes still equal to the defaults are scaled, so user-set sizes are kept.
                ' Scaling only ever shrinks.
                If ZBNotenHöhe1 = ZitherBlattNotenHöhe And ZBNotenAbstand1 = ZitherBlattNotenabstand Then
                    ' Values are kept in tenths so that Floor rounds down to one decimal. For
                    ' example, height 5 with dg 0.83 gives 41.5, floored to 41, stored as 4.1.
                    neuNotenHöhe = ZitherBlattNotenHöhe * dg * 10
                    neuNotenAbstand = ZitherBlattNotenabstand * dg * 10
                    If ZitherBeideStimmen = "zwei" Then
                        ' Working in tenths, this takes 0.8 × ZNotenRadiusY off the height.
                        neuNotenHöhe = neuNotenHöhe - ZNotenRadiusY * 8
                    End If
                    ' angleichen und abrunden auf eine Kommastelle
                    ZBNotenHöhe1 = Floor(neuNotenHöhe) / 10
                    ZBNotenAbstand1 = Floor(neuNotenAbstand) / 10
                    If ZBNotenHöhe1 <> ZitherBlattNotenHöhe Or ZBNotenAbstand1 <> ZitherBlattNotenabstand Then
                        ' korrektur is only ever set to True here, so the caller must reset it
                        ' before calling.
                        korrektur = True
                        DatenGeändert = True
                    End If
                End If
            End If

            If ZitherStimme = 2 Then

                If ZBNotenHöhe2 = ZitherBlattNotenHöhe And ZBNotenAbstand2 = ZitherBlattNotenabstand Then
                    neuNotenHöhe = ZitherBlattNotenHöhe * dg * 10
                    neuNotenAbstand = ZitherBlattNotenabstand * dg * 10
                    If ZitherBeideStimmen = "zwei" Then
                        neuNotenHöhe = neuNotenHöhe - ZNotenRadiusY * 8
                    End If
                    ' angleichen und abrunden auf eine Kommastelle
                    ZBNotenHöhe2 = Floor(neuNotenHöhe) / 10
                    ZBNotenAbstand2 = Floor(neuNotenAbstand) / 10
                    If ZBNotenHöhe2 <> ZitherBlattNotenHöhe Or ZBNotenAbstand2 <> ZitherBlattNotenabstand Then
                        korrektur = True
                        DatenGeändert = True
                    End If
                End If
            End If
        End If    ' dg < 1

    End Sub

    Public Sub SchriftgrösseBerechnen()
        Dim iBigDiff As Short

        ' calculate used font size
        ' font size for Akkor, Bindebogen and Triole

        If (ZitherStimme = 1) Then
            ' ZNotenHöhe and ZReserve are shared values that AkkordPositionenBerechnen,
            ' NotenSchrägeKorrektur and NotenSchrägeKollision read.
            ZNotenHöhe = ZBNotenHöhe1
            ZReserve = ZBNotenAbstand1
        Else
            ZNotenHöhe = ZBNotenHöhe2
            ZReserve = ZBNotenAbstand2
        End If

        ' calculate font size for Akkord, Bindebogen, Triole and Wiederholzeichen
        ' from actual line distance present

        ' calculation for Akkord, Bindebogen and Triole

        ' factor to define size dependent on line distance
        AkkordSchriftEinheit = 0.4
        ' Fonts scale at 2.5 points per mm. For example, height 3 + reserve 1 + radius 0.5 = 4.5,
        ' and 4.5 / 0.4 = 11.25, which the Akkord limit below cuts to 10. The Bindebogen size has
        ' no limit.
        TrioleSchriftEinheit = 0.4

        ' font size for Bindebogen
        SchriftGrösseBindebogen = (ZNotenHöhe + ZReserve + ZNotenRadiusY) / AkkordSchriftEinheit

        ' correction for Bindebogen in x direction
        BindeBogenKorrX = 2 + 0.15 * SchriftGrösseBindebogen

        ' font size for Akkord
        SchriftGrösseAkkord = (ZNotenHöhe + ZReserve + ZNotenRadiusY) / AkkordSchriftEinheit

        ' font size for Triole
        SchriftGrösseTriole = Round(ZNotenHöhe / TrioleSchriftEinheit) + 1

        ' font size for Akkord (array index font size)
        ' max allowed Akkord size
        If SchriftGrösseAkkord > 10 Then
            SchriftGrösseAkkord = 10
        End If
        ' min allowed Akkord size
        If SchriftGrösseAkkord < 5 Then
            SchriftGrösseAkkord = 5
        End If

        ' font size for Triole (array index font size)
        ' max allowed Triole size
        If SchriftGrösseTriole > 10 Then
            ' The Triole size is Round(height / 0.4) + 1, e.g. height 2 gives 6.
            SchriftGrösseTriole = 10
        End If
        ' min allowed Triole size
        If SchriftGrösseTriole < 6 Then
            SchriftGrösseTriole = 6
        End If

        ' font size for the Wiederholzeichen
        ' required data for Wiederholzeichen size not yet available
        ' Wiederholzeichen is 3 points bigger than Akkord font size
        SchriftGrösseWiederholZeichen = SchriftGrösseAkkord + 3

        ' calculate Akkord, Triole and Wiederholzeichen size from AkkordGrösser and AkkordGrösserKorr
        iBigDiff = AkkordGrösser + AkkordGrösserKorr
        ' The AkkordGrösser offsets are added after the limits, so final sizes can lie outside
        ' 5–10 and 6–10. Wiederholzeichen always stays 3 above Akkord.
        SchriftGrösseAkkord = SchriftGrösseAkkord + iBigDiff
        SchriftGrösseTriole = SchriftGrösseTriole + iBigDiff
        SchriftGrösseWiederholZeichen = SchriftGrösseWiederholZeichen + iBigDiff

    End Sub

    ''' <summary>
    ''' Uses SchriftGrösseAkkord and AkkordSchriftEinheit, so SchriftgrösseBerechnen must run first.
    ''' For example, size 10 gives a y correction of (-4 - 0.5) / 2 = -2.25.
    ''' </summary>
    Public Sub AkkordPositionenBerechnen()

        ' calculate space requirements for Akkord
        ' values used when printing zither sheets Notenblatt.pdr

        ' horizontal correction right notes
        AkkordxKorrRechts = 2.5

        ' correction in x direction left note
        AkkordxKorrLinks = -1 - 0.15 * SchriftGrösseAkkord

        ' correction for Akkord in y direction
        AkkordyKorrMitte = (-SchriftGrösseAkkord * AkkordSchriftEinheit - 0.5) / 2

        ' correction in x direction for note sign next to akkord
        AkkordZeichenAbstand = SchriftGrösseAkkord * 0.26

        ' correction in Point (punctuation point in Akkord) in x direction
        AkkordPunktKorrX = SchriftGrösseAkkord * 0.03

        ' correction in Point (punctuation point in Akkord) in y direction
        AkkordPunktKorrY = SchriftGrösseAkkord * 0.06

        ' correction in Bogen (string connection line in Akkord) in x direction
        AkkordBogenKorrX = SchriftGrösseAkkord * 0.18

        ' correction in Bogen (Haltebogen) in y direction
        AkkordBogenKorrY = SchriftGrösseAkkord * AkkordSchriftEinheit

        ' correction in y direction for Moll (minor) sign in akkord
        AkkordMollKorrY = -(SchriftGrösseAkkord - 3) * 0.25

        ' correction in y direction for Moll (minor) sign in akkord
        AkkordxMollKorrY = SchriftGrösseAkkord * 0.25

    End Sub

    Public Sub VertikalTonReihe()
        ' function to find vertical row of string brackets
        ' one for Stimme1 and for Stimme2

        Dim [iN] As Integer
        Dim iNebenN As Integer
        Dim Ton As Integer
        Dim TonAnzahl As Integer

        ' Only the first page clears the array. Later pages keep earlier marks, so entries already
        ' set to -1 are not counted again.
        If pBlattDatenMin = 1 Then
            ' initialisieren
            Array.Clear(BlattDatenAnzahlVertikalTöne, 0, BlattDatenAnzahlVertikalTöne.Length)
        End If

        ' in BlattDatenAnzahlVertikalTöne steht bei der ersten Note der Reihe die Anzahl Saitenklammern einer Reihe
        ' alle andern Noten der Reihe erhalten die Wert -1
        For [iN] = pBlattDatenMin To pBlattDatenMax
            Ton = CInt(BlattDaten([iN], 3))
            TonAnzahl = 1
            ' Consecutive notes with the same tone number form one vertical row, e.g. tones
            ' 5,5,5,7 give 3,-1,-1,1. A row ends at the first different tone.
            If BlattDatenAnzahlVertikalTöne([iN]) = 0 Then
                For iNebenN = [iN] + 1 To pBlattDatenMax
                    ' für jede weiter vorkommende Note
                    If BlattDaten(iNebenN, 3) = Ton Then ' dieselbe Tonnummer 
                        TonAnzahl = TonAnzahl + 1
                        BlattDatenAnzahlVertikalTöne(iNebenN) = -1
                    Else
                        ' node not one of vertical row, leave check loop
                        Exit For
                    End If
                Next iNebenN
                ' note in vertical row not yet found, hence insert first note of row
                BlattDatenAnzahlVertikalTöne([iN]) = TonAnzahl
            End If
        Next [iN]

    End Sub

    ''' <summary>
    ''' Shifts runs of notes that cross the slanted cut line upward. dYdX is the change in x per mm
    ''' of y along the cut line, so AbschneidMassY(1) and AbschneidMassY(2) must differ.
    ''' </summary>
    Public Sub NotenSchrägeKorrektur()
        ' Notenseite tiefer Kopfseite nach oben verschieben.
        ' Die Verschiebung wird nacher ausgeglichen 
        ' NoteX und NoteY miss Informationen beibehalten
        ' es sind jene des geraden Blattes

        Dim i As Integer, n As Integer
        Dim ii As Integer, nn As Integer
        Dim x0 As Single, darf As Single, Mitte As Single, dy As Single
        Dim dx As Single, dYdX As Single
        Dim GrenzAbstand As Single
        Dim StimmenAbstand As Single
        Dim Puffer As Single

        ' clear array when first page called
        If pBlattDatenMin = 1 Then
            ' initialisieren
            Array.Clear(BlattDatenGrenzAbstandX, 0, BlattDatenGrenzAbstandX.Length)
            ' Like the other arrays here, these are cleared only when pBlattDatenMin is 1. Entries
            ' not rewritten below keep their values from earlier pages.
            Array.Clear(BlattDatenVerschiebungY, 0, BlattDatenVerschiebungY.Length)
            Array.Clear(BlattDatenEckeX, 0, BlattDatenEckeX.Length)
            Array.Clear(BlattDatenEckeY, 0, BlattDatenEckeY.Length)
        End If

        ' Verhältnis dy/dx der Schnittlinie berechnen
        dYdX = (AbschneidMassX(2) - AbschneidMassX(1)) / (AbschneidMassY(2) - AbschneidMassY(1))

        ' Abstand gegen vertikalen Rand für Deckfläche.
        ' dieser Wert kann bedenkenlos geändert werden. Er bestimmt die E~cke
        ' etwas grösser, Toleranz gegen Papier- oder Kopiermaschinenbreiten
        ' und wird von ZitherBlatt nicht berücksichtig, hingegen bei Umsetzung
        ' oberen Blattseite beachtet.
        Puffer = 4

        ' Unterschied des Saitenabstandes senkrecht zur Saite
        ' Die Schräge ist um so breiter, je je kleiner der Saitenabstand
        If Bereich2AnfangSaite(InstrumentNummer) > 0 Then
            ' The second range's string spacing is used whenever the instrument has a second
            ' range.
            StimmenAbstand = SaitenAbstand2 - 1
        Else
            StimmenAbstand = SaitenAbstand1 - 1
        End If

        ' Schricsetenbereich freihalten
        Mitte = ZNotenHöhe + ZReserve

        ' Hilfsgrösse für Stimmenüberdeckung
        ' sicherstellen, dass die Reserve nicht unterschritten wird
        darf = ZNotenHöhe + ZReserve + 1

        ' ohne Verschiebung von unten liegende Note ermittlen
        ' und Abstand zur Grenz ermitteln
        ' und grösste Grenzabstand und Index ermitteln
        For i = pBlattDatenMin To pBlattDatenMax
            ' nur Noten im zu bearbeitenden Bereich
            If BlattDaten(i, 6) + GrafikNotenStart < AbschneidMassY(2) Then
                ' x0 is the cut line's x at the note's height, moved inward by darf so the note
                ' plus its reserve stays clear. Only notes above AbschneidMassY(2) are checked.
                x0 = AbschneidMassX(1) + (BlattDaten(i, 6) + GrafikNotenStart) * dYdX - darf
                If BlattDaten(i, 5) > x0 Then
                    BlattDatenGrenzAbstandX(i) = BlattDaten(i, 5) - x0
                End If
            End If
        Next

        ' zusammenhängende Noten über der Grenze suchen und
        ' um den grössten Grenzabstand nach oben verschieben
        ii = 0
        nn = 0
        GrenzAbstand = 0
        For i = pBlattDatenMin To pBlattDatenMax
            If BlattDatenGrenzAbstandX(i) > 0 Then
                ' erste Note des Bereichs merken
                If ii = 0 Then
                    ii = i
                End If
                If BlattDatenGrenzAbstandX(i) > GrenzAbstand Then
                    GrenzAbstand = BlattDatenGrenzAbstandX(i)
                End If
            Else
                ' Ende des Bereichs erreicht
                If ii > 0 And nn = 0 Then
                    nn = i - 1
                    For n = ii To nn
                        ' The whole run gets one shift: the largest x overlap converted to y along
                        ' the slope. For example, an overlap of 2 mm with dYdX 0.5 gives 4 mm. A
                        ' run still open at pBlattDatenMax is closed after this loop.
                        BlattDatenVerschiebungY(n) = GrenzAbstand / dYdX
                    Next
                    ii = 0
                    nn = 0
                    GrenzAbstand = 0
                End If
            End If
        Next
        If ii > 0 Then
            For n = ii To pBlattDatenMax
                BlattDatenVerschiebungY(n) = GrenzAbstand / dYdX
            Next
        End If

        ' Ecken am Anfang und am Ende der verschobenen Bereiche berechnen
        ii = 0
        ' Starts one after pBlattDatenMin so that i - 1 is always a valid note.
        For i = pBlattDatenMin + 1 To pBlattDatenMax
            If BlattDatenVerschiebungY(i) > 0 Then
                ' Anfang des verschobenen Bereichs
                If ii = 0 Then
                    dx = BlattDaten(i, 5) - BlattDaten(i - 1, 5)
                    dy = BlattDaten(i, 6) - BlattDaten(i - 1, 6)
                    ' The start corner lies on the segment from the previous note, where x is
                    ' reduced by the overlap. Its y is interpolated along that segment.
                    BlattDatenEckeX(i) = BlattDaten(i, 5) - BlattDatenGrenzAbstandX(i)
                    If dx <> 0 Then
                        BlattDatenEckeY(i) = BlattDaten(i - 1, 6) + (dx - BlattDatenGrenzAbstandX(i)) / dx * dy
                    Else
                        BlattDatenEckeY(i) = BlattDaten(i - 1, 6)
                    End If
                    ii = i
                End If
            Else
                ' Ende des verschobenen Bereichs
                If ii > 0 Then
                    nn = i - 1
                    dx = BlattDaten(i - 1, 5) - BlattDaten(i, 5)
                    dy = BlattDaten(i - 1, 6) - BlattDaten(i, 6)
                    ' The end corner is stored on the first unshifted note, lies Puffer further
                    ' left, and uses the overlap of the last shifted note.
                    BlattDatenEckeX(i) = BlattDaten(i - 1, 5) - BlattDatenGrenzAbstandX(i - 1) - Puffer
                    If dx <> 0 Then
                        BlattDatenEckeY(i) = BlattDaten(i, 6) + (dx - BlattDatenGrenzAbstandX(i - 1)) / dx * dy
                    Else
                        BlattDatenEckeY(i) = BlattDaten(i, 6)
                    End If
                    ' Ecke zu nahe an der Note, dann keine Ecke
                    If Abs(BlattDatenEckeX(i) - BlattDaten(i, 5)) < StimmenAbstand Then
                        If Abs(BlattDatenEckeY(i) - BlattDaten(i, 6)) < Mitte Then
                            BlattDatenEckeX(i) = 0
                            BlattDatenEckeY(i) = 0
                        End If
                    End If
                    ii = 0
                End If
            End If
        Next

    End Sub

    Public Sub NotenSchrägeKollision()
        ' Sub to check if a note collision occurs due to changes in NotenSchrägeKorrektur
        Dim i As Integer
        Dim ii As Integer, nn As Integer
        Dim Ton As Integer
        Dim GeradeSeite As Single
        Dim CollisionFlag As Boolean

        ' initialize
        CollisionFlag = False

        ' find vertical collisions
        For i = pBlattDatenMin To pBlattDatenMax

            If BlattDatenVerschiebungY(i) > 0 Then

                Ton = BlattDaten(i, 3)
                GeradeSeite = BlattDatenVerschiebungY(i) + BlattDaten(i, 6)

                ' check if collision will happen in the vertical columns above
                nn = 0
                ' Checking starts at the first unshifted note after i. A later note with the same
                ' tone number that would sit closer than height + reserve + radius above the
                ' shifted note counts as a collision.
                For ii = i + 1 To pBlattDatenMax
                    ' newly corrected x-range in which collision may occur
                    If BlattDatenVerschiebungY(ii) = 0 Then
                        ' that under note has not been shifted up
                        nn = ii
                    End If
                    If nn > 0 Then
                        ' check note is in same vertical column
                        If BlattDaten(ii, 3) = Ton Then
                            ' if note above lying on shifted note
                            If BlattDaten(ii, 6) + BlattDatenVerschiebungY(ii) < GeradeSeite + ZNotenHöhe + ZReserve + ZNotenRadiusY Then
                                ' One collision is enough, and the message is shown only once,
                                ' after all notes are scanned.
                                CollisionFlag = True
                                Exit For
                            End If
                        End If
                    End If
                Next ii

            End If
        Next

        ' Fehler, zu knapper Notenabstand
        If CollisionFlag = True Then

            MsgBox(frmZitherSprache.UebersetzenSatz("Kollision beim Abschneide-Dreieck !") + vbCrLf _
                 + frmZitherSprache.UebersetzenSatz("--> Notenabstand oder/und Notenhöhe verkleinern !") + vbCrLf _
                 + frmZitherSprache.UebersetzenSatz("--> Anderer Teil nach oben schieben !"), _
                  MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zither-Blatt Problem"))
            If frmZither.VScrollBar1.Value < 5 Then
                ' xOffset then becomes -2 × GrafikScrollInkrement. GrafikHScrollNull + 2 must lie
                ' within the scroll bar's range, since assigning Value outside it throws.
                frmZither.HScrollBar1.Value = GrafikHScrollNull + 2
                xOffset = (GrafikHScrollNull - frmZither.HScrollBar1.Value) * GrafikScrollInkrement
            End If
        End If

    End Sub

End Module
