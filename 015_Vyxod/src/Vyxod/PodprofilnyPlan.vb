' Draws parts of a profile sheet into the active drawing's model space through the AutoCAD COM
' interface: an elevation scale, slope symbol blocks, pipe captions and a road surface strip. A
' station becomes x = PAB*10, and an elevation becomes y = (elevation + dkah)*10. All methods
' share the scratch points tw1–tw4, LineLi and the section range NaCris..Konris, so each sets the
' coordinates it needs before drawing.
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Namespace Vyxod
Module PodprofilnyPlan
    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            Return Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
        End Get
    End Property
    'Перенос программы из ИНЖКАДа. Расчет высотных отметок
    Public Sub ШкалаОтметок(ByVal X_so As Double, ByVal Y_so As Double)
        'Шкала отметок слева от профиля
        Otm_min = 9999
        Otm_max = -999
        Dim i As Integer
        Dim Ots1 As Object = 0
        '
        For i = 1 To Nz
            ' The range covers the ground heights h(1..Nz) and the pipe bottom chosen by the first
            ' letter of Names; W and B both use НизТрубыB.
            If Otm_max < h(i) Then Otm_max = h(i)
            If Otm_min > h(i) Then Otm_min = h(i)
        Next i
        For i = 1 To Nz
            If Mid(Names, 1, 1) = "W" Then Ots1 = НизТрубыB(i)
            If Mid(Names, 1, 1) = "B" Then Ots1 = НизТрубыB(i)
            If Mid(Names, 1, 1) = "K" Then Ots1 = НизТрубыK(i)
            If Mid(Names, 1, 1) = "G" Then Ots1 = НизТрубыG(i)
            If Mid(Names, 1, 1) = "T" Then Ots1 = НизТрубыT(i)
            If Otm_max < Ots1 Then Otm_max = Ots1
            If Otm_min > Ots1 Then Otm_min = Ots1
        Next i
        ' The maximum is raised by at least one metre and the minimum is floored. For example,
        ' 101.3 and 104.6 give 101 and 106; with dkah = -100 the axis runs from y 5 to 65, with
        ' labels at 10..60.
        Otm_max = Int(Otm_max + 2)
        Otm_min = Int(Otm_min)
        Ramka_H = (Otm_min + dkah) * 10 + 25
        tw1(0) = -10
        tw1(1) = (Otm_min + dkah) * 10 - 5
        If tw1(1) < 1 Then tw1(1) = 1
        tw2(0) = tw1(0)
        tw2(1) = (Otm_max + dkah) * 10 + 5
        'Line
        LineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        LineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
        tw1(0) = -11.5
        tw2(0) = -11.5
        'Line
        LineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        LineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
        tw1(0) = -10
        tw2(0) = -10
        tw1(1) = (Otm_min + dkah) * 10
        tw2(1) = tw1(1)
        tw3(0) = tw1(0) - 5
        tw4(0) = tw1(0) + 5
        ' The labels sit at x = -25, with one tick per whole metre spanning x -15..-5 across both
        ' axis lines.
        tw2(0) = tw1(0) - 15
        tw3(1) = tw1(1)
        tw2(1) = tw1(1)
        tw4(1) = tw1(1)
        For i = Otm_min To Otm_max
            ' A label below y = 1 is skipped.
            If tw2(1) >= 1 Then
            'Line
            LineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            LineLi.Lineweight = ACAD_LWEIGHT.acLnWt015
            Stroka = Str(i) + ".00"
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.8)
            End If
            tw1(1) = tw1(1) + 10
            tw3(1) = tw1(1)
            tw2(1) = tw1(1)
            tw4(1) = tw1(1)
        Next i
        ' Ticks 1.5 long mark every unit (0.1 m), then ticks 2.5 long mark every 5 units. The loop
        ' variable only counts steps while tw1(1) carries y; the example above gives 61 and 13
        ' ticks.
        tw3(0) = tw1(0) - 1.5
        tw4(0) = tw1(0)
        tw1(1) = (Otm_min + dkah) * 10 - 5
        For i = Otm_min * 10 - 5 To Otm_max * 10 + 5
            tw3(1) = tw1(1)
            tw2(1) = tw1(1)
            tw4(1) = tw1(1)
            'Line
            LineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            LineLi.Lineweight = ACAD_LWEIGHT.acLnWt015
            tw1(1) = tw1(1) + 1
        Next i
        tw3(0) = tw1(0) - 2.5
        tw1(1) = (Otm_min + dkah) * 10 - 5
        For i = Otm_min * 10 - 5 To Otm_max * 10 + 5 Step 5
            tw3(1) = tw1(1)
            tw2(1) = tw1(1)
            tw4(1) = tw1(1)
            'Line
            LineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            LineLi.Lineweight = ACAD_LWEIGHT.acLnWt015
            tw1(1) = tw1(1) + 5
        Next i
    End Sub
    'Строительство в плане строительство откосов трубы
    Public Sub РисованиеОткоса()
        Dim I1 As Integer
        Dim I2 As Integer
        ' Расстановка условных знаков откоса трубы
        For I1 = NaCris To Konris - 1
            ' After No_k runs for a point, haim(No_i) holds its marker. "Начало от" pairs with the
            ' next "Конец от". "Конец от" pairs with the next "Начало от" unless another "Конец
            ' от" comes first. Other points are skipped.
            No_k(No(I1))
            If Mid(haim(No_i), 1, 9) = "Начало от" Then
                For I2 = I1 + 1 To Konris
                    No_k(No(I2))
                    If Mid(haim(No_i), 1, 8) = "Конец от" Then GoTo 19
                Next I2
            End If
            If Mid(haim(No_i), 1, 8) <> "Конец от" Then GoTo 29
            For I2 = I1 + 1 To Konris
                No_k(No(I2))
                If Mid(haim(No_i), 1, 8) = "Конец от" Then GoTo 29
                If Mid(haim(No_i), 1, 9) = "Начало от" Then GoTo 19
            Next I2
            GoTo 29
19:
            ' The Otkoc block sits at the first station and is stretched in X over the span. For
            ' example, PAB 12 to 15 gives x 120 and X scale 30, placed as one row and one column
            ' with no rotation.
            tw1(0) = PAB(I1) * 10
            tw1(1) = 130.5 - Cm_y
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "Otkoc", (PAB(I2) - PAB(I1)) * 10, _
                                                               1, 1, 0, 1, 1, 1, 1)
29:
        Next I1
    End Sub
    Public Sub Подпись_трубы(ByVal X_so As Double, ByVal Y_so As Double)
        Dim i As Integer
        Dim t As Integer
        'Условные знаки под трубы
        For i = NaCris To Konris - 1
            ' A caption is drawn where Nse changes or the previous section is shorter than 0.01.
            ' Index i-1 is read, so NaCris must be at least 1.
            If dl(i - 1) < 0.01 Then GoTo 70
            If Nse(i) = Nse(i - 1) Then GoTo 60
70:         tw1(1) = Верх_Табл - Y_so
            ' A leader runs from 5 above to 10 below Верх_Табл - Y_so. Beside it, columns 3 to 5
            ' of Pod_pic_tryb are stacked 2.5 apart.
            tw1(0) = PAB(i) * 10 + 2
            tw2(0) = tw1(0) - 2
            tw2(1) = tw1(1) + 5
            tw4(0) = tw2(0)
            tw4(1) = tw2(1) - 15
            LineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw4)
            tw1(1) = Верх_Табл - Y_so + 3
            Dim qText As AcadMText
            For t = 3 To 5
                qText = ThisDrawing.ModelSpace.AddMText(tw1, 60, Pod_pic_tryb(Nse(i), t)) 'Подпись трубы
                qText.Height = 2.5
                tw1(1) = tw1(1) - 2.5
            Next t
60:     Next i
    End Sub
    Public Sub Подпись_Футляра(ByVal X_so As Double, ByVal Y_so As Double)
        Dim i0, i1, i2
        For i1 = NaCris To Konris - 1
            ' i0 sums dl from i1 onward while DLOK(Nse, 11) stays nonzero and restarts for each
            ' i1; nothing is drawn.
            i0 = 0
            If DLOK(Nse(i1), 11) = 0 Then GoTo 30
            For i2 = i1 To Konris
                If DLOK(Nse(i2), 11) = 0 Then GoTo 30
                i0 = i0 + dl(i2)
            Next i2
30:     Next i1
    End Sub
    Public Sub PoldpicPokrut(ByVal Y_so As Double)
        Dim i
        ' The strip is 10 high above Y_so, with each label 5 right and 3 up of its boundary. IDOR
        ' = 1 means "Грунт", and any other value means "Acфальт".
        tw4(0) = 0
        tw3(0) = 0
        tw3(1) = Y_so + 10
        tw4(1) = Y_so
        tw1(0) = 5
        tw1(1) = Y_so + 3
        'Подпись покрытия дороги
        LineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        If IDOR(njc) <> 1 Then Text = ThisDrawing.ModelSpace.AddText("Acфальт", tw1, 2)
        If IDOR(njc) = 1 Then Text = ThisDrawing.ModelSpace.AddText("Грунт", tw1, 2)
        For i = NaCris + 1 To Konris - 1
            ' A boundary is drawn only where IDOR changes and is labelled with the following
            ' surface. For example, IDOR 2,2,1 for sections 3..5 puts one boundary at PAB(4)*10,
            ' labelled Грунт.
            If IDOR(i) = IDOR(i + 1) Then GoTo 230
            tw4(0) = PAB(i) * 10
            tw3(0) = PAB(i) * 10
            tw3(1) = Y_so + 10
            tw4(1) = Y_so
            LineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            tw1(0) = PAB(i) * 10 + 5
            tw1(1) = Y_so + 3
            If IDOR(i + 1) <> 1 Then Text = ThisDrawing.ModelSpace.AddText("Acфальт", tw1, 2)
            If IDOR(i + 1) = 1 Then Text = ThisDrawing.ModelSpace.AddText("Грунт", tw1, 2)
230:    Next i
        tw4(0) = PAB(Konris) * 10
        tw3(0) = PAB(Konris) * 10
        tw3(1) = Y_so + 10
        tw4(1) = Y_so
        LineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
    End Sub
End Module
End Namespace
