' Exports a cut-out pattern from the scanned picture as a text file of Visual Basic statements,
' and handles several form events for the scanner window. MusterAusgabe first corrects grey values
' and crops the pattern, then walks MusterKorrektur row by row. It records where each black run
' starts and ends and lists the remaining mid-grey pixels. The event handlers mostly set shared
' flags such as NeuZeichnenStart, TestAnzeige and LinienMarkierenAktiv. Drawing and display code
' elsewhere in the class reads these flags.
Option Strict Off
Option Explicit On

Imports System.Windows.Forms
Imports System.Math
Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Runtime.InteropServices


Partial Public Class ZitherScanner
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' xRand and yRand are passed on to MusterZuschneiden. The result is a file named after the
    ''' user's input in ScannerPfad, holding assignments to bereich and Muster&lt;name&gt; that
    ''' rebuild the pattern when pasted into code.
    ''' </summary>
    Public Sub MusterAusgabe(ByVal xRand As Integer, ByVal yRand As Integer)
        Dim MusterName As String
        Dim Ausgabe As String
        Dim px As Integer
        Dim py As Integer
        Dim bx As Integer
        Dim by As Integer
        Dim bZal As Integer
        Dim ausgZal As Integer
        Dim Datei As Integer

        ' Grey correction must come before cropping and scanning, because the run detection below
        ' compares pixels for exact equality with GrauWertSchwarz.
        Call GrauwertKorrektur(GrauToleranzMusterAusgabe)
        Call MusterZuschneiden("Muster", xRand, yRand)

        ' The name is used unchecked, both as the file name and inside every generated identifier,
        ' so it should be a valid identifier.
        MusterName = InputBox("Mustername eingeben")
        Datei = FreeFile()
        FileOpen(Datei, ScannerPfad & MusterName & ".txt", OpenMode.Output)
        PrintLine(Datei, "' Muster Neu: " & MusterName)
        PrintLine(Datei, "x" & MusterName & "Max = " & xMusterKorrMax)
        PrintLine(Datei, "y" & MusterName & "Max = " & yMusterKorrMax)
        ' Only the pattern named "Vorzb" gets a vertical offset factor of 0.68; every other name
        ' gets 0.5.
        If MusterName = "Vorzb" Then 'Sonderlocke einfügen
            PrintLine(Datei, "yOffsetFaktor" & MusterName & " = 0.68")
        Else
            PrintLine(Datei, "yOffsetFaktor" & MusterName & " = 0.5")
        End If
        ' The 14 columns declared here match the run counter below, which never passes 12.
        PrintLine(Datei, "ReDim bereich(y" & MusterName & "Max, 14)")
        PrintLine(Datei, "")
        PrintLine(Datei, "' Schwarz-Bereiche")
        bx = 0
        ' bx numbers the output rows and is raised once per pixel row, so it always equals py.
        For py = 0 To yMusterKorrMax
            bZal = 0
            ausgZal = 0
            Ausgabe = ""
            ' ausgZal is raised after every pixel, so it equals px inside the loop. Odd bZal
            ' indices hold run starts and even ones hold run ends.
            For px = 0 To xMusterKorrMax
                If px = 0 Then
                    ' A row that starts black gets index 1 with value 0.
                    If MusterKorrektur(px, py) = GrauWertSchwarz Then
                        bZal = bZal + 1
                        Ausgabe = Ausgabe & "bereich(" & _
                                  bx & ", " & bZal & ") = " & _
                                  ausgZal & " :  "
                    End If
                Else
                    ' A run starts where a black pixel follows a lighter one. Example: black at
                    ' columns 2 to 4 gives bZal 1 with value 2 here.
                    If MusterKorrektur(px, py) = GrauWertSchwarz And _
                               MusterKorrektur(px - 1, py) > GrauWertSchwarz Then
                        'schwarze Farbe beginnt
                        If bZal < 12 Then
                            ' Once the counter reaches 12, further starts and ends overwrite index
                            ' 12 instead of growing past the declared columns.
                            bZal = bZal + 1
                        End If
                        Ausgabe = Ausgabe & "bereich(" & bx & "," & _
                                  bZal & ")=" & _
                                  ausgZal & ": "
                    End If
                    ' A run ends at the first lighter pixel. In the example, column 5 gives bZal 2
                    ' with value ausgZal - 1 = 4, the last black column.
                    If MusterKorrektur(px, py) > GrauWertSchwarz And _
                               MusterKorrektur(px - 1, py) = GrauWertSchwarz Then
                        'schwarze Farbe endet
                        If bZal < 12 Then
                            bZal = bZal + 1
                        End If
                        Ausgabe = Ausgabe & "bereich(" & bx & "," & _
                                  bZal & ")=" & _
                                  ausgZal - 1 & ": "
                        ' A text line is flushed after the third run's end, so at most three
                        ' start/end pairs share the first output line of a row.
                        If bZal = 6 Then

                            'Eine Zeile ausgeben
                            PrintLine(Datei, Ausgabe)
                            Ausgabe = ""
                        End If
                    End If
                End If
                ausgZal = ausgZal + 1
            Next

            ' A run still open at the right edge gets xMusterKorrMax as its end, since no lighter
            ' pixel followed to close it.
            If MusterKorrektur(xMusterKorrMax, py) = GrauWertSchwarz Then
                'schwarze Farbe endet am Rand
                If bZal < 12 Then
                    bZal = bZal + 1
                End If
                Ausgabe = Ausgabe & "bereich(" & bx & "," & _
                          bZal & ")=" & _
                          xMusterKorrMax & ": "
                If bZal = 6 Then
                    'Eine Zeile ausgeben
                    PrintLine(Datei, Ausgabe)
                    Ausgabe = ""
                End If
            End If

            'Zeile endet ohne Randbegrenzungen
            If bZal <> 6 Then
                If Ausgabe > "" Then
                    'Eine Zeile ausgeben
                    PrintLine(Datei, Ausgabe)
                End If
            End If
            bx = bx + 1
        Next

        'Datei in Bereichsansicht ändern
        Ausgabe = "' Muster" & MusterName & " löschen" & vbNewLine
        Ausgabe = Ausgabe & _
                  "ReDim Muster" & MusterName & "(x" & _
                  MusterName & "Max, y" & MusterName & "Max)" & vbNewLine
        Ausgabe = Ausgabe & _
                  "For py = 0 To y" & MusterName & _
                  "Max 'Muster leeren (alle Pixel weiss)" & vbNewLine
        Ausgabe = Ausgabe & "For px = 0 To x" & _
                  MusterName & "Max" & vbNewLine
        Ausgabe = Ausgabe & "Muster" & MusterName & _
                  "(px, py)=GrauWertWeiss" & vbNewLine
        Ausgabe = Ausgabe & "Next" & vbNewLine
        Ausgabe = Ausgabe & "Next" & vbNewLine
        PrintLine(Datei, Ausgabe)

        Ausgabe = "' Muster " & MusterName & " schwarze Pixel füllen" & vbNewLine
        Ausgabe = Ausgabe & "For by = 0 To y" & MusterName & "Max" & vbNewLine
        Ausgabe = Ausgabe & "bZal = 0" & vbNewLine
        Ausgabe = Ausgabe & "Do 'Alle schwarzen Bereiche füllen" & vbNewLine
        ' The generated loop fills each start/end pair and stops once an index reads 0. A run that
        ' ends at column 0 is therefore skipped.
        Ausgabe = Ausgabe & "If bereich(by, bZal + 2) > 0 Then 'bis > 0" & vbNewLine
        Ausgabe = Ausgabe & "For px = bereich(by, bZal + 1) To bereich(by, bZal + 2) 'Bereich füllen" & vbNewLine
        Ausgabe = Ausgabe & "Muster" & MusterName & "(px, by)=" & GrauWertSchwarz & vbNewLine
        Ausgabe = Ausgabe & "Next" & vbNewLine
        Ausgabe = Ausgabe & "End If" & vbNewLine
        Ausgabe = Ausgabe & "bZal += 2" & vbNewLine
        Ausgabe = Ausgabe & "Loop Until bereich(by, bZal) = 0" & vbNewLine
        Ausgabe = Ausgabe & "Next" & vbNewLine & vbNewLine
        Ausgabe = Ausgabe & "' Grauwerte einfügen"
        PrintLine(Datei, Ausgabe)

        For py = 0 To yMusterKorrMax
            ausgZal = 0
            Ausgabe = ""
            For px = 0 To xMusterKorrMax
                ' Only pixels strictly between black plus tolerance and white minus tolerance are
                ' listed; near-black and near-white pixels are left to the run fill.
                If MusterKorrektur(px, py) > (GrauWertSchwarz + GrauToleranzMusterAusgabe) And
                   MusterKorrektur(px, py) < (GrauWertWeiss - GrauToleranzMusterAusgabe) Then
                    ausgZal = ausgZal + 1
                    Ausgabe = Ausgabe & "Muster" & MusterName & "(" & _
                              px & "," & py & ")=" & _
                              MusterKorrektur(px, py) & ": "
                    ' Five grey assignments go on each text line. The check at the end of the row
                    ' writes any shorter remainder.
                    If ausgZal = 5 Then
                        'Eine Zeile ausgeben
                        If Ausgabe > "" Then
                            PrintLine(Datei, Ausgabe)
                        End If
                        Ausgabe = ""
                    End If
                End If
            Next
            If ausgZal <> 5 Then
                If Ausgabe > "" Then
                    PrintLine(Datei, Ausgabe)
                End If
                Ausgabe = ""
            End If
        Next
        ' FileClose without arguments closes every file opened through FreeFile/FileOpen, not just
        ' Datei.
        FileClose()

        'MausAktion zurücksetzen
        MausAktion = 13

    End Sub

    Private Sub mnuTestAnzeigeNotenLinien_Click(sender As Object, e As EventArgs) Handles mnuTestAnzeigeNotenLinien.Click
        ' Each test-display menu item stores a short code in TestAnzeige before
        ' TestAnzeigeSchreiben is called.
        TestAnzeige = "nl"
        TestAnzeigeSchreiben()
    End Sub

    Private Sub mnuTestAnzeigeMusterVergleich_Click(sender As Object, e As EventArgs) Handles mnuTestAnzeigeMusterVergleich.Click
        TestAnzeige = "mv"
        TestAnzeigeSchreiben()
    End Sub

    Private Sub mnuTestAnzeigeProbelauf_Click(sender As Object, e As EventArgs) Handles mnuTestAnzeigeProbelauf.Click
        TestAnzeige = "pl"
        TestAnzeigeSchreiben()
    End Sub

    Private Sub mnuTestAnzeigeNoteDaten_Click(sender As Object, e As EventArgs) Handles mnuTestAnzeigeNoteDaten.Click
        TestAnzeige = "nd"
        TestAnzeigeSchreiben()
    End Sub

    Private Sub butNeuZeichnen_Click(sender As Object, e As EventArgs) Handles butNeuZeichnen.Click
        ' Clearing these arrays keeps their lengths. Redrawing then starts from empty neck and
        ' match data once NeuZeichnenStart is picked up.
        Array.Clear(HalsArray, 0, HalsArray.Length) 'HalsArray leeren
        Array.Clear(MusterGefundenPosition, 0, MusterGefundenPosition.Length)
        NeuZeichnenStart = True
    End Sub
    Private Sub ZitherScanner_FormClosing(sender As Object, e As FormClosingEventArgs) Handles Me.FormClosing

        ' Settings are written back only outside normal operation.
        If Not ScannerNormalBetrieb Then
            'Grafikeinstellungen als TEST-Einstellungen speichern
            Call TestGrafikEinstellungZusammenstellen()
            Call ScannerEinstellungSchreiben()
        End If
        ' Clearing these flags stops picture handling, such as wheel scrolling, from acting after
        ' the form has closed.
        ScannerAktiv = False
        ' The picture goes with the form; the next instance starts without one.
        BildBereit = False
        BildBedienungAktiv = False
    End Sub

    Private Sub PictureBox1_MouseWheel(sender As Object, e As MouseEventArgs) Handles PictureBox1.MouseWheel
        If BildBedienungAktiv Then
            ' A positive delta moves the scrollbar up one step and a negative delta moves it down
            ' one step. Minimum and Maximum bound the value, and the size of the delta is ignored.
            Dim weel As Integer = e.Delta
            If weel > 0 Then
                If vscBild.Value > vscBild.Minimum Then
                    vscBild.Value = vscBild.Value - 1
                End If
            End If

            If weel < 0 Then
                If vscBild.Value < vscBild.Maximum Then
                    vscBild.Value = vscBild.Value + 1
                End If
            End If
        End If
    End Sub

    Private Sub butMarkierenNeu_Click(sender As Object, e As EventArgs) Handles butMarkierenNeu.Click
        ' The new picture is shown, and line marking is switched off before NeuMarkierenStart
        ' requests a fresh marking pass.
        PictureBox1.Image = BildNeu
        BildTypNeu = True
        LinienMarkierenAktiv = False
        optLupeOriginal.Checked = True
        NeuMarkierenStart = True
    End Sub

    Private Sub tbxZeilenWahlBis_TextChanged(sender As Object, e As EventArgs) Handles tbxZeilenWahlBis.TextChanged
        ' Changing the row range disables output without decoding, so that output never uses a
        ' range other than the one typed.
        mnuUntersuchenAusgabeOhneDekodierung.Enabled = False
    End Sub

    Private Sub tbxZeilenWahlVon_TextChanged(sender As Object, e As EventArgs) Handles tbxZeilenWahlVon.TextChanged
        mnuUntersuchenAusgabeOhneDekodierung.Enabled = False
    End Sub
    Private Sub mnuTestAnzeigeLinienMarkieren_Click(sender As Object, e As EventArgs) Handles mnuTestAnzeigeLinienMarkierenEin.Click
        ' Marking is switched on, a redraw is requested, and the line pixels are drawn at once
        ' instead of waiting for the redraw.
        LinienMarkierenAktiv = True
        NeuZeichnenStart = True
        LinienPixelZeichnen()
    End Sub

    Private Sub mnuTestAnzeigeLinienMarkierenAus_Click(sender As Object, e As EventArgs) Handles mnuTestAnzeigeLinienMarkierenAus.Click
        ' Turning marking off only clears the flag; the marks vanish on the requested redraw.
        LinienMarkierenAktiv = False
        NeuZeichnenStart = True
    End Sub
    Private Sub mnuTestAnzeigeAkkorde_Click(sender As Object, e As EventArgs) Handles mnuTestAnzeigeAkkorde.Click
        TestAnzeige = "akk"
        TestAnzeigeSchreiben()
    End Sub


End Class
