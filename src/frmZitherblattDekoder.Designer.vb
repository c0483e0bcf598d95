<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmZitherblattDekoder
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

    Friend WithEvents MenuStrip1 As MenuStrip
    Friend WithEvents mnuDatei As ToolStripMenuItem
    Friend WithEvents Panel1 As Panel
    Friend WithEvents PictureBox1 As PictureBox
    Friend WithEvents mnuDateiBildÖffnen As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator1 As ToolStripSeparator
    Friend WithEvents OpenFileDialogBild As OpenFileDialog
    Friend WithEvents HScrollBar1 As HScrollBar
    Friend WithEvents VScrollBar1 As VScrollBar
    Friend WithEvents mnuDateiDekoderÖffnen As ToolStripMenuItem
    Friend WithEvents mnuDateiDekoderSpeichern As ToolStripMenuItem
    Friend WithEvents mnuDateiDekoderSpeicherUnter As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator2 As ToolStripSeparator
    Friend WithEvents mnuDateiDekoderLöschen As ToolStripMenuItem
    Friend WithEvents mnuAllgemeineDaten As ToolStripMenuItem
    Friend WithEvents mnuBearbeiten As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator3 As ToolStripSeparator
    Friend WithEvents mnuDateiBeenden As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenNummerierung As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator5 As ToolStripSeparator
    Friend WithEvents mnuBearbeitenNotenwerte As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenZeichen As ToolStripMenuItem
    Friend WithEvents OpenFileDialogDekoder As OpenFileDialog
    Friend WithEvents mnuDateiDekoderNeu As ToolStripMenuItem
    Friend WithEvents lblTest As Label
    Friend WithEvents tmrBedienung As Timer
    Friend WithEvents SaveFileDialogDekoder As SaveFileDialog
    Friend WithEvents cmbNoten As ComboBox
    Friend WithEvents mnuBearbeitenBeenden As ToolStripMenuItem
    Friend WithEvents cmbPausen As ComboBox
    Friend WithEvents mnuBearbeitenPausen As ToolStripMenuItem
    Friend WithEvents cmbZeichen As ComboBox
    Friend WithEvents cmbAkkordZiffern As ComboBox
    Friend WithEvents cmbAkkordBuchstaben As ComboBox
    Friend WithEvents cmbAkkordZeichen As ComboBox
    Friend WithEvents cmbInstrument As ComboBox
    Friend WithEvents cmbGrundSaite As ComboBox
    Friend WithEvents ToolStripSeparator6 As ToolStripSeparator
    Friend WithEvents mnuKontrolle As ToolStripMenuItem
    Friend WithEvents mnuKontrolleDekoderDaten As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenNummer As ToolStripMenuItem
    Friend WithEvents mnuNotenKonstruieren As ToolStripMenuItem
    Friend WithEvents mnuNotenKonstruierenStimme1 As ToolStripMenuItem
    Friend WithEvents mnuNotenKonstruierenStimme2 As ToolStripMenuItem
    Friend WithEvents mnuKontrolleNotenDaten As ToolStripMenuItem
    Friend WithEvents mnuNotenKonstruierenZusammenfügen As ToolStripMenuItem
    Friend WithEvents mnuDekoderAnzeige As ToolStripMenuItem
    Friend WithEvents panDekoderAnzeige As Panel
    Friend WithEvents ckbDekoderAnzeigeNummer As CheckBox
    Friend WithEvents ckbDekoderAnzeigeGutePositionKreis As CheckBox
    Friend WithEvents lblDekoderAnzeige As Label
    Friend WithEvents ckbDekoderAnzeigeFehlerPositionKreis As CheckBox
    Friend WithEvents butDekoderAnzeigeSchliessen As Button
    Friend WithEvents lblDekDatei As Label
    Friend WithEvents lblDateiText As Label
    Friend WithEvents ckbDekoderAnzeigeGutePositionKreuz As CheckBox
    Friend WithEvents mnuBearbeitenNotenPunktieren As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator4 As ToolStripSeparator
    Friend WithEvents ckbDekoderGrosseAnzeige As CheckBox
    Friend WithEvents ckbDekoderAnzeigeTaktnummer As CheckBox
    Friend WithEvents tmrBlinken As Timer
    Friend WithEvents mnuAllgemeineDatenAkkorde As ToolStripMenuItem
    Friend WithEvents mnuAllgemeineDatenAkkordeZiffern As ToolStripMenuItem
    Friend WithEvents mnuAllgemeineDatenAkkordeBuchstaben As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenAkkorde As ToolStripMenuItem
    Friend WithEvents ckbDekoderAnzeigeFehlerPositionKreuz As CheckBox
    Friend WithEvents ckbDekoderAnzeigeAkkorde As CheckBox
    Friend WithEvents ckbDekoderAnzeigeNoten As CheckBox
    Friend WithEvents ckbDekoderAnzeigeZeichen As CheckBox
    Friend WithEvents lblTaktart As Label
    Friend WithEvents lblTonart As Label
    Friend WithEvents mnuBearbeitenNotenKorrigieren As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenNotenKorrigieren44Takt As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenNotenKorrigieren34Takt As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenNotenKorrigieren24Takt As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenNotenKorrigieren38Takt As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenNotenKorrigieren68Takt As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenWiederholungEntfernen As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator7 As ToolStripSeparator
    Friend WithEvents mnuBearbeitenGrundSaite As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator8 As ToolStripSeparator
    Friend WithEvents mnuTestAnzeige As ToolStripMenuItem
    Friend WithEvents mnuTestAnzeigeMausXY As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator9 As ToolStripSeparator
    Friend WithEvents mnuTestAnzeigeBeenden As ToolStripMenuItem
    Friend WithEvents mnuDateiNoten1Einlesen As ToolStripMenuItem
    Friend WithEvents mnuDateiNoten2Einlesen As ToolStripMenuItem
    Friend WithEvents ToolStripSeparator10 As ToolStripSeparator
    Friend WithEvents mnuBearbeitenNotenAufteilen As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenDateiAnpassen As ToolStripMenuItem
    Friend WithEvents mnuTestAnzeigeBildGrösse As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenTaktWahl As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenTaktWahl44 As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenTaktWahl34 As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenTaktWahl24 As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenTaktWahl38 As ToolStripMenuItem
    Friend WithEvents mnuBearbeitenTaktWahl68 As ToolStripMenuItem

    Private xOffsetSchritt As Integer
    Private yOffsetSchritt As Integer
End Class
