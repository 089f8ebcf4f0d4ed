' Draws in model space the structures whose nt_co entry equals inn, passing rotation angel_s on to
' ddd. For "Прямоуг" entries it draws a red outline with two aligned dimensions and a slightly
' smaller grey solid hatch. Other entries get a red circle at tw0 with a grey solid hatched disc
' inside. Corner points come from ddd, which is called with offsets and the module arrays tw1, tw2
' and tw5 are read after it. Each matching structure then gets a "K-" label.
Imports ZWCAD


Namespace Z_Vyxod
Partial Module Common5

    Public Sub Нарисовать_СООРУЖЕНИЯ(angel_s As Double, inn As Integer)

        ' Color is the fill colour applied to the solid hatches. Color_GEN is the outline and
        ' dimension colour.
        Color.SetRGB(105, 105, 105)

        Dim regionEnt(3) As ZcadEntity
        Dim Patern As String
        Dim isAssociative As Boolean
        Dim patternType As Long

        patternType = 0
        isAssociative = True

        Dim lim As Object
        lim = Nto_c

        Color_GEN.SetRGB(255, 0, 0)

        ' The loop runs from 0 to Nto_c inclusive, so the co arrays must have at least Nto_c+1
        ' entries.
        For j As Object = 0 To lim Step 1
            If nt_co(j) = inn Then
                If Forma_co(j) = "Прямоуг" Then
                    ' The corners use local offsets. One axis spans -Lev_dl_co to Dl_co-Lev_dl_co,
                    ' a length of Dl_co. The other spans -(Sir_co-Lev_sir_co) to Lev_sir_co, a
                    ' width of Sir_co. For example, Dl_co=4 and Lev_dl_co=1 give -1 to 3. Each ddd
                    ' call leaves its point in tw5, which is copied out before the next call
                    ' overwrites it.
                    ddd(angel_s, -Lev_dl_co(j), -(Sir_co(j) - Lev_sir_co(j)), 1)
                    tw1(0) = tw5(0)
                    tw1(1) = tw5(1)
                    ddd(angel_s, -Lev_dl_co(j), Lev_sir_co(j), 1)
                    tw2(0) = tw5(0)
                    tw2(1) = tw5(1)
                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Massivy.lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    Massivy.lineLi.TrueColor = Color_GEN
                    ' 0.7853981633974475 is π/4. The dimension line is placed 10 units from the
                    ' edge midpoint in direction angel_s+45°.
                    tw3(0) = (tw1(0) + tw2(0)) / 2 + 10 * Math.Cos(angel_s + 0.7853981633974475)
                    tw3(1) = (tw1(1) + tw2(1)) / 2 + 10 * Math.Sin(angel_s + 0.7853981633974475)
                    Dim angle As Double
                    angle = lineLi.Angle

                    Dim dimension As ZcadDimAligned = ThisDrawing.ModelSpace.AddDimAligned(tw1, tw2, tw3)
                    dimension.TextHeight = 0.5
                    dimension.Lineweight = ZCAD_LWEIGHT.zcLnWt020
                    dimension.Arrowhead1Type = ZcDimArrowheadType.zcArrowArchTick
                    dimension.Arrowhead2Type = ZcDimArrowheadType.zcArrowArchTick
                    dimension.UnitsFormat = ZcDimLUnits.zcDimLFractional
                    ' The scale factor 1000 multiplies the measured drawing length in the
                    ' dimension text, so an edge of 0.5 units reads 500.
                    dimension.LinearScaleFactor = 1000
                    dimension.TextRotation = angle
                    dimension.TrueColor = Color_GEN


                    ' The end of the previous edge becomes the start of the next one. The four
                    ' edges therefore chain around the rectangle and return to the first corner.
                    ' Only the first two edges are dimensioned.
                    tw1(0) = tw2(0)
                    tw1(1) = tw2(1)
                    ddd(angel_s, (Dl_co(j) - Lev_dl_co(j)), Lev_sir_co(j), 1)
                    tw2(0) = tw5(0)
                    tw2(1) = tw5(1)
                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Massivy.lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    Massivy.lineLi.TrueColor = Color_GEN
                    tw3(0) = (tw1(0) + tw2(0)) / 2 + 10 * Math.Cos(angel_s + 0.7853981633974475)
                    tw3(1) = (tw1(1) + tw2(1)) / 2 + 10 * Math.Sin(angel_s + 0.7853981633974475)

                    Dim dimension1 As ZcadDimAligned = ThisDrawing.ModelSpace.AddDimAligned(tw1, tw2, tw3)
                    dimension1.TextHeight = 0.5
                    dimension1.Lineweight = ZCAD_LWEIGHT.zcLnWt020
                    dimension1.Arrowhead1Type = ZcDimArrowheadType.zcArrowArchTick
                    dimension1.Arrowhead2Type = ZcDimArrowheadType.zcArrowArchTick
                    dimension1.UnitsFormat = ZcDimLUnits.zcDimLFractional
                    dimension1.LinearScaleFactor = 1000
                    angle = lineLi.Angle
                    dimension1.TextRotation = angle
                    dimension1.TrueColor = Color_GEN

                    tw1(0) = tw2(0)
                    tw1(1) = tw2(1)
                    ddd(angel_s, (Dl_co(j) - Lev_dl_co(j)), -(Sir_co(j) - Lev_sir_co(j)), 1)
                    tw2(0) = tw5(0)
                    tw2(1) = tw5(1)
                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Massivy.lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    Massivy.lineLi.TrueColor = Color_GEN



                    tw1(0) = tw2(0)
                    tw1(1) = tw2(1)
                    ddd(angel_s, -Lev_dl_co(j), -(Sir_co(j) - Lev_sir_co(j)), 1)
                    tw2(0) = tw5(0)
                    tw2(1) = tw5(1)
                    Massivy.lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Massivy.lineLi.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    Massivy.lineLi.TrueColor = Color_GEN


                    ' The same four corners are recomputed with 0.95 passed to ddd instead of 1.
                    ' These lines are collected in regionEnt to form the boundary for the hatch.
                    ddd(angel_s, -Lev_dl_co(j), -(Sir_co(j) - Lev_sir_co(j)), 0.95)
                    tw1(0) = tw5(0)
                    tw1(1) = tw5(1)
                    ddd(angel_s, -Lev_dl_co(j), Lev_sir_co(j), 0.95)
                    tw2(0) = tw5(0)
                    tw2(1) = tw5(1)
                    regionEnt(0) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                    tw1(0) = tw2(0)
                    tw1(1) = tw2(1)
                    ddd(angel_s, (Dl_co(j) - Lev_dl_co(j)), Lev_sir_co(j), 0.95)
                    tw2(0) = tw5(0)
                    tw2(1) = tw5(1)
                    regionEnt(1) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                    tw1(0) = tw2(0)
                    tw1(1) = tw2(1)
                    ddd(angel_s, (Dl_co(j) - Lev_dl_co(j)), -(Sir_co(j) - Lev_sir_co(j)), 0.95)
                    tw2(0) = tw5(0)
                    tw2(1) = tw5(1)
                    regionEnt(2) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                    tw1(0) = tw2(0)
                    tw1(1) = tw2(1)
                    ddd(angel_s, -Lev_dl_co(j), -(Sir_co(j) - Lev_sir_co(j)), 0.95)
                    tw2(0) = tw5(0)
                    tw2(1) = tw5(1)
                    regionEnt(3) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Patern = "Solid"
                    Dim modelSpace As IZcadModelSpace = ThisDrawing.ModelSpace
                    ' A "Solid" pattern with patternType 0 is associative (isAssociative is True),
                    ' so it is tied to the four regionEnt lines that form its outer loop.
                    Dim hatchObj As ZcadHatch = modelSpace.AddHatch(patternType, Patern, isAssociative)
                    hatchObj.AppendOuterLoop(regionEnt)
                    hatchObj.TrueColor = Color
                Else
                    Dim innerLoop(0) As ZcadEntity

                    ' The radius is Dl_co*0.5*0.001. For example, Dl_co=2000 gives radius 1. The
                    ' centre is tw0 as it stands, so angel_s and the Lev offsets do not move the
                    ' circle.
                    ris.cyrcle = ThisDrawing.ModelSpace.AddCircle(tw0, Dl_co(j) * 0.5 * 0.001)
                    ris.cyrcle.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    ris.cyrcle.TrueColor = Color_GEN
                    ' The inner circle has radius Dl_co*0.485*0.001. It is the only boundary of
                    ' the fill, so the hatched disc sits just inside the red outline.
                    innerLoop(0) = ThisDrawing.ModelSpace.AddCircle(tw0, Dl_co(j) * 0.485 * 0.001)
                    Patern = "Solid"
                    Dim modelSpace As IZcadModelSpace = ThisDrawing.ModelSpace
                    Dim hatchObj As ZcadHatch = modelSpace.AddHatch(patternType, Patern, isAssociative)
                    hatchObj.AppendOuterLoop(innerLoop)
                    hatchObj.TrueColor = Color
                End If

                ' The label anchor comes from ddd with the corner offsets and 2.5 as its last
                ' argument.
                ddd(angel_s, -Lev_dl_co(j), Lev_sir_co(j), 2.5)

                ' The text uses NOMKOL(inn), not an index by j, so every matching structure gets
                ' the same label. Str puts a leading space before non-negative numbers, which
                ' gives "K- 3".
                Stroka1 = "K-" & Str(NOMKOL(inn))

                Text = ThisDrawing.ModelSpace.AddText(Stroka1, tw5, 1.5)
                ' Rotating about its own insertion point tw5 by angel_s aligns the text with the
                ' rotated outline.
                Text.Rotate(tw5, angel_s)
            End If
        Next
    End Sub

End Module
End Namespace
