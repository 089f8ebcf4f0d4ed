' Draws profile tables under a longitudinal profile in the active ZWCAD drawing and computes flow
' in partly filled circular pipes for their labels. Each table routine inserts a template drawing
' as a block at tw1, then walks points NaCris to Konris, setting njc and tw1(0) = PAB(njc)*10
' before calling the row writers at fixed negative y offsets, and ends with captions and ZaMyk.
' RACKA and RAC share one set of circular-section formulas: RACKA searches for the fill depth that
' carries a given flow, and Rasxod prints that result. Option Compare Text makes the string tests
' below case-insensitive.
Option Compare Text
Imports ZWCAD
Imports System.Math

Namespace Z_Vyxod
Partial Module ris
    ''' <summary>
    ''' Index range 0 to 10000, so each array holds 10001 entries.
    ''' </summary>
    Public Pik_nom_tek(10000) As String
    Public Pik_Val_tek(10000) As String

    Public z_h, Z_HAT, z_НизТрубыG As Object, kotlo, POT1, POl1 As Object
    Public cyrcle As ZCadCircle
    ''' <summary>
    ''' Re-reads the active document from the document manager on every access, so it follows
    ''' whichever drawing is active at that moment.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As ZcadDocument
        Get
            ThisDrawing = EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument


        End Get
    End Property

    Public Sub ZapTabBK_2фффффффф(ByVal Razph)
        'ЗАПИСЬ ТАБЛИЦЫ профиля
        Razph = 120
        ' The table origin is placed at the x of point Nz, using the same times-10 scale as the
        ' per-point columns.
        tw1(0) = PAB(Nz) * 10
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\BK_2_MIP.dwg"

        ' The arguments are the insertion point, the file path, scales of 1, rotation 0, and one
        ' row and one column, so this inserts a single copy of the template.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For a As Integer = NaCris To Konris
            njc = a
            tw1(0) = PAB(njc) * 10

            LinePazm(0)
            LinePazm(-5)

            Color_GEN.SetRGB(255, 0, 0)
            ' Ground level h is written in red only when it differs from the design level HAT by
            ' more than 0.01. For example, 101.23 against 101.20 differs by 0.03, so it is
            ' written.
            If Abs(h(njc) - HAT(njc)) > 0.01 Then
                ZapOtmet(h(njc), -20, 20, Cka_H(njc), ox22)
                ' The colour is assigned to Text after the ZapOtmet call.
                Text.TrueColor = Color_GEN
            End If
            LinePazm(-20)
            Color_GEN.SetRGB(0, 0, 255)
            ZapOtmet(HAT(njc), -35, 20, Cka_H(njc), ox22)
            Text.TrueColor = Color_GEN
            LinePazm(-35)
            ZapOtmet(dl(njc), -45, 20, Cka_H(njc), ox22)
            LinePazm(-45)

            LinePazm(-50)

            If Abs(h(njc) - HAT(njc)) > 0.01 Then
                ' The z of tw1 is 1 only while this bottom-of-pipe value is written, and it is
                ' reset to 0 right after.
                tw1(2) = 1
                ZapOtmet(НизТрубыK(njc), -65, 20, Cka_H(njc), ox22)
                Color_GEN.SetRGB(255, 0, 0)
                Text.TrueColor = Color_GEN
            End If
            tw1(2) = 0
            LinePazm(-65)

            ' Depth is design level minus pipe bottom. For example, 101.20 − 99.40 gives 1.80.
            ZapOtmet(HAT(njc) - НизТрубыK(njc), -75, 20, Cka_H(njc), ox22)
            Color_GEN.SetRGB(0, 0, 255)
            Text.TrueColor = Color_GEN
            LinePazm(-75)

            ZapOtmet(НизТрубыK(njc), -90, 20, Cka_H(njc), ox22)
            LinePazm(-90)

            ' Points with No below 2 or above 3000, and the last point Nz, jump to label 5 and get
            ' no L/D/i/q text block. The rows from label 5 on are drawn for every point.
            If No(njc) < 2 Then GoTo 5
            If No(njc) > 3000 Then GoTo 5
            If njc = Nz Then GoTo 5

            tw2(0) = tw1(0)
            tw2(1) = -93
            Stroka = "L=" & String.Format("{0:n1}", dl(njc))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

            tw2(1) = -96
            ' The diameter is taken from column 1 of DLOK and written in thousandths, truncated.
            ' For example, 0.2 is written as D=200.
            Stroka = "D=" & Int(DLOK(Nse(njc), 1) * 1000)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

            tw2(1) = -99.5
            Stroka = "i=" & String.Format("{0:n3}", Ykl(njc))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

            tw2(1) = 0
            LinePazm(-100)

            Dim ddd As Object = (0)
            Dim eee As Object = (1)


            tw2(1) = -103
            Stroka = "q=" & Str(5 * njc)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

            tw2(1) = -106.5
            Stroka = "H/d=" & String.Format("{0:n2}", (ddd))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

            tw2(1) = -109.5
            Stroka = "V=" & String.Format("{0:n2}", (eee))
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

            tw2(1) = 0

5:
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


        Next

        Подпись_Футляра(-5, -155)
        Подпись_трубы(-5, 117.3)

        ZaMyk(-145)
    End Sub
    ''' <summary>
    ''' Reads njc and tw1(0), so it must run after these are set for the current point. Text goes 20
    ''' units right of that x, at 3, 6.5 and 9.5 below Y_lin.
    ''' </summary>
    Public Sub Rasxod(ByRef Y_lin As Double)
        'Расчет расхода и вывод в таблицу

        If No(njc) < 2 Then Exit Sub
        If No(njc) > 3000 Then Exit Sub
        If njc = Nz Then Exit Sub

        tw2(0) = tw1(0) + 20
        Dim VVV As Object = 1
        Dim hdd As Object = 1 'глубина потока в долях диаметра
        Dim Rezzz, HHHH As Object
        ' Flows below 0.001 are not labelled, which also keeps RACKA from dividing by a zero flow.
        If G(njc) < 0.001 Then Exit Sub
        Rezzz = DLOK(Nse(njc), 1)
        HHHH = 1
        ' Rezzz and HHHH fill the ByVal DWY and IPRI parameters, so RACKA's changes to them do not
        ' come back. Only hdd and VVV are returned.
        RACKA(DLOK(Nse(njc), 1), Ykl(njc), G(njc), hdd, VVV, Rezzz, HHHH)
        tw2(1) = Y_lin - 3
        Stroka = "q=" & Str(G(njc))
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
        tw2(1) = Y_lin - 6.5
        Stroka = "H/d=" & String.Format("{0:n2}", (hdd))
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
        tw2(1) = Y_lin - 9.5
        Stroka = "V=" & String.Format("{0:n2}", (VVV))
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
    End Sub
    ''' <summary>
    ''' Finds the fill ratio ha (depth over diameter) whose computed flow Num matches GO, starting
    ''' at 0.75 with step 0.2. It returns ha and the velocity v.
    ''' </summary>
    Public Sub RACKA(ByVal DBX, ByVal YY, ByVal GO, ByRef ha, ByRef v, ByVal DWY, ByVal IPRI)
        Dim Krit As Object = (0)
        Dim Fpar As Object
        Dim DLOE(30) As Single
        DLOE(1) = 0.2
        DLOE(2) = 0.25
        DLOE(3) = 0.3
        DLOE(4) = 0.35
        DLOE(5) = 0.4
        DLOE(6) = 0.5
        DLOE(7) = 0.6
        DLOE(8) = 0.8
        DLOE(9) = 1.0
        DLOE(10) = 1.2
        DLOE(11) = 1.4
        DLOE(12) = 1.6
        DLOE(13) = 2.0
        DLOE(14) = 2.4
        DLOE(15) = 2.8
        DLOE(16) = 3.2
        DLOE(17) = 3.6
        DLOE(18) = 4.0
        DLOE(19) = 4.2
        DLOE(20) = 4.6
        DLOE(21) = 5.0
        DLOE(22) = 5.2
        DLOE(23) = 5.6
        DLOE(24) = 6.0
        DLOE(25) = 7.0
        DLOE(26) = 8.0
        DLOE(27) = 9.0
        DLOE(28) = 10.0
        DLOE(29) = 11.0
        DLOE(30) = 12.0

        Dim okrug As Object = (0)
        Dim c1 As Double
        c1 = DBX
        ' A diameter below 0.01 is replaced by entry IPRI of the DLOE list.
        If c1 > 0.01 Then okrug = (1)
        If c1 < 0.01 Then okrug = (0)
        If c1 < 0.01 Then c1 = DLOE(IPRI)
        Dim Ikol As Integer = 0
        Fpar = Abs(YY)
        Dim dha, xxx, HAA, Ara21, Zz3, Den, Num, Kritik, dj, jj As Object
        ha = 0.75
        dha = 0.2

        For i As Integer = 1 To 29
1:
            'Сухонин стр.19 формула 2.9
            xxx = 1 - ha * 2
            ' With xxx = 1 − 2·ha, HAA is the half-angle of the wetted arc. For ha = 0.75, xxx =
            ' −0.5, and the dx<0 branch gives Pi0 plus atan(−1.732). The 0.001 floor keeps the
            ' later division by HAA finite.
            HAA = Atan2((1 - xxx * xxx) ^ 0.5, xxx)
            If HAA < 0.001 Then HAA = 0.001
            'величина смоченного периметра
            Ara21 = c1 * HAA
            'величина сухонина стр 20 ф-4
            Zz3 = c1 * 0.25 * (1 - Sin(HAA * 2) / HAA * 0.5)
            'площадь живого сечения формула1.11
            Den = Zz3 * Ara21
            ' Flow is area × R^(0.666 − 0.014·√R) × √slope × 71400, where Zz3 is area over wetted
            ' perimeter.
            Num = Den * Zz3 ^ (0.666 - 0.014 * Zz3 ^ 0.5) * Fpar ^ 0.5 * 71400.0
            Ikol = (Ikol + 1)
            ' The first pass only records the sign and size of the error in Krit, halves the step
            ' to 0.1 and moves ha to 0.85. Every later pass branches to 22.
            If Ikol > 1 Then GoTo 22
            Kritik = ha
            dha = dha * 0.5
            'смена знака в разных точках
            Krit = (Num - GO)
            ha = (ha + dha)
            GoTo 1
22:
            dj = Num - GO
            jj = Num / GO
            ' The search stops once the step or the flow error falls below 0.0005.
            If (Abs(dha) < 0.0005) Then GoTo 9
            If (Abs(dj) < 0.0005) Then GoTo 9
            '-если знак не сменился
            If (dj * Krit) > 0 Then GoTo 12
            dha = (-dha) * 0.5
            GoTo 13
12:
            '....если абс.знач.разн Num-GO больше чем Krit то делаем шаг величиной dha
            ' в обратном направлении
            If Abs(dj) < Abs(Krit) Then GoTo 13
            dha = (-dha) * 0.5
13:
            Kritik = ha
            Krit = dj
            '....прибавляем значение шага
            ha = (ha + dha)
            ' A ratio reaching 0.95 increments IPRI and restarts the search from half full.
            If ha < 0.95 Then GoTo 50
            IPRI = IPRI + 1
            ha = (0.5)
50:
            'слишком малое значение глубины корректируем
            If ha < 0.001 Then ha = 0.001
            ' At most 40 evaluations are made before the velocity is taken from the last area and
            ' flow.
            If Ikol < 40 Then GoTo 1
            If Den < 0.001 Then Den = 0.001
9:
            ' The enclosing For loop re-enters the body with ha, dha, Ikol and Krit kept from
            ' before, so each later pass re-checks the current ratio.
            v = ((Num / Den) * 0.001)
        Next i
        DWY = c1
    End Sub
    ''' <summary>
    ''' Uses the same section formulas as RACKA at a fixed fill of 0.95, giving the capacity QP and
    ''' velocity v of a nearly full pipe of diameter D at slope YY.
    ''' </summary>
    Public Sub RAC(ByVal D, ByVal YY, ByRef QP, ByRef v)
        'Расчёт по текущей глубине и диаметру
        Dim Zz3, Zz1, Harak, aaa As Object
        Harak = Abs(YY)
        'М.В. ПАРКУ ЛОТОКИ с.358
        'Хар-ки потока в лотке "почти" полного

        aaa = 0.95
        Dim bbb1, Chaas1, Ara21 As Object
        bbb1 = (1 - aaa * 2)
        Chaas1 = Atan2(Sqrt(1 - bbb1 * bbb1), bbb1)
        If Chaas1 < 0.001 Then Chaas1 = 0.001
        'величина смоченного периметра
        Ara21 = D * Chaas1
        Zz3 = D * 0.25 * (1 - Sin(Chaas1 * 2) / Chaas1 * 0.5)
        'площадь живого сечения
        Zz1 = Zz3 * Ara21
        'расход м3/сек
        QP = (Zz1 * Zz3 ^ (0.666 - 0.014 * Sqrt(Zz3)) * Sqrt(Harak) * 71400.0)
        'скорость в м/сек
        v = ((QP / Zz1) * 0.001)

    End Sub

    ''' <summary>
    ''' Returns the angle of (dx, dy) from the signs of dx and dy. When both are 0 no branch runs,
    ''' and the result is the default 0. The callers pass dy as a square root, so dy is never
    ''' negative there.
    ''' </summary>
    Public Function Atan2(ByVal dy, ByVal dx) As Single
        'таблица  253 страница
        If dx > 0 Then Atan2 = Atan(dy / dx)
        If dx < 0 Then Atan2 = (Pi0 + Atan(dy / dx))
        If dx = 0 And dy > 0 Then Atan2 = (Pi0 / 2)
        If dx = 0 And dy < 0 Then Atan2 = (-Pi0 / 2)
    End Function

    Public Sub ZapTabW_1(ByVal Razph)
        'ЗАПИСЫВАЕМ ТАБЛИЦУ рядом с листом А1
        Razph = 100
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Wc1.dwg"

        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For a As Integer = NaCris To Konris
            njc = a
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
            ' Only points with No below 2000 get the value h − 1.5, for example 120.40 → 118.90,
            ' and the two well blocks below.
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

                tw1(1) = -125
                Stroka = Disk & "\san\BAS\блоки\KolodWpl.dwg"
                ' The well blocks are stretched along x by AX*5. The plan block goes at y = −125,
                ' and the profile block at the ground level plus Profil.dkah, scaled by 10.
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1 * AX * 5, 1, 1, 0, 1, 1, 1, 1)

                tw1(1) = (h(a) + Profil.dkah) * 10
                Stroka = Disk & "\san\BAS\блоки\KolodW.dwg"
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1 * AX * 5, 1, 1, 0, 1, 1, 1, 1)

            End If
            LinePazm(-135)
        Next
        Подпись_трубы(-5, 90.3)

        ZaMyk(-80)
    End Sub
    Public Sub ZapTabBK_1(ByVal Razph)
        'ЗАПИСЬ ТАБЛИЦЫ профиля
        Razph = 100
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\BK_1.dwg"

        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For a As Integer = NaCris To Konris
            njc = a
            LinePazm(0)
            tw1(0) = PAB(njc) * 10

            ' The first letter of Names selects the bottom-of-pipe column. Under Option Compare
            ' Text, "b" or "k" also match.
            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)

            ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox21)
            ' Ground level is written twice at the same row, once with ox21 and once with ox22.
            ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)

            LinePazm(-30)
            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox23)
            If NOMKOL(njc) <> " " Then ZapNomToch(-100, 20)
            ZapDlina(-80, 10)
            ZapRassto(-90, 20)
            ' The last point draws no separator lines for rows −60 to −100.
            If njc = Konris Then
            Else
                LinePazm(-60)
                LinePazm(-70)
                LinePazm(-80)
                LinePazm(-90)
                LinePazm(-100)
            End If

        Next
        Подпись_трубы(-5, 50.3)

        ZaMyk(-80)
    End Sub
End Module
End Namespace
