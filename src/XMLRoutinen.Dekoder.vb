' Turns the flattened MusicXML token list in XML_StückArray (name/value pairs, walked from index
' 1) into the module's melody, bass, lyric, key, time-signature and repeat arrays. In statistics
' mode it instead only counts notes and rests per part, staff and voice. XML_Dekoder reads the
' list twice. The first pass collects title, composer, the part-id list and whether a G clef and a
' time signature exist. The second pass keeps per-note state in locals, which each "/note" token
' flushes and then resets; with XML_StatistikAktiv set, the flush fills XML_Statistik and picks
' the melody and bass part numbers from clef signs, otherwise it relies on those counts and part
' numbers to route notes into melody slots indexed by V and bass slots indexed by J. Problems are
' collected in flags and reported afterwards through translated message boxes, and choosing No or
' Cancel sets XML_Abbruch.
Partial Module XMLRoutinen

    '######################################################################################################################################### XML Dokument: Erkennen von Daten
    Public Sub XML_Dekoder()

        ' Most short locals carry parser state from token to token: M is the current part number,
        ' Z the staff, T the voice, V the next melody slot, J the next bass slot, EE the running
        ' start time, KK the rest flag, PP the chord flag and X the accidental code. Most
        ' doubled-letter Booleans only collect warnings that are shown after the second pass.
        Dim I As Integer
        Dim J As Integer
        Dim K As Integer
        Dim M As Integer
        Dim R As Integer
        Dim S As Integer
        Dim T As Integer
        Dim U As Integer
        Dim V As Integer
        Dim W As Integer
        Dim X As Integer
        Dim Y As Integer
        Dim Z As Integer
        Dim AA As Integer
        Dim BB As Integer
        Dim EE As Long
        Dim FF As Integer
        Dim GG As Single
        Dim HH As Boolean
        Dim II As Boolean
        Dim JJ As Boolean
        Dim KK As Boolean
        Dim LL As Boolean
        Dim NN As Boolean
        Dim OO As Boolean
        Dim PP As Boolean
        Dim QQ As Boolean
        Dim RR As Boolean
        Dim ST As Boolean
        Dim TT As Boolean
        Dim StimmeFrei As Boolean
        Dim StrichPos As Integer
        Dim SuchPos As Integer
        Dim TaktNr As Integer
        Dim TaktNrAlt As Integer
        Dim TaktartAlt As Integer
        Dim TonartAlt As Integer
        Dim NotenwertAlt As Integer
        Dim TeilAlt As Integer
        Dim StavesAnzahl As Integer
        Dim SchluesselNr As Integer
        Dim VersZeile As Integer
        Dim TriolenNoten As Integer
        Dim Bassschluessel As Integer
        Dim BasstaktMax As Integer
        Dim Bassort As Integer
        Dim ReferenzBass As Integer
        Dim AlterWert As Integer
        Dim TaktartWert As Integer
        Dim WDpos As Integer
        Dim BinPos As Integer
        Dim DivisionWert As Single
        Dim DurationInteger As Integer
        Dim VersPos As Integer
        Dim XMLalterSlur As String = ""
        Dim XMLname As String = ""
        Dim XMLwert As String = ""
        Dim XMLalterStep As String = ""
        Dim XMLalterOctave As String = ""
        Dim XMLakkordStep As String = ""
        Dim XMLakkordKind As String = ""
        Dim VersNummer As String = ""
        Dim VersString As String = ""
        Dim XMLaktKeyword As String = ""
        Dim TaktartUnbekannt As String = ""
        Dim TonartText As String = ""
        ' Written with the clef number as index but read at "/note" with the staff number Z, so a
        ' staff's sign is found only when both numbers agree; a clef number above 10 throws and
        ' lands in the Catch.
        Dim XMLakkordtonArray(10) As String 'Schlüssel-Zeichen je Schlüsselnummer

        'Überschrift hinzufügen, wenn kein Titel definiert wird
        XML_Titel = "Titel ?"
        XML_Komponist = "Komponist ?"

        '2D-Arrays löschen
        XML_ArrayLöschen()

        'Bass - Array löschen
        XML_ArrayBassLöschen()

        'Statistik - Array löschen
        If XML_StatistikAktiv = True Then
            ' Only the statistics run zeroes the counts; the decode run keeps what a statistics
            ' run left behind, because it reads those clef classes and voice counts to route
            ' notes.
            Array.Clear(XML_Statistik, 0, XML_Statistik.Length)
        End If

        'Hinweis auf Akkorde zurücksetzen
        XML_AkkordeVorhanden = False

        'Hinweis auf Bass-Noten zurücksetzen
        XML_BassNotenVorhanden = False

        'Meldung generieren, wenn Parameter fehlen
        HH = False 'Violinschlüssel
        ST = False 'Keine Taktart
        II = True 'Taktart ist bekannt

        LL = True 'Tonart in Arrayvorgabe vorhanden
        JJ = True 'Es wird nur erste und zweite Stimme eingelesen
        NN = False 'Melodie-Daten zu gross

        SchluesselNr = 0
        ' -1 means no measure seen yet; the first recorded measure number replaces it, and the end
        ' number follows every later one.
        XML_TaktNummerAnfang = -1

        TeilAlt = 0

        K = 0
        ' First pass: header data and the list of part ids only, no notes.
        For I = 1 To XML_StückArrayMax
            XMLname = XML_StückArray(I, 0)
            XMLwert = XML_StückArray(I, 1)

            Select Case XMLname
                Case "work-title"
                    If XMLwert <> "" Then XML_Titel = XMLwert
                Case "creator"
                    If XMLwert <> "" Then XML_Komponist = XMLwert
                Case "score-part"
                    If XMLwert <> "" Then
                        ' At most 10 part ids are kept; an eleventh or later id overwrites slot 10
                        ' and sets RR, so with 12 parts slot 10 holds the twelfth id.
                        If K < 10 Then
                            K += 1
                        Else
                            RR = True
                        End If
                        XML_TeilListe(K) = XMLwert
                    End If
                Case "sign"
                    If XMLwert = "G" Then
                        HH = True
                    End If
                Case "beats"
                    If XMLwert <> "" Then ST = True
                Case "staves"
                    If XMLwert <> "" Then StavesAnzahl = XMLwert
            End Select

        Next
        XML_TeilListeMax = K

        'Statistik-Array aufnehmen
        If XML_StatistikAktiv = True Then
            For K = 1 To XML_TeilListeMax
                ' Level 0 of staff 0 marks each part's first staff as melody by default; the
                ' "/note" handling may overwrite it with 2 when that staff has an F clef.
                XML_Statistik(K, 0, 0) = 1
            Next
        End If

        'Fehler-Message generieren
        If XML_StatistikAktiv = False Then

            'Fehler-Message generieren
            If HH = False Then MsgBox(frmZitherSprache.UebersetzenSatz("Keine Noten im Violinschlüssel!"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Fehler"))
            ' A missing time signature is only reported here; the open-measure switch is set in
            ' the same branch and so only outside statistics mode.
            If ST = False Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Taktart fehlt!") + vbCrLf + frmZitherSprache.UebersetzenSatz("--> Es wird auf Offener Takt (1/1) geschaltet"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Fehler"))
                XML_TaktartOffen = True
            End If
            If RR = True Then MsgBox(frmZitherSprache.UebersetzenSatz("Zuviele Teile !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Fehler"))

        End If

        ' Slot 0 of the melody, bass and verse arrays stays unused; each counter always points at
        ' the next free slot.
        V = 1 : J = 1 : VersZeile = 1

        'Initialisten
        EE = 0 '                                         Zeitwert löschen
        KK = False  '                                    True = Pause
        TaktartAlt = 0  '                                Letzte Taktart
        ' Keys are clamped to -4..4 further down, so 10 never matches and the first "fifths" token
        ' is always recorded.
        TonartAlt = 10 '                                 Letzte Tonart
        ' Starting at -1 lets a pickup measure numbered 0 pass the "greater than previous" test.
        TaktNr = -1 '                                    Aktuelle Taktnummer
        TaktNrAlt = -1 '                                 Letzte Taktnummer
        PP = False '                                     Akkord-Note
        NotenwertAlt = 0 '                               Letzter Notenwert
        Z = 0 '                                          Staff-Zahl
        Y = 0 '                                          Ending-Wert löschen
        AA = 0 '                                         Wiederholungszeichen invisible löschen
        R = 0 '                                          Bindebogen-Wert löschen
        WDpos = 0 '                                      Bogen-Anfang löschen
        BB = 0 '                                         Dynamicsschlüssel löschen
        TaktartUnbekannt = ""
        TeilAlt = 0
        ' Second pass: every token updates state, and "/note" writes one note, rest or chord
        ' member.
        For I = 1 To XML_StückArrayMax
            XMLname = XML_StückArray(I, 0)
            XMLwert = XML_StückArray(I, 1)

            ' Each token is guarded on its own: a failed implicit conversion (for example a
            ' non-numeric value put into an Integer) skips only that token, with a prompt in
            ' decode mode and silently in statistics mode.
            Try

                Select Case XMLname
                    Case "part"
                        If XMLwert <> "" Then
                            ' M becomes the last matching index; an id not in the list leaves M at
                            ' its previous value.
                            For K = 1 To XML_TeilListeMax
                                If XMLwert = XML_TeilListe(K) Then M = K
                            Next
                            ' State is reset only when the part actually changes. V is not reset,
                            ' so a second melody part appends after the first part's slots.
                            If M <> TeilAlt Then
                                If M = XML_MelodieTeilNummer1 Or M = XML_MelodieTeilNummer2 Then
                                    VersZeile = 1 : EE = 0 : KK = False : TaktartAlt = 0 : TonartAlt = 10 : TaktNr = -1 : TaktNrAlt = -1 : PP = False : NotenwertAlt = 0 : Z = 0 : Y = 0 : AA = 0 : R = 0 : WDpos = 0
                                End If
                                If M = XML_BassTeilNummer Then
                                    ' With NotenwertAlt at 0 and PP set, the first bass note
                                    ' starts at time 0 and is stored from bass slot 1 again.
                                    J = 1 : EE = 0 : Bassort = -1 : ReferenzBass = -1 : PP = True : NotenwertAlt = 0 : Z = 0
                                End If
                                TeilAlt = M
                            End If
                        End If
                    Case "clef"
                        If XMLwert <> "" Then SchluesselNr = XMLwert
                    Case "sign"
                        XMLaktKeyword = XMLwert
                        ' Remembers the clef sign (e.g. "G" or "F") under the clef number read
                        ' just before it.
                        XMLakkordtonArray(SchluesselNr) = XMLwert
                    Case "staff"
                        If XMLwert <> "" Then Z = XMLwert
                        ' Without a numbered clef the sign sits at index 0, so staff 1 is folded
                        ' to 0 to find it.
                        If SchluesselNr = 0 Then If Z = 1 Then Z = 0
                    Case "divisions"
                        If XMLwert <> "" Then U = XMLwert
                        ' Scales durations so a quarter becomes 8: with 2 divisions per quarter,
                        ' DivisionWert is 4. A zero divisions value keeps the previous factor.
                        If U > 0 Then DivisionWert = 8 / U 'Umrechnung auf achtel Note
                    Case "fifths" 'Vorzeichenanzahl (+= Kreuz; -= bee)
                        If XMLwert <> "" Then
                            W = XMLwert
                            ' Bassschluessel keeps the raw value for the bass arrays, before the
                            ' melody clamp below.
                            Bassschluessel = W
                        End If
                        ' Keys with more than four accidentals clear LL; the first such value is
                        ' kept in BasstaktMax for the final message, and the melody gets W = 0.
                        ' For example, fifths 6 reports "Fis" and stores key 0.
                        If W > 4 Or W < -4 Then
                            LL = False
                            If BasstaktMax = 0 Then BasstaktMax = W
                            W = 0
                        End If
                        ' A key is written only when it changes, at the melody slot the next note
                        ' will take.
                        If W <> TonartAlt Then
                            XML_TonartWechsel(V) = W
                            TonartAlt = W
                        End If
                    Case "beats" 'Erste Ziffer der Taktart
                        If XMLwert <> "" Then S = XMLwert
                    Case "beat-type" 'Zweite Ziffer der Taktart
                        If XMLwert <> "" Then
                            ' Beats and beat-type are packed as tens and units: 3 and 4 give 34;
                            ' TaktartWert keeps this raw code for the bass.
                            S = S * 10 + CInt(XMLwert)
                            TaktartWert = S
                        End If
                        Select Case S
                            ' Accepted codes are 2/4, 3/4, 3/8, 4/4, 6/8 and 9/8; 2/2 is stored as
                            ' 4/4 and 4/8 as 2/4.
                            Case 24, 34, 38, 44, 68, 98
                            Case 22
                                S = 44
                            Case 48
                                S = 24
                            Case Else
                                II = False
                                ' Only the first unknown signature is kept for the message,
                                ' rebuilt by splitting the code: 54 gives "5/4 ".
                                If TaktartUnbekannt = "" Then TaktartUnbekannt = Math.Floor(S / 10) & "/" & S - Math.Floor(S / 10) * 10 & " "
                        End Select
                        ' As with keys, a time signature is recorded only when it differs from the
                        ' last one.
                        If S <> TaktartAlt Then
                            XML_TaktartWechsel(V) = S
                            TaktartAlt = S
                        End If
                    Case "measure"
                        If XMLwert <> "" Then
                            TaktNr = XMLwert
                            Bassort = XMLwert
                            ' A new measure restarts the tuplet note counter.
                            BinPos = 0
                        End If
                        ' Only increasing measure numbers are stored, so the same measure met
                        ' again in another staff or part is not recorded twice.
                        If TaktNr > TaktNrAlt Then
                            XML_TaktNummer(V) = TaktNr
                            TaktNrAlt = TaktNr
                            If XML_TaktNummerAnfang = -1 Then XML_TaktNummerAnfang = TaktNr
                            XML_TaktNummerEnde = TaktNr
                        End If
                    Case "duration"
                        If XMLwert <> "" Then
                            ' Worked units: with 2 divisions, a quarter (2) becomes 8, an eighth
                            ' 4, a sixteenth 2 and a 32nd 1. The result is rounded to Integer, and
                            ' a result of 1 is raised to 2, which turns 32nds into sixteenths and
                            ' flags TT.
                            DurationInteger = CInt(XMLwert) * DivisionWert
                            If DurationInteger = 1 Then
                                DurationInteger = 2
                                TT = True '1/32-Note gefunden
                            End If
                        End If
                    Case "/forward"
                        ' Forward and backup move the running time by the duration read inside
                        ' that element, without creating a slot.
                        EE += DurationInteger
                    Case "/backup"
                        EE -= DurationInteger
                    Case "rest/", "rest" 'Pause
                        KK = True
                    Case "/rest" 'Pause
                        KK = True
                    Case "voice" 'Stimme
                        If XMLwert <> "" Then T = XMLwert
                        ' In the second melody part voice 1 is renumbered to 2, so that part fills
                        ' the second voice.
                        If M = XML_MelodieTeilNummer2 Then If T = 1 Then T = 2
                    Case "step"
                        XMLalterStep = XMLwert
                    Case "octave"
                        XMLalterOctave = XMLwert
                    Case "accidental"
                        ' These codes end up in XML_ZeichenWert for pitched notes; natural uses
                        ' -2.
                        If XMLwert = "flat" Then X = -1  'bee   --> b = flat = -1
                        If XMLwert = "sharp" Then X = 1  'Kreuz  --> # = sharp = 1
                        If XMLwert = "natural" Then X = -2
                    Case "alter"
                        If XMLwert <> "" Then AlterWert = XMLwert
                    Case "tie" 'Bindebogen
                        ' 101 marks a tie start; voice 2 stores it as 102 when the note is
                        ' written.
                        If XMLwert = "start" Then R = 101
                    Case "slur" 'Bogen
                        SuchPos = XMLwert.IndexOf("sta")
                        If SuchPos > -1 Then
                            If Len(XMLwert) > 3 Then
                                ' The key joins the value's fourth character with the current
                                ' step, octave and voice, so a stop matches only on a note of the
                                ' same pitch and voice.
                                XMLalterSlur = XMLwert.Substring(3, 1) & XMLalterStep & XMLalterOctave & T
                                WDpos = V
                            End If
                        End If
                        SuchPos = XMLwert.IndexOf("sto")
                        If SuchPos > -1 Then
                            If Len(XMLwert) > 3 Then
                                ' A matching stop marks the start slot with 101 only on melody
                                ' staves and only if fewer than six slots lie between them. A
                                ' start at V 20 and a stop at 23 marks slot 20; a stop at 27 drops
                                ' it.
                                If XMLwert.Substring(3, 1) & XMLalterStep & XMLalterOctave & T = XMLalterSlur Then
                                    If M = XML_MelodieTeilNummer1 Or M = XML_MelodieTeilNummer2 Then

                                        If Z > 6 Then Z = 6
                                        If XML_Statistik(M, Z, 0) = 1 Then
                                            If V - WDpos < 6 Then
                                                If WDpos > 0 Then
                                                    XML_Bindebogen(WDpos) = 101
                                                    WDpos = 0
                                                End If
                                            Else
                                                WDpos = 0
                                            End If
                                        End If

                                    End If
                                End If
                            End If
                        End If
                    Case "root-step"
                        ' Chord roots are turned into German note names; B becomes H first, so the
                        ' alteration step below can tell B-flat apart.
                        XMLakkordStep = XMLwert
                        'Sonderfall H --> B
                        If XMLwert = "B" Then XMLakkordStep = "H"
                        XMLakkordKind = "" 'Akkord-Art löschen
                    Case "root-alter"
                        'Sonderfälle
                        If XMLakkordStep = "H" And XMLwert = "-1" Then XMLakkordStep = "B"
                        If XMLakkordStep = "E" And XMLwert = "-1" Then XMLakkordStep = "Es"
                        If XMLakkordStep = "A" And XMLwert = "-1" Then XMLakkordStep = "As"
                        If XMLakkordStep = "D" And XMLwert = "-1" Then XMLakkordStep = "Des"
                        If XMLakkordStep = "F" And XMLwert = "1" Then XMLakkordStep = "Fis"
                        If XMLakkordStep = "C" And XMLwert = "1" Then XMLakkordStep = "Cis"
                        If XMLakkordStep = "G" And XMLwert = "1" Then XMLakkordStep = "Gis"
                    Case "kind"
                        XMLakkordKind = XMLwert
                    Case "repeat"
                        ' Forward adds 104 and backward sets 105, so backward followed by forward
                        ' before the next note gives 209.
                        If XMLwert = "forward" Then AA += 104 'Wiederholungszeichen invisible öffnen
                        If XMLwert = "backward" Then AA = 105 'Wiederholungszeichen invisible schliessen
                    Case "ending"
                        If XMLwert <> "" Then
                            FF = XMLwert.IndexOf("1")
                            ' Any ending value containing "1" counts as first ending (so "1, 2"
                            ' too); all others count as second ending.
                            If FF > -1 Then XMLwert = "1" Else XMLwert = "2"
                            If CInt(XMLwert) = 1 Then Y = 121
                            If CInt(XMLwert) = 2 Then Y = 122
                        End If
                    Case "tuplet" 'triolen
                        ' Start sets 1 and stop sets 10; each tuplet note then counts up, and the
                        ' count is cleared at 10 or more, so the note carrying the stop is still
                        ' treated as a tuplet note.
                        If XMLwert = "start" Then BinPos = 1
                        If XMLwert = "stop" Then BinPos = 10
                    Case "lyric"
                        If XMLwert <> "" Then
                            ' A one-character value is taken as the verse number; longer values
                            ' fall back to verse 1.
                            If Len(XMLwert) > 1 Then
                                VersPos = 1
                            Else
                                VersPos = XMLwert
                            End If
                        End If
                    Case "syllabic"
                        VersNummer = XMLwert
                    Case "text"
                        VersString = XMLwert
                    Case "/lyric"
                        ' Syllables marked begin or middle keep no trailing space so they join the
                        ' next syllable; "end" gets a space.
                        If VersNummer <> "single" Then
                            If VersNummer = "end" Then
                                VersString &= " "
                            End If
                        Else
                            ' For a single word containing a hyphen, up to two spaces are removed.
                            ' Without a hyphen, double spaces are collapsed and a space is
                            ' appended if none is left, so "Herz" becomes "Herz ".
                            FF = VersString.IndexOf(" ", 0)
                            StrichPos = VersString.IndexOf("-", 0)
                            If StrichPos > -1 Then
                                If FF > -1 Then
                                    VersString = VersString.Remove(FF, 1)
                                    FF = VersString.IndexOf(" ", 0)
                                    If FF > -1 Then VersString = VersString.Remove(FF, 1)
                                End If
                            Else
                                Do
                                    FF = VersString.IndexOf("  ", 0)
                                    If FF > -1 Then VersString = VersString.Remove(FF, 1)
                                Loop Until FF = -1
                                FF = VersString.IndexOf(" ", 0)
                                If FF = -1 Then VersString &= " "
                            End If
                        End If
                        Select Case VersPos
                            Case 1 : XML_Strophe1(VersZeile) = VersString
                            Case 2 : XML_Strophe2(VersZeile) = VersString
                            Case 3 : XML_Strophe3(VersZeile) = VersString
                            Case 4 : XML_Strophe4(VersZeile) = VersString
                            Case 5 : XML_Strophe5(VersZeile) = VersString
                        End Select
                        ' One shared row counter moves on after every stored syllable of any verse
                        ' 1 to 5, and stops near the array end.
                        If VersPos >= 1 And VersPos <= 5 Then
                            If VersZeile < XML_Strophe1.Length - 2 Then VersZeile += 1
                        End If
                    Case "chord/"
                        ' Chord members share the previous note's start time, because the pending
                        ' duration is not added for them.
                        PP = True
                    Case "actual-notes"
                        If XMLwert <> "" Then TriolenNoten = XMLwert
                    Case "normal-notes"
                        ' GG is the time factor of the tuplet: 3 in the time of 2 gives 1.5.
                        If XMLwert <> "" Then GG = TriolenNoten / CInt(XMLwert)
                    Case "/dynamics"
                        ' The checks run in order so the later ones win: "p" gives 116, any "f"
                        ' gives 118, and "mf" ends as 117; "ff" stays 118.
                        SuchPos = XMLwert.IndexOf("p")
                        If SuchPos > -1 Then BB = 116
                        SuchPos = XMLwert.IndexOf("f")
                        If SuchPos > -1 Then BB = 118
                        SuchPos = XMLwert.IndexOf("mf")
                        If SuchPos > -1 Then BB = 117
                    Case "/notations" 'Fermate
                        If XMLwert = "Fermata" Then BB = 119
                    Case "/note" 'Note fertig eingelesen --> hier wird die ganze Musik reingetan
                        ' Statistics flush: classifies staves by clef and counts pitched notes per
                        ' voice and rests at voice plus 10.
                        If XML_StatistikAktiv = True Then
                            ' The bounds keep the indices inside XML_Statistik; rest counts reach
                            ' index 18.
                            If M < 10 And Z < 6 And T < 9 Then
                                'Melodie und Bass erkennen
                                If XMLakkordtonArray(Z) = "G" Then
                                    XML_Statistik(M, Z, 0) = 1
                                    If XML_MelodieTeilNummer1 = 0 Then XML_MelodieTeilNummer1 = M
                                End If
                                If XMLakkordtonArray(Z) = "F" Then
                                    XML_Statistik(M, Z, 0) = 2
                                    XML_BassNotenVorhanden = True
                                    If XML_BassTeilNummer = 0 Then XML_BassTeilNummer = M
                                End If
                                'Wert addieren
                                If T > 0 And XMLalterStep <> "" Then
                                    XML_Statistik(M, Z, T) += 1
                                End If
                                'Pause addieren
                                If T > 0 And KK = True Then
                                    XML_Statistik(M, Z, T + 10) += 1
                                End If
                            End If
                            'Akkorde vorhanden
                            If XMLakkordStep <> "" Then XML_AkkordeVorhanden = True
                        Else
                            ' OO records whether this note filled the current melody slot; V moves
                            ' on only then.
                            OO = False
                            'Zeitwert addieren, ausser bei Akkord-Noten
                            If PP = False Then EE += NotenwertAlt
                            NotenwertAlt = DurationInteger 'Notenwert merken
                            If Z > 6 Then Z = 6
                            'BASS
                            If M = XML_BassTeilNummer Then
                                ' Only staves classed as bass (2) are written, together with the
                                ' raw key and time codes.
                                If XML_Statistik(M, Z, 0) = 2 Then
                                    XML_BassTonart(J) = Bassschluessel
                                    If Bassort > ReferenzBass Then
                                        XML_BassTaktNummer(J) = Bassort
                                        ReferenzBass = Bassort
                                    End If
                                    XML_BassZeitTakt(J) = EE
                                    XML_BassNote(J) = XMLalterStep
                                    XML_BassVorzeichen(J) = AlterWert
                                    XML_BassTaktArt(J) = TaktartWert
                                    ' When the bass arrays are full, J stays put, the last slot is
                                    ' overwritten and QQ reports it at the end.
                                    If J < XML_BassTonart.Length - 2 Then
                                        J += 1
                                    Else
                                        QQ = True
                                    End If
                                End If
                            End If

                            'MELODIE
                            If M = XML_MelodieTeilNummer1 Or M = XML_MelodieTeilNummer2 Then
                                If XML_Statistik(M, Z, 0) = 1 Then

                                    'Stimmen sortieren
                                    If T = 0 Or T > 2 Then
                                        'tauschen = erste Stimme muss vor der zeite kommen
                                        StimmeFrei = True
                                        ' Voice 0 or above 2 is reassigned from the statistics
                                        ' counts: to 1 if no staff 0 to 6 of this part has voice-1
                                        ' notes or rests, else to 2 if voice 2 is empty, else it
                                        ' stays and is skipped.
                                        K = 0
                                        Do
                                            If XML_Statistik(M, K, 1) > 0 Or XML_Statistik(M, K, 11) > 0 Then
                                                StimmeFrei = False
                                            End If
                                            K += 1
                                        Loop Until K > 6
                                        If StimmeFrei = True Then T = 1
                                        StimmeFrei = True
                                        K = 0
                                        Do
                                            If XML_Statistik(M, K, 2) > 0 Or XML_Statistik(M, K, 12) > 0 Then
                                                StimmeFrei = False
                                            End If
                                            K += 1
                                        Loop Until K > 6
                                        If StimmeFrei = True And T <> 1 Then T = 2
                                        If M = XML_MelodieTeilNummer2 And T = 1 Then T = 2
                                    End If
                                    'Nur 1.+2. Stimme aufnehmen - Stimme zur Seite schieben
                                    If T > 2 Then JJ = False
                                    'Spezialzeichen hochschreiten
                                    If BB = 119 Then XML_NeueZeichen(V) = BB
                                    If BB >= 116 And BB <= 118 Then
                                        If XML_NeueZeichen(V) = 0 Then XML_NeueZeichen(V) = BB
                                    End If
                                    'Noten durchsortieren
                                    If KK = True Then 'Pause-Takte eingeben
                                        ' For rests, XML_ZeichenWert holds the duration instead of
                                        ' an accidental, and the start time goes to XML_ZeitTakt1
                                        ' even for voice 2.
                                        If T < 3 Then
                                            XML_Stimme(V) = T
                                            OO = True
                                            XML_ZeichenWert(V) = DurationInteger
                                            XML_ZeitTakt1(V) = EE
                                        End If
                                    Else 'Normale Note mit Wert
                                        'Triolen berechnen
                                        If XMLalterStep <> "" And T < 3 Then
                                            ' Example: a triplet eighth scales to about 2.67,
                                            ' rounded to 3; times 1.5 gives 4.5, stored as 4 and
                                            ' marked 51.
                                            If BinPos > 0 Then
                                                XML_NotenWert(V) = DurationInteger * GG
                                                XML_Triolen(V) = 51
                                                BinPos += 1
                                                If BinPos >= 10 Then BinPos = 0
                                            Else
                                                XML_NotenWert(V) = DurationInteger
                                            End If
                                        End If
                                        ' A voice above 2 is written here but leaves OO false, so
                                        ' the next note overwrites this slot.
                                        XML_Stimme(V) = T
                                        If T = 1 Then
                                            OO = True
                                            XML_ZeitTakt1(V) = EE
                                            If R > 0 Then
                                                XML_Bindebogen(V) = R
                                            End If
                                            XML_ZeichenWert(V) = X
                                        End If
                                        If T = 2 Then
                                            XML_ZeitTakt2(V) = EE
                                            OO = True
                                            If R > 0 Then
                                                XML_Bindebogen(V) = R + 1
                                            End If
                                            XML_ZeichenWert(V) = X
                                        End If
                                        ' The position is the first table row whose step and
                                        ' octave both match; with no match the slot keeps its
                                        ' previous value.
                                        For K = 1 To XML_NotenPosMax
                                            If XMLalterStep = XML_NotenPos(K, 1) Then
                                                If XMLalterOctave = XML_NotenPos(K, 2) Then
                                                    XML_NotenPosition(V) = K
                                                    Exit For
                                                End If
                                            End If
                                        Next
                                    End If

                                    'Akkorde reinschreiben
                                    If XMLakkordStep <> "" Then
                                        ' Chord symbols are attached to the melody slot of the
                                        ' note they precede, unless the bass-test flag is on.
                                        If XML_BassNotenDekoderTestAktiv = False Then
                                            XML_AkkordeVorhanden = True
                                            XML_Akkord(V) = XMLakkordStep
                                            'Moll erkennen
                                            If XMLakkordKind <> "" Then
                                                ' A kind of "m" or one starting with "mi" (e.g.
                                                ' "minor-seventh") gives 109; "major" does not
                                                ' match.
                                                If Len(XMLakkordKind) = 1 Then
                                                    If XMLakkordKind.Substring(0, 1) = "m" Then XML_Spezial(V) = 109
                                                Else
                                                    If XMLakkordKind.Substring(0, 2) = "mi" Then XML_Spezial(V) = 109
                                                End If
                                            End If
                                        End If
                                    End If

                                    'Takt schliessen
                                    If AA > 0 Or Y > 0 Then
                                        ' A backward repeat on a first ending is stored as a
                                        ' second ending, and the 209 case drops the ending. For
                                        ' example, forward 104 plus ending 1 (121) stores 225.
                                        If AA = 105 And Y = 121 Then Y = 122
                                        If AA = 209 Then Y = 0
                                        XML_WiederholzeichenSchluss(V) = AA + Y
                                    End If

                                    ' When the melody arrays are full, NN is set and the whole
                                    ' token loop stops.
                                    If V < XML_NotenWert.Length - 2 Then
                                        If OO = True Then V += 1
                                    Else
                                        NN = True
                                        Exit For
                                    End If

                                End If
                            End If
                        End If

                        'Variablen löschen
                        DurationInteger = 0 : KK = False : X = 0 : R = 0 : T = 0
                        XMLakkordStep = "" : XMLakkordKind = ""
                        PP = False : Z = 0 : XMLalterStep = "" : AlterWert = 0 : BB = 0 : VersPos = 0
                        VersString = "" : VersNummer = "" : Y = 0 : AA = 0
                End Select

                ' The bar shows how many melody slots are filled so far.
                frmZither.ProgressBar1.Value = V

            Catch ex As Exception
                If XML_StatistikAktiv = False Then
                    ' Decode mode shows the token and its line in the source file; No sets
                    ' XML_Abbruch and leaves the loop, and Yes continues with the next token.
                    If MsgBox(frmZitherSprache.UebersetzenWort("XML-Dekodier-Fehler !") & vbCrLf & "Error: " & ErrorToString() & vbCrLf & "Name=" & XMLname & " : Value=" & XMLwert & vbCrLf & frmZitherSprache.UebersetzenSatz("Zeile in der Datei") & "(.xml)=" & XML_DateiZeileNummer(I) & vbCrLf & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Wollen sie trotzdem weitermachen?"), MsgBoxStyle.YesNo + MsgBoxStyle.Critical, frmZitherSprache.UebersetzenWort("XML-Fehler")) = MsgBoxResult.No Then
                        XML_Abbruch = True : Exit For
                    End If
                End If
            End Try

        Next

        ' V and J point one past the last filled slot, so three stored notes give 4.
        XML_StückBildMax = V 'Group Zählung
        ' Number of syllables stored, since the counter starts at 1.
        XML_StrophenMax = VersZeile - 1
        XML_BassMax = J

        'Fehlermessage
        If XML_StatistikAktiv = False Then
            If JJ = False Then MsgBox(frmZitherSprache.UebersetzenSatz("Es werden nur die Noten der ersten und zweiten Stimme eingelesen!"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Fehler"))
            If II = False Then MsgBox(TaktartUnbekannt & " " & frmZitherSprache.UebersetzenSatz("ist keine bekannte Taktart vom Zitherprogramm!"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Fehler"))
            ' BasstaktMax holds the first too-large key, which picks the key name shown; values
            ' outside ±5..7 leave the name empty.
            If LL = False Then
                If BasstaktMax = 5 Then TonartText = frmZitherSprache.UebersetzenWort("H") & " (#####)  "
                If BasstaktMax = 6 Then TonartText = frmZitherSprache.UebersetzenWort("Fis") & " (######)  "
                If BasstaktMax = 7 Then TonartText = frmZitherSprache.UebersetzenWort("Cis") & " (#######)  "
                If BasstaktMax = -5 Then TonartText = frmZitherSprache.UebersetzenWort("Des") & " (bbbbb)  "
                If BasstaktMax = -6 Then TonartText = frmZitherSprache.UebersetzenWort("Ges") & " (bbbbbb)  "
                If BasstaktMax = -7 Then TonartText = frmZitherSprache.UebersetzenWort("Ces") & " (bbbbbbb)  "
                MsgBox(TonartText & frmZitherSprache.UebersetzenSatz("ist keine bekannte Tonart vom Zitherprogramm!") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> Tonart-Vorzeichen werden gelöscht"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("XML-Fehler"))
            End If
            If NN = True Then
                ' Cancel in these size and 1/32 prompts sets XML_Abbruch; OK keeps the data
                ' decoded so far.
                If MsgBox(frmZitherSprache.UebersetzenSatz("Die dekodierten Melodie-Daten sind zu gross !"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, frmZitherSprache.UebersetzenWort("XML-Fehler")) = MsgBoxResult.Cancel Then XML_Abbruch = True
            End If
            If QQ = True Then
                If MsgBox(frmZitherSprache.UebersetzenSatz("Die dekodierten Bass-Daten sind zu gross !"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, frmZitherSprache.UebersetzenWort("XML-Fehler")) = MsgBoxResult.Cancel Then XML_Abbruch = True
            End If
            If TT = True Then
                If MsgBox(frmZitherSprache.UebersetzenSatz("Die 1/32-Noten werden zu 1/16-Noten geändert !") + vbCrLf + vbCrLf + frmZitherSprache.UebersetzenSatz("--> Die falschen Takte werden beim Zitherblatt generieren gezeigt"), MsgBoxStyle.Exclamation + MsgBoxStyle.OkCancel, frmZitherSprache.UebersetzenWort("XML-Fehler")) = MsgBoxResult.Cancel Then XML_Abbruch = True
            End If
        End If

    End Sub

End Module
