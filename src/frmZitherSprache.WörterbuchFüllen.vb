' Fills the shared string table Wörter with every text the form shows in three languages: the
' first index is the word number and the second is the language column, with 1 for German, 2 for
' French and 3 for English. The table and the count pWörterMax are fields of the partial class
' frmZitherSprache, so other parts of the form read them directly. WörterbuchFüllen must run
' before any code reads an entry, because until then the slots hold none of these texts. Only
' constant assignments happen here; nothing is read, computed or checked.
Imports System.IO 'für Dateien schreiben wird dieser Namespace benötigt

Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Works as one straight run of assignments with no branches or loops. Each listed row gets all
    ''' three language columns, so calling it again rewrites the same values. The array must already
    ''' be dimensioned to at least (192, 3), or the first index past its bound throws an
    ''' IndexOutOfRangeException. Column 0 of every row is never assigned here. The row number is
    ''' the lookup key: for example, Wörter(6, 2) yields "cithare" and Wörter(6, 3) yields "zither".
    ''' Renumbering or reordering rows therefore changes which text every caller gets.
    ''' </summary>
    Sub WörterbuchFüllen() '(frmZitherSprache.vb)
        '1--- deutsch    2--- französisch     3--- englisch
        Wörter(1, 1) = "gut" : Wörter(1, 2) = "bon" : Wörter(1, 3) = "good"  '(gut)
        ' Rows 2 and 3 hold the singular and plural forms. Code that needs one form or the other
        ' picks the row, so the two rows must not be merged even though French and English differ
        ' only by the final "s".
        Wörter(2, 1) = "Note" : Wörter(2, 2) = "note" : Wörter(2, 3) = "note" '(Einzahl Note)
        Wörter(3, 1) = "Noten" : Wörter(3, 2) = "notes" : Wörter(3, 3) = "notes" '(Mehrzahl Noten)
        ' Capitalisation is kept exactly as stored and is not uniform across columns. "Accord"
        ' starts with a capital letter here, while row 6 stores "cithare" in lower case, so any
        ' change in case has to be made per entry.
        Wörter(4, 1) = "Akkord" : Wörter(4, 2) = "Accord" : Wörter(4, 3) = "Chord" '(Einzahl Akkord)
        Wörter(5, 1) = "Akkorde" : Wörter(5, 2) = "Accords" : Wörter(5, 3) = "Chords" '(Mehrzahl Akkorde)
        Wörter(6, 1) = "Zither" : Wörter(6, 2) = "cithare" : Wörter(6, 3) = "zither" '(Zither)
        Wörter(7, 1) = "Zitherblatt" : Wörter(7, 2) = "feuilles de cithare" : Wörter(7, 3) = "zither sheet" '(Zitherblatt)
        ' Uses German note naming, where German "B" corresponds to "Bb" in French and English
        ' columns. Row 91 maps German "H" to "B", so the letter "B" means different notes
        ' depending on the row and column it comes from.
        Wörter(8, 1) = "B" : Wörter(8, 2) = "Bb" : Wörter(8, 3) = "Bb" '(B, Bb Bb)
        Wörter(9, 1) = "original" : Wörter(9, 2) = "original" : Wörter(9, 3) = "original" '(original)
        Wörter(10, 1) = "höher" : Wörter(10, 2) = "supérieur" : Wörter(10, 3) = "higher" '(höher)
        Wörter(11, 1) = "tiefer" : Wörter(11, 2) = "baisse" : Wörter(11, 3) = "lower" '(tiefer)
        ' Row 13 holds exactly the same three texts as row 102. They are independent entries, so
        ' editing one leaves the other unchanged.
        Wörter(12, 1) = "Stückname" : Wörter(12, 2) = "Nom de pièce" : Wörter(12, 3) = "Name of piece" '(Stückname)
        Wörter(13, 1) = "Komponist" : Wörter(13, 2) = "Compositeur" : Wörter(13, 3) = "Composer" '(Komponist)
        Wörter(14, 1) = "Einstellungen" : Wörter(14, 2) = "Paramètres" : Wörter(14, 3) = "Settings" '(Einstellungen)
        Wörter(15, 1) = "Linker Rand" : Wörter(15, 2) = "borde gauche" : Wörter(15, 3) = "left border" '(Linker Rand)
        Wörter(16, 1) = "Notenblatt-Fehler" : Wörter(16, 2) = "Erreur feuille de musique" : Wörter(16, 3) = "Error musique sheet" '(Notenblatt-Fehler)
        Wörter(17, 1) = "Instrument" : Wörter(17, 2) = "Instrument" : Wörter(17, 3) = "Instrument" '(Instrument)
        ' The German text ends in " !" with a space before the mark, while French and English have
        ' no exclamation mark at all. Any message built from this row shows that difference as
        ' stored.
        Wörter(18, 1) = "fehlt !" : Wörter(18, 2) = "manquant" : Wörter(18, 3) = "missing" '(fehlt !)
        Wörter(19, 1) = "Zitherblatt-Kontrolle" : Wörter(19, 2) = "controlé feuille de cithare" : Wörter(19, 3) = "control zither sheet" '(Zitherblatt-Kontrolle)
        Wörter(20, 1) = "Programm" : Wörter(20, 2) = "Programme" : Wörter(20, 3) = "Program" '(Programm)
        Wörter(21, 1) = "Lese-Fehler !" : Wörter(21, 2) = "Erreur de lecture" : Wörter(21, 3) = "Read in Error" '(Lese-Fehler)
        Wörter(22, 1) = "Anfüge-Fehler !" : Wörter(22, 2) = "Erreur ajouter" : Wörter(22, 3) = "Append error" '(Anfüge-Fehler)
        Wörter(23, 1) = "Speichern-Fehler !" : Wörter(23, 2) = "Erreur d'enregistre" : Wörter(23, 3) = "Save error" '(Speichern-Fehler)
        Wörter(24, 1) = "notengerecht" : Wörter(24, 2) = "musique" : Wörter(24, 3) = "musical" '(notengerecht)
        ' Leading and trailing spaces, as in "Auf ", "und ", "Blatt " or " gespeichert", are part
        ' of the stored text. The columns do not always share the same spacing; row 97, for
        ' example, has no leading ", " in French. Each column's entry is therefore edited and
        ' checked on its own.
        Wörter(25, 1) = "Auf " : Wörter(25, 2) = "sur " : Wörter(25, 3) = "on " '(Auf)
        ' Rows 21 to 23 and 26 hold error captions. In this row, unlike rows 21 to 23, none of the
        ' three columns ends in " !".
        Wörter(26, 1) = "Transponier-Fehler" : Wörter(26, 2) = "Erreur Transposer" : Wörter(26, 3) = "Transpose error" '(Transponier-Fehler)
        Wörter(27, 1) = "Notenblatt bearbeiten" : Wörter(27, 2) = "musique éditer" : Wörter(27, 3) = "edit music" '(Notenblatt bearbeiten)
        Wörter(28, 1) = "Teilnummer" : Wörter(28, 2) = "Numéro de la pièce" : Wörter(28, 3) = "Part number" '(Teilnummer)
        Wörter(29, 1) = "Zither-Blatt Problem" : Wörter(29, 2) = "Problème feuille de cithare" : Wörter(29, 3) = "Problem zither sheet" '(Zither-Blatt Problem)
        Wörter(30, 1) = "Oberer Rand" : Wörter(30, 2) = "bord suppérieur" : Wörter(30, 3) = "upper border" '(Oberer Rand)
        Wörter(31, 1) = "Unterer Rand" : Wörter(31, 2) = "bord inférieur" : Wörter(31, 3) = "lower border" '(Unterer Rand)
        Wörter(32, 1) = "Blatt-Ende" : Wörter(32, 2) = "fin de feuille" : Wörter(32, 3) = "end of sheet" '(Blatt-Ende)
        Wörter(33, 1) = "Druckbereich" : Wörter(33, 2) = "Plage de pression" : Wörter(33, 3) = "Print area" '(Druckbereich)
        ' Row 34 ends in a colon and a space, so a value appended to it reads as "Line: 5". Row
        ' 126 is the variant without a colon, "Zeile ".
        Wörter(34, 1) = "Zeile: " : Wörter(34, 2) = "Ligne: " : Wörter(34, 3) = "Line: " '(Zeile: )
        ' Row 35 is the error form of row 63, "Instrument-Datei". The two rows are separate, so
        ' wording changes must be made in both if they are to stay matched.
        Wörter(35, 1) = "Instrument-Datei Fehler !" : Wörter(35, 2) = "Erreur fichier d'instrument !" : Wörter(35, 3) = "Error instrument file !" '(Instrument-Datei Fehler)
        Wörter(36, 1) = "Komma fehlt !" : Wörter(36, 2) = "virgule manquante !" : Wörter(36, 3) = "Missing comma !" '(Komma fehlt)
        ' An example of the uneven spacing: German "Instrument Nr." has no trailing space, while
        ' "instrument numéro " and "Instrument Number " do. A number appended directly to this
        ' text is joined without a gap in German only.
        Wörter(37, 1) = "Instrument Nr." : Wörter(37, 2) = "instrument numéro " : Wörter(37, 3) = "Instrument Number " '(Instrument Nr.)
        ' Rows 38 to 40 are joining words with a trailing space, meant to sit in front of a
        ' following word or value.
        Wörter(38, 1) = "und " : Wörter(38, 2) = "et " : Wörter(38, 3) = "and " '(und )
        Wörter(39, 1) = "am " : Wörter(39, 2) = "à " : Wörter(39, 3) = "at " '(am )
        Wörter(40, 1) = "Blatt " : Wörter(40, 2) = "Feuille " : Wörter(40, 3) = "Sheet " '(Blatt )
        Wörter(41, 1) = "Abbrechen" : Wörter(41, 2) = "Quitter" : Wörter(41, 3) = "Abort" '(Abbrechen)
        Wörter(42, 1) = "Schliessen" : Wörter(42, 2) = "Fermer" : Wörter(42, 3) = "Close" '(Schliessen)
        Wörter(43, 1) = "Keine" : Wörter(43, 2) = "Aucun" : Wörter(43, 3) = "None" '(Keine)
        ' Rows 44 and 45 are voice abbreviations. French and English share the same text, "V.1"
        ' and "V.2", and row 86 holds the bare prefix, "Sti." or "V.".
        Wörter(44, 1) = "1.St." : Wörter(44, 2) = "V.1" : Wörter(44, 3) = "V.1" '(1.St.)
        Wörter(45, 1) = "2.St." : Wörter(45, 2) = "V.2" : Wörter(45, 3) = "V.2" '(2.St.)
        ' Rows 46 to 56 are lower-case note names with sharps and flats. German uses suffixes such
        ' as "cis" and "des", while French and English use "#" and "b" after the letter, so "cis"
        ' becomes "c#" and "des" becomes "db".
        Wörter(46, 1) = "cis" : Wörter(46, 2) = "c#" : Wörter(46, 3) = "c#" '(cis)
        Wörter(47, 1) = "des" : Wörter(47, 2) = "db" : Wörter(47, 3) = "db" '(des)
        Wörter(48, 1) = "dis" : Wörter(48, 2) = "d#" : Wörter(48, 3) = "d#" '(dis)
        Wörter(49, 1) = "es" : Wörter(49, 2) = "eb" : Wörter(49, 3) = "eb" '(es)
        Wörter(50, 1) = "fis" : Wörter(50, 2) = "f#" : Wörter(50, 3) = "f#" '(fis)
        Wörter(51, 1) = "ges" : Wörter(51, 2) = "gb" : Wörter(51, 3) = "gb" '(ges)
        Wörter(52, 1) = "gis" : Wörter(52, 2) = "g#" : Wörter(52, 3) = "g#" '(gis)
        Wörter(53, 1) = "as" : Wörter(53, 2) = "ab" : Wörter(53, 3) = "ab" '(as)
        Wörter(54, 1) = "ais" : Wörter(54, 2) = "a#" : Wörter(54, 3) = "a#" '(ais)
        ' Rows 55 and 56 follow German naming: German "b" is "bb" in the other columns and German
        ' "h" is "b". So a lookup of "b" in column 1 and in column 3 refers to different notes.
        Wörter(55, 1) = "b" : Wörter(55, 2) = "bb" : Wörter(55, 3) = "bb" '(b)
        Wörter(56, 1) = "h" : Wörter(56, 2) = "b" : Wörter(56, 3) = "b" '(h)
        ' Padded on both sides in every column, so the text can be placed between two words
        ' without adding separators.
        Wörter(57, 1) = " Textfeld " : Wörter(57, 2) = " Zone de texte " : Wörter(57, 3) = " Textfield " '( Textfeld )
        Wörter(58, 1) = "6-Akkord" : Wörter(58, 2) = "6-Accords" : Wörter(58, 3) = "6-Chords" '(6-Akkorde)
        Wörter(59, 1) = "5-Akkord" : Wörter(59, 2) = "5-Accords" : Wörter(59, 3) = "5-Chords" '(5-Akkorde)
        Wörter(60, 1) = "Hören-Fehler" : Wörter(60, 2) = "Écoutez erreur" : Wörter(60, 3) = "Listen error" '(Hören-Fehler)
        Wörter(61, 1) = "Eingabe-Fehler !" : Wörter(61, 2) = "Erreur d'entrée" : Wörter(61, 3) = "Input error" '(Eingabe-Fehler)
        Wörter(62, 1) = "Melodie-Saiten" : Wörter(62, 2) = "Cordes mélodiques" : Wörter(62, 3) = "Melody strings" '(Melodie-Saiten)
        Wörter(63, 1) = "Instrument-Datei" : Wörter(63, 2) = "Fichier d'instrument" : Wörter(63, 3) = "Instrument file" '(Instrument-Datei)
        ' Row 64 differs from row 43 only by its trailing space. The right row depends on whether
        ' a word follows it directly, as in "Keine " & something, or whether it stands alone.
        Wörter(64, 1) = "Keine " : Wörter(64, 2) = "Pas de " : Wörter(64, 3) = "No " '(Keine )
        Wörter(65, 1) = "Komprimier-Fehler" : Wörter(65, 2) = "Faute de compression" : Wörter(65, 3) = "Compression fault" '(Komprimier-Fehler)
        Wörter(66, 1) = "Komprimieren" : Wörter(66, 2) = "Compression" : Wörter(66, 3) = "Compression" '(Komprimieren)
        Wörter(67, 1) = " gespeichert" : Wörter(67, 2) = " sauvé" : Wörter(67, 3) = " stored" '(gespeichert)
        ' Row 68 is a file name, and it differs per column. The name produced therefore depends on
        ' the language column chosen, so "Stückliste.txt", "Liste_de_pieces.txt" and
        ' "Title_list.txt" are three distinct names.
        Wörter(68, 1) = "Stückliste.txt" : Wörter(68, 2) = "Liste_de_pieces.txt" : Wörter(68, 3) = "Title_list.txt" '(Stückliste.txt)
        Wörter(69, 1) = "Notenblatt-Kontrolle" : Wörter(69, 2) = "Contrôle des partitions" : Wörter(69, 3) = "Music sheet check" '(Notenblatt-Kontrolle)
        Wörter(70, 1) = " eingelesen" : Wörter(70, 2) = " liré" : Wörter(70, 3) = " read in" '(eingelesen)
        Wörter(71, 1) = "Persönliche Einstellung" : Wörter(71, 2) = "Paramètres personnels" : Wörter(71, 3) = "Personal Setting" '(Persönliche Einstellung)
        Wörter(72, 1) = "links" : Wörter(72, 2) = "gauche" : Wörter(72, 3) = "left" '(links)
        Wörter(73, 1) = "rechts" : Wörter(73, 2) = "droit" : Wörter(73, 3) = "right" '(rechts)
        ' Row 74 is also a file name, but French and English share "InstrumentsData.txt". Only the
        ' German column gives a different name.
        Wörter(74, 1) = "InstrumenteDaten.txt" : Wörter(74, 2) = "InstrumentsData.txt" : Wörter(74, 3) = "InstrumentsData.txt" '(InstrumenteDaten.txt)
        Wörter(75, 1) = "Alles" : Wörter(75, 2) = "tout" : Wörter(75, 3) = "all" '(Alles)
        Wörter(76, 1) = "Monate" : Wörter(76, 2) = "mois" : Wörter(76, 3) = "months" '(Monate)
        Wörter(77, 1) = "Zitherblatt-Meldung" : Wörter(77, 2) = "Message feuille cithare" : Wörter(77, 3) = "Zither sheet message" '(Zitherblatt-Meldung)
        Wörter(78, 1) = "Programm-Meldung" : Wörter(78, 2) = "Message de programme" : Wörter(78, 3) = "Program message" '(Programm-Meldung)
        Wörter(79, 1) = "Drucker-Meldung" : Wörter(79, 2) = "Message d'imprimante" : Wörter(79, 3) = "Printer message" '(Drucker-Meldung)
        Wörter(80, 1) = "XML-Fehler" : Wörter(80, 2) = "XML-Erreur" : Wörter(80, 3) = "XML-Error" '(XML-Fehler)
        Wörter(81, 1) = "XML-Meldung" : Wörter(81, 2) = "Message XML" : Wörter(81, 3) = "XML message" '(XML-Meldung)
        Wörter(82, 1) = "XML-Dekodier-Fehler !" : Wörter(82, 2) = "Erreur de décodeur XML!" : Wörter(82, 3) = "XML decoder error!" '(XML-Dekodier-Fehler !)
        Wörter(83, 1) = "XML-Datei-Info" : Wörter(83, 2) = "XML Fichier info" : Wörter(83, 3) = "XML File info" '(XML-Datei-Info)
        Wörter(84, 1) = "Violin-Schlüssel" : Wörter(84, 2) = "Clé pour violon" : Wörter(84, 3) = "Violin key" '(Violin-Schlüssel)
        Wörter(85, 1) = "Bass-Schlüssel" : Wörter(85, 2) = "Clé de fa" : Wörter(85, 3) = "Bass clef" '(Bass-Schlüssel)
        ' Row 86 is the prefix form of the voice labels in rows 44 and 45 ("1.St.", "V.1").
        Wörter(86, 1) = "Sti." : Wörter(86, 2) = "V." : Wörter(86, 3) = "V." '(Sti.)
        Wörter(87, 1) = "XML-Teil " : Wörter(87, 2) = "pièce XML " : Wörter(87, 3) = "XML part " '(XML-Teil )
        Wörter(88, 1) = "verarbeitet" : Wörter(88, 2) = "traité" : Wörter(88, 3) = "processed" '(verarbeitet)
        Wörter(89, 1) = "nicht verarbeitet" : Wörter(89, 2) = "non traité" : Wörter(89, 3) = "not processed" '(nicht verarbeitet)
        Wörter(90, 1) = "Teil-Nummer " : Wörter(90, 2) = "Numéro de pièce " : Wörter(90, 3) = "Part-number " '(Teil-Nummer )
        ' Rows 91 to 96 are upper-case counterparts of the lower-case note names in rows 46 to 56,
        ' with the same rule: German "H" is "B" in French and English, and "Fis" is "F#".
        Wörter(91, 1) = "H" : Wörter(91, 2) = "B" : Wörter(91, 3) = "B" '(H)
        Wörter(92, 1) = "Fis" : Wörter(92, 2) = "F#" : Wörter(92, 3) = "F#" '(Fis)
        Wörter(93, 1) = "Cis" : Wörter(93, 2) = "C#" : Wörter(93, 3) = "C#" '(Cis)
        Wörter(94, 1) = "Des" : Wörter(94, 2) = "Db" : Wörter(94, 3) = "Db" '(Des)
        Wörter(95, 1) = "Ges" : Wörter(95, 2) = "Gb" : Wörter(95, 3) = "Gb" '(Ges)
        Wörter(96, 1) = "Ces" : Wörter(96, 2) = "Cb" : Wörter(96, 3) = "Cb" '(Ces)
        Wörter(97, 1) = ", Feld-Nr.=" : Wörter(97, 2) = "Numéro de champ =" : Wörter(97, 3) = ", Field-Number =" '(, Feld-Nr.=)
        Wörter(98, 1) = "Bilddaten-Fehler" : Wörter(98, 2) = "Erreur de données d'image" : Wörter(98, 3) = "Image data error" '(Bilddaten-Fehler)
        ' Only the German text ends in a space after the colon. "Texte de Ligne:" and "Text line:"
        ' are followed directly by whatever is appended.
        Wörter(99, 1) = "Text Zeile: " : Wörter(99, 2) = "Texte de Ligne:" : Wörter(99, 3) = "Text line:" '(Text Zeile:)
        ' Rows 100 and 155 have the same German and English text, "Suchen" and "Search", but
        ' different French text ("Recherche" against "Chercher"). The two rows are not
        ' interchangeable in the French column.
        Wörter(100, 1) = "Suchen" : Wörter(100, 2) = "Recherche" : Wörter(100, 3) = "Search" '(Suchen)
        Wörter(101, 1) = "Titel" : Wörter(101, 2) = "Titre" : Wörter(101, 3) = "Title" '(Titel)
        Wörter(102, 1) = "Komponist" : Wörter(102, 2) = "Compositeur" : Wörter(102, 3) = "Composer" '(Komponist)
        Wörter(103, 1) = "Notenhöhe 1" : Wörter(103, 2) = "notes hauteur 1" : Wörter(103, 3) = "Notes high 1" '(Notenhöhe 1)
        Wörter(104, 1) = "Notenhöhe 2" : Wörter(104, 2) = "notes hauteur 2" : Wörter(104, 3) = "Notes high 2" '(Notenhöhe 2)
        Wörter(105, 1) = "Notenabstand 1" : Wörter(105, 2) = "Espacement des notes 1" : Wörter(105, 3) = "Notes spacing 1" '(Notenabstand 1)
        Wörter(106, 1) = "Notenabstand 2" : Wörter(106, 2) = "Espacement des notes 2" : Wörter(106, 3) = "Notes spacing 2" '(Notenabstand 2)
        Wörter(107, 1) = "Akkordwahl" : Wörter(107, 2) = "Choix d'accord" : Wörter(107, 3) = "Chord choice" '(Akkordwahl)
        Wörter(108, 1) = "Schlagwahl" : Wörter(108, 2) = "choix de battu" : Wörter(108, 3) = "Clock choice" '(Schlagwahl)
        Wörter(109, 1) = "Trennlinie X" : Wörter(109, 2) = "Ligne de partage" : Wörter(109, 3) = "Parting line" '(Trennlinie X)
        Wörter(110, 1) = "Abwechs.Farbe" : Wörter(110, 2) = "Couleur alternée" : Wörter(110, 3) = "Alternating color" '(Abwechs.Farbe)
        Wörter(111, 1) = "Akkord bei Pausen" : Wörter(111, 2) = "Accord sur pauses" : Wörter(111, 3) = "Chord at rests" '(Akkord bei Pausen)
        ' Row 112 holds the same word "reserve" in all three columns.
        Wörter(112, 1) = "reserve" : Wörter(112, 2) = "reserve" : Wörter(112, 3) = "reserve" '(reserve)
        Wörter(113, 1) = "Instrument-Nr." : Wörter(113, 2) = "Numéro d'instrument" : Wörter(113, 3) = "Instrument number" '(Instrument-Nr.)
        Wörter(114, 1) = "Referenz Saite" : Wörter(114, 2) = "Chaîne de référence" : Wörter(114, 3) = "Reference string" '(Referenz Saite)
        ' Here the French and English entries end in a space and the German one does not, so the
        ' same concatenation gives a trailing blank in two languages only.
        Wörter(115, 1) = "Div.Funktionen/Stück-Info" : Wörter(115, 2) = "Fonctions diverses/Info de la pièce " : Wörter(115, 3) = "Various functions/Piece info " '(Div.Funktionen/Stück-Info)
        Wörter(116, 1) = "Akkord grösser" : Wörter(116, 2) = "Accord plus grand" : Wörter(116, 3) = "Chord bigger" '(Akkord grösser)
        Wörter(117, 1) = "Stimmbez.1" : Wörter(117, 2) = "Nom de la voix 1" : Wörter(117, 3) = "Voice Name 1" '(Stimmbez.1)
        Wörter(118, 1) = "Stimmbez.2" : Wörter(118, 2) = "Nom de la voix 2" : Wörter(118, 3) = "Voice Name 2" '(Stimmbez.2)
        Wörter(119, 1) = "beide Stimmen" : Wörter(119, 2) = "les deux voix" : Wörter(119, 3) = "both voices" '(beide Stimmen)
        Wörter(120, 1) = "Datei-Vergleich" : Wörter(120, 2) = "Comparaison des fichiers" : Wörter(120, 3) = "File comparison" '(Datei-Vergleich)
        Wörter(121, 1) = "Datei 1: " : Wörter(121, 2) = "fichier 1: " : Wörter(121, 3) = "File 1: " '(Datei 1: )
        Wörter(122, 1) = "Datei 2: " : Wörter(122, 2) = "fichier 2: " : Wörter(122, 3) = "File 2: " '(Datei 2: )
        Wörter(123, 1) = "Stückdaten-Differenzen" : Wörter(123, 2) = "Différences de pièces" : Wörter(123, 3) = "Piece differences" '(Stückdaten-Differenzen)
        Wörter(124, 1) = "Tonart-Differenzen" : Wörter(124, 2) = "Différences clés" : Wörter(124, 3) = "Key differences" '(Tonart-Differenzen)
        Wörter(125, 1) = "Taktart-Differenzen" : Wörter(125, 2) = "Différences d'horloge" : Wörter(125, 3) = "Clock differences" '(Taktart-Differenzen)
        Wörter(126, 1) = "Zeile " : Wörter(126, 2) = "ligne " : Wörter(126, 3) = "line " '(Zeile )
        Wörter(127, 1) = "Textfeld-Differenzen" : Wörter(127, 2) = "Différences de champs de texte" : Wörter(127, 3) = "Text box differences" '(Textfeld-Differenzen)
        Wörter(128, 1) = "Bildfeld-Differenzen" : Wörter(128, 2) = "Différences de champ d'image" : Wörter(128, 3) = "Image field differences" '(Bildfeld-Differenzen)
        Wörter(129, 1) = "Notenblatt-Differenzen" : Wörter(129, 2) = "Différences de feuille" : Wörter(129, 3) = "Sheet differences" '(Notenblatt-Differenzen)
        Wörter(130, 1) = "Position " : Wörter(130, 2) = "position " : Wörter(130, 3) = "position " '(Position )
        Wörter(131, 1) = "Stimme " : Wörter(131, 2) = "voix " : Wörter(131, 3) = "voice " '(Stimme )
        Wörter(132, 1) = "Grösse " : Wörter(132, 2) = "grandeur " : Wörter(132, 3) = "Size " '(Grösse )
        Wörter(133, 1) = "Schrift " : Wörter(133, 2) = "fonte " : Wörter(133, 3) = "font " '(Schrift )
        Wörter(134, 1) = "Text " : Wörter(134, 2) = "texte " : Wörter(134, 3) = "text " '(Text )
        ' Rows 135 and 136 end in two spaces in every column, which separates the count appended
        ' after them by a double gap.
        Wörter(135, 1) = "Anzahl Takt-Differenzen  " : Wörter(135, 2) = "Nombre de différences d'horloge  " : Wörter(135, 3) = "Number of clock differences  " '(Anzahl Takt-Differenzen  )
        Wörter(136, 1) = "Anzahl Noten/Zeichen-Differenzen  " : Wörter(136, 2) = "Nombre de notes/signe différences  " : Wörter(136, 3) = "Number of notes/sign differences  " '(Anzahl Noten/Zeichen-Differenzen  )
        Wörter(137, 1) = "Bildfeld-Datei " : Wörter(137, 2) = "Fichier de champ d'image " : Wörter(137, 3) = "Image field file " '(Bildfeld-Datei )
        Wörter(138, 1) = "Vergleichen" : Wörter(138, 2) = "Comparez" : Wörter(138, 3) = "Compare" '(Vergleichen)
        Wörter(139, 1) = "Suchzeit = " : Wörter(139, 2) = "Temps de recherche = " : Wörter(139, 3) = "Search time = " '(Suchzeit = )
        Wörter(140, 1) = " Sekunden" : Wörter(140, 2) = " secondes" : Wörter(140, 3) = " seconds" '( Sekunden)
        Wörter(141, 1) = "Druck: " : Wörter(141, 2) = "Imprimer: " : Wörter(141, 3) = "Print: " '(Druck: )
        Wörter(142, 1) = "Datei: " : Wörter(142, 2) = "Fichier: " : Wörter(142, 3) = "File: " '(Datei: )
        Wörter(143, 1) = "Noten-Text Fehler" : Wörter(143, 2) = "Erreur de texte" : Wörter(143, 3) = "Text error" '(Noten-Text Fehler)
        Wörter(144, 1) = "Alte Einstellung" : Wörter(144, 2) = "Vieille attitude" : Wörter(144, 3) = "Old setting" '(Alte Einstellung)
        Wörter(145, 1) = "Notentext-Differenzen" : Wörter(145, 2) = "différences texte de notes" : Wörter(145, 3) = "Notes text differences" '(Notentext-Differenzen)
        Wörter(146, 1) = "Notentext " : Wörter(146, 2) = "Texte de la note " : Wörter(146, 3) = "Note text " '(Notentext )
        Wörter(147, 1) = "PDF-Meldung" : Wörter(147, 2) = "Notification PDF" : Wörter(147, 3) = "PDF notification" '(PDF-Meldung)
        ' Row 148 is a file-name suffix starting with an underscore. German gives "_Blatt2", and
        ' French and English both give "_page2".
        Wörter(148, 1) = "_Blatt2" : Wörter(148, 2) = "_page2" : Wörter(148, 3) = "_page2" '(_Blatt2)
        ' Rows 149 and 150 are PDF file names. The French and English columns contain spaces and,
        ' in French, accented letters, so the file name produced differs in form per language.
        Wörter(149, 1) = "Stückliste_komplett.pdf" : Wörter(149, 2) = "Liste de pièces_complètement.pdf" : Wörter(149, 3) = "Parts list_completely.pdf" '(Stückliste_komplett.pdf)
        Wörter(150, 1) = "Stückliste_ohne.pdf" : Wörter(150, 2) = "Liste de pièces_sans.pdf" : Wörter(150, 3) = "Parts list_without.pdf" '(Stückliste_ohne.pdf)
        Wörter(151, 1) = "dieser Auswahl" : Wörter(151, 2) = "cette sélection" : Wörter(151, 3) = "this selection" '(dieser Auswahl)
        Wörter(152, 1) = "Alt: " : Wörter(152, 2) = "Vieux: " : Wörter(152, 3) = "Old: " '(Alt: )
        Wörter(153, 1) = "Neu: " : Wörter(153, 2) = "Nouveau: " : Wörter(153, 3) = "New: " '(Neu: )
        Wörter(154, 1) = "Setzen" : Wörter(154, 2) = "Mettre" : Wörter(154, 3) = "Set" '(Setzen)
        Wörter(155, 1) = "Suchen" : Wörter(155, 2) = "Chercher" : Wörter(155, 3) = "Search" '(Suchen)
        Wörter(156, 1) = "Titel: " : Wörter(156, 2) = "Titre: " : Wörter(156, 3) = "Title: " '(Titel: )
        Wörter(157, 1) = "Komponist: " : Wörter(157, 2) = "Compositeur: " : Wörter(157, 3) = "Composer: " '(Komponist: )
        Wörter(158, 1) = "Takt: " : Wörter(158, 2) = "Cycle: " : Wörter(158, 3) = "Beat: " '(Takt: )
        Wörter(159, 1) = "Stück: " : Wörter(159, 2) = "Pièce: " : Wörter(159, 3) = "Piece: " '(Stück: )
        Wörter(160, 1) = "Akkorde einfügen" : Wörter(160, 2) = "Insérer des accords" : Wörter(160, 3) = "Insert chords" '(Akkorde einfügen)
        Wörter(161, 1) = "2.Stimme einfügen" : Wörter(161, 2) = "Insérer 2ème voix" : Wörter(161, 3) = "Insert 2nd voice" '(2.Stimme einfügen)
        ' Rows 162 and 163 start with a space and end in "=", so they can be appended after a
        ' previous value and directly followed by a number, as in " Noten=12".
        Wörter(162, 1) = " Noten=" : Wörter(162, 2) = " notes=" : Wörter(162, 3) = " notes=" '( Noten=)
        Wörter(163, 1) = " Pausen=" : Wörter(163, 2) = " pauses=" : Wörter(163, 3) = " breaks=" '( Pausen=)
        Wörter(164, 1) = "Datei-Fehler" : Wörter(164, 2) = "Erreur de fichier" : Wörter(164, 3) = "File error" '(Datei-Fehler)
        Wörter(165, 1) = "Zither-Scanner" : Wörter(165, 2) = "Scanner de cithare" : Wörter(165, 3) = "Zither scanner" '(Zither-Scanner)
        ' Rows 166 to 169 are image property labels. Rows 166 and 169 start with ", " so they can
        ' follow an earlier value, while row 168 "Breite=" has no leading separator.
        Wörter(166, 1) = ", Höhe=" : Wörter(166, 2) = ", hauteur=" : Wörter(166, 3) = ", height=" '(, Höhe=)
        ' Row 167 repeats row 142 exactly in all three columns and is kept as its own entry.
        Wörter(167, 1) = "Datei: " : Wörter(167, 2) = "Fichier: " : Wörter(167, 3) = "File: " '(Datei: )
        Wörter(168, 1) = "Breite=" : Wörter(168, 2) = "Largeur=" : Wörter(168, 3) = "width=" '(Breite=)
        Wörter(169, 1) = ", Farbtiefe=" : Wörter(169, 2) = ", profondeur de couleur=" : Wörter(169, 3) = ", color depth=" '(, Farbtiefe=)
        Wörter(170, 1) = "Notenzeilen-Fehler " : Wörter(170, 2) = "Erreurs de ligne de notes " : Wörter(170, 3) = "Notes line errors " '(Notenzeilen-Fehler )
        Wörter(171, 1) = " Zeilen !" : Wörter(171, 2) = " lignes!" : Wörter(171, 3) = " lines!" '( Zeilen !)
        Wörter(172, 1) = "Notenblatt voll" : Wörter(172, 2) = "Partition complète" : Wörter(172, 3) = "Sheet music full" '(Notenblatt voll)
        ' Row 173 differs from row 179 only by its leading space. The padded one is for appending
        ' after another word, and row 179 is for standing alone.
        Wörter(173, 1) = " undefiniert" : Wörter(173, 2) = " indéfini" : Wörter(173, 3) = " undefined" '( undefiniert)
        Wörter(174, 1) = "Notenlinien-Abstand = " : Wörter(174, 2) = "Espacement des lignes = " : Wörter(174, 3) = "Staff line spacing = " '(Notenlinien-Abstand = )
        Wörter(175, 1) = "Probelauf" : Wörter(175, 2) = "Essai" : Wörter(175, 3) = "Test run" '(Probelauf)
        ' Rows 176 and 177 are designed as a pair. Row 177 begins with " : ", so "Stimme 1 = " & a
        ' & " : Stimme 2 = " & b reads as one line.
        Wörter(176, 1) = "Stimme 1 = " : Wörter(176, 2) = "Voix 1 = " : Wörter(176, 3) = "Voice 1 = " '(Stimme 1 = )
        Wörter(177, 1) = " : Stimme 2 = " : Wörter(177, 2) = " : Voix 2 = " : Wörter(177, 3) = " : Voice 2 = " '( : Stimme 2 = )
        Wörter(178, 1) = "Akkord-Lage = " : Wörter(178, 2) = "Position de l'accord = " : Wörter(178, 3) = "chord position = " '(Akkord-Lage = )
        Wörter(179, 1) = "undefiniert" : Wörter(179, 2) = "indéfini" : Wörter(179, 3) = "undefined" '(undefiniert)
        Wörter(180, 1) = "oben" : Wörter(180, 2) = "au-dessus" : Wörter(180, 3) = "above" '(oben)
        Wörter(181, 1) = "unten" : Wörter(181, 2) = "ci-dessous" : Wörter(181, 3) = "below" '(unten)
        Wörter(182, 1) = "keine Akkorde" : Wörter(182, 2) = "pas d'accords" : Wörter(182, 3) = "no chords" '(keine Akkorde)
        Wörter(183, 1) = " kursiv" : Wörter(183, 2) = " italique" : Wörter(183, 3) = " italics" '( kursiv)
        Wörter(184, 1) = "Bass-Noten" : Wörter(184, 2) = "Notes de basse" : Wörter(184, 3) = "Bass notes" '(Bass-Noten)
        Wörter(185, 1) = "normal" : Wörter(185, 2) = "normale" : Wörter(185, 3) = "normal" '(normal)
        Wörter(186, 1) = "klein" : Wörter(186, 2) = "petit" : Wörter(186, 3) = "small" '(klein)
        Wörter(187, 1) = "gross" : Wörter(187, 2) = "grand" : Wörter(187, 3) = "large" '(gross)
        ' Rows 188 and 189 are two states of the same setting and share the prefix "Notentyp=".
        Wörter(188, 1) = "Notentyp=Chornoten" : Wörter(188, 2) = "Type de note = Notes chorales" : Wörter(188, 3) = "Note type=Choral notes" '(Notentyp=Chornoten)
        Wörter(189, 1) = "Notentyp=normal" : Wörter(189, 2) = "Type de note = normal" : Wörter(189, 3) = "Note type=normal" '(Notentyp=normal)
        ' Row 190 starts with a space, so it attaches to a preceding label as a suffix.
        Wörter(190, 1) = " Vorgabe" : Wörter(190, 2) = " Défaut" : Wörter(190, 3) = " Default" '( Vorgabe)
        ' Rows 191 and 192 hold "x" in all three columns.
        Wörter(191, 1) = "x" : Wörter(191, 2) = "x" : Wörter(191, 3) = "x" '(x)
        Wörter(192, 1) = "x" : Wörter(192, 2) = "x" : Wörter(192, 3) = "x" '(x)
        ' Row 0 is set last, also to "x" in every column. It lies outside the range 1 to
        ' pWörterMax, as does row 192.
        Wörter(0, 1) = "x" : Wörter(0, 2) = "x" : Wörter(0, 3) = "x" '(x)
        ' Counts rows 1 to 191 only, so row 192 and row 0 fall outside it. A loop from 1 to
        ' pWörterMax over all three columns visits 191 × 3 = 573 entries. A new row above 192
        ' needs a larger array bound, and for it to be counted this value has to be raised as
        ' well.
        pWörterMax = 191 'maximal sprachabhängige Wörter (für Wörterbuch-Tests)
    End Sub

End Class
