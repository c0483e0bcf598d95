' Sets the captions of the settings menu on the main zither form to German, French or English,
' chosen by the language code held in Sprache. Each routine handles one setting. It writes the
' parent menu entry with that setting's current state in parentheses, and most also label the
' sub-entries that pick a state. The routines only read Sprache and the setting variables and
' change nothing but menu Text, so a routine has to run again after its setting or the language
' changes, or the parenthesized state goes stale. A language code other than "D", "F" or "E", or a
' state value with no branch, leaves the affected caption as it was.
Imports System.Runtime.InteropServices ' ermöglicht DLL Anweisungen
Imports System.IO ' ermöglicht Directory.CreateDirectory
Imports System.Drawing.Printing
Imports System.Security
Imports System.Windows.Forms
Imports WMPLib
Imports AxWMPLib
Imports System.Xml
Imports System.Data.SqlClient

Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Builds the bar-number display captions from TaktNummerAnzeige, which is tested for 0 (off),
    ''' 1 (on without pickup), 2 (on with pickup) and 3 (on with the XML bar). For example,
    ''' TaktNummerAnzeige = 2 with Sprache "E" yields "Clock number display  (is On with prelude)".
    ''' </summary>
    Sub SpracheMenuEinstellungenTaktNummerierung()

        ' The four state blocks are separate If statements rather than ElseIf. Since the values
        ' are exclusive, at most one of them writes the parent caption, and a value outside 0 to 3
        ' leaves the previous caption standing.
        If TaktNummerAnzeige = 0 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenTaktnummerierung.Text = "Taktnummer-Anzeige  (ist Aus)"
            If Sprache = "F" Then frmZither.mnuEinstellungenTaktnummerierung.Text = "Affichage du numéro de l'horloge  (est Désactiver)"
            If Sprache = "E" Then frmZither.mnuEinstellungenTaktnummerierung.Text = "Clock number display  (is Off)"
        End If
        If TaktNummerAnzeige = 1 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenTaktnummerierung.Text = "Taktnummer-Anzeige  (ist Ein ohne Auftakt)"
            If Sprache = "F" Then frmZither.mnuEinstellungenTaktnummerierung.Text = "Affichage du numéro de l'horloge  (est Activer sans prélude)"
            If Sprache = "E" Then frmZither.mnuEinstellungenTaktnummerierung.Text = "Clock number display  (is On without prelude)"
        End If
        If TaktNummerAnzeige = 2 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenTaktnummerierung.Text = "Taktnummer-Anzeige  (ist Ein mit Auftakt)"
            If Sprache = "F" Then frmZither.mnuEinstellungenTaktnummerierung.Text = "Affichage du numéro de l'horloge  (est Activer avec prélude)"
            If Sprache = "E" Then frmZither.mnuEinstellungenTaktnummerierung.Text = "Clock number display  (is On with prelude)"
        End If
        If TaktNummerAnzeige = 3 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenTaktnummerierung.Text = "Taktnummer-Anzeige  (ist Ein mit XML-Takt)"
            If Sprache = "F" Then frmZither.mnuEinstellungenTaktnummerierung.Text = "Affichage du numéro de l'horloge  (est Activer avec horloge XML)"
            If Sprache = "E" Then frmZither.mnuEinstellungenTaktnummerierung.Text = "Clock number display  (is On with XML clock)"
        End If
        ' The four sub-entry captions do not depend on the state, but they are rewritten on every
        ' call so that a language switch reaches them too.
        If Sprache = "D" Then frmZither.mnuEinstellungenTaktnummerierungEinOhneAuftakt.Text = "Ein ohne Auftakt"
        If Sprache = "F" Then frmZither.mnuEinstellungenTaktnummerierungEinOhneAuftakt.Text = "Activer sans prélude"
        If Sprache = "E" Then frmZither.mnuEinstellungenTaktnummerierungEinOhneAuftakt.Text = "On without prelude"
        If Sprache = "D" Then frmZither.mnuEinstellungenTaktnummerierungEinMitAuftakt.Text = "Ein mit Auftakt"
        If Sprache = "F" Then frmZither.mnuEinstellungenTaktnummerierungEinMitAuftakt.Text = "Activer avec prélude"
        If Sprache = "E" Then frmZither.mnuEinstellungenTaktnummerierungEinMitAuftakt.Text = "On with prelude"
        If Sprache = "D" Then frmZither.mnuEinstellungenTaktnummerierungEinMitXMLTakt.Text = "Ein mit XML-Takt"
        If Sprache = "F" Then frmZither.mnuEinstellungenTaktnummerierungEinMitXMLTakt.Text = "Activer avec horloge XML"
        If Sprache = "E" Then frmZither.mnuEinstellungenTaktnummerierungEinMitXMLTakt.Text = "On with XML clock"
        If Sprache = "D" Then frmZither.mnuEinstellungenTaktnummerierungAus.Text = "Aus"
        If Sprache = "F" Then frmZither.mnuEinstellungenTaktnummerierungAus.Text = "Désactiver"
        If Sprache = "E" Then frmZither.mnuEinstellungenTaktnummerierungAus.Text = "Off"
    End Sub

    ''' <summary>
    ''' Labels the oblique-view correction menu: a parent entry showing on or off, plus the on, off
    ''' and percent sub-entries.
    ''' </summary>
    Sub SpracheMenuEinstellungenSchrägerBlick()

        ' Only the value 1 counts as on. Every other value, such as 0, 2 or a negative number,
        ' falls into Else and shows off, so with Sprache "D" a value of 0 gives "Korrektur
        ' Schräger Blick  (ist Aus)".
        If KorrekturSchrägerBlickAktiv = 1 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenSchrägerblickKorrektur.Text = "Korrektur Schräger Blick  (ist Ein)"
            If Sprache = "F" Then frmZither.mnuEinstellungenSchrägerblickKorrektur.Text = "Correction visée oblique  (est Activer)"
            If Sprache = "E" Then frmZither.mnuEinstellungenSchrägerblickKorrektur.Text = "Correction oblique view   (is On)"
        Else
            If Sprache = "D" Then frmZither.mnuEinstellungenSchrägerblickKorrektur.Text = "Korrektur Schräger Blick  (ist Aus)"
            If Sprache = "F" Then frmZither.mnuEinstellungenSchrägerblickKorrektur.Text = "Correction visée oblique  (est Désactiver)"
            If Sprache = "E" Then frmZither.mnuEinstellungenSchrägerblickKorrektur.Text = "Correction oblique view   (is Off)"
        End If
        ' Nothing here shows the current percentage; the percent entry only receives its
        ' translated word.
        If Sprache = "D" Then frmZither.mnuEinstellungenSchrägerblickEin.Text = "Ein"
        If Sprache = "F" Then frmZither.mnuEinstellungenSchrägerblickEin.Text = "Activer"
        If Sprache = "E" Then frmZither.mnuEinstellungenSchrägerblickEin.Text = "On"
        If Sprache = "D" Then frmZither.mnuEinstellungenSchrägerblickAus.Text = "Aus"
        If Sprache = "F" Then frmZither.mnuEinstellungenSchrägerblickAus.Text = "Désactiver"
        If Sprache = "E" Then frmZither.mnuEinstellungenSchrägerblickAus.Text = "Off"
        If Sprache = "D" Then frmZither.mnuEinstellungenSchrägerblickProzent.Text = "Prozent"
        If Sprache = "F" Then frmZither.mnuEinstellungenSchrägerblickProzent.Text = "Pour cent"
        If Sprache = "E" Then frmZither.mnuEinstellungenSchrägerblickProzent.Text = "Percent"
    End Sub

    ''' <summary>
    ''' Relabels only the parent line-width entry. It has no branch for the sub-entries, unlike the
    ''' other routines here.
    ''' </summary>
    Sub SpracheMenuEinstellungenLinienbreite()

        ' Each Case Is = tests exact equality against a Single literal, so the width must hold
        ' exactly 0.2F, 0.3F or 0.4F for its label to change; any other width leaves the caption
        ' unchanged. For example, 0.3F with Sprache "F" gives "Cithare feuille largeur de ligne
        ' (est 0.3 mm)".
        Select Case ZitherLinienBreite
            Case Is = 0.2F
                If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattLinienbreite.Text = "Zitherblatt Linienbreite  (ist 0.2 mm)"
                If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattLinienbreite.Text = "Cithare feuille largeur de ligne  (est 0.2 mm)"
                If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattLinienbreite.Text = "Zither sheet line width  (is 0.2 mm)"
            Case Is = 0.3F
                If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattLinienbreite.Text = "Zitherblatt Linienbreite  (ist 0.3 mm)"
                If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattLinienbreite.Text = "Cithare feuille largeur de ligne  (est 0.3 mm)"
                If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattLinienbreite.Text = "Zither sheet line width  (is 0.3 mm)"
            Case Is = 0.4F
                If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattLinienbreite.Text = "Zitherblatt Linienbreite  (ist 0.4 mm)"
                If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattLinienbreite.Text = "Cithare feuille largeur de ligne  (est 0.4 mm)"
                If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattLinienbreite.Text = "Zither sheet line width  (is 0.4 mm)"
        End Select

    End Sub

    ''' <summary>
    ''' Captions the closing-line style from ZitherSchlussLinienArt: 0 is the plain line and 1 is
    ''' dashed. Other values keep the old parent caption, while both sub-entries are still
    ''' relabelled.
    ''' </summary>
    Sub SpracheMenuEinstellungenSchlussLinienArt()

        ' The plain style is worded "normal" in German and French but "solid" in English, so a
        ' value of 0 with Sprache "E" shows "Zither sheet closing line  (is solid)".
        If ZitherSchlussLinienArt = 0 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattSchlusslinie.Text = "Zitherblatt Schluss-Linie  (ist Normal)"
            If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattSchlusslinie.Text = "Cithare feuille ligne de clôture  (est normal)"
            If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattSchlusslinie.Text = "Zither sheet closing line  (is solid)"
        End If
        If ZitherSchlussLinienArt = 1 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattSchlusslinie.Text = "Zitherblatt Schluss-Linie  (ist Gestrichelt)"
            If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattSchlusslinie.Text = "Cithare feuille ligne de clôture  (est pointillés)"
            If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattSchlusslinie.Text = "Zither sheet closing line  (is dashed)"
        End If
        ' German and French share the word "Normal" for the first sub-entry; only the English
        ' caption differs.
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattSchlusslinieNormal.Text = "Normal"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattSchlusslinieNormal.Text = "Normal"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattSchlusslinieNormal.Text = "Solid"
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattSchlusslinieGestrichelt.Text = "Gestrichelt"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattSchlusslinieGestrichelt.Text = "Pointillés"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattSchlusslinieGestrichelt.Text = "Dashed"
    End Sub

    ''' <summary>
    ''' Captions the repeat-line switch from ZitherWiederholLinieAktiv, where 0 shows off and 1
    ''' shows on.
    ''' </summary>
    Sub SpracheMenuEinstellungenWiederholLinien()

        ' Only 0 and 1 have branches. Any other value keeps whatever parent caption was set
        ' before, in whichever language that was.
        If ZitherWiederholLinieAktiv = 0 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattWiederholLinie.Text = "Zitherblatt Wiederhol-Linie  (ist Aus)"
            If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattWiederholLinie.Text = "Cithare feuille ligne de répétition  (est Désactiver)"
            If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattWiederholLinie.Text = "Zither sheet repeat line  (is Off)"
        End If
        If ZitherWiederholLinieAktiv = 1 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattWiederholLinie.Text = "Zitherblatt Wiederhol-Linie  (ist Ein)"
            If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattWiederholLinie.Text = "Cithare feuille ligne de répétition  (est Activer)"
            If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattWiederholLinie.Text = "Zither sheet repeat line  (is On)"
        End If
        ' The sub-entries are labelled off first and then on, the reverse of the on/off order used
        ' in the oblique-view routine; the two orders give the same result because each assignment
        ' is independent.
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattWiederholLinieAus.Text = "Aus"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattWiederholLinieAus.Text = "Désctiver"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattWiederholLinieAus.Text = "Off"
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattWiederholLinieEin.Text = "Ein"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattWiederholLinieEin.Text = "Activer"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattWiederholLinieEin.Text = "On"
    End Sub

    ''' <summary>
    ''' Captions the part-line switch the same way the repeat-line routine does, reading
    ''' ZitherTeilLinieAktiv with 0 as off and 1 as on. For example, 1 with Sprache "D" gives
    ''' "Zitherblatt Teil-Linie  (ist Ein)".
    ''' </summary>
    Sub SpracheMenuEinstellungenTeilLinien()

        If ZitherTeilLinieAktiv = 0 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattTeilLinie.Text = "Zitherblatt Teil-Linie  (ist Aus)"
            If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattTeilLinie.Text = "Cithare feuille ligne de partie  (est Désactiver)"
            If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattTeilLinie.Text = "Zither sheet part line  (is Off)"
        End If
        If ZitherTeilLinieAktiv = 1 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattTeilLinie.Text = "Zitherblatt Teil-Linie  (ist Ein)"
            If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattTeilLinie.Text = "Cithare feuille ligne de partie  (est Activer)"
            If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattTeilLinie.Text = "Zither sheet part line  (is On)"
        End If
        ' The off and on sub-entries are relabelled on every call, whatever the state value.
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattTeilLinieAus.Text = "Aus"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattTeilLinieAus.Text = "Désctiver"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattTeilLinieAus.Text = "Off"
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattTeilLinieEin.Text = "Ein"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattTeilLinieEin.Text = "Activer"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattTeilLinieEin.Text = "On"
    End Sub

    ''' <summary>
    ''' Captions the arrow switch from PfeileEin: 0 shows off and 1 shows on, and other values leave
    ''' the parent caption alone.
    ''' </summary>
    Sub SpracheMenuEinstellungenPfeile()

        If PfeileEin = 0 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattPfeile.Text = "Zitherblatt Pfeile  (ist Aus)"
            If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattPfeile.Text = "Cithare feuille flèches  (est Désactiver)"
            If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattPfeile.Text = "Zither sheet arrows  (is Off)"
        End If
        ' With Sprache "E" and PfeileEin = 1 the parent reads "Zither sheet arrows  (is On)".
        If PfeileEin = 1 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattPfeile.Text = "Zitherblatt Pfeile  (ist Ein)"
            If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattPfeile.Text = "Cithare feuille flèches (est Activer)"
            If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattPfeile.Text = "Zither sheet arrows  (is On)"
        End If
        ' The sub-entry texts are fixed per language, so these lines only matter after a language
        ' change; repeated calls with the same Sprache rewrite identical text.
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattPfeileAus.Text = "Aus"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattPfeileAus.Text = "Désactiver"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattPfeileAus.Text = "Off"
        If Sprache = "D" Then frmZither.mnuEinstellungenZitherblattPfeileEin.Text = "Ein"
        If Sprache = "F" Then frmZither.mnuEinstellungenZitherblattPfeileEin.Text = "Activer"
        If Sprache = "E" Then frmZither.mnuEinstellungenZitherblattPfeileEin.Text = "On"
    End Sub

    ''' <summary>
    ''' Captions the italic/bold text-field highlighting switch from TextFeldMarkierungAktiv.
    ''' </summary>
    Sub SpracheMenuEinstellungenTextMarkieren()

        ' The test is greater than zero rather than equal to one, so any positive value shows on,
        ' while zero and negative values take the Else path and show off. For example, 2 with
        ' Sprache "F" gives "Mark zone de texte italique/gras  (est activer)".
        If TextFeldMarkierungAktiv > 0 Then
            If Sprache = "D" Then frmZither.mnuEinstellungenKursivFettMarkieren.Text = "Textfeld Kursiv/Fett markieren  (ist Ein)"
            If Sprache = "F" Then frmZither.mnuEinstellungenKursivFettMarkieren.Text = "Mark zone de texte italique/gras  (est activer)"
            If Sprache = "E" Then frmZither.mnuEinstellungenKursivFettMarkieren.Text = "Highlight textbox Italic/bold  (is On)"
        Else
            If Sprache = "D" Then frmZither.mnuEinstellungenKursivFettMarkieren.Text = "Textfeld Kursiv/Fett markieren  (ist Aus)"
            If Sprache = "F" Then frmZither.mnuEinstellungenKursivFettMarkieren.Text = "Mark zone de texte italique/gras  (est désactiver)"
            If Sprache = "E" Then frmZither.mnuEinstellungenKursivFettMarkieren.Text = "Highlight textbox Italic/bold  (is Off)"
        End If
        ' As in the other routines, the off and on sub-entries get their translated words on every
        ' call, independent of the current state.
        If Sprache = "D" Then frmZither.mnuEinstellungenKursivFettMarkierenAus.Text = "Aus"
        If Sprache = "F" Then frmZither.mnuEinstellungenKursivFettMarkierenAus.Text = "Désactiver"
        If Sprache = "E" Then frmZither.mnuEinstellungenKursivFettMarkierenAus.Text = "Off"
        If Sprache = "D" Then frmZither.mnuEinstellungenKursivFettMarkierenEin.Text = "Ein"
        If Sprache = "F" Then frmZither.mnuEinstellungenKursivFettMarkierenEin.Text = "Activer"
        If Sprache = "E" Then frmZither.mnuEinstellungenKursivFettMarkierenEin.Text = "On"
    End Sub

End Class
