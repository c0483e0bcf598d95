' Fills the form's message table Sätze with every user-facing text in three languages. The first
' index is a message number and the second picks the language: 1 for German, 2 for French and 3
' for English, as the texts themselves show. SätzeBuchFüllen writes rows 1 through 369 in all
' three columns, then row 0, then sets pSätzeMax to 369. Sätze and pSätzeMax are form-level state,
' shared with the rest of the partial class, and they hold these texts only after this method has
' run. A row is reached only by its number, so moving or renumbering a row changes which text
' every use of that number shows. Many rows are sentence fragments with leading arrows, leading or
' trailing spaces, or labels ending in '=', so their exact spacing is part of the content.
Partial Public Class frmZitherSprache
    Inherits System.Windows.Forms.Form
#Region "Sätze-Block füllen"
    ''' <summary>
    ''' Writes the whole table in one pass of plain assignments and does no validation or lookup, so
    ''' calling it again just rewrites each slot with the same text. Sätze must already be allocated
    ''' with room for index 369 in the first dimension and 3 in the second. Otherwise the first
    ''' assignment beyond the bounds throws IndexOutOfRangeException, and every row after it stays
    ''' unfilled. No assignment in this method writes column 0 of the second dimension.
    ''' </summary>
    Sub SätzeBuchFüllen()
        '    #, Deutsch, Französisch, Englisch
        Sätze(1, 1) = "Sollen die Daten gespeichert werden ?" : Sätze(1, 2) = "Les données doivent être mémorisée ?" : Sätze(1, 3) = "Should the data be stored ?"
        ' Rows 1 and 2 read as a pair: a question and the reason for it. Nothing in this table
        ' records which rows belong together, so such pairings exist only in the numbers used to
        ' look the rows up.
        Sätze(2, 1) = "Notenblatt oder Zitherblatt wurde geändert !" : Sätze(2, 2) = "Feuille de musique ou de cithare a été changé !" : Sätze(2, 3) = "Music sheet or Zither-sheet has been changed !"
        ' Row 3 states a problem, and row 4 starts with an arrow. Many rows in this table use that
        ' arrow to mark a follow-up line, and such rows do not read as complete messages on their
        ' own.
        Sätze(3, 1) = "Diese Datei hat noch keinen Namen !" : Sätze(3, 2) = "Ce fichier n'a pas encore de nom !" : Sätze(3, 3) = "This file has no name yet !"
        ' The save-as command is named inside angle brackets in each language. Row 44 names the
        ' same action in single quotes, and row 70 uses both styles across its columns. If the
        ' menu caption changes, these texts have to be edited by hand in all three columns.
        Sätze(4, 1) = "--> zuerst mit <Datei - Speichern unter...> speichern !" : Sätze(4, 2) = "--> d'abord enrgistrer le fichier avec <Enregistrer sous ...> !" : Sätze(4, 3) = "--> first save file with <save as ...> !"
        ' Rows 5 and 28 hold the same German text, and so do rows 8 and 27, but their French and
        ' English wording differs slightly. They are separate slots, so editing one leaves the
        ' other unchanged. A wording change meant for every title or composer prompt has to be
        ' made in both rows.
        Sätze(5, 1) = "Titel eingeben !" : Sätze(5, 2) = "Entrez le titre" : Sätze(5, 3) = "Enter title"
        Sätze(6, 1) = "Stückname muss eingegeben werden !" : Sätze(6, 2) = "Le nom de pièce doit être inscrit !" : Sätze(6, 3) = "The name of piece must be written !"
        Sätze(7, 1) = "Eingabe fehlt !" : Sätze(7, 2) = "d'Entrée manquante" : Sätze(7, 3) = "Input missing"
        Sätze(8, 1) = "Komponist eingeben !" : Sätze(8, 2) = "Entrée Compositeur" : Sätze(8, 3) = "Enter Composer"
        Sätze(9, 1) = "Zither-Blatt linker Rand (mm) eingeben !" : Sätze(9, 2) = "Entrée bord gauche de feuille de cithare !" : Sätze(9, 3) = "Enter left border of Zither sheet !"
        ' The range is only text here; nothing in this method enforces 5 to 40. Row 9 is the
        ' prompt, row 10 the range and row 11 the error, and row 10's leading space lets it follow
        ' row 9 directly. Placed side by side in English they read 'Enter left border of Zither
        ' sheet ! --> between 5 and 40'. If the accepted range changes, all three columns have to
        ' change with it.
        Sätze(10, 1) = " --> zwischen 5 und 40" : Sätze(10, 2) = " --> entre 5 et 40" : Sätze(10, 3) = " --> between 5 and 40"
        Sätze(11, 1) = "Linker Rand ausserhalb vom Bereich !" : Sätze(11, 2) = "bord gauche en dehors de la zone !" : Sätze(11, 3) = "left border out of range !"
        Sätze(12, 1) = "Zither-Blatt unterer Rand (mm) eingeben !" : Sätze(12, 2) = "Entrée bord inférieur de feuille de cithare !" : Sätze(12, 3) = "Enter lower border of zither sheet !"
        ' Rows 12 to 14 repeat the prompt, range and error triple of rows 9 to 11 for the lower
        ' border, with the range 10 to 60 given in row 13.
        Sätze(13, 1) = " --> zwischen 10 und 60" : Sätze(13, 2) = " --> entre 10 et 60" : Sätze(13, 3) = " --> between 10 and 60"
        Sätze(14, 1) = "Unterer Rand ausserhalb vom Bereich !" : Sätze(14, 2) = "bord inférieur en dehors de la zone !" : Sätze(14, 3) = "lower border out of range !"
        Sätze(15, 1) = "Zither-Blatt Notenabstand (mm) eingeben !" : Sätze(15, 2) = "feuille de cithare entrée distance de notes" : Sätze(15, 3) = "Enter distance of notes of zither sheet !"
        ' Rows 16 and 19 ask for a decimal point rather than a comma, as rows 52 and 54 do later.
        ' The limits 1.0 to 5.0 and 2.0 to 6.0 are written with a point in every language column,
        ' so the text itself shows the expected format.
        Sätze(16, 1) = " --> zwischen 1.0 und 5.0 (mit Punkt!)" : Sätze(16, 2) = " --> entre 1.0 et 5.0 (avec point!" : Sätze(16, 3) = " --> between 1.0 and 5.0 (with point !"
        Sätze(17, 1) = "Zither-Blatt Notenabstand ausserhalb vom Bereich !" : Sätze(17, 2) = "feuille de cithare distance de notes en dehors de la zone !" : Sätze(17, 3) = "zither sheet distance of notes out of range !"
        Sätze(18, 1) = "Zither-Blatt Notenhöhe (mm) eingeben !" : Sätze(18, 2) = "feuille de cithare entrée hauteur de notes" : Sätze(18, 3) = "Enter height of notes of zither sheet !"
        Sätze(19, 1) = " --> zwischen 2.0 und 6.0 (mit Punkt!)" : Sätze(19, 2) = " --> entre 2.0 et 6.0 (avec point!" : Sätze(19, 3) = " --> between 2.0 and 6.0 (with point!"
        Sätze(20, 1) = "Zither-Blatt Notenhöhe ausserhalb vom Bereich !" : Sätze(20, 2) = "feuille de cithare hauteur de notes en dehors de la zone !" : Sätze(20, 3) = "zither sheet height of notes out of range !"
        ' Rows 21 to 24 form another prompt group, with row 22 as a bracketed explanation between
        ' the prompt and the range of 80 to 120. The six-chord variant in row 25 has no
        ' explanation or error row of its own, only its range in row 26, which is 100 to 150.
        Sätze(21, 1) = "5-Akkord Zither-Blatt Abschneide-Mass oben" : Sätze(21, 2) = "5-accords feuille de cithare triangle suppéreur dimension" : Sätze(21, 3) = "5-chords zither sheet triangle upper value"
        Sätze(22, 1) = "(C-Saite bis schräger Rand in mm eingeben !)" : Sätze(22, 2) = "(Entrée distance de C-corde a bord oblique (mm) !)" : Sätze(22, 3) = "(Enter distance between C-corde and oblique frame !)"
        Sätze(23, 1) = " --> zwischen 80 und 120" : Sätze(23, 2) = " --> entre 80 et 120" : Sätze(23, 3) = " --> between 80 and 120"
        Sätze(24, 1) = "Zither-Blatt Abschneide-Mass ausserhalb vom Bereich !" : Sätze(24, 2) = "Feuille de cithare coupe triangle en dehors de la zone !" : Sätze(24, 3) = "zither sheet triangle cut out of range !"
        Sätze(25, 1) = "6-Akkord Zither-Blatt Abschneide-Mass oben" : Sätze(25, 2) = "6-accords feuille de cithare triangle suppéreur dimension" : Sätze(25, 3) = "6-chords zither sheet triangle upper value"
        Sätze(26, 1) = " --> zwischen 100 und 150" : Sätze(26, 2) = " --> entre 100 et 150" : Sätze(26, 3) = " --> between 100 and 150"
        Sätze(27, 1) = "Komponist eingeben !" : Sätze(27, 2) = "Entrée compositeur !" : Sätze(27, 3) = "Enter composer !"
        Sätze(28, 1) = "Titel eingeben !" : Sätze(28, 2) = "Entrée titre !" : Sätze(28, 3) = "Enter Title"
        ' Rows 29 to 32 alternate between a prompt and a short label for each of the two voices.
        ' The odd row asks for the voice designation, and the even row is a caption such as
        ' 'Voice-definition 1' in English.
        Sätze(29, 1) = "Stimme-Bezeichnung der 1.Stimme eingeben !" : Sätze(29, 2) = "Entrée definition de Vocal 1 !" : Sätze(29, 3) = "Enter definition of Voice 1 !"
        Sätze(30, 1) = "Stimme-Bezeichnung 1" : Sätze(30, 2) = "Vocal definition 1" : Sätze(30, 3) = "Voice-definition 1"
        Sätze(31, 1) = "Stimme-Bezeichnung der 2.Stimme eingeben !" : Sätze(31, 2) = "Entrée definition de Vocal 2 !" : Sätze(31, 3) = "Enter definition of Voice 2 !"
        Sätze(32, 1) = "Stimme-Bezeichnung 2" : Sätze(32, 2) = "Vocal definition 2" : Sätze(32, 3) = "Voice-definition 2"
        ' Row 33 and row 242 describe overlapping notes in different words. They are distinct
        ' numbers and share no text, so rewording one leaves the other as it is.
        Sätze(33, 1) = "Es dürfen nicht zwei Noten aufeinender liegen !" : Sätze(33, 2) = "Il ne peut pas y avoir deux notes à la même place !" : Sätze(33, 3) = "There may not be two notes at the same place !"
        Sätze(34, 1) = "Notenblatt-Speicher voll !" : Sätze(34, 2) = "Mémoire musicale complète !" : Sätze(34, 3) = "Music memory full !"
        ' Row 35 is worded as final: it says the data are now lost. Row 36 follows with the
        ' instruction to close through the File menu, naming the menu items in angle brackets as
        ' row 4 does.
        Sätze(35, 1) = "Diese Datei hat keinen Namen und die Daten sind jetzt leider verloren !!" : Sätze(35, 2) = "Ce fichier n'a pas de nom et les donnes sont maintenant malheureusement perdu !!" : Sätze(35, 3) = "This file has no name and the data are now unfortunately lost !!"
        Sätze(36, 1) = "Wichtig!! --> immer mit <Datei - Beenden> schliessen !" : Sätze(36, 2) = "Important!! --> Toujours fermer avec <Fichier - Quitter> !" : Sätze(36, 3) = "Important!! --> always close with <File - Close> !"
        Sätze(37, 1) = "Such-Funktion mit Öffnen eines anderen Ordners verlassen" : Sätze(37, 2) = "Quittez la fonction de recherche en ouvrant un autre dossier" : Sätze(37, 3) = "Exit the search function by opening another folder"
        ' Row 38, 'With the file', has no trailing space or punctuation in any column. Whatever is
        ' placed after it has to bring its own separator.
        Sätze(38, 1) = "Mit der Datei" : Sätze(38, 2) = "Avec le dossier" : Sätze(38, 3) = "With the file"
        Sätze(39, 1) = "Der Datei-Vergleich zeigt die Fehler" : Sätze(39, 2) = "La comparaison des fichiers montre les erreurs" : Sätze(39, 3) = "File comparison shows the errors"
        Sätze(40, 1) = "--> Es werden nur die Akkorde bei Schlag 1 gesetzt" : Sätze(40, 2) = "--> Seuls les accords au beat 1 sont définis" : Sätze(40, 3) = "--> Only the chords at beat 1 are set"
        ' Rows 41 and 42 are short validation errors with no arrow follow-up. Rows 149 and 150
        ' cover refused keys and quotation marks again, this time as arrow fragments with a
        ' leading space.
        Sätze(41, 1) = "Anführungszeichen sind nicht gestattet !" : Sätze(41, 2) = "Citations ne sont pas autorisés !" : Sätze(41, 3) = "Quotes are Not allowed !"
        Sätze(42, 1) = "Unerlaubtes Zeichen !" : Sätze(42, 2) = "Caractère illégal !" : Sätze(42, 3) = "illegal character !"
        Sätze(43, 1) = "Bitte nur Viertel-Noten verwenden !" : Sätze(43, 2) = "S'il vous plaît utilisez uniquement notes quartes !" : Sätze(43, 3) = "Please use only quarter notes !"
        Sätze(44, 1) = "--> nach 'Speichern unter..'" : Sätze(44, 2) = "--> après 'Enregistrer sous ..'" : Sätze(44, 3) = "--> after 'Save as ..'"
        Sätze(45, 1) = " --> Abbrechen" : Sätze(45, 2) = " --> Quitter" : Sätze(45, 3) = " --> Abort"
        Sätze(46, 1) = "kann nicht gelöscht werden !" : Sätze(46, 2) = "ne peut pas être supprimé !" : Sätze(46, 3) = "can not be deleted !"
        ' Rows 47 to 49 split one deletion question around an instrument name. Row 48 ends with no
        ' space after 'instrument', and row 49 starts with none, so joining them around a name
        ' needs spaces on both sides of it. Row 47 is a short caption for the same action.
        Sätze(47, 1) = "Instrument löschen" : Sätze(47, 2) = "Instrument supprimer" : Sätze(47, 3) = "Instrument delete"
        Sätze(48, 1) = "Wollen sie das Instrument" : Sätze(48, 2) = "Voulez vous l'instrument" : Sätze(48, 3) = "Do you want the instrument"
        Sätze(49, 1) = "wirklich löschen ?" : Sätze(49, 2) = "vraiment suprimer ?" : Sätze(49, 3) = "really delete ?"
        ' Rows 50 to 53 are the prompt, range, format hint and error for a percentage correction.
        ' Row 51 gives the range 0.5 to 2.5, and row 52 repeats the point-not-comma rule with two
        ' leading spaces.
        Sätze(50, 1) = "Korrektur schräger Blick in Prozent ! " : Sätze(50, 2) = "Correction visée oblique a pour cent !" : Sätze(50, 3) = "Correction oblique view in percent !"
        Sätze(51, 1) = " --> zwischen 0.5 und 2.5" : Sätze(51, 2) = " --> entre 0.5 et 2.5" : Sätze(51, 3) = " --> between 0.5 and 2.5"
        Sätze(52, 1) = "  --> Wichtig! Punkt und nicht Komma" : Sätze(52, 2) = "  --> Important! point, pas de comma" : Sätze(52, 3) = "  --> Important! point, not a comma"
        Sätze(53, 1) = "Korrektur schräger Blick ausserhalb vom Bereich !" : Sätze(53, 2) = "Correction visée oblique en dehors de la zone !" : Sätze(53, 3) = "Correction oblique view out of range !"
        ' Rows 54 to 56 read in order as two possible causes, a comma in place of a point or a
        ' Cancel click, followed by a retry request. That request starts with a space and an arrow
        ' so it can follow on the same line.
        Sätze(54, 1) = "Wahrscheinlich war da ein Komma statt ein Punkt !?" : Sätze(54, 2) = "Probablement il y avait une virgule au lieu d'un point !?" : Sätze(54, 3) = "Probably there was a comma instead of a point !?"
        Sätze(55, 1) = "oder es wurde Abbrechen geklickt!" : Sätze(55, 2) = "ou Annuler a été cliqué !" : Sätze(55, 3) = "or Cancel was clicked !"
        Sätze(56, 1) = " --> Bitte nochmals versuchen !" : Sätze(56, 2) = " --> S'il vous plâit essayez de nouveau !" : Sätze(56, 3) = " --> Please try again !"
        Sätze(57, 1) = "Einstellung zurück gesetzt" : Sätze(57, 2) = "Réinitialisation des paramètres" : Sätze(57, 3) = "Setting reset"
        Sätze(58, 1) = "Zitherblatt-Kontrolle erst erlaubt nach (Datei öffnen) oder (Datei speichern) !" : Sätze(58, 2) = "Controlé feuille de cithare seulement après (fichier - ouvrir) ou (fichier - enrgistrer) !" : Sätze(58, 3) = "Control zither sheet only accepted after (file - open) or (file - save) !"
        ' Rows 59 to 61 split one sentence around two instrument numbers: row 59 ends just before
        ' the first number and row 60 just before the second. German puts the verb last, so only
        ' German row 61 carries words (' geschaltet !'), while French and English row 61 are a
        ' single space. In English the pieces read 'This file was originally written for the
        ' instrument number 3', then '--> It is switched to the standart instrument number 1',
        ' then a space.
        Sätze(59, 1) = "Diese Datei war ursprünglich für das Instrument Nr." : Sätze(59, 2) = "Ce fichier a été écrit pour l'instrument numéro " : Sätze(59, 3) = "This file was originally written for the instrument number "
        Sätze(60, 1) = "--> Es wird auf das Standart-Instrument Nr." : Sätze(60, 2) = "--> il est mis à l'instrument standard numéro " : Sätze(60, 3) = "--> It is switched to the standart instrument number "
        Sätze(61, 1) = " geschaltet !" : Sätze(61, 2) = " " : Sätze(61, 3) = " "
        Sätze(62, 1) = "Instrument fehlt !" : Sätze(62, 2) = "Instrument est manquant !" : Sätze(62, 3) = "Instrument is missing !"
        ' Rows 63 to 65 are error labels ending in '=' with no trailing space. A line or voice
        ' number written right after one sits directly against the sign, for example 'Notes error:
        ' line=12'.
        Sätze(63, 1) = "Notenfehler: Notenzeile=" : Sätze(63, 2) = "Erreur des notes: ligne=" : Sätze(63, 3) = "Notes error: line="
        Sätze(64, 1) = "Textfehler: Stimme=" : Sätze(64, 2) = "Erruer de texte: Vocal=" : Sätze(64, 3) = "Text error: Voice="
        Sätze(65, 1) = "Falsche Zeilen-Nr: Zeile=" : Sätze(65, 2) = "Numéero de ligne incorrect: ligne=" : Sätze(65, 3) = "Incorrect line number: line="
        ' Rows 66 and 100 hold identical text in all three columns. They are kept as separate
        ' numbers, so either can be reworded without touching the other.
        Sätze(66, 1) = "Datei konnte nicht gelesen werden !" : Sätze(66, 2) = "Le fichier ne peut être lu !" : Sätze(66, 3) = "File could not be read !"
        Sätze(67, 1) = "--> falsche oder fehlerhafte Datei !" : Sätze(67, 2) = "--> fichier fausse ou erronée !" : Sätze(67, 3) = "--> False Or erroneous file !"
        Sätze(68, 1) = "Die Datei zum Anfügen hat zuwenig Platz auf dem Notenblatt !" : Sätze(68, 2) = "Le fichier en ajout n'a pas suffisamment d'espace sur la feuille de musique !" : Sätze(68, 3) = "The file for appending has not enough space on the music sheet !"
        Sätze(69, 1) = "Datei konnte nicht gespeichert werden !" : Sätze(69, 2) = "Fichier n'a pas pu être sauvé !" : Sätze(69, 3) = "File could not be saved !"
        Sätze(70, 1) = "--> mit 'Speichern unter ..' versuchen !" : Sätze(70, 2) = "--> Essayer avec <Enregistrer sous ..> !" : Sätze(70, 3) = "--> Try with <Save as..> !"
        ' Row 71 ('in line ') has a space at its open end and row 72 (' can not be transposed !')
        ' at its start, so values or other rows can sit around them. Row 73 is the whole-piece
        ' variant and reads as a complete sentence on its own.
        Sätze(71, 1) = "in Zeile " : Sätze(71, 2) = "a ligne " : Sätze(71, 3) = "in line "
        Sätze(72, 1) = " kann nicht transponiert werden !" : Sätze(72, 2) = " ne peut pas être transposée !" : Sätze(72, 3) = " can not be transposed !"
        Sätze(73, 1) = "Das Stück kann nicht transponiert werden !" : Sätze(73, 2) = "La pièce ne peut pas être transposée !" : Sätze(73, 3) = "The piece can not be transposed !"
        ' Rows 74, 84, 87, 164, 174, 196 and 305 each announce that faulty items get marked red.
        ' They differ in whether the marking follows Ok or Cancel, so each belongs to a dialog
        ' with that particular button.
        Sätze(74, 1) = "--> Fehlerhafte Noten sind nach OK rot markiert" : Sätze(74, 2) = "--> Les erronée notes sont marqués en rouge sur Ok" : Sätze(74, 3) = "--> Faulty notes are marked in red after Ok"
        Sätze(75, 1) = " --> zu Grosse Notenwerte" : Sätze(75, 2) = " --> Le note a un plus grand valeur" : Sätze(75, 3) = " --> notes value are to big"
        Sätze(76, 1) = " --> ist schon Viertel-Takt" : Sätze(76, 2) = " --> est déjà quatre temps" : Sätze(76, 3) = " --> is already four time"
        Sätze(77, 1) = "Takt transponieren nicht möglich !" : Sätze(77, 2) = "Horloge musicale pas possible de transposer !" : Sätze(77, 3) = "Music clock not possible to transpose !"
        Sätze(78, 1) = "Fehler Takt-Transponieren" : Sätze(78, 2) = "Erreur transposer d'horloge musicale" : Sätze(78, 3) = "Error clock transpose"
        ' Rows 79 to 81 split one message around two percentages. Rows 79 and 81 both begin with
        ' '%', so a number placed before each reads '30% not possible to push together !' and '20%
        ' !'. German row 81 adds the verb 'gemacht', while French and English need only the sign
        ' and the exclamation mark.
        Sätze(79, 1) = "% zusammenschieben nicht möglich !" : Sätze(79, 2) = "% pas possible de pousser ensemble !" : Sätze(79, 3) = "% not possible to push together !"
        Sätze(80, 1) = " --> es wird das maximale Zusammenschieben auf " : Sätze(80, 2) = " --> c'est la valeur maximale de poussée ensemble à " : Sätze(80, 3) = " --> it makes the maximum pushing together to "
        Sätze(81, 1) = "% gemacht !" : Sätze(81, 2) = "% !" : Sätze(81, 3) = "% !"
        Sätze(82, 1) = "nicht vorhanden !" : Sätze(82, 2) = "inexistant !" : Sätze(82, 3) = "non existent !"
        ' Row 83 packs the problem and its remedy into one string with an inline arrow, whereas
        ' most pairs keep the arrow line in a separate row. Row 84 then adds where the faulty
        ' notes are marked.
        Sätze(83, 1) = "Noten ausserhalb Zitherbereich ! --> andere Tonart oder anderes Instrument wählen !" : Sätze(83, 2) = "Notes dehors de la zone cithare ! --> choisie un clé differente ou un autre instrument !" : Sätze(83, 3) = "Notes outside zither area ! --> choose a different key or another instrument !"
        Sätze(84, 1) = "--> Fehlerhafte Noten sind nach 'Abbrechen' rot markiert !" : Sätze(84, 2) = "--> Les erronée notes sont marqués en rouge après 'Quitter' !" : Sätze(84, 3) = "--> Faulty notes are marked in red after 'Cancel' !"
        Sätze(85, 1) = "Zuviele Notenwerte pro Takt ! --> Taktstrich vergessen ??" : Sätze(85, 2) = "Trop valeurs de note par cycle d'horloge ! --> horloge caressa oublier ??" : Sätze(85, 3) = "Too high valu of notes per clock ! --> music clock line forgotten ??"
        Sätze(86, 1) = "Zuviele Noten" : Sätze(86, 2) = "trop de notes" : Sätze(86, 3) = "Too many notes"
        Sätze(87, 1) = "--> Fehlerhafte Noten oder Pausen sind nach 'Abbrechen' rot markiert !" : Sätze(87, 2) = "--> Les erronée notes ou des pause sont marqués en rouge après 'Quitter' !" : Sätze(87, 3) = "--> Faulty notes or pauses are marked in red after 'Cancel' !"
        Sätze(88, 1) = "Saite nicht vorhanden --> andere Tonart oder anderes Instrument wählen !" : Sätze(88, 2) = "Corde n'existe pas --> choisie un clé differente ou un autre instrument !" : Sätze(88, 3) = "String does not exist --> choose a different key or another instrument !"
        ' Row 89 is a label ending in '= ' in German and French but in '=' with no space in
        ' English, so a value appended directly is spaced differently per language.
        Sätze(89, 1) = "Notenzeilen Schräge-Faktor = " : Sätze(89, 2) = "Facteur de biais = " : Sätze(89, 3) = "Staff skew factor ="
        Sätze(90, 1) = "--> Unterer Rand vergrössern !" : Sätze(90, 2) = "--> Bord inférieur agrandir !" : Sätze(90, 3) = "--> Enlarge lower border !"
        ' Rows 90 to 95 pair problems and remedies for notes beyond the print area or the lower
        ' border. Each arrow row such as 90, 92, 93 or 95 suggests changing a border, the note
        ' height or spacing, or a line setting.
        Sätze(91, 1) = "Noten unten ausserhalb vom Druckbereich !" : Sätze(91, 2) = "Notes de bas en dehors de la plage de pression !" : Sätze(91, 3) = "Notes down outside the Presure range !"
        Sätze(92, 1) = "--> Notenabstand oder/und Notenhöhe verkleinern !" : Sätze(92, 2) = "--> Réduire hauteur de notes ou distance de notes !" : Sätze(92, 3) = "--> Reduce height of notes or distance of notes !"
        Sätze(93, 1) = "--> Korrektur Linie auf steil aktivieren !" : Sätze(93, 2) = "--> Activer la correction 'Ligne sur forte' !" : Sätze(93, 3) = "--> Click on 'line up sharp' !"
        Sätze(94, 1) = "Noten unten ausserhalb vom Rand !" : Sätze(94, 2) = "Notes inférieurs à la bordure extérieure !" : Sätze(94, 3) = "Notes outside the lower border !"
        Sätze(95, 1) = "--> Unterer Rand verkleinern oder Notenabstand oder/und Notenhöhe verkleinern !" : Sätze(95, 2) = "--> Redimmensionner le bord inféerieur ou hauteur ou/et distance de notes ! " : Sätze(95, 3) = "--> Decrease lower margin or decrease height or/and distance of notes !"
        Sätze(96, 1) = "Zu grosse Pause in der 2.Stimme ! --> Gleiche Note wie 1.Stimme einfügen!" : Sätze(96, 2) = "Pause trop grande dans le Vocal 2 ! --> Entrer les même notes comme vocal 1 !" : Sätze(96, 3) = "Too big pause in the 2.Vioce ! --> Insert the same note like Voice 1 !"
        Sätze(97, 1) = "Das ist keine Zither-Instrument-Datei !" : Sätze(97, 2) = "Ce n'est pas un fichier d'instrument de cithare !" : Sätze(97, 3) = "This is not a zither instrument file !"
        ' Rows 97 to 99 report problems reading an instrument file: the file is not that type, the
        ' count of quotes or closing characters is wrong, or the number of equals signs is wrong.
        Sätze(98, 1) = "Anzahl Anführungs- oder Schlusszeichen stimmt nicht !" : Sätze(98, 2) = "Nombre de citations ou de caractère final n'est pas droite !" : Sätze(98, 3) = "Number of quotes or final character is not correct !"
        Sätze(99, 1) = "Anzahl Gleichzeichen stimmt nicht !" : Sätze(99, 2) = "Nombre de signe égal est erroné !" : Sätze(99, 3) = "Number of equal-sign is wrong !"
        Sätze(100, 1) = "Datei konnte nicht gelesen werden !" : Sätze(100, 2) = "Le fichier ne peut être lu !" : Sätze(100, 3) = "File could not be read !"
        ' Rows 101 and 103 start with a space and end the sentence, as ' not allowed !' and '
        ' already there!', so they follow a name or number. Row 104 then asks whether the
        ' instrument should be overwritten.
        Sätze(101, 1) = " nicht erlaubt !" : Sätze(101, 2) = " interdit !" : Sätze(101, 3) = " not allowed !"
        Sätze(102, 1) = "--> Instrument-Nummer ändern !" : Sätze(102, 2) = "--> change le numéros d'instrument !" : Sätze(102, 3) = "--> change the number of instrument !"
        Sätze(103, 1) = " schon vorhanden !" : Sätze(103, 2) = " déjà là !" : Sätze(103, 3) = " already there!"
        Sätze(104, 1) = "--> Soll das Instrument überschrieben werden ?" : Sätze(104, 2) = "--> L'instrument doit être remplacé ?" : Sätze(104, 3) = "--> The instrument should be overwritten ?"
        Sätze(105, 1) = "--> Instrument-Name Zeile 1 muss angegeben werden !" : Sätze(105, 2) = "--> nom d'instrument ligne 1 doit être specifié !" : Sätze(105, 3) = "--> Instrument name line 1 must be specified !"
        ' Rows 106, 107, 109, 110, 114 to 116, 121 to 123 and 145 state allowed ranges as arrow
        ' fragments, for example ' --> must be 8 to 40 !'. As with the sheet ranges earlier, the
        ' numbers are only text and no check here depends on them.
        Sätze(106, 1) = " --> muss zwischen 8 und 40 liegen !" : Sätze(106, 2) = " --> doit être de 8 à 40 !" : Sätze(106, 3) = " --> must be 8 to 40 !"
        Sätze(107, 1) = " --> muss zwischen 60 und 320 liegen !" : Sätze(107, 2) = " --> doit être de 60 à 320 !" : Sätze(107, 3) = " --> must be 60 to 320 !"
        ' Row 108 states a fixed value instead of a range: the entry must be 1 even when that is
        ' not the zither's first string. Rows 111 and 112 tie later entries to earlier ones, the
        ' end string of area 1 and the first string of area 2, rather than to fixed numbers.
        Sätze(108, 1) = " --> muss 1 sein, auch wenn das nicht die erste Saite der Zither ist !" : Sätze(108, 2) = " --> doit être de 1, même si ce n'est pas la première corde de la cithare !" : Sätze(108, 3) = " --> must be 1, although this is not the first string of the zither !"
        Sätze(109, 1) = " --> muss zwischen 2 und 40 liegen !" : Sätze(109, 2) = " --> doit être de 2 à 40 !" : Sätze(109, 3) = " --> must be 2 to 40 !"
        Sätze(110, 1) = " --> muss zwischen 20 und 400 liegen !" : Sätze(110, 2) = " --> doit être de 20 à 400 !" : Sätze(110, 3) = " --> must be 20 to 400 !"
        Sätze(111, 1) = " --> muss gleich sein wie der Bereich 1 Ende-Saite !" : Sätze(111, 2) = " --> doit être la même que le corde fin de premier zone !" : Sätze(111, 3) = " --> must be the same as the end-string of the first area !"
        Sätze(112, 1) = " --> muss zwischen Bereich 2 Anfangs-Saite und 40 liegen !" : Sätze(112, 2) = " --> doit être comprise entre la premier corde de zone 2 et 40 !" : Sätze(112, 3) = " --> must be between first string of aera 2 and 40 !"
        Sätze(113, 1) = "Akkorde bei allen Pausen funktioniert nicht in der " : Sätze(113, 2) = "Les accords sur toutes les pauses ne fonctionnent que " : Sätze(113, 3) = "Chords on all breaks only work in the "
        Sätze(114, 1) = " --> muss zwischen 0 und 12 liegen !" : Sätze(114, 2) = " --> doit être de 0 à 12 !" : Sätze(114, 3) = " --> must be 0 to 12 !"
        Sätze(115, 1) = " --> muss zwischen 1 und 300 liegen !" : Sätze(115, 2) = " --> doit être de 1 à 300 !" : Sätze(115, 3) = " --> must be 1 to 300 !"
        Sätze(116, 1) = " --> muss zwischen 80 und 200 liegen !" : Sätze(116, 2) = " --> doit être de 80 à 200 !" : Sätze(116, 3) = " --> must be 80 to 200 !"
        Sätze(117, 1) = "Abschneide-Dreieck unmöglich !" : Sätze(117, 2) = "Coupe triangle impossible !" : Sätze(117, 3) = "Cut trianglular impossible !"
        ' Rows 118 to 120 build a comparison. Row 118 states the rule, row 119 labels the oblique
        ' measure of 10 pins, and row 120 starts with ' ? ,' before labelling the distance of 10
        ' strings. The two measured values can then go after each label, as in ' --> Oblique 10
        ' pins = 95 ? ,  Distance of 10 strings = 100'.
        Sätze(118, 1) = " --> Abschneid-Dreieck Schräge (10 Stifte) muss grösser sein als 10 Saiten Abstände !" : Sätze(118, 2) = " --> Coupe oblique (10 épingles) doit être supérieur à 10 distance de cordes !" : Sätze(118, 3) = " --> the oblique triangle (10 pins) must be greater as the distance of 10 strings !"
        Sätze(119, 1) = " --> Schräge 10 Stifte = " : Sätze(119, 2) = " --> Oblique 10 épingles = " : Sätze(119, 3) = " --> Oblique 10 pins = "
        Sätze(120, 1) = " ? ,  10 Saiten Abstände = " : Sätze(120, 2) = " ? ,  Distance of 10 cordes = " : Sätze(120, 3) = " ? ,  Distance of 10 strings = "
        Sätze(121, 1) = "--> muss zwischen 0 und 100 liegen !" : Sätze(121, 2) = " --> doit être de 0 à 100 !" : Sätze(121, 3) = " --> must be 0 to 100 !"
        Sätze(122, 1) = " --> muss zwischen 150 und 297 liegen !" : Sätze(122, 2) = " --> doit être de 150 à 297 !" : Sätze(122, 3) = " --> must be 150 to 297 !"
        Sätze(123, 1) = " --> Saite muss zwischen 0 und 40 liegen !" : Sätze(123, 2) = " --> Corde doit être de 0 à 40 !" : Sätze(123, 3) = " --> String must be 0 to 40 !"
        ' Rows 124 to 126 begin with an arrow and name which part of the instrument data is wrong:
        ' string numbering, note names or chord numbering.
        Sätze(124, 1) = "--> Saiten-Nummerierung falsch !" : Sätze(124, 2) = "--> Numérotatione de corde erronée !" : Sätze(124, 3) = "--> Strings numbering wrong !"
        Sätze(125, 1) = "--> Tonbezeichnung falsch !" : Sätze(125, 2) = "--> Nom de son erronée !" : Sätze(125, 3) = "--> Note name wrong !"
        Sätze(126, 1) = "--> Akkord-Nummerierung falsch !" : Sätze(126, 2) = "--> Numératione d'accords erronée !" : Sätze(126, 3) = "--> Chord numbering wrong !"
        ' Row 127 opens with a closing parenthesis, so it completes text whose opening parenthesis
        ' comes from somewhere else.
        Sätze(127, 1) = ") erfolgreich eingelesen !" : Sätze(127, 2) = ") lu avec succés !" : Sätze(127, 3) = ") succesfully read in !"
        Sätze(128, 1) = "Kollision beim Abschneide-Dreieck !" : Sätze(128, 2) = "Collision quand on le coup triangle !" : Sätze(128, 3) = "Collision on the cut triangle !"
        ' Row 129 gives the A4 size in millimetres, 210 by 297, in all three columns. The upper
        ' limit of 297 in row 122 is the same number as that sheet height.
        Sätze(129, 1) = "A4-Blatt = 210 mm * 297 mm" : Sätze(129, 2) = "A4-feuille = 210 mm * 297 mm" : Sätze(129, 3) = "A4-sheet = 210 mm * 297 mm"
        Sätze(130, 1) = "Physikalische Grenzen des Druckers" : Sätze(130, 2) = "Les limites physiques de l'imprimante" : Sätze(130, 3) = "Physical limitations of the printer"
        ' Rows 130 to 134 read as a printer-limits report: a heading, two labelled print-area
        ' sizes and two resulting margins. Each label ends in '= ' so that a value can follow it.
        Sätze(131, 1) = "Druckbereich Breite = " : Sätze(131, 2) = "Largeur de la zone d'impression = " : Sätze(131, 3) = "Print area width = "
        Sätze(132, 1) = "Druckbereich Höhe = " : Sätze(132, 2) = "Hauteur de la zone d'impression = " : Sätze(132, 3) = "Print area height = "
        Sätze(133, 1) = "--> ergibt Rechter Rand = " : Sätze(133, 2) = "--> marge de droite est = " : Sätze(133, 3) = "--> right margin is = "
        Sätze(134, 1) = "--> ergibt Unterer Rand = " : Sätze(134, 2) = "--> marge du bas est = " : Sätze(134, 3) = "--> bottom margin is = "
        ' Rows 135 and 136 name two print variants, original and musical, and both end with
        ' 'printed at' and a space. Row 139 opens a parenthesis before the same words, and row 140
        ' opens one before a program label.
        Sätze(135, 1) = "  original,  gedruckt am " : Sätze(135, 2) = "  original,  imprimé sur " : Sätze(135, 3) = "  original,  printed at "
        Sätze(136, 1) = "  notengerecht,  gedruckt am " : Sätze(136, 2) = "  musique,  imprimé sur " : Sätze(136, 3) = "  musical,  printed at "
        ' Rows 137 and 138 are the two player states this table can report: still playing, with a
        ' request to close the player, and not ready.
        Sätze(137, 1) = "Abspielen läuft noch! --> Player beenden !" : Sätze(137, 2) = "Le jeu est toujours en cours! --> Fermer le joueur" : Sätze(137, 3) = "Play is still running! --> Close the player !"
        Sätze(138, 1) = "Player nicht bereit" : Sätze(138, 2) = "Joueur n'est pas prêt" : Sätze(138, 3) = "Player is not ready"
        Sätze(139, 1) = "    (gedruckt am " : Sätze(139, 2) = "    (imprimé sur " : Sätze(139, 3) = "    (printed at "
        Sätze(140, 1) = "  (gedruckt vom Programm  " : Sätze(140, 2) = "  (imprimé de programme  " : Sätze(140, 3) = "  (printed from program  "
        Sätze(141, 1) = "Stückliste vom Ordner:  " : Sätze(141, 2) = "Liste des dossier:  " : Sätze(141, 3) = "List of folder:  "
        Sätze(142, 1) = "Hören nicht möglich, da keine Noten in der 1.Stimme !" : Sätze(142, 2) = "L'écoute n'est pas possible, car aucune note dans le Vocal 1 !" : Sätze(142, 3) = "Listening is not possible because there are no notes in the first voice !"
        ' French rows 143 and 144 hold two zero-width spaces, ChrW(&H200B), between 'sur' and
        ' 'la'. They do not show on screen but are real characters of the string, so searching for
        ' or comparing the plain French phrase will not find them.
        Sätze(143, 1) = "Anzahl Akkorde auf der Zither und auf dem Notenblatt sind nicht gleich !" : Sätze(143, 2) = "Nombre d'accords sur la cithare et sur " & ChrW(&H200B) & ChrW(&H200B) & "la feuille ne sont pas la même chose !" : Sätze(143, 3) = "Number of chords on the zither and on the sheet are not the same !"
        Sätze(144, 1) = "Anzahl Saiten auf der Zither und auf dem Notenblatt sind nicht gleich !" : Sätze(144, 2) = "Nombre de cordes sur la cithare et sur " & ChrW(&H200B) & ChrW(&H200B) & "la feuille sont pas les mêmes !" : Sätze(144, 3) = "Number of strings on the zither and on the sheet are not the same !"
        Sätze(145, 1) = "--> muss zwischen 3 und 9 liegen !" : Sätze(145, 2) = "--> doit être comprise entre 3 et 9 !" : Sätze(145, 3) = "--> must be between 3 and 9 !"
        Sätze(146, 1) = "--> Es sind nicht alle Eingaben in Ordnung !" : Sätze(146, 2) = "--> Pas toutes les entrées dans l'ordre !" : Sätze(146, 3) = "--> Not all entries in order !"
        Sätze(147, 1) = "--> Diese alte Instrument-Datei wird beim Speichern in eine neue umgewandelt !" : Sätze(147, 2) = "--> Ce fichier instrument ancien est converti en un nouveau tout en économisant" : Sätze(147, 3) = "--> This ancient instrument file is converted to a new while saving !"
        Sätze(148, 1) = "Melodie-Saiten und Akkorde " : Sätze(148, 2) = "Cordes mélodiques et accords " : Sätze(148, 3) = "Melody strings and chords "
        ' Rows 149 and 150 begin with a space and an arrow and name a key or character that is
        ' refused, so each follows another text on the same line.
        Sätze(149, 1) = " --> Enter nicht erlaubt" : Sätze(149, 2) = " --> Entrez pas permis" : Sätze(149, 3) = " --> Enter not allowed"
        Sätze(150, 1) = " --> Anführungszeichen nicht erlaubt" : Sätze(150, 2) = " --> Les guillemets pas autorisé" : Sätze(150, 3) = " --> Quotation marks not allowed"
        Sätze(151, 1) = "Zuviele Zeilen" : Sätze(151, 2) = "Trop de lignes" : Sätze(151, 3) = "Too many lines"
        Sätze(152, 1) = "Triole nicht gestattet !" : Sätze(152, 2) = "Triols pas autorisés !" : Sätze(152, 3) = "Triols not allowed !"
        ' Row 153 mentions the first 29 lines of piece data. That count exists only inside the
        ' string, in all three languages.
        Sätze(153, 1) = "Stückdatenfehler: (Erste 29 Linien fehlerhaft)" : Sätze(153, 2) = "Erreur de données Piece: (29 premières lignes à tort)" : Sätze(153, 3) = "Piece data error: (first 29 lines incorrectly)"
        Sätze(154, 1) = " gleichen Takte im Stück!" : Sätze(154, 2) = " mêmes mesures en pièce!" : Sätze(154, 3) = " same measures in piece!"
        ' Row 155 names the accidentals differently per language: German uses Es and As, while
        ' French and English use Eb and Ab, each given with its sharp equivalent.
        Sätze(155, 1) = "Es=D#, As=G# (rechte Maustaste!)" : Sätze(155, 2) = "Eb=D#, Ab=G# (bouton droit de la souris!)" : Sätze(155, 3) = "Eb=D#, Ab=G# (right mouse button!)"
        Sätze(156, 1) = "Eingefügte Wiederholungen = " : Sätze(156, 2) = "Répétitions insérées = " : Sätze(156, 3) = "Inserted repetitions = "
        Sätze(157, 1) = "Taktnummerierung eingeschalten!" : Sätze(157, 2) = "Horloge numérotation allumé!" : Sätze(157, 3) = "Clock numbering turned on!"
        Sätze(158, 1) = "Bitte Taktstrich ganz vorne einfügen !" : Sätze(158, 2) = "S'il vous plaît insérer barre de mesure en premier!" : Sätze(158, 3) = "Please insert barline at the beginning!"
        ' Rows 159, 166 and 274 add a without-brace-or-bracket-and-underline prefix before the
        ' same kind of parenthesised program label that rows 140, 160 and 273 carry. In English
        ' the labels inside the parentheses are not word-for-word the same as in their plain
        ' counterparts.
        Sätze(159, 1) = " ohne Klammer/Underline  (gedruckt vom Programm  " : Sätze(159, 2) = " sans crochets/souligné  (imprimé par le programme  " : Sätze(159, 3) = " without brace/underline  (printed by the program  "
        Sätze(160, 1) = "(gespeichert vom Programm  " : Sätze(160, 2) = "(emmagasinée par le programme  " : Sätze(160, 3) = "(Stored by the program  "
        Sätze(161, 1) = "Stückliste im Pfad " : Sätze(161, 2) = "Liste des pièces en chemin " : Sätze(161, 3) = "Piece list in path "
        Sätze(162, 1) = "Taktwert ist falsch !" : Sätze(162, 2) = "La valeur de l'horloge est incorrecte" : Sätze(162, 3) = "Clock value is incorrect"
        Sätze(163, 1) = "Pausen werden in der 2. Stimme eingefügt !" : Sätze(163, 2) = "pauses sont insérées dans la 2ème partie!" : Sätze(163, 3) = "breaks are inserted in the second voice! "
        Sätze(164, 1) = "--> Fehlerhafte Takte sind nach 'Abbrechen' rot markiert !" : Sätze(164, 2) = "--> Les erronée horloges sont marqués en rouge après 'Quitter' !" : Sätze(164, 3) = "--> Erroneous bars are marked red after 'Cancel' !"
        Sätze(165, 1) = "Einstellung von " : Sätze(165, 2) = "Paramètres de " : Sätze(165, 3) = "Setting from "
        Sätze(166, 1) = "ohne Klammer/Underline  (gespeichert vom Programm  " : Sätze(166, 2) = "sans crochets/souligné   (emmagasinée par le programme  " : Sätze(166, 3) = "without brace/underline  (Stored by the program  "
        Sätze(167, 1) = " ausserhalb des Zitherblattes !" : Sätze(167, 2) = " extérieur de la feuille de cithare !" : Sätze(167, 3) = " outside the zither sheet !"
        Sätze(168, 1) = "Vergrösserung in Prozent eingeben !" : Sätze(168, 2) = "Entrez le grossissement en pourcentage !" : Sätze(168, 3) = "Enter magnification in percent!"
        ' Rows 168 to 170 are the prompt, range and error for a magnification in percent, with the
        ' range given as 100 to 200.
        Sätze(169, 1) = " --> zwischen 100 und 200" : Sätze(169, 2) = "entre 100 et 200" : Sätze(169, 3) = "between 100 and 200"
        Sätze(170, 1) = "Vergrösserung ausserhalb vom Bereich !" : Sätze(170, 2) = "Grossissement en dehors de la gamme !" : Sätze(170, 3) = "Magnification outside the range !"
        Sätze(171, 1) = "Die Note f5 darf beim Instrument-Programmieren nicht verwendet werden !" : Sätze(171, 2) = "La note f5 ne doit pas être utilisée pendant la programmation de l'instrument !" : Sätze(171, 3) = "The note f5 must not be used during instrument programming !"
        Sätze(172, 1) = "--> Wiederhol-Zeichen sind falsch !" : Sätze(172, 2) = "--> Les signes répétés sont faux !" : Sätze(172, 3) = "--> Repeat signs are wrong !"
        Sätze(173, 1) = "--> Schluss-Zeichen sind falsch !" : Sätze(173, 2) = "--> Les signes de fin sont faux !" : Sätze(173, 3) = "--> Ending signs are wrong !"
        Sätze(174, 1) = "--> Fehlerhafte Zeichen sind nach 'Abbrechen' rot markiert !" : Sätze(174, 2) = "--> Les caractères défectueux sont marqués en rouge après 'Quitter' " : Sätze(174, 3) = "--> Defective characters are marked in red after 'Cancel' "
        Sätze(175, 1) = "Takt-Anfang und Ende nicht auf der gleichen Taktart !" : Sätze(175, 2) = "Début et fin de la barre pas sur la même signature de temps!" : Sätze(175, 3) = "Bar start and end not on the same time signature!"
        Sätze(176, 1) = "--> zuerst im Bearbeiten Stimmen austauschen!" : Sätze(176, 2) = "--> premier échange de voix en édition" : Sätze(176, 3) = "--> first exchange voices in editing"
        Sätze(177, 1) = "Komma ist hier nicht erlaubt !" : Sätze(177, 2) = "La virgule n'est pas autorisée ici !" : Sätze(177, 3) = "Comma is not allowed here !"
        Sätze(178, 1) = "keine Zahl !" : Sätze(178, 2) = "pas de numéro !" : Sätze(178, 3) = "no number !"
        Sätze(179, 1) = "ungültige Zahl (ev. Komma) !" : Sätze(179, 2) = "Numéro invalide (éventuellement une virgule)!" : Sätze(179, 3) = "invalid number (possibly comma)!"
        Sätze(180, 1) = "Rasterblatt von " : Sätze(180, 2) = "Feuille de grille de " : Sätze(180, 3) = "Grid sheet of "
        Sätze(181, 1) = "keine Differenzen gefunden" : Sätze(181, 2) = "Aucune différence trouvée" : Sätze(181, 3) = "No differences found"
        Sätze(182, 1) = "Zitherblatt (1+2 oder (x-x) wieder zurück gesetzt" : Sätze(182, 2) = "Cithare feuille (1+2 ou (x-x) est en retrait" : Sätze(182, 3) = "Zither sheet (1+2 or (x-x) set back again"
        Sätze(183, 1) = "--> Datei speichern unter..!" : Sätze(183, 2) = "--> sauvegarder le fichier sous..!" : Sätze(183, 3) = "--> Save file as ..! "
        Sätze(184, 1) = "Die Dekoder-Beschreibung gibt es nur in Deutsch !" : Sätze(184, 2) = "La description de Décodeur est uniquement disponible en allemand !" : Sätze(184, 3) = "The Decode description is only available in German !"
        Sätze(185, 1) = "--> Die Datei ist eventuell schreibgeschützt !" : Sätze(185, 2) = "--> Le fichier est peut-être protégé en écriture !" : Sätze(185, 3) = "--> The file may be write-protected !"
        ' Rows 186 to 189 come in landscape and portrait pairs. Rows 186 and 187 are orientation
        ' captions, rows 188 and 189 report the printer's current setting, and row 190 asks
        ' whether to open the printer settings.
        Sätze(186, 1) = "Ausrichtung Querformat" : Sätze(186, 2) = "Orientation paysage" : Sätze(186, 3) = "Landscape orientation"
        Sätze(187, 1) = "Ausrichtung Hochformat" : Sätze(187, 2) = "Portrait d'orientation" : Sätze(187, 3) = "Orientation Portrait"
        Sätze(188, 1) = "Der Drucker ist auf Querformat gestellt!" : Sätze(188, 2) = "L'imprimante est configurée pour l'orientation paysage!" : Sätze(188, 3) = "The printer is set to orientation landscape!"
        Sätze(189, 1) = "Der Drucker ist auf Hochformat gestellt!" : Sätze(189, 2) = "L'imprimante est réglée sur l'orientation portrait!" : Sätze(189, 3) = "The printer is set to portrait orientation!"
        Sätze(190, 1) = "--> Druckereinstellung öffnen?" : Sätze(190, 2) = "--> paramètre d'imprimante ouvert?" : Sätze(190, 3) = "--> open printer setting?"
        Sätze(191, 1) = "Der Leertakt wird nach Ok und dann nach dem angeklickten Taktstrich eingefügt!" : Sätze(191, 2) = "La barre vide est insérée après Ok, puis après la barre de mesure cliquée!" : Sätze(191, 3) = "The empty bar is inserted after Ok and then after the clicked bar line!"
        Sätze(192, 1) = "Keine Noten im Violinschlüssel!" : Sätze(192, 2) = "Pas de note en clé de sol!" : Sätze(192, 3) = "No notes in treble clef!"
        ' Rows 193 and 194 cover XML notes below and above the program's range. Row 344 covers
        ' notes outside the range in general and is followed by row 345's note about red marking.
        Sätze(193, 1) = "XML-Noten sind unten ausser dem Bereich des Zither-Programms!" : Sätze(193, 2) = "Les notes XML sont en dessous de la plage du programme cithare!" : Sätze(193, 3) = "XML notes are down below the range of the Zither program!"
        Sätze(194, 1) = "XML-Noten sind oben ausser dem Bereich des Zither-Programms!" : Sätze(194, 2) = "Les notes XML sont au-dessus de la portée du programme cithare!" : Sätze(194, 3) = "XML notes are on top of the range of the Zither program!"
        Sätze(195, 1) = "Es sind mehrere Noten in der gleichen Stimme parallel !" : Sätze(195, 2) = "Il y a plusieurs notes dans la même voix en parallèle!" : Sätze(195, 3) = "There are several notes in the same voice in parallel!"
        Sätze(196, 1) = "--> Die Noten werden nach 'Abbrechen' rot angezeigt" : Sätze(196, 2) = "--> Les notes sont affichées en rouge après 'Quitter'" : Sätze(196, 3) = "--> The notes are displayed red after 'cancel'"
        Sätze(197, 1) = "Es werden nur die Noten der ersten und zweiten Stimme eingelesen!" : Sätze(197, 2) = "Seules les notes de la première et de la deuxième voix sont lues!" : Sätze(197, 3) = "Only the notes of the first and second voice are read!"
        Sätze(198, 1) = "Das Notenblatt ist voll !" : Sätze(198, 2) = "La feuille de musique est pleine!" : Sätze(198, 3) = "The music sheet is full!"
        Sätze(199, 1) = "Es sind sehr viele Noten in der gleichen Stimme parallel !" : Sätze(199, 2) = "Il y a beaucoup de notes dans la même voix en parallèle!" : Sätze(199, 3) = "There are many notes in the same voice in parallel!"
        Sätze(200, 1) = "--> Wollen sie die Stimmen aufteilen ?" : Sätze(200, 2) = "--> Voulez-vous diviser les voix?" : Sätze(200, 3) = "--> Do you want to split the voices?"
        Sätze(201, 1) = "Die Musik-Datei ist zu gross !" : Sätze(201, 2) = "Le fichier de musique est trop gros!" : Sätze(201, 3) = "The music file is too big!"
        Sätze(202, 1) = "Sollen die Strophen in eine Datei gespeichert werden ?" : Sätze(202, 2) = "Les strophes doivent-elles être enregistrées dans un fichier?" : Sätze(202, 3) = "Should the verses be saved to a file?"
        Sätze(203, 1) = "Die dekodierten Melodie-Daten sind zu gross !" : Sätze(203, 2) = "Les données de mélodie décodées sont trop grandes!" : Sätze(203, 3) = "The decoded melody data is too big!"
        Sätze(204, 1) = "--> Sollen die überzähligen parallelen Noten entfernt werden?" : Sätze(204, 2) = "--> Les notes parallèles supplémentaires doivent-elles être supprimées?" : Sätze(204, 3) = "--> Should the extra parallel notes be removed?"
        Sätze(205, 1) = "--> Bestehende Wiederhol-Teile werden nicht komprimiert" : Sätze(205, 2) = "--> Les pièces répétées existantes ne sont pas compressées" : Sätze(205, 3) = "--> Existing repeat parts are not compressed"
        ' Row 206 ends with a space after the word for file, so a name or count can follow
        ' directly. Row 207 then asks whether to continue anyway.
        Sätze(206, 1) = "Maximal 5 Strophen in der Datei " : Sätze(206, 2) = "Maximum 5 strophes dans le fichier " : Sätze(206, 3) = "Maximum 5 Verses in the file "
        Sätze(207, 1) = "--> Wollen sie trotzdem weitermachen?" : Sätze(207, 2) = "--> Voulez-vous continuer quand même?" : Sätze(207, 3) = "--> Do you want to continue anyway?"
        Sätze(208, 1) = "Die Noten sind nahe zusammen und neben dem Raster!" : Sätze(208, 2) = "Les notes sont rapprochées et à côté de la grille!" : Sätze(208, 3) = "The notes are close together and next to the grid!"
        Sätze(209, 1) = "--> Der Rest vom Stück fehlt" : Sätze(209, 2) = "--> Le reste de la pièce est manquant" : Sätze(209, 3) = "--> The rest of the piece is missing"
        Sätze(210, 1) = "--> zum weiter Bearbeiten Teile löschen" : Sätze(210, 2) = "--> continuer à éditer supprimer des parties" : Sätze(210, 3) = "--> to continue delete parts"
        Sätze(211, 1) = "--> mit 'XML Automatisch Verarbeiten' versuchen" : Sätze(211, 2) = "--> essayez d'utiliser 'Traiter automatiquement le XML'" : Sätze(211, 3) = "--> try using 'Automatically Process XML'"
        ' Rows 212 and 233 begin in lower case with no leading space, so the unknown time
        ' signature or key has to come first with its own separator, for example '7/4 ' followed
        ' by row 212.
        Sätze(212, 1) = "ist keine bekannte Taktart vom Zitherprogramm!" : Sätze(212, 2) = "n'est pas une signature temporelle connue du programme de cithare!" : Sätze(212, 3) = "is not a known time signature from the zither program!"
        Sätze(213, 1) = "Wiederhol-Zeichen und 1.Schluss entfernt" : Sätze(213, 2) = "Répétez la marque et la 1ère conclusion supprimée" : Sätze(213, 3) = "Repeat mark and 1st conclusion removed"
        Sätze(214, 1) = "Noten Rastern beendet" : Sätze(214, 2) = "finis grilles grades" : Sätze(214, 3) = "Finished grades grids"
        ' Row 215 asks for a measure range written as start-end. Row 238 asks for two parts as two
        ' digits, so '12' selects parts 1 and 2, and row 239 says part two becomes the second
        ' voice.
        Sätze(215, 1) = "Taktbereich (Anf-Ende) eingeben !" : Sätze(215, 2) = "Entrez la plage de mesure (début-fin)!" : Sätze(215, 3) = "Enter the measure range (start-end)!"
        Sätze(216, 1) = "Eingelesene XML Linien" : Sätze(216, 2) = "Lignes XML d'entrée" : Sätze(216, 3) = "Input XML lines"
        Sätze(217, 1) = "Zeile (staff) " : Sätze(217, 2) = "Ligne (personnel) " : Sätze(217, 3) = "Line (staff) "
        Sätze(218, 1) = "Anzahl Noten pro Stimme" : Sätze(218, 2) = "Nombre de notes par voix" : Sätze(218, 3) = "Number of notes per voice"
        Sätze(219, 1) = "Verarbeitete Noten und Pausen" : Sätze(219, 2) = "Notes traitées et pauses" : Sätze(219, 3) = "Processed notes and rests"
        Sätze(220, 1) = "Melodie Teil-Nummer eingeben !" : Sätze(220, 2) = "Entrez le numéro de pièce de la mélodie!" : Sätze(220, 3) = "Enter melody part number!"
        ' Rows 221 to 226 each name a single missing or misplaced repeat element: the second
        ' ending, the first ending, a duplicate first ending, the closing repeat sign, the opening
        ' repeat sign, or the repeat sign at the second ending.
        Sätze(221, 1) = "Der 2.Schluss fehlt !" : Sätze(221, 2) = "La deuxième conclusion est manquant!" : Sätze(221, 3) = "The second conclusion is missing!"
        Sätze(222, 1) = "Der 1.Schluss fehlt !" : Sätze(222, 2) = "La 1ère conclusion est manquante!" : Sätze(222, 3) = "The 1st conclusion is missing!"
        Sätze(223, 1) = "Das ist schon der 1.Schluss !" : Sätze(223, 2) = "C'est déjà la 1ère conclusion!" : Sätze(223, 3) = "That's already the 1st conclusion!"
        Sätze(224, 1) = "Wiederhol-Zeichen hinten fehlt !" : Sätze(224, 2) = "Répéter signe derrière est manquant!" : Sätze(224, 3) = "Repeat sign behind is missing!"
        Sätze(225, 1) = "Wiederhol-Zeichen vorne fehlt !" : Sätze(225, 2) = "Répétez le signe sur le devant est manquant!" : Sätze(225, 3) = "Repeat sign on the front is missing!"
        Sätze(226, 1) = "Das Wiederhol-Zeichen beim 2.Schluss fehlt !" : Sätze(226, 2) = "Le caractère de répétition à la deuxième conclusion est manquant!" : Sätze(226, 3) = "The repeat character at the second conclusion is missing!"
        Sätze(227, 1) = "--> Es wird die Teil-Nummer 1 bearbeitet" : Sätze(227, 2) = "--> Le numéro de pièce 1 est traité" : Sätze(227, 3) = "--> The part number 1 is processed"
        Sätze(228, 1) = "--> Bass Teil-Nummer eingeben !" : Sätze(228, 2) = "--> Entrez le numéro de référence de la basse!" : Sätze(228, 3) = "--> Enter bass part number!"
        Sätze(229, 1) = "Die Akkorde werden aus den Bass-Noten konstruiert !" : Sätze(229, 2) = "Les accords sont construits à partir des notes de basse!" : Sätze(229, 3) = "The chords are constructed from the bass notes!"
        Sätze(230, 1) = "Akkorde können nicht konstruiert werden !" : Sätze(230, 2) = "Les accords ne peuvent pas être construits!" : Sätze(230, 3) = "Chords can not be constructed!"
        Sätze(231, 1) = "Die dekodierten Bass-Daten sind zu gross !" : Sätze(231, 2) = "Les données de basses décodées sont trop grandes!" : Sätze(231, 3) = "The decoded bass data is too big!"
        ' Row 232 names the UTF-8 encoding with the same literal in all three columns, so only the
        ' surrounding words change by language.
        Sätze(232, 1) = "--> Im Word mit  <Andere Codierung - Unicode (UTF-8)>  öffnen" : Sätze(232, 2) = "--> Ouvrir dans Word avec <autre codage - Unicode (UTF-8)>" : Sätze(232, 3) = "--> Open in Word with <other encoding - Unicode (UTF-8)>"
        Sätze(233, 1) = "ist keine bekannte Tonart vom Zitherprogramm!" : Sätze(233, 2) = "n'est pas une clé familière du programme de cithare!" : Sätze(233, 3) = "is not a familiar key from the zither program!"
        Sätze(234, 1) = "--> Tonart-Vorzeichen werden gelöscht" : Sätze(234, 2) = "--> le signe de la clé sera supprimé" : Sätze(234, 3) = "--> key sign will be deleted"
        ' Row 235 starts with '%' and two spaces, so a percentage placed before it reads like '40%
        ' of the pieces are breaks!'. Row 236 then offers to remove the rests by lengthening
        ' notes.
        Sätze(235, 1) = "%  vom Stück sind Pausen !" : Sätze(235, 2) = "%  des pièces sont des pauses!" : Sätze(235, 3) = "%  of the pieces are breaks!"
        Sätze(236, 1) = "--> Sollen die Pausen durch Verlängern der Noten entfernt werden?" : Sätze(236, 2) = "--> Faut-il supprimer les pauses en prolongeant les notes?" : Sätze(236, 3) = "--> Should the breaks be removed by extending the notes?"
        Sätze(237, 1) = "Taktart fehlt!" : Sätze(237, 2) = "La signature temporelle est manquante!" : Sätze(237, 3) = "Time signature is missing!"
        Sätze(238, 1) = "--> Zwei Teile mit zwei Ziffern (12) anwählen" : Sätze(238, 2) = "--> Sélectionnez deux parties avec deux chiffres (12)" : Sätze(238, 3) = "--> Select two parts with two digits (12)"
        Sätze(239, 1) = "--> Der Teil zwei wird zur 2.Stimme geändert" : Sätze(239, 2) = "--> La deuxième partie est changée en 2e voix" : Sätze(239, 3) = "--> The part two is changed to the 2nd voice"
        Sätze(240, 1) = "nach Ok --> Drucken - Stück-Liste - Titel.... wählen !" : Sätze(240, 2) = "après Ok selectionnez --> Imprimer - Liste des pieces - Titre .... !" : Sätze(240, 3) = "after Ok select --> Print - Title-list - Title .... !"
        Sätze(241, 1) = "% auseinanderschieben nicht möglich !" : Sätze(241, 2) = "% pousser en dehors pas possible!" : Sätze(241, 3) = "% push apart not possible!"
        Sätze(242, 1) = "Noten oder Zeichen aufeinander !" : Sätze(242, 2) = "Notes ou signes les uns sur les autres!" : Sätze(242, 3) = "Notes or signs on each other!"
        Sätze(243, 1) = " dpi (Punkte/Zoll) verändern die Bildgrösse beim Drucken!" : Sätze(243, 2) = " dpi (points par pouce) change la taille de l'image lors de l'impression!" : Sätze(243, 3) = " dpi (dots per inch) change the image size when printing!"
        Sätze(244, 1) = "--> die Auflösung auf 96 dpi ändern (www.img2go.com)" : Sätze(244, 2) = "--> changez la résolution en 96 dpi (www.img2go.com)" : Sätze(244, 3) = "--> change the resolution to 96 dpi (www.img2go.com)"
        Sätze(245, 1) = "Zeile in der Datei" : Sätze(245, 2) = "Ligne dans le fichier" : Sätze(245, 3) = "Line in the file"
        Sätze(246, 1) = "Standard-Instrument anklicken !" : Sätze(246, 2) = "Cliquez sur l'instrument standard!" : Sätze(246, 3) = "Click standard instrument !"
        Sätze(247, 1) = "Instrument zum Löschen anklicken !" : Sätze(247, 2) = "Cliquez sur l'instrument pour supprimer!" : Sätze(247, 3) = "Click instrument to delete!"
        Sätze(248, 1) = "Instrument-Liste  (---> Standard)" : Sätze(248, 2) = "Liste des instruments (---> standard)" : Sätze(248, 3) = "Instrument list (---> standard)"
        ' Rows 249 and 268 are parallel fragments, each with a leading space and arrow, saying
        ' that 9/8 time and 1/1 time cannot be transposed. Row 312 gives the 1/1 case for
        ' replacing rests.
        Sätze(249, 1) = " --> 9/8 Takt kann nicht transponiert werden" : Sätze(249, 2) = " --> 9/8 temps non transposable" : Sätze(249, 3) = " --> 9/8 time cannot be transposed"
        Sätze(250, 1) = "Suchwort für Titel eingeben" : Sätze(250, 2) = "Entrez le mot de recherche pour le titre" : Sätze(250, 3) = "Enter search word for title"
        ' Row 251 ends with an opening square bracket whose match is not part of the string. Rows
        ' 250 and 252 are the search prompts for title and composer.
        Sätze(251, 1) = "Keine Stücke gefunden mit [" : Sätze(251, 2) = "Aucune pièce trouvée avec [" : Sätze(251, 3) = "No pieces found with ["
        Sätze(252, 1) = "Suchwort für Komponist eingeben" : Sätze(252, 2) = "Entrez le mot de recherche pour le compositeur" : Sätze(252, 3) = "Enter search word for composer"
        Sätze(253, 1) = "Es hat Noten neben dem Raster!" : Sätze(253, 2) = "Il a des notes au-delà de la grille!" : Sätze(253, 3) = "It has notes beyond the grid!"
        Sätze(254, 1) = "--> mit 'Noten Rastern' korrigieren" : Sätze(254, 2) = "--> corriger avec 'Grid Notes''" : Sätze(254, 3) = "--> correct with 'Grid Notes'"
        Sätze(255, 1) = "Die 1/32-Noten werden zu 1/16-Noten geändert !" : Sätze(255, 2) = "Les notes 1/32 sont changées en 1/16 notes !" : Sätze(255, 3) = "The 1/32 notes are changed to 1/16 notes !"
        Sätze(256, 1) = "--> Die falschen Takte werden beim Zitherblatt generieren gezeigt" : Sätze(256, 2) = "--> Les mauvaises barres sont affichées lors de la génération de la feuille de cithare" : Sätze(256, 3) = "--> The wrong bars are shown when generating the zither sheet"
        Sätze(257, 1) = "Verdächtige Vorzeichen !" : Sätze(257, 2) = "Signe suspect !" : Sätze(257, 3) = "Suspicious sign !"
        Sätze(258, 1) = "Zuviele Teile !" : Sätze(258, 2) = "Trop de pièces !" : Sätze(258, 3) = "Too many parts!"
        ' Row 259 ('from total ') ends with a space, and row 260 begins with one, so each sits
        ' next to a number in a count report.
        Sätze(259, 1) = "von total " : Sätze(259, 2) = "du total " : Sätze(259, 3) = "from total "
        Sätze(260, 1) = " Taktartwechsel vorhanden !" : Sätze(260, 2) = " Changement de signature horaire disponible!" : Sätze(260, 3) = " Time signature change available!"
        ' Rows 261 and 292 both concern switching to open time (1/1): row 261 asks the question
        ' and row 292 announces the switch. Row 347 states the same outcome for a time signature
        ' outside the program's range.
        Sätze(261, 1) = "--> Soll auf offenen Takt (1/1) geschaltet werden ?" : Sätze(261, 2) = "--> Faut-il passer en cycle ouvert (1/1) ?" : Sätze(261, 3) = "--> Would you switch to open cycle (1/1) ?"
        Sätze(262, 1) = "  nicht gefunden!" : Sätze(262, 2) = "  pas trouvé!" : Sätze(262, 3) = "  not found!"
        Sätze(263, 1) = "--> Richtiger Ordner wählen oder Texte neu eingeben" : Sätze(263, 2) = "--> Sélectionnez le bon dossier ou ressaisissez les textes" : Sätze(263, 3) = "--> Select the correct folder or re-enter texts"
        Sätze(264, 1) = "--> Wollen sie die Texte neu eingeben?" : Sätze(264, 2) = "--> Voulez-vous ressaisir les textes?" : Sätze(264, 3) = "--> Do you want to re-enter the texts?"
        ' Row 265 states a limit of 20 lines, and row 266 warns that blank lines count toward it.
        ' As with other limits here, the number exists only in the text.
        Sätze(265, 1) = "Es werden nur die ersten 20 Zeilen übernommen!" : Sätze(265, 2) = "Seules les 20 premières lignes sont adoptées!" : Sätze(265, 3) = "Only the first 20 lines are adopted!"
        Sätze(266, 1) = "--> Achtung! Auch Leerzeilen werden gezählt" : Sätze(266, 2) = "--> Attention! Les lignes vides sont également comptées" : Sätze(266, 3) = "--> Attention! Blank lines are also counted"
        Sätze(267, 1) = "Unter 'Einstellungen' können die alten Einstellungen wieder eingelesen werden!" : Sätze(267, 2) = "Les anciens paramètres peuvent être lus à nouveau sous «Paramètres»!" : Sätze(267, 3) = "The old settings can be read in again under 'Settings'!"
        Sätze(268, 1) = " --> 1/1 Takt kann nicht transponiert werden" : Sätze(268, 2) = " --> 1/1 temps non transposable" : Sätze(268, 3) = " --> 1/1 time cannot be transposed"
        ' French row 269 puts a non-breaking space, ChrW(&HA0), before the exclamation mark, so
        ' the mark cannot wrap onto a line of its own. The German and English rows use an ordinary
        ' space there.
        Sätze(269, 1) = "Zum Drucken mit Weitere Einstellungen auf Tatsächliche Grösse stellen !" : Sätze(269, 2) = "Pour l'impression définir a Plus de réglages la Taille réelle" & ChrW(&HA0) & "!" : Sätze(269, 3) = "For printing set with More settings to Actual size !"
        Sätze(270, 1) = "Die PDF-Datei ist schon offen oder die Stimme-Bezeichnung ist fehlerhaft!" : Sätze(270, 2) = "Le fichier PDF est déjà ouvert ou la description vocale est incorrecte!" : Sätze(270, 3) = "The PDF file is already open or the voice description is incorrect!"
        Sätze(271, 1) = "PDF-Datei im Stück-Ordner gespeichert" : Sätze(271, 2) = "Fichier PDF enregistré dans le dossier des musique" : Sätze(271, 3) = "PDF file stored in the piece folder"
        Sätze(272, 1) = "--> Bitte die alte Datei zuerst schliessen" : Sätze(272, 2) = "--> Veuillez d'abord fermer l'ancien fichier" : Sätze(272, 3) = "--> Please close the old file first"
        ' Rows 273 and 274 follow the shape of rows 140 and 159 for PDF output: a leading space,
        ' an opening parenthesis and two trailing spaces after the program label.
        Sätze(273, 1) = "  (PDF-Datei vom Programm  " : Sätze(273, 2) = "  (Fichier PDF du programme  " : Sätze(273, 3) = "  (PDF file from the program  "
        Sätze(274, 1) = " ohne Klammer/Underline  (PDF-Datei vom Programm  " : Sätze(274, 2) = " sans crochet/soulignement (fichier PDF du programme  " : Sätze(274, 3) = " without bracket/underline (PDF file from the program  "
        Sätze(275, 1) = "--> falsche oder zu alte Datei !" : Sätze(275, 2) = "--> fichier erroné ou trop ancien!" : Sätze(275, 3) = "--> wrong or too old file!"
        Sätze(276, 1) = "--> Wichtig !! Unbedingt richtige Datei noch einlesen" : Sätze(276, 2) = "--> Important !! Il est essentiel de lire le bon fichier" : Sätze(276, 3) = "--> Important !! It is essential to read in the correct file"
        Sätze(277, 1) = " Dateien mit der Stück-Info ergänzt und mit dem alten Datei-Datum gespeichert" : Sätze(277, 2) = " fichiers avec les informations de la pièce ajoutées et enregistré avec l'ancienne date de fichier" : Sätze(277, 3) = " files With the piece info added and saved with the old file date"
        Sätze(278, 1) = "Dieses Stück mit der Stück-Info ergänzt" : Sätze(278, 2) = "Cette pièce complétée par les informations sur la pièce" : Sätze(278, 3) = "This piece supplemented With the piece info"
        Sätze(279, 1) = "--> noch speichern!" : Sätze(279, 2) = "--> encore enregistrer!" : Sätze(279, 3) = "--> still save!"
        Sätze(280, 1) = "Keine Dateien mit dieser Stück-Info gefunden" : Sätze(280, 2) = "Aucun fichier trouvé avec cette information sur la pièce" : Sätze(280, 3) = "No files found With this piece info"
        Sätze(281, 1) = "Es wird nur nach dem Titel gesucht!" : Sätze(281, 2) = "Seul le titre est recherché!" : Sätze(281, 3) = "Only the title Is searched!"
        Sätze(282, 1) = "Es wird nur nach dem Komponist gesucht!" : Sätze(282, 2) = "La recherche ne concerne que le compositeur!" : Sätze(282, 3) = "The search is only for the composer!"
        Sätze(283, 1) = "Es wird nur nach dem Takt gesucht!" : Sätze(283, 2) = "Il ne cherche que le rythme!" : Sätze(283, 3) = "It is only looking for the beat!"
        ' Row 284 begins with a space, so a count of found pieces goes before it, and it names the
        ' folder TempSearch with the same literal in every language. Renaming that folder would
        ' need all three texts edited.
        Sätze(284, 1) = " Stücke gefunden und im Ordner TempSearch abgespeichert" : Sätze(284, 2) = " Pièces trouvées et enregistrées dans le dossier TempSearch" : Sätze(284, 3) = " Pieces found and stored in the folder TempSearch"
        Sätze(285, 1) = "Es wird nur nach der Datei gesucht!" : Sätze(285, 2) = "Seul le fichier est recherché!" : Sätze(285, 3) = "Only the file is searched for!"
        Sätze(286, 1) = "Es sind schon Akkorde in diesem Stück!" : Sätze(286, 2) = "Il y a déjà des accords dans cette pièce!" : Sätze(286, 3) = "There are already chords in this piece!"
        Sätze(287, 1) = "--> Wollen sie die Akkorde trotzdem einfügen?" : Sätze(287, 2) = "--> Voulez-vous quand même insérer les accords?" : Sätze(287, 3) = "--> Do you want to insert the chords anyway?"
        Sätze(288, 1) = "Es hat zuwenig 2.Stimme Noten, um alle Akkorde korrekt zu finden!" : Sätze(288, 2) = "Il n'y a pas assez de notes de 2ème partie pour trouver correctement tous les accords !" : Sätze(288, 3) = "It doesn't have enough 2nd part notes to find all the chords correctly!"
        ' Rows 288 and 289 pair a shortage of second-voice notes with a question about overwriting
        ' chords. Rows 294 and 295 ask the same kind of question about existing second-voice
        ' notes, and row 298 offers the narrower choice of only adding the missing ones.
        Sätze(289, 1) = "--> Wollen sie diese Akkorde überschreiben?" : Sätze(289, 2) = "--> Voulez-vous remplacer ces accords?" : Sätze(289, 3) = "--> Do you want to overwrite these chords?"
        Sätze(290, 1) = "Es konnten nicht alle Akkorde bestimmt werden!" : Sätze(290, 2) = "Tous les accords n'ont pas pu être déterminés!" : Sätze(290, 3) = "Not all chords could be determined!"
        Sätze(291, 1) = "--> Diese Takte sind nach 'Ok' rot markiert" : Sätze(291, 2) = "--> Ces mesures sont marquées en rouge après 'Ok'" : Sätze(291, 3) = "--> These measures are marked red after 'Ok'"
        Sätze(292, 1) = "--> Es wird auf Offener Takt (1/1) geschaltet" : Sätze(292, 2) = "--> Il est commuté en cycle ouvert (1/1)" : Sätze(292, 3) = "--> It is switched to open cycle (1/1)"
        Sätze(293, 1) = "Teil fehlt !" : Sätze(293, 2) = "Il manque une partie!" : Sätze(293, 3) = "Part is missing!"
        Sätze(294, 1) = "Es sind schon 2.Stimm-Noten in diesem Stück!" : Sätze(294, 2) = "Il y a déjà des 2e notes vocales dans cette pièce!" : Sätze(294, 3) = "There are already 2nd voice notes in this piece!"
        Sätze(295, 1) = "--> Wollen sie diese Noten überschreiben?" : Sätze(295, 2) = "--> Voulez-vous écraser ces notes?" : Sätze(295, 3) = "--> Do you want to overwrite these notes?"
        Sätze(296, 1) = "--> Anderer Teil nach oben schieben !" : Sätze(296, 2) = "--> Poussez l'autre partie vers le haut!" : Sätze(296, 3) = "-> Push the other part up!"
        Sätze(297, 1) = "Es konnten nicht alle Noten bestimmt werden!" : Sätze(297, 2) = "Toutes les notes n'ont pas pu être déterminées!" : Sätze(297, 3) = "It could not be determined all the notes!"
        Sätze(298, 1) = "--> Nein, nur fehlende Noten ergänzen" : Sätze(298, 2) = "--> Non, ajoutez simplement les notes manquantes" : Sätze(298, 3) = "--> No, just add missing notes"
        Sätze(299, 1) = "Zuviele Wiederholzeichen vorne !" : Sätze(299, 2) = "Trop de caractères répétés devant!" : Sätze(299, 3) = "Too many repeat characters in front!"
        Sätze(300, 1) = "Schluss in Kurz-Wiederholung nicht erlaubt !" : Sätze(300, 2) = "Mettre fin à des répétitions courtes n'est pas permis!" : Sätze(300, 3) = "Ending in short repetitions is not allowed!"
        Sätze(301, 1) = "--> mit 'XML Takte freistellen' gewünschte Teile heraus nehmen" : Sätze(301, 2) = "--> Sortez les pièces souhaitées avec 'Extraire les horloges XML'" : Sätze(301, 3) = "--> Take out the required parts with 'Extract XML clocks'"
        Sätze(302, 1) = "Das ist keine unkomprimierte MusicXML-Datei !" : Sätze(302, 2) = "Ce n'est pas un fichier MusicXML non compressé! " : Sätze(302, 3) = "This is not an uncompressed MusicXML file! "
        Sätze(303, 1) = "Es hat zu lange Zeilen" : Sätze(303, 2) = "Les lignes sont trop longues" : Sätze(303, 3) = "The lines are too long "
        Sätze(304, 1) = "Zu Grosse Pausenwerte  --> durch Viertel-Pausen ersetzen" : Sätze(304, 2) = "Valeurs de pause trop importantes --> remplacer par des pauses d'un quart" : Sätze(304, 3) = "Too large pause values -> replace with quarter pauses"
        Sätze(305, 1) = "--> Fehlerhafte Noten oder Pausen sind nach OK rot markiert" : Sätze(305, 2) = "--> Les notes ou silences incorrects sont marqués en rouge après OK " : Sätze(305, 3) = "--> Incorrect notes or rests are marked red after OK "
        Sätze(306, 1) = "Diese alte Datei enthält Zeichen mit einer Stimm-Angabe" : Sätze(306, 2) = "Cet ancien fichier contient des caractères avec une indication vocale" : Sätze(306, 3) = "This old file contains characters with a voice indication"
        Sätze(307, 1) = "--> Soll die Datei korrigiert und gespeichert werden?" : Sätze(307, 2) = "--> Le fichier doit-il être corrigé et sauvegardé?" : Sätze(307, 3) = "--> Should the file be corrected and saved?"
        Sätze(308, 1) = "--> Korrigieren empfohlen!" : Sätze(308, 2) = "--> Correction recommandée!" : Sätze(308, 3) = "--> Correction recommended!"
        Sätze(309, 1) = "--> Die neue Taktart bestimmt das Takt-Mass vom ganzen Takt" : Sätze(309, 2) = "--> La nouvelle signature rythmique détermine la mesure de l'ensemble de la mesure " : Sätze(309, 3) = "--> The new time signature determines the measure of the whole measure "
        Sätze(310, 1) = " nicht nötige Bindebögen !" : Sätze(310, 2) = " liens inutiles!" : Sätze(310, 3) = " unneeded ties!"
        Sätze(311, 1) = "--> Sollen die Bindebögen durch Verlängern der Noten entfernt werden?" : Sätze(311, 2) = "--> Faut-il supprimer les liaisons en allongeant les notes?" : Sätze(311, 3) = "--> Should the slurs be removed by lengthening the notes?"
        Sätze(312, 1) = "Bei Taktart = 1/1 (offen) können die Pausen nicht ersetzt werden !" : Sätze(312, 2) = "Si la métrique = 1/1 (ouverte), les restes ne peuvent pas être remplacés!" : Sätze(312, 3) = "If the time signature = 1/1 (open), the rests cannot be replaced!"
        Sätze(313, 1) = "Es konnten keine Oktavzeichen (8) entfernt werden !" : Sätze(313, 2) = "Aucun signe d'octave (8) n'a pu être supprimé!" : Sätze(313, 3) = "No octave signs (8) could be removed!"
        Sätze(314, 1) = "Die 1.Stimme kann nicht transponiert werden !" : Sätze(314, 2) = "La 1ère voix n'est pas transposable !" : Sätze(314, 3) = "The 1st voice cannot be transposed!"
        Sätze(315, 1) = "Die 2.Stimme kann nicht transponiert werden !" : Sätze(315, 2) = "La 2ème voix n'est pas transposable !" : Sätze(315, 3) = "The 2nd voice cannot be transposed!"
        ' Rows 316 and 320 reject a file in two steps of strictness: row 316 because it is not an
        ' image at all, and row 320 because it is not a BMP file.
        Sätze(316, 1) = "Das ist keine Bild-Datei !" : Sätze(316, 2) = "Ce n'est pas un fichier image !" : Sätze(316, 3) = "This is not an image file!"
        Sätze(317, 1) = "Zeilenbereichs-Eingabe registriert" : Sätze(317, 2) = "Entrée de plage de ligne enregistrée" : Sätze(317, 3) = "Line range input registered"
        Sätze(318, 1) = " --> weiter mit Ok und Ausgabe" : Sätze(318, 2) = " --> continuer avec OK et sortie" : Sätze(318, 3) = " --> continue with OK and output"
        Sätze(319, 1) = "Linien suchen" : Sätze(319, 2) = "Rechercher des lignes" : Sätze(319, 3) = "Find lines"
        Sätze(320, 1) = "Das ist keine Bmp-Datei !" : Sätze(320, 2) = "Ce n'est pas un fichier bmp !" : Sätze(320, 3) = "This is not a bmp file!"
        ' Rows 321 and 322 frame a size value. Row 321 ends with a space before the actual size,
        ' and row 322 starts with a space and opens '(max. ' before the limit, so the closing
        ' parenthesis has to come from whatever follows.
        Sätze(321, 1) = "Die Bmp-Datei ist mit " : Sätze(321, 2) = "Le fichier bmp est inclus " : Sätze(321, 3) = "The bmp file is included "
        Sätze(322, 1) = " zu gross ! (max. " : Sätze(322, 2) = " trop grand ! (max. " : Sätze(322, 3) = " too big ! (max. "
        Sätze(323, 1) = "Keine Notenlinien gefunden!" : Sätze(323, 2) = "Aucune ligne de note trouvée !" : Sätze(323, 3) = "No note lines found!"
        Sätze(324, 1) = "Dieses Notenblatt hat " : Sätze(324, 2) = "Cette partition a " : Sätze(324, 3) = "This sheet music has "
        ' Rows 325 to 330 are the line-range prompt and its error reasons. The 9-line limit
        ' appears in rows 325 and 329 and again in rows 342 and 354, so changing it means editing
        ' each of those texts in all three columns.
        Sätze(325, 1) = "Zeilenbereich (von-bis) eingeben (max. 9 Zeilen)" : Sätze(325, 2) = "Entrez la plage de lignes (de-à) (max. 9 lignes)" : Sätze(325, 3) = "Enter line range (from-to) (max. 9 lines)"
        Sätze(326, 1) = "--> Bindestrich fehlt" : Sätze(326, 2) = "--> Le trait d'union est manquant" : Sätze(326, 3) = "--> Hyphen is missing"
        Sätze(327, 1) = "--> Zeile 'von' grösser als maximal Zeile" : Sätze(327, 2) = "--> Ligne 'de' plus grande que la ligne maximale" : Sätze(327, 3) = "--> Line 'from' larger than maximum line"
        Sätze(328, 1) = "--> Zeile 'bis' ausser Bereich" : Sätze(328, 2) = "--> Ligne 'vers' hors de portée" : Sätze(328, 3) = "--> Line 'to' out of range"
        Sätze(329, 1) = "--> mehr als 9 Zeilen" : Sätze(329, 2) = "--> plus de 9 lignes" : Sätze(329, 3) = "--> more than 9 lines"
        Sätze(330, 1) = "--> keine Zahl" : Sätze(330, 2) = "--> pas de numéro" : Sätze(330, 3) = "--> no number"
        Sätze(331, 1) = "NotenlinienAbstand nicht vorhanden !" : Sätze(331, 2) = "Notez que l’espacement des lignes n’est pas disponible !" : Sätze(331, 3) = "Note line spacing not available!"
        ' Rows 332 to 338 make up a staff-spacing report. Row 332 labels the measured spacing, row
        ' 333 or row 336 compares it with a bound, and rows 334 and 335 or rows 337 and 338 give
        ' the matching advice to shrink or enlarge the image.
        Sätze(332, 1) = "Der Notenlinien-Abstand " : Sätze(332, 2) = "L'espacement des lignes de portée " : Sätze(332, 3) = "The staff line spacing "
        Sätze(333, 1) = " ist grösser als " : Sätze(333, 2) = " est plus grand que " : Sätze(333, 3) = " is bigger than "
        Sätze(334, 1) = "--> Bild kleiner machen auf Horizontal " : Sätze(334, 2) = "--> Rendre l'image plus petite à l'horizontale " : Sätze(334, 3) = "--> Make the image smaller to horizontal "
        Sätze(335, 1) = "--> Wichtig! Ab Originalbild verkleinern" : Sätze(335, 2) = "--> Important ! Effectuer un zoom arrière par rapport à l'image originale" : Sätze(335, 3) = "--> Important! Zoom out from original image"
        Sätze(336, 1) = " ist kleiner als " : Sätze(336, 2) = " est plus petit que " : Sätze(336, 3) = " is smaller than "
        Sätze(337, 1) = "--> Bild grösser machen auf Horizontal " : Sätze(337, 2) = "--> Agrandir l'image à l'horizontale " : Sätze(337, 3) = "--> Enlarge image to horizontal "
        Sätze(338, 1) = "--> Wichtig! Ab Originalbild vergrössern" : Sätze(338, 2) = "--> Important ! Agrandir à partir de l'image originale" : Sätze(338, 3) = "--> Important! Enlarge from original image"
        Sätze(339, 1) = "Tonart in Zeile " : Sätze(339, 2) = "Clé en ligne " : Sätze(339, 3) = "Key in line "
        Sätze(340, 1) = "--> wird auf die Tonart der vorangehenden Zeile gesetzt!" : Sätze(340, 2) = "--> est défini sur la clé de la ligne précédente !" : Sätze(340, 3) = "--> is set to the key of the previous line!"
        Sätze(341, 1) = "--> Sollen diese Noten entfernt werden?" : Sätze(341, 2) = "--> Ces notes doivent-elles être supprimées ?" : Sätze(341, 3) = "--> Should these notes be removed?"
        ' Rows 342 and 354 carry almost the same sentence, the second ending in ' !' and followed
        ' by row 355. They stay independent entries, so a change to one does not reach the other.
        Sätze(342, 1) = "Das Notenblatt hat mehr als 9 Zeilen" : Sätze(342, 2) = "La partition comporte plus de 9 lignes" : Sätze(342, 3) = "The music sheet has more than 9 lines"
        Sätze(343, 1) = "Es hat mehr als 2 Stimmen" : Sätze(343, 2) = "Il a plus de 2 voix" : Sätze(343, 3) = "It has more than 2 vocals"
        Sätze(344, 1) = "Noten ausser dem Bereich vom Zitherprogramm !" : Sätze(344, 2) = "Notes en dehors du programme de cithare !" : Sätze(344, 3) = "Notes outside of the zither program!"
        Sätze(345, 1) = "--> Die Noten sind nach Ok rot markiert" : Sätze(345, 2) = "--> Les notes sont marquées en rouge après Ok" : Sätze(345, 3) = "--> The notes are marked red after Ok"
        Sätze(346, 1) = "Taktart ausser dem Bereich vom Zitherprogramm !" : Sätze(346, 2) = "Signature rythmique en dehors de la plage du programme de cithare !" : Sätze(346, 3) = "Time signature outside the range of the zither program!"
        Sätze(347, 1) = "--> Die Taktart wird auf 1/1-Takt gesetzt" : Sätze(347, 2) = "--> La signature rythmique est réglée sur 1/1" : Sätze(347, 3) = "--> The time signature is set to 1/1 time"
        Sätze(348, 1) = "Tonart ausser dem Bereich vom Zitherprogramm !" : Sätze(348, 2) = "Clé hors de portée du programme de cithare !" : Sätze(348, 3) = "Key outside the range of the zither program!"
        Sätze(349, 1) = "--> Die Tonart wird auf C gesetzt" : Sätze(349, 2) = "--> La clé est définie sur C" : Sätze(349, 3) = "--> The key is set to C"
        Sätze(350, 1) = "Noten bei dieser Taktart nicht erlaubt !" : Sätze(350, 2) = "Notes non autorisées dans cette signature rythmique !" : Sätze(350, 3) = "Notes not allowed in this time signature!"
        Sätze(351, 1) = "Soll das Notenblatt gezeigt werden ?" : Sätze(351, 2) = "La partition doit-elle être diffusée ?" : Sätze(351, 3) = "Should the sheet music be shown ?"
        Sätze(352, 1) = "Die beiden Stimmen haben unterschiedliche Taktstriche" : Sätze(352, 2) = "Les deux voix ont des barres de mesure différentes" : Sätze(352, 3) = "The two voices have different barlines"
        Sätze(353, 1) = "--> Das kann Probleme beim Zusammenfügen geben!" : Sätze(353, 2) = "--> Cela peut poser des problèmes lors de l'assemblage!" : Sätze(353, 3) = "-> This can cause problems when putting it together!"
        Sätze(354, 1) = "Das Notenblatt hat mehr als 9 Zeilen !" : Sätze(354, 2) = "La partition comporte plus de 9 lignes !" : Sätze(354, 3) = "The sheet music has more than 9 lines!"
        Sätze(355, 1) = "--> Der Rest wird nicht ausgegeben" : Sätze(355, 2) = "--> Le reste n'est pas affiché" : Sätze(355, 3) = "--> The rest is not output"
        Sätze(356, 1) = "Keine Notenzeilen gefunden !" : Sätze(356, 2) = "Aucune ligne de musique trouvée !" : Sätze(356, 3) = "No music lines found !"
        Sätze(357, 1) = "--> Falscher Zeilenbereich ?" : Sätze(357, 2) = "--> Mauvaise plage de lignes ?" : Sätze(357, 3) = "--> Wrong line range?"
        Sätze(358, 1) = "Akkord Lage nicht definiert!" : Sätze(358, 2) = "Position de l'accord non définie!" : Sätze(358, 3) = "Chord position not defined!"
        ' Row 359 spells out a three-way reply in each language, with Yes meaning top, No meaning
        ' bottom and Cancel meaning no chords. The text therefore assumes a Yes/No/Cancel choice
        ' with exactly that meaning.
        Sätze(359, 1) = "Ja=oben , Nein=unten , Abbrechen=keine Akkorde" : Sätze(359, 2) = "Oui=en haut , Non=en bas , Annuler=pas d'accords" : Sätze(359, 3) = "Yes=top , No=bottom , Cancel=No chords"
        Sätze(360, 1) = "Sind die Akkorde kursiv ?" : Sätze(360, 2) = "Les accords sont-ils en italique ?" : Sätze(360, 3) = "Are the chords in italics ?"
        Sätze(361, 1) = "Die Akkorde können bei diesem schrägen Notenblatt nicht sicher erkannt werden !" : Sätze(361, 2) = "Les accords ne peuvent pas être reconnus avec certitude sur cette partition inclinée !" : Sätze(361, 3) = "The chords cannot be clearly recognized on this slanted sheet music !"
        Sätze(362, 1) = "Trotzdem weiter machen ?" : Sätze(362, 2) = "Continuer quand même ?" : Sätze(362, 3) = "Continue anyway ?"
        Sätze(363, 1) = "Wegen zu kleinem Notenblatt wurden keine Notenlinien gefunden!" : Sätze(363, 2) = "Comme la partition était trop petite, aucune portée n'a été trouvée!" : Sätze(363, 3) = "Because the music sheet was too small, no staves were found!"
        ' Row 364 asks for a width in centimetres, and row 365 adds in brackets that no decimal
        ' places are wanted, unlike the decimal-point prompts earlier in the table.
        Sätze(364, 1) = "Bitte Breite vom Notenblatt in cm eingeben !" : Sätze(364, 2) = "Veuillez saisir la largeur de la partition en cm !" : Sätze(364, 3) = "Please enter the width of the sheet music in cm !"
        Sätze(365, 1) = "(ohne Kommastellen)" : Sätze(365, 2) = "(sans décimales)" : Sätze(365, 3) = "(without decimal places)"
        Sätze(366, 1) = "Ist Akkord Lage oben richtig?" : Sätze(366, 2) = "La position de l'accord ci-dessus est-elle correcte ?" : Sätze(366, 3) = "Is the chord position above correct?"
        Sätze(367, 1) = "Ist Akkord Lage unten richtig?" : Sätze(367, 2) = "La position de l'accord ci-dessous est-elle correcte ?" : Sätze(367, 3) = "Is the chord position below correct?"
        ' Rows 366 to 368 are yes/no confirmation questions: whether the chord position above is
        ' right, whether the one below is right, and whether the choral notation is right.
        Sätze(368, 1) = "Ist Chornoten richtig?" : Sätze(368, 2) = "L'expression notation chorale est-elle correcte ?" : Sätze(368, 3) = "Is choral notation correct?"
        ' Row 369 holds 'x' in all three columns, as row 0 does once the next lines run. pSätzeMax
        ' is then set to 369, the number of this 'x' row, so the highest valid number includes it.
        ' Adding message 370 means raising that constant and making sure Sätze has room for the
        ' new row.
        Sätze(369, 1) = "x" : Sätze(369, 2) = "x" : Sätze(369, 3) = "x"
        '___________________________________________________________________________________
        '    Null ?
        Sätze(0, 1) = "x" : Sätze(0, 2) = "x" : Sätze(0, 3) = "x"
        '    Anzahl Zeilen
        pSätzeMax = 369

    End Sub
#End Region
End Class
