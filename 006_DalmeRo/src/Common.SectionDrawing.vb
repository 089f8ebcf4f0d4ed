' Draws one section of edge strips left and right of an axis into the AutoCAD model space through
' the ActiveX interop API, then adds that section's areas to a running table. RisPoper works
' entirely through module-level state of Common: the point buffers tw1 to tw7 are reused and
' overwritten step after step; widths and elevations come from PrivyazkiL/PrivyazkiP, Z_L/Z_P,
' Z_hat_L/Z_hat_P and Z_L_Z/Z_P_Z; and N_pop, DLIna_c, X_oci_poper and the Sym totals carry over
' from one call to the next. Within a call the order is the band with per-strip slope, length and
' elevation labels, then the Z_L/Z_P outline, then the stepped Z_P_Z/Z_L_Z line, then the signed
' differences, and last the areas and the table row. Each call moves X_oci_poper to the right for
' the next section and averages its areas with the previous call's row.
Imports System
Imports Microsoft.Win32
Imports Autodesk.AutoCAD.Runtime
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry
Imports System.Math
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Partial Module Common

    ''' <summary>
    ''' D111 is added to Npic*100 and Rast to give this section's DLi. Jjj is the number of Hag_Z
    ''' steps traced on each side of the Z_P_Z/Z_L_Z line, and that trace reads index k + 1 at k =
    ''' Jjj, so those arrays need entries up to Jjj + 1.
    ''' </summary>
    Public Sub RisPoper(ByVal D111 As Double, ByVal Jjj As Integer)
        Dim DDD As Object
        Dim DLMashNac As Double
        Dim X_Pred As Object
        Dim Ksm As Double
        Dim k As Integer
        Dim k1 As Object
        Dim OOO As AcadMInsertBlock
        ' HH1 is the y of the band's top edge, and every band row is an offset below it (-10, -23,
        ' -25, -40, -koli), so the band sits under y = 0 while the drawn surfaces lie above it.
        Dim HH1 As Object = 0
        Dim etaNac As Object
        Dim etaVie As Object
        ' A quarter turn (pi/2 radians), used to rotate every vertical elevation label.
        Dim ang_90 As Object = 1.570796326794895
        Dim DZ As Object
        Dim DLi As Double
        Dim Nadpis As Object
        Dim VesNac, VesVie As Double
        Dim str_ As String
        Dim MTextPoper As AcadText
        Dim TWPoper8(2) As Double
        Dim TWPoper9(2) As Double
        Dim TWPoper11(2) As Double
        Dim TWPoper22(2) As Double
        Dim w As Double
        Dim wp As Double
        Dim DLNul As Double
        Dim V() As Object
        Dim V2() As Object
        Dim DZPOP As Double
        Dim Symvol As Object
        ' Color_Gen is red and Color is black; the Z_L/Z_P data is drawn mostly in red and the
        ' Z_hat / Z_P_Z / Z_L_Z data and the table in black.
        Color_Gen.SetRGB(250, 0, 0)
        Call Color.SetRGB(0, 0, 0)
        ' 1) Горизонтали
        tw1(0) = X_oci_poper
        tw1(1) = HH1
        tw2(0) = tw1(0)
        tw2(1) = HH1 - 10
        tw3(1) = HH1
        tw4(1) = HH1 - 10
        tw5(1) = HH1 - 2.5
        tw6(1) = HH1 - 9
        tw7(1) = HH1 - 23
        TWPoper8(1) = HH1 - 25
        TWPoper9(1) = HH1 - koli
        LineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        LineLi.TrueColor = Color_Gen
        ' Setting index 0 to the axis elevation makes the first strip's slope come out as measured
        ' from the axis.
        Z_L(0) = Z_Osi

        ' 4) Слева_Справа
        w = X_oci_poper
        tw1(0) = X_oci_poper
        TWPoper11(0) = X_oci_poper + 2.1
        ' 2, 3) Вертикали
        Symvol = X_oci_poper
        For k = 1 To K_Polos_l  ' Лево
            ' Strips under 0.001 wide are skipped, which also keeps the slope below from dividing
            ' by zero; w is not moved and tw1 stays at the current edge.
            If PrivyazkiL(k) >= 0.001 Then
                w = w - PrivyazkiL(k) * mash_x
                tw2(0) = tw1(0)
                tw3(0) = tw1(0) - PrivyazkiL(k) * mash_x
                tw4(0) = tw3(0)
                ' Slope in per mille from the top of the previous edge (its elevation plus its
                ' vertical step) to this edge. For example Z_L(0) = 100.00 with a step of 0,
                ' Z_L(1) = 99.94 and a width of 3.00 give -0.06 / 3 * 1000 = -20, printed as
                ' "-20".
                DZPOP = (Z_L(k) - (Z_L(k - 1) + Dor_VertRazm_L(k - 1))) / PrivyazkiL(k) * 1000
                DZ = PrivyazkiL(k) / 3 * mash_x
                ' The sign picks the cell diagonal. A fall draws from the outer bottom corner to
                ' the inner top corner, and a rise draws from the outer top to the inner bottom.
                ' The slope text (row -2.5) and the length text (row -9) swap ends, a third of the
                ' width in, so they sit beside the diagonal.
                If DZPOP < 0 Then
                    LineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw1)
                    LineLi.TrueColor = Color_Gen
                    tw5(0) = tw3(0) + DZ - 4
                    tw6(0) = tw1(0) - DZ - 4
                Else
                    LineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw2)
                    LineLi.TrueColor = Color_Gen
                    tw5(0) = tw1(0) - DZ - 4
                    tw6(0) = tw4(0) + DZ - 4
                End If
                LineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                LineLi.TrueColor = Color_Gen
                ' Уклон
                str_ = String.Format("{0:n0}", DZPOP)
                MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw5, 2)
                MTextPoper.TrueColor = Color_Gen
                MTextPoper.Height = 2
                ' Длина
                str_ = String.Format("{0:n2}", PrivyazkiL(k))
                MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw6, 2)
                MTextPoper.TrueColor = Color_Gen
                MTextPoper.Height = 2
                tw7(0) = tw3(0)
                ' A label closer than 2.1 to the previous one is pushed 2.1 further out. For
                ' example, a previous label at x = -30 and an edge at -31 give |(-30) - (-31)| = 1
                ' < 2.1, so the label goes to -32.1.
                If Abs(Symvol - tw7(0)) < 2.1 Then tw7(0) = Symvol - 2.1
                ' With no vertical step, one elevation is printed, and only if it differs by at
                ' least 0.01 from the previous edge's top. With a step, both the bottom Z_L(k) and
                ' the top Z_L(k) + Dor_VertRazm_L(k) are printed 2.2 apart with a thin tick
                ' between them.
                If Abs(Dor_VertRazm_L(k)) < 0.01 Then
                    If Abs(Z_L(k) - Z_L(k - 1) - Dor_VertRazm_L(k - 1)) >= 0.01 Then
                        str_ = String.Format("{0:n2}", Z_L(k))
                        MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw7, 2)
                        MTextPoper.Rotate(tw7, ang_90)
                        MTextPoper.TrueColor = Color_Gen
                        Symvol = tw7(0)
                    End If
                Else
                    tw7(0) = tw7(0) + 2.2
                    str_ = String.Format("{0:n2}", Z_L(k))
                    MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw7, 2)
                    MTextPoper.Rotate(tw7, ang_90)
                    MTextPoper.TrueColor = Color_Gen
                    TWPoper11(0) = tw7(0) - 2.1
                    TWPoper11(1) = HH1 - 23
                    TWPoper22(0) = TWPoper11(0)
                    TWPoper22(1) = HH1 - 12
                    LineLi = ThisDrawing.ModelSpace.AddLine(TWPoper11, TWPoper22)
                    LineLi.Lineweight = ACAD_LWEIGHT.acLnWt025
                    LineLi.TrueColor = Color_Gen
                    tw7(0) = tw7(0) - 2.2
                    str_ = String.Format("{0:n2}", Z_L(k) + Dor_VertRazm_L(k))
                    MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw7, 2)
                    MTextPoper.Rotate(tw7, ang_90)
                    MTextPoper.TrueColor = Color_Gen
                    Symvol = tw7(0)
                End If
            End If
            ' The next strip starts at this strip's outer edge.
            tw1(0) = tw3(0)
        Next
        tw1(0) = X_oci_poper
        '
        wp = X_oci_poper
        Z_P(0) = Z_Osi
        Symvol = X_oci_poper
        ' Mirror of the left loop with x increasing. Texts are not shifted by -4 here, and the
        ' stepped-edge labels are spread to the right of the edge.
        For k = 1 To K_Polos_P    '**********     Право
            If PrivyazkiP(k) >= 0.001 Then
                wp = wp + PrivyazkiP(k) * mash_x
                tw2(0) = tw1(0)
                tw3(0) = tw1(0) + PrivyazkiP(k) * mash_x
                tw4(0) = tw3(0)

                ' Same per-mille formula as on the left, measured outward from the axis, so on
                ' both sides a positive value rises away from the axis.
                DZPOP = (Z_P(k) - (Z_P(k - 1) + Dor_VertRazm_P(k - 1))) / PrivyazkiP(k) * 1000
                DZ = PrivyazkiP(k) / 3 * mash_x
                If DZPOP < 0 Then
                    LineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw1)
                    LineLi.TrueColor = Color_Gen
                    tw5(0) = tw4(0) - DZ
                    tw6(0) = tw1(0) + DZ
                Else
                    LineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw2)
                    LineLi.TrueColor = Color_Gen
                    tw5(0) = tw1(0) + DZ
                    tw6(0) = tw3(0) - DZ
                End If
                LineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                LineLi.TrueColor = Color_Gen
                '
                str_ = String.Format("{0:n0}", DZPOP)
                MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw5, 2)
                MTextPoper.TrueColor = Color_Gen
                MTextPoper.Height = 2
                str_ = String.Format("{0:n2}", PrivyazkiP(k))
                MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw6, 2)
                MTextPoper.TrueColor = Color_Gen
                MTextPoper.Height = 2
                tw7(0) = tw3(0)
                ' On the right side a crowded label is pushed 2.1 to the right instead.
                If Abs(Symvol - tw7(0)) < 2.1 Then tw7(0) = Symvol + 2.1
                If Abs(Dor_VertRazm_P(k)) < 0.01 Then
                    If Abs(Z_P(k) - Z_P(k - 1) - Dor_VertRazm_P(k - 1)) >= 0.01 Then
                        str_ = String.Format("{0:n2}", Z_P(k))
                        MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw7, 2)
                        MTextPoper.Rotate(tw7, ang_90)

                        MTextPoper.TrueColor = Color_Gen
                        Symvol = tw7(0)
                    End If
                Else
                    str_ = String.Format("{0:n2}", Z_P(k))
                    MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw7, 2)
                    MTextPoper.Rotate(tw7, ang_90)

                    MTextPoper.TrueColor = Color_Gen
                    TWPoper11(0) = tw7(0)
                    TWPoper11(1) = HH1 - 23
                    TWPoper22(0) = TWPoper11(0)
                    TWPoper22(1) = HH1 - 12
                    LineLi = ThisDrawing.ModelSpace.AddLine(TWPoper11, TWPoper22)
                    LineLi.Lineweight = ACAD_LWEIGHT.acLnWt025
                    LineLi.TrueColor = Color_Gen
                    tw7(0) = tw7(0) + 2.2
                    str_ = String.Format("{0:n2}", Z_P(k) + Dor_VertRazm_P(k))
                    MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw7, 2)
                    MTextPoper.Rotate(tw7, ang_90)
                    MTextPoper.TrueColor = Color_Gen
                    Symvol = tw7(0)
                End If
            End If
            tw1(0) = tw3(0)
        Next
        ' w and wp now hold the outer x of the leftmost and rightmost non-skipped edges, so the
        ' band rows span the whole section.
        tw5(0) = w
        tw5(1) = HH1
        tw3(0) = wp
        tw3(1) = HH1
        ' 1) Горизонтали
        LineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw3)
        LineLi.TrueColor = Color_Gen
        tw5(1) = HH1 - 10
        tw3(1) = HH1 - 10
        LineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw3)
        LineLi.TrueColor = Color_Gen
        tw5(1) = HH1 - 25
        tw3(1) = HH1 - 25
        LineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw3)
        LineLi.TrueColor = Color_Gen
        tw5(1) = HH1 - 40
        tw3(1) = HH1 - 40
        LineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw3)
        tw5(1) = HH1 - koli
        tw3(1) = HH1 - koli
        LineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw3)
        LineLi.TrueColor = Color

        ' 2, 3) Вертикали
        tw5(0) = w
        tw5(1) = HH1
        tw3(0) = tw5(0)
        tw3(1) = HH1 - 25
        LineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw3)
        LineLi.TrueColor = Color_Gen
        tw5(1) = HH1 - koli
        LineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw3)
        LineLi.TrueColor = Color

        tw5(0) = wp
        tw5(1) = HH1
        tw3(0) = tw5(0)
        tw3(1) = HH1 - 25
        LineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw3)
        LineLi.TrueColor = Color_Gen
        tw5(1) = HH1 - koli
        LineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw3)
        LineLi.TrueColor = Color

        tw5(0) = X_oci_poper
        tw5(1) = HH1
        tw3(0) = tw5(0)
        tw3(1) = HH1 - 25
        LineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw3)
        LineLi.TrueColor = Color_Gen
        tw5(1) = HH1 - koli
        LineLi = ThisDrawing.ModelSpace.AddLine(tw5, tw3)
        LineLi.TrueColor = Color

        ' 4) Слева_Справа
        tw1(0) = X_oci_poper
        ' Drawing y is always (Z - Z_min) * mash_Y. The dash-dot axis runs from the Z_Osi point
        ' down to the band top, and a thinner black line from the Z_Hat_osi point overlaps it.
        tw1(1) = (Z_Osi - Z_min) * mash_Y
        tw3(0) = X_oci_poper
        tw3(1) = HH1
        LineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw3)
        LineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
        LineLi.TrueColor = Color_Gen
        LineLi.Linetype = "DASHDOT2"
        LineLi.LinetypeScale = 0.5
        tw1(1) = (Z_Hat_osi - Z_min) * mash_Y
        LineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw3)
        LineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
        LineLi.TrueColor = Color

        ' 5) Точки
        '
        tw2(0) = X_oci_poper - 2
        tw2(1) = (Z_Osi - Z_min) * mash_Y + 55
        ' DLi is split into whole hundreds and the remainder. For example, DLi = 1234.56 gives
        ' Int(12.3456) = 12 and 1234.56 - 1200 = 34.56, printed as "ПК12+34.56".
        DLi = D111 + Npic * 100 + Rast
        str_ = "ПК" + String.Format("{0:n0}", Int(DLi / 100)) + "+" + String.Format("{0:n2}", DLi - Int(DLi / 100) * 100)
        MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw2, 2.5)
        '
        N_pop = N_pop + 1
        PK_pop(N_pop) = Int(DLi / 100)
        PDop_pop(N_pop) = DLi - Int(DLi / 100) * 100
        DL_m_pop(N_pop) = DLi - DLIna_c
        DLIna_c = DLi
        '
        tw3(0) = X_oci_poper
        tw3(1) = HH1 - 23
        tw3(2) = 0
        str_ = String.Format("{0:n2}", Z_Osi)
        MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw3, 2)
        MTextPoper.Height = 2
        MTextPoper.Rotate(tw3, ang_90)
        MTextPoper.TrueColor = Color_Gen
        '
        tw1(0) = X_oci_poper
        tw1(1) = (Z_Osi - Z_min) * mash_Y
        tw1(2) = 0
        '
        For k = 1 To K_Polos_l
            tw2(0) = tw1(0) - PrivyazkiL(k) * mash_x
            tw3(0) = tw2(0)
            tw2(1) = (Z_L(k) - Z_min) * mash_Y
            LineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            LineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
            LineLi.TrueColor = Color_Gen
            tw3(0) = tw2(0)
            tw3(1) = HH1
            LineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw2)
            LineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
            LineLi.TrueColor = Color_Gen
            If Abs(Dor_VertRazm_L(k)) >= 0.01 Then
                tw1(0) = tw2(0)
                tw1(1) = tw2(1)
                tw2(1) = tw2(1) + Dor_VertRazm_L(k) * mash_Y
                LineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                LineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
                LineLi.TrueColor = Color_Gen
            End If
            tw1(0) = tw2(0)
            tw1(1) = tw2(1)
        Next
        '
        tw1(0) = X_oci_poper
        tw1(1) = (Z_Osi - Z_min) * mash_Y
        tw1(2) = 0
        For k = 1 To K_Polos_P
            tw2(0) = tw1(0) + PrivyazkiP(k) * mash_x
            tw2(1) = (Z_P(k) - Z_min) * mash_Y
            LineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            LineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
            LineLi.TrueColor = Color_Gen
            '
            tw3(0) = tw2(0)
            tw3(1) = HH1

            LineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw2)
            LineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
            LineLi.TrueColor = Color_Gen
            tw1(0) = tw2(0)
            tw1(1) = tw2(1)
            ' tw1 has already been moved to the edge, so skipping here makes the next strip start
            ' from the edge itself.
            If Abs(Dor_VertRazm_P(k)) < 0.01 Then Continue For
            tw1(0) = tw2(0)
            tw1(1) = tw2(1)
            tw2(1) = tw2(1) + Dor_VertRazm_P(k) * mash_Y
            LineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            LineLi.Lineweight = ACAD_LWEIGHT.acLnWt030
            LineLi.TrueColor = Color_Gen
            tw1(0) = tw2(0)
            tw1(1) = tw2(1)
        Next
        ' The Z_Hat_osi elevation goes in black in the band row at HH1-38.
        str_ = String.Format("{0:n2}", Z_Hat_osi)
        tw3(0) = X_oci_poper
        tw3(1) = HH1 - 38
        MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw3, 2)
        MTextPoper.Height = 2
        MTextPoper.TrueColor = Color
        MTextPoper.Rotate(tw3, ang_90)
        '
        X_Pred = X_oci_poper
        '
        DDD = X_oci_poper + PrivyazkiP(1) * mash_x
        '
        ''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''''
        tw1(0) = X_oci_poper
        tw1(1) = (Z_Hat_osi - Z_min) * mash_Y
        Z_P_Z(0) = Z_Hat_osi
        k1 = 1
        For k = 1 To Jjj
            tw2(0) = tw1(0) + Hag_Z * mash_x

            If tw2(0) >= DDD Then
                tw2(0) = DDD
                Z_P_Z(k) = Z_hat_P(k1)
                k1 = k1 + 1
                DDD = DDD + PrivyazkiP(k1) * mash_x
            End If

            tw2(1) = (Z_P_Z(k) - Z_min) * mash_Y
            LineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            LineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
            LineLi.TrueColor = Color
            tw1(0) = tw2(0)
            tw1(1) = tw2(1)
            ' etaNac and etaVie are the falls into and out of point k.
            etaNac = Z_P_Z(k - 1) - Z_P_Z(k)
            etaVie = Z_P_Z(k) - Z_P_Z(k + 1)

            ' Intermediate points are labelled only where the fall changes direction (the product
            ' is at most 0), the change is at least 0.05, and the elevation equals the Z_hat_P
            ' value last snapped to; the last point, k = Jjj, is always labelled. For example,
            ' falls of 0.10 and then -0.05 give a product of -0.005 and a difference of 0.15, so
            ' the point passes the first two tests.
            If k <> Jjj Then
                If etaNac * etaVie > 0 Then Continue For
                If Abs(etaNac - etaVie) < 0.05 Then Continue For
                If Z_P_Z(k) <> Z_hat_P(k1 - 1) Then Continue For
            End If

            tw3(0) = tw2(0)
            tw3(1) = HH1
            LineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            LineLi.TrueColor = Color
            ' A point less than 0.1 (real units) from the previous labelled point gets its
            ' elevation text raised to HH1-30 and moved 1 unit over, so the two do not overlap.
            DZ = Abs(X_Pred - tw2(0)) / mash_x
            tw3(1) = HH1 - 39
            If DZ < 0.1 Then
                tw3(1) = HH1 - 30
                tw3(0) = tw3(0) + 1
            End If
            str_ = String.Format("{0:n2}", Z_P_Z(k))
            ' The elevation text is written at the first and last points and wherever it differs
            ' from the previous point by at least 0.01.
            If k = 1 Or k = Jjj OrElse Abs(Z_P_Z(k) - Z_P_Z(k - 1)) >= 0.01 Then
                MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw3, 2)
                MTextPoper.TrueColor = Color
                MTextPoper.Height = 2
                MTextPoper.Rotate(tw3, ang_90)
            End If
            ' A tick from HH1-25 down to HH1-koli marks the point in the lower band rows.
            TWPoper8(0) = tw2(0)
            TWPoper9(0) = tw2(0)
            LineLi = ThisDrawing.ModelSpace.AddLine(TWPoper8, TWPoper9)
            LineLi.TrueColor = Color
            ' The distance from the previous labelled point, divided back by mash_x into real
            ' units, is placed about midway minus 3 (but at least 0.2 in). For example, points 20
            ' units apart at mash_x = 2 give an offset of 20/2 - 3 = 7 and the text "10.00".
            ' Distances under 1 start 2 in, and distances under 0.09 start 1 in and move up to
            ' HH1-44.
            DZ = (tw2(0) - X_Pred) / 2 - 3
            If DZ <= 0 Then DZ = 0.2
            tw3(0) = X_Pred + DZ
            tw3(1) = HH1 - 48
            DZ = (tw2(0) - X_Pred) / mash_x
            If DZ < 1 Then tw3(0) = X_Pred + 2
            If DZ < 0.09 Then
                tw3(0) = X_Pred + 1
                tw3(1) = HH1 - 44
            End If
            str_ = String.Format("{0:n2}", (tw2(0) - X_Pred) / mash_x)
            MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw3, 2)
            MTextPoper.TrueColor = Color
            MTextPoper.Height = 2
            ' X_Pred advances only at labelled points, so each distance covers all the unlabelled
            ' steps between them.
            X_Pred = tw2(0)
        Next
        '
        X_Pred = X_oci_poper
        DDD = X_oci_poper - PrivyazkiL(1) * mash_x
        tw1(0) = X_oci_poper
        tw1(1) = (Z_Hat_osi - Z_min) * mash_Y
        Z_L_Z(0) = Z_Hat_osi
        k1 = 1
        For k = 1 To Jjj
            tw2(0) = tw1(0) - Hag_Z * mash_x
            If tw2(0) <= DDD Then
                tw2(0) = DDD
                Z_L_Z(k) = Z_hat_L(k1)
                k1 = k1 + 1
                DDD = DDD - PrivyazkiL(k1) * mash_x
            End If
            '
            tw2(1) = (Z_L_Z(k) - Z_min) * mash_Y
            LineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            LineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
            LineLi.TrueColor = Color
            tw1(0) = tw2(0)
            tw1(1) = tw2(1)
            etaNac = Z_L_Z(k - 1) - Z_L_Z(k)
            etaVie = Z_L_Z(k) - Z_L_Z(k + 1)
            If k <> Jjj Then
                If etaNac * etaVie > 0 Then Continue For
                If Abs(etaNac - etaVie) < 0.05 Then Continue For
                If Z_L_Z(k) <> Z_hat_L(k1 - 1) Then Continue For
            End If
            '
            tw3(0) = tw2(0)
            tw3(1) = HH1
            LineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
            LineLi.TrueColor = Color
            DZ = Abs(X_Pred - tw2(0)) / mash_x
            tw3(1) = HH1 - 39
            If DZ < 0.1 Then
                tw3(1) = HH1 - 30
                tw3(0) = tw3(0) - 1
            End If
            str_ = String.Format("{0:n2}", Z_L_Z(k))
            If k = 1 Or k = Jjj OrElse Abs(Z_L_Z(k) - Z_L_Z(k - 1)) >= 0.01 Then
                MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw3, 2)
                MTextPoper.TrueColor = Color
                MTextPoper.Height = 2
                MTextPoper.Rotate(tw3, ang_90)
            End If
            '
            TWPoper8(0) = tw2(0)
            TWPoper9(0) = tw2(0)
            LineLi = ThisDrawing.ModelSpace.AddLine(TWPoper8, TWPoper9)
            LineLi.TrueColor = Color
            DZ = Abs(tw2(0) - X_Pred) / 2 - 3
            If DZ <= 0 Then DZ = 0.2
            tw3(0) = tw2(0) + DZ
            tw3(1) = HH1 - 48
            DZ = (X_Pred - tw2(0)) / mash_x
            If DZ < 1 Then tw3(0) = tw2(0) + 2
            If DZ < 0.09 Then
                tw3(0) = tw2(0) + 1
                tw3(1) = HH1 - 44
            End If

            str_ = String.Format("{0:n2}", (X_Pred - tw2(0)) / mash_x)
            MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw3, 2)
            MTextPoper.TrueColor = Color
            MTextPoper.Height = 2
            '
            If DZ < 1 Then MTextPoper.Rotate(tw3, ang_90)
            '
            X_Pred = tw2(0)

        Next
        '' Ведомость     Ведомость     Ведомость     Ведомость     Ведомость
        '
        ReDim V(60)
        ReDim V2(60)
        For k1 = 0 To 60
            V(k1) = 99
        Next
        V2(0) = 0
        ' Index 0 holds the axis values, so the left loop, which starts at k1 = 0, records the
        ' axis point too.
        Z_L(0) = Z_Osi
        Z_hat_L(0) = Z_Hat_osi

        DDD = X_oci_poper
        tw1(0) = X_oci_poper
        For k1 = 0 To K_Polos_l
            DDD = DDD - PrivyazkiL(k1) * mash_x
            ' Ksm takes whichever difference at the edge is larger in magnitude: the one against
            ' the step's top (DZ) or the one against Z_L itself. For example, Z_hat 101.00, Z_L
            ' 100.50 and a step of 0.20 give DZ = 0.30 and Ksm = 0.50. A positive value is written
            ' in red 2 units above the Z_hat point, a negative value in black 12 units below the
            ' Z_L point.
            DZ = Z_hat_L(k1) - (Z_L(k1) + Dor_VertRazm_L(k1))
            Ksm = Z_hat_L(k1) - Z_L(k1)
            If Abs(DZ) > Abs(Ksm) Then
                Ksm = DZ
            End If
            If Ksm > 0 Then
                tw1(1) = (Z_hat_L(k1) - Z_min) * mash_Y + 2
            Else
                tw1(1) = (Z_L(k1) - Z_min) * mash_Y - 12
            End If
            tw1(0) = DDD
            ' Both arrays are filled before the 0.2 threshold test, so every edge enters the area
            ' sums even when its text is not written.
            V(K_Polos_l - k1) = PrivyazkiL(k1)
            V2(K_Polos_l - k1) = Z_L(k1) - Z_hat_L(k1)
            If Abs(Ksm) < 0.2 Then Continue For
            str_ = String.Format("{0:n2}", Abs(Ksm))
            MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw1, 2.5)

            If Ksm > 0 Then
                MTextPoper.TrueColor = Color_Gen
            Else
                MTextPoper.TrueColor = Color
            End If
            MTextPoper.Rotate(tw1, ang_90)
        Next

        DLMashNac = 0
        Z_P(0) = Z_Osi
        Z_hat_P(0) = Z_Hat_osi

        DDD = X_oci_poper
        tw1(0) = X_oci_poper
        For k1 = 1 To K_Polos_P
            DDD = DDD + PrivyazkiP(k1) * mash_x
            DZ = Z_hat_P(k1) - (Z_P(k1) + Dor_VertRazm_P(k1))
            Ksm = Z_hat_P(k1) - Z_P(k1)
            If Abs(DZ) > Abs(Ksm) Then
                Ksm = DZ
            End If
            If Ksm > 0 Then
                tw1(1) = (Z_hat_P(k1) - Z_min) * mash_Y + 2
            Else
                tw1(1) = (Z_P(k1) - Z_min) * mash_Y - 12
            End If
            tw1(0) = DDD
            V(K_Polos_l + k1 - 1) = PrivyazkiP(k1)
            V2(K_Polos_l + k1) = Z_P(k1) - Z_hat_P(k1)
            If Abs(Ksm) < 0.2 Then Continue For
            str_ = String.Format("{0:n2}", Abs(Ksm))
            MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw1, 2.5)
            If Ksm > 0 Then
                MTextPoper.TrueColor = Color_Gen
            Else
                MTextPoper.TrueColor = Color
            End If
            MTextPoper.Rotate(tw1, ang_90)
        Next
        ' The scale captions, the ШкалаОтметок call and the FP.dwg block are added only for the
        ' section drawn with its axis at x = 0. 1000 / Mass_y gives the ratio; for example, Mass_y
        ' = 10 prints "1 : 100".
        If X_oci_poper = 0 Then
            tw1(0) = w - 65
            tw1(1) = 10
            Nadpis = "Масштаб верт. 1 : " + CStr(1000 / Mass_y)
            MTextPoper = ThisDrawing.ModelSpace.AddText(CStr(Nadpis), tw1, 2.5)
            tw1(1) = 6
            Nadpis = "Масштаб гор.  1 : " + CStr(1000 / Mass_x)
            MTextPoper = ThisDrawing.ModelSpace.AddText(CStr(Nadpis), tw1, 2.5)
            DLi = w - 20
            tw1(1) = 0
            Call ШкалаОтметок(DLi, 0, Mass_x, Mass_y)
            tw1(0) = w - 20
            tw1(1) = 0
            str_ = Disk + "\Dorogi\bas\" + Ru + "\FP.dwg"
            ' Inserts the block at scale 1 with no rotation, as a single 1 x 1 array.
            OOO = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, str_, 1, 1, 1, 0, 1, 1, 1, 1)
        End If

        '''''''''''''''''''''''''''''''''''''''''''''
        '''''''''''''''''''''''''''''''''''''''''''''
        ' Расчет объемов земляных работ
        '''''''''''''''''''''''''''''''''''''''''''''
        '''''''''''''''''''''''''''''''''''''''''''''
        X_oci_poper = X_oci_poper + 4 * (wp - X_oci_poper)
        V(K_Polos_l + k1 - 1) = PrivyazkiP(k1)
        V2(K_Polos_l + k1) = Z_P(k1) - Z_hat_P(k1)
        '
        ' Ведомость объемов земляных работ
        VesVie = 0
        VesNac = 0
        ' Integrates the differences across each strip: VesVie collects the parts where Z is below
        ' Z_hat and VesNac the parts where it is at or above, with 0 counted on the VesNac side.
        For k1 = 0 To K_Polos_l + K_Polos_P - 1
            If V2(k1) < 0 Then
                If V2(k1 + 1) < 0 Then
                    ' Both edges are negative, so the strip is a trapezoid of width * (|a| + |b|)
                    ' / 2; the Abs of the sum equals the sum of the magnitudes because the signs
                    ' match.
                    VesVie = VesVie + (V(k1) * Abs(V2(k1) + V2(1 + k1))) * 0.5
                Else
                    ' On a sign change, DLNul is where the difference crosses zero by linear
                    ' interpolation, giving two triangles. For example, width 4 with -0.3 and 0.1
                    ' gives DLNul = 4 * 0.3 / 0.4 = 3, VesVie += 3 * 0.3 / 2 = 0.45 and VesNac +=
                    ' 1 * 0.1 / 2 = 0.05. The divisor is never zero here because the first value
                    ' is non-zero.
                    DLNul = V(k1) * Abs(V2(k1)) / (Abs(V2(k1)) + Abs(V2(1 + k1)))
                    VesVie = VesVie + (DLNul * Abs(V2(k1))) * 0.5
                    VesNac = VesNac + ((V(k1) - DLNul) * Abs(V2(1 + k1))) * 0.5
                End If
            Else
                If V2(k1 + 1) >= 0 Then
                    VesNac = VesNac + (V(k1) * Abs(V2(k1) + V2(1 + k1))) * 0.5
                    Continue For
                End If
                DLNul = V(k1) * Abs(V2(k1)) / (Abs(V2(k1)) + Abs(V2(1 + k1)))
                VesNac = VesNac + (DLNul * Abs(V2(k1))) * 0.5
                VesVie = VesVie + ((V(k1) - DLNul) * Abs(V2(1 + k1))) * 0.5
            End If
        Next
        Vie_pop(N_pop) = VesVie
        Nac_pop(N_pop) = VesNac
        '
        tw1(0) = -495
        tw1(1) = -N_pop * 5
        str_ = Str(N_pop)
        MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw1, 2.5)
        tw1(0) = tw1(0) + 20
        str_ = Str(PK_pop(N_pop))
        MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw1, 2.5)
        tw1(0) = tw1(0) + 20
        str_ = String.Format("{0:n2}", PDop_pop(N_pop))
        MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw1, 2.5)
        tw1(0) = tw1(0) + 20
        str_ = String.Format("{0:n2}", Nac_pop(N_pop))
        MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw1, 2.5)
        tw1(0) = tw1(0) + 20
        str_ = String.Format("{0:n2}", Vie_pop(N_pop))
        MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw1, 2.5)
        ' Горизонтали
        tw3(0) = X_ved
        tw3(1) = tw1(1) - 1.5
        tw4(0) = -400
        tw4(1) = tw1(1) - 1.5
        LineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)

        ' From the second section on, the row also shows the mean areas of this and the previous
        ' section, the distance between them, and mean times distance, which is added into
        ' Sym_Nac_pop and Sym_Vie_pop. For example, areas 10 and 14 with DL_m_pop 20 give 12.0 and
        ' 240.0.
        If N_pop <> 1 Then
            tw2(0) = tw1(0) + 20
            tw2(1) = tw1(1) + 2.5
            tw3(0) = -400
            tw3(1) = tw3(1) + 2.5
            tw4(0) = -300
            tw4(1) = tw3(1)
            LineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            str_ = String.Format("{0:n1}", (Nac_pop(N_pop) + Nac_pop(N_pop - 1)) * 0.5)
            MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw2, 2.5)
            tw2(0) = tw2(0) + 20
            str_ = String.Format("{0:n1}", (Vie_pop(N_pop) + Vie_pop(N_pop - 1)) * 0.5)
            MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw2, 2.5)
            tw2(0) = tw2(0) + 20
            str_ = String.Format("{0:n2}", DL_m_pop(N_pop))
            MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw2, 2.5)
            tw2(0) = tw2(0) + 20
            str_ = String.Format("{0:n1}", DL_m_pop(N_pop) * (Nac_pop(N_pop) + Nac_pop(N_pop - 1)) * 0.5)
            Sym_Nac_pop = Sym_Nac_pop + DL_m_pop(N_pop) * (Nac_pop(N_pop) + Nac_pop(N_pop - 1)) * 0.5
            MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw2, 2.5)
            tw2(0) = tw2(0) + 20
            str_ = String.Format("{0:n1}", DL_m_pop(N_pop) * (Vie_pop(N_pop) + Vie_pop(N_pop - 1)) * 0.5)
            Sym_Vie_pop = Sym_Vie_pop + DL_m_pop(N_pop) * (Vie_pop(N_pop) + Vie_pop(N_pop - 1)) * 0.5
            MTextPoper = ThisDrawing.ModelSpace.AddText(str_, tw2, 2.5)
            YMIN_Tab = tw2(1)
        Else
            ' The first section inserts the Объемы.dwg block at X_ved instead, since there is no
            ' previous row to average with.
            tw2(0) = X_ved
            tw2(1) = 0
            str_ = Disk + "\Dorogi\bas\" + Ru + "\Объемы.dwg"
            OOO = ThisDrawing.ModelSpace.AddMInsertBlock(tw2, str_, 1, 1, 1, 0, 1, 1, 1, 1)
        End If
    End Sub

End Module
