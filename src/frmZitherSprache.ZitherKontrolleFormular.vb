' Relabels the controls of two forms in German, French or English, choosing the text by whether
' Sprache equals "D", "F" or "E". Each of the two methods sets captions on one form only. Each
' reads Sprache at the moment it is called, so calling it again after Sprache changes relabels
' that form. Any other value of Sprache matches none of the tests and leaves every caption as it
' was before the call.
Partial Public Class frmZitherSprache
    Inherits Form

    ''' <summary>
    ''' Sets captions on frmZitherKontrolle: the window title, three group boxes, four radio
    ''' buttons, three check boxes and two buttons. Each caption uses three separate If statements
    ''' rather than ElseIf, so all three comparisons run for every control. Since Sprache holds one
    ''' value per call, at most one assignment per control takes effect.
    ''' </summary>
    Public Sub SprachezitherKontrolleFormular()
        If Sprache = "D" Then frmZitherKontrolle.Text = "Zither-Kontrolle"
        If Sprache = "F" Then frmZitherKontrolle.Text = "controler de cithare"
        If Sprache = "E" Then frmZitherKontrolle.Text = "Zither-check"

        If Sprache = "D" Then frmZitherKontrolle.gbxAnzeige.Text = "Anzeige"
        If Sprache = "F" Then frmZitherKontrolle.gbxAnzeige.Text = "Affichage"
        If Sprache = "E" Then frmZitherKontrolle.gbxAnzeige.Text = "Display"

        ' The four radio-button captions are set one after another with no link between them.
        ' Which option is currently checked is neither read nor changed here.
        If Sprache = "D" Then frmZitherKontrolle.rbuFehlendeTöneAbsolut.Text = "fehlende Töne absolut"
        If Sprache = "F" Then frmZitherKontrolle.rbuFehlendeTöneAbsolut.Text = "manquant sons absolument"
        If Sprache = "E" Then frmZitherKontrolle.rbuFehlendeTöneAbsolut.Text = "missing tones absolutely"

        If Sprache = "D" Then frmZitherKontrolle.rbuFehlendeProzent.Text = "fehlende Töne in Prozent"
        If Sprache = "F" Then frmZitherKontrolle.rbuFehlendeProzent.Text = "manquant sons pourcent"
        If Sprache = "E" Then frmZitherKontrolle.rbuFehlendeProzent.Text = "missing tones in percent"

        If Sprache = "D" Then frmZitherKontrolle.rbuGutSchlechtMelodie.Text = "gut / schlecht Melodie"
        If Sprache = "F" Then frmZitherKontrolle.rbuGutSchlechtMelodie.Text = "bon / mauvais mélodie"
        If Sprache = "E" Then frmZitherKontrolle.rbuGutSchlechtMelodie.Text = "good / bad melody"

        If Sprache = "D" Then frmZitherKontrolle.rbuGutSchlechtMitAkkorde.Text = "gut / schlecht Melodie und Akkorde"
        If Sprache = "F" Then frmZitherKontrolle.rbuGutSchlechtMitAkkorde.Text = "bon / mauvais mélodie et accords"
        If Sprache = "E" Then frmZitherKontrolle.rbuGutSchlechtMitAkkorde.Text = "good / bad melody and chords"

        If Sprache = "D" Then frmZitherKontrolle.gbxTonart.Text = "Tonart-Kontrolle"
        If Sprache = "F" Then frmZitherKontrolle.gbxTonart.Text = "Contrôle des clés"
        If Sprache = "E" Then frmZitherKontrolle.gbxTonart.Text = "Key control"

        ' The German caption says "B" where the French and English say "Bb", because German note
        ' naming calls that pitch B.
        If Sprache = "D" Then frmZitherKontrolle.chkTonartMitB.Text = "mit B"
        If Sprache = "F" Then frmZitherKontrolle.chkTonartMitB.Text = "avec Bb"
        If Sprache = "E" Then frmZitherKontrolle.chkTonartMitB.Text = "with Bb"

        If Sprache = "D" Then frmZitherKontrolle.chkTonartMitE.Text = "mit E"
        If Sprache = "F" Then frmZitherKontrolle.chkTonartMitE.Text = "avec E"
        If Sprache = "E" Then frmZitherKontrolle.chkTonartMitE.Text = "with E"

        If Sprache = "D" Then frmZitherKontrolle.gbxAkkordKontrolle.Text = "Akkord-Kontrolle"
        If Sprache = "F" Then frmZitherKontrolle.gbxAkkordKontrolle.Text = "Contrôle des accords"
        If Sprache = "E" Then frmZitherKontrolle.gbxAkkordKontrolle.Text = "Chords control"

        If Sprache = "D" Then frmZitherKontrolle.chkMitMoll.Text = "mit Moll"
        If Sprache = "F" Then frmZitherKontrolle.chkMitMoll.Text = "avec mineur"
        If Sprache = "E" Then frmZitherKontrolle.chkMitMoll.Text = "with minor"

        ' Only the button caption is replaced here. Whatever the button does when clicked is not
        ' touched by this method.
        If Sprache = "D" Then frmZitherKontrolle.butStart.Text = "Neu rechnen"
        If Sprache = "F" Then frmZitherKontrolle.butStart.Text = "Nouveaux compte"
        If Sprache = "E" Then frmZitherKontrolle.butStart.Text = "New count"

        If Sprache = "D" Then frmZitherKontrolle.butSchliessen.Text = "Schliessen"
        If Sprache = "F" Then frmZitherKontrolle.butSchliessen.Text = "Fermer"
        If Sprache = "E" Then frmZitherKontrolle.butSchliessen.Text = "Close"
    End Sub

    ''' <summary>
    ''' Sets captions on frmZither, the notation sheet, and has no effect on frmZitherKontrolle. A
    ''' caller who switches languages and wants both forms relabelled must call both methods.
    ''' </summary>
    Public Sub SpracheNotenBlatt()
        ' The French and English texts are the same here, yet each language keeps its own test.
        ' One language can therefore be reworded later without affecting the other.
        If Sprache = "D" Then frmZither.gbxQuelle.Text = "Quelle"
        If Sprache = "F" Then frmZither.gbxQuelle.Text = "Source"
        If Sprache = "E" Then frmZither.gbxQuelle.Text = "Source"

        If Sprache = "D" Then frmZither.optNotenQuelle.Text = "Noten"
        If Sprache = "F" Then frmZither.optNotenQuelle.Text = "Notes"
        If Sprache = "E" Then frmZither.optNotenQuelle.Text = "Notes"

        If Sprache = "D" Then frmZither.optZeichenQuelle.Text = "Zeichen"
        If Sprache = "F" Then frmZither.optZeichenQuelle.Text = "Signes"
        If Sprache = "E" Then frmZither.optZeichenQuelle.Text = "Symbols"

        If Sprache = "D" Then frmZither.lblZeichen.Text = "Zeichen"
        If Sprache = "F" Then frmZither.lblZeichen.Text = "Signes"
        If Sprache = "E" Then frmZither.lblZeichen.Text = "Symbols"

        If Sprache = "D" Then frmZither.lblTaktstrich.Text = "Takt"
        If Sprache = "F" Then frmZither.lblTaktstrich.Text = "Horloge"
        If Sprache = "E" Then frmZither.lblTaktstrich.Text = "Clock"

        If Sprache = "D" Then frmZither.lblAkkorde.Text = "Akkorde"
        If Sprache = "F" Then frmZither.lblAkkorde.Text = "Accords"
        If Sprache = "E" Then frmZither.lblAkkorde.Text = "Chords"

        If Sprache = "D" Then frmZither.lblTeilNr.Text = "Teil-Nummer"
        If Sprache = "F" Then frmZither.lblTeilNr.Text = "Num. de pièce"
        If Sprache = "E" Then frmZither.lblTeilNr.Text = "Partnumber"

        If Sprache = "D" Then frmZither.lblPapierkorbText.Text = "Papier-Korb"
        If Sprache = "F" Then frmZither.lblPapierkorbText.Text = "Corbeille à papier"
        If Sprache = "E" Then frmZither.lblPapierkorbText.Text = "Paper-basket"

        ' The divider label names two sheets in each language, and the "//" between them stays the
        ' same in all three.
        If Sprache = "D" Then frmZither.lblTrennLinie.Text = "Blatt 1 // Blatt 2"
        If Sprache = "F" Then frmZither.lblTrennLinie.Text = "feuille 1 // feuille 2"
        If Sprache = "E" Then frmZither.lblTrennLinie.Text = "sheet 1 // sheet 2"
    End Sub
End Class
