Option Explicit On

Imports System.Math
Imports Autodesk.AutoCAD.Interop.Common

Partial Module Common

    ''' <summary>
    ''' PriNam picks the mode: "PL" draws stations and feature marks, "Zmin" finds ground height
    ''' limits, "KPL1", "KPL" and "KPL_Profi" fill the X_pic/Y_pic station arrays, "PerpKoci" draws
    ''' one perpendicular, and "PerpKoci_Multi_n1_n2" builds cross sections. Any other name runs
    ''' only the shared setup and returns.
    ''' </summary>
    Sub PiketTrassy(ByVal PriNam As String)
        '
        'в точки на оси ставит текст-пикетаж
        '
        Dim PL As Double
        Dim Xcen, Xn_okr, Xk_okr, Sdv_x2, Ycen, Yn_okr, Yk_okr, Sdv_y1, Sdv_y2 As Double
        Dim Alfa1 As Double
        Dim Koord_n(2), Koord_k(2), Koord_n1(2), Koord_k1(2) As Double
        Dim Napr As Integer
        Dim gg, Akl1, Akl2, CosP, k, Lobsh, Yc1, Yc2, UgP As Double
        Dim ip As Integer
        Dim Rx, Ry As Double
        Dim n, NLL, ii As Integer
        Dim TgW, Xc1, Xc2, L1tr, L2tr As Double
        Dim Kol_t, Kol_k, I As Integer
        Dim SinT As Double
        Dim DLL As Object
        Dim HAgg, CosT, R1 As Double
        Dim txt2 As String
        Dim sl, Rmin As Double
        Dim Tt As Object
        Dim Xkl1, Xkl2, Ykl1, Ykl2, Lt, hby, Zn1, Zn2, SinP, Tau2 As Double
        Dim txtTr As AcadText
        Dim Tau1, tty, tt2y, Xnk0r, Ximp0r, Ximpr, Xradr As Double
        Dim Xnk0, Ximp0, Ximp, Xrad, dXkl1, dXkl2, Sdv_x1, Xk_gl, xx1 As Double
        Dim Ynk0r, Yimp0r, Yimpr, Yradr As Double
        Dim Ynk0, Yimp0, Yimp, Yrad, dYkl1, dYkl2, Yk_gl, yy1 As Double
        Dim Shir_L, Shir_P As Double
        Dim LL As Integer
        Dim HAggZ, hhxx1 As Double
        Dim ttx As Object

        ' A zero scale would give zero-sized marks. Vs is the half-length of the red feature ticks
        ' and Vs1 the text height, both scaled by Mas_type.
        If Mas_type = 0 Then Mas_type = 1

        Dim Vs As Double = 5 * Mas_type
        Dim Vs1 As Double = 2.3 * Mas_type

        ' Total route length is the sum over segments of the straight, both transitions and the
        ' arc. For example, 300 + 60 + 120 + 60 gives 540.
        Lobsh = 0
        For I = 1 To N_tras
            Lobsh = Lobsh + LLotr(I) + LL1(I) + LLokr(I) + LL2(I)
        Next I

        Dlin_B = Lobsh
        Dlin_V = Lobsh

        ' Station count estimate used to size the arrays. With Dlin_B = 540 and Pas = 20, jm =
        ' Int(27) + 1 = 28. The extra 5 slots cover the added end station and rounding.
        jm = Int(Dlin_B) + 1

        ' A Pas of 0 or 1 keeps the one-unit estimate, so there is no division by zero here.
        If Pas <> 1 And Pas <> 0 Then
            jm = Int(Dlin_B / Pas) + 1
        End If

        ' HAgg is the half-length of each station tick drawn in "PL" mode. For example, Pas = 30
        ' gives ticks reaching 2 units to each side of the axis.
        HAgg = Pas / 15
        DLL = Pas * 2
        ' Zmin and KPL compare each ground reading with Zr; every route starts with none.
        Zr = 0

        ReDim xm(jm + 5), ym(jm + 5), beta(jm + 5)
        ReDim X_ort_line(jm + 5, 21), Y_ort_line(jm + 5, 21)

        Select Case PriNam

            Case "PerpKoci_Multi_n1_n2"

                'здесь строим перпендикуляры к оси

                ' A whole step carried in puts a station at the route start even on a first straight
                ' shorter than Pas, so the stations stand at 0, Pas, 2 Pas... as PL counts them.
                sl = Pas
                Lobsh = 0
                PL = 0

                I = 0
m0:
                I = I + 1
                GoTo Razbivka
m1:
                ' Nnn is not set in this branch. It keeps the value it holds on entry, such as the
                ' one "PerpKoci" leaves, and with Nnn = 2 the first station of each segment is
                ' skipped.
                For ii = Nnn To Kol_t

                    DeltaL = 0

                    ' With Nnn = 2 the chainage is advanced before use. With Nnn = 1 it is
                    ' advanced at m2 after use, so both orders give the same chainage for each
                    ' used station.
                    If Nnn = 2 Then PL = PL + Pas

                    If PL > Dlin_B Then PL = Dlin_B

                    ' Only stations with chainage between N_pic1 and N_pic2 are built. Stations
                    ' before the window still advance PL through m2, and the first one past the
                    ' window ends the whole run.
                    If PL < N_pic1 Then GoTo m2
                    If PL > N_pic2 Then Exit Sub

                    ' A last left band labelled "Откос" is stretched by 40 more points at unit
                    ' spacing. Both the band and every extra point get PrivyazkiL = 1.
                    LL = K_Polos_l
                    If Dor_Haim_L(K_Polos_l) = "Откос" Then
                        LL = K_Polos_l + 40
                        PrivyazkiL(K_Polos_l) = 1
                    End If
                    Shir_L = 0
                    Shir_P = 0

                    For n = 1 To LL
                        If n > K_Polos_l Then
                            PrivyazkiL(n) = 1
                        Else
                            ' Each band widens linearly with distance from N_pic1. For example,
                            ' 3.5 + 0.01 × 100 = 4.5 at 100 units into the window. Shir_L totals
                            ' only the real bands, while DeltaL also runs over the extra slope
                            ' points.
                            Shir_L = Shir_L + PrivyazkiL(n) + Dl_L(n) * (PL - N_pic1)
                        End If

                        DeltaL = DeltaL + PrivyazkiL(n) + Dl_L(n) * (PL - N_pic1)

                        ' The point is offset from the station along its perpendicular beta.
                        ' Positive offsets fall on the left, that is, the -x side of the local
                        ' frame.
                        tty = xm(ii) + DeltaL * Cos(beta(ii))
                        tt2y = ym(ii) + DeltaL * Sin(beta(ii))

                        ' Converts from the segment's local frame back to drawing coordinates,
                        ' using the inverse of the rotation set up in Razbivka plus the segment
                        ' origin Koord_n.
                        X_L(n) = gg * tty + hby * tt2y + Koord_n(1)
                        Y_L(n) = -hby * tty + gg * tt2y + Koord_n(2)

                        xx1 = X_L(n)
                        yy1 = Y_L(n)

                        ' The server call fills Z1, which is kept as the ground height at the
                        ' point.
                        Server.Klient_Land_Serv(5558, xx1, yy1, Z1, Z2)

                        Z_hat_L(n) = Z1

                    Next n

                    tty = xm(ii)
                    tt2y = ym(ii)

                    X_osi = gg * tty + hby * tt2y + Koord_n(1)
                    Y_osi = -hby * tty + gg * tt2y + Koord_n(2)

                    xx1 = X_osi
                    yy1 = Y_osi
                    Server.Klient_Land_Serv(5558, xx1, yy1, Z1, Z2)

                    Z_Hat_osi = Z1

                    DeltaP = 0

                    LL = K_Polos_P

                    If Dor_Haim_P(K_Polos_P) = "Откос" Then
                        LL = K_Polos_P + 40
                        PrivyazkiP(K_Polos_P) = 1
                    End If
                    Shir_P = 0

                    For n = 1 To LL
                        If n > K_Polos_P Then
                            PrivyazkiP(n) = 1
                        Else
                            Shir_P = Shir_P + PrivyazkiP(n) + Dl_P(n) * (PL - N_pic1)
                        End If

                        DeltaP = DeltaP + PrivyazkiP(n) + Dl_P(n) * (PL - N_pic1)

                        ' Right-side points use the same band widths but are subtracted along
                        ' beta.
                        tty = xm(ii) - DeltaP * Cos(beta(ii))
                        tt2y = ym(ii) - DeltaP * Sin(beta(ii))

                        X_P(n) = gg * tty + hby * tt2y + Koord_n(1)
                        Y_P(n) = -hby * tty + gg * tt2y + Koord_n(2)

                        xx1 = X_P(n)
                        yy1 = Y_P(n)
                        Server.Klient_Land_Serv(5558, xx1, yy1, Z1, Z2)

                        Z_hat_P(n) = Z1

                    Next n

                    ' KoordPoper runs after all left, axis and right points and their heights are
                    ' in place, so it can use them.
                    Call KoordPoper(PL, 0.0)

                    ' Removes the unit width counted for the slope band and adds
                    ' PrivyazkiL(K_Polos_l) as it stands after KoordPoper. The last left point is
                    ' then moved to that total offset.
                    If Dor_Haim_L(K_Polos_l) = "Откос" Then
                        Shir_L = Shir_L - 1 + PrivyazkiL(K_Polos_l)

                        tty = xm(ii) + Shir_L * Cos(beta(ii))
                        tt2y = ym(ii) + Shir_L * Sin(beta(ii))
                        X_L(K_Polos_l) = gg * tty + hby * tt2y + Koord_n(1)
                        Y_L(K_Polos_l) = -hby * tty + gg * tt2y + Koord_n(2)
                    End If

                    If Dor_Haim_P(K_Polos_P) = "Откос" Then
                        Shir_P = Shir_P - 1 + PrivyazkiP(K_Polos_P)

                        tty = xm(ii) - Shir_P * Cos(beta(ii))
                        tt2y = ym(ii) - Shir_P * Sin(beta(ii))
                        X_P(K_Polos_P) = gg * tty + hby * tt2y + Koord_n(1)
                        Y_P(K_Polos_P) = -hby * tty + gg * tt2y + Koord_n(2)
                    End If

                    ' With PrPov = 1 the section is handed to RisPovDorogi with counter il.
                    ' Otherwise a uniform ground profile is sampled and drawn.
                    If PrPov = 1 Then
                        Call RisPovDorogi(il)
                        il = il + 1
                    Else

                        ' Sample count covers the wider side plus margin. For example, Shir_L =
                        ' 12, Shir_P = 15 and Hag_Z = 2 give NLL = Int(7.5) + 3 = 10, so samples
                        ' reach 20 units on each side.
                        NLL = Int(Shir_L / Hag_Z) + 3
                        If Shir_P > Shir_L Then NLL = Int(Shir_P / Hag_Z) + 3

                        ReDim X_L_z(NLL + 5), Y_L_z(NLL + 5), Z_L_Z(NLL + 5)
                        ReDim X_P_z(NLL + 5), Y_P_z(NLL + 5), Z_P_Z(NLL + 5)

                        ' Samples start one step Hag_Z from the axis, not on it. The axis height
                        ' is already in Z_Hat_osi.
                        HAggZ = Hag_Z
                        For n = 1 To NLL
                            tty = xm(ii) + HAggZ * Cos(beta(ii))
                            tt2y = ym(ii) + HAggZ * Sin(beta(ii))
                            X_L_z(n) = gg * tty + hby * tt2y + Koord_n(1)
                            Y_L_z(n) = -hby * tty + gg * tt2y + Koord_n(2)
                            xx1 = X_L_z(n)
                            yy1 = Y_L_z(n)
                            Server.Klient_Land_Serv(5558, xx1, yy1, Z1, Z2)
                            Z_L_Z(n) = Z1

                            HAggZ = HAggZ + Hag_Z
                        Next n

                        HAggZ = Hag_Z
                        For n = 1 To NLL
                            tty = xm(ii) - HAggZ * Cos(beta(ii))
                            tt2y = ym(ii) - HAggZ * Sin(beta(ii))
                            X_P_z(n) = gg * tty + hby * tt2y + Koord_n(1)
                            Y_P_z(n) = -hby * tty + gg * tt2y + Koord_n(2)
                            xx1 = X_P_z(n)
                            yy1 = Y_P_z(n)
                            Server.Klient_Land_Serv(5558, xx1, yy1, Z1, Z2)
                            Z_P_Z(n) = Z1
                            HAggZ = HAggZ + Hag_Z
                        Next n

                        ' RisPoper draws from the X_L_z/X_P_z samples just filled.
                        ' perec_Poper_seti follows it.
                        Call RisPoper(PL, NLL)

                        Call perec_Poper_seti()

                    End If
                    ' With PrPov2 = 1 only the first station inside the window is processed.
                    If PrPov2 = 1 Then Exit Sub

m2:
                    If Nnn = 1 Then PL = PL + Pas

                Next ii
                If I <= N_tras Then GoTo m0


            Case "PL"                       'расчет пикетажа

                ' The initial carry sets where the first station falls: k = Pas − sl into the
                ' route. For example, Rast = 70 gives sl = 20, so with Pas = 50 the first tick is
                ' 30 units in.
                sl = Rast
                If Rast > 50 Then sl = Rast - 50

                jm = 0
                PL = -sl
                HAgg = Pas / 15
                DLL = Pas * 2

                I = 0
m3:
                I = I + 1
                GoTo Razbivka
m4:
                ' Feature marks at a segment's start belong to the previous segment's curve, so
                ' the first segment has none.
                If I <> 1 Then

                    ' A segment without a curve is not the last one, so it gets only its station
                    ' ticks.
                    If LL1(I) + LL2(I) + LLokr(I) < 0.25 And I <> N_tras Then GoTo m6

                    If LL1(I - 1) < 0.01 Then GoTo m5

                    ' The tick crosses the local origin, the start of straight I, which is where
                    ' the previous exit transition ends. It is square to the straight because
                    ' beta(1) is Pi when the first station lies on it.
                    tty = Vs * Cos(beta(1))
                    tt2y = Vs * Sin(beta(1))

                    tw1(0) = gg * tty + hby * tt2y + Koord_n(1)
                    tw1(1) = -hby * tty + gg * tt2y + Koord_n(2)

                    tty = -Vs * Cos(beta(1))
                    tt2y = -Vs * Sin(beta(1))

                    tw2(0) = gg * tty + hby * tt2y + Koord_n(1)
                    tw2(1) = -hby * tty + gg * tt2y + Koord_n(2)

                    'ПРОСТАВЛЯЕМ КОНЕЦ ЗЕМ. ПИКЕТА

                    lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    lineLi.color = ACAD_COLOR.acRed

                    ' Kkk and KkkP hold the text parts of the chainage label of the previous
                    ' segment's transition end.
                    Stroka = "KЗ ПК" + Kkk(I - 1) + "+" + KkkP(I - 1)

                    txtTr = ThisDrawing.ModelSpace.AddText(Stroka, tw1, Vs1)

                    txtTr.TrueColor = Color

                    ' The small addition keeps the division finite when the tick is vertical in
                    ' drawing space.
                    Ug = Atan((tw1(1) - tw2(1)) / (tw1(0) - tw2(0) + 0.0001))
                    txtTr.Rotate(tw1, Ug)
                    txtTr.TrueColor = Color

                End If
m5:
                If I <> N_tras Then

                    ' The start-of-transition mark is drawn only when an entry transition exists.
                    If LL1(I) < 0.01 Then

                    Else

                        ' ym = LLotr(I) places the tick at the end of straight I, where the entry
                        ' transition begins.
                        tty = Vs * Cos(beta(1))
                        tt2y = LLotr(I) + Vs * Sin(beta(1))

                        tw1(0) = gg * tty + hby * tt2y + Koord_n(1)
                        tw1(1) = -hby * tty + gg * tt2y + Koord_n(2)

                        tty = -Vs * Cos(beta(1))
                        tt2y = LLotr(I) - Vs * Sin(beta(1))

                        tw2(0) = gg * tty + hby * tt2y + Koord_n(1)
                        tw2(1) = -hby * tty + gg * tt2y + Koord_n(2)

                        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                        lineLi.color = ACAD_COLOR.acRed

                        Stroka = "ПЗ ПК" + Nkk(I) + "+" + NkkP(I)
                        ' Ru = "rus" switches the label prefix. The chainage parts Nkk and NkkP
                        ' are the same either way.
                        If Ru = "rus" Then Stroka = "НЗ ПК" + Nkk(I) + "+" + NkkP(I)

                        Ug = Atan((tw1(1) - tw2(1)) / (tw1(0) - tw2(0) + 0.0001))

                        txtTr = ThisDrawing.ModelSpace.AddText(Stroka, tw1, Vs1)

                        txtTr.Rotate(tw1, Ug)
                        txtTr.TrueColor = Color

                    End If

                    If LLokr(I) < 0.2 Then GoTo m6

                    ' The tick lies along the radius through Xl1(I), Yl1(I), scaled about Xokr,
                    ' Yokr. For a point at distance Radius(I), the ends land Vs outside and
                    ' inside. For example, R = 200 and Vs = 5 give factors 1.025 and 0.975.
                    hhxx1 = (Radius(I) + Vs) / Radius(I)
                    tw1(0) = Xokr(I) + (Xl1(I) - Xokr(I)) * hhxx1
                    tw1(1) = Yokr(I) + (Yl1(I) - Yokr(I)) * hhxx1

                    hhxx1 = (Radius(I) - Vs) / Radius(I)
                    tw2(0) = Xokr(I) + (Xl1(I) - Xokr(I)) * hhxx1
                    tw2(1) = Yokr(I) + (Yl1(I) - Yokr(I)) * hhxx1

                    'ПРОСТАВЛЯЕМ НАЧАЛО КОРЕННОЙ КРИВОЙ

                    lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    lineLi.color = ACAD_COLOR.acRed

                    Stroka = "ПKK ПК" + Nko(I) + "+" + NkoP(I)

                    If Ru = "rus" Then Stroka = "HKK ПК" + Nko(I) + "+" + NkoP(I)

                    Ug = Atan((tw2(1) - tw1(1)) / (tw2(0) - tw1(0) + 0.0001))

                    txtTr = ThisDrawing.ModelSpace.AddText(Stroka, tw1, Vs1)
                    txtTr.Rotate(tw1, Ug)
                    txtTr.TrueColor = Color

                    ' КОНЕЦ КОРЕННОЙ КРИВОЙ

                    hhxx1 = (Radius(I) + Vs) / Radius(I)
                    ' Same radial tick at Xl2(I), Yl2(I), which marks the arc's end.
                    tw1(0) = Xokr(I) + (Xl2(I) - Xokr(I)) * hhxx1
                    tw1(1) = Yokr(I) + (Yl2(I) - Yokr(I)) * hhxx1

                    hhxx1 = (Radius(I) - Vs) / Radius(I)
                    tw2(0) = Xokr(I) + (Xl2(I) - Xokr(I)) * hhxx1
                    tw2(1) = Yokr(I) + (Yl2(I) - Yokr(I)) * hhxx1

                    lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    lineLi.color = ACAD_COLOR.acRed

                    Stroka = "KKK ПК" + Kko(I) + "+" + KkoP(I)

                    txtTr = ThisDrawing.ModelSpace.AddText(Stroka, tw1, Vs1)
                    txtTr.TrueColor = Color
                    Ug = Atan((tw2(1) - tw1(1)) / (tw2(0) - tw1(0) + 0.0001))
                    txtTr.Rotate(tw1, Ug)

                End If
m6:
                For ii = 1 To Kol_t

                    ' jm keeps counting across segments, so X_ort_line rows run over the whole
                    ' route in station order. Columns 1 and 3 hold the two tick ends.
                    jm = jm + 1

                    tty = xm(ii) + HAgg * Cos(beta(ii))
                    tt2y = ym(ii) + HAgg * Sin(beta(ii))

                    X_ort_line(jm, 1) = gg * tty + hby * tt2y + Koord_n(1)
                    Y_ort_line(jm, 1) = -hby * tty + gg * tt2y + Koord_n(2)

                    tty = xm(ii) - HAgg * Cos(beta(ii))
                    tt2y = ym(ii) - HAgg * Sin(beta(ii))
                    X_ort_line(jm, 3) = gg * tty + hby * tt2y + Koord_n(1)
                    Y_ort_line(jm, 3) = -hby * tty + gg * tt2y + Koord_n(2)

                    tw1(0) = X_ort_line(jm, 1)
                    tw1(1) = Y_ort_line(jm, 1)
                    tw1(2) = 0

                    tw2(0) = X_ort_line(jm, 3)
                    tw2(1) = Y_ort_line(jm, 3)
                    tw2(2) = 0

                    lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    lineLi.TrueColor = Color
                Next ii
                ' Ticks are finished for all segments before any chainage label is written.
                If I <= N_tras Then GoTo m3

                'запись пикетажных точек
                txt2 = 0
                ' ttx picks the first labelled tick row from Rast: 1 when Rast > 50, 2 when 0 <
                ' Rast ≤ 50, 3 otherwise. Labels then go on every second row.
                ttx = 3
                If Rast > 50 Then ttx = 1
                If Rast < 50 And Rast > 0 Then ttx = 2

                If Rast = 50 Then ttx = 2

                For ii = CType(ttx, Integer) To jm - 1 Step 2

                    tw1(0) = X_ort_line(ii, 1)
                    tw1(1) = Y_ort_line(ii, 1)
                    tw2(0) = X_ort_line(ii, 3)
                    tw2(1) = Y_ort_line(ii, 3)

                    txt2 = txt2 + 1

                    ' Each label number is Npic plus the count of labels written so far. Labels
                    ' are placed at the tick's column-3 end and aligned with the tick.
                    Stroka = "ПК" + String.Format("{0:n0}", (Npic + txt2))
                    Ug = Atan((tw2(1) - tw1(1)) / (tw2(0) - tw1(0) + 0.0001))

                    txtTr = ThisDrawing.ModelSpace.AddText(Stroka, tw2, Vs1)
                    txtTr.Rotate(tw2, Ug)
                    txtTr.TrueColor = Color
                Next ii

                'здесь подписываем начало и конец трассы

                tw1(0) = KoordXc(1)
                tw1(1) = KoordYc(1)
                txtTr = ThisDrawing.ModelSpace.AddText(Ntr, tw1, Vs1)
                Ug = Atan((Y_ort_line(1, 3) - Y_ort_line(1, 1)) / (X_ort_line(1, 3) - X_ort_line(1, 1) + 0.0001))
                txtTr.Rotate(tw1, Ug)
                txtTr.TrueColor = Color

                tw1(0) = KoordX(N_tras)
                tw1(1) = KoordY(N_tras)
                txtTr = ThisDrawing.ModelSpace.AddText(Ktr, tw1, Vs1)
                Ug = Atan((Y_ort_line(jm, 3) - Y_ort_line(jm, 1)) / (X_ort_line(jm, 3) - X_ort_line(jm, 1) + 0.01))
                txtTr.Rotate(tw1, Ug)
                txtTr.TrueColor = Color

                ' Redraws all viewports so the added lines and text show.
                ThisDrawing.Regen(AcRegenType.acAllViewports)
                Exit Sub


            Case "Zmin"

                ' This mode samples at a fixed step of 15 whatever Pas was. The station arrays are
                ' resized to match that step.
                Pas = 15
                ' The station arrays were sized above for the step the caller left in Pas.
                ReDim xm(Int(Dlin_B / Pas) + 6), ym(Int(Dlin_B / Pas) + 6), beta(Int(Dlin_B / Pas) + 6)
                ' The sentinels let the first positive reading set Z_min and the first reading set
                ' Z_max.
                Z_min = 99999
                Z_max = -99999

                sl = 0
                jm = 0

                I = 0
m8:
                I = I + 1
                GoTo Razbivka
m9:
                For ii = 1 To Kol_t

                    ' Station positions go straight from local to drawing coordinates, with no
                    ' offset.
                    xx1 = gg * xm(ii) + hby * ym(ii) + Koord_n(1)
                    yy1 = -hby * xm(ii) + gg * ym(ii) + Koord_n(2)

                    Server.Klient_Land_Serv(5558, xx1, yy1, Z1, Z2)

                    ' A reading more than 7 away from a nonzero Zr is replaced by Zr.
                    If Abs(Z1 - Zr) > 7 And Zr <> 0 Then Z1 = Zr

                    ' The last station is the route end, a remainder sl after the previous
                    ' station. Pas is left at that remainder when the call returns.
                    If ii = Kol_t And I = N_tras Then Pas = sl

                    ' Only positive readings can lower Z_min. Both limits are rounded to whole
                    ' values through Long.
                    If Z1 > 0 And Z_min > Z1 Then Z_min = CType(Z1, Long)

                    If Z_max < Z1 Then Z_max = CType(Z1, Long)

                Next ii
                If I <= N_tras Then GoTo m8

                ' A margin of 15 is taken below the lowest ground. If the result is not positive,
                ' the ground data is reported and the mode stops.
                Z_min = Z_min - 15

                If Z_min < 0.0001 Then
                    MsgBox("Проверьте отметки земли")
                    Exit Sub
                End If

            Case "KPL1"

                ' The arrays are sized from the jm estimate made above, before jm is reset to
                ' count the actual stations.
                ReDim X_pic(jm + 5), Y_pic(jm + 5), Z_pic(jm + 5), L_pic(jm + 5), Z_pic_Kr(jm + 5)

                sl = 0
                Lobsh = 0
                PL = 0

                jm = 0

                ' Starting at −Pas makes the first station's chainage 0 after the first increment.
                PL = -Pas          'добавляем первый пикет оси

                I = 0
m11:
                I = I + 1
                GoTo Razbivka
m12:
                For ii = 1 To Kol_t

                    ' Setting Pas to the remainder before the increment gives the end station its
                    ' true chainage. For example, stations every 20 on a 105-long route give 100
                    ' then 105.
                    If ii = Kol_t And I = N_tras Then Pas = sl

                    PL = PL + Pas

                    jm = jm + 1

                    X_pic(jm) = gg * xm(ii) + hby * ym(ii) + Koord_n(1)
                    Y_pic(jm) = -hby * xm(ii) + gg * ym(ii) + Koord_n(2)

                    ' Heights are fetched only for the first and last stations. Every other Z_pic
                    ' stays 0.
                    Z_pic(jm) = 0
                    L_pic(jm) = PL

                Next ii
                If I <= N_tras Then GoTo m11

                N_pic = jm

                xx1 = X_pic(1)
                yy1 = Y_pic(1)
                Server.Klient_Land_Serv(5558, xx1, yy1, Z1, Z2)

                Z_pic(1) = Z1

                xx1 = X_pic(N_pic)
                yy1 = Y_pic(N_pic)
                Server.Klient_Land_Serv(5558, xx1, yy1, Z1, Z2)

                Z_pic(N_pic) = Z1
                Exit Sub

            Case "KPL"

                ReDim X_pic(jm + 5), Y_pic(jm + 5), Z_pic(jm + 5), L_pic(jm + 5), Z_pic_Kr(jm + 5)
                ReDim Dl_Z(jm + 100), Otm_Z(jm + 100)

                sl = 0
                Lobsh = 0
                PL = 0

                jm = 0

                PL = -Pas        'добавляем первый пикет оси

                I = 0
m14:
                I = I + 1
                GoTo Razbivka
m15:
                For ii = 1 To Kol_t

                    xx1 = gg * xm(ii) + hby * ym(ii) + Koord_n(1)
                    yy1 = -hby * xm(ii) + gg * ym(ii) + Koord_n(2)

                    Server.Klient_Land_Serv(5558, xx1, yy1, Z1, Z2)

                    ' Zr holds the previous kept reading, so a jump of more than 7 from one
                    ' station to the next is replaced by the previous height.
                    If Abs(Z1 - Zr) > 7 And Zr <> 0 Then Z1 = Zr

                    If ii = Kol_t And I = N_tras Then Pas = sl

                    PL = PL + Pas
                    Zr = Z1

                    jm = jm + 1

                    ' Each station stores its drawing coordinates, ground height and chainage.
                    ' N_pic then holds the count.
                    X_pic(jm) = xx1
                    Y_pic(jm) = yy1
                    Z_pic(jm) = Z1
                    L_pic(jm) = PL

                Next ii
                If I < N_tras Then GoTo m14

                N_pic = jm
                Exit Sub

            Case "KPL_Profi"

                ReDim X_pic(jm + 5), Y_pic(jm + 5)

                ip = 0

                sl = 0
                jm = 0

                I = 0
m17:
                I = I + 1
                GoTo Razbivka
m18:
                For ii = 1 To Kol_t

                    If ii = Kol_t And I = N_tras Then Pas = sl

                    jm = jm + 1

                    ' X_pic receives the station index and Y_pic the station's drawing Y
                    ' coordinate.
                    X_pic(jm) = jm
                    Y_pic(jm) = -hby * xm(ii) + gg * ym(ii) + Koord_n(2)

                Next ii
                If I < N_tras Then GoTo m17

            Case "PerpKoci"

                ' здесь строим перпендикуляры к оси

                Call Sloi_Active("Перпендикуляры к оси")

                ' PL starts one step back, so the first increment would give chainage 0.
                sl = 0
                Lobsh = 0
                PL = 0 - Pas
                Nnn = 1
                ' Nnn = 2 makes the station loop start at its second entry, skipping the first
                ' station of the segment.
                If Abs(Pas - Dlin_B) < 0.1 Then Nnn = 2

                I = 0
m20:
                I = I + 1
                If I = 1 And Pas < LLotr(1) Then Nnn = 2
                ' Pas = 0 is replaced by 1 before Razbivka divides by it.
                If Pas = 0 Then
                    Pas = 1
                    Nnn = 1
                End If
                GoTo Razbivka
m21:
                ' DeltaL and DeltaP are not set in this branch. They keep the left and right
                ' widths held in module state, for example from a cross-section run.
                For ii = Nnn To Kol_t

                    tty = xm(ii) + DeltaL * Cos(beta(ii))
                    tt2y = ym(ii) + DeltaL * Sin(beta(ii))

                    tw3(0) = gg * tty + hby * tt2y + Koord_n(1)
                    tw3(1) = -hby * tty + gg * tt2y + Koord_n(2)

                    tty = xm(ii)
                    tt2y = ym(ii)
                    tw5(0) = gg * tty + hby * tt2y + Koord_n(1)
                    tw5(1) = -hby * tty + gg * tt2y + Koord_n(2)

                    tty = xm(ii) - DeltaP * Cos(beta(ii))
                    tt2y = ym(ii) - DeltaP * Sin(beta(ii))

                    tw4(0) = gg * tty + hby * tt2y + Koord_n(1)
                    tw4(1) = -hby * tty + gg * tt2y + Koord_n(2)

                    ' Leaving on the first pass means only one perpendicular is drawn: at the
                    ' first station of the first segment that has one from index Nnn.
                    GoTo m22
                Next ii
                If I <= N_tras Then GoTo m20
m22:
                ' The line joins the left and right offset points. The axis point tw5 is computed
                ' above but not drawn.
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt015
                lineLi.color = ACAD_COLOR.acRed
                Exit Sub

        End Select

        ' Modes that end without their own Exit Sub stop here instead of falling into Razbivka.
        Exit Sub

Razbivka:

        Napr = 0
        Zn1 = 0
        UgP = 0
        CosP = 0
        SinP = 0
        Zn2 = 0
        Akl1 = 0
        Akl2 = 0
        Xc1 = 0
        Yc1 = 0
        Xc2 = 0
        Yc2 = 0
        k = 0
        Kol_k = 0
        Lt = 0

        'избавляемся от нулей в переходных кривых
        L1tr = 0.001
        L2tr = 0.001

        R1 = Radius(I)
        ' The 0.001 floor keeps every later division by L1tr or L2tr finite when a transition is
        ' absent.
        If LL1(I) > 0 Then L1tr = LL1(I)
        If LL2(I) > 0 Then L2tr = LL2(I)

        Koord_n(1) = KoordXc(I)
        Koord_n(2) = KoordYc(I)

        Koord_k(1) = KoordX(I)
        Koord_k(2) = KoordY(I)

        Koord_k1(1) = KoordXc(I + 1)
        Koord_k1(2) = KoordYc(I + 1)

        Koord_n1(1) = KoordX(I + 1)
        Koord_n1(2) = KoordY(I + 1)

        Xnk0 = 0
        Ynk0 = 0

        ' All vectors are taken relative to Koord_n, which becomes the origin of the local frame.
        Ximp0 = Koord_k(1) - Koord_n(1)
        Yimp0 = Koord_k(2) - Koord_n(2)

        Ximp = Koord_n1(1) - Koord_n(1)
        Yimp = Koord_n1(2) - Koord_n(2)

        Xrad = Koord_k1(1) - Koord_n(1)
        Yrad = Koord_k1(2) - Koord_n(2)

        ' Psi is the drawing-space direction of straight I. With both differences zero, Psi keeps
        ' its previous value.
        If Ximp0 > 0 Then
            Psi = Atan(Yimp0 / Ximp0)
        End If
        If Ximp0 < 0 Then
            Psi = Pi + Atan(Yimp0 / Ximp0)
        End If

        If Ximp0 = 0 And Yimp0 > 0 Then Psi = 1.570796326794895
        If Ximp0 = 0 And Yimp0 < 0 Then Psi = -1.570796326794895

        ' Rotating by Alfa1 = π/2 − Psi turns the straight onto the local +Y axis. For example, a
        ' straight heading along +X gives Alfa1 = π/2.
        Alfa1 = 1.570796326794895 - Psi

        Alfa(I) = Alfa1

        ' gg and hby are reused everywhere as the inverse rotation: drawing = (gg·x + hby·y,
        ' −hby·x + gg·y) + Koord_n.
        gg = Cos(Alfa1)
        hby = Sin(Alfa1)

        Xnk0r = gg * Xnk0 - hby * Ynk0
        Ynk0r = hby * Xnk0 + gg * Ynk0

        Ximp0r = gg * Ximp0 - hby * Yimp0
        Yimp0r = hby * Ximp0 + gg * Yimp0

        Ximpr = gg * Ximp - hby * Yimp
        Yimpr = hby * Ximp + gg * Yimp

        Xradr = gg * Xrad - hby * Yrad
        Yradr = hby * Xrad + gg * Yrad

        ' The last segment has no following straight, so it has no curve geometry.
        If I <> N_tras Then

            ' TgW is the slope of the next straight in the local frame.
            TgW = (Yimpr - Yradr) / (Ximpr - Xradr)

            ' Napr = 1 when the next vertex lies on the right (+x) side of the straight, and 2
            ' when it lies on the left. Zn1 and Zn2 carry the matching signs into the transition
            ' formulas.
            If Xnk0r < Ximpr Then
                Napr = 1
                Zn1 = -1
                UgP = Pi + Atan(TgW)
                CosP = -Cos(Atan(TgW))
                SinP = -Sin(Atan(TgW))
                Zn2 = 1
            End If

            If Xnk0r > Ximpr Then
                Napr = 2
                Zn1 = 1
                UgP = Atan(TgW)
                CosP = Cos(UgP)
                SinP = Sin(UgP)
                Zn2 = -1
            End If

            Rmin = 0
            ' Rmin is the radius at which the two transition angles L/(2R) together use the whole
            ' deflection. For example, L1 = L2 = 60 with TgW = 0 and Napr = 1 give 120 / π ≈ 38.2,
            ' and any smaller Radius is raised to it.
            If Napr = 1 Then Rmin = (L1tr + L2tr) / (Pi - 2 * Atan(TgW))
            If Napr = 2 Then Rmin = (L1tr + L2tr) / (Pi + 2 * Atan(TgW))

            If R1 < Rmin Then R1 = Rmin

            ' Akl1 and Akl2 scale the Klotoida integrals into lengths for each transition.
            Akl1 = Sqrt(R1 * L1tr / 2)
            Akl2 = Sqrt(R1 * L2tr / 2)

            ' L/(2R) is the tangent angle a clothoid of length L reaches at radius R.
            Tau1 = L1tr / (2 * R1)
            dXkl1 = -Akl1 * Zn1 * Klotoida.integ_sin(Tau1)
            Xkl1 = dXkl1 + Xnk0r
            dYkl1 = Akl1 * Klotoida.integ_cos(Tau1)
            Ykl1 = dYkl1 + Ynk0r

            Tau1 = L2tr / (2 * R1)
            dXkl2 = Akl2 * (CosP * Klotoida.integ_cos(Tau1) - Zn2 * SinP * Klotoida.integ_sin(Tau1))
            dYkl2 = Akl2 * (SinP * Klotoida.integ_cos(Tau1) + Zn2 * CosP * Klotoida.integ_sin(Tau1))
            Xkl2 = dXkl2 + Ximpr
            Ykl2 = dYkl2 + Yimpr

            If Napr = 1 Then
                ' Each transition end gives one estimate of the arc centre, offset by R1 square to
                ' its end tangent.
                Xc1 = Xkl1 + R1 * Cos(L1tr / (2 * R1))
                Yc1 = Ykl1 - R1 * Sin(L1tr / (2 * R1))
                Xc2 = Xkl2 + R1 * Sin(Atan(TgW) + L2tr / (2 * R1))
                Yc2 = Ykl2 - R1 * Cos(Atan(TgW) + L2tr / (2 * R1))
            End If

            If Napr = 2 Then
                Xc1 = Xkl1 - R1 * Cos(L1tr / (2 * R1))
                Yc1 = Ykl1 - R1 * Sin(L1tr / (2 * R1))
                Xc2 = Xkl2 + R1 * Sin(UgP - L2tr / (2 * R1))
                Yc2 = Ykl2 - R1 * Cos(UgP - L2tr / (2 * R1))
            End If

            ' The centre takes its x from the entry side and its y from the line of slope TgW
            ' through the exit-side estimate.
            Xcen = Xc1
            Ycen = Yc2 + TgW * (Xcen - Xc2)

            ' The arc's start and end points are placed back from the centre at the transition end
            ' angles.
            If Napr = 1 Then
                Xn_okr = Xcen - R1 * Cos(L1tr / (2 * R1))
                Yn_okr = Ycen + R1 * Sin(L1tr / (2 * R1))
                Xk_okr = Xcen - R1 * Sin(Atan(TgW) + L2tr / (2 * R1))
                Yk_okr = Ycen + R1 * Cos(Atan(TgW) + L2tr / (2 * R1))
            End If

            If Napr = 2 Then
                Xn_okr = Xcen + R1 * Cos(L1tr / (2 * R1))
                Yn_okr = Ycen + R1 * Sin(L1tr / (2 * R1))
                Xk_okr = Xcen - R1 * Sin(UgP - L2tr / (2 * R1))
                Yk_okr = Ycen + R1 * Cos(UgP - L2tr / (2 * R1))
            End If

            ' The shifts move each transition so its end meets the arc. Only Sdv_y1, Sdv_x2 and
            ' Sdv_y2 are used for station positions.
            Sdv_x1 = Xn_okr - dXkl1
            Sdv_y1 = Yn_okr - dYkl1
            Sdv_x2 = Xk_okr - dXkl2
            Sdv_y2 = Yk_okr - dYkl2

            Xk_gl = gg * Sdv_x2 + hby * Sdv_y2 + Koord_n(1)
            Yk_gl = -hby * Sdv_x2 + gg * Sdv_y2 + Koord_n(2)

        End If

        k = 0
        Kol_t = 0

        ' k is how far into the element the first station falls, given sl already travelled since
        ' the last one. With sl = 0 the first station sits at the element start.
        If sl > 0 Then k = Pas - sl

        If I = N_tras Then Kol_t = 1

        ' Worked case on a straight: Pas = 20 and sl = 5 give k = 15. LLotr = 100 then gives Kol_t
        ' = Int(85/20) + 1 = 5 stations at 15, 35, 55, 75 and 95, and leaves sl = 5.
        If LLotr(I) + sl < Pas Then
            sl = sl + LLotr(I)
        Else
            Kol_t = Int((LLotr(I) - k) / Pas) + 1
            For ii = 1 To Kol_t
                xm(ii) = 0
                ym(ii) = (ii - 1) * Pas + k
                beta(ii) = Pi
            Next ii
            sl = LLotr(I) - k - (Kol_t - 1) * Pas
        End If

        ' On the last segment a remainder means the route end lies past the last station, so one
        ' more station is added exactly at the end.
        If I = N_tras And sl > 0 Then
            Kol_t = Kol_t + 1
            xm(Kol_t) = 0
            ym(Kol_t) = LLotr(I)
            beta(Kol_t) = Pi
        Else

            ' With zero radius and no transitions there is no curve, so only the straight's
            ' stations stand.
            If L1tr + L2tr + R1 < 0.03 Then GoTo m24

            k = Pas - sl
            If L1tr + sl < Pas Then
                sl = sl + L1tr
            Else
                Kol_k = Int((L1tr - k) / Pas) + 1
                For ii = 1 To Kol_k
                    Lt = (ii - 1) * Pas + k
                    ' Lt²/(2·R·L) is the clothoid tangent angle at distance Lt from the transition
                    ' start. It reaches L/(2R) at Lt = L.
                    Tau2 = Lt * Lt / (2 * R1 * L1tr)
                    Kol_t = Kol_t + 1
                    xm(Kol_t) = -Akl1 * Zn1 * Klotoida.integ_sin(Tau2)
                    ym(Kol_t) = Akl1 * Klotoida.integ_cos(Tau2) + Sdv_y1
                    If Napr = 1 Then beta(Kol_t) = Pi - Tau2
                    If Napr = 2 Then beta(Kol_t) = Pi + Tau2
                Next ii
                ' sl becomes the distance from the last station to the transition end, ready for
                ' the arc.
                sl = L1tr - Lt
            End If

            If LLokr(I) < 0.01 Then

            Else
                k = Pas - sl
                If LLokr(I) + sl < Pas Then
                    sl = sl + LLokr(I)
                Else
                    ' Each arc station rotates the arc's start point about the centre by Lt / R1
                    ' radians.
                    Kol_k = Int(Abs(Int((LLokr(I) - k) / Pas))) + 1
                    For ii = 1 To Kol_k
                        Lt = (ii - 1) * Pas + k
                        SinT = Sin(Lt / R1)
                        CosT = Cos(Lt / R1)
                        Kol_t = Kol_t + 1
                        ' (Xn_okr − Xcen) / R1 is the cosine of the start point's angle. The
                        ' square root term is its sine's size, signed by Zn2 for the turn side.
                        xm(Kol_t) = Xcen + R1 * (Zn2 * Sqrt(1 - ((Xn_okr - Xcen) / R1) ^ 2) * SinT + (Xn_okr - Xcen) / R1 * CosT)
                        ' y is taken on the upper half of the circle (y above Ycen) from the new
                        ' x.
                        ym(Kol_t) = Ycen + Sqrt(Abs(R1 ^ 2 - (xm(Kol_t) - Xcen) ^ 2))
                        Tt = (ym(Kol_t) - Ycen) / R1
                        ' This is the arcsine of Tt, mirrored to π − angle left of the centre and
                        ' turned by π for left turns. It gives the normal direction at the
                        ' station.
                        beta(Kol_t) = Atan(Tt / Sqrt(-Tt * Tt + 1))
                        If xm(Kol_t) - Xcen < 0 Then beta(Kol_t) = Pi - beta(Kol_t)
                        If Napr = 2 Then beta(Kol_t) = Pi + beta(Kol_t)
                    Next ii
                    sl = LLokr(I) - Lt
                End If
            End If

            ' The exit transition is parameterised from its far end. k is the distance back from
            ' that end to the first station. For example, L2 = 50, Pas = 20 and sl = 5 give k =
            ' 35, so stations fall at Lt = 35 and 15, and sl = 15 remains.
            k = L2tr - Pas + sl
            If L2tr + sl < Pas Then
                sl = sl + L2tr
            Else
                Kol_k = Int(k / Pas) + 1
                For ii = 1 To Kol_k
                    Lt = k - (ii - 1) * Pas
                    Tau2 = Lt * Lt / (2 * R1 * L2tr)
                    Rx = CosP * Klotoida.integ_cos(Tau2) - Zn2 * SinP * Klotoida.integ_sin(Tau2)
                    Ry = SinP * Klotoida.integ_cos(Tau2) + Zn2 * CosP * Klotoida.integ_sin(Tau2)
                    Kol_t = Kol_t + 1
                    xm(Kol_t) = Akl2 * Rx + Sdv_x2
                    ym(Kol_t) = Akl2 * Ry + Sdv_y2
                    ' The normal follows the next straight's direction UgP, turned by the local
                    ' tangent angle and by a right angle.
                    beta(Kol_t) = UgP + Zn2 * Tau2 - 1.570796326794895
                Next ii
                sl = L2tr + sl - Pas * Kol_k
            End If

        End If
m24:
        ' Acts as the return of the Razbivka block: each mode resumes at its own label.
        Select Case PriNam
            Case "PL"
                GoTo m4
            Case "PerpKoci"
                GoTo m21
            Case "PerpKoci_Multi_n1_n2"
                GoTo m1
            Case "KPL"
                GoTo m15
            Case "Zmin"
                GoTo m9
            Case "KPL1"
                GoTo m12
            Case "KPL_Profi"
                GoTo m18
        End Select

    End Sub

End Module
