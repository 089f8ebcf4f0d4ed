' Draws the bottom data tables of a profile sheet in ZWCAD model space, for gas-pipe and
' topographic layouts. Each Sub inserts a template table drawing from Disk\san\BAS\ru at (-5,
' Верх_Табл). It then walks stations NaCris..Konris, placing each at x = PAB(njc)*10, and writes
' row values through shared helpers at fixed negative y offsets. The helpers work from module
' state: the loop index njc and the point arrays Tw1–Tw5, with Tw1(0) holding the current station
' x. The order is a plan-row pass over all stations, then the caption, then the main per-station
' pass, then the closing labels.
Option Compare Text
Imports System.Math
Imports Z_Trass.NOBJ
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports System.Security.Cryptography
Imports Microsoft.VisualBasic
Imports EvnoTec.ZaldeLix
Namespace Z_Vyxod
Partial Module ris

    Sub ZapTabGn_2P(Razph)
        Razph = 115
        ' The template's insertion point is x -5, y Верх_Табл, and Pas_t and Dli_t are zeroed
        ' before any row is written.
        Tw1(0) = -5 : Tw1(1) = Верх_Табл : Tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\GN_2.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(Tw1, Stroka, 1.0, 1.0, 1.0, 0.0, 1, 1, 1, 1)
        '
        Tw5(0) = PAB(NaCris) * 10
        ' This first pass fills the plan row for every station before the per-station values are
        ' written. A station with PAB 1.25 is drawn at x 12.5.
        For njc = NaCris To Konris
            Tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-115)
        Next njc
        Подпись_Футляра(-5, -115)
        For njc = NaCris To Konris
            Tw1(0) = PAB(njc) * 10
            LinePazm(0)
            ' h is written only when it differs from HAT by more than 0.1. For example, HAT 120.35
            ' and h 120.30 differ by 0.05, so the h row stays empty at that station.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            End If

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
        Next njc

        ' These record the y offsets of the h, HAT and НизТрубыG rows used by this table.
        z_h = -15
        Z_HAT = -30
        z_НизТрубыG = -45

        NomPik(-95)
        Подпись_трубы(-5, 50)

    End Sub
    '
    Sub ZapTabGp_1P(Razph)
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
        Razph = 155
        Tw1(0) = -5 : Tw1(1) = Верх_Табл : Tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\GP_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(Tw1, Stroka, 1.0, 1.0, 1.0, 0.0, 1, 1, 1, 1)
        Picek_NomR(-135)
        '
        Tw5(0) = PAB(NaCris) * 10
        For njc = NaCris To Konris
            Tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-155)
        Next njc
        Подпись_Футляра(-5, -155)
        For njc = NaCris To Konris
            ' Values written at a change of Nse go 5 units left of the station, and Tw2(0) keeps
            ' the station x itself.
            Tw1(0) = PAB(njc) * 10 - 5
            Tw2(0) = PAB(njc) * 10
            ' The njc = 1 test comes first, so Nse(njc - 1) is not read for index 1. Index Nz and
            ' stations with an unchanged Nse skip the shifted values as well.
            If njc = 1 Then GoTo 112
            If njc = Nz Then GoTo 112
            If Nse(njc) = Nse(njc - 1) Then GoTo 112

            ' At a change of Nse, bottom and top are shifted by half the DLOK(…,1) difference. For
            ' example, 0.219 before and 0.159 after give +0.030, so a bottom of 100.000 is written
            ' as 100.030.
            ZapOtmet(НизТрубыG(njc) + (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -45, 20, 0, ox54)
            ZapOtmet(ВерхТрубыG(njc) + (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -60, 20, 0, ox53)
            ' The depth is measured to the shifted pipe bottom written above.
            ZapOtmet(HAT(njc) - НизТрубыG(njc) - (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -75, 20, 0, ox55)
112:        '
            ' This puts x back on the station, so the unshifted values below land at the station
            ' itself.
            Tw1(0) = PAB(njc) * 10
            LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            End If

            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)
            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)
            ZapOtmet(ВерхТрубыG(njc), -60, 20, 0, ox53)
            ZapOtmet(HAT(njc) - НизТрубыG(njc), -75, 20, 0, ox55)
            ' A second depth, taken from h, shares the -75 row with the HAT depth but passes 24
            ' instead of 20.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                ZapOtmet(h(njc) - НизТрубыG(njc), -75, 24, 0, ox55)
            End If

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
        Next njc

        z_h = -15
        Z_HAT = -30
        z_НизТрубыG = -45

        NomPik(-135)
        Подпись_трубы(-5, 80)

        Tw3(0) = 20 : Tw3(1) = -95

    End Sub
    Sub ZapTabGp_2P(Razph)
        ' Li2 and Li1 hold the index of the last station whose elevations (Li2) or depths (Li1)
        ' were written. Both start at 0, and the njc = NaCris test forces the first station to be
        ' written.
        Dim Li1, Li2 As Integer
        Dim DMM As Double = 0
        Dim DMM1 As Double = 0
        Dim Z0 As String = ""
        Razph = 155
        Tw1(0) = -5 : Tw1(1) = Верх_Табл : Tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\GP_2.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(Tw1, Stroka, 1.0, 1.0, 1.0, 0.0, 1, 1, 1, 1)
        '
        Tw5(0) = PAB(NaCris) * 10
        ' LinePazm1 is called once for the upper rows from 0 to -75, while LinePazm is called per
        ' station for the lower rows.
        LinePazm1(0)
        LinePazm1(-15)
        LinePazm1(-30)
        LinePazm1(-45)
        LinePazm1(-60)
        LinePazm1(-75)
        '
        For njc = NaCris To Konris
            Tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-155)
        Next njc

        Подпись_Футляра(-5, -155)
        '
        Li1 = 0 : Li2 = 0
        For njc = NaCris To Konris
            Tw1(0) = PAB(njc) * 10
            ' Elevations are written only when the station lies more than 0.27 beyond the last one
            ' labelled. With PAB 0, 0.2 and 0.5, the station at 0.2 is skipped and the one at 0.5
            ' is written.
            If (PAB(njc) - PAB(Li2) > 0.27) Or (njc = NaCris) Then
                Li2 = njc
                ZapOtmet1(h(njc), -15, 20, Cka_H(njc), ox51)
                ZapOtmet1(HAT(njc), -30, 20, Cka_Hat(njc), ox52)
                ZapOtmet1(НизТрубыG(njc) - DMM * 0.001, -45, 20, 0, ox54)
                ZapOtmet1(ВерхТрубыG(njc), -60, 20, 0, ox53)
            End If

            ' Depths use a wider gap of 0.4. For example, 0.5 after 0 is written, and Li1 then
            ' moves to that station.
            If (PAB(njc) - PAB(Li1) > 0.4) Or (njc = NaCris) Then
                Li1 = njc
                ZapOtmet1(HAT(njc) - НизТрубыG(njc) + DMM * 0.001, -75, 20, 0, ox55)
                If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                    ' When h differs from HAT, a tick is drawn from y -74 to -65 at the station.
                    ' The h-based depth goes 3 units to the right, and x is then restored for the
                    ' helpers that follow.
                    Tw2(0) = Tw1(0) : Tw2(1) = -74
                    Tw3(0) = Tw1(0) : Tw3(1) = -65
                    lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                    Tw1(0) = Tw1(0) + 3
                    ZapOtmet1(h(njc) - НизТрубыG(njc), -75, 24, 0, ox55)
                    Tw1(0) = Tw1(0) - 3
                End If
            End If
            '
            ZapDlina(-110, 10)
            ZapPiket(-135)
            ZapRassto(-120, 10)
            '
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
        Next njc
        '
        z_h = -15
        Z_HAT = -30
        z_НизТрубыG = -45
        '
        NomPik(-135)

        Подпись_трубы(-5, 80)

        Tw3(0) = 20 : Tw3(1) = -95
        qText = ThisDrawing.ModelSpace.AddText(Z0, Tw3, 2.0)
        '
    End Sub
    '

    Sub ZapTabGp_3P(Razph)
        Dim DMM As Object = 0
        ' The .abl file is read only when Dir finds it. It is read as Razmer pairs into Abris_to
        ' and Osnov_to, and Finally closes file number 1 even if an Input call throws.
        If Dir(DirR & Names & ".abl") <> "" Then
            FileOpen(1, DirR & Names & ".abl", OpenMode.Input)
            Try
                For li As Integer = 1 To Razmer
                    Input(1, Abris_to(li))
                    Input(1, Osnov_to(li))
                Next li
            Finally
                FileClose(1)
            End Try
        End If
        '
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
        Razph = 180
        Tw1(0) = -5 : Tw1(1) = Верх_Табл : Tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\GP_3.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(Tw1, Stroka, 1.0, 1.0, 1.0, 0.0, 1, 1, 1, 1)
        '
        Tw5(0) = PAB(NaCris) * 10
        For njc = NaCris To Konris
            Tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-155)
        Next njc
        Подпись_Футляра(-5, -155)
        '
        For njc = NaCris To Konris
            Tw1(0) = PAB(njc) * 10 - 5
            ' Labels 112 and 111 mark the same statement, so all three skips resume at the station
            ' x.
            If njc = 1 Then GoTo 112
            If njc = Nz Then GoTo 111
            If Nse(njc) = Nse(njc - 1) Then GoTo 111
            ZapOtmet(НизТрубыG(njc) + (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -45, 20, 0, ox54)
            ZapOtmet(ВерхТрубыG(njc) + (DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc), 1)) / 2, -60, 20, 0, ox53)
112:    '
111:        Tw1(0) = PAB(njc) * 10
            LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            End If

            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)
            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)
            ZapOtmet(ВерхТрубыG(njc), -60, 20, 0, ox53)
            ' Two depths are written, one from h and one from HAT, each adjusted by DMM + DDA/2 -
            ' DLOK(Nse,1)/2. For example, HAT 101.50 with bottom 100.00, DDA 0.2 and DLOK 0.3
            ' gives 1.50 + 0.1 - 0.15 = 1.45.
            DbZapOtmet(h(njc) - НизТрубыG(njc) + DMM + (DDA(njc) * 0.5) - (DLOK(Nse(njc), 1) * 0.5), HAT(njc) - НизТрубыG(njc) + DMM + (DDA(njc) * 0.5) - (DLOK(Nse(njc), 1) * 0.5), -75, 20, 0, ox55)
            ZapDlina(-110, 10)
            ZapPiket(-137)
            ZapRassto(-120, 10)
            '
            ZapRazDelit(-90)
            '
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
            ' Stations whose Abris_to entry is Nothing or a single space get no abris mark.
            If Abris_to(njc) = Nothing Then GoTo 101
            If Abris_to(njc) <> " " Then
                ' Each mark is a line at Tw5(0) from -155 to -165 with its text 10 units to the
                ' right at y -161. Tw5(0) keeps that advanced value, so marks step right by 10
                ' regardless of station x.
                Tw5(1) = -165
                Tw4(0) = Tw5(0) : Tw4(1) = -155
                lineLi = ThisDrawing.ModelSpace.AddLine(Tw4, Tw5)
                Tw5(1) = -161
                Tw5(0) = Tw5(0) + 10
                qText = ThisDrawing.ModelSpace.AddText(Abris_to(njc), Tw5, 2.3)
            End If
101:        '
            ' The -165 separator is drawn for every station, with or without an abris mark.
            LinePazm(-165)
            '
        Next njc
        '
        z_h = -15
        Z_HAT = -30
        z_НизТрубыG = -45
        '
        NomPik(-135)

        Подпись_трубы(-5, 80)

        Tw3(0) = 20 : Tw3(1) = -95

    End Sub

    '  ТОПОГРАФИЯ

    Sub ZapTabT_1(Razph)
        Razph = 110
        Tw1(0) = -5 : Tw1(1) = Верх_Табл : Tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Tp_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(Tw1, Stroka, 1.0, 1.0, 1.0, 0.0, 1, 1, 1, 1)
        '
        For njc = NaCris To Konris
            Tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-110)
        Next njc
        '
        For njc = NaCris To Konris
            ' DDS is re-initialized to 0 on every pass. Index 1 has no predecessor, so its spacing
            ' test is skipped.
            Dim DDS As Object = 0
            If njc = 1 Then GoTo 102
            ' A station closer than 0.28 to the previous one is pushed 2.8 units right. For
            ' example, PAB 3.10 after 3.00 is drawn at x 33.8 instead of 31.0.
            If PAB(njc) - PAB(njc - 1) < 0.28 Then
                DDS = 2.8
            End If

102:        '
            Tw1(0) = PAB(njc) * 10 + DDS
            LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            End If

            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            TEP_Kan(-45, -60, 0, 0, 0, 0, 0, 0)
            ZapNomToch(-90, 20)
            ZapDlina(-75, 15)
            ' The last station gets no row separators but still gets its angle and plan entries.
            If njc = Konris Then
                GoTo 101
            End If

            LinePazm(-60)
            LinePazm(-75)
            LinePazm(-90)
            LinePazm(-110)
101:        '
            ZapUgol(-110)
            '
            ZapPlan(-110)
        Next njc
        ZapEeCH(-90)
    End Sub
    '
    Sub ZapTabT_5(Razph)
        Razph = 110
        Tw1(0) = -5 : Tw1(1) = Верх_Табл : Tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Tp_5.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(Tw1, Stroka, 1.0, 1.0, 1.0, 0.0, 1, 1, 1, 1)
        For njc = NaCris To Konris
            Tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-125)
        Next njc
        '
        For njc = NaCris To Konris
            Dim DDS As Object = 0
            If njc = 1 Then GoTo 102
            If PAB(njc) - PAB(njc - 1) < 0.28 Then
                DDS = 2.8
            End If

102:        '
            Tw1(0) = PAB(njc) * 10 + DDS
            LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            End If

            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            ' This call differs from the one in ZapTabT_1 only in its last argument, -75 instead
            ' of 0.
            TEP_Kan(-45, -60, 0, 0, 0, 0, 0, -75)
            ZapNomToch(-105, 20)
            ZapDlina(-90, 15)
            If njc = Konris Then
                GoTo 101
            End If

            LinePazm(-60)
            LinePazm(-75)
            LinePazm(-90)
            LinePazm(-105)
            LinePazm(-125)
101:        '
            ZapUgol(-125)
            '
            ZapPlan(-125)
        Next njc
        ZapEeCH(-90)

    End Sub
    '
End Module
End Namespace
