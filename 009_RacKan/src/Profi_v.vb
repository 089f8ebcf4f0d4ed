' Holds per-point profile state in module-level arrays and computes chainage, segment lengths and
' chosen elevations from it. ОпредПривязок turns point coordinates into grouped lengths, calls DLA
' to derive the segment lengths dl, and then accumulates dl into the chainage PAB. PRWOD cuts the
' points into runs at near-zero segments and copies each run into working arrays. FYNK1 then
' searches elevations on a 0.05 grid, and PRWOD writes the results back, propagates them to linked
' points and calls запись. Удаление_точкиR deletes one point from the r-suffixed arrays, and
' ThisDrawing gives COM access to the active AutoCAD drawing.
Imports Autodesk.AutoCAD.Interop
Imports System.Math

Module Profi_v
    Public ReadOnly Property ThisDrawing As AcadDocument
        Get
            ' Converts the managed active document into the COM AcadDocument so interop calls can
            ' use it; each read follows whichever drawing is active at that moment.
            Return CType(Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument), AcadDocument)
        End Get
    End Property
    Public AXr, Ar, Br, AAr, BBr, hgmr, hbmr As Double
    Public Nzr As Integer, Kprr As Integer, Koltpr As Integer
    ''' <summary>
    ''' Every per-point array has upper bound 211, so indices 0..211 are valid and points are
    ''' numbered from 1.
    ''' </summary>
    Public Xbr(211), Xhhr(211), Headers(211), HHTr(211) As Double
    Public HATr(211), Hr(211), OnTemps(211), OkTemps(211), DLr(211) As Double
    Public YKLr(211), DLYSr(211), Dogr(211), DDAr(211) As Double
    Public ADLr(211), PABr(211), Hor(211), Gr(211), hgminr(211) As Double
    Public DLOKr(10, 16) As Double, Cka_Trybr(211), KoordXr(211), KoordYr(211) As Double
    Public KoordXcr(211), KoordYcr(211) As Double, haimr(211) As String
    Private Cka_TrybZ(211) As Double

    Public Ntr(211) As Integer, Nser(211) As Integer, NodeOrders(211) As Integer, IDORr(211) As Integer
    Public ICTECr(211) As Integer, NOMKOLr(211) As Integer, NOMPGr(211) As Integer, IGr(211) As Integer
    Public IZAKr(211) As Integer, ILOTr(211) As Integer, NOMCBr(211) As Integer, NCECr(211) As Integer

    ''' <summary>
    ''' Removes the point at index Nac from the r-suffixed arrays by shifting later entries down one
    ''' slot. Nac must be at least 1 because entry Nac-1 is read afterwards, and only the arrays
    ''' listed in the loop move.
    ''' </summary>
    Sub Удаление_точкиR()
        Dim j As Integer
        ' Nzr is decremented first, so the loop pulls entries down from the old last index.
        Nzr = Nzr - 1
        For j = Nac To Nzr
            Headers(j) = Headers(j + 1)
            HHTr(j) = HHTr(j + 1)
            HATr(j) = HATr(j + 1)
            Hr(j) = Hr(j + 1)
            OnTemps(j) = OnTemps(j + 1)
            OkTemps(j) = OkTemps(j + 1)
            HHTr(j) = HHTr(j + 1)
            ' Renumbers instead of copying, so Ntr stays equal to its own index.
            Ntr(j) = j
            YKLr(j) = YKLr(j + 1)
            DDAr(j) = DDAr(j + 1)
            Dogr(j) = Dogr(j + 1)
            Nser(j) = Nser(j + 1)
            Hor(j) = Hor(j + 1)
            NodeOrders(j) = NodeOrders(j + 1)
            IDORr(j) = IDORr(j + 1)
            ICTECr(j) = ICTECr(j + 1)
            NOMKOLr(j) = NOMKOLr(j + 1)
            NOMPGr(j) = NOMPGr(j + 1)
            Gr(j) = Gr(j + 1)
            Cka_Trybr(j) = Cka_Trybr(j + 1)
            IGr(j) = IGr(j + 1)
            IZAKr(j) = IZAKr(j + 1)
            ILOTr(j) = ILOTr(j + 1)
            NOMCBr(j) = NOMCBr(j + 1)
            hgminr(j) = hgminr(j + 1)
            KoordXr(j) = KoordXr(j + 1)
            KoordXcr(j) = KoordXcr(j + 1)
            KoordYr(j) = KoordYr(j + 1)
            KoordYcr(j) = KoordYcr(j + 1)
        Next j
        ' Clears the coordinates in the slot vacated at the old end.
        KoordXr(Nzr + 1) = 0.0#
        KoordXcr(Nzr + 1) = 0.0#
        KoordYr(Nzr + 1) = 0.0#
        KoordYcr(Nzr + 1) = 0.0#
        ' The segment that now starts at Nac takes the previous point's coordinates as its start,
        ' and its slope is reset to zero.
        KoordXcr(Nac) = KoordXr(Nac - 1)
        KoordYcr(Nac) = KoordYr(Nac - 1)
        YKLr(Nac) = 0
    End Sub
    ''' <summary>
    ''' Run order matters: values written into Ho and oci while one run is processed are read when
    ''' later runs copy their inputs.
    ''' </summary>
    Sub PRWOD()
        Dim Itr, gh, j, kjk

        Nac = 1
        For OY = 1 To Nz
            ' A run ends at the last point or at any point whose following segment is at most 0.01
            ' long, and that point belongs to the run. For example, with Nz = 6 and dl(3) = 0 the
            ' runs are 1..3 and 4..6.
            If OY <> Nz AndAlso dl(OY) > 0.01 Then Continue For
            j = 1
            Itr = OY
            ntk = 0
            For gh = Nac To Itr
                ntk = ntk + 1
                HOZ(ntk) = 0
                ' The working level is h less hgmin; FYNK1 replaces it for fixed points.
                hz(ntk) = h(gh) - hgmin(gh)
                zal(ntk) = DDA(gh)
                DLZ(ntk) = dl(gh)
                DOGZ(ntk) = Dog(gh)
                NYZA(ntk) = NY(gh)
                DDAZ(ntk) = DDA(gh)
                LO(ntk) = No(gh)
                Cka_TrybZ(ntk) = Cka_Tryb(gh)
                HOZ(ntk) = Ho(gh)
                ' Priority for HOZ: a nonzero Ho, then h + Cka_Tryb, then Ho as is.
                If Abs(Cka_Tryb(gh)) > 0.01 Then HOZ(ntk) = (h(gh) + Cka_Tryb(gh))
                If Abs(Ho(gh)) > 0.01 Then HOZ(ntk) = Ho(gh)
                OKTZ(ntk) = oci(gh)
                NTTZ(ntk) = ntt(gh)
            Next gh
            Call FYNK1(ntk)
            ntk = 0
            For kjk = Nac To Itr
                ntk = ntk + 1
                ' Results come back from working index ntk to global index kjk, which is offset by
                ' Nac - 1.
                ntt(kjk) = kjk
                oci(kjk) = OKTZ(ntk)
                OKT(kjk) = OKTZ(ntk)
                Ykl(kjk) = YKKL(ntk)
                Dim c = kjk + 1
                ' The last point takes no part in propagation.
                If kjk = Nz Then Continue For
                For nomzap = 1 To Nz
                    If kjk = nomzap Then Continue For
                    ' Points coded 11..40 that share a non-blank NOMKOL and the same NOMPG with
                    ' this point receive the same elevation.
                    If (No(nomzap) >= 11) AndAlso (No(nomzap) <= 40) Then
                        If NOMKOL(nomzap) <> " " AndAlso NOMKOL(nomzap) = NOMKOL(kjk) Then
                            If NOMPG(nomzap) = NOMPG(kjk) Then oci(nomzap) = oci(kjk)
                        End If
                    End If
                    If NOMCB(nomzap) >= 1 Then
                        ' Points with the same positive NOMCB get Ho set half of this point's DLOK
                        ' column-1 value below its elevation, so a later run treats them as fixed.
                        If NOMCB(nomzap) = NOMCB(kjk) Then Ho(nomzap) = oci(kjk) - DLOK(Nse(kjk), 1) * 0.5
                    End If
                Next nomzap
            Next kjk
            Nac = (Itr + 1)
        Next OY
        Nac = 1
        ' After all runs, a nonzero Opora_O overrides the elevation with h + Opora_O regardless of
        ' the search, and the value is kept in Cka_Tryb.
        For ii = 1 To 211
            If Opora_O(ii) = 0 Then Continue For
            Cka_Tryb(ii) = Opora_O(ii)
            oci(ii) = h(ii) + Opora_O(ii)
            OKT(ii) = h(ii) + Opora_O(ii)
        Next ii
        запись()
    End Sub
    Sub FYNK1(nt)
        Dim i, k
        Dim j As Integer, sumDL As Double, z As Double
        Dim nom1, nompr, X2, X1
        Dim pya
        Dim pa(211) As Double, pa1(211) As Double, kol(211, 211) As Integer
        Dim hp(211) As Double, hm(211) As Double
        Dim po1(211) As Double
        Dim nomd() As Integer, n0() As Integer
        Dim eps, sc
        Dim po2, zNext, pak, rsh1, suma, uklp

        Dim NOM_RAC
        ' A non-empty registry value Nom_Rac stops backtracking at the segment ending at that
        ' working index, so that segment and all earlier ones keep the OKTZ values they arrived
        ' with.
        NOM_RAC = GetSetting("ZaldaTra", "Startup", "Nom_Rac", "")

        i = 1
        eps = 0.003#
        ' Sets the smallest slope magnitude accepted, which is looser when the first point's OKT
        ' lies below its h.
        If OKT(i) < h(i) Then eps = 0.002#
        For i = 0 To 211
            For j = 0 To 211
                kol(i, j) = 0
            Next j
        Next i
        For i = 1 To 211
            pa(i) = 0.0#
            ' Each end candidate starts at a huge, distinct cost, so any feasible path replaces
            ' it.
            pa1(i) = 1.0E+20 + i * 1.0E+18
        Next i
        ' Breakpoint-coded points with HOZ of at least 0.1 are fixed, and their reference level
        ' becomes HOZ + DOGZ.
        For nom1 = 1 To nt
            If ((LO(nom1) <= 40) AndAlso LO(nom1) >= 1) Then
                If HOZ(nom1) < 0.1 Then Continue For
                hz(nom1) = HOZ(nom1) + DOGZ(nom1)
            End If
        Next nom1
        'неизвестные значения
        For i = 1 To nt
            hp(i) = hz(i)
            hm(i) = 10000
            po1(i) = -10000
            ' Points coded 41 or more define a forbidden band: the line may pass above po1 or at
            ' or below hm, but not in between. Other points get bounds that never reject.
            If LO(i) >= 41 Then
                po1(i) = (HOZ(i) + Xb(LO(i)) + DOGZ(i) + zal(i) * 0.5#)
                hm(i) = (HOZ(i) - Xhh(LO(i)) - zal(i) * 0.5#)
            End If
        Next i
        ReDim nomd(211), n0(211)
        'замена безразмерных на примыкающие отметки
        j = 1
        nomd(j) = 1
        ' Breakpoints are point 1, point nt and each interior point with LO up to 40, and the line
        ' is straight between them. For example, nt = 5 with only LO(3) at most 40 gives segments
        ' 1..3 and 3..5, so j = 2.
        For i = 2 To (nt - 1)
            If LO(i) <= 40 Then
                j = j + 1
                n0(j - 1) = i
                nomd(j) = i
            End If
        Next i
        n0(j) = nt
        For t = 1 To j
            nom1 = nomd(t)
            nompr = n0(t)
            sumDL = 0#
            For i = nom1 To nompr - 1
                sumDL = sumDL + DLZ(i)
            Next i
            ' Start candidate z1 gives X1 = hp - 0.05 * z1; for example, hp = 105.00 and z1 = 3
            ' give 104.85. At a fixed breakpoint only candidates within 0.06 of HOZ + DOGZ
            ' survive.
            For z1 = 1 To 211
                X1 = hp(nom1) - 0.05 * z1
                If (LO(nom1) <= 40) AndAlso LO(nom1) >= 1 Then
                    If HOZ(nom1) >= 0.1 Then
                        If Abs(HOZ(nom1) + DOGZ(nom1) - X1) > 0.06 Then Continue For
                    End If
                End If
                For z2 = 0 To 211
                    X2 = hp(nompr) - 0.05 * z2
                    If (LO(nompr) <= 40) AndAlso LO(nompr) >= 1 Then
                        If HOZ(nompr) >= 0.1 Then
                            If Abs(HOZ(nompr) + DOGZ(nompr) - X2) > 0.06 Then Continue For
                        End If
                    End If
                    pya = (X2 - X1) / sumDL
                    ' Slopes flatter than eps are skipped, whichever way they fall.
                    If Abs(pya) < eps Then Continue For
                    k = 0
                    po2 = 0.0#
                    z = X1
                    'нахождения минимума и проверка ограничений
                    For i1 = nom1 + 1 To nompr
                        k = k + DLZ(i1 - 1)
                        zNext = z + DLZ(i1 - 1) * pya
                        'Проверка
                        If (po1(i1) < zNext) Then
                        ElseIf (hm(i1) < zNext) Then
                            ' The pair is rejected when an intermediate point lies inside its
                            ' band, above hm but not above po1.
                            GoTo NextZ2
                        End If
                        ' Adds the segment length times the sum of both end gaps between hz and
                        ' the line, which is twice the trapezoid area between them. A lower line
                        ' therefore costs more.
                        po2 = po2 + DLZ(i1 - 1) * (hz(i1 - 1) + hz(i1) - z - zNext)
                        z = zNext
                    Next i1
                    ' pa(z1) is the best cost of reaching this start candidate; on the first
                    ' segment it is zero for every candidate, so any start is free.
                    pak = pa(z1) + po2
                    If (pak > pa1(z2)) Then
                        Continue For
                    Else
                        pa1(z2) = pak
                        ' kol remembers the best start candidate for this segment and end
                        ' candidate, for the backtracking below.
                        kol(t, z2) = z1
                    End If
NextZ2:
                Next z2
            Next z1
            ' The end costs become the start costs of the next segment, which shares this
            ' breakpoint.
            For i = 1 To 211
                pa(i) = pa1(i)
                pa1(i) = 1.0E+20 + i * 1.0E+18
            Next i
        Next t
        rsh1 = 0
        sc = 1.0E+25
        ' Picks the cheapest final candidate; on a tie the later index wins, because equal costs
        ' are not skipped.
        For i = 1 To 211
            If sc < pa(i) Then Continue For
            sc = pa(i)
            rsh1 = i
        Next i
        For t = j To 1 Step -1
            nom1 = nomd(t)
            nompr = n0(t)
            If NOM_RAC <> "" AndAlso nompr = NOM_RAC Then Exit For
            'ОТМЕТКИ В ОПОРНЫХ ТОЧКАХ
            OKTZ(nompr) = hp(nompr) - 0.05 * rsh1
            ' Backtracking: the end elevation comes from the current candidate and the start from
            ' kol, and that start index becomes the previous segment's end candidate.
            OKTZ(nom1) = hp(nom1) - 0.05 * kol(t, rsh1)
            rsh1 = kol(t, rsh1)
            suma = 0
            For i = nom1 To nompr - 1
                suma = suma + DLZ(i)
            Next i
            ' The slope is stored on the start point and on every interior point, and interior
            ' elevations are stepped along from the start.
            uklp = (OKTZ(nompr) - OKTZ(nom1)) / suma
            YKKL(nom1) = uklp

            ' A Cka_TrybZ above 0.01 overrides the start elevation with h + Cka_TrybZ, but the
            ' slope is not recalculated.
            If Cka_TrybZ(nom1) > 0.01 Then
                OKTZ(nom1) = Cka_TrybZ(nom1) + h(nom1)
            End If
            If Cka_TrybZ(nom1) > 0.01 Then
                OKTZ(nom1) = Cka_TrybZ(nom1) + h(nom1)
            End If
            For i = nom1 + 1 To nompr - 1
                YKKL(i) = uklp
                OKTZ(i) = OKTZ(i - 1) + DLZ(i - 1) * uklp
                If LO(i) <= 40 Then
                    If Cka_TrybZ(i) > 0.01 Then
                        OKTZ(i) = Cka_TrybZ(i) + h(i)
                    End If
                End If
            Next i
        Next t
    End Sub
    ''' <summary>
    ''' Builds chainage DP and segment lengths dl for points 1..Nz; k4 is replaced by Nz. Points are
    ''' handled in groups that end at the first point with PD above 0.001. A point with positive AD
    ''' sits AD beyond its predecessor, one with AD near zero takes the running PD total aa, and one
    ''' with negative AD sits back from its successor. For example, with AD(2) = 4 and PD(3) = 10,
    ''' DP(2) = 4 and DP(3) = 10.
    ''' </summary>
    Public Sub DLA(ByVal k4 As Object, ByVal dl As Object, ByVal AD As Object, ByVal PD As Object, ByVal DP As Object, ByVal nt As Object)
        Dim A1, ss, ss1
        Dim vv As Integer, v1 As Integer, N1 As Integer, II As Integer, D1 As Integer
        Dim i As Integer, v2 As Integer, v3 As Integer
        k4 = Nz
        aa = 0
        DP(1) = 0
        N1 = 1
        II = 2
        For i = II To k4
            If i >= N1 Then
                For vv = II To k4
                    If PD(vv) > 0.001 Then Exit For
                Next vv
                D1 = vv
                A = 0
                ss = 0
                ss1 = 0
                For v1 = II To D1
                    A = A + PD(v1)
                    If AD(v1) > 0 Then
                        ss = ss + AD(v1)
                    Else
                        ss1 = ss1 - AD(v1)
                    End If
                Next v1
                A1 = ss1 + ss
                For v1 = II To D1
                    If AD(v1) < 0.01 Then
                    Else
                        DP(v1) = DP(v1 - 1) + AD(v1)
                        Continue For
                    End If
                    If AD(v1) < -0.01 Then Continue For
                    aa = aa + PD(v1)
                    DP(v1) = aa
                Next v1
                For v3 = II To D1
                    v2 = D1 + II - 1 - v3
                    If AD(v2) <= -0.01 Then DP(v2) = DP(v2 + 1) + AD(v2)
                Next v3
                For v1 = II To D1
                    ' Each length is the chainage difference to the next point and is stored on
                    ' the earlier point.
                    dl(v1 - 1) = DP(v1) - DP(v1 - 1)
                Next v1
                N1 = D1 + 1
                II = N1
            End If
        Next i
        ' The last point has no following segment, so dl(Nz) is zero; a near-zero dl(Nz-1) falls
        ' back to AD + PD of the last point.
        If dl(k4 - 1) < 0.001 Then dl(k4 - 1) = AD(k4) + PD(k4)
        dl(k4) = 0
    End Sub

    ''' <summary>
    ''' Chooses by the first letter of Names: K adds the full Diam, B and G add half, T returns otn
    ''' unchanged, and any other letter gives 0.
    ''' </summary>
    Function OсьТрубы(ii, otn) As Double
        If Mid(Names, 1, 1) = "K" Then OсьТрубы = OсьТрубыK(ii, otn)
        If Mid(Names, 1, 1) = "B" Then OсьТрубы = OсьТрубыBG(ii, otn)
        If Mid(Names, 1, 1) = "T" Then OсьТрубы = otn
        If Mid(Names, 1, 1) = "G" Then OсьТрубы = OсьТрубыBG(ii, otn)
    End Function
    ''' <summary>
    ''' Diam is DLOK column 1 of the Nse row: the first point uses its own row, the last point uses
    ''' the previous one, and other points take the larger of the two. A non-positive otn leaves the
    ''' result at 0. For example, otn = 100 and Diam = 0.3 give 100.15 here and 100.3 in OсьТрубыK.
    ''' </summary>
    Function OсьТрубыBG(Itr, otn) As Double
        If Itr = 0 Then Itr = 1
        If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)
        If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)
        If (Itr <> 1 And Itr <> Nz) Then
            Diam = DLOK(Nse(Itr), 1)
            If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then Diam = DLOK(Nse(Itr - 1), 1)
        End If
        If otn > 0 Then OсьТрубыBG = otn + Diam * 0.5
    End Function
    Function OсьТрубыK(Itr, otn) As Double
        If Itr = 0 Then Itr = 1
        If Itr = 1 Then Diam = DLOK(Nse(Itr), 1)
        If Itr = Nz Then Diam = DLOK(Nse(Itr - 1), 1)
        If (Itr <> 1 And Itr <> Nz) Then
            Diam = DLOK(Nse(Itr), 1)
            If DLOK(Nse(Itr), 1) < DLOK(Nse(Itr - 1), 1) Then Diam = DLOK(Nse(Itr - 1), 1)
        End If
        If otn > 0 Then OсьТрубыK = otn + Diam
    End Function
    ''' <summary>
    ''' Adds DLOK columns 5 and 3 of the point's own Nse row, with no check on otn.
    ''' </summary>
    Function OсьТрубыT(Itr, otn) As Double
        If Itr = 0 Then Itr = 1
        If Itr = 0 Then Itr = 1
        OсьТрубыT = otn + DLOK(Nse(Itr), 5) + DLOK(Nse(Itr), 3)
    End Function
    ''' <summary>
    ''' Measures each segment from KoordXc/KoordYc to KoordX/KoordY, groups the lengths up to each
    ''' point coded below 40, derives dl through DLA, and then rebuilds PAB from dl.
    ''' </summary>
    Sub ОпредПривязок()
        Dim oko(211) As Double, r1ль As Double, rt As Double
        Dim z As Integer, gy As Integer, r As Integer, S As Double
        S = 0.0#
        'дуги
        For z = 2 To Nz
            oko(z) = ADL(z)
            DLYS(z) = 0.0#
            ADL(z) = 0.0#
            r1ль = KoordX(z) - KoordXc(z)
            rt = KoordY(z) - KoordYc(z)

            ADL(z) = Math.Sqrt(r1ль ^ 2 + rt ^ 2)
            S = S + ADL(z)
            ' A point coded below 40 closes a group: it carries the group's total length in DLYS
            ' and zero in ADL.
            If No(z) < 40 Then
                ADL(z) = 0.0#
                DLYS(z) = S
                S = 0.0#
            End If
        Next z
        Call DLA(Nz, dl, ADL, DLYS, PAB, nt)
        'привязки по оси
        For r = 1 To 211
            PAB(r) = 0.0#
        Next r
        PAB(1) = 0.0#
        ' PAB is rebuilt from dl, replacing what DLA wrote into it.
        For gy = 2 To Nz
            PAB(gy) = PAB(gy - 1) + dl(gy - 1)
            ' Zero-length segments get an extra 5 / AX of chainage, so break points keep
            ' distinct positions.
            If dl(gy - 1) < 0.01 Then PAB(gy) = PAB(gy) + 5.0# / AX
        Next gy
    End Sub
    ''' <summary>
    ''' Returns the largest nonzero value in rr(N1..N2), or -211 if there is none, because zeros
    ''' count as empty.
    ''' </summary>
    Function Maximum(ByVal rr, ByVal N1, ByVal N2)
        Dim i As Integer
        Dim Max As Double
        Max = -211
        For i = N1 To N2
            If rr(i) = 0 Then Continue For
            If rr(i) > Max Then Max = rr(i)
        Next
        Maximum = Max
    End Function
    ''' <summary>
    ''' Returns the smallest nonzero value in rr(N1..N2), or 111111 if there is none.
    ''' </summary>
    Function Minimum(ByVal rr, ByVal N1, ByVal N2)
        Dim i As Integer
        Dim Min As Double
        Min = 111111
        For i = N1 To N2
            If rr(i) = 0 Then Continue For
            If rr(i) < Min Then Min = rr(i)
        Next
        Minimum = Min
    End Function
End Module
