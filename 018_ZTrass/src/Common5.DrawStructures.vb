Option Compare Text

Partial Module Common5

    ''' <summary>
    ''' Draws in plan every structure record of Profil whose nt_co equals inn, placed around tw0 and
    ''' turned by angel_s in radians. Each corner comes from ddd, which rotates a millimetre offset,
    ''' scales it by 0.001 times a factor and adds it to tw0. Rectangular records get a red outline
    ''' of four sides, aligned dimensions on the first two sides, and a grey solid hatch. Other
    ''' shapes get a red circle and a grey solid disc centred on tw0. Each structure is then
    ''' labelled from NOMKOL(inn). tw0 must be set before the call; tw1, tw2, tw3 and tw5 are shared
    ''' points that this routine overwrites.
    ''' </summary>
    Public Sub Нарисовать_СООРУЖЕНИЯ(ByVal angel_s As Double, ByVal inn As Integer)

        ' Color is the grey used only for the hatches, while Color_GEN, set to red below, colours
        ' outlines and dimensions.
        Color.SetRGB(105, 105, 105)

        Dim patternType As Long = 0
        Dim isAssociative As Boolean = True
        Dim Hatch1 As ZWCAD.ZcadHatch
        Dim HatchType As String

        Dim dimension As ZWCAD.ZcadDimAligned
        Dim j

        ' The loop runs from 0 through Nto_c inclusive, so Nto_c is the last record index rather
        ' than a count.
        Dim d1 = Profil.Nto_c

        Dim io(3) As ZWCAD.ZcadEntity

        Color_GEN.SetRGB(255, 0, 0)

        For j = 0 To d1

            ' Records that belong to another element are skipped through label 5, so they get
            ' neither shape nor label.
            If Profil.nt_co(j) <> inn Then GoTo 5

            ' Option Compare Text makes this match case-insensitive. Any other Forma_co value,
            ' including empty, falls through to the circle branch.
            If Profil.Forma_co(j) = "Прямоуг" Then

                ' ddd leaves its result in tw5, so each call's point is copied out before the next
                ' call overwrites it.
                ddd(angel_s, -Profil.Lev_dl_co(j), -(Profil.Sir_co(j) - Profil.Lev_sir_co(j)), 1)
                tw1(0) = tw5(0)
                tw1(1) = tw5(1)

                ddd(angel_s, -Profil.Lev_dl_co(j), Profil.Lev_sir_co(j), 1)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)

                ' The first side lies across the width at Dx = -Lev_dl_co. With Lev_dl_co 500,
                ' Sir_co 1000, Lev_sir_co 400 and angle 0, it runs from tw0 + (-0.5, -0.6) to tw0
                ' + (-0.5, 0.4), which is 1.0 unit long.
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                lineLi.TrueColor = Color_GEN

                ' This places the dimension text 10 units off the side's midpoint, at 45 degrees
                ' past the plan direction. angel_s is in radians.
                tw3(0) = (tw1(0) + tw2(0)) * 0.5 + 10 * Math.Cos(angel_s + Pi0 / 4)
                tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 10 * Math.Sin(angel_s + Pi0 / 4)
                ' The side's own angle is read so the dimension text lies along it, whatever
                ' angel_s is.
                Dim angle As Double = lineLi.Angle

                dimension = ThisDrawing.ModelSpace.AddDimAligned(tw1, tw2, tw3)
                dimension.TextHeight = 0.5
                dimension.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
                dimension.Arrowhead1Type = ZWCAD.ZcDimArrowheadType.zcArrowArchTick
                dimension.Arrowhead2Type = ZWCAD.ZcDimArrowheadType.zcArrowArchTick
                dimension.UnitsFormat = ZWCAD.ZcDimLUnits.zcDimLFractional
                ' A side 1.2 drawing units long is labelled 1200.
                dimension.LinearScaleFactor = 1000
                dimension.TextRotation = angle
                dimension.TrueColor = Color_GEN
                '--------------------------------------------------------------------------
                tw1(0) = tw2(0)
                tw1(1) = tw2(1)

                ddd(angel_s, Profil.Dl_co(j) - Profil.Lev_dl_co(j), Profil.Lev_sir_co(j), 1)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)

                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                lineLi.TrueColor = Color_GEN

                tw3(0) = (tw1(0) + tw2(0)) * 0.5 + 10 * Math.Cos(angel_s + Pi0 / 4)
                tw3(1) = (tw1(1) + tw2(1)) * 0.5 + 10 * Math.Sin(angel_s + Pi0 / 4)

                dimension = ThisDrawing.ModelSpace.AddDimAligned(tw1, tw2, tw3)
                dimension.TextHeight = 0.5
                dimension.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
                dimension.Arrowhead1Type = ZWCAD.ZcDimArrowheadType.zcArrowArchTick
                dimension.Arrowhead2Type = ZWCAD.ZcDimArrowheadType.zcArrowArchTick
                dimension.UnitsFormat = ZWCAD.ZcDimLUnits.zcDimLFractional
                dimension.LinearScaleFactor = 1000

                ' The angle is read again because this side is perpendicular to the first.
                angle = lineLi.Angle
                dimension.TextRotation = angle
                dimension.TrueColor = Color_GEN
                '------------------------------------------------------------------------
                tw1(0) = tw2(0)
                tw1(1) = tw2(1)

                ddd(angel_s, Profil.Dl_co(j) - Profil.Lev_dl_co(j), -(Profil.Sir_co(j) - Profil.Lev_sir_co(j)), 1)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)

                ' The third and fourth sides close the outline and get no dimensions.
                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                lineLi.TrueColor = Color_GEN

                '-------------------------------------------------------------------------
                tw1(0) = tw2(0)
                tw1(1) = tw2(1)

                ddd(angel_s, -Profil.Lev_dl_co(j), -(Profil.Sir_co(j) - Profil.Lev_sir_co(j)), 1)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)

                lineLi = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                lineLi.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                lineLi.TrueColor = Color_GEN

                '------------------------------------------------------------------------
                ddd(angel_s, -Profil.Lev_dl_co(j), -(Profil.Sir_co(j) - Profil.Lev_sir_co(j)), 0.95)
                ' With factor 0.95 the same four corners are pulled 5% toward tw0, not toward the
                ' rectangle's centre. The hatch boundary therefore sits inside the outline only
                ' when tw0 lies within the rectangle.
                tw1(0) = tw5(0)
                tw1(1) = tw5(1)

                ddd(angel_s, -Profil.Lev_dl_co(j), Profil.Lev_sir_co(j), 0.95)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)

                ' These boundary lines run in the same order as the outline, so io forms one
                ' closed loop for AppendOuterLoop.
                io(0) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                '----------------------------------------------------------------
                tw1(0) = tw2(0)
                tw1(1) = tw2(1)

                ddd(angel_s, Profil.Dl_co(j) - Profil.Lev_dl_co(j), Profil.Lev_sir_co(j), 0.95)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)

                io(1) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                '--------------------------------------------------------------------------
                tw1(0) = tw2(0)
                tw1(1) = tw2(1)

                ddd(angel_s, Profil.Dl_co(j) - Profil.Lev_dl_co(j), -(Profil.Sir_co(j) - Profil.Lev_sir_co(j)), 0.95)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)

                io(2) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                '------------------------------------------------------------------------
                tw1(0) = tw2(0)
                tw1(1) = tw2(1)

                ddd(angel_s, -Profil.Lev_dl_co(j), -(Profil.Sir_co(j) - Profil.Lev_sir_co(j)), 0.95)
                tw2(0) = tw5(0)
                tw2(1) = tw5(1)

                io(3) = ThisDrawing.ModelSpace.AddLine(tw1, tw2)

                HatchType = "Solid"
                ' The hatch is created empty and gets its single boundary loop on the next line.
                Hatch1 = ThisDrawing.ModelSpace.AddHatch(patternType, HatchType, isAssociative)
                Hatch1.AppendOuterLoop(io)
                Hatch1.TrueColor = Color


            Else


                ' A circle is closed by itself, so a one-element array is enough for the outer
                ' loop.
                Dim oi(0) As ZWCAD.ZcadEntity
                ' The radius is half of Dl_co scaled by 0.001. Dl_co 1000 gives an outline of
                ' radius 0.5 and a hatched disc of 0.485.
                ris.cyrcle = ThisDrawing.ModelSpace.AddCircle(tw0, Profil.Dl_co(j) * 0.5 * 0.001)
                ris.cyrcle.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                ris.cyrcle.TrueColor = Color_GEN

                ' This inner circle is only the hatch boundary; the visible outline is the circle
                ' above.
                oi(0) = ThisDrawing.ModelSpace.AddCircle(tw0, Profil.Dl_co(j) * 0.485 * 0.001)

                HatchType = "Solid"
                Hatch1 = ThisDrawing.ModelSpace.AddHatch(patternType, HatchType, isAssociative)
                Hatch1.AppendOuterLoop(oi)
                Hatch1.TrueColor = Color


            End If

            ' The label sits near the Lev_dl_co/Lev_sir_co corner for both shapes. Every structure
            ' of element inn gets the same number.
            ddd(angel_s, -Profil.Lev_dl_co(j), Profil.Lev_sir_co(j), 2.5)
            ' Str puts a leading space before a non-negative number, so 3 gives "K- 3".
            Stroka1 = "K-" & Str(NOMKOL(inn))
            ' The text is 1.5 units high. It is inserted at the corner offset scaled by 2.5, so it
            ' stays outside the shape when tw0 lies inside it.
            Text = ThisDrawing.ModelSpace.AddText(Stroka1, tw5, 1.5)
            ' The text is turned about its own insertion point to follow the plan direction.
            Text.Rotate(tw5, angel_s)

5:
        Next j

    End Sub

End Module
