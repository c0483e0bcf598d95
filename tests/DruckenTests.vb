Imports System.Drawing
Imports System.Drawing.Printing
Imports PdfSharp.Pdf
Imports Zither

Public Class DruckenTests
    Implements IDisposable

    Private ReadOnly Ordner As String = Path.Combine(Path.GetTempPath(), "ZitherDruckenTests" & Guid.NewGuid().ToString("N"))

    ' The program as it starts: the main form's Load sets every constant the printing reads.
    Public Sub New()
        Directory.CreateDirectory(Ordner)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", Ordner)
        Zither.My.MyProject.Forms.frmZither.Show()
        StückSetzen()
    End Sub

    Public Sub Dispose() Implements IDisposable.Dispose
        DatenGeändert = False
        Zither.My.MyProject.Forms.frmZither.Close()
    End Sub

    ' A small piece: one bar in G major, 3/4, three quarter notes of the first voice and the bar line.
    Private Sub StückSetzen()
        StückName = "Abendlied" : Komponist = "Muster"
        PfadUndDateiName = "" : DateiName = "stück.zit"
        Array.Clear(Tonart, 0, Tonart.Length)
        Array.Clear(Taktart, 0, Taktart.Length)
        Array.Clear(NotenBild, 0, NotenBild.Length)
        Array.Clear(NotenBildFehler, 0, NotenBildFehler.Length)
        Array.Clear(NotenBildZeichenStimme, 0, NotenBildZeichenStimme.Length)
        Array.Clear(TextFeldBelegt, 0, TextFeldBelegt.Length)
        BildVorhanden = False
        AnsichtErsteStimme = True : AnsichtZweiteStimme = True : AnsichtNotenGerecht = False
        Tonart(1) = 1 : Taktart(1) = 34
        pNotenBildMax = 4
        For i As Short = 1 To 4
            Sort(i) = i
            NotenBild(i, 1) = 1 : NotenBild(i, 2) = CShort(100 + 40 * i)
            If i < 4 Then
                NotenBild(i, 3) = NotenPosY(10 + i) : NotenBild(i, 4) = 8 : NotenBild(i, 5) = 1
                NotenBild(i, 6) = NotenMidi(10 + i) : NotenBild(i, 7) = CShort(10 + i) : NotenBild(i, 9) = 1
            Else
                NotenBild(i, 4) = 103
            End If
        Next
        ' Shown on the note sheet, as after opening a piece.
        SubRoutinen.NotenblattZeichnen(ObersteZeile)
    End Sub

    ' The text of a PDF file as a reader finds it (pdftotext fails on a broken file).
    Private Function PdfText(datei As String) As String
        Dim leser As New ProcessStartInfo("pdftotext", """" & datei & """ -")
        leser.UseShellExecute = False
        leser.RedirectStandardOutput = True
        Using p As Process = Process.Start(leser)
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Assert.Equal(0, p.ExitCode)
            Return text
        End Using
    End Function

    ' Colour print of the note sheet as the menu starts it: DruckerInitNotenblatt, then the page.
    <Fact>
    Public Sub NotenblattSeiteZeichnetInnerhalbDerSeite()
        DruckenFarbig = True
        SubroutinenDrucken.DruckerInitNotenblatt()
        Dim seite As New Rectangle(0, 0, 827, 1169)
        Using bild As New Bitmap(900, 1250), g As Graphics = Graphics.FromImage(bild)
            g.Clear(Color.White)
            SubroutinenDrucken.NotenblattDrucken(New PrintPageEventArgs(g, New Rectangle(100, 100, 627, 969), seite, Nothing))
            Dim innen, aussen As Integer
            For x As Integer = 0 To bild.Width - 1
                For y As Integer = 0 To bild.Height - 1
                    If bild.GetPixel(x, y).GetBrightness() < 0.5 Then
                        If seite.Contains(x, y) Then innen += 1 Else aussen += 1
                    End If
                Next
            Next
            Assert.True(innen > 1000)
            Assert.Equal(0, aussen)
        End Using
    End Sub

    ' The zither sheet of the first voice on the A4 area of the PDF printer, then its PDF as
    ' mnuDruckenPDF makes it: one page, PdfFaktor from the page height.
    <Fact>
    Public Sub ZitherblattPdfHatDenTitel()
        DruckBereichsAnfangX = 0 : DruckBereichsAnfangY = 0
        DruckBereichXOriginal = 210 : DruckBereichYOriginal = 297
        ZitherBeideStimmen = "nein" : ZitherStimme = 1
        ZitherBlatt.ZitherBlattErstellen()
        Assert.True(ZitherBlattAktiv)

        Dim pdf As New PdfDocument()
        Dim page As PdfPage = pdf.AddPage()
        Dim xgr As PdfSharp.Drawing.XGraphics = PdfSharp.Drawing.XGraphics.FromPdfPage(page)
        PdfFaktor = CInt(page.Height) / A4Höhe
        DruckenPDF = True : DruckenFarbig = True : Blatt = 1
        ZitherPDF.ZitherblattPDFAusgabe(xgr)
        Dim datei As String = Path.Combine(Ordner, "stück.pdf")
        pdf.Save(datei)

        Assert.Contains("Abendlied", PdfText(datei))
    End Sub

    ' The song-list PDF of a folder with two pieces and a file without extension lists both
    ' file titles.
    <Fact>
    Public Sub StücklistePdfHatBeideTitel()
        For Each name As String In {"Walzer", "Polka"}
            PfadUndDateiName = Path.Combine(Ordner, name & ".zit")
            SubRoutinen.DateiSpeichern()
        Next
        File.WriteAllText(Path.Combine(Ordner, "LIESMICH"), "")
        Pfad = Ordner & Path.DirectorySeparatorChar
        StückListeArt = 0 : StückListeMonate = 1000
        Dim datei As String = Path.Combine(Ordner, "Stückliste.pdf")
        ZitherPDF.StücklistPDFSeiten().Save(datei)

        Dim text As String = PdfText(datei)
        Assert.Contains("Walzer", text)
        Assert.Contains("Polka", text)
    End Sub

    ' Drucken after a preview (Mono's preview leaves its PreviewPrintController on the document)
    ' and Druckvorschau Aus: the page reaches the printer, a new CUPS job.
    <Fact>
    Public Sub DruckNachVorschauErreichtDenDrucker()
        Dim f = Zither.My.MyProject.Forms.frmZither
        f.PrintNotenblatt.PrintController = New PreviewPrintController()
        f.mnuDruckenDruckvorschauAus.PerformClick()
        Dim vorher = CupsAuftraege()
        f.mnuDruckenSchwarzWeiss.PerformClick()
        Assert.Equal(vorher + 1, CupsAuftraege())
        f.mnuDruckenDruckvorschauEin.PerformClick()
    End Sub

    Private Function CupsAuftraege() As Integer
        Dim info As New ProcessStartInfo("lpstat", "-W all -o") With {.UseShellExecute = False, .RedirectStandardOutput = True}
        Using p As Process = Process.Start(info)
            Dim text As String = p.StandardOutput.ReadToEnd()
            p.WaitForExit()
            Return text.Split({vbLf}, StringSplitOptions.RemoveEmptyEntries).Length
        End Using
    End Function
End Class
