' Fills the tables under a pipeline profile drawing. Each ZapTabT routine inserts a table block
' template with its corner at (-5, Верх_Табл), then walks the points NaCris to Konris. For each
' point it sets the shared index njc and the insertion point tw1(0), and only then calls row
' writers such as ZapOtmet, LinePazm and ZapDlina; their first numeric argument is the row's
' vertical offset. TEP_Kan works out the pipe's top and bottom elevations for the current njc from
' the section's parameter row DLOK(Nse(njc), ...) and writes them into the rows it is given.
' ZapTabT_4ддд also reads per-point texts from a .abl file and numbers the points.
Imports System.Math
Imports System.Data.OleDb
Imports OdaX

Partial Module ris
    '====================================================================
    '--------------------------------------------------------------------
    '------------------------------------------------------------------------

    Sub TEP_Kan(Pot_ka As Double, pol_ka As Double, Oci_ka As Double, pecok_ka As Double, Pot_Hat As Double, Pot_H As Double, Pol_Hat As Double, Pol_H As Double)
        Dim oci0, wtw1 As Object
        '--------------------построение трубопровода в профиле--------------
        oci0 = oci(njc)

        ' Example: oci0 100, col 6 0.5, col 7 0.01, col 8 0.02 and col 11 0.1 give 100 - 0.25 -
        ' 0.01 - 0.02 - 0.1 = 99.62.
        POl1 = oci0 - DLOK(Nse(njc), 6) * 0.5 - DLOK(Nse(njc), 7) - DLOK(Nse(njc), 8) - DLOK(Nse(njc), 11)

        '-----1 труба
        If DLOK(Nse(njc), 16) = 3 Then POl1 = oci0 - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)
        '-----2 труба
        If DLOK(Nse(njc), 16) = 4 Then POl1 = oci0 - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)

        ' Example for type 3: oci0 100, col 1 0.5, col 5 0.2 and col 4 0.1 give POT1 = 100 + 0.5 -
        ' 0.2 + 0.1 = 100.4.
        POT1 = oci0 + DLOK(Nse(njc), 6) * 0.5 + DLOK(Nse(njc), 7) + DLOK(Nse(njc), 8)

        '-----1 труба
        If DLOK(Nse(njc), 16) = 3 Then POT1 = oci0 + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)
        '-----2 труба
        If DLOK(Nse(njc), 16) = 4 Then POT1 = oci0 + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)

        ZapOtmet(POT1, Pot_ka, 20, 0, ox43)
        ZapOtmet(POl1, pol_ka, 20, 0, ox44)
        ' Each height is ground minus pipe elevation. Example: HAT 102 and POl1 99.62 write 2.38.
        If Pol_Hat < 0 Then ZapOtmet(HAT(njc) - POl1, Pol_Hat, 20, 0, ox43)
        If Pol_H < 0 Then ZapOtmet(h(njc) - POl1, Pol_H, 20, 0, ox43)
        If Pot_Hat < 0 Then ZapOtmet(HAT(njc) - POT1, Pot_Hat, 20, 0, ox43)
        If Pot_H < 0 Then ZapOtmet(h(njc) - POT1, Pot_H, 20, 0, ox43)

        If pecok_ka = 0 Then 'Пикетаж уже поставили
        Else
            ' Column 11 is written times 1000 and only when above 0.001, so 0.1 appears as 100.
            If DLOK(Nse(njc), 11) > 0.001 Then ZapOtmet(DLOK(Nse(njc), 11) * 1000, pecok_ka, 20, 0, 0)
        End If
        If Oci_ka < 0 Then ZapOtmet(oci0, Oci_ka, 20, 0, ox43)

        ' The first point has no previous section, and points closer than 0.01 along dl get only
        ' the one set of values.
        If njc = 1 Then Exit Sub
        If dl(njc) < 0.01 Then Exit Sub
        '-----колодец не нарисован, кроме последнего кол-да
        If Nse(njc) = Nse(njc - 1) Then Exit Sub
        '-----если два трубопровода подряд и кол-ца в одной точке
        '-------------рисуем колодец предыд-го участка в начале тек-го и
        '--------->>>труба предыд-го колодца, если нарисована отметка земли

        oci0 = OKT(njc)
        ' Shifts the column 3 units left so the previous section's values sit beside the current
        ' ones. The old x is saved so it can be put back afterwards.
        wtw1 = tw1(0)
        tw1(0) = tw1(0) - 3
        ' Same formulas as above, but based on OKT(njc) and the previous point's section row
        ' Nse(njc - 1).
        POl1 = oci0 - DLOK(Nse(njc - 1), 6) * 0.5 - DLOK(Nse(njc - 1), 7) - DLOK(Nse(njc - 1), 8) - DLOK(Nse(njc - 1), 11)
        '-----1 труба
        If DLOK(Nse(njc - 1), 16) = 3 Then POl1 = oci0 - DLOK(Nse(njc - 1), 5) - DLOK(Nse(njc - 1), 3)
        '-----2 труба
        If DLOK(Nse(njc - 1), 16) = 4 Then POl1 = oci0 - DLOK(Nse(njc - 1), 5) - DLOK(Nse(njc - 1), 3)

        POT1 = oci0 + DLOK(Nse(njc - 1), 6) * 0.5 + DLOK(Nse(njc - 1), 7) + DLOK(Nse(njc - 1), 8)
        '-----1 труба
        If DLOK(Nse(njc - 1), 16) = 3 Then POT1 = oci0 + DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc - 1), 5) + DLOK(Nse(njc - 1), 4)
        '-----2 труба
        If DLOK(Nse(njc - 1), 16) = 4 Then POT1 = oci0 + DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc - 1), 5) + DLOK(Nse(njc - 1), 4)

        ZapOtmet(POl1, pol_ka, 20, 0, ox44)
        '-----труба отметка "П"
        ZapOtmet(POT1, Pot_ka, 20, 0, ox43)

        If Pol_Hat < 0 Then ZapOtmet(HAT(njc) - POl1, Pol_Hat, 20, 0, ox43)
        If Pol_H < 0 Then ZapOtmet(h(njc) - POl1, Pol_H, 20, 0, ox43)
        If Pot_Hat < 0 Then ZapOtmet(HAT(njc) - POT1, Pot_Hat, 20, 0, ox43)
        If Pot_H < 0 Then ZapOtmet(h(njc) - POT1, Pot_H, 20, 0, ox43)

        If pecok_ka = 0 Then 'Пикетаж уже поставили
        Else
            If DLOK(Nse(njc - 1), 11) > 0.001 Then ZapOtmet(DLOK(Nse(njc - 1), 11) * 1000, pecok_ka, 20, 0, 0)
        End If

        ' Restores x so that the writers called later by the table routines use this point's
        ' column position.
        tw1(0) = wtw1
        tw1(0) = wtw1
    End Sub

    '---------------------------------------------------------------------------------------
    Public Sub ZapTabT_2(ByVal Razph)
        Razph = 110
        ' Table corner: x -5 and y at Верх_Табл. The row offsets passed to the writers are
        ' negative distances below this top.
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0 'Расчет
        Dli_t = 0

        Stroka = Nastr.Disk & "\san\BAS\" & ru & "\Tp_2.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        '----------- Отметка голов. Отцентров.Номер трубы
        For j As Integer = NaCris To Konris
            njc = j
            ' Column x is PAB of the point times 10; for example, 12.5 gives 125.
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-110)
        Next
        For j As Integer = NaCris To Konris
            njc = j

            tw1(0) = PAB(njc) * 10
            LinePazm(0)

            ' The ground surface elevation is written only when it differs from HAT by more than
            ' 0.1. For example, h 101.3 against HAT 101.25 is skipped.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)

            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            ' All optional offsets are 0, so only the pipe top row at -45 and the bottom row at
            ' -60 are filled.
            TEP_Kan(-45, -60, 0, 0, 0, 0, 0, 0)

            ZapNomToch(-90, 20)
            ZapDlina(-75, 15)

            ' Row separator lines are not drawn after the last point.
            If njc = Konris Then 'Последний люк или последняя камера
            Else
                LinePazm(-60)
                LinePazm(-75)
                LinePazm(-90)
                LinePazm(-110)
            End If

            ZapUgol(-110)
            ZapPlan(-110)
        Next
        ' Called once after the loop, with njc left at Konris.
        ZapEeCH(-90)
    End Sub

    '---------------------------------------------------------------------------------------
    Public Sub ZapTabT_3(ByVal Razph)

        Razph = 110
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0 'Расчет

        Dli_t = 0

        Stroka = Nastr.Disk & "\san\BAS\" & ru & "\Tp_3.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        '----------- Отметка голов. Отцентров.Номер трубы
        For j As Integer = NaCris To Konris
            njc = j
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-110)
        Next
        '-----------------------------------------------------------
        Подпись_Футляра(-5, -110)
        For j As Integer = NaCris To Konris
            njc = j

            tw1(0) = PAB(njc) * 10
            LinePazm(0)

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)

            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            TEP_Kan(-45, -60, 0, 0, 0, 0, 0, 0)

            ZapNomToch(-90, 20)
            ZapDlina(-75, 15)

            If njc = Konris Then 'Последний люк или последняя камера
            Else
                LinePazm(-60)
                LinePazm(-75)
                LinePazm(-90)
                LinePazm(-110)
            End If

            ZapUgol(-110)
            ZapPlan(-110)
        Next
        ZapEeCH(-90)
    End Sub
    '---------------------------------------------------------------------------------------
    Public Sub ZapTabT_4ддд(ByVal Razph)
        Dim Vib, POT1, pp
        Dim NomF As Integer
        ' Without the .abl file, reading is skipped and Abris_to and Osnov_to keep whatever they
        ' already hold.
        If Dir(DirR & Names & ".abl") = "" Then GoTo 1

        NomF = FreeFile()
        FileOpen(NomF, DirR & Names & ".abl", OpenMode.Input, OpenAccess.Default, OpenShare.Default)
        ' The Try/Finally closes the file even if an Input call fails part way. Each of the Razmer
        ' records is read as a sketch text followed by a base text.
        Try
            For i As Integer = 1 To Razmer
                Input(NomF, Abris_to(i))
                Input(NomF, Osnov_to(i))
            Next i
        Finally
            FileClose(NomF)
        End Try
1:
        Razph = 210
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0 'Расчет

        Dli_t = 0

        Stroka = Nastr.Disk & "\san\BAS\" & ru & "\Tp_4.dwg"
        ' If the Tp_4 template is missing, the rows are still written, just without the table
        ' block.
        If Dir(Stroka) = "" Then GoTo 2 'Пропустим вставку блока

        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
2:
        '----------- Отметка голов. Отцентров.Номер трубы
        For j As Integer = NaCris To Konris
            njc = j
            tw1(0) = PAB(njc) * 10
        Next
        '   '-----------------------------------------------------------
        For j As Integer = NaCris To Konris
            njc = j
            tw1(0) = PAB(njc) * 10

            LinePazm(0)

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -25, 20, Cka_H(njc), ox51) 'Отметка поверхности земли
            LinePazm(-25)
            ZapOtmet(HAT(njc), -40, 20, Cka_Hat(njc), ox42) 'Проектная отметка земли

            '---- отметка верха и низа трубопровода--------> ниже 2 строчки
            Vib = OKT(njc) - DLOK(Nse(njc), 6) * 0.5 - DLOK(Nse(njc), 8)
            ' Example: OKT 100, col 6 0.4 and col 8 0.05 give top 100.25 and bottom Vib 99.75.
            POT1 = OKT(njc) + DLOK(Nse(njc), 6) * 0.5 + DLOK(Nse(njc), 8) 'Отметка верха трубопровода

            ZapOtmet(POT1, -55, 20, 0, ox43)
            ZapOtmet(OKT(njc), -70, 20, 0, ox44)
            ZapOtmet(Vib, -85, 20, 0, ox44) 'Отметка низа трубопровода
            '3 и посл строки высоты колодца.  или колодцы
            ZapOtmet(HAT(njc) - Vib, -100, 20, 0, ox44)
            ' Adds column 12 to the height below ground. Example: HAT 102, Vib 99.5 and col 12 0.3
            ' write 2.5 on the -100 row and 2.8 on this one.
            ZapOtmet(HAT(njc) - Vib + DLOK(Nse(njc), 12), -115, 20, 0, ox44)

            ZapDlina(-160, 15)
            ZapRassto(-170, 20)
            tw5(0) = PAB(njc) * 10
            ' These text rows sit at fixed distances below Верх_Табл and are not drawn through the
            ' offset writers.
            tw5(1) = Верх_Табл - 195 'Абрис трубопровода
            ' An entry that is Nothing or a single space writes no text.
            If Abris_to(njc) = Nothing Then 'адрес
            Else
                If Abris_to(njc) = " " Then
                Else
                    qText = ThisDrawing.ModelSpace.AddText(Abris_to(njc), tw5, 2.3)
                End If
            End If
            tw5(1) = Верх_Табл - 135 'Основание трубопровода
            If Osnov_to(njc) = Nothing Then
            Else
                If Osnov_to(njc) = " " Then
                Else
                    Text = ThisDrawing.ModelSpace.AddText(Osnov_to(njc), tw5, 2.3)
                End If
            End If

            If njc = Konris Then 'Последний люк или последняя камера
            Else
                LinePazm(-10)
                LinePazm(-25)
                LinePazm(-40)
                LinePazm(-55)
                LinePazm(-70)
                LinePazm(-85)
                LinePazm(-100)
                LinePazm(-115)
                LinePazm(-130)
                LinePazm(-145)
                LinePazm(-160)
                LinePazm(-170)
                LinePazm(-190)
                LinePazm(-200)
            End If

            ZapPlanOTR(-190)
        Next
        '.........................Отдельно формируем подписи у футляра
        Подпись_Футляра(-5, -190)
        Dim Weitaj As Integer
        Weitaj = 0
        For j As Integer = NaCris To Konris
            njc = j
            tw1(0) = PAB(njc) * 10

            ZapPlan(-190)

            ' Points whose No exceeds 3000 get no sequence number and do not advance the counter.
            ' For example, No values 5, 3001 and 7 are numbered 1, none and 2.
            If No(njc) > 3000 Then GoTo 1003

            Weitaj = Weitaj + 1
            ' The number goes at absolute y -5, shifted 2 units left of the column x.
            tw1(1) = -5
            tw1(0) = PAB(njc) * 10 - 2
            qText = ThisDrawing.ModelSpace.AddText(Str(Weitaj), tw1, 2.8)
1003:   Next

    End Sub
'------------------------------------------------------------------------------
End Module
