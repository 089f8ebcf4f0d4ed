' Draws the data tables under a longitudinal profile into the open drawing's model space, with one
' routine per table layout. Each table routine inserts a frame block from a .dwg file, then walks
' points NaCris to Konris. For each point it sets the shared njc and the x in tw1(0) (PAB times
' 10) before calling row helpers with one y offset per row, and ends with one ZapEeCH call. tw1,
' tw2, tw3, Stroka, njc, qText and lineLi are module state that every routine overwrites, so
' coordinates left in tw1 carry from one call to the next. Option Compare Text makes string tests
' such as those on NOMKOL ignore case.
Option Compare Text
Option Strict Off
Option Explicit On

Namespace Z_Vyxod
Partial Module ris

    ''' <summary>
    ''' Razph is ByRef, so the caller gets back 210. The Td1.dwg frame path is built from Disk, the
    ''' fixed \san\BAS\ folder and ru, and the frame is inserted with its corner at x = -1, y =
    ''' Верх_Табл.
    ''' </summary>
    Public Sub ZapTabT_d(ByRef Razph)
        'Табы_Чертить
        Razph = 210

        tw1(0) = -1
        tw1(1) = Верх_Табл
        tw1(2) = 0

        ' Pas_t and Dli_t are module-level, so they are zeroed here before any row is written,
        ' keeping values from an earlier table out of this one.
        Pas_t = 0
        Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Td1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        Dim k As Integer
        ' This first pass writes rows -150 at the unshifted x PAB*10, before the main pass below
        ' may move x by otst.
        For k = NaCris To Konris
            njc = k

            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-150)
            ZapUgol(-150)
        Next k

        Dim otst
        For k = NaCris To Konris
            njc = k
            otst = 0
            ' Points closer than 0.28 to the previous PAB are moved right by 2.8 so the text does
            ' not overlap. For example, PAB 12.50 then 12.70 gives a gap of 0.20, so x = 127.0 +
            ' 2.8 = 129.8. The previous point is read even when it lies before NaCris, and each
            ' point is compared with the unshifted PAB of the previous one.
            If njc = 1 Then
            Else
                If PAB(njc) - PAB(njc - 1) < 0.28 Then otst = 2.8
            End If

            tw1(0) = PAB(njc) * 10 + otst

            LinePazm(0)
            LinePazm(-10)
            'если задана планировочная отметка земли, напишем ее в 1-й строке
            ZapOtmet(h(njc), -20, 20, Cka_H(njc), ox51)

            LinePazm(-20)

            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            LinePazm(-30)

            '   вписываем отметку дна колодца в сети
            ZapOtmet(oci(njc), -40, 20, Cka_Hat(njc), ox42)


            'вписываем отметку низа трубы
            Dim RRr As Double

            RRr = oci(njc)

            ' POT1 is oci plus half of DLOK column 6 plus columns 7 and 8; for oci 100.00 with
            ' 0.5, 0.01 and 0.05 that gives 100.31. When column 16 is 3 or 4, it is oci plus
            ' column 1 minus column 5 plus column 4 instead.
            POT1 = RRr + DLOK(Nse(njc), 6) * 0.5 + DLOK(Nse(njc), 7) + DLOK(Nse(njc), 8)
            If DLOK(Nse(njc), 16) = 3 Then POT1 = RRr + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)
            If DLOK(Nse(njc), 16) = 4 Then POT1 = RRr + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)
            ZapOtmet(POT1, -50, 20, Cka_Hat(njc), ox42)

            ' POl1 mirrors POT1 downward and also subtracts column 11. The same inputs with column
            ' 11 = 0.1 give 100 - 0.25 - 0.01 - 0.05 - 0.1 = 99.59. Types 3 and 4 use oci minus
            ' columns 3 and 5.
            POl1 = RRr - DLOK(Nse(njc), 6) * 0.5 - DLOK(Nse(njc), 7) - DLOK(Nse(njc), 8) - DLOK(Nse(njc), 11)
            If DLOK(Nse(njc), 16) = 3 Then POl1 = RRr - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)
            If DLOK(Nse(njc), 16) = 4 Then POl1 = RRr - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)
            ZapOtmet(POl1, -60, 20, Cka_Hat(njc), ox42)

            ' Both values are computed again from the same oci and DLOK row, so rows -70 and -80
            ' repeat rows -50 and -60.
            RRr = oci(njc)
            POT1 = RRr + DLOK(Nse(njc), 6) * 0.5 + DLOK(Nse(njc), 7) + DLOK(Nse(njc), 8)
            If DLOK(Nse(njc), 16) = 3 Then POT1 = RRr + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)
            If DLOK(Nse(njc), 16) = 4 Then POT1 = RRr + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)
            ZapOtmet(POT1, -70, 20, Cka_Hat(njc), ox42)
            POl1 = RRr - DLOK(Nse(njc), 6) * 0.5 - DLOK(Nse(njc), 7) - DLOK(Nse(njc), 8) - DLOK(Nse(njc), 11)
            If DLOK(Nse(njc), 16) = 3 Then POl1 = RRr - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)
            If DLOK(Nse(njc), 16) = 4 Then POl1 = RRr - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)
            ZapOtmet(POl1, -80, 20, Cka_Hat(njc), ox42)

            'отвод на примыкание
            If DLOK(Nse(njc), 11) > 0.001 Then ZapOtmet(DLOK(Nse(njc), 11) * 1000, 90, 20, 0, 0)
            ZapDlina(-105, 15)

            ZapNomToch(-90, 20) '  номер точки 
            ' For the last point only the upper row lines (0 to -30) are drawn; the grid lines
            ' from -40 down are drawn only for points before Konris.
            If njc = Konris Then
            Else
                LinePazm(-40)
                LinePazm(-50)
                LinePazm(-60)
                LinePazm(-70)
                LinePazm(-80)
                LinePazm(-90)
                LinePazm(-105)
                LinePazm(-120)
                LinePazm(-130)
                LinePazm(-150)
                LinePazm(-165)
                LinePazm(-175)
                LinePazm(-185)
                LinePazm(-195)
            End If
        Next k

        ZapEeCH(-120)


    End Sub

    '-----------------------------------------------------------------
    Public Sub ZapK_d(ByRef Razph)
        ' The frame comes from DirR and is placed at the origin, not at Верх_Табл. tw1(2) is not
        ' set here, so it keeps whatever value an earlier call left.
        Dim T_str
        'Диаметры труб
        Stroka = DirR & T_str & "_prof.dwg"

        tw1(0) = 0
        tw1(1) = 0

        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)


        Dim k As Integer
        For k = NaCris To Konris
            njc = k

            ' Unlike the table routines, this loop applies no otst shift, and every point, the
            ' last included, gets all its row lines.
            LinePazm(0)
            tw1(0) = PAB(njc) * 10

            ZapOtmet(НизТрубыK(njc), -175, 20, 0, ox21)
            ZapOtmet(НизТрубыK(njc), -185, 20, 0, ox21)

            ' Row -195 gets the difference of h and НизТрубыK; for example, 102.40 - 100.15 =
            ' 2.25.
            ZapOtmet(h(njc) - НизТрубыK(njc), -195, 20, 0, ox21)

            ZapDlina(-210, 10)
            LinePazm(-165)
            LinePazm(-175)
            LinePazm(-185)
            LinePazm(-195)
            LinePazm(-210)

        Next k
        'линии подписи труб
        Подпись_трубы(-5, 159)
    End Sub

    '-----------------------------------------------------------------
    Public Sub ZapTabT_6(ByVal Razph)
        'Табы_Чертить
        Razph = 130

        ' Razph is ByVal here, so the 130 stays local to this call. The Tp_6 frame is inserted at
        ' x = -5.
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0
        Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Tp_6.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        Dim k As Integer
        For k = NaCris To Konris
            njc = k

            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-155)
        Next k

        Dim otst
        For k = NaCris To Konris
            njc = k
            otst = 0
            If njc = 1 Then
            Else
                If PAB(njc) - PAB(njc - 1) < 0.28 Then otst = 2.8
            End If

            tw1(0) = PAB(njc) * 10 + otst

            LinePazm(0)

            ZapNomToch(-10, 20) '  номер точки 
            'Если задана планировочная отметка земли, напишем ее в 1-й строке
            ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox51)
            LinePazm(-15)

            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox42)
            TEP_Kan(-45, -60, -75, 0, 0, 0, 0, -105)

            ZapOtmet(oci(njc), -90, 20, 0, ox42)

            ZapDlina(-115, 10)
            ' As in ZapTabT_d, the last point gets only the 0 and -15 lines.
            If njc = Konris Then
            Else
                LinePazm(-60)
                LinePazm(-75)
                LinePazm(-90)
                LinePazm(-105)

                LinePazm(-115)
                LinePazm(-125)
                LinePazm(-135)
                LinePazm(-160)
            End If

            'угол поворота трассы
            ZapUgol(-155)
            ' ZapUgol and ZapPlan use the shifted x, while the first pass used the unshifted one.
            ZapPlan(-155)

        Next k


        ZapEeCH(-128)

    End Sub

    Public Sub ZapTabT_8(ByVal Razph)
        'Табы_Чертить
        Razph = 130

        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0
        Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Tp_8.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        Dim k As Integer
        Dim j As Integer
        Dim ii As Integer
        For k = NaCris To Konris
            njc = k

            tw1(0) = PAB(njc) * 10
        Next k

        Dim otst
        For k = NaCris To Konris
            njc = k
            otst = 0
            If njc = 1 Then
            Else
                If PAB(njc) - PAB(njc - 1) < 0.28 Then otst = 2.8
            End If

            tw1(0) = PAB(njc) * 10 + otst

            LinePazm(0)
            'вставка колодца в табу
            If NOMKOL(njc) = "0" Or NOMKOL(njc) = "" Then
            Else
                ' A point with a NOMKOL value other than "0" or empty gets a circle of radius 3 at
                ' y = -6. Its number is written at Верх_Табл - 7, 2 units left of x, and x is then
                ' restored for the rows below. For example, x 129.8 puts the text at 127.8.
                tw1(1) = -6

                cyrcle = ThisDrawing.ModelSpace.AddCircle(tw1, 3)

                tw1(1) = Верх_Табл - 7
                tw1(0) = tw1(0) - 2

                Stroka = NOMKOL(njc)
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
                tw1(0) = tw1(0) + 2
            End If
            '---------------
            LinePazm(-10)
            'если задана планировочная отметка земли, напишем ее в 1-й строке
            ZapOtmet(h(njc), -25, 20, Cka_H(njc), ox51)
            LinePazm(-25)

            ZapOtmet(HAT(njc), -40, 20, Cka_Hat(njc), ox42)
            LinePazm(-40)


            TEP_Kan(-55, -70, -85, 0, 0, 0, 0, -125)

            LinePazm(-55)

            LinePazm(-95)

            ZapDlina(-105, 10)

            If njc = Konris Then
            Else
                LinePazm(-105)
                ZapRassto(-115, 20)
                LinePazm(-115)
                LinePazm(-125)

                LinePazm(-135)
                LinePazm(-145)
                LinePazm(-155)

                LinePazm(-185)


                ' Abris_to entries equal to Nothing or a single space are skipped. Other text goes
                ' at y = -150, and only for points before Konris.
                If Abris_to(njc) = Nothing Then
                Else
                    If Abris_to(njc) = " " Then
                    Else
                        tw1(1) = -150
                        qText = ThisDrawing.ModelSpace.AddText(Abris_to(njc), tw1, 2.3)
                    End If
                End If
            End If

            'угол поворота трассы
            ZapUgol(-180)
            'планировочная привязка
            ZapPlanOTR(-180)

            'подпись уличных привязок
            ZapPlan(-180)

        Next k

        'подпись пикетов -------------------

        tw1(0) = 0
        ' The first picket label sits at x = 0, with a tick line from y -125 to -145. tw2 and tw3
        ' keep these y values for the loop below. The label text comes from Nse(1), not
        ' Nse(NaCris).
        tw1(1) = -130
        tw2(1) = -125
        tw3(1) = -145

        tw2(0) = tw1(0)
        tw3(0) = tw1(0)

        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

        Stroka = Pod_pic_tryb(Nse(1), 1)
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.3)

        ii = Len(Pod_pic_tryb(Nse(1), 2))

        ' Only the second column's text before its first space is written at y = -140; "ab cd"
        ' gives "ab". If the text has no space, no second label is drawn.
        For m As Integer = 1 To ii
            If Mid(Pod_pic_tryb(Nse(1), 2), m, 1) = " " Then
                tw1(1) = -140
                Stroka = Mid(Pod_pic_tryb(Nse(1), 2), 1, m - 1)
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.3)
                Exit For
            Else

            End If
        Next m

        ' Later labels start from the second point of the range. Each sits at that point's
        ' unshifted PAB*10.
        For k = NaCris + 1 To Konris

            tw1(0) = PAB(k) * 10

            tw2(0) = tw1(0)
            tw3(0) = tw1(0)

            ' A tick and labels are drawn only where Nse changes between neighbouring points, so a
            ' run of points with the same Nse gets one label.
            If Nse(k - 1) = Nse(k) Then
            Else

                'линии
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

                '------------
                tw1(1) = -130
                Stroka = Pod_pic_tryb(Nse(k), 1)
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.3)


                ii = Len(Pod_pic_tryb(Nse(k), 2))

                ' Here the text is cut through the first space, so "ab cd" gives "ab ".
                For j = 1 To ii
                    If Mid(Pod_pic_tryb(Nse(k), 2), j, 1) = " " Then
                        tw1(1) = -140
                        Stroka = Mid(Pod_pic_tryb(Nse(k), 2), 1, j)
                        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.3)
                        Exit For
                    End If
                Next j

            End If

        Next k


        ' ZapEeCH runs once after all labels.
        ZapEeCH(-97.5)

    End Sub

    ''' <summary>
    ''' Same steps as ZapTabT_6, but with the Tp_9.dwg frame.
    ''' </summary>
    Public Sub ZapTabT_9(ByVal Razph)
        'Табы_Чертить
        Razph = 130

        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0
        Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Tp_9.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        Dim k As Integer
        For k = NaCris To Konris
            njc = k

            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-155)
        Next k

        Dim otst
        For k = NaCris To Konris
            njc = k
            otst = 0
            If njc = 1 Then
            Else
                If PAB(njc) - PAB(njc - 1) < 0.28 Then otst = 2.8
            End If

            tw1(0) = PAB(njc) * 10 + otst

            LinePazm(0)

            ZapNomToch(-10, 20) '  номер точки 
            'Если задана планировочная отметка земли, напишем ее в 1-й строке
            ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox51)
            LinePazm(-15)

            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox42)
            TEP_Kan(-45, -60, -75, 0, 0, 0, 0, -105)

            ZapOtmet(oci(njc), -90, 20, 0, ox42)

            ZapDlina(-115, 10)
            If njc = Konris Then
            Else
                LinePazm(-60)
                LinePazm(-75)
                LinePazm(-90)
                LinePazm(-105)

                LinePazm(-115)
                LinePazm(-125)
                LinePazm(-135)
                LinePazm(-160)


            End If

            'угол поворота трассы
            ZapUgol(-155)
            ZapPlan(-155)

        Next k


        ZapEeCH(-128)

    End Sub

End Module
End Namespace
