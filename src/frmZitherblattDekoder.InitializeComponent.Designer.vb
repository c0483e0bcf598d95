Partial Class frmZitherblattDekoder
    Inherits System.Windows.Forms.Form

    'HINWEIS: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZitherblattDekoder))
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuDatei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiBildÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDateiDekoderNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiDekoderÖffnen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiDekoderSpeichern = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiDekoderSpeicherUnter = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDateiDekoderLöschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDateiNoten1Einlesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiNoten2Einlesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator10 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDateiBeenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllgemeineDaten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllgemeineDatenAkkorde = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllgemeineDatenAkkordeZiffern = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAllgemeineDatenAkkordeBuchstaben = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenNummerierung = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBearbeitenNummer = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenGrundSaite = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBearbeitenNotenwerte = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenAkkorde = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenPausen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenZeichen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBearbeitenNotenAufteilen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenNotenPunktieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenNotenKorrigieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenNotenKorrigieren44Takt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenNotenKorrigieren34Takt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenNotenKorrigieren24Takt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenNotenKorrigieren38Takt = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenNotenKorrigieren68Takt = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBearbeitenWiederholungEntfernen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenTaktWahl = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenTaktWahl44 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenTaktWahl34 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenTaktWahl24 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenTaktWahl38 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenTaktWahl68 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenDateiAnpassen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuBearbeitenBeenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenKonstruieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenKonstruierenStimme1 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenKonstruierenStimme2 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuNotenKonstruierenZusammenfügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKontrolle = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKontrolleDekoderDaten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuKontrolleNotenDaten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDekoderAnzeige = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestAnzeige = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestAnzeigeMausXY = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestAnzeigeBildGrösse = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator9 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuTestAnzeigeBeenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.panDekoderAnzeige = New System.Windows.Forms.Panel()
        Me.ckbDekoderAnzeigeZeichen = New System.Windows.Forms.CheckBox()
        Me.ckbDekoderAnzeigeAkkorde = New System.Windows.Forms.CheckBox()
        Me.ckbDekoderAnzeigeNoten = New System.Windows.Forms.CheckBox()
        Me.ckbDekoderAnzeigeFehlerPositionKreuz = New System.Windows.Forms.CheckBox()
        Me.ckbDekoderAnzeigeTaktnummer = New System.Windows.Forms.CheckBox()
        Me.ckbDekoderGrosseAnzeige = New System.Windows.Forms.CheckBox()
        Me.ckbDekoderAnzeigeGutePositionKreuz = New System.Windows.Forms.CheckBox()
        Me.butDekoderAnzeigeSchliessen = New System.Windows.Forms.Button()
        Me.ckbDekoderAnzeigeFehlerPositionKreis = New System.Windows.Forms.CheckBox()
        Me.lblDekoderAnzeige = New System.Windows.Forms.Label()
        Me.ckbDekoderAnzeigeNummer = New System.Windows.Forms.CheckBox()
        Me.ckbDekoderAnzeigeGutePositionKreis = New System.Windows.Forms.CheckBox()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.cmbGrundSaite = New System.Windows.Forms.ComboBox()
        Me.cmbInstrument = New System.Windows.Forms.ComboBox()
        Me.cmbAkkordZeichen = New System.Windows.Forms.ComboBox()
        Me.cmbAkkordBuchstaben = New System.Windows.Forms.ComboBox()
        Me.cmbAkkordZiffern = New System.Windows.Forms.ComboBox()
        Me.cmbZeichen = New System.Windows.Forms.ComboBox()
        Me.cmbPausen = New System.Windows.Forms.ComboBox()
        Me.cmbNoten = New System.Windows.Forms.ComboBox()
        Me.OpenFileDialogBild = New System.Windows.Forms.OpenFileDialog()
        Me.HScrollBar1 = New System.Windows.Forms.HScrollBar()
        Me.VScrollBar1 = New System.Windows.Forms.VScrollBar()
        Me.OpenFileDialogDekoder = New System.Windows.Forms.OpenFileDialog()
        Me.lblTest = New System.Windows.Forms.Label()
        Me.tmrBedienung = New System.Windows.Forms.Timer(Me.components)
        Me.SaveFileDialogDekoder = New System.Windows.Forms.SaveFileDialog()
        Me.lblDekDatei = New System.Windows.Forms.Label()
        Me.lblDateiText = New System.Windows.Forms.Label()
        Me.tmrBlinken = New System.Windows.Forms.Timer(Me.components)
        Me.lblTaktart = New System.Windows.Forms.Label()
        Me.lblTonart = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.panDekoderAnzeige.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDatei, Me.mnuAllgemeineDaten, Me.mnuBearbeiten, Me.mnuNotenKonstruieren, Me.mnuKontrolle, Me.mnuDekoderAnzeige, Me.mnuTestAnzeige})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Padding = New System.Windows.Forms.Padding(7, 2, 0, 2)
        Me.MenuStrip1.Size = New System.Drawing.Size(1115, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuDatei
        '
        Me.mnuDatei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDateiBildÖffnen, Me.ToolStripSeparator1, Me.mnuDateiDekoderNeu, Me.mnuDateiDekoderÖffnen, Me.mnuDateiDekoderSpeichern, Me.mnuDateiDekoderSpeicherUnter, Me.ToolStripSeparator2, Me.mnuDateiDekoderLöschen, Me.ToolStripSeparator3, Me.mnuDateiNoten1Einlesen, Me.mnuDateiNoten2Einlesen, Me.ToolStripSeparator10, Me.mnuDateiBeenden})
        Me.mnuDatei.Name = "mnuDatei"
        Me.mnuDatei.Size = New System.Drawing.Size(46, 20)
        Me.mnuDatei.Text = "Datei"
        '
        'mnuDateiBildÖffnen
        '
        Me.mnuDateiBildÖffnen.Name = "mnuDateiBildÖffnen"
        Me.mnuDateiBildÖffnen.Size = New System.Drawing.Size(215, 22)
        Me.mnuDateiBildÖffnen.Text = "Bild Öffnen"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(212, 6)
        '
        'mnuDateiDekoderNeu
        '
        Me.mnuDateiDekoderNeu.Name = "mnuDateiDekoderNeu"
        Me.mnuDateiDekoderNeu.Size = New System.Drawing.Size(215, 22)
        Me.mnuDateiDekoderNeu.Text = "Dekoder Neu"
        '
        'mnuDateiDekoderÖffnen
        '
        Me.mnuDateiDekoderÖffnen.Name = "mnuDateiDekoderÖffnen"
        Me.mnuDateiDekoderÖffnen.Size = New System.Drawing.Size(215, 22)
        Me.mnuDateiDekoderÖffnen.Text = "Dekoder Öffnen"
        '
        'mnuDateiDekoderSpeichern
        '
        Me.mnuDateiDekoderSpeichern.Name = "mnuDateiDekoderSpeichern"
        Me.mnuDateiDekoderSpeichern.Size = New System.Drawing.Size(215, 22)
        Me.mnuDateiDekoderSpeichern.Text = "Dekoder speichern"
        '
        'mnuDateiDekoderSpeicherUnter
        '
        Me.mnuDateiDekoderSpeicherUnter.Name = "mnuDateiDekoderSpeicherUnter"
        Me.mnuDateiDekoderSpeicherUnter.Size = New System.Drawing.Size(215, 22)
        Me.mnuDateiDekoderSpeicherUnter.Text = "Dekoder speichern unter ..."
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(212, 6)
        '
        'mnuDateiDekoderLöschen
        '
        Me.mnuDateiDekoderLöschen.Name = "mnuDateiDekoderLöschen"
        Me.mnuDateiDekoderLöschen.Size = New System.Drawing.Size(215, 22)
        Me.mnuDateiDekoderLöschen.Text = "Dekoder-Datei löschen"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(212, 6)
        '
        'mnuDateiNoten1Einlesen
        '
        Me.mnuDateiNoten1Einlesen.Name = "mnuDateiNoten1Einlesen"
        Me.mnuDateiNoten1Einlesen.Size = New System.Drawing.Size(215, 22)
        Me.mnuDateiNoten1Einlesen.Text = "Noten Stimme 1 einlesen"
        '
        'mnuDateiNoten2Einlesen
        '
        Me.mnuDateiNoten2Einlesen.Name = "mnuDateiNoten2Einlesen"
        Me.mnuDateiNoten2Einlesen.Size = New System.Drawing.Size(215, 22)
        Me.mnuDateiNoten2Einlesen.Text = "Noten Stimme 2 einlesen"
        '
        'ToolStripSeparator10
        '
        Me.ToolStripSeparator10.Name = "ToolStripSeparator10"
        Me.ToolStripSeparator10.Size = New System.Drawing.Size(212, 6)
        '
        'mnuDateiBeenden
        '
        Me.mnuDateiBeenden.Name = "mnuDateiBeenden"
        Me.mnuDateiBeenden.Size = New System.Drawing.Size(215, 22)
        Me.mnuDateiBeenden.Text = "Beenden"
        '
        'mnuAllgemeineDaten
        '
        Me.mnuAllgemeineDaten.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAllgemeineDatenAkkorde})
        Me.mnuAllgemeineDaten.Name = "mnuAllgemeineDaten"
        Me.mnuAllgemeineDaten.Size = New System.Drawing.Size(113, 20)
        Me.mnuAllgemeineDaten.Text = "Allgemeine Daten"
        '
        'mnuAllgemeineDatenAkkorde
        '
        Me.mnuAllgemeineDatenAkkorde.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAllgemeineDatenAkkordeZiffern, Me.mnuAllgemeineDatenAkkordeBuchstaben})
        Me.mnuAllgemeineDatenAkkorde.Name = "mnuAllgemeineDatenAkkorde"
        Me.mnuAllgemeineDatenAkkorde.Size = New System.Drawing.Size(118, 22)
        Me.mnuAllgemeineDatenAkkorde.Text = "Akkorde"
        '
        'mnuAllgemeineDatenAkkordeZiffern
        '
        Me.mnuAllgemeineDatenAkkordeZiffern.Name = "mnuAllgemeineDatenAkkordeZiffern"
        Me.mnuAllgemeineDatenAkkordeZiffern.Size = New System.Drawing.Size(136, 22)
        Me.mnuAllgemeineDatenAkkordeZiffern.Text = "Ziffern"
        '
        'mnuAllgemeineDatenAkkordeBuchstaben
        '
        Me.mnuAllgemeineDatenAkkordeBuchstaben.Name = "mnuAllgemeineDatenAkkordeBuchstaben"
        Me.mnuAllgemeineDatenAkkordeBuchstaben.Size = New System.Drawing.Size(136, 22)
        Me.mnuAllgemeineDatenAkkordeBuchstaben.Text = "Buchstaben"
        '
        'mnuBearbeiten
        '
        Me.mnuBearbeiten.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBearbeitenNummerierung, Me.ToolStripSeparator5, Me.mnuBearbeitenNummer, Me.mnuBearbeitenGrundSaite, Me.ToolStripSeparator8, Me.mnuBearbeitenNotenwerte, Me.mnuBearbeitenAkkorde, Me.mnuBearbeitenPausen, Me.mnuBearbeitenZeichen, Me.ToolStripSeparator6, Me.mnuBearbeitenNotenAufteilen, Me.mnuBearbeitenNotenPunktieren, Me.mnuBearbeitenNotenKorrigieren, Me.ToolStripSeparator4, Me.mnuBearbeitenWiederholungEntfernen, Me.mnuBearbeitenTaktWahl, Me.mnuBearbeitenDateiAnpassen, Me.ToolStripSeparator7, Me.mnuBearbeitenBeenden})
        Me.mnuBearbeiten.Name = "mnuBearbeiten"
        Me.mnuBearbeiten.Size = New System.Drawing.Size(75, 20)
        Me.mnuBearbeiten.Text = "Bearbeiten"
        '
        'mnuBearbeitenNummerierung
        '
        Me.mnuBearbeitenNummerierung.Name = "mnuBearbeitenNummerierung"
        Me.mnuBearbeitenNummerierung.Size = New System.Drawing.Size(229, 22)
        Me.mnuBearbeitenNummerierung.Text = "Nummerieren"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(226, 6)
        '
        'mnuBearbeitenNummer
        '
        Me.mnuBearbeitenNummer.Name = "mnuBearbeitenNummer"
        Me.mnuBearbeitenNummer.Size = New System.Drawing.Size(229, 22)
        Me.mnuBearbeitenNummer.Text = "Nummer"
        '
        'mnuBearbeitenGrundSaite
        '
        Me.mnuBearbeitenGrundSaite.Name = "mnuBearbeitenGrundSaite"
        Me.mnuBearbeitenGrundSaite.Size = New System.Drawing.Size(229, 22)
        Me.mnuBearbeitenGrundSaite.Text = "Grund-Saite"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(226, 6)
        '
        'mnuBearbeitenNotenwerte
        '
        Me.mnuBearbeitenNotenwerte.Name = "mnuBearbeitenNotenwerte"
        Me.mnuBearbeitenNotenwerte.Size = New System.Drawing.Size(229, 22)
        Me.mnuBearbeitenNotenwerte.Text = "Noten"
        '
        'mnuBearbeitenAkkorde
        '
        Me.mnuBearbeitenAkkorde.Name = "mnuBearbeitenAkkorde"
        Me.mnuBearbeitenAkkorde.Size = New System.Drawing.Size(229, 22)
        Me.mnuBearbeitenAkkorde.Text = "Akkorde"
        '
        'mnuBearbeitenPausen
        '
        Me.mnuBearbeitenPausen.Name = "mnuBearbeitenPausen"
        Me.mnuBearbeitenPausen.Size = New System.Drawing.Size(229, 22)
        Me.mnuBearbeitenPausen.Text = "Pausen"
        '
        'mnuBearbeitenZeichen
        '
        Me.mnuBearbeitenZeichen.Name = "mnuBearbeitenZeichen"
        Me.mnuBearbeitenZeichen.Size = New System.Drawing.Size(229, 22)
        Me.mnuBearbeitenZeichen.Text = "Zeichen"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(226, 6)
        '
        'mnuBearbeitenNotenAufteilen
        '
        Me.mnuBearbeitenNotenAufteilen.Name = "mnuBearbeitenNotenAufteilen"
        Me.mnuBearbeitenNotenAufteilen.Size = New System.Drawing.Size(229, 22)
        Me.mnuBearbeitenNotenAufteilen.Text = "Noten aufteilen"
        '
        'mnuBearbeitenNotenPunktieren
        '
        Me.mnuBearbeitenNotenPunktieren.Name = "mnuBearbeitenNotenPunktieren"
        Me.mnuBearbeitenNotenPunktieren.Size = New System.Drawing.Size(229, 22)
        Me.mnuBearbeitenNotenPunktieren.Text = "Noten punktieren"
        '
        'mnuBearbeitenNotenKorrigieren
        '
        Me.mnuBearbeitenNotenKorrigieren.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBearbeitenNotenKorrigieren44Takt, Me.mnuBearbeitenNotenKorrigieren34Takt, Me.mnuBearbeitenNotenKorrigieren24Takt, Me.mnuBearbeitenNotenKorrigieren38Takt, Me.mnuBearbeitenNotenKorrigieren68Takt})
        Me.mnuBearbeitenNotenKorrigieren.Name = "mnuBearbeitenNotenKorrigieren"
        Me.mnuBearbeitenNotenKorrigieren.Size = New System.Drawing.Size(229, 22)
        Me.mnuBearbeitenNotenKorrigieren.Text = "Noten korrigieren"
        '
        'mnuBearbeitenNotenKorrigieren44Takt
        '
        Me.mnuBearbeitenNotenKorrigieren44Takt.Name = "mnuBearbeitenNotenKorrigieren44Takt"
        Me.mnuBearbeitenNotenKorrigieren44Takt.Size = New System.Drawing.Size(115, 22)
        Me.mnuBearbeitenNotenKorrigieren44Takt.Text = "4/4 Takt"
        '
        'mnuBearbeitenNotenKorrigieren34Takt
        '
        Me.mnuBearbeitenNotenKorrigieren34Takt.Name = "mnuBearbeitenNotenKorrigieren34Takt"
        Me.mnuBearbeitenNotenKorrigieren34Takt.Size = New System.Drawing.Size(115, 22)
        Me.mnuBearbeitenNotenKorrigieren34Takt.Text = "3/4 Takt"
        '
        'mnuBearbeitenNotenKorrigieren24Takt
        '
        Me.mnuBearbeitenNotenKorrigieren24Takt.Name = "mnuBearbeitenNotenKorrigieren24Takt"
        Me.mnuBearbeitenNotenKorrigieren24Takt.Size = New System.Drawing.Size(115, 22)
        Me.mnuBearbeitenNotenKorrigieren24Takt.Text = "2/4 Takt"
        '
        'mnuBearbeitenNotenKorrigieren38Takt
        '
        Me.mnuBearbeitenNotenKorrigieren38Takt.Name = "mnuBearbeitenNotenKorrigieren38Takt"
        Me.mnuBearbeitenNotenKorrigieren38Takt.Size = New System.Drawing.Size(115, 22)
        Me.mnuBearbeitenNotenKorrigieren38Takt.Text = "3/8 Takt"
        '
        'mnuBearbeitenNotenKorrigieren68Takt
        '
        Me.mnuBearbeitenNotenKorrigieren68Takt.Name = "mnuBearbeitenNotenKorrigieren68Takt"
        Me.mnuBearbeitenNotenKorrigieren68Takt.Size = New System.Drawing.Size(115, 22)
        Me.mnuBearbeitenNotenKorrigieren68Takt.Text = "6/8 Takt"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(226, 6)
        '
        'mnuBearbeitenWiederholungEntfernen
        '
        Me.mnuBearbeitenWiederholungEntfernen.Name = "mnuBearbeitenWiederholungEntfernen"
        Me.mnuBearbeitenWiederholungEntfernen.Size = New System.Drawing.Size(229, 22)
        Me.mnuBearbeitenWiederholungEntfernen.Text = "Wiederhol-Zeichen entfernen"
        '
        'mnuBearbeitenTaktWahl
        '
        Me.mnuBearbeitenTaktWahl.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBearbeitenTaktWahl44, Me.mnuBearbeitenTaktWahl34, Me.mnuBearbeitenTaktWahl24, Me.mnuBearbeitenTaktWahl38, Me.mnuBearbeitenTaktWahl68})
        Me.mnuBearbeitenTaktWahl.Name = "mnuBearbeitenTaktWahl"
        Me.mnuBearbeitenTaktWahl.Size = New System.Drawing.Size(229, 22)
        Me.mnuBearbeitenTaktWahl.Text = "Takt-Wahl"
        '
        'mnuBearbeitenTaktWahl44
        '
        Me.mnuBearbeitenTaktWahl44.Name = "mnuBearbeitenTaktWahl44"
        Me.mnuBearbeitenTaktWahl44.Size = New System.Drawing.Size(91, 22)
        Me.mnuBearbeitenTaktWahl44.Text = "4/4"
        '
        'mnuBearbeitenTaktWahl34
        '
        Me.mnuBearbeitenTaktWahl34.Name = "mnuBearbeitenTaktWahl34"
        Me.mnuBearbeitenTaktWahl34.Size = New System.Drawing.Size(91, 22)
        Me.mnuBearbeitenTaktWahl34.Text = "3/4"
        '
        'mnuBearbeitenTaktWahl24
        '
        Me.mnuBearbeitenTaktWahl24.Name = "mnuBearbeitenTaktWahl24"
        Me.mnuBearbeitenTaktWahl24.Size = New System.Drawing.Size(91, 22)
        Me.mnuBearbeitenTaktWahl24.Text = "2/4"
        '
        'mnuBearbeitenTaktWahl38
        '
        Me.mnuBearbeitenTaktWahl38.Name = "mnuBearbeitenTaktWahl38"
        Me.mnuBearbeitenTaktWahl38.Size = New System.Drawing.Size(91, 22)
        Me.mnuBearbeitenTaktWahl38.Text = "3/8"
        '
        'mnuBearbeitenTaktWahl68
        '
        Me.mnuBearbeitenTaktWahl68.Name = "mnuBearbeitenTaktWahl68"
        Me.mnuBearbeitenTaktWahl68.Size = New System.Drawing.Size(91, 22)
        Me.mnuBearbeitenTaktWahl68.Text = "6/8"
        '
        'mnuBearbeitenDateiAnpassen
        '
        Me.mnuBearbeitenDateiAnpassen.Name = "mnuBearbeitenDateiAnpassen"
        Me.mnuBearbeitenDateiAnpassen.Size = New System.Drawing.Size(229, 22)
        Me.mnuBearbeitenDateiAnpassen.Text = "Datei an Bild anpassen"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(226, 6)
        '
        'mnuBearbeitenBeenden
        '
        Me.mnuBearbeitenBeenden.Name = "mnuBearbeitenBeenden"
        Me.mnuBearbeitenBeenden.Size = New System.Drawing.Size(229, 22)
        Me.mnuBearbeitenBeenden.Text = "Beenden"
        '
        'mnuNotenKonstruieren
        '
        Me.mnuNotenKonstruieren.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuNotenKonstruierenStimme1, Me.mnuNotenKonstruierenStimme2, Me.mnuNotenKonstruierenZusammenfügen})
        Me.mnuNotenKonstruieren.Name = "mnuNotenKonstruieren"
        Me.mnuNotenKonstruieren.Size = New System.Drawing.Size(121, 20)
        Me.mnuNotenKonstruieren.Text = "Noten konstruieren"
        '
        'mnuNotenKonstruierenStimme1
        '
        Me.mnuNotenKonstruierenStimme1.Name = "mnuNotenKonstruierenStimme1"
        Me.mnuNotenKonstruierenStimme1.Size = New System.Drawing.Size(165, 22)
        Me.mnuNotenKonstruierenStimme1.Text = "1.Stimme"
        '
        'mnuNotenKonstruierenStimme2
        '
        Me.mnuNotenKonstruierenStimme2.Name = "mnuNotenKonstruierenStimme2"
        Me.mnuNotenKonstruierenStimme2.Size = New System.Drawing.Size(165, 22)
        Me.mnuNotenKonstruierenStimme2.Text = "2.Stimme"
        '
        'mnuNotenKonstruierenZusammenfügen
        '
        Me.mnuNotenKonstruierenZusammenfügen.Name = "mnuNotenKonstruierenZusammenfügen"
        Me.mnuNotenKonstruierenZusammenfügen.Size = New System.Drawing.Size(165, 22)
        Me.mnuNotenKonstruierenZusammenfügen.Text = "Zusammenfügen"
        '
        'mnuKontrolle
        '
        Me.mnuKontrolle.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuKontrolleDekoderDaten, Me.mnuKontrolleNotenDaten})
        Me.mnuKontrolle.Name = "mnuKontrolle"
        Me.mnuKontrolle.Size = New System.Drawing.Size(67, 20)
        Me.mnuKontrolle.Text = "Kontrolle"
        '
        'mnuKontrolleDekoderDaten
        '
        Me.mnuKontrolleDekoderDaten.Name = "mnuKontrolleDekoderDaten"
        Me.mnuKontrolleDekoderDaten.Size = New System.Drawing.Size(154, 22)
        Me.mnuKontrolleDekoderDaten.Text = "Dekoder-Daten"
        '
        'mnuKontrolleNotenDaten
        '
        Me.mnuKontrolleNotenDaten.Name = "mnuKontrolleNotenDaten"
        Me.mnuKontrolleNotenDaten.Size = New System.Drawing.Size(154, 22)
        Me.mnuKontrolleNotenDaten.Text = "Noten-Daten"
        '
        'mnuDekoderAnzeige
        '
        Me.mnuDekoderAnzeige.Name = "mnuDekoderAnzeige"
        Me.mnuDekoderAnzeige.Size = New System.Drawing.Size(110, 20)
        Me.mnuDekoderAnzeige.Text = "Dekoder-Anzeige"
        '
        'mnuTestAnzeige
        '
        Me.mnuTestAnzeige.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTestAnzeigeMausXY, Me.mnuTestAnzeigeBildGrösse, Me.ToolStripSeparator9, Me.mnuTestAnzeigeBeenden})
        Me.mnuTestAnzeige.Name = "mnuTestAnzeige"
        Me.mnuTestAnzeige.Size = New System.Drawing.Size(86, 20)
        Me.mnuTestAnzeige.Text = "Test-Anzeige"
        '
        'mnuTestAnzeigeMausXY
        '
        Me.mnuTestAnzeigeMausXY.Name = "mnuTestAnzeigeMausXY"
        Me.mnuTestAnzeigeMausXY.Size = New System.Drawing.Size(204, 22)
        Me.mnuTestAnzeigeMausXY.Text = "Maus x y , Saitenabstand"
        '
        'mnuTestAnzeigeBildGrösse
        '
        Me.mnuTestAnzeigeBildGrösse.Name = "mnuTestAnzeigeBildGrösse"
        Me.mnuTestAnzeigeBildGrösse.Size = New System.Drawing.Size(204, 22)
        Me.mnuTestAnzeigeBildGrösse.Text = "Bildgrösse"
        '
        'ToolStripSeparator9
        '
        Me.ToolStripSeparator9.Name = "ToolStripSeparator9"
        Me.ToolStripSeparator9.Size = New System.Drawing.Size(201, 6)
        '
        'mnuTestAnzeigeBeenden
        '
        Me.mnuTestAnzeigeBeenden.Name = "mnuTestAnzeigeBeenden"
        Me.mnuTestAnzeigeBeenden.Size = New System.Drawing.Size(204, 22)
        Me.mnuTestAnzeigeBeenden.Text = "Beenden"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.White
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.panDekoderAnzeige)
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(9, 65)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1063, 663)
        Me.Panel1.TabIndex = 1
        '
        'panDekoderAnzeige
        '
        Me.panDekoderAnzeige.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.panDekoderAnzeige.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panDekoderAnzeige.Controls.Add(Me.ckbDekoderAnzeigeZeichen)
        Me.panDekoderAnzeige.Controls.Add(Me.ckbDekoderAnzeigeAkkorde)
        Me.panDekoderAnzeige.Controls.Add(Me.ckbDekoderAnzeigeNoten)
        Me.panDekoderAnzeige.Controls.Add(Me.ckbDekoderAnzeigeFehlerPositionKreuz)
        Me.panDekoderAnzeige.Controls.Add(Me.ckbDekoderAnzeigeTaktnummer)
        Me.panDekoderAnzeige.Controls.Add(Me.ckbDekoderGrosseAnzeige)
        Me.panDekoderAnzeige.Controls.Add(Me.ckbDekoderAnzeigeGutePositionKreuz)
        Me.panDekoderAnzeige.Controls.Add(Me.butDekoderAnzeigeSchliessen)
        Me.panDekoderAnzeige.Controls.Add(Me.ckbDekoderAnzeigeFehlerPositionKreis)
        Me.panDekoderAnzeige.Controls.Add(Me.lblDekoderAnzeige)
        Me.panDekoderAnzeige.Controls.Add(Me.ckbDekoderAnzeigeNummer)
        Me.panDekoderAnzeige.Controls.Add(Me.ckbDekoderAnzeigeGutePositionKreis)
        Me.panDekoderAnzeige.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.panDekoderAnzeige.Location = New System.Drawing.Point(848, 8)
        Me.panDekoderAnzeige.Name = "panDekoderAnzeige"
        Me.panDekoderAnzeige.Size = New System.Drawing.Size(203, 352)
        Me.panDekoderAnzeige.TabIndex = 1
        Me.panDekoderAnzeige.Visible = False
        '
        'ckbDekoderAnzeigeZeichen
        '
        Me.ckbDekoderAnzeigeZeichen.AutoSize = True
        Me.ckbDekoderAnzeigeZeichen.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ckbDekoderAnzeigeZeichen.Location = New System.Drawing.Point(8, 248)
        Me.ckbDekoderAnzeigeZeichen.Name = "ckbDekoderAnzeigeZeichen"
        Me.ckbDekoderAnzeigeZeichen.Size = New System.Drawing.Size(118, 20)
        Me.ckbDekoderAnzeigeZeichen.TabIndex = 11
        Me.ckbDekoderAnzeigeZeichen.Text = "Zeichen zeigen"
        Me.ckbDekoderAnzeigeZeichen.UseVisualStyleBackColor = True
        '
        'ckbDekoderAnzeigeAkkorde
        '
        Me.ckbDekoderAnzeigeAkkorde.AutoSize = True
        Me.ckbDekoderAnzeigeAkkorde.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ckbDekoderAnzeigeAkkorde.Location = New System.Drawing.Point(8, 224)
        Me.ckbDekoderAnzeigeAkkorde.Name = "ckbDekoderAnzeigeAkkorde"
        Me.ckbDekoderAnzeigeAkkorde.Size = New System.Drawing.Size(121, 20)
        Me.ckbDekoderAnzeigeAkkorde.TabIndex = 10
        Me.ckbDekoderAnzeigeAkkorde.Text = "Akkorde zeigen"
        Me.ckbDekoderAnzeigeAkkorde.UseVisualStyleBackColor = True
        '
        'ckbDekoderAnzeigeNoten
        '
        Me.ckbDekoderAnzeigeNoten.AutoSize = True
        Me.ckbDekoderAnzeigeNoten.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ckbDekoderAnzeigeNoten.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ckbDekoderAnzeigeNoten.Location = New System.Drawing.Point(8, 200)
        Me.ckbDekoderAnzeigeNoten.Name = "ckbDekoderAnzeigeNoten"
        Me.ckbDekoderAnzeigeNoten.Size = New System.Drawing.Size(106, 20)
        Me.ckbDekoderAnzeigeNoten.TabIndex = 9
        Me.ckbDekoderAnzeigeNoten.Text = "Noten zeigen"
        Me.ckbDekoderAnzeigeNoten.UseVisualStyleBackColor = False
        '
        'ckbDekoderAnzeigeFehlerPositionKreuz
        '
        Me.ckbDekoderAnzeigeFehlerPositionKreuz.AutoSize = True
        Me.ckbDekoderAnzeigeFehlerPositionKreuz.ForeColor = System.Drawing.Color.Maroon
        Me.ckbDekoderAnzeigeFehlerPositionKreuz.Location = New System.Drawing.Point(8, 112)
        Me.ckbDekoderAnzeigeFehlerPositionKreuz.Name = "ckbDekoderAnzeigeFehlerPositionKreuz"
        Me.ckbDekoderAnzeigeFehlerPositionKreuz.Size = New System.Drawing.Size(153, 20)
        Me.ckbDekoderAnzeigeFehlerPositionKreuz.TabIndex = 8
        Me.ckbDekoderAnzeigeFehlerPositionKreuz.Text = "Fehler-Position Kreuz"
        Me.ckbDekoderAnzeigeFehlerPositionKreuz.UseVisualStyleBackColor = True
        '
        'ckbDekoderAnzeigeTaktnummer
        '
        Me.ckbDekoderAnzeigeTaktnummer.AutoSize = True
        Me.ckbDekoderAnzeigeTaktnummer.ForeColor = System.Drawing.Color.DarkViolet
        Me.ckbDekoderAnzeigeTaktnummer.Location = New System.Drawing.Point(8, 144)
        Me.ckbDekoderAnzeigeTaktnummer.Name = "ckbDekoderAnzeigeTaktnummer"
        Me.ckbDekoderAnzeigeTaktnummer.Size = New System.Drawing.Size(145, 20)
        Me.ckbDekoderAnzeigeTaktnummer.TabIndex = 7
        Me.ckbDekoderAnzeigeTaktnummer.Text = "Taktnummer zeigen"
        Me.ckbDekoderAnzeigeTaktnummer.UseVisualStyleBackColor = True
        '
        'ckbDekoderGrosseAnzeige
        '
        Me.ckbDekoderGrosseAnzeige.AutoSize = True
        Me.ckbDekoderGrosseAnzeige.Location = New System.Drawing.Point(8, 280)
        Me.ckbDekoderGrosseAnzeige.Name = "ckbDekoderGrosseAnzeige"
        Me.ckbDekoderGrosseAnzeige.Size = New System.Drawing.Size(123, 20)
        Me.ckbDekoderGrosseAnzeige.TabIndex = 6
        Me.ckbDekoderGrosseAnzeige.Text = "Grosse Anzeige"
        Me.ckbDekoderGrosseAnzeige.UseVisualStyleBackColor = True
        '
        'ckbDekoderAnzeigeGutePositionKreuz
        '
        Me.ckbDekoderAnzeigeGutePositionKreuz.AutoSize = True
        Me.ckbDekoderAnzeigeGutePositionKreuz.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ckbDekoderAnzeigeGutePositionKreuz.Location = New System.Drawing.Point(8, 56)
        Me.ckbDekoderAnzeigeGutePositionKreuz.Name = "ckbDekoderAnzeigeGutePositionKreuz"
        Me.ckbDekoderAnzeigeGutePositionKreuz.Size = New System.Drawing.Size(142, 20)
        Me.ckbDekoderAnzeigeGutePositionKreuz.TabIndex = 5
        Me.ckbDekoderAnzeigeGutePositionKreuz.Text = "Gute Position Kreuz"
        Me.ckbDekoderAnzeigeGutePositionKreuz.UseVisualStyleBackColor = True
        '
        'butDekoderAnzeigeSchliessen
        '
        Me.butDekoderAnzeigeSchliessen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.butDekoderAnzeigeSchliessen.Location = New System.Drawing.Point(40, 320)
        Me.butDekoderAnzeigeSchliessen.Name = "butDekoderAnzeigeSchliessen"
        Me.butDekoderAnzeigeSchliessen.Size = New System.Drawing.Size(104, 24)
        Me.butDekoderAnzeigeSchliessen.TabIndex = 4
        Me.butDekoderAnzeigeSchliessen.Text = "Übernehmen"
        Me.butDekoderAnzeigeSchliessen.UseVisualStyleBackColor = False
        '
        'ckbDekoderAnzeigeFehlerPositionKreis
        '
        Me.ckbDekoderAnzeigeFehlerPositionKreis.AutoSize = True
        Me.ckbDekoderAnzeigeFehlerPositionKreis.ForeColor = System.Drawing.Color.DarkRed
        Me.ckbDekoderAnzeigeFehlerPositionKreis.Location = New System.Drawing.Point(8, 88)
        Me.ckbDekoderAnzeigeFehlerPositionKreis.Name = "ckbDekoderAnzeigeFehlerPositionKreis"
        Me.ckbDekoderAnzeigeFehlerPositionKreis.Size = New System.Drawing.Size(150, 20)
        Me.ckbDekoderAnzeigeFehlerPositionKreis.TabIndex = 3
        Me.ckbDekoderAnzeigeFehlerPositionKreis.Text = "Fehler-Position Kreis"
        Me.ckbDekoderAnzeigeFehlerPositionKreis.UseVisualStyleBackColor = True
        '
        'lblDekoderAnzeige
        '
        Me.lblDekoderAnzeige.AutoSize = True
        Me.lblDekoderAnzeige.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblDekoderAnzeige.Location = New System.Drawing.Point(8, 8)
        Me.lblDekoderAnzeige.Name = "lblDekoderAnzeige"
        Me.lblDekoderAnzeige.Size = New System.Drawing.Size(129, 16)
        Me.lblDekoderAnzeige.TabIndex = 2
        Me.lblDekoderAnzeige.Text = "Dekoder-Anzeige"
        '
        'ckbDekoderAnzeigeNummer
        '
        Me.ckbDekoderAnzeigeNummer.AutoSize = True
        Me.ckbDekoderAnzeigeNummer.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckbDekoderAnzeigeNummer.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(64, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ckbDekoderAnzeigeNummer.Location = New System.Drawing.Point(8, 168)
        Me.ckbDekoderAnzeigeNummer.Name = "ckbDekoderAnzeigeNummer"
        Me.ckbDekoderAnzeigeNummer.Size = New System.Drawing.Size(121, 20)
        Me.ckbDekoderAnzeigeNummer.TabIndex = 1
        Me.ckbDekoderAnzeigeNummer.Text = "Nummer zeigen"
        Me.ckbDekoderAnzeigeNummer.UseVisualStyleBackColor = True
        '
        'ckbDekoderAnzeigeGutePositionKreis
        '
        Me.ckbDekoderAnzeigeGutePositionKreis.AutoSize = True
        Me.ckbDekoderAnzeigeGutePositionKreis.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.ckbDekoderAnzeigeGutePositionKreis.ForeColor = System.Drawing.Color.DarkGreen
        Me.ckbDekoderAnzeigeGutePositionKreis.Location = New System.Drawing.Point(8, 32)
        Me.ckbDekoderAnzeigeGutePositionKreis.Name = "ckbDekoderAnzeigeGutePositionKreis"
        Me.ckbDekoderAnzeigeGutePositionKreis.Size = New System.Drawing.Size(139, 20)
        Me.ckbDekoderAnzeigeGutePositionKreis.TabIndex = 0
        Me.ckbDekoderAnzeigeGutePositionKreis.Text = "Gute Position Kreis"
        Me.ckbDekoderAnzeigeGutePositionKreis.UseVisualStyleBackColor = True
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Location = New System.Drawing.Point(65, 572)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(100, 50)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 0
        Me.PictureBox1.TabStop = False
        '
        'cmbGrundSaite
        '
        Me.cmbGrundSaite.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmbGrundSaite.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbGrundSaite.FormattingEnabled = True
        Me.cmbGrundSaite.Items.AddRange(New Object() {"A", "B", "C", "Cis", "D", "Dis", "E", "F", "Fis", "G", "Gis", "H"})
        Me.cmbGrundSaite.Location = New System.Drawing.Point(8, 32)
        Me.cmbGrundSaite.MaxDropDownItems = 12
        Me.cmbGrundSaite.Name = "cmbGrundSaite"
        Me.cmbGrundSaite.Size = New System.Drawing.Size(48, 24)
        Me.cmbGrundSaite.TabIndex = 9
        Me.cmbGrundSaite.Visible = False
        '
        'cmbInstrument
        '
        Me.cmbInstrument.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmbInstrument.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbInstrument.FormattingEnabled = True
        Me.cmbInstrument.Location = New System.Drawing.Point(56, 32)
        Me.cmbInstrument.MaxDropDownItems = 9
        Me.cmbInstrument.Name = "cmbInstrument"
        Me.cmbInstrument.Size = New System.Drawing.Size(224, 24)
        Me.cmbInstrument.TabIndex = 8
        Me.cmbInstrument.Visible = False
        '
        'cmbAkkordZeichen
        '
        Me.cmbAkkordZeichen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmbAkkordZeichen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAkkordZeichen.FormattingEnabled = True
        Me.cmbAkkordZeichen.Items.AddRange(New Object() {"    0: Bass", "106: Akk-Bogen", "109: x (moll)", "  42: * (Akkord)", "  50: Bass Schlag 2", "  51: Bass Schlag 3", "  52: Bass Schlag 4", "  53: Bass Schl. 1+4", "  54: Bass Schl. 1+5"})
        Me.cmbAkkordZeichen.Location = New System.Drawing.Point(504, 32)
        Me.cmbAkkordZeichen.MaxDropDownItems = 10
        Me.cmbAkkordZeichen.Name = "cmbAkkordZeichen"
        Me.cmbAkkordZeichen.Size = New System.Drawing.Size(140, 24)
        Me.cmbAkkordZeichen.TabIndex = 7
        Me.cmbAkkordZeichen.Text = "Akk-Zeichen"
        Me.cmbAkkordZeichen.Visible = False
        '
        'cmbAkkordBuchstaben
        '
        Me.cmbAkkordBuchstaben.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmbAkkordBuchstaben.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAkkordBuchstaben.FormattingEnabled = True
        Me.cmbAkkordBuchstaben.Items.AddRange(New Object() {"A", "B", "C", "D", "Es", "E", "F", "G", "H"})
        Me.cmbAkkordBuchstaben.Location = New System.Drawing.Point(360, 32)
        Me.cmbAkkordBuchstaben.MaxDropDownItems = 12
        Me.cmbAkkordBuchstaben.Name = "cmbAkkordBuchstaben"
        Me.cmbAkkordBuchstaben.Size = New System.Drawing.Size(96, 24)
        Me.cmbAkkordBuchstaben.TabIndex = 5
        Me.cmbAkkordBuchstaben.Text = "Akk-Buchst."
        Me.cmbAkkordBuchstaben.Visible = False
        '
        'cmbAkkordZiffern
        '
        Me.cmbAkkordZiffern.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmbAkkordZiffern.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbAkkordZiffern.FormattingEnabled = True
        Me.cmbAkkordZiffern.ItemHeight = 16
        Me.cmbAkkordZiffern.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10", "11", "12"})
        Me.cmbAkkordZiffern.Location = New System.Drawing.Point(416, 32)
        Me.cmbAkkordZiffern.MaxDropDownItems = 12
        Me.cmbAkkordZiffern.Name = "cmbAkkordZiffern"
        Me.cmbAkkordZiffern.Size = New System.Drawing.Size(88, 24)
        Me.cmbAkkordZiffern.TabIndex = 4
        Me.cmbAkkordZiffern.Text = "Akk-Ziffern"
        Me.cmbAkkordZiffern.Visible = False
        '
        'cmbZeichen
        '
        Me.cmbZeichen.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmbZeichen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbZeichen.FormattingEnabled = True
        Me.cmbZeichen.IntegralHeight = False
        Me.cmbZeichen.Items.AddRange(New Object() {"  51: (3) Triole", "101: Bindebogen", "104: Wiederhol-Zeichen vorne", "105: Wiederhol-Zeichen hinten", "121: 1. Schluss", "122: 2. Schluss", "111: Teil-Nr. 1 (Grundsaite)", "112: Teil-Nr. 2", "113: Teil-Nr. 3", "114: Teil-Nr. 4"})
        Me.cmbZeichen.Location = New System.Drawing.Point(576, 32)
        Me.cmbZeichen.MaxDropDownItems = 10
        Me.cmbZeichen.Name = "cmbZeichen"
        Me.cmbZeichen.Size = New System.Drawing.Size(208, 24)
        Me.cmbZeichen.TabIndex = 3
        Me.cmbZeichen.Text = "Zeichen wählen"
        Me.cmbZeichen.Visible = False
        '
        'cmbPausen
        '
        Me.cmbPausen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmbPausen.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbPausen.FormattingEnabled = True
        Me.cmbPausen.Items.AddRange(New Object() {"  2: 1/16 Pause", "  4: Achtel Pause", "  8: Viertel Pause", "16: Halbe Pause", "32: Ganze Pause"})
        Me.cmbPausen.Location = New System.Drawing.Point(552, 32)
        Me.cmbPausen.Name = "cmbPausen"
        Me.cmbPausen.Size = New System.Drawing.Size(136, 24)
        Me.cmbPausen.TabIndex = 2
        Me.cmbPausen.Text = "Pause wählen"
        Me.cmbPausen.Visible = False
        '
        'cmbNoten
        '
        Me.cmbNoten.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.cmbNoten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.cmbNoten.FormattingEnabled = True
        Me.cmbNoten.Items.AddRange(New Object() {"  2: 1/16 Note", "  3: 1/16 Note punktiert", "  4: Achtel Note", "  6: Achtel Note punktiert", "  8: Viertel Note", "12: Viertel Note punktiert", "16: Halbe Note", "24: Halbe Note punktiert", "32: Ganze Note", "", "32: Lange Note 4 Schläge", "40: Lange Note 5 Schläge", "48: Lange Note 6 Schläge", "56: Lange Note 7 Schläge", "64: Lange Note 8 Schläge", "", "16: Lange Note 4/2 Schl.", "20: Lange Note 5/2 Schl.", "24: Lange Note 6/2 Schl.", "28: Lange Note 7/2 Schl.", "32: Lange Note 8/2 Schl."})
        Me.cmbNoten.Location = New System.Drawing.Point(280, 32)
        Me.cmbNoten.MaxDropDownItems = 21
        Me.cmbNoten.Name = "cmbNoten"
        Me.cmbNoten.Size = New System.Drawing.Size(180, 24)
        Me.cmbNoten.TabIndex = 1
        Me.cmbNoten.Text = "Note wählen"
        Me.cmbNoten.Visible = False
        '
        'OpenFileDialogBild
        '
        Me.OpenFileDialogBild.FileName = " "
        '
        'HScrollBar1
        '
        Me.HScrollBar1.LargeChange = 1
        Me.HScrollBar1.Location = New System.Drawing.Point(456, 736)
        Me.HScrollBar1.Maximum = 20
        Me.HScrollBar1.Name = "HScrollBar1"
        Me.HScrollBar1.Size = New System.Drawing.Size(144, 24)
        Me.HScrollBar1.TabIndex = 2
        '
        'VScrollBar1
        '
        Me.VScrollBar1.LargeChange = 1
        Me.VScrollBar1.Location = New System.Drawing.Point(1080, 336)
        Me.VScrollBar1.Maximum = 4
        Me.VScrollBar1.Name = "VScrollBar1"
        Me.VScrollBar1.Size = New System.Drawing.Size(24, 249)
        Me.VScrollBar1.TabIndex = 3
        '
        'lblTest
        '
        Me.lblTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTest.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTest.Location = New System.Drawing.Point(648, 736)
        Me.lblTest.Name = "lblTest"
        Me.lblTest.Size = New System.Drawing.Size(424, 24)
        Me.lblTest.TabIndex = 4
        Me.lblTest.Text = "Test"
        Me.lblTest.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        Me.lblTest.Visible = False
        '
        'tmrBedienung
        '
        Me.tmrBedienung.Enabled = True
        '
        'lblDekDatei
        '
        Me.lblDekDatei.BackColor = System.Drawing.Color.White
        Me.lblDekDatei.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDekDatei.Location = New System.Drawing.Point(64, 736)
        Me.lblDekDatei.Name = "lblDekDatei"
        Me.lblDekDatei.Size = New System.Drawing.Size(376, 32)
        Me.lblDekDatei.TabIndex = 10
        Me.lblDekDatei.Text = "Dateiname"
        Me.lblDekDatei.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblDateiText
        '
        Me.lblDateiText.Location = New System.Drawing.Point(8, 736)
        Me.lblDateiText.Name = "lblDateiText"
        Me.lblDateiText.Size = New System.Drawing.Size(48, 32)
        Me.lblDateiText.TabIndex = 11
        Me.lblDateiText.Text = "Datei"
        Me.lblDateiText.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'tmrBlinken
        '
        Me.tmrBlinken.Interval = 500
        '
        'lblTaktart
        '
        Me.lblTaktart.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTaktart.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTaktart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTaktart.Location = New System.Drawing.Point(792, 32)
        Me.lblTaktart.Name = "lblTaktart"
        Me.lblTaktart.Size = New System.Drawing.Size(160, 24)
        Me.lblTaktart.TabIndex = 12
        Me.lblTaktart.Text = "Taktart"
        Me.lblTaktart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'lblTonart
        '
        Me.lblTonart.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblTonart.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTonart.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblTonart.Location = New System.Drawing.Point(960, 32)
        Me.lblTonart.Name = "lblTonart"
        Me.lblTonart.Size = New System.Drawing.Size(136, 24)
        Me.lblTonart.TabIndex = 13
        Me.lblTonart.Text = "Tonart"
        Me.lblTonart.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'frmZitherblattDekoder
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1115, 775)
        Me.Controls.Add(Me.lblTonart)
        Me.Controls.Add(Me.lblTaktart)
        Me.Controls.Add(Me.lblDateiText)
        Me.Controls.Add(Me.lblDekDatei)
        Me.Controls.Add(Me.cmbAkkordBuchstaben)
        Me.Controls.Add(Me.cmbAkkordZeichen)
        Me.Controls.Add(Me.cmbGrundSaite)
        Me.Controls.Add(Me.lblTest)
        Me.Controls.Add(Me.cmbAkkordZiffern)
        Me.Controls.Add(Me.cmbInstrument)
        Me.Controls.Add(Me.cmbPausen)
        Me.Controls.Add(Me.cmbZeichen)
        Me.Controls.Add(Me.VScrollBar1)
        Me.Controls.Add(Me.HScrollBar1)
        Me.Controls.Add(Me.cmbNoten)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "frmZitherblattDekoder"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zitherblatt-Dekoder"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.panDekoderAnzeige.ResumeLayout(False)
        Me.panDekoderAnzeige.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

End Class
