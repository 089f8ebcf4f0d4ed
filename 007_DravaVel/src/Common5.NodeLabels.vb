' Draws node labels on a plan in NanoCAD model space. The label prefix is chosen from the first
' characters of the Nastr.Names setting and from the node's No value. YzlPlan_Abt_1 puts text near
' the shared point T2 and can add a "text" multi-insert block (when Ris_Te is 1) and a circle
' around T2. GranYzl applies similar No range tests but only sets the flag Dob_y, without drawing.
' YzlPlan_NCI takes the angle Ygol from the node centre T1 to T2, so T2 must be set before these
' calls. Cbod_PlanCeti stores the model space object count before and after Cbod_PlCeti runs.
Imports System.Runtime.InteropServices.Marshal
Imports Acad = NanoCAD.Interop.NanoCAD
Imports OdaX = NanoCAD.Interop.NanoCAD

Partial Module Common5

    Public Sub YzlPlan_Abt_1(nac1)
        Dim Pt1(2) As Double
        ' tw3 is the label insertion point, one unit above and to the right of T2; a following
        ' "ПГ-" label goes 1.5 units lower.
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1
        '------------надписи осей
        If Mid(Nastr.Names, 1, 1) = "B" Then
            ' No 10 gives a "УГ-" label; if NOMKOL is 0 it jumps into the 11 to 20 checks, which
            ' fail for 10, so nothing is drawn.
            If No(nac1) = 10 Then
                If NOMKOL(nac1) = 0 Then GoTo M1
                If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)

                qText = ThisDrawing.ModelSpace.AddText("УГ-" & Str(NOMKOL(nac1)), tw3, Koef_mas)
                qText.Lineweight = 30
            Else
M1:
                If No(nac1) < 11 Then GoTo M2
                If No(nac1) > 20 Then GoTo M2
                If NOMKOL(nac1) = 0 Then GoTo M2
                If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)

                qText = ThisDrawing.ModelSpace.AddText("B-" & Str(NOMKOL(nac1)), tw3, Koef_mas)
                qText.Lineweight = 30

                Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                Ccir.Lineweight = 60

                ' A second "ПГ-" line under the "B-" label is added only when NOMPG is at least 1.
                If NOMPG(nac1) < 1 Then GoTo M2
                tw3(1) = tw3(1) - 1.5
                If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)

                qText = ThisDrawing.ModelSpace.AddText("ПГ-" & Str(NOMPG(nac1)), tw3, Koef_mas)
                qText.Lineweight = 60

            End If
        End If
M2:
        ' "B" tests the first character and "K1"/"K2" test the first two, so at most one of the
        ' three branches can draw.
        If Mid(Nastr.Names, 1, 2) = "K1" Then
            'НАПРАВЛЕНИЕ НУМЕРАЦИИ СЛЕВА НАПРАВО СТОЛБЦЫ 1 2 3 
            If No(nac1) < 1 Then GoTo M3
            If No(nac1) > 20 Then GoTo M3
            If NOMKOL(nac1) = 0 Then GoTo M3
            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)

            qText = ThisDrawing.ModelSpace.AddText("K-" & Str(NOMKOL(nac1)), tw3, Koef_mas)
            qText.Lineweight = 60

            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
            Ccir.Lineweight = 60


        End If
M3:
        ' Unlike in the K1 branch, a failed test here ends the procedure, because no checks
        ' follow.
        If Mid(Nastr.Names, 1, 2) = "K2" Then
            'НАПРАВЛЕНИЕ НУМЕРАЦИИ СЛЕВА НАПРАВО СТОЛБЦЫ 1 2 3 
            If No(nac1) < 1 Then Exit Sub
            If No(nac1) > 20 Then Exit Sub
            If NOMKOL(nac1) = 0 Then Exit Sub
            If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)

            qText = ThisDrawing.ModelSpace.AddText("ДK-" & Str(NOMKOL(nac1)), tw3, Koef_mas)
            qText.Lineweight = 60

            Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
            Ccir.Lineweight = 60

        End If

    End Sub
    Public Sub YzlPlan_NCI(nac1)
        Dim Pt1(2) As Double
        Pt1(0) = KoordXc(nac1)
        Pt1(1) = KoordYc(nac1)
        T1 = Pt1
        Ygol = 0
        ' Points within 0.1 on both axes count as the same point, so Ygol stays 0 and no temporary
        ' line is made.
        If Math.Abs(T1(0) - T2(0)) > 0.1 Then GoTo 1
        If Math.Abs(T1(1) - T2(1)) > 0.1 Then GoTo 1
        GoTo 2
1:
        ' The temporary line exists only to read its Angle from T1 to T2 and is deleted right
        ' after.
        lineObj = ThisDrawing.ModelSpace.AddLine(T1, T2)
        Ygol = lineObj.Angle
        lineObj.Delete()
2:

        Stroka = EckPlan(No(nac1))

        If Stroka = "Nol" Then
        ElseIf Stroka = "" Then
        Else
            On Error GoTo 206
209:
        End If
206:
    End Sub
    Public Sub GranYzl(nac1, ByRef Dob_y)
        Dim Pt1(2) As Double
        ' Dob_y starts at 0 and becomes 1 for No 11 to 20 under "B" or 1 to 20 under "K1"/"K2".
        ' For example, K1 with No 5 gives 1, and B with No 10 gives 0.
        Dob_y = 0
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1
        '------------надписи осей
        If Mid(Nastr.Names, 1, 1) = "B" Then
            If No(nac1) = 10 Then
                Dob_y = 0
            Else
                If No(nac1) < 11 Then GoTo MB1
                If No(nac1) > 20 Then GoTo MB1
                Dob_y = 1
            End If
        End If
MB1:
        If Mid(Nastr.Names, 1, 2) = "K1" Then
            'НАПРАВЛЕНИЕ НУМЕРАЦИИ СЛЕВА НАПРАВО СТОЛБЦЫ 1 2 3 
            If No(nac1) < 1 Then GoTo MK1
            If No(nac1) > 20 Then GoTo MK1
            Dob_y = 1
        End If
MK1:
        If Mid(Nastr.Names, 1, 2) = "K2" Then
            'НАПРАВЛЕНИЕ НУМЕРАЦИИ СЛЕВА НАПРАВО СТОЛБЦЫ 1 2 3 
            If No(nac1) < 1 Then Exit Sub
            If No(nac1) > 20 Then Exit Sub
            Dob_y = 1
        End If
    End Sub
    Public Sub TabText()
        ' Settings and drawing data are loaded first, and then the text layer is made active.
        Nastroyka()
        Чтение_OGraw()
        Sloi_Active("ТЕКСТ")


    End Sub
    ''' <summary>
    ''' пропустить незавершенные процедуры
    ''' </summary>
    Public Sub Clean()

    End Sub

    Public Sub Cbod_PlanCeti()
        Nastroyka()
        Чтение_OGraw()
        'ШАГ 1 ВЫБОРКА ДАННЫХ 
        SbodPlan_SelObj = ThisDrawing.ModelSpace.Count
        Name_plan = "0"
        Cbod_PlCeti()
        SbodPlan_SelObj_End = ThisDrawing.ModelSpace.Count
    End Sub

End Module
