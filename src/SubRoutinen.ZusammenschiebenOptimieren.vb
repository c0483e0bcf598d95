Imports System.Math
Imports System.Runtime.InteropServices
Imports System.Drawing.Printing

Partial Module SubRoutinen

    ''' <summary>
    ''' Moves accidentals, rests and main notes closer together within a line. Every neighbour
    ''' search compares column 1, so nothing is pulled toward an entry on another line. It ends with
    ''' VorzeichenNeueZeile, which copies the final x positions.
    ''' </summary>
    Public Sub ZusammenschiebenOptimieren()

        'Takte zusammenschieben, aber mit größerem Abstand
        Dim AbstandMin As Int16 = 11 'Abstand zweier Hauptnoten, bei kleinerem Abstand wird zum Zusammenschieben geprüft
        Dim AbstandNebennoten As Int16 = 4 'Abstand einer Nebennote zur Hauptnote
        Dim MinX, MaxX As Int16   'größte und kleinste Position in der Zeile
        Dim Art, Art2 As Int16

        'günstige Position durch Verringerung der Abstände in den Takten
        For n As Int16 = 1 To pNotenBildMax
            Art = NotenBild(Sort(n), 4)

            'nur Hauptnote oder Pause abfragen
            If Art < -2 Then Continue For
            If Art > 1 Then Continue For

            'kleinste Position der Note ermitteln
            MinX = 0
            For i As Int16 = n To pNotenBildMax
                'abfragen, ob eine andere Note vorhanden ist
                Art2 = NotenBild(Sort(i), 4)
                If Art2 > 1 And Art2 <= 32 Then 'Note vorhanden

                    'abfragen, ob die andere Note auch am Anfang steht; sonst vergrößern
                    If NotenBild(Sort(n), 1) = NotenBild(Sort(i), 1) Then
                        MinX = NotenBild(Sort(i), 2)
                    Else
                        'Note weiter rechts, verkleinern
                        MinX = 0
                    End If

                    Exit For 'nur die erste ermitteln
                End If
            Next
            ' An accidental or main note is placed AbstandMin left of the next note on its line.
            ' With the next note at x 200 it moves to 189. If the next note is on another line, it
            ' stays where it is.
            If MinX > 0 Then NotenBild(Sort(n), 2) = MinX - AbstandMin
        Next

        'Pausensymbole zwischen die Noten links und rechts davon setzen
        For n As Int16 = 1 To pNotenBildMax
            Art = NotenBild(Sort(n), 4)

            'nur Pausensymbole abfragen
            If Art <> 103 _
               And Art <> 104 _
               And Art <> 105 _
               And Art <> 121 _
               And Art <> 122 Then Continue For

            'Position der nächsten Note ermitteln
            MinX = 0
            For i As Int16 = n To pNotenBildMax
                Art2 = NotenBild(Sort(i), 4)
                If Art2 >= 2 And Art2 <= 32 Then 'Note vorhanden
                    'abfragen, ob die andere Note auch am Anfang steht
                    If NotenBild(Sort(n), 1) = NotenBild(Sort(i), 1) Then
                        MinX = NotenBild(Sort(i), 2)
                        Exit For 'nur die erste ermitteln
                    Else
                        'Note weiter rechts; verkleinern
                        MinX = 0
                        Exit For 'nur die erste ermitteln
                    End If
                End If
                If Art2 = -2 Or Art2 = -1 Or Art2 = 1 Then 'Vorzeichen vorhanden
                    'abfragen, ob die andere Note auch am Anfang steht
                    If NotenBild(Sort(n), 1) = NotenBild(Sort(i), 1) Then
                        'Position um den halben Mindestabstand nach rechts
                        MinX = CShort(NotenBild(Sort(i), 2) + AbstandMin \ 2)
                        Exit For 'nur die erste ermitteln
                    Else
                        'Note weiter rechts; verkleinern
                        MinX = 0
                        Exit For 'nur die erste ermitteln
                    End If
                End If
            Next

            'größte Position aller Noten links suchen
            MaxX = 0
            For i As Int16 = n To 1 Step -1
                'abfragen, ob eine andere Note vorhanden ist
                Art2 = NotenBild(Sort(i), 4)
                If Art2 >= 2 And Art2 <= 32 Then  'Note vorhanden

                    'abfragen, ob die andere Note auch am Anfang steht
                    If NotenBild(Sort(n), 1) = NotenBild(Sort(i), 1) Then
                        MaxX = NotenBild(Sort(i), 2)
                    Else
                        'Note weiter rechts; verkleinern
                        MaxX = 0
                    End If

                    Exit For 'nur die erste ermitteln
                End If
            Next
            'wenn weit weg, gar nicht verschieben
            If MaxX > 0 And MinX > 0 And MinX < LeerTaktlänge Then
                Select Case NotenBild(Sort(n), 4)
                    Case 103, 121, 122
                        ' The rest goes midway between its neighbours. With notes at 100 and 140
                        ' it lands on 120. Type 104 goes to 124 and type 105 to 116.
                        NotenBild(Sort(n), 2) = CShort((MaxX + MinX) \ 2)
                    Case 104
                        NotenBild(Sort(n), 2) = CShort((MaxX + MinX) \ 2 + AbstandNebennoten)
                    Case 105
                        NotenBild(Sort(n), 2) = CShort((MaxX + MinX) \ 2 - AbstandNebennoten)
                End Select
            End If

        Next n

        'neben dem Vorzeichen aller Noten diese so positionieren, dass in der neuen Zeile mehr Platz ist
        For n As Int16 = 1 To pNotenBildMax
            ' Only entries whose column 5 is zero are moved here.
            If NotenBild(Sort(n), 5) = 0 Then 'nur vorhandene Noten abfragen
                Art = NotenBild(Sort(n), 4)
                'nur Hauptnote_XYZ oder Pause_XYZ abfragen
                If Art >= 2 And Art <= 32 Then   'alle Hauptnoten/Vorzeichen, Pause ist bereits abgehandelt

                    'Position der nächsten Note in der Zeile ermitteln
                    MinX = 0
                    For i As Int16 = n + 1 To pNotenBildMax
                        'abfragen, ob eine andere Note vorhanden ist
                        Art2 = NotenBild(Sort(i), 4)
                        If (Art2 >= 2 And Art2 <= 32) Or Art2 = 103 Then 'Note vorhanden
                            'abfragen, ob die andere Note auch am Anfang steht
                            If NotenBild(Sort(n), 1) = NotenBild(Sort(i), 1) Then
                                MinX = NotenBild(Sort(i), 2)
                            Else
                                'Note weiter rechts; verkleinern
                                MinX = 0
                            End If
                            Exit For 'nur die erste ermitteln
                        End If
                        If Art2 = -2 Or Art2 = -1 Or Art2 = 1 Then 'Vorzeichen vorhanden
                            'abfragen, ob die andere Note auch am Anfang steht
                            If NotenBild(Sort(n), 1) = NotenBild(Sort(i), 1) Then
                                MinX = NotenBild(Sort(i), 2)
                            Else
                                'Note weiter rechts; verkleinern
                                MinX = 0
                            End If
                            Exit For 'nur die erste ermitteln
                        End If
                    Next
                    'größte Position aller vorherigen Noten ermitteln
                    MaxX = 0
                    For i As Int16 = n - 1 To 1 Step -1
                        'abfragen, ob eine andere Note vorhanden ist
                        Art2 = NotenBild(Sort(i), 4)
                        If (Art2 >= 2 And Art2 <= 32) Or Art2 = 103 Then  'Note vorhanden
                            'abfragen, ob die andere Note auch am Anfang steht
                            If NotenBild(Sort(n), 1) = NotenBild(Sort(i), 1) Then
                                MaxX = NotenBild(Sort(i), 2)
                            Else
                                'Note weiter rechts; verkleinern
                                MaxX = 0
                            End If
                            Exit For 'nur die erste ermitteln
                        End If
                    Next
                    'wenn weit weg, gar nicht verschieben
                    If MaxX > 0 And MinX > 0 And MinX < LeerTaktlänge Then NotenBild(Sort(n), 2) = CShort((MaxX + MinX) \ 2)

                End If
            End If
        Next

        'für das Pausensymbol die vorhergehende und nachfolgende Hauptnote im Abstand x anzeigen
        For n As Int16 = 1 To pNotenBildMax
            Art = NotenBild(Sort(n), 4)
            If Art = 103 Then

                'größte Position aller vorherigen Noten ermitteln
                MaxX = 0
                ' This search ignores line numbers, so the neighbour can sit on the previous or
                ' next line.
                For i As Int16 = n To 1 Step -1
                    'nur einfügen, wenn diese eine Note ist
                    Art2 = NotenBild(Sort(i), 4)
                    If Art2 >= 2 And Art2 <= 32 Then 'Note vorhanden

                        MaxX = NotenBild(Sort(i), 2)
                        Exit For 'nur die erste ermitteln

                    End If
                Next

                'kleinste Position der folgenden Note ermitteln
                MinX = 0
                For i As Int16 = n To pNotenBildMax
                    'abfragen, ob eine andere Note vorhanden ist
                    Art2 = NotenBild(Sort(i), 4)
                    If Art2 >= 2 And Art2 <= 32 Then  'Note vorhanden

                        MinX = NotenBild(Sort(i), 2)
                        Exit For 'nur die erste ermitteln

                    End If
                Next

                If MaxX > 0 Then
                    ' A rest closer than xRaster to the previous note is pushed to that note's x
                    ' plus xRaster.
                    If Abs(NotenBild(Sort(n), 2) - MaxX) < xRaster Then
                        NotenBild(Sort(n), 2) = CShort(MaxX + xRaster)
                    End If
                End If

                ' This check runs last, so when both neighbours are too close, the gap to the
                ' following note wins.
                If MinX > 0 Then
                    If Abs(MinX - NotenBild(Sort(n), 2)) < xRaster Then
                        NotenBild(Sort(n), 2) = CShort(MinX - xRaster)
                    End If
                End If

            End If

        Next

        VorzeichenNeueZeile()

    End Sub

    ''' <summary>
    ''' Repeats accidentals after each line break (Art 103). Accidentals from the end of the old
    ''' line are carried onto same-pitch main notes at the start of the new line, then dropped again
    ''' where they equal the GlobaleDaten.Vorzeichen value for that pitch position or repeat an
    ''' accidental already shown there. New entries are appended after pNotenBildMax, so this must
    ''' run after all x positions are final.
    ''' </summary>
    Public Sub VorzeichenNeueZeile()

        Dim v As Integer
        Dim p As Integer
        Dim i As Integer
        Dim ni As Integer
        Dim Positionsanfang As Integer
        Dim Vorzeichen As Integer
        Dim Zeile As Integer            'Zeile des Zeilenumbruchs
        Dim Zeilenumbruch As Integer    'Index des folgenden Zeilenumbruchs
        Dim VergleichTon As Integer     'gemerkte Note
        Dim VergleichPosition As Integer 'gemerkte Note
        Dim ZeileErsteNote As Integer   'erster Eintrag (Vorzeichen) der neuen Zeile
        Dim ZeileLetzteNote As Integer  'letzter Eintrag (Vorzeichen) der neuen Zeile
        Dim VZ(30, 5) As Integer
        Dim ltVorzeichenNeueZeileMax As Integer = 30 'max. Vorzeichen am Beginn einer neuen Zeile

        'Prüfen, ob das Vorzeichen in neuer Zeile nochmals einzufügen ist (liegt hinter Korrekturvorzeichen)
        For v = 1 To pNotenBildMax

            'prüfen, ob neue Zeile oder letzte Note
            If NotenBild(Sort(v), 4) = 103 Or v = pNotenBildMax Then  'Zeilenumbruch
                ' The scan starts just after this break. The For bound was read once at loop
                ' start, so entries appended below are never visited by v.
                Positionsanfang = v + 1
                Zeile = NotenBild(Sort(v), 1)
                'erste Note dieser Zeile = Positionsanfang (war letztes Pausenzeichen der Zeile davor)
                Zeilenumbruch = 0

                For i = Positionsanfang To pNotenBildMax
                    If NotenBild(Sort(i), 4) = 103 Then

                        'neue Zeile gefunden
                        'Liste anlegen aller Noten und Vorzeichen dieser Zeile
                        Array.Clear(VZ, 0, VZ.Length)
                        Zeilenumbruch = i
                        If NotenBild(Sort(i), 1) > Zeile Then 'Bedingung für nächste Zeile

                            'erfassen, welche Vorzeichen am Anfang vorkommen
                            Vorzeichen = 0 'aktuelles Vorzeichen
                            ZeileErsteNote = 0
                            For ni = Positionsanfang To Zeilenumbruch

                                'max. erlaubten Wert erfassen
                                If Vorzeichen < ltVorzeichenNeueZeileMax Then Vorzeichen += 1

                                ' VZ holds at most 30 entries. Further entries all overwrite slot
                                ' 30, so a longer stretch between two breaks loses entries.
                                ' Columns: 1 sorted index, 2 accidental type, 3 pitch position, 5
                                ' resulting accidental.
                                VZ(Vorzeichen, 1) = ni
                                'Vorzeichenart und Tonart und Position merken
                                If NotenBild(Sort(ni), 4) = 1 Or
                                   NotenBild(Sort(ni), 4) = -1 Or
                                   NotenBild(Sort(ni), 4) = -2 Then
                                    VZ(Vorzeichen, 2) = NotenBild(Sort(ni), 4)  'Tonart
                                End If
                                VZ(Vorzeichen, 3) = NotenBild(Sort(ni), 7)  'Position

                                If NotenBild(Sort(ni), 1) > NotenBild(Sort(ni - 1), 1) Then
                                    ZeileErsteNote = Vorzeichen
                                End If
                            Next

                            ZeileLetzteNote = Vorzeichen

                            'Alle Vorzeichen mit gleichem Ton bei gleicher Position anzeigen
                            For Vorzeichen = 1 To ZeileErsteNote

                                ' Column 2 is set only for accidental entries, so only real
                                ' accidentals of the old line are passed on to main notes (Art 2
                                ' to 32) with the same pitch position.
                                If VZ(Vorzeichen, 2) Then 'Vorzeichen mit Tonart

                                    For ni = ZeileErsteNote To ZeileLetzteNote

                                        If NotenBild(Sort(VZ(ni, 1)), 4) > 1 And NotenBild(Sort(VZ(ni, 1)), 4) < 33 Then

                                            If VZ(ni, 3) = VZ(Vorzeichen, 3) Then  'gleiche Position
                                                VZ(ni, 5) = VZ(Vorzeichen, 2) 'Vorzeichen vorhanden
                                            End If
                                        End If
                                    Next

                                End If

                            Next Vorzeichen

                            'identische Vorzeichen löschen
                            For p = 1 To NotenPosMax

                                VergleichPosition = 0 'Vorzeichen vorhanden
                                For Vorzeichen = ZeileErsteNote To ZeileLetzteNote
                                    If VZ(Vorzeichen, 3) = p Then 'Vorzeichen nach Position
                                        If VZ(Vorzeichen, 5) Then 'Vorzeichen vorhanden
                                            VergleichPosition = Vorzeichen 'erste Position merken
                                            If VZ(Vorzeichen, 5) Then 'Vorzeichen vorhanden
                                                ' An accidental equal to the GlobaleDaten.Vorzeichen
                                                ' value for this pitch is not repeated. Later copies
                                                ' of it at the same pitch are cleared too, up to the
                                                ' first different accidental.
                                                If VZ(Vorzeichen, 5) = GlobaleDaten.Vorzeichen(p) Then 'Vorzeichen gleicher Ton löschen
                                                    VZ(Vorzeichen, 5) = 0
                                                    'Suchen, ob ein gleiches Vorzeichen nachher noch folgt
                                                    For ni = Vorzeichen + 1 To ZeileLetzteNote
                                                        If VZ(ni, 3) = p Then 'Vorzeichen Position
                                                            If VZ(ni, 5) Then 'Vorzeichen vorhanden
                                                                If VZ(ni, 5) = GlobaleDaten.Vorzeichen(p) Then
                                                                    VZ(ni, 5) = 0    'auch Reservevorzeichen löschen
                                                                Else
                                                                    Exit For 'anderes Vorzeichen in dieser Zeile gefunden, d.h. nichts löschen
                                                                End If
                                                            End If
                                                        End If
                                                    Next
                                                End If
                                            End If

                                            'Suchen, ob ein Vorzeichen mit identischer Tonart nachher noch folgt
                                            For ni = Vorzeichen + 1 To ZeileLetzteNote
                                                If VZ(ni, 3) = p Then 'Vorzeichen gleicher Position
                                                    If VZ(ni, 5) Then 'Versetzungszeichen

                                                        If VZ(ni, 5) = VZ(VergleichPosition, 5) Then 'Vorzeichen gleicher Ton löschen
                                                            VZ(ni, 5) = 0

                                                        Else
                                                            VergleichPosition = ni 'nachfolgendes Vorzeichen merken
                                                        End If

                                                    End If
                                                End If
                                            Next
                                        End If
                                    End If
                                Next Vorzeichen

                            Next p

                            'doppeltes Vorzeichen mit identischer Tonart löschen
                            For Vorzeichen = ZeileErsteNote To ZeileLetzteNote
                                ' A note in the new line that already has its own accidental makes
                                ' any later carried copy of the same accidental at that pitch
                                ' unnecessary.
                                VergleichPosition = VZ(Vorzeichen, 3)
                                If VZ(Vorzeichen, 2) Then 'merken, wenn Vorzeichen mit Tonart (Versetzungszeichen vorhanden)
                                    VergleichTon = VZ(Vorzeichen, 2)

                                    For ni = Vorzeichen + 1 To ZeileLetzteNote    'ab nächstem Vorzeichen
                                        If VZ(ni, 3) = VergleichPosition Then    'nach Position vergleichen
                                            If VZ(ni, 5) Then
                                                If VZ(ni, 5) = VergleichTon Then 'gleiches Vorzeichen
                                                    VZ(ni, 5) = 0 'gleiches folgendes Vorzeichen löschen
                                                End If
                                            End If
                                        End If
                                    Next
                                End If
                            Next

                        End If   'aktuelle Zeile

                    End If 'neue Zeile erkannt

                    ' Only the first break after Positionsanfang is handled. If none is found,
                    ' Zeilenumbruch stays 0, the loop runs out and VZ stays cleared, so nothing is
                    ' appended.
                    If i = Zeilenumbruch Then Exit For

                Next i

                'Resultierende Vorzeichen übernehmen
                For p = ZeileErsteNote To ZeileLetzteNote
                    ' A carried accidental is placed one xRaster left of its note and gets voice
                    ' 0. Sort points to itself, so these entries are not in x order until the next
                    ' sort.
                    If VZ(p, 5) Then 'Vorzeichen vorhanden
                        NotenBild(pNotenBild, 1) = NotenBild(Sort(VZ(p, 1)), 1) 'Zeile
                        NotenBild(pNotenBild, 2) = CShort(NotenBild(Sort(VZ(p, 1)), 2) - xRaster) 'Position 1 Raster nach links
                        NotenBild(pNotenBild, 3) = NotenBild(Sort(VZ(p, 1)), 3)  'Note/Offset der Notennase
                        NotenBild(pNotenBild, 4) = CShort(VZ(p, 5)) 'Notenart, Vorzeichen (-2, -1, 1)
                        NotenBild(pNotenBild, 5) = 0
                        NotenBild(pNotenBild, 6) = 0 'Index zu Sort() (Position sortieren)
                        NotenBild(pNotenBild, 7) = CShort(VZ(p, 3)) 'Position Tonniveau der Note
                        NotenBild(pNotenBild, 9) = 0 'Stimme
                        Sort(pNotenBild) = pNotenBild 'Position Sort(Index) der Noten entsprechend der linken Position
                        ' When the store is full, pNotenBild is not advanced and the method leaves
                        ' before pNotenBildMax is updated.
                        If pNotenBild < SpeicherVoll Then
                            pNotenBild += 1
                        Else
                            MsgBox(frmZitherSprache.UebersetzenSatz("Notenblatt-Speicher voll !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt-Fehler"))
                            NotenBlattErstellen()
                            Exit Sub
                        End If
                    End If
                Next
                Array.Clear(VZ, 0, VZ.Length)

            End If 'ZeilenumbruchEnde

        Next v

        ' This relies on pNotenBild having been pNotenBildMax + 1 on entry, which
        ' NotenbildGelöschtesEntfernen sets.
        pNotenBildMax = pNotenBild - 1

    End Sub

    ''' <summary>
    ''' Deletes the song part chosen in TeilStart. The part begins at its marker (111 to 114 for
    ''' parts 1 to 4) and ends just before the next part marker that exists.
    ''' </summary>
    Public Sub TeilLöschen()

        Dim i As Int16
        Dim TeilStartNummer, TeilEndeNummer As Int16
        Dim TeilAnfang As Int16
        Dim Zeile As Int16

        MasstabFüllen()

        TeilAnfang = 0
        Dim TeilAnfang2 As Int16
        Dim TeilAnfang3 As Int16
        Dim TeilAnfang4 As Int16
        TeilAnfang2 = 0
        TeilAnfang3 = 0
        TeilAnfang4 = 0
        For i = 1 To pNotenBildMax
            ' If a marker occurs more than once, the last one found counts.
            If NotenBild(Sort(i), 4) = 111 Then TeilAnfang = i 'Teilnummer 1
            If NotenBild(Sort(i), 4) = 112 Then TeilAnfang2 = i
            If NotenBild(Sort(i), 4) = 113 Then TeilAnfang3 = i
            If NotenBild(Sort(i), 4) = 114 Then TeilAnfang4 = i
        Next

        If TeilStart = 1 And TeilAnfang = 0 Then
            MsgBox(frmZitherSprache.UebersetzenWort("Teilnummer") & " 1 " & frmZitherSprache.UebersetzenSatz("nicht vorhanden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
            Exit Sub
        End If
        If TeilStart = 2 And TeilAnfang2 = 0 Then
            MsgBox(frmZitherSprache.UebersetzenWort("Teilnummer") & " 2 " & frmZitherSprache.UebersetzenSatz("nicht vorhanden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
            Exit Sub
        End If
        If TeilStart = 3 And TeilAnfang3 = 0 Then
            MsgBox(frmZitherSprache.UebersetzenWort("Teilnummer") & " 3 " & frmZitherSprache.UebersetzenSatz("nicht vorhanden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
            Exit Sub
        End If
        If TeilStart = 4 And TeilAnfang4 = 0 Then
            MsgBox(frmZitherSprache.UebersetzenWort("Teilnummer") & " 4 " & frmZitherSprache.UebersetzenSatz("nicht vorhanden !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Notenblatt bearbeiten"))
            Exit Sub
        End If

        'Positionen ermitteln
        If TeilStart = 1 Then

            TeilStartNummer = TeilAnfang
            ' A marker among the first three entries is treated as the start of the sheet, so the
            ' leading entries before it are deleted as well.
            If TeilStartNummer < 4 Then TeilStartNummer = 1 '= Notenbeginn
            'Ende mit dem nächsten Teil nehmen und -1 = letzte Pause
            If TeilAnfang2 > 0 Then
                ' The end is taken from the next higher part number that exists, not from the
                ' marker that comes next in position.
                TeilEndeNummer = CShort(TeilAnfang2 - 1)
            Else
                If TeilAnfang3 > 0 Then
                    TeilEndeNummer = CShort(TeilAnfang3 - 1)
                Else
                    If TeilAnfang4 > 0 Then
                        TeilEndeNummer = CShort(TeilAnfang4 - 1)
                    Else
                        TeilEndeNummer = pNotenBildMax
                    End If
                End If
            End If

        End If
        If TeilStart = 2 Then
            TeilStartNummer = TeilAnfang2
            If TeilStartNummer < 4 Then TeilStartNummer = 1 '= Notenbeginn
            'Ende mit dem nächsten Teil nehmen und -1 = letzte Pause
            If TeilAnfang3 > 0 Then
                TeilEndeNummer = CShort(TeilAnfang3 - 1)
            Else
                If TeilAnfang4 > 0 Then
                    TeilEndeNummer = CShort(TeilAnfang4 - 1)
                Else
                    TeilEndeNummer = pNotenBildMax
                End If
            End If
        End If
        If TeilStart = 3 Then
            TeilStartNummer = TeilAnfang3
            If TeilStartNummer < 4 Then TeilStartNummer = 1 '= Notenbeginn
            'Ende mit dem nächsten Teil nehmen und -1 = letzte Pause
            If TeilAnfang4 > 0 Then
                TeilEndeNummer = CShort(TeilAnfang4 - 1)
            Else
                TeilEndeNummer = pNotenBildMax
            End If
        End If
        If TeilStart = 4 Then
            TeilStartNummer = TeilAnfang4
            If TeilStartNummer < 4 Then TeilStartNummer = 1 '= Notenbeginn
            TeilEndeNummer = pNotenBildMax
        End If

        'Anfang ermitteln für die Zeile
        Zeile = NotenBild(Sort(TeilStartNummer), 1)
        ' The view is set to one line above the deleted part, read before the deletion.
        If Zeile > 1 Then Zeile -= 1

        'Noten des Teils löschen
        For i = TeilStartNummer To TeilEndeNummer
            NotenBild(Sort(i), 1) = 0 'gelöscht für alle Noten
        Next

        NotenbildGelöschtesEntfernen()

        MasstabFüllen()

        ' Spacing is redone only for rastered sheets.
        If Not XML_NichtGerastert Then
            PositionenKorrigieren()
            ZusammenschiebenOptimieren()
        End If

        'zeichnen
        StatusSpeichernUnter = "BearbeitenTL"
        ' Setting an unchanged Value raises no ValueChanged, so in that case the sheet is drawn
        ' directly.
        If frmZither.VScrollBar1.Value <> Zeile Then
            frmZither.VScrollBar1.Value = Zeile
        Else
            ObersteZeile = Zeile
            NotenblattZeichnen(ObersteZeile)
        End If
        NotenBlattBearbeitenAktiv = True
        NotenBlattErstellenNötig = True
        DatenGeändert = True

    End Sub

    Public Sub NotenblattLöschen()

        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(Sort, 0, Sort.Length)
        Array.Clear(Tonart, 0, Tonart.Length)
        Array.Clear(Taktart, 0, Taktart.Length)
        Array.Clear(TextFeldBelegt, 0, TextFeldBelegt.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        pNotenBildMax = 0

        AnsichtOriginalEinschalten()

        StückName = ""
        Komponist = ""
        frmZither.lblTitel.Text = ""
        frmZither.lblKomponist.Text = ""
        frmZither.lblDateiName.Text = ""

        ' The next sheet is again spaced by PositionenKorrigieren and ZusammenschiebenOptimieren.
        XML_NichtGerastert = False

    End Sub

    ''' <summary>
    ''' Compacts NotenBild in place by physical index and drops entries whose line is not above 0.
    ''' The write index Anzahl never exceeds n, so no unread row is overwritten. Only columns 1 to
    ''' 13 and the three error arrays move with the entry.
    ''' </summary>
    Public Sub NotenbildGelöschtesEntfernen()

        Dim n, Anzahl, i As Int16
        Dim NotenbildVar(13) As Int16
        Array.Clear(Sort, 0, Sort.Length)

        Anzahl = 0
        For n = 1 To pNotenBildMax
            If NotenBild(n, 1) > 0 Then 'wenn nicht Zeile = gelöscht ist
                Anzahl += 1
                'Note zwischenspeichern
                For i = 1 To 13
                    NotenbildVar(i) = NotenBild(n, i)
                Next
                'wieder nach vorne eintragen
                For i = 1 To 13
                    NotenBild(Anzahl, i) = NotenbildVar(i)
                Next

                'zugehörige Fehlerspeicherwerte umkopieren
                NotenBildFehler(Anzahl) = NotenBildFehler(n)
                NotenBildFehlerZeile(Anzahl) = NotenBildFehlerZeile(n)
                NotenBildXMLTaktNummer(Anzahl) = NotenBildXMLTaktNummer(n)
                ' Sort is first rebuilt as the identity. SortierenNotenBild then reorders it.
                Sort(Anzahl) = Anzahl
            End If
        Next
        pNotenBildMax = Anzahl

        ' pNotenBild is set to the next free slot, which VorzeichenNeueZeile appends to.
        pNotenBild = CShort(pNotenBildMax + 1)

        SortierenNotenBild()

    End Sub

    Public Sub FehlerzeileObenZeigen()

        Dim Zeile As Int16
        Dim FehlerZeileGefunden As Boolean

        For n As Int16 = 1 To pNotenBildMax
            If NotenBildFehlerZeile(Sort(n)) > 0 Then

                Zeile = NotenBild(Sort(n), 1)
                Dim Zeile2 As Int16 = 1
                If Zeile > 1 And Zeile < ZeilenMax Then
                    Zeile2 = CShort(Zeile - 1)
                Else
                    If Zeile = ZeilenMax Then Zeile2 = CShort(Zeile - 2)
                End If
                If frmZither.VScrollBar1.Value <> Zeile2 Then
                    frmZither.VScrollBar1.Value = Zeile2
                Else
                    ObersteZeile = Zeile2
                    NotenblattZeichnen(ObersteZeile)
                End If
                FehlerZeileGefunden = True

                Exit For
            End If
        Next

        ' Without any error line, the sheet is drawn from the top.
        If Not FehlerZeileGefunden Then
            ObersteZeile = 1
            NotenblattZeichnen(ObersteZeile)
        End If

    End Sub

    Public Sub HörenFarbeAblegen(ByVal zeile As Int16)

        For n As Int16 = 1 To pNotenBildMax
            ' Entries on the given line get HörenFarbe. Others fall back to their voice color, and
            ' voice 0 entries keep whatever color they had.
            If NotenBild(n, 1) = zeile Then
                NotenBildHörenFarbe(n) = HörenFarbe
            Else
                'Farbe löschen
                If NotenBild(n, 9) = 1 Then NotenBildHörenFarbe(n) = FarbeErsteStimme
                If NotenBild(n, 9) = 2 Then NotenBildHörenFarbe(n) = FarbeZweiteStimme
            End If
        Next

    End Sub

    ''' <summary>
    ''' Deletes all main notes of one voice. Accidentals are kept unless one with the same pitch
    ''' position lies within 20 x units of a deleted note, searching back only to the last line
    ''' break.
    ''' </summary>
    Public Sub StimmeLöschen(ByVal stimmenwahl As Integer, ByVal funkt As String)
        'die gewählte Stimme löschen
        'beim halben Bogen ohne Punkt das Ende nur bei der 2. Stimme löschen

        Dim n As Int32
        Dim i As Int32
        Dim Index As Int32
        Dim Art As Int16
        Dim Punkt As Boolean = False

        Index = 0
        For n = 1 To pNotenBildMax
            If NotenBild(Sort(n), 5) Then 'vorhandene Hauptnote
                If NotenBild(Sort(n), 9) = stimmenwahl Then 'Stimme löschen
                    NotenBild(Sort(n), 1) = 0
                    'Vorzeichen der gelöschten Note ebenfalls löschen
                    If Punkt Then
                        ' Index is the sorted position of the last line break seen, or 0 before
                        ' the first one.
                        For i = n To Index Step -1
                            If NotenBild(Sort(n), 7) = NotenBild(Sort(i), 7) Then
                                Art = NotenBild(Sort(i), 4)
                                If Art <> -2 And Art <> -1 And Art <> 1 Then Continue For
                                If System.Math.Abs(NotenBild(Sort(i), 2) - NotenBild(Sort(n), 2)) < 20 Then
                                    NotenBild(Sort(i), 1) = 0
                                    ' Punkt is cleared after the first removal, so later deleted
                                    ' notes search back only after another accidental has been
                                    ' seen.
                                    Punkt = False
                                End If
                            End If
                        Next
                    End If
                End If
            Else
                Select Case NotenBild(Sort(n), 4)
                    Case -2, -1, 1 'nicht löschen
                        Punkt = True
                    Case 103
                        Index = n
                    Case 102 'Ende halber Bogen ohne Punkt
                        ' The end of a half bow without a dot is removed only when voice 2 is
                        ' deleted.
                        If stimmenwahl = 2 Then NotenBild(Sort(n), 1) = 0
                End Select
            End If
        Next
        NotenbildGelöschtesEntfernen()
        If stimmenwahl = 1 Then AnzahlNotenStimme1 = 0
        If stimmenwahl = 2 Then AnzahlNotenStimme2 = 0
        ' Any other funkt value only deletes, without drawing or setting the edit state.
        If funkt = "n" Then
            'zeichnen
            If stimmenwahl = 1 Then
                StatusSpeichernUnter = "BearbeitenSL1"
            End If
            If stimmenwahl = 2 Then
                StatusSpeichernUnter = "BearbeitenSL2"
            End If
            If frmZither.VScrollBar1.Value <> 1 Then
                frmZither.VScrollBar1.Value = 1
            Else
                ObersteZeile = 1
                NotenblattZeichnen(ObersteZeile)
            End If
            NotenBlattBearbeitenAktiv = True
            NotenBlattErstellenNötig = True
        End If

    End Sub

    ''' <summary>
    ''' Swaps voices 1 and 2 in column 9 and in column 5, keeping the sign: 1 and 2 swap, -1 and -2
    ''' swap. Entries of any other voice are left unchanged.
    ''' </summary>
    Public Sub StimmenAustauschen()

        For n As Int32 = 1 To pNotenBildMax
            Select Case NotenBild(n, 9) 'Stimme
                Case 1
                    NotenBild(n, 9) = 2
                    If NotenBild(n, 5) = 1 Then NotenBild(n, 5) = 2
                    If NotenBild(n, 5) = -1 Then NotenBild(n, 5) = -2
                Case 2
                    NotenBild(n, 9) = 1
                    If NotenBild(n, 5) = 2 Then NotenBild(n, 5) = 1
                    If NotenBild(n, 5) = -2 Then NotenBild(n, 5) = -1
            End Select
        Next
        ' Nothing is deleted here. The call only rebuilds Sort and pNotenBild.
        NotenbildGelöschtesEntfernen()
        'zeichnen
        StatusSpeichernUnter = "BearbeitenSA"
        If frmZither.VScrollBar1.Value <> 1 Then
            frmZither.VScrollBar1.Value = 1
        Else
            ObersteZeile = 1
            NotenblattZeichnen(ObersteZeile)
        End If
        NotenBlattBearbeitenAktiv = True
        NotenBlattErstellenNötig = True

    End Sub

    ''' <summary>
    ''' Lowers the MIDI tone in column 8 of main notes by 12 semitones, one octave, from each 56
    ''' marker up to the next line break. A tone of 72 becomes 60. Each call lowers it again.
    ''' </summary>
    Public Sub OktaveMidiKorrigieren()

        Dim n As Int32
        Dim Versatz As Int32 = 12 'für Zitherklänge
        Dim Notenstart As Boolean

        'alle Hauptnoten ab Kennung 56 bis zum Zeilenwechsel (103) für den Midi-Player versetzen
        Notenstart = False
        For n = 1 To pNotenBildMax
            ' A break is checked before the marker, so a 56 starts shifting only for the entries
            ' after it, until the next 103.
            If NotenBild(Sort(n), 4) = 103 Then Notenstart = False 'Zeilenwechsel
            If NotenBild(Sort(n), 4) = 56 Then Notenstart = True

            If NotenBild(Sort(n), 5) Then 'vorhandene Hauptnote
                If NotenBild(Sort(n), 4) > 1 And NotenBild(Sort(n), 4) < 33 Then 'nur Hauptnoten bearbeiten
                    If Notenstart Then NotenBild(Sort(n), 8) = NotenBild(Sort(n), 8) - Versatz 'Ton für Midi-Player

                End If
            End If

        Next n

    End Sub

End Module
