<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZitherVergleichen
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
        Me.gbxVergleichDetails = New System.Windows.Forms.GroupBox
        Me.chkStückDaten = New System.Windows.Forms.CheckBox
        Me.chkTonArt = New System.Windows.Forms.CheckBox
        Me.chkTaktArt = New System.Windows.Forms.CheckBox
        Me.chkNoten = New System.Windows.Forms.CheckBox
        Me.chkText = New System.Windows.Forms.CheckBox
        Me.chkBild = New System.Windows.Forms.CheckBox
        Me.ListBoxVergleich = New System.Windows.Forms.ListBox
        Me.butSchliessen = New System.Windows.Forms.Button
        Me.gbxVergleichDetails.SuspendLayout()
        Me.SuspendLayout()
        '
        'gbxVergleichDetails
        '
        Me.gbxVergleichDetails.Controls.Add(Me.chkStückDaten)
        Me.gbxVergleichDetails.Controls.Add(Me.chkTonArt)
        Me.gbxVergleichDetails.Controls.Add(Me.chkTaktArt)
        Me.gbxVergleichDetails.Controls.Add(Me.chkNoten)
        Me.gbxVergleichDetails.Controls.Add(Me.chkText)
        Me.gbxVergleichDetails.Controls.Add(Me.chkBild)
        Me.gbxVergleichDetails.Location = New System.Drawing.Point(12, 8)
        Me.gbxVergleichDetails.Name = "gbxVergleichDetails"
        Me.gbxVergleichDetails.Size = New System.Drawing.Size(536, 76)
        Me.gbxVergleichDetails.TabIndex = 0
        Me.gbxVergleichDetails.TabStop = False
        Me.gbxVergleichDetails.Text = "Details"
        '
        'chkStückDaten
        '
        Me.chkStückDaten.AutoSize = True
        Me.chkStückDaten.Checked = True
        Me.chkStückDaten.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkStückDaten.Location = New System.Drawing.Point(16, 22)
        Me.chkStückDaten.Name = "chkStückDaten"
        Me.chkStückDaten.Size = New System.Drawing.Size(90, 19)
        Me.chkStückDaten.TabIndex = 0
        Me.chkStückDaten.Text = "Stück-Daten"
        Me.chkStückDaten.UseVisualStyleBackColor = True
        '
        'chkTonArt
        '
        Me.chkTonArt.AutoSize = True
        Me.chkTonArt.Checked = True
        Me.chkTonArt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTonArt.Location = New System.Drawing.Point(192, 22)
        Me.chkTonArt.Name = "chkTonArt"
        Me.chkTonArt.Size = New System.Drawing.Size(62, 19)
        Me.chkTonArt.TabIndex = 1
        Me.chkTonArt.Text = "Tonart"
        Me.chkTonArt.UseVisualStyleBackColor = True
        '
        'chkTaktArt
        '
        Me.chkTaktArt.AutoSize = True
        Me.chkTaktArt.Checked = True
        Me.chkTaktArt.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkTaktArt.Location = New System.Drawing.Point(368, 22)
        Me.chkTaktArt.Name = "chkTaktArt"
        Me.chkTaktArt.Size = New System.Drawing.Size(64, 19)
        Me.chkTaktArt.TabIndex = 2
        Me.chkTaktArt.Text = "Taktart"
        Me.chkTaktArt.UseVisualStyleBackColor = True
        '
        'chkNoten
        '
        Me.chkNoten.AutoSize = True
        Me.chkNoten.Checked = True
        Me.chkNoten.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkNoten.Location = New System.Drawing.Point(16, 48)
        Me.chkNoten.Name = "chkNoten"
        Me.chkNoten.Size = New System.Drawing.Size(108, 19)
        Me.chkNoten.TabIndex = 3
        Me.chkNoten.Text = "Noten/Zeichen"
        Me.chkNoten.UseVisualStyleBackColor = True
        '
        'chkText
        '
        Me.chkText.AutoSize = True
        Me.chkText.Checked = True
        Me.chkText.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkText.Location = New System.Drawing.Point(192, 48)
        Me.chkText.Name = "chkText"
        Me.chkText.Size = New System.Drawing.Size(49, 19)
        Me.chkText.TabIndex = 4
        Me.chkText.Text = "Text"
        Me.chkText.UseVisualStyleBackColor = True
        '
        'chkBild
        '
        Me.chkBild.AutoSize = True
        Me.chkBild.Checked = True
        Me.chkBild.CheckState = System.Windows.Forms.CheckState.Checked
        Me.chkBild.Location = New System.Drawing.Point(368, 48)
        Me.chkBild.Name = "chkBild"
        Me.chkBild.Size = New System.Drawing.Size(47, 19)
        Me.chkBild.TabIndex = 5
        Me.chkBild.Text = "Bild"
        Me.chkBild.UseVisualStyleBackColor = True
        '
        'ListBoxVergleich
        '
        Me.ListBoxVergleich.FormattingEnabled = True
        Me.ListBoxVergleich.HorizontalScrollbar = True
        Me.ListBoxVergleich.ItemHeight = 15
        Me.ListBoxVergleich.Location = New System.Drawing.Point(12, 92)
        Me.ListBoxVergleich.Name = "ListBoxVergleich"
        Me.ListBoxVergleich.Size = New System.Drawing.Size(536, 274)
        Me.ListBoxVergleich.TabIndex = 1
        '
        'butSchliessen
        '
        Me.butSchliessen.Location = New System.Drawing.Point(468, 376)
        Me.butSchliessen.Name = "butSchliessen"
        Me.butSchliessen.Size = New System.Drawing.Size(80, 24)
        Me.butSchliessen.TabIndex = 2
        Me.butSchliessen.Text = "Schliessen"
        Me.butSchliessen.UseVisualStyleBackColor = True
        '
        'frmZitherVergleichen
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(560, 410)
        Me.Controls.Add(Me.gbxVergleichDetails)
        Me.Controls.Add(Me.ListBoxVergleich)
        Me.Controls.Add(Me.butSchliessen)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmZitherVergleichen"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.Manual
        Me.Text = "Vergleichen"
        Me.gbxVergleichDetails.ResumeLayout(False)
        Me.gbxVergleichDetails.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents gbxVergleichDetails As System.Windows.Forms.GroupBox
    Friend WithEvents chkStückDaten As System.Windows.Forms.CheckBox
    Friend WithEvents chkTonArt As System.Windows.Forms.CheckBox
    Friend WithEvents chkTaktArt As System.Windows.Forms.CheckBox
    Friend WithEvents chkNoten As System.Windows.Forms.CheckBox
    Friend WithEvents chkText As System.Windows.Forms.CheckBox
    Friend WithEvents chkBild As System.Windows.Forms.CheckBox
    Friend WithEvents ListBoxVergleich As System.Windows.Forms.ListBox
    Friend WithEvents butSchliessen As System.Windows.Forms.Button
End Class
