' Draws the data tables under pipe profiles in the drawing's model space, one routine per table
' layout. Each routine inserts a template drawing as a block at (-5, Верх_Табл) and then walks the
' points NaCris to Konris. For each point it moves the shared point tw1 to x = PAB(njc) * 10 and
' fills the rows at fixed negative y offsets below the table top. It uses helpers such as
' ZapOtmet, LinePazm, ZapNomToch, ZapDlina and ZapRassto for this. After the loop, casing and pipe
' captions are added, and most routines finish by calling ZaMyk.
Namespace Vyxod
Partial Module ris
    ''' <summary>
    ''' Table for the E2 template: it writes NOMKOL, HAT with h in brackets, Ho, HAT minus НизТрубы,
    ''' and a running length as text at y -7, -27, -48, -58, -68 and -78.
    ''' </summary>
    Sub ZapTabE_102(ByVal Razph)
        Razph = 125
        Dim Hs As Object, L As Object

        Hs = 0 : L = 0
        AX = 1
        ' The insertion point starts at (-5, Верх_Табл, 0), and Pas_t and Dli_t are cleared before
        ' this table is drawn.
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\E2.dwg"
        ' The template is inserted as a single 1×1 MInsert at unit scale with no rotation, from
        ' Disk\san\BAS\<ru>\E2.dwg.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0, 1.0, 1.0, 0, 1, 1, 1, 1)
        For njc = NaCris To Konris
            LinePazm(0)
            ' The column x is PAB scaled by 10; for example, PAB 12.3 gives x 123.
            tw1(0) = PAB(njc) * 10

            ZapNomToch(-8, 20)
            tw5(0) = tw1(0) : tw5(1) = -7
            ' {0:n2} gives two decimals with the current culture's group separator; for example,
            ' 1234.5 becomes 1,234.50 under an English culture.
            Stroka = String.Format("{0:n2}", NOMKOL(njc)) : Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 3.5)
            LinePazm(-10)

            tw5(0) = tw1(0) : tw5(1) = -27
            LinePazm(-30)
            Stroka = String.Format("{0:n2}", HAT(njc)) : Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 3.5)
            ' Both HAT and the bracketed h are rotated 90 degrees about their insertion point, and
            ' h is moved 3 units right so the two vertical labels sit side by side.
            Text.Rotate(tw5, Math.PI / 2)
            tw5(0) = tw1(0) + 3
            Stroka = "(" + String.Format("{0:n2}", h(njc)) + ")" : Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 3.5)
            Text.Rotate(tw5, Math.PI / 2)
            LinePazm(-50)

            tw5(1) = -48
            ' Ho is written only when its magnitude exceeds 0.1, so values near zero leave the
            ' cell empty.
            If Math.Abs(Ho(njc)) > 0.1 Then Stroka = String.Format("{0:n2}", Ho(njc)) : Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 3.5) : Text.Rotate(tw5, Math.PI / 2)
            tw5(1) = -58
            LinePazm(-60)
            Stroka = String.Format("{0:n2}", HAT(njc) - НизТрубы(njc)) : Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 3.5)
            tw5(1) = -68
            LinePazm(-70)
            Stroka = String.Format("{0:n2}", HAT(njc) - НизТрубы(njc)) : Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 3.5)
            tw5(1) = -78
            LinePazm(-80)
            ' L adds dl for every point and is printed and reset only at points whose No is 2010.
            ' For example, dl 12.5 and then 7.5 at a 2010 point prints 20.00 there and starts
            ' again from 0.
            L += dl(njc)
            If No(njc) = 2010 Then
                Stroka = String.Format("{0:n2}", L) : Text = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 3.5) : Text.Rotate(tw5, Math.PI / 2)
                L = 0
            End If
            LinePazm(-100) : ZapPlan(-100)
        Next njc
    End Sub
    ''' <summary>
    ''' Table for the BK_1 template, with the pipe bottom at -15, h at -30, HAT at -45, length at
    ''' -80, distance at -90 and point number at -100.
    ''' </summary>
    Sub ZapTabBK_1(ByVal Razph)
        Razph = 100
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\BK_1.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0, 1.0, 1.0, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            LinePazm(0)
            tw1(0) = PAB(njc) * 10
            ' The first character of Names picks the pipe-bottom array: "B" uses НизТрубыB and "K"
            ' uses НизТрубыK. Any other character leaves row -15 empty.
            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)
            ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox21)
            ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)
            LinePazm(-30)
            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox23)
            ' The point number is drawn only when NOMKOL is not a single space.
            If NOMKOL(njc) <> " " Then ZapNomToch(-100, 20)
            ZapDlina(-80, 10)
            ZapRassto(-90, 20)
            ' The LinePazm calls for rows -60 to -100 are skipped at the last point, Konris.
            If njc <> Konris Then LinePazm(-60) : LinePazm(-70) : LinePazm(-80) : LinePazm(-90) : LinePazm(-100)
        Next njc

        Подпись_трубы(-5, 50.3)
        ' ZaMyk gets -80, which is the same row offset ZapDlina writes lengths to.
        ZaMyk(-80)
    End Sub

    ''' <summary>
    ''' Table for the BK_2 template, which adds a plan strip at -120 and a Rasxod row to the BK_1
    ''' rows.
    ''' </summary>
    Sub ZapTabBK_2(ByVal Razph)
        Razph = 120
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\BK_2.dwg"

        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0, 1.0, 1.0, 0, 1, 1, 1, 1)

        ' A first pass calls ZapPlanOTR at -120 for every point, so all segments exist before
        ' Подпись_Футляра labels them.
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-120)

        Next njc

        Подпись_Футляра(-5, -120)

        For njc = NaCris To Konris
            LinePazm(0)
            tw1(0) = PAB(njc) * 10 : LinePazm(0)

            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, 3)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, 3)
            ' h is written only when it differs from HAT by more than 0.1; for example, HAT 152.40
            ' with h 152.35 leaves the cell empty.
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -30, 20, Cka_H(njc), 3)
            LinePazm(-30)
            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), 3)
            ZapNomToch(-100, 20)
            ZapDlina(-80, 10)
            ZapRassto(-90, 20)
            If njc = Konris Then
            Else
                ' Lower row lines and ZapUgol at -120 are added only for points before Konris.
                LinePazm(-60) : LinePazm(-70) : LinePazm(-80) : LinePazm(-90) : LinePazm(-100) : LinePazm(-120) : ZapUgol(-120)
            End If
            ZapPlan(-120)
            ' Rasxod runs for every point, including Konris, at the -90 row that ZapRassto also
            ' uses.
            Rasxod(-90)
        Next njc
        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)
    End Sub

    ''' <summary>
    ''' Table for the BK_3 template, which adds a picket row at -115 and a row at -125 filled after
    ''' the loop.
    ''' </summary>
    Sub ZapTabBK_3P(ByVal Razph)
        Razph = 125
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\BK_3.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0, 1.0, 1.0, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            LinePazm(0)
            tw1(0) = PAB(njc) * 10 : LinePazm(0)
            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -15, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -15, 20, 0, ox21)
            If Math.Abs(HAT(njc) - h(njc)) > 0.1 Then ZapOtmet(h(njc), -30, 20, Cka_H(njc), ox22)
            LinePazm(-30)
            ZapOtmet(HAT(njc), -45, 20, Cka_Hat(njc), ox23)
            ZapNomToch(-100, 20)
            ZapDlina(-80, 10)
            ZapRassto(-90, 20)
            ' ZapPiket runs for every point at -115, and NomPik later uses the same offset.
            ZapPiket(-115)
            If njc <> Konris Then
                LinePazm(-60) : LinePazm(-70) : LinePazm(-80) : LinePazm(-90) : LinePazm(-100) : LinePazm(-115) : LinePazm(-125)
            End If
        Next njc
        Подпись_трубы(-5, 50.3)
        ' z_h, Z_HAT and z_НизТрубыG take the row offsets used in the loop for h, HAT and the pipe
        ' bottom. They are set before NomPik and PoldpicPokrut are called.
        z_h = -30
        Z_HAT = -45
        z_НизТрубыG = -15

        NomPik(-115)
        PoldpicPokrut(-125)
        ZaMyk(-80)
    End Sub
    ''' <summary>
    ''' Table for the BK_4 template, with casing segments drawn in a first pass and separators
    ''' running down to -150.
    ''' </summary>
    Sub ZapTabBK_4(ByVal Razph)
        Razph = 150
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\BK_4.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0, 1.0, 1.0, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-120)
        Next njc

        Подпись_Футляра(-5, -120)

        For njc = NaCris To Konris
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
                ' For every point except Konris, the separators reach -150 and ZapUgol is placed
                ' at -120.
                LinePazm(-60) : LinePazm(-70) : LinePazm(-80) : LinePazm(-90) : LinePazm(-100) : LinePazm(-120) : LinePazm(-150) : LinePazm(-120) : ZapUgol(-120)
            End If
            ZapPlan(-120)
        Next njc

        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)
    End Sub

    ''' <summary>
    ''' Table for the BK_5 template, which adds a coordinate row at -130 and a plan strip at -140.
    ''' </summary>
    Sub ZapTabBK_5(ByVal Razph)
        Razph = 140
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\BK_5.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0, 1.0, 1.0, 0, 1, 1, 1, 1)


        For njc = NaCris To Konris
            LinePazm(0)
            tw1(0) = PAB(njc) * 10 : LinePazm(0)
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
                ' Koord_pl writes KoordX and KoordY at -130 only for points before Konris.
                LinePazm(-60) : LinePazm(-70) : LinePazm(-80) : LinePazm(-90) : LinePazm(-100) : LinePazm(-120) : Koord_pl(KoordX(njc), KoordY(njc), -130) : LinePazm(-140) : ZapUgol(-140)
            End If
            ' ZapPlanOTR and ZapPlan run for every point at -140, inside the main loop rather than
            ' in a separate pass.
            ZapPlanOTR(-140)
            ZapPlan(-140)
        Next njc
        ' This loop only moves tw1(0), and it ends with tw1(0) at PAB(Konris) * 10 before the
        ' captions are drawn.
        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
        Next njc
        Подпись_Футляра(-5, -140)
        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)
    End Sub
    ''' <summary>
    ''' Table for the BK_6 template, which also prints flow, H/d and velocity labels for each
    ''' segment whose flow G is at least 0.1.
    ''' </summary>
    Sub ZapTabBK_6(ByVal Razph)
        ' H_D and V are passed to RACKA, and the values they hold after that call are the ones
        ' printed below.
        Dim H_D As Object = 0.001, V As Object = 0.001
        Razph = 140
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\BK_6.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0, 1.0, 1.0, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            LinePazm(0)
            tw1(0) = PAB(njc) * 10 : LinePazm(0)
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
                LinePazm(-60) : LinePazm(-70) : LinePazm(-80) : LinePazm(-90) : LinePazm(-100) : LinePazm(-120)
                ' When G is below 0.1, no hydraulic labels are written for that point.
                If G(njc) < 0.1 Then
                Else
                    ' RACKA receives the DLOK value in column 1 for Nse(njc) as both its first and
                    ' last-but-one argument, together with this point's Ykl and G.
                    RACKA(DLOK(Nse(njc), 1), Ykl(njc), G(njc), H_D, V, DLOK(Nse(njc), 1), 1)
                    ' The three labels are stacked at y -103, -106.5 and -109.5 with height 2.5. q
                    ' uses CStr, so it has no fixed decimals, while H/d and V use two decimals.
                    ' tw2(1) is reset to 0 afterwards.
                    tw2(1) = -103 : Stroka = "q=" + CStr(G(njc)) : Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
                    tw2(1) = -106.5 : Stroka = "H/d=" + String.Format("{0:n2}", H_D) : Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5)
                    tw2(1) = -109.5 : Stroka = "V=" + String.Format("{0:n2}", V) : Text = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.5) : tw2(1) = 0
                End If
                LinePazm(-110) : LinePazm(-130) : ZapUgol(-130)
            End If
            ZapPlanOTR(-140)
            ' In this layout, ZapPlan uses -130 while ZapPlanOTR uses -140.
            ZapPlan(-130)
        Next njc

        For njc = NaCris To Konris
            tw1(0) = PAB(njc) * 10
        Next njc

        Подпись_Футляра(-5, -140)
        Подпись_трубы(-5, 50.3)
        ZaMyk(-80)
    End Sub
    ''' <summary>
    ''' Table for the BK_7 template: the BK_1 rows sit 15 units lower, with the pipe bottom at -30,
    ''' h at -45, HAT at -60 and the point number at -120.
    ''' </summary>
    Sub ZapTabBK_7(ByVal Razph)
        Razph = 100
        tw1(0) = -5 : tw1(1) = Верх_Табл : tw1(2) = 0 : Pas_t = 0 : Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\BK_7.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1.0, 1.0, 1.0, 0, 1, 1, 1, 1)

        For njc = NaCris To Konris
            LinePazm(0)
            tw1(0) = PAB(njc) * 10
            ' The extra line at -15 opens the top row, and this is why every following offset is
            ' shifted down.
            LinePazm(-15)
            If Mid(Names, 1, 1) = "B" Then ZapOtmet(НизТрубыB(njc), -30, 20, 0, ox21)
            If Mid(Names, 1, 1) = "K" Then ZapOtmet(НизТрубыK(njc), -30, 20, 0, ox21)
            ZapOtmet(h(njc), -45, 20, Cka_H(njc), ox22)
            LinePazm(-45)
            ZapOtmet(HAT(njc), -60, 20, Cka_Hat(njc), ox23)
            ' As in ZapTabBK_1, a NOMKOL of a single space suppresses the point number.
            If NOMKOL(njc) <> " " Then ZapNomToch(-120, 20)
            ZapDlina(-95, 10)
            ZapRassto(-105, 10)
            If njc = Konris Then
            Else
                LinePazm(-60) : LinePazm(-75) : LinePazm(-85) : LinePazm(-95) : LinePazm(-105) : LinePazm(-115) : LinePazm(-165) : ZapUgol(-155)
            End If
            ZapPlanOTR(-155)
            ZapPlan(-155)
        Next njc
        Подпись_трубы(-5, 69.3)
        ' The pipe caption is raised to 69.3, and ZaMyk closes at -85 to match the shifted rows.
        ZaMyk(-85)
    End Sub
End Module
End Namespace
