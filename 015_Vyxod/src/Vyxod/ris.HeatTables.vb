' Fills table strips in AutoCAD model space. Each routine inserts a template drawing as a block,
' then walks the points from NaCris to Konris and writes one column of values for each point. The
' column x is PAB(njc) * 10. The helper calls take only a vertical row offset, not an x
' coordinate, so the column position travels through the shared njc and tw1, which must be set
' before every helper call. Most routines call ZapEeCH once, after all columns are written.
Imports Autodesk.AutoCAD.Interop.Common

Namespace Vyxod
Partial Module ris

    ''' <summary>
    ''' Uses the Tp_5 template placed at x = -5 with its top at Верх_Табл; rows run downward from
    ''' offset 0 to -125.
    ''' </summary>
    Public Sub ZapTabT_5(ByVal Razph)
        Dim dobavka
        Razph = 110

        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        ' Pas_t and Dli_t are zeroed before any helper runs, so values left by an earlier table do
        ' not carry into this one.
        Pas_t = 0
        Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Tp_5.dwg"
        ' A 1 by 1 MInsert at scale 1 and rotation 0 places a single copy of the template at tw1.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)


        ' This first pass writes ZapPlanOTR at the unshifted column x for every point, before the
        ' shifted labels are drawn.
        For njc = NaCris To Konris            'На полный табл.
            tw1(0) = PAB(njc) * 10
            Call ZapPlanOTR(-125)
        Next
        For njc = NaCris To Konris
            dobavka = 0
            If njc = 1 Then
            Else
                ' When two points are closer than 0.28, their columns would be under 2.8 drawing
                ' units apart, so the label column moves right by 2.8. For example, PAB = 1.35
                ' then 1.50 gives a gap of 0.15, so the x is 17.8 instead of 15.0. The test is on
                ' njc = 1, not on NaCris.
                If PAB(njc) - PAB(njc - 1) < 0.28 Then 'для резкого увелич.шага
                    dobavka = 2.8
                End If
            End If
            tw1(0) = PAB(njc) * 10 + dobavka 'начало:
            Call LinePazm(0)
            ' h is written only when it differs from HAT by more than 0.1. For h = 105.30 and HAT
            ' = 105.25, the cell stays empty.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                Call ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            End If
            Call LinePazm(-15)
            Call ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            Call TEP_Kan(-45, -60, 0, 0, 0, 0, 0, -75)
            Call ZapNomToch(-105, 20)
            Call ZapDlina(-90, 15)
            ' The last column gets no row dividers, so the dividers are drawn only between
            ' columns.
            If njc = Konris Then
            Else
                Call LinePazm(-60)
                Call LinePazm(-75)
                Call LinePazm(-90)
                Call LinePazm(-105)
                Call LinePazm(-125)
            End If
            Call ZapUgol(-125)
            Call ZapPlan(-125)
        Next

        Call ZapEeCH(-90)        'ВВ ФВ
    End Sub


    ''' <summary>
    ''' Uses the Td1 template at x = -1. Razph is ByRef here, so the caller receives 210.
    ''' </summary>
    Public Sub ZapTabT_d(ByRef Razph)
        Dim dobavka
        Dim osTr As Double
        Razph = 210
        tw1(0) = -1
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Td1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        'ВВ Основный
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            Call ZapPlanOTR(-150)
            Call ZapUgol(-150)
        Next


        For njc = NaCris To Konris
            dobavka = 0
            If njc = 1 Then
            Else
                If PAB(njc) - PAB(njc - 1) < 0.28 Then 'для резкого увелич.шага
                    dobavka = 2.8
                End If
            End If
            tw1(0) = PAB(njc) * 10 + dobavka 'начало:
            Call LinePazm(0)
            Call LinePazm(-10)
            Call ZapOtmet(h(njc), -20, 20, Cka_H(njc), ox51)
            Call LinePazm(-20)
            Call ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            Call LinePazm(-30)
            ' Writes the pipe axis mark oci with the HAT scale and style arguments.
            Call ZapOtmet(oci(njc), -40, 20, Cka_Hat(njc), ox42)  'ось трубы
            osTr = oci(njc)
            ' Computes the top mark from the axis plus half of DLOK column 6 plus columns 7 and 8.
            ' For axis 100, 0.5, 0.01 and 0.02, POT1 = 100.28. Types 3 and 4 in column 16 use
            ' columns 1, 5 and 4 instead.
            POT1 = osTr + DLOK(Nse(njc), 6) * 0.5 + DLOK(Nse(njc), 7) + DLOK(Nse(njc), 8)
            If DLOK(Nse(njc), 16) = 3 Then POT1 = osTr + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)
            If DLOK(Nse(njc), 16) = 4 Then POT1 = osTr + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)
            Call ZapOtmet(POT1, -50, 20, Cka_Hat(njc), ox42)
            ' Computes the bottom mark below the axis and also subtracts column 11. Types 3 and 4
            ' use columns 3 and 5 instead.
            POl1 = osTr - DLOK(Nse(njc), 6) * 0.5 - DLOK(Nse(njc), 7) - DLOK(Nse(njc), 8) - DLOK(Nse(njc), 11)
            If DLOK(Nse(njc), 16) = 3 Then POl1 = osTr - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)
            If DLOK(Nse(njc), 16) = 4 Then POl1 = osTr - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)
            Call ZapOtmet(POl1, -60, 20, Cka_Hat(njc), ox42)
            ' Repeats the same two formulas from the same inputs, so rows -70 and -80 show the
            ' same values as rows -50 and -60.
            osTr = oci(njc)
            POT1 = osTr + DLOK(Nse(njc), 6) * 0.5 + DLOK(Nse(njc), 7) + DLOK(Nse(njc), 8)
            If DLOK(Nse(njc), 16) = 3 Then POT1 = osTr + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)
            If DLOK(Nse(njc), 16) = 4 Then POT1 = osTr + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)
            Call ZapOtmet(POT1, -70, 20, Cka_Hat(njc), ox42)
            POl1 = osTr - DLOK(Nse(njc), 6) * 0.5 - DLOK(Nse(njc), 7) - DLOK(Nse(njc), 8) - DLOK(Nse(njc), 11)
            If DLOK(Nse(njc), 16) = 3 Then POl1 = osTr - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)
            If DLOK(Nse(njc), 16) = 4 Then POl1 = osTr - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)
            Call ZapOtmet(POl1, -80, 20, Cka_Hat(njc), ox42)
            ' When column 11 is above 0.001, it is written times 1000 at positive offset 90 with
            ' zero scale and style arguments. For example, 0.15 prints as 150.
            If DLOK(Nse(njc), 11) > 0.001 Then Call ZapOtmet(DLOK(Nse(njc), 11) * 1000, 90, 20, 0, 0)
            Call ZapDlina(-105, 15)
            Call ZapNomToch(-90, 20)
            ' The last column again skips every divider, here from -40 to -195.
            If njc = Konris Then
            Else
                Call LinePazm(-40)
                Call LinePazm(-50)
                Call LinePazm(-60)
                Call LinePazm(-70)
                Call LinePazm(-80)
                Call LinePazm(-90)
                Call LinePazm(-105)
                Call LinePazm(-120)
                Call LinePazm(-130)
                Call LinePazm(-150)
                Call LinePazm(-165)
                Call LinePazm(-175)
                Call LinePazm(-185)
                Call LinePazm(-195)
            End If
        Next
        Call ZapEeCH(-120)        'Низ Труб

    End Sub


    ''' <summary>
    ''' Inserts the profile drawing at the origin and adds pipe rows from -165 to -210. These
    ''' columns get no 2.8 shift.
    ''' </summary>
    Public Sub ZapK_d(ByRef Razph)
        Dim T_str

        'Профиль из Canalispro
        Stroka = DirR & T_str & "_prof.dwg"
        tw1(0) = 0
        tw1(1) = 0
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            Call LinePazm(0)
            tw1(0) = PAB(njc) * 10
            Call ZapOtmet(НизТрубыK(njc), -175, 20, 0, ox21)
            Call ZapOtmet(НизТрубыK(njc), -185, 20, 0, ox21)
            ' The third row is the depth from h down to НизТрубыK. For example, 105.3 - 102.1 =
            ' 3.2.
            Call ZapOtmet(h(njc) - НизТрубыK(njc), -195, 20, 0, ox21)
            Call ZapDlina(-210, 10)
            Call LinePazm(-165)
            Call LinePazm(-175)
            Call LinePazm(-185)
            Call LinePazm(-195)
            Call LinePazm(-210)
        Next
        Подпись_трубы(-5, 159)
    End Sub


    ''' <summary>
    ''' Uses the Tp_6 template. Unlike Tp_5, the point number sits at the top row and the pipe axis
    ''' oci gets its own row at -90.
    ''' </summary>
    Public Sub ZapTabT_6(ByVal Razph)
        Dim dobavka
        Razph = 130
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0
        Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Tp_6.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)


        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            Call ZapPlanOTR(-155)
        Next
        For njc = NaCris To Konris
            dobavka = 0
            If njc = 1 Then
            Else
                If PAB(njc) - PAB(njc - 1) < 0.28 Then 'для резкого увелич.шага
                    dobavka = 2.8
                End If
            End If
            ' Uses the same 2.8 shift as the other tables when a step is under 0.28.
            tw1(0) = PAB(njc) * 10 + dobavka
            Call LinePazm(0)
            Call ZapNomToch(-10, 20)
            Call ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox51)
            Call LinePazm(-15)
            Call ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox42)
            Call TEP_Kan(-45, -60, -75, 0, 0, 0, 0, -105)
            Call ZapOtmet(oci(njc), -90, 20, 0, ox42)
            Call ZapDlina(-115, 10)
            ' Dividers from -60 to -160 are drawn for every column except the last.
            If njc = Konris Then
            Else
                Call LinePazm(-60)
                Call LinePazm(-75)
                Call LinePazm(-90)
                Call LinePazm(-105)
                Call LinePazm(-115)
                Call LinePazm(-125)
                Call LinePazm(-135)
                Call LinePazm(-160)
            End If
            Call ZapUgol(-155)
            Call ZapPlan(-155)
        Next

        ' ZapEeCH runs once, after every column is written.
        Call ZapEeCH(-128)        'ВВ ФВ
    End Sub


    ''' <summary>
    ''' Uses the Tp_8 template. It adds well numbers, distances, notes and the pipe start and end
    ''' captions below the columns.
    ''' </summary>
    Public Sub ZapTabT_8(ByVal Razph)
        Dim dobavka
        Dim l As Integer
        Dim i As Integer
        Dim k As Integer
        Razph = 130
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0
        Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Tp_8.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)


        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
        Next
        For njc = NaCris To Konris
            dobavka = 0
            If njc = 1 Then
            Else
                If PAB(njc) - PAB(njc - 1) < 0.28 Then 'для резкого увелич.шага
                    dobavka = 2.8
                End If
            End If
            tw1(0) = PAB(njc) * 10 + dobavka
            Call LinePazm(0)
            ' Skips values of "0" and empty. Otherwise it draws a circle of radius 3 at y = -6 and
            ' writes the number 2 units left of the column and 7 below the top. It then restores x
            ' so the later calls stay on the column.
            If NOMKOL(njc) = "0" Then
            Else
                If NOMKOL(njc) = "" Then
                Else
                    'на табл. номер колодца
                    tw1(1) = -6
                    cyrcle = ThisDrawing.ModelSpace.AddCircle(tw1, 3)
                    tw1(1) = Верх_Табл - 7
                    tw1(0) = tw1(0) - 2
                    Stroka = NOMKOL(njc)
                    qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
                    tw1(0) = tw1(0) + 2
                End If
            End If
            Call LinePazm(-10)
            Call ZapOtmet(h(njc), -25, 20, Cka_H(njc), ox51)
            Call LinePazm(-25)
            Call ZapOtmet(HAT(njc), -40, 20, Cka_Hat(njc), ox42)
            Call LinePazm(-40)
            Call TEP_Kan(-55, -70, -85, 0, 0, 0, 0, -125)
            Call LinePazm(-55)
            Call LinePazm(-95)
            Call ZapDlina(-105, 10)
            If njc = Konris Then
            Else
                Call LinePazm(-105)
                ' The distance row and its dividers are drawn only between columns.
                Call ZapRassto(-115, 20)
                Call LinePazm(-115)
                Call LinePazm(-125)
                Call LinePazm(-135)
                Call LinePazm(-145)
                Call LinePazm(-155)
                Call LinePazm(-185)
                ' In VB a string compared with Nothing also matches an empty string, so null,
                ' empty and single-space notes are all skipped.
                If Abris_to(njc) = Nothing Then
                Else
                    If Abris_to(njc) = " " Then
                    Else
                        tw1(1) = -150
                        qText = ThisDrawing.ModelSpace.AddText(Abris_to(njc), tw1, 2.3)
                    End If
                End If
            End If
            Call ZapUgol(-180)
            Call ZapPlanOTR(-180)
            Call ZapPlan(-180)
        Next

        'Вверху подпись: колодец с таким то по таким
        tw1(0) = 0
        ' The tick from -125 to -145 marks where a pipe starts. tw2(1) and tw3(1) are set once
        ' here and reused for every later tick.
        tw1(1) = -130
        tw2(1) = -125
        tw3(1) = -145

        tw2(0) = tw1(0)
        tw3(0) = tw1(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
        Stroka = Pod_pic_tryb(Nse(1), 1)
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.3)     'начальная
        ' Only the part of the second caption field before its first space is written. For "12 a",
        ' that is "12". A field with no space gives no end caption.
        l = Len(Pod_pic_tryb(Nse(1), 2))
        For i = 1 To l
            If Mid(Pod_pic_tryb(Nse(1), 2), i, 1) = " " Then
                tw1(1) = -140
                Stroka = Mid(Pod_pic_tryb(Nse(1), 2), 1, i - 1)
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.3)     'конечная
                Exit For
            Else
            End If
        Next

        ' A new tick and caption pair appears only where Nse changes between neighbouring points.
        ' It is placed at the unshifted PAB(k) * 10.
        For k = NaCris + 1 To Konris
            tw1(0) = PAB(k) * 10
            tw2(0) = tw1(0)
            tw3(0) = tw1(0)
            If Nse(k - 1) = Nse(k) Then
            Else
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                tw1(1) = -130
                Stroka = Pod_pic_tryb(Nse(k), 1)
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.3)     'начальная
                l = Len(Pod_pic_tryb(Nse(k), 2))
                For i = 1 To l
                    If Mid(Pod_pic_tryb(Nse(k), 2), i, 1) = " " Then
                        tw1(1) = -140
                        ' Here the cut keeps the space, so "12 a" gives "12 " rather than "12".
                        Stroka = Mid(Pod_pic_tryb(Nse(k), 2), 1, i)
                        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.3)     'конечная
                        Exit For
                    Else
                    End If
                Next
            End If
        Next
        ' ZapEeCH is written at -97.5 after the captions.
        Call ZapEeCH(-97.5)        'ВВ ФВ

    End Sub

    ''' <summary>
    ''' Fills the same rows as ZapTabT_6, using the Tp_9 template.
    ''' </summary>
    Public Sub ZapTabT_9(ByVal Razph)
        Dim dobavka
        Razph = 130
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0
        Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Tp_9.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)


        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            Call ZapPlanOTR(-155)
        Next
        ' The first loop has already placed ZapPlanOTR at the unshifted x; this loop writes the
        ' shifted labels and the dividers.
        For njc = NaCris To Konris
            dobavka = 0
            If njc = 1 Then
            Else
                If PAB(njc) - PAB(njc - 1) < 0.28 Then 'для резкого увелич.шага
                    dobavka = 2.8
                End If
            End If
            tw1(0) = PAB(njc) * 10 + dobavka
            Call LinePazm(0)
            Call ZapNomToch(-10, 20)
            Call ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox51)
            Call LinePazm(-15)
            Call ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox42)
            Call TEP_Kan(-45, -60, -75, 0, 0, 0, 0, -105)
            Call ZapOtmet(oci(njc), -90, 20, 0, ox42)
            Call ZapDlina(-115, 10)
            If njc = Konris Then
            Else
                Call LinePazm(-60)
                Call LinePazm(-75)
                Call LinePazm(-90)
                Call LinePazm(-105)
                Call LinePazm(-115)
                Call LinePazm(-125)
                Call LinePazm(-135)
                Call LinePazm(-160)
            End If
            Call ZapUgol(-155)
            Call ZapPlan(-155)
        Next

        ' ZapEeCH runs once after all columns, at the same offset as in ZapTabT_6.
        Call ZapEeCH(-128)        'ВВ ФВ
    End Sub
End Module
End Namespace
