' Draws the data table under a profile drawing. For each point from NaCris to Konris it inserts a
' table template, then writes elevations, lengths, point numbers and plan lines into a column at x
' = PAB(njc)*10. The table routines set the global njc and tw1 before every helper call, because
' the helpers read the current point and position from there. TEP_Kan works out a section's upper
' and lower edge elevations at a point. Where the section changes, it writes a second set for the
' previous section. Text comparison makes this module's string comparisons ignore case.
Option Compare Text

Namespace Z_Vyxod
Partial Module ris


    ''' <summary>
    ''' The offsets choose each value's row. The optional rows (Oci_ka and the Hat/H differences)
    ''' are written only when negative, and pecok_ka only when nonzero, so passing 0 switches them
    ''' off.
    ''' </summary>
    Sub TEP_Kan(ByVal Pot_ka As Double, ByVal pol_ka As Double, ByVal Oci_ka As Double, ByVal pecok_ka As Double, _
                ByVal Pot_Hat As Double, ByVal Pot_H As Double, ByVal Pol_Hat As Double, ByVal Pol_H As Double)

        Dim oci0 As Object
        oci0 = oci(njc)

        ' By default the lower edge is half of column 6 plus columns 7, 8 and 11 below the
        ' reference. For example, oci 10.0, col6 0.6, col7 0.05, col8 0.1 and col11 0.2 give 9.35.
        POl1 = oci0 - DLOK(Nse(njc), 6) * 0.5 - DLOK(Nse(njc), 7) - DLOK(Nse(njc), 8) - DLOK(Nse(njc), 11)

        ' Section type 3 or 4 in column 16 replaces the default formula with one built from
        ' columns 3 and 5.
        If DLOK(Nse(njc), 16) = 3 Then POl1 = oci0 - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)
        If DLOK(Nse(njc), 16) = 4 Then POl1 = oci0 - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)

        ' The upper edge mirrors the lower one but leaves out column 11, so the numbers above give
        ' 10.45.
        POT1 = oci0 + DLOK(Nse(njc), 6) * 0.5 + DLOK(Nse(njc), 7) + DLOK(Nse(njc), 8)

        If DLOK(Nse(njc), 16) = 3 Then POT1 = oci0 + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)
        If DLOK(Nse(njc), 16) = 4 Then POT1 = oci0 + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) + DLOK(Nse(njc), 4)

        ZapOtmet(POT1, Pot_ka, 20, 0, ox43)
        ZapOtmet(POl1, pol_ka, 20, 0, ox44)

        If Pol_Hat < 0 Then ZapOtmet(HAT(njc) - POl1, Pol_Hat, 20, 0, ox43)
        If Pol_H < 0 Then ZapOtmet(h(njc) - POl1, Pol_H, 20, 0, ox43)
        If Pot_Hat < 0 Then ZapOtmet(HAT(njc) - POT1, Pot_Hat, 20, 0, ox43)
        If Pot_H < 0 Then ZapOtmet(h(njc) - POT1, Pot_H, 20, 0, ox43)

        ' Column 11 is written times 1000 only above 0.001, so a zero value leaves the cell empty.
        If pecok_ka = 0 Then GoTo 10
        If DLOK(Nse(njc), 11) > 0.001 Then ZapOtmet(DLOK(Nse(njc), 11) * 1000, pecok_ka, 20, 0, 0)

10:     If Oci_ka < 0 Then ZapOtmet(oci0, Oci_ka, 20, 0, ox43)

        ' The second set is written only after the first point, only at a nonzero length, and only
        ' where the section index differs from the previous point's.
        If njc = 1 Then Exit Sub
        If dl(njc) < 0.01 Then Exit Sub
        If Nse(njc) = Nse(njc - 1) Then Exit Sub

        ' The second set uses OKT and the previous point's section. It is drawn 3 units left, and
        ' the saved x is restored at label 11, which every later path reaches.
        oci0 = OKT(njc) : Dim wtw1 As Object = tw1(0) : tw1(0) = tw1(0) - 3

        POl1 = oci0 - DLOK(Nse(njc - 1), 6) * 0.5 - DLOK(Nse(njc - 1), 7) - DLOK(Nse(njc - 1), 8) - DLOK(Nse(njc - 1), 11)

        If DLOK(Nse(njc - 1), 16) = 3 Then POl1 = oci0 - DLOK(Nse(njc - 1), 5) - DLOK(Nse(njc - 1), 3)
        If DLOK(Nse(njc - 1), 16) = 4 Then POl1 = oci0 - DLOK(Nse(njc - 1), 5) - DLOK(Nse(njc - 1), 3)

        POT1 = oci0 + DLOK(Nse(njc - 1), 6) * 0.5 + DLOK(Nse(njc - 1), 7) + DLOK(Nse(njc - 1), 8)

        If DLOK(Nse(njc - 1), 16) = 3 Then POT1 = oci0 + DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc - 1), 5) + DLOK(Nse(njc - 1), 4)
        If DLOK(Nse(njc - 1), 16) = 4 Then POT1 = oci0 + DLOK(Nse(njc - 1), 1) - DLOK(Nse(njc - 1), 5) + DLOK(Nse(njc - 1), 4)

        ZapOtmet(POl1, pol_ka, 20, 0, ox44)
        ZapOtmet(POT1, Pot_ka, 20, 0, ox43)

        If Pol_Hat < 0 Then ZapOtmet(HAT(njc) - POl1, Pol_Hat, 20, 0, ox43)
        If Pol_H < 0 Then ZapOtmet(h(njc) - POl1, Pol_H, 20, 0, ox43)
        If Pot_Hat < 0 Then ZapOtmet(HAT(njc) - POT1, Pot_Hat, 20, 0, ox43)
        If Pot_H < 0 Then ZapOtmet(h(njc) - POT1, Pot_H, 20, 0, ox43)

        If pecok_ka = 0 Then GoTo 11
        If DLOK(Nse(njc - 1), 11) > 0.001 Then ZapOtmet(DLOK(Nse(njc - 1), 11) * 1000, pecok_ka, 20, 0, 0)

11:     tw1(0) = wtw1

        tw1(0) = wtw1

    End Sub
    ''' <summary>
    ''' Fills the Tp_2 template. It draws all plan segments at row -110 first, then each point's
    ''' column.
    ''' </summary>
    Sub ZapTabT_2(ByVal Razph)
        Razph = 110


        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0

        Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Tp_2.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        Dim j As Integer

        For j = NaCris To Konris 'Вставка линии
            ' njc is read by every helper below, so it is set before x and the calls.
            njc = j
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-110)
        Next

        For j = NaCris To Konris 'Построение таблицы
            njc = j
            tw1(0) = PAB(njc) * 10

            LinePazm(0)

            ' h is printed only when it differs from HAT by more than 0.1. For example, 12.35
            ' against 12.30 differs by 0.05 and is skipped.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)

            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42) 'Котки проэк
            ' Only the upper edge (row -45) and the lower edge (row -60) are written; the zero
            ' offsets turn off the optional rows.
            TEP_Kan(-45, -60, 0, 0, 0, 0, 0, 0)

            ZapNomToch(-90, 20)
            ZapDlina(-75, 15) 'Вставка длинн

            ' The last point gets no separator lines from -60 to -110, but still gets its angle
            ' and plan entries.
            If njc = Konris Then GoTo 10
            LinePazm(-60)
            LinePazm(-75)
            LinePazm(-90)
            LinePazm(-110)
10:         ZapUgol(-110)
            ZapPlan(-110) 'Вставка плана
        Next

        ZapEeCH(-90)


    End Sub
    ''' <summary>
    ''' Same layout as ZapTabT_2, from the Tp_3 template, plus the PodprofilnyPlan caption after the
    ''' plan segments.
    ''' </summary>
    Sub ZapTabT_3(ByVal Razph)
        Razph = 110


        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0

        Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Tp_3.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        Dim j As Integer

        For j = NaCris To Konris 'Вставка линии
            njc = j
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-110)
        Next
        PodprofilnyPlan.Подпись_Футляра(-5, -110)

        For j = NaCris To Konris 'Построение таблицы
            njc = j
            tw1(0) = PAB(njc) * 10

            LinePazm(0)

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)

            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42) 'Котки проэк
            TEP_Kan(-45, -60, 0, 0, 0, 0, 0, 0)

            ZapNomToch(-90, 20)
            ZapDlina(-75, 15) 'Вставка длинн

            If njc = Konris Then GoTo 10
            LinePazm(-60)
            LinePazm(-75)
            LinePazm(-90)
            LinePazm(-110)
10:         ZapUgol(-110)
            ZapPlan(-110) 'Вставка плана
        Next

        ZapEeCH(-90)


    End Sub
    ''' <summary>
    ''' Loads per-point texts from the .abl file, then draws a taller table from the Tp_4 template
    ''' with rows down to -200.
    ''' </summary>
    Sub ZapTabT_4ддд(ByVal Razph)
        Dim j As Integer
        ' Without the file, Abris_to and Osnov_to keep whatever they already hold.
        If Dir(Nastr.DirR & Nastr.Names & ".abl") = "" Then
        Else
            Dim filenumber
            filenumber = FreeFile()
            FileOpen(filenumber, Nastr.DirR & Nastr.Names & ".abl", OpenMode.Input)
            Try
                ' The file is read as Razmer pairs in order, and Finally closes it even if a read
                ' fails.
                For j = 1 To Razmer
                    Input(filenumber, Abris_to(j))
                    Input(filenumber, Osnov_to(j))
                Next j
            Finally
                FileClose(filenumber)
            End Try
        End If


        Razph = 210

        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0 'Вставка таблицы

        Pas_t = 0 : Dli_t = 0
        Stroka = Disk & "\san\BAS\" & ru & "\Tp_4.dwg"
        ' A missing template only skips the block insertion; the columns are still drawn.
        If Dir(Stroka) = "" Then GoTo 10
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
10:     For j = NaCris To Konris
            njc = j
            tw1(0) = PAB(njc) * 10


        Next

        For j = NaCris To Konris 'Построение таблицы
            njc = j
            tw1(0) = PAB(njc) * 10

            LinePazm(0)

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -25, 20, Cka_H(njc), ox51)

            LinePazm(-25)
            ZapOtmet(HAT(njc), -40, 20, Cka_Hat(njc), ox42) 'Котки проэк

            Dim ff, dd As Object
            ' ff and dd lie half of column 6 plus column 8 below and above OKT. For example, OKT
            ' 10.0, col6 0.6 and col8 0.1 give ff 9.6 and dd 10.4.
            ff = (OKT(njc) - DLOK(Nse(njc), 6) * 0.5 - DLOK(Nse(njc), 8))
            dd = (OKT(njc) + DLOK(Nse(njc), 6) * 0.5 + DLOK(Nse(njc), 8))
            ZapOtmet(dd, -55, 20, 0, ox43)
            ZapOtmet(OKT(njc), -70, 20, 0, ox44)
            ZapOtmet(ff, -85, 20, 0, ox44)
            ' These rows hold the depth of ff below HAT, then that depth plus column 12.
            ZapOtmet(HAT(njc) - ff, -100, 20, 0, ox44)
            ZapOtmet(HAT(njc) - ff + DLOK(Nse(njc), 12), -115, 20, 0, ox44)

            ZapDlina(-160, 15) 'Вставка длинн
            ZapRassto(-170, 20)


            tw5(0) = PAB(njc) * 10 : tw5(1) = Верх_Табл - 195

            ' A text is skipped when it is Nothing or a single space. Abris goes 195 below the
            ' table top, Osnov 135 below.
            If Abris_to(njc) = Nothing Then GoTo 1

            If Abris_to(njc) = " " Then GoTo 1

            qText = ThisDrawing.ModelSpace.AddText(Abris_to(njc), tw5, 2.3)

1:          tw5(1) = Верх_Табл - 135

            If Osnov_to(njc) = Nothing Then GoTo 2

            If Osnov_to(njc) = " " Then GoTo 2

            Text = ThisDrawing.ModelSpace.AddText(Osnov_to(njc), tw5, 2.3)

2:          If njc = Konris Then GoTo 20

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

20:         ZapPlanOTR(-190)

        Next

        PodprofilnyPlan.Подпись_Футляра(-5, -190)

        Dim IND As Integer
        IND = 0

        For j = NaCris To Konris 'Вставка плана
            njc = j
            tw1(0) = PAB(njc) * 10
            ZapPlan(-190)
            ' Only points with No at most 3000 are numbered, one after another. For example, No
            ' values 5, 3500 and 7 get labels 1, none and 2. Str gives positive numbers a leading
            ' space.
            If No(njc) > 3000 Then GoTo 3

            IND = IND + 1
            tw1(1) = -5 : tw1(0) = PAB(njc) * 10 - 2

            qText = ThisDrawing.ModelSpace.AddText(Str(IND), tw1, 2.8)
3:      Next


    End Sub


End Module
End Namespace
