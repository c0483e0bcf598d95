Partial Class ZitherScanner
    Inherits System.Windows.Forms.Form

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim Resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(ZitherScanner))
        Me.OpenFileDialog1 = New System.Windows.Forms.OpenFileDialog()
        Me.MenuStrip1 = New System.Windows.Forms.MenuStrip()
        Me.mnuDatei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiÖffnenNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator1 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDateiStimme1Lesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuDateiStimme2Lesen = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator6 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuDateiBeenden = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUntersuchen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUntersuchenStoppunktSetzen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUntersuchenNotenLinienSuchen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUntersuchenNotenLinienEntfernen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUntersuchenMusterVergleich = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuUntersuchenAusgabeOhneDekodierung = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabe = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeNotenDatei = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabNotenDatenZeilen123 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator3 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAusgabNotenDatenZeilen1234 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabNotenDatenZeilen135 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabNotenDatenZeilen246 = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator4 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAusgabNotenDatenZeilen1245 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabNotenDatenZeilen147 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabNotenDatenZeilen258 = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeZeilenBereich = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeAkkordLage = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeAkkordLageOben = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeAkkordLageObenKursiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeAkkordLageUnten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeAkkordLageUntenKursiv = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator7 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAusgabeAkkordLageBassNoten = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator8 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAusgabeAkkordLageKeine = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeNotenTyp = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeNotenTypNormal = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeNotenTypChorNoten = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator5 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAusgabeMusterNeu = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeMusterNeuRand = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuAusgabeMusterDaten = New System.Windows.Forms.ToolStripMenuItem()
        Me.ToolStripSeparator2 = New System.Windows.Forms.ToolStripSeparator()
        Me.mnuAusgabeAbbrechen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestAnzeige = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestAnzeigeNotenLinien = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestAnzeigeMusterVergleich = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestAnzeigeProbelauf = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestAnzeigeNoteDaten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestAnzeigeAkkorde = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestAnzeigeLinienMarkierenEin = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuTestAnzeigeLinienMarkierenAus = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeiten = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenStimmenReduzieren = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenZusammenfügen = New System.Windows.Forms.ToolStripMenuItem()
        Me.mnuBearbeitenAkkordeLöschen = New System.Windows.Forms.ToolStripMenuItem()
        Me.PictureBox1 = New System.Windows.Forms.PictureBox()
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.gbxSchwellWert = New System.Windows.Forms.GroupBox()
        Me.butSWBild = New System.Windows.Forms.Button()
        Me.hscSchwellWert = New System.Windows.Forms.HScrollBar()
        Me.lblSchwellWert = New System.Windows.Forms.Label()
        Me.vscBild = New System.Windows.Forms.VScrollBar()
        Me.gbxBildInfo = New System.Windows.Forms.GroupBox()
        Me.lblBildInfo = New System.Windows.Forms.Label()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.butAbbruch = New System.Windows.Forms.Button()
        Me.hscBild = New System.Windows.Forms.HScrollBar()
        Me.gbxLupe = New System.Windows.Forms.GroupBox()
        Me.optLupeOriginal = New System.Windows.Forms.RadioButton()
        Me.optLupeMal4 = New System.Windows.Forms.RadioButton()
        Me.optLupeMal6 = New System.Windows.Forms.RadioButton()
        Me.optLupeMal2 = New System.Windows.Forms.RadioButton()
        Me.optLupeMal1 = New System.Windows.Forms.RadioButton()
        Me.lblTest = New System.Windows.Forms.Label()
        Me.butNeuZeichnen = New System.Windows.Forms.Button()
        Me.panTestGrafik = New System.Windows.Forms.Panel()
        Me.ckbAkkorde = New System.Windows.Forms.CheckBox()
        Me.ckbRahmen = New System.Windows.Forms.CheckBox()
        Me.ckbKreise = New System.Windows.Forms.CheckBox()
        Me.ckbTextFelderMarkieren = New System.Windows.Forms.CheckBox()
        Me.chbHalsMarkieren = New System.Windows.Forms.CheckBox()
        Me.ckbOhneMarkierung = New System.Windows.Forms.CheckBox()
        Me.ckbBeschriftung = New System.Windows.Forms.CheckBox()
        Me.butMarkierenNeu = New System.Windows.Forms.Button()
        Me.lblMarkieren = New System.Windows.Forms.Label()
        Me.chbTaktStrichMarkieren = New System.Windows.Forms.CheckBox()
        Me.chbDivZeichenMarkieren = New System.Windows.Forms.CheckBox()
        Me.chbTaktartMarkieren = New System.Windows.Forms.CheckBox()
        Me.chbTonartMarkieren = New System.Windows.Forms.CheckBox()
        Me.chbVorzeichenMarkieren = New System.Windows.Forms.CheckBox()
        Me.chbPausenMarkieren = New System.Windows.Forms.CheckBox()
        Me.chbNotenMarkieren = New System.Windows.Forms.CheckBox()
        Me.chbMusterZeichnen = New System.Windows.Forms.CheckBox()
        Me.chbNotenLinienAnfang = New System.Windows.Forms.CheckBox()
        Me.butTestGrafikOk = New System.Windows.Forms.Button()
        Me.tbxZeilenWahlVon = New System.Windows.Forms.TextBox()
        Me.lblSuchgenauigkeit = New System.Windows.Forms.Label()
        Me.tbxSuchGenauigkeit = New System.Windows.Forms.TextBox()
        Me.lblSuchBreite = New System.Windows.Forms.Label()
        Me.tbxSuchbreite = New System.Windows.Forms.TextBox()
        Me.OpenFileDialog2 = New System.Windows.Forms.OpenFileDialog()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
        Me.gbxAnzeige = New System.Windows.Forms.GroupBox()
        Me.KorrFaktorSuchenText = New System.Windows.Forms.Label()
        Me.tbxKorrFaktorSuchen = New System.Windows.Forms.TextBox()
        Me.lblFaktorGrobText = New System.Windows.Forms.Label()
        Me.tbxSuchFaktor = New System.Windows.Forms.TextBox()
        Me.tbxZeilenWahlBis = New System.Windows.Forms.TextBox()
        Me.lblZeilenBisText = New System.Windows.Forms.Label()
        Me.lblZeilenWahlVonText = New System.Windows.Forms.Label()
        Me.gbxZeilenBereich = New System.Windows.Forms.GroupBox()
        Me.gbxSuchParameter = New System.Windows.Forms.GroupBox()
        Me.ckbSuchbreiteFix = New System.Windows.Forms.CheckBox()
        Me.gbxBildInfoNeu = New System.Windows.Forms.GroupBox()
        Me.lblBildInfoNeu = New System.Windows.Forms.Label()
        Me.gbxDekoderInfo = New System.Windows.Forms.GroupBox()
        Me.lblDekoderInfo = New System.Windows.Forms.Label()
        Me.lblFortSchritt = New System.Windows.Forms.Label()
        Me.MenuStrip1.SuspendLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.gbxSchwellWert.SuspendLayout()
        Me.gbxBildInfo.SuspendLayout()
        Me.gbxLupe.SuspendLayout()
        Me.panTestGrafik.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.gbxAnzeige.SuspendLayout()
        Me.gbxZeilenBereich.SuspendLayout()
        Me.gbxSuchParameter.SuspendLayout()
        Me.gbxBildInfoNeu.SuspendLayout()
        Me.gbxDekoderInfo.SuspendLayout()
        Me.SuspendLayout()
        '
        'OpenFileDialog1
        '
        Me.OpenFileDialog1.FileName = "OpenFileDialog1"
        '
        'MenuStrip1
        '
        Me.MenuStrip1.Items.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDatei, Me.mnuUntersuchen, Me.mnuAusgabe, Me.mnuTestAnzeige, Me.mnuBearbeiten})
        Me.MenuStrip1.Location = New System.Drawing.Point(0, 0)
        Me.MenuStrip1.Name = "MenuStrip1"
        Me.MenuStrip1.Size = New System.Drawing.Size(1408, 24)
        Me.MenuStrip1.TabIndex = 0
        Me.MenuStrip1.Text = "MenuStrip1"
        '
        'mnuDatei
        '
        Me.mnuDatei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuDateiÖffnenNeu, Me.ToolStripSeparator1, Me.mnuDateiStimme1Lesen, Me.mnuDateiStimme2Lesen, Me.ToolStripSeparator6, Me.mnuDateiBeenden})
        Me.mnuDatei.Name = "mnuDatei"
        Me.mnuDatei.Size = New System.Drawing.Size(46, 20)
        Me.mnuDatei.Text = "Datei"
        '
        'mnuDateiÖffnenNeu
        '
        Me.mnuDateiÖffnenNeu.Name = "mnuDateiÖffnenNeu"
        Me.mnuDateiÖffnenNeu.Size = New System.Drawing.Size(190, 22)
        Me.mnuDateiÖffnenNeu.Text = "Öffnen Notenblatt"
        '
        'ToolStripSeparator1
        '
        Me.ToolStripSeparator1.Name = "ToolStripSeparator1"
        Me.ToolStripSeparator1.Size = New System.Drawing.Size(187, 6)
        '
        'mnuDateiStimme1Lesen
        '
        Me.mnuDateiStimme1Lesen.Name = "mnuDateiStimme1Lesen"
        Me.mnuDateiStimme1Lesen.Size = New System.Drawing.Size(190, 22)
        Me.mnuDateiStimme1Lesen.Text = "Noten Stimme 1 lesen"
        '
        'mnuDateiStimme2Lesen
        '
        Me.mnuDateiStimme2Lesen.Name = "mnuDateiStimme2Lesen"
        Me.mnuDateiStimme2Lesen.Size = New System.Drawing.Size(190, 22)
        Me.mnuDateiStimme2Lesen.Text = "Noten Stimme 2 lesen"
        '
        'ToolStripSeparator6
        '
        Me.ToolStripSeparator6.Name = "ToolStripSeparator6"
        Me.ToolStripSeparator6.Size = New System.Drawing.Size(187, 6)
        '
        'mnuDateiBeenden
        '
        Me.mnuDateiBeenden.Name = "mnuDateiBeenden"
        Me.mnuDateiBeenden.Size = New System.Drawing.Size(190, 22)
        Me.mnuDateiBeenden.Text = "Beenden"
        '
        'mnuUntersuchen
        '
        Me.mnuUntersuchen.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuUntersuchenStoppunktSetzen, Me.mnuUntersuchenNotenLinienSuchen, Me.mnuUntersuchenNotenLinienEntfernen, Me.mnuUntersuchenMusterVergleich, Me.mnuUntersuchenAusgabeOhneDekodierung})
        Me.mnuUntersuchen.Name = "mnuUntersuchen"
        Me.mnuUntersuchen.Size = New System.Drawing.Size(86, 20)
        Me.mnuUntersuchen.Text = "Untersuchen"
        '
        'mnuUntersuchenStoppunktSetzen
        '
        Me.mnuUntersuchenStoppunktSetzen.Name = "mnuUntersuchenStoppunktSetzen"
        Me.mnuUntersuchenStoppunktSetzen.Size = New System.Drawing.Size(254, 22)
        Me.mnuUntersuchenStoppunktSetzen.Text = "Stoppunkt (im MusterSuchen aus)"
        '
        'mnuUntersuchenNotenLinienSuchen
        '
        Me.mnuUntersuchenNotenLinienSuchen.Name = "mnuUntersuchenNotenLinienSuchen"
        Me.mnuUntersuchenNotenLinienSuchen.Size = New System.Drawing.Size(254, 22)
        Me.mnuUntersuchenNotenLinienSuchen.Text = "Notenlinien suchen"
        '
        'mnuUntersuchenNotenLinienEntfernen
        '
        Me.mnuUntersuchenNotenLinienEntfernen.Name = "mnuUntersuchenNotenLinienEntfernen"
        Me.mnuUntersuchenNotenLinienEntfernen.Size = New System.Drawing.Size(254, 22)
        Me.mnuUntersuchenNotenLinienEntfernen.Text = "NotenLinien entfernen"
        '
        'mnuUntersuchenMusterVergleich
        '
        Me.mnuUntersuchenMusterVergleich.Name = "mnuUntersuchenMusterVergleich"
        Me.mnuUntersuchenMusterVergleich.Size = New System.Drawing.Size(254, 22)
        Me.mnuUntersuchenMusterVergleich.Text = "Muster-Vergleich"
        '
        'mnuUntersuchenAusgabeOhneDekodierung
        '
        Me.mnuUntersuchenAusgabeOhneDekodierung.Enabled = False
        Me.mnuUntersuchenAusgabeOhneDekodierung.Name = "mnuUntersuchenAusgabeOhneDekodierung"
        Me.mnuUntersuchenAusgabeOhneDekodierung.Size = New System.Drawing.Size(254, 22)
        Me.mnuUntersuchenAusgabeOhneDekodierung.Text = "Ausgabe ohne Dekodierung"
        '
        'mnuAusgabe
        '
        Me.mnuAusgabe.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAusgabeNotenDatei, Me.mnuAusgabeZeilenBereich, Me.mnuAusgabeAkkordLage, Me.mnuAusgabeNotenTyp, Me.ToolStripSeparator5, Me.mnuAusgabeMusterNeu, Me.mnuAusgabeMusterNeuRand, Me.mnuAusgabeMusterDaten, Me.ToolStripSeparator2, Me.mnuAusgabeAbbrechen})
        Me.mnuAusgabe.Name = "mnuAusgabe"
        Me.mnuAusgabe.Size = New System.Drawing.Size(65, 20)
        Me.mnuAusgabe.Text = "Ausgabe"
        '
        'mnuAusgabeNotenDatei
        '
        Me.mnuAusgabeNotenDatei.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAusgabNotenDatenZeilen123, Me.ToolStripSeparator3, Me.mnuAusgabNotenDatenZeilen1234, Me.mnuAusgabNotenDatenZeilen135, Me.mnuAusgabNotenDatenZeilen246, Me.ToolStripSeparator4, Me.mnuAusgabNotenDatenZeilen1245, Me.mnuAusgabNotenDatenZeilen147, Me.mnuAusgabNotenDatenZeilen258})
        Me.mnuAusgabeNotenDatei.Name = "mnuAusgabeNotenDatei"
        Me.mnuAusgabeNotenDatei.Size = New System.Drawing.Size(158, 22)
        Me.mnuAusgabeNotenDatei.Text = "Datei    Zeilen"
        '
        'mnuAusgabNotenDatenZeilen123
        '
        Me.mnuAusgabNotenDatenZeilen123.Name = "mnuAusgabNotenDatenZeilen123"
        Me.mnuAusgabNotenDatenZeilen123.Size = New System.Drawing.Size(125, 22)
        Me.mnuAusgabNotenDatenZeilen123.Text = "1-2-3-"
        '
        'ToolStripSeparator3
        '
        Me.ToolStripSeparator3.Name = "ToolStripSeparator3"
        Me.ToolStripSeparator3.Size = New System.Drawing.Size(122, 6)
        '
        'mnuAusgabNotenDatenZeilen1234
        '
        Me.mnuAusgabNotenDatenZeilen1234.Name = "mnuAusgabNotenDatenZeilen1234"
        Me.mnuAusgabNotenDatenZeilen1234.Size = New System.Drawing.Size(125, 22)
        Me.mnuAusgabNotenDatenZeilen1234.Text = "12-34-56-"
        '
        'mnuAusgabNotenDatenZeilen135
        '
        Me.mnuAusgabNotenDatenZeilen135.Name = "mnuAusgabNotenDatenZeilen135"
        Me.mnuAusgabNotenDatenZeilen135.Size = New System.Drawing.Size(125, 22)
        Me.mnuAusgabNotenDatenZeilen135.Text = "1-3-5-"
        '
        'mnuAusgabNotenDatenZeilen246
        '
        Me.mnuAusgabNotenDatenZeilen246.Name = "mnuAusgabNotenDatenZeilen246"
        Me.mnuAusgabNotenDatenZeilen246.Size = New System.Drawing.Size(125, 22)
        Me.mnuAusgabNotenDatenZeilen246.Text = "2-4-6-"
        '
        'ToolStripSeparator4
        '
        Me.ToolStripSeparator4.Name = "ToolStripSeparator4"
        Me.ToolStripSeparator4.Size = New System.Drawing.Size(122, 6)
        '
        'mnuAusgabNotenDatenZeilen1245
        '
        Me.mnuAusgabNotenDatenZeilen1245.Name = "mnuAusgabNotenDatenZeilen1245"
        Me.mnuAusgabNotenDatenZeilen1245.Size = New System.Drawing.Size(125, 22)
        Me.mnuAusgabNotenDatenZeilen1245.Text = "12-45-78-"
        '
        'mnuAusgabNotenDatenZeilen147
        '
        Me.mnuAusgabNotenDatenZeilen147.Name = "mnuAusgabNotenDatenZeilen147"
        Me.mnuAusgabNotenDatenZeilen147.Size = New System.Drawing.Size(125, 22)
        Me.mnuAusgabNotenDatenZeilen147.Text = "1-4-7-"
        '
        'mnuAusgabNotenDatenZeilen258
        '
        Me.mnuAusgabNotenDatenZeilen258.Name = "mnuAusgabNotenDatenZeilen258"
        Me.mnuAusgabNotenDatenZeilen258.Size = New System.Drawing.Size(125, 22)
        Me.mnuAusgabNotenDatenZeilen258.Text = "2-5-8-"
        '
        'mnuAusgabeZeilenBereich
        '
        Me.mnuAusgabeZeilenBereich.Name = "mnuAusgabeZeilenBereich"
        Me.mnuAusgabeZeilenBereich.Size = New System.Drawing.Size(158, 22)
        Me.mnuAusgabeZeilenBereich.Text = "Zeilen-Bereich"
        '
        'mnuAusgabeAkkordLage
        '
        Me.mnuAusgabeAkkordLage.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAusgabeAkkordLageOben, Me.mnuAusgabeAkkordLageObenKursiv, Me.mnuAusgabeAkkordLageUnten, Me.mnuAusgabeAkkordLageUntenKursiv, Me.ToolStripSeparator7, Me.mnuAusgabeAkkordLageBassNoten, Me.ToolStripSeparator8, Me.mnuAusgabeAkkordLageKeine})
        Me.mnuAusgabeAkkordLage.Name = "mnuAusgabeAkkordLage"
        Me.mnuAusgabeAkkordLage.Size = New System.Drawing.Size(158, 22)
        Me.mnuAusgabeAkkordLage.Text = "Akkord Lage"
        '
        'mnuAusgabeAkkordLageOben
        '
        Me.mnuAusgabeAkkordLageOben.Name = "mnuAusgabeAkkordLageOben"
        Me.mnuAusgabeAkkordLageOben.Size = New System.Drawing.Size(150, 22)
        Me.mnuAusgabeAkkordLageOben.Text = "Oben"
        '
        'mnuAusgabeAkkordLageObenKursiv
        '
        Me.mnuAusgabeAkkordLageObenKursiv.Name = "mnuAusgabeAkkordLageObenKursiv"
        Me.mnuAusgabeAkkordLageObenKursiv.Size = New System.Drawing.Size(150, 22)
        Me.mnuAusgabeAkkordLageObenKursiv.Text = "Oben kursiv"
        '
        'mnuAusgabeAkkordLageUnten
        '
        Me.mnuAusgabeAkkordLageUnten.Name = "mnuAusgabeAkkordLageUnten"
        Me.mnuAusgabeAkkordLageUnten.Size = New System.Drawing.Size(150, 22)
        Me.mnuAusgabeAkkordLageUnten.Text = "Unten"
        '
        'mnuAusgabeAkkordLageUntenKursiv
        '
        Me.mnuAusgabeAkkordLageUntenKursiv.Name = "mnuAusgabeAkkordLageUntenKursiv"
        Me.mnuAusgabeAkkordLageUntenKursiv.Size = New System.Drawing.Size(150, 22)
        Me.mnuAusgabeAkkordLageUntenKursiv.Text = "Unten kursiv"
        '
        'ToolStripSeparator7
        '
        Me.ToolStripSeparator7.Name = "ToolStripSeparator7"
        Me.ToolStripSeparator7.Size = New System.Drawing.Size(147, 6)
        '
        'mnuAusgabeAkkordLageBassNoten
        '
        Me.mnuAusgabeAkkordLageBassNoten.Name = "mnuAusgabeAkkordLageBassNoten"
        Me.mnuAusgabeAkkordLageBassNoten.Size = New System.Drawing.Size(150, 22)
        Me.mnuAusgabeAkkordLageBassNoten.Text = "Bassnoten"
        '
        'ToolStripSeparator8
        '
        Me.ToolStripSeparator8.Name = "ToolStripSeparator8"
        Me.ToolStripSeparator8.Size = New System.Drawing.Size(147, 6)
        '
        'mnuAusgabeAkkordLageKeine
        '
        Me.mnuAusgabeAkkordLageKeine.Name = "mnuAusgabeAkkordLageKeine"
        Me.mnuAusgabeAkkordLageKeine.Size = New System.Drawing.Size(150, 22)
        Me.mnuAusgabeAkkordLageKeine.Text = "Keine Akkorde"
        '
        'mnuAusgabeNotenTyp
        '
        Me.mnuAusgabeNotenTyp.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuAusgabeNotenTypNormal, Me.mnuAusgabeNotenTypChorNoten})
        Me.mnuAusgabeNotenTyp.Name = "mnuAusgabeNotenTyp"
        Me.mnuAusgabeNotenTyp.Size = New System.Drawing.Size(158, 22)
        Me.mnuAusgabeNotenTyp.Text = "Noten-Typ"
        '
        'mnuAusgabeNotenTypNormal
        '
        Me.mnuAusgabeNotenTypNormal.Name = "mnuAusgabeNotenTypNormal"
        Me.mnuAusgabeNotenTypNormal.Size = New System.Drawing.Size(138, 22)
        Me.mnuAusgabeNotenTypNormal.Text = "Normal"
        '
        'mnuAusgabeNotenTypChorNoten
        '
        Me.mnuAusgabeNotenTypChorNoten.Name = "mnuAusgabeNotenTypChorNoten"
        Me.mnuAusgabeNotenTypChorNoten.Size = New System.Drawing.Size(138, 22)
        Me.mnuAusgabeNotenTypChorNoten.Text = "Chor-Noten"
        '
        'ToolStripSeparator5
        '
        Me.ToolStripSeparator5.Name = "ToolStripSeparator5"
        Me.ToolStripSeparator5.Size = New System.Drawing.Size(155, 6)
        '
        'mnuAusgabeMusterNeu
        '
        Me.mnuAusgabeMusterNeu.Name = "mnuAusgabeMusterNeu"
        Me.mnuAusgabeMusterNeu.Size = New System.Drawing.Size(158, 22)
        Me.mnuAusgabeMusterNeu.Text = "Muster Standart"
        '
        'mnuAusgabeMusterNeuRand
        '
        Me.mnuAusgabeMusterNeuRand.Name = "mnuAusgabeMusterNeuRand"
        Me.mnuAusgabeMusterNeuRand.Size = New System.Drawing.Size(158, 22)
        Me.mnuAusgabeMusterNeuRand.Text = "Muster Rand"
        '
        'mnuAusgabeMusterDaten
        '
        Me.mnuAusgabeMusterDaten.Name = "mnuAusgabeMusterDaten"
        Me.mnuAusgabeMusterDaten.Size = New System.Drawing.Size(158, 22)
        Me.mnuAusgabeMusterDaten.Text = "Muster Daten"
        '
        'ToolStripSeparator2
        '
        Me.ToolStripSeparator2.Name = "ToolStripSeparator2"
        Me.ToolStripSeparator2.Size = New System.Drawing.Size(155, 6)
        '
        'mnuAusgabeAbbrechen
        '
        Me.mnuAusgabeAbbrechen.Name = "mnuAusgabeAbbrechen"
        Me.mnuAusgabeAbbrechen.Size = New System.Drawing.Size(158, 22)
        Me.mnuAusgabeAbbrechen.Text = "Abbrechen"
        '
        'mnuTestAnzeige
        '
        Me.mnuTestAnzeige.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuTestAnzeigeNotenLinien, Me.mnuTestAnzeigeMusterVergleich, Me.mnuTestAnzeigeProbelauf, Me.mnuTestAnzeigeNoteDaten, Me.mnuTestAnzeigeAkkorde, Me.mnuTestAnzeigeLinienMarkierenEin, Me.mnuTestAnzeigeLinienMarkierenAus})
        Me.mnuTestAnzeige.Name = "mnuTestAnzeige"
        Me.mnuTestAnzeige.Size = New System.Drawing.Size(86, 20)
        Me.mnuTestAnzeige.Text = "Test-Anzeige"
        '
        'mnuTestAnzeigeNotenLinien
        '
        Me.mnuTestAnzeigeNotenLinien.Name = "mnuTestAnzeigeNotenLinien"
        Me.mnuTestAnzeigeNotenLinien.Size = New System.Drawing.Size(185, 22)
        Me.mnuTestAnzeigeNotenLinien.Text = "Noten-Linien"
        '
        'mnuTestAnzeigeMusterVergleich
        '
        Me.mnuTestAnzeigeMusterVergleich.Name = "mnuTestAnzeigeMusterVergleich"
        Me.mnuTestAnzeigeMusterVergleich.Size = New System.Drawing.Size(185, 22)
        Me.mnuTestAnzeigeMusterVergleich.Text = "Muster-Vergleich"
        '
        'mnuTestAnzeigeProbelauf
        '
        Me.mnuTestAnzeigeProbelauf.Name = "mnuTestAnzeigeProbelauf"
        Me.mnuTestAnzeigeProbelauf.Size = New System.Drawing.Size(185, 22)
        Me.mnuTestAnzeigeProbelauf.Text = "Probelauf-Daten"
        '
        'mnuTestAnzeigeNoteDaten
        '
        Me.mnuTestAnzeigeNoteDaten.Name = "mnuTestAnzeigeNoteDaten"
        Me.mnuTestAnzeigeNoteDaten.Size = New System.Drawing.Size(185, 22)
        Me.mnuTestAnzeigeNoteDaten.Text = "Noten-Daten"
        '
        'mnuTestAnzeigeAkkorde
        '
        Me.mnuTestAnzeigeAkkorde.Name = "mnuTestAnzeigeAkkorde"
        Me.mnuTestAnzeigeAkkorde.Size = New System.Drawing.Size(185, 22)
        Me.mnuTestAnzeigeAkkorde.Text = "Akkord-Daten"
        '
        'mnuTestAnzeigeLinienMarkierenEin
        '
        Me.mnuTestAnzeigeLinienMarkierenEin.Name = "mnuTestAnzeigeLinienMarkierenEin"
        Me.mnuTestAnzeigeLinienMarkierenEin.Size = New System.Drawing.Size(185, 22)
        Me.mnuTestAnzeigeLinienMarkierenEin.Text = "Linien markieren Ein"
        '
        'mnuTestAnzeigeLinienMarkierenAus
        '
        Me.mnuTestAnzeigeLinienMarkierenAus.Name = "mnuTestAnzeigeLinienMarkierenAus"
        Me.mnuTestAnzeigeLinienMarkierenAus.Size = New System.Drawing.Size(185, 22)
        Me.mnuTestAnzeigeLinienMarkierenAus.Text = "Linien markieren Aus"
        '
        'mnuBearbeiten
        '
        Me.mnuBearbeiten.DropDownItems.AddRange(New System.Windows.Forms.ToolStripItem() {Me.mnuBearbeitenStimmenReduzieren, Me.mnuBearbeitenZusammenfügen, Me.mnuBearbeitenAkkordeLöschen})
        Me.mnuBearbeiten.Name = "mnuBearbeiten"
        Me.mnuBearbeiten.Size = New System.Drawing.Size(75, 20)
        Me.mnuBearbeiten.Text = "Bearbeiten"
        '
        'mnuBearbeitenStimmenReduzieren
        '
        Me.mnuBearbeitenStimmenReduzieren.Name = "mnuBearbeitenStimmenReduzieren"
        Me.mnuBearbeitenStimmenReduzieren.Size = New System.Drawing.Size(216, 22)
        Me.mnuBearbeitenStimmenReduzieren.Text = "Stimmen  Reduzieren"
        '
        'mnuBearbeitenZusammenfügen
        '
        Me.mnuBearbeitenZusammenfügen.Name = "mnuBearbeitenZusammenfügen"
        Me.mnuBearbeitenZusammenfügen.Size = New System.Drawing.Size(216, 22)
        Me.mnuBearbeitenZusammenfügen.Text = "Stimmen Zusammenfügen"
        '
        'mnuBearbeitenAkkordeLöschen
        '
        Me.mnuBearbeitenAkkordeLöschen.Name = "mnuBearbeitenAkkordeLöschen"
        Me.mnuBearbeitenAkkordeLöschen.Size = New System.Drawing.Size(216, 22)
        Me.mnuBearbeitenAkkordeLöschen.Text = "Akkorde Löschen"
        '
        'PictureBox1
        '
        Me.PictureBox1.BackColor = System.Drawing.Color.White
        Me.PictureBox1.Location = New System.Drawing.Point(8, 8)
        Me.PictureBox1.Name = "PictureBox1"
        Me.PictureBox1.Size = New System.Drawing.Size(104, 96)
        Me.PictureBox1.SizeMode = System.Windows.Forms.PictureBoxSizeMode.AutoSize
        Me.PictureBox1.TabIndex = 1
        Me.PictureBox1.TabStop = False
        '
        'lblInfo
        '
        Me.lblInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblInfo.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblInfo.Location = New System.Drawing.Point(1136, 472)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(248, 64)
        Me.lblInfo.TabIndex = 2
        Me.lblInfo.Text = "--> Info"
        '
        'gbxSchwellWert
        '
        Me.gbxSchwellWert.BackColor = System.Drawing.SystemColors.Control
        Me.gbxSchwellWert.Controls.Add(Me.butSWBild)
        Me.gbxSchwellWert.Controls.Add(Me.hscSchwellWert)
        Me.gbxSchwellWert.Controls.Add(Me.lblSchwellWert)
        Me.gbxSchwellWert.Location = New System.Drawing.Point(1152, 208)
        Me.gbxSchwellWert.Name = "gbxSchwellWert"
        Me.gbxSchwellWert.Size = New System.Drawing.Size(136, 160)
        Me.gbxSchwellWert.TabIndex = 4
        Me.gbxSchwellWert.TabStop = False
        Me.gbxSchwellWert.Text = "Schwellwert  (255=weisser)  (0=schwärzer)"
        '
        'butSWBild
        '
        Me.butSWBild.Location = New System.Drawing.Point(16, 128)
        Me.butSWBild.Name = "butSWBild"
        Me.butSWBild.Size = New System.Drawing.Size(112, 24)
        Me.butSWBild.TabIndex = 6
        Me.butSWBild.Text = "s/w Bild rechnen"
        Me.butSWBild.UseVisualStyleBackColor = True
        '
        'hscSchwellWert
        '
        Me.hscSchwellWert.LargeChange = 5
        Me.hscSchwellWert.Location = New System.Drawing.Point(24, 88)
        Me.hscSchwellWert.Maximum = 255
        Me.hscSchwellWert.Name = "hscSchwellWert"
        Me.hscSchwellWert.Size = New System.Drawing.Size(96, 24)
        Me.hscSchwellWert.SmallChange = 5
        Me.hscSchwellWert.TabIndex = 1
        Me.hscSchwellWert.Value = 4
        '
        'lblSchwellWert
        '
        Me.lblSchwellWert.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblSchwellWert.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSchwellWert.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSchwellWert.Location = New System.Drawing.Point(48, 56)
        Me.lblSchwellWert.Name = "lblSchwellWert"
        Me.lblSchwellWert.Size = New System.Drawing.Size(40, 24)
        Me.lblSchwellWert.TabIndex = 0
        Me.lblSchwellWert.Text = "70"
        Me.lblSchwellWert.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'vscBild
        '
        Me.vscBild.LargeChange = 1
        Me.vscBild.Location = New System.Drawing.Point(1120, 224)
        Me.vscBild.Maximum = 2
        Me.vscBild.Name = "vscBild"
        Me.vscBild.Size = New System.Drawing.Size(24, 128)
        Me.vscBild.TabIndex = 6
        '
        'gbxBildInfo
        '
        Me.gbxBildInfo.Controls.Add(Me.lblBildInfo)
        Me.gbxBildInfo.Location = New System.Drawing.Point(1120, 32)
        Me.gbxBildInfo.Name = "gbxBildInfo"
        Me.gbxBildInfo.Size = New System.Drawing.Size(168, 176)
        Me.gbxBildInfo.TabIndex = 7
        Me.gbxBildInfo.TabStop = False
        Me.gbxBildInfo.Text = "Bild-Info"
        '
        'lblBildInfo
        '
        Me.lblBildInfo.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblBildInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBildInfo.Location = New System.Drawing.Point(8, 16)
        Me.lblBildInfo.Name = "lblBildInfo"
        Me.lblBildInfo.Size = New System.Drawing.Size(152, 152)
        Me.lblBildInfo.TabIndex = 0
        Me.lblBildInfo.Text = "Bild-Info"
        '
        'Timer1
        '
        Me.Timer1.Interval = 300
        '
        'butAbbruch
        '
        Me.butAbbruch.Location = New System.Drawing.Point(1296, 440)
        Me.butAbbruch.Name = "butAbbruch"
        Me.butAbbruch.Size = New System.Drawing.Size(104, 24)
        Me.butAbbruch.TabIndex = 8
        Me.butAbbruch.Text = "Abbruch"
        Me.butAbbruch.UseVisualStyleBackColor = True
        '
        'hscBild
        '
        Me.hscBild.LargeChange = 1
        Me.hscBild.Location = New System.Drawing.Point(320, 592)
        Me.hscBild.Maximum = 3
        Me.hscBild.Name = "hscBild"
        Me.hscBild.Size = New System.Drawing.Size(168, 24)
        Me.hscBild.TabIndex = 9
        Me.hscBild.Value = 1
        '
        'gbxLupe
        '
        Me.gbxLupe.Controls.Add(Me.optLupeOriginal)
        Me.gbxLupe.Controls.Add(Me.optLupeMal4)
        Me.gbxLupe.Controls.Add(Me.optLupeMal6)
        Me.gbxLupe.Controls.Add(Me.optLupeMal2)
        Me.gbxLupe.Controls.Add(Me.optLupeMal1)
        Me.gbxLupe.Location = New System.Drawing.Point(1120, 368)
        Me.gbxLupe.Name = "gbxLupe"
        Me.gbxLupe.Size = New System.Drawing.Size(168, 72)
        Me.gbxLupe.TabIndex = 10
        Me.gbxLupe.TabStop = False
        Me.gbxLupe.Text = "Lupe"
        '
        'optLupeOriginal
        '
        Me.optLupeOriginal.AutoSize = True
        Me.optLupeOriginal.Location = New System.Drawing.Point(96, 32)
        Me.optLupeOriginal.Name = "optLupeOriginal"
        Me.optLupeOriginal.Size = New System.Drawing.Size(68, 19)
        Me.optLupeOriginal.TabIndex = 4
        Me.optLupeOriginal.Text = "Original"
        Me.optLupeOriginal.UseVisualStyleBackColor = True
        '
        'optLupeMal4
        '
        Me.optLupeMal4.Location = New System.Drawing.Point(8, 40)
        Me.optLupeMal4.Name = "optLupeMal4"
        Me.optLupeMal4.Size = New System.Drawing.Size(40, 24)
        Me.optLupeMal4.TabIndex = 3
        Me.optLupeMal4.Text = "x4"
        Me.optLupeMal4.UseVisualStyleBackColor = True
        '
        'optLupeMal6
        '
        Me.optLupeMal6.Location = New System.Drawing.Point(56, 40)
        Me.optLupeMal6.Name = "optLupeMal6"
        Me.optLupeMal6.Size = New System.Drawing.Size(38, 24)
        Me.optLupeMal6.TabIndex = 2
        Me.optLupeMal6.Text = "x6"
        Me.optLupeMal6.UseVisualStyleBackColor = True
        '
        'optLupeMal2
        '
        Me.optLupeMal2.Location = New System.Drawing.Point(56, 16)
        Me.optLupeMal2.Name = "optLupeMal2"
        Me.optLupeMal2.Size = New System.Drawing.Size(40, 24)
        Me.optLupeMal2.TabIndex = 1
        Me.optLupeMal2.Text = "x2"
        Me.optLupeMal2.UseVisualStyleBackColor = True
        '
        'optLupeMal1
        '
        Me.optLupeMal1.Location = New System.Drawing.Point(8, 16)
        Me.optLupeMal1.Name = "optLupeMal1"
        Me.optLupeMal1.Size = New System.Drawing.Size(40, 24)
        Me.optLupeMal1.TabIndex = 0
        Me.optLupeMal1.Text = "x1"
        Me.optLupeMal1.UseVisualStyleBackColor = True
        '
        'lblTest
        '
        Me.lblTest.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblTest.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblTest.Location = New System.Drawing.Point(1136, 544)
        Me.lblTest.Name = "lblTest"
        Me.lblTest.Size = New System.Drawing.Size(248, 112)
        Me.lblTest.TabIndex = 11
        Me.lblTest.Text = " --> Test-Anzeige"
        '
        'butNeuZeichnen
        '
        Me.butNeuZeichnen.Location = New System.Drawing.Point(1160, 440)
        Me.butNeuZeichnen.Name = "butNeuZeichnen"
        Me.butNeuZeichnen.Size = New System.Drawing.Size(104, 24)
        Me.butNeuZeichnen.TabIndex = 15
        Me.butNeuZeichnen.Text = "Neu zeichnen"
        Me.butNeuZeichnen.UseVisualStyleBackColor = True
        '
        'panTestGrafik
        '
        Me.panTestGrafik.BackColor = System.Drawing.SystemColors.GradientInactiveCaption
        Me.panTestGrafik.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.panTestGrafik.Controls.Add(Me.ckbAkkorde)
        Me.panTestGrafik.Controls.Add(Me.ckbRahmen)
        Me.panTestGrafik.Controls.Add(Me.ckbKreise)
        Me.panTestGrafik.Controls.Add(Me.ckbTextFelderMarkieren)
        Me.panTestGrafik.Controls.Add(Me.chbHalsMarkieren)
        Me.panTestGrafik.Controls.Add(Me.ckbOhneMarkierung)
        Me.panTestGrafik.Controls.Add(Me.ckbBeschriftung)
        Me.panTestGrafik.Controls.Add(Me.butMarkierenNeu)
        Me.panTestGrafik.Controls.Add(Me.lblMarkieren)
        Me.panTestGrafik.Controls.Add(Me.chbTaktStrichMarkieren)
        Me.panTestGrafik.Controls.Add(Me.chbDivZeichenMarkieren)
        Me.panTestGrafik.Controls.Add(Me.chbTaktartMarkieren)
        Me.panTestGrafik.Controls.Add(Me.chbTonartMarkieren)
        Me.panTestGrafik.Controls.Add(Me.chbVorzeichenMarkieren)
        Me.panTestGrafik.Controls.Add(Me.chbPausenMarkieren)
        Me.panTestGrafik.Controls.Add(Me.chbNotenMarkieren)
        Me.panTestGrafik.Location = New System.Drawing.Point(1296, 32)
        Me.panTestGrafik.Name = "panTestGrafik"
        Me.panTestGrafik.Size = New System.Drawing.Size(104, 400)
        Me.panTestGrafik.TabIndex = 16
        '
        'ckbAkkorde
        '
        Me.ckbAkkorde.AutoSize = True
        Me.ckbAkkorde.Location = New System.Drawing.Point(8, 336)
        Me.ckbAkkorde.Name = "ckbAkkorde"
        Me.ckbAkkorde.Size = New System.Drawing.Size(70, 19)
        Me.ckbAkkorde.TabIndex = 19
        Me.ckbAkkorde.Text = "Akkorde"
        Me.ckbAkkorde.UseVisualStyleBackColor = True
        '
        'ckbRahmen
        '
        Me.ckbRahmen.AutoSize = True
        Me.ckbRahmen.Location = New System.Drawing.Point(8, 312)
        Me.ckbRahmen.Name = "ckbRahmen"
        Me.ckbRahmen.Size = New System.Drawing.Size(74, 19)
        Me.ckbRahmen.TabIndex = 18
        Me.ckbRahmen.Text = "Rahmen"
        Me.ckbRahmen.UseVisualStyleBackColor = True
        '
        'ckbKreise
        '
        Me.ckbKreise.AutoSize = True
        Me.ckbKreise.Location = New System.Drawing.Point(8, 288)
        Me.ckbKreise.Name = "ckbKreise"
        Me.ckbKreise.Size = New System.Drawing.Size(61, 19)
        Me.ckbKreise.TabIndex = 17
        Me.ckbKreise.Text = "Kreise"
        Me.ckbKreise.UseVisualStyleBackColor = True
        '
        'ckbTextFelderMarkieren
        '
        Me.ckbTextFelderMarkieren.AutoSize = True
        Me.ckbTextFelderMarkieren.Location = New System.Drawing.Point(8, 264)
        Me.ckbTextFelderMarkieren.Name = "ckbTextFelderMarkieren"
        Me.ckbTextFelderMarkieren.Size = New System.Drawing.Size(80, 19)
        Me.ckbTextFelderMarkieren.TabIndex = 16
        Me.ckbTextFelderMarkieren.Text = "Textfelder"
        Me.ckbTextFelderMarkieren.UseVisualStyleBackColor = True
        '
        'chbHalsMarkieren
        '
        Me.chbHalsMarkieren.AutoSize = True
        Me.chbHalsMarkieren.Location = New System.Drawing.Point(8, 48)
        Me.chbHalsMarkieren.Name = "chbHalsMarkieren"
        Me.chbHalsMarkieren.Size = New System.Drawing.Size(85, 19)
        Me.chbHalsMarkieren.TabIndex = 15
        Me.chbHalsMarkieren.Text = "Hals/Punkt"
        Me.chbHalsMarkieren.UseVisualStyleBackColor = True
        '
        'ckbOhneMarkierung
        '
        Me.ckbOhneMarkierung.AutoSize = True
        Me.ckbOhneMarkierung.Location = New System.Drawing.Point(8, 240)
        Me.ckbOhneMarkierung.Name = "ckbOhneMarkierung"
        Me.ckbOhneMarkierung.Size = New System.Drawing.Size(88, 19)
        Me.ckbOhneMarkierung.TabIndex = 14
        Me.ckbOhneMarkierung.Text = "ohne Mark."
        Me.ckbOhneMarkierung.UseVisualStyleBackColor = True
        '
        'ckbBeschriftung
        '
        Me.ckbBeschriftung.AutoSize = True
        Me.ckbBeschriftung.Location = New System.Drawing.Point(8, 216)
        Me.ckbBeschriftung.Name = "ckbBeschriftung"
        Me.ckbBeschriftung.Size = New System.Drawing.Size(94, 19)
        Me.ckbBeschriftung.TabIndex = 13
        Me.ckbBeschriftung.Text = "Beschriftung"
        Me.ckbBeschriftung.UseVisualStyleBackColor = True
        '
        'butMarkierenNeu
        '
        Me.butMarkierenNeu.BackColor = System.Drawing.Color.WhiteSmoke
        Me.butMarkierenNeu.Location = New System.Drawing.Point(0, 368)
        Me.butMarkierenNeu.Name = "butMarkierenNeu"
        Me.butMarkierenNeu.Size = New System.Drawing.Size(104, 24)
        Me.butMarkierenNeu.TabIndex = 12
        Me.butMarkierenNeu.Text = "Neu markieren"
        Me.butMarkierenNeu.UseVisualStyleBackColor = False
        '
        'lblMarkieren
        '
        Me.lblMarkieren.AutoSize = True
        Me.lblMarkieren.Location = New System.Drawing.Point(16, 0)
        Me.lblMarkieren.Name = "lblMarkieren"
        Me.lblMarkieren.Size = New System.Drawing.Size(63, 15)
        Me.lblMarkieren.TabIndex = 11
        Me.lblMarkieren.Text = "Markieren"
        '
        'chbTaktStrichMarkieren
        '
        Me.chbTaktStrichMarkieren.AutoSize = True
        Me.chbTaktStrichMarkieren.Location = New System.Drawing.Point(8, 168)
        Me.chbTaktStrichMarkieren.Name = "chbTaktStrichMarkieren"
        Me.chbTaktStrichMarkieren.Size = New System.Drawing.Size(78, 19)
        Me.chbTaktStrichMarkieren.TabIndex = 10
        Me.chbTaktStrichMarkieren.Text = "Taktstrich"
        Me.chbTaktStrichMarkieren.UseVisualStyleBackColor = True
        '
        'chbDivZeichenMarkieren
        '
        Me.chbDivZeichenMarkieren.AutoSize = True
        Me.chbDivZeichenMarkieren.Location = New System.Drawing.Point(8, 192)
        Me.chbDivZeichenMarkieren.Name = "chbDivZeichenMarkieren"
        Me.chbDivZeichenMarkieren.Size = New System.Drawing.Size(91, 19)
        Me.chbDivZeichenMarkieren.TabIndex = 6
        Me.chbDivZeichenMarkieren.Text = "div. Zeichen"
        Me.chbDivZeichenMarkieren.UseVisualStyleBackColor = True
        '
        'chbTaktartMarkieren
        '
        Me.chbTaktartMarkieren.AutoSize = True
        Me.chbTaktartMarkieren.Location = New System.Drawing.Point(8, 144)
        Me.chbTaktartMarkieren.Name = "chbTaktartMarkieren"
        Me.chbTaktartMarkieren.Size = New System.Drawing.Size(63, 19)
        Me.chbTaktartMarkieren.TabIndex = 5
        Me.chbTaktartMarkieren.Text = "Taktart"
        Me.chbTaktartMarkieren.UseVisualStyleBackColor = True
        '
        'chbTonartMarkieren
        '
        Me.chbTonartMarkieren.AutoSize = True
        Me.chbTonartMarkieren.Location = New System.Drawing.Point(8, 120)
        Me.chbTonartMarkieren.Name = "chbTonartMarkieren"
        Me.chbTonartMarkieren.Size = New System.Drawing.Size(61, 19)
        Me.chbTonartMarkieren.TabIndex = 4
        Me.chbTonartMarkieren.Text = "Tonart"
        Me.chbTonartMarkieren.UseVisualStyleBackColor = True
        '
        'chbVorzeichenMarkieren
        '
        Me.chbVorzeichenMarkieren.AutoSize = True
        Me.chbVorzeichenMarkieren.Location = New System.Drawing.Point(8, 96)
        Me.chbVorzeichenMarkieren.Name = "chbVorzeichenMarkieren"
        Me.chbVorzeichenMarkieren.Size = New System.Drawing.Size(87, 19)
        Me.chbVorzeichenMarkieren.TabIndex = 3
        Me.chbVorzeichenMarkieren.Text = "Vorzeichen"
        Me.chbVorzeichenMarkieren.UseVisualStyleBackColor = True
        '
        'chbPausenMarkieren
        '
        Me.chbPausenMarkieren.AutoSize = True
        Me.chbPausenMarkieren.Location = New System.Drawing.Point(8, 72)
        Me.chbPausenMarkieren.Name = "chbPausenMarkieren"
        Me.chbPausenMarkieren.Size = New System.Drawing.Size(68, 19)
        Me.chbPausenMarkieren.TabIndex = 2
        Me.chbPausenMarkieren.Text = "Pausen"
        Me.chbPausenMarkieren.UseVisualStyleBackColor = True
        '
        'chbNotenMarkieren
        '
        Me.chbNotenMarkieren.AutoSize = True
        Me.chbNotenMarkieren.Location = New System.Drawing.Point(8, 24)
        Me.chbNotenMarkieren.Name = "chbNotenMarkieren"
        Me.chbNotenMarkieren.Size = New System.Drawing.Size(59, 19)
        Me.chbNotenMarkieren.TabIndex = 1
        Me.chbNotenMarkieren.Text = "Noten"
        Me.chbNotenMarkieren.UseVisualStyleBackColor = True
        '
        'chbMusterZeichnen
        '
        Me.chbMusterZeichnen.AutoSize = True
        Me.chbMusterZeichnen.Location = New System.Drawing.Point(8, 16)
        Me.chbMusterZeichnen.Name = "chbMusterZeichnen"
        Me.chbMusterZeichnen.Size = New System.Drawing.Size(117, 19)
        Me.chbMusterZeichnen.TabIndex = 12
        Me.chbMusterZeichnen.Text = "Muster zeichnen"
        Me.chbMusterZeichnen.UseVisualStyleBackColor = True
        '
        'chbNotenLinienAnfang
        '
        Me.chbNotenLinienAnfang.AutoSize = True
        Me.chbNotenLinienAnfang.Location = New System.Drawing.Point(8, 40)
        Me.chbNotenLinienAnfang.Name = "chbNotenLinienAnfang"
        Me.chbNotenLinienAnfang.Size = New System.Drawing.Size(131, 19)
        Me.chbNotenLinienAnfang.TabIndex = 11
        Me.chbNotenLinienAnfang.Text = "Notenlinien-Anfang"
        Me.chbNotenLinienAnfang.UseVisualStyleBackColor = True
        '
        'butTestGrafikOk
        '
        Me.butTestGrafikOk.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
        Me.butTestGrafikOk.Location = New System.Drawing.Point(152, 24)
        Me.butTestGrafikOk.Name = "butTestGrafikOk"
        Me.butTestGrafikOk.Size = New System.Drawing.Size(32, 27)
        Me.butTestGrafikOk.TabIndex = 0
        Me.butTestGrafikOk.Text = "Ok"
        Me.butTestGrafikOk.UseVisualStyleBackColor = False
        '
        'tbxZeilenWahlVon
        '
        Me.tbxZeilenWahlVon.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tbxZeilenWahlVon.Location = New System.Drawing.Point(40, 24)
        Me.tbxZeilenWahlVon.Name = "tbxZeilenWahlVon"
        Me.tbxZeilenWahlVon.Size = New System.Drawing.Size(32, 21)
        Me.tbxZeilenWahlVon.TabIndex = 17
        Me.tbxZeilenWahlVon.Text = "0"
        Me.tbxZeilenWahlVon.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblSuchgenauigkeit
        '
        Me.lblSuchgenauigkeit.AutoSize = True
        Me.lblSuchgenauigkeit.Location = New System.Drawing.Point(96, 16)
        Me.lblSuchgenauigkeit.Name = "lblSuchgenauigkeit"
        Me.lblSuchgenauigkeit.Size = New System.Drawing.Size(119, 15)
        Me.lblSuchgenauigkeit.TabIndex = 19
        Me.lblSuchgenauigkeit.Text = "Such-Genauigkeit %"
        '
        'tbxSuchGenauigkeit
        '
        Me.tbxSuchGenauigkeit.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tbxSuchGenauigkeit.Location = New System.Drawing.Point(144, 32)
        Me.tbxSuchGenauigkeit.Name = "tbxSuchGenauigkeit"
        Me.tbxSuchGenauigkeit.Size = New System.Drawing.Size(40, 21)
        Me.tbxSuchGenauigkeit.TabIndex = 20
        Me.tbxSuchGenauigkeit.Text = "0"
        Me.tbxSuchGenauigkeit.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblSuchBreite
        '
        Me.lblSuchBreite.AutoSize = True
        Me.lblSuchBreite.Location = New System.Drawing.Point(16, 16)
        Me.lblSuchBreite.Name = "lblSuchBreite"
        Me.lblSuchBreite.Size = New System.Drawing.Size(66, 15)
        Me.lblSuchBreite.TabIndex = 21
        Me.lblSuchBreite.Text = "Suchbreite"
        '
        'tbxSuchbreite
        '
        Me.tbxSuchbreite.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.tbxSuchbreite.Location = New System.Drawing.Point(16, 32)
        Me.tbxSuchbreite.Name = "tbxSuchbreite"
        Me.tbxSuchbreite.Size = New System.Drawing.Size(40, 21)
        Me.tbxSuchbreite.TabIndex = 22
        Me.tbxSuchbreite.Text = "0"
        Me.tbxSuchbreite.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'OpenFileDialog2
        '
        Me.OpenFileDialog2.FileName = "OpenFileDialog2"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.WhiteSmoke
        Me.Panel1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.Panel1.Controls.Add(Me.PictureBox1)
        Me.Panel1.Location = New System.Drawing.Point(16, 32)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(1096, 552)
        Me.Panel1.TabIndex = 23
        '
        'ProgressBar1
        '
        Me.ProgressBar1.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.ProgressBar1.ForeColor = System.Drawing.Color.FromArgb(CType(CType(0, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.ProgressBar1.Location = New System.Drawing.Point(448, 0)
        Me.ProgressBar1.Name = "ProgressBar1"
        Me.ProgressBar1.Size = New System.Drawing.Size(216, 23)
        Me.ProgressBar1.Style = System.Windows.Forms.ProgressBarStyle.Continuous
        Me.ProgressBar1.TabIndex = 24
        Me.ProgressBar1.Visible = False
        '
        'gbxAnzeige
        '
        Me.gbxAnzeige.Controls.Add(Me.chbMusterZeichnen)
        Me.gbxAnzeige.Controls.Add(Me.butTestGrafikOk)
        Me.gbxAnzeige.Controls.Add(Me.chbNotenLinienAnfang)
        Me.gbxAnzeige.Location = New System.Drawing.Point(920, 584)
        Me.gbxAnzeige.Name = "gbxAnzeige"
        Me.gbxAnzeige.Size = New System.Drawing.Size(198, 64)
        Me.gbxAnzeige.TabIndex = 25
        Me.gbxAnzeige.TabStop = False
        Me.gbxAnzeige.Text = "Anzeige"
        '
        'KorrFaktorSuchenText
        '
        Me.KorrFaktorSuchenText.AutoSize = True
        Me.KorrFaktorSuchenText.Location = New System.Drawing.Point(288, 16)
        Me.KorrFaktorSuchenText.Name = "KorrFaktorSuchenText"
        Me.KorrFaktorSuchenText.Size = New System.Drawing.Size(106, 15)
        Me.KorrFaktorSuchenText.TabIndex = 26
        Me.KorrFaktorSuchenText.Text = "KorrFaktorSuchen"
        '
        'tbxKorrFaktorSuchen
        '
        Me.tbxKorrFaktorSuchen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tbxKorrFaktorSuchen.Location = New System.Drawing.Point(328, 32)
        Me.tbxKorrFaktorSuchen.Name = "tbxKorrFaktorSuchen"
        Me.tbxKorrFaktorSuchen.Size = New System.Drawing.Size(40, 21)
        Me.tbxKorrFaktorSuchen.TabIndex = 27
        Me.tbxKorrFaktorSuchen.Text = "0"
        Me.tbxKorrFaktorSuchen.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblFaktorGrobText
        '
        Me.lblFaktorGrobText.AutoSize = True
        Me.lblFaktorGrobText.Location = New System.Drawing.Point(216, 16)
        Me.lblFaktorGrobText.Name = "lblFaktorGrobText"
        Me.lblFaktorGrobText.Size = New System.Drawing.Size(73, 15)
        Me.lblFaktorGrobText.TabIndex = 28
        Me.lblFaktorGrobText.Text = "Such-Faktor"
        '
        'tbxSuchFaktor
        '
        Me.tbxSuchFaktor.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tbxSuchFaktor.Location = New System.Drawing.Point(240, 32)
        Me.tbxSuchFaktor.Name = "tbxSuchFaktor"
        Me.tbxSuchFaktor.Size = New System.Drawing.Size(40, 21)
        Me.tbxSuchFaktor.TabIndex = 29
        Me.tbxSuchFaktor.Text = "0"
        Me.tbxSuchFaktor.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'tbxZeilenWahlBis
        '
        Me.tbxZeilenWahlBis.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.tbxZeilenWahlBis.Location = New System.Drawing.Point(128, 24)
        Me.tbxZeilenWahlBis.Name = "tbxZeilenWahlBis"
        Me.tbxZeilenWahlBis.Size = New System.Drawing.Size(32, 21)
        Me.tbxZeilenWahlBis.TabIndex = 30
        Me.tbxZeilenWahlBis.Text = "0"
        Me.tbxZeilenWahlBis.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblZeilenBisText
        '
        Me.lblZeilenBisText.AutoSize = True
        Me.lblZeilenBisText.Location = New System.Drawing.Point(96, 24)
        Me.lblZeilenBisText.Name = "lblZeilenBisText"
        Me.lblZeilenBisText.Size = New System.Drawing.Size(24, 15)
        Me.lblZeilenBisText.TabIndex = 31
        Me.lblZeilenBisText.Text = "Bis"
        Me.lblZeilenBisText.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'lblZeilenWahlVonText
        '
        Me.lblZeilenWahlVonText.AutoSize = True
        Me.lblZeilenWahlVonText.Location = New System.Drawing.Point(8, 24)
        Me.lblZeilenWahlVonText.Name = "lblZeilenWahlVonText"
        Me.lblZeilenWahlVonText.Size = New System.Drawing.Size(28, 15)
        Me.lblZeilenWahlVonText.TabIndex = 32
        Me.lblZeilenWahlVonText.Text = "Von"
        Me.lblZeilenWahlVonText.TextAlign = System.Drawing.ContentAlignment.TopRight
        '
        'gbxZeilenBereich
        '
        Me.gbxZeilenBereich.Controls.Add(Me.tbxZeilenWahlBis)
        Me.gbxZeilenBereich.Controls.Add(Me.lblZeilenWahlVonText)
        Me.gbxZeilenBereich.Controls.Add(Me.lblZeilenBisText)
        Me.gbxZeilenBereich.Controls.Add(Me.tbxZeilenWahlVon)
        Me.gbxZeilenBereich.Location = New System.Drawing.Point(72, 584)
        Me.gbxZeilenBereich.Name = "gbxZeilenBereich"
        Me.gbxZeilenBereich.Size = New System.Drawing.Size(184, 56)
        Me.gbxZeilenBereich.TabIndex = 33
        Me.gbxZeilenBereich.TabStop = False
        Me.gbxZeilenBereich.Text = "Zeilen-Bereich"
        '
        'gbxSuchParameter
        '
        Me.gbxSuchParameter.Controls.Add(Me.ckbSuchbreiteFix)
        Me.gbxSuchParameter.Controls.Add(Me.tbxSuchFaktor)
        Me.gbxSuchParameter.Controls.Add(Me.lblFaktorGrobText)
        Me.gbxSuchParameter.Controls.Add(Me.tbxKorrFaktorSuchen)
        Me.gbxSuchParameter.Controls.Add(Me.KorrFaktorSuchenText)
        Me.gbxSuchParameter.Controls.Add(Me.tbxSuchbreite)
        Me.gbxSuchParameter.Controls.Add(Me.lblSuchBreite)
        Me.gbxSuchParameter.Controls.Add(Me.tbxSuchGenauigkeit)
        Me.gbxSuchParameter.Controls.Add(Me.lblSuchgenauigkeit)
        Me.gbxSuchParameter.Location = New System.Drawing.Point(514, 586)
        Me.gbxSuchParameter.Name = "gbxSuchParameter"
        Me.gbxSuchParameter.Size = New System.Drawing.Size(398, 62)
        Me.gbxSuchParameter.TabIndex = 34
        Me.gbxSuchParameter.TabStop = False
        Me.gbxSuchParameter.Text = "Such-Parameter"
        '
        'ckbSuchbreiteFix
        '
        Me.ckbSuchbreiteFix.AutoSize = True
        Me.ckbSuchbreiteFix.Location = New System.Drawing.Point(64, 32)
        Me.ckbSuchbreiteFix.Name = "ckbSuchbreiteFix"
        Me.ckbSuchbreiteFix.Size = New System.Drawing.Size(38, 19)
        Me.ckbSuchbreiteFix.TabIndex = 30
        Me.ckbSuchbreiteFix.Text = "fix"
        Me.ckbSuchbreiteFix.UseVisualStyleBackColor = True
        '
        'gbxBildInfoNeu
        '
        Me.gbxBildInfoNeu.Controls.Add(Me.lblBildInfoNeu)
        Me.gbxBildInfoNeu.Location = New System.Drawing.Point(504, 584)
        Me.gbxBildInfoNeu.Name = "gbxBildInfoNeu"
        Me.gbxBildInfoNeu.Size = New System.Drawing.Size(608, 72)
        Me.gbxBildInfoNeu.TabIndex = 2
        Me.gbxBildInfoNeu.TabStop = False
        Me.gbxBildInfoNeu.Text = "Bild-Info"
        Me.gbxBildInfoNeu.Visible = False
        '
        'lblBildInfoNeu
        '
        Me.lblBildInfoNeu.BackColor = System.Drawing.Color.White
        Me.lblBildInfoNeu.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblBildInfoNeu.Location = New System.Drawing.Point(8, 22)
        Me.lblBildInfoNeu.Name = "lblBildInfoNeu"
        Me.lblBildInfoNeu.Size = New System.Drawing.Size(592, 42)
        Me.lblBildInfoNeu.TabIndex = 0
        '
        'gbxDekoderInfo
        '
        Me.gbxDekoderInfo.Controls.Add(Me.lblDekoderInfo)
        Me.gbxDekoderInfo.Location = New System.Drawing.Point(16, 584)
        Me.gbxDekoderInfo.Name = "gbxDekoderInfo"
        Me.gbxDekoderInfo.Size = New System.Drawing.Size(280, 72)
        Me.gbxDekoderInfo.TabIndex = 35
        Me.gbxDekoderInfo.TabStop = False
        Me.gbxDekoderInfo.Text = "Scanner-Info"
        Me.gbxDekoderInfo.Visible = False
        '
        'lblDekoderInfo
        '
        Me.lblDekoderInfo.BackColor = System.Drawing.Color.White
        Me.lblDekoderInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblDekoderInfo.Location = New System.Drawing.Point(8, 22)
        Me.lblDekoderInfo.Name = "lblDekoderInfo"
        Me.lblDekoderInfo.Size = New System.Drawing.Size(264, 42)
        Me.lblDekoderInfo.TabIndex = 0
        '
        'lblFortSchritt
        '
        Me.lblFortSchritt.Location = New System.Drawing.Point(672, 0)
        Me.lblFortSchritt.Name = "lblFortSchritt"
        Me.lblFortSchritt.Size = New System.Drawing.Size(312, 24)
        Me.lblFortSchritt.TabIndex = 36
        Me.lblFortSchritt.Visible = False
        '
        'ZitherScanner
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1408, 664)
        Me.Controls.Add(Me.gbxDekoderInfo)
        Me.Controls.Add(Me.lblFortSchritt)
        Me.Controls.Add(Me.ProgressBar1)
        Me.Controls.Add(Me.Panel1)
        Me.Controls.Add(Me.panTestGrafik)
        Me.Controls.Add(Me.butNeuZeichnen)
        Me.Controls.Add(Me.lblTest)
        Me.Controls.Add(Me.gbxLupe)
        Me.Controls.Add(Me.hscBild)
        Me.Controls.Add(Me.butAbbruch)
        Me.Controls.Add(Me.gbxBildInfo)
        Me.Controls.Add(Me.vscBild)
        Me.Controls.Add(Me.gbxSchwellWert)
        Me.Controls.Add(Me.lblInfo)
        Me.Controls.Add(Me.MenuStrip1)
        Me.Controls.Add(Me.gbxBildInfoNeu)
        Me.Controls.Add(Me.gbxSuchParameter)
        Me.Controls.Add(Me.gbxAnzeige)
        Me.Controls.Add(Me.gbxZeilenBereich)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(Resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MainMenuStrip = Me.MenuStrip1
        Me.MaximizeBox = False
        Me.Name = "ZitherScanner"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zither-Scanner"
        Me.MenuStrip1.ResumeLayout(False)
        Me.MenuStrip1.PerformLayout()
        CType(Me.PictureBox1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.gbxSchwellWert.ResumeLayout(False)
        Me.gbxBildInfo.ResumeLayout(False)
        Me.gbxLupe.ResumeLayout(False)
        Me.gbxLupe.PerformLayout()
        Me.panTestGrafik.ResumeLayout(False)
        Me.panTestGrafik.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.gbxAnzeige.ResumeLayout(False)
        Me.gbxAnzeige.PerformLayout()
        Me.gbxZeilenBereich.ResumeLayout(False)
        Me.gbxZeilenBereich.PerformLayout()
        Me.gbxSuchParameter.ResumeLayout(False)
        Me.gbxSuchParameter.PerformLayout()
        Me.gbxBildInfoNeu.ResumeLayout(False)
        Me.gbxDekoderInfo.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
End Class
