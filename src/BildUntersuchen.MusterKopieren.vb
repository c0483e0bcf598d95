' Copies one named pixel pattern from its own module-level integer array into the shared working
' array MusterKopie, then optionally mirrors that copy horizontally, vertically or both. It also
' records the pattern's bounds and offset factor in xMusterKopieMax, yMusterKopieMax and
' yOffsetFaktorKopie. The caller picks the source with a string key, and each key maps to a fixed
' trio of source array, bound pair and offset factor. The TA-suffixed keys of the Vorz patterns
' share the data of their plain forms. Other code can then read MusterKopie and the three Kopie
' values without touching the source patterns, which this routine only reads. MusterKopie and its
' companion values are overwritten on every matching call, so a caller must finish with one copy
' before asking for the next.
Partial Module BildUntersuchen

    ''' <summary>
    ''' Fills MusterKopie from the pattern named by quelle, then flips it in place. xSpiegeln
    ''' reverses the column order and ySpiegeln reverses the row order. Arrays are indexed (x, y),
    ''' so the first dimension is the column and the second is the row.
    ''' </summary>
    Public Sub MusterKopieren(ByVal quelle As String, ByVal xSpiegeln As Boolean, ByVal ySpiegeln As Boolean)

        Dim x As Integer
        Dim y As Integer
        ' Scratch array for the mirroring steps. It gets the same bounds as MusterKopie, so every
        ' cell has a slot to be saved in.
        Dim buffer(,) As Integer

        ' The blocks are separate Ifs rather than ElseIf, so every key is tested on each call; no
        ' two blocks accept the same string, so at most one of them runs. If quelle matches none,
        ' MusterKopie and its three companion values keep what the previous call left, and the
        ' mirroring below acts on that earlier copy.
        If quelle = "ViolinSchlüssel" Then
            ' ReDim without Preserve drops the old contents and sizes each dimension inclusively.
            ' Bounds of 9 and 14, for example, give 10 columns by 15 rows, which matches the
            ' 0-to-max loops below.
            ReDim MusterKopie(xViolinSchlüsselMax, yViolinSchlüsselMax)
            For y = 0 To yViolinSchlüsselMax
                For x = 0 To xViolinSchlüsselMax
                    ' Copying cell by cell makes MusterKopie a separate array, so mirroring it
                    ' later leaves MusterViolinSchlüssel unchanged.
                    MusterKopie(x, y) = MusterViolinSchlüssel(x, y)
                Next x
            Next y
            ' The bounds are stored next to the copy so the mirroring code and later readers can
            ' loop over MusterKopie without knowing which pattern it came from.
            xMusterKopieMax = xViolinSchlüsselMax
            yMusterKopieMax = yViolinSchlüsselMax
            ' The offset factor is passed along unchanged and is not affected by either mirror
            ' flag.
            yOffsetFaktorKopie = yOffsetFaktorViolinSchlüssel
        End If

        ' Every following block repeats the same four steps for its own source: resize, copy,
        ' store the bounds, store the offset factor. A new pattern needs all four, or the copy and
        ' its recorded bounds will disagree.
        If quelle = "BassSchlüssel" Then
            ReDim MusterKopie(xBassSchlüsselMax, yBassSchlüsselMax)
            For y = 0 To yBassSchlüsselMax
                For x = 0 To xBassSchlüsselMax
                    MusterKopie(x, y) = MusterBassSchlüssel(x, y)
                Next x
            Next y
            xMusterKopieMax = xBassSchlüsselMax
            yMusterKopieMax = yBassSchlüsselMax
            yOffsetFaktorKopie = yOffsetFaktorBassSchlüssel
        End If

        If quelle = "SekundeVoll" Then
            ReDim MusterKopie(xSekundeVollMax, ySekundeVollMax)
            For y = 0 To ySekundeVollMax
                For x = 0 To xSekundeVollMax
                    MusterKopie(x, y) = MusterSekundeVoll(x, y)
                Next x
            Next y
            xMusterKopieMax = xSekundeVollMax
            yMusterKopieMax = ySekundeVollMax
            yOffsetFaktorKopie = yOffsetFaktorSekundeVoll
        End If

        If quelle = "SekundeVollHo" Then
            ReDim MusterKopie(xSekundeVollHoMax, ySekundeVollHoMax)
            For y = 0 To ySekundeVollHoMax
                For x = 0 To xSekundeVollHoMax
                    MusterKopie(x, y) = MusterSekundeVollHo(x, y)
                Next x
            Next y
            xMusterKopieMax = xSekundeVollHoMax
            yMusterKopieMax = ySekundeVollHoMax
            yOffsetFaktorKopie = yOffsetFaktorSekundeVollHo
        End If

        If quelle = "SekundeLeer" Then
            ReDim MusterKopie(xSekundeLeerMax, ySekundeLeerMax)
            For y = 0 To ySekundeLeerMax
                For x = 0 To xSekundeLeerMax
                    MusterKopie(x, y) = MusterSekundeLeer(x, y)
                Next x
            Next y
            xMusterKopieMax = xSekundeLeerMax
            yMusterKopieMax = ySekundeLeerMax
            yOffsetFaktorKopie = yOffsetFaktorSekundeLeer
        End If

        If quelle = "SekundeLeerHo" Then
            ReDim MusterKopie(xSekundeLeerHoMax, ySekundeLeerHoMax)
            For y = 0 To ySekundeLeerHoMax
                For x = 0 To xSekundeLeerHoMax
                    MusterKopie(x, y) = MusterSekundeLeerHo(x, y)
                Next x
            Next y
            xMusterKopieMax = xSekundeLeerHoMax
            yMusterKopieMax = ySekundeLeerHoMax
            yOffsetFaktorKopie = yOffsetFaktorSekundeLeerHo
        End If

        If quelle = "TerzVoll" Then
            ReDim MusterKopie(xTerzVollMax, yTerzVollMax)
            For y = 0 To yTerzVollMax
                For x = 0 To xTerzVollMax
                    MusterKopie(x, y) = MusterTerzVoll(x, y)
                Next x
            Next y
            xMusterKopieMax = xTerzVollMax
            yMusterKopieMax = yTerzVollMax
            yOffsetFaktorKopie = yOffsetFaktorTerzVoll
        End If

        If quelle = "TerzLeer" Then
            ReDim MusterKopie(xTerzLeerMax, yTerzLeerMax)
            For y = 0 To yTerzLeerMax
                For x = 0 To xTerzLeerMax
                    MusterKopie(x, y) = MusterTerzLeer(x, y)
                Next x
            Next y
            xMusterKopieMax = xTerzLeerMax
            yMusterKopieMax = yTerzLeerMax
            yOffsetFaktorKopie = yOffsetFaktorTerzLeer
        End If

        If quelle = "TerzGanz" Then
            ReDim MusterKopie(xTerzGanzMax, yTerzGanzMax)
            For y = 0 To yTerzGanzMax
                For x = 0 To xTerzGanzMax
                    MusterKopie(x, y) = MusterTerzGanz(x, y)
                Next x
            Next y
            xMusterKopieMax = xTerzGanzMax
            yMusterKopieMax = yTerzGanzMax
            yOffsetFaktorKopie = yOffsetFaktorTerzGanz
        End If

        ' Both the TA-suffixed key and the plain key select MusterVorzKreuz, so callers may pass
        ' either form.
        If quelle = "VorzKreuzTA" Or quelle = "VorzKreuz" Then
            ReDim MusterKopie(xVorzKreuzMax, yVorzKreuzMax)
            For y = 0 To yVorzKreuzMax
                For x = 0 To xVorzKreuzMax
                    MusterKopie(x, y) = MusterVorzKreuz(x, y)
                Next x
            Next y
            xMusterKopieMax = xVorzKreuzMax
            yMusterKopieMax = yVorzKreuzMax
            yOffsetFaktorKopie = yOffsetFaktorVorzKreuz
        End If

        ' The same aliasing applies here: either key yields the MusterVorzb data and its bounds.
        If quelle = "VorzbTA" Or quelle = "Vorzb" Then
            ReDim MusterKopie(xVorzbMax, yVorzbMax)
            For y = 0 To yVorzbMax
                For x = 0 To xVorzbMax
                    MusterKopie(x, y) = MusterVorzb(x, y)
                Next x
            Next y
            xMusterKopieMax = xVorzbMax
            yMusterKopieMax = yVorzbMax
            yOffsetFaktorKopie = yOffsetFaktorVorzb
        End If

        ' The same aliasing applies again: VorzAuflTA and VorzAufl both copy MusterVorzAufl.
        If quelle = "VorzAuflTA" Or quelle = "VorzAufl" Then
            ReDim MusterKopie(xVorzAuflMax, yVorzAuflMax)
            For y = 0 To yVorzAuflMax
                For x = 0 To xVorzAuflMax
                    MusterKopie(x, y) = MusterVorzAufl(x, y)
                Next x
            Next y
            xMusterKopieMax = xVorzAuflMax
            yMusterKopieMax = yVorzAuflMax
            yOffsetFaktorKopie = yOffsetFaktorVorzAufl
        End If

        If quelle = "NoteVoll" Then
            ReDim MusterKopie(xNoteVollMax, yNoteVollMax)
            For y = 0 To yNoteVollMax
                For x = 0 To xNoteVollMax
                    MusterKopie(x, y) = MusterNoteVoll(x, y)
                Next x
            Next y
            xMusterKopieMax = xNoteVollMax
            yMusterKopieMax = yNoteVollMax
            yOffsetFaktorKopie = yOffsetFaktorNoteVoll
        End If

        If quelle = "NoteLeer" Then
            ReDim MusterKopie(xNoteLeerMax, yNoteLeerMax)
            For y = 0 To yNoteLeerMax
                For x = 0 To xNoteLeerMax
                    MusterKopie(x, y) = MusterNoteLeer(x, y)
                Next x
            Next y
            xMusterKopieMax = xNoteLeerMax
            yMusterKopieMax = yNoteLeerMax
            yOffsetFaktorKopie = yOffsetFaktorNoteLeer
        End If

        If quelle = "NoteLeerHalb" Then
            ReDim MusterKopie(xNoteLeerHalbMax, yNoteLeerHalbMax)
            For y = 0 To yNoteLeerHalbMax
                For x = 0 To xNoteLeerHalbMax
                    MusterKopie(x, y) = MusterNoteLeerHalb(x, y)
                Next x
            Next y
            xMusterKopieMax = xNoteLeerHalbMax
            yMusterKopieMax = yNoteLeerHalbMax
            yOffsetFaktorKopie = yOffsetFaktorNoteLeerHalb
        End If

        If quelle = "NoteGanz" Then
            ReDim MusterKopie(xNoteGanzMax, yNoteGanzMax)
            For y = 0 To yNoteGanzMax
                For x = 0 To xNoteGanzMax
                    MusterKopie(x, y) = MusterNoteGanz(x, y)
                Next x
            Next y
            xMusterKopieMax = xNoteGanzMax
            yMusterKopieMax = yNoteGanzMax
            yOffsetFaktorKopie = yOffsetFaktorNoteGanz
        End If

        If quelle = "NoteGanzHalb" Then
            ReDim MusterKopie(xNoteGanzHalbMax, yNoteGanzHalbMax)
            For y = 0 To yNoteGanzHalbMax
                For x = 0 To xNoteGanzHalbMax
                    MusterKopie(x, y) = MusterNoteGanzHalb(x, y)
                Next x
            Next y
            xMusterKopieMax = xNoteGanzHalbMax
            yMusterKopieMax = yNoteGanzHalbMax
            yOffsetFaktorKopie = yOffsetFaktorNoteGanzHalb
        End If

        '############################################################
        '############# Pausen ########################################
        '############################################################

        If quelle = "PauseGanz" Then
            ' The rest patterns use the same copy scheme as the note patterns above; only the
            ' source arrays and bounds differ.
            ReDim MusterKopie(xPauseGanzMax, yPauseGanzMax)
            For y = 0 To yPauseGanzMax
                For x = 0 To xPauseGanzMax
                    MusterKopie(x, y) = MusterPauseGanz(x, y)
                Next x
            Next y
            xMusterKopieMax = xPauseGanzMax
            yMusterKopieMax = yPauseGanzMax
            yOffsetFaktorKopie = yOffsetFaktorPauseGanz
        End If

        If quelle = "PauseViertel" Then
            ReDim MusterKopie(xPauseViertelMax, yPauseViertelMax)
            For y = 0 To yPauseViertelMax
                For x = 0 To xPauseViertelMax
                    MusterKopie(x, y) = MusterPauseViertel(x, y)
                Next x
            Next y
            xMusterKopieMax = xPauseViertelMax
            yMusterKopieMax = yPauseViertelMax
            yOffsetFaktorKopie = yOffsetFaktorPauseViertel
        End If

        If quelle = "PauseAchtel" Then
            ReDim MusterKopie(xPauseAchtelMax, yPauseAchtelMax)
            For y = 0 To yPauseAchtelMax
                For x = 0 To xPauseAchtelMax
                    MusterKopie(x, y) = MusterPauseAchtel(x, y)
                Next x
            Next y
            xMusterKopieMax = xPauseAchtelMax
            yMusterKopieMax = yPauseAchtelMax
            yOffsetFaktorKopie = yOffsetFaktorPauseAchtel
        End If

        '############################################################

        If quelle = "Takt24" Then
            ReDim MusterKopie(xTakt24Max, yTakt24Max)
            For y = 0 To yTakt24Max
                For x = 0 To xTakt24Max
                    MusterKopie(x, y) = MusterTakt24(x, y)
                Next x
            Next y
            xMusterKopieMax = xTakt24Max
            yMusterKopieMax = yTakt24Max
            yOffsetFaktorKopie = yOffsetFaktorTakt24
        End If

        If quelle = "Takt34" Then
            ReDim MusterKopie(xTakt34Max, yTakt34Max)
            For y = 0 To yTakt34Max
                For x = 0 To xTakt34Max
                    MusterKopie(x, y) = MusterTakt34(x, y)
                Next x
            Next y
            xMusterKopieMax = xTakt34Max
            yMusterKopieMax = yTakt34Max
            yOffsetFaktorKopie = yOffsetFaktorTakt34
        End If

        If quelle = "Takt44" Then
            ReDim MusterKopie(xTakt44Max, yTakt44Max)
            For y = 0 To yTakt44Max
                For x = 0 To xTakt44Max
                    MusterKopie(x, y) = MusterTakt44(x, y)
                Next x
            Next y
            xMusterKopieMax = xTakt44Max
            yMusterKopieMax = yTakt44Max
            yOffsetFaktorKopie = yOffsetFaktorTakt44
        End If

        If quelle = "Takt64" Then
            ReDim MusterKopie(xTakt64Max, yTakt64Max)
            For y = 0 To yTakt64Max
                For x = 0 To xTakt64Max
                    MusterKopie(x, y) = MusterTakt64(x, y)
                Next x
            Next y
            xMusterKopieMax = xTakt64Max
            yMusterKopieMax = yTakt64Max
            yOffsetFaktorKopie = yOffsetFaktorTakt64
        End If

        If quelle = "Takt38" Then
            ReDim MusterKopie(xTakt38Max, yTakt38Max)
            For y = 0 To yTakt38Max
                For x = 0 To xTakt38Max
                    MusterKopie(x, y) = MusterTakt38(x, y)
                Next x
            Next y
            xMusterKopieMax = xTakt38Max
            yMusterKopieMax = yTakt38Max
            yOffsetFaktorKopie = yOffsetFaktorTakt38
        End If

        If quelle = "Takt68" Then
            ReDim MusterKopie(xTakt68Max, yTakt68Max)
            For y = 0 To yTakt68Max
                For x = 0 To xTakt68Max
                    MusterKopie(x, y) = MusterTakt68(x, y)
                Next x
            Next y
            xMusterKopieMax = xTakt68Max
            yMusterKopieMax = yTakt68Max
            yOffsetFaktorKopie = yOffsetFaktorTakt68
        End If

        If quelle = "Takt98" Then
            ReDim MusterKopie(xTakt98Max, yTakt98Max)
            For y = 0 To yTakt98Max
                For x = 0 To xTakt98Max
                    MusterKopie(x, y) = MusterTakt98(x, y)
                Next x
            Next y
            xMusterKopieMax = xTakt98Max
            yMusterKopieMax = yTakt98Max
            yOffsetFaktorKopie = yOffsetFaktorTakt98
        End If

        If quelle = "TaktC" Then
            ReDim MusterKopie(xTaktCMax, yTaktCMax)
            For y = 0 To yTaktCMax
                For x = 0 To xTaktCMax
                    MusterKopie(x, y) = MusterTaktC(x, y)
                Next x
            Next y
            xMusterKopieMax = xTaktCMax
            yMusterKopieMax = yTaktCMax
            yOffsetFaktorKopie = yOffsetFaktorTaktC
        End If

        ' Keys are compared as whole strings, not prefixes, so TaktC and TaktCI reach separate
        ' blocks with separate source arrays.
        If quelle = "TaktCI" Then
            ReDim MusterKopie(xTaktCIMax, yTaktCIMax)
            For y = 0 To yTaktCIMax
                For x = 0 To xTaktCIMax
                    MusterKopie(x, y) = MusterTaktCI(x, y)
                Next x
            Next y
            xMusterKopieMax = xTaktCIMax
            yMusterKopieMax = yTaktCIMax
            yOffsetFaktorKopie = yOffsetFaktorTaktCI
        End If

        If quelle = "Takt22" Then
            ReDim MusterKopie(xTakt22Max, yTakt22Max)
            For y = 0 To yTakt22Max
                For x = 0 To xTakt22Max
                    MusterKopie(x, y) = MusterTakt22(x, y)
                Next x
            Next y
            xMusterKopieMax = xTakt22Max
            yMusterKopieMax = yTakt22Max
            yOffsetFaktorKopie = yOffsetFaktorTakt22
        End If

        If quelle = "Takt32" Then
            ReDim MusterKopie(xTakt32Max, yTakt32Max)
            For y = 0 To yTakt32Max
                For x = 0 To xTakt32Max
                    MusterKopie(x, y) = MusterTakt32(x, y)
                Next x
            Next y
            xMusterKopieMax = xTakt32Max
            yMusterKopieMax = yTakt32Max
            yOffsetFaktorKopie = yOffsetFaktorTakt32
        End If

        ' Triole is the last key tested. Any other string reaches the mirroring without this call
        ' having changed MusterKopie.
        If quelle = "Triole" Then
            ReDim MusterKopie(xTrioleMax, yTrioleMax)
            For y = 0 To yTrioleMax
                For x = 0 To xTrioleMax
                    MusterKopie(x, y) = MusterTriole(x, y)
                Next x
            Next y
            xMusterKopieMax = xTrioleMax
            yMusterKopieMax = yTrioleMax
            yOffsetFaktorKopie = yOffsetFaktorTriole
        End If

        'jetzt tatsächlich spiegeln

        ReDim buffer(xMusterKopieMax, yMusterKopieMax)
        ' buffer is sized from the Kopie bounds just set, so it matches the current copy. The x
        ' flip first saves MusterKopie into buffer. Writing the reversed columns straight into
        ' MusterKopie would overwrite cells before they were read.
        If xSpiegeln Then
            For y = 0 To yMusterKopieMax
                For x = 0 To xMusterKopieMax
                    buffer(x, y) = MusterKopie(x, y)
                Next x
            Next y
            For y = 0 To yMusterKopieMax
                For x = 0 To xMusterKopieMax
                    ' Column x goes to xMusterKopieMax - x. With a bound of 4, column 0 lands in
                    ' column 4, column 1 in column 3, and the middle column 2 stays put. An odd
                    ' bound gives an even column count with no fixed middle.
                    MusterKopie(xMusterKopieMax - x, y) = buffer(x, y)
                Next x
            Next y
        End If

        ' The y flip runs after the x flip and saves the already mirrored copy again. It can reuse
        ' buffer because the dimensions have not changed. With both flags set, the result is the
        ' pattern turned by 180 degrees, and the order of the two flips does not change that
        ' outcome.
        If ySpiegeln Then
            For y = 0 To yMusterKopieMax
                For x = 0 To xMusterKopieMax
                    buffer(x, y) = MusterKopie(x, y)
                Next x
            Next y
            For y = 0 To yMusterKopieMax
                For x = 0 To xMusterKopieMax
                    ' Row y goes to yMusterKopieMax - y. With a bound of 6, row 0 becomes row 6
                    ' and row 3 stays in place. A bound of 0 makes the flip a plain copy back into
                    ' the same cells.
                    MusterKopie(x, yMusterKopieMax - y) = buffer(x, y)
                Next x
            Next y
        End If

    End Sub
End Module
