' Persists the program's settings in a fixed sequence of WriteLine records, and restores the
' unpersonalised values first when personal settings are active. Checks loaded note symbols for a
' leftover voice entry and can clear it and save. Appends another piece file onto the current
' sheet: its lines are shifted below the existing ZeilenZahl lines and its symbols are added after
' pNotenBildMax. Also splits an image path into folder and file name, and loads that image into
' the picture box, giving it a default position if it has none.
Partial Module SubRoutinen
    Sub EinstellungenSpeichern(ByVal dateiNameKomplet As String)

         Dim Stimme As Integer
         Dim MusikZeichen As Integer

        ' Set before writing, so the file always records this correction as active, whatever it
        ' was before.
        KorrekturSchrägerBlickAktiv = 1
        ' When personal settings are on, the original values are put back and the person's name is
        ' cleared, so the file gets the original values and an empty name.
        If PersoEinstellungenAktiv = True Then EinstellungenVonOriginal()

        Dim Datei As Integer = FreeFile()
        FileOpen(Datei, dateiNameKomplet, OpenMode.Output)

        ' Any reader must read these records in this same order and grouping.
        WriteLine(Datei, AkkordWahl, SchlagWahl)
        WriteLine(Datei, ZitherBlattLinkerRand, ZitherBlattUntererRand)
        WriteLine(Datei, ZitherBlattNotenabstand, ZitherBlattNotenHöhe)
        WriteLine(Datei, ZitherBlattAbschneidMassOben6Akk, ZitherBlattAbschneidMassOben5Akk)
        WriteLine(Datei, InstrumentNummerDefault, TextMitRahmenDefault, DruckVorschauEin)
        WriteLine(Datei, KorrekturSchrägerBlickAktiv, KorrekturSchrägerBlickProzent)
        WriteLine(Datei, KontrollAnsicht)
        WriteLine(Datei, Sprache)
        WriteLine(Datei, FussZeilePfad)
        WriteLine(Datei, TaktNummerAnzeige)
        WriteLine(Datei, ZitherLinienBreite, ZitherSchlussLinienArt)
        WriteLine(Datei, ZitherMarkierungAktiv, ZitherWiederholLinieAktiv, ZitherTeilLinieAktiv)
        WriteLine(Datei, NotenBlattKontrolleAktiv)
        WriteLine(Datei, EinstellungVonPersonName)
        WriteLine(Datei, PfeileEin)
        WriteLine(Datei, ZitherVergrösserung.VergrösserungProzent)

        WriteLine(Datei, DekInstrumentNummer)
        WriteLine(Datei, TextFeldMarkierungAktiv)
        WriteLine(Datei, DruckMitDatum)
        WriteLine(Datei, Pfad)
        WriteLine(Datei, TeilBezeichnung)
        WriteLine(Datei, SuchTextKategorie)
        WriteLine(Datei, SuchTextLand)
        WriteLine(Datei, SuchTextRegion)
        WriteLine(Datei, SuchTextAnlass)

        WriteLine(Datei, SaitenBezeichnung)

        ' Writes seven blocks, one per voice 3 to 9, each starting with its voice number.
        For Stimme = 3 To 9
            WriteLine(Datei, Stimme)
            WriteLine(Datei, InstrumentNameZeile1(Stimme), InstrumentNameZeile2(Stimme))
            WriteLine(Datei, Bereich1AnfangSaite(Stimme), Bereich1EndeSaite(Stimme), Bereich1AnfangEndeAbstand(Stimme))
            WriteLine(Datei, Bereich2AnfangSaite(Stimme), Bereich2EndeSaite(Stimme), Bereich2AnfangEndeAbstand(Stimme))
            WriteLine(Datei, AnzahlAkkorde(Stimme))
            WriteLine(Datei, AbschneidDreieckXoben(Stimme), AbschneidDreieckSchräge(Stimme))
            WriteLine(Datei, BlattAnfangLinks(Stimme), BlattEndeUnten(Stimme))
        Next Stimme

        For MusikZeichen = NotenTabAnfang To NotenTabEnde
            ' One row per music sign, with one column for each voice 3 to 9.
            WriteLine(Datei, ZitherSaite(MusikZeichen, 3), ZitherSaite(MusikZeichen, 4), ZitherSaite(MusikZeichen, 5), ZitherSaite(MusikZeichen, 6), ZitherSaite(MusikZeichen, 7), ZitherSaite(MusikZeichen, 8), ZitherSaite(MusikZeichen, 9))
        Next MusikZeichen

        For MusikZeichen = 1 To 12
            WriteLine(Datei, ZitherAkkorde(MusikZeichen, 3), ZitherAkkorde(MusikZeichen, 4), ZitherAkkorde(MusikZeichen, 5), ZitherAkkorde(MusikZeichen, 6), ZitherAkkorde(MusikZeichen, 7), ZitherAkkorde(MusikZeichen, 8), ZitherAkkorde(MusikZeichen, 9))
        Next MusikZeichen

        FileClose(Datei)

    End Sub

    Sub EinstellungenVonOriginal()

        ' Copies each saved value back over the value that is currently active.
        FussZeilePfad = FussZeilePfadSave
        ZitherLinienBreite = ZitherLinienBreiteSave
        ZitherSchlussLinienArt = ZitherSchlussLinienArtSave
        ZitherMarkierungAktiv = ZitherMarkierungAktivSave
        ZitherWiederholLinieAktiv = ZitherWiederholLinieAktivSave
        ZitherTeilLinieAktiv = ZitherTeilLinieAktivSave
        PfeileEin = PfeileEinSave
        ' Not stored in a Save field, so it is reset to 0 rather than restored.
        AkkordGrösserKorr = 0

        ' Clearing the flag stops EinstellungenSpeichern from calling this again on a later save.
        PersoEinstellungenAktiv = False
        EinstellungVonPersonName = ""

    End Sub

    Sub NotenBildKontrolle()

        Dim ZeichenId As Integer
        Dim FehlerZaehler As Integer

        ' Walks the symbols in Sort order, so each entry is indexed through Sort.
        For ZeichenId = 1 To pNotenBildMax
            Select Case NotenBild(Sort(ZeichenId), 4)
                ' Symbols whose column 4 is 2 to 32 are never counted or changed; only the others
                ' are checked.
                Case 2 To 32 : Continue For
            End Select
            ' Column 9 holds the voice; any nonzero value in the checked symbols counts as an
            ' error.
            If NotenBild(Sort(ZeichenId), 9) <> 0 Then FehlerZaehler = FehlerZaehler + 1
        Next ZeichenId

        If FehlerZaehler > 0 Then
            If MsgBox(frmZitherSprache.UebersetzenSatz("Diese alte Datei enthält Zeichen mit einer Stimm-Angabe") & vbCrLf &
                      frmZitherSprache.UebersetzenSatz("--> Soll die Datei korrigiert und gespeichert werden?") & vbCrLf &
                      frmZitherSprache.UebersetzenSatz("--> Korrigieren empfohlen!"),
                      MsgBoxStyle.Exclamation Or MsgBoxStyle.YesNo,
                      frmZitherSprache.UebersetzenWort("Datei-Fehler")) = MsgBoxResult.Yes Then
                ' Uses the same skip rule as the count, so only the flagged kind of symbol loses
                ' its voice.
                For ZeichenId = 1 To pNotenBildMax
                    Select Case NotenBild(Sort(ZeichenId), 4)
                        Case 2 To 32 : Continue For
                    End Select
                    NotenBild(Sort(ZeichenId), 9) = 0
                Next ZeichenId
                ' Saves at once, so the corrected data replaces the file that was just checked.
                DateiSpeichern()
            End If
        End If
    End Sub

    Sub DateiAnfügen()

        Dim ZeileAnfügen As Short
        Dim ZeichenId As Short
        Dim Datei As Short
        Dim ZeichenLesen As Short
        Dim XdifBilden As Single
        Dim YdifBilden As Short
        Dim ZeichenFolgeId As Short
        Dim ZaehlerVorhanden As Integer
        Dim FeldNummer As Short
        Dim Stimme As Short
        Dim FehlerTexte As String

        Dim TmpTonart(10) As Short
        Dim TmpTaktart(10) As Short
        Dim Text As String = ""

        ' Stays False during the append and on every early exit; only the normal end sets it back
        ' to True.
        StatusStückBearbeiten = False
        ZeilenZahlBerechnen() ' Berechnen: ZeilenZahl

        Try
            Datei = CType(FreeFile(), Short)
            FileOpen(Datei, PfadUndAnfügeDateiName, OpenMode.Input)
            ' The header values are read only to move past them; none is kept.
            Input(Datei, Text) ' Platzhalter lesen
            Input(Datei, Text) ' Username lesen

            Input(Datei, XdifBilden) ' 1.Akkord-Saite
            Input(Datei, XdifBilden) ' Saiten-Abstände
            Input(Datei, XdifBilden) ' 2.Akkord-Saite
            Input(Datei, XdifBilden) ' Saiten-Abstände
            Input(Datei, XdifBilden) ' 3.Akkord-Saite
            Input(Datei, XdifBilden) ' Saiten-Abstände

            Input(Datei, ZeichenLesen)                ' aus TaktArt-Datei
            Input(Datei, ZeichenLesen)                ' Tonarten-Zahl
            Input(Datei, XdifBilden)                  ' Tonart- Zahl
            Input(Datei, XdifBilden)                  ' Akkord-Tonart
            Input(Datei, XdifBilden)                  ' Akkord-Tonart
            Input(Datei, XdifBilden)                  ' Akkord-Tonart
            Input(Datei, ZeichenLesen)                ' Notenblatt-Zeilenzahl
            Input(Datei, ZeichenLesen)                ' Erste Zeile
            Input(Datei, ZaehlerVorhanden)            ' Notenblatt gültig
            Input(Datei, ZeichenLesen)                ' TaktartZahl
            Input(Datei, Text)                        ' Titel
            Input(Datei, Text)                        ' Text-1
            Input(Datei, Text)                        ' Text-2
            Input(Datei, Text)                        ' Text-3

            For ZeichenId = 1 To ZeilenMax
                If ZeichenId + ZeilenZahl <= ZeilenMax Then
                    Input(Datei, TmpTonart(ZeichenId + ZeilenZahl))
                Else
                    Input(Datei, ZeichenLesen)
                End If
            Next ZeichenId

            For ZeichenId = 1 To ZeilenMax ' Taktart lesen
                If ZeichenId + ZeilenZahl <= ZeilenMax Then
                    Input(Datei, TmpTaktart(ZeichenId + ZeilenZahl))
                Else
                    Input(Datei, ZeichenLesen)
                End If
            Next ZeichenId

            ' Starting at the current last index makes the new symbols follow the existing ones.
            ZeichenId = pNotenBildMax
            Do While Not EOF(Datei)

                Input(Datei, ZeileAnfügen)
                ' The first value of each record is a tag: 1 to ZeilenMax means a symbol in that
                ' line, 10 means a text record.
                Select Case ZeileAnfügen
                    Case 1 To ZeilenMax ' Musik-Zeichen

                        ' Stops 50 entries short of SpeicherVoll. Symbols already read stay in
                        ' NotenBild but are not counted, because pNotenBildMax is not updated on
                        ' this exit.
                        If ZeichenId < SpeicherVoll - 50 Then
                            ZeichenId = CShort(ZeichenId + 1)
                        Else
                            MsgBox(frmZitherSprache.UebersetzenSatz("Notenblatt-Speicher voll !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Anfüge-Fehler !"))
                            FileClose(Datei)
                            Exit Sub
                        End If

                        ' A symbol is kept only if its shifted line still fits; otherwise the
                        ' whole append stops.
                        If ZeileAnfügen + ZeilenZahl <= ZeilenMax Then
                            NotenBild(ZeichenId, 1) = CShort(ZeileAnfügen + ZeilenZahl)
                            Input(Datei, NotenBild(ZeichenId, 2))
                            Input(Datei, NotenBild(ZeichenId, 3))
                            Input(Datei, NotenBild(ZeichenId, 4))
                            Input(Datei, NotenBild(ZeichenId, 5))
                            Input(Datei, NotenBild(ZeichenId, 6))
                            Input(Datei, NotenBild(ZeichenId, 7))

                            ' Column 7 from the file is replaced by the first NotenPosY index
                            ' lying less than 2 from column 3. Example: column 3 = 120 and
                            ' NotenPosY(k) = 121 give difference 1, so column 7 becomes k. If no
                            ' index matches, the file's value is kept.
                            For ZeichenFolgeId = 1 To NotenPosMax
                                YdifBilden = Math.Abs(CShort(NotenPosY(ZeichenFolgeId) - NotenBild(ZeichenId, 3)))
                                If YdifBilden < 2 Then
                                    NotenBild(ZeichenId, 7) = ZeichenFolgeId
                                    Exit For
                                End If
                            Next ZeichenFolgeId

                            Input(Datei, NotenBild(ZeichenId, 9)) ' Stimme
                            ' Appended symbols keep their file order in the sort table.
                            Sort(ZeichenId) = ZeichenId   ' Sortierreihenfolge

                        Else
                            MsgBox(frmZitherSprache.UebersetzenSatz("Die Datei zum Anfügen hat zuwenig Platz auf dem Notenblatt !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Anfüge-Fehler !"))
                            FileClose(Datei)
                            Exit Sub
                        End If

                    ' Text records are read only to move past them; no text is added to the sheet.
                    Case 10 ' Text lesen

                        Input(Datei, Stimme)              ' Stimme
                        Input(Datei, ZeichenLesen)        ' Fontart
                        Input(Datei, FeldNummer)          ' FeldNummer
                        Input(Datei, XdifBilden)          ' FontGrösse
                        Input(Datei, XdifBilden)          ' Bold, Italic, Underline
                        Input(Datei, XdifBilden)          ' Textraster-Abstand
                        Input(Datei, XdifBilden)          ' Y-Pos
                        Input(Datei, Text)                ' Text
                        Input(Datei, XdifBilden)          ' Ausrichtung
                        Input(Datei, ZeichenLesen)        ' Muster
                        Input(Datei, ZeichenLesen)        ' Nur bei Schlusslinie: Rahmen
                        Input(Datei, Text)                ' Text-Differenz

                End Select
            Loop

            FileClose(Datei)

        Catch ex As Exception

            FileClose(Datei)

            ' The last tag read shows where reading failed. 0 means no record tag was read yet, so
            ' the error lies in the header.
            Select Case ZeileAnfügen
                Case 0
                    FehlerTexte = frmZitherSprache.UebersetzenSatz("Stückdatenfehler: (Erste 29 Linien fehlerhaft)")
                Case 1 To ZeilenMax ' Musik-Zeichen
                    FehlerTexte = frmZitherSprache.UebersetzenSatz("Notenfehler: Notenzeile=") & CType(ZeileAnfügen, String) & "x-Pos=" & CType(NotenBild(ZeichenId, 2), String)
                Case 10 ' Text lesen
                    FehlerTexte = frmZitherSprache.UebersetzenSatz("Textfehler: Stimme=") & CType(Stimme, String) & frmZitherSprache.UebersetzenWort(", Feld-Nr.=") & CType(FeldNummer, String)
                Case Else
                    FehlerTexte = frmZitherSprache.UebersetzenSatz("Falsche Zeilen-Nr: Zeile=") & CType(ZeileAnfügen, String)
            End Select

            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> falsche oder fehlerhafte Datei !") & vbCrLf & FehlerTexte & vbCrLf & "Error  " & ErrorToString(),
                   MsgBoxStyle.Exclamation,
                   frmZitherSprache.UebersetzenWort("Lese-Fehler !"))
            Exit Sub
        End Try

        ' Records the new last symbol and the next free slot.
        pNotenBildMax = ZeichenId
        pNotenBild = CType(ZeichenId + 1, Short)

        ' Tonarten und Taktart eintragen

        For ZeichenId = 1 To ZeilenMax
            ' Only the shifted lines receive the appended file's tonality and time signature;
            ' lines above ZeilenZahl are not changed.
            If ZeichenId + ZeilenZahl <= ZeilenMax Then
                Taktart(ZeichenId + ZeilenZahl) = TmpTaktart(ZeichenId + ZeilenZahl)
                Tonart(ZeichenId + ZeilenZahl) = TmpTonart(ZeichenId + ZeilenZahl)
            End If
        Next ZeichenId

        ' Resets every per-symbol error flag, because earlier results no longer match the changed
        ' data.
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)

        StatusDatenVorhanden = True
        ' Marks the data as appended so a later save knows its origin.
        StatusSpeichernUnter = "DateiAnfügen"
        ZitherBlattAktiv = False
        RasterBlattAktiv = False
        ' Shows the sheet from the top, with both voices in the original view.
        ObersteZeile = 1
        AnsichtErsteStimme = True
        AnsichtZweiteStimme = True
        AnsichtNotenGerecht = False
        AlleMenuEnabled()
        NotenBlattRetten()
        TitelSchreiben()

        XML_NichtGerastert = False

        AnsichtOriginalEinschalten()
        StatusStückBearbeiten = True

    End Sub

    Sub BildPfadUndDateinameTrennen()

        Dim PfadEnde As Integer
        Dim TmpPfad As String

        TmpPfad = BildPfadUndDateiname
        ' Finds the last backslash, so the path part keeps its final separator. Example: "x\y.bmp"
        ' gives BildPfad "x\" and BildDateiname "y.bmp".
        PfadEnde = TmpPfad.LastIndexOf("\")

        ' Without a backslash, both BildPfad and BildDateiname keep their previous values.
        If PfadEnde >= 0 Then ' Falls gefunden: Dateiname herausziehen
            BildPfad = TmpPfad.Substring(0, PfadEnde + 1)
            BildDateiname = TmpPfad.Substring(PfadEnde + 1, Len(TmpPfad) - PfadEnde - 1)
        End If

    End Sub

    Sub BildLesen()

        Dim PixelX As Integer
        Dim PixelY As Integer
        Dim BildAuflösungVert As Integer

        ' A default position is set only while both coordinates are still BildPosAusserhalb, so a
        ' position set earlier is never overwritten.
        If ZitherBeideStimmen = "ja" Then  ' übereinander
            If BildXpos2 = BildPosAusserhalb And BildYpos2 = BildPosAusserhalb Then
                BildXpos2 = 70
                ' With the voices stacked, the image goes into the second position set, 50 above
                ' the notes' start instead of 40 below.
                BildYpos2 = -50 + yOffset - GrafikNotenStart
            End If
        Else
            ' Voice 1 uses the first position set; any other voice uses the second.
            If ZitherStimme = 1 Then
                If BildXpos1 = BildPosAusserhalb And BildYpos1 = BildPosAusserhalb Then
                    BildXpos1 = 70
                    BildYpos1 = 40 + yOffset - GrafikNotenStart
                End If
            Else
                If BildXpos2 = BildPosAusserhalb And BildYpos2 = BildPosAusserhalb Then
                    BildXpos2 = 70
                    BildYpos2 = 40 + yOffset - GrafikNotenStart
                End If
            End If
        End If

        BildFeld = New Bitmap(BildPfadUndDateiname)
        BildAuflösung = CType(BildFeld.HorizontalResolution, Integer)
        BildAuflösungVert = CType(BildFeld.VerticalResolution, Integer)
        ' If horizontal and vertical resolution differ, the resolution is stored as 0.
        If BildAuflösung <> BildAuflösungVert Then BildAuflösung = 0

        PixelX = BildFeld.Width
        PixelY = BildFeld.Height

        ' The picture box takes the bitmap's pixel size.
        frmZither.picBild.Width = PixelX
        frmZither.picBild.Height = PixelY
        frmZither.picBild.Image = BildFeld
        frmZither.picBild.Visible = True

        BildVorhanden = True
        DatenGeändert = True
        BildMausStatus = "Ruhe"
        ' Redraws the zither sheet right away when it is shown, so the new image appears.
        If ZitherBlattAktiv = True Then ZitherBlatt.GrafikZeichnen(False)

    End Sub

End Module
