' Draws a pipe's longitudinal profile into model space. For each segment between successive
' stations it draws an axis line and two pairs of parallel edge lines, then places a well block at
' each station. Station x comes from PAB and elevations from OKT and h; every elevation is raised
' by dkah and multiplied by 10 for drawing units. The first letter of Names picks the edge colour
' and the geometry: with "K", OKT is the upper edge instead of the axis. Option Compare Text makes
' these prefix tests case-insensitive.
Option Compare Text
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix
Imports ZWCAD
Imports Аутокад = Evnotec.Zwcad
Partial Module Profil
    '*****************************************************************************************************************
    Public Sub Рисование_трубы()
        Dim i, k, Konr As Integer
        Dim a, ук2, ук3, ук1, A1, R1 As Double

        ' The "K2" test follows the "K" test, so names starting with K2 end up with the K2 colour.
        If Mid(Names, 1, 1) = "B" Then Color_GEN.SetRGB(0, 0, 255)
        If Mid(Names, 1, 1) = "K" Then Color_GEN.SetRGB(165, 41, 0)
        If Mid(Names, 1, 2) = "K2" Then Color_GEN.SetRGB(0, 191, 255)
        If Mid(Names, 1, 1) = "T" Then Color_GEN.SetRGB(0, 255, 255)
        If Mid(Names, 1, 1) = "W" Then Color_GEN.SetRGB(255, 0, 0)
        If Mid(Names, 1, 1) = "G" Then Color_GEN.SetRGB(255, 255, 0)
        ' Color is used only for the thin axis line, and Color_GEN for every edge line.
        Color.SetRGB(255, 0, 0)
        a = 0

        ук2 = 0
        ук3 = 0
        ук1 = 0
        A1 = 0
        ' Segment i spans stations i-1 and i. Its end elevation is OKT(i-1) plus slope Ykl times
        ' length dl, e.g. OKT 100, Ykl 0.005 and dl 40 give 100.2 before the dkah shift and
        ' scaling.
        For i = NaCris + 1 To Konris
            ' Segments shorter than 0.001 are skipped entirely, with no lines drawn.
            If dl(i - 1) < 0.001 Then GoTo konech
            tw1(0) = PAB(i - 1) * 10
            tw2(0) = PAB(i) * 10
            tw1(1) = (OKT(i - 1) + dkah) * 10
            ' For K, the line is lowered by half of DLOK column 1, which puts it midway between
            ' OKT and OKT minus DLOK.
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) * 0.5 + dkah) * 10
            tw2(1) = (OKT(i - 1) + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            '/////////////////////////////////////////'воздух
            If dl(i - 1) < 0.001 Then GoTo konech
            ' K profiles get no separate axis line.
            If Mid(Names, 1, 1) = "K" Then GoTo perICEPT
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt000
            lineLi.TrueColor = Color
perICEPT:
            '/////////////////////////////////////////
            'характерные точки канавы
            tw2(0) = PAB(i) * 10
            ' Upper edge: half of DLOK column 1 above the axis, or OKT itself for K.
            tw1(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 1) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(i - 1) + dkah) * 10
            tw2(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(i - 1) + Ykl(i - 1) * dl(i - 1) + dkah) * 10

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
            lineLi.TrueColor = Color_GEN
            '/////////////////////////////////////////
            tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) + dkah) * 10
            tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 1) + Ykl(i - 1) * dl(i - 1) + dkah) * 10

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
            lineLi.TrueColor = Color_GEN
            '/////////////////////////////////////////
            If DLOK(Nse(i - 1), 9) < 0.001 Then GoTo konech
            tw1(0) = PAB(i - 1) * 10
            tw2(0) = PAB(i) * 10

            tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 9) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 9) * 0.5 - DLOK(Nse(i - 1), 1) * 0.5 + dkah) * 10
            tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 9) * 0.5 + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(i - 1) - DLOK(Nse(i - 1), 9) * 0.5 - DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + dkah) * 10

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
            lineLi.TrueColor = Color_GEN
            '/////////////////////////////////////////
            tw1(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 9) * 0.5 + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw1(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 9) * 0.5 - DLOK(Nse(i - 1), 1) * 0.5 + dkah) * 10
            tw2(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 9) * 0.5 + Ykl(i - 1) * dl(i - 1) + dkah) * 10
            If Mid(Names, 1, 1) = "K" Then tw2(1) = (OKT(i - 1) + DLOK(Nse(i - 1), 9) * 0.5 - DLOK(Nse(i - 1), 1) * 0.5 + Ykl(i - 1) * dl(i - 1) + dkah) * 10

            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt025
            lineLi.TrueColor = Color_GEN
            '/////////////////////////////////////////
konech:
        Next i


        ' The second pass covers every station including NaCris and places a block at elevation h.
        For i = NaCris To Konris
            tw1(0) = PAB(i) * 10
            tw1(1) = (h(i) + dkah) * 10
            '/////////////////////////////////////////
            If No(i) > 2000 Then GoTo dal
            No_k(No(i))

            ' No_k runs before this test, and stations whose EckProf entry is empty get no block.
            If EckProf(No_i) = "" Then GoTo Kalodez
            If Mid(Names, 1, 1) = "W" Then GoTo WKal
            Stroka = Disk & "\san\BAS\блоки\KolodS1.dwg"
            ' высота колодца
            R1 = Math.Abs(h(i) - НизТрубы(i))
            If Math.Abs(Ho(i)) > 0.1 Then
                If НизТрубы(i) > Ho(i) Then
                    R1 = Math.Abs(h(i) - Ho(i)) + 0.15
                End If
            End If
            If R1 < 1 Then R1 = 1
            ' The block is stretched vertically by R1 and horizontally by 1.5 times AX, in one row
            ' and one column.
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 0.3 * AX * 5, R1, 1, 0, 1, 1, 1, 1)

            GoTo Kalodez

' For W, a plan block is placed at fixed y -125 below the station and the profile block at unit
' height. The well label NOMKOL goes at y -110 unless it is empty or "0".
WKal:       tw5(0) = tw1(0)
            tw5(1) = -125

            Stroka = Disk & "\san\BAS\блоки\Kolod_CV_prof_plan.dwg "

            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw5, Stroka, 41, 41, 1, 0, 1, 1, 1, 1)

            Stroka = Disk & "\san\BAS\блоки\Kolod_CV_prof.dwg "

            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 0.3 * AX * 5, 1, 1, 0, 1, 1, 1, 1)
            Stroka = NOMKOL(i)
            If Stroka = "0" Or Stroka = "" Then GoTo Kalodez
            If Mid(Names, 1, 1) = "W" Then tw5(1) = -110
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2)
Kalodez:
dal:
        Next i
    End Sub

End Module
