' Localizes the zither sheet panel of frmZither by writing a German, French or English caption or
' tooltip onto each of its controls, chosen by the single-letter code in GlobaleDaten.Sprache. The
' one method reads no other state and returns nothing. Its only effect is on the controls and on
' frmZither.ToolTip1. Each control is handled by a block of three independent If lines, one per
' language code, so all three tests always run but at most one can match, since Sprache holds a
' single value. Because the target is the frmZither default instance, the texts show only on a
' window that is that instance.
Imports System.Drawing.Drawing2D
Imports AxWMPLib
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf

Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Sets the captions and tooltips of the zither sheet controls on the frmZither default
    ''' instance, not on this form, from GlobaleDaten.Sprache. Each call overwrites the previous
    ''' texts, so calling it again after Sprache changes switches the language at run time.
    ''' </summary>
    Public Sub SpracheZitherBlattBedienElemente()
        ' Only the exact codes "D", "F" and "E" are acted on. For any other value, including an
        ' empty or unset one, none of the lines in this method fires, and every control keeps
        ' whatever caption and tooltip it already had, either from the designer or from an earlier
        ' call.
        If GlobaleDaten.Sprache = "D" Then frmZither.optZiffernDur.Text = "Ziffern Dur"
        If GlobaleDaten.Sprache = "F" Then frmZither.optZiffernDur.Text = "Numéros majeurs"
        If GlobaleDaten.Sprache = "E" Then frmZither.optZiffernDur.Text = "Major numbers"

        ' The blocks are independent of each other, so their order only decides which assignment
        ' happens first. Adding a language means adding one more If line to every block, otherwise
        ' that control keeps its old text under the new code.
        If GlobaleDaten.Sprache = "D" Then frmZither.optZiffernImmer.Text = "Ziffern immer"
        If GlobaleDaten.Sprache = "F" Then frmZither.optZiffernImmer.Text = "Numéros toujour"
        If GlobaleDaten.Sprache = "E" Then frmZither.optZiffernImmer.Text = "Numbers always"

        If GlobaleDaten.Sprache = "D" Then frmZither.optBuchstaben.Text = "Buchstaben"
        If GlobaleDaten.Sprache = "F" Then frmZither.optBuchstaben.Text = "Letters"
        If GlobaleDaten.Sprache = "E" Then frmZither.optBuchstaben.Text = "Characters"

        If GlobaleDaten.Sprache = "D" Then frmZither.optBuchstabenNeu.Text = "Buchstaben neu"
        If GlobaleDaten.Sprache = "F" Then frmZither.optBuchstabenNeu.Text = "Letters nouvelles"
        If GlobaleDaten.Sprache = "E" Then frmZither.optBuchstabenNeu.Text = "Characters new"

        If GlobaleDaten.Sprache = "D" Then frmZither.optKeineAkkorde.Text = "keine"
        If GlobaleDaten.Sprache = "F" Then frmZither.optKeineAkkorde.Text = "aucun"
        If GlobaleDaten.Sprache = "E" Then frmZither.optKeineAkkorde.Text = "none"

        ' The two chord check boxes in this stretch get short captions. Their full meaning is
        ' carried by the tooltips set right after them.
        If GlobaleDaten.Sprache = "D" Then frmZither.chkAkkordeBeiPausen.Text = "bei Pause"
        If GlobaleDaten.Sprache = "F" Then frmZither.chkAkkordeBeiPausen.Text = "à pause"
        If GlobaleDaten.Sprache = "E" Then frmZither.chkAkkordeBeiPausen.Text = "at break"

        ' This box and chkNurErsterSchlag get identical French and English captions, "battu 1" and
        ' "beat 1", and German captions that differ only by a space. In those languages only the
        ' tooltips tell the two apart: breaks on beat 1 here, beat 1 in general there.
        If GlobaleDaten.Sprache = "D" Then frmZither.chkAkkordeBeiPausenSchlag1.Text = "Schlag1"
        If GlobaleDaten.Sprache = "F" Then frmZither.chkAkkordeBeiPausenSchlag1.Text = "battu 1"
        If GlobaleDaten.Sprache = "E" Then frmZither.chkAkkordeBeiPausenSchlag1.Text = "beat 1"

        ' SetToolTip replaces any tooltip ToolTip1 already holds for the control. As a result, a
        ' repeated call after a language switch leaves no text from the previous language behind.
        If GlobaleDaten.Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.chkAkkordeBeiPausenSchlag1, "Akkord nur bei Pausen auf Schlag 1")
        If GlobaleDaten.Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.chkAkkordeBeiPausenSchlag1, "Accord uniquement pendant les pauses sur le temps 1")
        If GlobaleDaten.Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.chkAkkordeBeiPausenSchlag1, "Chord only during breaks on beat 1")


        If GlobaleDaten.Sprache = "D" Then frmZither.chkNurErsterSchlag.Text = "Schlag 1"
        If GlobaleDaten.Sprache = "F" Then frmZither.chkNurErsterSchlag.Text = "battu 1"
        If GlobaleDaten.Sprache = "E" Then frmZither.chkNurErsterSchlag.Text = "beat 1"

        ' Same replace-on-set rule as above, applied to the second beat-1 check box.
        If GlobaleDaten.Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.chkNurErsterSchlag, "Akkord nur auf Schlag 1")
        If GlobaleDaten.Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.chkNurErsterSchlag, "Accord uniquement sur le temps 1")
        If GlobaleDaten.Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.chkNurErsterSchlag, "Chord only on beat 1")

        If GlobaleDaten.Sprache = "D" Then frmZither.chkAkkordeMollX.Text = "Moll = x"
        If GlobaleDaten.Sprache = "F" Then frmZither.chkAkkordeMollX.Text = "mineur = x"
        If GlobaleDaten.Sprache = "E" Then frmZither.chkAkkordeMollX.Text = "minor = x"

        ' The label's caption is a single word such as "greater". The tooltip set next is what
        ' explains it, saying that font size depends on note height.
        If GlobaleDaten.Sprache = "D" Then frmZither.lblAkkordGrösser.Text = "grösser"
        If GlobaleDaten.Sprache = "F" Then frmZither.lblAkkordGrösser.Text = "plus grand"
        If GlobaleDaten.Sprache = "E" Then frmZither.lblAkkordGrösser.Text = "greater"

        If GlobaleDaten.Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.lblAkkordGrösser, "Schriftgrösse abhängig von der Notenhöhe")
        If GlobaleDaten.Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.lblAkkordGrösser, "taille des caractères depends de hauteur de notes")
        If GlobaleDaten.Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.lblAkkordGrösser, "Font size depends on height of notes")

        ' The caption names the steep-line option, and the tooltip below carries the 20% and 50%
        ' figures. Both are fixed text here and have no effect on how lines are drawn.
        If GlobaleDaten.Sprache = "D" Then frmZither.chkLinieAuf.Text = "Linie auf steil"
        If GlobaleDaten.Sprache = "F" Then frmZither.chkLinieAuf.Text = "Ligne raide"
        If GlobaleDaten.Sprache = "E" Then frmZither.chkLinieAuf.Text = "Line on steep"

        If GlobaleDaten.Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.chkLinieAuf, "Linie aufwärts wird von 20% auf 50% Steilheit umgeschaltet")
        If GlobaleDaten.Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.chkLinieAuf, "Jusqu'à la ligne passe de 20% à 50% de pente")
        If GlobaleDaten.Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.chkLinieAuf, "Line up is switched from 20% to 50% ")

        ' The three display check boxes for colors, black lines and framed text boxes get captions
        ' only, with no tooltips in any language.
        If GlobaleDaten.Sprache = "D" Then frmZither.chkKorrekturFarben.Text = "Linien/Noten 3 Farben"
        If GlobaleDaten.Sprache = "F" Then frmZither.chkKorrekturFarben.Text = "Lignes/notes 3 couleurs"
        If GlobaleDaten.Sprache = "E" Then frmZither.chkKorrekturFarben.Text = "Lines/notes 3 colors"

        If GlobaleDaten.Sprache = "D" Then frmZither.chkLinienSchwarz.Text = "Linien schwarz"
        If GlobaleDaten.Sprache = "F" Then frmZither.chkLinienSchwarz.Text = "Lignes noires"
        If GlobaleDaten.Sprache = "E" Then frmZither.chkLinienSchwarz.Text = "Lines black"

        If GlobaleDaten.Sprache = "D" Then frmZither.chkTextMitRahmen.Text = "Textfeld mit Rahmen"
        If GlobaleDaten.Sprache = "F" Then frmZither.chkTextMitRahmen.Text = "Texte avec cadre"
        If GlobaleDaten.Sprache = "E" Then frmZither.chkTextMitRahmen.Text = "Textbox with frame"

        ' cmdSchrift gets both a caption and a tooltip. The tooltip ties the font choice to the
        ' currently active green text field.
        If GlobaleDaten.Sprache = "D" Then frmZither.cmdSchrift.Text = "Schrift Textfelder"
        If GlobaleDaten.Sprache = "F" Then frmZither.cmdSchrift.Text = "Ecriture texte"
        If GlobaleDaten.Sprache = "E" Then frmZither.cmdSchrift.Text = "Font of text"

        If GlobaleDaten.Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.cmdSchrift, "Schrift für das aktive grüne Textfeld wählen")
        If GlobaleDaten.Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.cmdSchrift, "Font pour l'active zone verte de texte")
        If GlobaleDaten.Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.cmdSchrift, "Font for the selecteed green text box")


        ' This label heads the group of six text fields whose tooltips are set next.
        If GlobaleDaten.Sprache = "D" Then frmZither.lblZitherBlattTextFelder.Text = "Zitherblatt Text-Felder"
        If GlobaleDaten.Sprache = "F" Then frmZither.lblZitherBlattTextFelder.Text = "Champs de texte"
        If GlobaleDaten.Sprache = "E" Then frmZither.lblZitherBlattTextFelder.Text = "Zither sheet text fields"

        ' TextBox1 to TextBox6 get only tooltips and never a Text value, so anything the user
        ' typed into them survives a language switch. The tooltips number the fields per voice.
        ' TextBox1 to TextBox3 are fields 1 to 3 of voice 1, and TextBox4 to TextBox6 restart at 1
        ' for voice 2, so TextBox5 is described as field 2 of voice 2.
        If GlobaleDaten.Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox1, "Textfeld 1 zum Beschriften des Zitherblatts der 1.Stimme")
        If GlobaleDaten.Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox1, "Zone de texte 1 pour l'étiquetage de la feuille de cithare pour Vocal 1")
        If GlobaleDaten.Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox1, "Text Box 1 for the inscription of zither sheet for Voice 1")

        If GlobaleDaten.Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox2, "Textfeld 2 zum Beschriften des Zitherblatts der 1.Stimme")
        If GlobaleDaten.Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox2, "Zone de texte 2 pour l'étiquetage de la feuille de cithare pour Vocal 1")
        If GlobaleDaten.Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox2, "Text Box 2 for the inscription of zither sheet for Voice 1")

        If GlobaleDaten.Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox3, "Textfeld 3 zum Beschriften des Zitherblatts der 1.Stimme")
        If GlobaleDaten.Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox3, "Zone de texte 3 pour l'étiquetage de la feuille de cithare pour Vocal 1")
        If GlobaleDaten.Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox3, "Text Box 3 for the inscription of zither sheet for Voice 1")

        ' The numbering restarts here: TextBox4 is presented as field 1, now of voice 2.
        If GlobaleDaten.Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox4, "Textfeld 1 zum Beschriften des Zitherblatts der 2.Stimme")
        If GlobaleDaten.Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox4, "Zone de texte 1 pour l'étiquetage de la feuille de cithare pour Vocal 2")
        If GlobaleDaten.Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox4, "Text Box 1 for the inscription of zither sheet for Voice 2")

        If GlobaleDaten.Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox5, "Textfeld 2 zum Beschriften des Zitherblatts der 2.Stimme")
        If GlobaleDaten.Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox5, "Zone de texte 2 pour l'étiquetage de la feuille de cithare pour Vocal 2")
        If GlobaleDaten.Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox5, "Text Box 2 for the inscription of zither sheet for Voice 2")

        If GlobaleDaten.Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox6, "Textfeld 3 zum Beschriften des Zitherblatts der 2.Stimme")
        If GlobaleDaten.Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox6, "Zone de texte 3 pour l'étiquetage de la feuille de cithare pour Vocal 2")
        If GlobaleDaten.Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.TextBox6, "Text Box 3 for the inscription of zither sheet for Voice 2")

        ' The group box receives the caption, while the scroll bar inside it gets only a tooltip.
        ' Its Value and range are not touched here.
        If GlobaleDaten.Sprache = "D" Then frmZither.gbxReferenzSaite.Text = "Referenz-Saite"
        If GlobaleDaten.Sprache = "F" Then frmZither.gbxReferenzSaite.Text = "Corde de référence"
        If GlobaleDaten.Sprache = "E" Then frmZither.gbxReferenzSaite.Text = "Reference string"

        ' The tooltip refers to an <Aut> position of the scroll bar and keeps that token unchanged
        ' in all three languages.
        If GlobaleDaten.Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.hscReferenzSaite, "Wahl der Referenz-Saite (bei <Aut> wird sie automatisch erzeugt)")
        If GlobaleDaten.Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.hscReferenzSaite, "Sélectionnez la corde de référence (à <Aut> il est généré automatiquement)")
        If GlobaleDaten.Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.hscReferenzSaite, "Select the reference string (at <Aut> it is generated automatically)")

        ' lblTrennLinie, like the text boxes and the scroll bar, receives only a tooltip. Its own
        ' Text, and the green state the tooltip mentions, are left as they are.
        If GlobaleDaten.Sprache = "D" Then frmZither.ToolTip1.SetToolTip(frmZither.lblTrennLinie, "Blatt-Trennlinie aktivieren (wenn grün, kann die Linie angeklickt und neu positioniert werden)")
        If GlobaleDaten.Sprache = "F" Then frmZither.ToolTip1.SetToolTip(frmZither.lblTrennLinie, "Fiche séparateur de ligne de validation (quand elle est verte, la ligne peut être cliqué et repositionné)")
        If GlobaleDaten.Sprache = "E" Then frmZither.ToolTip1.SetToolTip(frmZither.lblTrennLinie, "Sheet separator line enable (when green, the line can be clicked and repositioned)")

    End Sub

End Class
