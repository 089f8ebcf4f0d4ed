' Draws parts of a pipeline longitudinal profile into model space of the active ZWCAD drawing: an
' elevation scale with its frame, slope blocks, pipe labels and a strip naming the surface type.
' Stations (PAB) and elevations are multiplied by 10 to get drawing units. The routines share
' module-level point arrays tw1 to tw4 and entity variables, so each routine resets the
' coordinates it needs before drawing. Point loops run over NaCris to Konris, and Option Compare
' Text makes the prefix tests case-insensitive.
Option Compare Text
Imports ZWCAD
Imports EvnoTec.ZaldeLix.Geometry
Imports System.Math

Module PodprofilnyPlan


    ''' <summary>
    ''' Looks up the active document on every access, so entities go to whichever drawing is active
    ''' at call time.
    ''' </summary>
    Public ReadOnly Property ThisDrawing() As ZWCAD.ZcadDocument
        Get
            Return EvnoTec.ZaldeLix.ApplicationServices.Application.DocumentManager.MdiActiveDocument.ZcadDocument
        End Get
    End Property
    Sub ШкалаОтметок(ByVal X_so As Double, ByVal Y_so As Double)
        Dim ii, j As Integer
        Dim V1 As Object
        V1 = 0
        '================       Поиск абс. отметок дна проектной трубы       =========================
        Otm_min = 9999
        Otm_max = -999
        ' Ground elevations h(1..Nz) are scanned from the sentinels 9999 and -999, then the range
        ' is widened with the pipe bottom at the same points.
        For ii = 1 To Nz
            If Otm_max < h(ii) Then Otm_max = h(ii)
            If Otm_min > h(ii) Then Otm_min = h(ii)
        Next ii
        '========================================================================
        For ii = 1 To Nz
            ' The first letter of Nastr.Names picks the pipe-bottom array; W and B both read
            ' НизТрубыB, and with any other letter V1 keeps its previous value.
            If Mid(Nastr.Names, 1, 1) = "W" Then V1 = НизТрубыB(ii)
            If Mid(Nastr.Names, 1, 1) = "B" Then V1 = НизТрубыB(ii)
            If Mid(Nastr.Names, 1, 1) = "K" Then V1 = НизТрубыK(ii)
            If Mid(Nastr.Names, 1, 1) = "G" Then V1 = НизТрубыG(ii)
            If Mid(Nastr.Names, 1, 1) = "T" Then V1 = НизТрубыT(ii)
            If Otm_max < V1 Then Otm_max = V1
            If Otm_min > V1 Then Otm_min = V1
        Next ii
        ' Rounds to whole metres with spare room above: values from 101.3 to 103.7 give Otm_min
        ' 101 and Otm_max Int(105.7) = 105.
        Otm_max = Int(Otm_max + 2)
        Otm_min = Int(Otm_min)
        '=======  Рисование рамки  =====================================
        Ramka_H = (Otm_min + dkah) * 10 + 25
        ' Frame lines at x = -10 and -11.5 extend 5 units past both ends of the range, with the
        ' lower end clamped to y = 1.
        tw1(0) = -10 : tw1(1) = (Otm_min + dkah) * 10 - 5
        If tw1(1) < 1 Then tw1(1) = 1
        tw2(0) = tw1(0) : tw2(1) = (Otm_max + dkah) * 10 + 5
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt020
        tw1(0) = -11.5
        tw2(0) = -11.5
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt020
        '==============================================================
        '======   Рисование шкалы отметок  ===========
        tw1(0) = -10 : tw2(0) = -10
        tw1(1) = (Otm_min + dkah) * 10 : tw2(1) = tw1(1)
        tw3(0) = tw1(0) - 5 : tw4(0) = tw1(0) + 5 : tw2(0) = tw1(0) - 15
        tw3(1) = tw1(1) : tw2(1) = tw1(1) : tw4(1) = tw1(1)
        '-----------------------------------------------------------------------
        For ii = Otm_min To Otm_max
            If tw2(1) >= 1 Then
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt015
            Stroka = Str(ii) + ".00"
            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.8)
            End If
            tw1(1) = tw1(1) + 10
            tw3(1) = tw1(1) : tw2(1) = tw1(1) : tw4(1) = tw1(1)
        Next ii
        tw3(0) = tw1(0) - 1.5
        tw4(0) = tw1(0)
        tw1(1) = (Otm_min + dkah) * 10 - 5
        ' Minor ticks 1.5 long, one per unit (0.1 m), from 5 units below to 5 above the range; 101
        ' to 105 gives j = 1005..1055, so 51 ticks.
        For j = Otm_min * 10 - 5 To Otm_max * 10 + 5
            tw3(1) = tw1(1)
            tw2(1) = tw1(1)
            tw4(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt015
            tw1(1) = tw1(1) + 1
        Next j

        tw3(0) = tw1(0) - 2.5
        tw1(1) = (Otm_min + dkah) * 10 - 5
        ' Ticks 2.5 long every 5 units, one per half metre over the same span.
        For j = Otm_min * 10 - 5 To Otm_max * 10 + 5 Step 5
            tw3(1) = tw1(1)
            tw2(1) = tw1(1)
            tw4(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt015
            tw1(1) = tw1(1) + 5
        Next j
    End Sub
    Sub РисованиеОткоса()
        Dim i, j As Integer
        ' Each point starting with "Начало от" is paired with the next "Конец от". A "Конец от"
        ' point is paired with a later "Начало от" unless another "Конец от" comes first. haim is
        ' read at No_i after each No_k call.
        For i = NaCris To Konris - 1
            No_k(No(i))
            If Mid$(haim(No_i), 1, 9) = "Начало от" Then
                For j = i + 1 To Konris
                    No_k(No(j))
                    If Mid$(haim(No_i), 1, 8) = "Конец от" Then GoTo Otkos
                Next j
            End If
            If Mid$(haim(No_i), 1, 8) <> "Конец от" Then Continue For
            For j = i + 1 To Konris
                No_k(No(j))
                If Mid$(haim(No_i), 1, 8) = "Конец от" Then GoTo SledTochka
                If Mid$(haim(No_i), 1, 9) = "Начало от" Then GoTo Otkos
            Next j
            Continue For
Otkos:
            ' The block starts at station i at height 130.5 - Cm_y and is stretched in X to reach
            ' point j: PAB 12.0 and 15.5 give x = 120 and X scale 35.
            tw1(0) = PAB(i) * 10 : tw1(1) = 130.5 - Cm_y
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "Otkoc", (PAB(j) - PAB(i)) * 10, 1, 1, 0, 1, 1, 1, 1)
SledTochka:
        Next i
    End Sub
    Sub Подпись_трубы(ByVal X_so As Double, ByVal Y_so As Double)
        Dim i, j As Integer
        Dim MText As ZcadMText
        For i = NaCris To Konris - 1
            ' A point is labelled when Nse changes from the previous point, or when the preceding
            ' dl is below 0.01; i - 1 is read, so NaCris must be above the array's lower bound.
            If dl(i - 1) < 0.01 Then
            ElseIf Nse(i) = Nse(i - 1) Then
                Continue For
            End If
            ' A 15-unit leader starts 5 above the table top, and rows 3 to 5 of Pod_pic_tryb for
            ' the section are stacked 2.5 apart, 2 units to its right.
            tw1(1) = Верх_Табл - Y_so
            tw1(0) = PAB(i) * 10 + 2
            tw2(0) = tw1(0) - 2 : tw2(1) = tw1(1) + 5
            tw4(0) = tw2(0) : tw4(1) = tw2(1) - 15
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw4)
            tw1(1) = Верх_Табл - Y_so + 3
            For j = 3 To 5
                MText = ThisDrawing.ModelSpace.AddMText(tw1, 60, Pod_pic_tryb(Nse(i), j))
                MText.Height = 2.5
                tw1(1) = tw1(1) - 2.5
            Next j
        Next i
    End Sub
    Sub Подпись_Футляра(ByVal X_so As Double, ByVal Y_so As Double)
        Dim Dlina, j, i As Object
        For i = NaCris To Konris - 1
            Dlina = 0
            ' For a point whose section has a nonzero DLOK column 11, Dlina sums dl from that
            ' point up to the first point whose section has zero there; dl 2 and 3 give 5.
            If DLOK(Nse(i), 11) = 0 Then Continue For
            For j = i To Konris
                If DLOK(Nse(j), 11) = 0 Then Exit For
                Dlina = Dlina + dl(j)
            Next j
        Next i
    End Sub
    Sub PoldpicPokrut(ByVal Y_so As Double)
        Dim i As Object
        '=======  Вставка подписей покрытия  =====================================
        tw4(0) = 0 : tw3(0) = 0
        tw3(1) = Y_so + 10
        tw4(1) = Y_so
        tw1(0) = 5 : tw1(1) = Y_so + 3
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        ' The first label follows IDOR(njc): 1 gives "Грунт", any other value "Acфальт", placed 5
        ' right and 3 up in the 10-high strip.
        If IDOR(njc) <> 1 Then
            Text = ThisDrawing.ModelSpace.AddText("Acфальт", tw1, 2)
        End If
        If IDOR(njc) = 1 Then
            Text = ThisDrawing.ModelSpace.AddText("Грунт", tw1, 2)
        End If
        For i = NaCris + 1 To Konris - 1
            ' A divider and the new surface's label are added only where IDOR differs between i
            ' and i + 1.
            If IDOR(i) = IDOR(i + 1) Then Continue For
            tw4(0) = PAB(i) * 10
            tw3(0) = PAB(i) * 10
            tw3(1) = Y_so + 10
            tw4(1) = Y_so
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            tw1(0) = PAB(i) * 10 + 5
            tw1(1) = Y_so + 3
            If IDOR(i + 1) <> 1 Then
                Text = ThisDrawing.ModelSpace.AddText("Acфальт", tw1, 2)
            End If
            If IDOR(i + 1) = 1 Then
                Text = ThisDrawing.ModelSpace.AddText("Грунт", tw1, 2)
            End If
        Next i
        ' The strip closes with a divider at the last point's station.
        tw4(0) = PAB(Konris) * 10
        tw3(0) = PAB(Konris) * 10
        tw3(1) = Y_so + 10
        tw4(1) = Y_so
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
    End Sub

End Module
