Option Strict Off
Option Explicit On

Imports PdfSharp.Fonts

Partial Module ZitherPDF

    ''' <summary>
    ''' Runs once, before the first routine of this module makes a PDF font: PDFsharp's own font
    ''' lookup fails under Mono, so the fonts come from ZitherSchriftAuflöser.
    ''' </summary>
    Sub New()
        GlobalFontSettings.FontResolver = New ZitherSchriftAuflöser
    End Sub

End Module

''' <summary>
''' Finds the font file for PDFsharp: fc-match names the TrueType file that fits the family and
''' style best ("Arial" gives Liberation Sans, any unknown name a fallback face), and that file is
''' the face. PDFsharp 1.50 reads only TrueType, so OpenType/CFF files are left out.
''' </summary>
Friend Class ZitherSchriftAuflöser
    Implements IFontResolver

    Public Function ResolveTypeface(ByVal familyName As String, ByVal isBold As Boolean, ByVal isItalic As Boolean) As FontResolverInfo Implements IFontResolver.ResolveTypeface
        Dim Stil As String = ""
        Dim SchriftDatei As String
        Dim fcMatch As New Process

        If isBold = True Then Stil = Stil & ":bold"
        If isItalic = True Then Stil = Stil & ":italic"

        fcMatch.StartInfo.FileName = "fc-match"
        fcMatch.StartInfo.Arguments = "-f %{file} """ & familyName & Stil & ":fontformat=TrueType"""
        fcMatch.StartInfo.UseShellExecute = False
        fcMatch.StartInfo.RedirectStandardOutput = True
        fcMatch.Start()
        SchriftDatei = fcMatch.StandardOutput.ReadToEnd()
        fcMatch.WaitForExit()

        Return New FontResolverInfo(SchriftDatei)
    End Function

    ''' <summary>
    ''' faceName is the path that ResolveTypeface found.
    ''' </summary>
    Public Function GetFont(ByVal faceName As String) As Byte() Implements IFontResolver.GetFont
        Return System.IO.File.ReadAllBytes(faceName)
    End Function

End Class
