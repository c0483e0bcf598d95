Option Strict Off
Option Explicit On
Partial Module ZitherBlatt

    ''' <summary>
    ''' Offene Taktart (1/1, Taktart 11): das Taktmass jedes Taktes wird aus der Summe seiner Noten
    ''' und Pausen bestimmt und jedem Eintrag in NotenBildTaktOffen zugewiesen. Der Taktstrich gehört
    ''' zum Takt, den er schliesst. Ein Taktstrich, nach dem ein anderes Taktmass beginnt, bekommt in
    ''' NotenBildTaktOffenPos Zeile und x-Position, dort zeichnet das Notenblatt die neue Taktart
    ''' (TaktArtDazwischenSetzen). Ein Takt, dessen Summe keine Taktart ergibt, behält das Mass davor;
    ''' Takt 0 (Auftakt) bekommt dann das Mass des ersten ganzen Taktes.
    ''' "ein" (vor dem Zitherblatt) markiert zusätzlich Takte, deren Summe keine Taktart ergibt, und
    ''' fragt; Abbrechen setzt Abbruch. "aus" rechnet nur.
    ''' </summary>
    Public Sub TaktartOffenBerechnen(ByVal EinAus As String)

        Dim i, k As Integer
        Dim TaktAnfang As Integer
        Dim TaktSumme As Integer
        Dim TaktMass, TaktMassVorher As Integer
        Dim Anfang As Boolean = True
        Dim Folge As Boolean = False
        Dim TaktFehler As Boolean = False
        Dim TaktFalsch As Boolean
        Dim Anwort As MsgBoxResult

        Array.Clear(NotenBildTaktOffen, 0, NotenBildTaktOffen.Length)
        Array.Clear(NotenBildTaktOffenPos, 0, NotenBildTaktOffenPos.Length)
        If EinAus = "ein" Then
            Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
            Array.Clear(NotenBildFehlerZeile, 0, NotenBildFehlerZeile.Length)
        End If

        ' Die Takte werden in der Sort-Folge gelesen, die Triolen zählen mit ihrem Zeitanteil
        Call SortierenNotenBild()
        Call TrioleMarkieren()

        TaktAnfang = 1
        TaktSumme = 0
        TaktMassVorher = 0
        For i = 1 To pNotenBildMax
            Select Case NotenBild(Sort(i), 4)
                Case 2 To 32
                    ' Wie in der Notenblatt-Kontrolle: Noten der ersten Stimme und alle Pausen
                    If NotenBild(Sort(i), 9) = 1 Or NotenBild(Sort(i), 5) = 0 Then
                        If NotenBildTriolen(Sort(i), 1) > 0 Then
                            TaktSumme = TaktSumme + NotenBildTriolen(Sort(i), 2)
                        Else
                            TaktSumme = TaktSumme + NotenBild(Sort(i), 4)
                        End If
                        Folge = True
                    End If

                Case 103
                    ' Summe in Einheiten von 32 pro 4/4-Takt, ohne Verdoppelung
                    TaktMass = 0
                    Select Case TaktSumme
                        Case 12 : TaktMass = 38
                        Case 16 : TaktMass = 14
                        Case 24 : TaktMass = 34
                        Case 32 : TaktMass = 44
                        Case 36 : TaktMass = 98
                    End Select

                    If TaktMass = 0 Then
                        ' Ein leerer Takt, der Auftakt und der letzte Takt werden nicht gemeldet
                        If Anfang = False And Folge = True Then
                            TaktFalsch = False
                            For k = i + 1 To pNotenBildMax
                                If NotenBild(Sort(k), 4) > 1 And NotenBild(Sort(k), 4) < 33 Then
                                    TaktFalsch = True
                                    TaktFehler = True
                                    Exit For
                                End If
                            Next k
                            If TaktFalsch And EinAus = "ein" Then
                                For k = TaktAnfang To i
                                    If NotenBild(Sort(k), 4) > 1 And NotenBild(Sort(k), 4) < 33 Or NotenBild(Sort(k), 4) = 103 Then
                                        NotenBildFehler(Sort(k)) = "Taktfehler"
                                        NotenBildFehlerZeile(Sort(k)) = NotenBild(Sort(k), 1)
                                    End If
                                Next k
                            End If
                        End If
                        TaktMass = TaktMassVorher
                    End If

                    For k = TaktAnfang To i
                        NotenBildTaktOffen(Sort(k)) = TaktMass
                    Next k
                    If TaktMass > 0 Then TaktMassVorher = TaktMass

                    TaktAnfang = i + 1
                    TaktSumme = 0
                    Anfang = False
                    Folge = False
            End Select
        Next i

        ' Letzter Takt ohne schliessenden Taktstrich
        TaktMass = 0
        Select Case TaktSumme
            Case 12 : TaktMass = 38
            Case 16 : TaktMass = 14
            Case 24 : TaktMass = 34
            Case 32 : TaktMass = 44
            Case 36 : TaktMass = 98
        End Select
        If TaktMass = 0 Then TaktMass = TaktMassVorher
        For k = TaktAnfang To pNotenBildMax
            NotenBildTaktOffen(Sort(k)) = TaktMass
        Next k

        ' Takt 0 und Takte ohne eigenes Mass vor dem ersten ganzen Takt: Mass vom ersten ganzen Takt
        TaktMass = 44
        For i = 1 To pNotenBildMax
            If NotenBildTaktOffen(Sort(i)) > 0 Then
                TaktMass = NotenBildTaktOffen(Sort(i))
                Exit For
            End If
        Next i
        For i = 1 To pNotenBildMax
            If NotenBildTaktOffen(Sort(i)) > 0 Then Exit For
            NotenBildTaktOffen(Sort(i)) = TaktMass
        Next i

        ' Taktwechsel für die Anzeige im Notenblatt: nach dem Taktstrich beginnt ein anderes Mass
        TaktMassVorher = 0
        For i = 1 To pNotenBildMax - 1
            If NotenBild(Sort(i), 4) = 103 Then
                If NotenBildTaktOffen(Sort(i + 1)) <> TaktMassVorher Then
                    NotenBildTaktOffenPos(Sort(i), 1) = NotenBild(Sort(i), 1)
                    NotenBildTaktOffenPos(Sort(i), 2) = NotenBild(Sort(i), 2) + 3
                End If
                TaktMassVorher = NotenBildTaktOffen(Sort(i + 1))
            End If
        Next i

        If TaktFehler And EinAus = "ein" Then
            Anwort = MsgBox(frmZitherSprache.UebersetzenSatz("Taktwert ist falsch !") & vbNewLine _
                & frmZitherSprache.UebersetzenSatz("--> Fehlerhafte Takte sind nach 'Abbrechen' rot markiert !"), _
                MsgBoxStyle.OkCancel Or MsgBoxStyle.Question, frmZitherSprache.UebersetzenWort("Zither-Blatt Problem"))
            If Anwort = MsgBoxResult.Cancel Then
                Abbruch = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Läuft im ersten Durchgang nach BeschriftungKonstruieren. Ein Akkordfeld, das ein Noten- oder
    ''' Akkordfeld einer früheren Spalte überdeckt (oder ein Notenfeld, das ein früheres Akkordfeld
    ''' überdeckt), ergibt für die spätere Spalte die senkrechte Überschneidung in ÜberSchneidungY.
    ''' VertikalPosBerechnen schiebt die Note im zweiten Durchgang um diesen Wert nach unten, die
    ''' folgenden Noten mit ihr. Frühere Verschiebungen werden beim Vergleich schon mitgerechnet.
    ''' </summary>
    Public Sub KollisionsRechner()

        Dim i, k As Integer
        Dim dy As Single
        Dim Verschiebung(400) As Single
        Dim VerschiebungBisher As Single = 0

        For i = pBlattDatenMin To pBlattDatenMax
            ÜberSchneidungY(i) = 0
            For k = pBlattDatenMin To i - 1
                ' Akkordfeld i gegen Notenfeld k
                If AkkordFeldYEnde(i) - AkkordFeldYAnf(i) > 0 Then
                    dy = FeldÜberschneidungY(AkkordFeldXAnf(i), AkkordFeldXEnde(i), AkkordFeldYAnf(i) + VerschiebungBisher, AkkordFeldYEnde(i) + VerschiebungBisher, _
                                             NotenFeldXAnf(k), NotenFeldXEnde(k), NotenFeldYAnf(k) + Verschiebung(k), NotenFeldYEnde(k) + Verschiebung(k))
                    If dy > ÜberSchneidungY(i) Then ÜberSchneidungY(i) = dy
                End If
                If AkkordFeldYEnde(k) - AkkordFeldYAnf(k) > 0 Then
                    ' Notenfeld i gegen Akkordfeld k
                    dy = FeldÜberschneidungY(NotenFeldXAnf(i), NotenFeldXEnde(i), NotenFeldYAnf(i) + VerschiebungBisher, NotenFeldYEnde(i) + VerschiebungBisher, _
                                             AkkordFeldXAnf(k), AkkordFeldXEnde(k), AkkordFeldYAnf(k) + Verschiebung(k), AkkordFeldYEnde(k) + Verschiebung(k))
                    If dy > ÜberSchneidungY(i) Then ÜberSchneidungY(i) = dy
                    ' Akkordfeld i gegen Akkordfeld k
                    If AkkordFeldYEnde(i) - AkkordFeldYAnf(i) > 0 Then
                        dy = FeldÜberschneidungY(AkkordFeldXAnf(i), AkkordFeldXEnde(i), AkkordFeldYAnf(i) + VerschiebungBisher, AkkordFeldYEnde(i) + VerschiebungBisher, _
                                                 AkkordFeldXAnf(k), AkkordFeldXEnde(k), AkkordFeldYAnf(k) + Verschiebung(k), AkkordFeldYEnde(k) + Verschiebung(k))
                        If dy > ÜberSchneidungY(i) Then ÜberSchneidungY(i) = dy
                    End If
                End If
            Next k
            VerschiebungBisher = VerschiebungBisher + ÜberSchneidungY(i)
            Verschiebung(i) = VerschiebungBisher
        Next i

    End Sub

    ''' <summary>
    ''' Wie weit das Feld 1 nach unten muss, damit es das Feld 2 nicht mehr überdeckt; 0, wenn sich
    ''' die beiden Felder nicht überdecken (Werte in Millimeter, y nach unten).
    ''' </summary>
    Private Function FeldÜberschneidungY(ByVal xAnf1 As Single, ByVal xEnde1 As Single, ByVal yAnf1 As Single, ByVal yEnde1 As Single, _
                                         ByVal xAnf2 As Single, ByVal xEnde2 As Single, ByVal yAnf2 As Single, ByVal yEnde2 As Single) As Single
        If xAnf1 < xEnde2 And xAnf2 < xEnde1 And yAnf1 < yEnde2 And yAnf2 < yEnde1 Then
            Return yEnde2 - yAnf1
        End If
        Return 0
    End Function

    ''' <summary>
    ''' Erstellt das Zitherblatt in zwei Durchgängen von ZitherBlattZeichnen und zeigt es an. Der
    ''' erste Durchgang legt Akkordplatz, Linie-auf und Überschneidungen fest, der zweite zeichnet mit
    ''' ihnen. Bei zwei Stimmen ("ja", "zwei") kommt Stimme 1 in die Spalten 1 bis pBlattDatenMitte,
    ''' Stimme 2 ab pBlattDatenMitte + 2 bis pBlattDatenEnde. Bricht ein Schritt ab, zeigt
    ''' ZitherBlattZeichnen schon das Notenblatt mit der Fehlerzeile.
    ''' </summary>
    Public Sub ZitherBlattErstellen()

        Dim Durchgang As Short
        Dim ZweiStimmen As Boolean
        Dim Stimme As Integer

        ZweiStimmen = ZitherBeideStimmen = "ja" Or ZitherBeideStimmen = "zwei"
        Stimme = ZitherStimme

        For Durchgang = 1 To 2
            ZitherBlattDurchgang = Durchgang
            If ZweiStimmen Then
                ZitherStimme = 1
            Else
                ZitherStimme = Stimme
            End If
            TextStimme = ZitherStimme
            pBlattDatenMin = 1
            Call ZitherBlattZeichnen()
            If Abbruch Then Exit Sub

            If ZweiStimmen Then
                pBlattDatenMitte = pBlattDatenMax
                ZitherStimme = 2
                TextStimme = 2
                ' pBlattDatenMitte + 1 bleibt als Trennspalte leer
                pBlattDatenMin = pBlattDatenMitte + 2
                Call ZitherBlattZeichnen()
                If Abbruch Then Exit Sub
                pBlattDatenEnde = pBlattDatenMax
            End If

            ' Der zweite Durchgang liest Akkordplatz und Linie-auf des ersten
            If Durchgang = 1 Then
                Array.Copy(BlattDatenAkkordePlatzX, BlattDatenAkkordePlatzXSave, BlattDatenAkkordePlatzX.Length)
                Array.Copy(BlattDatenLinieAuf, BlattDatenLinieAufSave, BlattDatenLinieAuf.Length)
            End If
        Next Durchgang

        ' Zweistimmig zeigt nur das Blatt der ersten Stimme mit ihren Textfeldern
        If ZitherBeideStimmen = "zwei" Then TextStimme = 1

        ZitherBlattAktiv = True
        Call ZitherGrafikZeichnen(True)
        ' muss nach TextFeldSetzen laufen
        Call TextFelderAusserhalb()

    End Sub

    ''' <summary>
    ''' Nach einer Änderung in der Zitherblatt-Tafel: der Wert gehört zum Stück, das gezeigte Blatt
    ''' wird mit ihm neu erstellt.
    ''' </summary>
    Public Sub ZitherBlattNeuBerechnen()
        DatenGeändert = True
        If ZitherBlattAktiv Then
            Call ZitherBlattErstellen()
        ElseIf RasterBlattAktiv Then
            Call RasterBlattErstellen()
        End If
    End Sub

    ''' <summary>
    ''' Rasterblatt des gewählten Instrumentes: die Saitenabstände und Abschneid-Masse kommen aus den
    ''' Konstanten des Zitherblattes, dann wird das Raster berechnet und gezeichnet.
    ''' </summary>
    Public Sub RasterBlattErstellen()

        NotenBlattAktiv = False
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        StatusStückBearbeiten = False
        Call PlayerSchliessen()

        Call KonstantenZitherBlatt()
        Call KonstantenZitherblattNoten()
        Call InstrumentMaximumBerechnen()
        Call ZitherBlattEinstellungenSetzen()
        ' Das Raster zeigt alle Saiten ab der ersten, das Abschneid-Dreieck bezieht sich auf sie
        ReferenzSaite = 1
        Call AbschneidMasseBerechnen()
        Call RasterBlattRechnen()

        ' Oben anfangen: Wert 2 der VScrollBar1 ist yOffset 0
        RasterBlattAktiv = True
        frmZither.VScrollBar1.Value = 2
        yOffset = 0
        Call RasterBlattZeichnen()

    End Sub

    ''' <summary>
    ''' Schreibt die persönliche Einstellung, die Werte, die EinstellungenVonOriginal zurücksetzt, im
    ''' Format der Einstellungsdatei (WriteLine).
    ''' </summary>
    Public Sub EinstellungVonSpeichern(ByVal dateiNameKomplet As String)

        Dim Datei As Integer = FreeFile()
        FileOpen(Datei, dateiNameKomplet, OpenMode.Output)

        WriteLine(Datei, FussZeilePfad)
        WriteLine(Datei, ZitherLinienBreite, ZitherSchlussLinienArt)
        WriteLine(Datei, ZitherMarkierungAktiv, ZitherWiederholLinieAktiv, ZitherTeilLinieAktiv)
        WriteLine(Datei, PfeileEin)
        WriteLine(Datei, AkkordGrösserKorr)

        FileClose(Datei)

        Call EinstellungsDateinameTrennen(dateiNameKomplet)

    End Sub

    ''' <summary>
    ''' Liest eine persönliche Einstellung, die EinstellungVonSpeichern geschrieben hat. Beim ersten
    ''' Lesen werden die Originale in die *Save-Werte gerettet, "Original" stellt sie wieder her.
    ''' </summary>
    Public Sub EinstellungVonLesen(ByVal dateiNameKomplet As String)

        If PersoEinstellungenAktiv = False Then
            FussZeilePfadSave = FussZeilePfad
            ZitherLinienBreiteSave = ZitherLinienBreite
            ZitherSchlussLinienArtSave = ZitherSchlussLinienArt
            ZitherMarkierungAktivSave = ZitherMarkierungAktiv
            ZitherWiederholLinieAktivSave = ZitherWiederholLinieAktiv
            ZitherTeilLinieAktivSave = ZitherTeilLinieAktiv
            PfeileEinSave = PfeileEin
            PersoEinstellungenAktiv = True
        End If

        Dim Datei As Integer = FreeFile()
        FileOpen(Datei, dateiNameKomplet, OpenMode.Input)

        Input(Datei, FussZeilePfad)
        Input(Datei, ZitherLinienBreite)
        Input(Datei, ZitherSchlussLinienArt)
        Input(Datei, ZitherMarkierungAktiv)
        Input(Datei, ZitherWiederholLinieAktiv)
        Input(Datei, ZitherTeilLinieAktiv)
        Input(Datei, PfeileEin)
        Input(Datei, AkkordGrösserKorr)

        FileClose(Datei)

        Call EinstellungsDateinameTrennen(dateiNameKomplet)

    End Sub

End Module
