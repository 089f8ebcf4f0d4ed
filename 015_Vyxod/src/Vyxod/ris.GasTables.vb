' Builds the tables drawn under a longitudinal profile in AutoCAD through COM interop. Each ZapTab
' routine inserts a template drawing from Disk\san\BAS\ru at the table origin (-5, Верх_Табл). It
' then walks points NaCris..Konris, setting the shared njc (current point) and tw1 (insertion
' point, x = PAB*10) before each helper writes a value or separator into a row at a fixed negative
' y-offset. Several routines first run a pass of ZapPlanOTR over every point, then label the
' casing once. After the main loop, most of them set z_h, Z_HAT and z_НизТрубыG and call NomPik,
' so picket labels also get values in those rows.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common

Namespace Vyxod
Partial Module ris

    ''' <summary>
    ''' Row offsets that NomPik hands to ZapOtmet_piket. Callers set them to -15, -30 and -45 just
    ''' before NomPik, the same rows their point loops use for h, HAT and НизТрубыG.
    ''' </summary>
    Public z_h As Object
    Public Z_HAT As Object
    Public z_НизТрубыG As Object

    ''' <summary>
    ''' Labels each picket at Верх_Табл + Y_kor, inserts a marker block above it, and writes h, HAT
    ''' and pipe-bottom values linearly interpolated between the two surrounding profile points.
    ''' </summary>
    Sub NomPik(ByVal Y_kor)
        Dim Ind, Otm
        Dim NP As Integer

        ' Pik_et_Nom is read in order, and the loop stops at the first entry not starting with
        ' "П", so at most 101 pickets are drawn.
        For NP = 0 To 100
            njc = NP
            ' Moves the label 0.25 left of the picket position. A picket at 0 would land at -0.25,
            ' so it is clamped back to 0.
            tw1(0) = Pik_et_Priv(njc) - 0.25
            If tw1(0) = -0.25 Then tw1(0) = 0
            tw1(1) = Верх_Табл + Y_kor + 3
            tw1(2) = 0
            Stroka = Pik_et_Nom(njc)
            If Mid(Pik_et_Nom(njc), 1, 1) <> "П" Then Exit For

            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.4)
            ' Rotates by π/2 radians (90°) about the insertion point so the picket number reads
            ' vertically.
            qText.Rotate(tw1, 1.570796326794895)

            tw1(0) = tw1(0)
            tw1(1) = Верх_Табл + Y_kor + 12
            If tw1(0) = -2 Then tw1(0) = 0

            ' The 1piket block goes at half scale, 9 units above the text's baseline.
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "1piket", 0.5, 0.5, 0.5, 0, 1, 1, 1, 1)

            On Error GoTo 88
            ' Finds the first point Ind (from 2) whose drawing x, PAB*10, lies past the picket. If
            ' none does, the picket gets no values.
            For Ind = 2 To Nz
                If PAB(Ind) * 10 > Pik_et_Priv(njc) Then GoTo 77
            Next Ind
            GoTo 88
77:
            ' Linear interpolation in PAB units, where the picket is divided by 10. Example: PAB 2
            ' and 3, h 10 and 12, picket at 25 → 2.5 → 10 + 2·0.5/1 = 11.
            Otm = h(Ind - 1) + (h(Ind) - h(Ind - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(Ind - 1)) / (PAB(Ind) - PAB(Ind - 1))
            ZapOtmet_piket(Otm, z_h)
            Otm = HAT(Ind - 1) + (HAT(Ind) - HAT(Ind - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(Ind - 1)) / (PAB(Ind) - PAB(Ind - 1))
            ZapOtmet_piket(Otm, Z_HAT)
            Otm = НизТрубыG(Ind - 1) + (НизТрубыG(Ind) - НизТрубыG(Ind - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(Ind - 1)) / (PAB(Ind) - PAB(Ind - 1))
            ' The pipe-bottom series depends on the first letter of Names. "B" uses НизТрубыB, "K"
            ' uses НизТрубыK, and any other letter keeps НизТрубыG.
            If Mid(Names, 1, 1) = "B" Then Otm = НизТрубыB(Ind - 1) + (НизТрубыB(Ind) - НизТрубыB(Ind - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(Ind - 1)) / (PAB(Ind) - PAB(Ind - 1))
            If Mid(Names, 1, 1) = "K" Then Otm = НизТрубыK(Ind - 1) + (НизТрубыK(Ind) - НизТрубыK(Ind - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(Ind - 1)) / (PAB(Ind) - PAB(Ind - 1))
            ZapOtmet_piket(Otm, z_НизТрубыG)
88:
            ' Clears any pending error state before the next picket arms its handler again.
            On Error GoTo -1
        Next NP
99:
    End Sub


    ''' <summary>
    ''' Table with a plan row at -100 and no picket row. The casing label is placed at the last
    ''' point, and the pipe label goes after the loop.
    ''' </summary>
    Sub ZapTabGn_1(ByVal Razph)
        Dim NC As Integer

        Razph = 100


        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        ' Pas_t and Dli_t are zeroed before the loop that calls ZapDlina and ZapRassto.
        Pas_t = 0
        Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\GN_1.dwg"


        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0#, 1.0#, 1.0#, 0#, 1, 1, 1, 1)


        ' Records the table's lower row boundary at the first point's x before any helper runs.
        tw5(0) = PAB(NaCris) * 10  'Нижняя граница строки
        '=========================================== Бровки каналов
        For NC = NaCris To Konris
            njc = NC

            ' x comes from the point's PAB in drawing units, e.g. PAB 3.5 → x 35.
            tw1(0) = PAB(njc) * 10

            LinePazm(0)


            ' Ground level is written only where it differs from HAT by more than 0.1. Otherwise
            ' the HAT value on the next row stands alone.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then _
                ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)

            LinePazm(-15)


            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)

            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)

            ZapDlina(-70, 10)
            ZapRassto(-80, 20)


            ZapPlanOTR(-100)


            If njc = Konris Then Подпись_Футляра(-5, -100)

            ZapPlan(-100)

            If njc <> Konris Then ZapUgol(-100)

            LinePazm(-60)
            LinePazm(-70)
            LinePazm(-80)
            LinePazm(-100)



        Next NC

        Подпись_трубы(-5, 50)


    End Sub


    ''' <summary>
    ''' Same rows as ZapTabGn_1, with the plan row moved to -115 and a picket row at -95. Casing
    ''' rectangles are drawn in their own pass before the row loop.
    ''' </summary>
    Sub ZapTabGn_2P(ByVal Razph)
        Dim NC As Integer

        Razph = 115


        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\GN_2.dwg"


        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0#, 1.0#, 1.0#, 0#, 1, 1, 1, 1)


        tw5(0) = PAB(NaCris) * 10  'Нижняя граница строки
        '=========================================== Бровки каналов
        For NC = NaCris To Konris
            njc = NC

            ' First pass draws only the plan rectangles, so the casing caption after the loop
            ' follows all of them.
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-115)
        Next NC


        Подпись_Футляра(-5, -115)


        '=========================================== Бровки каналов
        For NC = NaCris To Konris
            njc = NC

            tw1(0) = PAB(njc) * 10

            LinePazm(0)


            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then _
                ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)

            LinePazm(-15)


            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)

            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)

            ZapDlina(-70, 10)
            ZapRassto(-80, 20)


            ZapPiket(-95)

            ZapPlan(-115)

            ZapUgol(-115)

            LinePazm(-60)
            LinePazm(-70)
            LinePazm(-80)
            LinePazm(-95)
            LinePazm(-115)



        Next NC


        ' These offsets match the rows written per point above, so interpolated picket values line
        ' up with point values.
        z_h = -15
        Z_HAT = -30
        z_НизТрубыG = -45


        ' Uses -95, the same row ZapPiket fills per point.
        NomPik(-95)

        Подпись_трубы(-5, 50)


    End Sub


    ''' <summary>
    ''' Table with pipe top, depth and divider rows, picket numbers at -135, and plan and angles at
    ''' -155.
    ''' </summary>
    Sub ZapTabGp_1P(ByVal Razph)
        Dim NC As Integer
        ThisDrawing.Regen(AcRegenType.acActiveViewport)
        Razph = 155


        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\GP_1.dwg"


        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0#, 1.0#, 1.0#, 0#, 1, 1, 1, 1)

        ' Picket numbering row is written before the point loops.
        Picek_NomR(-135)

        tw5(0) = PAB(NaCris) * 10  'Нижняя граница строки
        '=========================================== Бровки каналов
        For NC = NaCris To Konris
            njc = NC

            tw1(0) = PAB(njc) * 10
            '############################### Прямоуголники на планах труб
            ZapPlanOTR(-155)

        Next NC

        Подпись_Футляра(-5, -155)


        '=========================================== Бровки каналов
        For NC = NaCris To Konris
            njc = NC

            ' Extra values at a change of Nse are placed 5 units left of the point.
            tw1(0) = PAB(njc) * 10 - 5
            tw2(0) = PAB(njc) * 10
            ' Skips the first point, which guards the Nse(njc - 1) read, and the last point. Where
            ' Nse is unchanged from the previous point, nothing extra is written.
            If njc = 1 Then
            ElseIf njc = Nz Then
            ElseIf Nse(njc) = Nse(njc - 1) Then

            Else

                ZapOtmet(НизТрубыG(njc) + (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -45, 20, 0, ox54)
                ZapOtmet(ВерхТрубыG(njc) + (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -60, 20, 0, ox53)
                ZapOtmet(HAT(njc) - НизТрубыG(njc) - (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -75, 20, 0, ox55)

            End If


            tw1(0) = PAB(njc) * 10

            LinePazm(0)


            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then _
                ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)

            LinePazm(-15)


            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)

            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)

            ZapOtmet(ВерхТрубыG(njc), -60, 20, 0, ox53)


            ' Depth is HAT minus pipe bottom. Where ground differs, a second depth from h is also
            ' written with 24 instead of 20.
            ZapOtmet(HAT(njc) - НизТрубыG(njc), -75, 20, 0, ox55)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then _
               ZapOtmet(h(njc) - НизТрубыG(njc), -75, 24, 0, ox55)

            LinePazm(-75)
            ZapDlina(-110, 10)
            ZapRassto(-120, 10)

            ZapRazDelit(-90)

            ZapPlan(-155)

            ZapUgol(-155)

            LinePazm(-60)
            LinePazm(-75)
            LinePazm(-90)
            LinePazm(-100)
            LinePazm(-110)
            LinePazm(-120)
            LinePazm(-135)
            LinePazm(-155)

            ZapUgol(-155)

        Next NC

        z_h = -15
        Z_HAT = -30
        z_НизТрубыG = -45

        NomPik(-135)
        Подпись_трубы(-5, 80)
        tw3(0) = 20
        tw3(1) = -95

    End Sub


    ''' <summary>
    ''' Variant of ZapTabGp_1P that thins out values at closely spaced points. Its horizontal row
    ''' lines come from LinePazm1 once, before the loops.
    ''' </summary>
    Sub ZapTabGp_2P(ByVal Razph)
        Dim NC As Integer
        Dim H1, Y_kor As Double
        Dim SText As String

        H1 = 0
        Y_kor = 0

        SText = ""
        Razph = 155
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\GP_2.dwg"


        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0#, 1.0#, 1.0#, 0#, 1, 1, 1, 1)


        tw5(0) = PAB(NaCris) * 10  'Нижняя граница строки

        LinePazm1(0)
        LinePazm1(-15)
        LinePazm1(-30)
        LinePazm1(-45)
        LinePazm1(-60)
        LinePazm1(-75)

        '=========================================== Бровки каналов
        For NC = NaCris To Konris
            njc = NC

            tw1(0) = PAB(njc) * 10
            '############################### Прямоуголники на планах труб
            ZapPlanOTR(-155)
        Next NC

        Подпись_Футляра(-5, -155)

        Dim N1, N2 As Integer
        N1 = 0
        N2 = 0

        '=========================================== Бровки каналов
        For NC = NaCris To Konris
            njc = NC

            tw1(0) = PAB(njc) * 10

            ' Elevations are written only when the point is more than 0.27 PAB past the last
            ' written one (N2), or when it is the first point. Example: PAB 0, 0.2, 0.35 → written
            ' at 0 and 0.35.
            If PAB(njc) - PAB(N2) > 0.27 Or njc = NaCris Then
                N2 = njc

                ZapOtmet1(h(njc), -15, 20, Cka_H(njc), ox51)
                ZapOtmet1(HAT(njc), -30, 20, Cka_Hat(njc), ox52)

                ' Y_kor stays 0 here, so the ±Y_kor*0.001 terms add nothing.
                ZapOtmet1(НизТрубыG(njc) - Y_kor * 0.001, -45, 20, 0, ox54)

                ZapOtmet1(ВерхТрубыG(njc), -60, 20, 0, ox53)
            End If

            ' The depth row thins separately, with a larger 0.4 gap tracked by N1.
            If PAB(njc) - PAB(N1) > 0.4 Or njc = NaCris Then
                N1 = njc

                ZapOtmet1(HAT(njc) - НизТрубыG(njc) + Y_kor * 0.001, -75, 20, 0, ox55)

                If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                    ' Draws a vertical tick from -74 to -65 at the point to mark where the second
                    ' depth belongs.
                    tw2(0) = tw1(0)
                    tw2(1) = -74
                    tw3(0) = tw1(0)
                    tw3(1) = -65
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

                    ' The ground-based depth is written 3 units right of the point. tw1(0) is
                    ' restored afterwards because later helpers rely on it.
                    tw1(0) = tw1(0) + 3

                    ZapOtmet1(h(njc) - НизТрубыG(njc), -75, 24, 0, ox55)
                    tw1(0) = tw1(0) - 3
                End If
            End If


            ZapDlina(-110, 10)
            ZapPiket(-135)
            ZapRassto(-120, 10)
            ZapUgol(-155)


            ZapPlan(-155)


            LinePazm(-60)
            LinePazm(-75)
            LinePazm(-90)
            LinePazm(-100)
            LinePazm(-110)
            LinePazm(-120)
            LinePazm(-135)
            LinePazm(-155)

            ZapUgol(-155)

        Next NC


        z_h = -15
        Z_HAT = -30
        z_НизТрубыG = -45

        NomPik(-135)
        Подпись_трубы(-5, 80)
        tw3(0) = 20
        tw3(1) = -95
        qText = ThisDrawing.ModelSpace.AddText(SText, tw3, 2)


    End Sub


    ''' <summary>
    ''' Like ZapTabGp_1P, with a two-value depth row. It also adds an optional bottom row of text
    ''' read per point from the .abl file.
    ''' </summary>
    Sub ZapTabGp_3P(ByVal Razph)
        Dim NC As Integer
        Dim l0 = 0

        ' The .abl file is optional. Without it, Abris_to keeps whatever it already holds.
        If Dir(DirR + Names + ".abl") = "" Then

        Else
            FileOpen(1, DirR + Names + ".abl", OpenMode.Input)
            ' Try/Finally closes file 1 even if an Input read fails partway.
            Try
                ' Reads Razmer pairs in order, one Abris_to and one Osnov_to value per point. VB
                ' identifiers ignore case, so nc is the same variable as NC.
                For nc = 1 To Razmer
                    Input(1, Abris_to(nc)) : Input(1, Osnov_to(nc))
                Next nc
            Finally
                FileClose(1)
            End Try

        End If

        ThisDrawing.Regen(AcRegenType.acActiveViewport)


        Razph = 180

        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\GP_3.dwg"


        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0#, 1.0#, 1.0#, 0#, 1, 1, 1, 1)


        '========================================== Нижняя строка Футляры


        tw5(0) = PAB(NaCris) * 10  'Нижняя граница строки
        For NC = NaCris To Konris
            njc = NC

            tw1(0) = PAB(njc) * 10
            '############################### Прямоуголники на планах труб
            ZapPlanOTR(-155)
        Next NC


        Подпись_Футляра(-5, -155)


        '=========================================== Бровки каналов
        For NC = NaCris To Konris
            njc = NC

            tw1(0) = PAB(njc) * 10 - 5

            If njc = 1 Then
            ElseIf njc = Nz Then
            ElseIf Nse(njc) = Nse(njc - 1) Then

            Else

                ZapOtmet(НизТрубыG(njc) + (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -45, 20, 0, ox54)
                ZapOtmet(ВерхТрубыG(njc) + (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -60, 20, 0, ox53)

            End If

            tw1(0) = PAB(njc) * 10

            LinePazm(0)


            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then _
                ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)

            LinePazm(-15)


            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)

            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)

            ZapOtmet(ВерхТрубыG(njc), -60, 20, 0, ox53)

            ' Both depths are adjusted by +DDA/2 − DLOK/2 (l0 is 0). Example: h − bottom 1.5, DDA
            ' 0.4, DLOK 0.3 → 1.5 + 0.2 − 0.15 = 1.55.
            DbZapOtmet(h(njc) - НизТрубыG(njc) + l0 + DDA(njc) * 0.5 - DLOK(Nse(njc), 1) * 0.5, HAT(njc) - НизТрубыG(njc) + l0 + DDA(njc) * 0.5 - DLOK(Nse(njc), 1) * 0.5, -75, 20, 0, ox55)
            ZapDlina(-110, 10)
            ZapPiket(-137)
            ZapRassto(-120, 10)

            ZapRazDelit(-90)

            ZapPlan(-155)

            ZapUgol(-155)


            LinePazm(-60)
            LinePazm(-75)
            LinePazm(-90)
            LinePazm(-100)
            LinePazm(-110)
            LinePazm(-120)
            LinePazm(-135)
            LinePazm(-155)

            ZapUgol(-155)

            ' Points whose abris text is unset or a single space get no entry.
            If Abris_to(njc) = Nothing Then
            ElseIf Abris_to(njc) = " " Then

            Else
                tw5(1) = -165
                tw4(0) = tw5(0)
                tw4(1) = -155

                ' Vertical line from the bottom row edge at -165 up to -155, at tw5's current x.
                lineLi = ThisDrawing.ModelSpace.AddLine(tw4, tw5)

                tw5(1) = -161
                ' Text goes 10 units right of the line, and tw5(0) keeps this advanced value
                ' afterwards.
                tw5(0) = tw5(0) + 10
                qText = ThisDrawing.ModelSpace.AddText(Abris_to(njc), tw5, 2.3)
            End If

            LinePazm(-165)


        Next NC

        z_h = -15

        Z_HAT = -30
        z_НизТрубыG = -45
        NomPik(-135)
        Подпись_трубы(-5, 80)
        tw3(0) = 20
        tw3(1) = -95

    End Sub


    ''' <summary>
    ''' Table using TEP_Kan for rows -45 and -60, point numbers at -90, and plan and angles at -110.
    ''' It closes with ZapEeCH after the loop.
    ''' </summary>
    Sub ZapTabT_1(ByVal Razph)
        Dim NC As Integer

        Razph = 110
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\Tp_1.dwg"


        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0#, 1.0#, 1.0#, 0#, 1, 1, 1, 1)


        For NC = NaCris To Konris
            njc = NC

            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-110)

        Next NC


        '=========================================== Бровки каналов
        For NC = NaCris To Konris
            njc = NC
            ' ll is re-initialised to 0 on every pass, so a shift applies only to the current
            ' point.
            Dim ll As Double = 0
            If njc = 1 Then
            ElseIf PAB(njc) - PAB(njc - 1) < 0.28 Then
                ll = 2.8
            End If
            tw1(0) = PAB(njc) * 10 + ll

            LinePazm(0)

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then _
                ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)

            TEP_Kan(-45, -60, 0, 0, 0, 0, 0, 0)
            ZapNomToch(-90, 20)

            ZapDlina(-75, 15)
            ' Row separator lines are skipped at the last point only.
            If njc = Konris Then
            Else
                LinePazm(-60)

                LinePazm(-75)

                LinePazm(-90)


                LinePazm(-110)
            End If

            ZapUgol(-110)
            ZapPlan(-110)
        Next NC

        ' Called once after the loop, on the point-number row at -90.
        ZapEeCH(-90)


    End Sub


End Module
End Namespace
