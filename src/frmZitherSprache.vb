' Lets the user pick German, French or English and applies that choice across the program. Load
' marks the radio button that matches the shared Sprache code and sets SpracheOffen; each radio
' button's CheckedChanged handler stores its code in Sprache and then runs SprachUmschaltung,
' which re-translates the main form and three other areas and rebuilds SoftwareName. On closing, a
' new installation also gets default search texts in the chosen language. Closing then clears
' NeuInstallation and SpracheOffen.
Partial Public Class frmZitherSprache

    Public Sub New()

        InitializeComponent()

    End Sub

    Public Sub SprachUmschaltung()

        ' The translation flag and error text are reset before the four translation calls, so
        ' those calls start from false and an empty string.
        UebersetzungsTest = False
        UebersetzungsFehlerText = ""

        SprachUmschaltungHauptFormular()
        SprachUmschaltungZitherKontrolle()
        SprachumschaltungZitherMasse()
        SprachUmschaltungZitherScanner()

        ' This runs after the translation calls, so the word "Programm" is translated into the
        ' language that is now active.
        SoftwareName = UebersetzenWort("Programm") & "  " & frmZither.Text & " " & Chr(169) & " Hans Muster, Beispielheim"

    End Sub

    Private Sub ZitherSprache_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' The search texts are only filled here on a new installation, so any search texts the
        ' user already has are not overwritten.
        If NeuInstallation Then
            MsgBox(UebersetzenSatz("Unter 'Einstellungen' können die alten Einstellungen wieder eingelesen werden!"), MsgBoxStyle.Information, UebersetzenWort("Alte Einstellung"))
            SuchTexteSetzen()
        End If

        NeuInstallation = False

        ' This pairs with Load, which sets the flag to True, so SpracheOffen is True only while
        ' this form is open.
        SpracheOffen = False


    End Sub

    Public Sub SuchTexteSetzen()

        ' Each language fills four fixed numbered lists joined by vbCrLf: 8 category slots, 6
        ' country slots, 6 region slots and 3 occasion slots. For example, "E" gives "1:
        ' Christmas", "2:", "3:" as the occasion list. A code other than D, F or E leaves all four
        ' lists unchanged.
        If Sprache = "D" Then
            SuchTextKategorie = "1: Volksmusik" & vbCrLf & "2: Lieder" & vbCrLf & "3: Schlager" & vbCrLf & "4: Klassik" & vbCrLf & "5: Modern" & vbCrLf & "6:" & vbCrLf & "7:" & vbCrLf & "8:" & vbCrLf
            SuchTextLand = "1: CH" & vbCrLf & "2: A" & vbCrLf & "3: D" & vbCrLf & "4:" & vbCrLf & "5:" & vbCrLf & "6:" & vbCrLf
            SuchTextRegion = "1: Appenzell" & vbCrLf & "2: Wien" & vbCrLf & "3: Bayern" & vbCrLf & "4: Erzgebirge" & vbCrLf & "5:" & vbCrLf & "6:" & vbCrLf
            SuchTextAnlass = "1: Weihnachten" & vbCrLf & "2:" & vbCrLf & "3:" & vbCrLf
        End If

        If Sprache = "F" Then
            SuchTextKategorie = "1: Musique folklor." & vbCrLf & "2: Chansons" & vbCrLf & "3: Hit-Song" & vbCrLf & "4: Classique" & vbCrLf & "5:" & vbCrLf & "6:" & vbCrLf & "7:" & vbCrLf & "8:" & vbCrLf
            SuchTextLand = "1: CH" & vbCrLf & "2: A" & vbCrLf & "3: D" & vbCrLf & "4:" & vbCrLf & "5:" & vbCrLf & "6:" & vbCrLf
            SuchTextRegion = "1: Appenzell" & vbCrLf & "2: Vienne" & vbCrLf & "3: Bavière" & vbCrLf & "4:" & vbCrLf & "5:" & vbCrLf & "6:" & vbCrLf
            SuchTextAnlass = "1: Noël" & vbCrLf & "2:" & vbCrLf & "3:" & vbCrLf
        End If

        If Sprache = "E" Then
            SuchTextKategorie = "1: Folk music" & vbCrLf & "2: Songs" & vbCrLf & "3: Hit-Song" & vbCrLf & "4: Classic" & vbCrLf & "5: " & vbCrLf & "6:" & vbCrLf & "7:" & vbCrLf & "8:" & vbCrLf
            SuchTextLand = "1: CH" & vbCrLf & "2: A" & vbCrLf & "3: D" & vbCrLf & "4:" & vbCrLf & "5:" & vbCrLf & "6:" & vbCrLf
            SuchTextRegion = "1: Appenzell" & vbCrLf & "2: Vienna" & vbCrLf & "3: Bavaria" & vbCrLf & "4:" & vbCrLf & "5:" & vbCrLf & "6:" & vbCrLf
            SuchTextAnlass = "1: Christmas" & vbCrLf & "2:" & vbCrLf & "3:" & vbCrLf
        End If

    End Sub

    Private Sub ZitherSprache_Load(sender As Object, e As EventArgs) Handles Me.Load

        ' Setting Checked here can raise that button's CheckedChanged handler, which runs the full
        ' language switch while the form loads.
        If Sprache = "D" Then rbuDeutsch.Checked = True
        If Sprache = "F" Then rbuFranzösisch.Checked = True
        If Sprache = "E" Then rbuEnglisch.Checked = True

        ' Before a language has been chosen, the prompt and window title are shown in English.
        If NeuInstallation Then
            lblSprache.Text = "Program  " & frmZither.Text & vbCrLf & "correct installed !" & vbCrLf & vbCrLf & "--> please select language !"
            Text = "Zither language"
        Else

            If Sprache = "D" Then Text = "Zither Sprache"
            If Sprache = "F" Then Text = "Langue cithare"
            If Sprache = "E" Then Text = "Zither language"

            If Sprache = "D" Then lblSprache.Text = "--> bitte Sprache wählen !"
            If Sprache = "F" Then lblSprache.Text = "--> s'il vous plait choisier la langue !"
            If Sprache = "E" Then lblSprache.Text = "--> please select language !"

        End If

        SpracheOffen = True

    End Sub

    Private Sub rbuDeutsch_CheckedChanged(sender As Object, e As EventArgs) Handles rbuDeutsch.CheckedChanged

        ' The handler also fires on the button that is being cleared. Only the newly checked
        ' button changes Sprache, but SprachUmschaltung runs in both cases.
        If rbuDeutsch.Checked Then
            Sprache = "D"
        End If

        SprachUmschaltung()

    End Sub

    Private Sub rbuFranzösisch_CheckedChanged(sender As Object, e As EventArgs) Handles rbuFranzösisch.CheckedChanged

        If rbuFranzösisch.Checked Then
            Sprache = "F"
        End If

        SprachUmschaltung()

    End Sub

    Private Sub rbuEnglisch_CheckedChanged(sender As Object, e As EventArgs) Handles rbuEnglisch.CheckedChanged

        If rbuEnglisch.Checked Then
            Sprache = "E"
        End If

        SprachUmschaltung()

    End Sub

    Private Sub cmdOk_Click(sender As Object, e As EventArgs) Handles cmdOk.Click

        ' Close raises FormClosing, which handles the new-installation message and resets the
        ' flags.
        Me.Close()


    End Sub
End Class
