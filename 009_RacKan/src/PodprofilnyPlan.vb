' Draws parts of a profile drawing into the active AutoCAD model space through the COM interface:
' an elevation scale, stretched slope blocks, pipe captions and a road-surface row. Each routine
' walks the index range NaCris..Konris, or 1..Nz, over shared arrays. Horizontal positions are PAB
' values times 10. The point arrays tw1 to tw4 are shared scratch buffers, so each routine sets
' every coordinate it reads before each AddLine or AddText call.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.DatabaseServices
Imports Autodesk.AutoCAD.ApplicationServices
Imports Autodesk.AutoCAD.EditorInput
Imports Autodesk.AutoCAD.Geometry

Module PodprofilnyPlan

    Public ReadOnly Property ThisDrawing() As AcadDocument
        Get
            ' Converts the managed active document into its COM AcadDocument, so every drawing
            ' call below goes to whichever drawing is active at that moment.
            Return CType(Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument), AcadDocument)
        End Get
    End Property

    ''' <summary>
    ''' Draws a vertical elevation axis at x = -10 with 10 drawing units per metre, shifted by s.
    ''' For example, B_minProf = 98.3 and Верх_Табл = 50 give s = -98 + 5 = -93, so elevation 100
    ''' sits at y = 70.
    ''' </summary>
    Public Sub ШкалаОтметок(ByVal X_so As Double, ByVal Y_so As Double)
        Dim i As Integer, x As Object = 0, s As Double
        Otm_min = 9999 : Otm_max = -999
        s = -Int(B_minProf) + Верх_Табл * 0.1
        For i = 1 To Nz
            If Otm_max < h(i) Then Otm_max = h(i)
            If Otm_min > h(i) Then Otm_min = h(i)
        Next i
        ' Widens the range with the pipe-bottom value picked by the first letter of Names. If the
        ' letter matches none of the four cases, x keeps the value from the previous index, or 0
        ' on the first pass.
        For i = 1 To Nz
            If Mid(Names, 1, 1) = "B" Then x = НизТрубыB(i)
            If Mid(Names, 1, 1) = "K" Then x = НизТрубыK((i))
            If Mid(Names, 1, 1) = "G" Then x = НизТрубыG((i))
            If Mid(Names, 1, 1) = "T" Then x = НизТрубыT((i))
            If Otm_max < x Then Otm_max = CDbl(x)
            If Otm_min > x Then Otm_min = CDbl(x)
        Next
        ' Rounds the range outward: a maximum of 104.3 becomes 106 and a minimum of 99.7 becomes
        ' 99, so the labels have whole-metre ends and some headroom.
        Otm_max = Int(Otm_max + 2)
        Otm_min = Int(Otm_min)
        Ramka_H = (Otm_min + s) * 10 + 25
        tw1(0) = -10 : tw1(1) = (Otm_min + s) * 10 - 5
        ' Keeps the axis bottom at y = 1 or above.
        If tw1(1) < 1 Then tw1(1) = 1
        tw2(0) = tw1(0) : tw2(1) = (Otm_max + s) * 10 + 5
        'ramka   
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
        tw1(1) = (Otm_min + s) * 10 : tw2(1) = tw1(1)
        ' Major ticks run from x = -15 to -5, and the labels start at x = -25.
        tw3(0) = tw1(0) - 5 : tw4(0) = tw1(0) + 5 : tw2(0) = tw1(0) - 15
        tw3(1) = tw1(1) : tw2(1) = tw1(1) : tw4(1) = tw1(1)
        For i = Otm_min To Otm_max
            ' A label that would fall below y = 1 is skipped.
            If tw2(1) >= 1 Then
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            Stroka = i & ".00"
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.8)
            End If
            tw1(1) = tw1(1) + 10 : tw3(1) = tw1(1) : tw2(1) = tw1(1) : tw4(1) = tw1(1)
        Next
        tw3(0) = tw1(0) - 1.5 : tw4(0) = tw1(0)
        tw1(1) = (Otm_min + s) * 10 - 5
        ' Minor ticks every 0.1 m run from x = -11.5 to -10, covering half a metre beyond each end
        ' of the range.
        For i = Otm_min * 10 - 5 To Otm_max * 10 + 5
            tw3(1) = tw1(1) : tw2(1) = tw1(1) : tw4(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020
            tw1(1) = tw1(1) + 1
        Next
        tw3(0) = tw1(0) - 2.5
        tw1(1) = (Otm_min + s) * 10 - 5
        ' Half-metre ticks run from x = -12.5 to -10 and overlay the minor ticks.
        For i = Otm_min * 10 - 5 To Otm_max * 10 + 5 Step 5
            tw3(1) = tw1(1) : tw2(1) = tw1(1) : tw4(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = ACAD_LWEIGHT.acLnWt020

            tw1(1) = tw1(1) + 5
        Next
L0:
    End Sub

    Public Sub РисованиеОткоса()
        Dim j As Integer, ik As Integer
        ' Pairs each "Начало от" marker with the next "Конец от" marker. Pairs a "Конец от" marker
        ' with a following "Начало от" only if no other "Конец от" comes first. Markers without a
        ' partner draw nothing.
        For j = NaCris To Konris - 1
            If Mid(haim(No(j)), 1, 9) <> "Начало от" Then GoTo L0
            For ik = j + 1 To Konris
                If Mid(haim(No(ik)), 1, 8) = "Конец от" Then GoTo L1
            Next
L0:
            If Mid(haim(No(j)), 1, 8) <> "Конец от" Then GoTo L2
            For ik = j + 1 To Konris
                If Mid(haim(No(ik)), 1, 8) = "Конец от" Then GoTo L2
                If Mid(haim(No(ik)), 1, 9) = "Начало от" Then GoTo L1

            Next
            GoTo L2
L1:
            tw1(0) = PAB(j) * 10 : tw1(1) = 130.5 - Cm_y
            ' Inserts a single Otkoc block at the first marker and scales it along X to the span.
            ' For example, PAB values 12 and 15 give an X scale of 30.
            NewMBlock = CType(ThisDrawing.ModelSpace, IAcadModelSpace).AddMInsertBlock(tw1, "Otkoc", (PAB(ik) - PAB(j)) * 10, 1, 1, 0, 1, 1, 1, 1)
L2:
        Next
    End Sub

    Public Sub Подпись_трубы(ByVal X_so As Double, ByVal Y_so As Double)
        Dim ig As Object = 2, j As Integer, J1 As Object, j2 As Object, sL As Object, i3 As Object = 1, j3 As Object = 0
        Dim I4 As Object, k4 As Integer, NewMText As AcadMText
        For j = NaCris To Konris - 1
            J1 = 0
            ' Captions are drawn only where the pipe section number Nse changes, so each run of
            ' equal sections gets one caption.
            If j = NaCris OrElse Nse(j) <> Nse(j - 1) Then
2:              For j2 = j To Nz
                    J1 = J1 + dl(j2)
                    If Nse(j) <> Nse(j2 + 1) Then Exit For
                Next
201:            I4 = 1 : tw1(1) = Верх_Табл - Y_so : tw1(0) = PAB(j) * 10 + 2
                j3 = 0 : ig = 2 : i3 = 1
                ' From here on, any runtime error jumps to L0 and skips the rest of this section's
                ' caption.
                On Error GoTo L0
                tw2(0) = tw1(0) - 2 : tw2(1) = tw1(1) + 5 : tw4(0) = tw2(0) : tw4(1) = tw2(1) - 15
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw4)
                For k4 = 3 To 5
                    If Pod_pic_tryb(Nse(j), k4) = "" Then GoTo 689
                    NewMText = ThisDrawing.ModelSpace.AddMText(tw1, 70, Pod_pic_tryb(Nse(j), k4))
                    NewMText.Height = 2.5
689:                tw1(1) = tw1(1) - 2.5 * i3
                Next
            End If
L0:
11:     Next
    End Sub

    Public Sub Подпись_Футляра(ByVal X_so As Double, ByVal Y_so As Double)
        Dim s As Double = 0, l As Object, j As Object, l1 As Object 'футляр
        ' For each index whose section has a nonzero DLOK column 11, l sums dl forward until a
        ' section with a zero value is reached.
        For j = NaCris To Konris - 1
            l = 0
            If DLOK(Nse(j), 11) = 0 Then GoTo 100
            For l1 = j To Konris 'начальное расст от тр до стены
                If DLOK(Nse(l1), 11) = 0 Then Exit For
                l = l + dl(l1)
            Next
100:
        Next j
    End Sub

    Public Sub PoldpicPokrut(ByVal Y_so As Double)
        Dim i As Object, i1 As Object
        tw4(0) = 0 : tw3(0) = 0
        tw3(1) = Y_so + 10 : tw4(1) = Y_so 'nacal pokrutka A1
        tw1(0) = 5 : tw1(1) = Y_so + 3
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        ' IDOR value 1 means soil, and any other value means asphalt. The first label is placed 5
        ' units right of the divider at x = 0.
        If IDOR(njc) <> 1 Then Text = ThisDrawing.ModelSpace.AddText("Acфальт", tw1, 2)
        If IDOR(njc) = 1 Then Text = ThisDrawing.ModelSpace.AddText("Грунт", tw1, 2)
        ' Places a 10-unit divider at PAB(i)*10 wherever IDOR changes between i and i+1, and
        ' labels the segment that follows.
        For i = NaCris + 1 To Konris - 1
            If IDOR(i) <> IDOR(i + 1) Then
                tw4(0) = PAB(i) * 10 : tw3(0) = PAB(i) * 10
                tw3(1) = Y_so + 10 : tw4(1) = Y_so 'nacal pokrutka A1
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                tw1(0) = PAB(i) * 10 + 5 : tw1(1) = Y_so + 3
                If IDOR(i + 1) <> 1 Then Text = ThisDrawing.ModelSpace.AddText("Acфальт", tw1, 2)
                If IDOR(i + 1) = 1 Then Text = ThisDrawing.ModelSpace.AddText("Грунт", tw1, 2)
            End If
        Next
        ' Closes the row with a divider at the last index.
        tw4(0) = PAB(Konris) * 10 : tw3(0) = PAB(Konris) * 10
        tw3(1) = Y_so + 10 : tw4(1) = Y_so 'nacal pokrutka A1
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
    End Sub
End Module
