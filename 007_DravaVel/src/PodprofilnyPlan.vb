''' <summary>
''' Draws parts of a longitudinal profile into the model space of ThisDrawing. The parts are an
''' elevation scale, stretched slope blocks between marker points, pipe captions and surface-cover
''' captions. Positions along the route come from PAB(i)*10, and elevations are drawn at 10 drawing
''' units per metre. Every routine reuses the shared point arrays tw1–tw4 and the shared lineLi/Text
''' objects, so each point is fully re-set before it is used. ШкалаОтметок also leaves Otm_min,
''' Otm_max and Ramka_H in shared state.
''' </summary>
Module PodprofilnyPlan


    Public Sub ШкалаОтметок(ByVal X_so As Double, ByVal Y_so As Double) 'Шкала отметок



        ' The start values are sentinels, so the first elevation compared replaces both of them.
        Otm_min = 9999 : Otm_max = -999

        Dim i As Integer, j As Integer, DV As Object

        DV = 0
        For i = 1 To Nz
            If Otm_max < h(i) Then Otm_max = h(i)
            If Otm_min > h(i) Then Otm_min = h(i)
        Next


        For i = 1 To Nz
            ' The pipe-bottom array is chosen by the first letter of Nastr.Names, and W and B both
            ' read НизТрубыB. A letter matching none of these leaves DV at its previous value,
            ' which is 0 on the first pass.
            If Mid(Nastr.Names, 1, 1) = "W" Then DV = НизТрубыB(i)
            If Mid(Nastr.Names, 1, 1) = "B" Then DV = НизТрубыB(i)
            If Mid(Nastr.Names, 1, 1) = "K" Then DV = НизТрубыK(i)
            If Mid(Nastr.Names, 1, 1) = "G" Then DV = НизТрубыG(i)
            If Mid(Nastr.Names, 1, 1) = "T" Then DV = НизТрубыT(i)

            If Otm_max < DV Then Otm_max = DV
            If Otm_min > DV Then Otm_min = DV
        Next

        ' For example, values from 101.3 to 104.6 give Otm_min 101 and Otm_max Int(106.6) = 106.
        ' This rounding always leaves more than one and at most two metres of headroom above the
        ' highest point.
        Otm_max = Int(Otm_max + 2) : Otm_min = Int(Otm_min)
        ' Ramka_H lies 25 units (2.5 m) above the drawn height of Otm_min.
        Ramka_H = (Otm_min + dkah) * 10 + 25

        'Рисуем шкалу отметок

        tw1(0) = -10 : tw1(1) = (Otm_min + dkah) * 10 - 5 : If tw1(1) < 1 Then tw1(1) = 1
        tw2(0) = tw1(0) : tw2(1) = (Otm_max + dkah) * 10 + 5

        ' The two axis lines at x −10 and x −11.5 extend half a metre past both ends of the
        ' labelled range.
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        lineLi.Lineweight = 20
        tw1(0) = -11.5
        tw2(0) = -11.5
        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw1)
        lineLi.Lineweight = 20


        tw1(0) = -10
        tw2(0) = -10 : tw1(1) = (Otm_min + dkah) * 10 : tw2(1) = tw1(1)
        tw3(0) = tw1(0) - 5 : tw4(0) = tw1(0) + 5
        ' Each whole-metre tick runs from x −15 to −5, and its label starts at x −25. All of these
        ' points share the y value of tw1, which rises 10 units per metre.
        tw2(0) = tw1(0) - 15 : tw3(1) = tw1(1) : tw2(1) = tw1(1) : tw4(1) = tw1(1)
        ' A label that would sit below y = 1 is skipped.
        For j = Otm_min To Otm_max
            If tw2(1) >= 1 Then
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = 15
            Stroka = Str(j) + ".00"

            qText = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2.8)
            End If
            tw1(1) = tw1(1) + 10
            tw3(1) = tw1(1) : tw2(1) = tw1(1) : tw4(1) = tw1(1)

        Next
        tw3(0) = tw1(0) - 1.5 : tw4(0) = tw1(0)
        tw1(1) = (Otm_min + dkah) * 10 - 5
        ' One minor tick is drawn per drawing unit, which is 0.1 m, from x −11.5 to the axis. The
        ' loop counter only sets the count: (Otm_max−Otm_min)*10+11 ticks.
        For j = Otm_min * 10 - 5 To Otm_max * 10 + 5 Step 1 'Штрихи мелкие
            tw3(1) = tw1(1) : tw2(1) = tw1(1) : tw4(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = 15
            tw1(1) = tw1(1) + 1
        Next

        tw3(0) = tw1(0) - 2.5
        tw1(1) = (Otm_min + dkah) * 10 - 5
        ' Major ticks are drawn every 5 units (0.5 m) and are longer, starting at x −12.5.
        For j = Otm_min * 10 - 5 To Otm_max * 10 + 5 Step 5 'Штрихи крупные
            tw3(1) = tw1(1) : tw2(1) = tw1(1) : tw4(1) = tw1(1)
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            lineLi.Lineweight = 15
            tw1(1) = tw1(1) + 5
        Next

    End Sub

    Sub РисованиеОткоса()
        Dim i As Integer, j As Integer

        For i = NaCris To Konris - 1
            ' haim(No_i) is read after each No_k call, so the text tested belongs to the point
            ' just passed to No_k.
            No_k(No(i))
            If Mid$(haim(No_i), 1, 9) <> "Начало от" Then GoTo 11
            For j = i + 1 To Konris

                No_k(No(j))
                If Mid$(haim(No_i), 1, 8) = "Конец от" Then GoTo 10
            Next
11:
            If Mid$(haim(No_i), 1, 8) <> "Конец от" Then GoTo 20

            For j = i + 1 To Konris
                No_k(No(j))
                If Mid$(haim(No_i), 1, 8) = "Конец от" Then GoTo 20
                If Mid$(haim(No_i), 1, 9) = "Начало от" Then GoTo 10

            Next
            GoTo 20
10:

            tw1(0) = PAB(i) * 10 : tw1(1) = 130.5 - Cm_y

            ' The X scale is the distance between the two points in drawing units, so the single
            ' "Otkoc" block is stretched to span from point i to point j.
            NewMBlock = ThisDrawing.ModelSpace.AddMInsertBlock(tw1, "Otkoc", (PAB(j) - PAB(i)) * 10, 1, 1, 0, 1, 1, 1, 1)


20:

        Next
    End Sub

    Sub Подпись_трубы(ByVal X_so As Double, ByVal Y_so As Double)
        Dim i As Integer, MText As Object, j As Integer

        For i = NaCris To Konris - 1

            ' A caption is drawn when the previous segment is shorter than 0.01 or when Nse
            ' changes from the previous point.
            If dl(i - 1) < 0.01 Then GoTo 13 'Не для муфт
            If Nse(i) = Nse(i - 1) Then GoTo 20 ' Это муфта (а не коллектор)

13:
            tw1(1) = Верх_Табл - Y_so
            tw1(0) = PAB(i) * 10 + 2
            tw2(0) = tw1(0) - 2
            tw2(1) = tw1(1) + 5
            tw4(0) = tw2(0)
            tw4(1) = tw2(1) - 15
            lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw4)

            tw1(1) = Верх_Табл - Y_so + 3

            ' Columns 3 to 5 of Pod_pic_tryb become three caption rows, each placed 2.5 units
            ' below the one before it.
            For j = 3 To 5 '1 - это тип трубы
                MText = ThisDrawing.ModelSpace.AddMText(tw1, 60, Pod_pic_tryb(Nse(i), j))

                MText.Height = 2.5
                tw1(1) = tw1(1) - 2.5

            Next


20:
        Next
    End Sub

    Sub Подпись_Футляра(ByVal X_so As Double, ByVal Y_so As Double)
        Dim DlOs As Object, j As Object, i As Object

        For i = NaCris To Konris - 1
            DlOs = 0
            If DLOK(Nse(i), 11) = 0 Then GoTo 99
            For j = i To Konris
                If DLOK(Nse(j), 11) = 0 Then GoTo 99
                DlOs = DlOs + dl(j)
98:
            Next

99:
88:

80:
        Next
    End Sub

    Sub PoldpicPokrut(ByVal Y_so As Double) ' Рисование подписи покрутки
        Dim j As Object

        tw4(0) = 0
        tw3(0) = 0

        tw3(1) = Y_so + 10
        tw4(1) = Y_so
        tw1(0) = 5 : tw1(1) = Y_so + 3
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
        ' An IDOR value of 1 is captioned "Грунт", and any other value is captioned as asphalt.
        If IDOR(njc) <> 1 Then Text = ThisDrawing.ModelSpace.AddText("Acфальт", tw1, 2)
        If IDOR(njc) = 1 Then Text = ThisDrawing.ModelSpace.AddText("Грунт", tw1, 2)

        For j = NaCris + 1 To Konris - 1

            ' A divider and a new caption appear only where IDOR changes between j and j+1, and
            ' the caption describes the stretch that follows.
            If IDOR(j) = IDOR(j + 1) Then GoTo 10

            tw4(0) = PAB(j) * 10
            tw3(0) = PAB(j) * 10
            tw3(1) = Y_so + 10
            tw4(1) = Y_so
            lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
            tw1(0) = PAB(j) * 10 + 5 : tw1(1) = Y_so + 3
            If IDOR(j + 1) <> 1 Then Text = ThisDrawing.ModelSpace.AddText("Acфальт", tw1, 2)
            If IDOR(j + 1) = 1 Then Text = ThisDrawing.ModelSpace.AddText("Грунт", tw1, 2)

10:
        Next
        ' The closing divider marks the end of the route at Konris.
        tw4(0) = PAB(Konris) * 10
        tw3(0) = PAB(Konris) * 10
        tw3(1) = Y_so + 10
        tw4(1) = Y_so
        lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)

    End Sub

End Module
