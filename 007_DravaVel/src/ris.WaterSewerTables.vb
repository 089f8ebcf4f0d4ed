' Draws the tables under a drawing's points into the AutoCAD model space. Each ZapTabBK_* routine,
' and ZapTabGn_1, first inserts a DWG table frame at (-5, Верх_Табл). It then walks the points
' NaCris..Konris, places each at x = PAB*10, and writes values and separators at fixed negative
' row offsets through shared helpers. All state lives at module level: tw1 is the single insertion
' point every step overwrites, njc is the shared loop index, and Pas_t and Dli_t are zeroed before
' each table. NomPik adds picket marks with interpolated values and needs z_h, Z_HAT and
' z_НизТрубыG set first, as ZapTabBK_3P does.
Partial Module ris
    ''' <summary>
    ''' Builds the BK_2 table in two passes. The first pass only draws ZapPlanOTR at row -120 for
    ''' every point and then the Подпись_Футляра caption. The second pass writes the value rows, and
    ''' ZaMyk at -80 finishes the table.
    ''' </summary>
    Sub ZapTabBK_2(ByVal Razph)

        Razph = 120
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0
        ' The frame file is picked by ru under Disk\san\BAS. AddMInsertBlock places it at tw1 with
        ' unit scale, zero rotation and a single row and column.
        Stroka = Disk + "\san\BAS\" + ru + "\BK_2.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            ' Stations become drawing x by a factor of 10; for example, PAB = 12.5 gives x = 125.
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-120)
        Next
        Подпись_Футляра(-5, -120)

        For njc = NaCris To Konris
            ' This LinePazm(0) runs before tw1(0) is updated, so tw1(0) still holds the previous
            ' point's x, or -5 on the first point. The call after the assignment sees the new x.
            LinePazm(0)
            tw1(0) = PAB(njc) * 10
            LinePazm(0)
            ' Only one bottom array is written, chosen by the first letter of Names. Any other
            ' letter leaves the -15 row empty.
            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, 3)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, 3)
            ' h is written only when it differs from HAT by more than 0.1. For example, HAT 101.25
            ' and h 101.30 differ by 0.05, so h is not written.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -30, 20, Cka_H(njc), 3)
            LinePazm(-30)
            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), 3)
            ZapNomToch(-100, 20)
            ZapDlina(-80, 10)
            ZapRassto(-90, 20)
            ' The Then branch is empty, so the last point gets no row separators and no ZapUgol.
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
        Next
        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)
    End Sub
    ''' <summary>
    ''' Differs from BK_2 in three ways: it adds a picket row at -115, it passes ox21..ox23 where
    ''' BK_2 passes 3, and it draws picket marks through NomPik after the loop.
    ''' </summary>
    Sub ZapTabBK_3P(ByVal Razph)

        Razph = 125
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\BK_3.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            LinePazm(0)
            tw1(0) = PAB(njc) * 10
            LinePazm(0)
            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)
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
        ' These offsets must be set before NomPik, which writes its interpolated values at z_h,
        ' Z_HAT and z_НизТрубыG. They match the -30, -45 and -15 rows written above.
        z_h = -30
        Z_HAT = -45
        z_НизТрубыG = -15
        NomPik(-115)
        PoldpicPokrut(-125)
        ZaMyk(-80)
    End Sub

    ''' <summary>
    ''' Point numbers are written only where NOMKOL is not a single space, and the separators reach
    ''' down to -150.
    ''' </summary>
    Sub ZapTabBK_4(ByVal Razph)

        Razph = 150
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\BK_4.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-120)
        Next
        Подпись_Футляра(-5, -120)

        For njc = NaCris To Konris
            ' This is the loop's only LinePazm(0), and it runs while tw1(0) still holds the
            ' previous point's x.
            LinePazm(0)
            tw1(0) = PAB(njc) * 10
            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)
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
    ''' Unlike BK_2, this table draws ZapPlanOTR inside the main loop at -140, and it adds plan
    ''' coordinates through Koord_pl at -130 for every point except the last.
    ''' </summary>
    Sub ZapTabBK_5(ByVal Razph)

        Razph = 140
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\BK_5.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            LinePazm(0)
            tw1(0) = PAB(njc) * 10
            LinePazm(0)
            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)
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
            ZapPlanOTR(-140)
            ZapPlan(-140)
        Next

        ' This loop only leaves tw1(0) at PAB(Konris)*10 before the captions are drawn.
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
        Next

        Подпись_Футляра(-5, -140)
        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)
    End Sub
    Sub ZapTabBK_6(ByVal Razph)

        ' Both values start at 0.001, are passed to RACKA, and are then printed as H/d and V.
        Dim Otn_Kor As Object = 0.001, Otn_Kor_2 As Object = 0.001
        Razph = 140
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\BK_6.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            LinePazm(0)
            tw1(0) = PAB(njc) * 10
            LinePazm(0)
            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)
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
                ' RACKA and the three labels run only when G is at least 0.1.
                If G(njc) < 0.1 Then
                Else
                    ' DLOK is indexed through Nse(njc), and its column 1 value is passed twice.
                    RACKA(DLOK(Nse(njc), 1), Ykl(njc), G(njc), Otn_Kor, Otn_Kor_2, DLOK(Nse(njc), 1), 1)
                    tw2(1) = -103
                    Stroka = "q=" & CStr(G(njc))
                    ' The three labels stack at y -103, -106.5 and -109.5 with text height 2.5,
                    ' using tw2(0) as it already stands. tw2(1) is reset to 0 afterwards.
                    Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

                    tw2(1) = -106.5
                    ' The {0:n2} format rounds to two decimals with group separators, so 0.4567
                    ' prints as H/d=0.46.
                    Stroka = "H/d=" & String.Format("{0:n2}", Otn_Kor)
                    Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)

                    tw2(1) = -109.5
                    Stroka = "V=" & String.Format("{0:n2}", Otn_Kor_2)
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
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
        Next
        Подпись_Футляра(-5, -140)
        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)
    End Sub
    ''' <summary>
    ''' Every row sits 15 lower than in the other BK tables, since separators start at -15. h is
    ''' written for every point without the 0.1 check.
    ''' </summary>
    Sub ZapTabBK_7(ByVal Razph)

        Razph = 100
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0

        Stroka = Disk + "\san\BAS\" + ru + "\BK_7.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            LinePazm(0)
            tw1(0) = PAB(njc) * 10
            LinePazm(-15)
            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -30, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -30, 20, 0, ox21)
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

        Подпись_трубы(-5, 50 + 19.3)
        ZaMyk(-85)
    End Sub
    ''' <summary>
    ''' Marks pickets from slot 0 through slot 100 of Pik_et_Priv (x in drawing units) and
    ''' Pik_et_Nom (label). For each marked picket it writes h, HAT and the pipe bottom, each
    ''' interpolated linearly between the two points around the picket.
    ''' </summary>
    Sub NomPik(ByVal Y_kor)
        Dim i, otm
        'отметки по пикетам
        For njc = 0 To 100
            ' The text is shifted left by 0.25, but a picket at exactly 0 stays at x = 0.
            tw1(0) = Pik_et_Priv(njc) - 0.25
            If tw1(0) = -0.25 Then tw1(0) = 0
            tw1(1) = Верх_Табл + Y_kor + 3
            tw1(2) = 0
            Stroka = Pik_et_Nom(njc)
            ' Only labels starting with Cyrillic П are drawn; other entries are skipped
            ' completely.
            If Mid(Pik_et_Nom(njc), 1, 1) = "П" Then
                qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.4)
                ' The label is turned 90° about its own insertion point.
                qText.Rotate(tw1, Math.PI / 2)
                tw1(0) = tw1(0)
                tw1(1) = Верх_Табл + Y_kor + 12
                If tw1(0) = -2 Then tw1(0) = 0
                ' The 1piket block is inserted at half scale, 9 units above the text base.
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "1piket", 0.5, 0.5, 0.5, 0, 1, 1, 1, 1)

                ' A runtime error in the interpolation jumps to label 88, which skips the rest of
                ' this picket's values. On Error GoTo -1 then clears the error before the next
                ' picket.
                On Error GoTo 88 'если не найдена точка в таблице для снятия
                ' Finds the first point whose x is past the picket; starting at 2 keeps i-1 at 1
                ' or more. If no point qualifies, the picket gets no values.
                For i = 2 To Nz
                    If PAB(i) * 10 > Pik_et_Priv(njc) Then GoTo 77
                Next
                GoTo 88
77:
                ' Pik_et_Priv*0.1 turns x back into PAB units. With PAB 10 and 20, h 100 and 102,
                ' and the picket at x 150, this gives otm = 100 + 2·(15-10)/10 = 101.
                otm = h(i - 1) + (h(i) - h(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))
                ZapOtmet_piket(otm, z_h)

                otm = HAT(i - 1) + (HAT(i) - HAT(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))
                ZapOtmet_piket(otm, Z_HAT)

                ' Profil.НизТрубыG is the default value, and the B or K array replaces it
                ' according to the first letter of Names.
                otm = Profil.НизТрубыG(i - 1) + (Profil.НизТрубыG(i) - Profil.НизТрубыG(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))
                If Mid(Names, 1, 1) = "B" Then otm = НизТрубыB(i - 1) + (НизТрубыB(i) - НизТрубыB(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))
                If Mid(Names, 1, 1) = "K" Then otm = НизТрубыK(i - 1) + (НизТрубыK(i) - НизТрубыK(i - 1)) * (Pik_et_Priv(njc) * 0.1 - PAB(i - 1)) / (PAB(i) - PAB(i - 1))
                ZapOtmet_piket(otm, z_НизТрубыG)
88:
                On Error GoTo -1
            End If
        Next
99:
    End Sub


    ''' <summary>
    ''' Unlike the BK tables, this table writes НизТрубыG for every point and draws separators for
    ''' the last point too. It draws Подпись_Футляра inside the loop and calls no ZaMyk.
    ''' </summary>
    Sub ZapTabGn_1(ByVal Razph)


        Razph = 100
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0
        Pas_t = 0
        Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\GN_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)

        ' tw5(0) takes the first point's x before the loop starts.
        tw5(0) = PAB(NaCris) * 10
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            LinePazm(0)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -15, 20, Cka_H(njc), ox51)
            LinePazm(-15)
            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox52)
            ZapOtmet(НизТрубыG(njc), -45, 20, 0, ox54)
            ZapDlina(-70, 10)
            ZapRassto(-80, 20)

            ZapPlanOTR(-100)
            ' The caption is drawn only at the last point, while tw1(0) holds that point's x.
            If njc = Konris Then Подпись_Футляра(-5, -100)
            ZapPlan(-100)
            If njc <> Konris Then ZapUgol(-100)
            ' These separators come after the plan items and are drawn for every point.
            LinePazm(-60)
            LinePazm(-70)
            LinePazm(-80)
            LinePazm(-100)

        Next
        Подпись_трубы(-5, 50)
    End Sub
End Module
