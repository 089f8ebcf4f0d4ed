' Reads network names from obekt.pro one per line, and for each name with a matching .fl1 file
' loads its data, picks drawing layer names from the name's prefix, activates that layer and
' regenerates the view. Names starting with T then get an extra Ric_line_T pass. YzlPlan_Abt and
' YzlPlan_Abt_1 draw a node's label text, an optional background "text" block and a marker circle,
' choosing the label form from the current Names prefix and the node's No, NOMKOL and NOMPG
' values. Both read module state set elsewhere (Names, T2, Koef_mas, Ris_Te, Ygol), so Names must
' be set before they run. Option Compare Text makes these string tests case-insensitive, so "k12"
' matches the "K12" checks.
Option Compare Text
Imports ZWCAD
Partial Module Common5
''' <summary>
''' Layer used for the current network; if no prefix rule matches it stays equal to the raw network
''' name.
''' </summary>
Public Name_Plan_cet$
    ''' <summary>
    ''' Layer name with a _1 suffix, chosen by the same prefix rules; if no rule matches it keeps
    ''' whatever value an earlier network left in it.
    ''' </summary>
    Public Name_Plan_cet_vun$
    Public Kol_L&
    ''' <summary>
    ''' Holds the last label string built by YzlPlan_Abt.
    ''' </summary>
    Public Stroka1$
    ''' <summary>
    ''' For each network name this loads its data through read12 and Чтение_OGraw, sets both layer
    ''' names and makes Name_Plan_cet the active layer.
    ''' </summary>
    Public Sub Cbod_N_PlanCeti()
        Dim nac1%, j&, i&
        Dim tw2() As Double, Kol1&, Number1&, el%, tt$
        Dim Nazn_t As Boolean

        ' File number 5 is closed first, so a handle left open on that number does not make
        ' FileOpen fail.
        FileClose(5)
        FileOpen(5, DirR & "obekt.pro", OpenMode.Input) 'открыть файл на ввод
        While Not EOF(5)
            Names = LineInput(5)
            ' The name is saved to the ZaldaTra/Startup setting before the .fl1 check, so it is
            ' stored even for names that are skipped.
            SaveSetting("ZaldaTra", "Startup", "Names", Names)
            ' Dir$ returns an empty string for a missing file, which compares equal to Nothing, so
            ' networks without a .fl1 file are skipped.
            If Dir$(DirR & Names & ".fl1") = Nothing Then
            Else
                Call read12()
                ' The name itself is the default layer and is replaced only when a prefix below
                ' matches.
                Name_Plan_cet = Names
                Чтение_OGraw()
                ' The checks run in order and later matches overwrite earlier ones, so K12 and K13
                ' must stay after K1: for "K13A" the K1 rule first sets the domestic layer, then
                ' the K13 rule replaces it with the drainage one.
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
                ' Only the first letter is tested, so any name starting with T maps to the heat
                ' network layer.
                If Mid(Names, 1, 1) = "T" Then Name_Plan_cet = "_ПР_ Теплосеть"

                ' Same order and overwrite rule as above, producing the _1 layer names.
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
                Чистка_PlanCeti()
                ' The layer is made active both before and after the viewport regeneration.
                Sloi_Active(Name_Plan_cet)
                ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
                Sloi_Active(Name_Plan_cet)
                ' Only heat networks (T prefix) get Ric_line_T, and it runs after their layer is
                ' active.
                If Mid(Names, 1, 1) = "T" Then Call Ric_line_T()
            End If
        End While
        FileClose(1)
        FileClose(5)
     End Sub
    Sub Чистка_PlanCeti()
        Exit Sub
    End Sub
    ''' <summary>
    ''' Draws the marks for node nac1 relative to T2 as it stands on entry, then moves T2 to the
    ''' node's own coordinates and passes the node to YzlPlan_NCI.
    ''' </summary>
    Sub YzlPlan_Abt(ByVal nac1)

        Dim tw2(2) As Double, mas1, tt
        ' Text height is mas1 * Koef_mas, so with mas1 = 1 it equals Koef_mas.
        mas1 = 1
        ' The label anchor sits one unit right of and one unit above T2.
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1
        ' Water networks: No = 10 gives an "УГ-" label; No from 11 to 20 gives the number and a
        ' circle, plus a second "ПГ-" line when NOMPG is at least 1.
        If Mid(Names, 1, 1) = "B" Then
            If No(nac1) = 10 Then 'ТЕКСТ водопровод
                ' With NOMKOL zero this jumps to label 1 in the Else part, where No = 10 fails the
                ' No < 11 test, so nothing is drawn for the node.
                If NOMKOL(nac1) = 0 Then GoTo 1
                ' Str puts a leading space before positive numbers: NOMKOL 7 gives "УГ- 7", five
                ' characters.
                Stroka1 = "УГ-" & Str(NOMKOL(nac1))
                ' The background block's width follows label length: 5 characters give dlsi 0.625,
                ' so its X scale is 0.625 * Koef_mas.
                dlsi = Len(Stroka1) / 8
                ' The "text" block is inserted only when Ris_Te is 1; the label text is drawn
                ' either way.
                If Ris_Te = 1 Then
                    NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock _
            (tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1) 'блок
                End If
                TextObj = ThisDrawing.ModelSpace.
                  AddText(Stroka1, tw3, mas1 * Koef_mas) 'текст
                TextObj.Lineweight = ZCAD_LWEIGHT.zcLnWt030
            Else
1:              If No(nac1) < 11 Then GoTo 2
                If No(nac1) > 20 Then GoTo 2
                If NOMKOL(nac1) = 0 Then GoTo 2
                Stroka1 = Str(NOMKOL(nac1))
                dlsi = Len(Stroka1) / 8
                If Ris_Te = 1 Then
                    NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock _
            (tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1) 'блок
                End If
                TextObj = ThisDrawing.ModelSpace.
                  AddText(Stroka1, tw3, mas1 * Koef_mas) 'текст
                TextObj.Lineweight = ZCAD_LWEIGHT.zcLnWt030
                ' A circle of radius Koef_mas centred on T2 marks the node.
                Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas) 'окружность
                Ccir.Lineweight = ZCAD_LWEIGHT.zcLnWt060
                If NOMPG(nac1) < 1 Then GoTo 2
                ' The second line is placed 1.5 units below the first.
                tw3(1) = tw3(1) - 1.5
                Stroka1 = "ПГ-" & Str(NOMPG(nac1))
                dlsi = Len(Stroka1) / 8
                If Ris_Te = 1 Then
                    NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock _
            (tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1) 'блок
                End If
                TextObj = ThisDrawing.ModelSpace.
                  AddText(Stroka1, tw3, mas1 * Koef_mas) 'текст
                TextObj.Lineweight = ZCAD_LWEIGHT.zcLnWt060
            End If
        End If
2:
        ' This tests two characters, so K12 and K13 names also take this branch; nodes with No
        ' from 1 to 20 and nonzero NOMKOL get the bare number and a circle.
        If Mid(Names, 1, 2) = "K1" Then
            If No(nac1) < 1 Then GoTo 3
            If No(nac1) > 20 Then GoTo 3
            If NOMKOL(nac1) = 0 Then GoTo 3
            Stroka1 = Str(NOMKOL(nac1))
            dlsi = Len(Stroka1) / 8
            If Ris_Te = 1 Then
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock _
        (tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1) 'блок
            End If
            TextObj = ThisDrawing.ModelSpace.
              AddText(Stroka1, tw3, mas1 * Koef_mas)
            TextObj.Lineweight = ZCAD_LWEIGHT.zcLnWt060

            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
            Ccir.Lineweight = ZCAD_LWEIGHT.zcLnWt060
        End If
3:
        ' Storm drain nodes get a "ДK-" prefixed number under the same range checks.
        If Mid(Names, 1, 2) = "K2" Then
            If No(nac1) < 1 Then GoTo 4
            If No(nac1) > 20 Then GoTo 4
            If NOMKOL(nac1) = 0 Then GoTo 4
            Stroka1 = "ДK-" & Str(NOMKOL(nac1))
            dlsi = Len(Stroka1) / 8
            If Ris_Te = 1 Then
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock _
        (tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1) 'блок
            End If
            TextObj = ThisDrawing.ModelSpace.
              AddText(Stroka1, tw3, mas1 * Koef_mas)
            TextObj.Lineweight = ZCAD_LWEIGHT.zcLnWt060

            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
            Ccir.Lineweight = ZCAD_LWEIGHT.zcLnWt060
        End If
4:
        ' T2 takes the node's coordinates only after all marks are drawn; the Z element of tw2
        ' stays 0.
        tw2(0) = KoordX(nac1)
        tw2(1) = KoordY(nac1)
        T2 = tw2
        tt = T2

        YzlPlan_NCI(nac1)
    End Sub
    ''' <summary>
    ''' Same tests as YzlPlan_Abt but with a fixed 0.6 block scale, zero rotation, text height
    ''' Koef_mas and prefixes "B-", "K-" or "ДK-" on the number. It neither moves T2 nor calls
    ''' YzlPlan_NCI, so the marks go wherever T2 already points.
    ''' </summary>
    Sub YzlPlan_Abt_1(ByVal nac1)

        Dim tw2(2) As Double, mas1%
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1
        If Mid(Names, 1, 1) = "B" Then
            If No(nac1) = 10 Then 'ТЕКСТ водопровод
                ' As in YzlPlan_Abt, No = 10 with NOMKOL zero falls through to the No < 11 test
                ' and draws nothing.
                If NOMKOL(nac1) = 0 Then GoTo 1
                If Ris_Te = 1 Then
                    NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock _
                  (tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1) 'блок
                End If
                qText = ThisDrawing.ModelSpace.
                  AddText("УГ-" & Str(NOMKOL(nac1)), tw3, Koef_mas) 'текст
                qText.Lineweight = ZCAD_LWEIGHT.zcLnWt030
            Else
1:              If No(nac1) < 11 Then GoTo 2
                If No(nac1) > 20 Then GoTo 2
                If NOMKOL(nac1) = 0 Then GoTo 2
                If Ris_Te = 1 Then
                    NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock _
                  (tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1) 'блок
                End If
                qText = ThisDrawing.ModelSpace.
                  AddText("B-" & Str(NOMKOL(nac1)), tw3, Koef_mas) 'текст
                qText.Lineweight = ZCAD_LWEIGHT.zcLnWt030
                Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas) 'окружность
                Ccir.Lineweight = ZCAD_LWEIGHT.zcLnWt060
                If NOMPG(nac1) < 1 Then GoTo 2
                tw3(1) = tw3(1) - 1.5
                If Ris_Te = 1 Then
                    NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock _
                  (tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1) 'блок
                End If
                qText = ThisDrawing.ModelSpace.
                  AddText("ПГ-" & Str(NOMPG(nac1)), tw3, Koef_mas) 'текст
                qText.Lineweight = ZCAD_LWEIGHT.zcLnWt060
            End If
        End If
2:
        ' Same K1 and K2 range tests as in YzlPlan_Abt; K12 and K13 names also match this
        ' two-character check.
        If Mid(Names, 1, 2) = "K1" Then
            If No(nac1) < 1 Then GoTo 3
            If No(nac1) > 20 Then GoTo 3
            If NOMKOL(nac1) = 0 Then GoTo 3
            If Ris_Te = 1 Then
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock _
              (tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1) 'блок
            End If
            qText = ThisDrawing.ModelSpace.
              AddText("K-" & Str(NOMKOL(nac1)), tw3, Koef_mas) 'текст
            qText.Lineweight = ZCAD_LWEIGHT.zcLnWt060
            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas) 'окружность
            Ccir.Lineweight = ZCAD_LWEIGHT.zcLnWt060
        End If
3:
        If Mid(Names, 1, 2) = "K2" Then
            If No(nac1) < 1 Then GoTo 4
            If No(nac1) > 20 Then GoTo 4
            If NOMKOL(nac1) = 0 Then GoTo 4
            If Ris_Te = 1 Then
                NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock _
              (tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1) 'блок
            End If
            qText = ThisDrawing.ModelSpace.
              AddText("ДK-" & Str(NOMKOL(nac1)), tw3, Koef_mas) 'текст
            qText.Lineweight = ZCAD_LWEIGHT.zcLnWt060
            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas) 'окружность
            Ccir.Lineweight = ZCAD_LWEIGHT.zcLnWt060
        End If
4:
    End Sub
End Module
