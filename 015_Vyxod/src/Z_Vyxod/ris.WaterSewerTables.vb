' Draws profile tables into the AutoCAD model space. Each ZapTab routine inserts a template
' drawing (BK_n.dwg or GN_1.dwg from Disk\san\BAS\ru) at (-5, Верх_Табл, 0), then walks the points
' NaCris to Konris and writes elevations, lengths, distances, point numbers and plan marks at
' fixed row offsets below the table top. The routines share module-level state instead of
' parameters: tw1 is the running insertion point whose x is set to PAB(njc)*10 for each point, njc
' is the current point, and Pas_t and Dli_t are zeroed before a table starts. ZapTabBK_3P sets the
' row offsets z_h, Z_HAT and z_НизТрубыG before calling NomPik, which reads them. With Option
' Compare Text, the "B", "K" and "П" prefix tests also match lowercase letters.
Option Compare Text
Namespace Z_Vyxod
Partial Module ris

    ''' <summary>
    ''' Fills the BK_2 table in two passes: the first places ZapPlanOTR marks at every point's x and
    ''' labels them with Подпись_Футляра at row -120, and the second writes the per-point rows and
    ''' the plan at -120.
    ''' </summary>
    Public Sub ZapTabBK_2(Razph)

        Razph = 120

        ' The template is inserted at x = -5, before any per-point x is set, so the table's left
        ' edge sits at -5.
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\BK_2.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For i = NaCris To Konris
            njc = i
            ' Chainage PAB is scaled by 10 into drawing x, so PAB = 12.5 puts the column at x =
            ' 125.
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-120)
        Next i

        Подпись_Футляра(-5, -120)

        For i = NaCris To Konris

            njc = i

            ' The first LinePazm(0) runs while tw1(0) still holds the previous x. On the first
            ' pass of this loop that is the last x left by the ZapPlanOTR loop. The second
            ' LinePazm(0) runs at the new x.
            LinePazm(0)
            tw1(0) = PAB(njc) * 10
            LinePazm(0)


            ' Pipe-bottom row: names beginning with B use НизТрубыB and names beginning with K use
            ' НизТрубыK. Any other name leaves the row empty.
            If Mid(names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, 3)
            If Mid(names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, 3)


            ' The h row is written only when h differs from HAT by more than 0.1. For example, HAT
            ' = 152.30 and h = 152.35 differ by 0.05, so only HAT is shown.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                ZapOtmet(h(njc), -30, 20, Cka_H(njc), 3)
            End If

            LinePazm(-30)

            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), 3)
            ZapNomToch(-100, 20)
            ZapDlina(-80, 10)
            ZapRassto(-90, 20)

            ' The empty Then branch means the row lines and ZapUgol are drawn for every point
            ' except the last one, Konris.
            If njc = Konris Then
            Else
                LinePazm(-60)
                LinePazm(-70)
                LinePazm(-80)
                LinePazm(-90)
                LinePazm(-100)
                LinePazm(-120)
                ZapUgol(-120)
            End If
            ZapPlan(-120)
            Rasxod(-90)
        Next

        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)
    End Sub
    ''' <summary>
    ''' Writes the same per-point rows as ZapTabBK_2 on the BK_3 template, but the elevation calls
    ''' pass ox21, ox22 and ox23 as their last argument. It adds a piket row at -115, and after the
    ''' loop it adds the picket columns from NomPik and the PoldpicPokrut row at -125.
    ''' </summary>
    Public Sub ZapTabBK_3P(Razph)

        Razph = 125

        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\BK_3.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For i = NaCris To Konris

            njc = i

            LinePazm(0)
            tw1(0) = PAB(njc) * 10
            LinePazm(0)


            If Mid(names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)


            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then
                ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)
            End If

            LinePazm(-30)
            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox23)

            ZapNomToch(-100, 20)
            ZapDlina(-80, 10)
            ZapRassto(-90, 20)
            ZapPiket(-115)

            If njc = Konris Then
            Else
                LinePazm(-60)
                LinePazm(-70)
                LinePazm(-80)
                LinePazm(-90)
                LinePazm(-100)
                LinePazm(-115)
                LinePazm(-125)
            End If

        Next

        Подпись_трубы(-5, 50.3)
        ' NomPik places its interpolated elevations in these rows, so they must be set before the
        ' call. They match the -30, -45 and -15 rows used in the loop above.
        z_h = -30
        Z_HAT = -45
        z_НизТрубыG = -15
        NomPik(-115)

        PoldpicPokrut(-125)

        ZaMyk(-80)
    End Sub
    ''' <summary>
    ''' BK_4 layout: like ZapTabBK_2, except LinePazm(0) is called once per point before x moves.
    ''' The point number is written only when NOMKOL is not a single space.
    ''' </summary>
    Public Sub ZapTabBK_4(Razph)
        Razph = 150
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\BK_4.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For i = NaCris To Konris
            njc = i
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-120)
        Next i

        Подпись_Футляра(-5, -120)

        For i = NaCris To Konris

            njc = i
            LinePazm(0)
            tw1(0) = PAB(njc) * 10

            If Mid(names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)

            LinePazm(-30)
            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox23)

            If NOMKOL(njc) <> " " Then ZapNomToch(-100, 20)
            ZapDlina(-80, 10)
            ZapRassto(-90, 20)

            If njc = Konris Then
            Else
                LinePazm(-60)
                LinePazm(-70)
                LinePazm(-80)
                LinePazm(-90)
                LinePazm(-100)
                LinePazm(-120)
                LinePazm(-150)
                LinePazm(-120)
                ZapUgol(-120)
            End If
            ZapPlan(-120)
        Next
        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)
    End Sub
    ''' <summary>
    ''' BK_5 layout: for every point but the last, writes KoordX and KoordY at row -130. The angle
    ''' and plan rows move down to -140.
    ''' </summary>
    Public Sub ZapTabBK_5(Razph)
        Razph = 140
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\BK_5.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For i = NaCris To Konris
            njc = i

            LinePazm(0)
            tw1(0) = PAB(njc) * 10
            LinePazm(0)

            If Mid(names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)


            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)

            LinePazm(-30)
            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox23)
            ZapNomToch(-100, 20)
            ZapDlina(-80, 10)
            ZapRassto(-90, 20)

            If njc = Konris Then
            Else
                LinePazm(-60)
                LinePazm(-70)
                LinePazm(-80)
                LinePazm(-90)
                LinePazm(-100)
                LinePazm(-120)
                Koord_pl(KoordX(njc), KoordY(njc), -130)
                LinePazm(-140)
                ZapUgol(-140)
            End If
            ZapPlanOTR((-140))
            ZapPlan(-140)

        Next

        For i = NaCris To Konris
            tw1(0) = PAB(njc) * 10
        Next i

        Подпись_Футляра(-5, -140)

        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)
    End Sub
    Public Sub ZapTabBK_6(Razph)
        ' Ra and Va start at 0.001 and are passed to RACKA along with DLOK, Ykl and G. Their
        ' values after that call are printed as H/d and V.
        Dim Ra As Object = 0.001
        Dim Va As Object = 0.001
        Razph = 140
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\BK_6.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For i = NaCris To Konris
            njc = i
            LinePazm(0)
            tw1(0) = PAB(njc) * 10
            LinePazm(0)

            If Mid(names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)


            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)

            LinePazm(-30)
            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox23)
            ZapNomToch(-100, 20)
            ZapDlina(-80, 10)
            ZapRassto(-90, 20)

            If njc = Konris Then
            Else
                LinePazm(-60)
                LinePazm(-70)
                LinePazm(-80)
                LinePazm(-90)
                LinePazm(-100)
                LinePazm(-120)
                ' Points with G below 0.1 get no hydraulic labels. Otherwise three lines, q=, H/d=
                ' and V=, are stacked at y -103, -106.5 and -109.5.
                If G(njc) < 0.1 Then
                Else
                    RACKA(DLOK(Nse(njc), 1), Ykl(njc), G(njc), Ra, Va, DLOK(Nse(njc), 1), 1)
                    tw2(1) = -103
                    Stroka = "q=" + CStr(G(njc))
                    Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

                    tw2(1) = -106.5
                    ' {0:n2} rounds to two decimals, so 0.4567 prints as 0.46. q uses CStr and
                    ' keeps all its digits.
                    Stroka = "H/d=" + String.Format("{0:n2}", Ra)
                    Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

                    tw2(1) = -109.5
                    Stroka = "V=" + String.Format("{0:n2}", Va)
                    Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
                    tw2(1) = 0
                End If
                LinePazm(-110)
                LinePazm(-130)
                ZapUgol(-130)

            End If
            ZapPlanOTR(-140)
            ZapPlan(-130)
        Next

        For i = NaCris To Konris
            njc = i
            tw1(0) = PAB(njc) * 10
        Next i

        Подпись_Футляра(-5, -140)

        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)
    End Sub
    ''' <summary>
    ''' BK_7 layout with deeper rows: a line at -15, pipe bottom at -30, and h at -45, written
    ''' without the 0.1 comparison the other tables use. The closing labels move to 69.3 and -85.
    ''' </summary>
    Public Sub ZapTabBK_7(Razph)
        Razph = 100
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\BK_7.dwg"

        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For i = NaCris To Konris

            njc = i
            LinePazm(0)
            tw1(0) = PAB(njc) * 10
            LinePazm(-15)
            If Mid(names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -30, 20, 0, ox21)
            If Mid(names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -30, 20, 0, ox21)
            ZapOtmet(h(njc), -45, 20, Cka_H(njc), ox22)
            LinePazm(-45)
            ZapOtmet(HAT(njc), -60, 20, Cka_Hat(njc), ox23)
            If NOMKOL(njc) <> " " Then ZapNomToch(-120, 20)
            ZapDlina(-95, 10)
            ZapRassto(-105, 10)
            If njc = Konris Then
            Else
                LinePazm(-60)
                LinePazm(-75)
                LinePazm(-85)
                LinePazm(-95)
                LinePazm(-105)
                LinePazm(-115)
                LinePazm(-165)
                ZapUgol(-155)
            End If
            ZapPlanOTR(-155)
            ZapPlan(-155)
        Next
        Подпись_трубы(-5, 69.3)
        ZaMyk(-85)
    End Sub

    ''' <summary>
    ''' Labels up to 101 pickets from Pik_et_Nom and Pik_et_Priv. Each name starting with П is
    ''' written rotated 90 degrees just above row Y_kor, and a 1piket block at half scale goes 9
    ''' units higher. Then h, HAT and pipe bottom are interpolated at the picket position into rows
    ''' z_h, Z_HAT and z_НизТрубыG. The first name not starting with П ends the loop.
    ''' </summary>
    Public Sub NomPik(Y_kor)
        Dim i As Object
        Dim h1 As Object
        For npp = 0 To 100
            njc = npp
            ' The text is shifted 0.25 left of the picket x. A picket at x = 0 is kept at 0 rather
            ' than -0.25.
            tw1(0) = Pik_et_Priv(njc) - 0.25
            If tw1(0) = -0.25 Then tw1(0) = 0
            tw1(1) = Верх_Табл + Y_kor + 3
            tw1(2) = 0
            Stroka = Pik_et_Nom(njc)
            If Mid(Pik_et_Nom(njc), 1, 1) = "П" Then
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.4)
                qText.Rotate(tw1, Math.PI / 2)

                tw1(0) = tw1(0)
                tw1(1) = Верх_Табл + Y_kor + 12
                If tw1(0) = -2 Then tw1(0) = 0

                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "1piket", 0.5, 0.5, 0.5, 0, 1, 1, 1, 1)
                ' A run-time error during the interpolation jumps to e2 and skips the remaining
                ' rows for this picket. On Error GoTo -1 then clears the error so the next picket
                ' can trap again.
                On Error GoTo e2

                ' Finds the first point from 2 to Nz whose x (PAB*10) lies past the picket. If
                ' there is none, the picket gets no elevations.
                For i = 2 To Nz
                    If PAB(i) * 10 > Pik_et_Priv(njc) Then GoTo l

                Next
                GoTo e2

l:
77:
                ' Linear interpolation between points i-1 and i, with the picket x turned back
                ' into chainage by 0.1. For example, PAB 10 and 20 with picket x 150 give a
                ' fraction of 0.5, so h values of 100 and 102 yield 101.
                h1 = h(i - 1) + (h(i) - h(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))
                ZapOtmet_piket(h1, z_h)
                h1 = HAT(i - 1) + (HAT(i) - HAT(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))
                ZapOtmet_piket(h1, Z_HAT)
                ' The НизТрубыG value is replaced by the B or K array when the name matches, so
                ' the picket uses the same pipe-bottom source as the table rows.
                h1 = НизТрубыG(i - 1) + (НизТрубыG(i) - НизТрубыG(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))
                If Mid(names, 1, 1) = "B" Then h1 = НизТрубыB(i - 1) + (НизТрубыB(i) - НизТрубыB(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))
                If Mid(names, 1, 1) = "K" Then h1 = НизТрубыK(i - 1) + (НизТрубыK(i) - НизТрубыK(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))
                ZapOtmet_piket(h1, z_НизТрубыG)
e2:
88:
                On Error GoTo -1
            Else
                Exit For
            End If

        Next
99:
    End Sub
    ''' <summary>
    ''' GN_1 layout: h, HAT and НизТрубыG fill rows -15, -30 and -45, passing ox51, ox52 and ox54.
    ''' Plan marks are drawn in the same loop, and Подпись_Футляра is called once the last point is
    ''' reached.
    ''' </summary>
    Public Sub ZapTabGn_1(Razph)
        Razph = 100
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0
        Pas_t = 0 : Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\GN_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        ' tw5(0) keeps the x of the first point of the range.
        tw5(0) = PAB(NaCris) * 10

        For i = NaCris To Konris
            njc = i
            tw1(0) = PAB(njc) * 10
            LinePazm(0)

            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)
            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)
            ZapDlina(-70, 10)
            ZapRassto(-80, 20)
            ZapPlanOTR(-100)
            If njc = Konris Then Подпись_Футляра(-5, -100)
            ZapPlan(-100)
            ' ZapUgol is skipped at the last point, as in the BK tables.
            If njc <> Konris Then ZapUgol(-100)

            LinePazm(-60)
            LinePazm(-70)
            LinePazm(-80)
            LinePazm(-100)
        Next
        Подпись_трубы(-5, 50)
    End Sub
End Module
End Namespace
