' Builds the longitudinal profile of a pipeline route in AutoCAD: it turns point offsets into plan
' segment lengths, picks a stepped design level line by dynamic programming over candidate levels
' 0.05 apart, and draws cut and existing-pipe marks into model space. PRWOD drives the design: it
' sets cover depths, copies points into the Z work arrays, calls FYNK1 to choose levels and
' slopes, clamps the result to ground, then rebuilds levels from slopes. dl, which ОпредПривязок
' fills through DLA, feeds both the design and the drawing. All routines share module-level arrays
' indexed 1..Nz (or 1..Nzr), and points with No above 3000 never become segment nodes.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Interop.Common

Imports System.Math
Imports acadApp = Autodesk.AutoCAD.ApplicationServices.Core.Application
Namespace Vyxod
Module Profi_v
    ''' <summary>
    ''' Cover depths used in PRWOD: Gl_kol for points whose No is below 3000, Gl_tr for those above;
    ''' a point with No exactly 3000 keeps its previous hgmin.
    ''' </summary>
    Public Gl_kol, Gl_tr As Double
    ''' <summary>
    ''' COM view of the active drawing; Рисование_Ограничений adds every line through its
    ''' ModelSpace.
    ''' </summary>
    Public ReadOnly Property ThisDrawing As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            Return acadApp.DocumentManager.MdiActiveDocument.GetAcadDocument()
        End Get
    End Property

    ''' <summary>
    ''' Deletes the point at index nac from all the r arrays by shifting entries down one place. Nzr
    ''' is decremented first, so the loop still reads up to the old last index: Nzr=5, nac=3 gives
    ''' Nzr=4, with slots 3 and 4 taking old 4 and 5. Index nac-1 is read, so nac must be at least
    ''' 1.
    ''' </summary>
    Public Sub Удаление_точкиR()
        Nzr = Nzr - 1
        For i = nac To Nzr
            zaglr(i) = zaglr(i + 1)
            HHTr(i) = HHTr(i + 1)
            HATr(i) = HATr(i + 1)
            Hr(i) = Hr(i + 1)
            ONTr(i) = ONTr(i + 1)
            OKTr(i) = OKTr(i + 1)
            Ocir(i) = Ocir(i + 1)
            ' Ntr is renumbered to the position rather than copied, so it stays equal to its
            ' index.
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
        ' Only the coordinates of the vacated former last slot are cleared; the other arrays keep
        ' their old values there.
        KoordXr(Nzr + 1) = 0
        KoordXcr(Nzr + 1) = 0
        KoordYr(Nzr + 1) = 0
        KoordYcr(Nzr + 1) = 0
        ' The point now at nac is relinked so its start coordinates are the end of point nac-1.
        KoordXcr(nac) = KoordXr(nac - 1)
        KoordYcr(nac) = KoordYr(nac - 1)

    End Sub

    Public Sub PRWOD()

        nac = 1

        For j = 1 To Nz
            ' hgmin is subtracted from h below to give hz, the ground less cover, which FYNK1
            ' measures excavation against.
            If No(j) < 3000 Then hgmin(j) = Gl_kol
            If No(j) > 3000 Then hgmin(j) = Gl_tr
            Klient_Land_Serv(5558, KoordX(j), KoordY(j), HAT(j), h(j))
        Next j
        '------------------------------------------------------------------------------
        '                          ПРОФИЛЬ
        '------------------------------------------------------------------------------
        Dim ks As Double
        Dim nak, kon, i
        For koll = 1 To Nz
            ' The body runs for the last point and for each point whose following segment is
            ' shorter than 0.01; each run processes the same range nac..Nz.
            If koll = Nz Then
            ElseIf dl(koll) > 0.01 Then
                Continue For
            End If
            nak = 1
            kon = Nz
            ntk = 0
            ' Copies the range into the 1-based Z work arrays read by FYNK1; ntk is the position
            ' within the range.
            For i = nac To kon
                ntk = ntk + 1
                HOZ(ntk) = 0
                hz(ntk) = h(i) - hgmin(i)
                zal(ntk) = DDA(i)
                DLZ(ntk) = dl(i)
                DOGZ(ntk) = Dog(i)
                NYZA(ntk) = ny(i)
                DDAZ(ntk) = DDA(i)
                LO(ntk) = No(i)
                Cka_Tryb(ntk) = Cka_Tryb(i)
                ' HOZ precedence: Ho when nonzero, otherwise h + Cka_Tryb when Cka_Tryb is
                ' nonzero, otherwise Ho itself, which FYNK1 treats as no fixed level.
                HOZ(ntk) = Ho(i)
                If Math.Abs(Cka_Tryb(i)) > 0.01 Then HOZ(ntk) = h(i) + Cka_Tryb(i)
                If Math.Abs(Ho(i)) > 0.01 Then HOZ(ntk) = Ho(i)
                OKTZ(ntk) = oci(i)
                NTTZ(ntk) = ntt(i)
            Next i
            FYNK1()
            ntk = 0
            For i = nac To kon
                ntk = ntk + 1
                ntt(i) = i
                oci(i) = OKTZ(ntk)
                OKT(i) = OKTZ(ntk)
                Ykl(i) = YKKL(ntk)
                ' Levels are held between 1 and 7 below ground: with h=100, 99.5 becomes 99 and 92
                ' becomes 93.
                If oci(i) > h(i) Then oci(i) = h(i) - 1
                If OKT(i) > h(i) Then OKT(i) = h(i) - 1
                If oci(i) < h(i) - 7 Then oci(i) = h(i) - 7
                If OKT(i) < h(i) - 7 Then OKT(i) = h(i) - 7
                ' The slope into point i is recomputed from the clamped levels; zero-length
                ' segments keep their slope.
                If i > nac AndAlso dl(i - 1) > 0.01 Then Ykl(i - 1) = (oci(i) - oci(i - 1)) / dl(i - 1)
            Next i
        Next koll
        ' Each point with No up to 3000 gets the slope to the next such point, shared by the
        ' No>3000 points between them. ks is the run length: with No(3)>3000, j=2 and k=4 give ks
        ' = dl(2)+dl(3).
        For j = 1 To Nz - 1
            If No(j) > 3000 Then Continue For
            ks = dl(j)
            For k = j + 1 To Nz
                If No(k) > 3000 Then
                    ks = ks + dl(k)
                    Continue For
                End If
                Ykl(j) = (oci(k) - oci(j)) / ks
                For l = j + 1 To k - 1
                    Ykl(l) = Ykl(j)
                Next l
                ' Setting j to k - 1 lets Next j land on k, so the points just covered are not revisited.
                j = k - 1
                Exit For
            Next k
        Next j
        ' Rebuilds oci, HHT, ONT and OKT forward from point 1 as previous level plus length times
        ' slope; after a zero-length segment a point keeps its own values and starts a new chain.
        For j = 2 To Nz
            If dl(j - 1) < 0.01 Then Continue For
            oci(j) = oci(j - 1) + dl(j - 1) * Ykl(j - 1)
            HHT(j) = HHT(j - 1) + dl(j - 1) * Ykl(j - 1)
            ONT(j) = ONT(j - 1) + dl(j - 1) * Ykl(j - 1)
            OKT(j) = OKT(j - 1) + dl(j - 1) * Ykl(j - 1)
        Next j
        запись()
    End Sub
    '========================================================
    Public Sub FYNK210313()
        ' Points with No above 2999 are set apart; the others go into compressed 1-based arrays
        ' where HZT maps back to the original index, ZZ1 is the plan distance from the previous
        ' kept point and ZZ4 the level 2 below ground less half of DLOK(Nse,1).
        Dim I1 As Integer
        Dim ZZ3, ZZ5, I2

        Dim ZZ1(Razmer), ZZ2(Razmer) As Double
        Dim NZ3(Razmer), ZZ4(Razmer) As Integer
        Dim ST(Razmer) As Double
        ' These arrays are Integer, so levels stored in them are rounded to whole units.
        Dim NZ4(Razmer), HTO(Razmer), HOT(Razmer), HZT(Razmer) As Integer

        ZZ5 = 2 : ZZ3 = 2
        ZZ4(1) = h(1) - ZZ3
        NZ3(1) = 1
        ZZ1(1) = 0
        ST(1) = 0
        I1 = 1 : I2 = 1 : HZT(1) = 1
        For i = 2 To Nz
            ' No_k is called with this point's No before Xb(No_i) and Xhh(No_i) are read.
            No_k(No(i))
            ' ST(i) starts at zero, so it holds only the length from point i-1, not a running
            ' total.
            ST(i) = ST(i) + ((KoordX(i) - KoordX(i - 1)) ^ 2 + (KoordY(i) - KoordY(i - 1)) ^ 2) ^ 0.5
            If No(i) > 2999 Then
                NZ4(i) = h(i) - ZZ3
                ' HTO is Ho + Dog + Xb plus half of DLOK(Nse,1) and HOT is Ho - Xhh minus that
                ' half, the offsets around Ho that the drawing routine marks.
                HTO(i) = Ho(i) + Dog(i) + Xb(No_i) + DLOK(Nse(i), 1) * 0.5
                HOT(i) = Ho(i) - Xhh(No_i) - DLOK(Nse(i), 1) * 0.5

                Continue For
            End If
            I1 = I1 + 1
            HZT(I1) = i
            ZZ1(I1) = ((KoordX(i) - KoordX(I2)) ^ 2 + (KoordY(i) - KoordY(I2)) ^ 2) ^ 0.5
            ZZ4(I1) = h(i) - ZZ3 - DLOK(Nse(i), 1) * 0.5
            I2 = i                    ' предыдущая 
        Next i
        Dim ks(80), ks1(80) As Double
        For k = 1 To 80
            ks(k) = 0
        Next k
        For k = 1 To 80
            ks1(k) = 9999999999.0
        Next k
        Dim kp2(Razmer, 80)
        For i = 2 To I1
            For k = 0 To 80
                For k1 = 0 To 80
                    If HZT(i) - HZT(i - 1) = 1 Then
                    Else
                        For vi = HZT(i - 1) + 1 To HZT(i) - 1
                        Next vi
                    End If
                Next k1
            Next k
        Next i


    End Sub
    ''' <summary>
    ''' Chooses a design level line over the Z work arrays by dynamic programming. Nodes are point
    ''' 1, point Nz and every inner point with LO up to 3000, joined by straight segments. Candidate
    ''' levels at a node are HH2 - 0.05*n for n = 1..Razmer, and a segment costs its trapezoid
    ''' excavation term against hz. The cheapest chain is traced back through kp2 into OKTZ and
    ''' YKKL, then a report is written.
    ''' </summary>
    Public Sub FYNK1()
        Dim zk(Razmer), i, jj, k, k1 As Integer
        Dim kp2(999, 999) As Integer
        Dim c1(Razmer), c2(Razmer), ha2(Razmer), HH2(Razmer), ks3(Razmer) As Double
        Dim sys1, sl, c4, hp, hij As Double
        Dim j, ks, hb, hk, sjs, sys2, hjk, c3, n4
        Dim nak, kon, sy As Integer
        For i = 1 To Razmer
            For jj = 1 To Razmer
                kp2(i, jj) = 0
            Next jj
        Next i
        ' c1 holds the best cost of reaching the current node at each candidate index and c2 the
        ' costs being built for the next node; c1 starting at zero leaves the first node's level
        ' free.
        For i = 1 To Razmer
            c1(i) = 0
            c2(i) = i * 1.0E+18
        Next i
        ' k1 is -1, so the forward branch below runs and the sjs*k1 test later admits only falling
        ' or flat lines.
        k1 = -1
        hp = 2
        If k1 > 0 Then
            hp = hz(Nz)
            For i = 1 To Nz
                j = Nz + 1 - i
                If LO(j) > 3000 Then
                ElseIf LO(j) < 2 Then
                ElseIf HOZ(j) < 0.1 Then
                Else
                    hp = HOZ(j) + DOGZ(j)
                    hz(j) = hp
                End If
                HH2(j) = hp
            Next i
        Else
            ' HH2 carries forward the last fixed top HOZ + DOGZ (hz is overwritten there too);
            ' points before the first fixed level get 2. Since candidates hang from HH2, an index
            ' n at a node means the same level in both segments meeting there.
            For j = 1 To Nz
                If LO(j) > 3000 Then
                ElseIf LO(j) < 2 Then
                ElseIf HOZ(j) < 0.1 Then
                Else
                    hp = HOZ(j) + DOGZ(j)
                    hz(j) = hp
                End If
                HH2(j) = hp
            Next j
        End If
        ' Segment k runs from ha(k) to kn(k): Nz=5 with LO(3)>3000 gives ha = 1,2,4, kn = 2,4,5
        ' and nk=3.
        Dim ha(Razmer), kn(Razmer), nk As Integer
        nk = 1
        ha(nk) = 1
        For i = 2 To Nz - 1
            If LO(i) > 3000 Then Continue For
            nk = nk + 1
            kn(nk - 1) = i
            ha(nk) = i
        Next i
        kn(nk) = Nz
        For k = 1 To nk
            j = ha(k)
            ks = kn(k)
            sy = kn(k) - ha(k) - 1
            sys1 = 0
            nak = j                                ' начальный
            kon = ks - 1
            For i = nak To kon
                sys1 = sys1 + DLZ(i)
            Next i
            For i = 1 To Razmer
                hb = HH2(j) - 0.05 * i
                ' A start level is tried only if it lies within 0.06 of HOZ + DOGZ, unless LO(j)
                ' is above 3000 or below 1, or no HOZ is given.
                If LO(j) > 3000 Then
                ElseIf LO(j) < 1 Then
                ElseIf HOZ(j) < 0.1 Then
                ElseIf Math.Abs(HOZ(j) + DOGZ(j) - hb) > 0.06 Then
                    Continue For
                End If
                For i1 = 1 To Razmer
                    hk = HH2(ks) - 0.05 * i1
                    ' The line slope is rise over the segment's plan length, or 0 for a segment
                    ' shorter than 0.01.
                    If sys1 < 0.01 Then sjs = 0 Else sjs = (hk - hb) / sys1
                    If sjs * k1 < 0 Then
                        Continue For
                    End If
                    sl = 0
                    sys2 = 0                         ' для условия обвалования
                    hij = hb
                    For j1 = j + 1 To ks
                        sl = sl + DLZ(j1 - 1)
                        hjk = hij + sjs * DLZ(j1 - 1)
                        If ks3(j1) < hjk Then
                        ElseIf ha2(j1) < hjk Then
                            GoTo 16
                        Else
                            c3 = ha2(j1) - hjk
                        End If
                        sys2 = sys2 + DLZ(j1 - 1) * (hz(j1 - 1) + hz(j1) - hij - hjk)
                        hij = hjk
                    Next j1
                    ' Keeps the cheapest start i for end i1 and records it as back-pointer
                    ' kp2(k,i1).
                    c3 = c1(i) + sys2
                    If c3 > c2(i1) Then Continue For
                    c2(i1) = c3
                    kp2(k, i1) = i
16:             Next i1
            Next i
            ' The new costs become current; c2 is refilled with very large values that rise with
            ' the index.
            For i = 1 To Razmer
                c1(i) = c2(i)
                c2(i) = 1.0E+20 + i * 1.0E+18
            Next i
        Next k
        ' Ties go to the later, lower candidate, since an equal cost also passes the test.
        c4 = 1.0E+25
        For i = 1 To Razmer
            If c4 < c1(i) Then Continue For
            c4 = c1(i)
            n4 = i
        Next i
        ' Backtracks from the last segment: n4 is the end index and kp2 gives the start index,
        ' which is also the end index of segment k-1.
        For k = nk To 1 Step -1
            j = ha(k)
            ks = kn(k)
            OKTZ(ks) = HH2(ks) - 0.05 * n4
            OKTZ(j) = HH2(j) - 0.05 * kp2(k, n4)
            n4 = kp2(k, n4)
            ' кривая спада
            sys1 = 0
            For j2 = j To ks - 1
                sys1 = sys1 + DLZ(j2)
            Next j2
            sjs = (OKTZ(ks) - OKTZ(j)) / sys1
            YKKL(j) = sjs                          ' уклон кривой спада
            For j2 = j + 1 To ks - 1         ' пересчет ВН в т. prohod если она в подрезке
                YKKL(j2) = sjs
                OKTZ(j2) = OKTZ(j2 - 1) + DLZ(j2 - 1) * sjs
                If LO(j2) > 3000 Then Continue For
                If HOZ(j2) < h(j2) Then Continue For
                If Math.Abs(HOZ(j2)) > 0.01 Then OKTZ(j2) = HOZ(j2)
            Next j2
            ' The end level is held at most 5 below ground (h=100, level 94 becomes 95) and the
            ' slope is recomputed from it.
            sys1 = 0
            For j2 = j To ks - 1
                If h(ks) - OKTZ(ks) > 5 Then OKTZ(ks) = h(ks) - 5
                sys1 = sys1 + DLZ(j2)
            Next j2
            sjs = (OKTZ(ks) - OKTZ(j)) / sys1
            YKKL(j) = sjs                          ' уклон кривой спада
        Next k

        ' One line per point to z12z under DirR, fields separated by '!': index, h, HH2, OKT,
        ' depth h-OKT, oci and Ykl.
        FileOpen(1, DirR + "z12z", OpenMode.Output)
        For i = 1 To Nz
            Stroka = Str(i) + "   ! " + Str(h(i)) + "!  !" + Str(HH2(i)) + _
                "   ! " + Str(OKT(i)) + "   ! " + Str(h(i) - OKT(i)) + _
                 "   ! " + Str(oci(i)) + "   ! " + Str(Ykl(i))

            PrintLine(1, Stroka)
        Next i
        FileClose(1)
    End Sub

    ''' <summary>
    ''' Turns offsets into plan lengths. Points are grouped up to the next one with PD above 0.001,
    ''' and DP is position along the route: near-zero AD takes the running PD total, positive AD
    ''' sits AD after the previous point, negative AD sits back from the next point. AD(2)=3,
    ''' PD(3)=8 give DP 3 and 8, so dl(1)=3, dl(2)=5; AD(2)=-3 gives DP(2)=5, dl(1)=5, dl(2)=3.
    ''' </summary>
    Public Sub DLA(ByRef k4, ByRef dl, ByRef AD, ByRef PD, ByRef DP, ByVal nt)
        Dim i, jj, n1, n2, n3 As Integer
        Dim sa, sd, sBs
        ' k4 is overwritten with Nz whatever the caller passed.
        k4 = Nz
        n1 = 1 : n2 = 2
        ' aa, the running PD total, starts at zero each call; DP(1) is the origin.
        aa = 0
        DP(1) = 0
        For jj = n2 To k4
            If jj < n1 Then Continue For
            For i = n2 To k4
                If PD(i) > 0.001 Then Exit For
            Next i
            n3 = i
            A = 0
            sa = 0          ' подъем
            sd = 0          ' спуск
            For i = n2 To n3
                A = A + PD(i)
                If AD(i) > 0 Then
                    sa = sa + AD(i)
                Else
                    sd = sd - AD(i)
                End If
            Next i
            sBs = sd + sa
            For i = n2 To n3                        '  полное "Z" подрезки
                If AD(i) < 0.01 Then
                    If AD(i) < -0.01 Then Continue For
                    aa = aa + PD(i)
                    DP(i) = aa
                Else
                    DP(i) = DP(i - 1) + AD(i)
                End If
            Next i
            For i1 = n2 To n3                       ' обратное "Z" подрезки
                ' i runs from n3-1 down to n2-1, so each negative-offset point is placed after its
                ' successor has a position.
                i = n3 + n2 - 1 - i1
                If AD(i) <= (-0.01) Then DP(i) = DP(i + 1) + AD(i)
            Next i1
            For i = n2 To n3
                dl(i - 1) = DP(i) - DP(i - 1)
            Next i
            n2 = n3 + 1 : n1 = n2
        Next jj
        ' An empty last segment falls back to AD+PD of the final point; dl(Nz) has no following
        ' segment and is zeroed.
        If dl(k4 - 1) < 0.001 Then dl(k4 - 1) = AD(k4) + PD(k4)
        dl(k4) = 0
    End Sub

    ''' <summary>
    ''' Dispatches on the first letter of Names: K adds the full DLOK(...,1) value, B, W and G add
    ''' half, T returns otn unchanged, and any other letter returns 0.
    ''' </summary>
    Public Function OсьТрубы(ByVal ii As Object, ByRef otn As Object) As Double
        If Mid(Names, 1, 1) = "K" Then OсьТрубы = OсьТрубыK(ii, otn)
        If Mid(Names, 1, 1) = "B" Then OсьТрубы = OсьТрубыBG(ii, otn)
        If Mid(Names, 1, 1) = "W" Then OсьТрубы = OсьТрубыBG(ii, otn)
        If Mid(Names, 1, 1) = "T" Then OсьТрубы = otn
        If Mid(Names, 1, 1) = "G" Then OсьТрубы = OсьТрубыBG(ii, otn)

    End Function

    ''' <summary>
    ''' Point 1 uses its own segment, point Nz the one before, and an inner point the larger of
    ''' both: DLOK values 0.5 and 0.8 with otn=100 give 100.4. Itr=0 counts as 1, and the
    ''' module-level Diam keeps the value chosen.
    ''' </summary>
    Public Function OсьТрубыBG(ByVal Itr, ByVal otn) As Double
        If Itr = 0 Then Itr = 1
        If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)
        If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)
        If Itr <> 1 And Itr <> Nz Then
            Diam = DLOK(Nse(Itr), 1)
            If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then Diam = DLOK(Nse(Itr - 1), 1)
        End If

        OсьТрубыBG = otn + Diam * 0.5
    End Function

    ''' <summary>
    ''' Same segment choice as OсьТрубыBG but adds the full value: 0.5 and 0.8 with otn=100 give
    ''' 100.8.
    ''' </summary>
    Public Function OсьТрубыK(ByVal Itr, ByVal otn) As Double
        If Itr = 0 Then Itr = 1
        If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)
        If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)
        If Itr <> 1 And Itr <> Nz Then
            Diam = DLOK(Nse(Itr), 1)
            If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then Diam = DLOK(Nse(Itr - 1), 1)
        End If

        OсьТрубыK = otn + Diam
    End Function

    Public Function OсьТрубыT(ByVal Itr, ByVal otn) As Double
        If Itr = 0 Then Itr = 1
        If Itr = 0 Then Itr = 1
        OсьТрубыT = otn + DLOK(Nse(Itr), 5) + DLOK(Nse(Itr), 3)
    End Function

    ''' <summary>
    ''' ADL becomes each point's plan distance to its KoordXc/KoordYc; at points with No below 3000
    ''' it is zeroed and DLYS gets the sum of ADL since the previous such point, own included. DLA
    ''' turns these into dl, and PAB is then rebuilt as chainage.
    ''' </summary>
    Public Sub ОпредПривязок()

        Dim dx, dy As Double
        Dim OLD_ADL(Razmer), sa As Double
        sa = 0
        For i = 2 To Nz
            OLD_ADL(i) = ADL(i)
            DLYS(i) = 0
            ADL(i) = 0
            dx = KoordX(i) - KoordXc(i)
            dy = KoordY(i) - KoordYc(i)
            ADL(i) = Math.Sqrt(dx ^ 2 + dy ^ 2)
            sa = sa + ADL(i)
            If No(i) < 3000 Then
                ADL(i) = 0
                DLYS(i) = sa
                sa = 0
            End If
        Next i
        DLA(Nz, dl, ADL, DLYS, PAB, nt)
        PAB(1) = 0
        For i = 2 To Nz
            PAB(i) = PAB(i - 1) + dl(i - 1)
            ' A zero-length segment gets 5/AX extra, which is 5 once scaled by AX, so coincident
            ' points are spread apart.
            If dl(i - 1) < 0.01 Then PAB(i) = PAB(i) + 5 / AX
        Next i
    End Sub

    ''' <summary>
    ''' Draws at 10 drawing units per unit with levels shifted by dkah: blue top and bottom lines of
    ''' the pipeline cut, then red marks for existing underground pipes.
    ''' </summary>
    Public Sub Рисование_Ограничений()
        Dim spps, Per_Cord, Velich1 As Double
        Dim dobax
        cloi("Разм")
        Sloi_Active("Разм")
        Чтение_OGraw()
        ReadShechBKTG()
        readFl1()
        'Профиль
        PAB(1) = 0
        For i = 2 To Nz
            dobax = 0
            If dl(i - 1) < 0.01 Then dobax = 5
            ' Drawing chainage: dl scaled by AX, plus 5 at each zero-length segment.
            PAB(i) = PAB(i - 1) + dl(i - 1) * AX + dobax
        Next i
        Верх_Табл = 0
        spps = 0
        Per_Cord = 0
        Cm_y = 0
        NaCris = 1
        Konris = 2
        Velich1 = 300
        '***************   Определяем минимальн. коорд. по Y   ***************
        NaCris = 1
        Konris = Nz
        B_minProf = 111111              ' присвоение Х большого числа
        ' B_minProf is the lowest of h, HAT and Ho (when at least 0.1) less 10, then less 3 and
        ' floored: lowest 95.6 gives 82. Points with h=0 are skipped.
        For i = NaCris To Konris
            If h(i) = 0 Then Continue For
            If h(i) - 10 < B_minProf Then B_minProf = h(i) - 10
            If HAT(i) - 10 < B_minProf Then B_minProf = HAT(i) - 10
            If Ho(i) < 0.1 Then Continue For
            If Ho(i) - 10 < B_minProf Then B_minProf = Ho(i) - 10
        Next i
        B_minProf = Int(B_minProf - 3)
        ' Подрезки трубопровода
        NaCris = 1
        Konris = Nz
        Color_GEN.SetRGB(0, 0, 255)
        tw1(0) = PAB(NaCris) * 10
        tw1(1) = (h(NaCris) - hgmin(2) + dkah) * 10
        tw3(0) = tw1(0)
        tw3(1) = (h(NaCris) - hgmin(2) - DLOK(Nse(1), 1) + dkah) * 10

        ' tw1 and tw3 hold the previous top and bottom ends. A zero-length segment draws nothing
        ' but still advances them. The bottom at a segment end uses the previous segment's
        ' DLOK(...,1), the start its own.
        For i = NaCris + 1 To Konris
            tw2(0) = PAB(i) * 10
            tw2(1) = (h(i) - hgmin(i) + dkah) * 10
            If dl(i - 1) < 0.01 Then
            Else
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.TrueColor = Color_GEN
                tw4(0) = tw2(0)
                tw4(1) = (h(i) - hgmin(i) - DLOK(Nse(i - 1), 1) + dkah) * 10
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                lineLi.TrueColor = Color_GEN
            End If
            tw1(0) = tw2(0)
            tw1(1) = tw2(1)
            tw3(0) = tw2(0)
            tw3(1) = (h(i) - hgmin(i) - DLOK(Nse(i), 1) + dkah) * 10

        Next i
        ' ********************************************************************
        '     Работающие подземные трубопроводы
        Color_GEN.SetRGB(255, 0, 0)
        ' At each point with nonzero Ho: a vertical down from Ho by Xhh with a 4-unit tick lower
        ' by DLOK(...,1), and a vertical up from Ho+Dog by Xb with a tick at its top. Points with
        ' Xhh or Xb larger than 2 in size are skipped.
        For i = NaCris To Konris
            If Math.Abs(Ho(i)) < 0.01 Then Continue For

            tw1(0) = PAB(i) * 10
            tw1(1) = (Ho(i) + dkah) * 10

            tw2(0) = tw1(0)
            No_k(No(i))
            If Math.Abs(Xhh(No_i)) > 2 Then Continue For
            If Math.Abs(Xb(No_i)) > 2 Then Continue For
            tw2(1) = (Ho(i) - Xhh(No_i) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.TrueColor = Color_GEN
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
            tw3(0) = tw1(0) - 2
            tw4(0) = tw1(0) + 2
            ' Point 1 has no previous segment, so its own Nse is used.
            tw3(1) = (Ho(i) - Xhh(No_i) - DLOK(Nse(If(i > 1, i - 1, i)), 1) + dkah) * 10
            tw4(1) = tw3(1)
            lineLi.TrueColor = Color_GEN
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
            lineLi.TrueColor = Color_GEN
            tw1(1) = (Ho(i) + Dog(i) + dkah) * 10
            tw2(1) = (Ho(i) + Dog(i) + Xb(No_i) + dkah) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.TrueColor = Color_GEN
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
            tw3(0) = tw1(0) - 2
            tw4(0) = tw1(0) + 2
            tw3(1) = tw2(1)
            tw4(1) = tw3(1)

            lineLi.TrueColor = Color_GEN
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
            lineLi.TrueColor = Color_GEN
        Next i

        cloi(Names + "_prof")
        Sloi_Active(Names + "_prof")
    End Sub

    ''' <summary>
    ''' Largest nonzero entry of rr from N1 to N2: 0, 5, 3 gives 5. Zeros are ignored, and -211 is
    ''' returned when all are zero or the range is empty.
    ''' </summary>
    Function Maximum(ByVal rr, ByVal N1, ByVal N2)
        Dim r1 As Double
        Dim i As Integer
        r1 = -211
        For i = N1 To N2
            If rr(i) = 0 Then Continue For
            If rr(i) > r1 Then r1 = rr(i)
        Next i
        Maximum = r1
    End Function
    ''' <summary>
    ''' Smallest nonzero entry, or 111111 when there is none.
    ''' </summary>
    Function Minimum(ByVal rr, ByVal N1, ByVal N2)
        Dim r1 As Double
        Dim i As Integer
        r1 = 111111
        For i = N1 To N2
            If rr(i) = 0 Then Continue For
            If rr(i) < r1 Then r1 = rr(i)
        Next i
        Minimum = r1
    End Function

End Module
End Namespace
