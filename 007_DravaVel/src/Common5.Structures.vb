' Draws one structure element into the drawing's model space: either a rectangle with two aligned
' dimensions and a solid-filled inner outline, or a filled circle, followed by a text label and
' small corner marker circles. Every point comes from ddd, which takes the rotation angle, two
' offsets and a factor and leaves its result in tw5. The code copies tw5 into tw1 or tw2 before
' the next call overwrites it. Element data are read from shared arrays indexed up to Nto_c.
Option Strict Off
Option Explicit On
Imports System
Imports System.Data.OleDb
Imports System.Math
Imports System.Reflection
Partial Module Common5


#Region "Нарисовать СООРУЖЕНИЯ"
    ''' <summary>
    ''' Scans items 0 to Nto_c for one whose nt_co equals inn. The Exit Sub and Exit For statements
    ''' below stop all work after the first match, so later items with the same inn are not drawn.
    ''' </summary>
    Public Sub Нарисовать_СООРУЖЕНИЯ(ByVal angel_s As Double, ByVal inn As Integer)


        Dim isAssociative As Boolean, Shraf As Object, Dim1 As Object
        Dim mas(3) As Object, Ss As String, mas22() As Object
        Dim patternType As Long, Rotate_Text As Double
        patternType = 0
        isAssociative = True 'True ' True - зал.штриховка False - зал.невидимая

        For i = 0 To Nto_c
            If nt_co(i) <> inn Then GoTo metka1
            ' Corners are passed to ddd as offsets from a reference point: along the length from
            ' -Lev_dl_co to Dl_co-Lev_dl_co, and across from -(Sir_co-Lev_sir_co) to Lev_sir_co.
            ' For example, Dl_co=600 and Lev_dl_co=200 give -200 and 400.
            If Forma_co(i) = "Прямоуг" Then
                ddd(angel_s, -Lev_dl_co(i), -(Sir_co(i) - Lev_sir_co(i)), 1)
                tw1(0) = tw5(0) 'пер позиция  начало
                tw1(1) = tw5(1)
                ddd(angel_s, -Lev_dl_co(i), Lev_sir_co(i), 1)
                tw2(0) = tw5(0) 'пер позиция   конец
                tw2(1) = tw5(1)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = 40
                lineLi.Color = Color_gen

                ' The dimension line sits at the edge midpoint, shifted 10 units in the direction
                ' angel_s plus a quarter pi (45 degrees).
                tw3(0) = (tw1(0) + tw2(0)) * 0.5 + 10 * Cos(angel_s + 0.7853981633974475)
                tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 10 * Sin(angel_s + 0.7853981633974475)

                ' The rotation is taken from the edge just drawn, so the dimension text runs along
                ' that edge.
                Rotate_Text = lineLi.Angle
                Dim1 = ThisDrawing.ModelSpace.AddDimAligned(tw1, tw2, tw3)
                Dim1.TextHeight = 0.5
                Dim1.Lineweight = 20
                ' The measured length is multiplied by 1000 before display, matching the 0.001
                ' scale used for the circle radius below. An edge 0.6 units long is labelled 600.
                Dim1.LinearScaleFactor = 1000
                Dim1.TextRotation = Rotate_Text
                Dim1.Color = Color_gen

                ' Each new edge starts where the previous one ended, so the four edges close back
                ' on the first corner.
                tw1(0) = tw2(0)
                tw1(1) = tw2(1)
                ddd(angel_s, Dl_co(i) - Lev_dl_co(i), Lev_sir_co(i), 1)
                tw2(0) = tw5(0) 'пер позиция   конец
                tw2(1) = tw5(1)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = 40
                lineLi.Color = Color_gen
                tw3(0) = (tw1(0) + tw2(0)) * 0.5 + 10 * Cos(angel_s + 0.7853981633974475)
                tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 10 * Sin(angel_s + 0.7853981633974475)


                Dim1 = ThisDrawing.ModelSpace.AddDimAligned(tw1, tw2, tw3)
                Dim1.TextHeight = 0.5
                Dim1.Lineweight = 20
                Dim1.LinearScaleFactor = 1000

                Rotate_Text = lineLi.Angle
                Dim1.TextRotation = Rotate_Text
                Dim1.Color = Color_gen

                tw1(0) = tw2(0)
                tw1(1) = tw2(1)
                ddd(angel_s, Dl_co(i) - Lev_dl_co(i), -(Sir_co(i) - Lev_sir_co(i)), 1)
                tw2(0) = tw5(0) 'пер позиция   конец
                tw2(1) = tw5(1)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = 40
                lineLi.Color = Color_gen

                tw1(0) = tw2(0)
                tw1(1) = tw2(1)
                ddd(angel_s, -Lev_dl_co(i), -(Sir_co(i) - Lev_sir_co(i)), 1)
                tw2(0) = tw5(0) 'пер позиция   конец
                tw2(1) = tw5(1)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = 40
                lineLi.Color = Color_gen

                ' *********************************************************************
                ddd(angel_s, -Lev_dl_co(i), -(Sir_co(i) - Lev_sir_co(i)), 0.95)
                ' The same four corners are passed with factor 0.95 instead of 1. These lines keep
                ' their default style and are collected in mas to serve as the hatch boundary.
                tw1(0) = tw5(0) 'пер позиция   начало
                tw1(1) = tw5(1)
                ddd(angel_s, -Lev_dl_co(i), Lev_sir_co(i), 0.95)
                tw2(0) = tw5(0) 'пер позиция   конец
                tw2(1) = tw5(1)

                mas(0) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)


                tw1(0) = tw2(0)
                tw1(1) = tw2(1)
                ddd(angel_s, Dl_co(i) - Lev_dl_co(i), Lev_sir_co(i), 0.95)
                tw2(0) = tw5(0) 'пер позиция   начало
                tw2(1) = tw5(1)
                mas(1) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                tw1(0) = tw2(0)
                tw1(1) = tw2(1)

                ddd(angel_s, Dl_co(i) - Lev_dl_co(i), -(Sir_co(i) - Lev_sir_co(i)), 0.95)
                tw2(0) = tw5(0) 'пер позиция   начало
                tw2(1) = tw5(1)
                mas(2) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                tw1(0) = tw2(0)
                tw1(1) = tw2(1)
                ddd(angel_s, -Lev_dl_co(i), -(Sir_co(i) - Lev_sir_co(i)), 0.95)
                tw2(0) = tw5(0) 'пер позиция   начало
                tw2(1) = tw5(1)
                mas(3) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                ' *********************************************************************
                Ss = "Solid"
                Shraf = ThisDrawing.ModelSpace.AddHatch(patternType, Ss, isAssociative) 'True - зал.штриховка False - зал.невидимая!!!!!! нет!!!!!!
                ' AppendOuterLoop needs the lines in mas to join end to end in a closed loop,
                ' which the tw1-from-tw2 chaining provides.
                Shraf.AppendOuterLoop(mas)
                Shraf.Color = Color
            Else 'круг колона
                ' Any Forma_co value other than the rectangle string is drawn as a round column
                ' centred at tw0.
                ReDim mas22(0 To 0)
                ' Dl_co is treated as a diameter and scaled by 0.001. A value of 600 gives radius
                ' 0.3 for the outline and 0.291 for the filled inner circle.
                cyrcle = ThisDrawing.ModelSpace.AddCircle(tw0, Dl_co(i) * 0.5 * 0.001)
                cyrcle.Lineweight = 40
                cyrcle.Color = Color_gen
                mas22(0) = ThisDrawing.ModelSpace.AddCircle(tw0, Dl_co(i) * 0.485 * 0.001)

                Ss = "Solid"
                Shraf = ThisDrawing.ModelSpace.AddHatch(patternType, Ss, isAssociative) 'True - зал.штриховка False - зал.невидимая!!!!!! нет!!!!!!
                Shraf.AppendOuterLoop(mas22)
                Shraf.Color = Color
            End If

            ddd(angel_s, -Lev_dl_co(i), Lev_sir_co(i), 2.5)
            ' Takes the first two characters of Haim_co and appends Str(Kol_co), which puts a
            ' leading space before non-negative numbers: "AB" and 3 give "AB 3".
            Stroka1 = Mid(Haim_co(i), 1, 2) & Str(Kol_co(i))

            ' The text is created at height 1.5, then rotated about its own insertion point by
            ' angel_s.
            Text = ThisDrawing.ModelSpace.AddText(Stroka1, tw5, 1.5)
            Text.Rotate(tw5, angel_s)

            ' Marker circles sit 1000 units in from the rectangle corners. These offsets use the
            ' rectangle fields even for the round shape.
            ddd(angel_s, -Lev_dl_co(i) + 1000, -(Sir_co(i) - Lev_sir_co(i)) + 1000, 1)
            cyrcle = ThisDrawing.ModelSpace.AddCircle(tw5, 0.35)
            cyrcle.Color = Color_gen
            cyrcle.Lineweight = 20

            ' Luk_co sets how many markers are drawn: 1, 2 or 3 stop after that many, and any
            ' other value draws all four. Exit Sub leaves the whole procedure, not just this item.
            If Luk_co(i) = 1 Then Exit Sub 'Luk = 1    нарисовать дугу на отметке 1мм
            ddd(angel_s, (Dl_co(i) - Lev_dl_co(i) - 1000), (Lev_sir_co(i) - 1000), 1)
            cyrcle = ThisDrawing.ModelSpace.AddCircle(tw5, 0.35)
            cyrcle.Color = Color_gen
            cyrcle.Lineweight = 20


            If Luk_co(i) = 2 Then Exit Sub 'нарисовать дугу на отметке 2мм
            ddd(angel_s, -Lev_dl_co(i) + 1000, (Lev_sir_co(i) - 1000), 1)
            cyrcle = ThisDrawing.ModelSpace.AddCircle(tw5, 0.35)
            cyrcle.Color = Color_gen
            cyrcle.Lineweight = 20

            If Luk_co(i) = 3 Then Exit Sub 'нарисовать дугу на отметке 3мм
            ddd(angel_s, (Dl_co(i) - Lev_dl_co(i) - 1000), -((Sir_co(i) - Lev_sir_co(i))) + 1000, 1)
            cyrcle = ThisDrawing.ModelSpace.AddCircle(tw5, 0.35)
            cyrcle.Color = Color_gen
            cyrcle.Lineweight = 20



            ' After all four markers are drawn, the loop ends here, with the same effect as the
            ' Exit Sub branches.
            Exit For

metka1:
        Next i
    End Sub
#End Region

End Module
