Partial Friend Class frmZither

    '=========================================
    '    Programm Start
    '=========================================
    Private Sub frmZither_Load(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Me.Load

        ' Timer ticks stay off while the steps below fill the shared state, and only the last line
        ' of this method turns them back on.
        tmrBedienung.Enabled = False    'erster Tick zeichnet erst, wenn alles gesetzt ist
        ' The caption is read before SprachUmschaltung runs further down, and it titles the
        ' message boxes shown when the form closes.
        ProgrammNameDeutsch = Me.Text
        Sprache = "D"
        BedienungInit()
        KonstantenAllgemein()
        KonstantenNoten()
        KonstantenNotenBlatt()
        NotenNameInit()
        OriginalMasseSpeichern()

        ' Einstellungen pro Benutzer, beim ersten Start gibt es noch keine Datei
        ZitherEinstellungen = System.IO.Path.Combine(Environment.GetFolderPath(Environment.SpecialFolder.ApplicationData), "Zither", "ZitherEinstellungen.txt")
        If My.Computer.FileSystem.FileExists(ZitherEinstellungen) Then
            Try
                ' FileClose with no argument closes every file opened with the VB file functions,
                ' so a file left half read by a failed EinstellungenLesen is not kept open; the
                ' start then goes on as a new installation.
                EinstellungenLesen(ZitherEinstellungen)
            Catch ex As Exception
                FileClose()
                NeuInstallation = True
            End Try
        Else
            NeuInstallation = True
        End If
        ' The settings just read (or left as they were set) seed the working values, and both
        ' voices of the panel start from the same Notenabstand and NotenHöhe.
        InstrumentNummer = InstrumentNummerDefault
        ZBLinkerRand = ZitherBlattLinkerRand
        ZBUntererRand = ZitherBlattUntererRand
        ZBNotenAbstand1 = ZitherBlattNotenabstand
        ZBNotenAbstand2 = ZitherBlattNotenabstand
        ZBNotenHöhe1 = ZitherBlattNotenHöhe
        ZBNotenHöhe2 = ZitherBlattNotenHöhe
        TextMitRahmen = TextMitRahmenDefault
        ' Only 100 to 200 percent are accepted; for example, a stored 250 or 80 is reset to 100
        ' before Vergrössern uses it.
        If VergrösserungProzent < 100 Or VergrösserungProzent > 200 Then VergrösserungProzent = 100

        InstrumentMaximumBerechnen()
        frmZitherSprache.SprachUmschaltung()
        ZitherVergrösserung.Vergrössern()
        NotenBlattInit()
        NotenPosInit()
        NotenQuelleInit()
        ZeichenQuelleInit()
        ZitherTextFelderInit()
        TextFeldArrayInit()
        Try
            NotenTexteLesen()
        Catch ex As Exception
            FileClose()
        End Try

        tmrBedienung.Enabled = True

    End Sub

    '=========================================
    '    Programm Ende
    '=========================================
    Private Sub frmZither_FormClosing(ByVal sender As System.Object, ByVal e As FormClosingEventArgs) Handles Me.FormClosing

        If DatenGeändert Then
            If MsgBox(frmZitherSprache.UebersetzenSatz("Notenblatt oder Zitherblatt wurde geändert !") & vbNewLine & frmZitherSprache.UebersetzenSatz("Sollen die Daten gespeichert werden ?"), vbQuestion + vbYesNo, ProgrammNameDeutsch) = vbYes Then
                ' A direct save needs a file name and an empty StatusSpeichernUnter; the
                ' Zitherblatt menu sets that status (for example "BeideStimmen"), and then
                ' e.Cancel keeps the form open so the user can choose a new name.
                If DateiName <> "" And StatusSpeichernUnter = "" Then
                    SubRoutinen.DateiSpeichern()
                Else
                    MsgBox(frmZitherSprache.UebersetzenSatz("Diese Datei hat noch keinen Namen !") & vbNewLine & frmZitherSprache.UebersetzenSatz("--> zuerst mit <Datei - Speichern unter...> speichern !"), vbExclamation, ProgrammNameDeutsch)
                    e.Cancel = True
                    Exit Sub
                End If
            End If
        End If

        PlayerSchliessen()
        tmrBedienung.Enabled = False
        tmrCursor.Enabled = False

        ' Aus dem Such-Ordner wird der Ordner darüber gespeichert
        Dim p As Integer = Pfad.IndexOf(OrdnerSuchen)
        ' Everything from the search folder onward is cut off; for example, "Noten\Suche\A" with
        ' OrdnerSuchen "Suche" becomes "Noten\".
        If p > -1 Then Pfad = Pfad.Remove(p, Len(Pfad) - p)
        Try
            ' The settings folder may not exist yet on a first start; a failure to create it or to
            ' write the file is swallowed, so closing still goes ahead.
            My.Computer.FileSystem.CreateDirectory(System.IO.Path.GetDirectoryName(ZitherEinstellungen))
            EinstellungenSpeichern(ZitherEinstellungen)
        Catch ex As Exception
            FileClose()
        End Try
        FileClose()

    End Sub

End Class
