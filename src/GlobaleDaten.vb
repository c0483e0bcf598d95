''' <summary>
''' Holds the program's shared state as public fields of a module, so every other part of the
''' program reads and writes them by bare name without creating an instance. The module declares no
''' procedures, so any agreement about who writes a field first and who reads it later is kept by
''' the callers, not here. Arrays declared with bounds are allocated by the module's initializer, in
''' declaration order, when the module is first touched. Arrays declared with empty parentheses stay
''' Nothing until ReDim'd or assigned. Name prefixes such as XML_, Dek, Muster, Vergleich, NotenBild
''' and BlattDaten mark families of parallel arrays that share bounds.
''' </summary>
Module GlobaleDaten

    ''' <summary>
    ''' These path and file-name strings start as Nothing. A member call such as .Length or
    ''' .Substring on one that was never assigned throws NullReferenceException, while &amp;
    ''' concatenation accepts Nothing without error.
    ''' </summary>
    Public Pfad As String
    Public DateiName As String
    Public DateiNameOhneExt As String
    Public PfadUndDateiName As String
    Public PfadUndDateiNameSave As String
    Public PfadUndAnfügeDateiName As String
    Public ZitherEinstellungen As String
    Public ZitherEinstellungenAlt As String
    ''' <summary>
    ''' Short holds -32768 to 32767. Assigning a larger Integer throws OverflowException under VB's
    ''' default integer overflow checking. The Save twin below has the same type, so copying between
    ''' the two is exact.
    ''' </summary>
    Public FussZeilePfad As Short
    Public FussZeilePfadSave As Short
    Public EinstellungVonDateiName As String
    Public EinstellungVonPersonName As String
    Public TeilBezeichnung As Integer
    Public ProgrammNameDeutsch As String
    Public ProgrammNameFranzösisch As String
    Public ProgrammNameEnglisch As String
    Public ProgrammVersion As String
    ''' <summary>
    ''' Boolean fields start False when the module initializes, so a test made before the first
    ''' assignment sees the not-set state.
    ''' </summary>
    Public NeuInstallation As Boolean
    Public AufstartFertig As Boolean
    Public Abbruch As Boolean
    Public NotenNameAnzeigen As Boolean
    Public InfoAnzeige As Boolean
    Public HilfeBeschreibungOffen As Boolean
    Public SpracheOffen As Boolean
    Public Sprache As String
    Public pWörterMax As Long
    Public pSätzeMax As Long
    Public UebersetzungsTest As Boolean
    Public UebersetzungsFehlerText As String
    Public Zeile1y As Integer
    Public MaxBildY As Integer
    Public NotenLinienLänge As Integer
    ''' <summary>
    ''' NotenLinienAbstand is Single while most layout neighbours are Integer. Storing a Single
    ''' result back into an Integer rounds half to even, so 12.5 becomes 12 and 13.5 becomes 14,
    ''' which can shift a computed position by one unit.
    ''' </summary>
    Public NotenLinienAbstand As Single
    Public AkkordeY As Integer
    Public TitelY As Short
    Public A4Höhe As Single
    Public A4Breite As Single
    Public BlattHöheKorr As Single
    Public NotenBlattLinkerRand As Integer
    Public NotenBlattRechterRand As Integer
    Public ZeilenAbstand As Integer
    Public ZeileMitteY As Integer
    Public ObersteZeile As Short
    Public AnzeigeObZeile As Short
    Public ZeilenZahl As Short
    Public ZeilenMax As Short
    Public xRaster As Integer
    Public VorzeichenAbstand As Short
    Public NotenQuelleY1 As Integer
    Public NotenQuelleY2 As Integer
    Public NotenQuelleAbstandX As Integer
    Public NotenQuelleWertMax As Integer
    ''' <summary>
    ''' Colour fields are System.Drawing.Color structures and hold Color.Empty until assigned.
    ''' Comparing colours with = also compares how they were created, so Color.Black is not equal to
    ''' Color.FromArgb(255, 0, 0, 0) even though every channel matches.
    ''' </summary>
    Public FarbeErsteStimme As Color
    Public FarbeZweiteStimme As Color
    Public NotenFarbe As Color
    Public ZeichenFarbe As Color
    Public FehlerFarbe As Color
    Public QuellFarbeAuf As Color
    Public QuellFarbeAb As Color
    Public HörenFarbe As Color
    Public TaktNummerFarbe As Color
    Public FarbeBeideStimmen As Color
    Public FarbeSuchOeffnen As Color
    Public VergleichFehlerFarbe As Color
    Public FalscherUmschaltAkkordFarbe As Color
    Public NotenAnfangX As Short
    Public NotenEndeX As Short
    Public ZusammenFaktor As Single
    Public FehlerZusammenschieben As Boolean
    Public TeilStart As Short
    Public NotenBlattBearbeitenAktiv As Boolean
    Public TaktLänge As Integer
    Public RasterLänge As Integer
    Public TaktAnzahl As Integer
    Public TaktartText As String
    Public TaktNummerAnzeige As Short
    Public TaktartOffen As Boolean
    Public TonartText As String
    Public Stimme As Short
    Public StückName As String
    Public Komponist As String
    Public StimmeBezeichnung1 As String
    Public StimmeBezeichnung2 As String
    Public StimmeBezeichnung1Default As String
    Public StimmeBezeichnung2Default As String
    Public SoftwareName As String
    Public DatenGeändert As Boolean
    Public NotenBlattAktiv As Boolean
    Public NotenBlattErstellenNötig As Boolean
    Public StatusDatenVorhanden As Boolean
    Public StatusStückBearbeiten As Boolean
    Public StatusMidiHören As Boolean
    Public StatusSpeichernUnter As String
    Public MausStatus As String
    Public NoteRadiusX As Single
    Public NoteRadiusY As Single
    Public xNote As Single
    Public yNote As Single
    Public NoteEllipse As Single
    Public NoteHöhe As Single
    Public FahneX As Single
    Public FahneY As Single
    Public Fahne2 As Single
    Public xPosPapierkorb As Integer
    Public yPosPapierkorb As Integer
    Public TeilKreisRadius As Single
    Public ZeichenFaktorBildschirm As Integer
    ''' <summary>
    ''' The current and maximum values here are Short. Every row index of NotenBild, whose first
    ''' dimension runs 0 to 900, fits in that range.
    ''' </summary>
    Public pNotenBild As Short
    Public pNotenBildMax As Short
    Public pNotenBildMaxSave As Short
    Public SpeicherVoll As Integer
    Public NotenBlattKontrolleAktiv As Integer
    Public TeilNrNachOben As Integer
    Public MausFenster As Short
    Public MausFensterQuelle As Short
    Public NoteBewegt As Boolean
    Public pNoteGefunden As Short
    Public pBildGefunden As Short
    Public NotenPosMax As Integer
    Public AnsichtErsteStimme As Boolean
    Public AnsichtZweiteStimme As Boolean
    Public AnsichtNotenGerecht As Boolean
    Public AnzahlNotenStimme1 As Short
    Public AnzahlNotenStimme2 As Short
    Public ZeitTakt As Integer
    Public StückLänge As Integer
    Public NotenTabAnfang As Integer
    Public NotenTabAnfangAlt As Integer
    Public NotenTabEnde As Integer
    Public ZeichenDatenMax As Integer
    Public ZeichenQuelleWertMax As Integer
    Public ZeichenQuelleZeichnenMax1 As Integer
    Public ZeichenQuelleZeichnenMax2 As Integer
    Public ZeichenQuelleAbstandX As Short
    Public ZeichenQuelleY1 As Short
    Public ZeichenQuelleY2 As Short
    Public xZeichen As Single
    Public yZeichen As Single
    Public pZeichenGefunden As Short
    Public ZeichenBewegt As Boolean
    Public AkkordQuelleKorrigiert As Boolean
    Public FermateHöhe As Single
    Public DickeFaktor As Short
    Public ObererRand As Short
    Public Zeile1yDrucker As Single
    Public ZeilenAbstandDrucker As Single
    ''' <summary>
    ''' Single keeps about seven significant digits, so a scale factor stored here and multiplied
    ''' across a page accumulates rounding in the last digits.
    ''' </summary>
    Public PixelProMillimeter As Single
    Public ZitherStimme As Integer
    Public ZitherBlattAktiv As Boolean
    Public PersoEinstellungenAktiv As Boolean
    Public ZitherBlattFehler As Boolean
    Public SaitenAbstand1 As Single
    Public SaitenAbstand2 As Single
    Public SaitenAbstandKorrektur1 As Single
    Public SaitenAbstandKorrektur2 As Single
    Public VertikalRaster As Single
    Public ZitherLinienFarbe As Color
    Public ZitherLinienBreite As Single
    Public ZitherLinienBreiteSave As Single
    Public ZitherZeichenFarbe As Color
    Public ZitherSchlussLinienArt As Integer
    Public ZitherSchlussLinienArtSave As Integer
    ''' <summary>
    ''' Several switches are declared Integer or Short rather than Boolean: this one and its Save
    ''' twin, ZitherTeilLinieAktiv, AbwechselndeNotenFarbenAktiv, ZitherMarkierungAktiv,
    ''' NotenBlattKontrolleAktiv, KorrekturSchrägerBlickAktiv, KorrekturLinieAufAktiv and
    ''' TextFeldMarkierungAktiv. If a Boolean is assigned to one of them, VB stores True as -1, not
    ''' 1, so a later comparison against 1 would not match.
    ''' </summary>
    Public ZitherWiederholLinieAktiv As Integer
    Public ZitherWiederholLinieAktivSave As Integer
    Public ZitherWiederholLinienFarbe As Color
    Public ZitherTeilLinieAktiv As Integer
    Public ZitherTeilLinieAktivSave As Integer
    Public ZitherTeilLinienFarbe As Color
    Public ZitherTriolenFarbe As Color
    Public ZitherDynamikFarbe As Color
    Public ZitherNotenTextFarbe As Color
    Public AbwechselndeNotenFarbenAktiv As Integer
    Public pZitherNotenFarbe As Integer
    Public WiederholZeichenMarkierungsFarbeSchwach As Color
    Public SchlussMarkierungsFarbeSchwach As Color
    Public MarkierungsFarbeSchwarzWeissSchwach As Color
    Public WiederholZeichenMarkierungsFarbeStark As Color
    Public SchlussMarkierungsFarbeStark As Color
    Public MarkierungsFarbeSchwarzWeissStark As Color
    Public TeileNummerMarkierFarbe As Color
    Public TeileNummerMarkierFarbeSW As Color
    Public ZitherMarkierungAktiv As Integer
    Public ZitherMarkierungAktivSave As Integer
    Public ZitherBlattLinkerRand As Single
    Public ZitherBlattUntererRand As Single
    Public ZitherBlattNotenabstand As Single
    Public ZitherBlattNotenHöhe As Single
    Public ZitherBlattAbschneidMassOben5Akk As Single
    Public ZitherBlattAbschneidMassOben6Akk As Single
    Public AbschneidMassSchrägeFaktor As Single
    Public InstrumentNummerDefault As Short
    Public InstrumentNummer As Short
    ''' <summary>
    ''' Each Save field in this module has the same type as its base field. Copying a scalar value
    ''' back and forth therefore never narrows or rounds.
    ''' </summary>
    Public InstrumentNummerSave As Short
    Public InstrumentDateiZeile As Short
    Public InstrumentDateiPrüfFehler As Boolean
    Public InstrumentDateiNummer As Short
    Public InstrumentLöschenAktiv As Boolean
    Public InstrumentEinstellungAktiv As Boolean
    Public MaxInstrument As Short
    Public BlattEndeUntenKorr As Single
    Public TonErsteSaite As Short
    Public TonLetzteSaite As Short
    Public pInstrumentDatei As Short
    Public pInstrumentDateiMax As Short
    Public PfadUndInstrumentDateiName As String
    Public InstrumentDateiNameOhneExt As String
    Public InstrumentDateiName As String
    Public GeleseneInstrumentNummer As Short
    Public ProgrammierInstrumentNummer As Short
    Public ZweiBereiche As Boolean
    Public ProgrammierNotenBlattAktiv As Boolean
    Public InstrumentEingabeAktiv As Boolean
    Public AnzahlProgrammierteSaiten As Short
    Public AnzahlProgrammierteAkkorde As Short
    Public InstrumentDatenOk As Boolean
    Public ZitherMasseOffen As Boolean
    Public ZBLinkerRand As Single
    Public ZBUntererRand As Single
    Public ZBNotenAbstand1 As Single
    Public ZBNotenAbstand2 As Single
    Public ZBNotenHöhe1 As Single
    Public ZBNotenHöhe2 As Single
    Public GrafikObenMax As Single
    Public GrafikUntenMax As Single
    Public GrafikUntenOptimal As Single
    Public GrafikLinksMax As Single
    Public GrafikRechtsMax As Single
    Public GrafikNotenStart As Single
    Public GrafikScrollInkrement As Single
    Public GrafikScrollMax As Short
    Public GrafikHScrollNull As Short
    Public ZNotenRadiusX As Single
    Public ZNotenRadiusY As Single
    Public ZNotenRadiusFreikreis As Single
    Public ZNotenHöhe As Single
    Public ZFahneX As Single
    Public ZFahneY As Single
    Public ZFahne2 As Single
    Public ZReserve As Single
    Public ReferenzSaiteWahl As Integer
    Public ReferenzSaiteWahlTiefHochEinzel As Integer
    Public ReferenzSaiteWahlTiefHochDoppel As Integer
    Public ReferenzSaiteWahlMax As Integer
    Public ReferenzSaiteBerechnet As Integer
    Public ReferenzSaite As Integer
    Public ReferenzOffset As Single
    Public ZitherBlattDurchgang As Short
    Public ZitherBlattDurchgang56Aktiv As Boolean
    Public yOffset As Single
    Public xOffset As Single
    Public yOffsetQuer As Single
    Public ZTeilKreisRadius As Single
    Public TrennLinieX As Single
    Public ZweiBlätter As Boolean
    Public OffsetBlatt2 As Single
    Public Blatt As Short
    Public TrennLinieBearbeitenAktiv As Boolean
    Public TrennlinieMausStatus As String
    Public TrennlinienFarbe As Color
    Public BereichSaiteMax As Integer
    Public BereichSaiteMin As Integer
    Public BereichyMax As Single
    Public pBlattDatenMin As Integer
    Public pBlattDatenMax As Integer
    Public ZitherBeideStimmen As String
    Public ZitherBeideStimmenDatei As String
    Public pBlattDatenMitte As Integer
    Public pBlattDatenEnde As Integer
    Public BeideStimmenyMitte As Single
    Public SaiteMinStimme1 As Integer
    Public SaiteMaxStimme1 As Integer
    Public BereichYStimme1 As Single
    Public AbstandStimme1Stimme2 As Single
    Public MaxNotenBeideStimmen As Integer
    Public yOffsetStimme2 As Single
    Public yOffsetStimme2Save As Single
    Public ReferenzSaiteStimme1 As Integer
    Public ReferenzSaiteStimme2 As Integer
    Public MaxNotenZweiStimmig As Integer
    Public TiefHochDurchgang As Integer
    Public TiefHochSaiteMin As Integer
    Public TiefHochSaiteMax As Integer
    Public TiefHoch1Aktiv As Boolean
    Public TiefHoch2Aktiv As Boolean
    Public TiefHochBildSichtbar As Boolean
    Public AkkordWahl As Integer
    Public AkkordGrösser As Integer
    Public AkkordGrösserDatei As Integer
    Public AkkordGrösserKorr As Integer
    Public AkkordBeiPausen As Integer
    Public AkkordMollX As Integer
    Public SchlagWahl As Integer
    Public AkkordAnzahl As Short
    Public AkkordMechanik As Short
    Public AkkordeUmschaltText As String
    Public BegleitText As String
    Public MollNichtSchreiben As Boolean
    Public AkkordBogenAbweichungMax As Integer
    Public KorrekturSchrägerBlickAktiv As Integer
    Public KorrekturSchrägerBlickProzent As Single
    Public KorrekturLinieAufAktiv As Short
    Public LinieAufProzentNormal As Single
    Public DiverseFunktionen As Integer
    Public ZeichnenQuer As Boolean
    Public ZeichnenQuerDatei As Boolean
    Public SaitenBezeichnung As Integer
    Public RasterBlattAktiv As Boolean
    Public AkkordxKorrRechts As Single
    Public AkkordxKorrLinks As Single
    Public AkkordyKorrMitte As Single
    Public AkkordZeichenAbstand As Single
    Public AkkordBogenKorrX As Single
    Public AkkordBogenKorrY As Single
    Public AkkordPunktKorrX As Single
    Public AkkordPunktKorrY As Single
    Public AkkordMollKorrY As Single
    Public AkkordxMollKorrY As Single
    Public AkkordSchriftEinheit As Single
    Public BindeBogenKorrX As Single
    Public SchriftGrösseBindebogen As Integer
    Public SchriftGrösseAkkord As Integer
    Public SchriftGrösseTriole As Integer
    Public SchriftGrösseWiederholZeichen As Integer
    Public TrioleSchriftEinheit As Single
    Public TextBearbeitenAktiv As Boolean
    Public TextFeldNummer As Short
    Public TextMausStatus As String
    Public TextMitRahmen As Short
    Public TextMitRahmenDefault As Short
    Public TextFeldMinimum As Single
    Public TextStimme As Integer
    Public TextStimmeSave As Integer
    Public TextFeldAusserhalbLinks As Boolean
    Public TextFeldAusserhalbRechts As Boolean
    Public FeldMarkierFarbe As Color
    Public TextFeldMarkierungAktiv As Integer
    Public TextFeldMarkierFarbe As Color
    Public FeldStandartSchriftName As String
    Public FeldStandartSchriftGrösse As Single
    ''' <summary>
    ''' Font fields hold references and are Nothing until assigned. Font implements IDisposable, and
    ''' assigning a new Font here does not by itself dispose the one it replaces.
    ''' </summary>
    Public FeldStandartSchrift As Font
    Public LetzteSchriftWahl As Font
    Public DruckenFarbig As Boolean
    Public DruckVorschauEin As Short
    Public DruckMitDatum As Integer
    Public DruckBereichsAnfangX As Single
    Public DruckBereichsAnfangY As Single
    Public DruckBereichXOriginal As Single
    Public DruckBereichYOriginal As Single
    Public DruckBereichX As Single
    Public DruckBereichY As Single
    Public DruckenQuer As Boolean
    Public DruckenQuerZitherblatt As Boolean
    Public DruckBereichOffen As Boolean
    Public DruckenPDF As Boolean
    Public PdfFaktor As Single
    Public TransponierenHöher As Boolean
    Public TransponierenStimme As Integer
    Public MidiDifferenz As Short
    Public AkkordCDur As Short
    Public TransponierenAktiv As Boolean
    Public TransponierenErlaubt As Boolean
    Public TransponierenMisslungen As Boolean
    Public TransponierenStimmeTiefHochAktiv As Boolean
    Public pStückListe As Integer
    Public StückZähler As Integer
    Public StückTitel As String
    Public StückListeArt As Integer
    Public StückListeMonate As Integer
    ''' <summary>
    ''' These are Integer, while the Noten table below has rows 0 to 20000. Any value in that row
    ''' range fits here without overflow.
    ''' </summary>
    Public pNoten As Integer
    Public pNotenMax As Integer
    Public MidiStimme As Short
    Public InstrumentMelodie As Short
    Public InstrumentBegleitung As Short
    Public MidiFaktor As Short
    Public AbspielenLäuft As Boolean
    Public AbspielenAbbruch As Boolean
    Public MidiDateiName As String
    Public ZitherInstrumentCode As Short
    Public PlayerStückDauer As Single
    Public PlayerLaufendePosition As Single
    Public PlayerStatusAlt As Integer
    Public PlayerStatusNeu As Integer
    Public SekundenProZeittakt As Single
    Public pCursorPosMax As Short
    Public CursorInterpolation As Single
    Public CursorWegProInterval As Single
    Public CursorSchrittZähler As Integer
    Public ZeileNeu As Short
    Public ZeileAlt As Short
    Public AktuellerZeitTakt As Integer
    Public ZeitTaktNeu As Integer
    Public ZeitTaktAlt As Integer
    Public MelodieHörbar As Boolean
    Public BegleitStatus As String
    Public BegleitungTonartOffset As Integer
    Public pBegleitungMax As Short
    Public BegleitStimme As Short
    Public Tempo As Short
    Public MidiTempo As Short
    Public MidiTempoNormal As Short
    Public StartVerzögerung As Single
    Public StartZeit As Single
    Public StartVerzögerungAktiv As Boolean
    Public PlayerStartAktiv As Boolean
    Public Wiederholungen As Short
    Public AuftaktLänge As Short
    Public Vorschläge As Short
    Public TransponierenKontrolleAktiv As Boolean
    Public TransponierenKontrolleMisslungen As Boolean
    Public KontrollAnsicht As Integer
    Public KontrollFormularOffen As Boolean
    Public KompMinimumTakte As Integer
    Public KompVergleichOk As Boolean
    Public TaktNummernAlt As Boolean
    Public BindebogenKorrektur As Integer
    Public PfeileEin As Integer
    Public PfeileEinSave As Integer
    Public ZeichenErklärungAktiv As Boolean
    Public ZeichenPosition As Integer
    Public ZeichenErklärungPositionX As Integer
    Public ZeichenErklärungZeit As Integer
    Public LeerTaktAktiv As Boolean
    Public LeerTaktlänge As Integer
    Public NotenTextDateiName As String
    Public NotenTextAktiv As Boolean
    Public NotenTextSchriftName As String
    Public NotenTextSchriftGrösse As Single
    Public NotenTextSchriftFett As Integer
    Public NotenTextSchriftSchräg As Integer
    Public NotenText_Text As String
    Public NotenTextNummer As Integer
    Public NotenTextHöhe As Single
    ''' <summary>
    ''' Image fields are references that stay Nothing until an image is assigned. Like Font, Image
    ''' is disposable, and overwriting the field does not dispose the previous image.
    ''' </summary>
    Public BildFeld As Image
    Public BildAuflösung As Integer
    Public BildXpos1 As Single
    Public BildYpos1 As Single
    Public BildXpos2 As Single
    Public BildYpos2 As Single
    Public BildPosAusserhalb As Integer
    Public BildPosGelöscht As Integer
    Public BildPfadUndDateiname As String
    Public BildPfad As String
    Public BildDateiname As String
    Public BildVorhanden As Boolean
    Public BildMausStatus As String
    Public BildBearbeitenAktiv As Boolean
    ''' <summary>
    ''' SuchDateien is a dynamic array and stays Nothing until it is assigned or ReDim'd, so reading
    ''' .Length or an element before that throws NullReferenceException. Its neighbour
    ''' SuchDateienPointer, further down, is fixed at 1001 slots.
    ''' </summary>
    Public SuchDateien() As String
    Public SuchLänge As Integer
    Public PfadSuchen As String
    Public OrdnerSuchen As String
    Public SuchArt As String
    Public SuchTakt As String
    Public SuchTextKategorie As String
    Public SuchTextLand As String
    Public SuchTextRegion As String
    Public SuchTextAnlass As String
    Public SuchenBearbeiten As String
    Public SuchStatus As String
    Public SuchBitIstwert As Integer
    Public SuchBitSollwert As Integer
    Public SetzenInfoDatumLassen As Boolean
    Public SuchTextOrdnerAlt As String
    Public SuchTextOrdnerNeu As String
    Public SearchInfoText As String
    Public VergleichTaktPointerMax1 As Integer
    Public VergleichTaktPointerMax2 As Integer
    Public VergleichTaktFehlerProzent As Integer
    Public VergleichStückMax As Integer
    Public VergleichTonTaktMax As Integer
    Public VergleichNotenMax1 As Integer
    Public VergleichNotenMax2 As Integer
    Public PfadUndDateiNameVergleichen As String
    Public VergleichAnzeigeOffset As Integer
    Public VergleichFehlerZähler As Integer
    Public VergleichStückGekehrt As Boolean
    Public VergleichTaktGekehrt As Boolean
    Public VergleichenAktiv As Boolean
    Public VergleichAbbruch As Boolean
    Public pAkkGeniStückMax As Integer
    Public MidiAnfangTonC As Integer
    Public AkkordGeneratorAnzeige As Integer
    Public AkkGeniDekoderTabNr As Integer
    Public XML_PfadUndDateiname As String
    Public XML_Pfad As String
    Public XML_DateiName As String
    Public XML_DateiNameOhneExt As String
    Public XML_NamenArrayMax As Integer
    Public XML_ZeilenMax As Integer
    Public XML_StückArrayMax As Integer
    Public XML_StückBildMax As Integer
    Public XML_StrophenMax As Integer
    Public XML_LiedTextMax As Integer
    Public XML_TeilNr As Integer
    Public XML_NotenPosMax As Integer
    Public XML_ParallelNoten1Prozent As Integer
    Public XML_ParallelNoten2Prozent As Integer
    Public XML_Titel As String
    Public XML_Komponist As String
    Public XML_Abbruch As Boolean
    Public XML_FehlerMeldung As String
    Public XML_MarkierMeldung As String
    Public XML_AbstandNoten As Integer
    Public XML_NotenBlattVoll As Boolean
    Public XML_NichtGerastert As Boolean
    Public XML_ZuKleineAbstände As Boolean
    Public XML_AutomatBetrieb As Boolean
    Public XML_AutomatFehler As String
    Public XML_KomprimierenOk As Boolean
    Public XML_DatenBereit As Boolean
    Public XML_TaktNummerAnfang As Integer
    Public XML_TaktNummerEnde As Integer
    Public XML_TakteFreistellenAktiv As Boolean
    Public XML_MelodieTeilNummer1 As Integer
    Public XML_MelodieTeilNummer2 As Integer
    Public XML_AnzahlMelodieTeile As Integer
    Public XML_AnzahlBassTeile As Integer
    Public XML_TeilListeMax As Integer
    Public XML_StatistikAktiv As Boolean
    Public XML_BassTeilNummer As Integer
    Public XML_TonartOffset As Integer
    Public XML_Tonart As Integer
    Public XML_AkkordeVorhanden As Boolean
    Public XML_BassNotenVorhanden As Boolean
    Public XML_BassNotenDekoderStart As Boolean
    Public XML_BassMax As Integer
    Public XML_AkkordDekoderMax As Integer
    ''' <summary>
    ''' XML_AkkordZeittakt is Long, as are the XML time arrays below, while ZeitTaktArray and the
    ''' other non-XML time arrays are Integer. Converting a Long above 2,147,483,647 into one of
    ''' those Integer targets throws OverflowException.
    ''' </summary>
    Public XML_AkkordZeittakt As Long
    Public XML_BassVorzKorr As Integer
    Public XML_BassNotenDekoderTestAktiv As Boolean
    Public XML_AnzahlNoten As Integer
    Public XML_AnzahlPausen As Integer
    ''' <summary>
    ''' XML_ProzentPausen holds a Single, so a fractional share such as 37.5 fits. In VB, / between
    ''' two Integer counts already yields a Double (3 / 8 * 100 = 37.5), whereas \ would truncate 3
    ''' \ 8 to 0 before any scaling.
    ''' </summary>
    Public XML_ProzentPausen As Single
    Public XML_PausenErsetzen As String
    Public XML_BindeBogenErsetzen As String
    Public XML_AnzahlTaktartWechsel As Integer
    Public XML_TaktartOffen As Boolean
    Public BildEingelesen As Boolean
    Public DekoderAktiv As Boolean
    Public DekPfadUndDateiName As String
    Public DekDateiName As String
    Public DekDateiNameOhneExt As String
    Public DekPfad As String
    Public DekStatusSpeichernUnter As String
    Public DekDatenBereit As Boolean
    Public DekDatenGeändert As Boolean
    Public ZidDateiNameOk As Boolean
    Public DekBildGrösseX As Integer
    Public DekBildGrösseXDatei As Integer
    Public DekoderMausX As Integer
    Public DekoderMausY As Integer
    Public DekXOffset As Integer
    Public DekYOffset As Integer
    Public MarkierBefehl As String
    Public DekStatus As String
    Public DekInstrumentNummer As Integer
    Public DekGrundSaite As String
    Public DekGrundSaiteNummer As Integer
    Public DekStimme As Integer
    Public DekAkkordBezeichnung As Integer
    Public DekPosGefunden As Integer
    Public DekComboxWahl As String
    Public DekComboxWahlAZ As String
    Public DekArrayMax As Integer
    Public DekArraySaveMax As Integer
    Public pDekArray As Integer
    Public DekTaktNummerVorhanden As Boolean
    Public DekTeilMax As Integer
    Public DekTaktWahl As Integer
    Public DekNotenBildMax As Integer
    Public DekNotenBildSti1Max As Integer
    Public DekNotenBildSti2Max As Integer
    Public DekNotenBildZusammenMax As Integer
    Public DekSaitenAbstand As Single
    Public DekBlattSchrägeFaktor As Single
    Public DekAbbruch As Boolean
    Public DekxAbstNoten As Integer
    Public DekxAbstNoten1 As Integer
    Public DekxAbstNoten2 As Integer
    Public DekxAbstTaktstrich1 As Integer
    Public DekxAbstTaktstrich2 As Integer
    Public DekxAnf As Integer
    Public DekxEnde As Integer
    Public DekKontrolleHand As Boolean
    Public DekoderAnzeigeAlt As Integer
    Public DekoderAnzeigeNeu As Integer
    Public DekBlinkenEin As Boolean
    Public DekoderTestAnzeige As Integer
    Public TestZähler As Integer
    Public TestText As String
    Public ScannerNormalBetrieb As Boolean
    Public ScannerAusgabeDatei As Boolean
    Public ScannerAktiv As Boolean
    Public ScannerAbbruch As Boolean
    Public ScannerDateiName As String
    Public DateiFehler As Boolean
    Public DateiGrösse As Integer
    Public ScannerPfadUndDateiName As String
    Public ScannerDateiNameOhneExt As String
    Public ScannerPfad As String
    Public PfadTest As String
    Public ScannerEinstellungen As String
    Public ZeichnenAktiv As Boolean
    Public BildBedienungAktiv As Boolean
    Public BildBereit As Boolean
    Public NotenAusgabeAktiv As Boolean
    ''' <summary>
    ''' Bild is a dynamic Byte array that is Nothing until sized. Each element holds only 0 to 255,
    ''' so storing a computed value such as 200 + 100 = 300 into one throws OverflowException.
    ''' </summary>
    Public Bild() As Byte
    ''' <summary>
    ''' Size fields are Integer. A product such as 50,000 * 50,000 = 2,500,000,000 exceeds the
    ''' Integer maximum of 2,147,483,647 and throws OverflowException before it could be stored
    ''' here.
    ''' </summary>
    Public BildGrösse As Integer
    Public BildAnfang As Integer
    Public BildBreite As Integer
    Public BildHöhe As Integer
    Public BildBreiteCm As Integer
    Public BildStartOben As Boolean
    Public BildFarbtiefe As Integer
    Public BildOffsetX As Integer
    Public BildOffsetY As Integer
    Public BildTypNeu As Boolean
    Public BildNeu As Image
    Public BildKorrArray() As Byte
    Public BildKorr As Image
    Public xOffsetSchritt As Integer
    Public yOffsetSchritt As Integer
    Public VertikalFaktor As Integer
    Public HorizontalFaktor As Integer
    Public Lupe As Integer
    Public NeuZeichnenStart As Boolean
    Public NeuMarkierenStart As Boolean
    ''' <summary>
    ''' These two-dimensional arrays are declared without bounds and are Nothing until ReDim'd.
    ''' ReDim sets both bounds at once. ReDim Preserve can change only the last dimension and throws
    ''' if the first changes.
    ''' </summary>
    Public BildGrauWert(,) As Integer
    Public BildOhneLinien(,) As Integer
    Public BildOhneLinienArray() As Byte
    Public GrauWertWeiss As Integer
    Public GrauWertSchwarz As Integer
    Public SchwellWertScrollBar As Integer
    Public SchwelleSchwarzWeissInit As Integer
    Public SchwelleSchwarzWeiss As Integer
    Public SchwelleKontrastSchwarz As Integer
    Public SchwelleKontrastWeiss As Integer
    Public GrauWertHintergrund As Integer
    Public GrauWertVordergrund As Integer
    Public GrauToleranz As Integer
    Public GrauToleranzMusterAusgabe As Integer
    Public xGrafik As Integer
    Public yGrafik As Integer
    Public ProgressBarAnfang As Integer
    Public ProgressBarBereich As Integer
    Public ProgressBarWert As Integer
    Public ProgressBarSchritt As Single
    Public SchwarzWeiss(,) As Boolean
    ''' <summary>
    ''' PixelGesperrt uses Byte cells, which limits each entry to 0 to 255, while the grey-value
    ''' grids beside it use Integer.
    ''' </summary>
    Public PixelGesperrt(,) As Byte
    Public LinienPixelPosMax As Integer
    Public pNotenLinienMax As Integer
    Public LinienSuchBereich As Integer
    Public LinienMinWert As Integer
    Public LinienMarkierenAktiv As Boolean
    Public LinienDickeMax As Integer
    Public LinienDicke As Single
    Public HilfsLinienMax As Integer
    Public NotenZeileMax As Integer
    Public NotenZeileSchrägeDurchschnitt As Single
    Public NotenLinienAbstandBild As Single
    Public NotenLinienAbstandBildMax As Single
    Public NotenLinienAbstandBildMin As Single
    Public NotenLinienAbstandZither As Single
    Public ScannerNotenLinienLänge As Integer
    Public PixelProDelta As Integer
    Public WeisseStreckeFürEnde As Integer
    Public DeltaZählerSchwelle As Integer
    Public MinTextFeldHöhe As Integer
    Public TextfeldHöheSumme As Integer
    Public pTextFeldNr As Integer
    Public TextFelderMax As Integer
    Public MusterLinieY1 As Integer
    Public MusterLinieY2 As Integer
    Public MusterRahmenMax As Integer
    ''' <summary>
    ''' Symbol patterns come as quartets in a fixed order: an x Max and a y Max Integer, a
    ''' two-dimensional Muster Integer array, and a Single yOffsetFaktor. All 32 quartets, from
    ''' NoteVoll through BassSchlüssel, follow this layout. Each Muster array is Nothing until
    ''' ReDim'd, so touching a pattern cell before it is loaded throws NullReferenceException.
    ''' </summary>
    Public xNoteVollMax As Integer
    Public yNoteVollMax As Integer
    Public MusterNoteVoll(,) As Integer
    Public yOffsetFaktorNoteVoll As Single
    Public xNoteLeerMax As Integer
    Public yNoteLeerMax As Integer
    Public MusterNoteLeer(,) As Integer
    Public yOffsetFaktorNoteLeer As Single
    Public xNoteLeerHalbMax As Integer
    Public yNoteLeerHalbMax As Integer
    Public MusterNoteLeerHalb(,) As Integer
    Public yOffsetFaktorNoteLeerHalb As Single
    Public xNoteGanzMax As Integer
    Public yNoteGanzMax As Integer
    Public MusterNoteGanz(,) As Integer
    Public yOffsetFaktorNoteGanz As Single
    Public xNoteGanzHalbMax As Integer
    Public yNoteGanzHalbMax As Integer
    Public MusterNoteGanzHalb(,) As Integer
    Public yOffsetFaktorNoteGanzHalb As Single
    Public xPauseGanzMax As Integer
    Public yPauseGanzMax As Integer
    Public MusterPauseGanz(,) As Integer
    Public yOffsetFaktorPauseGanz As Single
    Public xPauseViertelMax As Integer
    Public yPauseViertelMax As Integer
    Public MusterPauseViertel(,) As Integer
    Public yOffsetFaktorPauseViertel As Single
    Public xPauseAchtelMax As Integer
    Public yPauseAchtelMax As Integer
    Public MusterPauseAchtel(,) As Integer
    Public yOffsetFaktorPauseAchtel As Single
    Public xViolinSchlüsselMax As Integer
    Public yViolinSchlüsselMax As Integer
    Public MusterViolinSchlüssel(,) As Integer
    Public yOffsetFaktorViolinSchlüssel As Single
    Public xVorzKreuzMax As Integer
    Public yVorzKreuzMax As Integer
    Public MusterVorzKreuz(,) As Integer
    Public yOffsetFaktorVorzKreuz As Single
    Public xVorzbMax As Integer
    Public yVorzbMax As Integer
    Public MusterVorzb(,) As Integer
    Public yOffsetFaktorVorzb As Single
    Public xVorzAuflMax As Integer
    Public yVorzAuflMax As Integer
    Public MusterVorzAufl(,) As Integer
    Public yOffsetFaktorVorzAufl As Single
    Public xTakt24Max As Integer
    Public yTakt24Max As Integer
    Public MusterTakt24(,) As Integer
    Public yOffsetFaktorTakt24 As Single
    Public xTakt34Max As Integer
    Public yTakt34Max As Integer
    Public MusterTakt34(,) As Integer
    Public yOffsetFaktorTakt34 As Single
    Public xTakt44Max As Integer
    Public yTakt44Max As Integer
    Public MusterTakt44(,) As Integer
    Public yOffsetFaktorTakt44 As Single
    Public xTakt64Max As Integer
    Public yTakt64Max As Integer
    Public MusterTakt64(,) As Integer
    Public yOffsetFaktorTakt64 As Single
    Public xTakt38Max As Integer
    Public yTakt38Max As Integer
    Public MusterTakt38(,) As Integer
    Public yOffsetFaktorTakt38 As Single
    Public xTakt68Max As Integer
    Public yTakt68Max As Integer
    Public MusterTakt68(,) As Integer
    Public yOffsetFaktorTakt68 As Single
    Public xTakt98Max As Integer
    Public yTakt98Max As Integer
    Public MusterTakt98(,) As Integer
    Public yOffsetFaktorTakt98 As Single
    Public xTaktCMax As Integer
    Public yTaktCMax As Integer
    Public MusterTaktC(,) As Integer
    Public yOffsetFaktorTaktC As Single
    Public xTaktCIMax As Integer
    Public yTaktCIMax As Integer
    Public MusterTaktCI(,) As Integer
    Public yOffsetFaktorTaktCI As Single
    Public xTakt22Max As Integer
    Public yTakt22Max As Integer
    Public MusterTakt22(,) As Integer
    Public yOffsetFaktorTakt22 As Single
    Public xTakt32Max As Integer
    Public yTakt32Max As Integer
    Public MusterTakt32(,) As Integer
    Public yOffsetFaktorTakt32 As Single
    Public xTerzVollMax As Integer
    Public yTerzVollMax As Integer
    Public MusterTerzVoll(,) As Integer
    Public yOffsetFaktorTerzVoll As Single
    Public xTerzLeerMax As Integer
    Public yTerzLeerMax As Integer
    Public MusterTerzLeer(,) As Integer
    Public yOffsetFaktorTerzLeer As Single
    Public xTerzGanzMax As Integer
    Public yTerzGanzMax As Integer
    Public MusterTerzGanz(,) As Integer
    Public yOffsetFaktorTerzGanz As Single
    Public xSekundeVollMax As Integer
    Public ySekundeVollMax As Integer
    Public MusterSekundeVoll(,) As Integer
    Public yOffsetFaktorSekundeVoll As Single
    Public xSekundeVollHoMax As Integer
    Public ySekundeVollHoMax As Integer
    Public MusterSekundeVollHo(,) As Integer
    Public yOffsetFaktorSekundeVollHo As Single
    Public xSekundeLeerMax As Integer
    Public ySekundeLeerMax As Integer
    Public MusterSekundeLeer(,) As Integer
    Public yOffsetFaktorSekundeLeer As Single
    Public xSekundeLeerHoMax As Integer
    Public ySekundeLeerHoMax As Integer
    Public MusterSekundeLeerHo(,) As Integer
    Public yOffsetFaktorSekundeLeerHo As Single
    Public xTrioleMax As Integer
    Public yTrioleMax As Integer
    Public MusterTriole(,) As Integer
    Public yOffsetFaktorTriole As Single
    Public xBassSchlüsselMax As Integer
    Public yBassSchlüsselMax As Integer
    Public MusterBassSchlüssel(,) As Integer
    Public yOffsetFaktorBassSchlüssel As Single
    Public MusterAnfangX As Integer
    Public MusterEndeX As Integer
    Public MusterAnfangY As Integer
    Public MusterEndeY As Integer
    Public NotenLinienAbstandMuster As Single
    Public pMusterGefunden As Integer
    Public MusterGefundenMax As Integer
    Public MusterZähler As Integer
    ''' <summary>
    ''' MusterKopie repeats the quartet layout of the symbol patterns, with its own x and y Max
    ''' fields and offset factor. Like them, it must be sized with ReDim before use.
    ''' </summary>
    Public MusterKopie(,) As Integer
    Public xMusterKopieMax As Integer
    Public yMusterKopieMax As Integer
    Public yOffsetFaktorKopie As Single
    Public SuchStartZeit As Single
    Public LinienSuchZeit As Single
    Public ProbeLaufStartZeit As Single
    Public AkkordSuchZeit As Single
    Public ProbeLaufZeit As Single
    Public MusterSuchZeit As Single
    Public WarteZeiten As Single
    Public xMusterKorrMax As Integer
    Public yMusterKorrMax As Integer
    Public yOffsetFaktorKorr As Single
    Public MusterKorrAnfangX As Integer
    Public MusterKorrAnfangY As Integer
    Public MusterKorrFaktor As Single
    ''' <summary>
    ''' MusterKorrekturSave is a dynamic Object grid, while MusterKorrektur near the end is a fixed
    ''' 101 by 101 Integer grid. Copying into the Save grid first needs a ReDim, boxes every
    ''' Integer, and needs a conversion such as CInt when the values are read back.
    ''' </summary>
    Public MusterKorrekturSave(,) As Object
    Public xMusterKorrMaxSave As Integer
    Public yMusterKorrMaxSave As Integer
    Public yOffsetFaktorKopieSave As Single
    Public HalsMax As Integer
    Public FalscheHalsProzent As Integer
    Public ScannerNotenTypVorgabe As Integer
    Public ScannerNotenTyp As Integer
    Public TaktStrichMax As Integer
    Public BindeBogenMax As Integer
    Public TonartKorrekturMax As Integer
    Public AkkordeMax As Integer
    Public AkkordYAbweichung As Integer
    Public AkkordMasseMax As Integer
    Public AkkordxMin As Integer
    Public AkkordxMax As Integer
    Public AkkordyMin As Integer
    Public AkkordyMax As Integer
    Public AkkordSperrRandx As Integer
    Public AkkordSperrRandy As Integer
    Public AkkordKursivSchräge As Single
    Public AkkordSchräge As Single
    Public AkkordxMinKorr As Integer
    Public AkkordxMaxKorr As Integer
    Public AkkordZeile As Integer
    Public AkkordProbelaufToleranz As Integer
    Public AkkordBreiteNorm As Integer
    Public AkkordHöheNorm As Integer
    Public AkkordBreiteFaktor As Single
    Public AkkordHöheFaktor As Single
    Public AkkordBreiteToleranz As Integer
    Public AkkordHöheToleranz As Integer
    Public AkkordBreiteProbelauf1 As Single
    Public AkkordHöheProbelauf1 As Single
    Public AkkordAnzahlProbelauf1 As Integer
    Public AkkordBreiteProbelauf2 As Single
    Public AkkordHöheProbelauf2 As Single
    Public AkkordLinienMax As Integer
    Public AkkLinienTempMax As Integer
    Public AkkLinienTempKompletMax As Integer
    Public AkkBogenPunkteMax As Integer
    Public AkkBogenPunkteOriginalMax As Integer
    Public AkkLinienBewertungMax As Integer
    Public AkkLinienBewertungKompletMax As Integer
    Public AkkBewertungsTabMax As Integer
    Public AkkordBereich As Integer
    Public AkkordBereichVorgabe As Integer
    Public AkkordBereichNachfrage As Integer
    Public ScannerNotenPosMax As Integer
    Public BildStimme As Integer
    Public BildMeldungen As String
    Public BildXAnfang As Integer
    Public BildXEnde As Integer
    Public NotenBlattArrayMax As Integer
    Public BildNotenBildMax As Integer
    Public BildAnzahlStimme1 As Integer
    Public BildAnzahlStimme2 As Integer
    Public BildAnzahlStimme3Plus As Integer
    Public AbweichungNotenVoll As Single
    Public KorrFaktorSuchGenauigkeit As Single
    Public Probelauf As Boolean
    Public ZeilenAusgabe As Integer
    Public ZeilenAusgabeVon As Integer
    Public ZeilenAusgabeBis As Integer
    Public ZeilenBereichAktiv As Boolean
    Public pBildNotenBild As Integer
    Public BildStückName As String
    Public BildKomponist As String
    Public BildDateiName1 As String
    Public BildNotenBildSti1Max As Integer
    Public BildNotenBildSti2Max As Integer
    Public BildxAbstNoten As Integer
    Public BildxAbstNoten1 As Integer
    Public BildxAbstNoten2 As Integer
    Public BildxAbstTaktstrich1 As Integer
    Public BildxAbstTaktstrich2 As Integer
    Public MausAktion As Integer
    Public pGruppenResultat As Integer
    Public pGruppenResultatMax As Integer
    Public TestAnzeige As String
    Public StopPunktX As Integer
    Public StopPunktY As Integer
    Public StopName As String
    Public MausPositionX As Single
    Public MausPositionY As Single
    Public GrauWertZahl As Integer
    Public StopPunktGefunden As Boolean
    Public TestGrafikEinstellung As Integer
    ''' <summary>
    ''' Wörter has 201 rows and Sätze 401 rows, each with four string columns. Every cell is Nothing
    ''' until filled, and a row index of 201 or 401 respectively throws IndexOutOfRangeException.
    ''' </summary>
    Public Wörter(200, 3) As String
    Public Sätze(400, 3) As String
    ''' <summary>
    ''' ZeileY and ZeileYDrucker both have upper bound 11, giving 12 entries, so one index addresses
    ''' both. The first holds Short values and the second Single values.
    ''' </summary>
    Public ZeileY(11) As Short
    Public SektorY(4) As Integer
    ''' <summary>
    ''' Three parallel Short arrays with 26 entries each, indices 0 to 25. An index valid for one is
    ''' valid for the other two.
    ''' </summary>
    Public NotenQuelleWert(25) As Short
    Public NotenQuelleRichtung(25) As Short
    Public NotenQuelleX(25) As Short
    ''' <summary>
    ''' Taktart, Tonart, their Save twins, and TonartAlt and TonartNeu further down all share upper
    ''' bound 10. Writing TaktartSave = Taktart would make both names refer to one array, so later
    ''' edits would show through both. An independent snapshot needs Array.Copy or Clone.
    ''' </summary>
    Public Taktart(10) As Short
    Public TaktartSave(10) As Short
    Public Tonart(10) As Short
    Public TonartSave(10) As Short
    ''' <summary>
    ''' NotenBild has 901 rows (0 to 900) of 14 Short columns, and NotenBildSave matches it exactly.
    ''' Every NotenBild-prefixed array, plus Sort, SortSave, NotenBildSortX, the ZeitTakt arrays,
    ''' CursorPosArray, TransponierenTaktAufteilung and the AkkGeni NotenBild arrays, uses 900 as
    ''' its first bound. A row valid in one is therefore in range for all of them.
    ''' </summary>
    Public NotenBild(900, 13) As Short
    Public NotenBildSave(900, 13) As Short
    Public NotenBildBindebogen(900) As String
    Public NotenBildAkkorde(900, 6) As String
    Public NotenBildMoll(900, 6) As String
    Public NotenBildAkkordbogen(900, 6) As Short
    Public NotenBildMehrfachAkkordbogen(900, 6) As Integer
    Public NotenBildFehler(900) As String
    Public NotenBildFehlerZeile(900) As Short
    Public NotenBildZeichenStimme(900) As Integer
    Public NotenBildWiederholZeichen(900) As Short
    Public NotenBildWiederholZeichenPlatz(900) As String
    Public NotenBildPausen(900) As Short
    Public NotenBildKunstPausen(900, 2) As Short
    Public NotenBildKunstPausenAkkorde(900, 6) As String
    Public NotenBildKunstPausenMoll(900, 6) As String
    Public NotenBildKunstPausenAkkordBogen(900, 6) As Short
    Public NotenBildKunstpausenTextPointer(900) As Integer
    Public NotenBildTeileNummer(900) As Short
    Public NotenBildMasstab(900, 6) As Integer
    Public NotenBildHörenFarbe(900) As Color
    Public NotenBildMark(900) As Short
    ''' <summary>
    ''' Both arrays declared on this line take the trailing As Short, so each is a 901-entry Short
    ''' array.
    ''' </summary>
    Public NotenBildOktaveNotenMark(900), NotenBildOktaveTaktMark(900) As Short
    Public NotenBildTaktNummer(900, 5) As Short
    Public NotenBildXMLTaktNummer(900) As Short
    Public NotenBildSchluss(900) As Short
    Public NotenBildSchlussSprung(900) As Short
    Public NotenBildTriolen(900, 3) As Short
    Public NotenBildKomprimieren(900, 5) As Short
    Public NotenBildBlattDatenZeiger(900) As Short
    Public NotenBildStimmeMark(900) As Short
    Public NotenBildBegleitungStop(900) As Integer
    Public NotenBildFermate(900) As Integer
    Public NotenBildDynamik(900) As Integer
    Public NotenBildTaktOffen(900) As Integer
    Public NotenBildTaktOffenPos(900, 2) As Integer
    ''' <summary>
    ''' Sort and SortSave hold Short values, while NotenBildSortX on the same row range holds
    ''' Integer. Moving a value from the Integer array into a Short one throws OverflowException
    ''' above 32,767.
    ''' </summary>
    Public Sort(900) As Short
    Public SortSave(900) As Short
    Public NotenBildSortX(900) As Integer
    Public ZeitTaktArray(900) As Integer
    Public ZeitTaktArrayAkkorde(900) As Integer
    Public ZeitTaktWert(900) As Integer
    Public NotenName(100, 5) As String
    ''' <summary>
    ''' Four parallel Short arrays with 31 entries each, indices 0 to 30. VorzeichenTemp matches
    ''' Vorzeichen in type and bounds, so an element-wise copy between them never narrows.
    ''' </summary>
    Public NotenMidi(30) As Short
    Public NotenPosY(30) As Short
    Public Vorzeichen(30) As Short
    Public VorzeichenTemp(30) As Short
    ''' <summary>
    ''' ZeichenDaten is a 161 by 5 Single grid. ZeichenQuelleX and ZeichenQuelleWert below are
    ''' parallel 41-entry Short arrays.
    ''' </summary>
    Public ZeichenDaten(160, 4) As Single
    Public ZeichenQuelleX(40) As Short
    Public ZeichenQuelleWert(40) As Short
    Public ZeichenAnfang(140) As Short
    Public ZeileYDrucker(11) As Single
    ''' <summary>
    ''' ZitherNotenFarbe has six colours at indices 0 to 5, each Color.Empty until assigned. Any
    ''' index into it must stay in that range.
    ''' </summary>
    Public ZitherNotenFarbe(5) As Color
    Public AbschneidMassX(6) As Single
    Public AbschneidMassY(6) As Single
    ''' <summary>
    ''' These three arrays share upper bound 11, giving 12 slots each.
    ''' </summary>
    Public InstrumentNummerVorhanden(11) As Short
    Public InstrumentNameZeile1(11) As String
    Public InstrumentNameZeile2(11) As String
    ''' <summary>
    ''' The arrays from here through BlattEndeUnten all have 11 slots (0 to 10). That matches the
    ''' second dimension of ZitherSaite and ZitherAkkorde, so one value in 0 to 10 indexes all of
    ''' them.
    ''' </summary>
    Public Bereich1AnfangSaite(10) As Short
    Public Bereich1EndeSaite(10) As Short
    Public Bereich1AnfangEndeAbstand(10) As Single
    Public Bereich2AnfangSaite(10) As Short
    Public Bereich2EndeSaite(10) As Short
    Public Bereich2AnfangEndeAbstand(10) As Single
    Public AnzahlAkkorde(10) As Single
    Public AbschneidDreieckXoben(10) As Single
    Public AbschneidDreieckSchräge(10) As Single
    Public BlattAnfangLinks(10) As Single
    Public BlattEndeUnten(10) As Single
    ''' <summary>
    ''' ZitherSaite holds 101 by 11 Short values. SaitenNummer, AkkordNummer and NotenPosition below
    ''' share its first bound of 100.
    ''' </summary>
    Public ZitherSaite(100, 10) As Short
    Public ZitherAkkorde(12, 10) As String
    Public ZitherTöne(45) As Short
    Public aInstrumentDateiText(200) As String
    Public SaitenNummer(100) As Short
    Public AkkordNummer(100, 2) As Short
    Public NotenPosition(100, 3) As Short
    ''' <summary>
    ''' BlattDaten has 401 rows of 10 Single columns. Every BlattDaten-prefixed array, the Akkord
    ''' text, X and Y grids, AkkordZeichenGrösse, the AkkordFeld and NotenFeld arrays,
    ''' ÜberSchneidungY and NotenTextVerschiebungX all use 400 as their first bound, so one row
    ''' index fits all of them.
    ''' </summary>
    Public BlattDaten(400, 9) As Single
    Public BlattDatenBindebogen(400) As String
    Public BlattDatenAkkorde(400, 6) As String
    Public BlattDatenAkkordePlatzX(400) As String
    Public BlattDatenAkkordePlatzXSave(400) As String
    Public BlattDatenMoll(400, 6) As String
    Public BlattDatenAkkordbogen(400, 6) As Short
    Public BlattDatenWiederholZeichen(400) As Short
    ''' <summary>
    ''' Here the repeat-sign placement is a 401 by 3 string grid, whereas
    ''' NotenBildWiederholZeichenPlatz is one-dimensional. Moving data between the two families
    ''' therefore needs a column choice.
    ''' </summary>
    Public BlattDatenWiederholZeichenPlatz(400, 2) As String
    Public BlattDatenWiederholPointer(400, 2) As Short
    Public BlattDatenPausen(400, 10) As Short
    Public BlattDatenTeileNummer(400) As Short
    Public BlattDatenTeileNummerPointer(400, 2) As Short
    Public BlattDatenTeileNummerFarbe(400) As Color
    Public BlattDatenTaktNummer(400) As Short
    Public BlattDatenSchluss(400) As Short
    Public BlattDatenSchlussPointer(400, 2) As Short
    Public BlattDatenLinienWahl(400) As Short
    Public BlattDatenLinienFarbe(400) As Color
    Public BlattDatenNotenFarbe(400) As Color
    Public BlattDatenTriolen(400) As Short
    Public BlattDatenFermate(400) As Integer
    Public BlattDatenDynamik(400) As Integer
    Public BlattDatenTonart(400) As Short
    Public BlattDatenLinieAuf(400) As Short
    Public BlattDatenLinieAufSave(400) As Short
    Public BlattDatenAnzahlVertikalTöne(400) As Short
    Public BlattDatenZeitTakt(400) As Integer
    Public BlattDatenZweitStimmNoten(400, 4) As Integer
    Public BlattDatenZweitStimmNotenX(400, 4) As Integer
    Public BlattDatenNotenTextNummer(400) As Integer
    Public BlattDatenGrenzAbstandX(400) As Single
    Public BlattDatenVerschiebungY(400) As Single
    Public BlattDatenEckeX(400) As Single
    Public BlattDatenEckeY(400) As Single
    ''' <summary>
    ''' VerboteneZoneY and ZitherTöne share upper bound 45, giving 46 entries each.
    ''' </summary>
    Public VerboteneZoneY(45) As Single
    ''' <summary>
    ''' The arrays with upper bound 12 here, together with TonLeiter, TonartOffsetArray,
    ''' AkkordBuchstabenArray and AkkGeniGewichtArray, all have 13 rows (0 to 12).
    ''' </summary>
    Public AkkordeUmschaltMarkierung(12) As Short
    Public AkkordBuchstabe(12, 3) As String
    Public DurAkkordZähler(12) As Integer
    Public MollAkkordZähler(12) As Integer
    ''' <summary>
    ''' Four parallel arrays with 61 entries each: three Single coordinate arrays and one string
    ''' array.
    ''' </summary>
    Public RasterArrayXa(60) As Single
    Public RasterArrayXe(60) As Single
    Public RasterArrayY(60) As Single
    Public RasterArrayText(60) As String
    Public AkkordZeichenGrösse(400) As Integer
    ''' <summary>
    ''' Five text kinds (Haupt, Unter, Ober, Vor, Wiederhol) each have a string grid plus an X and a
    ''' Y Single grid. All fifteen grids are 401 by 7, so a text cell and its coordinates share the
    ''' same pair of indices.
    ''' </summary>
    Public AkkordHauptZeichenText(400, 6) As String
    Public AkkordUnterZeichenText(400, 6) As String
    Public AkkordOberZeichenText(400, 6) As String
    Public AkkordVorZeichenText(400, 6) As String
    Public AkkordWiederholZeichenText(400, 6) As String
    Public AkkordHauptZeichenX(400, 6) As Single
    Public AkkordHauptZeichenY(400, 6) As Single
    Public AkkordUnterZeichenX(400, 6) As Single
    Public AkkordUnterZeichenY(400, 6) As Single
    Public AkkordOberZeichenX(400, 6) As Single
    Public AkkordOberZeichenY(400, 6) As Single
    Public AkkordVorZeichenX(400, 6) As Single
    Public AkkordVorZeichenY(400, 6) As Single
    Public AkkordWiederholZeichenX(400, 6) As Single
    Public AkkordWiederholZeichenY(400, 6) As Single
    ''' <summary>
    ''' AkkordFeld and NotenFeld each come as four parallel Single arrays with Anf and Ende for X
    ''' and for Y. All eight have 401 entries.
    ''' </summary>
    Public AkkordFeldXAnf(400) As Single
    Public AkkordFeldXEnde(400) As Single
    Public AkkordFeldYAnf(400) As Single
    Public AkkordFeldYEnde(400) As Single
    Public NotenFeldXAnf(400) As Single
    Public NotenFeldXEnde(400) As Single
    Public NotenFeldYAnf(400) As Single
    Public NotenFeldYEnde(400) As Single
    Public ÜberSchneidungY(400) As Single
    ''' <summary>
    ''' Every TextFeld, Schrift and FeldStandartText array is a 3 by 4 grid (0 to 2, 0 to 3), so one
    ''' index pair selects the same cell across position, size, font, text and occupancy.
    ''' </summary>
    Public TextFeldRuhePosX(2, 3) As Short
    Public TextFeldRuhePosY(2, 3) As Short
    Public TextFeldRuheBreite(2, 3) As Short
    Public TextFeldRuheHöhe(2, 3) As Short
    Public TextFeldMarkierung(2, 3) As Short
    Public SchriftName(2, 3) As String
    Public SchriftGrösse(2, 3) As Single
    Public SchriftFett(2, 3) As Short
    Public SchriftSchräg(2, 3) As Short
    Public TextFeldXPos(2, 3) As Single
    Public TextFeldYPos(2, 3) As Single
    Public TextFeldBreite(2, 3) As Single
    Public TextFeldHöhe(2, 3) As Single
    Public TextFeldText(2, 3) As String
    Public TextFeldBelegt(2, 3) As Short
    Public FeldStandartText(2, 3) As String
    Public TonartAlt(10) As Short
    Public TonartNeu(10) As Short
    Public TonLeiter(12, 2) As String
    Public TransponierenTaktAufteilung(900, 3) As Integer
    ''' <summary>
    ''' Noten holds 20,001 by 10 Integers, which is 200,010 elements or about 800 KB. That memory is
    ''' allocated when the module initializes, whether or not it is used. NotenMark and NotenAus
    ''' share its row range.
    ''' </summary>
    Public Noten(20000, 9) As Integer
    Public NotenMark(20000) As Integer
    Public NotenAus(20000) As Integer
    ''' <summary>
    ''' MKD and MED are Byte arrays, so every element is limited to 0 to 255.
    ''' </summary>
    Public MKD(50) As Byte
    Public MED(10) As Byte
    Public MidiLautstärke(4) As Short
    Public CursorPosArray(900, 5) As Single
    Public AkkTab(20, 2) As Short
    Public AkkTemp(6) As Short
    Public AkkTöne(4) As Short
    ''' <summary>
    ''' The Begleitung arrays share upper bound 600 (601 rows). Begleitung has 11 Short columns and
    ''' BegleitungSchlussSprung has 3.
    ''' </summary>
    Public Begleitung(600, 10) As Short
    Public BegleitungSchluss(600) As Short
    Public BegleitungSchlussSprung(600, 2) As Short
    Public BegleitungTaktStrich(600) As Short
    Public BegleitungLautstärke(600) As Integer
    Public BegleitungTonart(600) As Short
    Public MidiTempoProzent(20) As Short
    ''' <summary>
    ''' SollTaktArray and IstTaktArray are parallel Integer arrays with 201 entries each.
    ''' </summary>
    Public SollTaktArray(200) As Integer
    Public IstTaktArray(200) As Integer
    ''' <summary>
    ''' PfeilPunkteX and PfeilPunkteY are parallel 41-entry Single arrays, the same length as
    ''' ZeichenErklärungText.
    ''' </summary>
    Public PfeilPositionen_s(10) As Single
    Public PfeilPunkteX(40) As Single
    Public PfeilPunkteY(40) As Single
    Public ZeichenErklärungText(40) As String
    Public NotenTextVerschiebungX(400) As Single
    Public SuchDateienPointer(1000) As Integer
    ''' <summary>
    ''' Each Vergleich data array has a leading dimension of 0 to 1, and its Fehler twin has the
    ''' same remaining shape without that dimension. For example, VergleichStück is 2 by 23 while
    ''' VergleichStückFehler has 23 flags. Numbers stored in the Object arrays are boxed and need
    ''' conversion when read.
    ''' </summary>
    Public VergleichStück(1, 22) As Object
    Public VergleichStückFehler(22) As Boolean
    Public VergleichStückNamen(22) As String
    Public VergleichTonart(1, 18) As Integer
    Public VergleichTonartFehler(18) As Boolean
    Public VergleichTaktart(1, 18) As Integer
    Public VergleichTaktartFehler(18) As Boolean
    ''' <summary>
    ''' VergleichNoten holds 2 by 901 by 10 Integers, 18,020 in total. Its middle dimension matches
    ''' NotenBild's row range.
    ''' </summary>
    Public VergleichNoten(1, 900, 9) As Integer
    Public VergleichNotenFehler(1, 900) As Integer
    ''' <summary>
    ''' These four-dimensional Object arrays hold 2 by 3 by 4 by 14 = 336 cells each, and each
    ''' Fehler twin has 168 flags. Their second and third dimensions match the 3 by 4 TextFeld grid.
    ''' </summary>
    Public VergleichText(1, 2, 3, 13) As Object
    Public VergleichTextFehler(2, 3, 13) As Boolean
    Public VergleichBild(1, 2, 3, 13) As Object
    Public VergleichBildFehler(2, 3, 13) As Boolean
    Public VergleichNotenText(1, 2, 3, 13) As Object
    Public VergleichNotenTextFehler(2, 3, 13) As Boolean
    Public VergleichReserve(1, 2, 3, 13) As Object
    Public VergleichReserveFehler(2, 3, 13) As Boolean
    Public VergleichTaktPointer(1, 200, 2) As Integer
    Public VergleichTaktFehler(1, 200) As Integer
    Public VergleichTaktDaten(1, 64, 9) As Integer
    ''' <summary>
    ''' IntervallArray holds 4 by 13 by 13 by 4 = 2,704 Integers.
    ''' </summary>
    Public IntervallArray(3, 12, 12, 3) As Integer
    Public AkkordBuchstabenArray(12, 2) As Integer
    Public AkkordBuchstabenAnzeigeArray(12) As String
    Public TonartOffsetArray(12) As Integer
    Public AkkGeniNotenBildArray(900, 10) As Integer
    Public AkkGeniNotenBildResultate(900, 3) As Integer
    Public AkkGeniStückArray(200, 8) As Integer
    Public AkkGeniGewichtArray(12, 2) As Integer
    Public ZweiteStimmeArray(24, 12) As Integer
    Public ZweiteStimmeVorzeichenArray(12, 3) As Integer
    Public XML_NamenArray(50) As String
    ''' <summary>
    ''' XML_StückArray holds 40,001 rows of two string references, and XML_DateiZeileNummer shares
    ''' that row range. Each string cell is Nothing until filled.
    ''' </summary>
    Public XML_StückArray(40000, 1) As String
    Public XML_DateiZeileNummer(40000) As Integer
    ''' <summary>
    ''' Each per-note XML array with upper bound 2000 has a Save twin further down with identical
    ''' type and bound, 18 pairs in all. Element-wise or Array.Copy copies therefore never narrow.
    ''' The aliasing rule described for the Taktart twins applies here too.
    ''' </summary>
    Public XML_NotenPosition(2000) As Integer
    Public XML_NotenWert(2000) As Integer
    Public XML_ZeichenWert(2000) As Integer
    Public XML_Akkord(2000) As String
    Public XML_Spezial(2000) As Integer
    Public XML_NeueZeichen(2000) As Integer
    Public XML_WiederholzeichenSchluss(2000) As Integer
    Public XML_Bindebogen(2000) As Integer
    Public XML_Triolen(2000) As Integer
    Public XML_Stimme(2000) As Integer
    Public XML_TaktNummer(2000) As Integer
    ''' <summary>
    ''' These two time arrays and their Save twins are Long, 64-bit, unlike the Integer arrays
    ''' around them.
    ''' </summary>
    Public XML_ZeitTakt1(2000) As Long
    Public XML_ZeitTakt2(2000) As Long
    Public XML_TonartWechsel(2000) As Integer
    Public XML_TaktartWechsel(2000) As Integer
    Public XML_OktaveZeichen(2000) As Integer
    Public XML_Markierung(2000) As Single
    Public XML_Fehler(2000) As Single
    Public XML_Strophe1(1000) As String
    Public XML_Strophe2(1000) As String
    Public XML_Strophe3(1000) As String
    Public XML_Strophe4(1000) As String
    Public XML_Strophe5(1000) As String
    Public XML_LiedText(200) As String
    ''' <summary>
    ''' XML_ZeitTaktTemp sits among the Save arrays but has no twin of its own. It matches
    ''' XML_ZeitTakt1 in type and length.
    ''' </summary>
    Public XML_ZeitTaktTemp(2000) As Long
    Public XML_NotenPositionSave(2000) As Integer
    Public XML_NotenWertSave(2000) As Integer
    Public XML_ZeichenWertSave(2000) As Integer
    Public XML_AkkordSave(2000) As String
    Public XML_SpezialSave(2000) As Integer
    Public XML_NeueZeichenSave(2000) As Integer
    Public XML_WiederholzeichenSchlussSave(2000) As Integer
    Public XML_BindebogenSave(2000) As Integer
    Public XML_TriolenSave(2000) As Integer
    Public XML_StimmeSave(2000) As Integer
    Public XML_TaktNummerSave(2000) As Integer
    Public XML_ZeitTakt1Save(2000) As Long
    Public XML_ZeitTakt2Save(2000) As Long
    Public XML_TonartWechselSave(2000) As Integer
    Public XML_TaktartWechselSave(2000) As Integer
    Public XML_OktaveZeichenSave(2000) As Integer
    Public XML_MarkierungSave(2000) As Single
    Public XML_FehlerSave(2000) As Single
    ''' <summary>
    ''' XML_NotenPos is a 41 by 3 string grid and does not belong to the 2000-row family.
    ''' </summary>
    Public XML_NotenPos(40, 2) As String
    Public XML_TeilListe(10) As String
    ''' <summary>
    ''' XML_Statistik holds 11 by 10 by 20 = 2,200 Integers.
    ''' </summary>
    Public XML_Statistik(10, 9, 19) As Integer
    Public XML_TonArray(25) As String
    ''' <summary>
    ''' XML_TonartOffsetArray has 17 rows of 3 columns, a different shape from the 13-entry
    ''' TonartOffsetArray, so indices are not interchangeable between the two.
    ''' </summary>
    Public XML_TonartOffsetArray(16, 2) As Integer
    ''' <summary>
    ''' Six parallel bass arrays with 2001 entries each. XML_BassZeitTakt is Long and XML_BassNote
    ''' is String, while the rest are Integer.
    ''' </summary>
    Public XML_BassTonart(2000) As Integer
    Public XML_BassTaktNummer(2000) As Integer
    Public XML_BassNote(2000) As String
    Public XML_BassVorzeichen(2000) As Integer
    Public XML_BassZeitTakt(2000) As Long
    Public XML_BassTaktArt(2000) As Integer
    ''' <summary>
    ''' XML_AkkordBuchstaben, XML_AkkordDekoderArray and XML_AkkordTonSummen share upper bound 25.
    ''' The dekoder grid has 7 columns per row.
    ''' </summary>
    Public XML_AkkordBuchstaben(25) As String
    Public XML_AkkordDekoderArray(25, 6) As Integer
    Public XML_AkkordTonSummen(25) As Integer
    Public XML_TaktBassNoten(12) As Integer
    ''' <summary>
    ''' The four result arrays share upper bound 500. XML_ResultatAkkordZeitTakt is Long, like the
    ''' other XML time arrays.
    ''' </summary>
    Public XML_ResultatAkkordTaktnummer(500) As Integer
    Public XML_ResultatAkkordZeitTakt(500) As Long
    Public XML_ResultatAkkordBuchstabe(500) As String
    Public XML_ResultatAkkordZusatz(500) As Integer
    ''' <summary>
    ''' The Dek arrays here share a first bound of 400. DekNotenKorr is Single while the other
    ''' numeric ones are Integer, and DekAkkord holds strings.
    ''' </summary>
    Public DekPositionX(400, 3) As Integer
    Public DekPositionY(400, 3) As Integer
    Public DekNotenWert(400, 3) As Integer
    Public DekZeichenWert(400, 3) As Integer
    Public DekAkkord(400, 3) As String
    Public DekSpezial(400, 3) As Integer
    Public DekFehler(400) As Integer
    Public DekSaite(400, 2) As Integer
    Public DekTaktStrich(400) As Integer
    Public DekTaktNummer(400) As Integer
    Public DekPositionXkorr(400) As Integer
    Public DekNotenKorr(400, 3) As Single
    ''' <summary>
    ''' DekMidiNr, DekNotenPosY and DekTöneProSaite share upper bound 40, giving 41 entries each.
    ''' </summary>
    Public DekMidiNr(40) As Integer
    Public DekNotenPosY(40) As Integer
    Public DekAkkordNummer(12) As Integer
    Public DekVorzeichenTonart(100, 3) As Integer
    Public DekVorzeichenNotenBlatt(100, 3) As Integer
    Public DekTonart(10) As Integer
    Public DekTaktart(10) As Integer
    Public DekTeilTonart(5) As Integer
    Public DekTeilTaktart(5) As Integer
    Public DekTeilAnf(5) As Integer
    ''' <summary>
    ''' The DekNotenBild arrays have 10 Integer columns, the same column count as BildNotenBildSti1
    ''' and BildNotenBildSti2, though those have 901 rows rather than 401.
    ''' </summary>
    Public DekNotenBild(400, 9) As Integer
    Public DekNotenBildSti1(400, 9) As Integer
    Public DekNotenBildSti2(400, 9) As Integer
    Public DekNotenBildZusammen(800, 9) As Integer
    Public DekTöneProSaite(40) As Integer
    ''' <summary>
    ''' LinienPixelPos holds 200,001 by 4 Shorts, which is 800,004 elements or about 1.6 MB
    ''' allocated at module initialization. Each element is limited to -32768 to 32767.
    ''' </summary>
    Public LinienPixelPos(200000, 3) As Short
    ''' <summary>
    ''' NotenLinieX and NotenLinieY share 1001 rows but have 6 and 4 columns respectively.
    ''' </summary>
    Public NotenLinieX(1000, 5) As Integer
    Public NotenLinieY(1000, 3) As Integer
    Public ArraySort(2000) As Integer
    Public HilfsLinien(200, 4) As Integer
    Public NotenZeileX(30, 3) As Integer
    Public NotenZeileY(30) As Integer
    Public NotenZeileSchräge(30) As Single
    ''' <summary>
    ''' Textfelder is a 301 by 5 Integer grid.
    ''' </summary>
    Public Textfelder(300, 4) As Integer
    Public MusterRahmen(32, 4) As Integer
    ''' <summary>
    ''' MusterGefundenName and MusterGefundenPosition are parallel over 2001 rows, with 16 Integer
    ''' columns in the position grid.
    ''' </summary>
    Public MusterGefundenName(2000) As String
    Public MusterGefundenPosition(2000, 15) As Integer
    ''' <summary>
    ''' MusterKorrektur is fixed at 101 by 101 = 10,201 Integers.
    ''' </summary>
    Public MusterKorrektur(100, 100) As Integer
    ''' <summary>
    ''' HalsArray and PunktArray both have 2001 rows, with 10 and 5 columns respectively.
    ''' </summary>
    Public HalsArray(2000, 9) As Integer
    Public FahneZalLinks(5) As Integer
    Public FahneZalRechts(5) As Integer
    Public PunktArray(2000, 4) As Integer
    Public TaktStrich(400, 11) As Integer
    ''' <summary>
    ''' BindeBogen stores Object cells, so values of different types can share a row. Value types
    ''' are boxed, and numeric reads need conversion.
    ''' </summary>
    Public BindeBogen(100, 7) As Object
    Public FraglicheVorzeichen(200) As Integer
    Public TonartKorrektur(200, 3) As Integer
    Public AkkordBuchstaben(200) As String
    Public AkkordDaten(200, 7) As Integer
    ''' <summary>
    ''' Field initializers run in textual order, so AkkordMasse on the next line is created with
    ''' rows 0 to 200, matching AkkordDaten. Changing AkkordMasseGrösse later leaves the array size
    ''' unchanged, and only ReDim resizes it. If the two lines swapped places, AkkordMasseGrösse
    ''' would still be 0 at that point, and AkkordMasse would get a single row.
    ''' </summary>
    Public AkkordMasseGrösse As Integer = 200
    Public AkkordMasse(AkkordMasseGrösse, 7) As Integer
    ''' <summary>
    ''' AkkordLinien and AkkLinienTempKomplet are both 2001 by 7. AkkLinienTemp, AkkBogenPunkte and
    ''' AkkBogenPunkteOriginal are all 101 by 7, so rows copy column for column within each size.
    ''' </summary>
    Public AkkordLinien(2000, 6) As Integer
    Public AkkLinienTemp(100, 6) As Integer
    Public AkkLinienTempKomplet(2000, 6) As Integer
    Public AkkBogenPunkte(100, 6) As Integer
    Public AkkBogenPunkteOriginal(100, 6) As Integer
    ''' <summary>
    ''' Both Bewertung tables are string grids with 3 columns, with 21 and 1001 rows respectively.
    ''' </summary>
    Public AkkLinienBewertung(20, 2) As String
    Public AkkLinienBewertungKomplet(1000, 2) As String
    Public AkkBewertungsTab(200) As String
    ''' <summary>
    ''' AkkordBassBuchstaben and AkkordVorzeichen are parallel 26-entry arrays, while
    ''' AkkordBassWerte has 2001 rows of 4 Integers.
    ''' </summary>
    Public AkkordBassBuchstaben(25) As String
    Public AkkordVorzeichen(25) As Integer
    Public AkkordBassWerte(2000, 3) As Integer
    Public ScannerNotenPosY(25) As Integer
    Public BildNotenPosY(25) As Single
    Public BildNotenMidi(25) As Integer
    ''' <summary>
    ''' NotenBlattArray holds 2001 by 23 Singles, 46,023 elements or about 184 KB.
    ''' NotenBlattArrayMark and NotenBlattArrayFehlerZeile share its row range.
    ''' </summary>
    Public NotenBlattArray(2000, 22) As Single
    Public NotenBlattArrayMark(2000) As Integer
    Public NotenBlattArrayFehlerZeile(2000) As Integer
    ''' <summary>
    ''' BildSchlüssel, BildTonart, BildTaktart, and BildNotenPosY and BildNotenMidi above them all
    ''' have 26 entries (0 to 25).
    ''' </summary>
    Public BildSchlüssel(25) As String
    Public BildTonart(25) As Integer
    Public BildTaktart(25) As Integer
    ''' <summary>
    ''' BildNotenBild has the same 14 columns as NotenBild but is Integer with 2001 rows. Copying
    ''' rows into NotenBild narrows each value to Short, which overflows above 32,767, and only rows
    ''' 0 to 900 have a counterpart there.
    ''' </summary>
    Public BildNotenBild(2000, 13) As Integer
    Public MittelNotenUndTerzen(6) As Integer
    Public ResultatGrenzen(6) As Integer
    Public ZeilenAusgabeKorr(25) As Integer
    Public BildNotenBildSortX(2000) As Integer
    Public BildSort(2000) As Integer
    ''' <summary>
    ''' The two Sti arrays share 901 by 10 Integers. The Tonart and Taktart Sti arrays below have 10
    ''' entries each.
    ''' </summary>
    Public BildNotenBildSti1(900, 9) As Integer
    Public BildNotenBildSti2(900, 9) As Integer
    Public BildTonartSti1(9) As Integer
    Public BildTonartSti2(9) As Integer
    Public BildTaktartSti1(9) As Integer
    Public BildTaktartSti2(9) As Integer
    ''' <summary>
    ''' GruppenResultatName pairs with the 11 by 11 GruppenResultat grid by its first index.
    ''' </summary>
    Public GruppenResultatName(10) As String
    Public GruppenResultat(10, 10) As Integer
    ''' <summary>
    ''' StatistikDatenName and StatistikDatenWerte share 33 rows, and the value grid has 4 Integer
    ''' columns per row.
    ''' </summary>
    Public StatistikDatenName(32) As String
    Public StatistikDatenWerte(32, 3) As Integer

End Module
