' Copies the grayscale image into a working pattern array, trims it to the bounding box of pixels
' darker than a near-white limit plus the requested margins, and separately averages the vertical
' position of found notes and thirds per type. MusterZuschneiden fills MusterKopie and its maximum
' indices, then calls Zuschneiden, which reads them and writes MusterKorrektur with xMusterKorrMax
' and yMusterKorrMax. DurchschnittsAbweichungenRechnen reads MusterGefundenName and
' MusterGefundenPosition and writes MittelNotenUndTerzen in two passes, the second leaving out
' positions far from the first mean.
Partial Module BildUntersuchen

    Public Sub MusterZuschneiden(ByVal musterName As String, ByVal xRand As Integer, ByVal yRand As Integer)

        Dim x As Integer
        Dim y As Integer
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer

        ' Only the name "Muster" does anything; any other name leaves MusterKopie and the crop
        ' results unchanged.
        Select Case musterName
            Case "Muster"

                ' The bounds are one larger than the copied range, so the last row and column stay
                ' zero; the maxima set below keep the scans inside the copied pixels.
                ReDim MusterKopie(BildBreite, BildHöhe)
                For j = 0 To BildHöhe - 1
                    For i = 0 To BildBreite - 1
                        MusterKopie(i, j) = BildGrauWert(i, j)
                    Next i
                Next j
                xMusterKopieMax = BildBreite - 1
                yMusterKopieMax = BildHöhe - 1

                Call Zuschneiden(xRand, yRand)

        End Select

    End Sub

    Public Sub Zuschneiden(ByVal xRand As Integer, ByVal yRand As Integer)

        ' Sized to the full copy, because the cropped box can never be larger.
        ReDim MusterKorrektur(xMusterKopieMax, yMusterKopieMax)
        Dim i As Integer
        Dim j As Integer
        Dim k As Integer
        Dim l As Integer
        Dim links As Integer
        Dim oben As Integer
        Dim rechts As Integer
        Dim unten As Integer

        Dim grauWertSicher As Integer
        ' A pixel counts as content only if strictly below this limit, so near-white noise within
        ' the tolerance is cropped away.
        grauWertSicher = GrauWertWeiss - GrauToleranzMusterAusgabe

        ' If no pixel passes the threshold, all four bounds stay -1 after the scans, and the whole
        ' image is kept without margins.
        oben = -1
        ' The inner Exit For only leaves the row; the check after it stops the row loop once a
        ' match is found.
        For j = 0 To yMusterKopieMax
            For i = 0 To xMusterKopieMax
                If MusterKopie(i, j) < grauWertSicher Then
                    oben = j
                    Exit For
                End If
            Next i
            If oben > -1 Then Exit For
        Next j

        unten = -1
        For j = yMusterKopieMax To 0 Step -1
            For i = 0 To xMusterKopieMax
                If MusterKopie(i, j) < grauWertSicher Then
                    unten = j
                    Exit For
                End If
            Next i
            If unten > -1 Then Exit For
        Next j

        ' Left and right are found by scanning column by column, so the first column holding any
        ' dark pixel wins.
        links = -1
        For i = 0 To xMusterKopieMax
            For j = 0 To yMusterKopieMax
                If MusterKopie(i, j) < grauWertSicher Then
                    links = i
                    Exit For
                End If
            Next j
            If links > -1 Then Exit For
        Next i

        rechts = -1
        For i = xMusterKopieMax To 0 Step -1
            For j = 0 To yMusterKopieMax
                If MusterKopie(i, j) < grauWertSicher Then
                    rechts = i
                    Exit For
                End If
            Next j
            If rechts > -1 Then Exit For
        Next i

        ' Checking links alone is enough: if any pixel passed, all four scans found it.
        If links = -1 Then
            links = 0
            oben = 0
            rechts = xMusterKopieMax
            unten = yMusterKopieMax
            xRand = 0
            yRand = 0
        End If

        Dim tfX As Boolean
        Dim tfY As Boolean

        ' Each side is clamped to the image, e.g. links 3 with xRand 5 becomes 0 and raises the x
        ' warning, while rechts 90 with xRand 5 and maximum 99 becomes 95.
        If links - xRand < 0 Then
            links = 0
            tfX = True
        Else
            links = links - xRand
        End If

        If oben - yRand < 0 Then
            oben = 0
            tfY = True
        Else
            oben = oben - yRand
        End If

        If rechts + xRand > xMusterKopieMax Then
            rechts = xMusterKopieMax
            tfX = True
        Else
            rechts = rechts + xRand
        End If

        If unten + yRand > yMusterKopieMax Then
            unten = yMusterKopieMax
            tfY = True
        Else
            unten = unten + yRand
        End If

        ' One warning per axis, however many sides were clamped; cropping still goes ahead with
        ' the clamped box.
        If tfX Then MsgBox("Der gewählte x-Rand ist grösser als das Bild !" & vbNewLine & _
                         "--> Bild breiter machen", MsgBoxStyle.Exclamation, "Muster-Ausgabe")

        If tfY Then MsgBox("Der gewählte y-Rand ist grösser als das Bild !" & vbNewLine & _
                         "--> Bild höher machen", MsgBoxStyle.Exclamation, "Muster-Ausgabe")

        ' The box is copied to the origin; k and l end as row and column counts, so the maxima are
        ' count minus one.
        k = 0
        For j = oben To unten
            l = 0
            For i = links To rechts
                MusterKorrektur(l, k) = MusterKopie(i, j)
                l = l + 1
            Next i
            k = k + 1
        Next j

        xMusterKorrMax = l - 1
        yMusterKorrMax = k - 1

    End Sub

    Public Sub DurchschnittsAbweichungenRechnen()

        Dim i As Integer
        Dim j As Integer

        Dim MittelAnzahlKopie(6) As Integer
        Dim MittelLageYKopie(6) As Integer

        ' Entries run from index 1; names other than the six types are ignored, and column 3 of
        ' the position is the y value averaged.
        For i = 1 To MusterGefundenMax
            j = 0
            Select Case MusterGefundenName(i)
                Case "NoteVoll" : j = 1
                Case "NoteLeer" : j = 2
                Case "NoteGanz" : j = 3
                Case "TerzVoll" : j = 4
                Case "TerzLeer" : j = 5
                Case "TerzGanz" : j = 6
            End Select
            If j > 0 Then
                MittelAnzahlKopie(j) = MittelAnzahlKopie(j) + 1
                MittelLageYKopie(j) = MittelLageYKopie(j) + MusterGefundenPosition(i, 3)
            End If
        Next i

        ' Clearing first means a type with no entries ends with a mean of 0.
        Array.Clear(MittelNotenUndTerzen, 0, MittelNotenUndTerzen.Length)
        For j = 1 To 6
            If MittelAnzahlKopie(j) > 0 Then _
                MittelNotenUndTerzen(j) = CInt(MittelLageYKopie(j) / MittelAnzahlKopie(j))
        Next

        Array.Clear(MittelAnzahlKopie, 0, MittelAnzahlKopie.Length)
        Array.Clear(MittelLageYKopie, 0, MittelLageYKopie.Length)

        For i = 1 To MusterGefundenMax
            j = 0
            Select Case MusterGefundenName(i)
                Case "NoteVoll" : j = 1
                Case "NoteLeer" : j = 2
                Case "NoteGanz" : j = 3
                Case "TerzVoll" : j = 4
                Case "TerzLeer" : j = 5
                Case "TerzGanz" : j = 6
            End Select
            If j > 0 Then
                ' Keeps only positions deviating by less than half the mean, e.g. mean 100 keeps y
                ' from 51 to 149; a type whose first mean is 0 keeps none and stays 0.
                If Math.Abs(MusterGefundenPosition(i, 3) - MittelNotenUndTerzen(j)) < (MittelNotenUndTerzen(j) / 2) Then
                    MittelAnzahlKopie(j) = MittelAnzahlKopie(j) + 1
                    MittelLageYKopie(j) = MittelLageYKopie(j) + MusterGefundenPosition(i, 3)
                End If
            End If
        Next i

        Array.Clear(MittelNotenUndTerzen, 0, MittelNotenUndTerzen.Length)
        For j = 1 To 6
            If MittelAnzahlKopie(j) > 0 Then _
                MittelNotenUndTerzen(j) = CInt(MittelLageYKopie(j) / MittelAnzahlKopie(j))
        Next

    End Sub

End Module
