' Draws the per-point rows of profile tables into ThisDrawing's model space and sizes partially
' filled circular pipes from their flow. Each table routine first inserts a header block, from a
' path built out of Nastr settings, at tw1. It then walks points NaCris to Konris, setting njc and
' tw1(0) = PAB(njc)*10 so that LinePazm, ZapOtmet and the other helpers write each column at the
' given vertical offsets. RACKA searches for the fill ratio whose computed flow matches a target,
' and RAC evaluates a fixed 0.95 fill. Rasxod reads the module-level njc and tw1 and prints q, H/d
' and V from RACKA's results.
Partial Module ris
    Public z_h
    Public Pik_nom_tek(10000) As String
    Public Pik_Val_tek(10000) As String
    Public Z_HAT
    Public z_НизТрубыG
    Public kotlo

    Public POT1
    Public POl1
    Public cyrcle


    Sub ZapTabBK_2фффффффф(ByVal Razph)
        Dim jj%
        Razph = 120
        ' The header block's x comes from point Nz scaled by 10, the same scale the loop uses for
        ' every point's column.
        Massivy.tw1(0) = PAB(Nz) * 10
        Massivy.tw1(1) = Верх_Табл
        Massivy.tw1(2) = 0
        Pas_t = 0
        Dli_t = 0
        Stroka = Nastr.Disk + "\san\BAS\" + Nastr.ru + "\BK_2_MIP.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1#, 1#, 1#, 0#, 1, 1, 1, 1)
        For jj = NaCris To Konris
            njc = jj
            tw1(0) = PAB(njc) * 10
            LinePazm(0)
            LinePazm(-5)

            ' h is written only when it differs from HAT by more than 0.01, so a row where they
            ' match shows only the HAT figure at -35.
            If Math.Abs(h(njc) - HAT(njc)) > 0.01 Then
                ZapOtmet(h(njc), -20, 20, Cka_H(njc), ox22)
                qText.Color = Color_gen
            End If
            LinePazm(-20)
            ZapOtmet(HAT(njc), -35, 20, Cka_H(njc), ox22)
            qText.Color = Color_gen
            LinePazm(-35)
            ZapOtmet(dl(njc), -45, 20, Cka_H(njc), ox22)
            LinePazm(-45)
            LinePazm(-50)


            If Math.Abs(h(njc) - HAT(njc)) > 0.01 Then
                ' tw1(2) is 1 only while the pipe-bottom elevation at -65 is written, and is reset
                ' right after for the rest of the row.
                tw1(2) = 1
                ZapOtmet(НизТрубыK(njc), -65, 20, Cka_H(njc), ox22)
                qText.Color = Color_gen
            End If
            tw1(2) = 0
            LinePazm(-65)
            ZapOtmet(HAT(njc) - НизТрубыK(njc), -75, 20, Cka_H(njc), ox22)
            qText.Color = Color_gen
            LinePazm(-75)
            ZapOtmet(НизТрубыK(njc), -90, 20, Cka_H(njc), ox22)
            LinePazm(-90)


            ' Sections numbered below 2 or above 3000, and point Nz itself, get no L/D/i or
            ' q/H/d/V text; control jumps to k1, where the lines shared by all rows continue.
            If No(njc) < 2 Then GoTo k1
            If No(njc) > 3000 Then GoTo k1
            If njc = Nz Then GoTo k1
            tw2(0) = tw1(0)
            tw2(1) = -93
            Stroka = "L=" & String.Format("{0:n1}", dl(njc))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            tw2(1) = -96
            ' D is the first DLOK value for the section's entry Nse(njc), multiplied by 1000 and
            ' truncated by Int.
            Stroka = ("D=") & Int(DLOK(Nse(njc), 1) * 1000)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            tw2(1) = -99.5
            Stroka = "i=" & String.Format("{0:n3}", Ykl(njc))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            tw2(1) = 0

            LinePazm(-100)
            ' These rows print H/d and V from these fixed locals and q as 5*njc, rather than from
            ' RACKA as Rasxod does.
            Dim H_D = 0
            Dim V = 1

            tw2(1) = -103
            Stroka = "q=" & Str(5 * njc)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            tw2(1) = -106.5
            Stroka = "H/d=" & String.Format("{0:n2}", H_D)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            tw2(1) = -109.5
            Stroka = "V=" & String.Format("{0:n2}", V)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
            tw2(1) = 0


k1:
            LinePazm(-100)

            LinePazm(-110)
            LinePazm(-120)
            LinePazm(-125)


            ZapRassto(-135, 20)
            LinePazm(-135)

            ZapPlanOTR(-155)
            ZapUgol(-155)
            ZapPlan(-155)

            ZapNomToch(-165, 20)
        Next jj
        Подпись_Футляра(-5, -155)
        Подпись_трубы(-5, 117.3)
        ZaMyk(-145)

    End Sub

    ''' <summary>
    ''' Prints three lines at 3, 6.5 and 9.5 units below Y_lin, 20 units right of tw1(0), for the
    ''' current section njc.
    ''' </summary>
    Sub Rasxod(ByRef Y_lin As Double)
        Dim h_d, v, PSI, q

        If No(njc) < 2 Then Exit Sub
        If No(njc) > 3000 Then Exit Sub
        If njc = Nz Then Exit Sub
        tw2(0) = tw1(0) + 20
        h_d = 1
        v = 1
        ' A flow below 0.001 exits before RACKA, which divides by GO.
        If G(njc) < 0.001 Then Exit Sub
        PSI = DLOK(Nse(njc), 1)

        ' q and PSI are passed ByVal, so q=1 selects AA(1) when the diameter is under 0.01, and
        ' RACKA's write to DWY does not come back here.
        q = 1


        RACKA(DLOK(Nse(njc), 1), Ykl(njc), G(njc), h_d, v, PSI, q)


        tw2(1) = Y_lin - 3
        Stroka = "q=" & Str(G(njc))
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
        tw2(1) = Y_lin - 6.5
        Stroka = "H/d=" & String.Format("{0:n2}", h_d)
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
        tw2(1) = Y_lin - 9.5
        Stroka = "V=" & String.Format("{0:n2}", v)
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
    End Sub

    ''' <summary>
    ''' Finds the fill ratio ha of a circular section of diameter DBX and slope YY at which the
    ''' computed flow Q equals GO, using a step search whose step lh halves and reverses. It returns
    ''' ha, and v = Q/area*0.001.
    ''' </summary>
    Sub RACKA(ByVal DBX, ByVal YY, ByVal GO, ByRef ha, ByRef v, ByVal DWY, ByVal IPRI)
        Dim DH As Object = 0, DBXA As Double, lh
        Dim x1, x2, RKS

        Dim kpi As Integer

        Dim AA(30) As Single

        AA(1) = 0.2
        AA(2) = 0.25
        AA(3) = 0.3
        AA(4) = 0.35
        AA(5) = 0.4
        AA(6) = 0.5
        AA(7) = 0.6
        AA(8) = 0.8
        AA(9) = 1
        AA(10) = 1.2
        AA(11) = 1.4
        AA(12) = 1.6
        AA(13) = 2
        AA(14) = 2.4
        AA(15) = 2.8
        AA(16) = 3.2
        AA(17) = 3.6
        AA(18) = 4
        AA(19) = 4.2
        AA(20) = 4.6
        AA(21) = 5
        AA(22) = 5.2
        AA(23) = 5.6
        AA(24) = 6
        AA(25) = 7
        AA(26) = 8
        AA(27) = 9
        AA(28) = 10
        AA(29) = 11
        AA(30) = 12

        x1 = 0
        DBXA = DBX

        ' A diameter below 0.01 is replaced by AA(IPRI); at exactly 0.01 neither test fires, so
        ' DBXA stays 0.01.
        If DBXA > 0.01 Then x1 = 1
        If DBXA < 0.01 Then x1 = 0
        If DBXA < 0.01 Then DBXA = AA(IPRI)

        kpi = 0

        Dim ABSYY = Math.Abs(YY)
        ha = 0.75
        lh = 0.2


        ' GoTo m2 jumps back inside the same pass, so the first pass may run up to 40 evaluations.
        ' Later passes each add one more step, or repeat the m3 exit once the step or the error is
        ' tiny.
        For i As Integer = 1 To 29
m2:

            ' Segment geometry: AK is the half central angle of the wetted part, PSI the wetted
            ' perimeter, VU the area divided by PSI, and Lu the area. For ha=0.5, mu=0 gives
            ' AK=pi/2, PSI=D*pi/2, VU=D/4 and Lu=pi*D^2/8, half the circle.
            Dim mu = 1 - (ha * 2)
            Dim AK As Object = Atan2(((1 - (mu * mu)) ^ 0.5), mu)
            If AK < 0.001 Then AK = 0.001
            Dim PSI = DBXA * AK
            Dim VU = DBXA * 0.25 * (1 - (Math.Sin(AK * 2) / AK) * 0.5)
            Dim Lu = VU * PSI
            Dim Q = Lu * VU ^ (0.666 - (0.014 * VU ^ 0.5)) * ABSYY ^ 0.5 * 71400
            kpi = kpi + 1
            ' The first evaluation only records the error DH, halves lh to 0.1 and moves ha from
            ' 0.75 to 0.85.
            If kpi > 1 Then GoTo m1
            RKS = ha
            lh = lh * 0.5
            DH = Q - GO
            ha = ha + lh
            GoTo m2

m1:         x2 = Q - GO
            Dim f = Q / GO

            If Math.Abs(lh) < 0.0005 Then GoTo m3
            If Math.Abs(x2) < 0.0005 Then GoTo m3
            ' When the error changes sign between steps the target has been crossed, so the step
            ' is halved and reversed. When it keeps its sign but grows, it is reversed as well.
            If ((x2 * DH) > 0) Then
            Else
                lh = -lh * 0.5
                GoTo ppp
            End If

            If Math.Abs(x2) < Math.Abs(DH) Then

            Else
                lh = -lh * 0.5

            End If

ppp:        RKS = ha
            DH = x2
            ha = ha + lh
            ' Reaching 0.95 restarts the search at half fill. The clamp below keeps mu under 1, so
            ' the square root stays real.
            If ha >= 0.95 Then
                IPRI = IPRI + 1
                ha = 0.5
            End If
            If ha < 0.001 Then ha = 0.001
            If kpi < 40 Then GoTo m2
            If Lu < 0.001 Then Lu = 0.001

m3:
            ' Reached either by convergence (step or error under 0.0005) or after 40 evaluations,
            ' with Lu floored at 0.001 on the latter path.
            v = Q / Lu * 0.001
        Next i

        DWY = DBXA

    End Sub

    ''' <summary>
    ''' Evaluates the same geometry and flow expression as RACKA at a fixed fill of 0.95, giving
    ''' flow QP and velocity v. Here lh holds the cosine term, not a step.
    ''' </summary>
    Sub RAC(ByVal D, ByVal YY, ByRef QP, ByRef v)
        Dim ha, lh, AK, PSI, VU, LU
        Dim ABSYY = Math.Abs(YY)
        ha = 0.95
        lh = 1 - (ha * 2)
        AK = Atan2(Math.Sqrt(1 - (lh * lh)), lh)

        If AK < 0.001 Then AK = 0.001
        PSI = D * AK
        VU = D * 0.25 * (1 - (Math.Sin(AK * 2) / AK) * 0.5)
        LU = VU * PSI
        QP = LU * VU ^ (0.666 - (0.014 * Math.Sqrt(VU))) * Math.Sqrt(ABSYY) * 71400
        v = QP / LU * 0.001

    End Sub

    ''' <summary>
    ''' For dx&lt;0 it adds pi, so results lie in (-pi/2, 3pi/2]. dx=0 with dy=0 returns the Single
    ''' default 0. RACKA always passes dy&gt;=0, so it gets 0..pi.
    ''' </summary>
    Function Atan2(ByVal dy, ByVal dx) As Single
        If dx > 0 Then Atan2 = Math.Atan(dy / dx)
        If dx < 0 Then Atan2 = Math.PI + Math.Atan(dy / dx)
        If (dx = 0) And (dy > 0) Then Atan2 = Math.PI / 2
        If (dx = 0) And (dy < 0) Then Atan2 = -Math.PI / 2
    End Function

    Public Sub ZapTabW_1(ByVal Razph)
        Dim jj%
        Razph = 100
        Massivy.tw1(0) = -5
        Massivy.tw1(1) = Верх_Табл
        Massivy.tw1(2) = 0
        Pas_t = 0
        Dli_t = 0
        Stroka = Nastr.Disk + "\san\BAS\" + Nastr.ru + "\Wc1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1#, 1#, 1#, 0#, 1, 1, 1, 1)
        For jj = NaCris To Konris
            njc = jj
            LinePazm(0)
            tw1(0) = PAB(njc) * 10
            ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox21)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox23)
            LinePazm(-30)
            ZapOtmet(ВерхТрубыB(njc), -45, 20, 0, ox21)
            LinePazm(-45)
            ZapOtmet(НизТрубыB(njc), -60, 20, 0, ox21)
            LinePazm(-60)
            ' Only points numbered below 2000 get the h-1.5 value at -75 and the two well blocks
            ' below.
            If No(njc) < 2000 Then ZapOtmet(h(njc) - 1.5, -75, 20, Cka_H(njc), ox21)
            LinePazm(-75)


            ZapRassto(-85, 20)


            LinePazm(-85)

            LinePazm(-95)
            LinePazm(-105)
            LinePazm(-115)
            LinePazm(-124)
            LinePazm(-125)

            LinePazm(-126)

            ZapUgol(-135)
            ZapPlan(-135)
            If No(njc) < 2000 Then
                Massivy.tw1(1) = -125
                Stroka = Nastr.Disk + "\san\BAS\блоки\KolodWpl.dwg"
                ' Both blocks are scaled in x by AX*5. The second is placed at (h+dkah)*10, the
                ' point's height on the drawing's vertical scale.
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1# * AX * 5, 1, 1, 0, 1, 1, 1, 1)
                Massivy.tw1(1) = (h(jj) + dkah) * 10
                Stroka = Nastr.Disk + "\san\BAS\блоки\KolodW.dwg"
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1# * AX * 5, 1, 1, 0, 1, 1, 1, 1)
            End If
            LinePazm(-135)
        Next jj
        Подпись_трубы(-5, 90.3)
        ZaMyk(-80)
    End Sub
    Public Sub ZapTabBK_1(ByVal Razph)
        Dim jj%
        Razph = 100
        Massivy.tw1(0) = -5
        Massivy.tw1(1) = Верх_Табл
        Massivy.tw1(2) = 0
        Pas_t = 0
        Dli_t = 0

        Stroka = Nastr.Disk + "\san\BAS\" + Nastr.ru + "\BK_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1#, 1#, 1#, 0#, 1, 1, 1, 1)

        For jj = NaCris To Konris
            njc = jj
            LinePazm(0)
            tw1(0) = PAB(njc) * 10

            ' The first character of Nastr.Names selects the B or K pipe-bottom array; any other
            ' letter leaves -15 empty.
            If Mid(Nastr.Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(Nastr.Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)

            ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox21)


            ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)

            LinePazm(-30)


            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox23)

            If NOMKOL(njc) <> " " Then ZapNomToch(-100, 20)
            ZapDlina(-80, 10)
            ZapRassto(-90, 20)


            ' The last point skips the separator lines from -60 to -100, so the table ends at the
            ' final column.
            If njc = Konris Then GoTo m2
            LinePazm(-60)
            LinePazm(-70)
            LinePazm(-80)
            LinePazm(-90)
            LinePazm(-100)
m2:     Next jj

        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)

    End Sub

End Module
