' Copies contour polylines in the open ZWCAD drawing onto the KrasnyeOtmetki layer as separate
' red, heavy line segments. This can be done for a whole layer, for one picked polyline, or point
' by point from the user's clicks. Each handler hides the form while the user picks in the
' drawing, and an On Error jump brings the form back when a pick fails. All of them fill the
' form-level arrays tw1, tw2 and tw3 with x, y and z before each AddLine call. The elevation comes
' from the picked geometry or from TextBox4, which two buttons step by 0.1.
Imports System.Math
Imports ZWCAD
Imports EvnoTec.ZaldeLix.Runtime
Imports System.Runtime.InteropServices
Imports System.Runtime
Imports ZWCAD.DatabaseServices
Imports ZWCAD.Geometry
Imports ZWCAD.Windows
Partial Public Class frmGeoPodocnov
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Copies every polyline on the layer of a picked entity into red segments. Only lightweight
    ''' polylines are filtered by the elevation range in TextBox9 to TextBox10.
    ''' </summary>
    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Dim i, j, CountMas, Obj_Long_Name, TypeObj, Az
        Server.Kol_p_R = 0

        ' Any error, such as a cancelled pick or range text that CDbl cannot convert, jumps to
        ' 9999 so the form reappears.
        On Error GoTo 9999

        Sloi_Active("KrasnyeOtmetki")

        ' одуль увета


        layerObj.Color = ZcColor.zcMagenta
        layerObj.Lineweight = ZCAD_LWEIGHT.zcLnWt040
        Dim x, y
        Dim pts As Object
        Dim Coordin() As Double
        Dim line As ZcadLine

        CountMas = ThisDrawing.Layers.Count
        Dim Prompt As Object = " "

        Me.Hide()

        ' GetEntity puts the picked entity into pts, and its layer name decides which objects the
        ' loop processes.
        ThisDrawing.Utility.GetEntity(pts, Prompt, " Укажите красную горизонталь")

        Sloi_Name = pts.Layer
        x = pts.Elevation
        Coordin = pts.Coordinates
        pts.Update()
        y = UBound(Coordin)
        Obj_Long_Name = pts.ObjectName


        For Each elementObj As Object In Me.ThisDrawing.ModelSpace

            If elementObj.Layer <> Sloi_Name Then GoTo 1234


            ' InStr is case-sensitive here, so only object names containing "Polyline" go on; the
            ' rest jump to 1234, the end of the loop body.
            Az = InStr(elementObj.ObjectName, "Polyline")
            If Az = 0 Then GoTo 1234

            x = elementObj.Elevation

            Coordin = elementObj.Coordinates
            elementObj.Update()
            y = UBound(Coordin)
            If elementObj.ObjectName = "AcDbPolyline" Then

                ' The bounds are inclusive, so a contour at 150 passes when the boxes hold 140 and
                ' 160.
                If x < CDbl(TextBox9.Text) Or x > CDbl(TextBox10.Text) Then GoTo 1234
                tw1(2) = x
                tw2(2) = x

                ' Lightweight polylines store x,y pairs. With 3 vertices, UBound is 5 and j takes
                ' 0 and 2, which draws two segments at the polyline's elevation.
                For j = 0 To (y - 2) Step 2
                    tw1(0) = Coordin(j)
                    tw1(1) = Coordin(j + 1)
                    tw2(0) = Coordin(j + 2)
                    tw2(1) = Coordin(j + 3)
                    line = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    line.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    line.Color = ZCAD_COLOR.zcRed
                    Kol_p_R = Kol_p_R + 1

                Next

            Else
                ' Other polylines store x,y,z triples, so with 3 vertices UBound is 8 and j takes
                ' 0 and 3. A zero vertex z is replaced by the elevation; if that is also zero, the
                ' rest of this polyline is skipped.
                For j = 0 To y - 3 Step 3
                    tw1(0) = Coordin(j)
                    tw1(1) = Coordin(j + 1)
                    tw1(2) = Coordin(j + 2)
                    tw2(0) = Coordin(j + 3)
                    tw2(1) = Coordin(j + 4)
                    tw2(2) = Coordin(j + 5)
                    If tw1(2) = 0 Then tw1(2) = x
                    If tw1(2) = 0 Then Exit For
                    If tw2(2) = 0 Then tw2(2) = x
                    If tw2(2) = 0 Then Exit For
                    line = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    line.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    line.Color = ZCAD_COLOR.zcRed
                    Kol_p_R = Kol_p_R + 1
                Next
            End If
1234:
        Next
        Me.Show()
        StartPosition = FormStartPosition.WindowsDefaultBounds
        Exit Sub
9999:
        Me.Show()
        StartPosition = FormStartPosition.WindowsDefaultBounds
        Me.ThisDrawing.Regen(ZcRegenType.zcActiveViewport)

    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click

        ' Val reads the number with a dot as the separator, and Str writes it back with a leading
        ' space for non-negative values, so "120.3" becomes " 120.4".
        TextBox4.Text = Str(Val(TextBox4.Text) + 0.1)

    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        TextBox4.Text = Str(Val(TextBox4.Text) - 0.1)

    End Sub

    ''' <summary>
    ''' Draws a red contour as a chain of clicked segments at the TextBox4 elevation and labels each
    ''' segment.
    ''' </summary>
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click

        Dim T As Object
        Dim pts As Object, Az As Object
        Dim line As ZcadLine

        Sloi_Active("KrasnyeOtmetki") ' проверка слоя
        ' одуль увета

        layerObj.Color = ZcColor.zcMagenta
        layerObj.Lineweight = ZCAD_LWEIGHT.zcLnWt040


        tw1(2) = Val(TextBox4.Text)
        ' Val also returns zero for empty or non-numeric text, so such input is refused with a
        ' message before anything is drawn.
        If tw1(2) = 0 Then
            Dim S1 As String
            S1 = MsgBox("Внимание!Задайте отметку кр.горизонтали в окне", 0 + 0, "ИНЖКАД")
            Exit Sub
        End If

        ' The Do loop below has no exit test; it ends only when an error, such as a cancelled
        ' point prompt, jumps to m.
        On Error GoTo m
        tw1(2) = Val(TextBox4.Text)
        tw2(2) = Val(TextBox4.Text)

        Me.Hide()
        Prompt = vbCrLf & "Задайте отрезками красную горизонталь "
        T1 = Me.ThisDrawing.Utility.GetPoint(, Prompt)
        tw1(0) = T1(0) : tw1(1) = T1(1)

        Do
10:
            ' Passing T1 as the base point measures from the previous vertex, and T1 = T2 at the
            ' end of the loop chains the next segment on.
            T2 = Me.ThisDrawing.Utility.GetPoint(T1, Prompt)
            tw1(0) = T1(0) : tw1(1) = T1(1)
            tw2(0) = T2(0) : tw2(1) = T2(1)


            line = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
            line.Lineweight = ZCAD_LWEIGHT.zcLnWt040
            line.Color = ZCAD_COLOR.zcRed


            Az = line.Angle

            ' The label sits at the segment midpoint and is then rotated about it by the line's
            ' angle, so it lies along the segment.
            tw3(0) = (tw1(0) + tw2(0)) * 0.5 : tw3(1) = (tw1(1) + tw2(1)) * 0.5

            pts = Val(TextBox4.Text)
            ' Unless the value is whole, the label shows only the fractional part times 100 with
            ' two decimals: 152.35 gives 35.00, while 152 gives 152.00.
            T = (pts - Int(pts)) * 100

            If T = 0 Then Stroka = String.Format("{0:n2}", pts)

            If T <> 0 Then Stroka = String.Format("{0:n2}", T)

            QText = Me.ThisDrawing.ModelSpace.AddText(Stroka, tw3, 0.2)
            QText.Color = ZCAD_COLOR.zcRed
            QText.Rotate(tw3, Az)
            ThisDrawing.Regen(ZcRegenType.zcActiveViewport)

            T1 = T2
        Loop

m:      Me.Show()
        StartPosition = FormStartPosition.WindowsDefaultBounds

    End Sub

    ''' <summary>
    ''' Copies one picked polyline into red segments, all at the TextBox4 elevation instead of the
    ''' polyline's own heights.
    ''' </summary>
    Private Sub Button13_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button13.Click

        Dim i, j, CountMas, Obj_Long_Name, TypeObj, Az


        Dim x, y
        Dim line As ZcadLine

        x = Val(TextBox4.Text)
        If x = 0 Then
            MsgBox("Внимание!Задайте отметку кр.горизонтали в окне", 0 + 0, "ИНЖКАД")
            Exit Sub
        End If
        Dim pts


        Server.Kol_p_R = 0

        Sloi_Active("KrasnyeOtmetki")

        ' одуль увета


        layerObj.Color = ZcColor.zcMagenta
        layerObj.Lineweight = ZCAD_LWEIGHT.zcLnWt040

        Dim Coordin() As Double



        pts = ""
        ' A failed pick jumps to 15; after On Error GoTo 0, later errors are no longer caught by
        ' this handler.
        On Error GoTo 15
        Me.Hide()

        El = Me.ThisDrawing
        ThisDrawing.Utility.GetEntity(El, pts, " Укажите красную горизонталь")
        On Error GoTo 0


        ' Both spellings are tried because InStr is case-sensitive; if the name contains neither,
        ' nothing is drawn and the form just reappears.
        Az = InStr(El.ObjectName, "polyline")
        If Az = 0 Then
            Az = InStr(El.ObjectName, "Polyline")
        End If
        If Az <> 0 Then
            Coordin = El.Coordinates
            El.Update()
            y = UBound(Coordin)
            tw1(2) = x
            tw2(2) = x

            If El.ObjectName = "AcDbPolyline" Then

                For j = 0 To (y - 2) Step 2
                    tw1(0) = Coordin(j)
                    tw1(1) = Coordin(j + 1)
                    tw2(0) = Coordin(j + 2)
                    tw2(1) = Coordin(j + 3)
                    line = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    line.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    line.Color = ZCAD_COLOR.zcRed
                    Kol_p_R = Kol_p_R + 1
                Next
            Else
                ' From the x,y,z triples only x and y are copied, so tw1(2) and tw2(2) keep the
                ' elevation set above.
                For j = 0 To y - 3 Step 3
                    tw1(0) = Coordin(j)
                    tw1(1) = Coordin(j + 1)
                    tw2(0) = Coordin(j + 3)
                    tw2(1) = Coordin(j + 4)

                    line = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    line.Lineweight = ZCAD_LWEIGHT.zcLnWt040
                    line.Color = ZCAD_COLOR.zcRed
                    Kol_p_R = Kol_p_R + 1
                Next
            End If
        End If

15:
        Me.Show()
        StartPosition = FormStartPosition.WindowsDefaultBounds
    End Sub


End Class
