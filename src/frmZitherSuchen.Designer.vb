<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmZitherSuchen
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
    Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZitherSuchen))
    Me.gbxStückDaten = New System.Windows.Forms.GroupBox()
    Me.tbxDatei = New System.Windows.Forms.TextBox()
    Me.lblDatei = New System.Windows.Forms.Label()
    Me.lblStückDatenText = New System.Windows.Forms.Label()
    Me.gbxTakt = New System.Windows.Forms.GroupBox()
    Me.rbt11Takt = New System.Windows.Forms.RadioButton()
    Me.rbt98Takt = New System.Windows.Forms.RadioButton()
    Me.rbt68Takt = New System.Windows.Forms.RadioButton()
    Me.rbt38Takt = New System.Windows.Forms.RadioButton()
    Me.rbt44Takt = New System.Windows.Forms.RadioButton()
    Me.rbt34Takt = New System.Windows.Forms.RadioButton()
    Me.rbt24Takt = New System.Windows.Forms.RadioButton()
    Me.tbxKomponist = New System.Windows.Forms.TextBox()
    Me.lblKomponist = New System.Windows.Forms.Label()
    Me.tbxTitel = New System.Windows.Forms.TextBox()
    Me.lblTitel = New System.Windows.Forms.Label()
    Me.gbxStückInfo = New System.Windows.Forms.GroupBox()
    Me.butAuswahlLöschen = New System.Windows.Forms.Button()
    Me.butTextÜbernehmen = New System.Windows.Forms.Button()
    Me.ProgressBar1 = New System.Windows.Forms.ProgressBar()
    Me.butAnlassBearbeiten = New System.Windows.Forms.Button()
    Me.butRegionBearbeiten = New System.Windows.Forms.Button()
    Me.butLandBearbeiten = New System.Windows.Forms.Button()
    Me.butKategorieBearbeiten = New System.Windows.Forms.Button()
    Me.tbxBearbeiten = New System.Windows.Forms.TextBox()
    Me.CheckedListBoxAnlass = New System.Windows.Forms.CheckedListBox()
    Me.lblAnlass = New System.Windows.Forms.Label()
    Me.lblRegion = New System.Windows.Forms.Label()
    Me.lblLand = New System.Windows.Forms.Label()
    Me.CheckedListBoxRegion = New System.Windows.Forms.CheckedListBox()
    Me.CheckedListBoxLand = New System.Windows.Forms.CheckedListBox()
    Me.CheckedListBoxKategorie = New System.Windows.Forms.CheckedListBox()
    Me.lblKategorie = New System.Windows.Forms.Label()
    Me.butAbbrechen = New System.Windows.Forms.Button()
    Me.butOK = New System.Windows.Forms.Button()
    Me.chkDatumLassen = New System.Windows.Forms.CheckBox()
    Me.CheckedListBoxOrdner = New System.Windows.Forms.CheckedListBox()
    Me.butOrdnerKorrigieren = New System.Windows.Forms.Button()
    Me.gbxOrdnerKorrigieren = New System.Windows.Forms.GroupBox()
    Me.butOrdnerEinlesen = New System.Windows.Forms.Button()
    Me.gbxStückDaten.SuspendLayout()
    Me.gbxTakt.SuspendLayout()
    Me.gbxStückInfo.SuspendLayout()
    Me.gbxOrdnerKorrigieren.SuspendLayout()
    Me.SuspendLayout()
    '
    'gbxStückDaten
    '
    Me.gbxStückDaten.Controls.Add(Me.tbxDatei)
    Me.gbxStückDaten.Controls.Add(Me.lblDatei)
    Me.gbxStückDaten.Controls.Add(Me.lblStückDatenText)
    Me.gbxStückDaten.Controls.Add(Me.gbxTakt)
    Me.gbxStückDaten.Controls.Add(Me.tbxKomponist)
    Me.gbxStückDaten.Controls.Add(Me.lblKomponist)
    Me.gbxStückDaten.Controls.Add(Me.tbxTitel)
    Me.gbxStückDaten.Controls.Add(Me.lblTitel)
    Me.gbxStückDaten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.gbxStückDaten.Location = New System.Drawing.Point(8, 8)
    Me.gbxStückDaten.Name = "gbxStückDaten"
    Me.gbxStückDaten.Size = New System.Drawing.Size(160, 304)
    Me.gbxStückDaten.TabIndex = 0
    Me.gbxStückDaten.TabStop = False
    Me.gbxStückDaten.Text = "Stück-Daten"
    '
    'tbxDatei
    '
    Me.tbxDatei.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.tbxDatei.Location = New System.Drawing.Point(8, 56)
    Me.tbxDatei.Name = "tbxDatei"
    Me.tbxDatei.Size = New System.Drawing.Size(144, 21)
    Me.tbxDatei.TabIndex = 1
    '
    'lblDatei
    '
    Me.lblDatei.AutoSize = True
    Me.lblDatei.Location = New System.Drawing.Point(8, 40)
    Me.lblDatei.Name = "lblDatei"
    Me.lblDatei.Size = New System.Drawing.Size(36, 15)
    Me.lblDatei.TabIndex = 6
    Me.lblDatei.Text = "Datei"
    '
    'lblStückDatenText
    '
    Me.lblStückDatenText.AutoSize = True
    Me.lblStückDatenText.Location = New System.Drawing.Point(8, 17)
    Me.lblStückDatenText.Name = "lblStückDatenText"
    Me.lblStückDatenText.Size = New System.Drawing.Size(88, 15)
    Me.lblStückDatenText.TabIndex = 5
    Me.lblStückDatenText.Text = "(eine Auswahl)"
    '
    'gbxTakt
    '
    Me.gbxTakt.Controls.Add(Me.rbt11Takt)
    Me.gbxTakt.Controls.Add(Me.rbt98Takt)
    Me.gbxTakt.Controls.Add(Me.rbt68Takt)
    Me.gbxTakt.Controls.Add(Me.rbt38Takt)
    Me.gbxTakt.Controls.Add(Me.rbt44Takt)
    Me.gbxTakt.Controls.Add(Me.rbt34Takt)
    Me.gbxTakt.Controls.Add(Me.rbt24Takt)
    Me.gbxTakt.Location = New System.Drawing.Point(8, 176)
    Me.gbxTakt.Name = "gbxTakt"
    Me.gbxTakt.Size = New System.Drawing.Size(144, 120)
    Me.gbxTakt.TabIndex = 4
    Me.gbxTakt.TabStop = False
    Me.gbxTakt.Text = "Takt"
    '
    'rbt11Takt
    '
    Me.rbt11Takt.AutoSize = True
    Me.rbt11Takt.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.rbt11Takt.Location = New System.Drawing.Point(8, 96)
    Me.rbt11Takt.Name = "rbt11Takt"
    Me.rbt11Takt.Size = New System.Drawing.Size(84, 20)
    Me.rbt11Takt.TabIndex = 6
    Me.rbt11Takt.TabStop = True
    Me.rbt11Takt.Text = "1/1 (offen)"
    Me.rbt11Takt.UseVisualStyleBackColor = True
    '
    'rbt98Takt
    '
    Me.rbt98Takt.AutoSize = True
    Me.rbt98Takt.Location = New System.Drawing.Point(88, 72)
    Me.rbt98Takt.Name = "rbt98Takt"
    Me.rbt98Takt.Size = New System.Drawing.Size(42, 19)
    Me.rbt98Takt.TabIndex = 5
    Me.rbt98Takt.TabStop = True
    Me.rbt98Takt.Text = "9/8"
    Me.rbt98Takt.UseVisualStyleBackColor = True
    '
    'rbt68Takt
    '
    Me.rbt68Takt.AutoSize = True
    Me.rbt68Takt.Location = New System.Drawing.Point(88, 48)
    Me.rbt68Takt.Name = "rbt68Takt"
    Me.rbt68Takt.Size = New System.Drawing.Size(42, 19)
    Me.rbt68Takt.TabIndex = 4
    Me.rbt68Takt.TabStop = True
    Me.rbt68Takt.Text = "6/8"
    Me.rbt68Takt.UseVisualStyleBackColor = True
    '
    'rbt38Takt
    '
    Me.rbt38Takt.AutoSize = True
    Me.rbt38Takt.Location = New System.Drawing.Point(88, 24)
    Me.rbt38Takt.Name = "rbt38Takt"
    Me.rbt38Takt.Size = New System.Drawing.Size(42, 19)
    Me.rbt38Takt.TabIndex = 3
    Me.rbt38Takt.TabStop = True
    Me.rbt38Takt.Text = "3/8"
    Me.rbt38Takt.UseVisualStyleBackColor = True
    '
    'rbt44Takt
    '
    Me.rbt44Takt.AutoSize = True
    Me.rbt44Takt.Location = New System.Drawing.Point(8, 72)
    Me.rbt44Takt.Name = "rbt44Takt"
    Me.rbt44Takt.Size = New System.Drawing.Size(42, 19)
    Me.rbt44Takt.TabIndex = 2
    Me.rbt44Takt.TabStop = True
    Me.rbt44Takt.Text = "4/4"
    Me.rbt44Takt.UseVisualStyleBackColor = True
    '
    'rbt34Takt
    '
    Me.rbt34Takt.AutoSize = True
    Me.rbt34Takt.Location = New System.Drawing.Point(8, 48)
    Me.rbt34Takt.Name = "rbt34Takt"
    Me.rbt34Takt.Size = New System.Drawing.Size(42, 19)
    Me.rbt34Takt.TabIndex = 1
    Me.rbt34Takt.TabStop = True
    Me.rbt34Takt.Text = "3/4"
    Me.rbt34Takt.UseVisualStyleBackColor = True
    '
    'rbt24Takt
    '
    Me.rbt24Takt.AutoSize = True
    Me.rbt24Takt.Location = New System.Drawing.Point(8, 24)
    Me.rbt24Takt.Name = "rbt24Takt"
    Me.rbt24Takt.Size = New System.Drawing.Size(42, 19)
    Me.rbt24Takt.TabIndex = 0
    Me.rbt24Takt.TabStop = True
    Me.rbt24Takt.Text = "2/4"
    Me.rbt24Takt.UseVisualStyleBackColor = True
    '
    'tbxKomponist
    '
    Me.tbxKomponist.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.tbxKomponist.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tbxKomponist.Location = New System.Drawing.Point(8, 152)
    Me.tbxKomponist.Name = "tbxKomponist"
    Me.tbxKomponist.Size = New System.Drawing.Size(144, 22)
    Me.tbxKomponist.TabIndex = 3
    '
    'lblKomponist
    '
    Me.lblKomponist.AutoSize = True
    Me.lblKomponist.Location = New System.Drawing.Point(8, 136)
    Me.lblKomponist.Name = "lblKomponist"
    Me.lblKomponist.Size = New System.Drawing.Size(66, 15)
    Me.lblKomponist.TabIndex = 2
    Me.lblKomponist.Text = "Komponist"
    '
    'tbxTitel
    '
    Me.tbxTitel.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
    Me.tbxTitel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tbxTitel.Location = New System.Drawing.Point(8, 104)
    Me.tbxTitel.Name = "tbxTitel"
    Me.tbxTitel.Size = New System.Drawing.Size(144, 22)
    Me.tbxTitel.TabIndex = 2
    '
    'lblTitel
    '
    Me.lblTitel.AutoSize = True
    Me.lblTitel.Location = New System.Drawing.Point(8, 88)
    Me.lblTitel.Name = "lblTitel"
    Me.lblTitel.Size = New System.Drawing.Size(30, 15)
    Me.lblTitel.TabIndex = 0
    Me.lblTitel.Text = "Titel"
    '
    'gbxStückInfo
    '
    Me.gbxStückInfo.Controls.Add(Me.butAuswahlLöschen)
    Me.gbxStückInfo.Controls.Add(Me.butTextÜbernehmen)
    Me.gbxStückInfo.Controls.Add(Me.ProgressBar1)
    Me.gbxStückInfo.Controls.Add(Me.butAnlassBearbeiten)
    Me.gbxStückInfo.Controls.Add(Me.butRegionBearbeiten)
    Me.gbxStückInfo.Controls.Add(Me.butLandBearbeiten)
    Me.gbxStückInfo.Controls.Add(Me.butKategorieBearbeiten)
    Me.gbxStückInfo.Controls.Add(Me.tbxBearbeiten)
    Me.gbxStückInfo.Controls.Add(Me.CheckedListBoxAnlass)
    Me.gbxStückInfo.Controls.Add(Me.lblAnlass)
    Me.gbxStückInfo.Controls.Add(Me.lblRegion)
    Me.gbxStückInfo.Controls.Add(Me.lblLand)
    Me.gbxStückInfo.Controls.Add(Me.CheckedListBoxRegion)
    Me.gbxStückInfo.Controls.Add(Me.CheckedListBoxLand)
    Me.gbxStückInfo.Controls.Add(Me.CheckedListBoxKategorie)
    Me.gbxStückInfo.Controls.Add(Me.lblKategorie)
    Me.gbxStückInfo.Location = New System.Drawing.Point(176, 8)
    Me.gbxStückInfo.Name = "gbxStückInfo"
    Me.gbxStückInfo.Size = New System.Drawing.Size(576, 264)
    Me.gbxStückInfo.TabIndex = 1
    Me.gbxStückInfo.TabStop = False
    Me.gbxStückInfo.Text = "Stück Informationen  (mehrfach Wahl erlaubt)"
    '
    'butAuswahlLöschen
    '
    Me.butAuswahlLöschen.Location = New System.Drawing.Point(144, 200)
    Me.butAuswahlLöschen.Name = "butAuswahlLöschen"
    Me.butAuswahlLöschen.Size = New System.Drawing.Size(136, 24)
    Me.butAuswahlLöschen.TabIndex = 15
    Me.butAuswahlLöschen.Text = "Auswahl löschen"
    Me.butAuswahlLöschen.UseVisualStyleBackColor = True
    '
    'butTextÜbernehmen
    '
    Me.butTextÜbernehmen.Enabled = False
    Me.butTextÜbernehmen.Location = New System.Drawing.Point(296, 224)
    Me.butTextÜbernehmen.Name = "butTextÜbernehmen"
    Me.butTextÜbernehmen.Size = New System.Drawing.Size(128, 24)
    Me.butTextÜbernehmen.TabIndex = 14
    Me.butTextÜbernehmen.Text = "Text Übernehmen"
    Me.butTextÜbernehmen.UseVisualStyleBackColor = True
    '
    'ProgressBar1
    '
    Me.ProgressBar1.Location = New System.Drawing.Point(16, 232)
    Me.ProgressBar1.Name = "ProgressBar1"
    Me.ProgressBar1.Size = New System.Drawing.Size(256, 16)
    Me.ProgressBar1.TabIndex = 13
    '
    'butAnlassBearbeiten
    '
    Me.butAnlassBearbeiten.Location = New System.Drawing.Point(464, 104)
    Me.butAnlassBearbeiten.Name = "butAnlassBearbeiten"
    Me.butAnlassBearbeiten.Size = New System.Drawing.Size(80, 24)
    Me.butAnlassBearbeiten.TabIndex = 12
    Me.butAnlassBearbeiten.Text = "Bearbeiten"
    Me.butAnlassBearbeiten.UseVisualStyleBackColor = True
    '
    'butRegionBearbeiten
    '
    Me.butRegionBearbeiten.Location = New System.Drawing.Point(320, 160)
    Me.butRegionBearbeiten.Name = "butRegionBearbeiten"
    Me.butRegionBearbeiten.Size = New System.Drawing.Size(80, 24)
    Me.butRegionBearbeiten.TabIndex = 11
    Me.butRegionBearbeiten.Text = "Bearbeiten"
    Me.butRegionBearbeiten.UseVisualStyleBackColor = True
    '
    'butLandBearbeiten
    '
    Me.butLandBearbeiten.Location = New System.Drawing.Point(176, 160)
    Me.butLandBearbeiten.Name = "butLandBearbeiten"
    Me.butLandBearbeiten.Size = New System.Drawing.Size(80, 24)
    Me.butLandBearbeiten.TabIndex = 10
    Me.butLandBearbeiten.Text = "Bearbeiten"
    Me.butLandBearbeiten.UseVisualStyleBackColor = True
    '
    'butKategorieBearbeiten
    '
    Me.butKategorieBearbeiten.Location = New System.Drawing.Point(32, 192)
    Me.butKategorieBearbeiten.Name = "butKategorieBearbeiten"
    Me.butKategorieBearbeiten.Size = New System.Drawing.Size(80, 24)
    Me.butKategorieBearbeiten.TabIndex = 9
    Me.butKategorieBearbeiten.Text = "Bearbeiten"
    Me.butKategorieBearbeiten.UseVisualStyleBackColor = True
    '
    'tbxBearbeiten
    '
    Me.tbxBearbeiten.BackColor = System.Drawing.Color.FromArgb(CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(224, Byte), Integer))
    Me.tbxBearbeiten.Enabled = False
    Me.tbxBearbeiten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.tbxBearbeiten.Location = New System.Drawing.Point(432, 136)
    Me.tbxBearbeiten.Multiline = True
    Me.tbxBearbeiten.Name = "tbxBearbeiten"
    Me.tbxBearbeiten.ScrollBars = System.Windows.Forms.ScrollBars.Vertical
    Me.tbxBearbeiten.Size = New System.Drawing.Size(136, 120)
    Me.tbxBearbeiten.TabIndex = 8
    '
    'CheckedListBoxAnlass
    '
    Me.CheckedListBoxAnlass.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CheckedListBoxAnlass.FormattingEnabled = True
    Me.CheckedListBoxAnlass.Items.AddRange(New Object() {"1: Weihnachten", "2:", "3:"})
    Me.CheckedListBoxAnlass.Location = New System.Drawing.Point(440, 48)
    Me.CheckedListBoxAnlass.Name = "CheckedListBoxAnlass"
    Me.CheckedListBoxAnlass.Size = New System.Drawing.Size(128, 55)
    Me.CheckedListBoxAnlass.TabIndex = 7
    '
    'lblAnlass
    '
    Me.lblAnlass.AutoSize = True
    Me.lblAnlass.Location = New System.Drawing.Point(440, 24)
    Me.lblAnlass.Name = "lblAnlass"
    Me.lblAnlass.Size = New System.Drawing.Size(43, 15)
    Me.lblAnlass.TabIndex = 6
    Me.lblAnlass.Text = "Anlass"
    '
    'lblRegion
    '
    Me.lblRegion.AutoSize = True
    Me.lblRegion.Location = New System.Drawing.Point(296, 24)
    Me.lblRegion.Name = "lblRegion"
    Me.lblRegion.Size = New System.Drawing.Size(47, 15)
    Me.lblRegion.TabIndex = 5
    Me.lblRegion.Text = "Region"
    '
    'lblLand
    '
    Me.lblLand.AutoSize = True
    Me.lblLand.Location = New System.Drawing.Point(152, 24)
    Me.lblLand.Name = "lblLand"
    Me.lblLand.Size = New System.Drawing.Size(35, 15)
    Me.lblLand.TabIndex = 4
    Me.lblLand.Text = "Land"
    '
    'CheckedListBoxRegion
    '
    Me.CheckedListBoxRegion.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CheckedListBoxRegion.FormattingEnabled = True
    Me.CheckedListBoxRegion.Items.AddRange(New Object() {"1: Appenzell", "2: Wien", "3: Bayern", "4: Erzgebirge", "5:", "6:"})
    Me.CheckedListBoxRegion.Location = New System.Drawing.Point(296, 48)
    Me.CheckedListBoxRegion.Name = "CheckedListBoxRegion"
    Me.CheckedListBoxRegion.Size = New System.Drawing.Size(128, 106)
    Me.CheckedListBoxRegion.TabIndex = 3
    '
    'CheckedListBoxLand
    '
    Me.CheckedListBoxLand.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CheckedListBoxLand.FormattingEnabled = True
    Me.CheckedListBoxLand.Items.AddRange(New Object() {"1: Schweiz", "2: Österreich", "3: Deutschland", "4:", "5:", "6:"})
    Me.CheckedListBoxLand.Location = New System.Drawing.Point(152, 48)
    Me.CheckedListBoxLand.Name = "CheckedListBoxLand"
    Me.CheckedListBoxLand.Size = New System.Drawing.Size(128, 106)
    Me.CheckedListBoxLand.TabIndex = 2
    '
    'CheckedListBoxKategorie
    '
    Me.CheckedListBoxKategorie.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.CheckedListBoxKategorie.FormattingEnabled = True
    Me.CheckedListBoxKategorie.Items.AddRange(New Object() {"1: Volksmusik", "2: Lieder", "3: Schlager", "4: Klassik", "5: Modern", "6:", "7:", "8:"})
    Me.CheckedListBoxKategorie.Location = New System.Drawing.Point(8, 48)
    Me.CheckedListBoxKategorie.Name = "CheckedListBoxKategorie"
    Me.CheckedListBoxKategorie.Size = New System.Drawing.Size(128, 140)
    Me.CheckedListBoxKategorie.TabIndex = 1
    '
    'lblKategorie
    '
    Me.lblKategorie.AutoSize = True
    Me.lblKategorie.Location = New System.Drawing.Point(8, 24)
    Me.lblKategorie.Name = "lblKategorie"
    Me.lblKategorie.Size = New System.Drawing.Size(60, 15)
    Me.lblKategorie.TabIndex = 0
    Me.lblKategorie.Text = "Kategorie"
    '
    'butAbbrechen
    '
    Me.butAbbrechen.Location = New System.Drawing.Point(272, 280)
    Me.butAbbrechen.Name = "butAbbrechen"
    Me.butAbbrechen.Size = New System.Drawing.Size(88, 24)
    Me.butAbbrechen.TabIndex = 3
    Me.butAbbrechen.Text = "Abbrechen"
    Me.butAbbrechen.UseVisualStyleBackColor = True
    '
    'butOK
    '
    Me.butOK.Location = New System.Drawing.Point(376, 280)
    Me.butOK.Name = "butOK"
    Me.butOK.Size = New System.Drawing.Size(80, 24)
    Me.butOK.TabIndex = 2
    Me.butOK.Text = "Ok"
    Me.butOK.UseVisualStyleBackColor = True
    '
    'chkDatumLassen
    '
    Me.chkDatumLassen.AutoSize = True
    Me.chkDatumLassen.Location = New System.Drawing.Point(472, 284)
    Me.chkDatumLassen.Name = "chkDatumLassen"
    Me.chkDatumLassen.Size = New System.Drawing.Size(135, 19)
    Me.chkDatumLassen.TabIndex = 4
    Me.chkDatumLassen.Text = "Datei-Datum lassen"
    Me.chkDatumLassen.UseVisualStyleBackColor = True
    '
    'CheckedListBoxOrdner
    '
    Me.CheckedListBoxOrdner.FormattingEnabled = True
    Me.CheckedListBoxOrdner.HorizontalScrollbar = True
    Me.CheckedListBoxOrdner.Location = New System.Drawing.Point(8, 24)
    Me.CheckedListBoxOrdner.Name = "CheckedListBoxOrdner"
    Me.CheckedListBoxOrdner.ScrollAlwaysVisible = True
    Me.CheckedListBoxOrdner.Size = New System.Drawing.Size(264, 228)
    Me.CheckedListBoxOrdner.TabIndex = 5
    '
    'butOrdnerKorrigieren
    '
    Me.butOrdnerKorrigieren.Enabled = False
    Me.butOrdnerKorrigieren.Location = New System.Drawing.Point(144, 256)
    Me.butOrdnerKorrigieren.Name = "butOrdnerKorrigieren"
    Me.butOrdnerKorrigieren.Size = New System.Drawing.Size(104, 40)
    Me.butOrdnerKorrigieren.TabIndex = 6
    Me.butOrdnerKorrigieren.Text = "Auswahl Korrigieren"
    Me.butOrdnerKorrigieren.UseVisualStyleBackColor = True
    '
    'gbxOrdnerKorrigieren
    '
    Me.gbxOrdnerKorrigieren.Controls.Add(Me.butOrdnerEinlesen)
    Me.gbxOrdnerKorrigieren.Controls.Add(Me.CheckedListBoxOrdner)
    Me.gbxOrdnerKorrigieren.Controls.Add(Me.butOrdnerKorrigieren)
    Me.gbxOrdnerKorrigieren.Location = New System.Drawing.Point(760, 8)
    Me.gbxOrdnerKorrigieren.Name = "gbxOrdnerKorrigieren"
    Me.gbxOrdnerKorrigieren.Size = New System.Drawing.Size(280, 304)
    Me.gbxOrdnerKorrigieren.TabIndex = 7
    Me.gbxOrdnerKorrigieren.TabStop = False
    Me.gbxOrdnerKorrigieren.Text = "Ordner korrigieren"
    '
    'butOrdnerEinlesen
    '
    Me.butOrdnerEinlesen.Enabled = False
    Me.butOrdnerEinlesen.Location = New System.Drawing.Point(24, 256)
    Me.butOrdnerEinlesen.Name = "butOrdnerEinlesen"
    Me.butOrdnerEinlesen.Size = New System.Drawing.Size(96, 40)
    Me.butOrdnerEinlesen.TabIndex = 7
    Me.butOrdnerEinlesen.Text = "Auswahl Einlesen"
    Me.butOrdnerEinlesen.UseVisualStyleBackColor = True
    '
    'frmZitherSuchen
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(1044, 316)
    Me.Controls.Add(Me.gbxOrdnerKorrigieren)
    Me.Controls.Add(Me.chkDatumLassen)
    Me.Controls.Add(Me.gbxStückInfo)
    Me.Controls.Add(Me.gbxStückDaten)
    Me.Controls.Add(Me.butOK)
    Me.Controls.Add(Me.butAbbrechen)
    Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
    Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
    Me.MaximizeBox = False
    Me.Name = "frmZitherSuchen"
    Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
    Me.Text = "Suchen/Setzen"
    Me.gbxStückDaten.ResumeLayout(False)
    Me.gbxStückDaten.PerformLayout()
    Me.gbxTakt.ResumeLayout(False)
    Me.gbxTakt.PerformLayout()
    Me.gbxStückInfo.ResumeLayout(False)
    Me.gbxStückInfo.PerformLayout()
    Me.gbxOrdnerKorrigieren.ResumeLayout(False)
    Me.ResumeLayout(False)
    Me.PerformLayout()

End Sub
    Friend WithEvents gbxStückDaten As GroupBox
    Friend WithEvents gbxTakt As GroupBox
    Friend WithEvents tbxKomponist As TextBox
    Friend WithEvents lblKomponist As Label
    Friend WithEvents tbxTitel As TextBox
    Friend WithEvents lblTitel As Label
    Friend WithEvents rbt98Takt As RadioButton
    Friend WithEvents rbt68Takt As RadioButton
    Friend WithEvents rbt38Takt As RadioButton
    Friend WithEvents rbt44Takt As RadioButton
    Friend WithEvents rbt34Takt As RadioButton
    Friend WithEvents rbt24Takt As RadioButton
    Friend WithEvents gbxStückInfo As GroupBox
    Friend WithEvents tbxBearbeiten As TextBox
    Friend WithEvents CheckedListBoxAnlass As CheckedListBox
    Friend WithEvents lblAnlass As Label
    Friend WithEvents lblRegion As Label
    Friend WithEvents lblLand As Label
    Friend WithEvents CheckedListBoxRegion As CheckedListBox
    Friend WithEvents CheckedListBoxLand As CheckedListBox
    Friend WithEvents CheckedListBoxKategorie As CheckedListBox
    Friend WithEvents lblKategorie As Label
    Friend WithEvents butOK As Button
    Friend WithEvents butAbbrechen As Button
    Friend WithEvents butAnlassBearbeiten As Button
    Friend WithEvents butRegionBearbeiten As Button
    Friend WithEvents butLandBearbeiten As Button
    Friend WithEvents butKategorieBearbeiten As Button
    Friend WithEvents ProgressBar1 As ProgressBar
    Friend WithEvents butTextÜbernehmen As Button
    Friend WithEvents rbt11Takt As RadioButton
    Friend WithEvents chkDatumLassen As CheckBox
    Friend WithEvents CheckedListBoxOrdner As CheckedListBox
    Friend WithEvents butOrdnerKorrigieren As Button
    Friend WithEvents lblStückDatenText As Label
    Friend WithEvents gbxOrdnerKorrigieren As GroupBox
    Friend WithEvents butOrdnerEinlesen As Button
    Friend WithEvents butAuswahlLöschen As Button
    Friend WithEvents tbxDatei As TextBox
    Friend WithEvents lblDatei As Label
End Class
