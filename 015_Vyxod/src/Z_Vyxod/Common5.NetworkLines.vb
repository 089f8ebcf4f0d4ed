' Draws a utility-network plan in the ZWCAD model space from shared global arrays of point
' coordinates (KoordX, KoordY), section numbers (Nse) and point codes (No). A_PlanCeti0 runs
' first: it builds the layer names from the network code in Names and clears those layers.
' Ric_line_T then draws one polyline per section, with offset copies and aligned dimensions, and
' places structures at each point. Ric_line_T_Vun draws rotated text labels with section size and
' length on a separate layer. Temporary lines are created and deleted only to read a segment's
' angle and length.
Imports ZWCAD

Imports System.Math

Namespace Z_Vyxod
Partial Module Common5

    ''' <summary>
    ''' Inclusive upper bound for the 0-based loop over the Stroi_nse, Stroi_Priv and Stroi_Shir
    ''' arrays in Ric_line_T.
    ''' </summary>
    Public Stroi_Nctr As Object
    ''' <summary>
    ''' Inclusive upper bound for the 0-based loop over the tryb_nse, tryb_Priv and tryb_Dia arrays
    ''' in Ric_line_T.
    ''' </summary>
    Public tryb_Nctr As Object

    Public Sub Ric_line_T()
        Dim nomer As Object, Dnomer1 As Integer, Dnomer2 As Integer
        Dim pr As Integer, Nu As Integer, prr As Integer
        Dim Lt As Double
        Dim nStroi As Object, nTryb As Object

        Common.cloi(Name_Plan_cet)

        ' Each pass handles one run of points that share a section number, and pr jumps past the
        ' run at the end. For example, with Nse = 5,5,5,7,7 the runs are points 1–4 and points
        ' 4–5. The first point of the next section closes the previous polyline.
        For pr = 1 To Nz - 1
            ' Points closer than 0.1 to the next point do not start a run.
            If Sqrt((KoordX(pr) - KoordX(pr + 1)) ^ 2 + (KoordY(pr) - KoordY(pr + 1)) ^ 2) < 0.1 Then Continue For

            For nomer = pr + 1 To Nz
                If Nse(pr) <> Nse(nomer) Then Exit For
            Next
            Dnomer1 = pr
            Dnomer2 = nomer
            ' After the run search, pr holds the last index with this run's section number, and
            ' Nse(pr) below is used to match that section's rows.
            pr = nomer - 1

            prr = -1
            If Dnomer2 > Nz Then Dnomer2 = Nz
            For nomer = Dnomer1 To Dnomer2
                ' Codes below 1000 are written back into the shared array as 1001. Only points
                ' with codes up to 2999 become vertices, and each adds 3 slots (X, Y, Z). For four
                ' such points, prr = -1 + 12 = 11, which is the last array index.
                If No(nomer) < 1000 Then No(nomer) = 1001
                If No(nomer) <= 2999 Then prr = prr + 3
            Next
            ' prr below 5 means fewer than two vertices, so no polyline can be built.
            If prr < 5 Then pr = Dnomer2 - 1 : Continue For

            ReDim Po_li(prr)
            Dim col As Object = 0
            For nomer = Dnomer1 To Dnomer2
                If No(nomer) <= 2999 Then
                    ' Keeps writes inside the bounds of Po_li even if more points qualify than
                    ' were counted.
                    If col * 3 + 2 > prr Then Continue For
                    Po_li(col * 3) = KoordX(nomer)
                    Po_li(col * 3 + 1) = KoordY(nomer)
                    Po_li(col * 3 + 2) = 0
                    col = col + 1
                End If
            Next

            ' AddPolyline takes a flat X,Y,Z coordinate list, so Po_li holds one triple per vertex
            ' with Z set to 0.
            Dim polObj As ZcadPolyline = ThisDrawing.ModelSpace.AddPolyline(
                    Po_li
                    )
            polObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
            polObj.TrueColor = Color
            Color_GEN.SetRGB(0, 0, 255)
            Color.SetRGB(255, 0, 0)

            Dim ofset As Double = 0.4
            Dim OffLine As ZcadEntity
            For nStroi = 0 To Stroi_Nctr Step 1
                If Nse(pr) <> Stroi_nse(nStroi) Then Continue For

                ' Values are divided by 1000, and offsets smaller than 0.001 in magnitude are
                ' skipped, so a zero value draws nothing. The first copy sits at the stored
                ' offset, and the second sits at offset plus width.
                ofset = (Stroi_Priv(nStroi) * 0.001)
                If Abs(ofset) >= 0.001 Then
                    OffLine = CType(polObj.Offset(ofset), Object())(0)
                    OffLine.TrueColor = Color
                    OffLine.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt070
                End If

                ofset = (Val(Stroi_Priv(nStroi)) + Val(Stroi_Shir(nStroi))) * 0.001
                If Abs(ofset) >= 0.001 Then
                    OffLine = CType(polObj.Offset(ofset), Object())(0)
                    OffLine.TrueColor = Color
                    OffLine.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt070
                End If
            Next

            Color.SetRGB(255, 0, 255)
            ' The second SetRGB replaces the first, so the offsets below use blue.
            Color.SetRGB(0, 0, 255)
            For nTryb = 0 To tryb_Nctr Step 1
                If Nse(pr) <> tryb_nse(nTryb) Then Continue For
                ofset = Val(tryb_Priv(nTryb)) * 0.001
                If Abs(ofset) >= 0.001 Then
                    OffLine = CType(polObj.Offset(ofset), Object())(0)
                    OffLine.TrueColor = Color
                    OffLine.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
                End If

                Color_GEN.SetRGB(0, 255, 255)
                ' Two thin edge lines are placed at the centre offset plus and minus the full
                ' tryb_Dia value.
                ofset = (Val(tryb_Priv(nTryb)) + Val(tryb_Dia(nTryb))) * 0.001
                If Abs(ofset) >= 0.001 Then
                    OffLine = CType(polObj.Offset(ofset), Object())(0)
                    OffLine.TrueColor = Color_GEN
                    OffLine.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt005
                End If
                ofset = (Val(tryb_Priv(nTryb)) - Val(tryb_Dia(nTryb))) * 0.001
                If Abs(ofset) >= 0.001 Then
                    OffLine = CType(polObj.Offset(ofset), Object())(0)
                    OffLine.TrueColor = Color_GEN
                    OffLine.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt005
                End If
            Next
            Color.SetRGB(255, 0, 0)
            ' Visits each consecutive vertex pair in Po_li, with the step of 3 moving one triple
            ' at a time.
            For nomer = 0 To prr - 5 Step 3
                tw1(0) = Po_li(nomer)
                tw1(1) = Po_li(nomer + 1)
                tw2(0) = Po_li(nomer + 3)
                tw2(1) = Po_li(nomer + 4)

                If tw1(0) = tw2(0) AndAlso tw1(1) = tw2(1) Then Continue For

                lineObj = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                Ygol = lineObj.Angle
                Lt = lineObj.length
                lineObj.Delete()

                ' The dimension line point is the segment midpoint moved 10 units at the segment
                ' angle plus π/4. For a segment from (0,0) to (10,0) this gives about (12.07,
                ' 7.07).
                tw3(0) = (tw1(0) + tw2(0)) * 0.5 + 10 * Cos(Ygol + 0.7853981633974475)
                tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 10 * Sin(Ygol + 0.7853981633974475)
                Dim dimObj As ZcadDimAligned = ThisDrawing.ModelSpace.AddDimAligned(tw1, tw2, tw3)
                dimObj.TextHeight = 2.0
                dimObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
                dimObj.Arrowhead1Type = ZcDimArrowheadType.zcArrowArchTick
                dimObj.Arrowhead2Type = ZcDimArrowheadType.zcArrowArchTick
                dimObj.TextRotation = Ygol
                dimObj.PrimaryUnitsPrecision = ZcDimPrecision.zcDimPrecisionOne
                dimObj.TrueColor = Color
            Next
            Dnomer1 = Dnomer2
            ' The following Next sets pr to Dnomer2, so the next run starts at the shared junction
            ' point.
            pr = Dnomer2 - 1
        Next

        сооружения_ввод()
        ' Each point gets its outgoing segment angle. The last point has no next point, so it
        ' reuses the angle of the previous segment.
        For Nu = 1 To Nz
            If Nu = Nz Then
                tw0(0) = KoordX(Nu)
                tw0(1) = KoordY(Nu)
            Else
                tw1(0) = KoordX(Nu)
                tw1(1) = KoordY(Nu)
                tw2(0) = (KoordX(Nu + 1))
                tw2(1) = (KoordY(Nu + 1))
                tw0(0) = tw1(0)
                tw0(1) = tw1(1)
                lineObj = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                Ygol = lineObj.Angle
                lineObj.Delete()
            End If
            Нарисовать_СООРУЖЕНИЯ(Ygol, Nu)
        Next Nu
    End Sub


    Public Sub A_PlanCeti0()

        ' Settings and input data are loaded, and layer "0" is made current before any layers are
        ' deleted.
        Call Nastr.Nastroyka()
        Call read12()
        Sloi_Active("0")

        ' The network code is the first two characters of Names, or the first three when the
        ' fourth is "_". For "K12_x" the code is "K12", and for "K1_x" it is "K1".
        Name_Plan_cet = Mid(Names, 1, 2)
        If Mid(Names, 4, 1) = "_" Then
            Name_Plan_cet = Mid(Names, 1, 3)
        End If
        Dim Name_File_k As String

        Name_File_k = Name_Plan_cet
        Call Чтение_OGraw()

        If Mid(Names, 1, 2) = "K1" Then
            Name_Plan_cet = "_ПР_Канализация_бытовая " + Name_Plan_cet
        End If
        ' These checks run in order, so "K12" and "K13" first match the "K1" branch and are then
        ' overwritten here.
        If Mid(Names, 1, 3) = "K12" Then
            Name_Plan_cet = "_ПР_Канализация_ОС " + Name_File_k
        End If
        If Mid(Names, 1, 3) = "K13" Then
            Name_Plan_cet = "_ПР_ Канализация_дренаж " + Name_File_k
        End If

        If Mid(Names, 1, 2) = "K2" Then
            Name_Plan_cet = "_ПР_ Канализация_ливневая " + Name_Plan_cet
        End If

        If Mid(Names, 1, 2) = "B1" Then
            Name_Plan_cet = "_ПР_ Водопровод " + Name_Plan_cet
        End If
        If Mid(Names, 1, 2) = "B2" Then
            Name_Plan_cet = "_ПР_ Водопровод_Н " + Name_Plan_cet
        End If

        If Mid(Names, 1, 2) = "G1" Then
            Name_Plan_cet = "_ПР_ Газопровод_НД " + Name_Plan_cet
        End If
        If Mid(Names, 1, 2) = "G2" Then
            Name_Plan_cet = "_ПР_ Газопровод_СД " + Name_Plan_cet
        End If
        If Mid(Names, 1, 2) = "G3" Then
            Name_Plan_cet = "_ПР_ Газопровод_ВД1 " + Name_Plan_cet
        End If
        If Mid(Names, 1, 2) = "G4" Then
            Name_Plan_cet = "_ПР_ Газопровод_ВД2 " + Name_Plan_cet
        End If
        If Mid(Names, 1, 1) = "T" Then
            Name_Plan_cet = "_ПР_ Теплосеть " + Name_Plan_cet
        End If

        If Mid(Names, 1, 1) = "W" Then
            Name_Plan_cet = "Слаботочная канализация " + Name_Plan_cet
        End If

        ' Builds the name of the label layer used by Ric_line_T_Vun with the same code-to-prefix
        ' choice, ending in "_V".
        If Mid(Names, 1, 2) = "K1" Then
            Name_Plan_cet_vun = ("_ПР_Канализация_бытовая_V " + Name_File_k)
        End If
        If Mid(Names, 1, 3) = "K12" Then
            Name_Plan_cet_vun = ("_ПР_Канализация_ОС_V " + Name_File_k)
        End If
        If Mid(Names, 1, 3) = "K13" Then
            Name_Plan_cet_vun = ("_ПР_ Канализация_дренаж_V " + Name_File_k)
        End If

        If Mid(Names, 1, 2) = "K2" Then
            Name_Plan_cet_vun = ("_ПР_ Канализация_ливневая_V " + Name_File_k)
        End If

        If Mid(Names, 1, 2) = "B1" Then
            Name_Plan_cet_vun = ("_ПР_ Водопровод_V " + Name_File_k)
        End If
        If Mid(Names, 1, 2) = "B2" Then
            Name_Plan_cet_vun = ("_ПР_ Водопровод_Н_V " + Name_File_k)
        End If

        If Mid(Names, 1, 2) = "G1" Then
            Name_Plan_cet_vun = ("_ПР_ Газопровод_НД_V " + Name_File_k)
        End If
        If Mid(Names, 1, 2) = "G2" Then
            Name_Plan_cet_vun = ("_ПР_ Газопровод_СД_V " + Name_File_k)
        End If
        If Mid(Names, 1, 2) = "G3" Then
            Name_Plan_cet_vun = ("_ПР_ Газопровод_ВД1_V " + Name_File_k)
        End If
        If Mid(Names, 1, 2) = "G4" Then
            Name_Plan_cet_vun = ("_ПР_ Газопровод_ВД2_V " + Name_File_k)
        End If
        If Mid(Names, 1, 1) = "T" Then
            Name_Plan_cet_vun = ("_ПР_ Теплосеть_V " + Name_File_k)
        End If

        If Mid(Names, 1, 1) = "W" Then
            Name_Plan_cet_vun = ("Слаботочная канализация_V " + Name_File_k)
        End If

        Dim item As ZWCAD.ZcadObject
        Dim modelSpace As ZWCAD.ZcadModelSpace = ThisDrawing.ModelSpace
        ' Removes all model-space entities on the code layer, the plan layer and the label layer,
        ' so a rerun redraws from scratch.
        For Each item In modelSpace
            If item.Layer = Name_File_k Then _
                item.Delete()
        Next
        For Each item In modelSpace
            If item.Layer = Name_Plan_cet Then _
                item.Delete()
        Next
        For Each item In modelSpace
            If item.Layer = Name_Plan_cet_vun Then _
                item.Delete()
        Next
        Чистка_PlanCeti()
        ' The plan layer is made current again after the regeneration.
        Sloi_Active(Name_Plan_cet)
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
        Sloi_Active(Name_Plan_cet)

    End Sub

    Public Sub Ric_line_T_Vun()
        Dim pr As Integer, Nu As Integer, sov As Integer
        Dim Lt As Double

        Common.cloi(Name_Plan_cet_vun)

        Color.SetRGB(255, 0, 0)
        ' Pairs each start point with the next later point whose code is at most 2500. pr then
        ' jumps to that point, so labels chain along the qualifying points. If none follows,
        ' nothing is drawn for that start.
        For pr = 1 To Nz - 1
            tw1(0) = KoordX(pr)
            tw1(1) = KoordY(pr)
            For sov = pr + 1 To Nz
                tw2(0) = (KoordX(sov))
                tw2(1) = (KoordY(sov))
                If No(sov) > 2500 Then Continue For
                ' The temporary line always runs from the point with the smaller X to the other
                ' point, which keeps the angle and therefore the text reading left to right.
                If tw1(0) < tw2(0) Then
                    lineObj = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Ygol = lineObj.Angle
                    Lt = lineObj.length
                    If Mid(Names, 1, 1) = "T" Then lineObj.TrueColor = Color
                End If
                ' The label centre is the midpoint moved 14.25 units perpendicular to the segment,
                ' along (-sin, cos) of its angle.
                If tw1(0) < tw2(0) Then tw3(0) = (tw1(0) + tw2(0)) * 0.5 - 14.25 * Math.Sin(Ygol)
                If tw1(0) < tw2(0) Then tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 14.25 * Math.Cos(Ygol)
                If tw1(0) >= tw2(0) Then
                    lineObj = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    If Mid(Names, 1, 1) = "T" Then lineObj.TrueColor = Color
                    Ygol = lineObj.Angle
                    Lt = lineObj.length
                End If
                If tw1(0) >= tw2(0) Then tw3(0) = (tw1(0) + tw2(0)) * 0.5 - 14.25 * Math.Sin(Ygol)
                If tw1(0) >= tw2(0) Then tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 14.25 * Math.Cos(Ygol)

                lineObj.Delete()

                ' The text shows the section number, the DLOK values for the section scaled by
                ' 1000 with "xH", and the length to one decimal.
                Stroka = "     " + Str$(Nse(pr)) + "-" + Str$(Nse(pr)) + " -------- "
                Stroka = Stroka + String.Format("{0:n0}", DLOK(Nse(pr), 2) * 1000) + "xH" + String.Format("{0:n0}", DLOK(Nse(pr), 1) * 1000)
                Stroka = Stroka + "  L=" + String.Format("{0:n1}", Lt)
                ' Each dot in the label is replaced with a comma. For example, "L=12.3" becomes
                ' "L=12,3".
                For Nu = 1 To Len(Stroka)
                    If Mid$(Stroka, Nu, 1) = "." Then Mid$(Stroka, Nu, 1) = ","
                Next
                Dim txtObj As ZcadMText =
                ThisDrawing.ModelSpace.AddMText(
                 tw3,
                 6,
                 Stroka
                )
                ' The text is rotated about its own insertion point, so it stays centred on tw3.
                txtObj.Rotate(
                tw3,
                Ygol
                )
                txtObj.Height = 1.0
                txtObj.AttachmentPoint = ZcAttachmentPoint.zcAttachmentPointMiddleCenter
                txtObj.TrueColor = Color
                txtObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt000

                ' The following Next makes sov the new start point, and Exit For stops the search
                ' after the first match.
                pr = sov - 1
                Exit For
            Next
        Next


    End Sub

End Module
End Namespace
