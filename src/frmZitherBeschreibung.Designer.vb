<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZitherBeschreibung
    Inherits System.Windows.Forms.Form

    'Form overrides dispose to clean up the component list.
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

    'Required by the Windows Form Designer
    Private components As System.ComponentModel.IContainer

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZitherBeschreibung))
        Me.rtbBeschreibung = New System.Windows.Forms.RichTextBox
        Me.cmdSchliessen = New System.Windows.Forms.Button
        Me.SuspendLayout()
        '
        'rtbBeschreibung
        '
        Me.rtbBeschreibung.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.rtbBeschreibung.Location = New System.Drawing.Point(9, 9)
        Me.rtbBeschreibung.Name = "rtbBeschreibung"
        Me.rtbBeschreibung.ReadOnly = True
        Me.rtbBeschreibung.ScrollBars = System.Windows.Forms.RichTextBoxScrollBars.Vertical
        Me.rtbBeschreibung.ShortcutsEnabled = False
        Me.rtbBeschreibung.Size = New System.Drawing.Size(695, 551)
        Me.rtbBeschreibung.TabIndex = 0
        Me.rtbBeschreibung.Text = ""
        '
        'cmdSchliessen
        '
        Me.cmdSchliessen.Location = New System.Drawing.Point(280, 568)
        Me.cmdSchliessen.Name = "cmdSchliessen"
        Me.cmdSchliessen.Size = New System.Drawing.Size(149, 28)
        Me.cmdSchliessen.TabIndex = 1
        Me.cmdSchliessen.Text = "Schliessen"
        Me.cmdSchliessen.UseVisualStyleBackColor = True
        '
        'frmZitherBeschreibung
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(7.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(711, 606)
        Me.Controls.Add(Me.cmdSchliessen)
        Me.Controls.Add(Me.rtbBeschreibung)
        Me.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.MaximizeBox = False
        Me.Name = "frmZitherBeschreibung"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Hilfe"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents rtbBeschreibung As System.Windows.Forms.RichTextBox
    Friend WithEvents cmdSchliessen As System.Windows.Forms.Button
End Class
