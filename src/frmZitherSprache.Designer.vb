<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
    Partial Class frmZitherSprache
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZitherSprache))
        Me.lblSprache = New System.Windows.Forms.Label()
        Me.rbuDeutsch = New System.Windows.Forms.RadioButton()
        Me.rbuFranzösisch = New System.Windows.Forms.RadioButton()
        Me.rbuEnglisch = New System.Windows.Forms.RadioButton()
        Me.cmdOk = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'lblSprache
        '
        Me.lblSprache.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblSprache.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblSprache.Font = New System.Drawing.Font("Microsoft Sans Serif", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblSprache.Location = New System.Drawing.Point(40, 16)
        Me.lblSprache.Name = "lblSprache"
        Me.lblSprache.Size = New System.Drawing.Size(312, 88)
        Me.lblSprache.TabIndex = 0
        Me.lblSprache.Text = " "
        Me.lblSprache.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'rbuDeutsch
        '
        Me.rbuDeutsch.AutoSize = True
        Me.rbuDeutsch.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rbuDeutsch.Location = New System.Drawing.Point(56, 120)
        Me.rbuDeutsch.Name = "rbuDeutsch"
        Me.rbuDeutsch.Size = New System.Drawing.Size(70, 19)
        Me.rbuDeutsch.TabIndex = 1
        Me.rbuDeutsch.TabStop = True
        Me.rbuDeutsch.Text = "Deutsch"
        Me.rbuDeutsch.UseVisualStyleBackColor = False
        '
        'rbuFranzösisch
        '
        Me.rbuFranzösisch.AutoSize = True
        Me.rbuFranzösisch.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rbuFranzösisch.Location = New System.Drawing.Point(160, 120)
        Me.rbuFranzösisch.Name = "rbuFranzösisch"
        Me.rbuFranzösisch.Size = New System.Drawing.Size(72, 19)
        Me.rbuFranzösisch.TabIndex = 2
        Me.rbuFranzösisch.TabStop = True
        Me.rbuFranzösisch.Text = "Français"
        Me.rbuFranzösisch.UseVisualStyleBackColor = False
        '
        'rbuEnglisch
        '
        Me.rbuEnglisch.AutoSize = True
        Me.rbuEnglisch.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer))
        Me.rbuEnglisch.Location = New System.Drawing.Point(264, 120)
        Me.rbuEnglisch.Name = "rbuEnglisch"
        Me.rbuEnglisch.Size = New System.Drawing.Size(66, 19)
        Me.rbuEnglisch.TabIndex = 3
        Me.rbuEnglisch.TabStop = True
        Me.rbuEnglisch.Text = "English"
        Me.rbuEnglisch.UseVisualStyleBackColor = False
        '
        'cmdOk
        '
        Me.cmdOk.Location = New System.Drawing.Point(144, 160)
        Me.cmdOk.Name = "cmdOk"
        Me.cmdOk.Size = New System.Drawing.Size(104, 32)
        Me.cmdOk.TabIndex = 4
        Me.cmdOk.Text = "Ok"
        Me.cmdOk.UseVisualStyleBackColor = True
        '
        'frmZitherSprache
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(391, 202)
        Me.Controls.Add(Me.cmdOk)
        Me.Controls.Add(Me.rbuEnglisch)
        Me.Controls.Add(Me.rbuFranzösisch)
        Me.Controls.Add(Me.rbuDeutsch)
        Me.Controls.Add(Me.lblSprache)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.Name = "frmZitherSprache"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zither Sprache"
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents lblSprache As Label
    Friend WithEvents rbuDeutsch As RadioButton
    Friend WithEvents rbuFranzösisch As RadioButton
    Friend WithEvents rbuEnglisch As RadioButton
    Friend WithEvents cmdOk As Button
End Class
