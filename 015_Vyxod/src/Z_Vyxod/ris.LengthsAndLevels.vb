' Draws the rows of a longitudinal profile table into model space: slope‑and‑length cells,
' distance cells, elevation labels, coordinate labels and the row lines between points. Each
' routine is called once per profile point. The module‑wide index njc names that point, and tw1(0)
' holds its X. Labels are built in the shared Stroka and passed through Zap_Toc, so decimal points
' become commas. Dli_t and Pas_t carry accumulated lengths from one call to the next, so points
' must be visited in ascending njc order. Option Compare Text makes the first‑letter tests on
' Names case‑insensitive.
Option Compare Text
Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports ZWCAD
Namespace Z_Vyxod
Partial Module ris
    ''' <summary>
    ''' Draws the slope cell that ends at point njc. Consecutive segments with the same slope are
    ''' merged into one cell, whose length Dli_t is summed over calls and printed once the slope
    ''' changes.
    ''' </summary>
    Sub ZapDlina(ByVal Y_kor, ByVal Smech)
        Dim slopeScale As Integer
        Dim sh1 As Integer
        If Mid(Names, 1, 1) = "B" Then slopeScale = Val(ox29)
        If Mid(Names, 1, 1) = "K" Then slopeScale = Val(ox29)
        If Mid(Names, 1, 1) = "T" Then slopeScale = Val(ox49)
        If Mid(Names, 1, 1) = "G" Then slopeScale = Val(ox59)
        ' Slopes are printed multiplied by 1000, so Ykl = 0.005 becomes 5.0 and, after Zap_Toc,
        ' "5,0".
        slopeScale = 1000
        tw1(1) = Верх_Табл + Y_kor
        tw2(1) = Верх_Табл + Y_kor + Smech

        Dim smech1 As Object = 0
        If njc = 1 Then
            Dli_t = 0
        Else
            If dl(njc - 1) < 0.01 Then smech1 = -50
            tw1(0) = tw1(0) + smech1
            ' These tests decide whether to draw now or only accumulate. The start index NaCris
            ' and an unchanged slope (difference under 0.0001) go to m1. The last point Nz and a
            ' previous segment shorter than 0.1 force a cell to be drawn.
            If NaCris = njc Then GoTo m1
            If njc = Nz Then GoTo m2
            If dl(njc - 1) < 0.1 Then GoTo m2
            If Math.Abs(Ykl(njc) - Ykl(njc - 1)) < 0.0001 Then GoTo m1
        End If
m2:
        ' The left edge is measured back from the current X by the accumulated length, scaled by
        ' AX*10. For example, Dli_t = 20 and AX = 0.5 give 100 units.
        tw2(0) = tw1(0) - Dli_t * AX * 10
        tw4(0) = tw1(0)

        ' A positive slope draws a diagonal rising left to right; zero or negative draws it
        ' falling. The two cases also swap where the slope and length labels go.
        If Ykl(njc - 1) > 0 Then
        Else
            tw2(1) = Верх_Табл + Y_kor + Smech
            tw4(1) = tw2(1)
            tw1(1) = Верх_Табл + Y_kor
            ' The falling diagonal runs from the upper‑left corner to the lower‑right corner. The
            ' following lines add the right‑hand vertical edge.
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
            tw3(0) = tw1(0)
            tw3(1) = tw2(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw3)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
            tw3(1) = tw2(1) - 3
            If Mid(Names, 1, 1) = "B" Then sh1 = ox25
            If Mid(Names, 1, 1) = "K" Then sh1 = ox25
            If Mid(Names, 1, 1) = "T" Then sh1 = ox46
            If Mid(Names, 1, 1) = "G" Then sh1 = ox56
            slopeScale = 1000
            Stroka = String.Format("{0:n1}", Math.Abs(Ykl(njc - 1) * slopeScale))
            ' The label is pulled left by two units per character so it ends near the right edge.
            Smech = Len(Stroka) * 2
            tw3(0) = tw1(0) - Smech
            Call Zap_Toc()
            ' Every label in this routine is written only for runs longer than 2. Shorter cells
            ' get lines but no text.
            If Dli_t > 2 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)

            tw3(0) = tw2(0) + 0.2 : tw3(1) = tw1(1) + 1
            If Mid(Names, 1, 1) = "B" Then sh1 = ox26
            If Mid(Names, 1, 1) = "K" Then sh1 = ox26
            If Mid(Names, 1, 1) = "T" Then sh1 = ox47
            If Mid(Names, 1, 1) = "G" Then sh1 = ox57

            Stroka = String.Format("{0:n2}", Dli_t)
            Call Zap_Toc()
            If Dli_t > 2 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)
            GoTo m11
        End If
        ' In the rising case the Y values of tw1 and tw2 are swapped, so the diagonal runs from
        ' lower‑left to upper‑right.
        tw1(1) = Верх_Табл + Y_kor + Smech
        tw2(1) = Верх_Табл + Y_kor
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
        tw3(0) = tw1(0) : tw3(1) = tw2(1)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw1)
        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
        tw3(1) = tw2(1) + 3
        ' Runs shorter than 1 skip the length label and go straight to the slope label.
        If Dli_t < 1 Then GoTo p1
        If Mid(Names, 1, 1) = "B" Then sh1 = ox26
        If Mid(Names, 1, 1) = "K" Then sh1 = ox26
        If Mid(Names, 1, 1) = "T" Then sh1 = ox47
        If Mid(Names, 1, 1) = "G" Then sh1 = ox57
        Stroka = String.Format("{0:n2}", Dli_t)
        Call Zap_Toc()
        Smech = Len(Stroka) * 2
        tw3(0) = tw1(0) - Smech * 0.8
        If Dli_t > 2 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)
p1:
        tw3(0) = tw2(0) + 0.3 : tw3(1) = tw1(1) - 3
        ' Slopes whose magnitude exceeds 1 get no slope label.
        If Math.Abs(Ykl(njc - 1)) > 1 Then GoTo m11
        If Mid(Names, 1, 1) = "B" Then sh1 = ox25
        If Mid(Names, 1, 1) = "K" Then sh1 = ox25
        If Mid(Names, 1, 1) = "T" Then sh1 = ox46
        If Mid(Names, 1, 1) = "G" Then sh1 = ox56

        Stroka = String.Format("{0:n1}", Math.Abs(Ykl(njc - 1) * slopeScale))
        Call Zap_Toc()
        If Dli_t > 2 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 2.5)
m11:
        ' After a cell is drawn, the row line is added and the run restarts at this point with
        ' zero length.
        Call LinePazm(Y_kor)
        Dli_t = 0 : tw2(0) = tw1(0)
m1:
        ' The current segment's length is added after drawing, so it counts toward the next cell.
        Dli_t = Dli_t + dl(njc)
        tw1(0) = tw1(0) - smech1
    End Sub
    ''' <summary>
    ''' Draws a distance cell 10 units high. A tick marks the run start when Pas_t is zero. Points
    ''' with No above 3000 only accumulate, so their segments fold into the next labelled run.
    ''' </summary>
    Sub ZapRassto(ByVal Y_kor, ByVal Smech)
        Dim sh1 As Double
        tw1(1) = Верх_Табл + Y_kor : tw1(2) = 0
        tw2(0) = tw1(0)
        tw2(1) = Верх_Табл + Y_kor + 10
        tw1(2) = 0
        If Pas_t = 0 Then
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
        End If

        If No(njc) > 3000 Then GoTo mm1

        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
        ' The label sits halfway back across the run. Pas_t = 20 with AX = 0.5 gives 20*0.5*0.5*10
        ' = 50 units left of the current X.
        tw2(0) = tw1(0) - Pas_t * AX * 0.5 * 10
        tw2(1) = Верх_Табл + Y_kor + 5
        If Mid(Names, 1, 1) = "B" Then sh1 = ox27
        If Mid(Names, 1, 1) = "K" Then sh1 = ox27
        If Mid(Names, 1, 1) = "T" Then sh1 = ox48
        If Mid(Names, 1, 1) = "G" Then sh1 = ox58
        Stroka = String.Format("{0:n2}", Pas_t)
        Call Zap_Toc()
        ' Runs whose magnitude is 0.9 or less get no label.
        If Math.Abs(Pas_t) > 0.9 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
        Call LinePazm(Y_kor)
        Pas_t = 0
mm1:
        Pas_t = Pas_t + dl(njc)
    End Sub
    ''' <summary>
    ''' Draws a lower distance cell with 5‑unit ticks and one‑decimal labels, shown above 0.09.
    ''' Unlike ZapRassto, it draws no row line.
    ''' </summary>
    Sub ZapRassto_GG(ByVal Y_kor, ByVal Smech)
        tw1(1) = Верх_Табл + Y_kor : tw1(2) = 0
        tw2(0) = tw1(0)
        tw2(1) = Верх_Табл + Y_kor + 5
        tw1(2) = 0
        If Pas_t = 0 Then
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
        End If

        If No(njc) > 3000 Then GoTo mm11

        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
        tw2(0) = tw1(0) - Pas_t * AX * 0.5 * 10
        tw2(1) = Верх_Табл + Y_kor + 2
        Stroka = String.Format("{0:n1}", Pas_t)
        Call Zap_Toc()
        If Math.Abs(Pas_t) > 0.09 Then Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
        Pas_t = 0
mm11:
        Pas_t = Pas_t + dl(njc)
    End Sub
    ''' <summary>
    ''' Draws the row line from PAB(njc) to PAB(njc+1), scaled by 10. Nothing is drawn at the last
    ''' point Konris or for segments of 0.001 or less.
    ''' </summary>
    Sub LinePazm(ByVal Y_kor)
        If njc = Konris Then Exit Sub
        tw2(0) = PAB(njc) * 10 : tw2(1) = Верх_Табл + Y_kor : tw2(2) = 0
        tw3(0) = PAB(njc + 1) * 10 : tw3(1) = Верх_Табл + Y_kor : tw3(2) = 0
        If dl(njc) > 0.001 Then lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
    End Sub
    ''' <summary>
    ''' Draws one row line across the whole range from NaCris to Konris.
    ''' </summary>
    Sub LinePazm1(ByVal Y_kor)
        tw2(0) = PAB(NaCris) * 10 : tw2(1) = Верх_Табл + Y_kor : tw2(2) = 0
        tw3(0) = PAB(Konris) * 10 : tw3(1) = Верх_Табл + Y_kor : tw3(2) = 0
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
    End Sub
    ''' <summary>
    ''' Writes the point's elevation with three decimals, rotated 90 degrees so it reads upward. If
    ''' the previous segment is shorter than 1.5, the label shifts 2.5 right.
    ''' </summary>
    Sub ZapOtmet(ByVal Vel_Ot As Double, ByVal Y_kor As Double, ByVal Smech As Double, ByVal Vel_cka As Double, ByVal Forma_Podprf As Integer)
        Dim kw As Double
        Dim tekstrazn As Double
        kw = 0.5
        tw1(1) = Верх_Табл + Y_kor + 1
        tw1(2) = 0
        tw5(0) = tw1(0) : tw5(1) = tw1(1)
        If dl(njc - 1) < 1.5 Then tw5(0) = tw5(0) + 2.5
        Dim nzc = ThisDrawing.GetVariable("cecolor")
        Stroka = String.Format("{0:n3}", Vel_Ot)
        Call Zap_Toc()
        Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        Text.Rotate(tw5, 1.570796326794895)
        ' A second elevation is added only where Nse changes at this point. For W, B, G and K
        ' networks it is also required that Vel_Ot matches that network's pipe bottom within 0.01.
        ' Other first letters skip this match test.
        If Nse(njc) = Nse(njc - 1) Then GoTo m1
        If Mid(Names, 1, 1) = "W" Then If Math.Abs(НизТрубыB(njc) - Vel_Ot) > 0.01 Then GoTo m1
        If Mid(Names, 1, 1) = "B" Then If Math.Abs(НизТрубыB(njc) - Vel_Ot) > 0.01 Then GoTo m1
        If Mid(Names, 1, 1) = "G" Then If Math.Abs(НизТрубыG(njc) - Vel_Ot) > 0.01 Then GoTo m1
        If Mid(Names, 1, 1) = "K" Then
            If Math.Abs(НизТрубыK(njc) - Vel_Ot) > 0.01 Then GoTo m1
            kw = 1
        End If
        ' The second elevation subtracts the DLOK difference between the two sections, weighted by
        ' kw. For example, 100.000 − (0.3 − 0.2)·0.5 gives "99,950", or 99.900 for K, where kw is
        ' 1.
        tekstrazn = Vel_Ot - (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) * kw
        Stroka = String.Format("{0:n3}", tekstrazn)
        tw5(0) = tw5(0) - 3
        Call Zap_Toc()
        Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        Text.Rotate(tw5, 1.570796326794895)
m1:
        If njc < Konris Then LinePazm(Y_kor)
        ' Posl_To keeps the X of the last labelled point.
        Posl_To = tw1(0)
    End Sub
    ''' <summary>
    ''' Writes two elevations 1.5 left and 1.5 right of the point, with a vertical line at the first
    ''' label's X between them. When the two values differ by less than 0.01, the left label is
    ''' shown as a dash.
    ''' </summary>
    Sub DbZapOtmet(ByVal Vel_Ot1 As Double, ByVal Vel_Ot2 As Double, ByVal Y_kor As Double, ByVal Smech As Double, ByVal Vel_cka As Double, ByVal Forma_Podprf As Integer)
        tw1(1) = Верх_Табл + Y_kor + 1
        tw1(2) = 0
        tw5(0) = tw1(0) - 1.5 : tw5(1) = tw1(1)
        If dl(njc - 1) < 1.5 Then tw5(0) = tw5(0) + 2.5
        Dim nzc = ThisDrawing.GetVariable("cecolor")
        Stroka = String.Format("{0:n2}", Vel_Ot1)
        Call Zap_Toc()
        If Math.Abs(Vel_Ot1 - Vel_Ot2) < 0.01 Then Stroka = "   --"
        Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        Text.Rotate(tw5, 1.570796326794895)
        tw2(2) = 0 : tw2(0) = tw1(0) - 1.5 : tw2(1) = tw1(1) + 1
        tw3(2) = 0 : tw3(0) = tw1(0) - 1.5 : tw3(1) = tw1(1) + 7
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        tw5(0) = tw1(0) + 1.5
        Stroka = String.Format("{0:n2}", Vel_Ot2)
        Call Zap_Toc()
        Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        Text.Rotate(tw5, 1.570796326794895)
        tw5(0) = tw1(0)
        If njc < Konris Then LinePazm(Y_kor)
        Posl_To = tw1(0)
    End Sub
    ''' <summary>
    ''' Writes a single two‑decimal elevation, with no shift for short segments, no second value and
    ''' no row line.
    ''' </summary>
    Sub ZapOtmet1(ByVal Vel_Ot As Double, ByVal Y_kor As Double, ByVal Smech As Double, ByVal Vel_cka As Double, ByVal Forma_Podprf As Integer)
        tw1(1) = Верх_Табл + Y_kor + 1
        tw1(2) = 0
        tw5(0) = tw1(0) : tw5(1) = tw1(1)
        Stroka = String.Format("{0:n2}", Vel_Ot)
        Call Zap_Toc()
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        qText.Rotate(tw5, 1.570796326794895)
        Posl_To = tw1(0)
    End Sub
    ''' <summary>
    ''' Unlike the other label routines, this one uses Y_kor as the absolute Y, without Верх_Табл.
    ''' </summary>
    Sub ZapOtmet_piket(ByVal Vel_Ot As Double, ByVal Y_kor As Double)
        tw5(0) = tw1(0)
        tw5(1) = Y_kor + 1
        Stroka = String.Format("{0:n2}", Vel_Ot)

        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        qText.Rotate(tw5, 1.570796326794895)
    End Sub
    ''' <summary>
    ''' Rewrites the global Stroka, replacing each "." with ",". For example, "12.50" becomes
    ''' "12,50", and an empty string stays empty.
    ''' </summary>
    Sub Zap_Toc()
        Dim t1
        Dim ts As String
        ts = ""
        For t1 = 1 To Len(Stroka)
            If Mid(Stroka, t1, 1) = "." Then
                ts = ts + ","
            Else
                ts = ts + Mid(Stroka, t1, 1)
            End If
        Next
        Stroka = ts
    End Sub
    ''' <summary>
    ''' Writes the X and Y plan coordinates as two upright labels 2.7 apart, 12 units above the row
    ''' base. The routine also leaves tw1(1) set 10 units above that base.
    ''' </summary>
    Sub Koord_pl(ByVal Vel_Ot, ByVal Vel_cka, ByVal Y_kor)
        tw1(1) = Верх_Табл + Y_kor + 10
        tw5(0) = tw1(0) : tw5(1) = tw1(1) + 2
        Stroka = "X=" & String.Format("{0:f2}", Vel_Ot)
        Call Zap_Toc()
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        qText.Rotate(tw5, 1.570796326794895)
        tw5(0) = tw5(0) + 2.7
        Stroka = "Y=" & String.Format("{0:f2}", Vel_cka)
        Call Zap_Toc()
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2.5)
        qText.Rotate(tw5, 1.570796326794895)
    End Sub
End Module
End Namespace
