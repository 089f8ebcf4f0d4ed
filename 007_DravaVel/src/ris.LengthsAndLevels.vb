' Draws the lower rows of a table into the drawing's model space from the shared Massivy state:
' slope-and-length cells, pipe-distance cells, elevation marks and the horizontal row line under
' them. The routines are called point by point in order, with Massivy.njc as the current index and
' Massivy.tw1(0) as the current x. Lengths are summed in Dli_t or Pas_t across calls, and a cell
' is drawn only when its section closes. Horizontal sizes use 10*AX drawing units per unit of
' length. The scratch points tw1 to tw5 are overwritten by every routine, and most of them end by
' calling LinePazm for the current step.
Partial Module ris



    ' Вставляет длину прямого участка  
    Sub ZapDlina(ByVal Y_kor, ByVal Smech)
        ' Sums dl into Dli_t while the slope Ykl stays the same. When the slope changes, the
        ' sub-shape ends or the previous step is under 0.1, it draws one cell over the summed
        ' length: a diagonal whose direction follows the sign of the previous slope, a vertical at
        ' the end, the slope times 1000 and the length as text.
        Dim Smyk
        Dim cecolor As Integer
        Dim slopeScale As Integer
        If Mid(Nastr.Names, 1, 1) = "B" Then slopeScale = Val(Massivy.ox29)
        If Mid(Nastr.Names, 1, 1) = "K" Then slopeScale = Val(Massivy.ox29)
        If Mid(Nastr.Names, 1, 1) = "T" Then slopeScale = Val(Massivy.ox49)
        If Mid(Nastr.Names, 1, 1) = "G" Then slopeScale = Val(Massivy.ox59)
        slopeScale = 1000

        ' The cell runs from the row bottom up to Smech above it; Smech is reused further down as
        ' a text-width offset.
        Massivy.tw1(1) = Верх_Табл + Y_kor
        Massivy.tw2(1) = Верх_Табл + Y_kor + Smech
        Smyk = 0
        ' At the first point there is no previous step, so the counter is cleared and control
        ' falls through to 100 with index njc-1 = 0.
        If Massivy.njc = 1 Then
            Massivy.Dli_t = 0
        Else
            If Massivy.dl(Massivy.njc - 1) < 0.01 Then Smyk = -50 ' сммещение на 5 мм
            Massivy.tw1(0) = Massivy.tw1(0) + (Smyk)
            ' At the first drawn point NaCris no section is open yet, so the step is only summed.
            If Massivy.NaCris = Massivy.njc Then
                GoTo 200
            Else
                If (Massivy.njc = Massivy.Nz) Then GoTo 100 ' признак конца подфасонки
                If Massivy.dl(Massivy.njc - 1) < 0.1 Then GoTo 100
                ' A slope equal within 0.0001 means the section continues, so only its length is
                ' added.
                If Math.Abs(Ykl(Massivy.njc) - Massivy.Ykl(Massivy.njc - 1)) < 0.0001 Then GoTo 200
            End If
        End If

        '  проверка на отрицательность
100:    tw2(0) = tw1(0) - Dli_t * Massivy.AX * 10
        ' tw2(0), set just above, is the section start: end x minus the summed length, e.g. Dli_t
        ' 2.5 with AX 1 gives 25 units to the left.
        tw4(0) = tw1(0)
        ' Positive slopes are drawn at 99, rising to the right; zero or negative slopes fall from
        ' top-left to bottom-right here.
        If Massivy.Ykl(Massivy.njc - 1) > 0 Then GoTo 99
        Massivy.tw2(1) = Верх_Табл + Y_kor + Smech
        Massivy.tw4(1) = Massivy.tw2(1)
        Massivy.tw1(1) = Верх_Табл + Y_kor
        Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw1)
        Massivy.lineLi.Lineweight = 25
        Massivy.tw3(0) = Massivy.tw1(0)
        Massivy.tw3(1) = Massivy.tw2(1)
        Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw4, Massivy.tw3)
        Massivy.lineLi.Lineweight = 25
        ' Vertical closing the cell at its end x.
        Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw3, Massivy.tw1)
        Massivy.lineLi.Lineweight = 25
        Massivy.tw3(1) = Massivy.tw2(1) - 3

        ' Short
        If Mid(Nastr.Names, 1, 1) = "B" Then
            cecolor = Massivy.ox25
        End If
        If Mid(Nastr.Names, 1, 1) = "K" Then
            cecolor = Massivy.ox25
        End If

        If Mid(Nastr.Names, 1, 1) = "T" Then
            cecolor = Massivy.ox46
        End If

        If Mid(Nastr.Names, 1, 1) = "G" Then
            cecolor = Massivy.ox56
        End If
        ' Short
        slopeScale = 1000
        ' The slope label is the absolute slope times 1000 with one decimal, e.g. -0.0025 gives
        ' 2.5. At 2 units per character it is moved left so it ends near the end vertical.
        Massivy.Stroka = Format(Math.Abs(Massivy.Ykl(Massivy.njc - 1) * slopeScale), "n1")
        Smech = Len(Massivy.Stroka) * 2
        Massivy.tw3(0) = Massivy.tw1(0) - Smech
        ' Zap_Toc runs after each Stroka is formatted and before it is placed.
        Call Zap_Toc()
        ' Labels appear only on sections longer than 2, so short sections get lines only.
        If Massivy.Dli_t > 2 Then
            Massivy.Text = Massivy.ThisDrawing.ModelSpace.AddText(Massivy.Stroka, Massivy.tw3, 2.5)
        End If

        ' The length label sits just inside the bottom-left corner.
        Massivy.tw3(0) = Massivy.tw2(0) + 1 * 0.2
        Massivy.tw3(1) = Massivy.tw1(1) + 1
        ' Short
        If Mid(Nastr.Names, 1, 1) = "B" Then
            cecolor = Massivy.ox26
        End If
        If Mid(Nastr.Names, 1, 1) = "K" Then
            cecolor = Massivy.ox26
        End If


        If Mid(Nastr.Names, 1, 1) = "T" Then
            cecolor = Massivy.ox47
        End If

        If Mid(Nastr.Names, 1, 1) = "G" Then
            cecolor = Massivy.ox57
        End If
        ' Short
        Massivy.Stroka = Format(Massivy.Dli_t, "n2")
        Call Zap_Toc()
        If Massivy.Dli_t > 2 Then
            Massivy.Text = Massivy.ThisDrawing.ModelSpace.AddText(Massivy.Stroka, Massivy.tw3, 2.5)
        End If
        GoTo 110

99:     Massivy.tw1(1) = Верх_Табл + Y_kor + Smech
        ' Rising case: the y values of the falling case are swapped, so the diagonal goes from
        ' bottom-left tw2 to top-right tw1.
        Massivy.tw2(1) = Верх_Табл + Y_kor
        Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw1)
        Massivy.lineLi.Lineweight = 25
        Massivy.tw3(0) = Massivy.tw1(0)
        Massivy.tw3(1) = Massivy.tw2(1)
        Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw3, Massivy.tw1)
        Massivy.lineLi.Lineweight = 25
        ' Length label row, 3 above the row bottom.
        Massivy.tw3(1) = Massivy.tw2(1) + 3

        ' Sections shorter than 1 get no length label but can still get the slope label at 101.
        If Massivy.Dli_t < 1 Then GoTo 101

        ' Short
        If Mid(Nastr.Names, 1, 1) = "B" Then
            cecolor = Massivy.ox26
        End If
        If Mid(Nastr.Names, 1, 1) = "K" Then
            cecolor = Massivy.ox26
        End If

        If Mid(Nastr.Names, 1, 1) = "T" Then
            cecolor = Massivy.ox47
        End If

        If Mid(Nastr.Names, 1, 1) = "G" Then
            cecolor = Massivy.ox57
        End If
        ' Short
        Massivy.Stroka = Format(Massivy.Dli_t, "n2")
        Call Zap_Toc()

        Smech = Len(Massivy.Stroka) * 2
        ' Right-aligns the length label against the end vertical at 0.8 × 2 units per character,
        ' e.g. "12.50" moves 8 units left.
        Massivy.tw3(0) = Massivy.tw1(0) - (Smech * 0.8)

        If Massivy.Dli_t > 2 Then
            Massivy.Text = Massivy.ThisDrawing.ModelSpace.AddText(Massivy.Stroka, Massivy.tw3, 2.5)
        End If
101:
        ' tw1(1) still holds the top edge set at 99 with the caller's Smech, so the slope label is
        ' 3 below the top at the left.
        Massivy.tw3(0) = Massivy.tw2(0) + 1 * 0.3
        Massivy.tw3(1) = Massivy.tw1(1) - 3

        ' Slopes with a magnitude above 1 get no slope label.
        If Math.Abs(Massivy.Ykl(Massivy.njc - 1)) > 1.0 Then GoTo 110
        ' Short
        If Mid(Nastr.Names, 1, 1) = "B" Then
            cecolor = Massivy.ox25
        End If
        If Mid(Nastr.Names, 1, 1) = "K" Then
            cecolor = Massivy.ox25
        End If

        If Mid(Nastr.Names, 1, 1) = "T" Then
            cecolor = Massivy.ox46
        End If

        If Mid(Nastr.Names, 1, 1) = "G" Then
            cecolor = Massivy.ox56
        End If
        ' Short
        Massivy.Stroka = Format(Math.Abs(Massivy.Ykl(Massivy.njc - 1) * slopeScale), "n1")
        Call Zap_Toc()

        If Massivy.Dli_t > 2 Then
            Massivy.Text = Massivy.ThisDrawing.ModelSpace.AddText(Massivy.Stroka, Massivy.tw3, 2.5)
        End If
110:    Call ris.LinePazm(Y_kor)
        ' The section is closed; at 200 the current step's dl becomes the first part of the next
        ' one.
        Massivy.Dli_t = 0
        Massivy.tw2(0) = Massivy.tw1(0)
200:    Massivy.Dli_t = Massivy.Dli_t + Massivy.dl(Massivy.njc)
        Massivy.tw1(0) = Massivy.tw1(0) - (Smyk)
        Exit Sub
    End Sub


    ' Вставляет расстояние между трубами на подфасоночной табл.
    Sub ZapRassto(ByVal Y_kor, ByVal Smech)
        ' Draws a pipe-distance cell: a vertical tick 10 high at the current x and, when a span
        ' closes, the summed Pas_t centred over it. Points with No above 3000 add their dl without
        ' closing the span.
        Dim cecolor As Double
        Massivy.tw1(1) = Massivy.Верх_Табл + Y_kor
        Massivy.tw1(2) = 0
        Massivy.tw2(0) = Massivy.tw1(0)
        Massivy.tw2(1) = Massivy.Верх_Табл + Y_kor + 10
        Massivy.tw1(2) = 0
        ' Pas_t of 0 means no span is open, so the opening tick is drawn before the No check.
        If Massivy.Pas_t <> 0 Then GoTo 202
        Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw1)
        Massivy.lineLi.Lineweight = 25
202:    If Massivy.No(Massivy.njc) > 3000 Then GoTo 201 '
        Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw1)
        Massivy.lineLi.Lineweight = 25
        ' Label at the span midpoint, half of Pas_t at 10*AX units, e.g. Pas_t 3 with AX 1 puts it
        ' 15 left of the tick.
        Massivy.tw2(0) = Massivy.tw1(0) - Massivy.Pas_t * Massivy.AX * 0.5 * 10
        Massivy.tw2(1) = Massivy.Верх_Табл + Y_kor + 5

        ' Short
        If Mid(Nastr.Names, 1, 1) = "B" Then
            cecolor = Massivy.ox27
        End If
        If Mid(Nastr.Names, 1, 1) = "K" Then
            cecolor = Massivy.ox27
        End If

        If Mid(Nastr.Names, 1, 1) = "T" Then
            cecolor = Massivy.ox48
        End If

        If Mid(Nastr.Names, 1, 1) = "G" Then
            cecolor = Massivy.ox58
        End If
        ' Short

        Massivy.Stroka = Format(Massivy.Pas_t, "n2")
        Call Zap_Toc()

        ' Spans of 0.9 or less get no label.
        If Math.Abs(Massivy.Pas_t) > 0.9 Then
            Massivy.Text = Massivy.ThisDrawing.ModelSpace.AddText(Massivy.Stroka, Massivy.tw2, 2.5)
        End If

        Call ris.LinePazm(Y_kor)

        Massivy.Pas_t = 0
201:    Massivy.Pas_t = Massivy.Pas_t + Massivy.dl(Massivy.njc)
        Exit Sub
    End Sub
    ' Вставляет расстояние между трубами на подфасоночной табл.
    Sub ZapRassto_GG(ByVal Y_kor, ByVal Smech)
        ' Same steps as ZapRassto, but with a 5-high tick, the label 2 above the row, one decimal,
        ' a 0.09 threshold and no LinePazm call.
        Massivy.tw1(1) = Massivy.Верх_Табл + Y_kor
        Massivy.tw1(2) = 0
        Massivy.tw2(0) = Massivy.tw1(0)
        Massivy.tw2(1) = Massivy.Верх_Табл + Y_kor + 5
        Massivy.tw1(2) = 0
        If Massivy.Pas_t <> 0 Then GoTo 202
        Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw1)
        Massivy.lineLi.Lineweight = 25
202:    If Massivy.No(Massivy.njc) > 3000 Then GoTo 201 '
        Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw1)
        Massivy.lineLi.Lineweight = 25
        Massivy.tw2(0) = Massivy.tw1(0) - Massivy.Pas_t * Massivy.AX * 0.5 * 10
        Massivy.tw2(1) = Massivy.Верх_Табл + Y_kor + 2
        Massivy.Stroka = Format(Massivy.Pas_t, "n1")
        Call Zap_Toc()

        If Math.Abs(Massivy.Pas_t) > 0.09 Then
            Massivy.Text = Massivy.ThisDrawing.ModelSpace.AddText(Massivy.Stroka, Massivy.tw2, 2.5)
        End If

        Massivy.Pas_t = 0
201:    Massivy.Pas_t = Massivy.Pas_t + Massivy.dl(Massivy.njc)
        Exit Sub
    End Sub

    ' Чертеж линии пазма 
    Sub LinePazm(ByVal Y_kor)
        ' The last point Konris has no following PAB entry, so nothing is drawn.
        If Massivy.njc = Massivy.Konris Then Exit Sub
        ' Row line from this point's PAB to the next one's, scaled by 10, at the row bottom. Steps
        ' of 0.001 or less are not drawn.
        Massivy.tw2(0) = 10 * Massivy.PAB(Massivy.njc)
        Massivy.tw2(1) = Верх_Табл + Y_kor
        Massivy.tw2(2) = 0
        Massivy.tw3(0) = 10 * Massivy.PAB(Massivy.njc + 1)
        Massivy.tw3(1) = Верх_Табл + Y_kor
        Massivy.tw3(2) = 0

        If Massivy.dl(Massivy.njc) > 0.001 Then
            Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3) ' ---------линия пазма
        End If
        Massivy.lineLi.Lineweight = 25
    End Sub

    Sub LinePazm1(ByVal Y_kor)

        ' Draws the whole row line in one piece, from PAB(NaCris) to PAB(Konris).
        Massivy.tw2(0) = 10 * Massivy.PAB(Massivy.NaCris)
        Massivy.tw2(1) = Верх_Табл + Y_kor
        Massivy.tw2(2) = 0
        Massivy.tw3(0) = 10 * Massivy.PAB(Massivy.Konris)
        Massivy.tw3(1) = Верх_Табл + Y_kor
        Massivy.tw3(2) = 0

        Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
        Massivy.lineLi.Lineweight = 25

        Massivy.lineLi.Lineweight = 25
    End Sub

    ' Вставляет отметку выбранной трубки на подфасоночной табл.
    Sub ZapOtmet(ByVal Vel_Ot As Double, ByVal Y_kor As Double, ByVal Smech As Double, ByVal Vel_cka As Double, ByVal Forma_Podprf As Integer)
        ' Writes the elevation Vel_Ot as vertical text at the current x. Where the section number
        ' Nse changes, it can add a second, adjusted elevation beside it.
        Dim cecolor
        Dim Vel_Ot1, Smyk As Double
        Smyk = 0.5
        Massivy.tw1(1) = Massivy.Верх_Табл + Y_kor + 1
        Massivy.tw1(2) = 0
        Massivy.tw5(0) = Massivy.tw1(0)
        Massivy.tw5(1) = Massivy.tw1(1)
        ' After a step shorter than 1.5 the label would crowd the previous one, so it moves 2.5 to
        ' the right.
        If Massivy.dl(Massivy.njc - 1) < 1.5 Then Massivy.tw5(0) = Massivy.tw5(0) + 2.5
        cecolor = Massivy.ThisDrawing.GetVariable("cecolor")
        Massivy.Stroka = Format(Vel_Ot, "n3")
        Call Zap_Toc()
        Massivy.Text = Massivy.ThisDrawing.ModelSpace.AddText(Massivy.Stroka, Massivy.tw5, 2.5)
        ' Rotating by pi/2 makes the text read upward.
        Massivy.Text.Rotate(tw5, 3.14159265358979 / 2)
        If Massivy.Nse(Massivy.njc) = Massivy.Nse(Massivy.njc - 1) Then GoTo 3
        ' For prefixes W, B, G and K, the second mark also needs that prefix's НизТрубы value at
        ' njc to match Vel_Ot within 0.01. Other prefixes skip this check.
        If Mid(Nastr.Names, 1, 1) = "W" Then
            If Math.Abs(НизТрубыB(Massivy.njc) - Vel_Ot) > 0.01 Then GoTo 3
        End If
        If Mid(Nastr.Names, 1, 1) = "B" Then
            If Math.Abs(НизТрубыB(Massivy.njc) - Vel_Ot) > 0.01 Then GoTo 3
        End If
        If Mid(Nastr.Names, 1, 1) = "G" Then
            If Math.Abs(НизТрубыG(Massivy.njc) - Vel_Ot) > 0.01 Then GoTo 3
        End If
        If Mid(Nastr.Names, 1, 1) = "K" Then
            If Math.Abs(НизТрубыK(Massivy.njc) - Vel_Ot) > 0.01 Then GoTo 3
            Smyk = 1
        End If
        ' Subtracts the DLOK difference between the previous and current section, halved unless
        ' the prefix is K. E.g. 100.000 with DLOK 0.4 then 0.2 gives 99.900, or 99.800 for K.
        Vel_Ot1 = Vel_Ot - ((Massivy.DLOK(Massivy.Nse(Massivy.njc - 1), 1) - Massivy.DLOK(Massivy.Nse(Massivy.njc), 1)) * Smyk)
        Massivy.Stroka = Format(Vel_Ot1, "n3")
        ' The second mark goes 3 units left of the first.
        Massivy.tw5(0) = Massivy.tw5(0) - 3
        Call Zap_Toc()
        Massivy.Text = Massivy.ThisDrawing.ModelSpace.AddText(Massivy.Stroka, Massivy.tw5, 2.5)
        Massivy.Text.Rotate(Massivy.tw5, 3.14159265358979 / 2)
3:      If Massivy.njc < Massivy.Konris Then Call LinePazm(Y_kor)
        ' Posl_To keeps the x of the last mark written.
        Massivy.Posl_To = Massivy.tw1(0)

    End Sub
    ' Вставляет отметку двух трубок(диаметромера) на подфасоночной табл.
    Sub DbZapOtmet(ByVal Vel_Ot1 As Double, ByVal Vel_Ot2 As Double, ByVal Y_kor As Double, ByVal Smech As Double, ByVal Vel_cka As Double, ByVal Forma_Podprf As Integer)
        ' Writes two elevations at one point, 1.5 units either side of the current x, with a
        ' separator line between them.
        Dim cecolor
        Massivy.tw1(1) = Massivy.Верх_Табл + Y_kor + 1
        Massivy.tw1(2) = 0
        Massivy.tw5(0) = Massivy.tw1(0) - 1.5
        Massivy.tw5(1) = Massivy.tw1(1)
        If Massivy.dl(Massivy.njc - 1) < 1.5 Then Massivy.tw5(0) = Massivy.tw5(0) + 2.5
        cecolor = Massivy.ThisDrawing.GetVariable("cecolor")
        Massivy.Stroka = Format(Vel_Ot1, "n2")
        Call Zap_Toc()
        ' When both values match within 0.01, the first is shown as a dash so the value appears
        ' once.
        If Math.Abs(Vel_Ot1 - Vel_Ot2) < 0.01 Then Massivy.Stroka = "   --"
        Massivy.Text = Massivy.ThisDrawing.ModelSpace.AddText(Massivy.Stroka, Massivy.tw5, 2.5)
        Massivy.Text.Rotate(Massivy.tw5, 3.14159265358979 / 2)
        Massivy.tw2(2) = 0
        Massivy.tw2(0) = Massivy.tw1(0) - 1.5
        Massivy.tw2(1) = Massivy.tw1(1) + 1
        Massivy.tw3(2) = 0
        Massivy.tw3(0) = Massivy.tw1(0) - 1.5
        Massivy.tw3(1) = Massivy.tw1(1) + 7
        ' Separator runs from 1 to 7 units above the label base.
        Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
        Massivy.tw5(0) = Massivy.tw1(0) + 1.5
        Massivy.Stroka = Format(Vel_Ot2, "n2")
        Call Zap_Toc()
        Massivy.Text = Massivy.ThisDrawing.ModelSpace.AddText(Massivy.Stroka, Massivy.tw5, 2.5)
        Massivy.Text.Rotate(Massivy.tw5, 3.14159265358979 / 2)
        ' tw5(0) is returned to the point's own x.
        Massivy.tw5(0) = Massivy.tw1(0)
        If Massivy.njc < Massivy.Konris Then Call LinePazm(Y_kor)
        Massivy.Posl_To = Massivy.tw1(0)
    End Sub

End Module
