<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZitherStartZeit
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
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZitherStartZeit))
        Me.lblStartZeit = New System.Windows.Forms.Label
        Me.SuspendLayout()
        '
        'lblStartZeit
        '
        Me.lblStartZeit.BackColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(255, Byte), Integer), CType(CType(192, Byte), Integer))
        Me.lblStartZeit.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me.lblStartZeit.Font = New System.Drawing.Font("Microsoft Sans Serif", 48.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.lblStartZeit.Location = New System.Drawing.Point(56, 24)
        Me.lblStartZeit.Name = "lblStartZeit"
        Me.lblStartZeit.Size = New System.Drawing.Size(120, 88)
        Me.lblStartZeit.TabIndex = 0
        Me.lblStartZeit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        '
        'frmZitherStartZeit
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(227, 146)
        Me.Controls.Add(Me.lblStartZeit)
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Name = "frmZitherStartZeit"
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
        Me.Text = "Zither-Startzeit"
        Me.ResumeLayout(False)

    End Sub
    Friend WithEvents lblStartZeit As System.Windows.Forms.Label
End Class
