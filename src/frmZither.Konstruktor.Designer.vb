Partial Class frmZither
    Inherits System.Windows.Forms.Form

    <System.Diagnostics.DebuggerNonUserCode()> _
    Public Sub New()
        InitializeComponent()
    End Sub

    'Das Formular überschreibt den Löschvorgang, um die Komponentenliste zu bereinigen.
    <System.Diagnostics.DebuggerNonUserCode()> _
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not (components Is Nothing) Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub

    'Wird vom Windows Form-Designer benötigt.

    Public WithEvents mnuDateiNeu As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDateiÖffnen As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDateiSpeichern As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDateiSpeichernUnter As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDateiBeenden As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDatei As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuStückTitel As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuStückKomponist As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuStück As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTaktartZweiviertel As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTaktartDreiviertel As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTaktartVierViertel As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTaktartSechsAchtel As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTaktart As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTonartEDur As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTonartADur As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTonartDDur As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTonartGDur As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTonartCDur As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTonartFDur As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTonartBDur As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuTonart As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuAnsicht As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuZitherBlatt As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents mnuDrucken As System.Windows.Forms.ToolStripMenuItem
    Public WithEvents MainMenu1 As System.Windows.Forms.MenuStrip
    Public WithEvents tmrCursor As System.Windows.Forms.Timer
    Public WithEvents tmrBedienung As System.Windows.Forms.Timer
    Public WithEvents optZeichenQuelle As System.Windows.Forms.RadioButton
    Public WithEvents optNotenQuelle As System.Windows.Forms.RadioButton
    Public WithEvents gbxQuelle As System.Windows.Forms.GroupBox
    Public WithEvents lblAkkorde As System.Windows.Forms.Label
    Public WithEvents lblDateiName As System.Windows.Forms.Label
    Public WithEvents lblPapierkorbText As System.Windows.Forms.Label
    Public WithEvents lblKomponist As System.Windows.Forms.Label
    Public WithEvents lblTitel As System.Windows.Forms.Label
    Public WithEvents panNotenblatt As System.Windows.Forms.Panel
    Public WithEvents lblinfo As System.Windows.Forms.Label
End Class
