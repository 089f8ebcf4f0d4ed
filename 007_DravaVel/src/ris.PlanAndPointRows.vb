' Draws the per-point rows of a profile table into model space: elevations, plan coordinates,
' point numbers, chainage, divider ticks, plan symbols and angle data. The routines share
' module-level point arrays tw1 to tw5, the handles qText and lineLi, the string Stroka and the
' point index njc, so the caller sets njc and the column X in tw1(0) before each call. Most rows
' sit at Верх_Табл plus the caller's Y_kor plus a fixed offset. Most text is rotated by pi/2 so it
' reads upward along the column.
Imports Teigha.Core
imports Teigha.TD
imports Teigha.DatabaseServices
imports Teigha.Colors
imports Teigha.Runtime

Partial Module ris

    ''' <summary>
    ''' Writes the elevation with n2 formatting one unit above the row base, passing it through
    ''' Zap_Toc before drawing.
    ''' </summary>
    Sub ZapOtmet1(ByVal Vel_Ot As Double, ByVal Y_kor As Double, ByVal Smech As Double, ByVal Vel_cka As Double, ByVal Forma_Podprf As Integer) 'Запись цифровой отметки   
        '-3-

        tw1(1) = Верх_Табл + Y_kor + 1
        ' Z is forced to 0 so the text lies in the drawing plane.
        tw1(2) = 0
        tw5(0) = tw1(0)
        tw5(1) = tw1(1)
        Stroka = String.Format("{0:n2}", Vel_Ot)
        Zap_Toc()
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        ' 1.570796326794895 radians is 90 degrees about the insertion point.
        qText.Rotate(tw5, 1.570796326794895)
        ' Posl_To keeps the X of the last elevation written.
        Posl_To = tw1(0)
    End Sub

    ''' <summary>
    ''' Unlike ZapOtmet1, Y_kor is used as an absolute Y without Верх_Табл, and the text skips
    ''' Zap_Toc.
    ''' </summary>
    Sub ZapOtmet_piket(ByVal Vel_Ot As Double, ByVal Y_kor As Double)
        'Запись цифровой отметки в пикете   
        '-3-
        tw5(0) = tw1(0)
        tw5(1) = Y_kor + 1
        Stroka = String.Format("{0:n2}", Vel_Ot)
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        qText.Rotate(tw5, 1.570796326794895)
    End Sub


    '*************************************************************************************
    '*          Текст можно записывать и в №№ ячейки и т.п. в След Sub:				   	*
    '*************************************************************************************
    Sub Zap_Toc()
        ' Rebuilds Stroka character by character with 1-based Mid, turning every dot into a comma,
        ' so "12.50" becomes "12,50"; an empty Stroka stays empty.
        Dim ix As Object
        Dim vr As String = ""
        For ix = 1 To Len(Stroka)
            If Mid(Stroka, ix, 1) = "." Then
                vr = vr + ","
            Else
                vr = vr + Mid(Stroka, ix, 1)
            End If
        Next

        Stroka = vr
    End Sub

    ''' <summary>
    ''' Writes the X and Y coordinates as two vertical texts with fixed two-decimal formatting, the
    ''' Y text 2.7 units right of the X text, both at 12 above the row base.
    ''' </summary>
    Sub Koord_pl(ByVal Vel_Ot, ByVal Vel_cka, ByVal Y_kor)
        'СТРОКА ВЕД
        tw1(1) = Верх_Табл + Y_kor + 10
        tw5(0) = tw1(0)
        tw5(1) = tw1(1) + 2
        Stroka = "X=" + String.Format("{0:f2}", Vel_Ot)
        Zap_Toc()
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        qText.Rotate(tw5, 1.570796326794895)
        tw5(0) = tw5(0) + 2.7
        Stroka = "Y=" + String.Format("{0:f2}", Vel_cka)
        Zap_Toc()
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        qText.Rotate(tw5, 1.570796326794895)
    End Sub

    ''' <summary>
    ''' Writes the point number horizontally at 6 above the row base; any runtime error jumps to L1
    ''' and ends the routine without drawing.
    ''' </summary>
    Sub ZapNomToch(ByVal Y_kor, ByVal Smech)
        '-3-
        On Error GoTo L1

        ' "0" and an empty number both end without drawing.
        If NOMKOL(njc) = "0" Then Exit Sub
        If NOMKOL(njc) = "" Then GoTo L1
        tw1(1) = Верх_Табл + Y_kor + 6

        Stroka = NOMKOL(njc)            'ном точки
        If NOMPG(njc) = 0 Then GoTo 1
        ' For names starting with W or B and a nonzero NOMPG, the text becomes " number-NOMPG".
        If Mid(Names, 1, 1) = "W" Then Stroka = " " & NOMKOL(njc) & "-" & NOMPG(njc)
        If Mid(Names, 1, 1) = "B" Then Stroka = " " & NOMKOL(njc) & "-" & NOMPG(njc)

1:      qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)  'запись номера точки
L1:
99:

    End Sub

    Sub ZapPiket(ByVal Y_kor)
        'запись пикетажного значения
        '-3-
        tw5(0) = tw1(0)
        tw5(1) = Верх_Табл + Y_kor + 2
        tw5(2) = 0
        ' A single space in Pik_et marks a point with no chainage label.
        If Pik_et(njc) <> " " Then
            Text = ThisDrawing.ModelSpace.AddText(Pik_et(njc), tw5, 1.9)
            Text.Rotate(tw5, 1.570796326794895)
        End If
ee5:
    End Sub

    ''' <summary>
    ''' Draws a 15-unit vertical tick at the first point, at point Nz and wherever Nse changes from
    ''' the previous point.
    ''' </summary>
    Sub ZapRazDelit(ByVal Y_kor)
        '-3-
        If njc = 1 Then GoTo 0
        If njc = Nz Then GoTo 0

        If Nse(njc) = Nse(njc - 1) Then Exit Sub

0:      tw1(1) = Верх_Табл + Y_kor

        tw3(1) = Верх_Табл + Y_kor + 15
        tw3(0) = tw1(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw3)

    End Sub

    Sub ZapPlan(ByVal Y_kor)
        '-3-qText
        Dim ss As Long, Blocc As String

        ' PodPlan and EckPlan below are indexed by No_i after this call.
        No_k(No(njc))                                    'ном плана
        Stroka = PodPlan(No_i)
        Stroka = EckPlan(No_i)
        ' "Nol" or empty means no symbol.
        If Stroka = "Nol" Or Stroka = "" Then GoTo 3

        tw3(2) = 0                                      'z=0
        tw1(2) = 0                                      'z=0
        tw3(0) = tw1(0)
        tw4(2) = 0
        tw4(0) = tw1(0)
        tw1(1) = Верх_Табл + Y_kor + 12
        tw3(1) = tw1(1) + 4
        tw4(1) = tw3(1) - 1
        ' Two thick ticks are drawn: from +16 down to +15, then from +4 down to +1.5 above the row
        ' base.
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        lineLi.Lineweight = 25
        tw1(1) = Верх_Табл + Y_kor + 8
        tw3(1) = tw1(1) - 4
        tw4(1) = tw3(1) - 2.5
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        lineLi.Lineweight = 25
        Blocc = NOMKOL(njc)
        If No(njc) < 3000 Then Stroka = Stroka + Blocc
3:      Stroka = EckPlan(No_i)
        If Stroka = "Nol" Or Stroka = "" Then GoTo 2

        tw1(1) = Верх_Табл + Y_kor + 2.0
        ' The block is inserted at +2, or at +10 when the plan number is below 3000.
        If No(njc) < 3000 Then tw1(1) = Верх_Табл + Y_kor + 10.0

        ' Searches the block table for a block named Stroka; if none matches, control goes to
        ' label 2.
        Kol_L = ThisDrawing.Blocks.Count
        For ss = 0 To Kol_L - 1
            If Stroka = ThisDrawing.Blocks.Item(ss).Name Then GoTo ek
        Next
        GoTo 2

' MInsert at scale 0.5, rotated 90 degrees, as a one-by-one array; skipped when Bv is "7".
ek:     If Bv <> "7" Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 0.5, 0.5, 0.5, 1.570796326794895, 1, 1, 1, 1)

        Stroka = NOMKOL(njc)
        If Stroka = "0" Or Stroka = "" Then Exit Sub
        tw5(0) = tw1(0)
        tw5(1) = tw1(1) + 3
        ' W names put the number 15 units above the insertion point instead of 3.
        If Mid(Names, 1, 1) = "W" Then tw5(1) = tw1(1) + 15
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2)
        Exit Sub    'не выдел площадки и ном пл
2:      If No(njc) = 2001 Then GoTo 1

        ' Without a block, the PodPlan text is drawn twice, with ticks spanning 0 to 2, 5 to 15
        ' and 18 to 20 above the row base.
        Stroka = PodPlan(No_i)
        If Stroka = "Nol" Or Stroka = "" Then Exit Sub
        tw1(1) = Верх_Табл + Y_kor
        tw2(1) = Верх_Табл + Y_kor + 2

        tw2(0) = tw1(0)
        tw5(0) = tw2(0) + 1
        tw5(1) = tw2(1)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)         'нах линии
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2)    'нах площадки
        qText.Rotate(tw5, 1.570796326794895)
        tw1(1) = Верх_Табл + Y_kor + 5
        tw2(1) = Верх_Табл + Y_kor + 15
        tw5(1) = tw2(1)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)         ''пересекающий площадку
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2)
        qText.Rotate(tw5, 1.570796326794895)

        tw1(1) = Верх_Табл + Y_kor + 18
        tw2(1) = Верх_Табл + Y_kor + 20
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)         ''пересекающий площадку
1:
    End Sub

    ''' <summary>
    ''' Draws parallel horizontal lines around Y_kor+10 through LinePazm, styling lineLi after each
    ''' call.
    ''' </summary>
    Sub ZapPlanOTR(ByVal Y_kor)
        '-3-qText
        Dim Otstup As Object = 0.6

        ' Later tests override earlier ones: a DLOK column 16 code of 1 to 6 sets the half-gap;
        ' otherwise it is 1.5 when OKT is below h, else 0.6.
        If Mid(Names, 1, 1) = "T" And OKT(njc) < h(njc) Then Otstup = 1.5
        If Mid(Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 1 Then Otstup = 0.5
        If Mid(Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 2 Then Otstup = 0.7
        If Mid(Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 3 Then Otstup = 1.5
        If Mid(Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 4 Then Otstup = 1.5
        If Mid(Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 5 Then Otstup = 0.5
        If Mid(Names, 1, 1) = "T" And DLOK(Nse(njc), 16) = 6 Then Otstup = 0.5

        If Mid(Names, 1, 1) <> "T" Then GoTo 1
        LinePazm(Y_kor + 10 + Otstup)
        lineLi.Lineweight = 25
        LinePazm(Y_kor + 10 - Otstup)
        lineLi.Lineweight = 25

        ' The thin centre line with linetype scale 0.3 is drawn only when DLOK column 1 does not
        ' exceed column 9; code 2 adds an outer pair at plus and minus 3.5.
        If DLOK(Nse(njc), 1) > DLOK(Nse(njc), 9) Then GoTo 2
        LinePazm(Y_kor + 10)
        lineLi.LinetypeScale = 0.3
        lineLi.Lineweight = 25
        If DLOK(Nse(njc), 16) <> 2 Then GoTo 2
        Otstup = 3
        LinePazm(Y_kor + 10 - 3.5)
        lineLi.Lineweight = 25
        LinePazm(Y_kor + 10 + 3.5)
        lineLi.Lineweight = 25
2:      If Mid(Names, 1, 1) <> "T" Then Otstup = 0.1
        Exit Sub

1:      Otstup = 0.2
        LinePazm(Y_kor + 10 + Otstup)
        lineLi.Lineweight = 25
        LinePazm(Y_kor + 10 - Otstup)
        lineLi.Lineweight = 25
        LinePazm(Y_kor + 10)
        lineLi.LinetypeScale = 0.3
        lineLi.Lineweight = 25
        If DLOK(Nse(njc), 1) > DLOK(Nse(njc), 9) Then GoTo 0
        Otstup = 0.9
        LinePazm(Y_kor + 10 + Otstup)
        lineLi.Lineweight = 25
        LinePazm(Y_kor + 10 - Otstup)
        lineLi.Lineweight = 25
0:
    End Sub

    Sub ZapUgol(ByVal Y_kor)
        '-3-
        tw1(1) = Верх_Табл + Y_kor + 10
        ' Skipped when either adjacent dl is zero.
        If dl(njc) = 0 Or dl(njc - 1) = 0 Then Exit Sub

        Call OprYgla(njc, njc + 1)

        ' Only turns larger than 9 degrees are processed; Ygl_to stores 180 minus the turn in
        ' degrees, so Ygol 0.5 gives 180 − 28.65 = 151.35.
        If Math.Abs(Ygol) > 3.14159265358979 / 180 * 9 Then
            Ygl_to(njc) = 180 - Math.Abs(Ygol * 180 / 3.14159265358979)
            Call arcN()
            tw1(1) = Верх_Табл + 10
            Stroka = NOMKOL(njc)
            If Mid(Names, 1, 1) = "W" Then Stroka = NOMKOL(njc)
            If Mid(Names, 1, 1) = "B" Then Stroka = NOMKOL(njc)
            tw5(1) = Y_kor + 5
            ' The label Y goes to Y_kor+5 for a positive turn and Y_kor+14 for a negative one.
            If Ygol < 0 Then tw5(1) = Y_kor + 14
            tw5(0) = tw1(0) - 5
        End If
    End Sub


End Module
