' Sets the captions of the View, Transpose and Zither-sheet menus of frmZither to German, French
' or English text, chosen by comparing Sprache with "D", "F" or "E". Each of the four subroutines
' handles one menu group in the same way: every menu item gets three separate If lines that test
' Sprache, so at most one assignment takes effect, and any other value of Sprache leaves the
' item's earlier caption in place. Some captions embed StimmeBezeichnung1, StimmeBezeichnung2 or
' EinstellungVonPersonName, so those variables must hold their current values before the matching
' subroutine runs. Calling it again refreshes the text after they change. The subroutines share no
' other state and can be called in any order.
Option Explicit On

Imports System
Imports System.Drawing.Printing
Imports PdfSharp.Drawing
Imports PdfSharp.Pdf


Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Captions the View menu. Each of the four voice items is built as the voice label, then two
    ''' spaces, then a suffix. For example, with StimmeBezeichnung1 = "Melodie" and Sprache = "F",
    ''' the first original item reads "Melodie  originale".
    ''' </summary>
    Sub SpracheMenuAnsicht()

        If Sprache = "D" Then frmZither.mnuAnsicht.Text = "Ansicht"
        If Sprache = "F" Then frmZither.mnuAnsicht.Text = "Voir"
        If Sprache = "E" Then frmZither.mnuAnsicht.Text = "View"

        ' The label is read only when this line runs, so a later change to StimmeBezeichnung1
        ' appears in the menu only after this subroutine is called again.
        If Sprache = "D" Then frmZither.mnuAnsichtErsteStimmeOriginal.Text = StimmeBezeichnung1 + "  original"
        If Sprache = "F" Then frmZither.mnuAnsichtErsteStimmeOriginal.Text = StimmeBezeichnung1 + "  originale"
        If Sprache = "E" Then frmZither.mnuAnsichtErsteStimmeOriginal.Text = StimmeBezeichnung1 + "  original"

        ' Same pattern as above but with the second voice label, so the two original items differ
        ' only by their labels.
        If Sprache = "D" Then frmZither.mnuAnsichtZweiteStimmeOriginal.Text = StimmeBezeichnung2 + "  original"
        If Sprache = "F" Then frmZither.mnuAnsichtZweiteStimmeOriginal.Text = StimmeBezeichnung2 + "  originale"
        If Sprache = "E" Then frmZither.mnuAnsichtZweiteStimmeOriginal.Text = StimmeBezeichnung2 + "  original"


        ' German and English both use "original" above, but the suffixes here differ in every
        ' language. This keeps the notation-based items distinguishable from the original ones by
        ' suffix alone.
        If Sprache = "D" Then frmZither.mnuAnsichtErsteStimmeNotenGerecht.Text = StimmeBezeichnung1 + "  notengerecht"
        If Sprache = "F" Then frmZither.mnuAnsichtErsteStimmeNotenGerecht.Text = StimmeBezeichnung1 + "  musique"
        If Sprache = "E" Then frmZither.mnuAnsichtErsteStimmeNotenGerecht.Text = StimmeBezeichnung1 + "  musical"

        If Sprache = "D" Then frmZither.mnuAnsichtZweiteStimmeNotenGerecht.Text = StimmeBezeichnung2 + "  notengerecht"
        If Sprache = "F" Then frmZither.mnuAnsichtZweiteStimmeNotenGerecht.Text = StimmeBezeichnung2 + "  musique"
        If Sprache = "E" Then frmZither.mnuAnsichtZweiteStimmeNotenGerecht.Text = StimmeBezeichnung2 + "  musical"


        ' Fixed caption with no embedded variable, so it does not depend on when this subroutine
        ' is called.
        If Sprache = "D" Then frmZither.mnuAnsichtStückInfo.Text = "Stück Informationen"
        If Sprache = "F" Then frmZither.mnuAnsichtStückInfo.Text = "Informations de la pièce"
        If Sprache = "E" Then frmZither.mnuAnsichtStückInfo.Text = "Piece Information"

    End Sub

    ''' <summary>
    ''' Captions the Transpose menu. The per-key items come in higher/lower pairs that all receive
    ''' the same words ("höher"/"tiefer", "plus élevé"/"baisser", "higher"/"lower"), so these
    ''' captions alone do not tell the keys apart. Among the key items, this subroutine sets its own
    ''' arrow caption only for B.
    ''' </summary>
    Sub SpracheMenuTransponieren()

        If Sprache = "D" Then frmZither.mnuTransponieren.Text = "Transponieren"
        If Sprache = "F" Then frmZither.mnuTransponieren.Text = "Transposer"
        If Sprache = "E" Then frmZither.mnuTransponieren.Text = "Transpose"

        ' Reset item; its wording is independent of the current key.
        If Sprache = "D" Then frmZither.mnuTransponierenOriginal.Text = "zurück zum Original"
        If Sprache = "F" Then frmZither.mnuTransponierenOriginal.Text = "Retour à l'original"
        If Sprache = "E" Then frmZither.mnuTransponierenOriginal.Text = "Back to original"

        ' First of the repeated higher/lower pairs. Changing one language's wording means editing
        ' every pair below to keep them consistent.
        If Sprache = "D" Then frmZither.mnuTransponierenNachEDurHöher.Text = "höher"
        If Sprache = "F" Then frmZither.mnuTransponierenNachEDurHöher.Text = "plus élevé"
        If Sprache = "E" Then frmZither.mnuTransponierenNachEDurHöher.Text = "higher"

        If Sprache = "D" Then frmZither.mnuTransponierenNachEDurTiefer.Text = "tiefer"
        If Sprache = "F" Then frmZither.mnuTransponierenNachEDurTiefer.Text = "baisser"
        If Sprache = "E" Then frmZither.mnuTransponierenNachEDurTiefer.Text = "lower"

        If Sprache = "D" Then frmZither.mnuTransponierenNachADurHöher.Text = "höher"
        If Sprache = "F" Then frmZither.mnuTransponierenNachADurHöher.Text = "plus élevé"
        If Sprache = "E" Then frmZither.mnuTransponierenNachADurHöher.Text = "higher"

        If Sprache = "D" Then frmZither.mnuTransponierenNachADurTiefer.Text = "tiefer"
        If Sprache = "F" Then frmZither.mnuTransponierenNachADurTiefer.Text = "baisser"
        If Sprache = "E" Then frmZither.mnuTransponierenNachADurTiefer.Text = "lower"

        If Sprache = "D" Then frmZither.mnuTransponierenNachDDurHöher.Text = "höher"
        If Sprache = "F" Then frmZither.mnuTransponierenNachDDurHöher.Text = "plus élevé"
        If Sprache = "E" Then frmZither.mnuTransponierenNachDDurHöher.Text = "higher"

        If Sprache = "D" Then frmZither.mnuTransponierenNachDDurTiefer.Text = "tiefer"
        If Sprache = "F" Then frmZither.mnuTransponierenNachDDurTiefer.Text = "baisser"
        If Sprache = "E" Then frmZither.mnuTransponierenNachDDurTiefer.Text = "lower"

        If Sprache = "D" Then frmZither.mnuTransponierenNachGDurHöher.Text = "höher"
        If Sprache = "F" Then frmZither.mnuTransponierenNachGDurHöher.Text = "plus élevé"
        If Sprache = "E" Then frmZither.mnuTransponierenNachGDurHöher.Text = "higher"

        If Sprache = "D" Then frmZither.mnuTransponierenNachGDurTiefer.Text = "tiefer"
        If Sprache = "F" Then frmZither.mnuTransponierenNachGDurTiefer.Text = "baisser"
        If Sprache = "E" Then frmZither.mnuTransponierenNachGDurTiefer.Text = "lower"

        If Sprache = "D" Then frmZither.mnuTransponierenNachCDurHöher.Text = "höher"
        If Sprache = "F" Then frmZither.mnuTransponierenNachCDurHöher.Text = "plus élevé"
        If Sprache = "E" Then frmZither.mnuTransponierenNachCDurHöher.Text = "higher"

        If Sprache = "D" Then frmZither.mnuTransponierenNachCDurTiefer.Text = "tiefer"
        If Sprache = "F" Then frmZither.mnuTransponierenNachCDurTiefer.Text = "baisser"
        If Sprache = "E" Then frmZither.mnuTransponierenNachCDurTiefer.Text = "lower"

        If Sprache = "D" Then frmZither.mnuTransponierenNachFDurHöher.Text = "höher"
        If Sprache = "F" Then frmZither.mnuTransponierenNachFDurHöher.Text = "plus élevé"
        If Sprache = "E" Then frmZither.mnuTransponierenNachFDurHöher.Text = "higher"

        If Sprache = "D" Then frmZither.mnuTransponierenNachFDurTiefer.Text = "tiefer"
        If Sprache = "F" Then frmZither.mnuTransponierenNachFDurTiefer.Text = "baisser"
        If Sprache = "E" Then frmZither.mnuTransponierenNachFDurTiefer.Text = "lower"

        ' The German text writes the key as "B", while French and English write "Bb". This follows
        ' the German convention in which B names the note that English and French call B-flat. The
        ' "(bb)" part is the same in all three.
        If Sprache = "D" Then frmZither.mnuTransponierenNachBDur.Text = "--> B   (bb)"
        If Sprache = "F" Then frmZither.mnuTransponierenNachBDur.Text = "--> Bb  (bb)"
        If Sprache = "E" Then frmZither.mnuTransponierenNachBDur.Text = "--> Bb  (bb)"

        ' The B pair uses the same words as the other keys, even though its arrow caption is set
        ' just above.
        If Sprache = "D" Then frmZither.mnuTransponierenNachBDurHöher.Text = "höher"
        If Sprache = "F" Then frmZither.mnuTransponierenNachBDurHöher.Text = "plus élevé"
        If Sprache = "E" Then frmZither.mnuTransponierenNachBDurHöher.Text = "higher"

        If Sprache = "D" Then frmZither.mnuTransponierenNachBDurTiefer.Text = "tiefer"
        If Sprache = "F" Then frmZither.mnuTransponierenNachBDurTiefer.Text = "baisser"
        If Sprache = "E" Then frmZither.mnuTransponierenNachBDurTiefer.Text = "lower"

        ' Second-voice group, handled like a key: an arrow caption followed by its own
        ' higher/lower pair.
        If Sprache = "D" Then frmZither.mnuTransponieren2Stimme.Text = "--> 2. Stimme"
        If Sprache = "F" Then frmZither.mnuTransponieren2Stimme.Text = "--> Vocal 2"
        If Sprache = "E" Then frmZither.mnuTransponieren2Stimme.Text = "--> Voice 2"

        If Sprache = "D" Then frmZither.mnuTransponieren2StimmeHöher.Text = "höher"
        If Sprache = "F" Then frmZither.mnuTransponieren2StimmeHöher.Text = "plus élevé"
        If Sprache = "E" Then frmZither.mnuTransponieren2StimmeHöher.Text = "higher"

        If Sprache = "D" Then frmZither.mnuTransponieren2StimmeTiefer.Text = "tiefer"
        If Sprache = "F" Then frmZither.mnuTransponieren2StimmeTiefer.Text = "baisser"
        If Sprache = "E" Then frmZither.mnuTransponieren2StimmeTiefer.Text = "lower"

        ' Single item with no higher/lower pair, captioned last in this menu.
        If Sprache = "D" Then frmZither.mnuTransponierenNachViertelTakt.Text = "--> Viertel Takt"
        If Sprache = "F" Then frmZither.mnuTransponierenNachViertelTakt.Text = "--> Quatre temps"
        If Sprache = "E" Then frmZither.mnuTransponierenNachViertelTakt.Text = "--> Quarter beat"

    End Sub

    ''' <summary>
    ''' Captions the Zither-sheet menu. The top-level caption starts with two spaces in every
    ''' language, so translations must keep that padding to look the same.
    ''' </summary>
    Sub SpracheMenuZitherblatt()

        If Sprache = "D" Then frmZither.mnuZitherBlatt.Text = "  Zitherblatt"
        If Sprache = "F" Then frmZither.mnuZitherBlatt.Text = "  Feuille de cithare"
        If Sprache = "E" Then frmZither.mnuZitherBlatt.Text = "  Zither sheet"

        ' The prefix "(1+2) (x-x)" is identical in all languages; only the final word is
        ' translated.
        If Sprache = "D" Then frmZither.mnuZitherBlatt12ZurückSetzen.Text = "(1+2) (x-x) zurücksetzen"
        If Sprache = "F" Then frmZither.mnuZitherBlatt12ZurückSetzen.Text = "(1+2) (x-x) retour"
        If Sprache = "E" Then frmZither.mnuZitherBlatt12ZurückSetzen.Text = "(1+2) (x-x) reset"

        ' The caption for each language is a fixed string with no embedded variable.
        If Sprache = "D" Then frmZither.mnuZitherBlattKontrolle.Text = "Kontrolle"
        If Sprache = "F" Then frmZither.mnuZitherBlattKontrolle.Text = "Controlé"
        If Sprache = "E" Then frmZither.mnuZitherBlattKontrolle.Text = "Control"

        If Sprache = "D" Then frmZither.mnuZitherBlattDekodieren.Text = "Dekodieren"
        If Sprache = "F" Then frmZither.mnuZitherBlattDekodieren.Text = "Décoder"
        If Sprache = "E" Then frmZither.mnuZitherBlattDekodieren.Text = "Decode"

        ' Last item of this menu; any item added to the menu needs its own three-line block here.
        If Sprache = "D" Then frmZither.mnuZitherBlattRaster.Text = "Raster"
        If Sprache = "F" Then frmZither.mnuZitherBlattRaster.Text = "Grille"
        If Sprache = "E" Then frmZither.mnuZitherBlattRaster.Text = "Grid"

    End Sub


    ''' <summary>
    ''' Captions the settings submenu. EinstellungVonPersonName is placed inside parentheses with a
    ''' space on each side; for example, the value "Zither1" with Sprache = "E" gives "Setting from
    ''' ( Zither1 )". Because the name is embedded, this subroutine must be called again whenever
    ''' that variable changes.
    ''' </summary>
    Sub SpracheMenuZitherblattEinstellung()

        If Sprache = "D" Then frmZither.mnuZitherBlattEinstellungVon.Text = "Einstellung von ( " + EinstellungVonPersonName + " )"
        If Sprache = "F" Then frmZither.mnuZitherBlattEinstellungVon.Text = "Paramètres de ( " + EinstellungVonPersonName + " )"
        If Sprache = "E" Then frmZither.mnuZitherBlattEinstellungVon.Text = "Setting from ( " + EinstellungVonPersonName + " )"

        ' The Read, Save and Original items use fixed words. Only the parent item above carries
        ' the name.
        If Sprache = "D" Then frmZither.mnuZitherBlattEinstellungVonLesen.Text = "Lesen"
        If Sprache = "F" Then frmZither.mnuZitherBlattEinstellungVonLesen.Text = "Lire"
        If Sprache = "E" Then frmZither.mnuZitherBlattEinstellungVonLesen.Text = "Read"

        If Sprache = "D" Then frmZither.mnuZitherBlattEinstellungVonSpeichern.Text = "Speichern"
        If Sprache = "F" Then frmZither.mnuZitherBlattEinstellungVonSpeichern.Text = "Sauvegarder"
        If Sprache = "E" Then frmZither.mnuZitherBlattEinstellungVonSpeichern.Text = "Save"

        ' German and English both use "Original"; only French adds the final "e".
        If Sprache = "D" Then frmZither.mnuZitherBlattEinstellungVonOriginal.Text = "Original"
        If Sprache = "F" Then frmZither.mnuZitherBlattEinstellungVonOriginal.Text = "Originale"
        If Sprache = "E" Then frmZither.mnuZitherBlattEinstellungVonOriginal.Text = "Original"

    End Sub


End Class
