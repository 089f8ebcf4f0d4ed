' Builds the tables drawn under a profile in the drawing's model space, with one routine per table
' layout. Each routine resets the shared cursor tw1 to x -5 at Верх_Табл and zeroes Pas_t and
' Dli_t. It then inserts a template block drawing whose path is built from Nastr.Disk and ru. Next
' it walks the points NaCris to Konris, setting njc and the column x tw1(0) = PAB(njc) * 10 before
' calling the row helpers, which receive only a negative offset. The last point's column gets no
' separator lines, and each routine ends with a ZapEeCH call after its loops.
Partial Module ris
    Public Sub ZapTabT_4(ByVal Razph)
        Dim i, i2, ua As Integer
        ' The .abl side file is optional; when it is absent the read is skipped and Abris_to and
        ' Osnov_to keep whatever they already held.
        If Dir$(Nastr.DirR & Nastr.Names & ".abl") = "" Then GoTo пятчс
        Dim nF1 = FreeFile()
        FileOpen(nF1, Nastr.DirR & Nastr.Names & ".abl", OpenMode.Input)
        Try
            ' Reads Massivy.Razmer pairs in order from index 1, first the Abris_to entry and then
            ' the Osnov_to entry; if the file runs short, Input raises an error, and the Finally
            ' block still closes the handle.
            For i = 1 To Massivy.Razmer
                Input(nF1, Massivy.Abris_to(i))
                Input(nF1, Massivy.Osnov_to(i))
            Next i
        Finally
            FileClose(nF1)
        End Try
пятчс:
        Razph = -260
        Massivy.tw1(0) = -5.0
        Massivy.tw1(1) = Верх_Табл
        Massivy.tw1(2) = 0.0
        Pas_t = 0.0 : Dli_t = 0.0
        Stroka = Nastr.Disk + "\san\BAS\" & ru & "\Tp_4.dwg"
        ' When Tp_4.dwg is missing, the rows are still drawn, only without the template block.
        If Dir$(Stroka) = "" Then GoTo twht
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(Massivy.tw1, Stroka)
twht:
        For i = NaCris To Konris
            njc = i : tw1(0) = PAB(njc) * 10.0
        Next i
        For i = NaCris To Konris
            njc = i : tw1(0) = (PAB(njc)) * 10.0
            If Nse(njc) = Nse(njc - 1) Then GoTo toshe
toshe:
            LinePazm(0)
            ' The h mark is written only when it differs from HAT by more than 0.1. For example,
            ' HAT 102.35 and h 102.50 differ by 0.15, so both marks are written, while equal
            ' values give only the HAT row.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -25.0, 20.0, Cka_H(njc), Chertit_H_Kan)
            LinePazm(-25)
            ZapOtmet(HAT(njc), -40.0, 20.0, Cka_Hat(njc), Chertit_HAT)
            TEP_Kan(-55.0, -85.0, -70.0, -100.0, -145.0, -160.0, -115.0, -130.0)
            ZapDlina(-205, 15)
            ZapRassto(-215, 20)

            ' Both side-file texts use the column x PAB*10, with Abris_to placed 240 below
            ' Верх_Табл and Osnov_to 180 below.
            Massivy.tw5(0) = (Massivy.PAB(njc)) * 10.0 : Massivy.tw5(1) = Верх_Табл - 240.0
            ' Empty entries and single-space entries are both skipped, so such a point gets no
            ' text in that row.
            If Abris_to(njc) = vbNullString Then GoTo pereh
            If Abris_to(njc) <> " " Then Massivy.qText = Massivy.ThisDrawing.ModelSpace.AddText(Massivy.Abris_to(njc), Massivy.tw5, High:=2.3)
pereh:
            Massivy.tw5(1) = Верх_Табл - 180.0
            If Osnov_to(njc) = vbNullString Then GoTo zaj
            If Osnov_to(njc) <> " " Then Massivy.Text = Massivy.ThisDrawing.ModelSpace.AddText(Massivy.Osnov_to(njc), Massivy.tw5, High:=2.3)
zaj:
            ' For the final point the separator lines are not drawn, but ZapPlanOTR still runs.
            If njc = Konris Then GoTo nastroj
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
            LinePazm(-175)
            LinePazm(-190)
            LinePazm(-205)
            LinePazm(-215)
            LinePazm(-235)
            LinePazm(-245)

nastroj:
            ZapPlanOTR(-235)
        Next i
        i2 = 0
        ' This second pass numbers the points after all rows are drawn. i2 counts only the
        ' numbered points, and each label sits 2 units left of the column at y -5 with height 2.8;
        ' for example, PAB 12.5 gives x 123.
        For i = NaCris To Konris
            njc = i
            tw1(0) = Massivy.PAB(njc) * 10.0
            ZapPlan(-235)
            ' Points with No above 3000 get no sequential number. So No values
            ' 1, 3001, 2 are labelled 1 and 2.
            If Massivy.No(njc) > 3000 Then GoTo nanr
            i2 = i2 + 1 : tw1(1) = -5.0 : tw1(0) = (Massivy.PAB(njc)) * 10.0 - 2.0
            qText = ThisDrawing.ModelSpace.AddText(Str(i2), tw1, High:=2.8)
nanr:
        Next i
        ZapEeCH(-175)
    End Sub

    Public Sub ZapTabTn_1(ByVal Razph)
        Dim i, i2, ua As Integer
        Razph = 110
        Massivy.tw1(0) = -5.0
        Massivy.tw1(1) = Верх_Табл
        Massivy.tw1(2) = 0.0
        Pas_t = 0.0 : Dli_t = 0.0
        Stroka = Nastr.Disk + "\san\BAS\" & ru & "\Tn_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(Massivy.tw1, Stroka)
        For i = NaCris To Konris
            njc = i : tw1(0) = Massivy.PAB(njc) * 10.0
        Next i
        Подпись_Футляра(-5.0, -110.0)
        For i = NaCris To Konris
            njc = i : tw1(0) = (Massivy.PAB(njc)) * 10.0
            LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15.0, 20.0, Cka_H(njc), 2)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30.0, 20.0, Cka_Hat(njc), 2)
            ' d is OKT less column 5 of the DLOK row selected by this point's Nse. For example,
            ' OKT 105.30 and DLOK 2.10 give 103.20 in the -60 row and 103.10 in the -45 row.
            Dim d As Object = OKT(njc) - Massivy.DLOK(Massivy.Nse(njc), 5)
            ZapOtmet(d, -60.0, 20.0, 0.0, 2)      'Отметка колодца
            ZapOtmet(d - 0.1, -45.0, 20.0, 0.0, 2)      'Отметка колодца
            ZapNomToch(-90, 20)
            ZapDlina(-75, 15)
            ' At the last point the row separators are skipped, but ZapUgol, ZapPlan and
            ' ZapPlanOTR still run at -110.
            If njc = Konris Then GoTo breakkk
            LinePazm(-60)
            LinePazm(-75)
            LinePazm(-90)
            LinePazm(-110)
breakkk:
            ZapUgol(-110)
            ZapPlan(-110)
            ZapPlanOTR(-110)
        Next i
        ZapEeCH(-90)
    End Sub

    Public Sub ZapTabTn_2(ByVal Razph)
        Dim i, i2, ua As Integer
        Razph = 110
        Massivy.tw1(0) = -5.0
        Massivy.tw1(1) = Верх_Табл
        Massivy.tw1(2) = 0.0
        Pas_t = 0.0 : Dli_t = 0.0
        Stroka = Nastr.Disk + "\san\BAS\" & ru & "\Tn_2.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(Massivy.tw1, Stroka)
        For i = NaCris To Konris
            njc = i : tw1(0) = Massivy.PAB(njc) * 10.0
            ' In this layout ZapPlanOTR runs for every point in the first pass, before the row
            ' loop, rather than inside it.
            ZapPlanOTR(-115)
        Next i
        Подпись_Футляра(-5.0, -115.0)
        For i = NaCris To Konris
            njc = i : tw1(0) = (Massivy.PAB(njc)) * 10.0
            LinePazm(0)
            ' This table passes the flags Chertit_H, Chertit_HAT and Chertit_HEcheLoka where the
            ' other Tn tables pass the literal 2.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15.0, 20.0, Cka_H(njc), Chertit_H)
            ZapOtmet(HAT(njc), -30.0, 20.0, Cka_Hat(njc), Chertit_HAT)
            LinePazm(-15)
            Dim d As Object = OKT(njc) - Massivy.DLOK(Massivy.Nse(njc), 5)
            ZapOtmet(d, -60.0, 20.0, 0.0, Chertit_HEcheLoka)      'Отметка колодца
            ZapOtmet(d - 0.1, -45.0, 20.0, 0.0, Chertit_HEcheLoka)      'Отметка колодца
            ZapNomToch(-90, 20)
            ZapDlina(-75, 15)
            If njc = Konris Then GoTo breakkk
            LinePazm(-60)
            LinePazm(-75)
            LinePazm(-90)
            ' The extra row at -95 is filled only between points, never for the last one.
            ZapRassto_GG(-95, 20) : LinePazm(-95) 'Расстояние до оси газопровода 
breakkk:
            ZapUgol(-115)
            ZapPlan(-115)
            LinePazm(-115)
        Next i
        ZapEeCH(-90)
    End Sub

    Public Sub ZapTabTn_3(ByVal Razph)
        Dim i, i2, ua As Integer
        Razph = 140
        Massivy.tw1(0) = -5.0
        Massivy.tw1(1) = Верх_Табл
        Massivy.tw1(2) = 0.0
        Pas_t = 0.0 : Dli_t = 0.0
        Stroka = Nastr.Disk + "\san\BAS\" & ru & "\Tn_3.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(Massivy.tw1, Stroka)
        For i = NaCris To Konris
            njc = i : tw1(0) = Massivy.PAB(njc) * 10.0
        Next i
        Подпись_Футляра(-5.0, -110.0)
        For i = NaCris To Konris
            njc = i : tw1(0) = (Massivy.PAB(njc)) * 10.0
            LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15.0, 20.0, Cka_H(njc), 2)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30.0, 20.0, Cka_Hat(njc), 2)
            Dim d As Object = OKT(njc) - Massivy.DLOK(Massivy.Nse(njc), 5)
            ZapOtmet(d, -60.0, 20.0, 0.0, 2)      'Отметка колодца
            ZapOtmet(d - 0.1, -45.0, 20.0, 0.0, 2)      'Отметка колодца
            ' d - h is written only when h and HAT differ by more than 0.1; when they differ by
            ' less, the -75 row gets only a separator line.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(d - h(njc), -75.0, 20.0, 0.0, 2)
            If Math.Abs(HAT(njc) - h(njc)) < 0.1 Then LinePazm(-75)
            ' With d 103.20 and HAT 101.00, this row shows 2.20.
            ZapOtmet(d - HAT(njc), -90.0, 20.0, 0.0, 2)
            ' Because of the two extra rows, the point number and length rows sit 30 lower than in
            ' ZapTabTn_1, and the table bottom moves from -110 to -140.
            ZapNomToch(-120, 20)
            ZapDlina(-105, 15)
            If njc = Konris Then GoTo breakkk
            LinePazm(-90)
            LinePazm(-105)
            LinePazm(-120)
            LinePazm(-140)

breakkk:
            ZapUgol(-140)
            ZapPlan(-140)
            ZapPlanOTR(-140)
        Next i
        ZapEeCH(-120)
    End Sub

    Public Sub ZapTabTn_4(ByVal Razph)
        Dim i, i2, ua As Integer
        Razph = 140
        tw1(0) = -5.0
        tw1(1) = Верх_Табл
        tw1(2) = 0.0
        Pas_t = 0.0 : Dli_t = 0.0
        Stroka = Disk & "\san\BAS\" & ru & "\Tn_4.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka)
        For i = NaCris To Konris
            njc = i : tw1(0) = PAB(njc) * 10.0
        Next i
        Подпись_Футляра(-5.0, -110.0)
        For i = NaCris To Konris
            njc = i : tw1(0) = (PAB(njc)) * 10.0
            LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15.0, 20.0, Cka_H(njc), 2)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30.0, 20.0, Cka_Hat(njc), 2)
            Dim d As Object = OKT(njc) - Massivy.DLOK(Massivy.Nse(njc), 5)
            ZapOtmet(d, -60.0, 20.0, 0.0, 2)      'Отметка колодца
            ZapOtmet(d - 0.1, -45.0, 20.0, 0.0, 2)      'Отметка колодца
            ' Matches ZapTabTn_3 except that it has no d - HAT row, so the point number and length
            ' rows sit at -105 and -90 and the table ends at -125.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(d - h(njc), -75.0, 20.0, 0.0, 2)
            If Math.Abs(HAT(njc) - h(njc)) < 0.1 Then LinePazm(-75)
            ZapNomToch(-105, 20)
            ZapDlina(-90, 15)
            If njc = Konris Then GoTo breakkk
            LinePazm(-90)
            LinePazm(-105)
            LinePazm(-125)
breakkk:
            ZapUgol(-125)
            ZapPlan(-125)
            ZapPlanOTR(-125)
        Next i
        ' The closing call uses the point-number row offset, -105 here, as each table does with
        ' its own layout.
        ZapEeCH(-105)
    End Sub


End Module
