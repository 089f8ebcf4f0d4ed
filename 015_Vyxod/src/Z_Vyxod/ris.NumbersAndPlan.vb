' Draws one point's annotations into the table rows under a ZWCAD drawing: the point number, the
' picket label, divider ticks, plan blocks, labels and filled rectangles, the plan line set, and
' the angle at the point. All the subs read the module's shared state. The index njc picks the
' current point, Верх_Табл is the table top, and tw1–tw5 are reused coordinate arrays. The caller
' must set tw1(0) to the point's X first, because every X position is taken from it. Option
' Compare Text makes the string tests case-insensitive, so "w" selects the same variant as "W".
Option Compare Text

Namespace Z_Vyxod
Partial Module ris
    ''' <summary>
    ''' Writes the point number at height 2.8, 6 units above the row base. A "0" number writes
    ''' nothing, and an empty number jumps straight to the exit. For W or B names with a nonzero
    ''' NOMPG, "12" with NOMPG 3 becomes " 12-3".
    ''' </summary>
    Sub ZapNomToch(ByVal Y_kor, ByVal Smech)
        On Error GoTo L1
        If NOMKOL(njc) = "0" Then
        Else
            If NOMKOL(njc) = "" Then GoTo L1
            tw1(1) = Верх_Табл + Y_kor + 6
            Stroka = NOMKOL(njc)
            If (NOMPG(njc) = 0) Then

            Else
                If (Mid(Names$, 1, 1) = "W") Then
                    Stroka = " " & NOMKOL(njc) & "-" + CStr(NOMPG(njc))
                End If

                If (Mid(Names$, 1, 1) = "B") Then
                    Stroka = " " & NOMKOL(njc) & "-" + CStr(NOMPG(njc))
                End If
            End If

1:              qText = ThisDrawing.ModelSpace.AddText(Stroka, tw1, 2.8)
        End If
L1:
99:         Exit Sub

    End Sub
    ''' <summary>
    ''' Writes the picket label 2 units above the row base, rotated by Pi0/2 about its insertion
    ''' point. A label that is a single space is skipped.
    ''' </summary>
    Sub ZapPiket(ByVal Y_kor)
        tw5(0) = tw1(0)
        tw5(1) = Верх_Табл + Y_kor + 2
        tw5(2) = 0
        If Pik_et(njc) <> " " Then
            Text = ThisDrawing.ModelSpace.AddText(Pik_et(njc), tw5, 1.9)
            Text.Rotate(tw5, Pi0 / 2)
        End If
        Exit Sub
    End Sub
    ''' <summary>
    ''' Draws a 15-unit vertical divider at the point's X for the first point, for the last point
    ''' (Nz), or where Nse changes from the previous point. The ElseIf order keeps Nse(njc - 1) from
    ''' being read when njc is 1.
    ''' </summary>
    Sub ZapRazDelit(ByVal Y_kor)
        If njc = 1 Then
        ElseIf njc = Nz Then
        ElseIf Nse(njc) = Nse(njc - 1) Then
            Exit Sub
        End If
        tw1(1) = Верх_Табл + Y_kor
        tw3(1) = Верх_Табл + Y_kor + 15
        tw3(0) = tw1(0)
        lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw3)
        Exit Sub
    End Sub
    ''' <summary>
    ''' tw1(0) is saved here because the rectangle loop overwrites it, and it is restored at
    ''' L3/19329 on every path, including errors.
    ''' </summary>
    Sub ZapPlan(ByVal Y_kor)
        On Error GoTo L3
        Dim Hatch As ZWCAD.ZcadHatch
        Dim Ents(3) As ZWCAD.ZcadEntity
        Dim Pat$
        Dim IsAssociative As Boolean
        Dim Metka As Long
        Dim X_toch As Double = tw1(0)
        ' No_k is called with No(njc) before PodPlan(No_i) and EckPlan(No_i) are read.
        No_k(No(njc))
        Stroka = PodPlan(No_i)
        Stroka = EckPlan(No_i)
        If Stroka = "Nol" Or Stroka = "" Then GoTo 206
        tw3(2) = 0
        tw1(2) = 0
        tw3(0) = tw1(0)
        tw4(2) = 0
        tw4(0) = tw1(0)

        ' With an EckPlan symbol, two short ticks are drawn: one from +16 to +15 and one from +4
        ' to +1.5 above the row base.
        tw1(1) = Верх_Табл + Y_kor + 12
        tw3(1) = tw1(1) + 4
        tw4(1) = tw3(1) - 1
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025
        tw1(1) = Верх_Табл + Y_kor + 8
        tw3(1) = tw1(1) - 4
        tw4(1) = tw3(1) - 2.5
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025

        Dim nnn1 As String
        nnn1 = NOMKOL(njc)
        If No(njc) < 3000 Then
            Stroka = Stroka + nnn1
        End If


206:        Stroka = EckPlan(No_i)
        If Stroka = "Nol" Or Stroka = "" Then GoTo 9001
        tw1(1) = Верх_Табл + Y_kor + 2
        If No(njc) < 3000 Then
            tw1(1) = Верх_Табл + Y_kor + 10
        End If

        ' The block table is searched by name, case-insensitively. A missing block falls through
        ' to the PodPlan branch at 9001.
        Kol_L = ThisDrawing.Blocks.Count
        For i = 0 To Kol_L - 1
            If Stroka = ThisDrawing.Blocks.Item(i).Name Then
                GoTo 24553
            End If
        Next i
        GoTo 9001


24553:      If Bv <> "7" Then

            ' Inserts the block as a 1x1 MInsert at scale 0.5, rotated by Pi0/2. This is skipped
            ' when Bv is "7", but the number label below is still written.
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, Stroka, 0.5, 0.5, 0.5, Pi0 / 2, 1, 1, 1, 1)
        End If

        Stroka = NOMKOL(njc)
        If Stroka = "0" Or Stroka = "" Then GoTo 999
        tw5(0) = tw1(0)
        ' The label sits 3 above the block, or 15 above it for W names. The GoTo 999 after it
        ' skips the PodPlan drawing.
        tw5(1) = tw1(1) + 3
        If (Mid(Names$, 1, 1) = "W") Then
            tw5(1) = tw1(1) + 15
        End If
        qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2)
        GoTo 999


9001:       If No(njc) = 2001 Then
        Else
            Stroka = PodPlan(No_i)
            If Stroka = "Nol" Or Stroka = "" Then GoTo 999
            tw1(1) = Верх_Табл + Y_kor
            tw2(1) = Верх_Табл + Y_kor + 2
            tw2(0) = tw1(0)
            tw5(0) = tw2(0) + 1
            tw5(1) = tw2(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2)
            qText.Rotate(tw5, Pi0 / 2)
            tw1(1) = Верх_Табл + Y_kor + 5
            tw2(1) = Верх_Табл + Y_kor + 15
            tw5(1) = tw2(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw5, 2)
            qText.Rotate(tw5, Pi0 / 2)
            tw1(1) = Верх_Табл + Y_kor + 18
            tw2(1) = Верх_Табл + Y_kor + 20
            lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            ' Metka and IsAssociative are set only on this path. On the block path they keep their
            ' local defaults of 0 and False when the hatch is made.
            Metka = 0
            IsAssociative = True
        End If


999:        For i = 0 To Nto_c
            If nt_co(i) <> njc Then GoTo 888
            tw1(0) = (PAB(njc) - (Lev_dl_co(i) * 0.001) * AX) * 10
            tw2(0) = tw1(0)
            tw1(1) = Верх_Табл + 10 + Y_kor + (Lev_sir_co(i) * 0.001) * AX * 10
            tw2(1) = Верх_Табл + 10 + Y_kor + ((Lev_sir_co(i) - Sir_co(i)) * 0.001) * AX * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            ' Each outline edge gets a twin inset by 0.1 toward the inside. Ents collects these
            ' twins as left, top, right and bottom, and their ends meet, so they form the closed
            ' loop the solid hatch fills.
            tw3(0) = tw1(0) + 0.1
            tw3(1) = tw1(1) - 0.1
            tw4(0) = tw2(0) + 0.1
            tw4(1) = tw2(1) + 0.1
            Ents(0) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            tw2(0) = tw1(0)
            tw2(1) = tw1(1)


            tw1(0) = (PAB(njc) + (Dl_co(i) - Lev_dl_co(i)) * 0.001 * AX) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            tw3(0) = tw1(0) - 0.1
            tw3(1) = tw1(1) - 0.1
            tw4(0) = tw2(0) + 0.1
            tw4(1) = tw2(1) - 0.1
            Ents(1) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            tw2(0) = tw1(0)
            tw2(1) = tw1(1)


            tw1(1) = Верх_Табл + 10 + Y_kor + ((Lev_sir_co(i) - Sir_co(i)) * 0.001) * AX * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            tw3(0) = tw1(0) - 0.1
            tw3(1) = tw1(1) + 0.1
            tw4(0) = tw2(0) - 0.1
            tw4(1) = tw2(1) - 0.1
            Ents(2) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            tw2(0) = tw1(0)
            tw2(1) = tw1(1)

            tw1(0) = (PAB(njc) - (Lev_dl_co(i) * 0.001) * AX) * 10
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
            lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            lineLi.TrueColor = Color_GEN
            tw3(0) = tw1(0) + 0.1
            tw3(1) = tw1(1) + 0.1
            tw4(0) = tw2(0) - 0.1
            tw4(1) = tw2(1) + 0.1
            Ents(3) = ThisDrawing.ModelSpace.AddLine(tw3, tw4)


            Pat = "Solid"
            Hatch = ThisDrawing.ModelSpace.AddHatch(Metka, Pat, IsAssociative)
            Hatch.AppendOuterLoop(Ents)
            Hatch.TrueColor = Color

888:        Next i

L3:
19329:
        tw1(0) = X_toch
        Exit Sub

    End Sub
    Sub ZapPlanOTR(ByVal Y_kor)
        Dim halfWidth

vir:        halfWidth = 0.6
        If (Mid(Names, 1, 1) = "T") And (OKT(njc) < h(njc)) Then halfWidth = 1.5
        If (Mid(Names, 1, 1) = "T") And (DLOK(Nse(njc), 16) = 1) Then halfWidth = 0.5
        If (Mid(Names, 1, 1) = "T") And (DLOK(Nse(njc), 16) = 2) Then halfWidth = 0.7
        If (Mid(Names, 1, 1) = "T") And (DLOK(Nse(njc), 16) = 3) Then halfWidth = 1.5
        If (Mid(Names, 1, 1) = "T") And (DLOK(Nse(njc), 16) = 4) Then halfWidth = 1.5
        If (Mid(Names, 1, 1) = "T") And (DLOK(Nse(njc), 16) = 5) Then halfWidth = 0.5
        If (Mid(Names, 1, 1) = "T") And (DLOK(Nse(njc), 16) = 6) Then halfWidth = 0.5
        If (Mid(Names, 1, 1) <> "T") Then GoTo 11
        halfWidth = 0.2
        ' Each Lineweight or LinetypeScale setting applies to whatever lineLi holds after the
        ' preceding LinePazm call.
        LinePazm(Y_kor + 10 + halfWidth)
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025
        LinePazm(Y_kor + 10 - halfWidth)
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025
        LinePazm(Y_kor + 10)
12:         If njc <> Konris And dl(njc) > 0.001 Then lineLi.LinetypeScale = 0.3
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025
        ' The outer pair at ±0.9 is drawn only when DLOK(...,1) does not exceed DLOK(...,9).
        If (DLOK(Nse(njc), 1) > DLOK(Nse(njc), 9)) Then GoTo 13
        halfWidth = 0.9
        LinePazm(Y_kor + 10 + halfWidth)
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025
        LinePazm(Y_kor + 10 - halfWidth)
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025
13:         Exit Sub
11:         LinePazm(Y_kor + 10 + halfWidth)
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025
        LinePazm(Y_kor + 10 - halfWidth)
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025
        ' Non-T names get the ±halfWidth pair, then a centre line when DLOK(...,1) does not exceed
        ' DLOK(...,9). Code 2 in DLOK(...,16) adds a further pair at ±3.5.
        If (DLOK(Nse(njc), 1) > DLOK(Nse(njc), 9)) Then GoTo 14
        LinePazm(Y_kor + 10)
        If njc <> Konris And dl(njc) > 0.001 Then lineLi.LinetypeScale = 0.3
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025
        If (DLOK(Nse(njc), 16) <> 2) Then GoTo 14
        halfWidth = 3
        LinePazm(Y_kor + 10 - 3.5)
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025
        LinePazm(Y_kor + 10 + 3.5)
        lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt025
14:         If (Mid(Names, 1, 1) <> "T") Then halfWidth = 0.1
        Exit Sub

    End Sub
    Sub ZapUgol(ByVal Y_kor)
        tw1(1) = Верх_Табл + Y_kor + 10
        ' The angle is skipped when the current segment or the previous segment has zero length.
        If (dl(njc) = 0 Or dl(njc - 1) = 0) Then GoTo 154

        OprYgla(njc, njc + 1)
        ' Angles up to Pi0/20 in size are ignored. Otherwise, the deflection is stored as 180
        ' minus its size in degrees, so an Ygol of Pi0/4 gives 135.
        If (Math.Abs(Ygol)) <= (Pi0 / 20) Then GoTo 154
        Ygl_to(njc) = (180 - System.Math.Abs(Ygol * 180 / Pi0))
        Call arcN()
        tw1(1) = Верх_Табл + 10
        Stroka = NOMKOL(njc)
        If (Mid(Names, 1, 1) = "W") Then
            Stroka = NOMKOL(njc)
        End If
        If (Mid(Names, 1, 1) = "B") Then
            Stroka = NOMKOL(njc)
        End If
        tw5(1) = Y_kor + 5
        If Ygol < 0 Then tw5(1) = Y_kor + 14
        tw5(0) = tw1(0) - 5
154:
    End Sub
End Module
End Namespace
