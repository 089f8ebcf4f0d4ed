' Draws cross-sections from two text tables: channel rows from Kanal.sec and pipe rows from
' Kanal.tryb. Both files are read into the shared arrays Cto_iz and TRyb. The code then loops over
' section numbers 1 to 20 and places each section on its own baseline in model space. On each
' baseline it draws hatched channel rectangles, pipe circles with their diameter dimensions, and
' chain dimensions between the levels it has sorted. The shared points tw1 to tw4 are reused for
' every entity, so each one is set just before the call that uses it. ddd rotates and scales an
' offset from tw0 into tw5.
Option Compare Text

Partial Module Common5
    Sub Нарисовать_сечения(ByVal Nom_Zad_s As Integer, ByVal angel_s As Double)
        Dim itw As Integer = 0
        Dim patternType As Long

        ' File number 2 stays open for the whole routine and is closed only after m8. File number
        ' 1 is used first for Kanal.sec and then for Kanal.tryb.
        FileOpen(2, Nastr.DirR + "PriV.sec", OpenMode.Output)
        Dim isAssociative As Boolean = True
        Dim h As ZWCAD.ZcadHatch
        Dim Hat(3) As ZWCAD.ZcadEntity
        Dim Iyk As Integer = 0 ' счетчик уровней воды в колодце
        Dim ii As Integer = 0
        Dim i As Integer
        Dim patternName As String
        Dim Uroven(100) As Double  ' массив уровней воды в колодце
        Dim ktip(100) As Object ' тип обозначения уровня воды в колодце ("c")
        Dim t As Object
        Dim tmp As Double
        Dim j As Integer
        Dim jj As Integer
        Dim nnkk As Object
        Dim nPPL As Integer
        Dim nLo_Ka As Integer
        Dim ddimA As ZWCAD.ZcadDimAligned
        Dim ddimD As ZWCAD.ZcadDimDiametric
        Dim Arc As ZWCAD.ZcadArc

        ' If Kanal.sec is missing, the code skips straight to closing file 1, so nPPL ends up as
        ' zero.
        If Dir(Nastr.DirR + "Kanal.sec") = "" Then
            GoTo err_ras_1
        End If

        FileOpen(1, Nastr.DirR + "Kanal.sec", OpenMode.Input)
        ' The first line holds the last column index. After it come n_Ctol+1 header lines and then
        ' one more line, all skipped before the data starts.
        n_Ctol = LineInput(1)
        For i = 0 To n_Ctol
            Stroka = LineInput(1)
        Next
        Stroka = LineInput(1)
        On Error GoTo err_ras_1
        nnkk = 0
        ' Each record takes n_Ctol+1 lines. A read error jumps to err_ras_1 and keeps the rows
        ' already read.
        Do Until EOF(1)
            For i = 0 To n_Ctol
                Cto_iz(nnkk, i) = LineInput(1)
            Next
            ' Columns 1, 4 and 5 are divided by cos(angel_s). At an angle of 0 they stay the same;
            ' with a cosine of 0.5, a value of 1000 becomes 2000.
            Cto_iz(nnkk, 1) = Cto_iz(nnkk, 1) / Math.Cos(angel_s)
            Cto_iz(nnkk, 4) = Cto_iz(nnkk, 4) / Math.Cos(angel_s)
            Cto_iz(nnkk, 5) = Cto_iz(nnkk, 5) / Math.Cos(angel_s)
            nnkk = nnkk + 1
199:    Loop
err_ras_1:
1:      FileClose(1)
        nPPL = nnkk

        On Error GoTo m5
        nnkk = 0
        If Dir(Nastr.DirR + "Kanal.tryb") = "" Then
            GoTo m5
        End If

        ' This file has the same header layout as Kanal.sec. After the columns of each record, one
        ' extra line overwrites column 3, and one more line is read and discarded.
        FileOpen(1, Nastr.DirR + "Kanal.tryb", OpenMode.Input)
        nLo_Ka = LineInput(1)
        For i = 0 To nLo_Ka
            Stroka = LineInput(1)
        Next
        Stroka = LineInput(1)

        nnkk = 0
        GoTo m2
m1:
        For i = 0 To nLo_Ka
            TRyb(nnkk, i) = LineInput(1)
        Next
        TRyb(nnkk, 3) = LineInput(1)
        nnkk = nnkk + 1
        Stroka = LineInput(1)
299:
m2:     If Not EOF(1) Then GoTo m1
m5:
999:    FileClose(1)
        ' nLo_Ka now holds the number of pipe records. Any read error goes to m5 and keeps the
        ' records already read.
        nLo_Ka = nnkk

        On Error GoTo m8
        ' Section itw has its baseline at x=0, y=-2000*itw; section 3, for example, sits at
        ' y=-6000.
        For itw = 1 To 20
            Iyk = -1
            tw1(0) = 0.0#
            tw1(1) = -itw * 2000
            ' An error while collecting levels or drawing channels jumps to m6, so the pipes are
            ' still drawn.
            On Error GoTo m6

            For j = 0 To nPPL
                ' Each channel row adds four levels: col1-col5, col1, col1+col4 and
                ' col1+col4+col5. For example, col1=1000, col4=500 and col5=200 give 800, 1000,
                ' 1500 and 1700.
                If Val(Cto_iz(j, 0)) = itw Then
                    Iyk = Iyk + 1
                    Uroven(Iyk) = Val(Cto_iz(j, 1)) - Val(Cto_iz(j, 5))
                    ktip(Iyk) = "c"
                    Stroka = " Б " & Str(Uroven(Iyk))

                    Iyk = Iyk + 1
                    Uroven(Iyk) = Val(Cto_iz(j, 1))
                    ktip(Iyk) = "c"
                    Stroka = Stroka & " ЛУ " & Str(Uroven(Iyk))

                    Iyk = Iyk + 1
                    Uroven(Iyk) = Val(Cto_iz(j, 1)) + Val(Cto_iz(j, 4))
                    ktip(Iyk) = "c"
                    Stroka = Stroka & " ПУ " & Str(Uroven(Iyk))

                    Iyk = Iyk + 1
                    Uroven(Iyk) = Val(Cto_iz(j, 1)) + Val(Cto_iz(j, 4)) + Val(Cto_iz(j, 5))
                    ktip(Iyk) = "c"
                    Stroka = Stroka & " Б " & Str(Uroven(Iyk))
                End If
8181:       Next
            '  TRUBA

            For j = 0 To nLo_Ka
                ' Each pipe adds its column 3 as a level, and column 5 is stored as its tag in
                ' ktip.
                If Val(TRyb(j, 0)) = itw Then
                    Iyk = Iyk + 1
                    Uroven(Iyk) = Val(TRyb(j, 3))
                    ktip(Iyk) = TRyb(j, 5)
                End If
2:          Next

            ' Iyk < 0 means no levels in this section. The jump goes to the next section.
            If Iyk < 0 Then GoTo 3
            ' An exchange sort puts the levels in ascending order and swaps ktip alongside them,
            ' so each tag stays with its level.
            For ii = 0 To Iyk - 1
                For jj = ii + 1 To Iyk
                    If Uroven(ii) > Uroven(jj) Then
                        tmp = Uroven(ii)
                        Uroven(ii) = Uroven(jj)
                        Uroven(jj) = tmp
                        t = ktip(ii)
                        ktip(ii) = ktip(jj)
                        ktip(jj) = t
                    End If
                Next
            Next
            patternName = "ANSI31"

            For j = 0 To nPPL
                ' Only rows for this section whose column 3 (height) and column 4 (width) are both
                ' at least 1 are drawn.
                If Val(Cto_iz(j, 0)) <> itw Then GoTo 8299
                If Val(Cto_iz(j, 3)) < 1 Then GoTo 8299
                If Val(Cto_iz(j, 4)) < 1 Then GoTo 8299
                If Val(Cto_iz(j, 4)) * Val(Cto_iz(j, 3)) < 1 Then GoTo 299
                h = ThisDrawing.ModelSpace.AddHatch(patternType, patternName, isAssociative)
                h.PatternScale = 25.0#
                ' The rectangle starts at x=col1 on the baseline and is drawn edge by edge. Each
                ' edge is added twice: one copy gets the heavy lineweight and the other goes into
                ' Hat as the hatch outer loop.
                tw2(0) = tw1(0) + Val(Cto_iz(j, 1))
                tw2(1) = tw1(1)
                tw3(0) = tw2(0) + Val(Cto_iz(j, 4))
                tw3(1) = tw2(1)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                Hat(0) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
                tw2(0) = tw3(0)
                tw2(1) = tw3(1) + Val(Cto_iz(j, 3))
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                Hat(1) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
                tw3(0) = tw2(0) - Val(Cto_iz(j, 4))
                tw3(1) = tw2(1)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                Hat(2) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
                tw2(0) = tw3(0)
                tw2(1) = tw3(1) - Val(Cto_iz(j, 3))
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                Hat(3) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                h.AppendOuterLoop(Hat)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
                ' The second rectangle reaches col5 beyond each side, col6 below and col7 above
                ' the first one. With col4=500 and col5=200 it is 900 wide; it becomes the hatch's
                ' inner loop.
                tw2(0) = tw1(0) + Val(Cto_iz(j, 1)) - Val(Cto_iz(j, 5))
                tw2(1) = tw2(1) - Val(Cto_iz(j, 6))
                tw3(0) = tw2(0) + 2.0# * Val(Cto_iz(j, 5)) + Val(Cto_iz(j, 4))
                tw3(1) = tw2(1)

                Dim Hat1(3) As ZWCAD.ZcadEntity
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                Hat1(0) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
                tw2(0) = tw3(0)
                tw2(1) = tw3(1) + Val(Cto_iz(j, 3)) + Val(Cto_iz(j, 6)) + Val(Cto_iz(j, 7))
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                Hat1(1) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
                tw2(0) = tw3(0) - 2.0# * Val(Cto_iz(j, 5)) - Val(Cto_iz(j, 4))
                tw3(1) = tw2(1)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                Hat1(2) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
                tw3(0) = tw2(0)
                tw3(1) = tw2(1) - Val(Cto_iz(j, 3)) - Val(Cto_iz(j, 6)) - Val(Cto_iz(j, 7))
                lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                Hat1(3) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt080
                h.AppendInnerLoop(Hat1)
8299:
            Next
m6:
99:         On Error GoTo -1
            On Error GoTo m8
            ' The pipe radius is half of column 5, and the centre sits col4+radius above the
            ' baseline, so the bottom of the pipe is at col4. For example, col5=400 and col4=100
            ' give a radius of 200 and a centre 300 up.
            For ii = 0 To nLo_Ka - 1
                If Val(TRyb(ii, 0)) <> itw Then GoTo onc
                tw2(0) = tw1(0) + Val(TRyb(ii, 3))
                Dim rradius As Double = Val(TRyb(ii, 5)) / 2 ' для лиц.ячейки нужен radius, а не диаметр
                tw2(1) = tw1(1) + Val(TRyb(ii, 4)) + rradius
                Cir = ThisDrawing.ModelSpace.AddCircle(tw2, rradius)
                Cir.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                ' Two vertical lines run up from the baseline at half a radius either side of the
                ' centre. Above them, an arc 5 units outside the pipe spans the angles between the
                ' two Pi0 multiples.
                tw3(0) = tw2(0) - rradius * 0.5#
                tw4(0) = tw3(0)
                tw3(1) = tw1(1)
                tw4(1) = tw1(1) + Val(TRyb(ii, 4)) + rradius * 0.1339#
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                tw3(0) = tw2(0) + rradius * 0.5#
                tw4(0) = tw3(0)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                Arc = ThisDrawing.ModelSpace.AddArc( _
                tw2, rradius + 5.0#, Pi0 * 4.0# / 3.0#, Pi0 * 5.0# / 3.0#)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                ' Concentric circles mark an inner radius (radius minus col6) and an outer radius
                ' (radius plus col7); the outer one uses the finest lineweight.
                Cir = ThisDrawing.ModelSpace.AddCircle(tw2, rradius - Val(TRyb(ii, 6)))
                Cir.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                Cir = ThisDrawing.ModelSpace.AddCircle(tw2, rradius + Val(TRyb(ii, 7)))
                Cir.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt005

                ' The diameter dimension's two end points are opposite each other, each a radius
                ' away from the centre along a diagonal.
                tw3(0) = tw2(0) - rradius * Math.Sin(Pi0 / 4.0#)
                tw3(1) = tw2(1) - rradius * Math.Cos(Pi0 / 4.0#)
                tw4(0) = tw2(0) + rradius * Math.Sin(Pi0 / 4.0#)
                tw4(1) = tw2(1) + rradius * Math.Cos(Pi0 / 4.0#)
                ddimD = ThisDrawing.ModelSpace.AddDimDiametric(tw3, tw4, 0.0#)
                ddimD.TextHeight = 40.0#
onc:
399:        Next

3990:       If Iyk < 1 Then GoTo 3
            ' Fewer than two levels means there is nothing to chain. Otherwise each neighbouring
            ' pair of sorted levels gets a dimension 400 below the baseline.
            tw2(1) = tw1(1)
            tw3(1) = tw1(1)
            For i = 0 To Iyk - 1
                tw2(0) = tw1(0) + Uroven(i)
                tw3(0) = tw1(0) + Uroven(i + 1)
                tw4(0) = (tw2(0) + tw3(0)) * 0.5#
                tw4(1) = tw1(1) - 400.0#
                ddimA = ThisDrawing.ModelSpace.AddDimAligned(tw2, tw3, tw4)
                ddimA.TextHeight = 40.0#
                ddimA.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
                ddimA.Arrowhead1Type = ZWCAD.ZcDimArrowheadType.zcArrowArchTick
                ddimA.Arrowhead2Type = ZWCAD.ZcDimArrowheadType.zcArrowArchTick
            Next

            ' An overall dimension from the lowest level to the highest is placed 600 below the
            ' baseline.
            tw2(0) = tw1(0) + Uroven(0)
            tw3(0) = tw1(0) + Uroven(Iyk)
            tw4(0) = (tw2(0) + tw3(0)) * 0.5#
            tw4(1) = tw1(1) - 600.0#
            ddimA = ThisDrawing.ModelSpace.AddDimAligned(tw2, tw3, tw4)
            ddimA.TextHeight = 40.0#
            ddimA.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
            ddimA.Arrowhead1Type = ZWCAD.ZcDimArrowheadType.zcArrowArchTick
            ddimA.Arrowhead2Type = ZWCAD.ZcDimArrowheadType.zcArrowArchTick

3:      Next
m8:
8199:   ThisDrawing.Application.ZoomAll()
        FileClose(2)

    End Sub
    Sub ddd(ByVal angel_s As Double, ByVal Dx As Double, ByVal Dy As Double, ByVal My As Double)
        ' Rotates the offset (Dx, Dy) by angel_s, scales it by 0.001*My and adds it to tw0. With
        ' an angle of 0, Dx=1000, Dy=0 and My=1, tw5 is tw0 moved by 1 along x.
        tw5(0) = tw0(0) + (Dx * Math.Cos(angel_s) - Dy * Math.Sin(angel_s)) * 0.001 * My
        tw5(1) = tw0(1) + (Dx * Math.Sin(angel_s) + Dy * Math.Cos(angel_s)) * 0.001 * My
    End Sub
End Module
