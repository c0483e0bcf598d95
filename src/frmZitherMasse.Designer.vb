<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZitherMasse
    Inherits System.Windows.Forms.Form

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal disposing As Boolean)
        Try
            If disposing AndAlso components IsNot Nothing Then
                components.Dispose()
            End If
        Finally
            MyBase.Dispose(disposing)
        End Try
    End Sub

    'Wird vom Windows Form-Designer benötigt.
    Private components As System.ComponentModel.IContainer

    'Hinweis: Die folgende Prozedur ist für den Windows Form-Designer erforderlich.
    'Das Bearbeiten ist mit dem Windows Form-Designer möglich.  
    'Das Bearbeiten mit dem Code-Editor ist nicht möglich.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZitherMasse))
        Me.lblInfo = New System.Windows.Forms.Label()
        Me.gbxMelodieSaiten = New System.Windows.Forms.GroupBox()
        Me.rbuZweiBereiche = New System.Windows.Forms.RadioButton()
        Me.rbuEinBereich = New System.Windows.Forms.RadioButton()
        Me.txtLetzteSaite = New System.Windows.Forms.TextBox()
        Me.txtBereichsSaite = New System.Windows.Forms.TextBox()
        Me.txtAbstandB2 = New System.Windows.Forms.TextBox()
        Me.txtAbstandB1 = New System.Windows.Forms.TextBox()
        Me.txtAbschneidOben = New System.Windows.Forms.TextBox()
        Me.txtAbschneidSchräge = New System.Windows.Forms.TextBox()
        Me.txtBlattAnfangLinks = New System.Windows.Forms.TextBox()
        Me.txtBlattEndeUnten = New System.Windows.Forms.TextBox()
        Me.txtAkkord1 = New System.Windows.Forms.TextBox()
        Me.txtAkkordLinks = New System.Windows.Forms.TextBox()
        Me.lblAkkorde = New System.Windows.Forms.Label()
        Me.gbxInstrument = New System.Windows.Forms.GroupBox()
        Me.lblNameZeile2 = New System.Windows.Forms.Label()
        Me.lblNameZeile1 = New System.Windows.Forms.Label()
        Me.txtNameZeile2 = New System.Windows.Forms.TextBox()
        Me.txtNameZeile1 = New System.Windows.Forms.TextBox()
        Me.gbxInstrumentNummer = New System.Windows.Forms.GroupBox()
        Me.txtNummer = New System.Windows.Forms.TextBox()
        Me.gbxInstrumentDateiName = New System.Windows.Forms.GroupBox()
        Me.lblInstrumentDateiName = New System.Windows.Forms.Label()
        Me.lblInstrumentDatei = New System.Windows.Forms.Label()
        Me.lblSaite1 = New System.Windows.Forms.Label()
        Me.lblSaiten = New System.Windows.Forms.Label()
        Me.lblA4 = New System.Windows.Forms.Label()
        Me.gbxNotenBlattKorrigieren = New System.Windows.Forms.GroupBox()
        Me.cmdNotenBlattOeffnen = New System.Windows.Forms.Button()
        Me.cmdAbbrechen = New System.Windows.Forms.Button()
        Me.chkAkkordeUmschaltbar = New System.Windows.Forms.CheckBox()
        Me.chkAkkordeDurMoll = New System.Windows.Forms.CheckBox()
        Me.gbxMelodieSaiten.SuspendLayout()
        Me.gbxInstrument.SuspendLayout()
        Me.gbxInstrumentNummer.SuspendLayout()
        Me.gbxInstrumentDateiName.SuspendLayout()
        Me.gbxNotenBlattKorrigieren.SuspendLayout()
        Me.SuspendLayout()
        '
        'lblInfo
        '
        Me.lblInfo.BackColor = System.Drawing.Color.LightPink
        Me.lblInfo.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInfo.Location = New System.Drawing.Point(784, 592)
        Me.lblInfo.Name = "lblInfo"
        Me.lblInfo.Size = New System.Drawing.Size(137, 26)
        Me.lblInfo.TabIndex = 0
        Me.lblInfo.Text = "lblInfo"
        Me.lblInfo.Visible = False
        '
        'gbxMelodieSaiten
        '
        Me.gbxMelodieSaiten.Controls.Add(Me.rbuZweiBereiche)
        Me.gbxMelodieSaiten.Controls.Add(Me.rbuEinBereich)
        Me.gbxMelodieSaiten.Location = New System.Drawing.Point(728, 320)
        Me.gbxMelodieSaiten.Name = "gbxMelodieSaiten"
        Me.gbxMelodieSaiten.Size = New System.Drawing.Size(184, 80)
        Me.gbxMelodieSaiten.TabIndex = 2
        Me.gbxMelodieSaiten.TabStop = False
        Me.gbxMelodieSaiten.Text = "Melodie-Saiten"
        '
        'rbuZweiBereiche
        '
        Me.rbuZweiBereiche.Location = New System.Drawing.Point(40, 48)
        Me.rbuZweiBereiche.Name = "rbuZweiBereiche"
        Me.rbuZweiBereiche.Size = New System.Drawing.Size(104, 17)
        Me.rbuZweiBereiche.TabIndex = 1
        Me.rbuZweiBereiche.TabStop = True
        Me.rbuZweiBereiche.Text = "2 Bereiche"
        Me.rbuZweiBereiche.UseVisualStyleBackColor = True
        '
        'rbuEinBereich
        '
        Me.rbuEinBereich.Location = New System.Drawing.Point(40, 24)
        Me.rbuEinBereich.Name = "rbuEinBereich"
        Me.rbuEinBereich.Size = New System.Drawing.Size(104, 17)
        Me.rbuEinBereich.TabIndex = 0
        Me.rbuEinBereich.TabStop = True
        Me.rbuEinBereich.Text = "1 Bereich"
        Me.rbuEinBereich.UseVisualStyleBackColor = True
        '
        'txtLetzteSaite
        '
        Me.txtLetzteSaite.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtLetzteSaite.Location = New System.Drawing.Point(668, 432)
        Me.txtLetzteSaite.Name = "txtLetzteSaite"
        Me.txtLetzteSaite.Size = New System.Drawing.Size(24, 22)
        Me.txtLetzteSaite.TabIndex = 3
        Me.txtLetzteSaite.Text = "x"
        Me.txtLetzteSaite.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBereichsSaite
        '
        Me.txtBereichsSaite.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtBereichsSaite.Location = New System.Drawing.Point(459, 432)
        Me.txtBereichsSaite.Name = "txtBereichsSaite"
        Me.txtBereichsSaite.Size = New System.Drawing.Size(24, 22)
        Me.txtBereichsSaite.TabIndex = 4
        Me.txtBereichsSaite.Text = "x"
        Me.txtBereichsSaite.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAbstandB2
        '
        Me.txtAbstandB2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtAbstandB2.Location = New System.Drawing.Point(528, 476)
        Me.txtAbstandB2.Name = "txtAbstandB2"
        Me.txtAbstandB2.Size = New System.Drawing.Size(32, 22)
        Me.txtAbstandB2.TabIndex = 5
        Me.txtAbstandB2.Text = "x"
        Me.txtAbstandB2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAbstandB1
        '
        Me.txtAbstandB1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtAbstandB1.Location = New System.Drawing.Point(420, 476)
        Me.txtAbstandB1.Name = "txtAbstandB1"
        Me.txtAbstandB1.Size = New System.Drawing.Size(32, 22)
        Me.txtAbstandB1.TabIndex = 6
        Me.txtAbstandB1.Text = "x"
        Me.txtAbstandB1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAbschneidOben
        '
        Me.txtAbschneidOben.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtAbschneidOben.Location = New System.Drawing.Point(488, 244)
        Me.txtAbschneidOben.Name = "txtAbschneidOben"
        Me.txtAbschneidOben.Size = New System.Drawing.Size(32, 22)
        Me.txtAbschneidOben.TabIndex = 7
        Me.txtAbschneidOben.Text = "x"
        Me.txtAbschneidOben.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAbschneidSchräge
        '
        Me.txtAbschneidSchräge.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtAbschneidSchräge.Location = New System.Drawing.Point(632, 160)
        Me.txtAbschneidSchräge.Name = "txtAbschneidSchräge"
        Me.txtAbschneidSchräge.Size = New System.Drawing.Size(32, 22)
        Me.txtAbschneidSchräge.TabIndex = 8
        Me.txtAbschneidSchräge.Text = "x"
        Me.txtAbschneidSchräge.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBlattAnfangLinks
        '
        Me.txtBlattAnfangLinks.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtBlattAnfangLinks.Location = New System.Drawing.Point(338, 274)
        Me.txtBlattAnfangLinks.Name = "txtBlattAnfangLinks"
        Me.txtBlattAnfangLinks.Size = New System.Drawing.Size(34, 22)
        Me.txtBlattAnfangLinks.TabIndex = 9
        Me.txtBlattAnfangLinks.Text = "x"
        Me.txtBlattAnfangLinks.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtBlattEndeUnten
        '
        Me.txtBlattEndeUnten.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtBlattEndeUnten.Location = New System.Drawing.Point(242, 368)
        Me.txtBlattEndeUnten.Name = "txtBlattEndeUnten"
        Me.txtBlattEndeUnten.Size = New System.Drawing.Size(32, 22)
        Me.txtBlattEndeUnten.TabIndex = 10
        Me.txtBlattEndeUnten.Text = "x"
        Me.txtBlattEndeUnten.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAkkord1
        '
        Me.txtAkkord1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtAkkord1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.txtAkkord1.Location = New System.Drawing.Point(328, 112)
        Me.txtAkkord1.Name = "txtAkkord1"
        Me.txtAkkord1.Size = New System.Drawing.Size(24, 22)
        Me.txtAkkord1.TabIndex = 11
        Me.txtAkkord1.Text = "x"
        Me.txtAkkord1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtAkkordLinks
        '
        Me.txtAkkordLinks.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtAkkordLinks.Location = New System.Drawing.Point(144, 112)
        Me.txtAkkordLinks.Name = "txtAkkordLinks"
        Me.txtAkkordLinks.Size = New System.Drawing.Size(24, 22)
        Me.txtAkkordLinks.TabIndex = 12
        Me.txtAkkordLinks.Text = "x"
        Me.txtAkkordLinks.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'lblAkkorde
        '
        Me.lblAkkorde.AutoSize = True
        Me.lblAkkorde.BackColor = System.Drawing.Color.Yellow
        Me.lblAkkorde.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblAkkorde.Location = New System.Drawing.Point(216, 114)
        Me.lblAkkorde.Name = "lblAkkorde"
        Me.lblAkkorde.Size = New System.Drawing.Size(66, 16)
        Me.lblAkkorde.TabIndex = 13
        Me.lblAkkorde.Text = "Akkorde"
        Me.lblAkkorde.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'gbxInstrument
        '
        Me.gbxInstrument.Controls.Add(Me.lblNameZeile2)
        Me.gbxInstrument.Controls.Add(Me.lblNameZeile1)
        Me.gbxInstrument.Controls.Add(Me.txtNameZeile2)
        Me.gbxInstrument.Controls.Add(Me.txtNameZeile1)
        Me.gbxInstrument.Location = New System.Drawing.Point(728, 120)
        Me.gbxInstrument.Name = "gbxInstrument"
        Me.gbxInstrument.Size = New System.Drawing.Size(184, 104)
        Me.gbxInstrument.TabIndex = 14
        Me.gbxInstrument.TabStop = False
        Me.gbxInstrument.Text = "Instrument-Name"
        '
        'lblNameZeile2
        '
        Me.lblNameZeile2.Location = New System.Drawing.Point(8, 48)
        Me.lblNameZeile2.Name = "lblNameZeile2"
        Me.lblNameZeile2.Size = New System.Drawing.Size(56, 40)
        Me.lblNameZeile2.TabIndex = 3
        Me.lblNameZeile2.Text = "Zeile 2 und 3"
        Me.lblNameZeile2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblNameZeile1
        '
        Me.lblNameZeile1.Location = New System.Drawing.Point(8, 24)
        Me.lblNameZeile1.Name = "lblNameZeile1"
        Me.lblNameZeile1.Size = New System.Drawing.Size(56, 24)
        Me.lblNameZeile1.TabIndex = 2
        Me.lblNameZeile1.Text = "Zeile 1"
        Me.lblNameZeile1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'txtNameZeile2
        '
        Me.txtNameZeile2.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtNameZeile2.Location = New System.Drawing.Point(72, 48)
        Me.txtNameZeile2.Multiline = True
        Me.txtNameZeile2.Name = "txtNameZeile2"
        Me.txtNameZeile2.Size = New System.Drawing.Size(96, 40)
        Me.txtNameZeile2.TabIndex = 1
        Me.txtNameZeile2.Text = "y"
        Me.txtNameZeile2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'txtNameZeile1
        '
        Me.txtNameZeile1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtNameZeile1.Location = New System.Drawing.Point(72, 24)
        Me.txtNameZeile1.Name = "txtNameZeile1"
        Me.txtNameZeile1.Size = New System.Drawing.Size(96, 22)
        Me.txtNameZeile1.TabIndex = 0
        Me.txtNameZeile1.Text = "x"
        Me.txtNameZeile1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'gbxInstrumentNummer
        '
        Me.gbxInstrumentNummer.Controls.Add(Me.txtNummer)
        Me.gbxInstrumentNummer.Location = New System.Drawing.Point(728, 240)
        Me.gbxInstrumentNummer.Name = "gbxInstrumentNummer"
        Me.gbxInstrumentNummer.Size = New System.Drawing.Size(184, 56)
        Me.gbxInstrumentNummer.TabIndex = 15
        Me.gbxInstrumentNummer.TabStop = False
        Me.gbxInstrumentNummer.Text = "Instrument-Nummer"
        '
        'txtNummer
        '
        Me.txtNummer.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.txtNummer.Location = New System.Drawing.Point(64, 24)
        Me.txtNummer.Name = "txtNummer"
        Me.txtNummer.Size = New System.Drawing.Size(24, 22)
        Me.txtNummer.TabIndex = 0
        Me.txtNummer.Text = "x"
        Me.txtNummer.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'gbxInstrumentDateiName
        '
        Me.gbxInstrumentDateiName.Controls.Add(Me.lblInstrumentDateiName)
        Me.gbxInstrumentDateiName.Controls.Add(Me.lblInstrumentDatei)
        Me.gbxInstrumentDateiName.Location = New System.Drawing.Point(648, 16)
        Me.gbxInstrumentDateiName.Name = "gbxInstrumentDateiName"
        Me.gbxInstrumentDateiName.Size = New System.Drawing.Size(264, 96)
        Me.gbxInstrumentDateiName.TabIndex = 16
        Me.gbxInstrumentDateiName.TabStop = False
        Me.gbxInstrumentDateiName.Text = "Instrument-Datei"
        '
        'lblInstrumentDateiName
        '
        Me.lblInstrumentDateiName.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(224, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblInstrumentDateiName.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblInstrumentDateiName.Location = New System.Drawing.Point(8, 24)
        Me.lblInstrumentDateiName.Name = "lblInstrumentDateiName"
        Me.lblInstrumentDateiName.Size = New System.Drawing.Size(248, 64)
        Me.lblInstrumentDateiName.TabIndex = 1
        '
        'lblInstrumentDatei
        '
        Me.lblInstrumentDatei.AutoSize = True
        Me.lblInstrumentDatei.Location = New System.Drawing.Point(8, 24)
        Me.lblInstrumentDatei.Name = "lblInstrumentDatei"
        Me.lblInstrumentDatei.Size = New System.Drawing.Size(0, 16)
        Me.lblInstrumentDatei.TabIndex = 0
        '
        'lblSaite1
        '
        Me.lblSaite1.BackColor = System.Drawing.Color.FromArgb(CType(CType(128, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer))
        Me.lblSaite1.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.lblSaite1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaite1.Location = New System.Drawing.Point(388, 432)
        Me.lblSaite1.Name = "lblSaite1"
        Me.lblSaite1.Size = New System.Drawing.Size(24, 22)
        Me.lblSaite1.TabIndex = 17
        Me.lblSaite1.Text = "1"
        Me.lblSaite1.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblSaiten
        '
        Me.lblSaiten.BackColor = System.Drawing.Color.White
        Me.lblSaiten.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSaiten.Location = New System.Drawing.Point(488, 432)
        Me.lblSaiten.Name = "lblSaiten"
        Me.lblSaiten.Size = New System.Drawing.Size(128, 24)
        Me.lblSaiten.TabIndex = 18
        Me.lblSaiten.Text = "Melodie-Saiten"
        Me.lblSaiten.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'lblA4
        '
        Me.lblA4.AutoSize = True
        Me.lblA4.Location = New System.Drawing.Point(220, 392)
        Me.lblA4.Name = "lblA4"
        Me.lblA4.Size = New System.Drawing.Size(52, 16)
        Me.lblA4.TabIndex = 20
        Me.lblA4.Text = "A4=297"
        Me.lblA4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'gbxNotenBlattKorrigieren
        '
        Me.gbxNotenBlattKorrigieren.Controls.Add(Me.cmdNotenBlattOeffnen)
        Me.gbxNotenBlattKorrigieren.Location = New System.Drawing.Point(728, 424)
        Me.gbxNotenBlattKorrigieren.Name = "gbxNotenBlattKorrigieren"
        Me.gbxNotenBlattKorrigieren.Size = New System.Drawing.Size(184, 80)
        Me.gbxNotenBlattKorrigieren.TabIndex = 21
        Me.gbxNotenBlattKorrigieren.TabStop = False
        Me.gbxNotenBlattKorrigieren.Text = "Melodie und Akkorde"
        '
        'cmdNotenBlattOeffnen
        '
        Me.cmdNotenBlattOeffnen.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.cmdNotenBlattOeffnen.Location = New System.Drawing.Point(8, 32)
        Me.cmdNotenBlattOeffnen.Name = "cmdNotenBlattOeffnen"
        Me.cmdNotenBlattOeffnen.Size = New System.Drawing.Size(168, 32)
        Me.cmdNotenBlattOeffnen.TabIndex = 20
        Me.cmdNotenBlattOeffnen.Text = "Notenblatt öffnen"
        Me.cmdNotenBlattOeffnen.UseVisualStyleBackColor = False
        '
        'cmdAbbrechen
        '
        Me.cmdAbbrechen.Location = New System.Drawing.Point(792, 528)
        Me.cmdAbbrechen.Name = "cmdAbbrechen"
        Me.cmdAbbrechen.Size = New System.Drawing.Size(112, 32)
        Me.cmdAbbrechen.TabIndex = 22
        Me.cmdAbbrechen.Text = "Abbrechen"
        Me.cmdAbbrechen.UseVisualStyleBackColor = True
        '
        'chkAkkordeUmschaltbar
        '
        Me.chkAkkordeUmschaltbar.AutoSize = True
        Me.chkAkkordeUmschaltbar.Location = New System.Drawing.Point(176, 144)
        Me.chkAkkordeUmschaltbar.Name = "chkAkkordeUmschaltbar"
        Me.chkAkkordeUmschaltbar.Size = New System.Drawing.Size(154, 20)
        Me.chkAkkordeUmschaltbar.TabIndex = 23
        Me.chkAkkordeUmschaltbar.Text = "Akkorde umschaltbar"
        Me.chkAkkordeUmschaltbar.UseVisualStyleBackColor = True
        '
        'chkAkkordeDurMoll
        '
        Me.chkAkkordeDurMoll.AutoSize = True
        Me.chkAkkordeDurMoll.Location = New System.Drawing.Point(176, 168)
        Me.chkAkkordeDurMoll.Name = "chkAkkordeDurMoll"
        Me.chkAkkordeDurMoll.Size = New System.Drawing.Size(140, 20)
        Me.chkAkkordeDurMoll.TabIndex = 24
        Me.chkAkkordeDurMoll.Text = "Akkorde Dur + Moll"
        Me.chkAkkordeDurMoll.UseVisualStyleBackColor = True
        '
        'frmZitherMasse
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 16.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(924, 627)
        Me.Controls.Add(Me.chkAkkordeDurMoll)
        Me.Controls.Add(Me.chkAkkordeUmschaltbar)
        Me.Controls.Add(Me.cmdAbbrechen)
        Me.Controls.Add(Me.gbxNotenBlattKorrigieren)
        Me.Controls.Add(Me.lblA4)
        Me.Controls.Add(Me.lblSaiten)
        Me.Controls.Add(Me.lblSaite1)
        Me.Controls.Add(Me.gbxInstrumentDateiName)
        Me.Controls.Add(Me.gbxInstrumentNummer)
        Me.Controls.Add(Me.gbxInstrument)
        Me.Controls.Add(Me.lblAkkorde)
        Me.Controls.Add(Me.txtAkkordLinks)
        Me.Controls.Add(Me.txtAkkord1)
        Me.Controls.Add(Me.txtBlattEndeUnten)
        Me.Controls.Add(Me.txtBlattAnfangLinks)
        Me.Controls.Add(Me.txtAbschneidSchräge)
        Me.Controls.Add(Me.txtAbschneidOben)
        Me.Controls.Add(Me.txtAbstandB1)
        Me.Controls.Add(Me.txtAbstandB2)
        Me.Controls.Add(Me.txtBereichsSaite)
        Me.Controls.Add(Me.txtLetzteSaite)
        Me.Controls.Add(Me.gbxMelodieSaiten)
        Me.Controls.Add(Me.lblInfo)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmZitherMasse"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zither-Bild"
        Me.gbxMelodieSaiten.ResumeLayout(False)
        Me.gbxInstrument.ResumeLayout(False)
        Me.gbxInstrument.PerformLayout()
        Me.gbxInstrumentNummer.ResumeLayout(False)
        Me.gbxInstrumentNummer.PerformLayout()
        Me.gbxInstrumentDateiName.ResumeLayout(False)
        Me.gbxInstrumentDateiName.PerformLayout()
        Me.gbxNotenBlattKorrigieren.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents lblInfo As System.Windows.Forms.Label
    Friend WithEvents gbxMelodieSaiten As System.Windows.Forms.GroupBox
    Friend WithEvents rbuZweiBereiche As System.Windows.Forms.RadioButton
    Friend WithEvents rbuEinBereich As System.Windows.Forms.RadioButton
    Friend WithEvents txtLetzteSaite As System.Windows.Forms.TextBox
    Friend WithEvents txtBereichsSaite As System.Windows.Forms.TextBox
    Friend WithEvents txtAbstandB2 As System.Windows.Forms.TextBox
    Friend WithEvents txtAbstandB1 As System.Windows.Forms.TextBox
    Friend WithEvents txtAbschneidOben As System.Windows.Forms.TextBox
    Friend WithEvents txtAbschneidSchräge As System.Windows.Forms.TextBox
    Friend WithEvents txtBlattAnfangLinks As System.Windows.Forms.TextBox
    Friend WithEvents txtBlattEndeUnten As System.Windows.Forms.TextBox
    Friend WithEvents txtAkkord1 As System.Windows.Forms.TextBox
    Friend WithEvents txtAkkordLinks As System.Windows.Forms.TextBox
    Friend WithEvents lblAkkorde As System.Windows.Forms.Label
    Friend WithEvents gbxInstrument As System.Windows.Forms.GroupBox
    Friend WithEvents lblNameZeile2 As System.Windows.Forms.Label
    Friend WithEvents lblNameZeile1 As System.Windows.Forms.Label
    Friend WithEvents txtNameZeile2 As System.Windows.Forms.TextBox
    Friend WithEvents txtNameZeile1 As System.Windows.Forms.TextBox
    Friend WithEvents gbxInstrumentNummer As System.Windows.Forms.GroupBox
    Friend WithEvents txtNummer As System.Windows.Forms.TextBox
    Friend WithEvents gbxInstrumentDateiName As System.Windows.Forms.GroupBox
    Friend WithEvents lblInstrumentDateiName As System.Windows.Forms.Label
    Friend WithEvents lblInstrumentDatei As System.Windows.Forms.Label
    Friend WithEvents lblSaite1 As System.Windows.Forms.Label
    Friend WithEvents lblSaiten As System.Windows.Forms.Label
    Friend WithEvents lblA4 As Label
    Friend WithEvents gbxNotenBlattKorrigieren As GroupBox
    Friend WithEvents cmdNotenBlattOeffnen As Button
    Friend WithEvents cmdAbbrechen As Button
    Friend WithEvents chkAkkordeUmschaltbar As CheckBox
    Friend WithEvents chkAkkordeDurMoll As CheckBox
End Class
