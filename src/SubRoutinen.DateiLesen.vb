' Loads a saved piece and the program settings with sequential Input, so every field must be read
' in exactly the order the file holds it. DateiLesen first clears the previous piece. It then
' reads a fixed header and the key and time signature of every row, and after that reads records
' until end of file. Each record starts with a row number that decides how many fields follow: a
' music sign, or a text, picture or note-text record. After reading it unpacks bit flags, tries
' the picture, checks instrument and sheet, then sets the status flags and refreshes the views.
' EinstellungenLesen reads the settings file in one fixed pass, and EinstellungenAltLesen hands
' its file to it.
Option Strict Off
Option Explicit On
Partial Module SubRoutinen

    ''' <summary>
    ''' Reads the song file PfadUndDateiName in the layout that DateiSpeichern writes. What the
    ''' previous piece left (notes, keys, text fields, picture, note text) is cleared first, so it
    ''' cannot be written into another file later.
    ''' </summary>
    Public Sub DateiLesen()

        Dim Zeile As Short
        Dim ZeichenId As Short
        Dim Datei As Short
        Dim ZeileLesen As Short
        Dim FeldNummer As Short
        Dim Stimme As Short
        Dim Reserve As Single
        Dim RahmenLesen As Short
        Dim X1, Y1, X2, Y2 As Single
        Dim SchriftNameLesen As String = ""
        Dim SchriftGrösseLesen As Single
        Dim FettLesen, SchrägLesen As Short
        Dim TextLesen As String = ""
        Dim BildGelesen As Boolean = False
        Dim FehlerTexte As String

        ' Stays False if reading fails, because the Catch leaves the sub before the last line,
        ' which sets it True again.
        StatusStückBearbeiten = False

        ' --- was das vorherige Stück hinterlassen hat, löschen
        NotenblattLöschen()
        ZitherText.TextFeldArrayInit()
        TextMitRahmen = TextMitRahmenDefault
        BildVorhanden = False
        ZitherText.BildPosInitAusserhalb()
        NotenText_Text = ""
        VergleichenAktiv = False

        ' Any exception from opening the file to the last record lands in the Catch below; header
        ' fields read before the failure have already replaced the old values by then.
        Try
            Datei = CType(FreeFile(), Short)
            FileOpen(Datei, PfadUndDateiName, OpenMode.Input)

            Input(Datei, StückName)
            Input(Datei, Komponist)
            Input(Datei, ZBLinkerRand)
            Input(Datei, ZBUntererRand)
            Input(Datei, ZBNotenHöhe1)
            Input(Datei, ZBNotenHöhe2)
            Input(Datei, ZBNotenAbstand1)
            Input(Datei, ZBNotenAbstand2)
            Input(Datei, AkkordWahl)                    ' Bit 8 = Moll-X
            Input(Datei, SchlagWahl)
            Input(Datei, TrennLinieX)
            Input(Datei, AbwechselndeNotenFarbenAktiv)
            Input(Datei, AkkordBeiPausen)
            Input(Datei, Reserve)                       ' GeänderterBildTeil
            Input(Datei, InstrumentNummer)
            Input(Datei, ReferenzSaiteWahl)
            Input(Datei, DiverseFunktionen)             ' Stück-Info, Linie auf, Quer
            Input(Datei, AkkordGrösser)
            Input(Datei, StimmeBezeichnung1)
            Input(Datei, StimmeBezeichnung2)
            Input(Datei, ZitherBeideStimmen)
            Input(Datei, TextLesen)                     ' reserve

            ' The file holds all ZeilenMax key signatures first, then all ZeilenMax time
            ' signatures; merging the two loops would interleave them and read every later value
            ' out of place.
            For Zeile = 1 To ZeilenMax
                Input(Datei, Tonart(Zeile))
            Next Zeile
            For Zeile = 1 To ZeilenMax
                Input(Datei, Taktart(Zeile))
            Next Zeile

            ' ZeichenId is the last filled index of NotenBild and becomes pNotenBildMax after the
            ' loop.
            ZeichenId = 0
            ' EOF is checked only before a record, so a file ending inside a record makes Input
            ' fail, and the Catch reports the row number of that record.
            Do While Not EOF(Datei)

                ' Every record begins with a row number; the Select below decides how many fields
                ' follow it.
                Input(Datei, ZeileLesen)
                ' As in DateiAnfügen, any other row number reads no further fields.
                Select Case ZeileLesen
                    Case 1 To ZeilenMax ' Musik-Zeichen

                        ' 50 slots below SpeicherVoll stay free; the signs read so far are kept.
                        If ZeichenId < SpeicherVoll - 50 Then
                            ' Example: with SpeicherVoll = 1000, ZeichenId climbs from 949 to 950
                            ' for the 950th sign. At the 951st record, 950 is not below 950, so
                            ' the message appears and Exit Do leaves the loop without an
                            ' exception, keeping 950 signs.
                            ZeichenId = CShort(ZeichenId + 1)
                        Else
                            MsgBox(frmZitherSprache.UebersetzenSatz("Notenblatt-Speicher voll !"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Lese-Fehler !"))
                            Exit Do
                        End If

                        ' Column 1 takes the row number itself; the file then holds columns 2 to 7
                        ' and the voice, and column 8 is not read here.
                        NotenBild(ZeichenId, 1) = ZeileLesen
                        Input(Datei, NotenBild(ZeichenId, 2))
                        Input(Datei, NotenBild(ZeichenId, 3))
                        Input(Datei, NotenBild(ZeichenId, 4))
                        Input(Datei, NotenBild(ZeichenId, 5))
                        Input(Datei, NotenBild(ZeichenId, 6))
                        Input(Datei, NotenBild(ZeichenId, 7))
                        Input(Datei, NotenBild(ZeichenId, 9)) ' Stimme
                        ' Sort starts as the identity, listing the signs in file order.
                        Sort(ZeichenId) = ZeichenId   ' Sortierreihenfolge

                    Case 10 ' Text, Bild oder Noten-Text

                        ' All twelve fields are read before any check, so a record with an unknown
                        ' field or part number is skipped without losing the position in the file.
                        Input(Datei, FeldNummer)          ' Reihe 1..3 (0 = Bild / Noten-Text)
                        Input(Datei, Stimme)              ' Teil 1..2
                        Input(Datei, RahmenLesen)
                        Input(Datei, X1)
                        Input(Datei, Y1)
                        Input(Datei, X2)
                        Input(Datei, Y2)
                        Input(Datei, SchriftNameLesen)    ' beim Bild: Pfad und Dateiname
                        Input(Datei, SchriftGrösseLesen)
                        Input(Datei, FettLesen)
                        Input(Datei, SchrägLesen)
                        Input(Datei, TextLesen)

                        If FeldNummer >= 1 And FeldNummer <= 3 And Stimme >= 1 And Stimme <= 2 Then
                            ' TextMitRahmen is one value for the whole piece, so the frame setting
                            ' of the last valid text record wins.
                            TextMitRahmen = RahmenLesen
                            TextFeldXPos(Stimme, FeldNummer) = X1
                            TextFeldYPos(Stimme, FeldNummer) = Y1
                            TextFeldBreite(Stimme, FeldNummer) = X2
                            TextFeldHöhe(Stimme, FeldNummer) = Y2
                            SchriftName(Stimme, FeldNummer) = SchriftNameLesen
                            SchriftGrösse(Stimme, FeldNummer) = SchriftGrösseLesen
                            SchriftFett(Stimme, FeldNummer) = FettLesen
                            SchriftSchräg(Stimme, FeldNummer) = SchrägLesen
                            ' « steht in der Datei für das Anführungszeichen
                            TextFeldText(Stimme, FeldNummer) = TextLesen.Replace(Chr(171), ChrW(34))
                            ' Marks one of the six slots, parts 1 to 2 times rows 1 to 3, as used.
                            TextFeldBelegt(Stimme, FeldNummer) = 1
                        End If

                        ' For the picture only the four coordinates and the path are kept; size,
                        ' bold, italic and text of that record are read and dropped.
                        If FeldNummer = 0 And Stimme = 0 Then ' Bild
                            BildXpos1 = X1
                            BildYpos1 = Y1
                            BildXpos2 = X2
                            BildYpos2 = Y2
                            BildPfadUndDateiname = SchriftNameLesen
                            ' The picture is loaded only after the loop and the closing of the
                            ' file, when this flag says a picture record was seen.
                            BildGelesen = True
                        End If

                        ' Field 0 with part 1 fills the note text; any other combination with
                        ' field 0 is read and dropped.
                        If FeldNummer = 0 And Stimme = 1 Then ' Noten-Text
                            NotenTextSchriftName = SchriftNameLesen
                            NotenTextSchriftGrösse = SchriftGrösseLesen
                            NotenTextSchriftFett = FettLesen
                            NotenTextSchriftSchräg = SchrägLesen
                            NotenText_Text = TextLesen.Replace(Chr(171), ChrW(34))
                        End If

                End Select
            Loop

            FileClose(Datei)

        Catch ex As Exception

            ' Closes the file number from FreeFile, whether the failure came from opening or from
            ' reading.
            FileClose(Datei)

            ' ZeileLesen holds the last row number read; 0 means the error came before the first
            ' record.
            Select Case ZeileLesen
                Case 0
                    FehlerTexte = frmZitherSprache.UebersetzenSatz("Stückdatenfehler: (Erste 29 Linien fehlerhaft)")
                Case 1 To ZeilenMax ' Musik-Zeichen
                    FehlerTexte = frmZitherSprache.UebersetzenSatz("Notenfehler: Notenzeile=") & CType(ZeileLesen, String) & "; x-Pos=" & CType(NotenBild(ZeichenId, 2), String)
                Case 10 ' Text lesen
                    FehlerTexte = frmZitherSprache.UebersetzenSatz("Textfehler: Stimme=") & CType(Stimme, String) & frmZitherSprache.UebersetzenWort(", Feld-Nr.=") & CType(FeldNummer, String)
                Case Else
                    FehlerTexte = frmZitherSprache.UebersetzenSatz("Falsche Zeilen-Nr: Zeile=") & CType(ZeileLesen, String)
            End Select

            MsgBox(frmZitherSprache.UebersetzenSatz("Datei konnte nicht gelesen werden !") & vbCrLf & frmZitherSprache.UebersetzenSatz("--> falsche oder fehlerhafte Datei !") & vbCrLf & PfadUndDateiName & vbCrLf & FehlerTexte & vbCrLf & "Error  " & ErrorToString(),
                   MsgBoxStyle.Exclamation,
                   frmZitherSprache.UebersetzenWort("Lese-Fehler !"))
            ' No piece is left, and no name under which the half-read data could be saved over a
            ' file (as after mnuDateiLöschen).
            NotenblattLöschen()
            ' Clearing all three names leaves nothing to save the half-read data under.
            DateiName = ""
            DateiNameOhneExt = ""
            PfadUndDateiName = ""
            Exit Sub
        End Try

        ' pNotenBild is the next free index, one past the last sign; with no signs read,
        ' pNotenBildMax = 0 and pNotenBild = 1.
        pNotenBildMax = ZeichenId
        pNotenBild = CType(ZeichenId + 1, Short)

        ' --- was DateiSpeichern zusammengepackt hat, wieder aufteilen
        If (AkkordWahl And &H8) > 0 Then
            AkkordMollX = 1
        Else
            AkkordMollX = 0
        End If
        ' Example: a stored 13 (&HD) has bit &H8 set, so AkkordMollX becomes 1 and AkkordWahl
        ' becomes 13 And 7 = 5; values 0 to 7 pass unchanged with AkkordMollX = 0.
        AkkordWahl = AkkordWahl And &H7
        AkkordGrösserDatei = AkkordGrösser

        If (DiverseFunktionen And &H1) > 0 Then
            KorrekturLinieAufAktiv = 1
        Else
            KorrekturLinieAufAktiv = 0
        End If
        ZeichnenQuer = (DiverseFunktionen And &H2) > 0
        ' Bits 0 and 1 become their own flags, and the And keeps everything from bit 8 up while
        ' dropping the whole low byte. For example, &H103 gives KorrekturLinieAufAktiv = 1,
        ' ZeichnenQuer True and SuchBitIstwert = &H100.
        SuchBitIstwert = DiverseFunktionen And &HFFFFFF00

        ' Bild: a missing picture file must not stop the piece from loading; BildLesen sets
        ' BildVorhanden only when the picture could be read.
        If BildGelesen Then
            BildPfadUndDateinameTrennen()
            Try
                BildLesen()
            Catch ex As Exception
                BildVorhanden = False
            End Try
        End If

        PfadDateiNameTrennen()
        ' These copies hold the values as read, taken after ZeichnenQuer was set from the flag
        ' bits above.
        ZitherBeideStimmenDatei = ZitherBeideStimmen
        ZeichnenQuerDatei = ZeichnenQuer

        ' During the batch correction of frmZitherSuchen (SuchStatus "OrdnerKorr") every file is
        ' saved again right away, so nothing may be asked or switched there.
        If SuchStatus <> "OrdnerKorr" Then
            ' InstrumentNummerVorhanden is filled by EinstellungenLesen; a number whose entry is
            ' not 1 is replaced by InstrumentNummerDefault, read from the settings.
            If InstrumentNummerVorhanden(InstrumentNummer) <> 1 Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Diese Datei war ursprünglich für das Instrument Nr.") & CStr(InstrumentNummer) & vbCrLf &
                       frmZitherSprache.UebersetzenSatz("--> Es wird auf das Standart-Instrument Nr.") & CStr(InstrumentNummerDefault) & frmZitherSprache.UebersetzenSatz(" geschaltet !"),
                       MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenSatz("Instrument fehlt !"))
                InstrumentNummer = InstrumentNummerDefault
            End If
            NotenBildKontrolle()
        End If

        ' Reached only after a successful read: the piece counts as present and unchanged.
        StatusDatenVorhanden = True
        StatusSpeichernUnter = ""
        DatenGeändert = False
        NotenBlattBearbeitenAktiv = False
        TiefHoch1Aktiv = False
        TiefHoch2Aktiv = False
        ' In OrdnerKorr no raster check runs and XML_NichtGerastert is simply cleared.
        If SuchStatus <> "OrdnerKorr" Then Call XML_RasterKontrolle("DateiLesen") Else XML_NichtGerastert = False
        ObersteZeile = 1
        AlleMenuEnabled()
        NotenBlattRetten()
        TitelSchreiben()
        NotenTextListBoxFüllen()

        AnsichtOriginalEinschalten()
        StatusStückBearbeiten = True

    End Sub

    ''' <summary>
    ''' Reads the settings file that EinstellungenSpeichern writes, in the same order. Errors are
    ''' not caught here: the callers close the file and report them. InstrumentNummerVorhanden of
    ''' the layouts 3 to 9 is not stored; a layout is there when its first name line is set.
    ''' </summary>
    Public Sub EinstellungenLesen(ByVal Datei As String)

        Dim Stimme As Integer
        Dim MusikZeichen As Integer
        Dim Nummer As Integer

        ' FreeFile gives an unused file number; there is no Try here, so an error leaves the file
        ' open for the caller.
        Dim DateiNr As Integer = FreeFile()
        FileOpen(DateiNr, Datei, OpenMode.Input)

        ' The reading order mirrors the file exactly; inserting or moving one Input shifts every
        ' later value.
        Input(DateiNr, AkkordWahl)
        Input(DateiNr, SchlagWahl)
        Input(DateiNr, ZitherBlattLinkerRand)
        Input(DateiNr, ZitherBlattUntererRand)
        Input(DateiNr, ZitherBlattNotenabstand)
        Input(DateiNr, ZitherBlattNotenHöhe)
        Input(DateiNr, ZitherBlattAbschneidMassOben6Akk)
        Input(DateiNr, ZitherBlattAbschneidMassOben5Akk)
        Input(DateiNr, InstrumentNummerDefault)
        Input(DateiNr, TextMitRahmenDefault)
        Input(DateiNr, DruckVorschauEin)
        Input(DateiNr, KorrekturSchrägerBlickAktiv)
        Input(DateiNr, KorrekturSchrägerBlickProzent)
        Input(DateiNr, KontrollAnsicht)
        Input(DateiNr, Sprache)
        Input(DateiNr, FussZeilePfad)
        Input(DateiNr, TaktNummerAnzeige)
        Input(DateiNr, ZitherLinienBreite)
        Input(DateiNr, ZitherSchlussLinienArt)
        Input(DateiNr, ZitherMarkierungAktiv)
        Input(DateiNr, ZitherWiederholLinieAktiv)
        Input(DateiNr, ZitherTeilLinieAktiv)
        Input(DateiNr, NotenBlattKontrolleAktiv)
        Input(DateiNr, EinstellungVonPersonName)
        Input(DateiNr, PfeileEin)
        Input(DateiNr, ZitherVergrösserung.VergrösserungProzent)

        Input(DateiNr, DekInstrumentNummer)
        Input(DateiNr, TextFeldMarkierungAktiv)
        Input(DateiNr, DruckMitDatum)
        Input(DateiNr, Pfad)
        Input(DateiNr, TeilBezeichnung)
        Input(DateiNr, SuchTextKategorie)
        Input(DateiNr, SuchTextLand)
        Input(DateiNr, SuchTextRegion)
        Input(DateiNr, SuchTextAnlass)

        Input(DateiNr, SaitenBezeichnung)

        For Stimme = 3 To 9
            ' Nummer takes the layout number stored in the file and is not compared with Stimme;
            ' fourteen values follow for each of the layouts 3 to 9.
            Input(DateiNr, Nummer)
            Input(DateiNr, InstrumentNameZeile1(Stimme))
            Input(DateiNr, InstrumentNameZeile2(Stimme))
            Input(DateiNr, Bereich1AnfangSaite(Stimme))
            Input(DateiNr, Bereich1EndeSaite(Stimme))
            Input(DateiNr, Bereich1AnfangEndeAbstand(Stimme))
            Input(DateiNr, Bereich2AnfangSaite(Stimme))
            Input(DateiNr, Bereich2EndeSaite(Stimme))
            Input(DateiNr, Bereich2AnfangEndeAbstand(Stimme))
            Input(DateiNr, AnzahlAkkorde(Stimme))
            Input(DateiNr, AbschneidDreieckXoben(Stimme))
            Input(DateiNr, AbschneidDreieckSchräge(Stimme))
            Input(DateiNr, BlattAnfangLinks(Stimme))
            Input(DateiNr, BlattEndeUnten(Stimme))
            If InstrumentNameZeile1(Stimme) <> "" Then
                InstrumentNummerVorhanden(Stimme) = 1
            Else
                InstrumentNummerVorhanden(Stimme) = 0
            End If
        Next Stimme

        ' The table is sign-major: for each music sign the file holds seven values, layouts 3 to
        ' 9. Swapping the two loops would assign values to the wrong sign and layout.
        For MusikZeichen = NotenTabAnfang To NotenTabEnde
            For Stimme = 3 To 9
                Input(DateiNr, ZitherSaite(MusikZeichen, Stimme))
            Next Stimme
        Next MusikZeichen

        ' The chords follow in the same order: for each of the 12 chords, one value per layout 3
        ' to 9.
        For MusikZeichen = 1 To 12
            For Stimme = 3 To 9
                Input(DateiNr, ZitherAkkorde(MusikZeichen, Stimme))
            Next Stimme
        Next MusikZeichen

        FileClose(DateiNr)

    End Sub

    ''' <summary>
    ''' Reads an "Alte Einstellung ..." file. It has the layout of EinstellungenSpeichern, so the
    ''' one reader is used; a file that is too old fails there, and the caller reports it.
    ''' </summary>
    Public Sub EinstellungenAltLesen(ByVal Mitteilung As String, ByVal dhVersion As String)

        ' Mitteilung is passed on as the file path, and any error from the reader reaches the
        ' caller unchanged.
        EinstellungenLesen(Mitteilung)

    End Sub

End Module
