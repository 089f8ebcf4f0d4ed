' Draws the ground and crossing part of a longitudinal profile into the ZWCAD model space, working
' on module-level arrays shared with the rest of Profil. A station k is placed at x = PAB(k)*10, y
' = (height + dkah)*10. Stations with equal No and NOMKOL are paired so that each takes the
' diameter (Dog) and bottom height (Ho) of its partner, which the ellipses, tick marks and
' dimensions then show. Ground is sampled along each segment through Klient_Land_Serv and drawn as
' two lines; depth texts, station verticals, labels and clearance dimensions follow, after
' Привязка. Option Compare Text makes the string comparisons below case-insensitive.
Option Compare Text
Imports ZWCAD
Partial Module Profil

    ''' <summary>
    ''' Cm_x and Cm_y are used only by the Привязка call near the end.
    ''' </summary>
    Sub Рисование_земли(ByVal Cm_x As Double, ByVal Cm_y As Double)
        Dim ABC1() As Double
        Dim ABC_lo(2) As Double, ABC_rz As Double
        Dim dim1 As ZwCAD.ZcadDimRotated
        Dim Dia_Gas As Object
        Dim TM As ZwCAD.ZcadEllipse
        Dim k, n, l, m, s As Integer
        Dim d, DLYNA As Integer
        Dim Ht_spol, Ht_conc, Ht_sped, Ht_cont As Double
        Dim iKL As Object
        ReDim ABC1(2)

        Чтение_OGraw()
        avtomat = 0
        ' Color (green) stays fixed for the first ground line, while Color_GEN is recoloured
        ' repeatedly and reassigned to each new entity.
        Color.SetRGB(0, 250, 0) : Color_GEN.SetRGB(255, 0, 0)
        Dim Line_ok As Boolean = False
        For Each LT As ZwCAD.ZcadLineType In ThisDrawing.Linetypes
            If StrComp(LT.Name, "ACAD_ISO02W100") = 0 Then Line_ok = True : Exit For
        Next

        tw1(0) = PAB(NaCris) * 10
        'Врезки указателей

        For k = 1 To Nz
            If NOMKOL(k) = "0" Then Continue For
            ' j cycles 1, 2, 3, 1 for each partner of station k, so successive partners get red,
            ' magenta and pink; it restarts at 1 for every k.
            Dim j As Object = 1
            For n = 1 To Nz
                If k = n Then Continue For
                If NOMKOL(n) = "0" Then Continue For
                If No(k) <> No(n) Then Continue For
                If NOMKOL(k) <> NOMKOL(n) Then Continue For

                ' The partner's section (Nse(n - 1)) supplies the diameter and the partner's pipe
                ' bottom supplies Ho, so station k shows the crossing pipe.
                Dog(k) = DLOK(Nse(n - 1), 1) : Ho(k) = НизТрубы(n)
                If Dog(k) < 0.05 Then Continue For
                ' Scaled by 0.955, so it is slightly smaller than the blue ellipse drawn at full
                ' size in the last loop.
                Dia_Gas = Dog(k) * 10 * 0.955

                ' The major axis is vertical with half-length D/2 and ratio 0.5, and the centre is
                ' raised by D/2 so the bottom touches Ho. For example, Dog = 0.5 gives D = 4.775
                ' and a centre 2.3875 above the pipe bottom.
                ABC_lo(0) = 0 : ABC_lo(1) = Dia_Gas * 0.5 : ABC_lo(2) = 0 : ABC_rz = 0.5
                ABC1(0) = PAB(k) * 10 : ABC1(1) = (Ho(k) + dkah) * 10 + Dia_Gas * 0.5 : ABC1(2) = 0
                TM = ThisDrawing.ModelSpace.AddEllipse((ABC1), (ABC_lo), (ABC_rz))
                TM.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt025
                If j = 1 Then
                    Color_GEN.SetRGB(255, 0, 0) : j = j + 1
                ElseIf j = 2 Then
                    Color_GEN.SetRGB(245, 40, 255) : j = j + 1
                ElseIf j = 3 Then
                    Color_GEN.SetRGB(245, 40, 90) : j = 1
                End If
                TM.TrueColor = Color_GEN
            Next n
        Next k

        ' Same pairing as above, but each match draws two short ticks instead: one 0.5 to the
        ' left, 4 units below the crossing bottom, and one 0.25 to the right, 4 units above its
        ' top.
        For k = 1 To Nz
            Dim j As Object = 1
            Dim markLine As ZwCAD.IZcadLine
            For n = 1 To Nz
                If k = n Then Continue For
                If No(k) > 2000 Then Continue For
                If No(k) <> No(n) Then Continue For
                If NOMKOL(k) = "" Or NOMKOL(k) = " " Then Continue For
                If NOMKOL(k) <> NOMKOL(n) Then Continue For

                Dog(k) = DLOK(Nse(n - 1), 1) : Ho(k) = НизТрубы(n)
                If Dog(k) < 0.05 Then Continue For

                If j = 1 Then
                    Color_GEN.SetRGB(255, 0, 0) : j = j + 1
                ElseIf j = 2 Then
                    Color_GEN.SetRGB(245, 40, 255) : j = j + 1
                ElseIf j = 3 Then
                    Color_GEN.SetRGB(245, 40, 90) : j = 1
                End If

                tw2(0) = PAB(k) * 10 : tw2(1) = (Ho(k) + dkah) * 10 - 4
                tw1(0) = tw2(0) - 0.5 : tw1(1) = tw2(1)
                markLine = ThisDrawing.ModelSpace.AddLine(tw1, tw2) : markLine.TrueColor = Color_GEN
                tw2(0) = PAB(k) * 10 : tw2(1) = (Ho(k) + dkah) * 10 + 4 + Dog(k) * 10
                tw1(0) = tw2(0) + 0.25 : tw1(1) = tw2(1)
                markLine = ThisDrawing.ModelSpace.AddLine(tw1, tw2) : markLine.TrueColor = Color_GEN
            Next n
        Next k

        For k = NaCris To Konris - 1
            l = 2
            ' l is the NOMKOL length that marks a station with no crossing. It is 3 when the
            ' fourth character of Names is "-", otherwise 2.
            If Mid(Names, 4, 1) = "-" Then l = 3
            m = Len(NOMKOL(k))
            ' GoTo 5 lands on Next k, so such stations keep a zero diameter and bottom.
            If l = m Then Dog(k) = 0 : Ho(k) = 0 : GoTo 5
            If No(k) > 2000 Then Continue For
            If NOMKOL(k) = "" Or NOMKOL(k) = " " Then Continue For
            If NOMKOL(k) = "0" Then Continue For
            If No(k) > 3000 Then Continue For
            If No(k) < 2 Then Continue For
            For n = NaCris + 1 To Konris
                If k = n Then Continue For
                If No(n) > 2000 Then Continue For
                If NOMKOL(n) = "" Or NOMKOL(n) = " " Then Continue For
                If NOMKOL(n) = "0" Then Continue For
                If No(k) <> No(n) Then Continue For
                If NOMKOL(k) <> NOMKOL(n) Then Continue For

                ' Each side of a matching pair receives the other's diameter and bottom, so both
                ' stations show each other.
                Dog(k) = DLOK(Nse(n - 1), 1)
                Dog(n) = DLOK(Nse(k - 1), 1)
                Ho(k) = НизТрубы(n) : Ho(n) = НизТрубы(k)
            Next n
5:
        Next k
        ' m is the running write index into BL_zem/Red_zem across all segments, starting at 1.
        m = 1

        tw1(0) = PAB(NaCris) * 10
        For k = NaCris + 1 To Konris
            Call Klient_Land_Serv(5558, KoordX(k), KoordY(k), HAT(k), h(k))
            tw2(0) = PAB(k) * 10
            ' Near-zero-length segments draw no ground, but jump to 3 so tw1 still advances to
            ' this station.
            If dl(k - 1) < 0.01 Then GoTo 3
            Dim gg As Double = Math.Sqrt(Math.Pow(KoordXc(k) - KoordX(k), 2) + Math.Pow(KoordY(k) - KoordYc(k), 2))
            ' The number of samples is the whole-number length between (KoordXc, KoordYc) and
            ' (KoordX, KoordY), at least 2. For example, a length of 5.7 gives 5 samples at
            ' fractions 0, 0.25, 0.5, 0.75 and 1.
            d = Int(gg) : DLYNA = Int(gg) : tw3(0) = tw1(0)
            If DLYNA < 2 Then DLYNA = 2
            ' Start-point heights seed Ht_spol/Ht_conc, which then always hold the previous sample
            ' so each pass draws one segment of both lines.
            Call Klient_Land_Serv(5558, KoordXc(k), KoordYc(k), Ht_spol, Ht_conc)
            For s = 0 To DLYNA - 1
                ' s = 0 is the segment start and s = DLYNA - 1 its end; x on the drawing is
                ' interpolated the same way between tw1(0) and tw2(0).
                Dim xg As Double = KoordXc(k) + (s * (KoordX(k) - KoordXc(k))) / (DLYNA - 1)
                Dim yg As Double = KoordYc(k) + (s * (KoordY(k) - KoordYc(k))) / (DLYNA - 1)
                Call Klient_Land_Serv(5558, xg, yg, Ht_sped, Ht_cont)
                BL_zem(m) = Ht_sped : Red_zem(m) = Ht_cont : m = m + 1
                tw4(0) = tw1(0) + (s * (tw2(0) - tw1(0))) / (DLYNA - 1)
                tw3(1) = (Ht_spol + dkah) * 10 : tw4(1) = (Ht_sped + dkah) * 10 : Ht_spol = Ht_sped
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4) : lineLi.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt015 : lineLi.TrueColor = Color
                ' The second height forms the thicker Color_GEN line, the first the thin green
                ' one.
                tw3(1) = (Ht_conc + dkah) * 10 : tw4(1) = (Ht_cont + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4) : lineLi.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt030
                lineLi.TrueColor = Color_GEN
                tw3(0) = tw4(0) : Ht_conc = Ht_cont
            Next s
3:
            tw1(0) = tw2(0) : tw1(1) = tw2(1)

        Next k


        tw1(0) = PAB(NaCris) * 10 : tw1(1) = (h(NaCris) + dkah) * 10
        For k = NaCris + 1 To Konris
            tw2(0) = PAB(k) * 10 : tw2(1) = (h(k) + dkah) * 10

            If dl(k - 1) < 0.001 Then GoTo 7
7:
            tw1(0) = tw2(0) : tw1(1) = tw2(1)
        Next k


        If Mid(Names, 1, 1) <> "G" Then GoTo Dalee
        For k = NaCris + 1 To Konris
            If No(k) = 23 Then GoTo 8
            If No(k) <> 24 Then Continue For
8:
            tw2(0) = PAB(k) * 10 : tw2(1) = (h(k) + dkah) * 10

            tw1(0) = tw2(0) : tw1(1) = (OKT(k) - 0.1 + dkah) * 10
            tw2(0) = tw2(0) - 1 : tw2(1) = tw1(1) : tw1(0) = tw2(0) + 2
        Next k

Dalee:
        tw3(0) = 0 : tw3(1) = 0 : tw3(2) = 0
        tw1(0) = PAB(NaCris) * 10 : tw1(1) = (h(NaCris) + dkah) * 10
        ' Read through the VB per-user settings store, empty when not set.
        DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")

        iKL = 1
        tw1(1) = Верх_Табл
        ' Each station gets a vertical line from its ground point down to the table top Верх_Табл.
        For k = 1 To Nz
            tw1(0) = PAB(k) * 10 : tw2(0) = PAB(k) * 10 : tw2(1) = (h(k) + dkah) * 10

            If No(k) > 2000 Then GoTo 12
            tw1(1) = (h(k) + dkah) * 10 + 3
            ' Depth text is |ground − pipe bottom| with two decimals, e.g. 101.35 and 99.20 give
            ' "2.15", written rotated 90°.
            Stroka = String.Format("{0:n2}", Math.Abs(h(k) - НизТрубы(k)))
            qText = ThisDrawing.ModelSpace.AddText((Stroka), (tw1), 2) : qText.Rotate((tw1), Math.PI / 2)

12:
            tw1(1) = Верх_Табл
            If k = 1 Then GoTo 15
            If k = Nz Then GoTo 15
            If Dog(k) < 0.01 Then GoTo 15
            ' At interior crossing stations within 10 height units of the ground, the vertical
            ' starts at the crossing bottom instead.
            If Math.Abs(h(k) - Ho(k)) < 10 Then tw2(1) = (Ho(k) + dkah) * 10
15:
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt015
        Next k

        If Tpv <> "8" Then Call Рисование_otm_pri()
        Call Привязка(Cm_x, Cm_y)

        For k = 1 To Nz

            If Bv = "7" Then
                If k = 1 Then Call mos_ord()
            Else
                ' No_k sets No_i, which picks the name from haim; labels sit on y = 5.
                tw1(0) = PAB(k) * 10 : tw1(1) = 5 : Call No_k(No(k))
                Stroka = haim(No_i) + " " + (NOMKOL(k))

                If NOMKOL(k) = "0" Then Stroka = haim(No_i)
                ' The diameter is appended in millimetres after the CAD diameter code %%C. For
                ' example, Dog = 0.159 gives Int(159.1) = 159, and Str adds a leading space.
                If Dog(k) > 0.0001 Then Stroka = Stroka + " %%C" + Str(Int((Dog(k) + 0.0001) * 1000))
                qText = ThisDrawing.ModelSpace.AddText((Stroka), (tw1), 2) : qText.Rotate((tw1), Math.PI / 2)

                If Not Dog(k) > 0.0001 Then GoTo 30
                Stroka = Stroka + " %%C" + Str(Int((Dog(k) + 0.0001) * 1000))

                If Tpv = "8" Then
                    Stroka = haim(No_i) + "  %%C" + Str(Int((Dog(k) + 0.0001) * 1000)) + " отм.низа. " + String.Format("{0:n2}", Ho(k))
                    tw2(0) = tw1(0) : tw3(0) = tw1(0) : tw4(0) = tw1(0) + 6
                    ' Crossing above the own pipe: dimension from its bottom to the pipe top plus
                    ' DLOK(…, 4). Otherwise: from its top to the pipe bottom minus DLOK(…, 3).
                    If Ho(k) > ВерхТрубы(k) Then
                        tw2(1) = (Ho(k) + dkah) * 10
                        tw3(1) = (ВерхТрубы(k) + DLOK(Nse(k), 4) + dkah) * 10
                        tw4(1) = (tw2(1) + tw3(1)) * 0.5
                        dim1 = ThisDrawing.ModelSpace.AddDimRotated(tw2, tw3, tw4, Math.PI / 2)
                        dim1.Arrowhead1Type = ZwCAD.ZcDimArrowheadType.zcArrowOblique
                        dim1.Arrowhead2Type = ZwCAD.ZcDimArrowheadType.zcArrowOblique
                        dim1.HorizontalTextPosition = ZwCAD.ZcDimHorizontalJustification.zcFirstExtensionLine
                        ' Red when that clearance is below Xb(No_i), green otherwise.
                        If Ho(k) - ВерхТрубы(k) - DLOK(Nse(k), 4) < Xb(No_i) Then
                            dim1.DimensionLineColor = ZwCAD.ZCAD_COLOR.zcRed : dim1.TextColor = ZwCAD.ZCAD_COLOR.zcRed
                        Else
                            dim1.DimensionLineColor = ZwCAD.ZCAD_COLOR.zcGreen : dim1.TextColor = ZwCAD.ZCAD_COLOR.zcGreen
                        End If
                        ' The factor 0.1 undoes the ×10 drawing scale, so a 6-unit dimension reads
                        ' 0.6.
                        dim1.LinearScaleFactor = 0.1
                    Else
                        tw3(1) = (Ho(k) + Dog(k) + dkah) * 10
                        tw2(1) = (НизТрубы(k) - DLOK(Nse(k), 3) + dkah) * 10
                        tw4(1) = (tw2(1) + tw3(1)) * 0.5
                        dim1 = ThisDrawing.ModelSpace.AddDimRotated(tw2, tw3, tw4, Math.PI / 2)
                        dim1.Arrowhead1Type = ZwCAD.ZcDimArrowheadType.zcArrowOblique
                        dim1.Arrowhead2Type = ZwCAD.ZcDimArrowheadType.zcArrowOblique
                        ' Red when the crossing top rises above the lowered pipe bottom by more
                        ' than Xhh(No_i).
                        If Ho(k) + Dog(k) - НизТрубы(k) + DLOK(Nse(k), 3) > Xhh(No_i) Then
                            dim1.DimensionLineColor = ZwCAD.ZCAD_COLOR.zcRed : dim1.TextColor = ZwCAD.ZCAD_COLOR.zcRed
                        Else
                            dim1.DimensionLineColor = ZwCAD.ZCAD_COLOR.zcGreen : dim1.TextColor = ZwCAD.ZCAD_COLOR.zcGreen
                            dim1.HorizontalTextPosition = ZwCAD.ZcDimHorizontalJustification.zcFirstExtensionLine
                        End If
                        dim1.LinearScaleFactor = 0.1
                    End If
                End If
            End If

            ' Every station with a diameter of at least 0.05, including when Bv = "7", gets a blue
            ' full-size ellipse at its crossing bottom.
            If Dog(k) < 0.05 Then Continue For
            Dia_Gas = Dog(k) * 10
            ABC_lo(0) = 0 : ABC_lo(1) = Dia_Gas * 0.5 : ABC_lo(2) = 0 : ABC_rz = 0.5
            ABC1(0) = PAB(k) * 10 : ABC1(1) = (Ho(k) + dkah) * 10 + Dia_Gas * 0.5 : ABC1(2) = 0
            TM = ThisDrawing.ModelSpace.AddEllipse((ABC1), (ABC_lo), (ABC_rz))
            TM.Lineweight = ZwCAD.ZCAD_LWEIGHT.zcLnWt025
            Color_GEN.SetRGB(0, 0, 255)
            TM.TrueColor = Color_GEN
30:
        Next k

    End Sub

End Module
