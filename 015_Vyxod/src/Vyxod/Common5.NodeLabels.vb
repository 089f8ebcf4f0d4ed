' Draws node labels on a plan in AutoCAD model space through the COM interop objects. It picks the
' label text, lineweight and an optional ring from the first characters of Nastr.Names and the
' node's code No(nac1). The per-node routines read arrays indexed by nac1 and share module-level
' state: T2 is the anchor point, tw3 the text insertion point, Ygol the block rotation and
' Koef_mas the scale. YzlPlan_Abt draws its labels around the incoming T2, then moves T2 to the
' node coordinates and calls YzlPlan_NCI, which reassigns Ygol from the direction between the
' KoordXc/KoordYc point and T2. GranYzl repeats the same branch tests without drawing, so a caller
' can learn whether a ringed label applies.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Geometry
Imports Autodesk.AutoCAD.EditorInput
Imports System.Math
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT
Imports Autodesk.AutoCAD.Runtime
Imports System

Namespace Vyxod
Partial Module Common5



    ' Слова -текст для вывода на чертеж
    ' УГ №    -      расчетная глубина в начале или конце участка интерполированный по каждому пикету
    ' АГ №    -      расчетная глубина в конце участка интерполированный по каждому пикету
    '
    Sub YzlPlan_Abt(nac1)

        ' Razmer multiplies Koef_mas for the text height, so with 1 the height equals Koef_mas.
        Dim Razmer, T3
        Dim T33(2)

        '******************************************************************
        Razmer = 1
        'Опред. величину смещения слова
        tw3(0) = T2(0) + 1
        ' tw3 is module state shared with the other routines; the offset of one unit on each axis
        ' is not multiplied by Koef_mas.
        tw3(1) = T2(1) + 1

        'ВЫВОД РАССТОЯНИЙ
        ' UGK1, ADK1
        If Mid(Nastr.Names, 1, 1) = "B" Then
            ' Under a "B" setting, code 10 gets a "УГ-" label with no ring; if NOMKOL is 0 the
            ' jump to Met1 draws nothing, because 10 falls outside 11..20.
            If No(nac1) = 10 Then
                If NOMKOL(nac1) = 0 Then GoTo Met1
                Stroka1 = "УГ-" & Str(NOMKOL(nac1))
                ' Str puts a leading space before a positive number, so NOMKOL 5 gives "УГ- 5", a
                ' length of 5 and dlsi 0.625, which widens the background block in proportion to
                ' the label.
                dlsi = Len(Stroka1) / 8
                ' The "text" block is inserted only when Ris_Te is 1, rotated by Ygol as it stood
                ' on entry; YzlPlan_NCI at the end of this sub reassigns Ygol for later calls.
                If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, Razmer * Koef_mas)
                TextObj.Lineweight = acLnWt030

                GoTo Met2
            End If
Met1:

            ' Codes 11 to 20 get the bare number plus a ring of radius Koef_mas centred on T2
            ' rather than on the text point.
            If No(nac1) >= 11 Then
                If No(nac1) <= 20 Then
                    If NOMKOL(nac1) = 0 Then GoTo Met2
                    Stroka1 = Str(NOMKOL(nac1))
                    dlsi = Len(Stroka1) / 8
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                    TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, Razmer * Koef_mas)
                    TextObj.Lineweight = acLnWt030

                    'Обводим Ок
                    Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                    Ccir.Lineweight = acLnWt060

                    ' A "ПГ-" line is added only for NOMPG of 1 or more, 1.5 units below the
                    ' first; tw3 stays lowered after the sub returns.
                    If NOMPG(nac1) < 1 Then GoTo Met2
                    tw3(1) = tw3(1) - 1.5
                    Stroka1 = "ПГ-" & Str(NOMPG(nac1))
                    dlsi = Len(Stroka1) / 8
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                    TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, Razmer * Koef_mas)
                    TextObj.Lineweight = acLnWt060

                End If
            End If
        End If
Met2:

        'ВЫВОД РАССТОЯНИЙ
        'Говорим чтобы не выводил расс. для b-2 К-№ - № клапана
        'K1
        If Mid(Nastr.Names, 1, 2) = "K1" Then
            ' A "K1" setting labels every code from 1 to 20 the same way, with a number and a
            ' ring.
            If No(nac1) >= 1 Then
                If No(nac1) <= 20 Then
                    If NOMKOL(nac1) = 0 Then GoTo Met3
                    Stroka1 = Str(NOMKOL(nac1))
                    dlsi = Len(Stroka1) / 8
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                    TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, Razmer * Koef_mas)
                    TextObj.Lineweight = acLnWt060

                    'Обводим Ок
                    Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                    Ccir.Lineweight = acLnWt060

                End If
            End If
        End If
Met3:

        'K2
        If Mid(Nastr.Names, 1, 2) = "K2" Then
            If No(nac1) >= 1 Then
                If No(nac1) <= 20 Then
                    If NOMKOL(nac1) = 0 Then GoTo Met4
                    ' A "K2" setting uses the same layout as K1 but prefixes the number with
                    ' "ДK-".
                    Stroka1 = "ДK-" & Str(NOMKOL(nac1))
                    dlsi = Len(Stroka1) / 8
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", dlsi * Koef_mas, 0.6 * Koef_mas, 1, Ygol, 1, 1, 1, 1)
                    TextObj = ThisDrawing.ModelSpace.AddText(Stroka1, tw3, Razmer * Koef_mas)
                    TextObj.Lineweight = acLnWt060

                    'Обводим Ок
                    Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                    Ccir.Lineweight = acLnWt060

                End If
            End If
        End If
Met4:

        'K3
        T33(0) = KoordX(nac1)
        ' T2 is replaced only after all labels and rings are drawn, so they are placed around the
        ' incoming T2 while YzlPlan_NCI measures from the node coordinates.
        T33(1) = KoordY(nac1) '+2.5
        T2 = T33
        T3 = T2
        Call YzlPlan_NCI(nac1)

    End Sub
    ''' <summary>
    ''' Same branches as YzlPlan_Abt, but the block is a fixed 0.6·Koef_mas wide with rotation 0,
    ''' text height is Koef_mas, the prefixes are "B-" and "K-", and T2 and Ygol are left unchanged.
    ''' </summary>
    Sub YzlPlan_Abt_1(nac1)

        Dim T3
        Dim T33(2)

        '******************************************************************
        'Опред. величину смещения слова
        tw3(0) = T2(0) + 1
        tw3(1) = T2(1) + 1

        'ВЫВОД РАССТОЯНИЙ
        ' UGK1, ADK1
        If Mid(Nastr.Names, 1, 1) = "B" Then
            If No(nac1) = 10 Then
                If NOMKOL(nac1) = 0 Then GoTo Met1
                If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
                qText = ThisDrawing.ModelSpace.AddText("УГ-" & Str(NOMKOL(nac1)), tw3, Koef_mas)
                qText.Lineweight = acLnWt030
                GoTo Met2
            End If
Met1:

            If No(nac1) >= 11 Then
                If No(nac1) <= 20 Then
                    If NOMKOL(nac1) = 0 Then GoTo Met2
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
                    qText = ThisDrawing.ModelSpace.AddText("B-" & Str(NOMKOL(nac1)), tw3, Koef_mas)
                    qText.Lineweight = acLnWt030
                    'Обводим Ок
                    Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                    Ccir.Lineweight = acLnWt060
                    If NOMPG(nac1) < 1 Then GoTo Met2
                    ' The second line is lowered by a fixed 1.5 units, independent of Koef_mas.
                    tw3(1) = tw3(1) - 1.5
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
                    qText = ThisDrawing.ModelSpace.AddText("ПГ-" & Str(NOMPG(nac1)), tw3, Koef_mas)
                    qText.Lineweight = acLnWt060
                End If
            End If
        End If
Met2:

        'ВЫВОД РАССТОЯНИЙ
        'Говорим чтобы не выводил расс. для b-2 К-№ - № клапана
        'K1
        If Mid(Nastr.Names, 1, 2) = "K1" Then
            If No(nac1) >= 1 Then
                If No(nac1) <= 20 Then
                    If NOMKOL(nac1) = 0 Then GoTo Met3
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
                    qText = ThisDrawing.ModelSpace.AddText("K-" & Str(NOMKOL(nac1)), tw3, Koef_mas)
                    qText.Lineweight = acLnWt060
                    'Обводим Ок
                    Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                    Ccir.Lineweight = acLnWt060
                End If
            End If
        End If
Met3:

        'K2
        If Mid(Nastr.Names, 1, 2) = "K2" Then
            If No(nac1) >= 1 Then
                If No(nac1) <= 20 Then
                    ' In the K2 branch a zero NOMKOL ends the sub at once.
                    If NOMKOL(nac1) = 0 Then Exit Sub
                    If Ris_Te = 1 Then NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw3, "text", 0.6 * Koef_mas, 0.6 * Koef_mas, 1, 0, 1, 1, 1, 1)
                    qText = ThisDrawing.ModelSpace.AddText("ДK-" & Str(NOMKOL(nac1)), tw3, Koef_mas)
                    qText.Lineweight = acLnWt060
                    'Обводим Ок
                    Ccir = ThisDrawing.ModelSpace.AddCircle(T2, Koef_mas)
                    Ccir.Lineweight = acLnWt060
                    Exit Sub
                End If
            End If
        End If

    End Sub
    ''' <summary>
    ''' Computes Ygol from the KoordXc/KoordYc point T1 and the current T2, then looks up the node
    ''' text through EckPlan.
    ''' </summary>
    Sub YzlPlan_NCI(nac1)

        Dim T22(2)

        '******************************************************************
        'Для N>20 Импорт нумерации колодцев 
        T22(0) = KoordXc(nac1)
        T22(1) = KoordYc(nac1)
        T1 = T22
        Ygol = 0
        ' Points count as distinct when X or Y differs by more than 0.1; for example T1 (5, 5) and
        ' T2 (5.05, 5.08) skip to label 2 and leave Ygol at 0.
        If Abs(T1(0) - T2(0)) > 0.1 Then
        Else
            If Abs(T1(1) - T2(1)) > 0.1 Then GoTo 1
            GoTo 2
        End If
1:
        ' A temporary line supplies the direction angle of T1→T2 in radians and is deleted at
        ' once; T1 (0, 0) and T2 (10, 10) give π/4.
        lineObj = ThisDrawing.ModelSpace.AddLine(T1, T2)
        Ygol = lineObj.Angle
        lineObj.Delete()

        '*******************************************************************

2:

        'ВЫВОД ТЕКСТА
        Stroka = EckPlan(No(nac1))

        If Stroka = "Nol" Then
        ElseIf Stroka = "" Then
            GoTo L3
        Else
            On Error GoTo L3
209:
        End If

L3:
206:

    End Sub
    ''' <summary>
    ''' Sets Dob_y to 1 when YzlPlan_Abt would take a ringed-label branch (B with 11..20, K1 or K2
    ''' with 1..20), otherwise 0. NOMKOL and NOMPG are not checked, so 1 can be returned where
    ''' nothing is drawn.
    ''' </summary>
    Sub GranYzl(nac1, ByRef Dob_y)

        Dim T3
        Dim T33(2)

        '******************************************************************
        Dob_y = 0
        'Опред. величину смещения слова
        tw3(0) = T2(0) + 1
        ' tw3 is written here just as in the drawing routines, so calling this sub moves the
        ' shared insertion point.
        tw3(1) = T2(1) + 1

        'ВЫВОД РАССТОЯНИЙ
        ' UGK1, ADK1
        If Mid(Nastr.Names, 1, 1) = "B" Then
            ' Code 10 under "B" keeps Dob_y at 0, because that label has no ring.
            If No(nac1) = 10 Then
                Dob_y = 0
                GoTo Met1
            End If
            If No(nac1) >= 11 Then
                If No(nac1) <= 20 Then
                    Dob_y = 1
                End If
            End If
        End If
Met1:

        'ВЫВОД РАССТОЯНИЙ
        'Говорим чтобы не выводил расс. для b-2 К-№ - № клапана
        'K1
        If Mid(Nastr.Names, 1, 2) = "K1" Then
            If No(nac1) >= 1 Then
                If No(nac1) <= 20 Then
                    Dob_y = 1
                End If
            End If
        End If
        'K2
        If Mid(Nastr.Names, 1, 2) = "K2" Then
            If No(nac1) >= 1 Then
                If No(nac1) <= 20 Then
                    Dob_y = 1
                    Exit Sub
                End If
            End If
        End If

    End Sub
    Sub TabText()

        ' Nastroyka and Чтение_OGraw run before the layer is set, as they do in Cbod_PlanCeti.
        Nastroyka()
        Чтение_OGraw()
        Sloi_Active("ТЕКСТ")

    End Sub
    Sub Clean()




    End Sub
    Sub Cbod_PlanCeti()

        Nastroyka()
        Чтение_OGraw()
        ' The model-space count is recorded before Cbod_PlCeti runs and again after it, so the two
        ' values bracket the objects it adds.
        SbodPlan_SelObj = ThisDrawing.ModelSpace.Count
        ' Name_plan is set to "0" before the call, and Cbod_PlCeti reads the shared value as it
        ' stands.
        Name_plan = "0"
        Call Cbod_PlCeti()
        SbodPlan_SelObj_End = ThisDrawing.ModelSpace.Count

    End Sub
End Module
End Namespace
