' Fills the shared two-dimensional table ZeichenDaten with the drawing records for the
' user-defined symbols. It then stores the last row used in ZeichenDatenMax and scales every x and
' y value by dividing it by kf. Records are literal rows, grouped under a heading comment per
' symbol, and many groups include a row whose type column is 0. Every row from 1 to 138 is
' overwritten with its literal before the scaling loop runs, so a second call with the same
' arguments gives the same table and does not divide already scaled values again. Only the rows
' whose y is built from NotenLinienAbstand depend on outside state and on vgF.
Imports PdfSharp.Pdf

Partial Module SubRoutinen



    ''' <summary>
    ''' kf is an Int16 divisor applied to every x and y at the end, so it must be nonzero. vgF only
    ''' enters the few y values derived from NotenLinienAbstand. Each call writes rows 1 to 138 and
    ''' columns 1 to 4, so ZeichenDaten needs upper bounds of at least 138 and 4, or the assignments
    ''' throw IndexOutOfRangeException. Index 0 of either dimension is never written here.
    ''' </summary>
    Public Sub ZeichenDatenBerechnen(ByVal kf As Int16, ByVal vgF As Single)
        ' Legt die Datensätze der Userdefined Zeichen in ZeichenDaten() an
        ' Aufbau je Satz: (i, 1) Zeichentyp, (i, 2) x, (i, 3) y, (i, 4) Modus
        ' x und y werden am Ende durch den Korrekturfaktor kf geteilt
        Dim i As Int16


        ' Akkordzeichen:
        ' dur und moll Dreiklang
        ' 101
        ZeichenDaten(1, 1) = 8 : ZeichenDaten(1, 2) = 0 : ZeichenDaten(1, 3) = -150 : ZeichenDaten(1, 4) = 1
        ZeichenDaten(2, 1) = 8 : ZeichenDaten(2, 2) = 50 : ZeichenDaten(2, 3) = -100 : ZeichenDaten(2, 4) = 3

        ' 102
        ZeichenDaten(3, 1) = 8 : ZeichenDaten(3, 2) = 0 : ZeichenDaten(3, 3) = 0 : ZeichenDaten(3, 4) = 1
        ' Group 102 repeats group 101's type codes and modes and shifts both y values by the same
        ' 150 units: -150 becomes 0 and -100 becomes 50. The x values stay the same.
        ZeichenDaten(4, 1) = 8 : ZeichenDaten(4, 2) = 50 : ZeichenDaten(4, 3) = 50 : ZeichenDaten(4, 4) = 3

        ' 103 |
        '      |
        '       ---
        ZeichenDaten(5, 1) = 8 : ZeichenDaten(5, 2) = 0 : ZeichenDaten(5, 3) = 100 : ZeichenDaten(5, 4) = 1
        ' Rows 6 and 7 carry identical values. Rows are addressed purely by position, so inserting
        ' or deleting a row anywhere moves every later record to a new index, and ZeichenDatenMax
        ' must be changed to match.
        ZeichenDaten(6, 1) = 0 : ZeichenDaten(6, 2) = 50 : ZeichenDaten(6, 3) = 150 : ZeichenDaten(6, 4) = 1
        ZeichenDaten(7, 1) = 0 : ZeichenDaten(7, 2) = 50 : ZeichenDaten(7, 3) = 150 : ZeichenDaten(7, 4) = 1

        ' 104 d
        ZeichenDaten(8, 1) = 16 : ZeichenDaten(8, 2) = -80 : ZeichenDaten(8, 3) = -60 : ZeichenDaten(8, 4) = 1
        ZeichenDaten(9, 1) = 16 : ZeichenDaten(9, 2) = 160 : ZeichenDaten(9, 3) = 60 : ZeichenDaten(9, 4) = 1
        ZeichenDaten(10, 1) = 16 : ZeichenDaten(10, 2) = -150 : ZeichenDaten(10, 3) = 0 : ZeichenDaten(10, 4) = 1
        ZeichenDaten(11, 1) = 0 : ZeichenDaten(11, 2) = 150 : ZeichenDaten(11, 3) = 0 : ZeichenDaten(11, 4) = 1

        ' 105 D
        ZeichenDaten(12, 1) = 0 : ZeichenDaten(12, 2) = -150 : ZeichenDaten(12, 3) = 0 : ZeichenDaten(12, 4) = 1
        ZeichenDaten(13, 1) = 0 : ZeichenDaten(13, 2) = -150 : ZeichenDaten(13, 3) = 0 : ZeichenDaten(13, 4) = 1
        ' Rows 14 to 17 repeat the values of rows 8 to 11 with type 32 in place of 16. The one
        ' exception is the first y, which is 0 here instead of -60. They are preceded by two
        ' identical type-0 rows at x -150.
        ZeichenDaten(14, 1) = 32 : ZeichenDaten(14, 2) = -80 : ZeichenDaten(14, 3) = 0 : ZeichenDaten(14, 4) = 1
        ZeichenDaten(15, 1) = 32 : ZeichenDaten(15, 2) = 160 : ZeichenDaten(15, 3) = 60 : ZeichenDaten(15, 4) = 1
        ZeichenDaten(16, 1) = 32 : ZeichenDaten(16, 2) = -150 : ZeichenDaten(16, 3) = 0 : ZeichenDaten(16, 4) = 1
        ZeichenDaten(17, 1) = 0 : ZeichenDaten(17, 2) = 150 : ZeichenDaten(17, 3) = 0 : ZeichenDaten(17, 4) = 1

        ' 106 M
        ZeichenDaten(18, 1) = 0 : ZeichenDaten(18, 2) = 150 : ZeichenDaten(18, 3) = 0 : ZeichenDaten(18, 4) = 1
        ' Rows 19 and 20 use the same x/y pairs as rows 99 and 100 (0/-60 and 100/-80), but with
        ' type 4 instead of 2. Editing one set of offsets does not change the other.
        ZeichenDaten(19, 1) = 4 : ZeichenDaten(19, 2) = 0 : ZeichenDaten(19, 3) = -60 : ZeichenDaten(19, 4) = 1
        ZeichenDaten(20, 1) = 4 : ZeichenDaten(20, 2) = 100 : ZeichenDaten(20, 3) = -80 : ZeichenDaten(20, 4) = 1

        ' 107 Kreuz
        ZeichenDaten(21, 1) = 0 : ZeichenDaten(21, 2) = 0 : ZeichenDaten(21, 3) = 110 : ZeichenDaten(21, 4) = 1

        ' 108 Fading-Theta
        ' Zwei Bögen und Kreis
        ZeichenDaten(22, 1) = 1 : ZeichenDaten(22, 2) = -30 : ZeichenDaten(22, 3) = 150 : ZeichenDaten(22, 4) = 1
        ZeichenDaten(23, 1) = 1 : ZeichenDaten(23, 2) = -30 : ZeichenDaten(23, 3) = -140 : ZeichenDaten(23, 4) = 0
        ZeichenDaten(24, 1) = 1 : ZeichenDaten(24, 2) = 30 : ZeichenDaten(24, 3) = 150 : ZeichenDaten(24, 4) = 1
        ZeichenDaten(25, 1) = 1 : ZeichenDaten(25, 2) = 30 : ZeichenDaten(25, 3) = -140 : ZeichenDaten(25, 4) = 0
        ZeichenDaten(26, 1) = 1 : ZeichenDaten(26, 2) = 60 : ZeichenDaten(26, 3) = -50 : ZeichenDaten(26, 4) = 2
        ZeichenDaten(27, 1) = 1 : ZeichenDaten(27, 2) = -60 : ZeichenDaten(27, 3) = -50 : ZeichenDaten(27, 4) = 0
        ZeichenDaten(28, 1) = 1 : ZeichenDaten(28, 2) = 60 : ZeichenDaten(28, 3) = 60 : ZeichenDaten(28, 4) = 2
        ZeichenDaten(29, 1) = 0 : ZeichenDaten(29, 2) = -60 : ZeichenDaten(29, 3) = 60 : ZeichenDaten(29, 4) = 1

        ' 109 Trans
        ZeichenDaten(30, 1) = -2 : ZeichenDaten(30, 2) = -30 : ZeichenDaten(30, 3) = -140 : ZeichenDaten(30, 4) = 1
        ' Every row of group 109 uses the negative type code -2, and the group has no type-0 row.
        ' Several of its x/y pairs repeat pairs from group 108, for example -30/-140 and 30/150.
        ZeichenDaten(31, 1) = -2 : ZeichenDaten(31, 2) = -30 : ZeichenDaten(31, 3) = 60 : ZeichenDaten(31, 4) = 0
        ZeichenDaten(32, 1) = -2 : ZeichenDaten(32, 2) = 30 : ZeichenDaten(32, 3) = 150 : ZeichenDaten(32, 4) = 1
        ZeichenDaten(33, 1) = -2 : ZeichenDaten(33, 2) = 30 : ZeichenDaten(33, 3) = -50 : ZeichenDaten(33, 4) = 0
        ZeichenDaten(34, 1) = -2 : ZeichenDaten(34, 2) = 30 : ZeichenDaten(34, 3) = -50 : ZeichenDaten(34, 4) = 2
        ZeichenDaten(35, 1) = -2 : ZeichenDaten(35, 2) = -30 : ZeichenDaten(35, 3) = -50 : ZeichenDaten(35, 4) = 0
        ZeichenDaten(36, 1) = -2 : ZeichenDaten(36, 2) = 30 : ZeichenDaten(36, 3) = 60 : ZeichenDaten(36, 4) = 2

        ' 110 Vorzeichen #
        ZeichenDaten(37, 1) = 0 : ZeichenDaten(37, 2) = -30 : ZeichenDaten(37, 3) = 60 : ZeichenDaten(37, 4) = 1
        ' Group 110 also uses a negative type code (-1), starting after a leading type-0 row. Only
        ' the two rows under the Linien waagerecht heading use mode 2.
        ZeichenDaten(38, 1) = -1 : ZeichenDaten(38, 2) = -30 : ZeichenDaten(38, 3) = -160 : ZeichenDaten(38, 4) = 1
        ZeichenDaten(39, 1) = -1 : ZeichenDaten(39, 2) = -30 : ZeichenDaten(39, 3) = 80 : ZeichenDaten(39, 4) = 1
        ' Linien waagerecht
        ZeichenDaten(40, 1) = -1 : ZeichenDaten(40, 2) = 50 : ZeichenDaten(40, 3) = 10 : ZeichenDaten(40, 4) = 2
        ZeichenDaten(41, 1) = -1 : ZeichenDaten(41, 2) = 50 : ZeichenDaten(41, 3) = -50 : ZeichenDaten(41, 4) = 2

        ' 111 Vorzeichen b
        ZeichenDaten(42, 1) = 0 : ZeichenDaten(42, 2) = -30 : ZeichenDaten(42, 3) = -50 : ZeichenDaten(42, 4) = 1

        ' 112 senkrechter Strich
        ZeichenDaten(43, 1) = 101 : ZeichenDaten(43, 2) = -300 : ZeichenDaten(43, 3) = 0 : ZeichenDaten(43, 4) = 1
        ' Groups 112 and 113 share the x sequence -300, -150, 0, 150, 300 and the mode sequence 1,
        ' 2, 2, 1, 1. Only the type code (101 versus 102) and the sign of the three middle y
        ' values differ: -30, -60, -30 against 30, 60, 30.
        ZeichenDaten(44, 1) = 101 : ZeichenDaten(44, 2) = -150 : ZeichenDaten(44, 3) = -30 : ZeichenDaten(44, 4) = 2
        ZeichenDaten(45, 1) = 101 : ZeichenDaten(45, 2) = 0 : ZeichenDaten(45, 3) = -60 : ZeichenDaten(45, 4) = 2
        ZeichenDaten(46, 1) = 101 : ZeichenDaten(46, 2) = 150 : ZeichenDaten(46, 3) = -30 : ZeichenDaten(46, 4) = 1
        ZeichenDaten(47, 1) = 0 : ZeichenDaten(47, 2) = 300 : ZeichenDaten(47, 3) = 0 : ZeichenDaten(47, 4) = 1

        ' 113 senkrechter Strich zwischen 1 und drei Linien und Dreieck
        ZeichenDaten(48, 1) = 102 : ZeichenDaten(48, 2) = -300 : ZeichenDaten(48, 3) = 0 : ZeichenDaten(48, 4) = 1
        ZeichenDaten(49, 1) = 102 : ZeichenDaten(49, 2) = -150 : ZeichenDaten(49, 3) = 30 : ZeichenDaten(49, 4) = 2
        ZeichenDaten(50, 1) = 102 : ZeichenDaten(50, 2) = 0 : ZeichenDaten(50, 3) = 60 : ZeichenDaten(50, 4) = 2
        ZeichenDaten(51, 1) = 102 : ZeichenDaten(51, 2) = 150 : ZeichenDaten(51, 3) = 30 : ZeichenDaten(51, 4) = 1
        ZeichenDaten(52, 1) = 0 : ZeichenDaten(52, 2) = 300 : ZeichenDaten(52, 3) = 0 : ZeichenDaten(52, 4) = 1

        ' 114 senkrechter Strich nur mehrere Noten hintereinander X=Texzeichenlänge
        ZeichenDaten(53, 1) = 103 : ZeichenDaten(53, 2) = 0 : ZeichenDaten(53, 3) = 2 * NotenLinienAbstand * kf * vgF : ZeichenDaten(53, 4) = 2
        ' kf is multiplied in here and divided out by the final loop, so the stored value ends as
        ' plus or minus 2 * NotenLinienAbstand * vgF. Example: with NotenLinienAbstand 10, kf 4
        ' and vgF 1.5 the row first gets 120, and the loop turns it into 30. Literal rows, by
        ' contrast, end up as their literal divided by kf.
        ZeichenDaten(54, 1) = 0 : ZeichenDaten(54, 2) = 0 : ZeichenDaten(54, 3) = -2 * NotenLinienAbstand * kf * vgF : ZeichenDaten(54, 4) = 1

        ' 115 Komma, hoch
        ZeichenDaten(55, 1) = 65 : ZeichenDaten(55, 2) = 120 : ZeichenDaten(55, 3) = 140 : ZeichenDaten(55, 4) = 1
        ' Rows 55 to 62 share x 120, y 140 and mode 1 and differ only in the type code: 65 to 71,
        ' then 109. Row 63 follows as the group's type-0 row at x 0.
        ZeichenDaten(56, 1) = 66 : ZeichenDaten(56, 2) = 120 : ZeichenDaten(56, 3) = 140 : ZeichenDaten(56, 4) = 1
        ZeichenDaten(57, 1) = 67 : ZeichenDaten(57, 2) = 120 : ZeichenDaten(57, 3) = 140 : ZeichenDaten(57, 4) = 1
        ZeichenDaten(58, 1) = 68 : ZeichenDaten(58, 2) = 120 : ZeichenDaten(58, 3) = 140 : ZeichenDaten(58, 4) = 1
        ZeichenDaten(59, 1) = 69 : ZeichenDaten(59, 2) = 120 : ZeichenDaten(59, 3) = 140 : ZeichenDaten(59, 4) = 1
        ZeichenDaten(60, 1) = 70 : ZeichenDaten(60, 2) = 120 : ZeichenDaten(60, 3) = 140 : ZeichenDaten(60, 4) = 1
        ZeichenDaten(61, 1) = 71 : ZeichenDaten(61, 2) = 120 : ZeichenDaten(61, 3) = 140 : ZeichenDaten(61, 4) = 1
        ZeichenDaten(62, 1) = 109 : ZeichenDaten(62, 2) = 120 : ZeichenDaten(62, 3) = 140 : ZeichenDaten(62, 4) = 1
        ZeichenDaten(63, 1) = 0 : ZeichenDaten(63, 2) = 0 : ZeichenDaten(63, 3) = 140 : ZeichenDaten(63, 4) = 1
        ' 116 senkrechter Strich nur mehrere Noten hintereinander mit Umschaltung X=Texzeichenlänge
        ZeichenDaten(64, 1) = 104 : ZeichenDaten(64, 2) = 0 : ZeichenDaten(64, 3) = 2 * NotenLinienAbstand * kf * vgF : ZeichenDaten(64, 4) = 1
        ' Group 116 pairs rows at the same x with plus and minus the NotenLinienAbstand-based y,
        ' first at x 0 and then at x -60. After scaling, each pair spans 4 * NotenLinienAbstand *
        ' vgF vertically, for example 40 with NotenLinienAbstand 10 and vgF 1.
        ZeichenDaten(65, 1) = 104 : ZeichenDaten(65, 2) = 0 : ZeichenDaten(65, 3) = -2 * NotenLinienAbstand * kf * vgF : ZeichenDaten(65, 4) = 0
        ZeichenDaten(66, 1) = 104 : ZeichenDaten(66, 2) = -60 : ZeichenDaten(66, 3) = 2 * NotenLinienAbstand * kf * vgF : ZeichenDaten(66, 4) = 1
        ZeichenDaten(67, 1) = 104 : ZeichenDaten(67, 2) = -60 : ZeichenDaten(67, 3) = -2 * NotenLinienAbstand * kf * vgF : ZeichenDaten(67, 4) = 0
        ZeichenDaten(68, 1) = 104 : ZeichenDaten(68, 2) = 60 : ZeichenDaten(68, 3) = -50 : ZeichenDaten(68, 4) = 2
        ZeichenDaten(69, 1) = 104 : ZeichenDaten(69, 2) = 60 : ZeichenDaten(69, 3) = -90 : ZeichenDaten(69, 4) = 0
        ZeichenDaten(70, 1) = 104 : ZeichenDaten(70, 2) = 60 : ZeichenDaten(70, 3) = 40 : ZeichenDaten(70, 4) = 2
        ZeichenDaten(71, 1) = 0 : ZeichenDaten(71, 2) = 60 : ZeichenDaten(71, 3) = 90 : ZeichenDaten(71, 4) = 0

        ' 117 senkrechter Strich nur mehrere Noten hintereinander X=Texzeichenlänge mit Notenlinien
        ZeichenDaten(72, 1) = 105 : ZeichenDaten(72, 2) = 0 : ZeichenDaten(72, 3) = 2 * NotenLinienAbstand * kf * vgF : ZeichenDaten(72, 4) = 1
        ' Group 117 repeats the layout of group 116 with type 105 and the x offsets mirrored: 60
        ' where 116 has -60, and -60 where it has 60. One y value is 50 where 116 has 40.
        ZeichenDaten(73, 1) = 105 : ZeichenDaten(73, 2) = 0 : ZeichenDaten(73, 3) = -2 * NotenLinienAbstand * kf * vgF : ZeichenDaten(73, 4) = 0
        ZeichenDaten(74, 1) = 105 : ZeichenDaten(74, 2) = 60 : ZeichenDaten(74, 3) = 2 * NotenLinienAbstand * kf * vgF : ZeichenDaten(74, 4) = 1
        ZeichenDaten(75, 1) = 105 : ZeichenDaten(75, 2) = 60 : ZeichenDaten(75, 3) = -2 * NotenLinienAbstand * kf * vgF : ZeichenDaten(75, 4) = 0
        ZeichenDaten(76, 1) = 105 : ZeichenDaten(76, 2) = -60 : ZeichenDaten(76, 3) = -50 : ZeichenDaten(76, 4) = 2
        ZeichenDaten(77, 1) = 105 : ZeichenDaten(77, 2) = -60 : ZeichenDaten(77, 3) = -90 : ZeichenDaten(77, 4) = 0
        ZeichenDaten(78, 1) = 105 : ZeichenDaten(78, 2) = -60 : ZeichenDaten(78, 3) = 50 : ZeichenDaten(78, 4) = 2
        ZeichenDaten(79, 1) = 0 : ZeichenDaten(79, 2) = -60 : ZeichenDaten(79, 3) = 90 : ZeichenDaten(79, 4) = 0

        ' 118
        ZeichenDaten(80, 1) = 72 : ZeichenDaten(80, 2) = 120 : ZeichenDaten(80, 3) = 140 : ZeichenDaten(80, 4) = 1

        ' 119 Triolenbogen oben
        ZeichenDaten(81, 1) = 111 : ZeichenDaten(81, 2) = 140 : ZeichenDaten(81, 3) = 150 : ZeichenDaten(81, 4) = 2
        ' Groups 119, 120 and 121 and the later Stoppuhr group each hold one row at x 140, y 150,
        ' mode 2 and a type-0 row at x 100, y 140, mode 2. Only the first row's type code differs:
        ' 111, 112, 113 and 114.
        ZeichenDaten(82, 1) = 0 : ZeichenDaten(82, 2) = 100 : ZeichenDaten(82, 3) = 140 : ZeichenDaten(82, 4) = 2

        ' 120 senkrechter Strich und Zahl unten, nur mehrere Noten hintereinander X=Texzeichenlänge
        ZeichenDaten(83, 1) = 112 : ZeichenDaten(83, 2) = 140 : ZeichenDaten(83, 3) = 150 : ZeichenDaten(83, 4) = 2
        ZeichenDaten(84, 1) = 0 : ZeichenDaten(84, 2) = 100 : ZeichenDaten(84, 3) = 140 : ZeichenDaten(84, 4) = 2

        ' 121 senkrechter Strich und Zahl unten, nur mehrere Noten hintereinander X=Texzeichenlänge, für Zuganzeige
        ZeichenDaten(85, 1) = 113 : ZeichenDaten(85, 2) = 140 : ZeichenDaten(85, 3) = 150 : ZeichenDaten(85, 4) = 2
        ZeichenDaten(86, 1) = 0 : ZeichenDaten(86, 2) = 100 : ZeichenDaten(86, 3) = 140 : ZeichenDaten(86, 4) = 2

        ' 122
        ZeichenDaten(87, 1) = 75 : ZeichenDaten(87, 2) = 120 : ZeichenDaten(87, 3) = 140 : ZeichenDaten(87, 4) = 1
        ' Rows 87 to 94 use the same x 120, y 140 and mode 1 as group 115, with consecutive type
        ' codes 75 to 82. There is no type-0 row after them.
        ZeichenDaten(88, 1) = 76 : ZeichenDaten(88, 2) = 120 : ZeichenDaten(88, 3) = 140 : ZeichenDaten(88, 4) = 1
        ZeichenDaten(89, 1) = 77 : ZeichenDaten(89, 2) = 120 : ZeichenDaten(89, 3) = 140 : ZeichenDaten(89, 4) = 1
        ZeichenDaten(90, 1) = 78 : ZeichenDaten(90, 2) = 120 : ZeichenDaten(90, 3) = 140 : ZeichenDaten(90, 4) = 1
        ZeichenDaten(91, 1) = 79 : ZeichenDaten(91, 2) = 120 : ZeichenDaten(91, 3) = 140 : ZeichenDaten(91, 4) = 1
        ZeichenDaten(92, 1) = 80 : ZeichenDaten(92, 2) = 120 : ZeichenDaten(92, 3) = 140 : ZeichenDaten(92, 4) = 1
        ZeichenDaten(93, 1) = 81 : ZeichenDaten(93, 2) = 120 : ZeichenDaten(93, 3) = 140 : ZeichenDaten(93, 4) = 1
        ZeichenDaten(94, 1) = 82 : ZeichenDaten(94, 2) = 120 : ZeichenDaten(94, 3) = 140 : ZeichenDaten(94, 4) = 1

        ' 123 zwei Pendelstriche und Zahl unten (Für Zugrichtung)
        ZeichenDaten(95, 1) = 106 : ZeichenDaten(95, 2) = -130 : ZeichenDaten(95, 3) = -40 : ZeichenDaten(95, 4) = 2
        ' Group 123 is symmetric about x 0, with x at -130, -50, 50, 130 and y at -40, 20, 20,
        ' -40. Only its last row switches to mode 0.
        ZeichenDaten(96, 1) = 106 : ZeichenDaten(96, 2) = -50 : ZeichenDaten(96, 3) = 20 : ZeichenDaten(96, 4) = 2
        ZeichenDaten(97, 1) = 106 : ZeichenDaten(97, 2) = 50 : ZeichenDaten(97, 3) = 20 : ZeichenDaten(97, 4) = 2
        ZeichenDaten(98, 1) = 106 : ZeichenDaten(98, 2) = 130 : ZeichenDaten(98, 3) = -40 : ZeichenDaten(98, 4) = 0

        ' 127 senkrechter Strich standardhöhe
        ZeichenDaten(99, 1) = 2 : ZeichenDaten(99, 2) = 0 : ZeichenDaten(99, 3) = -60 : ZeichenDaten(99, 4) = 1
        ZeichenDaten(100, 1) = 2 : ZeichenDaten(100, 2) = 100 : ZeichenDaten(100, 3) = -80 : ZeichenDaten(100, 4) = 1

        ' 128 senkrechter Strich nach oben (Akkorde mit Klammern)
        ZeichenDaten(101, 1) = 2 : ZeichenDaten(101, 2) = -60 : ZeichenDaten(101, 3) = 200 : ZeichenDaten(101, 4) = 0
        ZeichenDaten(102, 1) = 2 : ZeichenDaten(102, 2) = -50 : ZeichenDaten(102, 3) = 70 : ZeichenDaten(102, 4) = 1

        ' 129 Punkt klein für Akkorde
        ZeichenDaten(103, 1) = 0 : ZeichenDaten(103, 2) = 10 : ZeichenDaten(103, 3) = 50 : ZeichenDaten(103, 4) = 0

        ' 130 Hauptkopf normal und schwarz
        ZeichenDaten(104, 1) = 56 : ZeichenDaten(104, 2) = 100 : ZeichenDaten(104, 3) = 130 : ZeichenDaten(104, 4) = 0
        ' Leer
        ZeichenDaten(105, 1) = 0 : ZeichenDaten(105, 2) = 120 : ZeichenDaten(105, 3) = 0 : ZeichenDaten(105, 4) = 0

        ' 131 Wiederholung ||:
        ZeichenDaten(106, 1) = 121 : ZeichenDaten(106, 2) = 0 : ZeichenDaten(106, 3) = 110 : ZeichenDaten(106, 4) = 2
        ' Rows 106 to 110 and rows 111 to 115 hold the same x, y and mode values, differing only
        ' in the type code (121 versus 122). In both groups the type-0 row is fourth and is
        ' followed by a fifth row that again carries the group's type.
        ZeichenDaten(107, 1) = 121 : ZeichenDaten(107, 2) = 0 : ZeichenDaten(107, 3) = -120 : ZeichenDaten(107, 4) = 2
        ZeichenDaten(108, 1) = 121 : ZeichenDaten(108, 2) = 400 : ZeichenDaten(108, 3) = -120 : ZeichenDaten(108, 4) = 2
        ZeichenDaten(109, 1) = 0 : ZeichenDaten(109, 2) = 400 : ZeichenDaten(109, 3) = -120 : ZeichenDaten(109, 4) = 0
        ZeichenDaten(110, 1) = 121 : ZeichenDaten(110, 2) = 10 : ZeichenDaten(110, 3) = -120 : ZeichenDaten(110, 4) = 0
        ' Ende ||:
        ZeichenDaten(111, 1) = 122 : ZeichenDaten(111, 2) = 0 : ZeichenDaten(111, 3) = 110 : ZeichenDaten(111, 4) = 2
        ZeichenDaten(112, 1) = 122 : ZeichenDaten(112, 2) = 0 : ZeichenDaten(112, 3) = -120 : ZeichenDaten(112, 4) = 2
        ZeichenDaten(113, 1) = 122 : ZeichenDaten(113, 2) = 400 : ZeichenDaten(113, 3) = -120 : ZeichenDaten(113, 4) = 2
        ZeichenDaten(114, 1) = 0 : ZeichenDaten(114, 2) = 400 : ZeichenDaten(114, 3) = -120 : ZeichenDaten(114, 4) = 0
        ZeichenDaten(115, 1) = 122 : ZeichenDaten(115, 2) = 10 : ZeichenDaten(115, 3) = -120 : ZeichenDaten(115, 4) = 0

        'Viertelnote ohne Hals und Kopf
        ZeichenDaten(116, 1) = 51 : ZeichenDaten(116, 2) = 90 : ZeichenDaten(116, 3) = 130 : ZeichenDaten(116, 4) = 0

        ' senkrechter Strich und Zahl unten, nur mehrere Noten hintereinander X=Texzeichenlänge für Stoppuhr
        ZeichenDaten(117, 1) = 114 : ZeichenDaten(117, 2) = 140 : ZeichenDaten(117, 3) = 150 : ZeichenDaten(117, 4) = 2
        ZeichenDaten(118, 1) = 0 : ZeichenDaten(118, 2) = 100 : ZeichenDaten(118, 3) = 140 : ZeichenDaten(118, 4) = 2

        ' Zuganzeige für andere Hauptteile Y senkrechter Strich
        ZeichenDaten(119, 1) = 119 : ZeichenDaten(119, 2) = -200 : ZeichenDaten(119, 3) = 40 : ZeichenDaten(119, 4) = 1
        ' The Zuganzeige Y group is symmetric in x from -200 to 200. Its y falls from 40 at both
        ' ends to -110 in the middle, and its modes run 1, 2, 3, 2, 1, 0. After its type-0 row,
        ' one more type-119 row follows at x 20, y 20.
        ZeichenDaten(120, 1) = 119 : ZeichenDaten(120, 2) = -130 : ZeichenDaten(120, 3) = -60 : ZeichenDaten(120, 4) = 2
        ZeichenDaten(121, 1) = 119 : ZeichenDaten(121, 2) = -50 : ZeichenDaten(121, 3) = -110 : ZeichenDaten(121, 4) = 3
        ZeichenDaten(122, 1) = 119 : ZeichenDaten(122, 2) = 50 : ZeichenDaten(122, 3) = -110 : ZeichenDaten(122, 4) = 2
        ZeichenDaten(123, 1) = 119 : ZeichenDaten(123, 2) = 130 : ZeichenDaten(123, 3) = -60 : ZeichenDaten(123, 4) = 1
        ZeichenDaten(124, 1) = 119 : ZeichenDaten(124, 2) = 200 : ZeichenDaten(124, 3) = 40 : ZeichenDaten(124, 4) = 0
        ZeichenDaten(125, 1) = 0 : ZeichenDaten(125, 2) = 200 : ZeichenDaten(125, 3) = 40 : ZeichenDaten(125, 4) = 0
        ZeichenDaten(126, 1) = 119 : ZeichenDaten(126, 2) = 20 : ZeichenDaten(126, 3) = 20 : ZeichenDaten(126, 4) = 2

        ' Zuganzeige für andere Hauptteile X je nach Typ senkrecht oder waagerecht
        ZeichenDaten(127, 1) = 116 : ZeichenDaten(127, 2) = -100 : ZeichenDaten(127, 3) = -150 : ZeichenDaten(127, 4) = 0
        ' Each of these four rows is a single record with mode 0 and its own type code: 116, 117,
        ' 118 and 120. None of them is a type-0 row, and code 119 is skipped because the group
        ' above uses it.
        ZeichenDaten(128, 1) = 117 : ZeichenDaten(128, 2) = -200 : ZeichenDaten(128, 3) = -140 : ZeichenDaten(128, 4) = 0
        ZeichenDaten(129, 1) = 118 : ZeichenDaten(129, 2) = -80 : ZeichenDaten(129, 3) = -140 : ZeichenDaten(129, 4) = 0
        ZeichenDaten(130, 1) = 120 : ZeichenDaten(130, 2) = -200 : ZeichenDaten(130, 3) = -140 : ZeichenDaten(130, 4) = 0

        ' Haltebogen oben
        ZeichenDaten(131, 1) = 107 : ZeichenDaten(131, 2) = -140 : ZeichenDaten(131, 3) = -40 : ZeichenDaten(131, 4) = 2
        ' The two Haltebogen oben rows mirror the last two rows of the lower group in x: -140/-40
        ' and -90/0 against 140/-40 and 90/0. All eight rows use type 107, and their modes
        ' alternate 2 and 0 throughout.
        ZeichenDaten(132, 1) = 107 : ZeichenDaten(132, 2) = -90 : ZeichenDaten(132, 3) = 0 : ZeichenDaten(132, 4) = 0
        ' Haltebogen unten
        ZeichenDaten(133, 1) = 107 : ZeichenDaten(133, 2) = -60 : ZeichenDaten(133, 3) = 20 : ZeichenDaten(133, 4) = 2
        ZeichenDaten(134, 1) = 107 : ZeichenDaten(134, 2) = -20 : ZeichenDaten(134, 3) = 20 : ZeichenDaten(134, 4) = 0
        ZeichenDaten(135, 1) = 107 : ZeichenDaten(135, 2) = 20 : ZeichenDaten(135, 3) = 20 : ZeichenDaten(135, 4) = 2
        ZeichenDaten(136, 1) = 107 : ZeichenDaten(136, 2) = 60 : ZeichenDaten(136, 3) = 20 : ZeichenDaten(136, 4) = 0
        ZeichenDaten(137, 1) = 107 : ZeichenDaten(137, 2) = 90 : ZeichenDaten(137, 3) = 0 : ZeichenDaten(137, 4) = 2
        ZeichenDaten(138, 1) = 107 : ZeichenDaten(138, 2) = 140 : ZeichenDaten(138, 3) = -40 : ZeichenDaten(138, 4) = 0

        ' letzter Satz
        ZeichenDatenMax = 138

        'Korrekturfaktor kf
        For i = 1 To ZeichenDatenMax
            ' The division runs in place and only over columns 2 and 3, so the type and mode
            ' columns keep their literal values. With kf 2, row 2 goes from x 50, y -100 to x 25,
            ' y -50. With kf 1 the literals stay unchanged.
            ZeichenDaten(i, 2) = ZeichenDaten(i, 2) / kf
            ZeichenDaten(i, 3) = ZeichenDaten(i, 3) / kf
        Next

    End Sub

End Module
