' Draws plan annotations for utility networks into the drawing's model space. Cbod_N_PlanCeti
' reads network names from obekt.pro one per line and skips names that have no .fl1 file. For each
' remaining name it derives layer names from the name's prefix and calls the heat-network routine
' for "T" names or the general line routine for all others. Names is shared module state: the loop
' rewrites it and its registry setting for each network, then restores both at the end.
' Ric_line_T_Vun captions node-to-node segments, and YzlPlan_Abt writes well and chamber numbers
' beside a node before passing the node to YzlPlan_NCI.
Imports Microsoft.Win32

Partial Module Common5


    ''' <summary>
    ''' Places one rotated caption per segment; each segment runs from a node to the next later node
    ''' whose No is at most 2500.
    ''' </summary>
    Sub Ric_line_T_Vun()

        Cloi(Name_Plan_cet_vun)
        Dim ix1 As Integer
        Dim ix2 As Integer
        Dim PN3 As Double
        Dim mt1 As Object
        ' Example: with Nz=4 and No(2)=3000, node 1 pairs with node 3, and the next segment starts
        ' at node 3.
        For ix1 = 1 To Nz - 1
            tw1(0) = KoordX(ix1)
            tw1(1) = KoordY(ix1)
            For ix2 = ix1 + 1 To Nz
                tw2(0) = KoordX(ix2)
                tw2(1) = KoordY(ix2)
                If No(ix2) > 2500 Then GoTo 51

                ' The temporary line is always built from the smaller X to the larger X, so its
                ' Angle keeps the caption reading left to right.
                If tw1(0) <= tw2(0) Then
                    lineObj = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Ygol = lineObj.Angle
                    PN3 = lineObj.length
                    If Mid(Names, 1, 1) = "T" Then lineObj.Color = Color
                End If
                ' The caption sits 14.25 units along the left normal of the segment's midpoint;
                ' for (0,0)-(10,0) the angle is 0 and tw3 becomes (5, 14.25).
                If tw1(0) <= tw2(0) Then tw3(0) = (tw1(0) + tw2(0)) * 0.5 - 14.25 * Math.Sin(Ygol)
                If tw1(0) <= tw2(0) Then tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 14.25 * Math.Cos(Ygol)
                If tw1(0) > tw2(0) Then
                    lineObj = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
                    If Mid(Names, 1, 1) = "T" Then lineObj.Color = Color
                    Ygol = lineObj.Angle
                    PN3 = lineObj.length
                End If
                If tw1(0) > tw2(0) Then tw3(0) = (tw1(0) + tw2(0)) * 0.5 - 14.25 * Math.Sin(Ygol)
                If tw1(0) > tw2(0) Then tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 14.25 * Math.Cos(Ygol)
                ' The line exists only to supply Ygol and PN3, so it is removed before the caption
                ' is added.
                lineObj.Delete()

                ' Str puts a leading space before positive numbers, and DLOK values are multiplied
                ' by 1000 for display, so 0.5 appears as "500".
                Stroka = "     " + Str(Nse(ix1)) + "-" + Str(Nse(ix1)) + " -------- "
                Stroka = Stroka + String.Format("{0:n0}", DLOK(Nse(ix1), 2) * 1000) + "xH" + String.Format("{0:n0}", DLOK(Nse(ix1), 1) * 1000)
                Stroka = Stroka + "  L=" + String.Format("{0:n1}", PN3)
                mt1 = ThisDrawing.ModelSpace.AddMText(tw3, 6, Stroka)
                mt1.Rotate(tw3, Ygol)
                mt1.Height = 1
                mt1.Color = Color
                mt1.Lineweight = 0
                ' After Next ix1 increments it, ix1 equals ix2, so the node that ends this segment
                ' starts the next one.
                ix1 = ix2 - 1
                Exit For
51:         Next ix2
        Next ix1

    End Sub
    ''' <summary>
    ''' The registry "Names" setting is overwritten for each network and restored to its saved value
    ''' after the loop.
    ''' </summary>
    Sub Cbod_N_PlanCeti()
        FileClose(5)
        Dim Names_sav As String = GetSetting("ZaldaTra", "Startup", "Names", "")

        FileOpen(5, DirR & "obekt.pro", OpenMode.Input)
        While Not EOF(5)

            Names = LineInput(5)
            SaveSetting("ZaldaTra", "Startup", "Names", Names)
            ' Dir$ returns an empty string when no file matches, and VB treats "" = Nothing as
            ' True, so names without a .fl1 file are skipped.
            If Dir$(DirR & Names & ".fl1") = Nothing Then GoTo 11
            read12()
            Name_Plan_cet = Names
            Чтение_OGraw()
            ' Later checks overwrite earlier ones, so "K12" and "K13" override the broader "K1"
            ' match. A name matching no prefix keeps its own name as the layer.
            If Mid(Names, 1, 2) = "K1" Then Name_Plan_cet = "_ПР_Канализация_бытовая"
            If Mid(Names, 1, 3) = "K12" Then Name_Plan_cet = "_ПР_Канализация_ОС"
            If Mid(Names, 1, 3) = "K13" Then Name_Plan_cet = "_ПР_ Канализация_дренаж"
            If Mid(Names, 1, 2) = "K2" Then Name_Plan_cet = "_ПР_ Канализация_ливневая"
            If Mid(Names, 1, 2) = "B1" Then Name_Plan_cet = "_ПР_ Водопровод"
            If Mid(Names, 1, 2) = "B2" Then Name_Plan_cet = "_ПР_ Водопровод_Н"
            If Mid(Names, 1, 2) = "G1" Then Name_Plan_cet = "_ПР_ Газопровод_НД"
            If Mid(Names, 1, 2) = "G2" Then Name_Plan_cet = "_ПР_ Газопровод_СД"
            If Mid(Names, 1, 2) = "G3" Then Name_Plan_cet = "_ПР_ Газопровод_ВД1"
            If Mid(Names, 1, 2) = "G4" Then Name_Plan_cet = "_ПР_ Газопровод_ВД2"
            If Mid(Names, 1, 1) = "T" Then Name_Plan_cet = "_ПР_ Теплосеть"

            ' A name matching no prefix leaves Name_Plan_cet_vun at its value from the previous
            ' network.
            If Mid(Names, 1, 2) = "K1" Then Name_Plan_cet_vun = "_ПР_Канализация_бытовая" & "_1"
            If Mid(Names, 1, 3) = "K12" Then Name_Plan_cet_vun = "_ПР_Канализация_ОС" & "_1"
            If Mid(Names, 1, 3) = "K13" Then Name_Plan_cet_vun = "_ПР_ Канализация_дренаж" & "_1"
            If Mid(Names, 1, 2) = "K2" Then Name_Plan_cet_vun = "_ПР_ Канализация_ливневая" & "_1"
            If Mid(Names, 1, 2) = "B1" Then Name_Plan_cet_vun = "_ПР_ Водопровод" & "_1"
            If Mid(Names, 1, 2) = "B2" Then Name_Plan_cet_vun = "_ПР_ Водопровод_Н" & "_1"
            If Mid(Names, 1, 2) = "G1" Then Name_Plan_cet_vun = "_ПР_ Газопровод_НД" & "_1"
            If Mid(Names, 1, 2) = "G2" Then Name_Plan_cet_vun = "_ПР_ Газопровод_СД" & "_1"
            If Mid(Names, 1, 2) = "G3" Then Name_Plan_cet_vun = "_ПР_ Газопровод_ВД1" & "_1"
            If Mid(Names, 1, 2) = "G4" Then Name_Plan_cet_vun = "_ПР_ Газопровод_ВД2" & "_1"
            If Mid(Names, 1, 1) = "T" Then Name_Plan_cet_vun = "_ПР_ Теплосеть" & "_1"


            Чистка_PlanCeti()
            Sloi_Active(Name_Plan_cet)
            Sloi_Active(Name_Plan_cet)
            ' Names starting with "T" go to the heat-network routine; all other names go to the
            ' general one.
            If Mid(Names, 1, 1) <> "T" Then Ric_line_Bkg()
            If Mid(Names, 1, 1) = "T" Then Ric_line_T()
11:     End While
        Names = Names_sav
        SaveSetting("ZaldaTra", "Startup", "Names", Names_sav)

        FileClose(1)
        FileClose(5)
    End Sub
    ''' <summary>
    ''' Locks every layer except the three current network layers, then unlocks every layer, so all
    ''' layers end up unlocked.
    ''' </summary>
    Sub Чистка_PlanCeti()
        Dim i As Long
        Dim pe1 As Object
        pe1 = 0
        Kol_L = ThisDrawing.Layers.Count
        For i = 1 To Kol_L
            layerObj = ThisDrawing.Layers.Item(i - 1)
            layerObj.Lock = False
            Stroka = ThisDrawing.Layers.Item(i - 1).Name
            If Stroka = Names Then GoTo 10
            If Stroka = Name_Plan_cet Then GoTo 10
            If Stroka = Name_Plan_cet_vun Then GoTo 10
            layerObj.Lock = True
10:     Next i
        For i = 1 To Kol_L
            layerObj = ThisDrawing.Layers.Item(i - 1)
            layerObj.Lock = False
        Next i
    End Sub
    ''' <summary>
    ''' Labels use T2 as it stands on entry. T2 is moved to node nac1 only after the labels are
    ''' drawn.
    ''' </summary>
    Sub YzlPlan_Abt(ByVal nac1)
        Dim rp(2) As Double
        Dim j As Object
        Dim pe1 As Object
        pe1 = 1
        ' Labels are offset by (1,1) from T2 in drawing units, not scaled by Koef_mas.
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1


        If Mid(Names, 1, 1) = "B" Then
            ' For "B" networks, a node with No = 10 gets a "УГ-" label; when its NOMKOL is 0,
            ' control falls through to the 11–20 check, which does not apply to 10.
            If No(nac1) = 10 Then
                If NOMKOL(nac1) = 0 Then GoTo 10
                Stroka1 = "УГ-" + Str(NOMKOL(nac1))
                ' dlsi sets the block's X scale from the label length; for example, "УГ- 5" has 5
                ' characters, giving 0.625.
                dlsi = Len(Stroka1) / 8
                If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, pe1 * Koef_mas)
                TextObj.Lineweight = 30
                GoTo 11
            End If
10:         If No(nac1) >= 11 And No(nac1) <= 20 Then
                If NOMKOL(nac1) = 0 Then GoTo 11
                Stroka1 = Str(NOMKOL(nac1))
                dlsi = Len(Stroka1) / 8
                If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, pe1 * Koef_mas)
                TextObj.Lineweight = 30
                Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                Ccir.Lineweight = 60
                If NOMPG(nac1) < 1 Then GoTo 11
                ' The second label is placed 1.5 units lower, unscaled.
                tw3(1) = tw3(1) - 1.5
                Stroka1 = "ПГ-" + Str(NOMPG(nac1))
                dlsi = Len(Stroka1) / 8
                If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, pe1 * Koef_mas)
                TextObj.Lineweight = 60
            End If
        End If

11:     If Mid(Names, 1, 2) = "K1" Then
            If No(nac1) >= 1 And No(nac1) <= 20 Then
                If NOMKOL(nac1) = 0 Then GoTo 12
                Stroka1 = Str(NOMKOL(nac1))
                dlsi = Len(Stroka1) / 8
                If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, pe1 * Koef_mas)
                TextObj.Lineweight = 60
                Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                Ccir.Lineweight = 60
            End If
        End If
12:     If Mid(Names, 1, 2) = "K2" Then
            If No(nac1) >= 1 And No(nac1) <= 20 Then
                If NOMKOL(nac1) = 0 Then GoTo 13
                Stroka1 = "ДK-" + Str(NOMKOL(nac1))
                dlsi = Len(Stroka1) / 8
                If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, pe1 * Koef_mas)
                TextObj.Lineweight = 60
                Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                Ccir.Lineweight = 60
            End If
        End If
13:     rp(0) = KoordX(nac1)
        rp(1) = KoordY(nac1)
        T2 = rp
        j = T2

        YzlPlan_NCI(nac1)


    End Sub




End Module
