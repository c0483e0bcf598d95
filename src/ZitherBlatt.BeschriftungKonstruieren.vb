' Lays out the labels around each entry from pBlattDatenMin to pBlattDatenMax of BlattDaten and
' stores their positions in module-level arrays. For each entry it first decides whether the
' accompaniment chord digits go left or right of the note, stepping over the line end and the
' print-area start. It then places the repeat-sign glyphs and the chord main, lower, upper and
' accidental characters relative to the note. BeschriftungMehrfachAkkorde runs next, and only then
' are the chord field and note field bounding boxes derived from what was stored. Note text is
' measured with a Graphics object taken from the sheet panel, which is released after the loop.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.Drawing.Printing
Imports System.Math
Partial Module ZitherBlatt

    ''' <summary>
    ''' Works one entry at a time and keeps no running state between entries beyond reused locals;
    ''' each entry's results are written into arrays indexed by iTakt and chord slot 1 to 6.
    ''' </summary>
    Public Sub BeschriftungKonstruieren()

        Dim z, iTon, iAkk, Akk, iTakt, iTaktSchlag As Integer
        Dim xBeg, xBeg2 As Single
        Dim sBeg, sBeg0, sBeg1, sBeg3, sAkkVorschlagAnzahl As String
        Dim xNotenText, sTaktteil As String
        Dim xAkk, xAkk2, xNote, xTaktwechsel, xTaktOberZeichen, xTaktVor, xPause, xHilf, yPadding, xNotenTextLength, xNotenTextHöhe As Single
        Dim yAkk, yNote, yTaktversatz, yPadding2 As Single
        Dim iTaktteil, iTaktteilStart, iTaktteilEnde, iTaktteilZähler, iTaktteilNenner, iTaktteilZ1, iTaktteilZ2 As Integer
        Dim xWiederhol As Single
        Dim yWiederhol As Single
        Dim sStrich, sPunkt As Single
        Dim sStrichOffset, sPunktOffset, sBegleitungPunktKorrX, sAkkOffset As Single
        Dim xAkkTextVersatz As Single
        Dim iTon0 As Short
        Dim xTakt As Single
        Dim iTon1 As Short
        Dim sAkkOberVersatz As Single
        Dim xAkkDoppelpunkteVersatz As Single
        Dim t1, t2, xWiederholAkkAnzahl As Single
        Dim xTakte, iTonend, iZbabs, iTonAnzahl As Integer
        Dim sMoll As String
        ' Holds the side flag "l" or "r" for the single-width chord column; it can be flipped
        ' during placement and is read later by the repeat-sign and bracket-chord logic.
        Dim sBegleitungText As String = ""
        ' Reused for two things: the second character of a chord text during the scan, and the
        ' side flag for the double-width column xBeg2.
        Dim sBegleitungText0 As String = ""
        Dim sBegleitungText1 As String = ""
        Dim sWiederHolZeichenTextgrafik As String = ""
        Dim sAkkWiederholText As String
        Dim xWiederholZ As Single
        Dim yWiederholZ As Single
        Dim iWiederholZ As Integer
        Dim yAkkWiederholZ As Single
        Dim sZeichen As String
        Dim ZeichenPlatz As Single
        Dim ZeichenGrösse As Integer
        Dim Klammer1, Klammer2, xOverLapping, xAkkOverLappingPos, xAkkOverLapping, xPauseAkk, MehrfachKlammerY1, MehrfachKlammerY2, PlatzBreite, xPausephase, PauseFaktor, Pausekorrektur As Single
        Dim KlammerAkk, BegleitungAkkVorschlag As Boolean
        Dim xAkkxNotenText, AkkxNotenFont As Single
        Dim xAkkMehrfachzeichenKorrekturGruppe1, xAkkMehrfachzeichenKorrekturGruppe2, MehrfachZeichenYVerschiebung, MehrfachZeichenAbstand, yAkkOverLappingOben, yAkkOverLappingUnten, xAkkOverLappingOben, xAkkOverLappingUnten, xAkkOverLappingReserve, CharGrössexAkk, CharGrössexMoll As Single
        Dim yAkkOverlappingY, yAkkOverlappingMoll As Single
        Dim BegleitungMitLeerzeichen As Boolean
        Dim xKorr As Single
        Dim yKorr As Single
        Dim Zeilenende As Single
        Dim TeillinieSteigung As Single
        Dim xPadding As Single

        Dim BeschriftungFeldZeichnung As Boolean

        Dim AkkzeichenOberY As Single
        Dim sBegleitungText3 As String

        '--------------------------------------------------------------
        'Beschriftung aufbauen
        '--------------------------------------------------------------
        Dim zeichen_Graphics As Graphics = frmZither.panNotenblatt.CreateGraphics()

        ' The note texts are items of ListBox2, so its font is used to measure them and size the
        ' note field.
        Dim NotenTextFont As Object = frmZither.ListBox2.Font

        Dim NotenTextLengthSize As System.Drawing.SizeF
        Dim NotenTextSize As Single

        ' NotenTextSize is the distance the note text field starts left of the note, and xPadding
        ' is the distance it starts above the note.
        NotenTextSize = 4.9
        xPadding = 2.6

        ' Both are called once, ahead of the per-entry loop that reads the chord size and offset
        ' values.
        SchriftgrösseBerechnen()
        AkkordPositionenBerechnen()

        iAkk = 1

        ' Horizontal step between consecutive chord digits; the n-th digit sits at (n-1) times
        ' this step, e.g. a step of 3 puts the third digit 6 units from the column start.
        xAkkTextVersatz = AkkordZeichenAbstand 'Abstand bis Takte überschneiden

        sAkkOffset = 0

        xWiederholAkkAnzahl = 2
        iTonAnzahl = 25
        ' sStrich is the distance of a repeat sign from the note; sPunkt is the spacing between
        ' its three glyphs.
        sStrich = 5
        sPunkt = 0.8
        sBegleitungPunktKorrX = 2.5
        xAkkDoppelpunkteVersatz = 2.5
        yAkkWiederholZ = 3.5

        ' Texts are cleared only when the range starts at the first entry, which is a full
        ' rebuild; a partial range keeps earlier entries. An empty text is what later marks a
        ' character as absent in the overlap scan.
        If pBlattDatenMin = 1 Then
            Array.Clear(AkkordHauptZeichenText, 0, AkkordHauptZeichenText.Length)
            Array.Clear(AkkordHauptZeichenX, 0, AkkordHauptZeichenX.Length)
            Array.Clear(AkkordHauptZeichenY, 0, AkkordHauptZeichenY.Length)
            Array.Clear(AkkordUnterZeichenText, 0, AkkordUnterZeichenText.Length)
            Array.Clear(AkkordOberZeichenText, 0, AkkordOberZeichenText.Length)
            Array.Clear(AkkordVorZeichenText, 0, AkkordVorZeichenText.Length)
            Array.Clear(AkkordWiederholZeichenText, 0, AkkordWiederholZeichenText.Length)
            Array.Clear(AkkordZeichenGrösse, 0, AkkordZeichenGrösse.Length)
            Array.Clear(NotenTextVerschiebungX, 0, NotenTextVerschiebungX.Length)
        End If

        For iTakt = pBlattDatenMin To pBlattDatenMax
            ' The chord character size is reset to the default for each entry, because the overlap
            ' scan below derives character extents from it.
            AkkordZeichenGrösse(iTakt) = SchriftGrösseAkkord
            ' Column 4 is the beat count; it selects the right-side chord offset further down.
            iTaktSchlag = CInt(BlattDaten(iTakt, 4))
            xNote = BlattDaten(iTakt, 5) + xOffset
            yNote = BlattDaten(iTakt, 6) + yTaktversatz + BlattDatenVerschiebungY(iTakt)

            ' Column 0 of BlattDatenAkkorde gives how many chord slots the offset formulas
            ' reserve; with no chords configured it is forced to 1 so one slot is still allowed
            ' for.
            iTonend = CInt(BlattDatenAkkorde(iTakt, 0))

            If AkkordAnzahl = 0 Then
                iTonend = 1
            End If

            ' The six slots are scanned for any chord text longer than one character whose second
            ' character is not "." (for example "12", but not "3."). Such a text sets the flag,
            ' which makes a repeat sign on the same side skip a double-width chord block.
            BegleitungMitLeerzeichen = False

            For Akk = 1 To 6 Step 1
                BegleitungZifferKonstruieren(BlattDatenAkkorde(iTakt, Akk), CStr(BlattDatenMoll(iTakt, Akk)))
                If BegleitText <> "" Then
                    If Len(BegleitText) = 1 Then
                    Else
                        sBegleitungText0 = BegleitText.Substring(1, 1)
                        If sBegleitungText0 = "." Then
                        Else
                            BegleitungMitLeerzeichen = True
                        End If
                    End If
                End If
            Next Akk

            ' Pass 1 reads the working side flags and pass 2 reads the saved copy; for any other
            ' pass value the strings keep what the previous entry left in them.
            If ZitherBlattDurchgang = 1 Then
                sBegleitungText = BlattDatenAkkordePlatzX(iTakt)
                sBegleitungText1 = BlattDatenAkkordePlatzX(iTakt)
            End If
            If ZitherBlattDurchgang = 2 Then
                sBegleitungText = BlattDatenAkkordePlatzXSave(iTakt)
                sBegleitungText1 = BlattDatenAkkordePlatzXSave(iTakt)
            End If

            ' Zeilenende is the right limit for labels, in print-area coordinates; with two sheets
            ' it is taken from the second cut mark minus the sheet offset.
            If ZweiBlätter = True Then
                Zeilenende = AbschneidMassX(2) - OffsetBlatt2 - DruckBereichsAnfangX
            Else
                Zeilenende = DruckBereichX
            End If

            Select Case sBegleitungText1
                Case "r"
                    ' When the note lies above AbschneidMassY(2), the right limit follows the
                    ' slanted cut line between the two cut points, with slope dx/dy. Example: X
                    ' from 100 to 160 over Y from 0 to 200 gives a slope of 0.3, so a note at y
                    ' 100 gets a limit of 130 minus the offsets. On a single sheet the limit never
                    ' exceeds DruckBereichX.
                    If BlattDaten(iTakt, 6) + GrafikNotenStart < AbschneidMassY(2) Then
                        TeillinieSteigung = (AbschneidMassX(2) - AbschneidMassX(1)) / (AbschneidMassY(2) - AbschneidMassY(1))
                        Zeilenende = AbschneidMassX(1) + ((BlattDaten(iTakt, 6) + GrafikNotenStart) * TeillinieSteigung) - OffsetBlatt2 - DruckBereichsAnfangX
                        If ZweiBlätter = False Then
                            If Zeilenende > DruckBereichX Then Zeilenende = DruckBereichX
                        End If
                    Else
                        If ZweiBlätter = True Then
                            Zeilenende = AbschneidMassX(2) - OffsetBlatt2 - DruckBereichsAnfangX
                        Else
                            If AbschneidMassX(2) < DruckBereichsAnfangX + DruckBereichX Then
                                Zeilenende = AbschneidMassX(2) - DruckBereichsAnfangX
                            Else
                                Zeilenende = DruckBereichX
                            End If
                        End If
                    End If

                    ' These beat counts move the right-side chord column one unit further out.
                    Select Case iTaktSchlag

                        Case 2, 3, 4, 6, 12, 24

                            xBeg = AkkordxKorrRechts + 1
                        Case Else
                            xBeg = AkkordxKorrRechts
                    End Select

                    ' xBeg is the start of the single-width chord column and xBeg2 the start of
                    ' the double-width one; both begin equal and can be flipped to the left
                    ' independently.
                    xBeg2 = xBeg

                    ' Right end of the last chord digit. If it comes within one step of the line
                    ' end, the column moves to the left of the note. Example: note x 190, xBeg 4,
                    ' iTonend 2, step 3 gives 197, which flips when Zeilenende is 199.
                    xAkk = BlattDaten(iTakt, 5) + xBeg + (iTonend - 1) * xAkkTextVersatz

                    If xAkk > Zeilenende - xAkkTextVersatz Then
                        xBeg = AkkordxKorrLinks - iTonend * xAkkTextVersatz
                        sBegleitungText = "l"
                    End If

                    ' Same test for the double-width column, whose slots are twice as wide, so it
                    ' reaches (2*iTonend-1) steps.
                    xAkk2 = BlattDaten(iTakt, 5) + xBeg2 + (2 * iTonend - 1) * xAkkTextVersatz

                    If xAkk2 > Zeilenende - xAkkTextVersatz Then
                        xBeg2 = AkkordxKorrLinks - 2 * iTonend * xAkkTextVersatz
                        sBegleitungText0 = "l"
                    End If
                Case "l"
                    ' With a tie bow the single column moves one more unit left; without one the
                    ' double column sits one unit closer to the note.
                    If BlattDatenBindebogen(iTakt) <> "" Then 'bindebogen
                        xBeg = AkkordxKorrLinks - 1 - iTonend * xAkkTextVersatz
                        xBeg2 = AkkordxKorrLinks - 2 * iTonend * xAkkTextVersatz
                    Else
                        xBeg = AkkordxKorrLinks - iTonend * xAkkTextVersatz
                        xBeg2 = AkkordxKorrLinks + 1 - 2 * iTonend * xAkkTextVersatz
                    End If

                    ' If the left placement would start before the print area, that column falls
                    ' back to the right side.
                    If BlattDaten(iTakt, 5) + xBeg < DruckBereichsAnfangX Then
                        xBeg = AkkordxKorrRechts
                        sBegleitungText = "r"
                    End If

                    If BlattDaten(iTakt, 5) + xBeg2 < DruckBereichsAnfangX Then
                        xBeg2 = AkkordxKorrRechts
                        sBegleitungText0 = "r"
                    End If

                    ' A repeat sign needs about 10 units left of the note; if that space is
                    ' outside the print area, both columns move right, but only the single-column
                    ' flag is changed.
                    If BlattDatenWiederholZeichen(iTakt) > 0 Then 'wiederholzeichen platzsuche
                        If BlattDaten(iTakt, 5) - 10 < DruckBereichsAnfangX Then
                            xBeg = AkkordxKorrRechts
                            xBeg2 = AkkordxKorrRechts
                            sBegleitungText = "r"
                        End If
                    End If
            End Select

            ' When chords are shown at rests, entries with a rest shift both chord columns one
            ' unit right.
            If AkkordBeiPausen > 0 Then
                If BlattDatenPausen(iTakt, 0) > 0 Then
                    xBeg = xBeg + 1
                    xBeg2 = xBeg2 + 1
                End If
            End If


            yAkk = AkkordyKorrMitte
            iWiederholZ = BlattDatenWiederholZeichen(iTakt)
            ' The repeat sign offset is negative on the left and positive on the right, and it
            ' also clears the chord block when the chords share its side. Example: sStrich 5,
            ' iTonend 2, step 3 gives 5+12=17 with double-width texts or 5+6=11 without.
            If iWiederholZ > 0 Then

                If BlattDatenWiederholZeichenPlatz(iTakt, 1) = "l" Then
                    If sBegleitungText = "l" Then
                        If BegleitungMitLeerzeichen Then
                            xWiederholZ = -sStrich - 2 * iTonend * xAkkTextVersatz
                        Else
                            xWiederholZ = -sStrich - iTonend * xAkkTextVersatz
                        End If
                    Else
                        xWiederholZ = -sStrich
                    End If
                End If

                If BlattDatenWiederholZeichenPlatz(iTakt, 1) = "r" Then
                    If sBegleitungText = "r" Then
                        If BegleitungMitLeerzeichen Then
                            xWiederholZ = sStrich + 2 * iTonend * xAkkTextVersatz
                        Else
                            xWiederholZ = sStrich + iTonend * xAkkTextVersatz
                        End If
                    Else
                        xWiederholZ = sStrich
                    End If
                End If

                ' Column 2 can override the sign variant: "-" swaps 104 and 105, "v" forces 104,
                ' "h" forces 105, and "+" keeps the stored value.
                Select Case BlattDatenWiederholZeichenPlatz(iTakt, 2)

                    Case "+"

                    Case "-"
                        If iWiederholZ = 104 Then
                            iWiederholZ = 105
                        Else
                            iWiederholZ = 104
                        End If

                    Case "v"

                        iWiederholZ = 104

                    Case "h"

                        iWiederholZ = 105

                End Select

                ' The glyph run starts 1.5 units before the offset and is raised by 0.6 of the
                ' repeat-sign height.
                xWiederhol = CSng(xWiederholZ - 1.5)
                yWiederholZ = CSng(-SchriftGrösseWiederholZeichen * AkkordSchriftEinheit * 0.6)


                ' Variant 104 is bar, bar, colon, each sPunkt apart. Example: offset 5 gives x
                ' 3.5, 4.3 and 5.1.
                If iWiederholZ = 104 Then
                    AkkordWiederholZeichenText(iTakt, 1) = "|"
                    AkkordWiederholZeichenX(iTakt, 1) = xWiederhol
                    AkkordWiederholZeichenY(iTakt, 1) = yWiederholZ

                    AkkordWiederholZeichenText(iTakt, 2) = "|"
                    AkkordWiederholZeichenX(iTakt, 2) = xWiederhol + sPunkt
                    AkkordWiederholZeichenY(iTakt, 2) = yWiederholZ

                    AkkordWiederholZeichenText(iTakt, 3) = ":"
                    AkkordWiederholZeichenX(iTakt, 3) = xWiederhol + sPunkt + sPunkt
                    AkkordWiederholZeichenY(iTakt, 3) = yWiederholZ
                End If

                ' Variant 105 is the mirror, colon, bar, bar, with an extra 0.3 gap after the
                ' colon.
                If iWiederholZ = 105 Then
                    AkkordWiederholZeichenText(iTakt, 1) = ":"
                    AkkordWiederholZeichenX(iTakt, 1) = xWiederhol
                    AkkordWiederholZeichenY(iTakt, 1) = yWiederholZ

                    AkkordWiederholZeichenText(iTakt, 2) = "|"
                    AkkordWiederholZeichenX(iTakt, 2) = xWiederhol + sPunkt + 0.3
                    AkkordWiederholZeichenY(iTakt, 2) = yWiederholZ

                    AkkordWiederholZeichenText(iTakt, 3) = "|"
                    AkkordWiederholZeichenX(iTakt, 3) = xWiederhol + sPunkt + sPunkt + 0.3
                    AkkordWiederholZeichenY(iTakt, 3) = yWiederholZ
                End If

            End If

            ' AkkordWahl 0 suppresses chord text; with chords configured each slot is laid out in
            ' full, otherwise only a single "1" is placed.
            If AkkordWahl > 0 Then 'Akkord Text
                If AkkordAnzahl > 0 Then
                    iTon = 0
                    ' iTon counts only filled slots, so the digits pack together even when slots
                    ' are empty. For example, filled slots 1 and 3 get positions 0 and one step.
                    For Akk = 1 To 6 Step 1

                        If BlattDatenAkkorde(iTakt, Akk) > "" Then
                            iTon = iTon + 1
                            BegleitungZifferKonstruieren(BlattDatenAkkorde(iTakt, Akk), CStr(BlattDatenMoll(iTakt, Akk)))
                            xAkk = xAkkTextVersatz * (iTon - 1)
                            xAkk2 = (2 * (iTon - 1)) * xAkkTextVersatz
                            KlammerAkk = False
                            Pausekorrektur = 0
                            BegleitungAkkVorschlag = False
                            PauseFaktor = 0
                            If Len(BegleitText) = 1 Then
                                ' Character codes 75 to 82 are the capitals K to R, and
                                ' subtracting 10 maps them to A to H (K, code 75, becomes A, code
                                ' 65). These are drawn with an accidental, and on the left side
                                ' they move 1.5 units closer.
                                iTon0 = Asc(BegleitText)

                                If iTon0 >= 75 And iTon0 <= 82 Then 'Grossbuchstaben
                                    KlammerAkk = True
                                    If sBegleitungText = "l" Then Pausekorrektur = -1.5
                                    AkkordHauptZeichenText(iTakt, Akk) = Chr(iTon0 - 10)
                                    ' SchlagWahl above 1 puts the bracket chord in the
                                    ' single-width column; otherwise it goes in the double-width
                                    ' column.
                                    If SchlagWahl > 1 Then
                                        AkkordHauptZeichenX(iTakt, Akk) = xAkk + xBeg + Pausekorrektur
                                    Else
                                        AkkordHauptZeichenX(iTakt, Akk) = xAkk2 + xBeg2
                                    End If
                                    AkkordHauptZeichenY(iTakt, Akk) = yAkk
                                    ' A negative key value gives a "b" accidental, and any other
                                    ' value gives "#". Either way it sits xAkkDoppelpunkteVersatz
                                    ' to the right of the main character.
                                    If BlattDatenTonart(iTakt) < 0 Then
                                        AkkordVorZeichenText(iTakt, Akk) = "b"
                                        AkkordVorZeichenX(iTakt, Akk) = AkkordHauptZeichenX(iTakt, Akk) + xAkkDoppelpunkteVersatz
                                        AkkordVorZeichenY(iTakt, Akk) = yAkk
                                    Else
                                        AkkordVorZeichenText(iTakt, Akk) = "#"
                                        AkkordVorZeichenX(iTakt, Akk) = AkkordHauptZeichenX(iTakt, Akk) + xAkkDoppelpunkteVersatz
                                        AkkordVorZeichenY(iTakt, Akk) = yAkk
                                    End If
                                    If BlattDatenMoll(iTakt, Akk) <> "" Then
                                        AkkordOberZeichenText(iTakt, Akk) = BlattDatenMoll(iTakt, Akk)
                                        AkkordOberZeichenX(iTakt, Akk) = xAkk + xBeg + xAkkDoppelpunkteVersatz + Pausekorrektur
                                        AkkordOberZeichenY(iTakt, Akk) = AkkordMollKorrY + yAkk
                                    End If
                                Else
                                    ' Lowercase k to r are only marked as bracket chords here,
                                    ' which also keeps the minor handling below from running for
                                    ' them.
                                    If iTon0 >= 107 And iTon0 <= 114 Then 'Kleinbuchstaben
                                        KlammerAkk = True
                                    Else
                                        ' In mode 4 the case of the text encodes minor. With a
                                        ' minor entry, a lowercase text gets an "x" below it and
                                        ' an uppercase one is lowered. Without one, a lowercase
                                        ' text is raised and gets a dot below. The compare works
                                        ' on character order, so "a" and later count as lowercase.
                                        If AkkordWahl = 4 Then
                                            If BlattDatenMoll(iTakt, Akk) <> "" Then
                                                If BegleitText >= "a" Then
                                                    AkkordUnterZeichenText(iTakt, Akk) = "x"
                                                    AkkordUnterZeichenX(iTakt, Akk) = xAkk + xBeg + AkkordPunktKorrX + 0.2
                                                    AkkordUnterZeichenY(iTakt, Akk) = yAkk + AkkordxMollKorrY + 0
                                                Else
                                                    BegleitText = LCase(BegleitText)
                                                End If
                                            Else
                                                If BegleitText >= "a" Then
                                                    BegleitText = UCase(BegleitText)
                                                    AkkordUnterZeichenText(iTakt, Akk) = "."
                                                    AkkordUnterZeichenX(iTakt, Akk) = xAkk + xBeg + AkkordPunktKorrX + 0.5
                                                    AkkordUnterZeichenY(iTakt, Akk) = yAkk + AkkordPunktKorrY
                                                End If
                                            End If
                                        End If
                                        AkkordHauptZeichenText(iTakt, Akk) = BegleitText
                                        AkkordHauptZeichenX(iTakt, Akk) = xAkk + xBeg
                                        AkkordHauptZeichenY(iTakt, Akk) = yAkk
                                    End If
                                End If
                            Else
                                ' For multi-character texts a second character "." means a main
                                ' character with a dot under it. Any other text uses the
                                ' double-width column and sets the 0.9 offset used for its bow and
                                ' minor marks.
                                sBegleitungText3 = BegleitText.Substring(0, 1) 'Hauptzeichen
                                sBegleitungText0 = BegleitText.Substring(1, 1) 'Unterzeichen
                                If sBegleitungText0 = "." Then
                                    AkkordHauptZeichenText(iTakt, Akk) = sBegleitungText3
                                    AkkordHauptZeichenX(iTakt, Akk) = xAkk + xBeg
                                    AkkordHauptZeichenY(iTakt, Akk) = yAkk
                                    AkkordUnterZeichenText(iTakt, Akk) = "."
                                    AkkordUnterZeichenX(iTakt, Akk) = xAkk + xBeg + AkkordPunktKorrX
                                    AkkordUnterZeichenY(iTakt, Akk) = yAkk + AkkordPunktKorrY
                                Else
                                    'nur untere Zeichen un mit Leerzeichen werden versetzt
                                    sAkkOffset = 0.9
                                    BegleitungAkkVorschlag = True
                                    ' A three-character text shows its first two characters as the
                                    ' main part, with a dot placed four dot-offsets to the right.
                                    If Len(BegleitText) = 3 Then
                                        AkkordHauptZeichenText(iTakt, Akk) = BegleitText.Substring(0, 2)
                                        AkkordHauptZeichenX(iTakt, Akk) = xAkk2 + xBeg2
                                        AkkordHauptZeichenY(iTakt, Akk) = yAkk
                                        AkkordUnterZeichenText(iTakt, Akk) = "."
                                        AkkordUnterZeichenY(iTakt, Akk) = yAkk + AkkordPunktKorrY
                                        AkkordUnterZeichenX(iTakt, Akk) = xAkk2 + xBeg2 + AkkordPunktKorrX * 4
                                    Else
                                        AkkordHauptZeichenText(iTakt, Akk) = BegleitText
                                        AkkordHauptZeichenX(iTakt, Akk) = xAkk2 + xBeg2
                                        AkkordHauptZeichenY(iTakt, Akk) = yAkk
                                    End If
                                End If
                            End If

                            ' A chord bow code replaces whatever lower character was set above,
                            ' using the character with that code; its x follows the same column
                            ' that the main character used.
                            If BlattDatenAkkordbogen(iTakt, Akk) > 0 Then 'Bogen um die Akkordziffer
                                AkkordUnterZeichenText(iTakt, Akk) = CStr(Chr(BlattDatenAkkordbogen(iTakt, Akk)))
                                If BegleitungAkkVorschlag = True Then
                                    AkkordUnterZeichenX(iTakt, Akk) = xAkk2 + xBeg2 + AkkordBogenKorrX + sAkkOffset
                                Else
                                    AkkordUnterZeichenX(iTakt, Akk) = xAkk + xBeg + AkkordBogenKorrX + Pausekorrektur
                                End If
                                AkkordUnterZeichenY(iTakt, Akk) = yAkk + AkkordBogenKorrY
                            End If

                            ' Minor marks are skipped for bracket chords and when
                            ' MollNichtSchreiben is set; mode 4 already handled minor through
                            ' letter case.
                            If KlammerAkk = False And MollNichtSchreiben = False Then
                                If BlattDatenMoll(iTakt, Akk) <> "" Then
                                    If AkkordMollX = 0 Then
                                        If AkkordWahl <> 4 Then
                                            AkkordOberZeichenText(iTakt, Akk) = BlattDatenMoll(iTakt, Akk)
                                            If BegleitungAkkVorschlag = True Then
                                                AkkordOberZeichenX(iTakt, Akk) = xAkk2 + xBeg2 + sAkkOffset
                                            Else
                                                AkkordOberZeichenX(iTakt, Akk) = xAkk + xBeg
                                            End If
                                            AkkordOberZeichenY(iTakt, Akk) = AkkordMollKorrY + yAkk
                                        End If
                                    End If
                                    ' With AkkordMollX 1 the minor mark goes below the digit. A
                                    ' "j" or "k" with minor "m" becomes "t", and a dot or a
                                    ' lowercase main character becomes "x".
                                    If AkkordMollX = 1 Then
                                        If AkkordWahl <> 4 Then
                                            If AkkordUnterZeichenText(iTakt, Akk) = "j" Or AkkordUnterZeichenText(iTakt, Akk) = "k" Then
                                                If BlattDatenMoll(iTakt, Akk) = "m" Then
                                                    AkkordUnterZeichenText(iTakt, Akk) = "t"
                                                End If
                                            End If
                                            If AkkordUnterZeichenText(iTakt, Akk) = "." Or AkkordHauptZeichenText(iTakt, Akk) >= "a" Then
                                                AkkordUnterZeichenText(iTakt, Akk) = "x"
                                                If BegleitungAkkVorschlag = True Then
                                                    AkkordUnterZeichenX(iTakt, Akk) = xAkk2 + xBeg2 + sAkkOffset + 0.5
                                                Else
                                                    AkkordUnterZeichenX(iTakt, Akk) = xAkk + xBeg + AkkordPunktKorrX + 0.2
                                                End If
                                                AkkordUnterZeichenY(iTakt, Akk) = yAkk + AkkordxMollKorrY
                                            End If
                                        End If
                                    End If
                                End If
                            End If
                        End If
                    Next Akk

                Else

                    ' Simplified mode: only slot 1 is used, placed at a fixed 3.5 to the right or
                    ' -6.0 to the left, depending on the sign of xBeg.
                    Akk = 1

                    If BlattDatenAkkorde(iTakt, Akk) > "" Then
                        AkkordHauptZeichenText(iTakt, Akk) = "1"
                        If xBeg >= 0 Then AkkordHauptZeichenX(iTakt, Akk) = 3.5
                        If xBeg < 0 Then AkkordHauptZeichenX(iTakt, Akk) = -6.0


                        AkkordHauptZeichenY(iTakt, Akk) = yAkk
                    End If
                End If

            End If

            ' Runs after all single-chord characters of this entry are stored and before the
            ' bounding box is taken from them.
            BeschriftungMehrfachAkkorde(iTakt)

            ' The sentinels start inverted, so the loop keeps the minimum for the lower and left
            ' edges and the maximum for the upper and right edges. With no characters they stay
            ' put and the field's start lies after its end.
            yAkkOverlappingOben = -1000
            yAkkOverlappingUnten = 1000
            xAkkOverLappingOben = -1000
            xAkkOverLappingUnten = 1000
            ' Character extents are estimated as 0.9 and 0.7 of the chord size times the font
            ' unit.
            CharGrössexAkk = AkkordZeichenGrösse(iTakt) * AkkordSchriftEinheit * 0.9
            CharGrössexMoll = AkkordZeichenGrösse(iTakt) * AkkordSchriftEinheit * 0.7

            For Akk = 1 To 6 Step 1
                If AkkordHauptZeichenText(iTakt, Akk) <> "" Then
                    If AkkordHauptZeichenY(iTakt, Akk) < yAkkOverlappingUnten Then yAkkOverlappingUnten = AkkordHauptZeichenY(iTakt, Akk)
                    If AkkordHauptZeichenX(iTakt, Akk) < xAkkOverLappingUnten Then xAkkOverLappingUnten = AkkordHauptZeichenX(iTakt, Akk)
                End If
                If AkkordOberZeichenText(iTakt, Akk) <> "" Then
                    If AkkordOberZeichenY(iTakt, Akk) < yAkkOverlappingUnten Then yAkkOverlappingUnten = AkkordOberZeichenY(iTakt, Akk)
                    If AkkordOberZeichenX(iTakt, Akk) < xAkkOverLappingUnten Then xAkkOverLappingUnten = AkkordOberZeichenX(iTakt, Akk)
                End If

                If AkkordHauptZeichenText(iTakt, Akk) <> "" Then
                    If AkkordHauptZeichenY(iTakt, Akk) + CharGrössexAkk > yAkkOverlappingOben Then yAkkOverlappingOben = AkkordHauptZeichenY(iTakt, Akk) + CharGrössexAkk
                    'xAkkOverLapping bei 2 stelligen Akkordzeichen
                    If AkkordHauptZeichenText(iTakt, Akk).Length > 1 Then
                        If AkkordHauptZeichenX(iTakt, Akk) + 1.8 * CharGrössexMoll > xAkkOverLappingOben Then xAkkOverLappingOben = AkkordHauptZeichenX(iTakt, Akk) + 1.8 * CharGrössexMoll
                    Else
                        If AkkordHauptZeichenX(iTakt, Akk) + CharGrössexMoll > xAkkOverLappingOben Then xAkkOverLappingOben = AkkordHauptZeichenX(iTakt, Akk) + CharGrössexMoll
                    End If
                End If

                If AkkordUnterZeichenText(iTakt, Akk) <> "" Then

                    ' "j" and "k" lower characters use small fixed extents of 0.5 and 1 instead of
                    ' the font-based ones.
                    If AkkordUnterZeichenText(iTakt, Akk) = "j" Or AkkordUnterZeichenText(iTakt, Akk) = "k" Then
                        If AkkordUnterZeichenY(iTakt, Akk) + 0.5 > yAkkOverlappingOben Then yAkkOverlappingOben = AkkordUnterZeichenY(iTakt, Akk) + 0.5
                        If AkkordUnterZeichenX(iTakt, Akk) + 1 > xAkkOverLappingOben Then xAkkOverLappingOben = AkkordUnterZeichenX(iTakt, Akk) + 1
                    Else
                        If AkkordUnterZeichenY(iTakt, Akk) + CharGrössexAkk > yAkkOverlappingOben Then yAkkOverlappingOben = AkkordUnterZeichenY(iTakt, Akk) + CharGrössexAkk
                        If AkkordUnterZeichenX(iTakt, Akk) + CharGrössexMoll > xAkkOverLappingOben Then xAkkOverLappingOben = AkkordUnterZeichenX(iTakt, Akk) + CharGrössexMoll
                    End If
                End If
                If AkkordVorZeichenText(iTakt, Akk) <> "" Then
                    If AkkordVorZeichenY(iTakt, Akk) + CharGrössexAkk > yAkkOverlappingOben Then yAkkOverlappingOben = AkkordVorZeichenY(iTakt, Akk) + CharGrössexAkk
                    If AkkordVorZeichenX(iTakt, Akk) + CharGrössexMoll > xAkkOverLappingOben Then xAkkOverLappingOben = AkkordVorZeichenX(iTakt, Akk) + CharGrössexMoll
                End If
            Next Akk

            ' The field edges are stored in sheet coordinates by adding the note position; the
            ' lower Y edge gets 0.4 added.
            AkkordFeldXAnf(iTakt) = BlattDaten(iTakt, 5) + xAkkOverLappingUnten
            AkkordFeldXEnde(iTakt) = BlattDaten(iTakt, 5) + xAkkOverLappingOben
            AkkordFeldYAnf(iTakt) = BlattDaten(iTakt, 6) + BlattDatenVerschiebungY(iTakt) + yAkkOverlappingUnten + 0.4
            AkkordFeldYEnde(iTakt) = BlattDaten(iTakt, 6) + BlattDatenVerschiebungY(iTakt) + yAkkOverlappingOben

            ' The default note field wraps the note head radii. A rest widens it by 2 units per
            ' count in column 0 (a count of 2 adds 4) and fixes its height at ±2.
            NotenFeldXAnf(iTakt) = BlattDaten(iTakt, 5) - ZNotenRadiusX - 0.5
            NotenFeldXEnde(iTakt) = BlattDaten(iTakt, 5) + ZNotenRadiusX + 1.5
            NotenFeldYAnf(iTakt) = BlattDaten(iTakt, 6) + BlattDatenVerschiebungY(iTakt) - ZNotenHöhe
            NotenFeldYEnde(iTakt) = BlattDaten(iTakt, 6) + BlattDatenVerschiebungY(iTakt) + ZNotenRadiusY + 0.2
            If BlattDatenPausen(iTakt, 0) > 0 Then
                NotenFeldXEnde(iTakt) = BlattDaten(iTakt, 5) + ZNotenRadiusX + (BlattDatenPausen(iTakt, 0) * 2)
                NotenFeldYAnf(iTakt) = BlattDaten(iTakt, 6) + BlattDatenVerschiebungY(iTakt) - 2.0
                NotenFeldYEnde(iTakt) = BlattDaten(iTakt, 6) + BlattDatenVerschiebungY(iTakt) + 2.0
            End If

            If BlattDatenTeileNummer(iTakt) > 0 Then 'bis Version 9736.12 waren der IF-Block nur ein ELSE. Das ist falsch, denn als Anstosszeichen gehts so ein Feld nicht mehr
                ' A part number replaces the note field with one sized to the part circle; since
                ' this runs after the rest case, it takes precedence over it.
                NotenFeldXAnf(iTakt) = BlattDaten(iTakt, 5) - ZTeilKreisRadius + 0.8
                NotenFeldXEnde(iTakt) = BlattDaten(iTakt, 5) + ZTeilKreisRadius + 0.3
                NotenFeldYAnf(iTakt) = BlattDaten(iTakt, 6) + BlattDatenVerschiebungY(iTakt) - ZTeilKreisRadius - 0.7
                NotenFeldYEnde(iTakt) = BlattDaten(iTakt, 6) + BlattDatenVerschiebungY(iTakt) + ZTeilKreisRadius - 1
            End If
            ' These dynamic and fermata codes only nudge the edges already set; the fermata raises
            ' the top by FermateHöhe.
            If BlattDatenDynamik(iTakt) = 116 Then
                NotenFeldYAnf(iTakt) = NotenFeldYAnf(iTakt) + 1
            End If
            If BlattDatenDynamik(iTakt) = 117 Then
                NotenFeldXEnde(iTakt) = NotenFeldXEnde(iTakt) + 2
            End If
            If BlattDatenFermate(iTakt) = 119 Then
                NotenFeldYAnf(iTakt) = NotenFeldYAnf(iTakt) - FermateHöhe
                NotenFeldYEnde(iTakt) = NotenFeldYEnde(iTakt) + 1
            End If

            If BlattDatenNotenTextNummer(iTakt) > 0 Then
                ' The note-text number is 1-based into ListBox2's items. The measured pixel width
                ' is converted to millimetres with PixelProMillimeter and rounded by CInt.
                xNotenText = frmZither.ListBox2.Items(BlattDatenNotenTextNummer(iTakt) - 1)
                NotenTextLengthSize = zeichen_Graphics.MeasureString(xNotenText, NotenTextFont)
                xNotenTextLength = CInt(NotenTextLengthSize.Width / PixelProMillimeter)
                NotenTextHöhe = NotenTextLengthSize.Height / PixelProMillimeter
                NotenFeldXAnf(iTakt) = BlattDaten(iTakt, 5) - NotenTextSize
                NotenFeldXEnde(iTakt) = BlattDaten(iTakt, 5) + xNotenTextLength - NotenTextSize
                NotenFeldYAnf(iTakt) = BlattDaten(iTakt, 6) + BlattDatenVerschiebungY(iTakt) - xPadding
                NotenFeldYEnde(iTakt) = BlattDaten(iTakt, 6) + BlattDatenVerschiebungY(iTakt) + NotenTextHöhe - xPadding - 0.4
                ' If the text would end more than 2 units past the line end, the overflow is
                ' stored in NotenTextVerschiebungX and the field is moved left by it. Example: end
                ' 205 with Zeilenende 200 gives a shift of 3.
                If NotenFeldXEnde(iTakt) > Zeilenende + 2 Then
                    NotenTextVerschiebungX(iTakt) = NotenFeldXEnde(iTakt) - Zeilenende - 2

                    NotenFeldXAnf(iTakt) = BlattDaten(iTakt, 5) - NotenTextSize - NotenTextVerschiebungX(iTakt)
                    NotenFeldXEnde(iTakt) = BlattDaten(iTakt, 5) + xNotenTextLength - NotenTextSize - NotenTextVerschiebungX(iTakt)
                End If
            End If
        Next iTakt
        ' The Graphics object created before the loop serves every measurement, so it is released
        ' only after all entries are done.
        zeichen_Graphics.Dispose()
    End Sub

End Module
