' Draws channel cross-sections into the CAD model space from two text tables in Nastr.DirR.
' Нарисовать_сечения first loads Kanal.sec into Cto_iz and then Kanal.tryb into TRyb, using file
' number 1 for each in turn. It then draws positions 1 to 20, each with hatched rectangles and
' their openings, circular holes with diametric dimensions, and horizontal chain dimensions. Every
' drawing step reuses the shared Massivy points tw1 to tw4, so each step overwrites the
' coordinates the previous one left. ddd rotates and scales an offset about tw0 into tw5.
Imports System.Math

Imports System.Security.Cryptography


Partial Module Common5

	''' <summary>
	''' Rows read from Kanal.sec, indexed (record, column). Column 0 holds the position number that
	''' places a row in one of the 20 sections. The array is not dimensioned here, so it must be
	''' allocated before the routine runs.
	''' </summary>
	Public Cto_iz As Object(,)
	''' <summary>
	''' Rows read from Kanal.tryb, indexed (record, column). Column 0 is the position, column 3 the
	''' hole's x offset, column 4 its height above the baseline and column 5 its diameter.
	''' </summary>
	Public TRyb As Object(,)

    '@ ============ Нарисовать_сечения
    Public Sub Нарисовать_сечения(ByVal Nom_Zad_s As Integer, ByVal angel_s As Double)
        Dim ost As Object
        Dim Nom_ost As Integer, Nom_Sech As Integer, m As Integer, patternType As Long
        Dim isAssociative As Boolean = True

        ' Holds the x offsets collected for one position, four for each Cto_iz row and one for
        ' each TRyb row; al_ltol holds a label for each entry.
        Dim an_tol(0 To 100) As Double
        Dim al_ltol(0 To 100) As Object
        Dim ix As Integer, iy As Integer, Nom_An_Tol As Integer

        Dim patternName As String
        Dim oHatch As Object
        Dim aLines(3) As Object

        Dim vx As Object, ax As Double

        Dim aLine() As Object

        Dim oDim As Object
        Dim dx_r As Double

        ' Opening PriV.sec for output and closing it at once leaves an empty file.
        FileOpen(1, Nastr.DirR & "PriV.sec", OpenMode.Output)
        FileClose(1)

        'Чтение списка К толщеline
        If Dir(Nastr.DirR & "Kanal.sec") = "" Then GoTo 1
        ' Any read failure, including reaching the end of the file inside a record, jumps to L0,
        ' where the file is closed and the row count is taken.
        On Error GoTo L0
        FileOpen(1, Nastr.DirR & "Kanal.sec", OpenMode.Input)
        ' The first line gives the highest column index. That many header lines plus one are
        ' skipped, and then one more line, before the data starts.
        n_Ctol = LineInput(1)
        For ix = 0 To n_Ctol
            Stroka = LineInput(1)
        Next
        Stroka = LineInput(1)

        On Error GoTo L0
        ost = 0
        Do Until EOF(1)
            For ix = 0 To n_Ctol
                Cto_iz(ost, ix) = LineInput(1)
            Next
            ' Columns 1, 4 and 5 are divided by the cosine of the cut angle to stretch them onto
            ' the slanted section; with angel_s = 0.5 rad (cos ≈ 0.8776), 100 becomes about
            ' 113.95.
            Cto_iz(ost, 1) = Cto_iz(ost, 1) / Cos(angel_s)
            Cto_iz(ost, 4) = Cto_iz(ost, 4) / Cos(angel_s)
            Cto_iz(ost, 5) = Cto_iz(ost, 5) / Cos(angel_s)


            ost = ost + 1
199:
        Loop
L0:
1:
        FileClose(1)
        Nom_ost = ost

        'Чтение сечений

        On Error GoTo L5
        ost = 0
        If Dir(Nastr.DirR & "Kanal.tryb") = "" Then GoTo L5
        FileOpen(1, Nastr.DirR & "Kanal.tryb", OpenMode.Input)

        Nom_Sech = LineInput(1)

        For ix = 0 To Nom_Sech
            Stroka = LineInput(1)
        Next
        Stroka = LineInput(1)

        ost = 0
        Do Until EOF(1)
            For ix = 0 To Nom_Sech
                TRyb(ost, ix) = LineInput(1)
            Next
            ' Each record carries one extra line, which replaces column 3, and then a separator
            ' line.
            TRyb(ost, 3) = LineInput(1)
            ost = ost + 1
            Stroka = LineInput(1)
L2:
299:
        Loop

L5:
999:
        FileClose(1)
        Nom_Sech = ost

        On Error GoTo L8
        ' Each position m gets its own baseline origin tw1 at (0, -2000*m), so position 3 sits at
        ' y = -6000.
        For m = 1 To 20
            ' Starting at -1 lets each point pre-increment the index, so Nom_An_Tol ends as the
            ' index of the last point, not the count.
            Nom_An_Tol = -1
            Massivy.tw1(0) = 0
            Massivy.tw1(1) = (-m) * 2000
            On Error GoTo L7
            For ix = 0 To Nom_ost
                If Val(Cto_iz(ix, 0)) <> m Then GoTo 8181
                Nom_An_Tol = Nom_An_Tol + 1
                ' Each matching Cto_iz row adds four x values: col1 - col5, col1, col1 + col4, and
                ' col1 + col4 + col5. With col1 = 100, col4 = 60 and col5 = 20 these are 80, 100,
                ' 160 and 180.
                an_tol(Nom_An_Tol) = Val(Cto_iz(ix, 1)) - Val(Cto_iz(ix, 5))
                al_ltol(Nom_An_Tol) = "c"
                Stroka = " Б " & Str(an_tol(Nom_An_Tol))

                Nom_An_Tol = Nom_An_Tol + 1
                an_tol(Nom_An_Tol) = Val(Cto_iz(ix, 1))
                al_ltol(Nom_An_Tol) = "c"
                Stroka = Stroka & " ЛУ " & Str(an_tol(Nom_An_Tol))

                Nom_An_Tol = Nom_An_Tol + 1
                an_tol(Nom_An_Tol) = Val(Cto_iz(ix, 1)) + Val(Cto_iz(ix, 4))
                al_ltol(Nom_An_Tol) = "c"
                Stroka = Stroka & " ПУ " & Str(an_tol(Nom_An_Tol))

                Nom_An_Tol = Nom_An_Tol + 1
                an_tol(Nom_An_Tol) = Val(Cto_iz(ix, 1)) + Val(Cto_iz(ix, 4)) + Val(Cto_iz(ix, 5))
                al_ltol(Nom_An_Tol) = "c"
                Stroka = Stroka & " Б " & Str(an_tol(Nom_An_Tol))

8181:
            Next

            For ix = 0 To Nom_Sech
                If Val(TRyb(ix, 0)) <> m Then GoTo 2
                Nom_An_Tol = Nom_An_Tol + 1
                an_tol(Nom_An_Tol) = Val(TRyb(ix, 3))
                al_ltol(Nom_An_Tol) = TRyb(ix, 5)
2:
            Next

            ' Exactly one collected point needs no sorting or hatching, so it goes straight to the
            ' hole drawing for this position.
            If Nom_An_Tol = 0 Then GoTo L7

            ' Сортировка по возрастанию
            For ix = 0 To Nom_An_Tol - 1
                For iy = ix + 1 To Nom_An_Tol
                    ' Exchange sort that swaps each label along with its value so the pairs stay
                    ' aligned; 160, 80, 100 becomes 80, 100, 160.
                    If an_tol(ix) <= an_tol(iy) Then GoTo l3
                    ax = an_tol(ix)
                    an_tol(ix) = an_tol(iy)
                    an_tol(iy) = ax

                    vx = al_ltol(ix)
                    al_ltol(ix) = al_ltol(iy)
                    al_ltol(iy) = vx
l3:
                Next
            Next

            patternName = "ANSI31"
            patternType = 1

            ' штриховка - ответная клетка
            For ix = 0 To Nom_ost
                If Val(Cto_iz(ix, 0)) <> m Then GoTo 8299
                ' Rows whose height (col3) or width (col4) is below 1 get no hatch.
                If Val(Cto_iz(ix, 3)) < 1 Then GoTo L6
                If Val(Cto_iz(ix, 4)) < 1 Then GoTo L6
                If Val(Cto_iz(ix, 4)) * Val(Cto_iz(ix, 3)) < 1 Then GoTo L2


                oHatch = ThisDrawing.ModelSpace.AddHatch(patternType, patternName, isAssociative)
                oHatch.PatternScale = 25

                ' The outer loop runs from (tw1.x + col1, baseline) right by col4, up by col3,
                ' left by col4 and back down, so tw2 ends on the baseline again.
                Massivy.tw2(0) = Massivy.tw1(0) + Val(Cto_iz(ix, 1))
                Massivy.tw2(1) = Massivy.tw1(1)

                Massivy.tw3(0) = Massivy.tw2(0) + Val(Cto_iz(ix, 4))
                Massivy.tw3(1) = Massivy.tw2(1)

                ' Each edge is added twice: once as a visible line of weight 80, and once into
                ' aLines for the hatch boundary.
                Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                aLines(0) = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                Massivy.lineLi.Lineweight = 80

                Massivy.tw2(0) = Massivy.tw3(0)
                Massivy.tw2(1) = Massivy.tw3(1) + Val(Cto_iz(ix, 3))
                Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                aLines(1) = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                Massivy.lineLi.Lineweight = 80

                Massivy.tw3(0) = Massivy.tw2(0) - Val(Cto_iz(ix, 4))
                Massivy.tw3(1) = Massivy.tw2(1)
                Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                aLines(2) = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                Massivy.lineLi.Lineweight = 80

                Massivy.tw2(0) = Massivy.tw3(0)
                Massivy.tw2(1) = Massivy.tw3(1) - Val(Cto_iz(ix, 3))
                Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                aLines(3) = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)

                oHatch.AppendOuterLoop(aLines)
                Massivy.lineLi.Lineweight = 80


                ' Проем в ответной клетке

                Massivy.tw2(0) = Massivy.tw1(0) + Val(Cto_iz(ix, 1)) - Val(Cto_iz(ix, 5))
                ' The opening starts col6 below the baseline and col5 left of the rectangle.
                Massivy.tw2(1) = Massivy.tw2(1) - Val(Cto_iz(ix, 6))

                ' The opening is col5 wider than the rectangle on each side, col6 lower and col7
                ' higher; with col4 = 60 and col5 = 20 its width is 100.
                Massivy.tw3(0) = Massivy.tw2(0) + 2 * Val(Cto_iz(ix, 5)) + Val(Cto_iz(ix, 4))
                Massivy.tw3(1) = Massivy.tw2(1)
                'Для nanoCAD:
                ReDim aLine(3)

                Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                aLine(0) = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                Massivy.lineLi.Lineweight = 80

                Massivy.tw2(0) = Massivy.tw3(0)
                Massivy.tw2(1) = Massivy.tw3(1) + Val(Cto_iz(ix, 3)) + Val(Cto_iz(ix, 6)) + Val(Cto_iz(ix, 7))
                Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                aLine(1) = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                Massivy.lineLi.Lineweight = 80

                Massivy.tw2(0) = Massivy.tw3(0) - 2 * Val(Cto_iz(ix, 5)) - Val(Cto_iz(ix, 4))
                Massivy.tw3(1) = Massivy.tw2(1)
                Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                aLine(2) = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                Massivy.lineLi.Lineweight = 80

                Massivy.tw3(0) = Massivy.tw2(0)
                Massivy.tw3(1) = Massivy.tw2(1) - Val(Cto_iz(ix, 3)) - Val(Cto_iz(ix, 6)) - Val(Cto_iz(ix, 7))
                Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)

                aLine(3) = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw2, Massivy.tw3)
                Massivy.lineLi.Lineweight = 80

                oHatch.AppendInnerLoop(aLine)

L6:
8299:
            Next


L7:
99:
            ' Clears the error state left by a hatching failure and re-arms the handler, so holes
            ' for this position are still drawn.
            On Error GoTo -1
            On Error GoTo L8
            ' Размерные scnfhf
            For ix = 0 To Nom_Sech - 1
                If Val(TRyb(ix, 0)) <> m Then GoTo 399
                '----------------------радиальные размеры
                Massivy.tw2(0) = Massivy.tw1(0) + Val(TRyb(ix, 3))

                dx_r = (Val(TRyb(ix, 5))) / 2
                ' Column 5 is taken as a diameter, so the circle's lowest point sits col4 above
                ' the baseline; with col4 = 100 and col5 = 60 the centre is 130 above it.
                Massivy.tw2(1) = Massivy.tw1(1) + Val(TRyb(ix, 4)) + dx_r

                'Описывающтй для вырезаемого круга
                Massivy.Cir = Massivy.ThisDrawing.ModelSpace.AddCircle(Massivy.tw2, dx_r)
                Massivy.Cir.Lineweight = 40

                Massivy.tw3(0) = Massivy.tw2(0) - dx_r * 0.5
                Massivy.tw4(0) = Massivy.tw3(0)
                Massivy.tw3(1) = Massivy.tw1(1)
                ' At x = centre ± r/2 the circle is r*(1 - cos 30°) ≈ 0.1339r above its lowest
                ' point, so each vertical line ends exactly on the circle.
                Massivy.tw4(1) = Massivy.tw1(1) + Val(TRyb(ix, 4)) + dx_r * 0.1339

                Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw3, Massivy.tw4)
                Massivy.lineLi.Lineweight = 40

                Massivy.tw3(0) = Massivy.tw2(0) + dx_r * 0.5
                Massivy.tw4(0) = Massivy.tw3(0)

                Massivy.lineLi = Massivy.ThisDrawing.ModelSpace.AddLine(Massivy.tw3, Massivy.tw4)

                'фаска-диаметр
                Dim vFaska

                ' These angles are 240° and 300°, where the two vertical lines meet the circle, so
                ' the arc of radius r+5 spans the bottom 60° between them.
                Const SangleS As Double = 4.188790204786387        'Нач-й угол дуги,рад
                Const EangleS As Double = 5.2359877559829835       'Кон-й угол дуги,рад

                vFaska = ThisDrawing.ModelSpace.AddArc(Massivy.tw2, dx_r + 5, SangleS, EangleS)
                Massivy.lineLi.Lineweight = 40

                ' Draws two concentric rings, one col6 inside the hole and one col7 outside it,
                ' the outer one at weight 5.
                Massivy.Cir = Massivy.ThisDrawing.ModelSpace.AddCircle(Massivy.tw2, dx_r - Val(TRyb(ix, 6)))
                Massivy.Cir.Lineweight = 40

                Massivy.Cir = Massivy.ThisDrawing.ModelSpace.AddCircle(Massivy.tw2, dx_r + Val(TRyb(ix, 7)))
                Massivy.Cir.Lineweight = 5

                'размер-диметр
                Massivy.tw3(0) = Massivy.tw2(0) - dx_r * Sin(0.7853981633974475)
                ' The chord points lie on the circle at 45°, lower-left and upper-right of the
                ' centre, so the diameter dimension is drawn diagonally.
                Massivy.tw3(1) = Massivy.tw2(1) - dx_r * Cos(0.7853981633974475)

                Massivy.tw4(0) = Massivy.tw2(0) + dx_r * Sin(0.7853981633974475)
                Massivy.tw4(1) = Massivy.tw2(1) + dx_r * Cos(0.7853981633974475)

                oDim = Massivy.ThisDrawing.ModelSpace.AddDimDiametric(Massivy.tw3, Massivy.tw4, 0)
                oDim.TextHeight = 40
399:
            Next
3990:
            '----------------------размеры по горизонтали

            If Nom_An_Tol < 1 Then GoTo 3

            ' With fewer than two points the jump above skips straight to the next position.
            Massivy.tw2(1) = Massivy.tw1(1)
            Massivy.tw3(1) = Massivy.tw1(1)

            For ix = 0 To Nom_An_Tol - 1
                Massivy.tw2(0) = Massivy.tw1(0) + an_tol(ix)
                Massivy.tw3(0) = Massivy.tw1(0) + an_tol(ix + 1)

                Massivy.tw4(0) = (Massivy.tw2(0) + Massivy.tw3(0)) * 0.5
                Massivy.tw4(1) = Massivy.tw1(1) - 400

                oDim = Massivy.ThisDrawing.ModelSpace.AddDimAligned(Massivy.tw2, Massivy.tw3, Massivy.tw4)
                oDim.TextHeight = 40
                oDim.Lineweight = 20
                oDim.ScaleFactor = 1
            Next

            ' Adds an overall dimension from the first point to the last, 600 below the baseline;
            ' for the same points it reads 100.
            Massivy.tw2(0) = Massivy.tw1(0) + an_tol(0)
            Massivy.tw3(0) = Massivy.tw1(0) + an_tol(Nom_An_Tol)

            Massivy.tw4(0) = (Massivy.tw2(0) + Massivy.tw3(0)) * 0.5
            Massivy.tw4(1) = Massivy.tw1(1) - 600

            oDim = Massivy.ThisDrawing.ModelSpace.AddDimAligned(Massivy.tw2, Massivy.tw3, Massivy.tw4)
            oDim.TextHeight = 40
            oDim.Lineweight = 20
            oDim.ScaleFactor = 1

3:
        Next
' Any error in the drawing loop lands here and ends the remaining positions, but the view is still
' zoomed to fit.
L8:
8199:
        Massivy.ThisDrawing.Application.ZoomAll()

    End Sub

	''' <summary>
	''' Rotates (Dx, Dy) by angel_s, scales it by 0.001*My and adds tw0, storing the result in tw5;
	''' with angel_s = π/2, Dx = 1000, Dy = 0 and My = 1, tw5 = tw0 + (0, 1).
	''' </summary>
	Public Sub ddd(angel_s As Double, ByVal Dx As Double, ByVal Dy As Double, My As Double)

		tw5(0) = tw0(0) + (Dx * Math.Cos(angel_s) - Dy * Math.Sin(angel_s)) * 0.001 * My
		tw5(1) = tw0(1) + (Dx * Math.Sin(angel_s) + Dy * Math.Cos(angel_s)) * 0.001 * My
	End Sub

End Module
