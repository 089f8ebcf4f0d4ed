' Draws up to twenty channel cross-sections into the AutoCAD model space from two text tables,
' Kanal.sec for channels and Kanal.tryb for pipes, and provides a helper that turns a rotated,
' scaled offset from tw0 into tw5. The main routine first loads both tables into the shared arrays
' Cto_iz and TRyb. It then places each section number 2000 units lower than the last, gathers and
' sorts its horizontal stations, hatches each channel, draws each pipe with its circles, lines and
' diameter dimension, and adds chain and overall dimensions across the stations. Points pass
' through the shared arrays tw1 to tw4, and lineLi and Cir hold the last created entity. On Error
' labels decide where a failing read or drawing step resumes.
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Interop
Imports System.Math
Namespace Vyxod
Partial Module Common5

    ''' <summary>
    ''' angel_s is in radians, since it goes straight to Cos and divides the horizontal table
    ''' values.
    ''' </summary>
    Public Sub Нарисовать_сечения(ByVal Nom_Zad_s As Integer, ByVal angel_s As Double)
        '               Sечения
        FileOpen(nom, DirR & "PriV.sec", OpenMode.Output)
        Dim i As Integer,
            n As Integer,
            handle As Long,
            k1 As Integer,
            k2 As Integer,
            k3 As Integer,
            m As Integer,
            kol As Integer,
            kz As Object,
            w As Double,
            pw As Object,
            hatch As AcadHatch,
            isAssociative As Boolean = True,
            patternName As String,
            myarray(3) As AcadEntity,
            xa(100) As Double,
            param(100) As Object

        If Dir(DirR & "Kanal.sec") = "" Then GoTo 1
        FileClose(nom)
        ' A read error jumps to label 1, which closes the file and keeps the rows already read;
        ' kol then counts them.
        On Error GoTo 1
        FileOpen(nom, DirR & "Kanal.sec", OpenMode.Input)
        ' The first line gives the last field index, so each record has n_Ctol + 1 lines, and the
        ' header after it has n_Ctol + 2 lines to skip.
        n_Ctol = LineInput(nom)
        For i = 0 To n_Ctol : Stroka = LineInput(nom) : Next i
        Stroka = LineInput(nom)
        kz = 0
        Do While Not EOF(nom)
            For i = 0 To n_Ctol
                Cto_iz(kz, i) = LineInput(nom)
            Next i
            ' Horizontal position and widths are stretched for an oblique cut: with Cos(angel_s) =
            ' 0.5, a position of 1000 becomes 2000.
            Cto_iz(kz, 1) = Cto_iz(kz, 1) / Cos(angel_s)
            Cto_iz(kz, 4) = Cto_iz(kz, 4) / Cos(angel_s)
            Cto_iz(kz, 5) = Cto_iz(kz, 5) / Cos(angel_s)
            kz = kz + 1
199:    Loop
1:      FileClose(nom)
        kol = kz
        On Error GoTo 999
        kz = 0
        ' Kanal.tryb uses the same header layout, but each record also has one extra line and one
        ' separator line.
        If Dir(DirR & "Kanal.tryb") = "" Then GoTo 999
        FileOpen(nom, DirR & "Kanal.tryb", OpenMode.Input)
        k2 = LineInput(nom)
        For i = 0 To k2 : Stroka = LineInput(nom) : Next i
        Stroka = LineInput(nom)
        Do While Not EOF(nom)
            For i = 0 To k2
                TRyb(kz, i) = LineInput(nom)
            Next i
            ' The line after the fields replaces whatever column 3 held.
            TRyb(kz, 3) = LineInput(nom)
            kz = kz + 1
            Stroka = LineInput(nom)
299:    Loop
999:    FileClose(nom)
        k2 = kz
        On Error GoTo 8199
        ' Section i has its origin at (0, -i*2000), so section 3 sits at y = -6000.
        For i = 1 To 20
            n = -1
            tw1(0) = 0
            tw1(1) = -i * 2000
            ' Until label 99, a failure while collecting, sorting or hatching skips straight to
            ' the pipes of this section.
            On Error GoTo 99

            For k1 = 0 To kol
                If Val(Cto_iz(k1, 0)) = i Then
                    ' Each channel gives four stations; with column 1 = 1000, column 4 = 300 and
                    ' column 5 = 50 they are 950, 1000, 1300 and 1350.
                    n = n + 1 : xa(n) = Val(Cto_iz(k1, 1)) - Val(Cto_iz(k1, 5)) : param(n) = "c"
                    Stroka = " Б " & Str(xa(n))
                    n = n + 1 : xa(n) = Val(Cto_iz(k1, 1)) : param(n) = "c"
                    Stroka = Stroka & " ЛУ " & Str(xa(n))
                    n = n + 1 : xa(n) = Val(Cto_iz(k1, 1)) + Val(Cto_iz(k1, 4)) : param(n) = "c"
                    Stroka = Stroka & " ПУ " & Str(xa(n))
                    n = n + 1 : xa(n) = Val(Cto_iz(k1, 1)) + Val(Cto_iz(k1, 4)) + Val(Cto_iz(k1, 5)) : param(n) = "c"
                    Stroka = Stroka & " Б " & Str(xa(n))
                End If
8181:       Next k1

            For k1 = 0 To k2
                If Val(TRyb(k1, 0)) = i Then
                    ' A pipe adds one station at its column 3, tagged with its column 5, the value
                    ' halved below as the pipe radius.
                    n = n + 1 : xa(n) = Val(TRyb(k1, 3)) : param(n) = TRyb(k1, 5)
                End If
2:          Next k1
            ' Exactly one collected point skips the chain and goes to the pipes at label 99.
            ' With none, n stays -1 and the loop goes on.
            If n = 0 Then GoTo 99

            ' Exchange sort on xa that swaps param along with it, so each tag stays with its
            ' station.
            For k1 = 0 To n - 1
                For k3 = k1 + 1 To n
                    If xa(k1) > xa(k3) Then
                        w = xa(k1) : xa(k1) = xa(k3) : xa(k3) = w
                        pw = param(k1) : param(k1) = param(k3) : param(k3) = pw
                    End If
                Next k3
            Next k1
            patternName = "ANSI31"

            For k1 = 0 To kol
                If Val(Cto_iz(k1, 0)) = i Then
                    ' Channels whose column 3 or column 4 is below 1 get no hatch.
                    If Val(Cto_iz(k1, 3)) < 1 Then GoTo 8299
                    If Val(Cto_iz(k1, 4)) < 1 Then GoTo 8299
                    If Val(Cto_iz(k1, 4)) * Val(Cto_iz(k1, 3)) < 1 Then GoTo 299
                    ' Each edge is added twice: the copy in lineLi gets the heavy lineweight, and
                    ' the copy in myarray becomes the hatch boundary. The outer loop is the
                    ' rectangle at x = column 1, width column 4 and height column 3, going up from
                    ' the section baseline.
                    hatch = ThisDrawing.ModelSpace.AddHatch(1, patternName, isAssociative)
                    hatch.PatternScale = 25
                    tw2(0) = tw1(0) + Val(Cto_iz(k1, 1))
                    tw2(1) = tw1(1)
                    tw3(0) = tw2(0) + Val(Cto_iz(k1, 4))
                    tw3(1) = tw2(1)
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

                    myarray(0) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
                    tw2(0) = tw3(0)
                    tw2(1) = tw3(1) + Val(Cto_iz(k1, 3))
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

                    myarray(1) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
                    tw3(0) = tw2(0) - Val(Cto_iz(k1, 4))
                    tw3(1) = tw2(1)
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

                    myarray(2) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
                    tw2(0) = tw3(0)
                    tw2(1) = tw3(1) - Val(Cto_iz(k1, 3))
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

                    myarray(3) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                    hatch.AppendOuterLoop(myarray)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
                    'ДВЕ ПОЛКИ
                    tw2(0) = tw1(0) + Val(Cto_iz(k1, 1)) - Val(Cto_iz(k1, 5))
                    tw2(1) = tw2(1) - Val(Cto_iz(k1, 6))
                    tw3(0) = tw2(0) + 2 * Val(Cto_iz(k1, 5)) + Val(Cto_iz(k1, 4))
                    tw3(1) = tw2(1)
                    Dim myarray2(3) As AcadEntity
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

                    myarray2(0) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
                    tw2(0) = tw3(0)
                    tw2(1) = tw3(1) + Val(Cto_iz(k1, 3)) + Val(Cto_iz(k1, 6)) + Val(Cto_iz(k1, 7))
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

                    myarray2(1) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
                    tw2(0) = tw3(0) - 2 * Val(Cto_iz(k1, 5)) - Val(Cto_iz(k1, 4))
                    tw3(1) = tw2(1)
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

                    myarray2(2) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
                    tw3(0) = tw2(0)
                    tw3(1) = tw2(1) - Val(Cto_iz(k1, 3)) - Val(Cto_iz(k1, 6)) - Val(Cto_iz(k1, 7))
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw2, tw3)

                    myarray2(3) = ThisDrawing.ModelSpace.AddLine(tw2, tw3)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt080
                    ' The second rectangle goes into the same hatch as an inner loop.
                    hatch.AppendInnerLoop(myarray2)
                End If
8299:       Next k1

            'Trybi

99:         On Error GoTo -1
            ' GoTo -1 clears the error already being handled so that the new handler can take
            ' effect; from here any failure ends the section loop at label 8199.
            On Error GoTo 8199

            For k1 = 0 To k2 - 1
                If Val(TRyb(k1, 0)) = i Then
                    Dim d1 As Double
                    ' Column 4 is the height of the pipe bottom above the baseline, so the centre
                    ' sits one radius higher: with column 4 = 100 and column 5 = 400, the centre
                    ' is 300 above it.
                    tw2(0) = tw1(0) + Val(TRyb(k1, 3))
                    d1 = Val(TRyb(k1, 5)) / 2
                    tw2(1) = tw1(1) + Val(TRyb(k1, 4)) + d1

                    Cir = ThisDrawing.ModelSpace.AddCircle(tw2, d1)
                    Cir.Lineweight = ACAD_LWEIGHT.acLnWt040
                    tw3(0) = tw2(0) - d1 * 0.5
                    tw4(0) = tw3(0)
                    tw3(1) = tw1(1)
                    ' 0.1339 is about 1 - cos 30°, so these lines at ±d1/2 from the centre end on
                    ' the pipe circle at its lowest points for that offset.
                    tw4(1) = tw1(1) + Val(TRyb(k1, 4)) + d1 * 0.1339
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
                    tw3(0) = tw2(0) + d1 * 0.5
                    tw4(0) = tw3(0)
                    lineLi = ThisDrawing.ModelSpace.AddLine(tw3, tw4)
                    Dim UG As AcadArc
                    ' The angles are 4π/3 and 5π/3, so the arc covers the 60° sector under the
                    ' pipe between the two lines, 5 units outside the circle.
                    UG = ThisDrawing.ModelSpace.AddArc(tw2, d1 + 5, 4.188790204786387, 5.2359877559829835)
                    lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
                    ' The inner circle is column 6 inside the radius, and the thin outer circle is
                    ' column 7 outside it.
                    Cir = ThisDrawing.ModelSpace.AddCircle(tw2, d1 - Val(TRyb(k1, 6)))
                    Cir.Lineweight = ACAD_LWEIGHT.acLnWt040
                    Cir = ThisDrawing.ModelSpace.AddCircle(tw2, d1 + Val(TRyb(k1, 7)))
                    Cir.Lineweight = ACAD_LWEIGHT.acLnWt005
                    ' Both ends lie on the diameter at π/4, so the diametric dimension is drawn on
                    ' a diagonal with a zero leader length.
                    tw3(0) = tw2(0) - d1 * Sin(0.7853981633974475)
                    tw3(1) = tw2(1) - d1 * Cos(0.7853981633974475)
                    tw4(0) = tw2(0) + d1 * Sin(0.7853981633974475)
                    tw4(1) = tw2(1) + d1 * Cos(0.7853981633974475)
                    Dim dim1 As AcadDimDiametric
                    dim1 = ThisDrawing.ModelSpace.AddDimDiametric(tw3, tw4, 0)
                    dim1.TextHeight = 40
                End If
399:        Next k1

            ' Размеры высот
3990:       If n < 1 Then GoTo 3
            ' Needs at least two stations: one dimension per adjacent pair in sorted order, 400
            ' below the baseline.
            Dim dims As AcadDimAligned

            tw2(1) = tw1(1)
            tw3(1) = tw1(1)

            For m = 0 To n - 1

                tw2(0) = tw1(0) + xa(m)
                tw3(0) = tw1(0) + xa(m + 1)
                tw4(0) = (tw2(0) + tw3(0)) * 0.5
                tw4(1) = tw1(1) - 400
                dims = ThisDrawing.ModelSpace.AddDimAligned(tw2, tw3, tw4)
                dims.TextHeight = 40
                dims.Lineweight = ACAD_LWEIGHT.acLnWt020
                dims.Arrowhead1Type = AcDimArrowheadType.acArrowArchTick
                dims.Arrowhead2Type = AcDimArrowheadType.acArrowArchTick
            Next m
            ' The overall dimension spans the first to the last sorted station, 200 further down
            ' so it clears the chain.
            tw2(0) = tw1(0) + xa(0)
            tw3(0) = tw1(0) + xa(n)
            tw4(0) = (tw2(0) + tw3(0)) * 0.5
            tw4(1) = tw1(1) - 600
            dims = ThisDrawing.ModelSpace.AddDimAligned(tw2, tw3, tw4)
            dims.TextHeight = 40
            dims.Lineweight = ACAD_LWEIGHT.acLnWt020
            dims.Arrowhead1Type = AcDimArrowheadType.acArrowArchTick
            dims.Arrowhead2Type = AcDimArrowheadType.acArrowArchTick
3:      Next i
8199:   ThisDrawing.Application.ZoomAll()
    End Sub
    ''' <summary>
    ''' Rotates the offset (Dx, Dy) by angel_s, scales it by My/1000 and adds it to tw0: with angle
    ''' 0, Dx = 2000, Dy = 0 and My = 1, tw5 is tw0 moved 2 along x.
    ''' </summary>
    Public Sub ddd(ByVal angel_s As Double, ByVal Dx As Double, ByVal Dy As Double, ByVal My As Double)
        tw5(0) = tw0(0) + (Dx * Cos(angel_s) - Dy * Sin(angel_s)) * 0.001 * My
        tw5(1) = tw0(1) + (Dx * Sin(angel_s) + Dy * Cos(angel_s)) * 0.001 * My
    End Sub

End Module
End Namespace
