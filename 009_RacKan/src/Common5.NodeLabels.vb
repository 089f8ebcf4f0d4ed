' Draws plan layout labels for each listed pipe network in the active AutoCAD drawing.
' Cbod_N_PlanCeti reads network names from obekt.pro and calls read12 and Чтение_OGraw for each
' one. It maps the name prefix to a plan layer and a companion layer, sets layer locks through
' Чистка_PlanCeti, makes the plan layer current and calls a line-drawing routine. YzlPlan_Abt and
' YzlPlan_Abt_1 label one node with a number chosen by network prefix and node type code. All of
' them share module-level state such as Names, T2, tw3, Koef_mas and the layer names, so Names
' must be set before the node routines run.
Imports ACAD = Autodesk.AutoCAD.Interop.Common

Partial Module Common5

    Public Sub Cbod_N_PlanCeti()
        Dim FileNum As Object = 1
        ' The current Names setting is kept here and written back after the loop, because each
        ' pass overwrites both the variable and the registry value.
        Dim Names_sav As String = GetSetting("ZaldaTra", "Startup", "Names", "")
        FileOpen(FileNum, Nastr.DirR & "obekt.pro", OpenMode.Input)
        Do While Not EOF(FileNum)
            Names = LineInput(FileNum)
            ' Each name is stored in the registry before the existence check, so a skipped name
            ' still becomes the saved value until the loop ends.
            SaveSetting("ZaldaTra", "Startup", "Names", Names)

            ' Dir returns an empty string when the .fl1 file for this name is absent, which
            ' compares equal to Nothing, so such networks are skipped.
            If Dir(DirR & Names & ".fl1") = Nothing Then GoTo m3
            Call read12()
            Name_Plan_cet = Names
            Чтение_OGraw()
            ' Order matters: the two-character K1 test also matches K12 and K13, so the
            ' three-character tests must follow it to override. For example, K125 first gets the
            ' K1 layer, then the K12 layer. A name matching no prefix keeps Name_Plan_cet equal to
            ' Names.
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


            ' Same prefix mapping for the companion layer, whose names carry a _1 suffix; the
            ' K1/K12/K13 ordering rule applies again.
            If Mid(Names, 1, 2) = "K1" Then Name_Plan_cet_vun = "_ПР_Канализация_бытовая_1"
            If Mid(Names, 1, 3) = "K12" Then Name_Plan_cet_vun = "_ПР_Канализация_ОС_1"
            If Mid(Names, 1, 3) = "K13" Then Name_Plan_cet_vun = "_ПР_ Канализация_дренаж_1"
            If Mid(Names, 1, 2) = "K2" Then Name_Plan_cet_vun = "_ПР_ Канализация_ливневая_1"

            If Mid(Names, 1, 2) = "B1" Then Name_Plan_cet_vun = "_ПР_ Водопровод_1"
            If Mid(Names, 1, 2) = "B2" Then Name_Plan_cet_vun = "_ПР_ Водопровод_Н_1"

            If Mid(Names, 1, 2) = "G1" Then Name_Plan_cet_vun = "_ПР_ Газопровод_НД_1"
            If Mid(Names, 1, 2) = "G2" Then Name_Plan_cet_vun = "_ПР_ Газопровод_СД_1"
            If Mid(Names, 1, 2) = "G3" Then Name_Plan_cet_vun = "_ПР_ Газопровод_ВД1_1"
            If Mid(Names, 1, 2) = "G4" Then Name_Plan_cet_vun = "_ПР_ Газопровод_ВД2_1"
            If Mid(Names, 1, 1) = "T" Then Name_Plan_cet_vun = "_ПР_ Теплосеть_1"

            Call Чистка_PlanCeti()
            Call Sloi_Active(Name_Plan_cet)
            ThisDrawing.Regen(ACAD.AcRegenType.acAllViewports)
            Call Sloi_Active(Name_Plan_cet)
            ' Networks whose name starts with T skip Ric_line_Bkg and use Ric_line_T; all others
            ' use Ric_line_Bkg only.
            If Mid(Names, 1, 1) = "T" Then GoTo m1
            Call Ric_line_Bkg()
m1:
            If Mid(Names, 1, 1) = "T" Then Call Ric_line_T() 'Для теплотрасс
m3:
        Loop
        Names = Names_sav
        SaveSetting("ZaldaTra", "Startup", "Names", Names_sav)
        ' FileNum is 1, so this closes the file opened above.
        FileClose(1)
    End Sub

    ''' <summary>
    ''' The first pass unlocks each layer, then relocks it unless its name is Nastr.Names,
    ''' Name_Plan_cet or Name_Plan_cet_vun. Layers.Item is zero-based, hence i - 1.
    ''' </summary>
    Public Sub Чистка_PlanCeti()
        Dim i As Long
        Kol_L = ThisDrawing.Layers.Count
        For i = 1 To Kol_L
            layerObj = ThisDrawing.Layers.Item(i - 1)
            layerObj.Lock = False
            Stroka = ThisDrawing.Layers.Item(i - 1).Name
            If Stroka = Nastr.Names Then GoTo m1
            If Stroka = Name_Plan_cet Then GoTo m1
            If Stroka = Name_Plan_cet_vun Then GoTo m1
            layerObj.Lock = True
m1:
        Next

        ' The second pass unlocks every layer, including those locked in the first pass.
        For i = 1 To Kol_L
            layerObj = ThisDrawing.Layers.Item(i - 1)
            layerObj.Lock = False
        Next

    End Sub


    ''' <summary>
    ''' Labels go at tw3, one unit up and right of T2 as it stands on entry. T2 is replaced by the
    ''' coordinates of nac1 only at the end, so the caller must set T2 to the point to label
    ''' beforehand.
    ''' </summary>
    Public Sub YzlPlan_Abt(ByVal nac1 As Object)
        Dim tw(2) As Double
        Dim i As Object, k8 As Object
        k8 = 1
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1
        If Mid(Names, 1, 1) <> "B" Then GoTo m8
        ' For B networks, type code 10 gets an УГ- label. A zero number jumps to m1, whose 11 to
        ' 20 test then fails, so nothing is drawn.
        If No(nac1) = 10 Then
            If NOMKOL(nac1) = 0 Then GoTo m1
            Stroka1 = "УГ-" & Str$(NOMKOL(nac1))
            ' The background width scales with label length. Str$ adds a leading space for
            ' positive numbers, so NOMKOL 5 gives "УГ- 5", length 5, dlsi 0.625 and a block
            ' x-scale of 0.625 * Koef_mas.
            dlsi = Len(Stroka1) / 8
            ' When Ris_Te is 1, one "text" block, rotated by Ygol and scaled 0.6 * Koef_mas in y,
            ' is inserted before the text so it lies under the label.
            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
            TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, k8 * Koef_mas)
            TextObj.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt030
            GoTo m8
        End If
m1:
        If No(nac1) >= 11 And No(nac1) <= 20 Then
            If NOMKOL(nac1) = 0 Then GoTo m8
            Stroka1 = Str$(NOMKOL(nac1))
            dlsi = Len(Stroka1) / 8

            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)


            TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, k8 * Koef_mas)
            TextObj.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt030
            ' A circle of radius Koef_mas marks the node at T2.
            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
            Ccir.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt060

            If NOMPG(nac1) < 1 Then GoTo m8
            ' The ПГ- line sits 1.5 units below the number and is drawn only when NOMPG is at
            ' least 1.
            tw3(1) = tw3(1) - 1.5
            Stroka1 = "ПГ-" & Str$(NOMPG(nac1))
            dlsi = Len(Stroka1) / 8
            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
            TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, k8 * Koef_mas)
            TextObj.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt060
        End If
m8:
        ' The K1 test reads only two characters, so K12 and K13 networks are labelled here too.
        ' Any type code from 1 to 20 with a nonzero number gets a bare number and a circle.
        If Mid(Names, 1, 2) <> "K1" Then GoTo m2
        If No(nac1) >= 1 And No(nac1) <= 20 Then
            If NOMKOL(nac1) = 0 Then GoTo m2
            Stroka1 = Str$(NOMKOL(nac1))
            dlsi = Len(Stroka1) / 8

            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)

            TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, k8 * Koef_mas)
            TextObj.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt060
            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
            Ccir.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt060
        End If
m2:
        If Mid(Names, 1, 2) <> "K2" Then GoTo m3
        If No(nac1) >= 1 And No(nac1) <= 20 Then
            If NOMKOL(nac1) = 0 Then GoTo m3
            ' K2 networks prefix the number with ДK-.
            Stroka1 = "ДK-" & Str$(NOMKOL(nac1))
            dlsi = Len(Stroka1) / 8

            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)

            TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, k8 * Koef_mas)
            TextObj.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt060
            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
            Ccir.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt060
        End If
m3:
        tw(0) = KoordX(nac1)
        tw(1) = KoordY(nac1)
        ' T2 now holds the node coordinates, which YzlPlan_NCI and any later code reading T2 will
        ' see.
        T2 = tw
        i = T2
        Call YzlPlan_NCI(nac1)
    End Sub


    ''' <summary>
    ''' Follows the same selection rules as YzlPlan_Abt, but the background block has a fixed
    ''' x-scale of 0.6 * Koef_mas and rotation 0. B and K1 numbers get B- and K- prefixes, and T2 is
    ''' neither updated nor passed on to YzlPlan_NCI.
    ''' </summary>
    Public Sub YzlPlan_Abt_1(ByVal nac1 As Object)
        Dim tw(2) As Double
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1
        If Mid(Names, 1, 1) <> "B" Then GoTo m8
        If No(nac1) = 10 Then
            If NOMKOL(nac1) = 0 Then GoTo m1

            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
            qText = ThisDrawing.ModelSpace.AddText("УГ-" & Str$(NOMKOL(nac1)), tw3, Koef_mas)
            qText.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt030
            GoTo m8
        End If
m1:
        If No(nac1) >= 11 And No(nac1) <= 20 Then
            If NOMKOL(nac1) = 0 Then GoTo m8


            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)

            qText = ThisDrawing.ModelSpace.AddText("B-" & Str$(NOMKOL(nac1)), tw3, Koef_mas)
            qText.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt030
            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
            Ccir.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt060


            If NOMPG(nac1) < 1 Then GoTo m8
            ' As in YzlPlan_Abt, the ПГ- label drops 1.5 units below the first label.
            tw3(1) = tw3(1) - 1.5

            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)

            qText = ThisDrawing.ModelSpace.AddText("ПГ-" & Str$(NOMPG(nac1)), tw3, Koef_mas)
            qText.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt060
        End If
m8:
        If Mid(Names, 1, 2) <> "K1" Then GoTo m2
        If No(nac1) >= 1 And No(nac1) <= 20 Then
            If NOMKOL(nac1) = 0 Then GoTo m2

            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)

            qText = ThisDrawing.ModelSpace.AddText("K-" & Str$(NOMKOL(nac1)), tw3, Koef_mas)

            qText.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt060
            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
            Ccir.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt060
        End If
m2:
        If Mid(Names, 1, 2) <> "K2" Then GoTo m3
        If No(nac1) >= 1 And No(nac1) <= 20 Then
            If NOMKOL(nac1) = 0 Then GoTo m3


            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)

            qText = ThisDrawing.ModelSpace.AddText("ДK-" & Str$(NOMKOL(nac1)), tw3, Koef_mas)
            qText.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt060
            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
            Ccir.Lineweight = ACAD.ACAD_LWEIGHT.acLnWt060
        End If
m3:
    End Sub

End Module
