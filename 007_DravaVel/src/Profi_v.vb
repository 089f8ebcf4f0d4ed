''' <summary>
''' Fits a line of levels along a route of numbered points held in shared module-level arrays such
''' as h, No, dl and oci. PRWOD copies the points into working arrays, and FYNK1 searches levels in
''' 5 cm steps, segment by segment, for the lowest-cost non-rising line. PRWOD then copies the
''' levels back, clamps them and re-chains them by slope. Points whose No (LO in FYNK1) is not above
''' 3000 split the route into segments. ОпредПривязок turns point offsets into segment lengths
''' through DLA and builds the chainage PAB, which Рисование_Ограничений scales to draw limit marks.
''' </summary>
Module Profi_v
    ''' <summary>
    ''' Values PRWOD copies into hgmin: Gl_kol for points with No below 3000, Gl_tr for points with
    ''' No above 3000.
    ''' </summary>
    Public Gl_kol As Double
    Public Gl_tr As Double

    Public Sub Удаление_точкиR()
        ' Removes point nac from every r array by shifting later entries down one slot. For
        ' example, with Nzr = 5 and nac = 3, Nzr becomes 4 and entries 4 and 5 move to 3 and 4.
        Nzr = Nzr - 1
        For i = nac To Nzr
            zaglr(i) = zaglr(i + 1)
            HHTr(i) = HHTr(i + 1)
            HATr(i) = HATr(i + 1)
            Hr(i) = Hr(i + 1)
            ONTr(i) = ONTr(i + 1)
            OKTr(i) = OKTr(i + 1)
            Ocir(i) = Ocir(i + 1)
            ' Renumbers rather than copies, so Ntr stays equal to the index.
            Ntr(i) = i
            YKLr(i) = YKLr(i + 1)

            DDAr(i) = DDAr(i + 1)
            Dogr(i) = Dogr(i + 1)
            Nser(i) = Nser(i + 1)
            Hor(i) = Hor(i + 1)
            Nor(i) = Nor(i + 1)
            IDORr(i) = IDORr(i + 1)
            ICTECr(i) = ICTECr(i + 1)
            NOMKOLr(i) = NOMKOLr(i + 1)

            NOMPGr(i) = NOMPGr(i + 1)
            Gr(i) = Gr(i + 1)
            Cka_Trybr(i) = Cka_Trybr(i + 1)
            IGr(i) = IGr(i + 1)
            IZAKr(i) = IZAKr(i + 1)
            ILOTr(i) = ILOTr(i + 1)
            NOMCBr(i) = NOMCBr(i + 1)
            hgminr(i) = hgminr(i + 1)

            KoordXr(i) = KoordXr(i + 1)
            KoordXcr(i) = KoordXcr(i + 1)
            KoordYr(i) = KoordYr(i + 1)
            KoordYcr(i) = KoordYcr(i + 1)
        Next i
        ' Only the coordinate arrays have their old last slot cleared; the other arrays keep a
        ' copy of their last entry there.
        KoordXr(Nzr + 1) = 0 : KoordXcr(Nzr + 1) = 0
        KoordYr(Nzr + 1) = 0 : KoordYcr(Nzr + 1) = 0

        ' The point that now sits at nac takes its c coordinates from the point before it.
        KoordXcr(nac) = KoordXr(nac - 1)
        KoordYcr(nac) = KoordYr(nac - 1)

    End Sub

    Public Sub PRWOD()
        Dim nac1z As Integer
        Dim nac2z, kon2z As Object
        ' Every pass below works on the whole route from nac = 1 to Nz, so each Z index ntk equals
        ' the point index i.
        nac = 1

        For i = 1 To Nz
            ' A point with No exactly 3000 gets neither value and keeps its earlier hgmin.
            If No(i) < 3000 Then hgmin(i) = Gl_kol
            If No(i) > 3000 Then hgmin(i) = Gl_tr
            Call Klient_Land_Serv(5558, KoordX(i), KoordY(i), HAT(i), h(i))
        Next i

        For nac1z = 1 To Nz

            ' Runs the fit once for each point whose following segment is shorter than 0.01, and
            ' once more at the last point.
            If nac1z <> Nz Then
                If dl(nac1z) > 0.01 Then Continue For
            End If

            nac2z = 1
            kon2z = Nz
            ntk = 0
            For i = nac To kon2z
                ntk = ntk + 1
                HOZ(ntk) = 0
                ' hz is the height of h above hgmin, and FYNK1 measures its cost against it.
                hz(ntk) = h(i) - hgmin(i)
                zal(ntk) = DDA(i)
                DLZ(ntk) = dl(i)
                DOGZ(ntk) = Dog(i)
                NYZA(ntk) = NY(i)
                DDAZ(ntk) = DDA(i)

                LO(ntk) = No(i)
                Cka_Tryb(ntk) = Cka_Tryb(i)
                ' The precedence is: Ho when |Ho| > 0.01, else h + Cka_Tryb when |Cka_Tryb| >
                ' 0.01, else Ho as it stands. For example, Ho = 0, h = 100 and Cka_Tryb = -2 give
                ' HOZ = 98.
                HOZ(ntk) = Ho(i)
                If Math.Abs(Cka_Tryb(i)) > 0.01 Then
                    HOZ(ntk) = h(i) + Cka_Tryb(i)
                End If
                If Math.Abs(Ho(i)) > 0.01 Then
                    HOZ(ntk) = Ho(i)
                End If
                OKTZ(ntk) = oci(i)
                NTTZ(ntk) = ntt(i)
            Next i

            ' FYNK1 reads the Z arrays filled above and writes its levels to OKTZ and its slopes
            ' to YKKL.
            Call FYNK1()

            ntk = 0

            For i = nac To kon2z
                ntk = ntk + 1
                ntt(i) = i
                oci(i) = OKTZ(ntk)
                OKT(i) = OKTZ(ntk)
                Ykl(i) = YKKL(ntk)
                ' Keeps the level between h - 7 and h - 1, but only a level above h is pulled to h
                ' - 1. With h = 100, 101 becomes 99, 99.5 stays and 90 becomes 93.
                If oci(i) > h(i) Then oci(i) = h(i) - 1
                If OKT(i) > h(i) Then OKT(i) = h(i) - 1
                If oci(i) < h(i) - 7 Then oci(i) = h(i) - 7
                If OKT(i) < h(i) - 7 Then OKT(i) = h(i) - 7
                ' Recomputes the slope into point i from the clamped levels and skips zero-length
                ' segments to avoid dividing by them.
                If i > nac AndAlso dl(i - 1) > 0.01 Then
                    Ykl(i - 1) = (oci(i) - oci(i - 1)) / dl(i - 1)
                End If
            Next i
        Next nac1z


        Dim Dlina As Double
        ' Spreads one slope from each break point (No not above 3000) to the next break over all
        ' the points between them. For example, with No = 2000, 3500, 2000 and dl = 10, 20, Dlina
        ' is 30 and Ykl(1) = Ykl(2) = (oci(3) - oci(1)) / 30.
        For i = 1 To Nz - 1

            If No(i) > 3000 Then Continue For
            Dlina = dl(i)
            For j = i + 1 To Nz
                If Not (No(j) > 3000) Then
                    Ykl(i) = (oci(j) - oci(i)) / Dlina
                    For k = i + 1 To j - 1
                        Ykl(k) = Ykl(i)
                    Next k
                    ' Setting i to j - 1 and jumping to Next makes the outer loop resume at the
                    ' break point j.
                    i = j - 1
                    GoTo 2008
                End If
                Dlina = dl(j) + Dlina
            Next j
2008:
        Next i


        ' Rebuilds oci, HHT, ont and OKT from point 1 by slope. A point after a segment shorter
        ' than 0.01 keeps its own values, which restarts the chain there.
        For i = 2 To Nz

            If dl(i - 1) < 0.01 Then Continue For

            oci(i) = oci(i - 1) + dl(i - 1) * Ykl(i - 1)
            HHT(i) = HHT(i - 1) + dl(i - 1) * Ykl(i - 1)
            ont(i) = ont(i - 1) + dl(i - 1) * Ykl(i - 1)

            OKT(i) = OKT(i - 1) + dl(i - 1) * Ykl(i - 1)
        Next i

        Call запись()

    End Sub
    Public Sub FYNK210313()
        Dim j As Object
        Dim i As Object
        Dim NCOST As Integer
        Dim ss As Object
        Dim WY(Razmer) As Double
        Dim WRES1(Razmer) As Double
        Dim NCOSTR(Razmer) As Integer
        Dim UK(Razmer) As Integer
        Dim WRES0(Razmer) As Double
        Dim VI(Razmer) As Integer
        Dim TT(Razmer) As Integer
        Dim UZMIN(Razmer) As Integer
        Dim WB(Razmer) As Integer
        Dim WRES() As Double
        Dim ST() As Double
        Dim STR(,) As Object

        Dim AK As Object
        AK = 2
        Dim ALFA As Object
        ALFA = 2

        Dim kopw As Integer
        ' ALFA is taken off h for the start point and every break point. Break points, which here
        ' have No at or below 2999, are listed in WB, with NCOST as their count.
        UK(1) = h(1) - ALFA
        NCOSTR(1) = 1
        WY(1) = 0
        WRES0(1) = 0
        NCOST = 1
        ss = 1
        WB(1) = 1
        For kopw = 2 To Nz
            Call No_k(No(kopw))
            ' WRES0 starts at zero, so each entry holds only the straight distance from the
            ' previous point.
            WRES0(kopw) = WRES0(kopw) + (((KoordX(kopw) - KoordX(kopw - 1)) ^ 2 + (KoordY(kopw) - KoordY(kopw - 1)) ^ 2) ^ 0.5)

            If Not (No(kopw) > 2999) Then
                NCOST = NCOST + 1
                WB(NCOST) = kopw
                ' WY is the straight distance back to the previous break point ss, not the sum of
                ' the segments between them.
                WY(NCOST) = ((KoordX(kopw) - KoordX(ss)) ^ 2 + (KoordY(kopw) - KoordY(ss)) ^ 2) ^ 0.5
                UK(NCOST) = h(kopw) - ALFA - DLOK(Nse(kopw), 1) * 0.5
                ss = kopw
                Continue For
            End If
            VI(kopw) = h(kopw) - ALFA

            ' Xb and Xhh are read at index No_i after No_k has been called with this point's No.
            TT(kopw) = Ho(kopw) + Dog(kopw) + Xb(No_i) + DLOK(Nse(kopw), 1) * 0.5
            UZMIN(kopw) = Ho(kopw) - Xhh(No_i) - DLOK(Nse(kopw), 1) * 0.5

        Next kopw


        ' WRES is cleared and ST is set to a large sentinel for indices 1 to 80.
        ReDim WRES(80)
        ReDim ST(80)
        For nn = 1 To 80
            WRES(nn) = 0
        Next

        For nn = 1 To 80
            ST(nn) = 9999999999.0
        Next

        ReDim STR(Razmer, 80)
        For nc = 2 To NCOST
            For i = 0 To 80
                For j = 0 To 80
                    If WB(nc) - WB(nc - 1) = 1 Then
                    Else
                        For k = WB(nc - 1) + 1 To WB(nc) - 1
                        Next k

                    End If
                Next j
            Next i
        Next nc
    End Sub

    ''' <summary>
    ''' Runs a dynamic search over segments. Candidate levels at each segment end are DI - 0.05 * n
    ''' for n = 1 to Razmer. The best cost for each end level is carried into the next segment,
    ''' whose start uses the same DI and so the same level index. A backtrack through Resstr then
    ''' fixes the levels.
    ''' </summary>
    Public Sub FYNK1()

        Dim T_Tkon As Integer
        Dim TKON As Double
        Dim F_ST As Object
        Dim F_Tek As Double
        Dim NT1, NT2 As Object
        Dim i As Integer
        Dim k As Integer
        Dim UCH(Razmer) As Integer
        Dim Resstr(999, 999) As Integer
        Dim s As Integer
        Dim WRES1(Razmer) As Double
        Dim WRES(Razmer) As Double
        Dim UK(Razmer) As Double
        Dim DI(Razmer) As Double
        Dim VI(Razmer) As Double
        Dim MBEGIN() As Integer
        Dim NTKON() As Integer
        Dim Nzz As Integer = Nz
        Dim uv As Object = 0

        Dim Mone As Integer
        Dim uz As Integer
        Dim AK As Double
        Dim UKL, TT, uzmin, Ves, FUT As Object
        Dim V As Double

        For s = 1 To Razmer
            For k = 1 To Razmer
                Resstr(s, k) = 0
            Next
        Next
        For s = 1 To Razmer
            WRES1(s) = 0
            ' These start values are large and grow with s, so any real candidate cost replaces
            ' them.
            WRES(s) = s * 1000000000000000000.0
        Next
        T_Tkon = -1

        AK = 2.0#

        If T_Tkon > 0 Then
            AK = hz(Nzz)
            For ir = 1 To Nzz
                NT1 = Nzz + 1 - ir
                If Not (LO(NT1) > 3000 OrElse LO(NT1) < 2 OrElse HOZ(NT1) < 0.1) Then
                    AK = HOZ(NT1) + DOGZ(NT1)
                    hz(NT1) = AK
                End If
                DI(NT1) = AK
            Next
        Else

            ' DI carries the last fixed value (HOZ + DOGZ at a point with LO from 2 to 3000 and
            ' HOZ >= 0.1) forward to the following points, starting from 2 before any fixed point.
            For NT1 = 1 To Nzz 'конец трубы но не коллектора
                If Not (LO(NT1) > 3000 OrElse LO(NT1) < 2 OrElse HOZ(NT1) < 0.1) Then

                    AK = HOZ(NT1) + DOGZ(NT1)
                    hz(NT1) = AK
                End If
                DI(NT1) = AK
            Next

        End If

        ReDim MBEGIN(Razmer)
        ReDim NTKON(Razmer)
        Mone = 1
        MBEGIN(Mone) = 1

        ' Each interior point with LO not above 3000 closes the current segment and opens the
        ' next. For example, LO = 1000, 3500, 1000, 3500, 1000 gives the segments 1–3 and 3–5.
        For k = 2 To Nzz - 1
            If Not (LO(k) > 3000) Then
                Mone = Mone + 1

                NTKON(Mone - 1) = k
                MBEGIN(Mone) = k

            End If
        Next k

        NTKON(Mone) = Nzz

        For s = 1 To Mone

            NT1 = MBEGIN(s)
            NT2 = NTKON(s)
            uz = NTKON(s) - MBEGIN(s) - 1
            TKON = 0

            For k = NT1 To NT2 - 1
                TKON = TKON + DLZ(k)
            Next
            For Nac1 = 1 To Razmer
                F_ST = DI(NT1) - 0.05 * Nac1
                ' At a fixed start point only levels within 0.06 of HOZ + DOGZ are kept. When DI
                ' equals that sum, only Nac1 = 1 (0.05 off) passes.
                If Not (LO(NT1) > 3000 OrElse LO(NT1) < 1) Then
                    If Math.Abs(HOZ(NT1) + DOGZ(NT1) - F_ST) > 0.06 Then
                        Continue For
                    End If

                End If

                For NT_Tkon = 1 To Razmer
                    TT = DI(NT2) - 0.05 * NT_Tkon
                    If Not (LO(NT2) > 3000 OrElse LO(NT2) < 1) Then
                    End If
                    UKL = (TT - F_ST) / TKON

                    ' With T_Tkon = -1, any UKL above zero gives a negative product and is
                    ' skipped, so only flat or falling lines are tried.
                    If UKL * T_Tkon < 0 Then Continue For
                    V = 0
                    FUT = 0.0
                    F_Tek = F_ST
                    For jj = NT1 + 1 To NT2
                        V = V + DLZ(jj - 1)
                        uzmin = F_Tek + UKL * DLZ(jj - 1)
                        ' A candidate is dropped, via GoTo 20, when its level at a point reaches
                        ' neither below VI nor below UK there.
                        If Not (VI(jj) < uzmin) Then
                            If UK(jj) < uzmin Then GoTo 20
                            Ves = UK(jj) - uzmin
                        End If
                        ' Adds the segment length times the sum of the end gaps between hz and the
                        ' line, which is twice the trapezoid area. For example, DLZ = 10, hz = 3
                        ' and 3 and levels 1 and 1 give 40.
                        FUT = FUT + DLZ(jj - 1) * (hz(jj - 1) + hz(jj) - F_Tek - uzmin)
                        F_Tek = uzmin
                    Next
                    Ves = WRES1(Nac1) + FUT
                    ' On equal cost a later Nac1 replaces the earlier one. Resstr records the
                    ' start level for backtracking.
                    If Ves > WRES(NT_Tkon) Then Continue For
                    WRES(NT_Tkon) = Ves
                    Resstr(s, NT_Tkon) = Nac1
20:
                Next

            Next

            ' The costs of this segment become the start costs of the next. WRES is reset above
            ' every real cost.
            For k = 1 To Razmer

                WRES1(k) = WRES(k)
                WRES(k) = 100000000000000000000.0 + k * 1000000000000000000.0
            Next
        Next s               ' Цикл по участку
        Dim Minstr As Double
        Dim MNIST As Object
        Minstr = 1.0E+25
        ' Using >= means a tie picks the highest index.
        For k = 1 To Razmer
            If Minstr >= WRES1(k) Then
                Minstr = WRES1(k)
                MNIST = k
            End If
        Next

        For ss = Mone To 1 Step -1

            NT1 = MBEGIN(ss)
            NT2 = NTKON(ss)
            ' Walks the segments backwards. Each end level comes from MNIST, and each start level
            ' from the stored Resstr choice, which then becomes MNIST for the previous segment.
            OKTZ(NT2) = DI(NT2) - 0.05 * MNIST
            OKTZ(NT1) = DI(NT1) - 0.05 * Resstr(ss, MNIST)
            MNIST = Resstr(ss, MNIST)
            TKON = 0
            For jj = NT1 To NT2 - 1
                TKON = TKON + DLZ(jj)
            Next
            UKL = (OKTZ(NT2) - OKTZ(NT1)) / TKON
            YKKL(NT1) = UKL
            For jj = NT1 + 1 To NT2 - 1
                YKKL(jj) = UKL
                OKTZ(jj) = OKTZ(jj - 1) + DLZ(jj - 1) * UKL
                If LO(jj) > 3000 Then Continue For
                If HOZ(jj) < h(jj) Then Continue For
                If Math.Abs(HOZ(jj)) > 0.01 Then
                    OKTZ(jj) = HOZ(jj)

                End If
            Next
            ' Limits the end level to 5 below h and then recomputes the slope of the segment from
            ' the capped end.
            TKON = 0
            For jj = NT1 To NT2 - 1
                If h(NT2) - OKTZ(NT2) > 5 Then OKTZ(NT2) = h(NT2) - 5
                TKON = TKON + DLZ(jj)

            Next
            UKL = (OKTZ(NT2) - OKTZ(NT1)) / TKON
            YKKL(NT1) = UKL

        Next ss

        ' Writes a table to the file z12z. OKT, oci and Ykl are printed from the global arrays,
        ' which PRWOD updates only after this returns.
        FileOpen(1, Nastr.DirR + "z12z", OpenMode.Output)
        For i = 1 To Nz
            Stroka = Str(i) + "   ! " + Str(h(i)) + "!  !" +
                     Str(DI(i)) + "   ! " + Str(OKT(i)) + "   ! " +
                     Str(h(i) - OKT(i)) + "   ! " + Str(oci(i)) + "   ! " + Str(Ykl(i))

            PrintLine(1, Stroka)
        Next


        FileClose(1)


    End Sub


    ''' <summary>
    ''' Builds segment lengths from signed offsets AD and lengths PD given at points. Blocks end at
    ''' the next point with PD &gt; 0.001. A positive AD chains forward from the previous position,
    ''' an AD near zero takes the running total aa of PD, and a negative AD is measured back from
    ''' the next point. For example, AD = 3, 4, 0 with PD(4) = 12 gives positions 3, 7, 12 and dl =
    ''' 3, 4, 5.
    ''' </summary>
    Public Sub DLA(ByRef k4, ByRef dl, ByRef AD, ByRef PD, ByRef DP, ByVal nt)
        Dim L As Integer
        Dim C As Integer
        Dim D As Integer
        Dim j, i As Integer
        Dim S1, S2, S3 As Object
        Dim DIN As Integer
        k4 = Nz
        aa = 0
        DP(1) = 0
        DIN = 1
        D = 2


        For i = D To k4
            If i < DIN Then Continue For

            ' If no later point has PD above 0.001, the loop ends with L = k4 + 1, which becomes
            ' C.
            For L = D To k4
                If PD(L) > 0.001 Then
                    Exit For
                End If
            Next L
            C = L
            A = 0
            S1 = 0
            S2 = 0
            For L = D To C
                A = A + PD(L)
                If AD(L) > 0 Then
                    S1 = S1 + AD(L)
                Else
                    S2 = S2 - AD(L)
                End If

            Next L
            S3 = S2 + S1

            For L = D To C
                If Not (AD(L) < 0.01) Then
                    DP(L) = DP(L - 1) + AD(L)
                    Continue For
                End If


                If AD(L) < -0.01 Then
                Else
                    aa = aa + PD(L)
                    DP(L) = aa
                End If


            Next L

            ' L runs from C - 1 down to D - 1, so each negative offset can use the position after
            ' it, which is already set.
            For j = D To C
                L = C + D - 1 - j
                If AD(L) <= -0.01 Then
                    DP(L) = DP(L + 1) + AD(L)
                End If
            Next j
            For L = D To C
                dl(L - 1) = DP(L) - DP(L - 1)
            Next L
            ' The outer loop skips every i before the next block start DIN.
            D = C + 1
            DIN = D
        Next i
        ' A last segment shorter than 0.001 is given AD + PD of the final point. The final point
        ' has no following segment.
        If dl(k4 - 1) < 0.001 Then
            dl(k4 - 1) = AD(k4) + PD(k4)
        End If
        dl(k4) = 0

    End Sub
    ''' <summary>
    ''' Picks the shift by the first letter of Nastr.Names. T returns otn unchanged, and any letter
    ''' not listed returns 0.
    ''' </summary>
    Public Function OсьТрубы(ii As Object, ByRef otn As Object) As Double

        If Mid(Nastr.Names, 1, 1) = "K" Then OсьТрубы = OсьТрубыK(ii, otn)

        If Mid(Nastr.Names, 1, 1) = "B" Then OсьТрубы = OсьТрубыBG(ii, otn)

        If Mid(Nastr.Names, 1, 1) = "W" Then OсьТрубы = OсьТрубыBG(ii, otn)

        If Mid(Nastr.Names, 1, 1) = "T" Then OсьТрубы = otn

        If Mid(Nastr.Names, 1, 1) = "G" Then OсьТрубы = OсьТрубыBG(ii, otn)

    End Function
    Public Function OсьТрубыBG(Itr As Object, otn As Object) As Double


        ' Uses the size DLOK(Nse, 1) of segment 1 at the start and of segment Nz - 1 at the end.
        ' Between them it uses the larger of the two segments that meet at the point. For example,
        ' 0.3 and 0.5 give otn + 0.25.
        If Itr = 0 Then Itr = 1

        If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)

        If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)

        If (Itr <> 1) And (Itr <> Nz) Then

            Diam = DLOK(Nse(Itr), 1)
            If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then Diam = DLOK(Nse(Itr - 1), 1)

        End If

        OсьТрубыBG = otn + Diam * 0.5

    End Function

    Public Function OсьТрубыK(Itr As Object, otn As Object) As Double

        If Itr = 0 Then Itr = 1

        If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)

        If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)

        If (Itr <> 1) And (Itr <> Nz) Then

            Diam = DLOK(Nse(Itr), 1)
            If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then Diam = DLOK(Nse(Itr - 1), 1)

        End If

        ' Adds the full size value, where OсьТрубыBG adds half of it.
        OсьТрубыK = otn + Diam

    End Function
    Public Function OсьТрубыT(Itr As Object, otn As Object) As Double

        If Itr = 0 Then Itr = 1

        If Itr = 0 Then Itr = 1


        ' Adds columns 5 and 3 of DLOK for the segment at Itr, with Itr = 0 treated as 1.
        OсьТрубыT = otn + DLOK(Nse(Itr), 5) + DLOK(Nse(Itr), 3)

    End Function
    Public Sub ОпредПривязок()
        Dim D1(Razmer) As Double, DX As Double, DY As Double
        Dim SUMAD As Double
        SUMAD = 0
        ' ADL becomes the distance from each point to its c point. At each point with No below
        ' 3000 the distances since the last such point, its own included, move into DLYS and its
        ' ADL is set to 0. DLA reads these as PD and AD.
        For i = 2 To Nz
            D1(i) = ADL(i)
            DLYS(i) = 0
            ADL(i) = 0
            DX = KoordX(i) - KoordXc(i)
            DY = KoordY(i) - KoordYc(i)
            ADL(i) = Math.Sqrt(DX ^ 2 + DY ^ 2)
            SUMAD = SUMAD + ADL(i)
            If No(i) < 3000 Then
                ADL(i) = 0
                DLYS(i) = SUMAD
                SUMAD = 0
            End If
        Next i
        DLA(Nz, dl, ADL, DLYS, PAB, nt)
        PAB(1) = 0
        For i = 2 To Nz
            PAB(i) = PAB(i - 1) + dl(i - 1)
            ' A segment shorter than 0.01 still advances the chainage by 5 / AX. Scaled by AX,
            ' this matches the 5 drawing units that Рисование_Ограничений adds.
            If dl(i - 1) < 0.01 Then PAB(i) = PAB(i) + 5 / AX
        Next i


    End Sub
    Public Sub Рисование_Ограничений()
        Dim ust As Double
        Dim RASM As Double
        Dim dobax As Object

        Call cloi("Разм")

        Sloi_Active("Разм")
        Чтение_OGraw()


        Call ReadShechBKTG()
        Call readFl1()
        PAB(1) = 0
        For i = 2 To Nz
            dobax = 0
            If dl(i - 1) < 0.01 Then dobax = 5
            PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax
        Next i
        Верх_Табл = 0
        RASM = 0
        ust = 0
        Cm_y = 0

        NaCris = 1
        Konris = 2
        Dim S As Object
        S = 300
        NaCris = 1
        Konris = Nz
        B_minProf = 111111
        For i = NaCris To Konris
            If h(i) = 0 Then Continue For
            ' B_minProf ends 10 below the lowest level. Points with h = 0 are left out entirely,
            ' and those with Ho < 0.1 only for Ho.
            If h(i) - 10 < B_minProf Then B_minProf = h(i) - 10
            If HAT(i) - 10 < B_minProf Then B_minProf = HAT(i) - 10
            If Ho(i) < 0.1 Then Continue For
            If Ho(i) - 10 < B_minProf Then B_minProf = Ho(i) - 10
        Next i
        ' Int rounds down, so a lowest level of 95.4 gives 85.4, then 82.4, and finally 82.
        B_minProf = Int(B_minProf - 3)
        NaCris = 1
        Konris = Nz

        tw1(0) = PAB(NaCris) * 10
        tw1(1) = (h(NaCris) - hgmin(2) + dkah) * 10
        tw3(0) = tw1(0)
        tw3(1) = (h(NaCris) - hgmin(2) - DLOK(Nse(1), 1) + dkah) * 10

        For i = NaCris + 1 To Konris
            tw2(0) = PAB(i) * 10
            tw2(1) = (h(i) - hgmin(i) + dkah) * 10
            If Not (dl(i - 1) < 0.01) Then
                tw4(0) = tw2(0)
                tw4(1) = (h(i) - hgmin(i) - DLOK(Nse(i - 1), 1) + dkah) * 10
            End If
            tw1(0) = tw2(0)
            tw1(1) = tw2(1)
            tw3(0) = tw2(0)
            tw3(1) = (h(i) - hgmin(i) - DLOK(Nse(i), 1) + dkah) * 10
        Next i

        ' Draws marks only at points with a nonzero Ho whose Xhh and Xb are both within 2.
        ' Coordinates are the chainage and level plus dkah, scaled by 10.
        For i = NaCris To Konris
            If Math.Abs(Ho(i)) < 0.01 Then Continue For
            tw1(0) = PAB(i) * 10
            tw1(1) = (Ho(i) + dkah) * 10
            tw2(0) = tw1(0)
            Call No_k(No(i))
            If Math.Abs(Xhh(No_i)) > 2.0 Then Continue For
            If Math.Abs(Xb(No_i)) > 2.0 Then Continue For

            tw2(1) = (Ho(i) - Xhh(No_i) + dkah) * 10
            ' The vertical line runs from Ho down by Xhh, with a 4-unit tick at that depth less
            ' the segment size.
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Color = Color_gen
            lineLi.Lineweight = 80
            tw3(0) = tw1(0) - 2
            tw4(0) = tw1(0) + 2
            ' Uses the segment ending at point i, or segment 1 at the first point.
            tw3(1) = (Ho(i) - Xhh(No_i) - DLOK(Nse(If(i > 1, i - 1, i)), 1) + dkah) * 10
            tw4(1) = tw3(1)
            lineLi.Color = Color_gen
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = 80
            lineLi.Color = Color_gen
            ' The second mark rises by Xb above Ho + Dog and has a tick at its top.
            tw1(1) = (Ho(i) + Dog(i) + dkah) * 10
            tw2(1) = (Ho(i) + Dog(i) + Xb(No_i) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Color = Color_gen
            lineLi.Lineweight = 80
            tw3(0) = tw1(0) - 2
            tw4(0) = tw1(0) + 2
            tw3(1) = tw2(1)
            tw4(1) = tw3(1)
            lineLi.Color = Color_gen
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = 80
            lineLi.Color = Color_gen
        Next i
        ' Returns drawing to the profile layer named after Nastr.Names.
        Call cloi(Nastr.Names + "_prof")
        Sloi_Active(Nastr.Names + "_prof")
    End Sub
    ''' <summary>
    ''' Ignores zero entries. If every entry from N1 to N2 is zero, or the range is empty, it
    ''' returns -211.
    ''' </summary>
    Public Function Maximum(ByVal rr As Object,
                             ByVal N1 As Object,
                             ByVal N2 As Object)
        Dim MINTEXT As Double
        Dim i As Integer

        MINTEXT = -211

        For i = N1 To N2
            If rr(i) = 0 Then Continue For
            If rr(i) > MINTEXT Then MINTEXT = rr(i)

        Next i
        Maximum = MINTEXT

    End Function
    ''' <summary>
    ''' Ignores zero entries. If every entry from N1 to N2 is zero, or the range is empty, it
    ''' returns 111111.
    ''' </summary>
    Public Function Minimum(ByVal rr As Object,
                             ByVal N1 As Object,
                             ByVal N2 As Object)
        Dim MINTEXT As Double
        Dim i As Integer

        MINTEXT = 111111

        For i = N1 To N2
            If rr(i) = 0 Then Continue For
            If rr(i) < MINTEXT Then MINTEXT = rr(i)

        Next i
        Minimum = MINTEXT

    End Function
End Module
