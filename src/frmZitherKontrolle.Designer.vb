<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZitherKontrolle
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZitherKontrolle))
        Me.ListView1 = New System.Windows.Forms.ListView()
        Me.butSchliessen = New System.Windows.Forms.Button()
        Me.butStart = New System.Windows.Forms.Button()
        Me.gbxAnzeige = New System.Windows.Forms.GroupBox()
        Me.rbuGutSchlechtMitAkkorde = New System.Windows.Forms.RadioButton()
        Me.rbuFehlendeProzent = New System.Windows.Forms.RadioButton()
        Me.rbuGutSchlechtMelodie = New System.Windows.Forms.RadioButton()
        Me.rbuFehlendeTöneAbsolut = New System.Windows.Forms.RadioButton()
        Me.lblBeschreibung = New System.Windows.Forms.Label()
        Me.gbxTonart = New System.Windows.Forms.GroupBox()
        Me.chkTonartMitE = New System.Windows.Forms.CheckBox()
        Me.chkTonartMitB = New System.Windows.Forms.CheckBox()
        Me.gbxAkkordKontrolle = New System.Windows.Forms.GroupBox()
        Me.chkMitMoll = New System.Windows.Forms.CheckBox()
        Me.lblAnzahlNoten = New System.Windows.Forms.Label()
        Me.gbxAnzeige.SuspendLayout()
        Me.gbxTonart.SuspendLayout()
        Me.gbxAkkordKontrolle.SuspendLayout()
        Me.SuspendLayout()
        '
        'ListView1
        '
        Me.ListView1.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.ListView1.GridLines = True
        Me.ListView1.Location = New System.Drawing.Point(8, 40)
        Me.ListView1.Name = "ListView1"
        Me.ListView1.Size = New System.Drawing.Size(968, 408)
        Me.ListView1.TabIndex = 0
        Me.ListView1.UseCompatibleStateImageBehavior = False
        Me.ListView1.View = System.Windows.Forms.View.Details
        '
        'butSchliessen
        '
        Me.butSchliessen.Location = New System.Drawing.Point(880, 504)
        Me.butSchliessen.Name = "butSchliessen"
        Me.butSchliessen.Size = New System.Drawing.Size(89, 30)
        Me.butSchliessen.TabIndex = 1
        Me.butSchliessen.Text = "Schliessen"
        Me.butSchliessen.UseVisualStyleBackColor = True
        '
        'butStart
        '
        Me.butStart.Location = New System.Drawing.Point(728, 504)
        Me.butStart.Name = "butStart"
        Me.butStart.Size = New System.Drawing.Size(136, 30)
        Me.butStart.TabIndex = 2
        Me.butStart.Text = "Start / Neu rechnen"
        Me.butStart.UseVisualStyleBackColor = True
        '
        'gbxAnzeige
        '
        Me.gbxAnzeige.Controls.Add(Me.rbuGutSchlechtMitAkkorde)
        Me.gbxAnzeige.Controls.Add(Me.rbuFehlendeProzent)
        Me.gbxAnzeige.Controls.Add(Me.rbuGutSchlechtMelodie)
        Me.gbxAnzeige.Controls.Add(Me.rbuFehlendeTöneAbsolut)
        Me.gbxAnzeige.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.gbxAnzeige.Location = New System.Drawing.Point(8, 456)
        Me.gbxAnzeige.Name = "gbxAnzeige"
        Me.gbxAnzeige.Size = New System.Drawing.Size(440, 80)
        Me.gbxAnzeige.TabIndex = 4
        Me.gbxAnzeige.TabStop = False
        Me.gbxAnzeige.Text = "Anzeige"
        '
        'rbuGutSchlechtMitAkkorde
        '
        Me.rbuGutSchlechtMitAkkorde.AutoSize = True
        Me.rbuGutSchlechtMitAkkorde.Location = New System.Drawing.Point(208, 48)
        Me.rbuGutSchlechtMitAkkorde.Name = "rbuGutSchlechtMitAkkorde"
        Me.rbuGutSchlechtMitAkkorde.Size = New System.Drawing.Size(215, 19)
        Me.rbuGutSchlechtMitAkkorde.TabIndex = 3
        Me.rbuGutSchlechtMitAkkorde.TabStop = True
        Me.rbuGutSchlechtMitAkkorde.Text = "gut / schlecht Melodie und Akkorde"
        Me.rbuGutSchlechtMitAkkorde.UseVisualStyleBackColor = True
        '
        'rbuFehlendeProzent
        '
        Me.rbuFehlendeProzent.AutoSize = True
        Me.rbuFehlendeProzent.Location = New System.Drawing.Point(8, 48)
        Me.rbuFehlendeProzent.Name = "rbuFehlendeProzent"
        Me.rbuFehlendeProzent.Size = New System.Drawing.Size(166, 19)
        Me.rbuFehlendeProzent.TabIndex = 2
        Me.rbuFehlendeProzent.TabStop = True
        Me.rbuFehlendeProzent.Text = "Fehlende Töne in Prozent"
        Me.rbuFehlendeProzent.UseVisualStyleBackColor = True
        '
        'rbuGutSchlechtMelodie
        '
        Me.rbuGutSchlechtMelodie.AutoSize = True
        Me.rbuGutSchlechtMelodie.Location = New System.Drawing.Point(208, 24)
        Me.rbuGutSchlechtMelodie.Name = "rbuGutSchlechtMelodie"
        Me.rbuGutSchlechtMelodie.Size = New System.Drawing.Size(144, 19)
        Me.rbuGutSchlechtMelodie.TabIndex = 1
        Me.rbuGutSchlechtMelodie.TabStop = True
        Me.rbuGutSchlechtMelodie.Text = "gut / schlecht Melodie"
        Me.rbuGutSchlechtMelodie.UseVisualStyleBackColor = True
        '
        'rbuFehlendeTöneAbsolut
        '
        Me.rbuFehlendeTöneAbsolut.AutoSize = True
        Me.rbuFehlendeTöneAbsolut.Location = New System.Drawing.Point(8, 24)
        Me.rbuFehlendeTöneAbsolut.Name = "rbuFehlendeTöneAbsolut"
        Me.rbuFehlendeTöneAbsolut.Size = New System.Drawing.Size(151, 19)
        Me.rbuFehlendeTöneAbsolut.TabIndex = 0
        Me.rbuFehlendeTöneAbsolut.TabStop = True
        Me.rbuFehlendeTöneAbsolut.Text = "Fehlende Töne absolut"
        Me.rbuFehlendeTöneAbsolut.UseVisualStyleBackColor = True
        '
        'lblBeschreibung
        '
        Me.lblBeschreibung.AutoSize = True
        Me.lblBeschreibung.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblBeschreibung.Location = New System.Drawing.Point(8, 8)
        Me.lblBeschreibung.Name = "lblBeschreibung"
        Me.lblBeschreibung.Size = New System.Drawing.Size(83, 15)
        Me.lblBeschreibung.TabIndex = 5
        Me.lblBeschreibung.Text = "Beschreibung"
        '
        'gbxTonart
        '
        Me.gbxTonart.Controls.Add(Me.chkTonartMitE)
        Me.gbxTonart.Controls.Add(Me.chkTonartMitB)
        Me.gbxTonart.Location = New System.Drawing.Point(456, 456)
        Me.gbxTonart.Name = "gbxTonart"
        Me.gbxTonart.Size = New System.Drawing.Size(120, 80)
        Me.gbxTonart.TabIndex = 6
        Me.gbxTonart.TabStop = False
        Me.gbxTonart.Text = "Tonart-Kontrolle"
        '
        'chkTonartMitE
        '
        Me.chkTonartMitE.AutoSize = True
        Me.chkTonartMitE.Location = New System.Drawing.Point(16, 48)
        Me.chkTonartMitE.Name = "chkTonartMitE"
        Me.chkTonartMitE.Size = New System.Drawing.Size(78, 19)
        Me.chkTonartMitE.TabIndex = 1
        Me.chkTonartMitE.Text = "mit E-Dur"
        Me.chkTonartMitE.UseVisualStyleBackColor = True
        '
        'chkTonartMitB
        '
        Me.chkTonartMitB.AutoSize = True
        Me.chkTonartMitB.Location = New System.Drawing.Point(16, 24)
        Me.chkTonartMitB.Name = "chkTonartMitB"
        Me.chkTonartMitB.Size = New System.Drawing.Size(78, 19)
        Me.chkTonartMitB.TabIndex = 0
        Me.chkTonartMitB.Text = "mit B-Dur"
        Me.chkTonartMitB.UseVisualStyleBackColor = True
        '
        'gbxAkkordKontrolle
        '
        Me.gbxAkkordKontrolle.Controls.Add(Me.chkMitMoll)
        Me.gbxAkkordKontrolle.Location = New System.Drawing.Point(584, 456)
        Me.gbxAkkordKontrolle.Name = "gbxAkkordKontrolle"
        Me.gbxAkkordKontrolle.Size = New System.Drawing.Size(120, 80)
        Me.gbxAkkordKontrolle.TabIndex = 7
        Me.gbxAkkordKontrolle.TabStop = False
        Me.gbxAkkordKontrolle.Text = "Akkord-Kontrolle"
        '
        'chkMitMoll
        '
        Me.chkMitMoll.AutoSize = True
        Me.chkMitMoll.Location = New System.Drawing.Point(16, 48)
        Me.chkMitMoll.Name = "chkMitMoll"
        Me.chkMitMoll.Size = New System.Drawing.Size(70, 19)
        Me.chkMitMoll.TabIndex = 0
        Me.chkMitMoll.Text = "mit Moll"
        Me.chkMitMoll.UseVisualStyleBackColor = True
        '
        'lblAnzahlNoten
        '
        Me.lblAnzahlNoten.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.lblAnzahlNoten.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblAnzahlNoten.ForeColor = System.Drawing.Color.Black
        Me.lblAnzahlNoten.Location = New System.Drawing.Point(720, 464)
        Me.lblAnzahlNoten.Name = "lblAnzahlNoten"
        Me.lblAnzahlNoten.Size = New System.Drawing.Size(256, 32)
        Me.lblAnzahlNoten.TabIndex = 8
        Me.lblAnzahlNoten.Text = "Label1"
        Me.lblAnzahlNoten.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'frmZitherKontrolle
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(982, 544)
        Me.Controls.Add(Me.lblAnzahlNoten)
        Me.Controls.Add(Me.gbxAkkordKontrolle)
        Me.Controls.Add(Me.gbxTonart)
        Me.Controls.Add(Me.lblBeschreibung)
        Me.Controls.Add(Me.gbxAnzeige)
        Me.Controls.Add(Me.butStart)
        Me.Controls.Add(Me.butSchliessen)
        Me.Controls.Add(Me.ListView1)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmZitherKontrolle"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zither-Kontrolle"
        Me.gbxAnzeige.ResumeLayout(False)
        Me.gbxAnzeige.PerformLayout()
        Me.gbxTonart.ResumeLayout(False)
        Me.gbxTonart.PerformLayout()
        Me.gbxAkkordKontrolle.ResumeLayout(False)
        Me.gbxAkkordKontrolle.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents ListView1 As System.Windows.Forms.ListView
    Friend WithEvents butSchliessen As System.Windows.Forms.Button
    Friend WithEvents butStart As System.Windows.Forms.Button
    Friend WithEvents gbxAnzeige As System.Windows.Forms.GroupBox
    Friend WithEvents rbuGutSchlechtMelodie As System.Windows.Forms.RadioButton
    Friend WithEvents rbuFehlendeTöneAbsolut As System.Windows.Forms.RadioButton
    Friend WithEvents rbuFehlendeProzent As System.Windows.Forms.RadioButton
    Friend WithEvents rbuGutSchlechtMitAkkorde As System.Windows.Forms.RadioButton
    Friend WithEvents lblBeschreibung As System.Windows.Forms.Label
    Friend WithEvents gbxTonart As System.Windows.Forms.GroupBox
    Friend WithEvents chkTonartMitE As System.Windows.Forms.CheckBox
    Friend WithEvents chkTonartMitB As System.Windows.Forms.CheckBox
    Friend WithEvents gbxAkkordKontrolle As System.Windows.Forms.GroupBox
    Friend WithEvents chkMitMoll As System.Windows.Forms.CheckBox
    Friend WithEvents lblAnzahlNoten As System.Windows.Forms.Label
End Class
