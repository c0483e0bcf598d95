''' <summary>
''' Derives accompaniment chord symbols and a generated second voice for the score held in the
''' shared NotenBild rows, reaching rows through Sort. AkkordGenerator normalizes each voice-1 row
''' to a tone 1..12 and looks up coded interval candidates. It then splits the piece into segments
''' at chord-measure starts and beat entries, weights the candidates and writes the best chord per
''' segment as new rows. ZweitStimmeGenerator reads the chords already attached to notes, picks a
''' second-voice tone per note from a table, works out accidentals per measure and appends the notes
''' before relayout. Both append at pNotenBild and then raise pNotenBildMax, and both fill their
''' lookup tables before using them.
''' </summary>
Module ZitherAkkordGenerator
    Sub AkkordGenerator()
        ' Resets the error marks so that only segments left unresolved by this run are highlighted
        ' later by AkkordeAusgeben.
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length) ' 'Fehlerzeilen löschen
        ' MidiNormiert folds pitches into the octave MidiAnfangTonC..MidiAnfangTonC+11, so this
        ' base must be set before AkkGeniNotenbildFüllen runs. Example: MIDI 62 with key offset 0
        ' is above 59, drops to 50 and becomes tone 50-48+1 = 3.
        MidiAnfangTonC = 48
        If AkkordGeneratorAnzeige > 1 Then AkkordGeneratorAnzeige = 1
        Dim xSpalte As Integer
        Dim pNotenBild2Stimme As Integer
        ' Counts rows whose code in column 4 lies in 65..72 or 75..82. These ranges hold every
        ' value of AkkordBuchstabenArray and are the ones AkkordeEntfernen removes. Reading by raw
        ' index is enough here because only a count is needed.
        For xSpalte = 1 To pNotenBildMax ' 'Notenbildmax = oberster Arrayplatz des NotenBild()
            Dim NB94 As Int16 ' 'Variablendefinition für Lesbarkeit!
            NB94 = NotenBild(xSpalte, 4)
            If (NB94 >= 65 And NB94 <= 72) Or (NB94 >= 75 And NB94 <= 82) Then
                pNotenBild2Stimme = pNotenBild2Stimme + 1
            End If
        Next

        ' With existing chords the user either cancels or has them removed first, so the new chord
        ' rows are not stacked on top of the old ones.
        If pNotenBild2Stimme > 0 Then
            If MsgBox(frmZitherSprache.UebersetzenSatz("Es sind schon Akkorde in diesem Stück!") & vbCrLf _
     & frmZitherSprache.UebersetzenSatz("--> Wollen sie diese Akkorde überschreiben?"), _
                        MsgBoxStyle.YesNo Or MsgBoxStyle.Information,
                        frmZitherSprache.UebersetzenWort("Akkorde einfügen")) = MsgBoxResult.No Then
                Exit Sub
            Else
                AkkordeEntfernen()

            End If
        End If

        ' The slash divides as floating point, so the ratio is fractional. Example: 30
        ' second-voice notes against 50 first-voice notes give 0.6, which is below 0.8, so the
        ' user must confirm. Second-voice tones become the partner tone in the interval lookup, so
        ' fewer of them leave more segments without a clear chord.
        If (AnzahlNotenStimme2 / AnzahlNotenStimme1) < 0.8 Then ' 'Prozentangabe zu wenig 2.Stimm-Noten; überstimmen?
            If MsgBox(frmZitherSprache.UebersetzenSatz("Es hat zuwenig 2.Stimme Noten, um alle Akkorde korrekt zu finden!") & vbCrLf _
     & frmZitherSprache.UebersetzenSatz("--> Wollen sie die Akkorde trotzdem einfügen?"), _
                        MsgBoxStyle.YesNo Or MsgBoxStyle.Information,
                        frmZitherSprache.UebersetzenWort("Akkorde einfügen")) = MsgBoxResult.No Then
                Exit Sub
            End If
        End If

        ZitherBlatt.TrioleMarkieren()

        SubRoutinen.ZeitTaktBerechnen()

        ' The four tables are refilled on every run before any lookup. AkkGeniNotenbildFüllen
        ' reads TonartOffsetArray, AkkordResultatSpeichern reads IntervallArray and
        ' BesterAkkordSuchen reads AkkordBuchstabenArray.
        TonartOffsetArrayFüllen()
        AkkordBuchstabenArrayFüllen()
        AkkordBuchstabenAnzeigeArrayFüllen()
        IntervallArrayFüllen()
        ' Writes per row the normalized voice-1 tone (column 1), the paired voice-2 tone (column
        ' 2) and the key offset (column 3) into AkkGeniNotenBildArray. Each following step reads
        ' what the previous one wrote, so the order of these calls must stay as it is.
        AkkGeniNotenbildFüllen()

        ' Carries a held voice-2 tone onto voice-1 rows that start under it, so those rows also
        ' get two-tone lookups.
        AkkGeniNotenBildErgänzen()

        ' Turns each row's tone pair into up to three coded candidates in
        ' AkkGeniNotenBildResultate.
        AkkordResultatSpeichern()

        ' Splits the rows into segments in AkkGeniStückArray; AkkordeGewichten and every step
        ' after it iterate over these segments.
        StückDatenSammeln()

        ' Converts the coded candidates into signed tones and numeric weights in columns 4 to 9 of
        ' AkkGeniNotenBildArray.
        AkkordeGewichten() ' 'Gewicht den Akkorden geben

        ' Fills AkkGeniStückArray column 4 (chord code) and column 5 (the 109 marker) for each
        ' segment it can resolve.
        AkkordeBestimmen()

        ' Appends the chosen chords as new NotenBild rows and marks the segments that stayed
        ' empty.
        AkkordeAusgeben()

    End Sub
    ''' <summary>
    ''' Walks the segments in order and appends a chord row at the x position of each segment's
    ''' first voice-1 note, skipping a chord equal to the last one written. ZeilenbruchZeitTakt
    ''' holds that last written code and starts at 0, so the first chosen chord is always written.
    ''' Example: segment chords 67, 67, 71 write only 67 and 71. The exception is a row coded 122
    ''' between three rows before the second segment's start and its first note: it resets the
    ''' memory, so 67 is written again.
    ''' </summary>
    Sub AkkordeAusgeben()

        Dim tStimme1, xSpalte, pTakt, pSortTakt As Integer
        Dim pAkkGeni As Integer
        Dim AkkordeAusgegeben As Boolean
        Dim ZeilenbruchZeitTakt, pFehlerNotenbildZeile As Integer
        Dim ZeilenbruchFehler As Boolean

        For pAkkGeni = 1 To pAkkGeniStückMax
            If AkkGeniStückArray(pAkkGeni, 4) > 0 Then ' 'Gewählter Akkord; es wird nur der 1.Akkord verwendet
                pSortTakt = AkkGeniStückArray(pAkkGeni, 3) ' '...gebrauchter Takt
                ' The scan window starts three rows before the segment's first row, clamped to row
                ' 1, and runs up to its first voice-1 note.
                If AkkGeniStückArray(pAkkGeni, 1) > 3 Then tStimme1 = AkkGeniStückArray(pAkkGeni, 1) - 3 Else tStimme1 = 1

                For pTakt = tStimme1 To pSortTakt '  'Teste; ob schon ein Begleit im Takt ist
                    If NotenBild(Sort(pTakt), 4) = 122 Then ZeilenbruchZeitTakt = 0 ' 'Zeilenwechsel in Stimme1
                Next

                If ZeilenbruchZeitTakt <> AkkGeniStückArray(pAkkGeni, 4) Then
                    ZeilenbruchZeitTakt = AkkGeniStückArray(pAkkGeni, 4)

                    ' The new row goes into the free slot pNotenBild and copies time, line and x
                    ' from the segment's first voice-1 note. Every chord uses the same fixed y,
                    ' NotenPosY(0)+8.
                    ZeitTaktArray(pNotenBild) = ZeitTaktArray(Sort(pSortTakt)) ' 'ZeitTakt übertragen
                    NotenBild(pNotenBild, 1) = NotenBild(Sort(pSortTakt), 1) ' 'Zeile
                    NotenBild(pNotenBild, 2) = NotenBild(Sort(pSortTakt), 2) ' 'X-Position
                    NotenBild(pNotenBild, 3) = NotenPosY(0) + 8 ' 'Akkord-Y
                    NotenBild(pNotenBild, 4) = AkkGeniStückArray(pAkkGeni, 4) ' 'Akkordname
                    NotenBild(pNotenBild, 5) = 0
                    NotenBild(pNotenBild, 6) = 0 ' 'Midi auf 0
                    NotenBild(pNotenBild, 7) = 0
                    NotenBild(pNotenBild, 9) = 0 ' 'Stimme
                    ' New rows map to themselves in Sort, so later Sort(...) lookups reach them
                    ' directly.
                    Sort(pNotenBild) = pNotenBild ' 'Sort ergänzen fü AkkordeSetzen (SUB)
                    ' The counter stops growing at SpeicherVoll; below it, every append moves to a
                    ' fresh slot.
                    If pNotenBild < SpeicherVoll Then pNotenBild = pNotenBild + 1 ' 'Notenzähler erhöhen
                    AkkordeAusgegeben = True
                    ' Column 5 is only ever set, to 109, by BesterAkkordSuchen when the winning
                    ' weight came from the negative-tone bucket. The marker becomes an extra row
                    ' just right of the chord letter.
                    If AkkGeniStückArray(pAkkGeni, 5) > 0 Then ' 'G-Moll
                        ZeitTaktArray(pNotenBild) = ZeitTaktArray(Sort(pSortTakt)) ' 'ZeitTakt übertragen
                        NotenBild(pNotenBild, 1) = NotenBild(Sort(pSortTakt), 1) ' 'Zeile
                        ' Codes above 72 get the larger x offset of 19 instead of 14, following
                        ' the existing note about those letters.
                        If AkkGeniStückArray(pAkkGeni, 4) > 72 Then ' '.H.-Akkorde, da die Buchstaben h c d e f g a nach unten gehen
                            NotenBild(pNotenBild, 2) = NotenBild(Sort(pSortTakt), 2) + 19 ' 'Moll
                        Else
                            NotenBild(pNotenBild, 2) = NotenBild(Sort(pSortTakt), 2) + 14 ' 'Moll
                        End If
                        NotenBild(pNotenBild, 3) = NotenPosY(0) + 8 ' 'Akkord-Y
                        NotenBild(pNotenBild, 4) = 109 ' 'Dur-Moll-Zeichen "-" von prAkkord()
                        NotenBild(pNotenBild, 5) = 0
                        NotenBild(pNotenBild, 6) = 0 ' 'Midi auf 0
                        NotenBild(pNotenBild, 7) = 0
                        NotenBild(pNotenBild, 9) = 0 ' 'Stimme
                        Sort(pNotenBild) = pNotenBild ' 'Sort ergänzen fü AkkordeSetzen (SUB)
                        If pNotenBild < SpeicherVoll Then pNotenBild = pNotenBild + 1 ' 'Notenzähler erhöhen
                    End If ' 'g-Moll
                End If
            End If
        Next pAkkGeni

        If AkkordeAusgegeben Then
            ' Only when at least one row was appended is the score end moved past the new rows and
            ' the document flagged as changed. When no chord was written, no error marks or
            ' message follow either.
            pNotenBildMax = pNotenBild - 1
            DatenGeändert = True
            StatusSpeichernUnter = "AkkEingefügt" ' 'Kommentar zum Speichern abändern
            NotenBlattErstellenNötig = True
            NotenBlattBearbeitenAktiv = True

            pFehlerNotenbildZeile = 0
            ZeilenbruchFehler = False
            For pAkkGeni = 1 To pAkkGeniStückMax
                ' A segment counts as failed when it has a first voice-1 note (column 3) but no
                ' chord. Each of its rows from column 1 to column 2 gets the error tag and its
                ' line, and the first failed line is kept for scrolling.
                If AkkGeniStückArray(pAkkGeni, 4) = 0 And AkkGeniStückArray(pAkkGeni, 3) > 0 Then
                    For xSpalte = AkkGeniStückArray(pAkkGeni, 1) To AkkGeniStückArray(pAkkGeni, 2)
                        NotenBildFehler(Sort(xSpalte)) = "AkkGeni"
                        NotenBildFehlerZeile(Sort(xSpalte)) = NotenBild(Sort(xSpalte), 1)
                        If pFehlerNotenbildZeile = 0 Then pFehlerNotenbildZeile = NotenBild(Sort(xSpalte), 1)
                        ZeilenbruchFehler = True
                    Next
                End If
            Next

            If ZeilenbruchFehler Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Es konnten nicht alle Akkorde bestimmt werden!") & vbCrLf _
     & frmZitherSprache.UebersetzenSatz("--> Diese Takte sind nach 'Ok' rot markiert"),
                        MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Akkorde einfügen"))
                ' Scrolls to the first failed line. If the scrollbar already shows that line,
                ' assigning the same Value would change nothing, so the sheet is redrawn from that
                ' line directly.
                If frmZither.VScrollBar1.Value <> pFehlerNotenbildZeile Then
                    frmZither.VScrollBar1.Value = pFehlerNotenbildZeile
                Else
                    ObersteZeile = pFehlerNotenbildZeile
                    Call NotenblattZeichnen(ObersteZeile)
                End If
            Else
                Call AnsichtOriginalEinschalten()
            End If
        End If

    End Sub
    ''' <summary>
    ''' Later successful calls overwrite earlier ones, since each If in the second pass runs without
    ''' checking column 4 again.
    ''' </summary>
    Sub AkkordeBestimmen()
        ' 'Bestimme die Akkorde; zuerst Takte mit sehr gutem Resultat
        ' 'Dannach die Notenbilder, die einen Einstiegston haben + den Vorher- oder Nachher-Takt
        ' 'Die Takte mit dem besten Gesamtresultat bekommen die Vorrang bei der Bestimmung der Akkorde.
        Dim pAkkGeni As Integer
        For pAkkGeni = 1 To pAkkGeniStückMax ' 'Akkord nur für den 1.Takt der Takteinheit ausrechnen, z.B. Einheit 1Einstieg/2Zählzeiten/3Zählzeiten.
            ' A variant-1 segment that is not followed by a variant-2 segment must exceed 40
            ' percent. Every other segment is first tried alone against the stricter 50 percent.
            ' Example: a winning share of 45 percent fills a lone variant-1 segment but leaves a
            ' variant-2 segment for the second pass.
            If AkkGeniStückArray(pAkkGeni, 6) = 1 And AkkGeniStückArray(pAkkGeni + 1, 6) < 2 Then ' 'Einheit 1Einstieg/2Zählzeiten
                Call BesterAkkordSuchen(pAkkGeni, pAkkGeni, pAkkGeni, 40)
            Else ' 'Einheit 1Einstieg/2Zählzeiten/3Zählzeiten
                Call BesterAkkordSuchen(pAkkGeni, pAkkGeni, pAkkGeni, 50)
            End If
        Next

        ' 'Leere Takte, welche nicht mit BesterAkkordSuchen() aufgefüllt wurden
        For pAkkGeni = 1 To pAkkGeniStückMax
            ' Only segments still without a chord but with a first voice-1 note are retried, by
            ' pooling their weights with neighbours of the same bar unit. Pairs (variants 1-2)
            ' need over 40 percent and triples (1-2-3) over 30 percent. Every matching If runs, so
            ' a later match overwrites an earlier one. For the first segment, pAkkGeni-1 is 0,
            ' whose column 6 is never written and stays 0.
            If AkkGeniStückArray(pAkkGeni, 4) = 0 And AkkGeniStückArray(pAkkGeni, 3) > 0 Then
                If AkkGeniStückArray(pAkkGeni, 6) = 1 And AkkGeniStückArray(pAkkGeni + 1, 6) = 2 And AkkGeniStückArray(pAkkGeni + 2, 6) < 3 Then ' 'Einheit 1Einstieg/2Zählzeiten
                    ' pTakt2 and pTakt3 name the same segment here, so the pooled rows span two
                    ' segments and both receive the chord.
                    Call BesterAkkordSuchen(pAkkGeni, pAkkGeni + 1, pAkkGeni + 1, 40)
                End If
                If AkkGeniStückArray(pAkkGeni - 1, 6) = 1 And AkkGeniStückArray(pAkkGeni, 6) = 2 And AkkGeniStückArray(pAkkGeni + 1, 6) < 3 Then ' 'Einheit 1Einstieg/2Zählzeiten
                    ' Here the current segment is the second of a pair that starts one segment
                    ' earlier.
                    Call BesterAkkordSuchen(pAkkGeni - 1, pAkkGeni, pAkkGeni, 40)
                End If

                If AkkGeniStückArray(pAkkGeni, 6) = 1 And AkkGeniStückArray(pAkkGeni + 1, 6) = 2 And AkkGeniStückArray(pAkkGeni + 2, 6) = 3 Then ' 'Einheit 1Einstieg/2Zählzeiten/3Zählzeiten
                    Call BesterAkkordSuchen(pAkkGeni, pAkkGeni + 1, pAkkGeni + 2, 30)
                End If
                If AkkGeniStückArray(pAkkGeni - 1, 6) = 1 And AkkGeniStückArray(pAkkGeni, 6) = 2 And AkkGeniStückArray(pAkkGeni + 1, 6) = 3 Then ' 'Einheit 1Einstieg/2Zählzeiten/3Zählzeiten
                    Call BesterAkkordSuchen(pAkkGeni - 1, pAkkGeni, pAkkGeni + 1, 30)
                End If
                If AkkGeniStückArray(pAkkGeni, 6) = 3 Then
                    ' A variant-3 segment is pooled with the two segments before it.
                    Call BesterAkkordSuchen(pAkkGeni - 2, pAkkGeni - 1, pAkkGeni, 30)
                End If

            End If
        Next pAkkGeni

    End Sub

    ''' <summary>
    ''' Pools the weights of all rows from the first row of pTakt1 to the last row of pTakt3. When
    ''' the strongest tone's share exceeds prozentLimite, it writes one chord code to all three
    ''' segment slots. Each of the three candidate sets is summed separately by tone 1..12 and by
    ''' sign into AkkGeniGewichtArray. The set with the largest single-tone weight wins, not the one
    ''' with the largest share.
    ''' </summary>
    Sub BesterAkkordSuchen(pTakt1 As Integer, pTakt2 As Integer, pTakt3 As Integer, prozentLimite As Integer)

        Dim x, pStimme1, pIntervall As Integer
        Dim GewichtSumme, höchsterGewichtTon, Ton As Integer
        Dim NBillID As Integer
        Dim toneinteit As Integer
        Dim AkkordVarianten(3, 4) As Integer
        Dim HighestGewicht As Integer
        Dim Prozentanteil As Integer
        Dim pAkkordVariante As Integer
        Dim pTonart As Integer

        ' Candidate sets 1, 2 and 3 use the column pairs 4/5, 6/7 and 8/9 of
        ' AkkGeniNotenBildArray, tone first and weight second, as written by AkkordeGewichten. The
        ' bucket table is cleared per set so the sets are compared independently.
        For pAkkordVariante = 1 To 3
            Array.Clear(AkkGeniGewichtArray, 0, AkkGeniGewichtArray.Length)
            toneinteit = pAkkordVariante * 2 + 2 ' 'Je nach Wechselrhythmus variiert die Position der Stimme1-Noten
            For x = AkkGeniStückArray(pTakt1, 1) To AkkGeniStückArray(pTakt3, 2)
                Ton = AkkGeniNotenBildArray(Sort(x), toneinteit)
                ' NBillID ends up as the key offset of the last row read. After the loops it turns
                ' the winning key-relative tone back into an absolute one.
                NBillID = AkkGeniNotenBildArray(Sort(x), 3)
                If Ton <> 0 Then
                    pStimme1 = 1

                    ' A negative tone goes into the second bucket for that tone, so the same tone
                    ' with either sign is counted separately.
                    If Ton < 0 Then
                        Ton = System.Math.Abs(Ton)
                        pStimme1 = 2
                    End If
                    AkkGeniGewichtArray(Ton, pStimme1) = AkkGeniGewichtArray(Ton, pStimme1) + AkkGeniNotenBildArray(Sort(x), toneinteit + 1) ' 'Gewichte aufsummieren
                End If
            Next

            ' The key of the line holding the first row of pTakt1 later decides which letter
            ' column is used.
            pTonart = Tonart(NotenBild(Sort(AkkGeniStückArray(pTakt1, 1)), 1))
            GewichtSumme = 0
            Prozentanteil = 0
            höchsterGewichtTon = 0
            pIntervall = 0
            ' Prozentanteil first collects the total of all 24 buckets. The strict greater-than
            ' keeps the earliest bucket on ties, scanning tones 1..12 with the positive bucket
            ' before the negative one.
            For Ton = 1 To 12
                For pStimme1 = 1 To 2
                    Prozentanteil = Prozentanteil + AkkGeniGewichtArray(Ton, pStimme1)
                    If AkkGeniGewichtArray(Ton, pStimme1) > GewichtSumme Then
                        GewichtSumme = AkkGeniGewichtArray(Ton, pStimme1)
                        höchsterGewichtTon = Ton
                        pIntervall = pStimme1
                    End If
                Next
            Next

            ' This guard also prevents dividing by a zero total, because höchsterGewichtTon stays
            ' 0 when there is no weight at all. Example: buckets of 30, 10 and 10 give a total of
            ' 50 and a share of CInt(100*30/50) = 60.
            If höchsterGewichtTon > 0 Then
                AkkordVarianten(pAkkordVariante, 1) = höchsterGewichtTon
                AkkordVarianten(pAkkordVariante, 2) = pIntervall
                AkkordVarianten(pAkkordVariante, 3) = GewichtSumme
                Prozentanteil = CInt(100 * GewichtSumme / Prozentanteil)
                AkkordVarianten(pAkkordVariante, 4) = Prozentanteil
            End If

        Next pAkkordVariante

        GewichtSumme = 0
        ' Because of the strict comparison, ties between candidate sets go to the lower set
        ' number. If all three sets have zero weight, HighestGewicht stays 0 and nothing is
        ' written.
        For pAkkordVariante = 1 To 3
            If AkkordVarianten(pAkkordVariante, 3) > GewichtSumme Then ' 'Suche die Akkordvariante mit dem höchsten Gewicht
                GewichtSumme = AkkordVarianten(pAkkordVariante, 3)
                HighestGewicht = pAkkordVariante
            End If
        Next

        If HighestGewicht > 0 Then
            If AkkordVarianten(HighestGewicht, 4) > prozentLimite Then
                ' Adds the key offset back and wraps once. Example: tone 8 with offset 7 gives 15,
                ' wrapped to 3. The two parts are at most 12 and 11, so one subtraction is enough.
                Ton = AkkordVarianten(HighestGewicht, 1) + NBillID
                If Ton > 12 Then
                    Ton = Ton - 12
                End If
                pIntervall = AkkordVarianten(HighestGewicht, 2)

                ' Keys below zero use letter column 2 and all others column 1, the same choice
                ' AkkordeAkkGeniRes1Kopieren makes when it reads chords back.
                If pTonart < 0 Then
                    AkkGeniStückArray(pTakt1, 4) = AkkordBuchstabenArray(Ton, 2)
                    AkkGeniStückArray(pTakt2, 4) = AkkordBuchstabenArray(Ton, 2)
                    AkkGeniStückArray(pTakt3, 4) = AkkordBuchstabenArray(Ton, 2)
                Else
                    AkkGeniStückArray(pTakt1, 4) = AkkordBuchstabenArray(Ton, 1)
                    AkkGeniStückArray(pTakt2, 4) = AkkordBuchstabenArray(Ton, 1)
                    AkkGeniStückArray(pTakt3, 4) = AkkordBuchstabenArray(Ton, 1)
                End If

                ' The 109 marker in column 5 is what AkkordeAusgeben turns into the extra sign
                ' row.
                If pIntervall = 2 Then
                    AkkGeniStückArray(pTakt1, 5) = 109
                    AkkGeniStückArray(pTakt2, 5) = 109
                    AkkGeniStückArray(pTakt3, 5) = 109
                End If
            End If
        End If


    End Sub
    ''' <summary>
    ''' Decodes each row's three candidates from AkkGeniNotenBildResultate and stores each one as a
    ''' signed tone plus a weight. A coded value splits into a sign (negative means the second
    ''' bucket), the hundreds (position 1..4, scaled by AkkordPosLimit) and the remainder (the
    ''' tone). The weight is the row's note value, doubled for the listed time signatures and scaled
    ''' by position. It is cut to two thirds for triplets and raised by 1.2 on the segment's first
    ''' voice-1 note.
    ''' </summary>
    Sub AkkordeGewichten()
        Dim pStimme1, pTon, pTakt, toneinteit, tTaktart, pAkkSeq, akkPos As Integer
        Dim pAkkGeni, NBillID, Gewicht As Integer
        ' Indexes 0 and 5 stay 0, so a position outside 1..4 yields zero weight.
        Dim AkkordPosLimit(5) As Single
        AkkordPosLimit(1) = 1.5
        AkkordPosLimit(2) = 1.25
        AkkordPosLimit(3) = 1
        AkkordPosLimit(4) = 0.75
        Dim Limit As Single = 1.2 ' 'Der Akkordbestimmende Ton bekommt zusätzliches Gewicht

        For pAkkGeni = 1 To pAkkGeniStückMax
            For pAkkSeq = 1 To 3
                toneinteit = 2 * pAkkSeq + 2
                For pTakt = AkkGeniStückArray(pAkkGeni, 1) To AkkGeniStückArray(pAkkGeni, 2)
                    pTon = AkkGeniNotenBildResultate(Sort(pTakt), pAkkSeq)
                    NBillID = AkkGeniNotenBildArray(Sort(pTakt), 3)
                    ' tTaktart is the time signature saved with the segment, so all of its rows
                    ' get the same doubling.
                    tTaktart = AkkGeniStückArray(pAkkGeni, 7)
                    Dim tabTaktart As Integer = 1 ' '1 ist Standardwert; 2 bei den Taktarten unten
                    Select Case tTaktart ' 'Taktarten
                        Case 24, 38, 68, 98
                            tabTaktart = 2
                    End Select

                    If pTon < 0 Then
                        pTon = System.Math.Abs(pTon)
                        ' Example: -310 becomes 310, position 3, tone 10, bucket 2; 206 becomes
                        ' position 2, tone 6, bucket 1.
                        akkPos = System.Math.Floor(pTon / 100)
                        pTon = pTon - (akkPos * 100)
                        pStimme1 = 2
                    Else
                        akkPos = System.Math.Floor(pTon / 100)
                        pTon = pTon - (akkPos * 100)
                        pStimme1 = 1
                    End If

                    ' Weights are only recomputed for voice-1 rows with values 2..32. For any
                    ' other row, Gewicht keeps the value it had from the previous row in the loop.
                    If NotenBild(Sort(pTakt), 4) > 1 And NotenBild(Sort(pTakt), 4) < 33 And NotenBild(Sort(pTakt), 9) = 1 Then ' 'Quote und Pause auslassen
                        If pTon > 0 Then ' 'Nur bei Gewichtungs-Resultaten erhöhen, nie reduzieren!
                            If NotenBildTriolen(Sort(pTakt), 1) > 0 Then
                                ' The Single product is rounded into the Integer Gewicht on
                                ' assignment. Example: value 8 at position 1 gives 12, or 8 as a
                                ' triplet. On the segment's first voice-1 note it becomes
                                ' CInt(14.4) = 14.
                                Gewicht = NotenBild(Sort(pTakt), 4) * tabTaktart * AkkordPosLimit(akkPos) * 2 / 3 ' 'Triolengewichtung reduzieren
                            Else
                                Gewicht = NotenBild(Sort(pTakt), 4) * tabTaktart * AkkordPosLimit(akkPos) ' 'Notenwert übernehmen
                            End If
                            If pTakt = AkkGeniStückArray(pAkkGeni, 3) Then Gewicht = CInt(Gewicht * Limit) ' 'Takt mit dem Akkordtrigger-Ton bekommt mehr Gewicht
                        End If
                    End If

                    ' A result of 0 decodes to tone 0 and leaves both columns at the zero set when
                    ' AkkGeniNotenbildFüllen cleared the array.
                    If pTon > 0 Then ' 'Schreibe nur positive Resultate zurück
                        AkkGeniNotenBildArray(Sort(pTakt), toneinteit + 1) = Gewicht
                        If pStimme1 = 2 Then
                            AkkGeniNotenBildArray(Sort(pTakt), toneinteit) = 0 - pTon
                        Else
                            AkkGeniNotenBildArray(Sort(pTakt), toneinteit) = pTon
                        End If
                    End If
                Next pTakt

            Next pAkkSeq
        Next pAkkGeni

    End Sub

    ''' <summary>
    ''' Scans all rows once and cuts them into at most 200 segments in AkkGeniStückArray. The
    ''' columns hold: 1 first row, 2 last note row, 3 first voice-1 note, 6 variant (1, 2 or 3), 7
    ''' time-signature code, 8 running count of chord-measure starts. A segment opens at every row
    ''' coded 103. Via Takt2, one also opens when the line's key changes or a voice-1 note falls
    ''' exactly on a listed beat offset after the measure start.
    ''' </summary>
    Sub StückDatenSammeln()
        Dim pTakt As Integer
        Array.Clear(AkkGeniStückArray, 0, AkkGeniStückArray.Length)
        Dim tTonart As Integer
        Dim tEinstieg As Integer
        Dim tTaktart As Integer
        Dim tTaktart1, tTaktart4 As Integer
        Dim NB1ZeitTakt As Integer
        Dim pAkkGeniStücke As Integer

        ' Starting from the first row's key means the first row never counts as a key change.
        tTonart = Tonart(NotenBild(Sort(1), 1))

        NB1ZeitTakt = -1
        pAkkGeniStücke = 0
        Dim tSort As Integer
        Dim Akkordvariante As Integer ' '1=1Einstieg;2=1Einstieg/2Zählzeiten;3=1Einstieg/2Zählzeiten/3Zählzeiten
        Dim AkkGeniStückenMitAkordePinkt As Integer
        Dim Takt2 As Boolean

        For pTakt = 1 To pNotenBildMax
            If TaktartOffen Then
                tTaktart = NotenBildTaktOffen(Sort(pTakt))
            Else
                tTaktart = Taktart(NotenBild(Sort(pTakt), 1))
            End If

            ' 100 means no beat test. Codes 14, 24 and 44 test offset 16 and code 68 tests 24; for
            ' 98, the offset 24 is tested once and twice. Example in 98: with the measure starting
            ' at time 96, a voice-1 note at 120 sets variant 2 and one at 144 sets variant 3.
            tTaktart1 = 100 ' Zeitwert nach 1.Zählzeit
            tTaktart4 = 100 ' Zeitwert nach 4.Zählzeit

            Select Case tTaktart
                Case 14, 24, 44
                    tTaktart1 = 16
                Case 68
                    tTaktart1 = 24
                Case 98
                    tTaktart4 = 24
            End Select

            If NotenBild(Sort(pTakt), 4) = 103 Then ' 'Beginne neuer Akkord-Takt

                NB1ZeitTakt = ZeitTaktArray(Sort(pTakt))
                tEinstieg = 0 ' 'Beginne mit neuem Einstieg-Suchen
                ' At 200 the counter stops, so further boundaries overwrite the start of segment
                ' 200.
                If pAkkGeniStücke < 200 Then pAkkGeniStücke = pAkkGeniStücke + 1
                ' The previous segment ends at the last earlier row with a note value 2..32, found
                ' by scanning backwards. This is skipped when no previous segment has a start.
                If AkkGeniStückArray(pAkkGeniStücke - 1, 1) > 0 Then
                    For tSort = pTakt - 1 To 1 Step -1
                        If NotenBild(Sort(tSort), 4) > 1 And NotenBild(Sort(tSort), 4) < 33 Then
                            AkkGeniStückArray(pAkkGeniStücke - 1, 2) = tSort ' 'Finde letzte Nonte vor neuem Akkord
                            Exit For
                        End If
                    Next
                End If

                ' Column 1 is the 103 row itself, which has no note value, so the segment's first
                ' note always comes after it.
                AkkGeniStückArray(pAkkGeniStücke, 1) = pTakt ' 'Sichere Standort vom Beginn des Akkordes
                Akkordvariante = 1 ' 'Akkord mit 1 Einstieg als Standart-Vorgabe
                AkkGeniStückenMitAkordePinkt = AkkGeniStückenMitAkordePinkt + 1 ' 'Zähle, wieviele Stücke einen Akkord bekommen
            End If

            ' The last row of the score always closes the current segment.
            If pTakt = pNotenBildMax Then
                AkkGeniStückArray(pAkkGeniStücke, 2) = pTakt ' 'Sichere letzte Noten der Musikstückes
            End If
            ' A change of the line's key forces a segment boundary at this row.
            If Tonart(NotenBild(Sort(pTakt), 1)) <> tTonart Then
                Takt2 = True
                tTonart = Tonart(NotenBild(Sort(pTakt), 1)) ' 'Vermeide Tonart-Placing bei 2.Stimm als Akkord
            End If

            ' Beat offsets are compared exactly against ZeitTaktArray, so a note slightly off the
            ' beat starts no segment.
            If tTaktart1 < 100 Then ' 'Überprüfe Zählzeit1; sie muss eine Zahl annehmen
                ' 'Einstieg A1
                If NotenBild(Sort(pTakt), 9) = 1 And ZeitTaktArray(Sort(pTakt)) = NB1ZeitTakt + tTaktart1 Then

                    Takt2 = True
                    Akkordvariante = 2 ' 'Akkord mit Zählzeit 1.4
                End If
            End If

            If tTaktart4 < 100 Then ' 'Überprüfe Zählzeit4; sie muss eine Zahl annehmen
                ' 'Einstieg A2
                If NotenBild(Sort(pTakt), 9) = 1 And ZeitTaktArray(Sort(pTakt)) = NB1ZeitTakt + tTaktart4 Then
                    Takt2 = True
                    Akkordvariante = 2 ' 'Akkord mit Zählzeit 1.4
                End If
                If NotenBild(Sort(pTakt), 9) = 1 And ZeitTaktArray(Sort(pTakt)) = NB1ZeitTakt + tTaktart4 + tTaktart4 Then
                    ' 'Einstieg A2
                    Takt2 = True
                    Akkordvariante = 3 ' 'Akkord mit Zählzeit 1.4.7
                End If
            End If

            ' Opens a segment at this row and closes the previous one at the last earlier note
            ' row, as on the 103 path.
            If Takt2 Then
                tEinstieg = 0 ' 'Beginne mit neuem Einstieg-Suchen
                If pAkkGeniStücke < 200 Then pAkkGeniStücke = pAkkGeniStücke + 1 ' 'Notenzähler erhöhen

                For tSort = pTakt - 1 To 1 Step -1
                    If NotenBild(Sort(tSort), 4) > 1 And NotenBild(Sort(tSort), 4) < 33 Then
                        AkkGeniStückArray(pAkkGeniStücke - 1, 2) = tSort ' 'Finde letzte Nonte vor neuem Akkord
                        Exit For
                    End If
                Next

                AkkGeniStückArray(pAkkGeniStücke, 1) = pTakt ' 'Sichere Standort vom Beginn des Akkordes

            End If

            If NotenBild(Sort(pTakt), 4) > 1 And NotenBild(Sort(pTakt), 4) < 33 Then ' ' Quoten und Pause auslassen
                ' Only the first voice-1 note of a segment is recorded. The variant and time
                ' signature saved with it are those in force at that row, and clearing Takt2 here
                ' ends the pending split.
                If tEinstieg = 0 Then ' 'Einstieg nur 1xbestimmen
                    If NotenBild(Sort(pTakt), 9) = 1 Then ' 'Einstieg A1
                        tEinstieg = pTakt ' 'Erste Note im Einstieg merken
                        AkkGeniStückArray(pAkkGeniStücke, 3) = tEinstieg ' 'Spur1; Ziel: in Akkorden setzen
                        AkkGeniStückArray(pAkkGeniStücke, 6) = Akkordvariante ' 'Spur1; Ziel: in Akkorden setzen
                        AkkGeniStückArray(pAkkGeniStücke, 7) = tTaktart
                        AkkGeniStückArray(pAkkGeniStücke, 8) = AkkGeniStückenMitAkordePinkt
                        Takt2 = False

                    End If
                End If
            End If
        Next pTakt
        pAkkGeniStückMax = pAkkGeniStücke

    End Sub
    ''' <summary>
    ''' For every row with a voice-1 tone, looks up IntervallArray into three result slots. The
    ''' lookup uses decoder table AkkGeniDekoderTabNr, the voice-1 tone and the paired voice-2 tone
    ''' (0 when there is none). Slot 2 falls back to slot 1, and slot 3 to slot 2 and then slot 1,
    ''' so any row with a slot-1 entry gets all three slots filled. Example with table 1: tones 1
    ''' and 10 give 206, -310 and 401; tones 1 and 5 have only slot 1, so all three become 101.
    ''' </summary>
    Sub AkkordResultatSpeichern()
        Array.Clear(AkkGeniNotenBildResultate, 0, AkkGeniNotenBildResultate.Length)

        Dim pTakt, tPosID As Integer
        Dim tPos As Integer
        Dim tTon As Integer
        Dim tMidi As Integer
        For tPosID = 1 To 3
            For pTakt = 1 To pNotenBildMax
                tPos = AkkGeniNotenBildArray(Sort(pTakt), 1)
                tTon = AkkGeniNotenBildArray(Sort(pTakt), 2)
                If tPos > 0 Then

                    ' The same decoder table applies to every row of the run.
                    tMidi = IntervallArray(AkkGeniDekoderTabNr, tPos, tTon, tPosID)

                    If tPosID = 2 Then ' 'Gibt es noch eine Zweitversion im Intervall1?
                        If tMidi = 0 Then tMidi = IntervallArray(AkkGeniDekoderTabNr, tPos, tTon, 1) ' 'bei Sekunden
                    End If
                    If tPosID = 3 Then ' 'Gibt es noch eine Zweitversion ?
                        If tMidi = 0 Then ' 'bei Sekunden
                            tMidi = IntervallArray(AkkGeniDekoderTabNr, tPos, tTon, 2)

                            If tMidi = 0 Then tMidi = IntervallArray(AkkGeniDekoderTabNr, tPos, tTon, 1) ' 'bei Sekunden

                        End If
                    End If

                    AkkGeniNotenBildResultate(Sort(pTakt), tPosID) = tMidi


                End If 'tPos >0
            Next pTakt
        Next tPosID

    End Sub

    ''' <summary>
    ''' Extends a voice-2 tone to the voice-1 rows that start while it still sounds. A voice-2 row
    ''' opens a window from its time to its time plus its value, doubled for the listed time
    ''' signatures. Each voice-1 row inside that window with an empty column 2 gets the last nonzero
    ''' column-2 tone seen on a voice-1 row. Example in 24: a voice-2 item at time 0 with value 16
    ''' closes at 32, so voice-1 notes at 8, 16 and 24 inherit the tone copied to the note at 0.
    ''' </summary>
    Sub AkkGeniNotenBildErgänzen()

        Dim pTakt, pNmItem, ZeitTaktOrgi, PsTStart, PsTStopp As Integer
        Dim Triolengewichtung, tTaktart, TaktNotenGewicht As Integer
        For pTakt = 1 To pNotenBildMax
            pNmItem = NotenBild(Sort(pTakt), 9)
            ZeitTaktOrgi = ZeitTaktArray(Sort(pTakt))

            If TaktartOffen Then
                tTaktart = NotenBildTaktOffen(Sort(pTakt))
            Else
                tTaktart = Taktart(NotenBild(Sort(pTakt), 1))
            End If

            Triolengewichtung = 1
            Select Case tTaktart
                Case 24, 38, 68, 98
                    Triolengewichtung = 2
            End Select

            If pNmItem = 2 Then ' 'Stopp-Pause
                PsTStart = ZeitTaktOrgi
                PsTStopp = PsTStart + (NotenBild(Sort(pTakt), 4) * Triolengewichtung)
            End If
            If pNmItem = 1 Then ' 'Stimme1-Note am Takt-Anfang übernehmen
                If AkkGeniNotenBildArray(Sort(pTakt), 2) <> 0 Then
                    TaktNotenGewicht = AkkGeniNotenBildArray(Sort(pTakt), 2)
                End If
                If ZeitTaktOrgi < PsTStopp Then ' 'Note in der Pause
                    If AkkGeniNotenBildArray(Sort(pTakt), 2) = 0 Then
                        AkkGeniNotenBildArray(Sort(pTakt), 2) = TaktNotenGewicht
                    End If
                End If
            End If
        Next
    End Sub
    ''' <summary>
    ''' Clears AkkGeniNotenBildArray and fills columns 1 to 3. Every row gets its line's key offset
    ''' in column 3. A note of voice 1 or 2 with value 2..32 gets its normalized tone in its voice's
    ''' column, but only if its time is not earlier than any time seen before. A second pass moves
    ''' each voice-2 tone onto the voice-1 row at the same time, so columns 1 and 2 of that row form
    ''' the pair AkkordResultatSpeichern looks up.
    ''' </summary>
    Sub AkkGeniNotenbildFüllen()
        Array.Clear(AkkGeniNotenBildArray, 0, AkkGeniNotenBildArray.Length)
        Dim pTakt, pTakt2, pFirst, pLast, tonartOffset As Integer
        Dim mNotenwert, mMidi, mStimme, tonartsequenz As Integer

        Dim OldTimePos As Integer = -1
        For pTakt = 1 To pNotenBildMax
            ' 'Suche erste Stimme1-Note, gleicher ZeitTakt
            If ZeitTaktArray(Sort(pTakt)) > OldTimePos Then OldTimePos = ZeitTaktArray(Sort(pTakt))
            mNotenwert = NotenBild(Sort(pTakt), 4) ' 'Ton
            ' Column 8 is the MIDI value that gets normalized.
            mMidi = NotenBild(Sort(pTakt), 8)
            mStimme = NotenBild(Sort(pTakt), 9) ' 'Stimme
            tonartsequenz = Tonart(NotenBild(Sort(pTakt), 1))

            ' Keys -5..6 map to indexes 1..12. Example: key 1 gives index 7 and offset 7, so MIDI
            ' 67 becomes 60, is folded to 48 and ends as tone 1.
            tonartOffset = TonartOffsetArray(tonartsequenz + 6) ' 'Tonart-Offset für normierten Midiwert
            AkkGeniNotenBildArray(Sort(pTakt), 3) = tonartOffset ' 'Hier wird die Tonart gespeichert
            If mStimme > 0 Then ' 'Erste Stimme1-Note suchen
                If mNotenwert > 1 And mNotenwert < 33 Then ' 'Quote und Pause auslassen
                    ' 'Teste ob die richtige Zeit/Takt ist
                    If ZeitTaktArray(Sort(pTakt)) = OldTimePos Then
                        ' Rows whose time is earlier than the running maximum are left at 0.
                        AkkGeniNotenBildArray(Sort(pTakt), mStimme) = MidiNormiert(mMidi, tonartOffset)
                    End If
                End If
            End If
        Next


        If AnzahlNotenStimme2 > 0 Then
            OldTimePos = -1

            ' For each new time value, the inner scan records the last voice-1 and the last
            ' voice-2 row at that time. It stops at the first later time or as soon as both are
            ' known.
            For pTakt = 1 To pNotenBildMax
                If ZeitTaktArray(Sort(pTakt)) > OldTimePos Then
                    OldTimePos = ZeitTaktArray(Sort(pTakt))

                    pFirst = 0
                    pLast = 0
                    For pTakt2 = pTakt To pNotenBildMax
                        mStimme = NotenBild(Sort(pTakt2), 9)
                        If mStimme = 1 Then pFirst = pTakt2
                        If mStimme = 2 Then pLast = pTakt2


                        If ZeitTaktArray(Sort(pTakt2)) > OldTimePos Then Exit For
                        If pFirst > 0 And pLast > 0 Then
                            ' Clearing the voice-2 row makes its tone count only once, on the
                            ' voice-1 row. In ZweitStimmeGenerator, a voice-1 row whose column 2
                            ' is nonzero after this step already has a second-voice partner and is
                            ' left alone.
                            AkkGeniNotenBildArray(Sort(pFirst), 2) = AkkGeniNotenBildArray(Sort(pLast), 2)
                            AkkGeniNotenBildArray(Sort(pLast), 2) = 0
                            Exit For ' 'Gehe zum nächsten Takt
                        End If
                    Next
                End If
            Next
        End If

    End Sub

    ''' <summary>
    ''' Returns the key-relative pitch class as 1..12. It subtracts the key offset and then moves
    ''' the value by octaves into MidiAnfangTonC..MidiAnfangTonC+11, repeating until a pass makes no
    ''' change. Example with base 48: MIDI 40 with offset 2 gives 38, which is raised to 50, so the
    ''' result is 3.
    ''' </summary>
    Public Function MidiNormiert(ByVal midiwert As Integer, ByVal tonArtOffset As Integer) As Integer
        midiwert = midiwert - tonArtOffset ' 'Offset berechnen

        Dim schleife As Boolean
        Do
            schleife = True
            If midiwert < MidiAnfangTonC Then ' 'Wert zu tief
                midiwert = midiwert + 12 ' 'eine Oktave höher
                schleife = False ' 'wert neu prüfen
            End If
            If midiwert > MidiAnfangTonC + 11 Then ' 'Wert zu hoch
                midiwert = midiwert - 12 ' 'eine Oktave tiefer
                schleife = False ' 'wert neu prüfen
            End If
        Loop Until schleife = True
        Return midiwert - MidiAnfangTonC + 1 ' 'Wert von 1 bis 12
    End Function
    ''' <summary>
    ''' The index is key+6. Each next index adds 7 modulo 12, running from 1 at index 1 through 0 at
    ''' index 6 to 6 at index 12.
    ''' </summary>
    Sub TonartOffsetArrayFüllen()
        TonartOffsetArray(1) = 1
        TonartOffsetArray(2) = 8
        TonartOffsetArray(3) = 3
        TonartOffsetArray(4) = 10
        TonartOffsetArray(5) = 5
        TonartOffsetArray(6) = 0 ' 'C-Dur
        TonartOffsetArray(7) = 7
        TonartOffsetArray(8) = 2
        TonartOffsetArray(9) = 9
        TonartOffsetArray(10) = 4
        TonartOffsetArray(11) = 11
        TonartOffsetArray(12) = 6
    End Sub

    ''' <summary>
    ''' Display names for tones 1..12, in the same order as the normalized tones, where 1
    ''' corresponds to MidiAnfangTonC.
    ''' </summary>
    Sub AkkordBuchstabenAnzeigeArrayFüllen()
        AkkordBuchstabenAnzeigeArray(1) = "C"
        AkkordBuchstabenAnzeigeArray(2) = "C#"
        AkkordBuchstabenAnzeigeArray(3) = "D"
        AkkordBuchstabenAnzeigeArray(4) = "Eb"
        AkkordBuchstabenAnzeigeArray(5) = "E"
        AkkordBuchstabenAnzeigeArray(6) = "F"
        AkkordBuchstabenAnzeigeArray(7) = "F#"
        AkkordBuchstabenAnzeigeArray(8) = "G"
        AkkordBuchstabenAnzeigeArray(9) = "Ab"
        AkkordBuchstabenAnzeigeArray(10) = "A"
        AkkordBuchstabenAnzeigeArray(11) = "B"
        AkkordBuchstabenAnzeigeArray(12) = "H"
    End Sub

    ''' <summary>
    ''' For each tone 1..12, column 1 holds the chord code used in keys 0 and above, and column 2
    ''' the code used in keys below 0; the columns differ only for tones 2, 4, 7 and 9.
    ''' AkkordeAkkGeniRes1Kopieren matches these codes against Asc of the chord text, so they are
    ''' character codes.
    ''' </summary>
    Sub AkkordBuchstabenArrayFüllen()
        AkkordBuchstabenArray(1, 1) = 67
        AkkordBuchstabenArray(1, 2) = 67
        AkkordBuchstabenArray(2, 1) = 77
        AkkordBuchstabenArray(2, 2) = 78
        AkkordBuchstabenArray(3, 1) = 68
        AkkordBuchstabenArray(3, 2) = 68
        AkkordBuchstabenArray(4, 1) = 78
        AkkordBuchstabenArray(4, 2) = 79
        AkkordBuchstabenArray(5, 1) = 69
        AkkordBuchstabenArray(5, 2) = 69
        AkkordBuchstabenArray(6, 1) = 70
        AkkordBuchstabenArray(6, 2) = 70
        AkkordBuchstabenArray(7, 1) = 80
        AkkordBuchstabenArray(7, 2) = 81
        AkkordBuchstabenArray(8, 1) = 71
        AkkordBuchstabenArray(8, 2) = 71
        AkkordBuchstabenArray(9, 1) = 81
        AkkordBuchstabenArray(9, 2) = 75
        AkkordBuchstabenArray(10, 1) = 65
        AkkordBuchstabenArray(10, 2) = 65
        AkkordBuchstabenArray(11, 1) = 66
        AkkordBuchstabenArray(11, 2) = 66
        AkkordBuchstabenArray(12, 1) = 72
        AkkordBuchstabenArray(12, 2) = 72
    End Sub

    ''' <summary>
    ''' The four indexes are decoder table 1..3, voice-1 tone 1..12, voice-2 tone 0..12 (0 for no
    ''' partner) and result slot 1..3. Each entry codes a sign, a position in the hundreds and a
    ''' tone in the remainder, as AkkordeGewichten decodes them. An entry set to 0 is the same as an
    ''' unset one after the clear, and a 0 in slot 2 or 3 makes AkkordResultatSpeichern fall back to
    ''' a lower slot.
    ''' </summary>
    Sub IntervallArrayFüllen()
        Array.Clear(IntervallArray, 0, IntervallArray.Length) ' 'Array löschen

        ' Decoder table 1, voice-1 tone 1. Example: with voice-2 tone 10 the three slots decode to
        ' tone 6 at position 2, tone 10 at position 3 in the negative bucket, and tone 1 at
        ' position 4.
        IntervallArray(1, 1, 0, 1) = 101
        IntervallArray(1, 1, 0, 2) = 206
        IntervallArray(1, 1, 1, 1) = 201
        IntervallArray(1, 1, 1, 2) = 306
        IntervallArray(1, 1, 3, 1) = 403
        IntervallArray(1, 1, 4, 1) = -401
        IntervallArray(1, 1, 5, 1) = 101
        IntervallArray(1, 1, 6, 1) = 106
        IntervallArray(1, 1, 7, 1) = 303
        IntervallArray(1, 1, 8, 1) = 101
        IntervallArray(1, 1, 8, 2) = 401
        IntervallArray(1, 1, 10, 1) = 206
        IntervallArray(1, 1, 10, 2) = -310
        IntervallArray(1, 1, 10, 3) = 401
        IntervallArray(1, 1, 11, 1) = 301


        ' For voice-1 tone 2 only voice-2 tones 5 and 10 have entries; the zeros here restate the
        ' cleared state.
        IntervallArray(1, 2, 0, 1) = 0
        IntervallArray(1, 2, 4, 1) = 0
        IntervallArray(1, 2, 5, 1) = 210
        IntervallArray(1, 2, 6, 1) = 0
        IntervallArray(1, 2, 7, 1) = 0
        IntervallArray(1, 2, 8, 1) = 0
        IntervallArray(1, 2, 10, 1) = 110
        IntervallArray(1, 2, 11, 1) = 0

        IntervallArray(1, 3, 0, 1) = 208
        IntervallArray(1, 3, 0, 2) = 303
        IntervallArray(1, 3, 1, 1) = 203
        IntervallArray(1, 3, 3, 1) = 208
        IntervallArray(1, 3, 3, 2) = 303
        IntervallArray(1, 3, 5, 1) = 305
        IntervallArray(1, 3, 6, 1) = 208
        IntervallArray(1, 3, 6, 2) = -303
        IntervallArray(1, 3, 6, 3) = 406
        IntervallArray(1, 3, 7, 1) = 103
        IntervallArray(1, 3, 8, 1) = 108
        IntervallArray(1, 3, 10, 1) = 203
        IntervallArray(1, 3, 10, 2) = -303
        IntervallArray(1, 3, 11, 1) = 211
        IntervallArray(1, 3, 12, 1) = 308

        IntervallArray(1, 4, 0, 1) = 0
        IntervallArray(1, 4, 1, 1) = -201
        IntervallArray(1, 4, 2, 1) = 404
        IntervallArray(1, 4, 7, 1) = 312
        IntervallArray(1, 4, 7, 2) = -404
        IntervallArray(1, 4, 8, 1) = 204
        IntervallArray(1, 4, 9, 1) = 409
        IntervallArray(1, 4, 10, 1) = 0
        IntervallArray(1, 4, 12, 1) = 312

        IntervallArray(1, 5, 0, 1) = 201
        IntervallArray(1, 5, 1, 1) = 101
        IntervallArray(1, 5, 1, 2) = 0
        IntervallArray(1, 5, 2, 1) = 210
        IntervallArray(1, 5, 3, 1) = 305
        IntervallArray(1, 5, 5, 1) = 301
        IntervallArray(1, 5, 5, 2) = 405
        IntervallArray(1, 5, 8, 1) = 201
        IntervallArray(1, 5, 8, 2) = -405
        IntervallArray(1, 5, 8, 3) = 408
        IntervallArray(1, 5, 9, 1) = 105
        IntervallArray(1, 5, 10, 1) = 301
        IntervallArray(1, 5, 10, 2) = -410
        IntervallArray(1, 5, 10, 3) = 410
        IntervallArray(1, 5, 12, 1) = 305

        IntervallArray(1, 6, 0, 1) = 308
        IntervallArray(1, 6, 0, 2) = 306
        IntervallArray(1, 6, 1, 1) = 106
        IntervallArray(1, 6, 3, 1) = 308
        IntervallArray(1, 6, 3, 2) = -203
        IntervallArray(1, 6, 4, 1) = 306
        IntervallArray(1, 6, 6, 1) = 206
        IntervallArray(1, 6, 6, 2) = -403
        IntervallArray(1, 6, 6, 3) = 308
        IntervallArray(1, 6, 8, 1) = 408
        IntervallArray(1, 6, 9, 1) = -406
        IntervallArray(1, 6, 10, 1) = 206
        IntervallArray(1, 6, 10, 2) = -303
        IntervallArray(1, 6, 11, 1) = 211
        IntervallArray(1, 6, 12, 1) = 308

        IntervallArray(1, 7, 0, 1) = 403
        IntervallArray(1, 7, 1, 1) = 303
        IntervallArray(1, 7, 3, 1) = 103
        IntervallArray(1, 7, 4, 1) = 0
        IntervallArray(1, 7, 9, 1) = 0
        IntervallArray(1, 7, 10, 1) = 203
        IntervallArray(1, 7, 11, 1) = 0
        IntervallArray(1, 7, 12, 1) = 412

        IntervallArray(1, 8, 0, 1) = 201
        IntervallArray(1, 8, 0, 2) = 208
        IntervallArray(1, 8, 1, 1) = 101
        IntervallArray(1, 8, 2, 1) = 410
        IntervallArray(1, 8, 3, 1) = 108
        IntervallArray(1, 8, 3, 2) = -308
        IntervallArray(1, 8, 4, 1) = 304
        IntervallArray(1, 8, 4, 2) = -401
        IntervallArray(1, 8, 5, 1) = 201
        IntervallArray(1, 8, 5, 2) = -305
        IntervallArray(1, 8, 6, 1) = 208
        IntervallArray(1, 8, 8, 1) = 208
        IntervallArray(1, 8, 8, 2) = 301
        IntervallArray(1, 8, 10, 1) = 310
        IntervallArray(1, 8, 11, 1) = -308
        IntervallArray(1, 8, 12, 1) = 208

        IntervallArray(1, 9, 0, 1) = 405
        IntervallArray(1, 9, 1, 1) = 309
        IntervallArray(1, 9, 1, 2) = -406
        IntervallArray(1, 9, 3, 1) = 0
        IntervallArray(1, 9, 4, 1) = 309
        IntervallArray(1, 9, 5, 1) = 205
        IntervallArray(1, 9, 6, 1) = -206
        IntervallArray(1, 9, 11, 1) = 311
        IntervallArray(1, 9, 12, 1) = 305

        IntervallArray(1, 10, 0, 1) = 206
        IntervallArray(1, 10, 0, 2) = 310
        IntervallArray(1, 10, 1, 1) = 206
        IntervallArray(1, 10, 1, 2) = -310
        IntervallArray(1, 10, 1, 3) = 401
        IntervallArray(1, 10, 2, 1) = 210
        IntervallArray(1, 10, 3, 1) = 203
        IntervallArray(1, 10, 3, 2) = -203
        IntervallArray(1, 10, 5, 1) = 301
        IntervallArray(1, 10, 5, 2) = -310
        IntervallArray(1, 10, 5, 3) = 410
        IntervallArray(1, 10, 6, 1) = 106
        IntervallArray(1, 10, 6, 2) = -303
        IntervallArray(1, 10, 7, 1) = 303
        IntervallArray(1, 10, 8, 1) = 310
        IntervallArray(1, 10, 10, 1) = 406
        IntervallArray(1, 10, 10, 2) = 310
        IntervallArray(1, 10, 12, 1) = 312

        IntervallArray(1, 11, 0, 1) = 401
        IntervallArray(1, 11, 1, 1) = 301
        IntervallArray(1, 11, 2, 1) = -311
        IntervallArray(1, 11, 3, 1) = 211
        IntervallArray(1, 11, 3, 2) = -308
        IntervallArray(1, 11, 5, 1) = 0
        IntervallArray(1, 11, 6, 1) = 211
        IntervallArray(1, 11, 7, 1) = 0
        IntervallArray(1, 11, 8, 1) = -208
        IntervallArray(1, 11, 8, 2) = 401

        IntervallArray(1, 12, 0, 1) = 408
        IntervallArray(1, 12, 2, 1) = 0
        IntervallArray(1, 12, 3, 1) = 308
        IntervallArray(1, 12, 5, 1) = 205
        IntervallArray(1, 12, 5, 2) = -305
        IntervallArray(1, 12, 6, 1) = 308
        IntervallArray(1, 12, 7, 1) = 312
        IntervallArray(1, 12, 8, 1) = 208
        IntervallArray(1, 12, 8, 2) = -305
        IntervallArray(1, 12, 9, 1) = 305
        IntervallArray(1, 12, 10, 1) = 412
        IntervallArray(1, 12, 12, 1) = 408
        IntervallArray(1, 12, 12, 2) = 312


        ' Decoder table 2, used when AkkGeniDekoderTabNr is 2.
        IntervallArray(2, 1, 0, 1) = 101
        IntervallArray(2, 1, 0, 2) = 206
        IntervallArray(2, 1, 1, 1) = 201
        IntervallArray(2, 1, 1, 2) = 306
        IntervallArray(2, 1, 3, 1) = 403
        IntervallArray(2, 1, 4, 1) = 0
        IntervallArray(2, 1, 5, 1) = 101
        IntervallArray(2, 1, 6, 1) = 106
        IntervallArray(2, 1, 7, 1) = 303
        IntervallArray(2, 1, 8, 1) = 101
        IntervallArray(2, 1, 10, 1) = 206
        IntervallArray(2, 1, 10, 3) = 206
        IntervallArray(2, 1, 11, 1) = 301

        IntervallArray(2, 2, 0, 1) = 0
        IntervallArray(2, 2, 4, 1) = 0
        IntervallArray(2, 2, 5, 1) = 210
        IntervallArray(2, 2, 6, 1) = 0
        IntervallArray(2, 2, 7, 1) = 0
        IntervallArray(2, 2, 8, 1) = 0
        IntervallArray(2, 2, 10, 1) = 110
        IntervallArray(2, 2, 11, 1) = 0

        IntervallArray(2, 3, 0, 1) = 208
        IntervallArray(2, 3, 0, 2) = 303
        IntervallArray(2, 3, 1, 1) = 303
        IntervallArray(2, 3, 3, 1) = 208
        IntervallArray(2, 3, 3, 2) = 303
        IntervallArray(2, 3, 5, 1) = 305
        IntervallArray(2, 3, 6, 1) = 308
        IntervallArray(2, 3, 7, 1) = 203
        IntervallArray(2, 3, 8, 1) = 208
        IntervallArray(2, 3, 10, 1) = 303
        IntervallArray(2, 3, 10, 2) = 303
        IntervallArray(2, 3, 11, 1) = 411
        IntervallArray(2, 3, 12, 1) = 308

        IntervallArray(2, 4, 0, 1) = 0
        IntervallArray(2, 4, 1, 1) = 0
        IntervallArray(2, 4, 2, 1) = 0
        IntervallArray(2, 4, 3, 1) = 0
        IntervallArray(2, 4, 8, 1) = 304
        IntervallArray(2, 4, 9, 1) = 309
        IntervallArray(2, 4, 10, 1) = 0

        IntervallArray(2, 5, 0, 1) = 201
        IntervallArray(2, 5, 1, 1) = 101
        IntervallArray(2, 5, 2, 1) = 310
        IntervallArray(2, 5, 3, 1) = 305
        IntervallArray(2, 5, 5, 1) = 301
        IntervallArray(2, 5, 5, 2) = 405
        IntervallArray(2, 5, 8, 1) = 201
        IntervallArray(2, 5, 9, 1) = 305
        IntervallArray(2, 5, 10, 1) = 301
        IntervallArray(2, 5, 10, 2) = 0
        IntervallArray(2, 5, 10, 3) = 410
        IntervallArray(2, 5, 12, 1) = 305

        IntervallArray(2, 6, 0, 1) = 308
        IntervallArray(2, 6, 0, 2) = 306
        IntervallArray(2, 6, 1, 1) = 106
        IntervallArray(2, 6, 3, 1) = 308
        IntervallArray(2, 6, 4, 1) = 306
        IntervallArray(2, 6, 6, 1) = 206
        IntervallArray(2, 6, 6, 2) = 308
        IntervallArray(2, 6, 8, 1) = 308
        IntervallArray(2, 6, 9, 1) = 0
        IntervallArray(2, 6, 10, 1) = 106
        IntervallArray(2, 6, 11, 1) = 211
        IntervallArray(2, 6, 12, 1) = 308

        IntervallArray(2, 7, 0, 1) = 403
        IntervallArray(2, 7, 1, 1) = 0
        IntervallArray(2, 7, 3, 1) = 103
        IntervallArray(2, 7, 4, 1) = 0
        IntervallArray(2, 7, 9, 1) = 0
        IntervallArray(2, 7, 10, 1) = 203
        IntervallArray(2, 7, 11, 1) = 0
        IntervallArray(2, 7, 12, 1) = 0

        IntervallArray(2, 8, 0, 1) = 201
        IntervallArray(2, 8, 0, 2) = 208
        IntervallArray(2, 8, 1, 1) = 101
        IntervallArray(2, 8, 2, 1) = 410
        IntervallArray(2, 8, 3, 1) = 208
        IntervallArray(2, 8, 4, 1) = 0
        IntervallArray(2, 8, 5, 1) = 201
        IntervallArray(2, 8, 6, 1) = 208
        IntervallArray(2, 8, 8, 1) = 208
        IntervallArray(2, 8, 8, 2) = 301
        IntervallArray(2, 8, 10, 1) = 310
        IntervallArray(2, 8, 11, 1) = 0
        IntervallArray(2, 8, 12, 1) = 208

        IntervallArray(2, 9, 0, 1) = 405
        IntervallArray(2, 9, 1, 1) = 0
        IntervallArray(2, 9, 3, 1) = 0
        IntervallArray(2, 9, 4, 1) = 0
        IntervallArray(2, 9, 5, 1) = 205
        IntervallArray(2, 9, 6, 1) = 0
        IntervallArray(2, 9, 11, 1) = 0
        IntervallArray(2, 9, 12, 1) = 305

        IntervallArray(2, 10, 0, 1) = 206
        IntervallArray(2, 10, 0, 2) = 310
        IntervallArray(2, 10, 1, 1) = 306
        IntervallArray(2, 10, 2, 1) = 210
        IntervallArray(2, 10, 3, 1) = 203
        IntervallArray(2, 10, 5, 1) = 301
        IntervallArray(2, 10, 5, 2) = 310
        IntervallArray(2, 10, 6, 1) = 206
        IntervallArray(2, 10, 7, 1) = 303
        IntervallArray(2, 10, 8, 1) = 310
        IntervallArray(2, 10, 10, 1) = 406
        IntervallArray(2, 10, 10, 2) = 310
        IntervallArray(2, 10, 12, 1) = 0

        IntervallArray(2, 11, 0, 1) = 401
        IntervallArray(2, 11, 1, 1) = 301
        IntervallArray(2, 11, 2, 1) = 0
        IntervallArray(2, 11, 3, 1) = 211
        IntervallArray(2, 11, 5, 1) = 0
        IntervallArray(2, 11, 6, 1) = 211
        IntervallArray(2, 11, 7, 1) = 0
        IntervallArray(2, 11, 8, 1) = 0

        IntervallArray(2, 12, 0, 1) = 408
        IntervallArray(2, 12, 2, 1) = 0
        IntervallArray(2, 12, 3, 1) = 308
        IntervallArray(2, 12, 5, 1) = 305
        IntervallArray(2, 12, 6, 1) = 308
        IntervallArray(2, 12, 7, 1) = 0
        IntervallArray(2, 12, 8, 1) = 208
        IntervallArray(2, 12, 10, 1) = 0
        IntervallArray(2, 12, 12, 1) = 408


        ' Decoder table 3, used when AkkGeniDekoderTabNr is 3.
        IntervallArray(3, 1, 0, 1) = -210
        IntervallArray(3, 1, 1, 1) = -310
        IntervallArray(3, 1, 3, 1) = 403
        IntervallArray(3, 1, 4, 1) = 0
        IntervallArray(3, 1, 5, 1) = -310
        IntervallArray(3, 1, 6, 1) = -303
        IntervallArray(3, 1, 7, 1) = 0
        IntervallArray(3, 1, 8, 1) = 301
        IntervallArray(3, 1, 10, 1) = -110
        IntervallArray(3, 1, 11, 1) = 0

        ' In table 3 every entry for voice-1 tones 2, 4, 8 and 11 is 0, so rows with those tones
        ' produce no candidates and add no weight.
        IntervallArray(3, 2, 0, 1) = 0
        IntervallArray(3, 2, 4, 1) = 0
        IntervallArray(3, 2, 5, 1) = 0
        IntervallArray(3, 2, 6, 1) = 0
        IntervallArray(3, 2, 7, 1) = 0
        IntervallArray(3, 2, 8, 1) = 0
        IntervallArray(3, 2, 10, 1) = 0
        IntervallArray(3, 2, 11, 1) = 0

        IntervallArray(3, 3, 0, 1) = -203
        IntervallArray(3, 3, 1, 1) = 0
        IntervallArray(3, 3, 3, 1) = -203
        IntervallArray(3, 3, 5, 1) = 305
        IntervallArray(3, 3, 6, 1) = -203
        IntervallArray(3, 3, 7, 1) = 203
        IntervallArray(3, 3, 8, 1) = -308
        IntervallArray(3, 3, 10, 1) = -203
        IntervallArray(3, 3, 11, 1) = 0
        IntervallArray(3, 3, 12, 1) = 305

        IntervallArray(3, 4, 0, 1) = 0
        IntervallArray(3, 4, 1, 1) = 0
        IntervallArray(3, 4, 2, 1) = 0
        IntervallArray(3, 4, 3, 1) = 0
        IntervallArray(3, 4, 8, 1) = 0
        IntervallArray(3, 4, 9, 1) = 0
        IntervallArray(3, 4, 10, 1) = 0

        IntervallArray(3, 5, 0, 1) = 305
        IntervallArray(3, 5, 0, 2) = -410
        IntervallArray(3, 5, 1, 1) = -310
        IntervallArray(3, 5, 2, 1) = 410
        IntervallArray(3, 5, 3, 1) = 305
        IntervallArray(3, 5, 5, 1) = 205
        IntervallArray(3, 5, 5, 2) = -310
        IntervallArray(3, 5, 8, 1) = 0
        IntervallArray(3, 5, 9, 1) = 205
        IntervallArray(3, 5, 10, 1) = -210
        IntervallArray(3, 5, 12, 1) = 305

        IntervallArray(3, 6, 0, 1) = -203
        IntervallArray(3, 6, 1, 1) = -303
        IntervallArray(3, 6, 3, 1) = -103
        IntervallArray(3, 6, 4, 1) = 0
        IntervallArray(3, 6, 6, 1) = -303
        IntervallArray(3, 6, 8, 1) = 0
        IntervallArray(3, 6, 9, 1) = 305
        IntervallArray(3, 6, 10, 1) = -203
        IntervallArray(3, 6, 11, 1) = 311
        IntervallArray(3, 6, 12, 1) = 0

        IntervallArray(3, 7, 0, 1) = 0
        IntervallArray(3, 7, 1, 1) = 0
        IntervallArray(3, 7, 3, 1) = 203
        IntervallArray(3, 7, 4, 1) = 0
        IntervallArray(3, 7, 9, 1) = 0
        IntervallArray(3, 7, 10, 1) = 203
        IntervallArray(3, 7, 11, 1) = 0
        IntervallArray(3, 7, 12, 1) = 312

        IntervallArray(3, 8, 0, 1) = 0
        IntervallArray(3, 8, 1, 1) = 0
        IntervallArray(3, 8, 3, 1) = 0
        IntervallArray(3, 8, 4, 1) = 0
        IntervallArray(3, 8, 5, 1) = 0
        IntervallArray(3, 8, 6, 1) = 0
        IntervallArray(3, 8, 8, 1) = 0
        IntervallArray(3, 8, 10, 1) = 0
        IntervallArray(3, 8, 11, 1) = 0
        IntervallArray(3, 8, 12, 1) = 0

        IntervallArray(3, 9, 0, 1) = 305
        IntervallArray(3, 9, 1, 1) = 0
        IntervallArray(3, 9, 3, 1) = 0
        IntervallArray(3, 9, 4, 1) = 0
        IntervallArray(3, 9, 5, 1) = 105
        IntervallArray(3, 9, 6, 1) = 0
        IntervallArray(3, 9, 11, 1) = 0
        IntervallArray(3, 9, 12, 1) = 205

        IntervallArray(3, 10, 0, 1) = -210
        IntervallArray(3, 10, 0, 2) = -403
        IntervallArray(3, 10, 1, 1) = -210
        IntervallArray(3, 10, 2, 1) = 0
        IntervallArray(3, 10, 3, 1) = -203
        IntervallArray(3, 10, 5, 1) = -210
        IntervallArray(3, 10, 6, 1) = -203
        IntervallArray(3, 10, 7, 1) = 0
        IntervallArray(3, 10, 8, 1) = 0
        IntervallArray(3, 10, 10, 1) = -210
        IntervallArray(3, 10, 10, 2) = -403
        IntervallArray(3, 10, 12, 1) = 0

        IntervallArray(3, 11, 0, 1) = 0
        IntervallArray(3, 11, 1, 1) = 0
        IntervallArray(3, 11, 2, 1) = 0
        IntervallArray(3, 11, 3, 1) = 0
        IntervallArray(3, 11, 5, 1) = 0
        IntervallArray(3, 11, 6, 1) = 0
        IntervallArray(3, 11, 7, 1) = 0
        IntervallArray(3, 11, 8, 1) = 0

        IntervallArray(3, 12, 0, 1) = 205
        IntervallArray(3, 12, 0, 2) = 412
        IntervallArray(3, 12, 2, 1) = 0
        IntervallArray(3, 12, 3, 1) = 305
        IntervallArray(3, 12, 5, 1) = 105
        IntervallArray(3, 12, 6, 1) = 0
        IntervallArray(3, 12, 7, 1) = 312
        IntervallArray(3, 12, 8, 1) = 0
        IntervallArray(3, 12, 9, 1) = 205
        IntervallArray(3, 12, 10, 1) = 312
        IntervallArray(3, 12, 12, 1) = 305
        IntervallArray(3, 12, 12, 2) = 412

    End Sub
    ''' <summary>
    ''' Flags every row whose code is in 65..72 or 75..82, is 106, or is the 109 marker, by setting
    ''' its line column to 0. It then calls NotenbildGelöschtesEntfernen, as ZweitStimmTaktKorrektur
    ''' does after zeroing lines. Afterwards the time-signature data is recomputed, including the
    ''' open-meter data when TaktartOffen is set.
    ''' </summary>
    Sub AkkordeEntfernen()
        ' 'In der Sub werden alte Akkorde gelöscht und neue können eingesetzt werden
        Dim xSpalte As Integer
        For xSpalte = 1 To pNotenBildMax
            Dim nBild4 As Short = NotenBild(xSpalte, 4)
            ' Not(outside 65..72 And outside 75..82 And not 106) is true exactly when the code
            ' lies in one of the two ranges or equals 106. Example: 70 is flagged, while 73 and
            ' 108 are not.
            If Not ((nBild4 < 65 Or nBild4 > 72) And (nBild4 < 75 Or nBild4 > 82) And nBild4 <> 106) Or nBild4 = 109 Then NotenBild(xSpalte, 1) = 0
        Next
        NotenbildGelöschtesEntfernen()
        TaktartUntersuch()
        If TaktartOffen Then ' 'Berechne die neue TaktartOffen()
            ZitherBlatt.TaktartOffenBerechnen("aus")
        End If
    End Sub

    ''' <summary>
    ''' Generates a second voice from the chord symbols already in the score. After the overwrite
    ''' question it fills the tables, normalizes tones and converts each note's chord into a
    ''' key-relative root. It then picks and places second-voice notes with accidentals, marks
    ''' voice-1 notes that got none, and finally re-sorts and corrects the layout.
    ''' StatusSpeichernUnter records whether existing notes were replaced or only completed.
    ''' </summary>
    Sub ZweitStimmeGenerator()
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        AkkordGeneratorAnzeige = 0 ' 'Vorgabewert löschen, wird später aktiviert
        MidiAnfangTonC = 48

        Dim xSpalte, ZeilenbruchFehler As Integer

        Dim FehlerNotenbildZeile As Boolean

        Dim ÜberschreiBefehl As Boolean

        Dim MsginfoJN As Integer
        If AnzahlNotenStimme2 > 0 Then
            ' OkCancel (1) Or AbortRetryIgnore (2) equals 3, the YesNoCancel style, so the answer
            ' is Yes (6), No (7) or Cancel (2).
            MsginfoJN = MsgBox(frmZitherSprache.UebersetzenSatz("Es sind schon 2.Stimm-Noten in diesem Stück!") & vbCrLf _
         & frmZitherSprache.UebersetzenSatz("--> Wollen sie diese Noten überschreiben?") & vbCrLf _
         & frmZitherSprache.UebersetzenSatz("--> Nein, nur fehlende Noten ergänzen"),
                            MsgBoxStyle.OkCancel Or MsgBoxStyle.AbortRetryIgnore Or MsgBoxStyle.Information,
                            frmZitherSprache.UebersetzenWort("2.Stimme einfügen"))

            ' Cancel leaves the score unchanged. No keeps the existing second voice, whose tones
            ' then occupy column 2 and block generation for those notes.
            If MsginfoJN = 2 Then ' 'Frage, ob frühere 2.Stimmnoten ersetzt werden sollen
                Exit Sub
            Else
                ' Yes deletes the second voice first. A score without any second voice also counts
                ' as overwritten.
                If MsginfoJN = 6 Then ' 'Yes; 2.Stimm-Noten überschreiben
                    Call StimmeLöschen(2, "2Gen")
                    ÜberschreiBefehl = True
                End If ' 'Bei Nein; nur 2.Stimm-Noten einfügen um diese zu vervollständigen
            End If
        Else
            ÜberschreiBefehl = True
        End If

        ZitherStimme = 1

        Call ZeitTaktBerechnen()


        For xSpalte = 1 To pNotenBildMax
            NotenBild(Sort(xSpalte), 10) = 0
        Next

        Call ZitherBlatt.AkkordeZuordnen()
        Call ZitherBlatt.AkkordeAblegen()
        ' AkkordeAkkGeniRes1Kopieren needs AkkordBuchstabenArray and ZweiteStimmeGenerieren needs
        ' ZweiteStimmeArray, so both tables are filled here first; IntervallArray is not used on
        ' this path.
        Call TonartOffsetArrayFüllen()
        Call AkkordBuchstabenArrayFüllen()
        Call ZweitStimmeTabelleFüllen()

        ' Column 2 here holds any existing second-voice tone; ZweiteStimmeGenerieren only fills
        ' rows where it is still 0.
        Call AkkGeniNotenbildFüllen()
        ' Replaces the result slots with each note's chord root (slot 1) and minor code (slot 2);
        ' slot 3 later receives the generated MIDI pitch.
        Call AkkordeAkkGeniRes1Kopieren()

        ' These three steps must run in this order. Pitch choice writes columns 2, 9 and 10 and
        ' slot 3. The accidental step reads those and writes columns 4 to 8. Output reads slot 3
        ' and columns 4 and 5.
        Call ZweiteStimmeGenerieren()
        Call ZweiteStimmeVorzeichenGenerieren()
        Call ZweiteStimmeAusgeben()

        ' A voice-1 row that still has no second-voice tone could not be given one. It is tagged
        ' with its line, and the first such line is kept for scrolling.
        For xSpalte = 1 To pNotenBildMax
            If AkkGeniNotenBildArray(Sort(xSpalte), 1) > 0 Then
                If AkkGeniNotenBildArray(Sort(xSpalte), 2) = 0 Then
                    FehlerNotenbildZeile = True
                    NotenBildFehler(Sort(xSpalte)) = "2stimme"
                    NotenBildFehlerZeile(Sort(xSpalte)) = NotenBild(Sort(xSpalte), 1)
                    If ZeilenbruchFehler = 0 Then ZeilenbruchFehler = NotenBild(Sort(xSpalte), 1)

                End If
            End If
        Next

        Call SortierenNotenBild()
        Call ZeitTaktBerechnen()
        Call ZweitStimmVersetzen()
        Call SortierenNotenBild()
        Call VorzeichenNeueZeile()
        Call ZweitStimmTaktKorrektur()
        Call PausenAbstandsKontrolle()

        Call VorzeichenKontrolle(True) 'Vorzeichen berechnen

        DatenGeändert = True
        NotenBlattErstellenNötig = True
        NotenBlattBearbeitenAktiv = True
        StatusSpeichernUnter = "StimmeErgänzt"
        If ÜberschreiBefehl Then StatusSpeichernUnter = "StimmeÜberschrieben"

        If FehlerNotenbildZeile Then
            MsgBox(frmZitherSprache.UebersetzenSatz("Es konnten nicht alle Noten bestimmt werden!") & vbCrLf _
     & frmZitherSprache.UebersetzenSatz("--> Diese Takte sind nach 'Ok' rot markiert"), _
                        MsgBoxStyle.Exclamation,
                        frmZitherSprache.UebersetzenWort("2.Stimme einfügen"))


            ' Uses the same scroll-or-redraw rule as AkkordeAusgeben.
            If frmZither.VScrollBar1.Value <> ZeilenbruchFehler Then
                frmZither.VScrollBar1.Value = ZeilenbruchFehler
            Else
                ObersteZeile = ZeilenbruchFehler
                Call NotenblattZeichnen(ObersteZeile)
            End If
        Else
            Call AnsichtOriginalEinschalten()

        End If


    End Sub


    ''' <summary>
    ''' For every row that received a generated MIDI pitch in slot 3, appends one voice-2 note row,
    ''' preceded by an accidental row when needed. The note copies line, x and value from its
    ''' voice-1 note and takes y, MIDI and pitch from the staff position in column 5. It is shifted
    ''' right by xRaster when its position is within one step of the voice-1 note's position.
    ''' </summary>
    Sub ZweiteStimmeAusgeben()

        Dim pTakt, pNB1, pNB1Diff, tStimme2Pitch As Integer
        Dim xPosNote, akkGenRESDiff As Integer
        For pTakt = 1 To pNotenBildMax
            If AkkGeniNotenBildResultate(Sort(pTakt), 3) > 0 Then
                ' Column 5 is the staff position chosen in ZweiteStimmeVorzeichenGenerieren.
                tStimme2Pitch = AkkGeniNotenBildArray(Sort(pTakt), 5)

                ' Finds the staff position whose MIDI equals the voice-1 note's column 6; if none
                ' matches, the loop ends at NotenPosMax+1.
                For pNB1 = 1 To NotenPosMax
                    If NotenBild(Sort(pTakt), 6) = NotenMidi(pNB1) Then Exit For ' 'pNB1 Genaue Position der Note 1 im NotenpositonMidiArray
                Next

                pNB1Diff = 0
                ' Example: with the voice-1 note at position 20 and the voice-2 note at 21, the
                ' difference is 1, so the second note moves one raster step right; at 18 it keeps
                ' the same x.
                If System.Math.Abs(tStimme2Pitch - pNB1) < 2 Then pNB1Diff = xRaster ' 'Versetzen bei kleinem Intervall

                xPosNote = NotenBild(Sort(pTakt), 2)
                akkGenRESDiff = 0
                ' Only the accidental codes -2, -1 and 1 produce an extra row; 0 means no
                ' accidental.
                If AkkGeniNotenBildArray(Sort(pTakt), 4) >= -2 And AkkGeniNotenBildArray(Sort(pTakt), 4) < 2 Then ' 'Bei Vorzeichen neue Note einfügen
                    akkGenRESDiff = AkkGeniNotenBildArray(Sort(pTakt), 4)
                End If


                If akkGenRESDiff <> 0 Then ' 'Vorzeichen einfügen

                    NotenBild(pNotenBild, 1) = NotenBild(Sort(pTakt), 1)
                    ' The accidental sits 9 units left of the note's x and uses the note's staff y
                    ' without the +1 offset given to the note row.
                    NotenBild(pNotenBild, 2) = xPosNote + pNB1Diff - 9 ' 'Versetzung, da Note.Left
                    NotenBild(pNotenBild, 3) = NotenPosY(tStimme2Pitch)
                    NotenBild(pNotenBild, 4) = akkGenRESDiff
                    NotenBild(pNotenBild, 5) = 0
                    NotenBild(pNotenBild, 6) = 0
                    NotenBild(pNotenBild, 7) = tStimme2Pitch
                    NotenBild(pNotenBild, 9) = 0
                    Sort(pNotenBild) = pNotenBild
                    If pNotenBild < SpeicherVoll Then
                        pNotenBild = pNotenBild + 1
                    End If
                End If
                ' 'Note
                NotenBild(pNotenBild, 1) = NotenBild(Sort(pTakt), 1)
                NotenBild(pNotenBild, 2) = xPosNote + pNB1Diff
                NotenBild(pNotenBild, 3) = NotenPosY(tStimme2Pitch) + 1
                NotenBild(pNotenBild, 4) = NotenBild(Sort(pTakt), 4)
                ' Column 5 is -2 for value 32 and 2 otherwise; ZweitStimmVersetzen treats any
                ' nonzero column 5 as a note it may move.
                If NotenBild(Sort(pTakt), 4) = 32 Then
                    NotenBild(pNotenBild, 5) = -2
                Else
                    NotenBild(pNotenBild, 5) = 2
                End If
                NotenBild(pNotenBild, 6) = NotenMidi(tStimme2Pitch)
                NotenBild(pNotenBild, 7) = tStimme2Pitch
                NotenBild(pNotenBild, 9) = 2
                Sort(pNotenBild) = pNotenBild
                If pNotenBild < SpeicherVoll Then
                    pNotenBild = pNotenBild + 1
                End If
            End If
        Next pTakt
        pNotenBildMax = pNotenBild - 1

    End Sub

    ''' <summary>
    ''' Chooses the second-voice tone for each voice-1 row from ZweiteStimmeArray, indexed by chord
    ''' root (plus 12 when there is a minor code) and by voice-1 tone. It then turns the tone into
    ''' an absolute MIDI pitch below the voice-1 note. Example: root 8, voice-1 tone 5 and key
    ''' offset 0 give tone 8 and MIDI 8+0+47 = 55. With the voice-1 note at 60, 55 stays as it is:
    ''' it is below 60, at least 43 and within 12 of it.
    ''' </summary>
    Sub ZweiteStimmeGenerieren()

        Dim pTakt, pNotenBildPos, pIntervall, NMidi1, NMidi2, NMidi4 As Integer

        For pTakt = 1 To pNotenBildMax
            If AkkGeniNotenBildArray(Sort(pTakt), 1) > 0 Then ' 'Intervall suchen
                pNotenBildPos = AkkGeniNotenBildResultate(Sort(pTakt), 1)
                pIntervall = AkkGeniNotenBildResultate(Sort(pTakt), 2)
                NMidi1 = AkkGeniNotenBildArray(Sort(pTakt), 1)

                ' Column 10 keeps the tone the row had before generation, so a nonzero value marks
                ' a row whose second voice existed already; ZweitStimmVersetzen skips those rows.
                AkkGeniNotenBildArray(Sort(pTakt), 10) = AkkGeniNotenBildArray(Sort(pTakt), 2) ' 'Stimmidendifikator, 1=Stimme1
                If pIntervall > 0 Then pNotenBildPos = pNotenBildPos + 12 ' 'Obere Note

                NMidi2 = ZweiteStimmeArray(pNotenBildPos, NMidi1)
                NMidi4 = NMidi2 + AkkGeniNotenBildArray(Sort(pTakt), 3) + (MidiAnfangTonC - 1)
                ' Octave adjustments keep the note below the voice-1 MIDI in column 8 and not
                ' under 43. If the note then lies more than 12 below column 6, it goes up an
                ' octave, and column 9 records 12 for the accidental slot index.
                If NMidi4 >= NotenBild(Sort(pTakt), 8) Then NMidi4 = NMidi4 - 12 ' 'Begrenzte Notenposition auf den hinteren Notenpos vom gleichen Notenlinienabschnitt
                If NMidi4 < 43 Then NMidi4 = NMidi4 + 12

                If (NotenBild(Sort(pTakt), 6) - NMidi4) > 12 Then NMidi4 = NMidi4 + 12 : AkkGeniNotenBildArray(Sort(pTakt), 9) = 12 ' 'Falls Tonerhöhung statt wie vorher geplant Tonerniedrigung

                ' 'Kontrolliere; ob schon Stimme1 auf der gleichen Bass-Note Midi-Zeile existiert; wenn nicht, notiere Note
                If AkkGeniNotenBildArray(Sort(pTakt), 2) = 0 And NMidi2 > 0 Then
                    ' Only rows without an existing second-voice tone and with a nonzero table
                    ' entry are filled. Rows whose chord root has no filled table row stay 0 and
                    ' are later tagged as errors.
                    AkkGeniNotenBildArray(Sort(pTakt), 2) = NMidi2
                    AkkGeniNotenBildResultate(Sort(pTakt), 3) = NMidi4
                End If
            End If
        Next

    End Sub
    ''' <summary>
    ''' Decides the accidental code and staff position for each generated tone. The tone is made
    ''' absolute by adding the key offset and wrapping into 1..12. ZweiteStimmeVorzeichenArray,
    ''' reloaded on each key change, gives the slot shift (column 1), whether the key signature
    ''' covers the tone (column 2) and a first-use code (column 3). NMidi remembers, per slot, the
    ''' last state written in the current measure and is cleared at each row coded 103, so a tone
    ''' repeated in one measure does not get its sign again.
    ''' </summary>
    Sub ZweiteStimmeVorzeichenGenerieren()

        Dim pTakt, pNotenBildPos, pNotenMidi As Integer
        Dim Ton, tOffsetNMidi As Integer
        Dim Vorzeichen, nMidiVorz, Tonnart, tonartBasis As Integer

        Dim NMidi(40) As Integer
        ' -10 is never a key, so the first row always loads the table.
        tonartBasis = -10
        For pTakt = 1 To pNotenBildMax


            Tonnart = Tonart(NotenBild(Sort(pTakt), 1)) ' 'Eine Strofe hat immer die gleiche Tonart
            If Tonnart <> tonartBasis Then
                tonartBasis = Tonnart
                Call ZweiteStimmeVorzeichenArraySetzen(Tonnart)
            End If

            If NotenBild(Sort(pTakt), 4) = 103 Then Array.Clear(NMidi, 0, NMidi.Length) ' 'Clear NMidi
            pNotenBildPos = AkkGeniNotenBildArray(Sort(pTakt), 2)
            If pNotenBildPos > 0 Then
                pNotenBildPos = pNotenBildPos + AkkGeniNotenBildArray(Sort(pTakt), 3) ' 'addiert die Tonart-Offsets
                ' Example: tone 10 with offset 7 gives 17, wrapped to 5.
                If pNotenBildPos > 12 Then pNotenBildPos = pNotenBildPos - 12
                ' 'Vorzeichen berechnen
                Vorzeichen = ZweiteStimmeVorzeichenArray(pNotenBildPos, 1)
                Ton = 0
                ' Ton is the sign needed when the key signature does not cover the tone: the
                ' negated slot shift, or 0.
                If ZweiteStimmeVorzeichenArray(pNotenBildPos, 2) = 0 Then
                    Ton = 0 - Vorzeichen
                End If
                ' The slot is tone plus shift, plus 12 when the note was raised an octave. Example
                ' in key 0: tone 2 has shift -1 and no key-signature mark, so Ton is 1 and the
                ' slot is 1. The first time, NMidi(1) is 0 and column 3 is 0, so the code is 1; a
                ' second tone 2 in the same measure finds state 1 and gets 0.
                tOffsetNMidi = pNotenBildPos + Vorzeichen + AkkGeniNotenBildArray(Sort(pTakt), 9)
                AkkGeniNotenBildArray(Sort(pTakt), 6) = NMidi(tOffsetNMidi)
                ' 'Hier werden nMidi-Werte gesucht
                AkkGeniNotenBildArray(Sort(pTakt), 7) = pNotenBildPos ' 'Sichere den Pos1-Wert
                AkkGeniNotenBildArray(Sort(pTakt), 8) = Vorzeichen ' 'Sichere Vorzeichen
                ' Example in key 1: tone 6 has shift 0 and a column-3 mark, so it takes slot 6 and
                ' gets -2 first. Tone 7 (shift -1, covered by the key) shares slot 6. Meeting it
                ' later in the same measure finds state -2 with Ton 0, so it gets 0-(-1) = 1;
                ' meeting it first gives 0.
                Select Case NMidi(tOffsetNMidi)
                    Case 0
                        If ZweiteStimmeVorzeichenArray(pNotenBildPos, 3) <> 0 Then
                            nMidiVorz = -2
                            NMidi(tOffsetNMidi) = nMidiVorz
                        Else
                            nMidiVorz = Ton
                            NMidi(tOffsetNMidi) = nMidiVorz
                        End If

                    Case 1
                        If Ton = 0 Then ' 'Null ist lieber auf dem kleinerem Null-Ton als irgendendwann als Einer auf der Stimm1-Note.
                            nMidiVorz = -2
                            NMidi(tOffsetNMidi) = nMidiVorz
                        End If
                        If Ton = 1 Then nMidiVorz = 0 ' 'Ton zu 1 übertragen, da Wert schon als 1 registriert ist
                        If Ton = -1 Then nMidiVorz = Ton : NMidi(tOffsetNMidi) = nMidiVorz ' 'Doppeltes Pluszeichen ist besser als Minus und Nullton

                    Case -1
                        If Ton = 0 Then ' 'Null ist lieber als Minuswert auf dem Null-Ton; sonst wird es zum Doppelplus
                            nMidiVorz = -2 : NMidi(tOffsetNMidi) = nMidiVorz
                        End If
                        If Ton = 1 Then nMidiVorz = Ton : NMidi(tOffsetNMidi) = nMidiVorz ' 'Doppeltes Minuszeichen ist besser als Plus und Nullton
                        If Ton = -1 Then nMidiVorz = 0 ' 'Doppeltes Minuszeichen wird zum Nullton

                    Case -2
                        If Ton = 0 Then
                            If ZweiteStimmeVorzeichenArray(pNotenBildPos, 2) <> 0 And Vorzeichen <> 0 Then
                                nMidiVorz = 0 - Vorzeichen : NMidi(tOffsetNMidi) = nMidiVorz
                            Else
                                nMidiVorz = 0
                            End If
                        End If
                        If Ton = 1 Or Ton = -1 Then nMidiVorz = Ton : NMidi(tOffsetNMidi) = nMidiVorz
                End Select

                ' The chosen code goes into column 4, where ZweiteStimmeAusgeben reads it.
                AkkGeniNotenBildArray(Sort(pTakt), 4) = nMidiVorz
                ' 'Den MidiWert und die Position kontrollieren
                For pNotenMidi = 1 To NotenPosMax
                    ' The staff position is the one whose MIDI equals the generated pitch plus the
                    ' shift; without a match, column 5 gets NotenPosMax.
                    If (AkkGeniNotenBildResultate(Sort(pTakt), 3) + Vorzeichen) = NotenMidi(pNotenMidi) Then Exit For ' 'pNotenMidi 1..40
                Next
                If pNotenMidi <= NotenPosMax Then
                    AkkGeniNotenBildArray(Sort(pTakt), 5) = pNotenMidi
                Else
                    AkkGeniNotenBildArray(Sort(pTakt), 5) = NotenPosMax
                End If

            End If
        Next pTakt

    End Sub

    ''' <summary>
    ''' Clears the result slots and, for each note with value 2..32, stores the key-relative root of
    ''' its chord in slot 1 and the character code of its minor text in slot 2. A note without its
    ''' own chord text borrows the first one found from itself onward. No borrowing happens while
    ''' BegleitAktiv is set, that is, after a NotenBildBegleitungStop value of 1 and before a value
    ''' of 2. Example: a code found at tone 8 in a key with offset 7 gives root 1.
    ''' </summary>
    Sub AkkordeAkkGeniRes1Kopieren()
        Array.Clear(AkkGeniNotenBildResultate, 0, AkkGeniNotenBildResultate.Length)

        Dim pTakt2, pTakt, ActMoll, ActAkkord, ActTon, pStopTon As Integer
        Dim pAkkGeniDekoderTab As Integer
        Dim BegleitAktiv As Boolean
        For pTakt = 1 To pNotenBildMax ' '.1.Brauche ersten Moll- oder Akkord-Wert des NotenBild() im AkkGeniNotenBildResultate()
            If NotenBildBegleitungStop(Sort(pTakt)) = 1 Then BegleitAktiv = True
            If NotenBildBegleitungStop(Sort(pTakt)) = 2 Then BegleitAktiv = False


            If NotenBild(Sort(pTakt), 4) > 1 And NotenBild(Sort(pTakt), 4) < 33 Then ' 'Quote und Pause auslassen
                ' Comparing with an empty string is true for any non-empty chord text.
                If NotenBildAkkorde(Sort(pTakt), 1) > "" Then
                    ActAkkord = Asc(NotenBildAkkorde(Sort(pTakt), 1))
                    ActMoll = 0
                    If NotenBildMoll(Sort(pTakt), 1) > "" Then ActMoll = Asc(NotenBildMoll(Sort(pTakt), 1))

                Else ' '.2.Suche Akkord in diesem NotenBildMax() außerhalb der Quoten und Pause
                    ActAkkord = 0
                    ActMoll = 0
                    pStopTon = 0
                    If BegleitAktiv = False Then
                        ' pStopTon counts rows coded 103 from this row onward, and the scan ends
                        ' at the second one, limiting it to the rest of this chord measure and the
                        ' whole next one.
                        For pTakt2 = pTakt To pNotenBildMax
                            If NotenBild(Sort(pTakt2), 4) = 103 Then ' 'Abbruch; bei neuem Akkord
                                pStopTon = pStopTon + 1
                                If pStopTon > 1 Then Exit For
                            End If
                            If NotenBildAkkorde(Sort(pTakt2), 1) > "" Then
                                ActAkkord = Asc(NotenBildAkkorde(Sort(pTakt2), 1))
                                If NotenBildMoll(Sort(pTakt2), 1) > "" Then ActMoll = Asc(NotenBildMoll(Sort(pTakt2), 1))
                                Exit For
                            End If

                        Next
                    End If 'BegleitAktiv = False
                End If


                If ActAkkord > 0 Then
                    ' 'Untersuche, welche Liste verwendet wird
                    If Tonart(NotenBild(Sort(pTakt), 1)) < 0 Then
                        pAkkGeniDekoderTab = 2
                    Else
                        pAkkGeniDekoderTab = 1
                    End If

                    ' If no code matches, ActTon leaves the loop as 13.
                    For ActTon = 1 To 12
                        If ActAkkord = AkkordBuchstabenArray(ActTon, pAkkGeniDekoderTab) Then Exit For
                    Next ActTon

                    ' Subtracting the key offset makes the root comparable with the normalized
                    ' tones in column 1 of AkkGeniNotenBildArray.
                    ActTon = ActTon - AkkGeniNotenBildArray(Sort(pTakt), 3)
                    If ActTon < 1 Then ActTon = ActTon + 12
                    AkkGeniNotenBildResultate(Sort(pTakt), 1) = ActTon ' 'Einstieg2/3/4
                End If

                ' Any nonzero minor code selects the minor half of ZweiteStimmeArray in
                ' ZweiteStimmeGenerieren.
                If ActMoll > 0 Then
                    AkkGeniNotenBildResultate(Sort(pTakt), 2) = ActMoll
                End If
            End If
        Next

    End Sub

    ''' <summary>
    ''' Works through the blocks of rows between rows coded 103. A block is skipped if it already
    ''' has a row coded 56 or a movable note above position NotenPosMax-7. Otherwise it collects
    ''' voice-2 notes, and accidentals of the same pitch, that lie above the voice-1 note at the
    ''' same time, skipping times whose voice-1 row had a second voice before generation. If any
    ''' were found, a 56 row is appended at the block start. Every movable voice-2 note and
    ''' accidental is then raised seven positions and an octave, and the collected ones are lowered
    ''' again, so only they keep their place.
    ''' </summary>
    Sub ZweitStimmVersetzen()
        Dim pTaktStart, pTaktStopp, pTaktEinsatz, PTaktEinsatzStopp, pEinstieg, pNotenStimme2 As Integer
        Dim pNoteErsteStimme, pNoteZweiteStimme, pVorzeichen, pTaktEinsatzX As Integer
        Dim PTaktEinsatzSplit As Boolean
        Dim LetzterEinsatzZeit, TaktEinsatzPitchMax As Integer

        Dim TaktEinsatzPitch(20) As Integer

        LetzterEinsatzZeit = -1
        pTaktStart = 1
        pTaktStopp = 1

        ' Row Sort(0) is overwritten with 103 so that the start of the score also acts as a block
        ' boundary.
        NotenBild(Sort(0), 4) = 103 ' 'Anfang und Ende simulieren

        For pEinstieg = 0 To pNotenBildMax


            If NotenBild(Sort(pEinstieg), 4) = 103 Or pEinstieg = pNotenBildMax Then ' 'watch Akkord-Start


                pTaktStart = pTaktStopp ' 'update Start und Stopp
                ' For the last row, the block ends one past it, so the final row falls inside the
                ' range pTaktStart..pTaktStopp-1.
                If pEinstieg = pNotenBildMax Then
                    pTaktStopp = pEinstieg + 1
                Else
                    pTaktStopp = pEinstieg
                End If

                PTaktEinsatzSplit = False ' 'Reset alle Variablen
                Array.Clear(TaktEinsatzPitch, 0, TaktEinsatzPitch.Length)
                TaktEinsatzPitchMax = 0


                For pTaktEinsatz = pTaktStart To pTaktStopp - 1
                    If NotenBild(Sort(pTaktEinsatz), 4) = 56 Then PTaktEinsatzSplit = True
                    ' Any such row turns on the split flag for the rest of the block, which ends
                    ' collection.
                    If NotenBild(Sort(pTaktEinsatz), 5) <> 0 And NotenBild(Sort(pTaktEinsatz), 7) > NotenPosMax - 7 Then PTaktEinsatzSplit = True 'Festgelegte Note.Pitch..Quote,Viertel,Halbe,als Buchstabe bis H
                    If PTaktEinsatzSplit = False Then

                        ' Each time value is examined once; LetzterEinsatzZeit only advances on
                        ' rows with nonzero codes in -2..32.
                        If ZeitTaktArray(Sort(pTaktEinsatz)) > LetzterEinsatzZeit Then ' 'Nur bei erster Note im Takt ausreden.
                            ' 'Speichere Linker-Pitch-Wert
                            If NotenBild(Sort(pTaktEinsatz), 4) <> 0 And NotenBild(Sort(pTaktEinsatz), 4) >= -2 And NotenBild(Sort(pTaktEinsatz), 4) <= 32 Then
                                ' 'Note nur als Einstieg registrieren
                                LetzterEinsatzZeit = ZeitTaktArray(Sort(pTaktEinsatz))
                            End If

                            pNoteErsteStimme = 0
                            pNoteZweiteStimme = 0
                            pVorzeichen = 0
                            For pNotenStimme2 = pTaktEinsatz To pTaktStopp - 1
                                If ZeitTaktArray(Sort(pNotenStimme2)) > LetzterEinsatzZeit Or NotenBild(Sort(pNotenStimme2), 4) = 56 Then Exit For
                                ' Times whose voice-1 row had a second voice before generation
                                ' (column 10) are never collected.
                                If AkkGeniNotenBildArray(Sort(pTaktEinsatz), 10) > 0 Then Exit For

                                If NotenBild(Sort(pNotenStimme2), 4) < 33 And NotenBild(Sort(pNotenStimme2), 4) > 1 Then
                                    If NotenBild(Sort(pNotenStimme2), 9) = 1 Then pNoteErsteStimme = pNotenStimme2
                                    If NotenBild(Sort(pNotenStimme2), 9) = 2 Then pNoteZweiteStimme = pNotenStimme2
                                End If
                                If NotenBild(Sort(pNotenStimme2), 4) >= -2 And NotenBild(Sort(pNotenStimme2), 4) <= 1 Then pVorzeichen = pNotenStimme2
                                If pVorzeichen > 0 And pNoteErsteStimme > 0 And pNoteZweiteStimme > 0 Then
                                    ' An accidental is collected when its pitch equals that of a
                                    ' voice-2 note lying above the voice-1 note.
                                    If NotenBild(Sort(pNoteZweiteStimme), 7) > NotenBild(Sort(pNoteErsteStimme), 7) And NotenBild(Sort(pNoteZweiteStimme), 7) = NotenBild(Sort(pVorzeichen), 7) Then
                                        ' 'pTaktEinsatzPitch > pNoteErsteStimme.Pitch
                                        If TaktEinsatzPitchMax < 20 Then TaktEinsatzPitchMax = TaktEinsatzPitchMax + 1
                                        TaktEinsatzPitch(TaktEinsatzPitchMax) = pVorzeichen
                                    End If
                                End If
                                If pNoteErsteStimme > 0 And pNoteZweiteStimme > 0 Then
                                    If NotenBild(Sort(pNoteZweiteStimme), 7) > NotenBild(Sort(pNoteErsteStimme), 7) Then
                                        If AkkGeniNotenBildArray(Sort(pNoteErsteStimme), 10) = 0 Then
                                            If TaktEinsatzPitchMax < 20 Then TaktEinsatzPitchMax = TaktEinsatzPitchMax + 1
                                            TaktEinsatzPitch(TaktEinsatzPitchMax) = pNoteZweiteStimme
                                            ' Clearing pNoteZweiteStimme keeps the same note from
                                            ' being added again in the next iteration.
                                            pNoteZweiteStimme = 0
                                        End If

                                    End If
                                End If
                            Next
                        End If
                    End If
                Next

                If PTaktEinsatzSplit = False And TaktEinsatzPitchMax > 0 Then
                    PTaktEinsatzStopp = pTaktStart
                    ' When the block's second row is on a later line than its first, the 56 row
                    ' goes to NotenAnfangX on that later line; otherwise it goes 4 units right of
                    ' the block's first row.
                    If NotenBild(Sort(pTaktStart + 1), 1) > NotenBild(Sort(pTaktStart), 1) Then PTaktEinsatzStopp = 0
                    If PTaktEinsatzStopp > 0 Then
                        NotenBild(pNotenBild, 1) = NotenBild(Sort(pTaktStart), 1)
                        pTaktEinsatzX = NotenBild(Sort(PTaktEinsatzStopp), 2) + 4
                    Else
                        pTaktEinsatzX = NotenAnfangX
                        NotenBild(pNotenBild, 1) = NotenBild(Sort(pTaktStart + 1), 1)
                    End If
                    NotenBild(pNotenBild, 2) = pTaktEinsatzX
                    NotenBild(pNotenBild, 3) = NotenPosY(2)
                    NotenBild(pNotenBild, 4) = 56
                    NotenBild(pNotenBild, 5) = 0
                    NotenBild(pNotenBild, 6) = 0
                    NotenBild(pNotenBild, 7) = 2
                    NotenBild(pNotenBild, 9) = 0
                    Sort(pNotenBild) = pNotenBild

                    ' When the store is full, the sheet is rebuilt and the method leaves without
                    ' updating pNotenBildMax.
                    If pNotenBild < SpeicherVoll Then
                        pNotenBild = pNotenBild + 1
                    Else
                        MsgBox(frmZitherSprache.UebersetzenSatz("Notenblatt-Speicher voll !"), _
                                MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("2.Stimme einfügen"))

                        Call NotenBlattErstellen()
                        Exit Sub
                    End If


                    For pTaktEinsatz = pTaktStart To pTaktStopp ' 'Versetze die zweite Stimme wegen kleinem Rhytmusabstand
                        If NotenBild(Sort(pTaktEinsatz), 5) <> 0 Then
                            If NotenBild(Sort(pTaktEinsatz), 4) > 1 And NotenBild(Sort(pTaktEinsatz), 4) < 33 Then
                                ' Seven staff positions go together with MIDI +12 and a y shift of
                                ' 3.5 line spacings. This range includes pTaktStopp itself, one
                                ' row past the collection range.
                                NotenBild(Sort(pTaktEinsatz), 3) = NotenBild(Sort(pTaktEinsatz), 3) - (7 * NotenLinienAbstand / 2)
                                NotenBild(Sort(pTaktEinsatz), 6) = NotenBild(Sort(pTaktEinsatz), 6) + 12
                                NotenBild(Sort(pTaktEinsatz), 7) = NotenBild(Sort(pTaktEinsatz), 7) + 7
                            End If
                        Else
                            If NotenBild(Sort(pTaktEinsatz), 4) >= -2 And NotenBild(Sort(pTaktEinsatz), 4) < 2 Then
                                NotenBild(Sort(pTaktEinsatz), 3) = NotenBild(Sort(pTaktEinsatz), 3) - (7 * NotenLinienAbstand / 2)
                                NotenBild(Sort(pTaktEinsatz), 7) = NotenBild(Sort(pTaktEinsatz), 7) + 7
                            End If
                        End If
                    Next

                    ' Undoes the shift for the collected rows; unused entries are 0 and are
                    ' skipped.
                    For pTaktEinsatz = 1 To 20
                        If TaktEinsatzPitch(pTaktEinsatz) > 0 Then
                            pNotenStimme2 = TaktEinsatzPitch(pTaktEinsatz)
                            If NotenBild(Sort(pNotenStimme2), 5) <> 0 Then
                                If NotenBild(Sort(pNotenStimme2), 4) > 1 And NotenBild(Sort(pNotenStimme2), 4) < 33 Then
                                    NotenBild(Sort(pNotenStimme2), 3) = NotenBild(Sort(pNotenStimme2), 3) + (7 * NotenLinienAbstand / 2)
                                    NotenBild(Sort(pNotenStimme2), 6) = NotenBild(Sort(pNotenStimme2), 6) - 12
                                    NotenBild(Sort(pNotenStimme2), 7) = NotenBild(Sort(pNotenStimme2), 7) - 7
                                End If
                            Else
                                If NotenBild(Sort(pNotenStimme2), 4) >= -2 And NotenBild(Sort(pNotenStimme2), 4) < 2 Then
                                    NotenBild(Sort(pNotenStimme2), 3) = NotenBild(Sort(pNotenStimme2), 3) + (7 * NotenLinienAbstand / 2)
                                    NotenBild(Sort(pNotenStimme2), 7) = NotenBild(Sort(pNotenStimme2), 7) - 7
                                End If
                            End If
                        End If
                    Next
                End If
            End If ' 'watch Akkord-Start
        Next pEinstieg
        pNotenBildMax = pNotenBild - 1

    End Sub

    ''' <summary>
    ''' For each block between rows coded 103, compares the summed note values of voices 0 and 1
    ''' with those of voice 2. Only when voice 2 is longer does it drop voice-2 notes that would
    ''' start late. tpFirst2buchTakt holds the start offset of the k-th voice-1 note and
    ''' tpLast2buchTakt the row of the k-th voice-2 note. A voice-2 note is dropped when the voice-2
    ''' length accumulated so far already passes that start. Example: voice 1 with 8,8,8,8 starts at
    ''' 0,8,16,24; voice 2 with 16,8,8,8 (40 &gt; 32) loses its second note, leaving 16,8,8.
    ''' </summary>
    Sub ZweitStimmTaktKorrektur()

        ' 'Korrigiert die Töne und Pausen, welche länger als x Takte ausmachen, sodass das Zeitmaß übereinstimmt.
        Dim tpLast1buchTakt, tpFirst2Takt, tpLast2Takt, Takt1mini2buchs, Takt2mini2buchs, TaktLimit1, pTakt, pTakt1 As Integer
        Dim tpLast2buchTakt(20), tpFirst2buchTakt(20) As Integer
        Dim pTaktStatus As Short

        tpFirst2Takt = 1
        tpLast2Takt = 1


        For pTakt1 = 1 To pNotenBildMax
            ' Unlike in ZweitStimmVersetzen, both boundary rows belong to the block, and the final
            ' row closes the last block.
            If NotenBild(Sort(pTakt1), 4) = 103 Or pTakt1 = pNotenBildMax Then ' 'watch Akkord-Start
                tpFirst2Takt = tpLast2Takt ' 'update Start und Stopp
                tpLast2Takt = pTakt1

                Takt1mini2buchs = 0
                Takt2mini2buchs = 0
                ' Items with voice 0 and voice 1 count together as the first voice.
                For pTakt = tpFirst2Takt To tpLast2Takt
                    pTaktStatus = NotenBild(Sort(pTakt), 9)
                    Select Case pTaktStatus
                        Case 0, 1
                            If NotenBild(Sort(pTakt), 4) < 33 And NotenBild(Sort(pTakt), 4) > 1 Then Takt1mini2buchs = Takt1mini2buchs + NotenBild(Sort(pTakt), 4)
                        Case 2
                            If NotenBild(Sort(pTakt), 4) < 33 And NotenBild(Sort(pTakt), 4) > 1 Then Takt2mini2buchs = Takt2mini2buchs + NotenBild(Sort(pTakt), 4)
                    End Select
                Next

                If Takt2mini2buchs > Takt1mini2buchs Then
                    Array.Clear(tpFirst2buchTakt, 0, tpFirst2buchTakt.Length) ' 'Reset alle Variablen
                    Array.Clear(tpLast2buchTakt, 0, tpLast2buchTakt.Length)

                    Takt1mini2buchs = 0
                    Takt2mini2buchs = 0
                    For pTakt = tpFirst2Takt To tpLast2Takt 'Lese alle Stimme1-Noten ein
                        pTaktStatus = NotenBild(Sort(pTakt), 9)
                        Select Case pTaktStatus
                            Case 0, 1
                                If NotenBild(Sort(pTakt), 4) < 33 And NotenBild(Sort(pTakt), 4) > 1 Then
                                    Takt1mini2buchs = Takt1mini2buchs + 1
                                    tpFirst2buchTakt(Takt1mini2buchs) = Takt2mini2buchs
                                    Takt2mini2buchs = Takt2mini2buchs + NotenBild(Sort(pTakt), 4)
                                End If
                        End Select
                    Next
                    tpLast1buchTakt = Takt1mini2buchs

                    Takt1mini2buchs = 0
                    For pTakt = tpFirst2Takt To tpLast2Takt 'Lese alle Stimme2-Noten ein
                        pTaktStatus = NotenBild(Sort(pTakt), 9)
                        If pTaktStatus = 2 Then
                            If NotenBild(Sort(pTakt), 4) < 33 And NotenBild(Sort(pTakt), 4) > 1 Then
                                Takt1mini2buchs = Takt1mini2buchs + 1
                                tpLast2buchTakt(Takt1mini2buchs) = pTakt
                            End If
                        End If
                    Next

                    TaktLimit1 = 0
                    ' Only as many voice-2 notes as there are voice-1 notes are examined; any
                    ' extra voice-2 notes are kept.
                    For pTakt = 1 To tpLast1buchTakt
                        If TaktLimit1 > tpFirst2buchTakt(pTakt) Then
                            ' Zeroing the line flags the row for NotenbildGelöschtesEntfernen at
                            ' the end.
                            NotenBild(Sort(tpLast2buchTakt(pTakt)), 1) = 0
                        Else
                            TaktLimit1 = TaktLimit1 + NotenBild(Sort(tpLast2buchTakt(pTakt)), 4)
                        End If
                    Next
                End If
            End If
        Next pTakt1
        NotenbildGelöschtesEntfernen()
    End Sub

    ''' <summary>
    ''' Pushes each voice-0 row with value 2..31 that is on the same line as the last voice-2 row
    ''' seen to at least xRaster right of that row. Any such row that is closer or lies to the left
    ''' ends at exactly Stimme2XPos + xRaster. Example with a voice-2 row at x 100 and xRaster 12: a
    ''' row at 104 moves to 112, and so does one at 95.
    ''' </summary>
    Sub PausenAbstandsKontrolle()
        Dim pTakt, Stimme2XPos, Abstand, ZeileStimme2 As Integer

        For pTakt = 1 To pNotenBildMax
            ' Stimme2XPos and ZeileStimme2 keep the most recent voice-2 row, whatever its value.
            If NotenBild(Sort(pTakt), 9) = 2 Then
                Stimme2XPos = NotenBild(Sort(pTakt), 2) ' 'Stimme2-Start-X
                ZeileStimme2 = NotenBild(Sort(pTakt), 1) ' 'Zeile der Stimme2-Note
            End If
            If NotenBild(Sort(pTakt), 9) = 0 Then
                If NotenBild(Sort(pTakt), 4) > 1 And NotenBild(Sort(pTakt), 4) < 32 Then
                    ' ZeileStimme2 stays 0 until a voice-2 note has been seen.
                    If NotenBild(Sort(pTakt), 1) = ZeileStimme2 Then
                        Abstand = NotenBild(Sort(pTakt), 2) - Stimme2XPos
                        If Abstand < xRaster Then NotenBild(Sort(pTakt), 2) = NotenBild(Sort(pTakt), 2) + xRaster - Abstand ' 'Abstand-Minimalkorrektur
                    End If
                End If
            End If

        Next
    End Sub
    ''' <summary>
    ''' Rows are chord roots 1..12, or 13..24 for minor chords; columns are the voice-1 tone, and
    ''' each value is the second-voice tone. Only rows 1, 3, 5, 6, 8, 10, 11, 12, 13, 15, 17, 18, 20
    ''' and 22 are filled. Any other root gives 0, and ZweiteStimmeGenerieren then writes no note.
    ''' Example: root 1 major with voice-1 tone 1 gives 5.
    ''' </summary>
    Sub ZweitStimmeTabelleFüllen()
        Array.Clear(ZweiteStimmeArray, 0, ZweiteStimmeArray.Length) ' 'Array löschen
        ZweiteStimmeArray(1, 1) = 5
        ZweiteStimmeArray(1, 2) = 11
        ZweiteStimmeArray(1, 3) = 12
        ZweiteStimmeArray(1, 4) = 1
        ZweiteStimmeArray(1, 5) = 1
        ZweiteStimmeArray(1, 6) = 3
        ZweiteStimmeArray(1, 7) = 4
        ZweiteStimmeArray(1, 8) = 5
        ZweiteStimmeArray(1, 9) = 5
        ZweiteStimmeArray(1, 10) = 5
        ZweiteStimmeArray(1, 11) = 8
        ZweiteStimmeArray(1, 12) = 8

        ZweiteStimmeArray(8, 1) = 10
        ZweiteStimmeArray(8, 2) = 8
        ZweiteStimmeArray(8, 3) = 12
        ZweiteStimmeArray(8, 4) = 12
        ZweiteStimmeArray(8, 5) = 8
        ZweiteStimmeArray(8, 6) = 3
        ZweiteStimmeArray(8, 7) = 3
        ZweiteStimmeArray(8, 8) = 12
        ZweiteStimmeArray(8, 9) = 12
        ZweiteStimmeArray(8, 10) = 6
        ZweiteStimmeArray(8, 11) = 8
        ZweiteStimmeArray(8, 12) = 8

        ZweiteStimmeArray(6, 1) = 10
        ZweiteStimmeArray(6, 2) = 10
        ZweiteStimmeArray(6, 3) = 6
        ZweiteStimmeArray(6, 4) = 1
        ZweiteStimmeArray(6, 5) = 8
        ZweiteStimmeArray(6, 6) = 10
        ZweiteStimmeArray(6, 7) = 4
        ZweiteStimmeArray(6, 8) = 1
        ZweiteStimmeArray(6, 9) = 6
        ZweiteStimmeArray(6, 10) = 6
        ZweiteStimmeArray(6, 11) = 6
        ZweiteStimmeArray(6, 12) = 6

        ' Row 15 is root 3 with the minor offset of 12.
        ZweiteStimmeArray(15, 1) = 10
        ZweiteStimmeArray(15, 2) = 10
        ZweiteStimmeArray(15, 3) = 10
        ZweiteStimmeArray(15, 4) = 10
        ZweiteStimmeArray(15, 5) = 1
        ZweiteStimmeArray(15, 6) = 3
        ZweiteStimmeArray(15, 7) = 3
        ZweiteStimmeArray(15, 8) = 5
        ZweiteStimmeArray(15, 9) = 6
        ZweiteStimmeArray(15, 10) = 6
        ZweiteStimmeArray(15, 11) = 6
        ZweiteStimmeArray(15, 12) = 3

        ZweiteStimmeArray(3, 1) = 10
        ZweiteStimmeArray(3, 2) = 10
        ZweiteStimmeArray(3, 3) = 1
        ZweiteStimmeArray(3, 4) = 1
        ZweiteStimmeArray(3, 5) = 1
        ZweiteStimmeArray(3, 6) = 3
        ZweiteStimmeArray(3, 7) = 3
        ZweiteStimmeArray(3, 8) = 3
        ZweiteStimmeArray(3, 9) = 3
        ZweiteStimmeArray(3, 10) = 7
        ZweiteStimmeArray(3, 11) = 7
        ZweiteStimmeArray(3, 12) = 7

        ZweiteStimmeArray(10, 1) = 10
        ZweiteStimmeArray(10, 2) = 10
        ZweiteStimmeArray(10, 3) = 10
        ZweiteStimmeArray(10, 4) = 10
        ZweiteStimmeArray(10, 5) = 2
        ZweiteStimmeArray(10, 6) = 2
        ZweiteStimmeArray(10, 7) = 2
        ZweiteStimmeArray(10, 8) = 2
        ZweiteStimmeArray(10, 9) = 2
        ZweiteStimmeArray(10, 10) = 2
        ZweiteStimmeArray(10, 11) = 5
        ZweiteStimmeArray(10, 12) = 5

        ' Row 22 is root 10 with the minor offset of 12.
        ZweiteStimmeArray(22, 1) = 10
        ZweiteStimmeArray(22, 2) = 10
        ZweiteStimmeArray(22, 3) = 10
        ZweiteStimmeArray(22, 4) = 10
        ZweiteStimmeArray(22, 5) = 1
        ZweiteStimmeArray(22, 6) = 1
        ZweiteStimmeArray(22, 7) = 1
        ZweiteStimmeArray(22, 8) = 5
        ZweiteStimmeArray(22, 9) = 5
        ZweiteStimmeArray(22, 10) = 1
        ZweiteStimmeArray(22, 11) = 5
        ZweiteStimmeArray(22, 12) = 5

        ZweiteStimmeArray(5, 1) = 5
        ZweiteStimmeArray(5, 2) = 5
        ZweiteStimmeArray(5, 3) = 12
        ZweiteStimmeArray(5, 4) = 12
        ZweiteStimmeArray(5, 5) = 12
        ZweiteStimmeArray(5, 6) = 12
        ZweiteStimmeArray(5, 7) = 10
        ZweiteStimmeArray(5, 8) = 12
        ZweiteStimmeArray(5, 9) = 5
        ZweiteStimmeArray(5, 10) = 5
        ZweiteStimmeArray(5, 11) = 5
        ZweiteStimmeArray(5, 12) = 9

        ZweiteStimmeArray(17, 1) = 5
        ZweiteStimmeArray(17, 2) = 8
        ZweiteStimmeArray(17, 3) = 12
        ZweiteStimmeArray(17, 4) = 12
        ZweiteStimmeArray(17, 5) = 12
        ZweiteStimmeArray(17, 6) = 12
        ZweiteStimmeArray(17, 7) = 12
        ZweiteStimmeArray(17, 8) = 5
        ZweiteStimmeArray(17, 9) = 5
        ZweiteStimmeArray(17, 10) = 5
        ZweiteStimmeArray(17, 11) = 5
        ZweiteStimmeArray(17, 12) = 8

        ZweiteStimmeArray(12, 1) = 7
        ZweiteStimmeArray(12, 2) = 12
        ZweiteStimmeArray(12, 3) = 12
        ZweiteStimmeArray(12, 4) = 12
        ZweiteStimmeArray(12, 5) = 12
        ZweiteStimmeArray(12, 6) = 12
        ZweiteStimmeArray(12, 7) = 4
        ZweiteStimmeArray(12, 8) = 4
        ZweiteStimmeArray(12, 9) = 12
        ZweiteStimmeArray(12, 10) = 7
        ZweiteStimmeArray(12, 11) = 7
        ZweiteStimmeArray(12, 12) = 10

        ZweiteStimmeArray(11, 1) = 10
        ZweiteStimmeArray(11, 2) = 11
        ZweiteStimmeArray(11, 3) = 11
        ZweiteStimmeArray(11, 4) = 1
        ZweiteStimmeArray(11, 5) = 2
        ZweiteStimmeArray(11, 6) = 3
        ZweiteStimmeArray(11, 7) = 4
        ZweiteStimmeArray(11, 8) = 3
        ZweiteStimmeArray(11, 9) = 6
        ZweiteStimmeArray(11, 10) = 6
        ZweiteStimmeArray(11, 11) = 3
        ZweiteStimmeArray(11, 12) = 6

        ZweiteStimmeArray(20, 1) = 8
        ZweiteStimmeArray(20, 2) = 11
        ZweiteStimmeArray(20, 3) = 11
        ZweiteStimmeArray(20, 4) = 11
        ZweiteStimmeArray(20, 5) = 11
        ZweiteStimmeArray(20, 6) = 3
        ZweiteStimmeArray(20, 7) = 3
        ZweiteStimmeArray(20, 8) = 3
        ZweiteStimmeArray(20, 9) = 3
        ZweiteStimmeArray(20, 10) = 3
        ZweiteStimmeArray(20, 11) = 8
        ZweiteStimmeArray(20, 12) = 8

        ZweiteStimmeArray(13, 1) = 4
        ZweiteStimmeArray(13, 2) = 8
        ZweiteStimmeArray(13, 3) = 6
        ZweiteStimmeArray(13, 4) = 1
        ZweiteStimmeArray(13, 5) = 1
        ZweiteStimmeArray(13, 6) = 3
        ZweiteStimmeArray(13, 7) = 4
        ZweiteStimmeArray(13, 8) = 4
        ZweiteStimmeArray(13, 9) = 5
        ZweiteStimmeArray(13, 10) = 4
        ZweiteStimmeArray(13, 11) = 8
        ZweiteStimmeArray(13, 12) = 8

        ZweiteStimmeArray(18, 1) = 9
        ZweiteStimmeArray(18, 2) = 10
        ZweiteStimmeArray(18, 3) = 9
        ZweiteStimmeArray(18, 4) = 1
        ZweiteStimmeArray(18, 5) = 1
        ZweiteStimmeArray(18, 6) = 1
        ZweiteStimmeArray(18, 7) = 1
        ZweiteStimmeArray(18, 8) = 1
        ZweiteStimmeArray(18, 9) = 6
        ZweiteStimmeArray(18, 10) = 6
        ZweiteStimmeArray(18, 11) = 6
        ZweiteStimmeArray(18, 12) = 9

    End Sub
    ''' <summary>
    ''' Rebuilds the accidental table for key tnArt. By default, tones 2, 4, 7, 9 and 11 take the
    ''' slot of the tone below (column 1 = -1), unless a key below zero sets column 1 to +1. Column
    ''' 2 marks tones covered by the key signature, and column 3 marks tones that get code -2 when
    ''' first met in a measure. Keys 1..4 and -1..-4 add entries cumulatively; any other key,
    ''' including 0, keeps only the defaults.
    ''' </summary>
    Sub ZweiteStimmeVorzeichenArraySetzen(tnArt)
        Array.Clear(ZweiteStimmeVorzeichenArray, 0, ZweiteStimmeVorzeichenArray.Length) ' 'Array löschen
        ZweiteStimmeVorzeichenArray(2, 1) = -1
        ZweiteStimmeVorzeichenArray(4, 1) = -1
        ZweiteStimmeVorzeichenArray(7, 1) = -1
        ZweiteStimmeVorzeichenArray(9, 1) = -1
        ZweiteStimmeVorzeichenArray(11, 1) = -1


        ' Example for key 2: tones 7 and 2 are covered, and tones 6 and 1 get -2 on first use.
        Select Case tnArt
            Case 1
                ZweiteStimmeVorzeichenArray(7, 2) = 1
                ZweiteStimmeVorzeichenArray(6, 3) = -2
            Case 2
                ZweiteStimmeVorzeichenArray(7, 2) = 1
                ZweiteStimmeVorzeichenArray(2, 2) = 1
                ZweiteStimmeVorzeichenArray(6, 3) = -2
                ZweiteStimmeVorzeichenArray(1, 3) = -2
            Case 3
                ZweiteStimmeVorzeichenArray(7, 2) = 1
                ZweiteStimmeVorzeichenArray(2, 2) = 1
                ZweiteStimmeVorzeichenArray(9, 2) = 1
                ZweiteStimmeVorzeichenArray(6, 3) = -2
                ZweiteStimmeVorzeichenArray(1, 3) = -2
                ZweiteStimmeVorzeichenArray(8, 3) = -2
            Case 4
                ZweiteStimmeVorzeichenArray(7, 2) = 1
                ZweiteStimmeVorzeichenArray(2, 2) = 1
                ZweiteStimmeVorzeichenArray(9, 2) = 1
                ZweiteStimmeVorzeichenArray(4, 2) = 1
                ZweiteStimmeVorzeichenArray(6, 3) = -2
                ZweiteStimmeVorzeichenArray(1, 3) = -2
                ZweiteStimmeVorzeichenArray(8, 3) = -2
                ZweiteStimmeVorzeichenArray(3, 3) = -2

            ' In keys below zero, tone 11 shifts up to slot 12 instead of down, and column 2 marks
            ' it with -1.
            Case -1
                ZweiteStimmeVorzeichenArray(11, 1) = 1
                ZweiteStimmeVorzeichenArray(11, 2) = -1
                ZweiteStimmeVorzeichenArray(12, 3) = -2

            Case -2
                ZweiteStimmeVorzeichenArray(11, 1) = 1
                ZweiteStimmeVorzeichenArray(4, 1) = 1
                ZweiteStimmeVorzeichenArray(11, 2) = -1
                ZweiteStimmeVorzeichenArray(4, 2) = -1
                ZweiteStimmeVorzeichenArray(12, 3) = -2
                ZweiteStimmeVorzeichenArray(5, 3) = -2
            Case -3
                ZweiteStimmeVorzeichenArray(11, 1) = 1
                ZweiteStimmeVorzeichenArray(4, 1) = 1
                ZweiteStimmeVorzeichenArray(9, 1) = 1
                ZweiteStimmeVorzeichenArray(11, 2) = -1
                ZweiteStimmeVorzeichenArray(4, 2) = -1
                ZweiteStimmeVorzeichenArray(9, 2) = -1
                ZweiteStimmeVorzeichenArray(12, 3) = -2
                ZweiteStimmeVorzeichenArray(5, 3) = -2
                ZweiteStimmeVorzeichenArray(10, 3) = -2
            Case -4
                ZweiteStimmeVorzeichenArray(11, 1) = 1
                ZweiteStimmeVorzeichenArray(4, 1) = 1
                ZweiteStimmeVorzeichenArray(9, 1) = 1
                ZweiteStimmeVorzeichenArray(2, 1) = 1
                ZweiteStimmeVorzeichenArray(11, 2) = -1
                ZweiteStimmeVorzeichenArray(4, 2) = -1
                ZweiteStimmeVorzeichenArray(9, 2) = -1
                ZweiteStimmeVorzeichenArray(2, 2) = -1
                ZweiteStimmeVorzeichenArray(12, 3) = -2
                ZweiteStimmeVorzeichenArray(5, 3) = -2
                ZweiteStimmeVorzeichenArray(10, 3) = -2
                ZweiteStimmeVorzeichenArray(3, 3) = -2
        End Select

    End Sub

End Module
