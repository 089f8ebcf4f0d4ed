' Computes and labels the geometry of a route made of straights joined at vertices by circular
' arcs and transition curves, and opens the working drawings through AutoCAD COM Interop. Podgot
' reads module-level arrays holding each vertex's element lengths, radius and key points. It fills
' chainage label strings, tangent, shift, domer and bisector values and transition angles, using
' OprYgla for every angle and Ygol_str to turn degrees into text. When Npr is 1 it also draws
' lines and stacked text into ModelSpace. Podgot overwrites the shared picket step Pas, setting 50
' and then 100.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Partial Module Common

    ''' <summary>
    ''' Returns the unsigned angle at vertex (x0,y0) between the rays to (xm,ym) and (xn,yn), in
    ''' radians in ygol and degrees in ygolgr, from 0 to 180.
    ''' </summary>
    Public Sub OprYgla(ByVal xm As Double, ByVal ym As Double, ByVal x0 As Double, ByVal y0 As Double _
          , ByVal xn As Double, ByVal yn As Double, ByRef ygol As Double, ByRef ygolgr As Double)
        Dim kl, kt, pg, o As Double
        kt = (ym - y0) / (xm - x0)
        kl = (yn - y0) / (xn - x0)
        ' pg is the tangent of the difference of the two ray slopes, so Math.Atan alone yields
        ' only -90..90 degrees; o is the cosine from the dot product, and its sign picks the
        ' obtuse case.
        pg = (kl - kt) / (1 + kt * kl)
        o = (xm - x0) * (xn - x0) + (ym - y0) * (yn - y0)
        o = o / Math.Sqrt((xm - x0) ^ 2 + (ym - y0) ^ 2) / Math.Sqrt((xn - x0) ^ 2 + (yn - y0) ^ 2)
        ygol = Math.Atan(pg)
        ' Example: vertex (0,0), m=(1,0), n=(-1,1) gives kt=0, kl=-1, pg=-1, o=-0.707, so ygol =
        ' Pi - 0.785 = 2.356 rad = 135 degrees.
        If pg < 0 And o < 0 Then ygol = Pi + ygol
        If pg > 0 And o < 0 Then ygol = Pi - ygol
        ygol = Math.Abs(ygol)
        ygolgr = ygol * 180 / Pi
    End Sub
    ''' <summary>
    ''' Splits decimal degrees into whole degrees, minutes and seconds with two decimals. Example:
    ''' 29.99999 gives Mg=59 and Sec=59.96; both carries fire, so the text is 30°0'0.00".
    ''' </summary>
    Public Sub Ygol_str(ByVal Fi As Double, ByRef Strok As String)
        ' по углу формируем строку градусы, минуты, секунды
        Dim Fig, Min As Double
        Fig = Int(Fi)
        Min = (Fi - Fig) * 60
        Dim Mg As Double = Int(Min)
        Dim Sec As Double = (Min - Mg) * 60
        If Sec >= 59.5 Then
            Sec = 0
            Mg += 1
        End If
        If Mg >= 59.5 Then
            Mg = 0
            Fig += 1
        End If
        Strok = String.Format("{0:n0}", Fig) + "°" + _
            String.Format("{0:n0}", Mg) + "'" + _
            String.Format("{0:n2}", Sec) + """"
    End Sub
    ''' <summary>
    ''' Npr = 0 only computes the arrays and label strings; Npr = 1 also draws lines and texts,
    ''' calls PiketTrassy and regenerates the screen.
    ''' </summary>
    Public Sub Podgot(ByVal Npr)
        ' подготовка данных 
        Dim i, k As Integer
        Dim t, u, Uh, Kstr As Double
        Dim UZ As String = " "
        Dim Firs_Mg, Firs_sm, ik As Double
        Dim Firs_N, Firs_NP, Firs_KP, Firs_N_sm, Firs_TK As Double
        Dim Firs_put, Firs_TKP, Prom1, Prom1_sm As Double
        Dim Lin2_A, Lin2_B As Double
        Dim Firs_Tg, Pk_vu, Znam, Xper, Yper

        ' Layout sizes are in drawing units scaled by Mas_type, so label spacing follows the
        ' drawing scale.
        Firs_Mg = 20 * Mas_type ' - шаг между 'км'
        ik = 3.5 * Mas_type  ' - расстояние от точки до засечки
        Firs_N_sm = 25 * Mas_type '- шаг 'ПК'
        Firs_sm = 2.3 * Mas_type  '- размер по оси Y 'ПК'

        Firs_put = 0
        ' A single almost zero-length straight leaves every array untouched.
        If (N_tras <= 1) And LLotr(1) < 0.01 Then Exit Sub

        ' расчет длины трассы
        For i = 1 To N_tras
            Firs_put = Firs_put + LLotr(i) + LL1(i) + LLokr(i) + LL2(i)
        Next

        ' Rows for the per-picket arrays: a total length of 1234 with Pas = 100 gives 12 + 5 = 17
        ' rows.
        jm = Int(Firs_put \ Pas + 5)

        ' ReDim without Preserve discards any earlier contents of these arrays.
        ReDim X_ort_line(jm, 21), Y_ort_line(jm, 21), Z_Hat(jm, 21), Uklon(jm, 21)


        ' Rast зачально пересчитываем на НачПК Npic
        ' если оатраица ПК отрицательная то две команды
        Prom1 = Rast
        ' With one straight there is no vertex, so only the closing straight is added to Prom1.
        If N_tras = 1 Then GoTo Skip_tras
        ' Prom1 starts at Rast and advances through each vertex's elements in order (straight,
        ' first transition, arc, second transition), so each label receives the chainage of its
        ' own point.
        For k = 1 To N_tras - 1 ' расстановка ПК с началом Npic и Rast = 0
            Nkk(k) = " "
            NkkP(k) = " "
            Nko(k) = " "
            NkoP(k) = " "
            Kkk(k) = " "
            KkkP(k) = " "
            Kko(k) = " "
            KkoP(k) = " "
            Prom1 = Prom1 + LLotr(k)
            Dt1(k) = 0
            Dt2(k) = 0
            p1(k) = 0
            p2(k) = 0
            ' Vertices without a curve keep blank labels and zero Dt and p; KT, Domer and Bisekt
            ' are not recalculated for them.
            If Radius(k) + LL1(k) + LL2(k) < 0.001 Then GoTo Skip_uh ' не круговые
            ' t is the distance from the segment start to the vertex; u is the distance from the
            ' vertex to the outgoing point (KoordXc(k+1), KoordYc(k+1)).
            t = Math.Sqrt((KoordX(k) - Xp(k)) ^ 2 + (KoordY(k) - Yp(k)) ^ 2)
            u = Math.Sqrt((KoordXc(k + 1) - Xp(k)) ^ 2 + (KoordYc(k + 1) - Yp(k)) ^ 2)
            KT1(k) = 0
            KT2(k) = 0
            ' A plain arc without transitions takes the full distances t and u as its tangents.
            If LLokr(k) > 0.2 And LL1(k) + LL2(k) < 0.001 Then ' круговая
                KT1(k) = t
                KT2(k) = u
            End If

            If (LL1(k) + LL2(k)) > 0.1 Then ' после переходников
                ' Chainage splits into picket number and remainder: Prom1 = 1234.56, Pas = 100,
                ' Npic = 0 gives picket 12 and remainder 34.56.
                Nkk(k) = String.Format("{0:n2}", Npic + Int(Prom1 / Pas))
                NkkP(k) = String.Format("{0:n2}", Prom1 - Int(Prom1 / Pas) * Pas)
                Prom1 = Prom1 + LL1(k)
            End If

            If LLokr(k) > 0.1 Then ' Начало и конец Окр
                Nko(k) = String.Format("{0:n0}", Npic + Int(Prom1 / Pas))
                NkoP(k) = String.Format("{0:n2}", Prom1 - Int(Prom1 / Pas) * Pas)
                Prom1 = Prom1 + LLokr(k)
                Kko(k) = String.Format("{0:n0}", Npic + Int(Prom1 / Pas))
                KkoP(k) = String.Format("{0:n2}", Prom1 - Int(Prom1 / Pas) * Pas)
            End If

            If LL2(k) > 0.1 Then
                Prom1 = Prom1 + LL2(k)
                Kkk(k) = String.Format("{0:n0}", Npic + Int(Prom1 / Pas))
                KkkP(k) = String.Format("{0:n2}", Prom1 - Int(Prom1 / Pas) * Pas)
            End If

            Firs_Tg = Math.Sqrt((Xokr(k) - Xp(k)) ^ 2 + (Yokr(k) - Yp(k)) ^ 2)   ' tangenc V6
            ' Prom1_sm is twice the signed area of the triangle (start, vertex, Xokr/Yokr) divided
            ' by base t: the signed perpendicular distance from (Xokr,Yokr) to the incoming line.
            ' p1 subtracts the radius from it, KT1 is the vertex-to-foot distance by Pythagoras
            ' with Firs_Tg, and Dt1 is the rest of t.
            If LL1(k) > 0.01 Then
                ' точка начала перехода (Xl1,Yl1)- от точки N пересечение с радиусом
                Prom1_sm = (KoordX(k) - Xp(k)) * Yokr(k) + (Xokr(k) - KoordX(k)) * Yp(k) + (Xp(k) - Xokr(k)) * KoordY(k)
                Prom1_sm = Prom1_sm / t
                p1(k) = Prom1_sm - Radius(k)
                KT1(k) = Math.Sqrt(Firs_Tg ^ 2 - Prom1_sm ^ 2) ' тангенс V6
                Dt1(k) = t - KT1(k)
            End If
            ' Same construction on the outgoing line, using base u.
            If LL2(k) > 0.01 Then
                ' точка конца перехода (Xl2,Yl2)- точка пересеч посл 
                Prom1_sm = (Xp(k) - KoordXc(k + 1)) * Yokr(k) + (Xokr(k) - Xp(k)) * KoordYc(k + 1) + _
                    (KoordXc(k + 1) - Xokr(k)) * Yp(k)
                Prom1_sm = Prom1_sm / u
                p2(k) = Prom1_sm - Radius(k)
                KT2(k) = Math.Sqrt(Firs_Tg ^ 2 - Prom1_sm ^ 2)
                Dt2(k) = u - KT2(k)
            End If

            ' Domer is the tangent lengths minus the curve length; when transitions are present
            ' KT1 + Dt1 = t, so t = 120, u = 130 and a curve of 240 give 10.
            Domer(k) = KT1(k) + KT2(k) + Dt1(k) + Dt2(k) - (LL1(k) + LL2(k) + LLokr(k))
            ' Bisekt is the distance from the vertex to (Xokr,Yokr) less the radius.
            Bisekt(k) = Math.Sqrt((Xokr(k) - Xp(k)) ^ 2 + (Yokr(k) - Yp(k)) ^ 2) - Radius(k)
Skip_uh:
        Next
Skip_tras:
        Prom1 = Prom1 + LLotr(N_tras)  ' для последнего

        ' A negative Npic is written as the next picket with a negative remainder: Npic = -1, Rast
        ' = 40 gives "Н.тр ПК0-60.00".
        If Npic < 0 Then
            Ntr = "Н.тр ПК" & Npic + 1 & String.Format("{0:n2}", Rast - 100)
        Else
            Ntr = "Н.тр ПК" & Npic & "+" & String.Format("{0:n2}", Rast)
        End If
        ' End label uses a fixed step of 100 rather than Pas: Prom1 = 1234.56, Npic = 0 gives
        ' "K.тр ПК12+34.56".
        Ktr = "K.тр ПК" + String.Format("{0:n0}", Npic + Int(Prom1 * 0.01)) + "+" + _
            String.Format("{0:n2}", Prom1 - Int(Prom1 * 0.01) * 100)
        ' Pas is set to 50 just for the PiketTrassy call; the next step resets it to 100.
        If Npr = 1 Then
            Pas = 50
            Call PiketTrassy("PL")
        End If

        ' текст значения румбов и расстояния
        Pas = 100
        ' Pas is now 100 and Prom1 restarts at 0, so chainages in this loop are measured without
        ' Rast.
        Prom1 = 0
        For k = 1 To N_tras
            ' Kstr approximates how many label rows are stacked at the vertex: 3 for a straight
            ' vertex (ВУ, ПК, a) and 8 for a plain arc (adding R, T, K, Б, Д).
            Kstr = 3 ' размер по оси Y 'ПК'
            tw1(0) = KoordX(k)
            tw1(1) = KoordY(k)
            ' For the last index only tw1 is set before leaving the loop.
            If k = N_tras Then Exit For
            If LLokr(k) > 0.2 Then Kstr = 8 ' круг
            If Not (LL1(k) < 0.01 And LL2(k) < 0.01) Then
                If LLokr(k) > 0.2 Then Kstr = 17
                If LL1(k) <> LL2(k) And LLokr(k) > 0.2 Then Kstr = 18
                If LLokr(k) < 0.2 Then Kstr = 13
            End If

            tw3(0) = Xp(k)
            tw3(1) = Yp(k)
            Uh = Math.Sqrt((tw3(1) - tw1(1)) ^ 2 + (tw3(0) - tw1(0)) ^ 2)

            ' tw2 lies on the incoming line extended past the vertex by Firs_Mg; it anchors the
            ' label column and serves as the first ray for the turning angle.
            tw2(0) = tw1(0) + (Uh + Firs_Mg) * (tw3(0) - tw1(0)) / Uh
            tw2(1) = tw1(1) + (Uh + Firs_Mg) * (tw3(1) - tw1(1)) / Uh

            tw4(0) = KoordXc(k + 1)
            tw4(1) = KoordYc(k + 1)
            If Npr = 1 Then
                ' Draws the incoming line, the outgoing line and the dashed-off extension, all
                ' with 0.50 lineweight and ByLayer colour.
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw3)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt050
                lineLi.color = ACAD_COLOR.acByLayer
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt050
                lineLi.color = ACAD_COLOR.acByLayer
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw2)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt050
                lineLi.color = ACAD_COLOR.acByLayer

            End If
            ' Alfa(k) is the angle between the extension of the incoming line and the outgoing
            ' line, i.e. the turning angle in degrees; t and u are reused as scratch here.
            Call OprYgla(tw2(0), tw2(1), Xp(k), Yp(k), KoordXc(k + 1), KoordYc(k + 1), t, u)
            Alfa(k) = u
            bt1(k) = 0
            bt2(k) = 0
            ' Equal transitions with no arc share the whole turning angle, half each.
            If LLokr(k) < 0.01 AndAlso (Math.Abs(LL1(k) - LL2(k)) < 0.001 And LL1(k) > 0.01) Then
                bt1(k) = Alfa(k) * 0.5
                bt2(k) = bt1(k)
            Else
                ' Subtracts the arc's own angle, LLokr/R radians converted to degrees, leaving the
                ' part turned by the transitions.
                If Radius(k) < 0.01 Then Uh = Alfa(k) Else Uh = Alfa(k) - LLokr(k) / Radius(k) * 180 / Pi
                If LL1(k) = LL2(k) Then
                    ' Equal transitions take half each. For example, Alfa=30, LLokr=100, R=500
                    ' gives 0.2 rad = 11.46°, so Uh=18.54 and each takes 9.27°.
                    bt1(k) = Uh / 2
                    bt2(k) = bt1(k)
                Else
                    ' угол наклона первого прямого
                    Firs_NP = KoordX(k) + ((Xp(k) - KoordX(k)) * Dt1(k) / (KT1(k) + Dt1(k)))
                    ' The point at distance Dt1 from the segment start along the incoming line
                    ' (KT1 + Dt1 = t) is the foot of the perpendicular from (Xokr,Yokr); bt1 is
                    ' the angle at (Xokr,Yokr) between that foot and (Xl1,Yl1).
                    Firs_KP = KoordY(k) + ((Yp(k) - KoordY(k)) * Dt1(k) / (KT1(k) + Dt1(k)))
                    Call OprYgla(Firs_NP, Firs_KP, Xokr(k), Yokr(k), Xl1(k), Yl1(k), t, u)
                    bt1(k) = u
                    ' Likewise, the point KT2 from the vertex along the outgoing line; bt2 is
                    ' measured at (Xokr,Yokr) from (Xl2,Yl2) to it.
                    Firs_NP = Xp(k) + ((KoordXc(k + 1) - Xp(k)) * KT2(k) / (KT2(k) + Dt2(k)))
                    Firs_KP = Yp(k) + ((KoordYc(k + 1) - Yp(k)) * KT2(k) / (KT2(k) + Dt2(k)))
                    Call OprYgla(Xl2(k), Yl2(k), Xokr(k), Yokr(k), Firs_NP, Firs_KP, t, u)
                    bt2(k) = u
                End If
            End If

            ' tw4 lies Firs_Mg+5 from the vertex toward tw2, tw5 five times that distance toward
            ' (KoordX(k+1),KoordY(k+1)), and tw6 is 7% of the way from the vertex toward their
            ' midpoint.
            Uh = Math.Sqrt((tw2(1) - Yp(k)) ^ 2 + (tw2(0) - Xp(k)) ^ 2)
            tw4(0) = Xp(k) + (Firs_Mg + 5) * (tw2(0) - Xp(k)) / Uh
            tw4(1) = Yp(k) + (Firs_Mg + 5) * (tw2(1) - Yp(k)) / Uh
            Uh = Math.Sqrt((KoordY(k + 1) - Yp(k)) ^ 2 + (KoordX(k + 1) - Xp(k)) ^ 2) / 5
            tw5(0) = Xp(k) + (Firs_Mg + 5) * (KoordX(k + 1) - Xp(k)) / Uh
            tw5(1) = Yp(k) + (Firs_Mg + 5) * (KoordY(k + 1) - Yp(k)) / Uh
            tw6(0) = tw3(0) - 0.07 * (tw3(0) - (tw4(0) + tw5(0)) / 2)
            tw6(1) = tw3(1) - 0.07 * (tw3(1) - (tw4(1) + tw5(1)) / 2)

            ' Tests whether the vertical label column from tw2 down by ik*Kstr crosses the line
            ' through (KoordX(k+1),KoordY(k+1)) and (KoordXc(k+1),KoordYc(k+1)); the intersection
            ' comes from Cramer's rule, and the added 0.001 keeps the denominator nonzero for
            ' parallel lines.
            i = 0
            tw4(0) = tw2(0)
            tw4(1) = tw2(1)
            tw5(0) = tw2(0)
            tw5(1) = tw2(1) - ik * Kstr
            Firs_TK = tw5(1) - tw4(1)
            Firs_TKP = tw4(0) - tw5(0)
            Prom1_sm = tw5(0) * tw4(1) - tw5(1) * tw4(0)
            Lin2_A = KoordYc(k + 1) - KoordY(k + 1)
            Lin2_B = KoordX(k + 1) - KoordXc(k + 1)
            Firs_N = KoordXc(k + 1) * KoordY(k + 1) - KoordYc(k + 1) * KoordX(k + 1)
            Znam = Firs_TK * Lin2_B - Firs_TKP * Lin2_A + 0.001
            Xper = (Firs_TKP * Firs_N - Lin2_B * Prom1_sm) / Znam
            Yper = (Prom1_sm * Lin2_A - Firs_N * Firs_TK) / Znam
            ' Endpoints on opposite sides of Yper mean a crossing: tw2.y = 100, column bottom 72,
            ' Yper = 90 gives 10 * -18 < 0, so the column moves up by 28 and i flags that it
            ' moved.
            If (tw4(1) - Yper) * (tw5(1) - Yper) < 0 Then
                tw2(1) = tw2(1) + ik * Kstr
                i = 5
            End If

            ' Second test on the column's bottom edge, Firs_N_sm long; it can shift the column
            ' only if the first test did not.
            tw4(0) = tw2(0)
            tw4(1) = tw2(1) - ik * Kstr
            tw5(0) = tw2(0) + Firs_N_sm
            tw5(1) = tw2(1) - ik * Kstr
            Firs_TK = tw5(1) - tw4(1)
            Firs_TKP = tw4(0) - tw5(0)
            Prom1_sm = tw5(0) * tw4(1) - tw5(1) * tw4(0)
            Znam = Firs_TK * Lin2_B - Firs_TKP * Lin2_A + 0.001
            Xper = (Firs_TKP * Firs_N - Lin2_B * Prom1_sm) / Znam
            Yper = (Prom1_sm * Lin2_A - Firs_N * Firs_TK) / Znam
            If (tw4(0) - Xper) * (tw5(0) - Xper) < 0 And i = 0 Then
                tw2(1) = tw2(1) + ik * Kstr
            End If

            tw4(1) = tw2(1)
            ' Draws the leader line from tw2 down past the column by 0.5.
            If Npr = 1 Then
                tw5(0) = tw2(0)
                tw5(1) = tw2(1) - ik * Kstr - 0.5
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw5)
                lineLi.TrueColor = Color
                tw4(0) = tw2(0) + Firs_N_sm
                tw4(1) = tw5(1)
            End If
            ' Vertex chainage is the length of all earlier elements plus the distance from
            ' (KoordXc(k),KoordYc(k)) to the vertex.
            Pk_vu = Prom1 + Math.Sqrt((KoordXc(k) - Xp(k)) ^ 2 + (KoordYc(k) - Yp(k)) ^ 2)
            Prom1 = Prom1 + LLotr(k) + LL1(k) + LL2(k) + LLokr(k)

            If k = N_tras Then GoTo Skip_sim
            ' Example: Pk_vu = 456.78, Npic = 3 gives Vug "7" and VugP "56.78".
            Vug(k) = String.Format("{0:0}", Npic + Int(Pk_vu / Pas))
            VugP(k) = String.Format("{0:n2}", Pk_vu - (Int(Pk_vu / Pas) * Pas))
            If Npr = 0 Then GoTo Skip_ploshad
            If Npr = 1 Then

                ' вывод на чертежчерточка и напис ВУ=? ПК
                Stroka = "ВУ_" & Str(k)
                ' вывод строки на чертеж Stroka отметка Tw3 высота 
                tw3(0) = tw2(0) + 1 * Mas_type
                ' Texts start one Mas_type right of tw2, and each row steps down by ik; Str adds a
                ' leading space before a positive k.
                tw3(1) = tw2(1) - ik
                Dim text As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text.TrueColor = Color

                ''---- ПК--------
                Stroka = "ПК" & String.Format("{0:n0}", (Npic + Int(Pk_vu / Pas))) & "+" & _
                         String.Format("{0:n2}", Pk_vu - (Int(Pk_vu / Pas) * Pas))

                ' вывод строки на чертеж Stroka отметка Tw3 высота 

                tw3(1) = tw3(1) - ik
                text = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text.TrueColor = Color
            End If
Skip_sim:
            '--------- угол румба--------------
            u = Alfa(k)
            ' The turning angle is printed in degrees, minutes and seconds.
            Call Ygol_str(u, UZ)
            Stroka = "a=" + UZ


            ' --------выод угла на чертеж у точки  tw2--------

            ' вывод строки на чертеж Stroka отметка Tw3 высота 

            tw3(1) = tw3(1) - ik
            Dim text1 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
            text1.TrueColor = Color
            ' A vertex with no curve elements stops after the angle row.
            If LL1(k) + LL2(k) + LLokr(k) < 0.01 Then GoTo Skip_ploshad
            ' -------- вывод R радиуса в точке tw2--------
            If Radius(k) > 0.01 Then
                tw3(1) = tw3(1) - ik
                Stroka = "R=" & String.Format("{0:n3}", Radius(k))
                ' вывод строки на чертеж Stroka отметка Tw3 высота 
                Dim text4 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text4.TrueColor = Color
            End If

            ' отр на чертеж tangency
            If Math.Abs(LL1(k) - LL2(k)) < 0.1 Then ' симметрия
                ' LL1 and LL2 within 0.1 of each other count as symmetric, giving one T row;
                ' otherwise T1 and T2 are printed.
                Stroka = "Т=" & String.Format("{0:n2}", KT1(k))
                tw3(1) = tw3(1) - ik
                Dim text5 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text5.TrueColor = Color
            Else
                Stroka = "Т1=" & String.Format("{0:n2}", KT1(k))
                tw3(1) = tw3(1) - ik
                Dim text5 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text5.TrueColor = Color
                Stroka = "Т2=" & String.Format("{0:n2}", KT2(k))
                tw3(1) = tw3(1) - ik
                Dim text13 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text13.TrueColor = Color
            End If
            ' --------  вывод К=? ---
            Firs_NP = LL1(k) + LL2(k) + LLokr(k)
            ' K is the whole curve length: both transitions plus the arc.
            Stroka = "К=" & String.Format("{0:n2}", Firs_NP)

            tw3(1) = tw3(1) - ik
            Dim text6 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
            text6.TrueColor = Color
            ' --------  вывод Б=? ---

            Stroka = "Б=" & String.Format("{0:n2}", Bisekt(k))
            tw3(1) = tw3(1) - ik
            Dim text7 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
            text7.TrueColor = Color

            ' вывод D на чертеж domer douvgiy
            Stroka = "Д=" & String.Format("{0:n2}", Domer(k))
            tw3(1) = tw3(1) - ik
            Dim text8 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
            text8.TrueColor = Color
            ' Without transitions, the L, t, p and в rows are omitted.
            If LL1(k) < 0.1 And LL2(k) < 0.1 Then GoTo Skip_ploshad
            If Math.Abs(LL1(k) - LL2(k)) < 0.1 Then ' симметрия
                Stroka = "L=" & String.Format("{0:n2}", LL1(k))
                tw3(1) = tw3(1) - ik
                Dim text9 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text9.TrueColor = Color
            Else
                Stroka = "L1=" & String.Format("{0:n2}", LL1(k))
                tw3(1) = tw3(1) - ik
                Dim text9 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text9.TrueColor = Color
                Stroka = "L2=" & String.Format("{0:n2}", LL2(k))
                tw3(1) = tw3(1) - ik
                Dim text10 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text10.TrueColor = Color

            End If
            ' ----  вывод t  ---   
            If Dt1(k) < 0.1 Then
            ElseIf Math.Abs(LL1(k) - LL2(k)) < 0.1 Then ' симметрия
                ' No t row appears when Dt1 is under 0.1; the p rows below follow the same pattern
                ' with p1.
                Stroka = "t=" & String.Format("{0:n2}", Dt1(k))
                tw3(1) = tw3(1) - ik
                Dim text10 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text10.TrueColor = Color
            Else
                Stroka = "t1=" & String.Format("{0:n2}", Dt1(k))
                tw3(1) = tw3(1) - ik
                Dim text10 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text10.TrueColor = Color
                Stroka = "t2=" & String.Format("{0:n2}", Dt2(k))
                tw3(1) = tw3(1) - ik
                Dim text11 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text11.TrueColor = Color
            End If
            ' ----  вывод p  ---   
            If p1(k) < 0.1 Then
            ElseIf Math.Abs(p1(k) - p2(k)) < 0.1 Then ' симметрия
                Stroka = "p=" & String.Format("{0:n2}", p1(k))
                tw3(1) = tw3(1) - ik
                Dim text10 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text10.TrueColor = Color
            Else
                Stroka = "p1=" & String.Format("{0:n2}", p1(k))
                tw3(1) = tw3(1) - ik
                Dim text10 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text10.TrueColor = Color
                Stroka = "p2=" & String.Format("{0:n2}", p2(k))
                tw3(1) = tw3(1) - ik
                Dim text11 As AcadText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, Firs_sm)
                text11.TrueColor = Color
            End If
            ' Transition angles are printed only when a first transition exists.
            If LL1(k) < 0.01 Then GoTo Skip_ploshad
            u = bt1(k)
            UZ = " "
            Call Ygol_str(u, UZ)

            If Math.Abs(LL1(k) - LL2(k)) < 0.1 Then ' симметрия
                ' вывод строки на чертеж Stroka отметка Tw3 высота 
                tw3(1) = tw3(1) - ik
                Dim text91 As AcadText = ThisDrawing.ModelSpace.AddText("в=" + UZ, tw3, Firs_sm)
                text91.TrueColor = Color
            Else
                tw3(1) = tw3(1) - ik
                Dim text91 As AcadText = ThisDrawing.ModelSpace.AddText("в1=" + UZ, tw3, Firs_sm)
                text91.TrueColor = Color
                u = bt2(k)
                Call Ygol_str(u, UZ)
                tw3(1) = tw3(1) - ik
                Dim text129 As AcadText = ThisDrawing.ModelSpace.AddText("в2=" + UZ, tw3, Firs_sm)
                text129.TrueColor = Color
            End If
Skip_ploshad:
        Next
        ' Npr = 0 returns without regenerating the screen.
        If Npr = 0 Then Exit Sub
        ThisDrawing.Regen(AcRegenType.acAllViewports) ' обновить экран

    End Sub
    ' команда открывает новый документ ENGNET.dwg если его есть на диске
    ' то в виде активного, если нет то закрывает и создает новый под
    ' главным именем '\San\bas\acad\DDD.dwg' в рабочйей папке
    ' так как там много переменных с вводом в Ачаде а то работать будет
    ' не возможно
    Public Sub OpEngNetDwg()

        ' Copies the template from Disk into the working folder DirR when it is absent there.
        If Dir(DirR + "Ddd.dwg") = "" Then
            FileCopy(Disk + "\San\bas\acad\Ddd.dwg", DirR + "Ddd.dwg")
        End If
        ' откроем файл Ddd.dwg проверка на наличие его в папке по умолчанию
        On Error Resume Next
        ' Errors are ignored from here on; a document whose window title contains "Ddd.dwg" is
        ' activated and reused instead of being opened again.
        For Each dwg_file As AcadDocument In ThisDrawing.Application.Documents

            If InStr(dwg_file.WindowTitle, "Ddd.dwg") <> 0 Then
                If dwg_file.Active <> "true" Then dwg_file.Activate()
                Exit Sub
            End If
        Next
        ' Opens the file, then activates every open document whose title matches.
        ThisDrawing.Application.Documents.Open(DirR + "Ddd.dwg")
        For Each dwg_file As AcadDocument In ThisDrawing.Application.Documents
            If InStr(dwg_file.WindowTitle, "Ddd.dwg") <> 0 Then
                dwg_file.Activate()
            End If
        Next
        Exit Sub
        Err.Number = 0
    End Sub
    ' команда открывает документ Подоснова.dwg если его нет на диске
    ' предыдущий закрываем и открываем его 
    Public Sub OpenPodDwg()
        ' Unlike the routine above, a missing file is reported in a message box and nothing is
        ' copied.
        If Dir(DirR & "Подоснова.dwg") = "" Then
            MsgBox("В рабочем каталоге нет файла Подоснова.dwg", MsgBoxStyle.Critical, "ИНЖКАД")
            Exit Sub
        End If

        ' откроем файл Подоснова.dwg проверка на наличие его в папке по умолчанию
        On Error Resume Next
        For Each dwg_file As AcadDocument In ThisDrawing.Application.Documents

            ' Matching on the substring "основа.dwg" also accepts any other open drawing whose
            ' title ends that way.
            If InStr(dwg_file.WindowTitle, "основа.dwg") <> 0 Then
                If dwg_file.Active <> "true" Then dwg_file.Activate()
                Exit Sub
            End If
        Next
        ThisDrawing.Application.Documents.Open(DirR & "Подоснова.dwg")
        For Each dwg_file As AcadDocument In ThisDrawing.Application.Documents
            If InStr(dwg_file.WindowTitle, "основа.dwg") <> 0 Then
                dwg_file.Activate()
            End If
        Next
        Exit Sub
        Err.Number = 0
    End Sub
End Module
