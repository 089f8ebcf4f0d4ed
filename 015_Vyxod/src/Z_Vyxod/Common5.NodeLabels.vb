' Draws network plans and labels their nodes in the drawing. Cbod_N_PlanCeti reads network names
' from obekt.pro and loads each one that has a .fl1 file. It then picks the plan layer names from
' the name's prefix, sweeps layer locks and activates the plan layer. Node labelling runs on
' shared module state: Names is the current network, T2 is the node point and tw3 is the label
' point derived from it, so Names and T2 must be set before YzlPlan_Abt or YzlPlan_Abt_1 runs.
' YzlPlan_Abt labels at T2 and then moves T2 to node nac1 before calling YzlPlan_NCI, while
' YzlPlan_Abt_1 leaves T2 unchanged.
Imports System.Data.OleDb
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.DatabaseServices
Imports EvnoTec.ZaldeLix.EditorInput
Imports EvnoTec.ZaldeLix.Geometry
Imports EvnoTec.ZaldeLix.GraphicsInterface
Imports EvnoTec.ZaldeLix.Runtime
Imports EvnoTec.GraphicsSystem
Imports System.Math
Imports System.Random
Imports System.Threading
Namespace Z_Vyxod
Partial Module Common5

    Public Sub Cbod_N_PlanCeti()

        ' File number 5 is closed first so the open below does not fail if an earlier run left it
        ' open; closing an unopened number raises no error.
        FileClose(5)
        FileOpen(5, DirR & "obekt.pro", OpenMode.Input)
        Do While Not EOF(5)

            ' Each line of obekt.pro is one network name, and it becomes the current network for
            ' every call in this pass.
            Names = LineInput(5)
            ' Each network name from obekt.pro is saved under ZaldaTra\Startup\Names before read12
            ' and the drawing calls run.
            SaveSetting("ZaldaTra", "Startup", "Names", Names)

            ' Dir$ returns an empty string when no file matches, so only names with a .fl1 file in
            ' DirR are loaded and drawn; other lines are skipped.
            If Dir$(DirR & Names & ".fl1") <> vbNullString Then
                read12()
                ' Name_Plan_cet starts as the raw network name, and a name that matches none of
                ' the prefix tests below keeps it.
                Name_Plan_cet = Names
                Чтение_OGraw()

                If Mid(Names, 1, 2) = "K1" Then
                    Name_Plan_cet = "_ПР_Канализация_бытовая"
                End If
                ' Order matters: names starting "K12" or "K13" also pass the "K1" test above, so
                ' these later tests overwrite it; "K12A" ends as "_ПР_Канализация_ОС", not the K1
                ' layer.
                If Mid(Names, 1, 3) = "K12" Then
                    Name_Plan_cet = "_ПР_Канализация_ОС"
                End If

                If Mid(Names, 1, 3) = "K13" Then
                    Name_Plan_cet = "_ПР_ Канализация_дренаж"
                End If
                If Mid(Names, 1, 2) = "K2" Then
                    Name_Plan_cet = "_ПР_ Канализация_ливневая"
                End If
                If Mid(Names, 1, 2) = "B1" Then
                    Name_Plan_cet = "_ПР_ Водопровод"
                End If
                If Mid(Names, 1, 2) = "B2" Then
                    Name_Plan_cet = "_ПР_ Водопровод_Н"
                End If
                If Mid(Names, 1, 2) = "G1" Then
                    Name_Plan_cet = "_ПР_ Газопровод_НД"
                End If
                If Mid(Names, 1, 2) = "G2" Then
                    Name_Plan_cet = "_ПР_ Газопровод_СД"
                End If
                If Mid(Names, 1, 2) = "G3" Then
                    Name_Plan_cet = "_ПР_ Газопровод_ВД1"
                End If
                If Mid(Names, 1, 2) = "G4" Then
                    Name_Plan_cet = "_ПР_ Газопровод_ВД2"
                End If
                If Mid(Names, 1, 1) = "T" Then
                    Name_Plan_cet = "_ПР_ Теплосеть"
                End If
                ' The companion layer name follows the same prefix rules, but it is not reset, so
                ' for an unmatched prefix Name_Plan_cet_vun keeps the value left by an earlier
                ' network.
                If Mid(Names, 1, 2) = "K1" Then
                    Name_Plan_cet_vun = "_ПР_Канализация_бытовая_1"
                End If
                If Mid(Names, 1, 3) = "K12" Then
                    Name_Plan_cet_vun = "_ПР_Канализация_ОС_1"
                End If
                If Mid(Names, 1, 3) = "K13" Then
                    Name_Plan_cet_vun = "_ПР_ Канализация_дренаж_1"
                End If
                If Mid(Names, 1, 2) = "K2" Then
                    Name_Plan_cet_vun = "_ПР_ Канализация_ливневая_1"
                End If
                If Mid(Names, 1, 2) = "B1" Then
                    Name_Plan_cet_vun = "_ПР_ Водопровод_1"
                End If
                If Mid(Names, 1, 2) = "B2" Then
                    Name_Plan_cet_vun = "_ПР_ Водопровод_Н_1"
                End If
                If Mid(Names, 1, 2) = "G1" Then
                    Name_Plan_cet_vun = "_ПР_ Газопровод_НД_1"
                End If
                If Mid(Names, 1, 2) = "G2" Then
                    Name_Plan_cet_vun = "_ПР_ Газопровод_СД_1"
                End If
                If Mid(Names, 1, 2) = "G3" Then
                    Name_Plan_cet_vun = "_ПР_ Газопровод_ВД1_1"
                End If
                If Mid(Names, 1, 2) = "G4" Then
                    Name_Plan_cet_vun = "_ПР_ Газопровод_ВД2_1"
                End If
                If Mid(Names, 1, 1) = "T" Then
                    Name_Plan_cet_vun = "_ПР_ Теплосеть_1"
                End If

                Чистка_PlanCeti()

                Sloi_Active(Name_Plan_cet)
                ThisDrawing.Regen(ZWCAD.ZcRegenType.zcAllViewports)
                Sloi_Active(Name_Plan_cet)

                ' Only names starting with "T" get the extra Ric_line_T drawing step after the
                ' layer is activated.
                If Mid(Names, 1, 1) = "T" Then
                    Ric_line_T()
                End If

            End If
        Loop
        FileClose(nom)
        FileClose(5)


    End Sub


    Public Sub Чистка_PlanCeti()

        ' Kol_L is read once, and Layers.Item is zero-based, so i - 1 runs from 0 to Kol_L - 1.
        Kol_L = ThisDrawing.Layers.Count
        For i As Long = 1 To Kol_L

            layerObj = ThisDrawing.Layers.Item(i - 1)

            ' Each layer is unlocked, and then locked again unless its name equals Name_Plan_cet,
            ' Names or Name_Plan_cet_vun; those three stay unlocked after this pass.
            layerObj.Lock = False
            Stroka = ThisDrawing.Layers.Item(i - 1).Name

            If Stroka = Name_Plan_cet Then
            Else
                If Stroka = Names Then


                Else
                    If Stroka = Name_Plan_cet_vun Then


                    Else
                        layerObj.Lock = True

                    End If

                End If
            End If

        Next i


        ' This second pass unlocks every layer, so whatever the first pass set, no layer is locked
        ' when the method returns.
        For i As Long = 1 To Kol_L

            layerObj = ThisDrawing.Layers.Item(i - 1)

            layerObj.Lock = False
        Next i

    End Sub

    ''' <summary>
    ''' Labels node nac1 only for networks whose name starts with "B", "K1" or "K2", and other names
    ''' get nothing here. No(nac1) selects the case, and NOMKOL and NOMPG supply the numbers. Labels
    ''' go at tw3, one unit right and up from T2 as it stood on entry.
    ''' </summary>
    Public Sub YzlPlan_Abt(ByVal nac1)

        Dim t1(2) As Double

        ' i21 is fixed at 1, so every text here is Koef_mas high.
        Dim i21 = 1

        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1

        If Mid(Names, 1, 1) = "B" Then


            ' For "B" networks, type 10 gets an "УГ-" label and no circle. Types 11 to 20 get a
            ' bare number, a circle at T2 and, when NOMPG is set, a second line.
            If No(nac1) = 10 Then


                If NOMKOL(nac1) <> 0 Then
                    ' Str puts a leading space before a non-negative number, so NOMKOL 7 gives
                    ' "УГ- 7", 5 characters long, and dlsi = 5 / 8 = 0.625. The "text" block is
                    ' then 0.625 * Koef_mas wide, 0.6 * Koef_mas high and rotated by Ygol.
                    Stroka1 = "УГ-" & Str(NOMKOL(nac1))
                    dlsi = Len(Stroka1) / 8
                    ' The background block is inserted only when Ris_Te = 1, but the text is added
                    ' either way.
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                    TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, (i21 * Koef_mas))
                    TextObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
                End If

            Else
                If No(nac1) >= 11 And No(nac1) <= 20 Then
                    If NOMKOL(nac1) <> 0 Then
                        Stroka1 = Str(NOMKOL(nac1))
                        dlsi = Len(Stroka1) / 8
                        If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                        TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, (i21 * Koef_mas))
                        TextObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
                        ' The circle is centred on T2, the node point itself, with radius
                        ' Koef_mas, while the text sits at the offset point tw3.
                        Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                        Ccir.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060
                        If NOMPG(nac1) >= 1 Then
                            ' The second label drops 1.5 drawing units, a shift not scaled by
                            ' Koef_mas. This changes the shared tw3, which the next call rebuilds
                            ' from T2.
                            tw3(1) = tw3(1) - 1.5
                            Stroka1 = "ПГ-" & Str(NOMPG(nac1))
                            dlsi = Len(Stroka1) / 8
                            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                            TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, (i21 * Koef_mas))
                            TextObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060
                        End If
                    End If
                End If

            End If

        End If
        ' The "K1" test also matches "K12" and "K13" names, so those networks get the same
        ' bare-number label with a circle. Here types 1 to 20 are labelled, not only 11 to 20 as
        ' for "B".
        If Mid(Names, 1, 2) = "K1" Then
            If No(nac1) >= 1 And No(nac1) <= 20 Then
                If NOMKOL(nac1) <> 0 Then
                    Stroka1 = Str(NOMKOL(nac1))
                    dlsi = Len(Stroka1) / 8
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                    TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, (i21 * Koef_mas))
                    TextObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060
                    Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                    Ccir.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060
                End If
            End If
        End If

        If Mid(Names, 1, 2) = "K2" Then
            If No(nac1) >= 1 And No(nac1) <= 20 Then
                If NOMKOL(nac1) <> 0 Then
                    ' Same layout as the K1 case, but the number carries the "ДK-" prefix, so dlsi
                    ' and the block width grow by three characters.
                    Stroka1 = "ДK-" & Str(NOMKOL(nac1))
                    dlsi = Len(Stroka1) / 8
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                    TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, (i21 * Koef_mas))
                    TextObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060

                    Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                    Ccir.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060
                End If
            End If
        End If
        ' After labelling, T2 is moved to node nac1's coordinates before YzlPlan_NCI runs, so the
        ' next call labels relative to this node.
        t1(0) = KoordX(nac1)
        t1(1) = KoordY(nac1)
        T2 = t1
        YzlPlan_NCI(nac1)
    End Sub

    ''' <summary>
    ''' Applies the same node rules as YzlPlan_Abt but with different output. The block has a fixed
    ''' X scale of 0.6 * Koef_mas and rotation 0 instead of a length-based width and Ygol. Labels
    ''' carry "B-" and "K-" prefixes, and T2 is neither updated nor passed on, so the caller must
    ''' set T2 for every node.
    ''' </summary>
    Public Sub YzlPlan_Abt_1(ByVal nac1)

        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1

        If Mid(Names, 1, 1) = "B" Then


            If No(nac1) = 10 Then


                If NOMKOL(nac1) <> 0 Then
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
                    qText = ThisDrawing.ModelSpace.AddText("УГ-" & Str(NOMKOL(nac1)), tw3, (Koef_mas))
                    qText.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030
                End If


            Else
                If No(nac1) >= 11 And No(nac1) <= 20 Then

                    If NOMKOL(nac1) <> 0 Then
                        If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
                        ' For types 11 to 20 on "B" networks the number gets a "B-" prefix here,
                        ' where YzlPlan_Abt writes it bare.
                        qText = ThisDrawing.ModelSpace.AddText("B-" & Str(NOMKOL(nac1)), tw3, (Koef_mas))
                        qText.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt030

                        Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                        Ccir.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060
                        If NOMPG(nac1) >= 1 Then
                            ' As in YzlPlan_Abt, the second line sits 1.5 units lower, and it is
                            ' drawn with lineweight 060 while the first uses 030.
                            tw3(1) = tw3(1) - 1.5

                            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
                            qText = ThisDrawing.ModelSpace.AddText("ПГ-" & Str(NOMPG(nac1)), tw3, (Koef_mas))
                            qText.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060

                        End If
                    End If
                End If


            End If
        End If
        If Mid(Names, 1, 2) = "K1" Then
            If No(nac1) >= 1 And No(nac1) <= 20 Then
                If NOMKOL(nac1) <> 0 Then
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
                    ' Names starting "K12" or "K13" also reach this branch, so their labels read
                    ' "K-" followed by Str's leading space, for example "K- 3".
                    qText = ThisDrawing.ModelSpace.AddText("K-" & Str(NOMKOL(nac1)), tw3, (Koef_mas))
                    qText.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060
                    Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                    Ccir.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060
                End If
            End If
        End If

        If Mid(Names, 1, 2) = "K2" Then
            If No(nac1) >= 1 And No(nac1) <= 20 Then

                If NOMKOL(nac1) <> 0 Then
                    ' K2 labels keep the "ДK-" prefix in both methods, and only the block width
                    ' and rotation differ from YzlPlan_Abt.
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
                    qText = ThisDrawing.ModelSpace.AddText("ДK-" & Str(NOMKOL(nac1)), tw3, (Koef_mas))
                    qText.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060
                    Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                    Ccir.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt060

                End If

            End If
        End If

    End Sub

End Module
End Namespace
