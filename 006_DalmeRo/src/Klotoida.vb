' Lays out the corners of a route in the active AutoCAD drawing. At each corner between straight
' segment n and n+1 it places an entry transition spiral (clothoid), a circular arc and an exit
' spiral, then adds lines, polylines and arcs to model space. Segment i runs from (KoordXc(i),
' KoordYc(i)) to (KoordX(i), KoordY(i)). TochkaPeresech fills the corner intersection Xp/Yp,
' Klatoida computes the curve into Xklot/Yklot and writes its tangent points back over the segment
' ends, and the RisKlot routines turn those points into entities. Because the segment ends move,
' the curves must be computed before the straight parts are drawn; the _V routines draw the same
' geometry scaled by Mass_x and Mass_y, with heights taken from Z_min.
Imports Acad = Autodesk.AutoCAD.Interop.Common

Module Klotoida
    ''' <summary>
    ''' Read afresh on each use, so every entity below goes into whichever drawing is active at that
    ''' moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
        End Get
    End Property
    ''' <summary>
    ''' Handles the corner between segments n1 and n1+1. With priznak = 1 it only stores the turn
    ''' direction in Napr(n1). With priznak = 0 it also gives one arc midpoint in Xklo/Yklo, and
    ''' with any other value it puts 11 arc points into Xklot. Every value except 1 also moves
    ''' KoordX/KoordY(n1) and KoordXc/KoordYc(n1+1) onto the curve's tangent points.
    ''' </summary>
    Sub Klatoida(ByVal priznak, ByVal n1)
        Dim Rada As Double
        Dim StKl(2), Tp(2), KV(2), KH(2) As Double
        Dim Napr1 As Integer
        Dim Beta, Cosu, Sinu As Double
        Dim Razn, United As Long
        Dim PsiQ, H1, H2, Alfa1, Alfa2 As Double
        Dim x2, y2, U_a, U_b, U_c, U_d As Double
        Dim Alfa As Object
        Dim eps, moshtyd As Double
        Dim Xa3, Ya3, Q As Double
        Dim Xa1, Xa2, Xa4, Ya2, Ya4 As Double
        Dim I1, i_ras, MM As Integer
        Dim Betas5, Alfas5 As Double
        Dim RR0 As Double
        Dim Xa, Ya, Xb, Yb, Xs, Xc, Ys, Yc As Double
        Dim Xks, Yks, Xke, Yke, Alfa3 As Double
        Dim Alfa_a, Alfa_c As Object
        Dim xil(200), etal(200) As Double
        Dim Xi, Eta As Object
        Dim Xi2, Eta2 As Double
        ' These locals hide the shared LL1/LL2 arrays, which is why those are read as Common.LL1
        ' and Common.LL2. A missing length becomes 0.001, which the point loops below treat as no
        ' spiral (under 0.01).
        Dim LL1 As Double, LL2 As Double 'Длины переходных кривых вспомогательные
        i_ras = 0
        MM = 0
        eps = 0
        LL1 = 0.001
        LL2 = 0.001
        Rada = Radius(n1)
        If Common.LL1(n1) > 0 Then LL1 = Common.LL1(n1)
        If Common.LL2(n1) > 0 Then LL2 = Common.LL2(n1)

        '--------------------------------------------------------------------
        '   ПОСЧИТАЕМ ВСПОМОГАТЕЛЬНЫЕ ДАННЫЕ:
        '--------------------------------------------------------------------
        MM = n1 + 1
        ' StKl is the start of segment n1 and the origin of the local frame; KH is the end of
        ' segment n1; KV and Tp are the start and end of segment n1+1.
        StKl(1) = KoordXc(n1)
        StKl(2) = KoordYc(n1)
        KH(1) = KoordX(n1)
        KH(2) = KoordY(n1)
        KV(1) = KoordXc(MM)
        KV(2) = KoordYc(MM)
        Tp(1) = KoordX(MM)
        Tp(2) = KoordY(MM)

        '-----------------------------------------------------------
        '   ПОСЧИТАЕМ ДАННЫЕ В ПОСТОЯННЫХ ВС-НЫХ КООРД. СИСТЕМАХ:
        '-----------------------------------------------------------
        Betas5 = 0.0R
        Alfas5 = 0.0R
        U_a = KH(1) - StKl(1)
        U_b = KH(2) - StKl(2)
        U_c = Tp(1) - StKl(1)
        U_d = Tp(2) - StKl(2)
        x2 = KV(1) - StKl(1)
        y2 = KV(2) - StKl(2)
        ' Psi is the direction of segment n1, built from Atan with a quadrant fix-up, so it falls
        ' between -Pi/2 and 3Pi/2.
        If U_a - Betas5 > 0.0R Then Psi = Math.Atan((U_b - Alfas5) / (U_a - Betas5))
        If U_a - Betas5 < 0.0R Then Psi = Pi + Math.Atan((U_b - Alfas5) / (U_a - Betas5))
        If Betas5 = U_a And Alfas5 < U_b Then Psi = Pi / 2
        If Betas5 = U_a And Alfas5 > U_b Then Psi = -Pi / 2
        ' Rotating by Beta = Pi/2 - Psi turns segment n1 onto the +Y axis. Xa1 and Alfa1 are the
        ' rotated origin and so are 0; they are reused later for the circle centre.
        Beta = Pi / 2 - Psi
        Cosu = Math.Cos(Beta)
        Sinu = Math.Sin(Beta)
        Xa1 = (Cosu * Betas5 - Sinu * Alfas5)
        Alfa1 = (Sinu * Betas5 + Cosu * Alfas5)
        Xa2 = (Cosu * U_a - Sinu * U_b)
        Alfa2 = (Sinu * U_a + Cosu * U_b)
        Xa3 = (Cosu * U_c - Sinu * U_d)
        Ya3 = (Sinu * U_c + Cosu * U_d)
        Xa4 = (Cosu * x2 - Sinu * y2)
        Ya4 = (Sinu * x2 + Cosu * y2)
        ' Q is the slope of segment n1+1 in the rotated frame.
        Q = (Ya3 - Ya4) / (Xa3 - Xa4)
        ' A positive x in this frame lies to the right of segment n1. If Tp rotates to Xa3 = 20,
        ' then Napr1 = 1, Razn = -1 and United = 1. H1, H2 point backward along segment n1+1, the
        ' direction in which the exit spiral is traced.
        If Xa1 < Xa3 Then
            Napr1 = 1
            Razn = -1 : PsiQ = Pi + Math.Atan(Q) _
        : H1 = -Math.Cos(Math.Atan(Q)) : H2 = -Math.Sin(Math.Atan(Q)) : United = 1
        End If
        If Xa1 > Xa3 Then
            Napr1 = 2
            Razn = 1 : PsiQ = Math.Atan(Q) _
        : H1 = Math.Cos(PsiQ) : H2 = Math.Sin(PsiQ) : United = -1
        End If
        Napr(n1) = Napr1
        ' The two spirals turn by (LL1+LL2)/(2R), which must not exceed the deflection. For a 90°
        ' right turn (Q = 0) with LL1 = LL2 = 50, RR0 = 100/Pi ≈ 31.83.
        If Napr1 = 1 Then RR0 = (LL1 + LL2) / (Pi - 2 * Math.Atan(Q))
        If Napr1 = 2 Then RR0 = (LL1 + LL2) / (Pi + 2 * Math.Atan(Q))
        ' Nothing shared except Napr(n1) and Psi has been written yet.
        If priznak = 1 Then Exit Sub
        ' Only the local radius is raised; Radius(n1) stays unchanged.
        If Rada < RR0 Then Rada = RR0
        '------------------------------------------------------------------
        '   Далее для определения координат точек начала и конца
        '   переходных кривых используем след. формулы:
        '------------------------------------------------------------------
        U_a = Math.Sqrt(Rada * LL1 / 2)
        U_b = Math.Sqrt(Rada * LL2 / 2)
        Alfa3 = LL1 / (2 * Rada)
        ' The entry spiral end, measured from the spiral start at the origin. For R = 100 and LL1
        ' = 50: U_a = 50 and τ = 0.25, so Ya ≈ 49.69 and Xa ≈ 4.15 to the turn side.
        Xa = -U_a * Razn * integ_sin(Alfa3)
        Ya = U_a * integ_cos(Alfa3)
        Xa2 = Xa + Xa1
        Ya2 = Ya + Alfa1
        Alfa3 = LL2 / (2 * Rada)
        ' Traces the exit spiral end from Tp by rotating (integ_cos, United·integ_sin) into the H
        ' direction.
        Xb = U_b * (H1 * integ_cos(Alfa3) - United * H2 * integ_sin(Alfa3))
        Yb = U_b * (H2 * integ_cos(Alfa3) + United * H1 * integ_sin(Alfa3))
        Xa3 = Xb + Xa3
        Ya3 = Yb + Ya3
        If Napr1 = 1 Then
            ' These give the circle centre for spirals starting at the origin and at Tp. The
            ' centre is one radius from each spiral end, normal to the tangent turned by τ.
            Xa1 = Xa2 + Rada * Math.Cos(LL1 / (2 * Rada))
            Alfa1 = Ya2 - Rada * Math.Sin(LL1 / (2 * Rada))
            Xa4 = Xa3 + Rada * Math.Sin(Math.Atan(Q) + LL2 / (2 * Rada))
            Ya4 = Ya3 - Rada * Math.Cos(Math.Atan(Q) + LL2 / (2 * Rada))
        End If
        If Napr1 = 2 Then
            Xa1 = Xa2 - Rada * Math.Cos(LL1 / (2 * Rada))
            Alfa1 = Ya2 - Rada * Math.Sin(LL1 / (2 * Rada))
            Xa4 = Xa3 + Rada * Math.Sin(PsiQ - LL2 / (2 * Rada))
            Ya4 = Ya3 - Rada * Math.Cos(PsiQ - LL2 / (2 * Rada))
        End If

        ' Sliding the entry spiral along segment n1 leaves the centre x fixed. Sliding the exit
        ' spiral along segment n1+1 moves the centre along slope Q, so the true centre is where
        ' those two lines meet.
        Xc = Xa1 ' Координаты х,у центра круг. кривой во вспом.
        Yc = Ya4 + Q * (Xc - Xa4) ' система координат bетас5, alfas5
        If Napr1 = 1 Then
            Xs = Xc - Rada * Math.Cos(LL1 / (2 * Rada))
            Ys = Yc + Rada * Math.Sin(LL1 / (2 * Rada))
            Xi2 = Xc - Rada * Math.Sin(Math.Atan(Q) + LL2 / (2 * Rada))
            Eta2 = Yc + Rada * Math.Cos(Math.Atan(Q) + LL2 / (2 * Rada))
        End If
        If Napr1 = 2 Then
            Xs = Xc + Rada * Math.Cos(LL1 / (2 * Rada))
            Ys = Yc + Rada * Math.Sin(LL1 / (2 * Rada))
            Xi2 = Xc - Rada * Math.Sin(PsiQ - LL2 / (2 * Rada))
            Eta2 = Yc + Rada * Math.Cos(PsiQ - LL2 / (2 * Rada))
        End If
        ' The entry tangent point on segment n1 (Xks, Yks) and the exit tangent point on segment
        ' n1+1 (Xke, Yke), found by subtracting each spiral's offset from the arc ends.
        Xks = Xs - Xa
        Yks = Ys - Ya
        Xke = Xi2 - Xb
        Yke = Eta2 - Yb
        '--------------------------------------------------------------
        '   ПЕРЕВОДИМ КООРДИНАТЫ ТОЧЕК ОТНОСИТЕЛЬНО ВС-НОЙ ПОВЕРНУТОЙ
        '   СЕТКИ ВО ВСПОМОГАТЕЛЬНУЮ НЕПОВЕРНУТУЮ СИСТЕМУ:
        '--------------------------------------------------------------
        KoordX(n1) = Cosu * Xks + Sinu * Yks + StKl(1)
        KoordY(n1) = -Sinu * Xks + Cosu * Yks + StKl(2)
        KoordXc(MM) = Cosu * Xke + Sinu * Yke + StKl(1)
        KoordYc(MM) = -Sinu * Xke + Cosu * Yke + StKl(2)
        Xl1(n1) = Cosu * Xs + Sinu * Ys + StKl(1)
        Yl1(n1) = -Sinu * Xs + Cosu * Ys + StKl(2)
        Xl2(n1) = Cosu * Xi2 + Sinu * Eta2 + StKl(1)
        Yl2(n1) = -Sinu * Xi2 + Cosu * Eta2 + StKl(2)
        Xokr(n1) = Cosu * Xc + Sinu * Yc + StKl(1)
        Yokr(n1) = -Sinu * Xc + Cosu * Yc + StKl(2)
        ' x/sqrt(1-x²) inside Atan gives the arcsine of the normalized x offset. At |x| = 1 the
        ' division gives infinity and Atan returns ±Pi/2.
        Alfa_a = (Xs - Xc) / Rada
        Alfa_a = Math.Atan(Alfa_a / (Math.Sqrt(1 - Alfa_a * Alfa_a)))
        Alfa_c = (Xi2 - Xc) / Rada
        Alfa_c = Math.Atan(Alfa_c / (Math.Sqrt(1 - Alfa_c * Alfa_c)))
        LLokr(n1) = Rada * Math.Abs(Alfa_a - Alfa_c)
        '--------------------------------------------------------------
        '   ПОСЧИТАЕМ КООРДИНАТЫ ТОЧЕК НА ЛЕВОЙ ПЕРЕХОДНОЙ КРИВОЙ
        '--------------------------------------------------------------
        Alfa = 40 ' Alfa - количество точек в построении кривых (40 точек)
        ' RisKlot sizes its vertex array from N_klot after this call.
        N_klot = 41
        If LL1 < 0.01 Then GoTo 3
        moshtyd = LL1 / (2 * Rada) / Alfa
        i_ras = 0
        ' Places 41 entry points with τ stepping evenly from 0 to LL1/(2R), so point 1 is the
        ' tangent point on segment n1 and point 41 is the arc start.
        For I1 = 1 To Alfa + 1
            i_ras = i_ras + 1
            eps = (I1 - 1) * moshtyd
            xil(i_ras) = -U_a * Razn * integ_sin((I1 - 1) * moshtyd) + Xks
            etal(i_ras) = U_a * integ_cos((I1 - 1) * moshtyd) + Yks
        Next I1
3:      '-------------------------------------------------------------
        '   ПОСЧИТАЕМ КООРДИНАТЫ ТОЧЕК НА КРУГЛОЙ КРИВОЙ
        '-------------------------------------------------------------
        If Radius(n1) < 0.01 Then GoTo 4
        ' Takes the root on the +Y side of the centre at the middle x between the arc ends.
        If priznak = 0 Then
            moshtyd = (Xi2 - Xs) / 2 : Xi = Xs + moshtyd
            Eta = Yc + Math.Sqrt(Rada * Rada - (Xi - Xc) ^ 2)
            Xklo = Cosu * Xi + Sinu * Eta + StKl(1)
            Yklo = -Sinu * Xi + Cosu * Eta + StKl(2)
        Else
            ' 11 points, evenly spaced in x from the arc start to the arc end. They stay in Xklot
            ' only while both transition lengths are under 0.01, because otherwise the loop at
            ' label 5 overwrites slots from 1 up.
            moshtyd = (Xi2 - Xs) / 10
            For I1 = 1 To 11
                Xi = Xs + (I1 - 1) * moshtyd
                Eta = Yc + Math.Sqrt(Rada * Rada - (Xi - Xc) ^ 2)
                Xklot(I1) = Cosu * Xi + Sinu * Eta + StKl(1)
                Yklot(I1) = -Sinu * Xi + Cosu * Eta + StKl(2)
            Next I1
        End If
4:      '----------------------------------------------------------------
        '   ПОСЧИТАЕМ КООРДИНАТЫ ТОЧЕК НА ПРАВОЙ ПЕРЕХОДНОЙ КРИВОЙ:
        '----------------------------------------------------------------
        If LL2 < 0.01 Then GoTo 5
        moshtyd = LL2 / (2 * Rada) / Alfa
        ' τ runs from LL2/(2R) down to 0, so these points go from the arc end to the tangent point
        ' on segment n1+1. They are appended after the entry points as slots 42–82, or as 1–41
        ' when there is no entry spiral.
        For I1 = 1 To Alfa + 1
            eps = (Alfa + 1 - I1) * moshtyd
            Xi2 = H1 * integ_cos((41 - I1) * moshtyd) - United * H2 * integ_sin((41 - I1) * moshtyd) 'H1=COS(a-pi/2)
            Eta2 = H2 * integ_cos((41 - I1) * moshtyd) + United * H1 * integ_sin((41 - I1) * moshtyd) 'H2=SIN(a-pi/2)
            i_ras = i_ras + 1
            xil(i_ras) = U_b * Xi2 + Xke
            etal(i_ras) = U_b * Eta2 + Yke
        Next I1
5:      For I1 = 1 To i_ras
            Xklot(I1) = Cosu * xil(I1) + Sinu * etal(I1) + StKl(1)
            Yklot(I1) = -Sinu * xil(I1) + Cosu * etal(I1) + StKl(2)
        Next I1

6:
    End Sub

    Function integ_cos(T As Double) As Double
        '----------------------------------------------------------------------------
        'Вычисление определенного интеграла вида: f(t)=Integr(0;t)[cos(t)dt] / sqrt(t)
        '----------------------------------------------------------------------------
        Dim Ch As Double
        Dim N_int As Object
        Dim h As Double
        Dim ch_2 As Double
        ' The singularity at 0 is removed by integrating (cos t - 1)/√t and adding the exact
        ' integral of 1/√t, 2√T. Simpson's rule uses 200 subintervals; the integrand tends to 0 at
        ' t = 0, so that term is dropped.
        integ_cos = 0
        If T <= 0.0R Then Exit Function
        N_int = 100
        h = T / (2 * N_int)
        Ch = 2 * Math.Sqrt(T)
        ch_2 = (Math.Cos(T) - 1) / Math.Sqrt(T)
        Dim Ar1 As Double = 0.0R
        Dim Ar2 As Double = 0.0R
        Dim z2 As Object
        Dim z1 As Object
        Dim zz2 As Double
        Dim zz1 As Double
        For z2 = 2 To 2 * N_int Step 2
            zz2 = (z2 - 1) * h
            Ar1 = Ar1 + (Math.Cos(zz2) - 1) / Math.Sqrt(zz2)
        Next z2
        For z1 = 3 To 2 * N_int - 1 Step 2
            zz1 = (z1 - 1) * h
            Ar2 = Ar2 + (Math.Cos(zz1) - 1) / Math.Sqrt(zz1)
        Next z1
        ' For T = 0.25 this gives about 1 - 0.00625 = 0.99375.
        integ_cos = (ch_2 + 4 * Ar1 + 2 * Ar2) * h / 3 + Ch
    End Function
    Function integ_sin(T As Double) As Double
        '----------------------------------------------------------------------------
        'Вычисление определенного интеграла вида: f(t)=Integr(0;t)[sin(t)dt] / sqrt(t)
        '----------------------------------------------------------------------------
        Dim h_sin As Double
        Dim z1_sin As Integer
        Dim N_int_sin As Integer = 100
        Dim zz1_sin As Double
        Dim Ar1_sin As Double = 0.0R
        Dim ch_sin_2 As Object
        Dim Ch_sin As Object
        Dim zz2_sin As Double
        Dim Ar2_sin As Double = 0.0R
        Dim z2_sin As Integer
        integ_sin = 0
        If T <= 0.0R Then Exit Function
        h_sin = T / (2 * N_int_sin)
        ' Here t/√t is split off instead, whose exact integral is (2/3)·T^1.5; for T = 0.25 the
        ' result is about 0.0830.
        Ch_sin = 2.0R / 3.0R * T * Math.Sqrt(T)
        ch_sin_2 = (Math.Sin(T) - T) / Math.Sqrt(T)
        For z2_sin = 2 To 2 * N_int_sin Step 2
            zz2_sin = (z2_sin - 1) * h_sin
            Ar1_sin = Ar1_sin + (Math.Sin(zz2_sin) - zz2_sin) / Math.Sqrt(zz2_sin)
        Next z2_sin
        For z1_sin = 3 To 2 * N_int_sin - 1 Step 2
            zz1_sin = (z1_sin - 1) * h_sin
            Ar2_sin = Ar2_sin + (Math.Sin(zz1_sin) - zz1_sin) / Math.Sqrt(zz1_sin)
        Next z1_sin
        integ_sin = (ch_sin_2 + 4 * Ar1_sin + 2 * Ar2_sin) * h_sin / 3 + Ch_sin
    End Function
    Sub TochkaPeresech(ByVal Ii)
        '----------------------------------------------------------------------------------
        '   Эта процедура находит координаты точки пересечения смежных
        '   прямолинейных участков трассы
        '----------------------------------------------------------------------------------
        Dim A1, B1, C1, A2, B2, C2, Det As Double
        ' Each segment line is A·x + B·y + C = 0 through its two end points, and the intersection
        ' is solved by Cramer's rule.
        A1 = KoordYc(Ii) - KoordY(Ii)
        B1 = KoordX(Ii) - KoordXc(Ii)
        C1 = KoordXc(Ii) * KoordY(Ii) - KoordYc(Ii) * KoordX(Ii)
        A2 = KoordYc(Ii + 1) - KoordY(Ii + 1)
        B2 = KoordX(Ii + 1) - KoordXc(Ii + 1)
        C2 = KoordXc(Ii + 1) * KoordY(Ii + 1) - KoordYc(Ii + 1) * KoordX(Ii + 1)

        Det = A1 * B2 - A2 * B1
        Xp(Ii) = 0.0
        Yp(Ii) = 0.0
        ' For near-parallel segments the intersection stays at (0, 0).
        If Math.Abs(Det) < 0.001 Then Exit Sub
        Xp(Ii) = (B1 * C2 - B2 * C1) / Det
        Yp(Ii) = (C1 * A2 - C2 * A1) / Det
    End Sub


    ''' <summary>
    ''' Draws the tangent polyline from the start of segment 1 through each stored intersection to
    ''' the end of the last segment. It needs Xp/Yp filled for 1..N_tras-1; the inner legs are thin
    ''' and the final leg is thick.
    ''' </summary>
    Sub RisOci_Otrezki()
        Dim i As Integer
        tw1(0) = KoordXc(1) : tw1(1) = KoordYc(1) : tw1(2) = 0
        If N_tras = 1 Then GoTo 2
        For i = 1 To N_tras - 1
            tw2(0) = Xp(i) : tw2(1) = Yp(i) : tw2(2) = 0
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = Acad.ACAD_LWEIGHT.acLnWt020
            lineLi.Color = Acad.ACAD_COLOR.acByLayer
            tw1(0) = tw2(0) : tw1(1) = tw2(1)
        Next
2:      tw2(0) = KoordX(N_tras) : tw2(1) = KoordY(N_tras)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.Color = Acad.ACAD_COLOR.acByLayer
        lineLi.Lineweight = Acad.ACAD_LWEIGHT.acLnWt040
    End Sub

    Sub RisOci()
        Dim i As Integer
        Dim Lp1_il As Double
        Dim Lp1_tp1 As Double
        Dim Lp2_il As Object
        Dim Lp2_i1_1 As Object
        Dim Pr_oci As String
        Dim Pr_oci2 As String
        If N_tras <> 1 Then
            For i = 1 To N_tras - 1
                ' Each RisKlot call moves the segment ends onto the curve, so this loop must
                ' finish before the segments are drawn below.
                If LL1(i) > 0.1 Or Radius(i) > 0.1 Then RisKlot(i)
            Next
            Pr_oci = ""
            For i = 1 To N_tras - 1
                If Radius(i) < 0.001 Then GoTo 10
                ' The message is set when a segment start is closer to its intersection than
                ' LLotr(i), or the intersection is closer to the next segment's end than
                ' LLotr(i+1).
                Lp1_il = Math.Sqrt((KoordXc(i) - Xp(i)) ^ 2 + (KoordYc(i) - Yp(i)) ^ 2)
                Lp1_tp1 = Math.Sqrt((KoordX(i + 1) - Xp(i)) ^ 2 + (KoordY(i + 1) - Yp(i)) ^ 2)
                Lp2_il = Math.Sqrt((KoordXc(i + 1) - Xp(i + 1)) ^ 2 + (KoordYc(i + 1) - Yp(i + 1)) ^ 2)
                Lp2_i1_1 = Math.Sqrt((KoordX(i + 2) - Xp(i + 1)) ^ 2 + (KoordY(i + 2) - Yp(i + 1)) ^ 2)
                If Lp1_il < LLotr(i) Or Lp1_tp1 < LLotr(i + 1) Then Pr_oci = "Радиусы на участках выбраны неверно,"
10:         Next
            Pr_oci2 = 272
        End If

        ' Draws only the straight part of each segment, between the tangent points left by the
        ' curve calls.
        For i = 1 To N_tras
            tw1(0) = KoordXc(i) : tw1(1) = KoordYc(i) : tw1(2) = 0
            tw2(0) = KoordX(i) : tw2(1) = KoordY(i) : tw2(2) = 0
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = Acad.ACAD_LWEIGHT.acLnWt040
            lineLi.Color = Acad.ACAD_COLOR.acByLayer
        Next
        ThisDrawing.Regen(Acad.AcRegenType.acAllViewports)
    End Sub

    ''' <summary>
    ''' Draws one plan corner: an entry spiral polyline, an exit spiral polyline and the arc, each
    ''' skipped when its length or radius is under 0.01.
    ''' </summary>
    Sub RisKlot(ByVal n1)
        Dim k1 As Integer
        Dim ugolNachalo As Object, ugolKonec As Object
        Klatoida(0, n1)
        ' 41 points × 3 coordinates = 123 values, because AddPolyline takes a flat x, y, z array.
        Dim Per(N_klot * 3 - 1) As Double
        If LL1(n1) < 0.01 Then GoTo 3
        '------------------------------------------
        '   Радиус со входным. переходной кривой
        '------------------------------------------
        For k1 = 1 To N_klot
            Per(-3 + 3 * k1) = Xklot(k1)
            Per(-2 + 3 * k1) = Yklot(k1)
            Per(-1 + 3 * k1) = 0
        Next
        Dim oLwP1 As Acad.AcadPolyline
        oLwP1 = ThisDrawing.ModelSpace.AddPolyline(Per)
        oLwP1.Lineweight = Acad.ACAD_LWEIGHT.acLnWt040
        oLwP1.TrueColor = Color_Gen
3:      '------------------------------------------
        '   Радиус с выходной. переходной кривой
        '------------------------------------------
        If LL2(n1) < 0.01 Then GoTo 2
        For k1 = 1 To N_klot
            ' Exit points follow the 41 entry points in Xklot when an entry spiral exists.
            Per(-3 + 3 * k1) = Xklot(k1 + If(LL1(n1) < 0.01, 0, N_klot))
            Per(-2 + 3 * k1) = Yklot(k1 + If(LL1(n1) < 0.01, 0, N_klot))
            Per(-1 + 3 * k1) = 0
        Next
        Dim oLwP2 As Acad.AcadPolyline
        oLwP2 = ThisDrawing.ModelSpace.AddPolyline(Per)
        oLwP2.Lineweight = Acad.ACAD_LWEIGHT.acLnWt040
        oLwP2.TrueColor = Color_Gen
2:      '--------------------------------------------------------
        '   Строим круговую кривую:
        '--------------------------------------------------------
        Dim P2 As Double()
        Dim Ugol1 As Acad.AcadArc
        Dim Rada_ugol As Double
        If Radius(n1) < 0.01 Then GoTo 4
        tw1(0) = Xl1(n1) : tw1(1) = Yl1(n1)
        tw3(0) = Xl2(n1) : tw3(1) = Yl2(n1)
        P2 = New Double(2) {}
        P2(0) = Xokr(n1) : P2(1) = Yokr(n1) : P2(2) = tw3(2)
        Rada_ugol = Math.Sqrt((Xl1(n1) - Xokr(n1)) ^ 2 + (Yl1(n1) - Yokr(n1)) ^ 2)
        ' Temporary lines from the centre supply the start and end angles through their Angle
        ' property and are deleted straight away.
        lineLi = ThisDrawing.ModelSpace.AddLine(P2, tw1)
        ugolNachalo = lineLi.Angle
        lineLi.Delete()
        lineLi = ThisDrawing.ModelSpace.AddLine(P2, tw3)
        ugolKonec = lineLi.Angle
        lineLi.Delete()
        Ugol1 = ThisDrawing.ModelSpace.AddArc(P2, Rada_ugol, ugolNachalo, ugolKonec)
        Ugol1.TrueColor = Color
        ' AddArc always runs counterclockwise from the start angle. If the arc is longer than
        ' LLokr it is the complementary arc, so it is redrawn with the angles swapped.
        If Ugol1.ArcLength > LLokr(n1) + 0.001 Then
            Ugol1.Delete()
            Ugol1 = ThisDrawing.ModelSpace.AddArc(P2, Rada_ugol, ugolKonec, ugolNachalo)
            Ugol1.TrueColor = Color
        End If
        Ugol1.Lineweight = Acad.ACAD_LWEIGHT.acLnWt040
        Ugol1.TrueColor = Color
4:
    End Sub

    ''' <summary>
    ''' The intersections form the profile's break points; curved breaks also get their arc drawn.
    ''' </summary>
    Sub RisOci_Otrezki_V()
        Dim i As Integer
        ' Heights become (h − Z_min) · Mass_y, so 152.4 with Z_min = 150 and Mass_y = 10 plots at
        ' 24. X is scaled by Mass_x.
        tw1(0) = KoordXc(1) * Mass_x : tw1(1) = (KoordYc(1) - Z_min) * Mass_y : tw1(2) = 0
        If N_tras = 1 Then GoTo 2
        For i = 1 To N_tras - 1
            tw2(0) = Xp(i) * Mass_x : tw2(1) = (Yp(i) - Z_min) * Mass_y : tw2(2) = 0
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.Lineweight = Acad.ACAD_LWEIGHT.acLnWt020
            lineLi.Color = Acad.ACAD_COLOR.acByLayer
            tw1(0) = tw2(0) : tw1(1) = tw2(1)
            If Radius(i) > 0.0R And i < N_tras Then
                RisKlot_V(i)
            End If
        Next
2:      tw2(0) = KoordX(N_tras) * Mass_x : tw2(1) = (KoordY(N_tras) - Z_min) * Mass_y
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        lineLi.Color = Acad.ACAD_COLOR.acByLayer
        lineLi.Lineweight = Acad.ACAD_LWEIGHT.acLnWt040
        ThisDrawing.Regen(Acad.AcRegenType.acAllViewports)
    End Sub
    Sub RisOci_V()
        Dim i As Integer
        If N_tras < 2 Then Exit Sub
        Sloi_Active("R28")
        tw3(0) = Xklot(1) * Mass_x : tw3(1) = (Yklot(1) - Z_min) * Mass_y
        For i = 1 To N_tras - 1
            ' A sharp break after the first keeps no radius, so its segment end is snapped to the
            ' intersection to reach the break point.
            If i > 1 And Radius(i) < 0.001 Then
                KoordX(i) = Xp(i) : KoordY(i) = Yp(i)
            End If
        Next
        ' These calls move the segment ends onto the arcs before the lines below read them.
        For i = 1 To N_tras - 1
            If Radius(i) > 0 Then RisKlot_V(i)
        Next
        For i = 1 To N_tras
            tw1(0) = KoordXc(i) * Mass_x : tw1(1) = (KoordYc(i) - Z_min) * Mass_y
            tw2(0) = KoordX(i) * Mass_x : tw2(1) = (KoordY(i) - Z_min) * Mass_y
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.TrueColor = Color_Gen
            tw1(0) = KoordX(i) * Mass_x : tw1(1) = (KoordY(i) - Z_min) * Mass_y
            ' A vertical from each segment end down to y = 0, the level that Z_min maps to.
            tw2(0) = KoordX(i) * Mass_x : tw2(1) = 0
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.TrueColor = Color_Gen
            ' The vertical at the next segment start is drawn only where a curve could have moved
            ' that start.
            If i > 1 And Radius(i) < 0.001 Then GoTo 10
            tw1(0) = KoordXc(i + 1) * Mass_x : tw1(1) = (KoordYc(i + 1) - Z_min) * Mass_y
            tw2(0) = KoordXc(i + 1) * Mass_x : tw2(1) = 0
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            lineLi.TrueColor = Color_Gen
10:
        Next
    End Sub
    ''' <summary>
    ''' Passing 5 makes Klatoida fill Xklot(1..11) with arc points, which become one scaled
    ''' 11-vertex polyline (33 values).
    ''' </summary>
    Sub RisKlot_V(ByVal n1)
        Dim k1 As Integer
        Dim oLwP1 As Acad.AcadPolyline
        Klatoida(5, n1)
        Dim Per(32) As Double
        For k1 = 1 To 11
            Per(-3 + 3 * k1) = Xklot(k1) * Mass_x
            Per(-2 + 3 * k1) = (Yklot(k1) - Z_min) * Mass_y
            Per(-1 + 3 * k1) = 0
        Next
        oLwP1 = ThisDrawing.ModelSpace.AddPolyline(Per)
        oLwP1.Lineweight = Acad.ACAD_LWEIGHT.acLnWt040
        oLwP1.TrueColor = Color_Gen
    End Sub
    ''' <summary>
    ''' Returns S1 when the two values are equal, as an Object.
    ''' </summary>
    Function MIN(ByVal S1 As Double, ByVal S2 As Double) As Object
        MIN = S1
        If S1 > S2 Then MIN = S2
    End Function

End Module
