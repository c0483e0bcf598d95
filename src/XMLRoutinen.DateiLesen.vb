' Reads an uncompressed MusicXML file line by line into a flat two-column table of recognised tag
' names and extracted values, and manages the module-wide arrays that hold the note picture built
' from such data. XML_DateiLesen fills XML_StückArray, XML_DateiZeileNummer, XML_StückArrayMax and
' XML_ZeilenMax, and reports problems through translated message boxes and the shared XML_Abbruch
' flag. XML_NotenPosFüllen fills a fixed pitch table. XML_StückBildRetten copies the working note
' arrays into their Save counterparts, and XML_ZeileÜbernehmen later copies single saved entries
' back to new positions, so it only gives current data after such a snapshot. The remaining
' routines reset the working, Save and bass arrays, writing -10 into a few of them instead of the
' default.
Imports System.IO.File

Partial Module XMLRoutinen


    'Lesen der ganzen Noten - Datei
    '=========================
    '
    Public Sub XML_DateiLesen()

        ' Parsing is purely textual and assumes one element per line, as in uncompressed,
        ' pretty-printed MusicXML. Each line yields at most one tag name (XML_Kopfdaten) and one
        ' value (XML_Wert2), and only tag names listed in XML_NamenArray(1 to XML_NamenArrayMax)
        ' are recorded. XML_Fehlermeldung stays empty unless the table runs full.
        Dim XML_Fehlermeldung As String = ""
        Dim XML_Zeile As String = ""
        Dim XML_ZeileVorher As String = ""
        Dim XML_Kopfdaten As String = ""
        Dim XML_Wert1 As String = ""
        Dim XML_Wert2 As String = ""

        Dim DateiZeileNummer As Integer = 0
        Dim XML_Laenge As Integer = 0
        Dim XML_Laenge2 As Integer = 0

        ' Character indexes within the current line, where IndexOf gives -1 if the searched text
        ' is missing. They are declared outside the loop, so a value not reassigned on a line
        ' keeps what an earlier line left; this matters for XML_PosVorher and XML_PosNoteStart.
        Dim XML_Akkoladenposition As Integer
        Dim XML_MerkePositionNotenStart As Integer
        Dim XML_PosVorher As Integer
        Dim XML_PosNachher As Integer
        Dim XML_PosAnfuehrung As Integer
        Dim XML_PosAnfuehrungEnde As Integer
        Dim XML_PosNoteStart As Integer
        Dim XML_PosSuche As Integer
        Dim XML_PosType As Integer
        Dim XML_PosText As Integer
        Dim XML_PosDirection As Integer
        Dim XML_PosId As Integer


        ' Old table content is wiped before reading. Rows are written from index 1 on, because
        ' XML_Start is incremented before each write, so row 0 stays cleared.
        System.Array.Clear(XML_StückArray, 0, XML_StückArray.Length)

        Dim XML_Start As Integer = 0
        ' Uses legacy VB file I/O: FreeFile supplies an unused file number, and the file at
        ' XML_PfadUndDateiname is opened for sequential text input and read with LineInput until
        ' EOF.
        Dim XML_Datei As Integer = FreeFile()

        FileOpen(XML_Datei, XML_PfadUndDateiname, OpenMode.Input)
        While EOF(XML_Datei) <> True

            ' Each line is parsed inside its own Try. An exception, for instance from a Substring
            ' with a negative length when a closing quote is missing, then only affects that line
            ' and leads to the question in the Catch block.
            Try
                XML_Zeile = LineInput(XML_Datei)

                If XML_Zeile > "" Then
                    XML_Laenge = Len(XML_Zeile)
                    ' A line longer than 250 characters suggests a compressed or single-line file.
                    ' The user may abort, which sets XML_Abbruch and leaves the loop, or continue,
                    ' in which case the long line is still parsed as usual.
                    If XML_Laenge > 250 Then
                        If MsgBox(frmZitherSprache.UebersetzenSatz("Das ist keine unkomprimierte MusicXML-Datei !") + vbNewLine + frmZitherSprache.UebersetzenSatz("Es hat zu lange Zeilen") + vbNewLine + frmZitherSprache.UebersetzenSatz("--> Wollen sie trotzdem weitermachen?"), MsgBoxStyle.YesNo + MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("XML-Fehler")) = MsgBoxResult.No Then
                            XML_Abbruch = True
                            Exit While
                        End If
                    End If
                End If

                ' Only spaces are removed, so tab-indented lines keep their tabs and the tag then
                ' does not start at index 0.
                XML_Zeile = XML_Zeile.TrimStart(" ")  'Spaces am Zeilenanfnag wegsessen
                XML_Zeile = XML_Zeile.TrimEnd(" ")  'Spaces am Zeilenende wegsessen

                ' Counted for every line read, including empty ones, so the number matches the
                ' physical line in the file that is shown in the error message and stored per row.
                DateiZeileNummer = DateiZeileNummer + 1

                ' The first '>', the first '<' and the first space of the line frame the tag name;
                ' for '<measure number="3">' they are 19, 0 and 8.
                XML_Akkoladenposition = XML_Zeile.IndexOf(">")
                XML_MerkePositionNotenStart = XML_Zeile.IndexOf("<")
                XML_Laenge2 = XML_Zeile.IndexOf(" ")

                'Anfang und Ende des Zeichens aufsuchen
                If XML_MerkePositionNotenStart > -1 Then XML_PosVorher = XML_Zeile.IndexOf(">", XML_MerkePositionNotenStart + 1)
                ' XML_PosVorher is the '>' closing the first tag and XML_PosNachher is the '<'
                ' opening the next one, so the element text lies between them: for
                ' '<step>C</step>' they are 5 and 7, giving 'C'. On a line without '<',
                ' XML_PosVorher is not updated and keeps the previous line's value.
                If XML_Akkoladenposition > -1 Then XML_PosNachher = XML_Zeile.IndexOf("<", XML_Akkoladenposition + 1) Else XML_PosNachher = -1

                XML_Kopfdaten = ""
                ' If the first space lies between '<' and '>', the tag has attributes and its name
                ' ends at the space ('measure' in the example above). Otherwise the name runs up
                ' to '>' ('step', or '/note' for a closing-tag line). The Laenge2 > 0 test
                ' excludes lines without any space, where IndexOf gives -1.
                If XML_Laenge2 > 0 And XML_Laenge2 > XML_MerkePositionNotenStart And XML_Laenge2 < XML_Akkoladenposition Then
                    XML_Kopfdaten = XML_Zeile.Substring(XML_MerkePositionNotenStart + 1, XML_Laenge2 - XML_MerkePositionNotenStart - 1)
                Else
                    If XML_MerkePositionNotenStart > -1 And XML_Akkoladenposition > -1 Then XML_Kopfdaten = XML_Zeile.Substring(XML_MerkePositionNotenStart + 1, XML_Akkoladenposition - XML_MerkePositionNotenStart - 1)
                End If

                XML_Wert1 = ""
                If XML_PosNachher > 0 Then XML_Wert1 = XML_Zeile.Substring(XML_PosNachher + 2, XML_Zeile.Length - XML_PosNachher - 3)

                ' Only the first matching entry of XML_NamenArray is used, because Exit For at the
                ' end of a match ends the search. A tag name that is not listed leaves the table
                ' unchanged.
                For I As Integer = 1 To XML_NamenArrayMax

                    If XML_Kopfdaten = XML_NamenArray(I) Then

                        ' Dividing the total element count by 2 gives the row count when the
                        ' second dimension holds the two columns used below. Two rows stay in
                        ' reserve because the '</note>' step after this loop can add one more row.
                        ' With 1000 rows, XML_Start reaches at most 998 here and 999 after that
                        ' step. Once the table is full, XML_Fehlermeldung ends the read after this
                        ' line.
                        If XML_Start < (XML_StückArray.Length / 2) - 2 Then      ' - aktueller Wert ! sonst -> Absturz
                            XML_Start = XML_Start + 1
                        Else
                            XML_Fehlermeldung = "Datei zu gross"
                            Exit For
                        End If

                        ' Reset on each match, so a case that finds nothing records an empty
                        ' value; the slur, clef and part cases append to it.
                        XML_Wert2 = ""

                        ' Most cases read one attribute the same way: find the attribute name in
                        ' the line, take the first double quote (Chr(34)) after it and the next
                        ' one, and return the text between them. For '<measure number="12">' the
                        ' quotes are at 16 and 19, giving '12'. IndexOf takes the first occurrence
                        ' of the name anywhere in the line.
                        Select Case XML_Kopfdaten
                            ' Only a creator whose type attribute is 'composer' keeps its element
                            ' text as value. Other creator lines are recorded with an empty value.
                            Case "creator"
                                XML_PosType = XML_Zeile.IndexOf("type")
                                If XML_PosType > -1 Then
                                    XML_PosAnfuehrung = XML_Zeile.IndexOf(Chr(34), XML_PosType)
                                    If XML_PosAnfuehrung > 0 Then XML_PosAnfuehrungEnde = XML_Zeile.IndexOf(Chr(34), XML_PosAnfuehrung + 1)
                                    If XML_Zeile.Substring(XML_PosAnfuehrung + 1, XML_PosAnfuehrungEnde - XML_PosAnfuehrung - 1) = "composer" Then
                                        If XML_PosNachher > 0 Then
                                            XML_Wert2 = XML_Zeile.Substring(XML_PosVorher + 1, XML_PosNachher - XML_PosVorher - 1)
                                        End If
                                    End If
                                End If

                            ' The value is the number attribute; without one, it stays empty.
                            Case "measure", "lyric"
                                XML_PosSuche = XML_Zeile.IndexOf("number")
                                If XML_PosSuche > -1 Then
                                    XML_PosAnfuehrung = XML_Zeile.IndexOf(Chr(34), XML_PosSuche)
                                    If XML_PosAnfuehrung > 0 Then XML_PosAnfuehrungEnde = XML_Zeile.IndexOf(Chr(34), XML_PosAnfuehrung + 1)
                                    XML_Wert2 = XML_Zeile.Substring(XML_PosAnfuehrung + 1, XML_PosAnfuehrungEnde - XML_PosAnfuehrung - 1)
                                End If

                            ' The number attribute is kept only when the type attribute is
                            ' 'start', so '<ending number="1" type="start"/>' gives '1', while
                            ' ending lines of any other type are recorded with an empty value.
                            Case "ending"
                                XML_PosSuche = XML_Zeile.IndexOf("number")
                                If XML_PosSuche > -1 Then
                                    XML_PosAnfuehrung = XML_Zeile.IndexOf(Chr(34), XML_PosSuche)
                                    If XML_PosAnfuehrung > 0 Then XML_PosAnfuehrungEnde = XML_Zeile.IndexOf(Chr(34), XML_PosAnfuehrung + 1)
                                    XML_Wert2 = XML_Zeile.Substring(XML_PosAnfuehrung + 1, XML_PosAnfuehrungEnde - XML_PosAnfuehrung - 1)
                                End If

                                XML_PosType = XML_Zeile.IndexOf("type")
                                If XML_PosType > -1 Then
                                    XML_PosAnfuehrung = XML_Zeile.IndexOf(Chr(34), XML_PosType)
                                    If XML_PosAnfuehrung > 0 Then XML_PosAnfuehrungEnde = XML_Zeile.IndexOf(Chr(34), XML_PosAnfuehrung + 1)
                                    If XML_Zeile.Substring(XML_PosAnfuehrung + 1, XML_PosAnfuehrungEnde - XML_PosAnfuehrung - 1) <> "start" Then XML_Wert2 = ""
                                End If

                            ' The type attribute itself is the value, for example 'start' or
                            ' 'stop'.
                            Case "tie", "tuplet"
                                XML_PosType = XML_Zeile.IndexOf("type")
                                If XML_PosType > -1 Then
                                    XML_PosAnfuehrung = XML_Zeile.IndexOf(Chr(34), XML_PosType)
                                    If XML_PosAnfuehrung > 0 Then XML_PosAnfuehrungEnde = XML_Zeile.IndexOf(Chr(34), XML_PosAnfuehrung + 1)
                                    XML_Wert2 = XML_Zeile.Substring(XML_PosAnfuehrung + 1, XML_PosAnfuehrungEnde - XML_PosAnfuehrung - 1)
                                End If

                            ' The value is the direction attribute, such as 'forward' or
                            ' 'backward'.
                            Case "repeat"
                                XML_PosDirection = XML_Zeile.IndexOf("direction")
                                If XML_PosDirection > -1 Then
                                    XML_PosAnfuehrung = XML_Zeile.IndexOf(Chr(34), XML_PosDirection)
                                    If XML_PosAnfuehrung > 0 Then XML_PosAnfuehrungEnde = XML_Zeile.IndexOf(Chr(34), XML_PosAnfuehrung + 1)
                                    XML_Wert2 = XML_Zeile.Substring(XML_PosAnfuehrung + 1, XML_PosAnfuehrungEnde - XML_PosAnfuehrung - 1)
                                End If

                            ' A present, non-empty text attribute wins, and otherwise the element
                            ' text is used. So '<kind text="m">minor</kind>' gives 'm' and '<kind
                            ' text="">major</kind>' gives 'major' (quotes at 11 and 12 give an
                            ' empty string, then the text lies between 13 and 19). A line without
                            ' 'text' also falls back to the element text.
                            Case "kind"
                                XML_PosText = XML_Zeile.IndexOf("text")
                                If XML_PosText > -1 Then
                                    XML_PosAnfuehrung = XML_Zeile.IndexOf(Chr(34), XML_PosText)
                                    If XML_PosAnfuehrung > 0 Then XML_PosAnfuehrungEnde = XML_Zeile.IndexOf(Chr(34), XML_PosAnfuehrung + 1)

                                    XML_Wert2 = XML_Zeile.Substring(XML_PosAnfuehrung + 1, XML_PosAnfuehrungEnde - XML_PosAnfuehrung - 1)
                                    If XML_Wert2 = "" Then XML_Wert2 = XML_Zeile.Substring(XML_PosVorher + 1, XML_PosNachher - XML_PosVorher - 1)
                                Else
                                    XML_Wert2 = XML_Zeile.Substring(XML_PosVorher + 1, XML_PosNachher - XML_PosVorher - 1)
                                End If

                            ' The type is shortened to 'sta' or 'sto' and the number attribute is
                            ' appended, so '<slur type="start" number="1"/>' gives 'sta1'. Any
                            ' other type contributes nothing before the number.
                            Case "slur"
                                XML_PosType = XML_Zeile.IndexOf("type")
                                If XML_PosType > -1 Then
                                    XML_PosAnfuehrung = XML_Zeile.IndexOf(Chr(34), XML_PosType)
                                    If XML_PosAnfuehrung > 0 Then XML_PosAnfuehrungEnde = XML_Zeile.IndexOf(Chr(34), XML_PosAnfuehrung + 1)
                                    If XML_Zeile.Substring(XML_PosAnfuehrung + 1, XML_PosAnfuehrungEnde - XML_PosAnfuehrung - 1) = "start" Then XML_Wert2 = "sta"
                                    If XML_Zeile.Substring(XML_PosAnfuehrung + 1, XML_PosAnfuehrungEnde - XML_PosAnfuehrung - 1) = "stop" Then XML_Wert2 = "sto"
                                End If
                                XML_PosSuche = XML_Zeile.IndexOf("number")
                                If XML_PosSuche > -1 Then
                                    XML_PosAnfuehrung = XML_Zeile.IndexOf(Chr(34), XML_PosSuche)
                                    If XML_PosAnfuehrung > 0 Then XML_PosAnfuehrungEnde = XML_Zeile.IndexOf(Chr(34), XML_PosAnfuehrung + 1)
                                    XML_Wert2 = XML_Wert2 & XML_Zeile.Substring(XML_PosAnfuehrung + 1, XML_PosAnfuehrungEnde - XML_PosAnfuehrung - 1)
                                End If

                            ' The value is the clef's number attribute, or empty for a clef
                            ' without one.
                            Case "clef"
                                XML_PosSuche = XML_Zeile.IndexOf("number")
                                If XML_PosSuche > -1 Then
                                    XML_PosAnfuehrung = XML_Zeile.IndexOf(Chr(34), XML_PosSuche)
                                    If XML_PosAnfuehrung > 0 Then XML_PosAnfuehrungEnde = XML_Zeile.IndexOf(Chr(34), XML_PosAnfuehrung + 1)
                                    XML_Wert2 = XML_Wert2 & XML_Zeile.Substring(XML_PosAnfuehrung + 1, XML_PosAnfuehrungEnde - XML_PosAnfuehrung - 1)
                                End If

                            ' The value is the id attribute of the part or score-part line, found
                            ' at the first 'id' in the line.
                            Case "part", "score-part"
                                XML_PosId = XML_Zeile.IndexOf("id")
                                If XML_PosId > -1 Then
                                    XML_PosAnfuehrung = XML_Zeile.IndexOf(Chr(34), XML_PosId)
                                    If XML_PosAnfuehrung > 0 Then XML_PosAnfuehrungEnde = XML_Zeile.IndexOf(Chr(34), XML_PosAnfuehrung + 1)
                                    XML_Wert2 = XML_Wert2 & XML_Zeile.Substring(XML_PosAnfuehrung + 1, XML_PosAnfuehrungEnde - XML_PosAnfuehrung - 1)
                                End If

                            ' The closing tag takes the whole previous trimmed line as its value,
                            ' i.e. the dynamics marking written just before it, such as '<f/>'.
                            Case "/dynamics"
                                XML_Wert2 = XML_ZeileVorher

                            ' Records 'Fermata' only when the line directly before '</notations>'
                            ' contains 'fermata'. A fermata further up inside the same notations
                            ' block is not seen.
                            Case "/notations"
                                XML_PosSuche = XML_ZeileVorher.IndexOf("fermata")
                                If XML_PosSuche > -1 Then XML_Wert2 = "Fermata"

                            ' A note start stores no value. It only remembers where '<note' stands
                            ' in the line (0 after trimming) for the '</note>' test below.
                            Case "note"
                                XML_PosSuche = XML_Zeile.IndexOf("<note")
                                If XML_PosSuche > -1 Then XML_PosNoteStart = XML_PosSuche

                            ' Any other listed tag takes its element text. It stays empty when no
                            ' second tag follows on the line, as with '<chord/>'.
                            Case Else
                                If XML_PosNachher > 0 Then XML_Wert2 = XML_Zeile.Substring(XML_PosVorher + 1, XML_PosNachher - XML_PosVorher - 1)

                        End Select

                        ' Tag name, value and file line number go into the same row index, so
                        ' XML_DateiZeileNummer runs parallel to XML_StückArray.
                        XML_StückArray(XML_Start, 0) = XML_Kopfdaten    ' XML_Kopfdaten im Array verschieben
                        XML_StückArray(XML_Start, 1) = XML_Wert2        ' XML_Kopfdaten im Array verschieben
                        XML_DateiZeileNummer(XML_Start) = DateiZeileNummer

                        Exit For
                    End If

                Next I


                ' A note written on one line, such as '<note><rest/></note>' with XML_PosNoteStart
                ' at 0, has '</note>' at 13, past index 1. An extra '/note' row with value '0' is
                ' therefore added to mark its end. A '</note>' alone on its line sits at index 0
                ' after trimming and is not counted here. No file line number is stored for this
                ' extra row.
                XML_PosSuche = XML_Zeile.IndexOf("</note>")
                If XML_PosSuche > XML_PosNoteStart + 1 Then
                    XML_Start = XML_Start + 1
                    XML_StückArray(XML_Start, 0) = "/note"        ' XML_Kopfdaten im Array verschieben
                    XML_StückArray(XML_Start, 1) = "0"            ' XML_Kopfdaten im Array verschieben
                End If

            Catch
                ' Any exception while parsing a line shows the error text, line number and line.
                ' Answering No sets XML_Abbruch, and Yes goes on with the next line.
                If MsgBox(frmZitherSprache.UebersetzenSatz("Das ist keine unkomprimierte MusicXML-Datei !") + vbNewLine + frmZitherSprache.UebersetzenWort("Lese-Fehler !") + vbNewLine + "Error:  " & ErrorToString() & vbNewLine & frmZitherSprache.UebersetzenSatz("Zeile in der Datei") + "(.xml): " & DateiZeileNummer & vbNewLine & frmZitherSprache.UebersetzenWort("Text Zeile: ") & XML_Zeile & vbNewLine + vbNewLine + frmZitherSprache.UebersetzenSatz("--> Wollen sie trotzdem weitermachen?"), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, frmZitherSprache.UebersetzenWort("XML-Fehler")) = MsgBoxResult.No Then XML_Abbruch = True
            End Try

            ' Checked after each line, so both the full-table case and an abort from the Catch
            ' block stop reading.
            If XML_Fehlermeldung <> "" Or XML_Abbruch = True Then Exit While

            ' The trimmed line is kept for the '/dynamics' and '/notations' cases of the next
            ' line.
            XML_ZeileVorher = XML_Zeile
            ' Progress is shown as the number of table rows filled so far, not as lines read.
            frmZither.ProgressBar1.Value = XML_Start

        End While

        ' Rows 1 to XML_StückArrayMax hold the result, also after an abort or a full table.
        XML_StückArrayMax = XML_Start
        XML_ZeilenMax = DateiZeileNummer

        frmZither.ProgressBar1.Visible = False

        ' The size error is reported only now, after the loop and with the progress bar hidden.
        ' Reading stopped at the line where the table ran full.
        If XML_Fehlermeldung = "Datei zu gross" Then MsgBox(frmZitherSprache.UebersetzenSatz("Die Musik-Datei ist zu gross !"), MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton1 + MsgBoxStyle.OkOnly, frmZitherSprache.UebersetzenWort("XML-Fehler"))
        ' Both Exit While paths continue here, so the file is closed after an abort as well.
        FileClose(XML_Datei)

        XML_PfadDateiNameTrennen()

    End Sub

    ''' <summary>
    ''' Fills 33 consecutive diatonic steps from D2 to A6, one per index starting at 1. Column 1
    ''' holds the letter and column 2 the octave digit as text. The octave rises at each C, so index
    ''' 7 is C3 and index 14 is C4, and each letter repeats every 7 indexes one octave higher.
    ''' XML_NotenPosMax is the last filled index.
    ''' </summary>
    Sub XML_NotenPosFüllen()
        XML_NotenPos(1, 1) = "D" : XML_NotenPos(1, 2) = "2"
        XML_NotenPos(2, 1) = "E" : XML_NotenPos(2, 2) = "2"
        XML_NotenPos(3, 1) = "F" : XML_NotenPos(3, 2) = "2"
        XML_NotenPos(4, 1) = "G" : XML_NotenPos(4, 2) = "2"
        XML_NotenPos(5, 1) = "A" : XML_NotenPos(5, 2) = "2"
        XML_NotenPos(6, 1) = "B" : XML_NotenPos(6, 2) = "2"
        XML_NotenPos(7, 1) = "C" : XML_NotenPos(7, 2) = "3"
        XML_NotenPos(8, 1) = "D" : XML_NotenPos(8, 2) = "3"
        XML_NotenPos(9, 1) = "E" : XML_NotenPos(9, 2) = "3"
        XML_NotenPos(10, 1) = "F" : XML_NotenPos(10, 2) = "3"
        XML_NotenPos(11, 1) = "G" : XML_NotenPos(11, 2) = "3"
        XML_NotenPos(12, 1) = "A" : XML_NotenPos(12, 2) = "3"
        XML_NotenPos(13, 1) = "B" : XML_NotenPos(13, 2) = "3"
        XML_NotenPos(14, 1) = "C" : XML_NotenPos(14, 2) = "4"
        XML_NotenPos(15, 1) = "D" : XML_NotenPos(15, 2) = "4"
        XML_NotenPos(16, 1) = "E" : XML_NotenPos(16, 2) = "4"
        XML_NotenPos(17, 1) = "F" : XML_NotenPos(17, 2) = "4"
        XML_NotenPos(18, 1) = "G" : XML_NotenPos(18, 2) = "4"
        XML_NotenPos(19, 1) = "A" : XML_NotenPos(19, 2) = "4"
        XML_NotenPos(20, 1) = "B" : XML_NotenPos(20, 2) = "4"
        XML_NotenPos(21, 1) = "C" : XML_NotenPos(21, 2) = "5"
        XML_NotenPos(22, 1) = "D" : XML_NotenPos(22, 2) = "5"
        XML_NotenPos(23, 1) = "E" : XML_NotenPos(23, 2) = "5"
        XML_NotenPos(24, 1) = "F" : XML_NotenPos(24, 2) = "5"
        XML_NotenPos(25, 1) = "G" : XML_NotenPos(25, 2) = "5"
        XML_NotenPos(26, 1) = "A" : XML_NotenPos(26, 2) = "5"
        XML_NotenPos(27, 1) = "B" : XML_NotenPos(27, 2) = "5"
        XML_NotenPos(28, 1) = "C" : XML_NotenPos(28, 2) = "6"
        XML_NotenPos(29, 1) = "D" : XML_NotenPos(29, 2) = "6"
        XML_NotenPos(30, 1) = "E" : XML_NotenPos(30, 2) = "6"
        XML_NotenPos(31, 1) = "F" : XML_NotenPos(31, 2) = "6"
        XML_NotenPos(32, 1) = "G" : XML_NotenPos(32, 2) = "6"
        XML_NotenPos(33, 1) = "A" : XML_NotenPos(33, 2) = "6"
        XML_NotenPosMax = 33
    End Sub


    ''' <summary>
    ''' Copies entries 1 to XML_StückBildMax of the 18 working note arrays into their Save
    ''' counterparts. Index 0 and entries above XML_StückBildMax keep the cleared values, and the
    ''' Strophe arrays have no copy.
    ''' </summary>
    Public Sub XML_StückBildRetten()

        Dim XML_Pos As Integer

        ' Clearing first means a shorter new picture leaves no entries of an older, longer
        ' snapshot behind.
        XML_ArraySaveLöschen()  ' Löschen des Save-Array

        'Arraywerte retten für späteres Bild
        For XML_Pos = 1 To XML_StückBildMax

            XML_NotenPositionSave(XML_Pos) = XML_NotenPosition(XML_Pos)
            XML_NotenWertSave(XML_Pos) = XML_NotenWert(XML_Pos)
            XML_ZeichenWertSave(XML_Pos) = XML_ZeichenWert(XML_Pos)
            XML_AkkordSave(XML_Pos) = XML_Akkord(XML_Pos)
            XML_SpezialSave(XML_Pos) = XML_Spezial(XML_Pos)
            XML_NeueZeichenSave(XML_Pos) = XML_NeueZeichen(XML_Pos)
            XML_WiederholzeichenSchlussSave(XML_Pos) = XML_WiederholzeichenSchluss(XML_Pos)
            XML_BindebogenSave(XML_Pos) = XML_Bindebogen(XML_Pos)
            XML_TriolenSave(XML_Pos) = XML_Triolen(XML_Pos)
            XML_StimmeSave(XML_Pos) = XML_Stimme(XML_Pos)
            XML_TaktNummerSave(XML_Pos) = XML_TaktNummer(XML_Pos)
            XML_ZeitTakt1Save(XML_Pos) = XML_ZeitTakt1(XML_Pos)
            XML_ZeitTakt2Save(XML_Pos) = XML_ZeitTakt2(XML_Pos)
            XML_TonartWechselSave(XML_Pos) = XML_TonartWechsel(XML_Pos)
            XML_TaktartWechselSave(XML_Pos) = XML_TaktartWechsel(XML_Pos)
            XML_OktaveZeichenSave(XML_Pos) = XML_OktaveZeichen(XML_Pos)
            XML_MarkierungSave(XML_Pos) = XML_Markierung(XML_Pos)
            XML_FehlerSave(XML_Pos) = XML_Fehler(XML_Pos)

        Next XML_Pos

    End Sub

    ''' <summary>
    ''' Copies the saved entry pSav of all 18 note arrays into working position pNeu, overwriting
    ''' it. Because the source is the snapshot, working entries already overwritten by earlier calls
    ''' do not affect later ones; the snapshot must therefore have been taken with
    ''' XML_StückBildRetten beforehand. The Strophe arrays are not touched.
    ''' </summary>
    Public Sub XML_ZeileÜbernehmen(ByVal pSav As Integer, ByVal pNeu As Integer)

        XML_NotenPosition(pNeu) = XML_NotenPositionSave(pSav)
        XML_NotenWert(pNeu) = XML_NotenWertSave(pSav)
        XML_ZeichenWert(pNeu) = XML_ZeichenWertSave(pSav)
        XML_Akkord(pNeu) = XML_AkkordSave(pSav)
        XML_Spezial(pNeu) = XML_SpezialSave(pSav)
        XML_NeueZeichen(pNeu) = XML_NeueZeichenSave(pSav)
        XML_WiederholzeichenSchluss(pNeu) = XML_WiederholzeichenSchlussSave(pSav)
        XML_Bindebogen(pNeu) = XML_BindebogenSave(pSav)
        XML_Triolen(pNeu) = XML_TriolenSave(pSav)
        XML_Stimme(pNeu) = XML_StimmeSave(pSav)
        XML_TaktNummer(pNeu) = XML_TaktNummerSave(pSav)
        XML_ZeitTakt1(pNeu) = XML_ZeitTakt1Save(pSav)
        XML_ZeitTakt2(pNeu) = XML_ZeitTakt2Save(pSav)
        XML_TonartWechsel(pNeu) = XML_TonartWechselSave(pSav)
        XML_TaktartWechsel(pNeu) = XML_TaktartWechselSave(pSav)
        XML_OktaveZeichen(pNeu) = XML_OktaveZeichenSave(pSav)
        XML_Markierung(pNeu) = XML_MarkierungSave(pSav)
        XML_Fehler(pNeu) = XML_FehlerSave(pSav)

    End Sub

    'Löschen des ganzen Arrays
    '=========================
    '

    Public Sub XML_ArrayLöschen()

        ' Array.Clear sets every element of the listed working arrays, including the five Strophe
        ' arrays, to the default value of its element type.
        System.Array.Clear(XML_NotenPosition, 0, XML_NotenPosition.Length)                          'Clear geht nur mit Arrays !
        System.Array.Clear(XML_NotenWert, 0, XML_NotenWert.Length)                          'Clear geht nur mit Arrays !
        System.Array.Clear(XML_ZeichenWert, 0, XML_ZeichenWert.Length)                         'Clear geht nur mit Arrays !
        System.Array.Clear(XML_Akkord, 0, XML_Akkord.Length)                              'Clear geht nur mit Arrays !
        System.Array.Clear(XML_Spezial, 0, XML_Spezial.Length)                             'Clear geht nur mit Arrays !
        System.Array.Clear(XML_NeueZeichen, 0, XML_NeueZeichen.Length)                         'Clear geht nur mit Arrays !
        System.Array.Clear(XML_WiederholzeichenSchluss, 0, XML_WiederholzeichenSchluss.Length)          'Clear geht nur mit Arrays !
        System.Array.Clear(XML_Bindebogen, 0, XML_Bindebogen.Length)                          'Clear geht nur mit Arrays !
        System.Array.Clear(XML_Triolen, 0, XML_Triolen.Length)                             'Clear geht nur mit Arrays !
        System.Array.Clear(XML_Stimme, 0, XML_Stimme.Length)                              'Clear geht nur mit Arrays !
        System.Array.Clear(XML_TaktNummer, 0, XML_TaktNummer.Length)                          'Clear geht nur mit Arrays !
        System.Array.Clear(XML_TaktartWechsel, 0, XML_TaktartWechsel.Length)                       'Clear geht nur mit Arrays !
        System.Array.Clear(XML_OktaveZeichen, 0, XML_OktaveZeichen.Length)                         'Clear geht nur mit Arrays !
        System.Array.Clear(XML_Markierung, 0, XML_Markierung.Length)                            'Clear geht nur mit Arrays !
        System.Array.Clear(XML_Fehler, 0, XML_Fehler.Length)                                'Clear geht nur mit Arrays !
        System.Array.Clear(XML_Strophe1, 0, XML_Strophe1.Length)                            'Clear geht nur mit Arrays !
        System.Array.Clear(XML_Strophe2, 0, XML_Strophe2.Length)                            'Clear geht nur mit Arrays !
        System.Array.Clear(XML_Strophe3, 0, XML_Strophe3.Length)                            'Clear geht nur mit Arrays !
        System.Array.Clear(XML_Strophe4, 0, XML_Strophe4.Length)                            'Clear geht nur mit Arrays !
        System.Array.Clear(XML_Strophe5, 0, XML_Strophe5.Length)                            'Clear geht nur mit Arrays !

        ' ZeitTakt1, ZeitTakt2 and TonartWechsel are filled with -10 instead of the default. The
        ' loop runs over the length of XML_ZeitTakt1, so the other two must be at least that long.
        For I1 As Integer = 0 To (XML_ZeitTakt1.Length - 1)
            XML_ZeitTakt1(I1) = -10
            XML_ZeitTakt2(I1) = -10
            XML_TonartWechsel(I1) = -10
        Next

    End Sub

    ''' <summary>
    ''' Resets the Save arrays in the same way. Several Clear calls take the length of the working
    ''' array instead of the Save array, so each of those Save arrays must be at least as long as
    ''' its working counterpart, or Array.Clear throws.
    ''' </summary>
    Public Sub XML_ArraySaveLöschen()
        'Löschen des ganzen Arrays
        '=========================
        '
        System.Array.Clear(XML_NotenPositionSave, 0, XML_NotenPosition.Length)                          'Clear geht nur mit Arrays !
        System.Array.Clear(XML_NotenWertSave, 0, XML_NotenWert.Length)                          'Clear geht nur mit Arrays !
        System.Array.Clear(XML_ZeichenWertSave, 0, XML_ZeichenWert.Length)                         'Clear geht nur mit Arrays !
        System.Array.Clear(XML_AkkordSave, 0, XML_Akkord.Length)                              'Clear geht nur mit Arrays !
        System.Array.Clear(XML_SpezialSave, 0, XML_Spezial.Length)                             'Clear geht nur mit Arrays !
        System.Array.Clear(XML_NeueZeichenSave, 0, XML_NeueZeichenSave.Length)                      'Clear geht nur mit Arrays !
        System.Array.Clear(XML_WiederholzeichenSchlussSave, 0, XML_WiederholzeichenSchlussSave.Length)     'Clear geht nur mit Arrays !
        System.Array.Clear(XML_BindebogenSave, 0, XML_BindebogenSave.Length)                      'Clear geht nur mit Arrays !
        System.Array.Clear(XML_TriolenSave, 0, XML_TriolenSave.Length)                         'Clear geht nur mit Arrays !
        System.Array.Clear(XML_StimmeSave, 0, XML_Stimme.Length)                              'Clear geht nur mit Arrays !
        System.Array.Clear(XML_TaktNummerSave, 0, XML_TaktNummer.Length)                          'Clear geht nur mit Arrays !
        System.Array.Clear(XML_TaktartWechselSave, 0, XML_TaktartWechsel.Length)                      'Clear geht nur mit Arrays !
        System.Array.Clear(XML_OktaveZeichenSave, 0, XML_OktaveZeichen.Length)                      'Clear geht nur mit Arrays !
        System.Array.Clear(XML_MarkierungSave, 0, XML_MarkierungSave.Length)                       'Clear geht nur mit Arrays !
        System.Array.Clear(XML_FehlerSave, 0, XML_FehlerSave.Length)                         'Clear geht nur mit Arrays !


        ' As with the working arrays, the Save copies of ZeitTakt1, ZeitTakt2 and TonartWechsel
        ' get -10, with the loop bounded by the length of XML_ZeitTakt1 rather than of the Save
        ' arrays.
        For I1 As Integer = 0 To (XML_ZeitTakt1.Length - 1)
            XML_ZeitTakt1Save(I1) = -10
            XML_ZeitTakt2Save(I1) = -10
            XML_TonartWechselSave(I1) = -10
        Next

    End Sub

    ''' <summary>
    ''' Resets the bass arrays: four are cleared to their defaults, then XML_BassTonart and
    ''' XML_BassZeitTakt are filled with -10 over the length of XML_BassTonart, so XML_BassZeitTakt
    ''' must be at least that long.
    ''' </summary>
    Public Sub XML_ArrayBassLöschen()
        'Löschen des ganzen Arrays
        '=========================
        '
        System.Array.Clear(XML_BassNote, 0, XML_BassNote.Length)                        'Clear geht nur mit Arrays !
        System.Array.Clear(XML_BassVorzeichen, 0, XML_BassVorzeichen.Length)                  'Clear geht nur mit Arrays !
        System.Array.Clear(XML_BassTaktNummer, 0, XML_BassTaktNummer.Length)                  'Clear geht nur mit Arrays !
        System.Array.Clear(XML_BassTaktArt, 0, XML_BassTaktArt.Length)                      'Clear geht nur mit Arrays !
        For I As Integer = 0 To XML_BassTonart.Length - 1
            XML_BassTonart(I) = -10
            XML_BassZeitTakt(I) = -10
        Next

    End Sub

End Module
