' Menu handlers of the main zither form for the settings, piece, time-signature and key menus.
' Numeric sheet settings are read with InputBox, converted with CSng, range-checked and stored in
' form-level fields, and the settings menu is then refreshed through
' frmZitherSprache.SpracheMenuEinstellungen. Text that cannot be converted lands in a Catch that
' shows a message. On/off choices write small integer or Boolean flags; the sheet-layout ones also
' blank EinstellungVonPersonName, and the display ones redraw through
' NotenblattZeichnen(ObersteZeile). Piece texts reject double quotes, then call TitelSchreiben and
' set DatenGeändert, while time signature and key handlers fill per-row arrays and redraw. Only
' the magnification handler rebuilds the measurements and reinitialises the whole sheet.
Option Strict Off
Option Explicit On


Partial Friend Class frmZither
    Inherits System.Windows.Forms.Form
#Region "Windows-Form-Designer-Variablen"
#End Region


    ''' <summary>
    ''' Asks for the note spacing in mm and accepts it only within 1 to 5 inclusive. Cancel or an
    ''' empty answer changes nothing, an out-of-range number shows a warning, and non-numeric text
    ''' raises an exception that the Catch turns into the input-error message.
    ''' </summary>
    Private Sub EinstellungenZitherblattNotenabstand_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattNotenabstand.Click
        Try

            Dim NeuerZitherBlattNotenabstand As String

            ' The current value is passed as the default text (converted implicitly because Option
            ' Strict is off), so pressing OK unchanged writes back the same value. Every prompt
            ' and caption goes through frmZitherSprache before it is displayed.
            NeuerZitherBlattNotenabstand = InputBox(frmZitherSprache.UebersetzenSatz("Zither-Blatt Notenabstand (mm) eingeben !") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> zwischen 1.0 und 5.0 (mit Punkt!)"), frmZitherSprache.UebersetzenWort("Einstellungen"), CSng(ZitherBlattNotenabstand), Me.Left + 400, Me.Top + 100)
            ' InputBox returns an empty string on Cancel, and any non-empty string compares
            ' greater than "", so this skips both Cancel and a cleared box without touching the
            ' setting.
            If NeuerZitherBlattNotenabstand > "" Then
                ' And does not short-circuit, so both conversions always run; a failed CSng throws
                ' here, before any assignment. Example: "5" passes (bounds are inclusive), while
                ' "5.5" and "0.9" go to the range warning.
                If CSng(NeuerZitherBlattNotenabstand) >= 1 And CSng(NeuerZitherBlattNotenabstand) <= 5 Then
                    ZitherBlattNotenabstand = CSng(NeuerZitherBlattNotenabstand)
                    ' Runs only once a value has been stored, so cancelled, rejected or failed
                    ' input leaves the menu as it was.
                    frmZitherSprache.SpracheMenuEinstellungen()
                Else
                    MsgBox(frmZitherSprache.UebersetzenSatz("Zither-Blatt Notenabstand ausserhalb vom Bereich !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenWort("Einstellungen"))
                End If
            End If
        Catch exc As Exception
            ' Reached for any exception in the Try, most often a CSng conversion failure; the
            ' stored setting stays unchanged because the assignment comes after the conversions.
            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine & frmZitherSprache.UebersetzenSatz("Wahrscheinlich war da ein Komma statt ein Punkt !?") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> Bitte nochmals versuchen !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenWort("Einstellungen"))
        End Try
    End Sub

    ''' <summary>
    ''' Same flow as the note-spacing handler, but for note height, accepted from 2 to 6 inclusive;
    ''' for example 6 is stored and 6.1 triggers the range warning.
    ''' </summary>
    Private Sub mnuEinstellungenZitherblattNotenhöhe_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattNotenhöhe.Click
        Try

            Dim NeuerZitherBlattNotenHöhe As String

            NeuerZitherBlattNotenHöhe = InputBox(frmZitherSprache.UebersetzenSatz("Zither-Blatt Notenhöhe (mm) eingeben !") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> zwischen 2.0 und 6.0 (mit Punkt!)"), frmZitherSprache.UebersetzenWort("Einstellungen"), CSng(ZitherBlattNotenHöhe), Me.Left + 400, Me.Top + 100)
            If NeuerZitherBlattNotenHöhe > "" Then
                If CSng(NeuerZitherBlattNotenHöhe) >= 2 And CSng(NeuerZitherBlattNotenHöhe) <= 6 Then
                    ZitherBlattNotenHöhe = CSng(NeuerZitherBlattNotenHöhe)
                    frmZitherSprache.SpracheMenuEinstellungen()
                Else
                    MsgBox(frmZitherSprache.UebersetzenSatz("Zither-Blatt Notenhöhe ausserhalb vom Bereich !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenWort("Einstellungen"))
                End If
            End If
        Catch exc As Exception
            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine & frmZitherSprache.UebersetzenSatz("Wahrscheinlich war da ein Komma statt ein Punkt !?") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> Bitte nochmals versuchen !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenWort("Einstellungen"))
        End Try
    End Sub

    ''' <summary>
    ''' Reads the upper cut-off measure for the 5-chord sheet, accepted from 80 to 120 inclusive,
    ''' with the same cancel, range and exception handling as the handlers above.
    ''' </summary>
    Private Sub mnuEinstellungenZitherblattAbschneidDreieck5Akkord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattAbschneidDreieck5Akkord.Click
        Try

            Dim NeuerZitherBlattAbschneidMassOben5Akk As String

            NeuerZitherBlattAbschneidMassOben5Akk = InputBox(frmZitherSprache.UebersetzenSatz("5-Akkord Zither-Blatt Abschneide-Mass oben") & vbNewLine & frmZitherSprache.UebersetzenSatz("(C-Saite bis schräger Rand in mm eingeben !)") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> zwischen 80 und 120"), frmZitherSprache.UebersetzenWort("Einstellungen"), CSng(ZitherBlattAbschneidMassOben5Akk), Me.Left + 400, Me.Top + 100)
            If NeuerZitherBlattAbschneidMassOben5Akk > "" Then
                If CSng(NeuerZitherBlattAbschneidMassOben5Akk) >= 80 And CSng(NeuerZitherBlattAbschneidMassOben5Akk) <= 120 Then
                    ZitherBlattAbschneidMassOben5Akk = CSng(NeuerZitherBlattAbschneidMassOben5Akk)
                    frmZitherSprache.SpracheMenuEinstellungen()
                Else
                    MsgBox(frmZitherSprache.UebersetzenSatz("Zither-Blatt Abschneide-Mass ausserhalb vom Bereich !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenWort("Einstellungen"))
                End If
            End If
        Catch exc As Exception
            ' Unlike the spacing and height handlers, this error message omits the comma hint and
            ' shows only the retry line.
            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> Bitte nochmals versuchen !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenWort("Einstellungen"))
        End Try

    End Sub
    ''' <summary>
    ''' Counterpart for the 6-chord sheet with a wider accepted range of 100 to 150 inclusive; a
    ''' value of 120 fits both this and the 5-chord range, and 130 fits only this one.
    ''' </summary>
    Private Sub mnuEinstellungenZitherblattAbschneidDreieck6Akkord_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattAbschneidDreieck6Akkord.Click
        Try

            Dim NeuerZitherBlattAbschneidMassOben6Akk As String

            NeuerZitherBlattAbschneidMassOben6Akk = InputBox(frmZitherSprache.UebersetzenSatz("6-Akkord Zither-Blatt Abschneide-Mass oben") & vbNewLine & frmZitherSprache.UebersetzenSatz("(C-Saite bis schräger Rand in mm eingeben !)") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> zwischen 100 und 150"), frmZitherSprache.UebersetzenWort("Einstellungen"), CSng(ZitherBlattAbschneidMassOben6Akk), Me.Left + 400, Me.Top + 100)
            If NeuerZitherBlattAbschneidMassOben6Akk > "" Then
                If CSng(NeuerZitherBlattAbschneidMassOben6Akk) >= 100 And CSng(NeuerZitherBlattAbschneidMassOben6Akk) <= 150 Then
                    ZitherBlattAbschneidMassOben6Akk = CSng(NeuerZitherBlattAbschneidMassOben6Akk)
                    frmZitherSprache.SpracheMenuEinstellungen()
                Else
                    MsgBox(frmZitherSprache.UebersetzenSatz("Zither-Blatt Abschneide-Mass ausserhalb vom Bereich !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenWort("Einstellungen"))
                End If
            End If
        Catch exc As Exception
            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> Bitte nochmals versuchen !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenWort("Einstellungen"))
        End Try

    End Sub

    ''' <summary>
    ''' Line-width choices store the width as a Single; the three handlers differ only in the value.
    ''' </summary>
    Private Sub mnuEinstellungenZitherblattLinienbreite02mm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattLinienbreite02mm.Click
        ZitherLinienBreite = 0.2
        ' Each sheet-layout toggle in this group also blanks EinstellungVonPersonName, whereas the
        ' text-field, sheet-check, print-date, part-label and string-label toggles further down
        ' leave it untouched, and the numeric InputBox handlers above do not touch it.
        EinstellungVonPersonName = ""
    End Sub
    Private Sub mnuEinstellungenZitherblattLinienbreite03mm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattLinienbreite03mm.Click
        ZitherLinienBreite = 0.3
        EinstellungVonPersonName = ""
    End Sub
    Private Sub mnuEinstellungenZitherblattLinienbreite04mm_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattLinienbreite04mm.Click
        ZitherLinienBreite = 0.4
        EinstellungVonPersonName = ""
    End Sub

    ''' <summary>
    ''' Final-line style is 0 for a solid line and 1 for a dashed one; nothing is redrawn here, so
    ''' the change shows on the next draw or print.
    ''' </summary>
    Private Sub mnuEinstellungenZitherblattSchlusslinieNormal_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattSchlusslinieNormal.Click
        ZitherSchlussLinienArt = 0
        EinstellungVonPersonName = ""
    End Sub
    Private Sub mnuEinstellungenZitherblattSchlusslinieGestrichelt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattSchlusslinieGestrichelt.Click
        ZitherSchlussLinienArt = 1
        EinstellungVonPersonName = ""
    End Sub

    ''' <summary>
    ''' Repeat line and part line each use 1 for on and 0 for off.
    ''' </summary>
    Private Sub mnuEinstellungenZitherblattWiederholLinieEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattWiederholLinieEin.Click
        ZitherWiederholLinieAktiv = 1
        EinstellungVonPersonName = ""
    End Sub
    Private Sub mnuEinstellungenZitherblattWiederholLinieAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattWiederholLinieAus.Click
        ZitherWiederholLinieAktiv = 0
        EinstellungVonPersonName = ""
    End Sub

    Private Sub mnuEinstellungenZitherblattTeilLinieEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattTeilLinieEin.Click
        ZitherTeilLinieAktiv = 1
        EinstellungVonPersonName = ""
    End Sub
    Private Sub mnuEinstellungenZitherblattTeilLinieAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattTeilLinieAus.Click
        ZitherTeilLinieAktiv = 0
        EinstellungVonPersonName = ""
    End Sub

    ''' <summary>
    ''' Marking has three levels: 0 off, 1 weak, 2 strong; any code that reads it must handle all
    ''' three values, not just on/off.
    ''' </summary>
    Private Sub mnuEinstellungenZitherblattMarkierungSchwach_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattMarkierungSchwach.Click
        ZitherMarkierungAktiv = 1
        EinstellungVonPersonName = ""
    End Sub
    Private Sub mnuEinstellungenZitherblattMarkierungStark_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattMarkierungStark.Click
        ZitherMarkierungAktiv = 2
        EinstellungVonPersonName = ""
    End Sub
    Private Sub mnuEinstellungenZitherblattMarkierungAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattMarkierungAus.Click
        ZitherMarkierungAktiv = 0
        EinstellungVonPersonName = ""
    End Sub

    ''' <summary>
    ''' Arrows use 1 for on and 0 for off, as stored in PfeileEin.
    ''' </summary>
    Private Sub mnuEinstellungenZitherblattPfeileEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattPfeileEin.Click
        PfeileEin = 1
        EinstellungVonPersonName = ""
    End Sub
    Private Sub mnuEinstellungenZitherblattPfeileAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenZitherblattPfeileAus.Click
        PfeileEin = 0
        EinstellungVonPersonName = ""
    End Sub

    ''' <summary>
    ''' Text-field marking flag, 1 on and 0 off; no redraw and no reset of EinstellungVonPersonName.
    ''' </summary>
    Private Sub mnuEinstellungenKursivFettMarkierenEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenKursivFettMarkierenEin.Click
        TextFeldMarkierungAktiv = 1
    End Sub
    Private Sub mnuEinstellungenKursivFettMarkierenAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenKursivFettMarkierenAus.Click
        TextFeldMarkierungAktiv = 0
    End Sub


    ''' <summary>
    ''' Sheet-check flag, 1 on and 0 off, stored without redrawing.
    ''' </summary>
    Private Sub mnuEinstellungenNotenblattKontrolleEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenNotenblattKontrolleEin.Click
        NotenBlattKontrolleAktiv = 1
    End Sub
    Private Sub mnuEinstellungenNotenblattKontrolleAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenNotenblattKontrolleAus.Click
        NotenBlattKontrolleAktiv = 0

    End Sub

    ''' <summary>
    ''' Note-name display is a Boolean and, unlike the flags above, takes effect at once by
    ''' redrawing from the currently shown top row ObersteZeile.
    ''' </summary>
    Private Sub mnuEinstellungenNotannameAnzeigeEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenNotannameAnzeigeEin.Click
        NotenNameAnzeigen = True
        NotenblattZeichnen(ObersteZeile)
    End Sub
    Private Sub mnuEinstellungenNotannameAnzeigeAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenNotannameAnzeigeAus.Click
        NotenNameAnzeigen = False
        NotenblattZeichnen(ObersteZeile)
    End Sub

    ''' <summary>
    ''' Chord-generator display uses 0 for off and 1 to 3 for the three on variants; each choice
    ''' redraws from ObersteZeile so the sheet reflects it immediately.
    ''' </summary>
    Private Sub mnuEinstellungenAkkordGeneratorAnzeigeEin1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenAkkordGeneratorAnzeigeEin1.Click
        AkkordGeneratorAnzeige = 1
        NotenblattZeichnen(ObersteZeile)
    End Sub
    Private Sub mnuEinstellungenAkkordGeneratorAnzeigeEin2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenAkkordGeneratorAnzeigeEin2.Click
        AkkordGeneratorAnzeige = 2
        NotenblattZeichnen(ObersteZeile)
    End Sub
    Private Sub mnuEinstellungenAkkordGeneratorAnzeigeEin3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenAkkordGeneratorAnzeigeEin3.Click
        AkkordGeneratorAnzeige = 3
        NotenblattZeichnen(ObersteZeile)
    End Sub
    Private Sub mnuEinstellungenAkkordGeneratorAnzeigeAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenAkkordGeneratorAnzeigeAus.Click
        AkkordGeneratorAnzeige = 0
        NotenblattZeichnen(ObersteZeile)
    End Sub

    ''' <summary>
    ''' Bar numbering mode: 0 off, 1 without upbeat, 2 with upbeat, 3 with XML bar. This handler is
    ''' wired to the menu item named EinOhneAuftakt even though the method name lacks that suffix.
    ''' </summary>
    Private Sub mnuEinstellungenTaktnummerierungEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTaktnummerierungEinOhneAuftakt.Click
        TaktNummerAnzeige = 1
        ' All four numbering choices reset TaktNummernAlt to False before the redraw, so the
        ' redraw never runs with it still True.
        TaktNummernAlt = False
        NotenblattZeichnen(ObersteZeile)
    End Sub
    Private Sub mnuEinstellungenTaktnummerierungEinMitAuftakt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTaktnummerierungEinMitAuftakt.Click
        TaktNummerAnzeige = 2
        TaktNummernAlt = False
        NotenblattZeichnen(ObersteZeile)
    End Sub
    Private Sub mnuEinstellungenTaktnummerierungEinMitXMLTakt_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTaktnummerierungEinMitXMLTakt.Click
        TaktNummerAnzeige = 3
        TaktNummernAlt = False
        NotenblattZeichnen(ObersteZeile)
    End Sub
    Private Sub mnuEinstellungenTaktnummerierungAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTaktnummerierungAus.Click
        TaktNummerAnzeige = 0
        TaktNummernAlt = False
        NotenblattZeichnen(ObersteZeile)
    End Sub

    ''' <summary>
    ''' Footer path flag, 1 with path and 0 without, and like the sheet-layout toggles it blanks
    ''' EinstellungVonPersonName.
    ''' </summary>
    Private Sub mnuEinstellungenFussZeileMitPfad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenFussZeileMitPfad.Click
        FussZeilePfad = 1
        EinstellungVonPersonName = ""
    End Sub
    Private Sub mnuEinstellungenFussZeileOhnePfad_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenFussZeileOhnePfad.Click
        FussZeilePfad = 0
        EinstellungVonPersonName = ""
    End Sub

    ''' <summary>
    ''' Print-date flag, 1 on and 0 off.
    ''' </summary>
    Private Sub mnuEinstellungenDruckMitDatumEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenDruckMitDatumEin.Click
        DruckMitDatum = 1
    End Sub
    Private Sub mnuEinstellungenDruckMitDatumAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenDruckMitDatumAus.Click
        DruckMitDatum = 0
    End Sub

    ''' <summary>
    ''' Part labelling uses two independent choices folded into 0 to 3: adding 1 selects letters
    ''' instead of numbers and adding 2 selects the marked form, so 3 means marked letters.
    ''' </summary>
    Private Sub mnuEinstellungenTeilbezeichnung1234_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTeilbezeichnung1234.Click
        TeilBezeichnung = 0
    End Sub
    Private Sub mnuEinstellungenTeilbezeichnungABCD_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTeilbezeichnungABCD.Click
        TeilBezeichnung = 1
    End Sub
    Private Sub mnuEinstellungenTeilbezeichnung1234Markiert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTeilbezeichnung1234Markiert.Click
        TeilBezeichnung = 2
    End Sub
    Private Sub mnuEinstellungenTeilbezeichnungABCDMarkiert_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenTeilbezeichnungABCDMarkiert.Click
        TeilBezeichnung = 3
    End Sub

    ''' <summary>
    ''' String labelling flag, 1 on and 0 off.
    ''' </summary>
    Private Sub mnuEinstellungenSaitenBezeichnungEin_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenSaitenBezeichnungEin.Click
        SaitenBezeichnung = 1
    End Sub
    Private Sub mnuEinstellungenSaitenBezeichnungAus_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenSaitenBezeichnungAus.Click
        SaitenBezeichnung = 0
    End Sub

    ''' <summary>
    ''' Opens the language window; when SpracheOffen says it is already open, it is closed before
    ''' Show is called again.
    ''' </summary>
    Private Sub mnuEinstellungenSprache_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenSprache.Click
        If SpracheOffen Then
            frmZitherSprache.Close()
        End If
        frmZitherSprache.Show()
    End Sub
    ''' <summary>
    ''' Asks for a magnification between 100 and 200 percent inclusive; an accepted value triggers a
    ''' full rebuild of sizes and sheet state, while cancel, range and conversion errors behave as
    ''' in the other numeric handlers.
    ''' </summary>
    Private Sub mnuEinstellungenVergrösserung_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuEinstellungenVergrösserung.Click
        Try

            Dim Antwort As String

            ' The default text is the current percentage rounded with CInt, so a stored 150.5
            ' would be offered as 150 or 151 depending on rounding.
            Antwort = InputBox(frmZitherSprache.UebersetzenSatz("Vergrösserung in Prozent eingeben !") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> zwischen 100 und 200"), frmZitherSprache.UebersetzenWort("Einstellungen"), CInt(VergrösserungProzent), Me.Left + 400, Me.Top + 100)
            If Antwort > "" Then
                ' Example: "150" passes and is stored as 150; "250" shows the range warning; "abc"
                ' throws in CSng and reaches the Catch.
                If CSng(Antwort) >= 100 And CSng(Antwort) <= 200 Then
                    ' neue Werte für Vergrössert errechnen
                    VergrösserungProzent = CSng(Antwort)
                    ' Measurements and text fields are recomputed from the new percentage before
                    ' Vergrössern and the initialisation calls run, so the later steps work with
                    ' the new sizes.
                    NotenMasseErstellen()
                    TextFelderErstellen()
                    Vergrössern()

                    ' Kompletten Neustart durchführen
                    NotenBlattInit()
                    NotenPosInit()
                    NotenQuelleInit()
                    ZeichenQuelleInit()
                    ZitherTextFelderInit()
                    ' Drawing restarts at row 1 instead of ObersteZeile, so after a magnification
                    ' change the view returns to the beginning of the sheet.
                    NotenblattZeichnen(1)

                Else

                    MsgBox(frmZitherSprache.UebersetzenSatz("Vergrösserung ausserhalb vom Bereich !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenWort("Einstellungen"))
                End If
            End If
        Catch exc As Exception
            MsgBox(frmZitherSprache.UebersetzenWort("Eingabe-Fehler !") & vbNewLine & frmZitherSprache.UebersetzenSatz(" --> Bitte nochmals versuchen !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenWort("Einstellungen"))
        End Try
    End Sub

    ''' <summary>
    ''' Edits the composer. An empty answer or Cancel keeps the old value, so this dialog cannot
    ''' clear the field; a text containing a double quote is rejected.
    ''' </summary>
    Public Sub mnuStückKomponist_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuStückKomponist.Click
        Dim NEueBezeichnung As String
        Dim Pos As Short

        NEueBezeichnung = InputBox(frmZitherSprache.UebersetzenSatz("Komponist eingeben !"), frmZitherSprache.UebersetzenWort("Komponist"), Komponist, Me.Left + 100, Me.Top + 100)
        If NEueBezeichnung <> "" Then
            ' IndexOf returns -1 when there is no double quote (Chr(34)), otherwise its zero-based
            ' position, stored in a Short.
            Pos = NEueBezeichnung.IndexOf(Chr(34))

            ' Any double quote, even at position 0, blocks the assignment; the current value,
            ' title display and change flag then stay as they were.
            If Pos >= 0 Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Anführungszeichen sind nicht gestattet !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenSatz("Unerlaubtes Zeichen !"))
            Else
                Komponist = NEueBezeichnung
                TitelSchreiben()
                ' Marks the piece as changed after the title display has been rewritten.
                DatenGeändert = True
            End If
        End If

    End Sub

    ''' <summary>
    ''' Edits the piece title with the same empty-input and double-quote rules as the composer
    ''' handler.
    ''' </summary>
    Public Sub mnuStückTitel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuStückTitel.Click
        Dim NEueBezeichnung As String
        Dim Pos As Short

        NEueBezeichnung = InputBox(frmZitherSprache.UebersetzenSatz("Titel eingeben !"), frmZitherSprache.UebersetzenWort("Stückname"), StückName, Me.Left + 100, Me.Top + 100)
        If NEueBezeichnung <> "" Then
            Pos = NEueBezeichnung.IndexOf(Chr(34))

            If Pos >= 0 Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Anführungszeichen sind nicht gestattet !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenSatz("Unerlaubtes Zeichen !"))
            Else
                StückName = NEueBezeichnung
                TitelSchreiben()
                ' Setting a title is what enables the time-signature and key menus; nothing in
                ' these handlers disables them again.
                mnuTaktart.Enabled = True
                mnuTonart.Enabled = True
                DatenGeändert = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Edits the label of voice 1 under the same empty-input and double-quote rules.
    ''' </summary>
    Private Sub mnuStückStimmeBezeichnungStimme1_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStückStimmeBezeichnungStimme1.Click
        Dim NEueBezeichnung As String
        Dim Pos As Short

        NEueBezeichnung = InputBox(frmZitherSprache.UebersetzenSatz("Stimme-Bezeichnung der 1.Stimme eingeben !"), frmZitherSprache.UebersetzenSatz("Stimme-Bezeichnung 1"), StimmeBezeichnung1, Me.Left + 100, Me.Top + 100)
        If NEueBezeichnung <> "" Then
            Pos = NEueBezeichnung.IndexOf(Chr(34))

            If Pos >= 0 Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Anführungszeichen sind nicht gestattet !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenSatz("Unerlaubtes Zeichen !"))
            Else
                StimmeBezeichnung1 = NEueBezeichnung
                ' The on-screen label is changed only while optNotenQuelle is selected; otherwise
                ' only the stored text changes and the label keeps whatever it shows.
                If optNotenQuelle.Checked = True Then
                    lblZeichen.Text = StimmeBezeichnung1
                End If
                TitelSchreiben()
                DatenGeändert = True
            End If
        End If
    End Sub
    ''' <summary>
    ''' Voice 2 counterpart; its label goes to lblAkkorde instead of lblZeichen.
    ''' </summary>
    Private Sub mnuStückStimmeBezeichnungStimme2_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuStückStimmeBezeichnungStimme2.Click
        Dim NEueBezeichnung As String
        Dim Pos As Short

        NEueBezeichnung = InputBox(frmZitherSprache.UebersetzenSatz("Stimme-Bezeichnung der 2.Stimme eingeben !"), frmZitherSprache.UebersetzenSatz("Stimme-Bezeichnung 2"), StimmeBezeichnung2, Me.Left + 100, Me.Top + 100)
        If NEueBezeichnung <> "" Then
            Pos = NEueBezeichnung.IndexOf(Chr(34))

            If Pos >= 0 Then
                MsgBox(frmZitherSprache.UebersetzenSatz("Anführungszeichen sind nicht gestattet !"), MsgBoxStyle.Exclamation Or MsgBoxStyle.OKOnly, frmZitherSprache.UebersetzenSatz("Unerlaubtes Zeichen !"))
            Else
                StimmeBezeichnung2 = NEueBezeichnung
                If optNotenQuelle.Checked = True Then
                    lblAkkorde.Text = StimmeBezeichnung2
                End If
                TitelSchreiben()
                DatenGeändert = True
            End If
        End If
    End Sub

    ''' <summary>
    ''' Time signatures are stored per row as numerator times ten plus denominator: 3/4 gives 34,
    ''' 6/8 gives 68, 2/4 gives 24, and 11 stands for an open bar.
    ''' </summary>
    Public Sub mnuTaktartDreiviertel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTaktartDreiviertel.Click
        Dim Counter As Short

        ' Only rows from the top visible row ObersteZeile to ZeilenMax are overwritten. Example:
        ' with ObersteZeile = 5, rows 5 to ZeilenMax get the new value and rows before 5 keep
        ' their old one, so a change can start partway through the piece.
        For Counter = ObersteZeile To ZeilenMax
            Taktart(Counter) = 34 ' 3/4 Takt = 34
        Next Counter

        ' The redraw starts at ObersteZeile so the visible position is kept, and DatenGeändert is
        ' set afterwards to mark the piece as unsaved.
        NotenblattZeichnen(ObersteZeile)

        DatenGeändert = True
    End Sub
    ''' <summary>
    ''' 6/8 as the code 68, applied from ObersteZeile to ZeilenMax like the other time signature
    ''' handlers.
    ''' </summary>
    Public Sub mnuTaktartSechsAchtel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTaktartSechsAchtel.Click
        Dim Counter As Short

        For Counter = ObersteZeile To ZeilenMax
            Taktart(Counter) = 68 ' 6/8 Takt = 68
        Next Counter

        NotenblattZeichnen(ObersteZeile)

        DatenGeändert = True
    End Sub
    ''' <summary>
    ''' 9/8 as the code 98, following the same row range and redraw.
    ''' </summary>
    Private Sub mnuTaktartNeunAchtel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTaktartNeunAchtel.Click
        Dim Counter As Short

        For Counter = ObersteZeile To ZeilenMax
            Taktart(Counter) = 98 ' 9/8 Takt = 98
        Next Counter

        NotenblattZeichnen(ObersteZeile)

        DatenGeändert = True
    End Sub
    ''' <summary>
    ''' 4/4 as the code 44.
    ''' </summary>
    Public Sub mnuTaktartVierViertel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTaktartVierViertel.Click
        Dim Counter As Short

        For Counter = ObersteZeile To ZeilenMax
            Taktart(Counter) = 44 ' 4/4 Takt = 44
        Next Counter

        NotenblattZeichnen(ObersteZeile)

        DatenGeändert = True
    End Sub
    ''' <summary>
    ''' 2/4 as the code 24.
    ''' </summary>
    Public Sub mnuTaktartZweiviertel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTaktartZweiviertel.Click
        Dim Counter As Short

        For Counter = ObersteZeile To ZeilenMax
            Taktart(Counter) = 24 ' 2/4 Takt = 24
        Next Counter

        NotenblattZeichnen(ObersteZeile)

        DatenGeändert = True
    End Sub

    ''' <summary>
    ''' 3/8 as the code 38.
    ''' </summary>
    Private Sub mnuTaktartDreiAchtel_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTaktartDreiAchtel.Click
        Dim Counter As Short

        For Counter = ObersteZeile To ZeilenMax
            Taktart(Counter) = 38 ' 3/8 Takt = 38
        Next Counter

        NotenblattZeichnen(ObersteZeile)

        DatenGeändert = True
    End Sub

    ''' <summary>
    ''' Open bar uses the code 11, which does not follow the numerator and denominator pattern of
    ''' the other codes.
    ''' </summary>
    Private Sub mnuTaktartOffen_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTaktartOffen.Click
        Dim Counter As Short

        For Counter = ObersteZeile To ZeilenMax
            Taktart(Counter) = 11 ' Takt offen = 11
        Next Counter

        NotenblattZeichnen(ObersteZeile)

        DatenGeändert = True
    End Sub
    ''' <summary>
    ''' Keys are stored per row with the same ObersteZeile to ZeilenMax range as the time
    ''' signatures; A major is stored as 3, the number of sharps in that key.
    ''' </summary>
    Public Sub mnuTonartADur_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuTonartADur.Click
        Dim Counter As Short

        For Counter = ObersteZeile To ZeilenMax
            ' Positive values count sharps; the flat keys below use negative values.
            Tonart(Counter) = 3
        Next Counter

        NotenblattZeichnen(ObersteZeile)

        DatenGeändert = True
    End Sub

    ''' <summary>
    ''' A-flat major is stored as -4, its four flats as a negative count, and is then redrawn and
    ''' flagged as changed like the other key handlers.
    ''' </summary>
    Private Sub mnuTonartAsDur_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles mnuTonartAsDur.Click
        Dim Counter As Short

        For Counter = ObersteZeile To ZeilenMax
            Tonart(Counter) = -4
        Next Counter

        NotenblattZeichnen(ObersteZeile)

        DatenGeändert = True
    End Sub

End Class
