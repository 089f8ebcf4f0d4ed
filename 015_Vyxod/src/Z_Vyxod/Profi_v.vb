' Profile calculations and drawing for a ZWCAD document. ОпредПривязок measures each point's
' offset, and DLA turns those offsets into segment lengths dl and chainage PAB. PRWOD then derives
' the clamped levels oci and OKT and the slopes Ykl from those lengths, and Рисование_Ограничений
' draws the profile and limit marks in model space. All routines share module-level arrays indexed
' 1..Nz, such as h, dl, No, Nse and PAB, and read and overwrite them in place. The call order
' therefore matters: dl must be filled before PRWOD or the drawing routine runs.
Imports ZWCAD
Imports EvnoTec.ZaldeLix
Namespace Z_Vyxod
Module Profi_v
    ''' <summary>
    ''' Active document's ZcadDocument; the drawing routine adds its lines to this document's
    ''' ModelSpace.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property

    ''' <summary>
    ''' Depths assigned to hgmin in PRWOD: Gl_kol for points with No below 3000, Gl_tr for those
    ''' above; a point with No exactly 3000 keeps its previous hgmin.
    ''' </summary>
    Public Gl_kol, Gl_tr As Double
    ''' <summary>
    ''' Deletes the entry at index Nac from every parallel "r" array by shifting later entries down
    ''' one place and decrementing Nzr. Example: Nzr=5, Nac=3 gives Nzr=4, slot 3 takes slot 4 and
    ''' slot 4 takes slot 5; Ntr is renumbered to its own index.
    ''' </summary>
    Public Sub Удаление_точкиR()

        Nzr = Nzr - 1
        For a = Nac To Nzr
            zaglr(a) = zaglr(a + 1)
            HHTr(a) = HHTr(a + 1)
            HATr(a) = HATr(a + 1)
            Hr(a) = Hr(a + 1)
            ONTr(a) = ONTr(a + 1)
            OKTr(a) = OKTr(a + 1)
            Ocir(a) = Ocir(a + 1)
            Ntr(a) = a
            YKLr(a) = YKLr(a + 1)
            DDAr(a) = DDAr(a + 1)
            Dogr(a) = Dogr(a + 1)
            Nser(a) = Nser(a + 1)
            Hor(a) = Hor(a + 1)
            Nor(a) = Nor(a + 1)
            IDORr(a) = IDORr(a + 1)
            ICTECr(a) = ICTECr(a + 1)
            NOMKOLr(a) = NOMKOLr(a + 1)
            NOMPGr(a) = NOMPGr(a + 1)
            Gr(a) = Gr(a + 1)
            Cka_Trybr(a) = Cka_Trybr(a + 1)
            IGr(a) = IGr(a + 1)
            IZAKr(a) = IZAKr(a + 1)
            ILOTr(a) = ILOTr(a + 1)
            NOMCBr(a) = NOMCBr(a + 1)
            hgminr(a) = hgminr(a + 1)

            KoordXr(a) = KoordXr(a + 1)
            KoordXcr(a) = KoordXcr(a + 1)
            KoordYr(a) = KoordYr(a + 1)
            KoordYcr(a) = KoordYcr(a + 1)
        Next a
        ' Only the four coordinate arrays have their freed last slot cleared; the other arrays
        ' keep a copy of their last entry there.
        KoordXr(Nzr + 1) = 0
        KoordXcr(Nzr + 1) = 0
        KoordYr(Nzr + 1) = 0
        KoordYcr(Nzr + 1) = 0

        ' The start coordinates of the point now at Nac are tied to the preceding point, so the
        ' chain of segments stays continuous after the deletion.
        KoordXcr(Nac) = KoordXr(Nac - 1)
        KoordYcr(Nac) = KoordYr(Nac - 1)

    End Sub
    Public Sub PRWOD()
        Dim i, m
        Dim ykks As Double
        '---------------------------
        'Рисование профиля
        '---------------------------
        Nac = 1
        For a = 1 To Nz
            ' Sets each point's depth before h-hgmin is used below and in the drawing routine.
            If No(a) < 3000 Then
                hgmin(a) = Gl_kol
            End If
            If No(a) > 3000 Then
                hgmin(a) = Gl_tr
            End If
            Klient_Land_Serv(5558, KoordX(a), KoordY(a), HAT(a), h(a))
        Next a
        '---------------------------
        For j = 1 To Nz
            ' Runs when the last point or a zero-length segment is reached, each time over the
            ' whole range Nac..Nz, because m is always Nz.
            If j = Nz OrElse dl(j) <= 0.01 Then
                'звено
                i = 1
                m = Nz
                ntk = 0
                For k = Nac To m
                    ntk = ntk + 1
                    HOZ(ntk) = 0
                    hz(ntk) = h(k) - hgmin(k)
                    zal(ntk) = DDA(k)
                    DLZ(ntk) = dl(k)
                    DOGZ(ntk) = Dog(k)
                    NYZA(ntk) = NY(k)
                    DDAz(ntk) = DDA(k)
                    LO(ntk) = No(k)
                    Cka_Tryb(ntk) = Cka_Tryb(k)
                    ' Priority for HOZ is Ho if it is non-zero, else h plus Cka_Tryb if that is
                    ' non-zero, else Ho.
                    HOZ(ntk) = Ho(k)
                    If Math.Abs(Cka_Tryb(k)) > 0.01 Then
                        HOZ(ntk) = h(k) + Cka_Tryb(k)
                    End If
                    If Math.Abs(Ho(k)) > 0.01 Then
                        HOZ(ntk) = Ho(k)
                    End If
                    OKTZ(ntk) = oci(k)
                    NTTZ(ntk) = ntt(k)
                Next
                ntk = 0
                For k = Nac To m
                    ntk = ntk + 1
                    ntt(k) = k
                    oci(k) = OKTZ(ntk)
                    OKT(k) = OKTZ(ntk)
                    Ykl(k) = YKKL(ntk)
                    ' oci and OKT are clamped to lie between h-7 and h-1. Example: h=100 turns
                    ' 99.5 into 99 and 90 into 93.
                    If oci(k) > h(k) Then
                        oci(k) = h(k) - 1
                    End If
                    If OKT(k) > h(k) Then
                        OKT(k) = h(k) - 1
                    End If
                    If oci(k) < h(k) - 7 Then
                        oci(k) = h(k) - 7
                    End If
                    If OKT(k) < h(k) - 7 Then
                        OKT(k) = h(k) - 7
                    End If
                    ' After clamping, the slope of the segment ending at k is recomputed from the
                    ' clamped levels.
                    If k > Nac AndAlso dl(k - 1) > 0.01 Then
                        Ykl(k - 1) = (oci(k) - oci(k - 1)) / dl(k - 1)
                    End If
                Next
            End If
        Next
        ' For each point with No<=3000, finds the next such point k and gives every segment
        ' between them one common slope. ykks sums their lengths. Example: dl(1)=10, dl(2)=5,
        ' oci(1)=98, oci(3)=97.25 gives ykks=15 and Ykl(1)=Ykl(2)=-0.05.
        For j = 1 To Nz - 1
            If No(j) <= 3000 Then
                ykks = dl(j)
                For k = j + 1 To Nz
                    If No(k) <= 3000 Then
                        Ykl(j) = (oci(k) - oci(j)) / ykks
                        For k1 = j + 1 To k - 1
                            Ykl(k1) = Ykl(j)
                        Next k1
                        ' The GoTo leaves the search at the first matching point; Next j then lands on k.
                        j = k - 1
                        GoTo met11
                    End If
                    ykks = dl(k) + ykks
                Next
            End If
met11:  Next j
        ' Rebuilds oci, HHT, ont and OKT forward from point 1 along those slopes. A zero-length
        ' segment is skipped, so its end point keeps its value. Example: oci(1)=98, dl(1)=10,
        ' Ykl(1)=-0.05 gives oci(2)=97.5.
        For j = 2 To Nz
            If dl(j - 1) >= 0.01 Then
                oci(j) = oci(j - 1) + dl(j - 1) * Ykl(j - 1)
                HHT(j) = HHT(j - 1) + dl(j - 1) * Ykl(j - 1)
                ont(j) = ont(j - 1) + dl(j - 1) * Ykl(j - 1)
                OKT(j) = OKT(j - 1) + dl(j - 1) * Ykl(j - 1)
            End If
        Next j
        Call запись()

    End Sub
    ''' <summary>
    ''' Walks the points from 2 to Nz. Points with No&lt;=2999 are collected in order into NPVG. zal
    ''' holds the straight distance from the previous such point, and NTVB holds h-2 less half the
    ''' section diameter. For other points, three levels are stored in NTZ, DYT and DBT; being
    ''' Integer arrays, they round on assignment.
    ''' </summary>
    Public Sub FYNK210313()
        Dim cnt, vbz, ntvz, t, ND4, ND5
        Dim DkZ(Razmer), zal(Razmer) As Double
        Dim NPNB(Razmer) As Integer
        Dim NTVB(Razmer) As Integer
        Dim DLZ(Razmer) As Double
        Dim NTZ(Razmer) As Integer
        Dim DYT(Razmer) As Integer
        Dim DBT(Razmer) As Integer
        Dim NPVG(Razmer) As Integer

        cnt = 2
        'индекс буквы точки зала внизу профиля
        vbz = h(1) - cnt
        NTVB(1) = vbz
        'индекс буквы точки зала вверху профиля
        NPNB(1) = 1
        zal(1) = 0
        DLZ(1) = 0
        ntvz = 1
        NPVG(1) = 1
        t = 1
        'Цикл для зала
        For j = 2 To Nz
            ' No_k is called before Xb(No_i) and Xhh(No_i) are read for this point.
            No_k(No(j))
            ' DLZ starts at zero, so this leaves the plain segment length from j-1 to j.
            DLZ(j) = DLZ(j) + (((KoordX(j) - KoordX(j - 1))) ^ 2 + ((KoordY(j) - KoordY(j - 1))) ^ 2) ^ 0.5
            If No(j) <= 2999 Then
                '--++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '  Здесь участок под зданием
                '-----------------------------------------------------------------------
                t = t + 1
                NPVG(t) = j
                zal(t) = ((KoordX(j) - KoordX(ntvz)) ^ 2 + (KoordY(j) - KoordY(ntvz)) ^ 2) ^ 0.5
                NTVB(t) = h(j) - cnt - DLOK(Nse(j), 1) * 0.5
                ntvz = j
            Else
                '--++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
                '   Этот отбивается вне здания, а последующие могут быть и внутри
                '-----------------------------------------------------------------------
                ND4 = h(j) - cnt
                ND5 = Ho(j) + Dog(j) + Xb(No_i) + DLOK(Nse(j), 1) * 0.5
                Dim ND6 = Ho(j) - Xhh(No_i) - DLOK(Nse(j), 1) * 0.5
                NTZ(j) = ND4
                DYT(j) = ND5
                DBT(j) = ND6
            End If
        Next j
        Dim ddg(80), kk(80) As Double
        For jjj = 1 To 80
            ddg(jjj) = 0
        Next
        For jjj = 1 To 80
            ' Every kk entry from 1 to 80 starts at a large value; index 0 is not set.
            kk(jjj) = 9999999999
        Next
        Dim NDLG(Razmer, 80)
        For j = 2 To t
            For j2 = 0 To 80
                For it = 0 To 80
                    If NPVG(j) - NPVG(j - 1) = 1 Then
                    Else
                        For iti = NPVG(j - 1) + 1 To NPVG(j) - 1
                        Next iti
                    End If
                Next it
            Next j2
        Next j
    End Sub

    ''' <summary>
    ''' Builds segment lengths dl from offsets AD and anchor chainages PD. The points are split into
    ''' groups, each ending at the first point whose PD exceeds 0.001. DP is the running position:
    ''' aa accumulates PD across anchors, a forward pass adds positive AD, and a backward pass
    ''' subtracts negative AD from the following point. Example: AD=(_,4,0), PD=(_,0,10) gives
    ''' DP(2)=4, DP(3)=10, dl(1)=4, dl(2)=6.
    ''' </summary>
    Public Sub DLA(ByRef k4, ByRef dl, ByRef AD, ByRef PD, ByRef DP, nt)
        Dim S1, S2, d5
        'AD - Абсолютное значение приращения
        'PD - положительное приращение
        'DP - сумма приращений  k4=Nz
        Dim r, n, nn As Integer
        Dim nMin As Integer = 1
        Dim nNach As Integer = 2
        k4 = Nz
        aa = 0
        DP(1) = 0

        ' The bounds are fixed at entry. After a group ends, nMin jumps past it, so the following
        ' n values skip until the next group starts.
        For n = nNach To k4
            If n >= nMin Then
                For r = nNach To k4
                    If PD(r) > 0.001 Then
                        Exit For
                    End If
                Next r
                ' If no later PD is positive, the search leaves r at k4+1, and the group runs to
                ' the end.
                nn = r
                A = 0
                S1 = 0 : S2 = 0
                For r = nNach To nn
                    A = A + PD(r)
                    If AD(r) > 0 Then S1 = S1 + AD(r) Else S2 = S2 - AD(r)
                Next r
                d5 = S2 + S1

                For r = nNach To nn
                    ' AD of at least 0.01 is added forward. AD between -0.01 and 0.01 marks an
                    ' anchor, which takes the accumulated PD. More negative AD waits for the
                    ' backward pass.
                    If Not AD(r) < 0.01 Then
                        DP(r) = DP(r - 1) + AD(r)
                    ElseIf Not AD(r) < -0.01 Then
                        aa = aa + PD(r)
                        DP(r) = aa
                    End If
                Next r

                For ir = nNach To nn                 'Цикл по измерениям
                    ' r runs from nn-1 down to nNach-1, so DP(r+1) is already final when it is
                    ' used.
                    r = nn + nNach - 1 - ir
                    If AD(r) <= -0.01 Then DP(r) = DP(r + 1) + AD(r)
                Next ir

                For r = nNach To nn
                    dl(r - 1) = DP(r) - DP(r - 1)
                Next

                nNach = nn + 1
                nMin = nNach
            End If
        Next n

        ' If the last segment came out near zero, it falls back to the last point's own AD plus
        ' PD.
        If dl(k4 - 1) < 0.001 Then
            dl(k4 - 1) = AD(k4) + PD(k4)
        End If

        ' dl(Nz) is always zero, since no segment follows the last point.
        dl(k4) = 0
    End Sub
    ''' <summary>
    ''' Chooses the axis formula from the first letter of Nastr.Names: K adds a full diameter, B, W
    ''' and G add half, and T returns otn unchanged. Any other letter leaves the default result 0.
    ''' </summary>
    Public Function OсьТрубы(ii, ByRef otn) As Double
        If Mid(Nastr.Names, 1, 1) = "K" Then OсьТрубы = OсьТрубыK(ii, otn)
        If Mid(Nastr.Names, 1, 1) = "B" Then OсьТрубы = OсьТрубыBG(ii, otn)
        If Mid(Nastr.Names, 1, 1) = "W" Then OсьТрубы = OсьТрубыBG(ii, otn)
        If Mid(Nastr.Names, 1, 1) = "T" Then OсьТрубы = otn
        If Mid(Nastr.Names, 1, 1) = "G" Then OсьТрубы = OсьТрубыBG(ii, otn)
    End Function
    ''' <summary>
    ''' Itr 0 is treated as 1. The first point uses its own section, the last uses the previous one,
    ''' and interior points take the larger of the two adjacent diameters. The chosen value stays in
    ''' the shared Diam. Example: otn=95 with diameters 0.3 and 0.5 gives 95.25.
    ''' </summary>
    Public Function OсьТрубыBG(Itr, otn) As Double
        If Itr = 0 Then : Itr = 1 : End If
        If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)
        If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)
        If Itr <> 1 And Itr <> Nz Then
            Diam = DLOK(Nse(Itr), 1)
            If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then
                Diam = DLOK(Nse(Itr - 1), 1)
            End If
        End If
        OсьТрубыBG = otn + Diam * 0.5

    End Function
    ''' <summary>
    ''' Same diameter choice as OсьТрубыBG, but the whole diameter is added: 95 with 0.5 gives 95.5.
    ''' </summary>
    Public Function OсьТрубыK(Itr, otn) As Double
        If Itr = 0 Then : Itr = 1 : End If
        If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)
        If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)
        If Itr <> 1 And Itr <> Nz Then
            Diam = DLOK(Nse(Itr), 1)
            If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then
                Diam = DLOK(Nse(Itr - 1), 1)
            End If
        End If
        OсьТрубыK = otn + Diam

    End Function
    Public Function OсьТрубыT(Itr, otn) As Double
        If Itr = 0 Then : Itr = 1 : End If
        If Itr = 0 Then : Itr = 1 : End If
        ' Adds columns 5 and 3 of the point's DLOK row to otn.
        OсьТрубыT = otn + DLOK(Nse(Itr), 5) + DLOK(Nse(Itr), 3)
    End Function

    ''' <summary>
    ''' ADL becomes each point's distance to its c-point. The distances accumulate in DYS until a
    ''' point with No&lt;3000 is reached. That point gets ADL=0 and the running sum as DLYS, and DYS
    ''' then resets, so DLA treats such points as anchors.
    ''' </summary>
    Public Sub ОпредПривязок()
        '--++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++++
        ' Основная программа. Считывает данные, определяет привязку,
        '   вызывает подпрограмму для корректировки
        '--------------------------------------------------------------------------
        Dim x, y As Double
        Dim ADLL(Razmer) As Double
        Dim DYS As Double
        DYS = 0
        For j = 2 To Nz
            ADLL(j) = ADL(j)
            DLYS(j) = 0 : ADL(j) = 0

            x = KoordX(j) - KoordXc(j)
            y = KoordY(j) - KoordYc(j)
            ADL(j) = Math.Sqrt(x ^ 2 + y ^ 2)
            DYS = DYS + ADL(j)
            If No(j) < 3000 Then ADL(j) = 0 : DLYS(j) = DYS : DYS = 0
        Next j
        DLA(Nz, dl, ADL, DLYS, PAB, nt)
        PAB(1) = 0
        For j = 2 To Nz
            PAB(j) = PAB(j - 1) + dl(j - 1)
            ' A zero-length segment still advances PAB by 5/AX, which becomes 5 units once PAB is
            ' scaled by AX, matching the gap added in Рисование_Ограничений.
            If dl(j - 1) < 0.01 Then PAB(j) = PAB(j) + 5 / AX
        Next
    End Sub
    Public Sub Рисование_Ограничений()
        Dim dobax, DN2N
        cloi("Разм") : Sloi_Active("Разм")
        Чтение_OGraw() 'Чтение ОГРАНИЧЕНИЙ
        ReadShechBKTG()
        readFl1()

        PAB(1) = 0
        For j = 2 To Nz
            dobax = 0 : If dl(j - 1) < 0.01 Then dobax = 5
            ' PAB is rebuilt here in scaled units, with a fixed 5 added after each zero-length
            ' segment so that coincident points are drawn apart.
            PAB(j) = PAB(j - 1) + dl(j - 1) * AX + dobax
        Next j
        Верх_Табл = 00
        Cm_y = 0
        NaCris = 1 : Konris = 2
        DN2N = 300
        NaCris = 1 : Konris = Nz
        B_minProf = 111111
        ' B_minProf is 10 below the lowest of h, HAT and Ho (Ho only when at least 0.1) over
        ' points with non-zero h, then lowered by 3 and truncated. Example: lowest HAT 98.4 gives
        ' 88.4, then 85.4, then 85.
        For n = NaCris To Konris
            If h(n) <> 0 Then
                If h(n) - 10 < B_minProf Then B_minProf = h(n) - 10
                If HAT(n) - 10 < B_minProf Then B_minProf = HAT(n) - 10
                If Ho(n) >= 0.1 Then If Ho(n) - 10 < B_minProf Then B_minProf = Ho(n) - 10
            End If
        Next
        B_minProf = Int(B_minProf - 3)
        NaCris = 1
        Konris = Nz
        Color_GEN.SetRGB(0, 0, 255)
        tw1(0) = PAB(NaCris) * 10
        tw1(1) = (h(NaCris) - hgmin(2) + dkah) * 10
        tw3(0) = tw1(0)
        tw3(1) = (h(NaCris) - hgmin(2) - DLOK(Nse(1), 1) + dkah) * 10
        ' Draws two blue lines per segment: the top at h-hgmin+dkah, and a copy lowered by that
        ' segment's DLOK diameter. Both are scaled by 10. A zero-length segment is not drawn, but
        ' the start points still advance.
        For n = NaCris + 1 To Konris
            tw2(0) = PAB(n - 0) * 10 : tw2(1) = (h(n) - hgmin(n) + dkah) * 10
            If dl(n - 1) >= 0.01 Then
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.TrueColor = Color_GEN
                tw4(0) = tw2(0)
                tw4(1) = (h(n) - hgmin(n) - DLOK(Nse(n - 1), 1) + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                lineLi.TrueColor = Color_GEN
            End If
            tw1(0) = tw2(0) : tw1(1) = tw2(1)
            ' The next bottom start uses the section leaving n, while the end above used the
            ' section arriving at n, so each segment's bottom line is offset by its own diameter.
            tw3(0) = tw2(0) : tw3(1) = (h(n) - hgmin(n) - DLOK(Nse(n), 1) + dkah) * 10
        Next
        Color_GEN.SetRGB(255, 0, 0)
        For n = NaCris To Konris
            If Math.Abs(Ho(n)) >= 0.01 Then ' НИЖНИЙ ОБОРОТ
                tw1(0) = PAB(n) * 10 : tw1(1) = (Ho(n) + dkah) * 10
                tw2(0) = tw1(0)
                No_k(No(n))
                ' Red limit marks are drawn only when both Xhh and Xb are at most 2 in magnitude.
                ' Example: Ho=95, Xhh=1, diameter 0.5, dkah=0 gives a line from 950 down to 940
                ' and a tick from x-2 to x+2 at 935.
                If Math.Abs(Xhh(No_i)) <= 2 Then
                    If Math.Abs(Xb(No_i)) <= 2 Then
                        tw2(1) = (Ho(n) - Xhh(No_i) + dkah) * 10
                        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1) : lineLi.TrueColor = Color_GEN
                        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
                        tw3(0) = tw1(0) - 2 : tw4(0) = tw1(0) + 2
                        tw3(1) = (Ho(n) - Xhh(No_i) - DLOK(Nse(If(n > 1, n - 1, n)), 1) + dkah) * 10
                        tw4(1) = tw3(1)
                        lineLi.TrueColor = Color_GEN
                        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
                        lineLi.TrueColor = Color_GEN
                        ' A second mark runs from Ho+Dog up by Xb, with a tick of the same width
                        ' at its top.
                        tw1(1) = (Ho(n) + Dog(n) + dkah) * 10
                        tw2(1) = (Ho(n) + Dog(n) + Xb(No_i) + dkah) * 10
                        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                        lineLi.TrueColor = Color_GEN
                        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
                        tw3(0) = tw1(0) - 2 : tw4(0) = tw1(0) + 2 : tw3(1) = tw2(1) : tw4(1) = tw3(1)
                        lineLi.TrueColor = Color_GEN
                        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
                        lineLi.TrueColor = Color_GEN
                    End If
                End If
            End If
        Next n

        ' Drawing then continues on the layer named from Nastr.Names with "_prof".
        cloi(Nastr.Names & "_prof") : Sloi_Active(Nastr.Names & "_prof")
    End Sub

    ''' <summary>
    ''' Zero entries are ignored. If every entry in N1..N2 is zero, or the range is empty, the
    ''' result is -211. Example: (0,5,3) gives 5.
    ''' </summary>
    Public Function Maximum(rr, N1, N2)
        Dim A As Double = -211
        Dim i As Integer
        For i = N1 To N2
            If rr(i) <> 0 Then
                If rr(i) > A Then A = rr(i)
            End If
        Next i
        Maximum = A
    End Function
    ''' <summary>
    ''' Zero entries are ignored here as well, and 111111 is returned when nothing qualifies.
    ''' Example: (0,5,3) gives 3.
    ''' </summary>
    Public Function Minimum(rr, N1, N2)
        Dim A As Double = 111111.0#
        Dim i As Integer
        For i = N1 To N2
            If rr(i) <> 0 Then
                If rr(i) < A Then A = rr(i)
            End If
        Next i
        Minimum = A
    End Function
End Module
End Namespace
