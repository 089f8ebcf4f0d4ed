' Turns a support cross-section table (DataGridView4) and a pipe table (DataGridView5) into a text
' summary file and AutoCAD model-space drawings, and runs the panel used to enter table rows.
' Button3 shows GroupBox1, Button5 checks the left-corner anchor and appends a row to
' DataGridView4, and Button1 hides the panel again. Button9 copies both grids into the shared
' arrays Cto_iz and TRyb. It then writes sorted positions per picket to PriV.sec and draws hatched
' frames, pipes and chained dimensions for pickets 1 to 20. Priv_C carries the anchor computed in
' one Button5 call to the next.
Imports Autodesk.AutoCAD.Interop
Imports Autodesk.AutoCAD.Interop.Common


Partial Public Class frmKanal
    Inherits Form

    ''' <summary>
    ''' Shown by Button22_Click together with ComboBox36 and ComboBox37.
    ''' </summary>
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label47 As System.Windows.Forms.Label

    ''' <summary>
    ''' Works in two passes over the same data: the first writes PriV.sec and the second draws. Each
    ''' pass rebuilds the per-picket arrays from Cto_iz and TRyb, so the grids are read only once,
    ''' at the start.
    ''' </summary>
    Private Sub Button9_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Button9.Click

        'просмотр и создание образа цтсечения
        Dim PatternType As Long

        Dim I, J, KOL As Integer
        Dim isAssociative As Boolean

        Dim hat1 As AcadHatch
        Dim bb() As AcadEntity

        ' Parallel arrays of up to 101 entries per picket: Vys_ot holds a position and OTM_arr
        ' holds its tag, "c" for a frame edge or the diameter text for a pipe. A picket with more
        ' entries raises an error that the active On Error handler takes.
        Dim Vys_ot(100) As Double, OTM_arr(100) As Object
        Dim zam As Double, tmrd As Object


        ' File 1 is closed after the first pass. On the error path, label 199 closes it instead,
        ' so an error in the first pass skips all drawing.
        FileOpen(1, Nastr.DirR & "PriV.sec", OpenMode.Output)
        '   фиксируем гст - сохраняем в масив по порядку расчетные горизонтали приведенного в секционных точках сечения
        '   в массив Vys_ot по порядку загоняем отметки расчетного уровня
        '   в соответствующий элемент массива OTM_arr тип объекта
        '   если в одиком сечении несколько объектов, то каждый объект - отдельный элемент массива
        '   затем весь массив сортируется, и выводится в файл с расширением .sec

        Dim N_Fact_str1, N_Fact_str2, Stroka As Integer
        isAssociative = True ' для штриховки контуров
        Dim obj(3) As AcadEntity

        ' Rows.Count - 1 is used as an inclusive upper bound, so the copy loops visit every row
        ' index from 0.
        N_Fact_str1 = DataGridView4.Rows.Count - 1 ' количество строкопиратий фактических сечений
        N_Fact_str2 = DataGridView5.Rows.Count - 1

        For I = 0 To N_Fact_str1
            For J = 0 To 9
                Cto_iz(I, J) = DataGridView4.Rows(I).Cells(J).Value
            Next J

        Next I
        For I = 0 To N_Fact_str2
            For J = 0 To 7
                TRyb(I, J) = DataGridView5.Rows(I).Cells(J).Value
            Next J

        Next I

        ' Until the drawing pass, any error jumps to 199, which closes the file and zooms without
        ' drawing anything.
        On Error GoTo 199

        ' Only pickets 1 to 20 are processed; rows with any other number in column 0 are ignored.
        For KOL = 1 To 20 ' пикеты из которых состоит опора

            ' Stroka is the index of the last filled entry, so -1 means none and 0 means exactly
            ' one.
            Stroka = -1
            For I = 0 To N_Fact_str1 ' сохраняем сечения опоры для заданного пикета
                If Val(Cto_iz(I, 0)) = KOL Then
                    Stroka = Stroka + 1
                    ' Each frame row adds four positions: cell1 - cell5, cell1, cell1 + cell4 and
                    ' cell1 + cell4 + cell5, which are the outer-left, inner-left, inner-right and
                    ' outer-right edges of the frame drawn later. Example: cell1 500, cell4 300
                    ' and cell5 100 give 400, 500, 800, 900. Massivy.Stroka is restarted for each
                    ' matching row.
                    Vys_ot(Stroka) = Val(Cto_iz(I, 1)) - Val(Cto_iz(I, 5)) : OTM_arr(Stroka) = "c" : Massivy.Stroka = " Б " & Str(Vys_ot(Stroka))
                    Stroka = Stroka + 1
                    Vys_ot(Stroka) = Val(Cto_iz(I, 1)) : OTM_arr(Stroka) = "c" : Massivy.Stroka = Massivy.Stroka & " ЛУ " & Str(Vys_ot(Stroka))
                    Stroka = Stroka + 1
                    Vys_ot(Stroka) = Val(Cto_iz(I, 1)) + Val(Cto_iz(I, 4)) : OTM_arr(Stroka) = "c" : Massivy.Stroka = Massivy.Stroka & " ПУ " & Str(Vys_ot(Stroka))
                    Stroka = Stroka + 1
                    Vys_ot(Stroka) = Val(Cto_iz(I, 1)) + Val(Cto_iz(I, 4)) + Val(Cto_iz(I, 5)) : OTM_arr(Stroka) = "c" : Massivy.Stroka = Massivy.Stroka & " Б " & Str(Vys_ot(Stroka))
                End If
1001:
            Next I

            For I = 0 To N_Fact_str2 ' сохраняем сечения трубопроводов для заданного пикета
                If Val(TRyb(I, 0)) = KOL Then
                    Stroka = Stroka + 1
                    ' Each pipe adds one entry, its position from cell 3, tagged with the diameter
                    ' text from cell 5.
                    Vys_ot(Stroka) = Val(TRyb(I, 3)) : OTM_arr(Stroka) = TRyb(I, 5)
                End If
2002:
            Next I

            ' A picket with a single entry writes nothing.
            If Stroka = 0 Then GoTo 557

            ' Exchange sort, ascending by position, that swaps OTM_arr alongside so each tag stays
            ' with its value. Example: 400, 500, 800, 900 plus a pipe at 650 sort to 400, 500,
            ' 650, 800, 900.
            For I = 0 To Stroka - 1
                For J = I + 1 To Stroka
                    If Vys_ot(I) > Vys_ot(J) Then
                        zam = Vys_ot(I) : Vys_ot(I) = Vys_ot(J) : Vys_ot(J) = zam
                        tmrd = OTM_arr(I) : OTM_arr(I) = OTM_arr(J) : OTM_arr(J) = tmrd
                    End If
                Next J
            Next I

            '  записываем массив в файл
            If Stroka = 0 Then GoTo 557

            ' Record layout: the picket number, then the last index (entries minus one), then one
            ' value line and one tag line per entry. Str puts a leading space before non-negative
            ' numbers.
            PrintLine(1, Str(KOL))
            PrintLine(1, Str(Stroka))

            For I = 0 To Stroka
                PrintLine(1, Str(Vys_ot(I)))
                PrintLine(1, OTM_arr(I))
            Next I
557:    Next KOL
        FileClose(1)

        '1-чертим сечения и записываем пункты секущего листа: отметка, горизонталь, толщина, швелер, уголки
        '2-чертим трубопроводы и надписи где сделано
        '3-указываем высоту, ширину

        For kol = 1 To 20 ' пикеты из которых состоит опора

            Stroka = -1
            ' Each picket gets its own baseline, 2000 units lower per picket number; picket 3, for
            ' example, sits at y = -6000.
            Tw1(0) = 0 : Tw1(1) = -kol * 2000

            ' An error while drawing frames jumps to 99, which skips this picket's remaining
            ' frames but still draws its pipes.
            On Error GoTo 99

            For I = 0 To N_Fact_str1 ' сохраняем сечения опоры для заданного пикета
                If Val(Cto_iz(I, 0)) = kol Then
                    Stroka = Stroka + 1
                    Vys_ot(Stroka) = Val(Cto_iz(I, 1)) - Val(Cto_iz(I, 5)) : OTM_arr(Stroka) = "c" : Massivy.Stroka = " Б " & Str(Vys_ot(Stroka))
                    Stroka = Stroka + 1
                    Vys_ot(Stroka) = Val(Cto_iz(I, 1)) : OTM_arr(Stroka) = "c" : Massivy.Stroka = Massivy.Stroka & " ЛУ " & Str(Vys_ot(Stroka))
                    Stroka = Stroka + 1
                    Vys_ot(Stroka) = Val(Cto_iz(I, 1)) + Val(Cto_iz(I, 4)) : OTM_arr(Stroka) = "c" : Massivy.Stroka = Massivy.Stroka & " ПУ " & Str(Vys_ot(Stroka))
                    Stroka = Stroka + 1
                    Vys_ot(Stroka) = Val(Cto_iz(I, 1)) + Val(Cto_iz(I, 4)) + Val(Cto_iz(I, 5)) : OTM_arr(Stroka) = "c" : Massivy.Stroka = Massivy.Stroka & " Б " & Str(Vys_ot(Stroka))
                End If
1:
            Next I

            For I = 0 To N_Fact_str2 ' сохраняем сечения трубопроводов для заданного пикета
                If Val(TRyb(I, 0)) = kol Then
                    Stroka = Stroka + 1
                    Vys_ot(Stroka) = Val(TRyb(I, 3)) : OTM_arr(Stroka) = TRyb(I, 5)
                End If
2:
            Next I

            ' With one entry there is nothing to dimension, so the frames are skipped as well,
            ' while the pipes are still drawn.
            If Stroka = 0 Then GoTo 99

            For I = 0 To Stroka - 1
                For J = I + 1 To Stroka
                    If Vys_ot(I) > Vys_ot(J) Then
                        zam = Vys_ot(I) : Vys_ot(I) = Vys_ot(J) : Vys_ot(J) = zam
                        tmrd = OTM_arr(I) : OTM_arr(I) = OTM_arr(J) : OTM_arr(J) = tmrd
                    End If
                Next J
            Next I

            '  чертим толщину сечения
            '  вытаскиваем инфу что за обьект
            For I = 0 To N_Fact_str1

                ' Frames with a height or width below 1 are skipped, so no zero-size hatch
                ' boundary is built.
                If Not (Val(Cto_iz(I, 0)) = kol) Then GoTo 299

                If Val(Cto_iz(I, 3)) < 1 Then GoTo 299
                If Val(Cto_iz(I, 4)) < 1 Then GoTo 299 'проверка нет ли нулевых размеров сечения
                    If Val(Cto_iz(I, 4)) * Val(Cto_iz(I, 3)) < 1 Then GoTo 299

                    ' The hatch is created first and only receives its loops after both rectangles
                    ' exist.
                    hat1 = ThisDrawing.ModelSpace.AddHatch(1, "ANSI31", isAssociative)
                    hat1.PatternScale = 25
                    Tw2(0) = Tw1(0) + Val(Cto_iz(I, 1)) : Tw2(1) = Tw1(1)
                    Tw3(0) = Tw2(0) + Val(Cto_iz(I, 4)) : Tw3(1) = Tw2(1)
                    ' Every edge is added twice: the lineLi copy gets the 0.80 mm display weight,
                    ' and the copy stored in obj keeps the default weight and becomes the hatch
                    ' loop.
                    lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)



                    obj(0) = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
                    Tw2(0) = Tw3(0) : Tw2(1) = Tw3(1) + Val(Cto_iz(I, 3))

                lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                obj(1) = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
                    Tw3(0) = Tw2(0) - Val(Cto_iz(I, 4)) : Tw3(1) = Tw2(1)

                lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                obj(2) = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
                    Tw2(0) = Tw3(0) : Tw2(1) = Tw3(1) - Val(Cto_iz(I, 3))

                lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                obj(3) = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)


                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080


                    ' The outer rectangle reaches cell 5 past the inner one on both sides, cell 6
                    ' below the baseline and cell 7 above the inner top. Example: cell1 500, cell3
                    ' 200, cell4 300, cell5 100, cell6 50 and cell7 80 give x 400 to 900 and y -50
                    ' to 280, around an inner x 500 to 800, y 0 to 200.
                    Tw2(0) = Tw1(0) + Val(Cto_iz(I, 1)) - Val(Cto_iz(I, 5))
                    Tw2(1) = Tw2(1) - Val(Cto_iz(I, 6))
                    Tw3(0) = Tw2(0) + 2 * Val(Cto_iz(I, 5)) + Val(Cto_iz(I, 4))
                    Tw3(1) = Tw2(1)

                    ' bb is reallocated for every frame, so each hatch gets its own boundary
                    ' objects.
                    ReDim bb(3)
                    lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                    bb(0) = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080

                    Tw2(0) = Tw3(0)
                    Tw2(1) = Tw3(1) + Val(Cto_iz(I, 3)) + Val(Cto_iz(I, 6)) + Val(Cto_iz(I, 7))
                    lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                    bb(1) = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
                    Tw2(0) = Tw3(0) - 2 * Val(Cto_iz(I, 5)) - Val(Cto_iz(I, 4))
                    Tw3(1) = Tw2(1)

                lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                bb(2) = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080

                    Tw3(0) = Tw2(0)
                    Tw3(1) = Tw2(1) - Val(Cto_iz(I, 3)) - Val(Cto_iz(I, 6)) - Val(Cto_iz(I, 7))

                lineLi = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                bb(3) = ThisDrawing.ModelSpace.AddLine(Tw2, Tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080

                    ' The outer loop, the larger frame, must be appended before the inner loop,
                    ' the rectangle cell 4 wide and cell 3 high, starting at cell 1.
                    hat1.AppendOuterLoop(bb)
                    hat1.AppendInnerLoop(obj)

299:

            Next I
99:
            ' Clears the error state so the On Error statements below take effect after a jump to
            ' 99.
            On Error GoTo -1
            ' чертим трубопроводы

            On Error GoTo 199

            N_Fact_str2 = DataGridView5.Rows.Count

            ' Replaces the 199 handler just set: an error while drawing pipes abandons this
            ' picket's remaining pipes and continues with the dimensions.
            On Error GoTo 3990

            For I = 0 To N_Fact_str2 - 1

                If Not (Val(TRyb(I, 0)) = kol) Then GoTo 399
                ' The pipe centre is cell 3 right of the origin and cell 4 plus the radius above
                ' the baseline, so cell 4 is the gap under the pipe and cell 5 is its diameter.
                Tw2(0) = Tw1(0) + Val(TRyb(I, 3))
                Dim Rad_tr As Double
                Rad_tr = Val(TRyb(I, 5)) / 2
                Tw2(1) = Tw1(1) + Val(TRyb(I, 4)) + Rad_tr
                Cir = ThisDrawing.ModelSpace.AddCircle(Tw2, Rad_tr)
                Cir.Lineweight = ACAD_LWEIGHT.acLnWt040
                ' Two legs at centre x ± R/2 rise from the baseline to the circle, which at that
                ' offset lies R·(1 - cos 30°) ≈ 0.1339·R above the pipe bottom. Example: R 100 and
                ' cell 4 200 give legs at ±50 that end 213.39 above the baseline.
                Tw3(0) = Tw2(0) - Rad_tr * 0.5
                Tw4(0) = Tw3(0)
                Tw3(1) = Tw1(1)
                Tw4(1) = Tw1(1) + Val(TRyb(I, 4)) + Rad_tr * 0.1339
                lineLi = ThisDrawing.ModelSpace.AddLine(Tw3, Tw4)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
                Tw3(0) = Tw2(0) + Rad_tr * 0.5
                Tw4(0) = Tw3(0)
                lineLi = ThisDrawing.ModelSpace.AddLine(Tw3, Tw4)
                Dim arc1 As AcadArc
                ' Arc of radius R + 5 from 4π/3 to 5π/3 radians (240° to 300°), which is the span
                ' between the two legs, just outside the pipe.
                arc1 = ThisDrawing.ModelSpace.AddArc(Tw2, Rad_tr + 5, 4.188790204786387, 5.2359877559829835)
                ' lineLi still refers to the second leg at this point.
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040

                ' Inner circle shrunk by cell 6; the outer circle below is grown by cell 7 and
                ' drawn at the thinnest weight.
                Cir = ThisDrawing.ModelSpace.AddCircle(Tw2, Rad_tr - Val(TRyb(I, 6)))
                Cir.Lineweight = ACAD_LWEIGHT.acLnWt040

                Cir = ThisDrawing.ModelSpace.AddCircle(Tw2, Rad_tr + Val(TRyb(I, 7)))
                Cir.Lineweight = ACAD_LWEIGHT.acLnWt005

                ' Diametric dimension between the two ends of a diameter at 45° (π/4), with leader
                ' length 0.
                Tw3(0) = Tw2(0) - Rad_tr * System.Math.Sin(0.7853981633974475)
                Tw3(1) = Tw2(1) - Rad_tr * System.Math.Cos(0.7853981633974475)
                Tw4(0) = Tw2(0) + Rad_tr * System.Math.Sin(0.7853981633974475)
                Tw4(1) = Tw2(1) + Rad_tr * System.Math.Cos(0.7853981633974475)
                Dim Dim1 As AcadDimDiametric
                Dim1 = ThisDrawing.ModelSpace.AddDimDiametric(Tw3, Tw4, 0)
                Dim1.TextHeight = 40


399:
            Next I
3990:

            ' A dimension chain needs at least two sorted entries.
            If Stroka < 1 Then GoTo 3

            Tw2(1) = Tw1(1)
            Tw3(1) = Tw1(1)

            For I = 0 To Stroka - 1

                Tw2(0) = Tw1(0) + Vys_ot(I)
                Tw3(0) = Tw1(0) + Vys_ot(I + 1)
                Tw4(0) = (Tw2(0) + Tw3(0)) / 2
                Tw4(1) = Tw1(1) - 400
                ' The temporary line only measures the gap and is deleted in both branches.
                ' Positions less than 1 unit apart, such as a pipe placed on a frame edge, get no
                ' dimension.
                lineLi = ThisDrawing.ModelSpace.AddLine(Tw3, Tw2)

                If lineLi.Length < 1 Then lineLi.Delete() : GoTo 306
                lineLi.Delete()

                Dim DimJ As AcadDimAligned
                DimJ = ThisDrawing.ModelSpace.AddDimAligned(Tw2, Tw3, Tw4)
                DimJ.TextHeight = 40
                DimJ.Lineweight = ACAD_LWEIGHT.acLnWt020
                DimJ.Arrowhead1Type = AcDimArrowheadType.acArrowArchTick
                DimJ.Arrowhead2Type = AcDimArrowheadType.acArrowArchTick
306:
            Next I

            ' The overall dimension runs from the smallest to the largest position, 600 below the
            ' baseline so it sits under the chain.
            Tw2(0) = Tw1(0) + Vys_ot(0)
            Tw3(0) = Tw1(0) + Vys_ot(Stroka)
            Tw4(0) = (Tw2(0) + Tw3(0)) / 2
            Tw4(1) = Tw1(1) - 600
            Dim DimJ1 As AcadDimAligned
            DimJ1 = ThisDrawing.ModelSpace.AddDimAligned(Tw2, Tw3, Tw4)
            DimJ1.TextHeight = 40
            DimJ1.Lineweight = ACAD_LWEIGHT.acLnWt020
            DimJ1.Arrowhead1Type = AcDimArrowheadType.acArrowArchTick
            DimJ1.Arrowhead2Type = AcDimArrowheadType.acArrowArchTick
3:
            ' Clears any pending error before the next picket sets its handlers again.
            On Error GoTo -1
        Next kol

199:
        ' Reached at the normal end or from the 199 handler; ZoomAll then fits every drawn picket
        ' into view.
        FileClose(1)

        ThisDrawing.Application.ZoomAll()
    End Sub


    Private Sub Button3_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Button3.Click

        ' Enlarges the form so the entry panel, placed at (25, 100), fits inside it.
        Me.Size = New Size(1050, 760)
        ' добавление сечений
        GroupBox1.Location = New Point(25, 100)
        GroupBox1.Visible = True 'добавление ввода параметров

    End Sub

    Private Sub Button5_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Button5.Click
        ' Moves the panel to y 840, below the 760-high form set by Button3, before it is also
        ' hidden at the end.
        GroupBox1.Location = New Point(25, 840)

        Dim Privvaz As String 'привязка левого угла к какому-то сечению
        Privvaz = "Левый"

        If RadioButton3.Checked = True Then

            Privvaz = "Левый"
            ' With the left anchor, Priv_C becomes position + cell4 + 2·cell5 + 100 from the
            ' values being entered, and is kept for the next row. Example: 500, 300 and 100 give
            ' 1000.
            Priv_C = Val(TextBox1.Text) + Val(ComboBox8.Text) + 2 * Val(ComboBox7.Text) + 100

        End If

        If RadioButton4.Checked = True Then

            Privvaz = "Центр"
            ' Centre and right anchors may not start left of the stored Priv_C: after the example
            ' above, an entered position of 900 is raised to 1000 with a warning. These branches
            ' leave Priv_C unchanged.
            If Priv_C > Val(TextBox1.Text) Then
                TextBox1.Text = Priv_C
                MsgBox(" Ошибка привязки левого угла сечения в расчет принимается правая точка левого сечения + 100 мм")
            End If

        End If

        If RadioButton5.Checked = True Then

            Privvaz = "Правый"
            If Priv_C > Val(TextBox1.Text) Then
                TextBox1.Text = Priv_C
                MsgBox(" Ошибка привязки левого угла сечения в расчет принимается правая точка левого сечения + 100 мм")
            End If

        End If


        ' Tip_prok is indexed by the picket number typed into TextBox8.
        Tip_prok(Val(TextBox8.Text)) = "Канал"

        ' The column order must match what Button9 reads: 1 is the x offset, 3 the frame height, 4
        ' its width, 5 the side margin, 6 the extension below and 7 the extension above.
        n_Str = DataGridView4.Rows.Add 'вставка строки
        DataGridView4.Rows(n_Str).Cells(0).Value = Val(TextBox8.Text) 'пикетаж
        DataGridView4.Rows(n_Str).Cells(1).Value = Val(TextBox1.Text) ' отметка блока пройма
        DataGridView4.Rows(n_Str).Cells(2).Value = Privvaz ' привязка левого угла сечения
        DataGridView4.Rows(n_Str).Cells(3).Value = Val(ComboBox9.Text) ' пр. колонны верх
        DataGridView4.Rows(n_Str).Cells(4).Value = Val(ComboBox8.Text) 'выс. ригеля
        DataGridView4.Rows(n_Str).Cells(5).Value = Val(ComboBox7.Text) ' шир ригеля
        DataGridView4.Rows(n_Str).Cells(6).Value = Val(ComboBox2.Text) ' снизу
        DataGridView4.Rows(n_Str).Cells(7).Value = Val(ComboBox3.Text) ' справа
        DataGridView4.Rows(n_Str).Cells(8).Value = Val(ComboBox4.Text) 'сверху
        DataGridView4.Rows(n_Str).Cells(9).Value = Val(ComboBox1.Text) ' слева

        GroupBox1.Visible = False

    End Sub

    Private Sub Button1_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) _
        Handles Button1.Click

        ' Parks the panel at (925, 840), hides it and shrinks the form to a strip 150 high.
        GroupBox1.Location = New Point(925, 840)
        GroupBox1.Visible = False

        Me.Size = New Size(1050, 150)

    End Sub

    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' Moves the pipe grid down to y 882 before showing the extra labels and combo boxes.
        DataGridView5.Location = New Point(25, 882)
        Label47.Visible = True
        Label48.Visible = True
        ComboBox36.Visible = True
        ComboBox37.Visible = True

    End Sub
End Class
