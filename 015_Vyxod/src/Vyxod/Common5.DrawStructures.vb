' Draws each structure record whose nt_co entry equals inn into AutoCAD model space, reading
' per-record module-level arrays and sharing the point buffers tw1, tw2, tw3 and tw5. Each ddd
' call leaves a point in tw5, which is copied out before the next call overwrites it. Rectangles
' get four heavy red edges, with the first two dimensioned, and a second ring of edges at factor
' 0.95 that bounds a grey solid hatch. Any other shape becomes a circle at Tw0 with a slightly
' smaller hatched circle inside. Every drawn structure also gets a text label rotated by angel_s.
Imports Autodesk.AutoCAD.Interop.Common

Namespace Vyxod
Partial Module Common5

    ''' <summary>
    ''' angel_s is the rotation applied to every corner, dimension offset and label. inn selects
    ''' which records are drawn.
    ''' </summary>
    Sub Нарисовать_СООРУЖЕНИЯ(angel_s As Double, inn As Integer)

        ' Color is the grey fill used for the hatches. Color_GEN, set to red below, is used for
        ' outlines and dimensions.
        Color.SetRGB(105, 105, 105)

        ' Define the hatch.
        Dim shpname As String
        Dim isAssociative As Boolean
        Dim hatchObject As Autodesk.AutoCAD.Interop.Common.AcadHatch
        Dim ptaj(0 To 3) As Autodesk.AutoCAD.Interop.Common.AcadEntity
        Dim outerLoop() As Autodesk.AutoCAD.Interop.Common.AcadEntity
        Dim patternType As Long
        patternType = 0 ' The pattern is predefined.
        isAssociative = True ' The pattern is associative.
        Dim lineangel As Double

        Dim dim1 As Autodesk.AutoCAD.Interop.Common.AcadDimAligned

        Dim i As Object
        Dim kol1 As Object
        ' The loop bound is inclusive, so records 0 through nto_c are visited.
        kol1 = nto_c

        Color_GEN.SetRGB(255, 0, 0)

        For i = 0 To kol1 Step 1
            ' A non-matching record jumps to m1, skipping all drawing for that index.
            If nt_co(i) <> inn Then GoTo m1

            If Forma_co(i) = "Прямоуг" Then

                ' Corners are taken relative to the record's offsets. The first coordinate runs
                ' from -Lev_dl_co to Dl_co-Lev_dl_co, a span of Dl_co. The second runs from
                ' -(Sir_co-Lev_sir_co) to Lev_sir_co, a span of Sir_co.
                ddd(angel_s, -Lev_dl_co(i), -(Sir_co(i) - Lev_sir_co(i)), 1)
                tw1(0) = tw5(0)
                tw1(1) = tw5(1)

                ddd(angel_s, -Lev_dl_co(i), Lev_sir_co(i), 1)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)

                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
                lineLi.TrueColor = Color_GEN

                ' The dimension line passes through the edge midpoint shifted 10 units at angel_s
                ' plus a quarter turn of pi/4 radians.
                tw3(0) = (tw1(0) + tw2(0)) * 0.5 + 10 * Math.Cos(angel_s + 0.7853981633974475)
                tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 10 * Math.Sin(angel_s + 0.7853981633974475)
                lineangel = lineLi.Angle
                dim1 = ThisDrawing.ModelSpace.AddDimAligned(tw1, tw2, tw3)
                dim1.TextHeight = 0.5
                dim1.Lineweight = ACAD_LWEIGHT.acLnWt020
                dim1.Arrowhead1Type = AcDimArrowheadType.acArrowArchTick
                dim1.Arrowhead2Type = AcDimArrowheadType.acArrowArchTick
                dim1.UnitsFormat = AcDimLUnits.acDimLFractional
                ' The shown length is the measured length times 1000, so an edge 0.25 units long
                ' is labelled 250.
                dim1.LinearScaleFactor = 1000.0
                ' Aligns the dimension text with the edge it measures.
                dim1.TextRotation = lineangel
                dim1.TrueColor = Color_GEN


                ' Each new edge starts at the previous edge's end, so the four edges form a closed
                ' chain back to the first corner.
                tw1(0) = tw2(0)
                tw1(1) = tw2(1)

                ddd(angel_s, Dl_co(i) - Lev_dl_co(i), Lev_sir_co(i), 1)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
                lineLi.TrueColor = Color_GEN

                tw3(0) = (tw1(0) + tw2(0)) * 0.5 + 10 * Math.Cos(angel_s + 0.7853981633974475)
                tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 10 * Math.Sin(angel_s + 0.7853981633974475)

                dim1 = ThisDrawing.ModelSpace.AddDimAligned(tw1, tw2, tw3)
                dim1.TextHeight = 0.5
                dim1.Lineweight = ACAD_LWEIGHT.acLnWt020
                dim1.Arrowhead1Type = AcDimArrowheadType.acArrowArchTick
                dim1.Arrowhead2Type = AcDimArrowheadType.acArrowArchTick
                dim1.UnitsFormat = AcDimLUnits.acDimLFractional
                dim1.LinearScaleFactor = 1000.0
                lineangel = lineLi.Angle
                dim1.TextRotation = lineangel
                dim1.TrueColor = Color_GEN


                tw1(0) = tw2(0)
                tw1(1) = tw2(1)

                ddd(angel_s, Dl_co(i) - Lev_dl_co(i), -(Sir_co(i) - Lev_sir_co(i)), 1)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)

                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
                lineLi.TrueColor = Color_GEN


                tw1(0) = tw2(0)
                tw1(1) = tw2(1)

                ddd(angel_s, -Lev_dl_co(i), -(Sir_co(i) - Lev_sir_co(i)), 1)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)

                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = ACAD_LWEIGHT.acLnWt040
                lineLi.TrueColor = Color_GEN


                ' The same four corners are computed again with factor 0.95 instead of 1. These
                ' lines are kept in ptaj as the hatch boundary, in order, so the loop closes.
                ddd(angel_s, -Lev_dl_co(i), -(Sir_co(i) - Lev_sir_co(i)), 0.95)
                tw1(0) = tw5(0)
                tw1(1) = tw5(1)

                ddd(angel_s, -Lev_dl_co(i), Lev_sir_co(i), 0.95)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)

                ptaj(0) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)


                tw1(0) = tw2(0)
                tw1(1) = tw2(1)

                ddd(angel_s, Dl_co(i) - Lev_dl_co(i), Lev_sir_co(i), 0.95)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)
                ptaj(1) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)


                tw1(0) = tw2(0)
                tw1(1) = tw2(1)
                ddd(angel_s, Dl_co(i) - Lev_dl_co(i), -(Sir_co(i) - Lev_sir_co(i)), 0.95)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)
                ptaj(2) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                tw1(0) = tw2(0)
                tw1(1) = tw2(1)
                ddd(angel_s, -Lev_dl_co(i), -(Sir_co(i) - Lev_sir_co(i)), 0.95)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)
                ptaj(3) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)


                ' Create the hatch object in modelspace.
                shpname = "Solid"
                ' The hatch is associative and is filled grey, while its boundary lines stay in
                ' the drawing.
                hatchObject = ThisDrawing.ModelSpace.AddHatch(patternType, shpname, isAssociative)
                hatchObject.AppendOuterLoop(ptaj)
                hatchObject.TrueColor = Color
            Else
                ReDim outerLoop(0 To 0)
                ' This branch covers every shape other than "Прямоуг". The radius is half of Dl_co
                ' scaled by 0.001, so Dl_co 800 gives 0.4.
                cyrcle = ThisDrawing.ModelSpace.AddCircle(Tw0, Dl_co(i) * 0.5 * 0.001)
                cyrcle.Lineweight = ACAD_LWEIGHT.acLnWt040
                cyrcle.TrueColor = Color_GEN

                ' The hatch boundary circle has radius Dl_co*0.485*0.001, which is 0.388 for Dl_co
                ' 800, so it sits just inside the outline.
                outerLoop(0) = ThisDrawing.ModelSpace.AddCircle(Tw0, Dl_co(i) * 0.485 * 0.001)
                ' Create the hatch object in modelspace.
                shpname = "Solid"
                hatchObject = ThisDrawing.ModelSpace.AddHatch(patternType, shpname, isAssociative)
                hatchObject.AppendOuterLoop(outerLoop)
                hatchObject.TrueColor = Color
            End If

            ' The label is anchored at the corner (-Lev_dl_co, Lev_sir_co) with factor 2.5. This
            ' runs for the circle branch too.
            ddd(angel_s, -Lev_dl_co(i), Lev_sir_co(i), 2.5)
            ' The text uses NOMKOL(inn), not the record index, so every matching record gets the
            ' same label. Str puts a leading space before positive numbers, giving "K- 5" for 5.
            Stroka1 = "K-" & Str(NOMKOL(inn))
            Text = ThisDrawing.ModelSpace.AddText(Stroka1, tw5 _
                        , 1.5)

            ' The label is rotated about its own insertion point by angel_s.
            Text.Rotate(tw5, angel_s)

m1:
        Next i

    End Sub
End Module
End Namespace
