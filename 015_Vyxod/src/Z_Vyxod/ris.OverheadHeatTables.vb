' Draws elevation tables into the model space of the current drawing. Each routine sets the table
' origin in tw1 and inserts a template drawing from Disk\san\BAS\<ru> there. It then walks the
' points NaCris to Konris and writes each point's values in horizontal rows at fixed negative
' offsets. The helpers take only row offsets; the column and the point reach them through tw1(0)
' and njc, which each loop sets before calling them. Every routine resets Pas_t and Dli_t first
' and calls ZapEeCH last, after the point loop.
Option Compare Text
Option Explicit On
Imports System
Imports ZrxDotNet
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.ZaldeLix.Geometry
Imports System.Math
Imports ZWCAD
Imports ZwManaged

Namespace Z_Vyxod
Partial Module ris

    ''' <summary>
    ''' Table 4 also reads two text rows per point from the .abl file named by DirR and Names. It
    ''' numbers only the points whose No is 3000 or less.
    ''' </summary>
    Public Sub ZapTabT_4(ByVal Razph)

        'Условие существования файла
        If Dir(DirR & Names & ".abl") = "" Then
            GoTo 1
        End If

        Dim FF As Object = FreeFile()
        FileOpen(FF, DirR & Names & ".abl", OpenMode.Input)
        Try
            ' The file must hold Razmer pairs, read in order into Abris_to(i) then Osnov_to(i). If
            ' it holds fewer, Input raises an error, and Finally still closes the handle.
            For i As Integer = 1 To Razmer

                Input(FF, Abris_to(i))
                Input(FF, Osnov_to(i))


            Next
        Finally
            FileClose(FF)
        End Try

1:      Razph = -260 ' (Konris - Naач) * 11

        ' Table origin: x = -5, just left of the first column, with y at the table top Верх_Табл
        ' and z = 0; the template block is inserted here.
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        ' Reset to zero at the start of every table routine, before any row is written.
        Pas_t = 0
        Dli_t = 0


        Stroka = Disk + "\san\BAS\" & ru & "\Tp_4.dwg"
        ' A missing template is not an error here: only the block insert is skipped and the rows
        ' are still drawn.
        If Dir(Stroka, FileAttribute.Normal) = "" Then
            GoTo 100


        End If

        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)


100:    For j As Integer = NaCris To Konris
            njc = j
            tw1(0) = PAB(njc) * 10 ' + 1
        Next

        ' The column x is PAB(njc) * 10, so PAB = 12.5 puts the column at 125; each row call in
        ' this pass uses that column and the current njc.
        For j As Integer = NaCris To Konris


            njc = j
            tw1(0) = PAB(njc) * 10 ' + 1

            If Nse(njc) = Nse(njc - 1) Then GoTo 200


200:        Call LinePazm(0)
            ' The h value is printed only when it differs from HAT by more than 0.1. With HAT =
            ' 154.20, h = 154.32 prints both values, while h = 154.25 prints only HAT.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                Call ZapOtmet(h(njc), -25, 20, Cka_H(njc), ox51) 'h
            End If

            Call LinePazm(-25) 'Номер точки'
            Call ZapOtmet(HAT(njc), -40, 20, Cka_Hat(njc), ox42) 'HAT

            Call TEP_Kan(-50 - 5, -70 - 15, -55 - 15, -85 - 15, -130 - 15, -145 - 15, -100 - 15, -115 - 15)


            Call ZapDlina(-190 - 15, 15)
            Call ZapRassto(-200 - 15, 20)


            tw5(0) = PAB(njc) * 10
            tw5(1) = Верх_Табл - 240
            ' Text rows sit 240 and 180 below the table top. A Nothing or empty string, or a
            ' single space, writes no text.
            If Abris_to(njc) = vbNullString Then GoTo 300
            If Abris_to(njc) <> " " Then _
            qText = ThisDrawing.ModelSpace.AddText(Abris_to(njc), tw5, 2.3)
300:
            tw5(1) = Верх_Табл - 180
            If Osnov_to(njc) = vbNullString Then GoTo 400
            If Osnov_to(njc) <> " " Then _
            Text = ThisDrawing.ModelSpace.AddText(Osnov_to(njc), tw5, 2.3)


400:
            ' Row separators are drawn for every point except the last, Konris, which gets only
            ' ZapPlanOTR.
            If njc = Konris Then GoTo 500
            Call LinePazm(-10)
            Call LinePazm(-25)
            Call LinePazm(-40)
            Call LinePazm(-55)
            Call LinePazm(-70)
            Call LinePazm(-85)
            Call LinePazm(-100)
            Call LinePazm(-115)
            Call LinePazm(-130)
            Call LinePazm(-145)
            Call LinePazm(-160)
            Call LinePazm(-175)
            Call LinePazm(-190)
            Call LinePazm(-205)
            Call LinePazm(-215)
            Call LinePazm(-235)
            Call LinePazm(-245)


500:
            Call ZapPlanOTR(-235)

        Next


        ' js counts only points with No of 3000 or less; each gets the next number at y = -5, 2
        ' units left of its column. No = 100, 3500, 200 gives labels 1, none, 2, each with the
        ' leading space Str adds.
        Dim js As Integer = 0
        For j As Integer = NaCris To Konris
            njc = j
            tw1(0) = PAB(njc) * 10 ' + 1
            Call ZapPlan(-235)
            If No(njc) > 3000 Then GoTo 600
            js = js + 1
            tw1(1) = -5
            tw1(0) = PAB(njc) * 10 - 2

            qText = ThisDrawing.ModelSpace.AddText(Str(js), tw1, 2.8)
600:
        Next j
        ' Runs once, after the loop, with njc left at Konris.
        Call ZapEeCH(-175)
    End Sub

    ''' <summary>
    ''' Tn_1 layout: h at -15, HAT at -30, the two OKT rows at -45 and -60, length at -75, turn
    ''' number at -90 and bottom row at -110. The template is inserted with no existence check.
    ''' </summary>
    Public Sub ZapTabTn_1(ByVal Razph)

        Razph = 110

        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0 : Dli_t = 0

        Stroka = Disk + "\san\BAS\" & ru & "\Tn_1.dwg"

        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For j As Integer = NaCris To Konris
            njc = j
            tw1(0) = PAB(njc) * 10 ' + 1
        Next

        Call Подпись_Футляра(-5, -110)
        For j As Integer = NaCris To Konris


            njc = j
            tw1(0) = PAB(njc) * 10 ' + 1

            Call LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                Call ZapOtmet(h(njc), -15, 20, Cka_H(njc), 2) 'h
            End If

            Call LinePazm(-15) 'Номер точки'
            Call ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), 2) 'HAT

            ' OKT_min subtracts DLOK(Nse(njc), 5) from OKT, and the -45 row shows it 0.1 lower.
            ' OKT = 152.40 and DLOK = 0.30 give 152.10 at -60 and 152.00 at -45.
            Dim OKT_min = OKT(njc) - DLOK(Nse(njc), 5) ' Определяем ОКТ минимальный (нижняя образующая самого тонкого трубопровода в слое или несквозной скважине).
            ZapOtmet(OKT_min, -60, 20, 0, 2) 'ОКТ в скважине
            ZapOtmet(OKT_min - 0.1, -45, 20, 0, 2) 'ОКТ на трубопроводе

            ZapNomToch(-90, 20) ' Номер точки поворота
            ZapDlina(-75, 15) ' Длина участка (по оси футляра)


            ' The last point skips the separators, but ZapUgol, ZapPlan and ZapPlanOTR still run
            ' for every point.
            If njc = Konris Then GoTo 500
            Call LinePazm(-60)
            Call LinePazm(-75)
            Call LinePazm(-90)
            Call LinePazm(-110)
500:        ZapUgol(-110)
            Call ZapPlan(-110)
            Call ZapPlanOTR(-110)

        Next

        ' In each Tn table, ZapEeCH gets the same offset as the ZapNomToch row.
        ZapEeCH(-90)
    End Sub

    ''' <summary>
    ''' Tn_2 matches Tn_1 but adds a ZapRassto_GG row at -95, and its bottom row is -115.
    ''' </summary>
    Public Sub ZapTabTn_2(ByVal Razph)

        Razph = 110


        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0 : Dli_t = 0

        Stroka = Disk + "\san\BAS\" & ru & "\Tn_2.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        ' ZapPlanOTR runs here for every point, in a pass of its own before the main loop.
        For j As Integer = NaCris To Konris
            njc = j
            tw1(0) = PAB(njc) * 10 ' + 1
            Call ZapPlanOTR(-115)
        Next

        Call Подпись_Футляра(-5, -115)

        For j As Integer = NaCris To Konris


            njc = j
            tw1(0) = PAB(njc) * 10 ' + 1

            Call LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                Call ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox41) 'h
            End If

            Call ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42) 'HAT

            Call LinePazm(-15)
            Dim OKT_min = OKT(njc) - DLOK(Nse(njc), 5) ' Определяем ОКТ минимальный (нижняя образующая самого тонкого трубопровода в слое или несквозной скважине).
            ZapOtmet(OKT_min, -60, 20, 0, ox44) 'ОКТ в скважине
            ZapOtmet(OKT_min - 0.1, -45, 20, 0, ox44) 'ОКТ на футляре

            ZapNomToch(-90, 20) ' Номер точки поворота
            ZapDlina(-75, 15) ' Длина участка (по оси футляра)


            ' Non-last points get separators and ZapRassto_GG, then jump to 600. The last point
            ' falls through 500 to the same line, so ZapUgol, ZapPlan and LinePazm(-115) run for
            ' every point.
            If njc = Konris Then GoTo 500
            Call LinePazm(-60)
            Call LinePazm(-75)
            Call LinePazm(-90)
            Call ZapRassto_GG(-85 - 10, 20)
            Call LinePazm(-85 - 10)
            GoTo 600

500:
600:        ZapUgol(-115)
            Call ZapPlan(-115)
            Call LinePazm(-115)
        Next
        Call ZapEeCH(-90)
    End Sub

    ''' <summary>
    ''' Tn_3 adds two depth rows at -75 and -90, so length moves to -105, turn number to -120 and
    ''' the bottom row to -140.
    ''' </summary>
    Public Sub ZapTabTn_3(ByVal Razph)

        Razph = 140


        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0 : Dli_t = 0


        Stroka = Disk + "\san\BAS\" & ru & "\Tn_3.dwg"

        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For j As Integer = NaCris To Konris
            njc = j
            tw1(0) = PAB(njc) * 10 ' + 1
        Next
        Call Подпись_Футляра(-5, -110)

        For j As Integer = NaCris To Konris


            njc = j
            tw1(0) = PAB(njc) * 10 ' + 1

            Call LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                Call ZapOtmet(h(njc), -15, 20, Cka_H(njc), 2) 'h
            End If

            Call LinePazm(-15) 'Номер точки'
            Call ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), 2) 'HAT

            Dim OKT_min = OKT(njc) - DLOK(Nse(njc), 5) ' Определяем ОКТ минимальный (нижняя образующая самого тонкого трубопровода в слое или несквозной скважине).
            ZapOtmet(OKT_min, -60, 20, 0, 2) 'ОКТ в скважине
            ZapOtmet(OKT_min - 0.1, -45, 20, 0, 2) 'ОКТ на трубопроводе

            ' Row -75 holds OKT_min - h when h and HAT differ by more than 0.1, and only a
            ' separator when they differ by less. A difference of exactly 0.1 matches neither test
            ' and leaves the row empty.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                ZapOtmet(OKT_min - h(njc), -75, 20, 0, 2)
            End If
            If Math.Abs(HAT(njc) - h(njc)) < 0.1 Then Call LinePazm(-75)
            ' Row -90 always holds OKT_min - HAT: 152.10 - 154.00 gives -1.90.
            ZapOtmet(OKT_min - HAT(njc), -90, 20, 0, 2)

            ZapNomToch(-120, 20) ' Номер точки поворота
            ZapDlina(-105, 15) ' Длина участка (по оси футляра)


            If njc = Konris Then GoTo 500
            Call LinePazm(-90)
            Call LinePazm(-105)
            Call LinePazm(-120)
            Call LinePazm(-140)

500:        ZapUgol(-140)
            Call ZapPlan(-140)
            Call ZapPlanOTR(-140)

        Next
        Call ZapEeCH(-120)
    End Sub

    ''' <summary>
    ''' Tn_4 keeps Tn_3's conditional -75 row but drops the OKT_min - HAT row, so length moves up to
    ''' -90, turn number to -105 and the bottom row to -125.
    ''' </summary>
    Public Sub ZapTabTn_4(ByVal Razph)

        Razph = 140

        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0 : Dli_t = 0

        Stroka = Disk + "\san\BAS\" & ru & "\Tn_4.dwg"

        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For j As Integer = NaCris To Konris
            njc = j
            tw1(0) = PAB(njc) * 10 ' + 1
        Next

        Call Подпись_Футляра(-5, -110)

        For j As Integer = NaCris To Konris


            njc = j
            tw1(0) = PAB(njc) * 10 ' + 1

            Call LinePazm(0)

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                Call ZapOtmet(h(njc), -15, 20, Cka_H(njc), 2) 'h
            End If

            Call LinePazm(-15) 'Номер точки'
            Call ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), 2) 'HAT

            Dim OKT_min = OKT(njc) - DLOK(Nse(njc), 5) ' Определяем ОКТ минимальный (нижняя образующая самого тонкого трубопровода в слое или несквозной скважине).
            ZapOtmet(OKT_min, -60, 20, 0, 2) 'ОКТ в скважине
            ZapOtmet(OKT_min - 0.1, -45, 20, 0, 2) 'ОКТ на трубопроводе

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                ZapOtmet(OKT_min - h(njc), -75, 20, 0, 2)
            End If

            If Math.Abs(HAT(njc) - h(njc)) < 0.1 Then Call LinePazm(-75)


            ZapNomToch(-105, 20) ' Номер точки поворота
            ZapDlina(-90, 15) ' Длина участка (по оси футляра)

            If njc = Konris Then GoTo 500
            Call LinePazm(-90)
            Call LinePazm(-105)
            Call LinePazm(-125)

500:        ZapUgol(-125)
            Call ZapPlan(-125)
            Call ZapPlanOTR(-125)

        Next
        Call ZapEeCH(-105)
    End Sub

End Module
End Namespace
