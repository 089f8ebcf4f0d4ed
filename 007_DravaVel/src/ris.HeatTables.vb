' Draws profile tables into the model space of the open drawing. Each routine inserts a template
' drawing block, then walks the points NaCris to Konris. For each point it sets the module-level
' njc and tw1(0) (the point's PAB times 10) before calling the row helpers, whose arguments are
' vertical offsets of rows in the table. Results and cursor state (tw1, Stroka, QText, NewMBlock,
' Pas_t, Dli_t) are shared module fields, so the calls must keep this order.
Imports System.Math
Imports OdaX
Partial Module ris
    ''' <summary>
    ''' Builds the slope table from template Td1.dwg at the table top. Razph is ByRef, so the caller
    ''' receives 210.
    ''' </summary>
    Sub ZapTabT_d(ByRef Razph) 'добавление таблицы уклонов
        Razph = 210
        tw1(0) = -1
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0
        Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\Td1.dwg"
        ' The template is inserted before any row is drawn, at x = -1 and y = Верх_Табл.
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        ' The first pass draws only the plan and angle row at -150 for every point, before the
        ' per-point columns.
        For Nj As Integer = NaCris To Konris
            njc = Nj
            tw1(0) = PAB(njc) * 10
            ZapPlanOTR(-150)
            ZapUgol(-150)

        Next
        For Nj As Integer = NaCris To Konris

            njc = Nj
            ' When this point lies less than 0.28 units after the previous one, its column is
            ' shifted right by 2.8, which is the same gap scaled by 10. For example, PAB 5.00 then
            ' 5.20 gives a difference of 0.2, so x = 52 + 2.8 = 54.8. Point 1 is skipped because
            ' it has no previous point.
            Dim Metka As Object = 0
            If njc = 1 Then
            Else
                If PAB(njc) - PAB(njc - 1) < 0.28 Then
                    Metka = 2.8
                End If
            End If


            tw1(0) = PAB(njc) * 10 + Metka
            LinePazm(0)

            LinePazm(-10)

            ZapOtmet(h(njc), -20, 20, Cka_H(njc), ox51)

            LinePazm(-20)

            ZapOtmet(HAT(njc), -30, 20, Cka_Hat(njc), ox42)
            LinePazm(-30)

            ZapOtmet(oci(njc), -40, 20, Cka_Hat(njc), ox42)
            ' The upper value is oci plus half of DLOK column 6 plus columns 7 and 8 for this
            ' point's Nse. For example, 100 + 0.5/2 + 0.1 + 0.05 = 100.4.
            Dim TMet As Double = oci(njc)
            POT1 = TMet + DLOK(Nse(njc), 6) * 0.5 + DLOK(Nse(njc), 7) + DLOK(Nse(njc), 8)
            ' A type code of 3 or 4 in DLOK column 16 replaces that sum with oci + col1 - col5 +
            ' col4. The doubled plus sign is a unary plus and changes nothing.
            If DLOK(Nse(njc), 16) = 3 Then
                POT1 = TMet + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) +
                    +DLOK(Nse(njc), 4)

            End If
            If DLOK(Nse(njc), 16) = 4 Then
                POT1 = TMet + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) +
                    DLOK(Nse(njc), 4)

            End If
            ZapOtmet(POT1, -50, 20, Cka_Hat(njc), ox42)
            ' The lower value mirrors the upper one: oci minus half of column 6, minus columns 7,
            ' 8 and 11. Type 3 or 4 uses oci - col3 - col5 instead.
            POl1 = TMet - DLOK(Nse(njc), 6) * 0.5 - DLOK(Nse(njc), 7) -
                DLOK(Nse(njc), 8) - DLOK(Nse(njc), 11)
            If DLOK(Nse(njc), 16) = 3 Then
                POl1 = TMet - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)

            End If
            If DLOK(Nse(njc), 16) = 4 Then
                POl1 = TMet - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)

            End If
            ZapOtmet(POl1, -60, 20, Cka_Hat(njc), ox42)
            ' The same two values are computed again from oci, so rows -70 and -80 show the
            ' figures of rows -50 and -60.
            TMet = oci(njc)
            POT1 = TMet + DLOK(Nse(njc), 6) * 0.5 + DLOK(Nse(njc), 7) + DLOK(Nse(njc), 8)

            If DLOK(Nse(njc), 16) = 3 Then
                POT1 = TMet + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) +
                    +DLOK(Nse(njc), 4)

            End If
            If DLOK(Nse(njc), 16) = 4 Then
                POT1 = TMet + DLOK(Nse(njc), 1) - DLOK(Nse(njc), 5) +
                    DLOK(Nse(njc), 4)

            End If
            ZapOtmet(POT1, -70, 20, Cka_Hat(njc), ox42)

            POl1 = TMet - DLOK(Nse(njc), 6) * 0.5 - DLOK(Nse(njc), 7) -
                DLOK(Nse(njc), 8) - DLOK(Nse(njc), 11)
            If DLOK(Nse(njc), 16) = 3 Then
                POl1 = TMet - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)

            End If
            If DLOK(Nse(njc), 16) = 4 Then
                POl1 = TMet - DLOK(Nse(njc), 3) - DLOK(Nse(njc), 5)

            End If
            ZapOtmet(POl1, -80, 20, Cka_Hat(njc), ox42)


            ' A nonzero DLOK column 11 is written ×1000 at row +90, above the table. For example,
            ' 0.05 becomes 50.
            If DLOK(Nse(njc), 11) > 0.001 Then
                ZapOtmet(DLOK(Nse(njc), 11) * 1000, 90, 20, 0, 0)
            End If
            ZapDlina(-105, 15)
            ZapNomToch(-90, 20)

            ' At the last point the loop exits before the separators, so no column lines follow
            ' it. ZapEeCH still runs after the loop.
            If njc = Konris Then Exit For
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

        Next
        ZapEeCH(-120)
    End Sub


    ''' <summary>
    ''' Inserts the profile drawing named from DirR and T_str at the origin. Per point it writes
    ''' НизТрубыK in two rows, and h minus НизТрубыK in a third.
    ''' </summary>
    Sub ZapK_d(ByRef Razph)

        Stroka = DirR + T_str + "_prof.dwg"
        tw1(0) = 0
        tw1(1) = 0
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For Nj As Integer = NaCris To Konris
            njc = Nj
            LinePazm(0)
            tw1(0) = PAB(njc) * 10

            ZapOtmet(НизТрубыK(njc), -175, 20, 0, ox21)
            ZapOtmet(НизТрубыK(njc), -185, 20, 0, ox21)

            ' The value at row -195 is the ground mark h less НизТрубыK.
            ZapOtmet(h(njc) - НизТрубыK(njc), -195, 20, 0, ox21)
            ZapDlina(-210, 10)

            LinePazm(-165)
            LinePazm(-175)
            LinePazm(-185)
            LinePazm(-195)
            LinePazm(-210)
        Next
        Подпись_трубы(-5, 159)
    End Sub

    ''' <summary>
    ''' Builds the table from template Tp_6.dwg. Razph is ByVal, so the 130 assigned stays local.
    ''' </summary>
    Sub ZapTabT_6(ByVal Razph)
        Razph = 130
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0
        Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\Tp_6.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For Nj As Integer = NaCris To Konris
            njc = Nj
            tw1(0) = PAB(njc) * 10

            ZapPlanOTR(-155)

        Next

        For Nj As Integer = NaCris To Konris
            njc = Nj
            Dim Metka As Object = 0
            If njc = 1 Then
            Else
                If PAB(njc) - PAB(njc - 1) < 0.28 Then
                    Metka = 2.8
                End If
            End If

            ' Uses the same 2.8 shift rule for close points as the slope table.
            tw1(0) = PAB(njc) * 10 + Metka
            LinePazm(0)
            ZapNomToch(-10, 20)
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
            ZapUgol(-155)
            ZapPlan(-155)
        Next
        ZapEeCH(-128)

    End Sub
    ''' <summary>
    ''' Builds the table from template Tp_8.dwg. It adds column markers, notes, and pipe-section
    ''' labels drawn after the point loop.
    ''' </summary>
    Sub ZapTabT_8(ByVal Razph)
        Razph = 130
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0
        Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\Tp_8.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For Nj As Integer = NaCris To Konris
            njc = Nj
            tw1(0) = PAB(njc) * 10


        Next

        For Nj As Integer = NaCris To Konris
            njc = Nj
            Dim Metka As Object = 0
            If njc = 1 Then
            Else
                If PAB(njc) - PAB(njc - 1) < 0.28 Then
                    Metka = 2.8
                End If
            End If

            tw1(0) = PAB(njc) * 10 + Metka
            LinePazm(0)
            ' A NOMKOL of "0" or empty draws no marker. Otherwise a radius-3 circle at y = -6 and
            ' the label are drawn. The label is shifted 2 left and then shifted back, so later
            ' rows use the column x.
            If NOMKOL(njc) = "0" Then
            Else
                If NOMKOL(njc) = "" Then GoTo 353
                tw1(1) = -6
                cyrcle = ThisDrawing.ModelSpace.AddCircle(tw1, 3)
                tw1(1) = Верх_Табл - 7
                tw1(0) = tw1(0) - 2
                Stroka = NOMKOL(njc)
                QText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
                tw1(0) = tw1(0) + 2


            End If

353:        LinePazm(-10)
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


                ' Notes are only written between points, not at the last one. Nothing, empty or a
                ' single space writes no text.
                If Abris_to(njc) = vbNullString Then
                    GoTo 354
                Else
                    If Abris_to(njc) <> " " Then
                        tw1(1) = -150
                        QText = ThisDrawing.ModelSpace.AddText(Abris_to(njc), tw1, 2.3)

                    End If
                End If
            End If

354:        ZapUgol(-180)
            ZapPlanOTR(-180)
            ZapPlan(-180)

        Next


        tw1(0) = 0
        tw1(1) = -130

        tw2(1) = -125
        tw3(1) = -145


        tw2(0) = tw1(0)
        tw3(0) = tw1(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

        Stroka = Pod_pic_tryb(Nse(1), 1)
        QText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.3)

        ' The second line at -140 is column 2 cut before its first space. If column 2 has no
        ' space, no second line is written.
        Dim Nizh As Integer = Len(Pod_pic_tryb(Nse(1), 2))
        For NiziHn As Integer = 1 To Nizh
            If Mid(Pod_pic_tryb(Nse(1), 2), NiziHn, 1) = " " Then
                tw1(1) = -140
                Stroka = Mid(Pod_pic_tryb(Nse(1), 2), 1, NiziHn - 1)
                QText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.3)
                Exit For


            Else

            End If
        Next

        ' Starts one past NaCris so each point can be compared with the previous point's section.
        For Nj As Integer = NaCris + 1 To Konris
            tw1(0) = PAB(Nj) * 10

            tw2(0) = tw1(0)
            tw3(0) = tw1(0)
            ' A divider and new labels are drawn only where Nse changes between neighbouring
            ' points.
            If Nse(Nj - 1) = Nse(Nj) Then
            Else
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

                tw1(1) = -130
                Stroka = Pod_pic_tryb(Nse(Nj), 1)
                QText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.3)


                Dim Nizha As Integer = Len(Pod_pic_tryb(Nse(Nj), 2))
                For NiziHn As Integer = 1 To Nizha
                    If Mid(Pod_pic_tryb(Nse(Nj), 2), NiziHn, 1) = " " Then
                        tw1(1) = -140
                        ' Here the cut keeps the space itself. GoTo 355 leaves the search after
                        ' the first space.
                        Stroka = Mid(Pod_pic_tryb(Nse(Nj), 2), 1, NiziHn)
                        QText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.3)
                        GoTo 355
                    End If
                Next
            End If
355:
        Next
        ZapEeCH(-97.5)
    End Sub
    ''' <summary>
    ''' Same layout as ZapTabT_6, but built from template Tp_9.dwg.
    ''' </summary>
    Sub ZapTabT_9(ByVal Razph)
        Razph = 130
        tw1(0) = -5
        tw1(1) = Верх_Табл
        tw1(2) = 0

        Pas_t = 0
        Dli_t = 0
        Stroka = Disk + "\san\BAS\" + ru + "\Tp_9.dwg"
        NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 1, 1, 1, 0, 1, 1, 1, 1)
        For Nj As Integer = NaCris To Konris
            njc = Nj
            tw1(0) = PAB(njc) * 10

            ZapPlanOTR(-155)

        Next

        For Nj As Integer = NaCris To Konris
            njc = Nj
            Dim Metka As Object = 0
            If njc = 1 Then
            Else
                If PAB(njc) - PAB(njc - 1) < 0.28 Then
                    Metka = 2.8
                End If
            End If

            tw1(0) = PAB(njc) * 10 + Metka
            LinePazm(0)
            ZapNomToch(-10, 20)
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
            ZapUgol(-155)
            ZapPlan(-155)
        Next
        ZapEeCH(-128)

    End Sub
End Module
