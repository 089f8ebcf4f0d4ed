' Draws the annotation rows of a profile table into AutoCAD model space: elevation marks, paired
' elevations, point numbers, pickets, X/Y coordinates, border lines and column dividers. Every
' routine works on the current column index njc and shares the module-level point arrays tw1, tw2,
' tw3 and tw5. tw1(0) is read here but never set, so it must already hold the column's X position.
' Most numeric labels pass through Zap_Toc, which turns dots into commas before AddText.
Imports Autodesk.AutoCAD.Interop.Common

Namespace Vyxod
Partial Module ris
    ''' <summary>
    ''' Draws the top border segment of column njc, from PAB(njc) * 10 to PAB(njc + 1) * 10, at
    ''' height Верх_Табл + Y_kor; the early exit at Konris keeps PAB(njc + 1) from being read for
    ''' the last column.
    ''' </summary>
    Sub LinePazm(ByVal Y_kor)
        If njc = Konris Then
            Exit Sub
        End If
        'верхняя линия таблицы
        tw2(0) = PAB(njc) * 10
        tw2(1) = Верх_Табл + Y_kor
        tw2(2) = 0

        tw3(0) = PAB(njc + 1) * 10
        tw3(1) = Верх_Табл + Y_kor
        tw3(2) = 0
        '-----------------------------------------
        If dl(njc) > 0.001 Then
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025
        End If
    End Sub
    ''' <summary>
    ''' Draws the whole border as one segment from PAB(NaCris) to PAB(Konris), with no length check,
    ''' unlike LinePazm.
    ''' </summary>
    Sub LinePazm1(ByVal Y_kor)
        'верхняя линия таблицы
        tw2(0) = PAB(NaCris) * 10
        tw2(1) = Верх_Табл + Y_kor
        tw2(2) = 0

        tw3(0) = PAB(Konris) * 10
        tw3(1) = Верх_Табл + Y_kor
        tw3(2) = 0
        '--------------------------------------
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt025
    End Sub
    ''' <summary>
    ''' Writes Vel_Ot with three decimals and may add a second mark 3 units to the left. The second
    ''' mark is written when Nse changes at this column and, for modes W, B, G and K, the pipe
    ''' bottom matches Vel_Ot within 0.01.
    ''' </summary>
    Sub ZapOtmet(ByVal Vel_Ot As Double, ByVal Y_kor As Double, ByVal Smech As Double, ByVal Vel_cka As Double, ByVal Forma_Podprf As Integer)
        'Координаты отметки
        Dim h As Double
        Dim ks As Double
        Dim c As Object

        ' ks halves the DLOK difference, except in mode K where it becomes 1.
        ks = 1 / 2
        tw1(1) = Верх_Табл + Y_kor + 1
        tw1(2) = 0

        tw5(0) = tw1(0)
        tw5(1) = tw1(1)

        ' When dl(njc - 1) is under 1.5, the label moves 2.5 units to the right.
        If dl(njc - 1) < 1.5 Then
            tw5(0) = tw5(0) + 2.5
        End If

        c = ThisDrawing.GetVariable("cecolor")
        Stroka = String.Format("{0:n3}", Vel_Ot)

        Zap_Toc()
        Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        Text.Rotate(tw5, 4.71238898038469 / 3)
        If Nse(njc) = Nse(njc - 1) Then
            GoTo l0
        End If

        ' The first letter of Nastr.Names picks the pipe-bottom array, and W and B both use
        ' НизТрубыB. Any other letter leaves the second mark ungated.
        If Mid(Nastr.Names, 1, 1) = "W" Then
            If Math.Abs(НизТрубыB(njc) - Vel_Ot) > 0.01 Then

                GoTo l0
            End If
        End If
        If Mid(Nastr.Names, 1, 1) = "B" Then
            If Math.Abs(НизТрубыB(njc) - Vel_Ot) > 0.01 Then
                GoTo l0
            End If
        End If


        If Mid(Nastr.Names, 1, 1) = "G" Then
            If Math.Abs(НизТрубыG(njc) - Vel_Ot) > 0.01 Then
                GoTo l0
            End If
        End If

        If Mid(Nastr.Names, 1, 1) = "K" Then
            If Math.Abs(НизТрубыK(njc) - Vel_Ot) > 0.01 Then
                GoTo l0
            End If
            ks = 1
        End If
        'Заем

        h = Vel_Ot - (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) * ks
        ' Example: Vel_Ot 100, DLOK(prev,1) 0.5, DLOK(cur,1) 0.3 gives h = 100 - 0.2 * 0.5 = 99.9,
        ' shown as "99,900"; mode K gives 99.8.
        Stroka = String.Format("{0:n3}", h)
        tw5(0) = tw5(0) - 3
        Zap_Toc()

        Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)

        Text.Rotate(tw5, 4.71238898038469 / 3)
l0:
        ' The border and Posl_To are updated whether or not the second mark was written.
        If njc < Konris Then
            Call LinePazm(Y_kor)
        End If

        Posl_To = tw1(0)

    End Sub
    ''' <summary>
    ''' Writes Vel_Ot1 1.5 units left and Vel_Ot2 1.5 units right of the column, with two decimals,
    ''' separated by a tick from tw1(1) + 1 to tw1(1) + 7.
    ''' </summary>
    Sub DbZapOtmet(ByVal Vel_Ot1 As Double, ByVal Vel_Ot2 As Double, ByVal Y_kor As Double, ByVal Smech As Double, ByVal Vel_cka As Double, ByVal Forma_Podprf As Integer)
        'Координаты отметки
        Dim c As Object
        tw1(1) = Верх_Табл + Y_kor + 1
        tw1(2) = 0

        tw5(0) = tw1(0) - 1.5
        tw5(1) = tw1(1)

        If dl(njc - 1) < 1.5 Then
            tw5(0) = tw5(0) + 2.5
        End If
        c = ThisDrawing.GetVariable("cecolor")
        Stroka = String.Format("{0:n2}", Vel_Ot1)
        Call Zap_Toc()
        ' Values within 0.01 of each other show "   --" on the left, which replaces the already
        ' converted text.
        If Math.Abs(Vel_Ot1 - Vel_Ot2) < 0.01 Then
            Stroka = "   --"
        End If
        Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        Text.Rotate(tw5, 4.71238898038469 / 3)

        tw2(2) = 0
        tw2(0) = tw1(0) - 1.5
        tw2(1) = tw1(1) + 1

        tw3(2) = 0
        tw3(0) = tw1(0) - 1.5
        tw3(1) = tw1(1) + 7
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw5(0) = tw1(0) + 1.5
        Stroka = String.Format("{0:n2}", Vel_Ot2)
        Call Zap_Toc()
        Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        Text.Rotate(tw5, 4.71238898038469 / 3)
        tw5(0) = tw1(0)
        If njc < Konris Then
            Call LinePazm(Y_kor)
        End If
        Posl_To = tw1(0)
    End Sub
    ''' <summary>
    ''' Writes a single two-decimal elevation with no offset, no border and no second mark.
    ''' </summary>
    Sub ZapOtmet1(ByVal Vel_Ot As Double, ByVal Y_kor As Double, ByVal Smech As Double, ByVal Vel_cka As Double, ByVal Forma_Podprf As Integer)
        'Координаты отметки
        tw1(1) = Верх_Табл + Y_kor + 1
        tw1(2) = 0

        tw5(0) = tw1(0)
        tw5(1) = tw1(1)
        Stroka = String.Format("{0:n2}", Vel_Ot)
        Zap_Toc()
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        qText.Rotate(tw5, 4.71238898038469 / 3)
        Posl_To = tw1(0)
    End Sub
    ''' <summary>
    ''' Y is Y_kor + 1 without Верх_Табл, and Zap_Toc is not called, so the decimal separator is
    ''' left as formatted.
    ''' </summary>
    Sub ZapOtmet_piket(ByVal Vel_Ot As Double, ByVal Y_kor As Double)
        'Координаты отметки
        tw5(0) = tw1(0)
        tw5(1) = Y_kor + 1

        Stroka = String.Format("{0:n2}", Vel_Ot)
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        qText.Rotate(tw5, 4.71238898038469 / 3)
    End Sub
    ''' <summary>
    ''' Rebuilds Stroka character by character, turning every "." into ","; for example, "12.345"
    ''' becomes "12,345", and an empty string stays empty.
    ''' </summary>
    Sub Zap_Toc()
        Dim Нстр As Object
        Dim j
        ' ЗАМЕНА . на запятую

        Dim st1 As String = ""
        Нстр = Len(Stroka)
        For j = 1 To Нстр
            If Mid$(Stroka, j, 1) = "." Then
                st1 = st1 & ","
            Else
                st1 = st1 & Mid$(Stroka, j, 1)
            End If
        Next

        Stroka = st1
    End Sub
    ''' <summary>
    ''' Writes "X=" and "Y=" labels with fixed two decimals, 12 units above the table top, with the
    ''' second label 2.7 units to the right.
    ''' </summary>
    Sub Koord_pl(ByVal Vel_Ot, ByVal Vel_cka, ByVal Y_kor)
        'Координаты пикета
        tw1(1) = Верх_Табл + Y_kor + 10

        tw5(0) = tw1(0)
        tw5(1) = tw1(1) + 2

        Stroka = "X=" & String.Format("{0:f2}", Vel_Ot)
        Zap_Toc()
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        qText.Rotate(tw5, 4.71238898038469 / 3)
        tw5(0) = tw5(0) + 2.7

        Stroka = "Y=" & String.Format("{0:f2}", Vel_cka)
        Zap_Toc()
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        qText.Rotate(tw5, 4.71238898038469 / 3)

    End Sub
    ''' <summary>
    ''' Writes NOMKOL(njc) unrotated at height 2.8 and skips "0" or empty values. In modes W and B,
    ''' a nonzero NOMPG is appended: "12" and 3 give " 12-3". A runtime error only skips the label.
    ''' </summary>
    Sub ZapNomToch(ByVal Y_kor, ByVal Smech)
        On Error GoTo L1
        If NOMKOL(njc) = "0" Then
            Exit Sub
        End If


        If NOMKOL(njc) = "" Then
            Exit Sub
        End If


        tw1(1) = Верх_Табл + Y_kor + 6
        Stroka = NOMKOL(njc)
        If NOMPG(njc) = 0 Then
            GoTo 1
        End If
        If Mid(Nastr.Names, 1, 1) = "W" Then
            Stroka = " " & NOMKOL(njc) & "-" & NOMPG(njc)
        End If

        If Mid(Nastr.Names, 1, 1) = "B" Then
            Stroka = " " & NOMKOL(njc) & "-" & NOMPG(njc)
        End If

1:
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
L1:
99:
    End Sub
    Sub ZapPiket(ByVal Y_kor)
        tw5(0) = tw1(0)
        tw5(1) = Верх_Табл + Y_kor + 2
        tw5(2) = 0
        ' Only a single-space entry is skipped; an empty string is still passed to AddText.
        If Pik_et(njc) <> " " Then
            Text = ThisDrawing.ModelSpace.AddText(Pik_et(njc), tw5, 1.9)
            Text.Rotate(tw5, 4.71238898038469 / 3)
        End If
    End Sub
    ''' <summary>
    ''' Draws a vertical divider 15 units tall at the column X. It is always drawn at column 1 and
    ''' at Nz, and elsewhere only where Nse changes; tw1(1) is overwritten with the table top.
    ''' </summary>
    Sub ZapRazDelit(ByVal Y_kor)
        If njc = 1 Then
            GoTo l0
        End If
        If njc = Nz Then
            GoTo l0
        End If
        If Nse(njc) = Nse(njc - 1) Then
            Exit Sub
        End If
l0:
        tw1(1) = Верх_Табл + Y_kor
        tw3(1) = Верх_Табл + Y_kor + 15
        tw3(0) = tw1(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw3)
    End Sub
End Module
End Namespace
