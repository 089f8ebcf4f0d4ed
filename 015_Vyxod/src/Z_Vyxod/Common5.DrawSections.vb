' Draws up to twenty cross sections into the ZWCAD model space from two text files in the DirR
' folder. Kanal.sec supplies channel records and Kanal.tryb supplies pipe records. Both are loaded
' into the module-level arrays Cto_iz and TRyb, and each row carries its section number in column
' 0. For each section the routine gathers key X positions from both arrays and sorts them, then
' draws hatched channel outlines, pipe circles and a chain of aligned dimensions under the
' section. ddd is a separate helper that turns a rotated, scaled offset from tw0 into the point
' tw5.
Imports System.Math
Imports ZWCAD

Namespace Z_Vyxod
Partial Module Common5


    ''' <summary>
    ''' Rotates the offset (Dx, Dy) by angel_s radians, scales it by My/1000 and adds it to tw0,
    ''' leaving the result in tw5. For example, angel_s = 0, Dx = 2000, Dy = 0 and My = 1 give tw5 =
    ''' tw0 + (2, 0).
    ''' </summary>
    Public Sub ddd(angel_s As Double, Dx As Double, Dy As Double, My As Double)

        tw5(0) = tw0(0) + (Dx * Cos(angel_s) - Dy * Sin(angel_s)) * 0.001 * My
        tw5(1) = tw0(1) + (Dx * Sin(angel_s) + Dy * Cos(angel_s)) * 0.001 * My

    End Sub
    ''' <summary>
    ''' Reads both input files, then draws sections 1 to 20, each at its own base point tw1. angel_s
    ''' is used only to convert the Kanal.sec widths and offsets to local coordinates.
    ''' </summary>
    Public Sub Нарисовать_сечения(Nom_Zad_s As Integer, angel_s As Double)
        ' PriV.sec is opened on handle nom and closed again before any reading, because the same
        ' handle is reused for Kanal.sec and Kanal.tryb.
        FileOpen(nom, DirR & "PriV.sec", OpenMode.Output)
        '------------------------------------------------------------------------------------------------------------------
        'Считываем файл Смежных сечений при У       <sec>=<width>:<DX>:<dy>:<h>:<Dxu>:<py>:<py>:<j>
        'где:               width - ширина полосы над сечением
        '                   DX,DY -относительные координаты верхней левой точки сечения 
        '                   h - высота;  py,py - расстояние до балки пера; j-ширина пера (Dxu,py,py - при наличии пера);

        Dim PatternType As Long
        ' Record counter shared by both read loops. Its Kanal.sec value is saved in tw_kol before
        ' it is reset for Kanal.tryb.
        Dim i_Kol As Object
        Dim Sek, tw_kol As Integer
        ' After Kanal.tryb is read, kCto is overwritten with the number of pipe records, and the
        ' section loops then use it as their bound.
        Dim kCto As Integer                                           'число колонок в массиве
        Dim PatternName As String
        Dim isAssociative As Boolean = True
        Dim outerLoop(3) As ZcadEntity
        ' Razm and Tip are parallel arrays. Razm holds the chain X positions of one section and
        ' Tip holds a tag for each: "c" for channel points, or TRyb column 5 for pipes. n_Razm is
        ' the index of the last filled entry, and -1 when none.
        Dim Razm(100) As Double
        Dim Tip(100) As Object
        Dim n_Razm As Integer
        Dim tmpD As Double
        Dim tmpO As Object
        Dim rad As Double

        ' Kanal.sec layout: a line with the last column index n_Ctol, then n_Ctol+1 header lines,
        ' one more header line, and records of n_Ctol+1 lines each. A read error jumps to label 1,
        ' which closes the file and keeps the rows already read.
        If Dir(DirR & "Kanal.sec", FileAttribute.Normal) <> "" Then
            FileClose(nom)
            On Error GoTo 1
            FileOpen(nom, DirR & "Kanal.sec", OpenMode.Input)
            n_Ctol = CInt(LineInput(nom))
            For jj As Integer = 0 To n_Ctol
                Stroka = LineInput(nom)
            Next jj
            Stroka = LineInput(nom)                                 'заголовок массива данных о перьях в увязке
            i_Kol = 0
            Do While Not EOF(nom)
                For jj As Integer = 0 To n_Ctol
                    Cto_iz(i_Kol, jj) = LineInput(nom)
                Next jj
                ' Dividing by Cos(angel_s) stretches these values with the skew: at angel_s = 0
                ' they are unchanged, and at 60° they double.
                Cto_iz(i_Kol, 1) = Cto_iz(i_Kol, 1) / Cos(angel_s)          'координаты приведены к локальной СК
                Cto_iz(i_Kol, 4) = Cto_iz(i_Kol, 4) / Cos(angel_s)          'длина ЛУ локальная, а не по оси сечения
                Cto_iz(i_Kol, 5) = Cto_iz(i_Kol, 5) / Cos(angel_s)
                i_Kol = i_Kol + 1
199:
            Loop
        End If
1:
        FileClose(nom)                                                   'закрыть файл
        ' tw_kol is the number of Kanal.sec records read, and the section loops below use it as an
        ' inclusive upper index.
        tw_kol = CInt(i_Kol)
        On Error GoTo 999
        i_Kol = 0
        ' Without Kanal.tryb, i_Kol stays 0, so kCto becomes 0 and the pipe drawing loop does not
        ' run.
        If Dir(DirR & "Kanal.tryb", FileAttribute.Normal) = "" Then GoTo 999
        FileOpen(nom, DirR & "Kanal.tryb", OpenMode.Input)   'по увязке
        kCto = CInt(LineInput(nom))
        For jj As Integer = 0 To kCto
            Stroka = LineInput(nom)
        Next jj
        Stroka = LineInput(nom)
        ' Each Kanal.tryb record is kCto+1 lines, then one extra line that overwrites column 3,
        ' the pipe X position used below. A separator line after it is read and dropped.
        Do While Not EOF(nom)
            For jj As Integer = 0 To kCto
                TRyb(i_Kol, jj) = LineInput(nom)
            Next jj
            TRyb(i_Kol, 3) = LineInput(nom)
            i_Kol = i_Kol + 1
            Stroka = LineInput(nom)
299:
        Loop
999:
        FileClose(nom)
        kCto = CInt(i_Kol)
        '------------------------------------------------------------------------------------------------------------
        On Error GoTo 8199
        ' Each section's base point tw1 is X = 0, Y = -2000 × Sek, so section 3 sits at (0, -6000)
        ' and sections stack downward 2000 units apart.
        For Sek = 1 To 20
            n_Razm = -1
            tw1(0) = 0
            tw1(1) = -Sek * 2000
            ' While points are collected and channels drawn, any error jumps to label 99, so the
            ' section's pipes and dimensions are still attempted.
            On Error GoTo 99
            For jj As Integer = 0 To tw_kol
                ' Each channel row adds four chain points: column 1 minus column 5, column 1,
                ' column 1 plus column 4, and that plus column 5. For example, column 1 = 500,
                ' column 4 = 300 and column 5 = 100 give 400, 500, 800 and 900.
                If Val(Cto_iz(jj, 0)) = Sek Then
                    n_Razm = n_Razm + 1
                    Razm(n_Razm) = Val(Cto_iz(jj, 1)) - Val(Cto_iz(jj, 5))
                    Tip(n_Razm) = "c"
                    Stroka = " Б " & Str(Razm(n_Razm))
                    n_Razm = n_Razm + 1
                    Razm(n_Razm) = Val(Cto_iz(jj, 1))
                    Tip(n_Razm) = "c"
                    Stroka = Stroka & " ЛУ " & Str(Razm(n_Razm))
                    n_Razm = n_Razm + 1
                    Razm(n_Razm) = Val(Cto_iz(jj, 1)) + Val(Cto_iz(jj, 4))
                    Tip(n_Razm) = "c"
                    Stroka = Stroka & " ПУ " & Str(Razm(n_Razm))
                    n_Razm = n_Razm + 1
                    Razm(n_Razm) = Val(Cto_iz(jj, 1)) + Val(Cto_iz(jj, 4)) + Val(Cto_iz(jj, 5))
                    Tip(n_Razm) = "c"
                    Stroka = Stroka & " Б " & Str(Razm(n_Razm))
                End If
8181:
            Next jj
            ' Each pipe row of this section adds its X position (column 3) to the chain, tagged
            ' with column 5.
            For jj As Integer = 0 To kCto
                If Val(TRyb(jj, 0)) = Sek Then
                    n_Razm = n_Razm + 1
                    Razm(n_Razm) = Val(TRyb(jj, 3))
                    Tip(n_Razm) = TRyb(jj, 5)
                End If
2:
            Next jj
            ' A single point cannot form a chain, so the section goes straight to its pipes at
            ' label 99. With no points at all (n_Razm = -1) the section is drawn without a chain.
            If n_Razm = 0 Then GoTo 99
            ' Exchange sort into ascending X; Tip is swapped along with Razm so each tag stays
            ' with its position.
            For ii As Integer = 0 To n_Razm - 1
                For jj As Integer = ii + 1 To n_Razm
                    If Razm(ii) > Razm(jj) Then
                        tmpD = Razm(ii)
                        Razm(ii) = Razm(jj)
                        Razm(jj) = tmpD
                        tmpO = Tip(ii)
                        Tip(ii) = Tip(jj)
                        Tip(jj) = tmpO
                    End If
                Next jj
            Next ii
            PatternName = "ANSI31"
            For jj As Integer = 0 To tw_kol
                ' Only channels with a height (column 3) and a width (column 4) of at least 1 are
                ' drawn and hatched.
                If Val(Cto_iz(jj, 0)) = Sek AndAlso Not (Val(Cto_iz(jj, 3)) < 1) Then
                    If Not (Val(Cto_iz(jj, 4)) < 1) Then
                        If Val(Cto_iz(jj, 4)) * Val(Cto_iz(jj, 3)) < 1 Then GoTo 299
                        ' The outer loop is a rectangle from X = column 1 to column 1 + column 4,
                        ' and from the base line up by column 3. Each edge is added twice: once in
                        ' lineLi as a heavy visible line, and once as a separate boundary entity
                        ' for the hatch.
                        Dim hatchObj As ZcadHatch = ThisDrawing.ModelSpace.AddHatch(1, PatternName, isAssociative)
                        hatchObj.PatternScale = 25
                        tw2(0) = tw1(0) + Val(Cto_iz(jj, 1))
                        tw2(1) = tw1(1)
                        tw3(0) = tw2(0) + Val(Cto_iz(jj, 4))
                        tw3(1) = tw2(1)
                        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        outerLoop(0) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
                        tw2(0) = tw3(0)
                        tw2(1) = tw3(1) + Val(Cto_iz(jj, 3))
                        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        outerLoop(1) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
                        tw3(0) = tw2(0) - Val(Cto_iz(jj, 4))
                        tw3(1) = tw2(1)
                        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        outerLoop(2) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
                        tw2(0) = tw3(0)
                        tw2(1) = tw3(1) - Val(Cto_iz(jj, 3))
                        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        outerLoop(3) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        hatchObj.AppendOuterLoop(outerLoop)
                        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
                        ' The inner loop rectangle is widened by column 5 on each side, starts
                        ' column 6 below the base line and reaches column 7 above the top. With
                        ' columns 1, 3, 4, 5, 6, 7 = 500, 200, 300, 100, 50, 50, the outer loop
                        ' spans X 500..800, Y 0..200, and the inner loop X 400..900, Y -50..250.
                        tw2(0) = tw1(0) + Val(Cto_iz(jj, 1)) - Val(Cto_iz(jj, 5))
                        tw2(1) = tw2(1) - Val(Cto_iz(jj, 6))
                        tw3(0) = tw2(0) + 2 * Val(Cto_iz(jj, 5)) + Val(Cto_iz(jj, 4))
                        tw3(1) = tw2(1)
                        Dim innerLoop(3) As ZcadEntity
                        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        innerLoop(0) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
                        tw2(0) = tw3(0)
                        tw2(1) = tw3(1) + Val(Cto_iz(jj, 3)) + Val(Cto_iz(jj, 6)) + Val(Cto_iz(jj, 7))
                        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        innerLoop(1) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
                        tw2(0) = tw3(0) - 2 * Val(Cto_iz(jj, 5)) - Val(Cto_iz(jj, 4))
                        tw3(1) = tw2(1)
                        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        innerLoop(2) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
                        tw3(0) = tw2(0)
                        tw3(1) = tw2(1) - Val(Cto_iz(jj, 3)) - Val(Cto_iz(jj, 6)) - Val(Cto_iz(jj, 7))
                        lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        innerLoop(3) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                        lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt080
                        hatchObj.AppendInnerLoop(innerLoop)
                    End If
                End If
8299:
            Next jj
99:
            ' On Error GoTo -1 clears any error that brought control here, so the new handler can
            ' take effect. From now on, an error ends the whole section loop at label 8199.
            On Error GoTo -1
            On Error GoTo 8199
            ' Each pipe's centre is tw1 + (column 3, column 4 + r), with r = column 5 / 2, so
            ' column 4 is the height of the pipe's lowest point above the base line.
            For jj As Integer = 0 To kCto - 1
                If Val(TRyb(jj, 0)) = Sek Then
                    tw2(0) = tw1(0) + Val(TRyb(jj, 3))
                    rad = Val(TRyb(jj, 5)) / 2
                    tw2(1) = tw1(1) + Val(TRyb(jj, 4)) + rad
                    Cir = ThisDrawing.ModelSpace.AddCircle(tw2, rad)
                    Cir.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    ' Two vertical lines at ±r/2 from the centre rise from the base line to the
                    ' circle. At that offset the circle's lower point lies r·cos 30° ≈ 0.866r
                    ' below the centre, which is 0.1339r above the pipe bottom. For r = 100 the
                    ' lines end 13.39 above column 4.
                    tw3(0) = tw2(0) - rad * 0.5
                    tw4(0) = tw3(0)
                    tw3(1) = tw1(1)
                    tw4(1) = tw1(1) + Val(TRyb(jj, 4)) + rad * 0.1339
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                    lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    tw3(0) = tw2(0) + rad * 0.5
                    tw4(0) = tw3(0)
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                    ' The arc of radius r + 5 runs from 4π/3 to 5π/3 (240° to 300°), the sector
                    ' between the two vertical lines, since cos 240° = cos 300° = 0.5 in
                    ' magnitude.
                    ThisDrawing.ModelSpace.AddArc(tw2, rad + 5, 4.188790204786387, 5.2359877559829835)
                    lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    ' The inner circle has radius r minus column 6, and the thin outer circle has
                    ' radius r plus column 7.
                    Cir = ThisDrawing.ModelSpace.AddCircle(tw2, rad - Val(TRyb(jj, 6)))
                    Cir.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    Cir = ThisDrawing.ModelSpace.AddCircle(tw2, rad + Val(TRyb(jj, 7)))
                    Cir.Lineweight = ZCAD_LWEIGHT.zcLnWt005
                    ' 0.7853981… is π/4, so tw3 and tw4 are opposite ends of a diameter at 45°,
                    ' which the diametric dimension is attached to.
                    tw3(0) = tw2(0) - rad * Sin(0.7853981633974475)
                    tw3(1) = tw2(1) - rad * Cos(0.7853981633974475)
                    tw4(0) = tw2(0) + rad * Sin(0.7853981633974475)
                    tw4(1) = tw2(1) + rad * Cos(0.7853981633974475)
                    ThisDrawing.ModelSpace.AddDimDiametric(tw3, tw4, 0).TextHeight = 40
                End If
399:
            Next jj
3990:
            ' A chain needs at least two points. Each adjacent pair gets an aligned dimension 400
            ' below the base line, and one overall dimension spans first to last point 600 below.
            ' Points 400, 500, 800 and 900 give 100, 300 and 100, with a total of 500.
            If n_Razm >= 1 Then
                tw2(1) = tw1(1)
                tw3(1) = tw1(1)
                For jj As Integer = 0 To n_Razm - 1
                    tw2(0) = tw1(0) + Razm(jj)
                    tw3(0) = tw1(0) + Razm(jj + 1)
                    tw4(0) = (tw2(0) + tw3(0)) * 0.5
                    tw4(1) = tw1(1) - 400
                    Dim dimObj As ZcadDimAligned = ThisDrawing.ModelSpace.AddDimAligned(tw2, tw3, tw4)
                    dimObj.TextHeight = 40
                    dimObj.Lineweight = ZCAD_LWEIGHT.zcLnWt020
                    dimObj.Arrowhead1Type = ZcDimArrowheadType.zcArrowArchTick
                    dimObj.Arrowhead2Type = ZcDimArrowheadType.zcArrowArchTick
                Next jj
                tw2(0) = tw1(0) + Razm(0)
                tw3(0) = tw1(0) + Razm(n_Razm)
                tw4(0) = (tw2(0) + tw3(0)) * 0.5
                tw4(1) = tw1(1) - 600
                Dim dimAll As ZcadDimAligned = ThisDrawing.ModelSpace.AddDimAligned(tw2, tw3, tw4)
                dimAll.TextHeight = 40
                dimAll.Lineweight = ZCAD_LWEIGHT.zcLnWt020
                dimAll.Arrowhead1Type = ZcDimArrowheadType.zcArrowArchTick
                dimAll.Arrowhead2Type = ZcDimArrowheadType.zcArrowArchTick
            End If
3:
        Next Sek
8199:
        ' Reached after all twenty sections or on any error under the 8199 handler, and zooms to
        ' fit everything drawn.
        ThisDrawing.Application.ZoomAll()
    End Sub

End Module
End Namespace
