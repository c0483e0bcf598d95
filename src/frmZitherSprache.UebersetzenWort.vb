' Translates a word by matching it against column 1 of the Wörter table and returning the column
' for the current Sprache; words that are not found come back in square brackets.
Option Explicit On

Imports System.Drawing
Imports System.Drawing.Imaging
Imports System.Drawing.Drawing2D
Imports System.Drawing.Printing
Imports System.Windows.Forms
Imports System.Data.OleDb
Imports System.Text 'Fuer StringBuilder
Imports System.IO.Ports 'Serielle Schnittstelle
Imports Microsoft.Win32
Imports System.EventArgs
Imports PdfSharp 'pdf-datei erzeugen
Imports PdfSharp.Drawing 'pdf-datei erzeugen
Imports PdfSharp.Pdf


Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form

#Region "Sprache"
    ''' <summary>
    ''' Uebersetzen des Wortes
    ''' </summary>
    Function UebersetzenWort(ByVal text As String) As String
        Dim i As Long
        Dim iSprache As Long
        Dim Ergebnis As String

        Ergebnis = ""
        iSprache = 0
        ' Column 1 is both the lookup key and the "D" column, so "D" returns the matched word
        ' itself. Any other Sprache keeps index 0.
        If Sprache = "D" Then iSprache = 1
        If Sprache = "F" Then iSprache = 2
        If Sprache = "E" Then iSprache = 3

        For i = 1 To pWörterMax
            If Wörter(i, 1) = text Then
                Ergebnis = Wörter(i, iSprache)
                ' If a word appears more than once, only the first matching row counts.
                Exit For
            End If
        Next

        ' An empty translation cell is treated like a missing word, so "Ton" becomes "[Ton]".
        If Ergebnis = "" Then
            ' Only one message box appears while UebersetzungsFehlerText stays filled, because the
            ' first missing word is stored there.
            If UebersetzungsTest And UebersetzungsFehlerText = "" Then
                MsgBox("Wort  [" & text & "]  fehlt", 48 + 0, "Sprach-Uebersetzungs-Fehler !")
                UebersetzungsFehlerText = text
            End If
            Ergebnis = "[" & text & "]"
        End If


        Return Ergebnis
    End Function
#End Region 'Sprache

End Class
