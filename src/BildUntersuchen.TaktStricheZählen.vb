' Removes some doubled 103 marks from the two voices' tables BildNotenBildSti1 and
' BildNotenBildSti2, changing them in place, then counts the marks left in each and warns when the
' counts differ. Each voice runs the cleanup before its count, so the count sees only marks that
' survived. AkkordVorzeichenFüllen shares no state with this routine.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Partial Module BildUntersuchen
    '#########################################################################################
    Public Sub TaktStricheZählen()
        'Taktstriche beider Stimmen sollten (müssen) gleich sein!

        Dim Ti As Integer
        Dim Tj As Integer
        Dim STi1 As Integer
        Dim STi2 As Integer
        ' Only the entry directly after Ti can be cleared; later Tj values do nothing. If column 1
        ' matches, column 2 must differ by under 10: 100 and 106 clears the second, while 100 and
        ' 120 keeps both. If column 1 differs, the second mark is cleared.
        For Ti = 1 To BildNotenBildSti1Max
            If BildNotenBildSti1(Ti, 4) = 103 Then
                ' A cleared entry has column 4 set to 0, so the outer loop skips it. In a run of
                ' three close marks only the middle one goes, because the third is compared only
                ' with the cleared second.
                For Tj = Ti + 1 To BildNotenBildSti1Max
                    If BildNotenBildSti1(Tj, 4) = 103 Then
                        If Tj - Ti = 1 Then
                            If BildNotenBildSti1(Ti, 1) = BildNotenBildSti1(Tj, 1) Then
                                If System.Math.Abs(BildNotenBildSti1(Tj, 2) - BildNotenBildSti1(Ti, 2)) < 10 Then BildNotenBildSti1(Tj, 4) = 0 : Exit For
                            Else
                                BildNotenBildSti1(Tj, 4) = 0 : Exit For
                            End If
                        End If
                    End If
                Next Tj
            End If
        Next Ti
        ' STi1 is a local Integer, so the count starts at 0.
        For Ti = 1 To BildNotenBildSti1Max
            If BildNotenBildSti1(Ti, 4) = 103 Then STi1 = STi1 + 1
        Next Ti

        ' Same cleanup and count for the second voice.
        For Ti = 1 To BildNotenBildSti2Max
            If BildNotenBildSti2(Ti, 4) = 103 Then
                For Tj = Ti + 1 To BildNotenBildSti2Max
                    If BildNotenBildSti2(Tj, 4) = 103 Then
                        If Tj - Ti = 1 Then
                            If BildNotenBildSti2(Ti, 1) = BildNotenBildSti2(Tj, 1) Then
                                If System.Math.Abs(BildNotenBildSti2(Tj, 2) - BildNotenBildSti2(Ti, 2)) < 10 Then BildNotenBildSti2(Tj, 4) = 0 : Exit For
                            Else
                                BildNotenBildSti2(Tj, 4) = 0 : Exit For
                            End If
                        End If
                    End If
                Next Tj
            End If
        Next Ti
        For Ti = 1 To BildNotenBildSti2Max
            If BildNotenBildSti2(Ti, 4) = 103 Then STi2 = STi2 + 1
        Next Ti

        ' This only warns. The cleaned arrays are kept and the sub returns normally either way.
        If Not STi1 = STi2 Then MsgBox( _
            frmZitherSprache.UebersetzenSatz("Die beiden Stimmen haben unterschiedliche Taktstriche") & vbCrLf & _
            frmZitherSprache.UebersetzenWort("Stimme 1 = ") & CStr(STi1) & frmZitherSprache.UebersetzenWort(" : Stimme 2 = ") & CStr(STi2) & vbCrLf & _
            frmZitherSprache.UebersetzenSatz("--> Das kann Probleme beim Zusammenfügen geben!"), MsgBoxStyle.Exclamation, frmZitherSprache.UebersetzenWort("Zither-Scanner"))
    End Sub
    ''' <summary>
    ''' Rebuilds AkkordVorzeichen for the key value tonArt. Each step puts +1, or -1 for negative
    ''' values, into three indices seven apart, on top of the groups from smaller steps.
    ''' </summary>
    Public Sub AkkordVorzeichenFüllen(zeile As Integer, tonArt As Integer)
        ' Clearing first leaves every entry 0 for any tonArt outside -4..4, including 0.
        Array.Clear(AkkordVorzeichen, 0, AkkordVorzeichen.Length) 'vorher löschen
        Select Case tonArt
            Case 1
                AkkordVorzeichen(7) = 1 : AkkordVorzeichen(14) = 1 : AkkordVorzeichen(21) = 1
            Case 2
                ' Example: tonArt 2 sets 7, 14 and 21, then 4, 11 and 18.
                AkkordVorzeichen(7) = 1 : AkkordVorzeichen(14) = 1 : AkkordVorzeichen(21) = 1 : AkkordVorzeichen(4) = 1 : AkkordVorzeichen(11) = 1 : AkkordVorzeichen(18) = 1
            Case 3
                AkkordVorzeichen(7) = 1 : AkkordVorzeichen(14) = 1 : AkkordVorzeichen(21) = 1 : AkkordVorzeichen(4) = 1 : AkkordVorzeichen(11) = 1 : AkkordVorzeichen(18) = 1 : AkkordVorzeichen(1) = 1 : AkkordVorzeichen(8) = 1 : AkkordVorzeichen(15) = 1
            Case 4
                AkkordVorzeichen(7) = 1 : AkkordVorzeichen(14) = 1 : AkkordVorzeichen(21) = 1 : AkkordVorzeichen(4) = 1 : AkkordVorzeichen(11) = 1 : AkkordVorzeichen(18) = 1 : AkkordVorzeichen(1) = 1 : AkkordVorzeichen(8) = 1 : AkkordVorzeichen(15) = 1 : AkkordVorzeichen(5) = 1 : AkkordVorzeichen(12) = 1 : AkkordVorzeichen(19) = 1
            Case -1
                ' Negative cases start at index 3 and add the groups at 6, 2 and 5 in turn.
                AkkordVorzeichen(3) = -1 : AkkordVorzeichen(10) = -1 : AkkordVorzeichen(17) = -1
            Case -2
                AkkordVorzeichen(3) = -1 : AkkordVorzeichen(10) = -1 : AkkordVorzeichen(17) = -1 : AkkordVorzeichen(6) = -1 : AkkordVorzeichen(13) = -1 : AkkordVorzeichen(20) = -1
            Case -3
                AkkordVorzeichen(3) = -1 : AkkordVorzeichen(10) = -1 : AkkordVorzeichen(17) = -1 : AkkordVorzeichen(6) = -1 : AkkordVorzeichen(13) = -1 : AkkordVorzeichen(20) = -1 : AkkordVorzeichen(2) = -1 : AkkordVorzeichen(9) = -1 : AkkordVorzeichen(16) = -1
            Case -4
                AkkordVorzeichen(3) = -1 : AkkordVorzeichen(10) = -1 : AkkordVorzeichen(17) = -1 : AkkordVorzeichen(6) = -1 : AkkordVorzeichen(13) = -1 : AkkordVorzeichen(20) = -1 : AkkordVorzeichen(2) = -1 : AkkordVorzeichen(9) = -1 : AkkordVorzeichen(16) = -1 : AkkordVorzeichen(5) = -1 : AkkordVorzeichen(12) = -1 : AkkordVorzeichen(19) = -1
        End Select
    End Sub
End Module
