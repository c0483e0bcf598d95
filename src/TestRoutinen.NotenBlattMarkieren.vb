' Draws diagnostic overlays on ZitherScanner's PictureBox1 for recognition results held in shared
' arrays: found symbols, bar lines, ties, text fields and chord data. Each found symbol's name
' selects a color, a marker shape and a short label. Checkboxes on ZitherScanner decide, per
' category, whether markers, circles, labels or bounding frames appear. Image coordinates are
' mapped onto the box by subtracting an offset (zero in the original and ×1 views) and multiplying
' by Lupe. One pen is recolored before each use, and the pens, fonts and Graphics created at the
' start are disposed at the end.
Option Strict Off
Option Explicit On
Imports Microsoft.VisualBasic.ControlChars
Imports Microsoft.Win32

Partial Module TestRoutinen
    ''' <summary>
    ''' Reads module-level results (MusterGefunden*, HalsArray, PunktArray, TaktStrich, BindeBogen,
    ''' Textfelder, Akkord*) that must be filled before the call. Each loop runs from 1 to its Max
    ''' count, so a count of zero skips that layer. Symbols are drawn first, then bar lines, ties,
    ''' text fields and chords, so later layers paint over earlier ones.
    ''' </summary>
    Public Sub NotenBlattMarkieren()
        Dim A, DeltaY, Radius, HalbRadius As Integer
        Dim RahmenDeltaX, RahmenDeltaY As Integer
        Dim Text, Text2 As String
        Dim Graph As Graphics
        Dim Blau As Pen
        Dim Pinsel As Pen
        Dim Türkis As Pen
        Dim Zeichenumriss As Brush
        Dim ArialF7Rot As Font
        Dim ArialF14Fett As Font
        Dim ArialF9Rot As Font
        Dim TaktartRadius As Integer
        ' HintergrundFarbe and Rasterbreite hold the X and Y offsets that are subtracted from
        ' image coordinates before scaling.
        Dim HintergrundFarbe, Rasterbreite As Integer
        Dim Bohrkreismitte As Integer
        Dim Feldhöhe As Integer
        Dim Feldbreite As Integer

        ' Text keeps its value between iterations, and only the time-signature branch sets it.
        ' Every handled time-signature name has five or six characters, so one of the two Mid
        ' calls there always assigns it.
        Text = "" : Text2 = ""

        ' CreateGraphics paints straight onto the control surface, so the marks last only until
        ' PictureBox1 next repaints.
        Graph = ZitherScanner.PictureBox1.CreateGraphics
        ' Blau is the one pen shared by almost every marker. Each branch sets its Color (and in
        ' places its Width) before drawing, so the order of those assignments decides the color of
        ' each shape.
        Blau = New Pen(Color.DarkViolet)
        ' Türkis draws the per-symbol frames and is later reused, recolored, for chord frames.
        Türkis = New Pen(Color.Turquoise)
        ' Zeichenumriss is the shared red brush from Brushes, used for all labels; it is not
        ' created here and is not disposed at the end.
        Zeichenumriss = Brushes.Red
        Pinsel = New Pen(Color.GreenYellow)
        ' ArialF7Rot may later be replaced by one of the other two fonts, which is why the final
        ' disposal checks which font it refers to.
        ArialF7Rot = New Font("Arial", 8)
        ArialF14Fett = New Font("Arial", 14, FontStyle.Bold)
        ArialF9Rot = New Font("Arial", 9)
        ' In the original and ×1 views no offset applies; otherwise BildOffsetX and BildOffsetY
        ' shift coordinates. Example: x 250 with offset 200 and Lupe 3 lands at (250 - 200) * 3 =
        ' 150 on the box.
        If ZitherScanner.optLupeOriginal.Checked = True Or
            ZitherScanner.optLupeMal1.Checked = True Then
            HintergrundFarbe = 0
            Rasterbreite = 0
        Else
            HintergrundFarbe = BildOffsetX
            Rasterbreite = BildOffsetY
        End If

        ' Marker size scales with Lupe: with Lupe 1, Radius is 14 and HalbRadius 7; with Lupe 3
        ' they are 42 and 21.
        Radius = 14 * Lupe
        HalbRadius = Radius / 2

        'Zu lokalisierende Zeichen werden markiert 
        For A = 1 To MusterGefundenMax
            ' The recognized name chooses the category. Names not listed in any Case draw nothing
            ' here but still get the turquoise frame below.
            Select Case MusterGefundenName(A)
                ' Note heads, thirds and seconds share one branch. It draws a red cross at column
                ' 15's Y, a light-green cross at column 2's Y on the same X, and then optional
                ' labels, stem markers and dot markers.
                Case "NoteGanz", "NoteGanzDel", "NoteVoll", "NoteVollDel", "NoteLeer", "NoteLeerDel",
                    "TerzVoll", "TerzLeer", "NoteLeerHalb", "NoteLeerHalbOk", "NoteGanzHalb", "NoteGanzHalbOk",
                    "TerzGanz", "SekundeVoll", "SekundeVollHo", "SekundeLeer", "SekundeLeerHo"
                    ' The label is built whenever chbNotenMarkieren is on, even when
                    ' ckbBeschriftung is off and the label is never drawn.
                    If ZitherScanner.chbNotenMarkieren.Checked = True Then
                        Blau.Color = Color.Red
                        ' Seconds take the first letter plus the eighth character, the one right
                        ' after "Sekunde": "SekundeVoll" gives "SV", and "SekundeLeerHo" gives
                        ' "SL" plus "o", so "SLo".
                        If MusterGefundenName(A) = "SekundeVoll" Or
                            MusterGefundenName(A) = "SekundeVollHo" Or
                            MusterGefundenName(A) = "SekundeLeer" Or
                           MusterGefundenName(A) = "SekundeLeerHo" Then
                            If MusterGefundenName(A) = "SekundeVoll" Or
                             MusterGefundenName(A) = "SekundeLeer" Then
                                Text2 = Mid(MusterGefundenName(A), 1, 1) & Mid(MusterGefundenName(A), 8, 1)
                            Else
                                Text2 = Mid(MusterGefundenName(A), 1, 1) & Mid(MusterGefundenName(A), 8, 1) & "o"
                            End If
                        Else
                            ' Other names take characters 1 and 5: "NoteVoll" gives "NV",
                            ' "TerzLeer" gives "TL", and "NoteGanzDel" gives "NG" before the
                            ' suffix below.
                            Text2 = Mid(MusterGefundenName(A), 1, 1) & Mid(MusterGefundenName(A), 5, 1)
                        End If
                        ' The Del suffix turns "NG" into "NGd". The Halb names replace the generic
                        ' letters (which would be "NL" or "NG") with fixed labels so they differ
                        ' from plain notes.
                        Select Case MusterGefundenName(A)
                            Case "NoteGanzDel", "NoteVollDel", "NoteLeerDel",
                                    "TerzVollDel", "TerzLeerDel"
                                Text2 = Text2 & "d"
                            Case "NoteLeerHalb"
                                Text2 = "NLH"
                            Case "NoteLeerHalbOk"
                                Text2 = "NLHok"
                            Case "NoteGanzHalb"
                                Text2 = "NGH"
                            Case "NoteGanzHalbOk"
                                Text2 = "NGHok"
                        End Select

                        ' ckbOhneMarkierung suppresses every shape in this branch while still
                        ' letting the labels below be drawn.
                        If ZitherScanner.ckbOhneMarkierung.Checked = False Then
                            ' The circle's bounding box starts at the center minus Radius and
                            ' spans 2*Radius, so it centers on the point; with Lupe 1 it is 28
                            ' pixels across.
                            If ZitherScanner.ckbKreise.Checked Then
                                Graph.DrawEllipse(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - Radius,
                                    (MusterGefundenPosition(A, 15) - Rasterbreite) * Lupe - Radius, 2 * Radius, 2 * Radius)
                            End If
                            ' Two diagonals through (x, column 15 Y), each running from
                            ' -HalbRadius to +HalbRadius, form an X; with Lupe 1 each arm reaches
                            ' 7 pixels to either side.
                            Graph.DrawLine(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - HalbRadius,
                                (MusterGefundenPosition(A, 15) - Rasterbreite) * Lupe - HalbRadius,
                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + HalbRadius,
                                    (MusterGefundenPosition(A, 15) - Rasterbreite) * Lupe + HalbRadius)
                            Graph.DrawLine(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + HalbRadius,
                                (MusterGefundenPosition(A, 15) - Rasterbreite) * Lupe - HalbRadius,
                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - HalbRadius,
                                    (MusterGefundenPosition(A, 15) - Rasterbreite) * Lupe + HalbRadius)

                            '   Match Horizontalen to Linien 
                            Blau.Color = Color.LightGreen
                            ' The same X again in light green at column 2's Y, so the vertical gap
                            ' between the two crosses shows how far the two Y values differ.
                            Graph.DrawLine(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - HalbRadius,
                                (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe - HalbRadius,
                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + HalbRadius,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + HalbRadius)
                            Graph.DrawLine(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + HalbRadius,
                                (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe - HalbRadius,
                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - HalbRadius,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + HalbRadius)
                        End If

                        If ZitherScanner.ckbBeschriftung.Checked = True Then
                            If ZitherScanner.ckbKreise.Checked Then
                                ' The label sits a quarter radius below column 2's Y and to the
                                ' right of the point. It is Radius/2 to the right with circles on
                                ' and Radius/4 without; with Lupe 1 that is 7 or 3.5 pixels.
                                Graph.DrawString(Text2, ArialF9Rot, Zeichenumriss, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + Radius / 2,
                                        (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + Radius / 4)
                            Else
                                Graph.DrawString(Text2, ArialF9Rot, Zeichenumriss, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + Radius / 4,
                                        (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + Radius / 4)
                            End If
                        End If
                    End If

                    ' Stem and dot markers do not depend on chbNotenMarkieren, but their number
                    ' labels further down also require it.
                    If ZitherScanner.chbHalsMarkieren.Checked = True Then
                        ' A positive column 1 marks a stem: small circles of radius DeltaY go at X
                        ' column 1 with Y columns 2 and 4. With Lupe 1, DeltaY is 14/3 rounded to
                        ' 5 when stored. A positive column 5 adds a second pair from X column 5
                        ' with Y columns 6 and 7.
                        If HalsArray(A, 1) > 0 Then
                            DeltaY = Radius / 3
                            Blau.Color = Color.Blue
                            If ZitherScanner.ckbOhneMarkierung.Checked = False Then
                                Graph.DrawEllipse(Blau, (HalsArray(A, 1) - HintergrundFarbe) * Lupe - DeltaY,
                                    (HalsArray(A, 2) - Rasterbreite) * Lupe - DeltaY, 2 * DeltaY, 2 * DeltaY)
                                Graph.DrawEllipse(Blau, (HalsArray(A, 1) - HintergrundFarbe) * Lupe - DeltaY,
                                    (HalsArray(A, 4) - Rasterbreite) * Lupe - DeltaY, 2 * DeltaY, 2 * DeltaY)
                                If HalsArray(A, 5) > 0 Then
                                    Graph.DrawEllipse(Blau, (HalsArray(A, 5) - HintergrundFarbe) * Lupe - DeltaY,
                                        (HalsArray(A, 6) - Rasterbreite) * Lupe - DeltaY, 2 * DeltaY, 2 * DeltaY)
                                    Graph.DrawEllipse(Blau, (HalsArray(A, 5) - HintergrundFarbe) * Lupe - DeltaY,
                                        (HalsArray(A, 7) - Rasterbreite) * Lupe - DeltaY, 2 * DeltaY, 2 * DeltaY)
                                End If
                            End If
                            ' Columns 3 and 9 are printed as numbers at the same spot: three image
                            ' pixels below the note's column 2 Y, raised by half a radius, and
                            ' right of the point.
                            If HalsArray(A, 3) <> 0 Then
                                If ZitherScanner.ckbBeschriftung.Checked = True Then
                                    If ZitherScanner.chbNotenMarkieren.Checked = True Then
                                        If ZitherScanner.ckbKreise.Checked Then
                                            Graph.DrawString(HalsArray(A, 3), ArialF9Rot, Zeichenumriss,
                                                (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + Radius,
                                                (MusterGefundenPosition(A, 2) + 3 - Rasterbreite) * Lupe - Radius / 2)
                                        Else
                                            Graph.DrawString(HalsArray(A, 3), ArialF9Rot, Zeichenumriss,
                                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + Radius / 2,
                                                (MusterGefundenPosition(A, 2) + 3 - Rasterbreite) * Lupe - Radius / 2)
                                        End If
                                    End If
                                End If
                            End If
                            If HalsArray(A, 9) <> 0 Then
                                If ZitherScanner.ckbBeschriftung.Checked = True Then
                                    If ZitherScanner.chbNotenMarkieren.Checked = True Then
                                        If ZitherScanner.ckbKreise.Checked Then
                                            Graph.DrawString(HalsArray(A, 9), ArialF9Rot, Zeichenumriss,
                                                (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + Radius,
                                                (MusterGefundenPosition(A, 2) + 3 - Rasterbreite) * Lupe - Radius / 2)
                                        Else
                                            Graph.DrawString(HalsArray(A, 9), ArialF9Rot, Zeichenumriss,
                                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + Radius / 2,
                                                (MusterGefundenPosition(A, 2) + 3 - Rasterbreite) * Lupe - Radius / 2)
                                        End If
                                    End If
                                End If
                            End If
                        End If

                        ' A positive PunktArray column 1 draws a flat oval twice as wide as high
                        ' (4*DeltaY by 2*DeltaY), centered on the dot position.
                        If PunktArray(A, 1) > 0 Then
                            DeltaY = Radius / 3
                            Blau.Color = Color.Blue
                            If ZitherScanner.ckbOhneMarkierung.Checked = False Then _
                                Graph.DrawEllipse(Blau, (PunktArray(A, 1) - HintergrundFarbe) * Lupe - 2 * DeltaY,
                                    (PunktArray(A, 2) - Rasterbreite) * Lupe - DeltaY, 4 * DeltaY, 2 * DeltaY)
                        End If
                    End If

                ' Pauses and triplets get one green cross at column 2's Y only, whereas notes also
                ' use column 15.
                Case "PauseGanz", "PauseViertel", "PauseAchtel", "PauseAchtelDel", "Triole"
                    If ZitherScanner.chbPausenMarkieren.Checked = True Then
                        Blau.Color = Color.MediumSeaGreen
                        If ZitherScanner.ckbOhneMarkierung.Checked = False Then
                            If ZitherScanner.ckbKreise.Checked Then
                                Graph.DrawEllipse(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - Radius,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe - Radius, 2 * Radius, 2 * Radius)
                            End If
                            Graph.DrawLine(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - HalbRadius,
                                (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe - HalbRadius,
                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + HalbRadius,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + HalbRadius)
                            Graph.DrawLine(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + HalbRadius,
                                (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe - HalbRadius,
                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - HalbRadius,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + HalbRadius)
                        End If

                        ' Triole is labelled "3". Pauses take "P" plus the sixth character:
                        ' "PauseGanz" gives "PG", "PauseViertel" gives "PV", and "PauseAchtelDel"
                        ' gives "PAd".
                        If MusterGefundenName(A) = "Triole" Then
                            Text2 = "3"
                        Else
                            Text2 = "P" & Mid(MusterGefundenName(A), 6, 1)
                        End If

                        If MusterGefundenName(A) = "PauseAchtelDel" Then
                            Text2 = Text2 & "d"
                        End If

                        If ZitherScanner.ckbBeschriftung.Checked = True Then
                            If ZitherScanner.ckbKreise.Checked Then
                                ' Pause labels keep the point's Y and sit Radius to the right when
                                ' circles are shown, otherwise Radius/2.
                                Graph.DrawString(Text2, ArialF9Rot, Zeichenumriss, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + Radius,
                                        (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe)
                            Else
                                Graph.DrawString(Text2, ArialF9Rot, Zeichenumriss, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + Radius / 2,
                                        (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe)
                            End If
                        End If

                    End If


                ' Key-signature accidentals use the same two-cross layout as notes, first in
                ' orange and then in light green.
                Case "VorzKreuzTA", "VorzbTA"
                    If ZitherScanner.chbTonartMarkieren.Checked = True Then
                        Blau.Color = Color.Orange
                        If ZitherScanner.ckbOhneMarkierung.Checked = False Then
                            If ZitherScanner.ckbKreise.Checked Then
                                Graph.DrawEllipse(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - Radius,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe - Radius, 2 * Radius, 2 * Radius)
                            End If
                            Graph.DrawLine(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - HalbRadius,
                                (MusterGefundenPosition(A, 15) - Rasterbreite) * Lupe - HalbRadius,
                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + HalbRadius,
                                    (MusterGefundenPosition(A, 15) - Rasterbreite) * Lupe + HalbRadius)
                            Graph.DrawLine(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + HalbRadius,
                                (MusterGefundenPosition(A, 15) - Rasterbreite) * Lupe - HalbRadius,
                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - HalbRadius,
                                    (MusterGefundenPosition(A, 15) - Rasterbreite) * Lupe + HalbRadius)

                            '   Match Horizontalen to Linien 
                            Blau.Color = Color.LightGreen
                            Graph.DrawLine(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - HalbRadius,
                                (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe - HalbRadius,
                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + HalbRadius,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + HalbRadius)
                            Graph.DrawLine(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + HalbRadius,
                                (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe - HalbRadius,
                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - HalbRadius,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + HalbRadius)
                        End If
                        ' Column 5 selects the label form. A positive value gives "VT" plus the
                        ' fifth character ("VorzKreuzTA" becomes "VTK", "VorzbTA" becomes "VTb");
                        ' otherwise a slash is inserted, as in "VT/K".
                        If MusterGefundenPosition(A, 5) > 0 Then
                            Text2 = "VT" & Mid(MusterGefundenName(A), 5, 1)
                        Else
                            Text2 = "VT/" & Mid(MusterGefundenName(A), 5, 1)
                        End If

                        If ZitherScanner.ckbBeschriftung.Checked = True Then
                            ' These labels go left of and below the point, unlike note labels,
                            ' which go to the right.
                            Graph.DrawString(Text2, ArialF9Rot, Zeichenumriss, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - Radius / 2,
                                (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + Radius / 2)
                        End If
                    End If


                ' Accidentals inside the music use the same layout in blue and are labelled "V"
                ' plus the fifth character: "VK", "Vb" or "VA".
                Case "VorzKreuz", "Vorzb", "VorzAufl"
                    If ZitherScanner.chbVorzeichenMarkieren.Checked = True Then
                        Blau.Color = Color.Blue
                        If ZitherScanner.ckbOhneMarkierung.Checked = False Then
                            If ZitherScanner.ckbKreise.Checked Then
                                Graph.DrawEllipse(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - Radius,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe - Radius, 2 * Radius, 2 * Radius)
                            End If
                            Graph.DrawLine(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - HalbRadius,
                                (MusterGefundenPosition(A, 15) - Rasterbreite) * Lupe - HalbRadius,
                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + HalbRadius,
                                    (MusterGefundenPosition(A, 15) - Rasterbreite) * Lupe + HalbRadius)
                            Graph.DrawLine(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + HalbRadius,
                                (MusterGefundenPosition(A, 15) - Rasterbreite) * Lupe - HalbRadius,
                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - HalbRadius,
                                    (MusterGefundenPosition(A, 15) - Rasterbreite) * Lupe + HalbRadius)

                            '   Match Horizontalen to Linien 
                            Blau.Color = Color.LightGreen
                            Graph.DrawLine(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - HalbRadius,
                                (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe - HalbRadius,
                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + HalbRadius,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + HalbRadius)
                            Graph.DrawLine(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + HalbRadius,
                                (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe - HalbRadius,
                                 (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - HalbRadius,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + HalbRadius)
                        End If
                        Text2 = "V" & Mid(MusterGefundenName(A), 5, 1)

                        If ZitherScanner.ckbBeschriftung.Checked = True Then
                            Graph.DrawString(Text2, ArialF9Rot, Zeichenumriss, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - Radius / 2,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + Radius / 2)
                        End If
                    End If
                ' Time signatures get a tall ellipse, 2*Radius wide and 4*Radius high, centered on
                ' the point, with the label 2*Radius below it.
                Case "Takt24", "Takt34", "Takt44", "Takt64", "Takt38", "Takt68", "Takt98",
                    "TaktC", "TaktCI", "Takt22", "Takt32"

                    If ZitherScanner.chbTaktartMarkieren.Checked = True Then
                        Blau.Color = Color.Pink
                        TaktartRadius = Radius

                        If ZitherScanner.ckbOhneMarkierung.Checked = False Then
                            Graph.DrawEllipse(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - Radius,
                                       (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe - 2 * Radius, 2 * Radius, 4 * Radius)
                        End If
                        ' The label is the part after "Takt": "TaktC" gives "C", "Takt68" gives
                        ' "68" and "TaktCI" gives "CI".
                        If Len(MusterGefundenName(A)) = 5 Then Text = Mid(MusterGefundenName(A), 5, 1)
                        If Len(MusterGefundenName(A)) = 6 Then Text = Mid(MusterGefundenName(A), 5, 2)
                        If ZitherScanner.ckbBeschriftung.Checked = True Then
                            Graph.DrawString(Text, ArialF9Rot, Zeichenumriss, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - Radius / 2,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + 2 * Radius)
                        End If
                    End If

                ' Clefs share chbDivZeichenMarkieren with ties and use the same tall orange
                ' ellipse as time signatures, labelled "VS" or "BS".
                Case "ViolinSchlüssel"
                    If ZitherScanner.chbDivZeichenMarkieren.Checked = True Then
                        Blau.Color = Color.Orange
                        If ZitherScanner.ckbOhneMarkierung.Checked = False Then _
                            Graph.DrawEllipse(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - Radius,
                                        (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe - 2 * Radius, 2 * Radius, 4 * Radius)
                        Text2 = "VS"
                        If ZitherScanner.ckbBeschriftung.Checked = True Then Graph.DrawString(Text2, ArialF9Rot, Zeichenumriss,
                                    (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + Radius / 3,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + 2 * Radius)
                    End If

                Case "BassSchlüssel"
                    If ZitherScanner.chbDivZeichenMarkieren.Checked = True Then
                        Blau.Color = Color.Orange
                        If ZitherScanner.ckbOhneMarkierung.Checked = False Then _
                            Graph.DrawEllipse(Blau, (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe - Radius,
                                        (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe - 2 * Radius, 2 * Radius, 4 * Radius)
                        Text2 = "BS"
                        If ZitherScanner.ckbBeschriftung.Checked = True Then Graph.DrawString(Text2, ArialF9Rot, Zeichenumriss,
                                    (MusterGefundenPosition(A, 1) - HintergrundFarbe) * Lupe + Radius / 2,
                                    (MusterGefundenPosition(A, 2) - Rasterbreite) * Lupe + 2 * Radius)
                    End If
            End Select

            ' A frame is drawn for every found symbol, whatever its name. Columns 11 and 12 give
            ' the left and right X, and columns 13 and 14 the top and bottom Y. Example: left 40,
            ' right 55 and Lupe 2 give a width of 30.
            If ZitherScanner.ckbRahmen.Checked Then
                RahmenDeltaX = (MusterGefundenPosition(A, 12) - MusterGefundenPosition(A, 11)) * Lupe
                RahmenDeltaY = (MusterGefundenPosition(A, 14) - MusterGefundenPosition(A, 13)) * Lupe
                Graph.DrawRectangle(Türkis, (MusterGefundenPosition(A, 11) - HintergrundFarbe) * Lupe,
                                    (MusterGefundenPosition(A, 13) - Rasterbreite) * Lupe, RahmenDeltaX, RahmenDeltaY)
            End If
        Next A

        'Taktstriche lokalisieren 
        For A = 1 To TaktStrichMax
            ' A bar line is marked only where column 4 is positive, and that value is printed
            ' after "T".
            If ZitherScanner.chbTaktStrichMarkieren.Checked = True Then
                If TaktStrich(A, 4) > 0 Then
                    DeltaY = Radius / 3
                    Blau.Color = Color.Red
                    If ZitherScanner.ckbOhneMarkierung.Checked = False Then
                        Graph.DrawEllipse(Blau, (TaktStrich(A, 1) - HintergrundFarbe) * Lupe - DeltaY,
                                (TaktStrich(A, 2) - Rasterbreite) * Lupe - DeltaY, 2 * DeltaY, 2 * DeltaY)
                    End If
                    If ZitherScanner.ckbBeschriftung.Checked = True Then
                        Graph.DrawString("T" & TaktStrich(A, 4), ArialF9Rot, Zeichenumriss,
                                   (TaktStrich(A, 1) - HintergrundFarbe) * Lupe + DeltaY,
                                    (TaktStrich(A, 2) - Rasterbreite) * Lupe)
                        ' "Wz" appears only when column 10 is positive and column 4 is below 4. It
                        ' is drawn 10 image pixels left of and 35 above the bar-line point.
                        If TaktStrich(A, 10) > 0 And TaktStrich(A, 4) < 4 Then
                            Graph.DrawString("Wz", ArialF9Rot, Zeichenumriss, (TaktStrich(A, 1) - HintergrundFarbe - 10) * Lupe, (TaktStrich(A, 2) - Rasterbreite - 35) * Lupe)
                        End If
                        ' A column 11 value of 121 or 122 adds "S1" or "S2" 50 image pixels above
                        ' the point, 15 pixels higher than "Wz".
                        If TaktStrich(A, 11) = 121 Then
                            Graph.DrawString("S1", ArialF9Rot, Zeichenumriss, (TaktStrich(A, 1) - HintergrundFarbe - 10) * Lupe, (TaktStrich(A, 2) - Rasterbreite - 50) * Lupe)
                        End If
                        If TaktStrich(A, 11) = 122 Then
                            Graph.DrawString("S2", ArialF9Rot, Zeichenumriss, (TaktStrich(A, 1) - HintergrundFarbe - 10) * Lupe, (TaktStrich(A, 2) - Rasterbreite - 50) * Lupe)
                        End If
                    End If
                End If
            End If
        Next A

        'Bindebogen in den Noten markieren
        For A = 1 To BindeBogenMax
            If ZitherScanner.chbDivZeichenMarkieren.Checked = True Then
                DeltaY = Radius / 3
                Blau.Color = Color.Orange
                If ZitherScanner.ckbOhneMarkierung.Checked = False Then
                    ' A tie is an orange rectangle from (column 1, column 2) with width column 6
                    ' and height column 7, all scaled by Lupe.
                    Graph.DrawRectangle(Blau, (BindeBogen(A, 1) - HintergrundFarbe) * Lupe,
                                (BindeBogen(A, 2) - Rasterbreite) * Lupe, BindeBogen(A, 6) * Lupe, BindeBogen(A, 7) * Lupe)
                End If
                If ZitherScanner.ckbBeschriftung.Checked = True Then
                    ' The label "B" plus column 3 sits at the rectangle's right edge, three image
                    ' pixels above its top.
                    Graph.DrawString("B" & BindeBogen(A, 3), ArialF9Rot, Zeichenumriss,
                                   (BindeBogen(A, 1) + BindeBogen(A, 6) - HintergrundFarbe) * Lupe, (BindeBogen(A, 2) - Rasterbreite - 3) * Lupe)
                End If
            End If
        Next A

        'Textfelder markieren
        If ZitherScanner.ckbTextFelderMarkieren.Checked Then
            ' The original 8-point font is disposed, and ArialF7Rot then refers to one of the
            ' other two fonts for the rest of the routine.
            ArialF7Rot.Dispose()
            ' Above Lupe 2 the field numbers use bold 14-point text and the frames a 2-pixel pen;
            ' otherwise they use 9-point text and 1 pixel.
            If Lupe > 2 Then
                ArialF7Rot = ArialF14Fett
                Pinsel.Width = 2
            Else
                ArialF7Rot = ArialF9Rot
                Pinsel.Width = 1
            End If
            For A = 1 To TextFelderMax
                ' Width and height come from Textfelder columns 1 and 2 (left and right) and
                ' columns 3 and 4 (top and bottom), scaled by Lupe.
                Feldbreite = (Textfelder(A, 2) - Textfelder(A, 1)) * Lupe
                Feldhöhe = (Textfelder(A, 4) - Textfelder(A, 3)) * Lupe
                ' The field number is drawn left of the frame. Numbers from 10 upward start 20
                ' pixels left instead of 14, making room for the extra digit.
                If A < 10 Then
                    Bohrkreismitte = 14
                Else
                    Bohrkreismitte = 20
                End If
                Graph.DrawRectangle(Pinsel, (Textfelder(A, 1) - HintergrundFarbe) * Lupe, (Textfelder(A, 3) - Rasterbreite) * Lupe, Feldbreite, Feldhöhe)
                ' With Option Strict Off, the Integer A is converted to the string drawn. The
                ' number sits 3 image pixels above the field's top.
                Graph.DrawString(A, ArialF7Rot, Brushes.DarkGreen, (Textfelder(A, 1) - HintergrundFarbe) * Lupe - Bohrkreismitte, (Textfelder(A, 3) - 3 - Rasterbreite) * Lupe)
            Next A
        End If

        '  Akkorde markieren
        If ZitherScanner.ckbAkkorde.Checked = True Then
            ' The loop stops at AkkordMasseMax - 1 because each step reads row A + 1. A row with
            ' column 5 or 6 nonzero is joined to the next row's point, using Blau's current color
            ' and width as left by earlier steps.
            For A = 1 To AkkordMasseMax - 1
                If AkkordMasse(A, 5) <> 0 Or AkkordMasse(A, 6) <> 0 Then
                    Graph.DrawLine(Blau, (AkkordMasse(A, 1) - HintergrundFarbe) * Lupe, (AkkordMasse(A, 2) - Rasterbreite) * Lupe, (AkkordMasse(A + 1, 1) - HintergrundFarbe) * Lupe, (AkkordMasse(A + 1, 2) - Rasterbreite) * Lupe)
                End If
            Next A
            If ZitherScanner.ckbOhneMarkierung.Checked = False Then
                ' Rows whose column 5 lies between 1 and 39 become light-green lines from (column
                ' 1, column 3) to (column 2, column 4). Rows with 44 are handled by the frame loop
                ' below.
                For A = 1 To AkkordLinienMax
                    ' The width of 2 set here stays on Blau for the chord-arc circles drawn
                    ' afterwards.
                    If Lupe > 2 Then Blau.Width = 2
                    Blau.Color = Color.LightGreen
                    If AkkordLinien(A, 5) > 0 And AkkordLinien(A, 5) < 40 Then Graph.DrawLine(Blau, (AkkordLinien(A, 1) - HintergrundFarbe) * Lupe, (AkkordLinien(A, 3) - Rasterbreite) * Lupe, (AkkordLinien(A, 2) - HintergrundFarbe) * Lupe, (AkkordLinien(A, 4) - Rasterbreite) * Lupe)  'grün

                Next A
            End If


            ' Türkis is switched to violet only after the per-symbol frames are drawn, so those
            ' frames keep their turquoise color.
            If ZitherScanner.ckbRahmen.Checked Then
                Türkis.Width = 1
                If Lupe > 2 Then Türkis.Width = 2
                Türkis.Color = Color.Violet
                For A = 1 To AkkordLinienMax
                    If AkkordLinien(A, 5) = 44 Then
                        ' The +1 counts both edge pixels: x from 10 to 19 is 10 pixels wide, which
                        ' is 20 at Lupe 2.
                        RahmenDeltaX = (AkkordLinien(A, 2) - AkkordLinien(A, 1) + 1) * Lupe
                        RahmenDeltaY = (AkkordLinien(A, 4) - AkkordLinien(A, 3) + 1) * Lupe
                        Graph.DrawRectangle(Türkis, (AkkordLinien(A, 1) - HintergrundFarbe) * Lupe, (AkkordLinien(A, 3) - Rasterbreite) * Lupe, RahmenDeltaX, RahmenDeltaY)
                    End If
                Next A
            End If

            '   Akkordbogenpunkte kennzeichnen
            DeltaY = 1
            ' DeltaY is now 1 image pixel, so each point is a circle scaled by Lupe. At Lupe 3 it
            ' is a 6-pixel circle whose box starts at (x - 1) * 3.
            For A = 1 To AkkBogenPunkteMax
                ' Only points with both column 5 and column 6 positive are shown, and column 6 is
                ' printed 3 image pixels left of and 2 above the point.
                If AkkBogenPunkte(A, 5) > 0 And AkkBogenPunkte(A, 6) > 0 Then
                    If Lupe > 2 Then Blau.Width = 2
                    Blau.Color = Color.LightPink
                    Graph.DrawEllipse(Blau, (AkkBogenPunkte(A, 1) - HintergrundFarbe - DeltaY) * Lupe, (AkkBogenPunkte(A, 3) - Rasterbreite - DeltaY) * Lupe, 2 * DeltaY * Lupe, 2 * DeltaY * Lupe)
                    Graph.DrawString(AkkBogenPunkte(A, 6), ArialF9Rot, Zeichenumriss, (AkkBogenPunkte(A, 1) - HintergrundFarbe - 3) * Lupe, (AkkBogenPunkte(A, 3) - Rasterbreite - 2) * Lupe)
                End If
            Next A
            If ZitherScanner.ckbBeschriftung.Checked Then
                For A = 1 To AkkordeMax
                    ' "x" entries are printed 26 image pixels above the chord point and other
                    ' letters 15 above. AkkordDaten columns 2 and 3 give the X and Y.
                    If AkkordBuchstaben(A) = "x" Then
                        Graph.DrawString(AkkordBuchstaben(A), ArialF9Rot, Zeichenumriss, (AkkordDaten(A, 2) - HintergrundFarbe - 6) * Lupe, (AkkordDaten(A, 3) - Rasterbreite - 26) * Lupe)
                    Else
                        Graph.DrawString(AkkordBuchstaben(A), ArialF9Rot, Zeichenumriss, (AkkordDaten(A, 2) - HintergrundFarbe - 6) * Lupe, (AkkordDaten(A, 3) - Rasterbreite - 15) * Lupe)
                    End If
                Next A
            End If
        End If
        ' The Graphics, pens and fonts are released here because this routine created them.
        Graph.Dispose()
        Blau.Dispose()
        Türkis.Dispose()
        Pinsel.Dispose()
        ' ArialF7Rot is disposed here only when it still holds its own font. If it refers to
        ' ArialF14Fett or ArialF9Rot, the next two lines dispose that font, so no font is disposed
        ' twice.
        If ArialF7Rot IsNot ArialF14Fett AndAlso ArialF7Rot IsNot ArialF9Rot Then ArialF7Rot.Dispose()
        ArialF14Fett.Dispose()
        ArialF9Rot.Dispose()
    End Sub

End Module
