' Scales the main zither form and its note symbols by a user-chosen percentage, always working
' from a stored snapshot of the unscaled sizes so that repeated scaling never compounds.
' OriginalMasseSpeichern copies the current control positions and note-drawing measures into the
' module's S-prefixed fields. It must run once before any scaling, or every saved value is still
' zero. Vergrössern then rewrites the live values as saved value times VGFaktor.
' NotenMasseErstellen and TextFelderErstellen copy saved values back unchanged. With Option Strict
' Off, each Single product is converted implicitly to Integer when assigned, so results are
' rounded.
Option Strict Off
Option Explicit On

Module ZitherVergrösserung

    ''' <summary>
    ''' Percentage entered for the enlargement, where 100 keeps the original size. Only
    ''' FormularVergrössern reads it, turning it into VGFaktor.
    ''' </summary>
    Public VergrösserungProzent As Integer
    ''' <summary>
    ''' Scale factor derived from VergrösserungProzent. It is set only inside FormularVergrössern,
    ''' so it keeps its previous value until that routine runs.
    ''' </summary>
    Public VGFaktor As Single
    Dim SfrmZitherBreite As Integer
    Dim SfrmZitherHöhe As Integer
    ''' <summary>
    ''' Fixed-size arrays with indices 0 to 900, so each holds 901 elements.
    ''' </summary>
    Dim SNotenBildXWerte(900) As Integer
    Dim SNotenBildYWerte(900) As Integer

    ' Für die Vergrösserung des Zitherblattes
    Public SpanNotenBlattBreite As Integer
    Public SpanNotenBlattHöhe As Integer
    Dim SlblTitelLeft As Integer
    Dim SlblTitelStimmeLeft As Integer
    Dim SlblKomponistLeft As Integer
    Dim SlblDateiNameLeft As Integer
    Dim SVScrollbar1Left As Integer
    Dim SVScrollbar1Top As Integer
    Dim SHScrollbar1Left As Integer
    Dim SHScrollbar1Top As Integer
    Dim SgbxQuelleLeft As Integer
    Dim SgbxQuelleTop As Integer
    Dim SgbxReferenzSaiteLeft As Integer
    Dim SgbxReferenzSaiteTop As Integer
    Dim SlblZitherBlattTextFelderLeft As Integer
    Dim SlblZitherBlattTextFelderTop As Integer
    Dim SlblPapierkorbTextLeft As Integer
    Dim SlblPapierkorbTextTop As Integer
    Dim SlblZeichenLeft As Integer
    Dim SlblZeichenTop As Integer
    Dim SlblTaktstrichLeft As Integer
    Dim SlblTaktstrichTop As Integer
    Dim SlblAkkordeLeft As Integer
    Dim SlblAkkordeTop As Integer
    ''' <summary>
    ''' Public snapshot of the note text box and ListBox2 positions, readable outside this module.
    ''' </summary>
    Public SNotenTextLeft As Integer
    Public SNotenTextTop As Integer
    Public SListBox2Left As Integer
    Public SListBox2Top As Integer
    Dim ScmdSchriftLeft As Integer
    Dim ScmdSchriftTop As Integer
    Dim STextbox1Left As Integer
    Dim STextbox1Top As Integer
    Dim STextbox2Left As Integer
    Dim STextbox2Top As Integer
    Dim STextbox3Left As Integer
    Dim STextbox3Top As Integer
    Dim STextbox4Left As Integer
    Dim STextbox4Top As Integer
    Dim STextbox5Left As Integer
    Dim STextbox5Top As Integer
    Dim STextbox6Left As Integer
    Dim STextbox6Top As Integer
    Dim SlblinfoLeft As Integer
    Dim SlblinfoTop As Integer
    Dim SgbxPlayerLeft As Integer
    Dim SgbxPlayerTop As Integer
    Dim SlblTeilNrLeft As Integer
    Dim SlblTeilNrTop As Integer
    Dim SlblCursorHeight As Integer
    Dim SgbxZitherBlattLeft As Integer
    Dim SgbxZitherBlattTop As Integer

    ' Für die Vergrösserung der Notensymbole
    Public SNoteHöhe As Integer
    Public SNoteRadiusX As Integer
    Public SNoteRadiusY As Integer
    Public SFahneX As Integer
    Public SFahneY As Integer
    Public SFahne2 As Integer
    Public STeilKreisRadius As Integer
    Public SZeichenFaktorBildschirm As Integer


    ''' <summary>
    ''' Takes the snapshot that every later scaling and reset reads from. Calling it again after
    ''' scaling would store the already scaled values as the new base.
    ''' </summary>
    Public Sub OriginalMasseSpeichern()

        FormularPositionenSpeichern()
        NotenMasseSpeichern()


    End Sub

    ''' <summary>
    ''' Order matters here. FormularVergrössern computes VGFaktor, and NotenMasseVergrössern then
    ''' uses it. Reversing the two calls would scale the notes with the previous factor.
    ''' </summary>
    Sub Vergrössern()

        FormularVergrössern()
        NotenMasseVergrössern()

    End Sub

    ''' <summary>
    ''' Copies the live note measures into their S-fields so they can be scaled or restored later.
    ''' </summary>
    Sub NotenMasseSpeichern()

        SNoteHöhe = NoteHöhe
        SNoteRadiusX = NoteRadiusX
        SNoteRadiusY = NoteRadiusY
        SFahneX = FahneX
        SFahneY = FahneY
        SFahne2 = Fahne2
        STeilKreisRadius = TeilKreisRadius
        SZeichenFaktorBildschirm = ZeichenFaktorBildschirm

    End Sub

    ''' <summary>
    ''' Scales each note measure from its saved value. For example, at 150 percent a saved
    ''' NoteRadiusX of 5 gives 7.5, which is rounded when assigned. ZeichenFaktorBildschirm is
    ''' divided rather than multiplied, so it shrinks as the view grows: a saved 10 at 125 percent
    ''' becomes 8.
    ''' </summary>
    Sub NotenMasseVergrössern()

        NoteHöhe = SNoteHöhe * VGFaktor
        NoteRadiusX = SNoteRadiusX * VGFaktor
        NoteRadiusY = SNoteRadiusY * VGFaktor
        FahneX = SFahneX * VGFaktor
        FahneY = SFahneY * VGFaktor
        Fahne2 = SFahne2 * VGFaktor
        TeilKreisRadius = STeilKreisRadius * VGFaktor
        ZeichenFaktorBildschirm = SZeichenFaktorBildschirm / VGFaktor

    End Sub

    ''' <summary>
    ''' Resets the note measures to the unscaled snapshot, the same result as scaling at exactly 100
    ''' percent.
    ''' </summary>
    Sub NotenMasseErstellen()

        NoteHöhe = SNoteHöhe
        NoteRadiusX = SNoteRadiusX
        NoteRadiusY = SNoteRadiusY
        FahneX = SFahneX
        FahneY = SFahneY
        Fahne2 = SFahne2
        TeilKreisRadius = STeilKreisRadius
        ZeichenFaktorBildschirm = SZeichenFaktorBildschirm

    End Sub

    ''' <summary>
    ''' Records the form size, the panel size, the Left and Top of each listed control, and only the
    ''' Height of lblCursor. Any control not listed here is left unchanged by FormularVergrössern.
    ''' </summary>
    Sub FormularPositionenSpeichern()

        SfrmZitherBreite = frmZither.Width
        SfrmZitherHöhe = frmZither.Height
        SpanNotenBlattBreite = frmZither.panNotenblatt.Width
        SpanNotenBlattHöhe = frmZither.panNotenblatt.Height
        SlblTitelLeft = frmZither.lblTitel.Left
        SlblTitelStimmeLeft = frmZither.lblTitelStimme.Left
        SlblKomponistLeft = frmZither.lblKomponist.Left
        SlblDateiNameLeft = frmZither.lblDateiName.Left
        SVScrollbar1Left = frmZither.VScrollBar1.Left
        SVScrollbar1Top = frmZither.VScrollBar1.Top
        SHScrollbar1Left = frmZither.HScrollBar1.Left
        SHScrollbar1Top = frmZither.HScrollBar1.Top
        SgbxQuelleLeft = frmZither.gbxQuelle.Left
        SgbxQuelleTop = frmZither.gbxQuelle.Top
        SgbxReferenzSaiteLeft = frmZither.gbxReferenzSaite.Left
        SgbxReferenzSaiteTop = frmZither.gbxReferenzSaite.Top
        SgbxPlayerLeft = frmZither.gbxPlayer.Left
        SgbxPlayerTop = frmZither.gbxPlayer.Top
        SlblTeilNrLeft = frmZither.lblTeilNr.Left
        SlblTeilNrTop = frmZither.lblTeilNr.Top
        SlblPapierkorbTextLeft = frmZither.lblPapierkorbText.Left
        SlblPapierkorbTextTop = frmZither.lblPapierkorbText.Top
        SlblZeichenLeft = frmZither.lblZeichen.Left
        SlblZeichenTop = frmZither.lblZeichen.Top
        SlblTaktstrichLeft = frmZither.lblTaktstrich.Left
        SlblTaktstrichTop = frmZither.lblTaktstrich.Top
        SlblAkkordeLeft = frmZither.lblAkkorde.Left
        SlblAkkordeTop = frmZither.lblAkkorde.Top
        SlblinfoLeft = frmZither.lblinfo.Left
        SlblinfoTop = frmZither.lblinfo.Top
        SNotenTextLeft = frmZither.TextBox_NotenText.Left
        SNotenTextTop = frmZither.TextBox_NotenText.Top
        SListBox2Left = frmZither.ListBox2.Left
        SListBox2Top = frmZither.ListBox2.Top
        ScmdSchriftLeft = frmZither.cmdSchrift.Left
        ScmdSchriftTop = frmZither.cmdSchrift.Top
        SlblZitherBlattTextFelderLeft = frmZither.lblZitherBlattTextFelder.Left
        SlblZitherBlattTextFelderTop = frmZither.lblZitherBlattTextFelder.Top
        STextbox1Left = frmZither.TextBox1.Left
        STextbox1Top = frmZither.TextBox1.Top
        STextbox2Left = frmZither.TextBox2.Left
        STextbox2Top = frmZither.TextBox2.Top
        STextbox3Left = frmZither.TextBox3.Left
        STextbox3Top = frmZither.TextBox3.Top
        STextbox4Left = frmZither.TextBox4.Left
        STextbox4Top = frmZither.TextBox4.Top
        STextbox5Left = frmZither.TextBox5.Left
        STextbox5Top = frmZither.TextBox5.Top
        STextbox6Left = frmZither.TextBox6.Left
        STextbox6Top = frmZither.TextBox6.Top
        SgbxZitherBlattLeft = frmZither.gbxZitherblatt.Left
        SgbxZitherBlattTop = frmZither.gbxZitherblatt.Top
        SlblCursorHeight = frmZither.lblCursor.Height


    End Sub

    ''' <summary>
    ''' Moves the six text boxes back to their unscaled positions, leaving every other control where
    ''' it is.
    ''' </summary>
    Sub TextFelderErstellen()

        frmZither.TextBox1.Left = STextbox1Left
        frmZither.TextBox1.Top = STextbox1Top
        frmZither.TextBox2.Left = STextbox2Left
        frmZither.TextBox2.Top = STextbox2Top
        frmZither.TextBox3.Left = STextbox3Left
        frmZither.TextBox3.Top = STextbox3Top
        frmZither.TextBox4.Left = STextbox4Left
        frmZither.TextBox4.Top = STextbox4Top
        frmZither.TextBox5.Left = STextbox5Left
        frmZither.TextBox5.Top = STextbox5Top
        frmZither.TextBox6.Left = STextbox6Left
        frmZither.TextBox6.Top = STextbox6Top

    End Sub


    ''' <summary>
    ''' Each target value is the saved original multiplied by the factor, never the current value.
    ''' For example, a saved form width of 800 at 150 percent gives 1200 every time, however often
    ''' this routine runs.
    ''' </summary>
    Sub FormularVergrössern()

        ' Integer divided by an integer literal with / gives a floating value, so 125 percent
        ' yields 1.25.
        VGFaktor = VergrösserungProzent / 100
        ' Menu and language settings are applied first, before any control is moved or resized.
        frmZitherSprache.SpracheMenuEinstellungen()
        ' The products are Single values assigned to Integer properties. Under Option Strict Off
        ' they are converted with rounding, so 75 times 1.25, which is 93.75, becomes 94.
        frmZither.Width = SfrmZitherBreite * VGFaktor
        frmZither.Height = SfrmZitherHöhe * VGFaktor
        frmZither.lblTitel.Left = SlblTitelLeft * VGFaktor
        frmZither.lblTitelStimme.Left = SlblTitelStimmeLeft * VGFaktor
        frmZither.lblKomponist.Left = SlblKomponistLeft * VGFaktor
        frmZither.lblDateiName.Left = SlblDateiNameLeft * VGFaktor
        frmZither.panNotenblatt.Width = SpanNotenBlattBreite * VGFaktor
        frmZither.panNotenblatt.Height = SpanNotenBlattHöhe * VGFaktor
        frmZither.VScrollBar1.Left = SVScrollbar1Left * VGFaktor
        frmZither.VScrollBar1.Top = SVScrollbar1Top * VGFaktor
        frmZither.HScrollBar1.Left = SHScrollbar1Left * VGFaktor
        frmZither.HScrollBar1.Top = SHScrollbar1Top * VGFaktor
        frmZither.gbxQuelle.Left = SgbxQuelleLeft * VGFaktor
        frmZither.gbxQuelle.Top = SgbxQuelleTop * VGFaktor
        frmZither.gbxReferenzSaite.Left = SgbxReferenzSaiteLeft * VGFaktor
        frmZither.gbxReferenzSaite.Top = SgbxReferenzSaiteTop * VGFaktor
        frmZither.gbxPlayer.Left = SgbxPlayerLeft * VGFaktor
        frmZither.gbxPlayer.Top = SgbxPlayerTop * VGFaktor
        frmZither.lblTeilNr.Left = SlblTeilNrLeft * VGFaktor
        frmZither.lblTeilNr.Top = SlblTeilNrTop * VGFaktor
        frmZither.lblPapierkorbText.Left = SlblPapierkorbTextLeft * VGFaktor
        frmZither.lblPapierkorbText.Top = SlblPapierkorbTextTop * VGFaktor
        frmZither.lblZeichen.Left = SlblZeichenLeft * VGFaktor
        frmZither.lblZeichen.Top = SlblZeichenTop * VGFaktor
        frmZither.lblTaktstrich.Left = SlblTaktstrichLeft * VGFaktor
        frmZither.lblTaktstrich.Top = SlblTaktstrichTop * VGFaktor
        frmZither.lblAkkorde.Left = SlblAkkordeLeft * VGFaktor
        frmZither.lblAkkorde.Top = SlblAkkordeTop * VGFaktor
        frmZither.lblinfo.Left = SlblinfoLeft * VGFaktor
        frmZither.lblinfo.Top = SlblinfoTop * VGFaktor
        frmZither.TextBox_NotenText.Left = SNotenTextLeft * VGFaktor
        frmZither.TextBox_NotenText.Top = SNotenTextTop * VGFaktor
        frmZither.ListBox2.Left = SListBox2Left * VGFaktor
        frmZither.ListBox2.Top = SListBox2Top * VGFaktor
        frmZither.cmdSchrift.Left = ScmdSchriftLeft * VGFaktor
        frmZither.cmdSchrift.Top = ScmdSchriftTop * VGFaktor
        frmZither.lblZitherBlattTextFelder.Left = SlblZitherBlattTextFelderLeft * VGFaktor
        frmZither.lblZitherBlattTextFelder.Top = SlblZitherBlattTextFelderTop * VGFaktor
        frmZither.TextBox1.Left = STextbox1Left * VGFaktor
        frmZither.TextBox1.Top = STextbox1Top * VGFaktor
        frmZither.TextBox2.Left = STextbox2Left * VGFaktor
        frmZither.TextBox2.Top = STextbox2Top * VGFaktor
        frmZither.TextBox3.Left = STextbox3Left * VGFaktor
        frmZither.TextBox3.Top = STextbox3Top * VGFaktor
        frmZither.TextBox4.Left = STextbox4Left * VGFaktor
        frmZither.TextBox4.Top = STextbox4Top * VGFaktor
        frmZither.TextBox5.Left = STextbox5Left * VGFaktor
        frmZither.TextBox5.Top = STextbox5Top * VGFaktor
        frmZither.TextBox6.Left = STextbox6Left * VGFaktor
        frmZither.TextBox6.Top = STextbox6Top * VGFaktor
        frmZither.gbxZitherblatt.Left = SgbxZitherBlattLeft * VGFaktor
        ' The height of gbxZitherblatt itself is never scaled, so this comparison uses its current
        ' height against the already resized panel.
        If frmZither.panNotenblatt.Height < frmZither.gbxZitherblatt.Height Then
            ' When the panel is shorter than the group box, the box keeps its unscaled Top instead
            ' of being centred.
            frmZither.gbxZitherblatt.Top = SgbxZitherBlattTop
        Else
            ' Centres the box vertically within the panel. For example, with a panel Top of 20,
            ' panel Height of 600, and box Height of 400, Top becomes 20 + 200 / 2 = 120.
            frmZither.gbxZitherblatt.Top = frmZither.panNotenblatt.Top + (frmZither.panNotenblatt.Height - frmZither.gbxZitherblatt.Height) / 2
        End If
        ' Scales only the cursor label's height. Its position is not part of the snapshot.
        frmZither.lblCursor.Height = SlblCursorHeight * VGFaktor

    End Sub

End Module
