' Marks contour lines in a ZWCAD drawing from a dialog form, placing blue circles, elevation
' labels or red line segments on a dedicated marks layer. Each drawing handler first makes its
' target layer current through Sloi_Active and then styles it through layerObj. It hides the form
' while the user picks in the drawing and shows it again afterwards. Button6 and Button12 process
' every polyline on the picked entity's layer, while Button8 processes only the picked polyline.
' Button7 places marks at points the user picks. The elevation typed in TextBox2 is checked
' against the range held in TextBox9 and TextBox10, and the counters Kol_p_R and Kol_p_B tally the
' created marks.
Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox

    ''' <summary>
    ''' These hold only the most recently created circle and text; every handler overwrites them on
    ''' each mark it adds.
    ''' </summary>
    Dim Circus As ZWCAD.ZcadCircle
    Dim QText As ZWCAD.ZcadText

    Private Sub Button6_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button6.Click
        ' Counts the circles created across all polylines in this run.
        Kol_p_R = 0
        ' From here a failing call, such as reading Elevation or Coordinates from an unsuitable
        ' entity, is skipped and execution continues with the next line.
        On Error Resume Next
        Sloi_Active("Извлечённые_отметки")
        layerObj.color = ZWCAD.ZcColor.zcMagenta
        layerObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040

        Dim Polyline As ZWCAD.ZcadPolyline
        Dim Prompt As Object
        Prompt = ""
        Polyline = ThisDrawing
        Me.Hide()
        ' The form is hidden so the user can pick in the drawing; GetEntity fills Polyline with
        ' the chosen entity.
        ThisDrawing.Utility.GetEntity(Polyline, Prompt, " Укажите черную горизонталь")
        ' Only the picked entity's layer matters from here; the loop below processes every
        ' polyline on that layer, including the picked one.
        Sloi_Name = Polyline.Layer
        Dim Vvv As Object = Polyline.Elevation
        Dim Coord() As Double = Polyline.Coordinates
        Polyline.Update()
        Dim Ver_P As Object = UBound(Coord)
        Dim P_ObjInf As Object = Polyline.ObjectName
        Dim acadModelSpace As ZWCAD.ZcadModelSpace = ThisDrawing.ModelSpace
        Dim Polyline1
        Dim L11
        Dim A, B
        For Each Polyline1 In acadModelSpace
            If Polyline1.Layer <> Sloi_Name Then GoTo 1234
            ' Entities whose ObjectName does not contain "Polyline" are skipped by jumping to the
            ' loop's end.
            L11 = InStr(Polyline1.ObjectName, "Polyline")
            If L11 = 0 Then GoTo 1234
            Vvv = Polyline1.Elevation
            Coord = Polyline1.Coordinates
            Polyline1.Update()
            Ver_P = UBound(Coord)
            If Polyline1.ObjectName = ("AcDbPolyline") Then
                ' A lightweight polyline has one elevation for all vertices and Coordinates holds
                ' only x,y pairs; an elevation of 0 skips the whole polyline.
                If Vvv = 0 Then GoTo 1234
                tw1(2) = Vvv
                ' Each vertex gets a circle and, 0.5 to its right, a label with the polyline's
                ' elevation.
                For A = 0 To Ver_P Step 2
                    tw1(0) = Coord(A)
                    tw1(1) = Coord(A + 1)
                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                    Circus.Color = ZWCAD.ZCAD_COLOR.zcBlue
                    Dim Qstr As String = String.Format("{0:n2}", Vvv)
                    tw1(0) = tw1(0) + 0.5
                    QText = ThisDrawing.ModelSpace.AddText(Qstr, tw1, 0.5)
                    Kol_p_R = Kol_p_R + 1
                Next
            Else
                ' Here Coordinates holds x,y,z triples, so stopping at Ver_P - 2 keeps B + 2 in
                ' bounds: with 3 vertices UBound is 8 and B takes 0, 3 and 6.
                For B = 0 To Ver_P - 2 Step 3
                    tw1(0) = Coord(B)
                    tw1(1) = Coord(B + 1)
                    tw1(2) = Coord(B + 2)
                    ' A vertex with z = 0 falls back to the polyline's Elevation; if that is also
                    ' 0, the rest of this polyline is left unmarked and the next entity is
                    ' processed.
                    If tw1(2) = 0 Then tw1(2) = Vvv
                    If tw1(2) = 0 Then Exit For
                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                    Circus.Color = ZWCAD.ZCAD_COLOR.zcBlue
                    tw1(0) = tw1(0) + 0.5
                    Kol_p_R = Kol_p_R + 1
                Next
            End If
1234:
        Next
        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
        Exit Sub
9999:       Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
    End Sub

    Private Sub Button7_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button7.Click
        Sloi_Active("Извлечённые_отметки")
        layerObj.color = ZWCAD.ZcColor.zcMagenta
        layerObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040

        Dim ML8
        Dim Shag
        Dim Val2 As Object = Val(TextBox2.Text)
        ' The typed elevation must lie between the bounds in TextBox9 and TextBox10, inclusive;
        ' otherwise nothing is drawn.
        If Val2 < CDbl(TextBox9.Text) Or Val2 > CDbl(TextBox10.Text) Then
            ML8 = MsgBox("Внимание!Заданная отметка не в диапазоне отметок", , "ИНЖКАД")
            Exit Sub
        End If
        On Error GoTo 9913
        Shag = 1.0
        ' The loop has no exit condition; it ends only when a call raises an error, which jumps to
        ' 9913 and leaves the handler.
        Do
10:             Prompt = vbCrLf & "Укажите точку :"
            T1 = ThisDrawing.Utility.GetPoint(, Prompt)
            tw1(0) = T1(0)
            tw1(1) = T1(1)
            ' The circle's z is the numeric value of TextBox2, while the label shows its raw text.
            tw1(2) = Val(TextBox2.Text)
            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
            Circus.Color = ZWCAD.ZCAD_COLOR.zcBlue
            tw1(0) = T1(0) + 0.5
            Dim Qstr As String = Me.TextBox2.Text
            QText = ThisDrawing.ModelSpace.AddText(Qstr, tw1, 0.2)
            QText.Color = ZWCAD.ZCAD_COLOR.zcBlue
            ' Kol_p_B is not reset here, so it continues from its current value.
            Kol_p_B = Kol_p_B + 1
        Loop
9913:
    End Sub

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim L8 As String
        Dim Vvv As Object = Val(TextBox2.Text)
        ' Val returns 0 for empty or non-numeric text, so 0 is treated as no elevation entered.
        If Vvv = 0 Then
            L8 = CInt(MsgBox("Внимание!Задайте отметку черной горизонтали в окне", MsgBoxStyle.OkOnly, "ИНЖКАД"))
            Exit Sub
        End If
        If Vvv < CDbl(TextBox9.Text) Or Vvv > CDbl(TextBox10.Text) Then
            L8 = CInt(MsgBox("Внимание!Заданная отметка не в диапазоне отметок", MsgBoxStyle.OkOnly, "ИНЖКАД"))
            Exit Sub
        End If
        Kol_p_B = 0
        On Error Resume Next
        Sloi_Active("Извлечённые_отметки")
        layerObj.color = ZWCAD.ZcColor.zcMagenta
        layerObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040

        Dim Polyline
        Dim Prompt
        Polyline = ThisDrawing
        Prompt = ""
        Me.Hide()
        ThisDrawing.Utility.GetEntity(Polyline, Prompt, " Укажите черную горизонталь")
        L8 = InStr(Polyline.ObjectName, "Polyline")
        ' A picked entity that is not a polyline goes straight to re-showing the form.
        If L8 = 0 Then GoTo 1234
        Dim Coord() As Double = Polyline.Coordinates
        Polyline.Update()
        Dim Ver_P As Object = UBound(Coord)
        ' Every mark on this polyline gets the typed elevation as z, whatever the polyline's own
        ' elevation or vertex z values.
        tw1(2) = Vvv
        Dim A, B
        If Polyline.ObjectName = ("AcDbPolyline") Then
            For A = 0 To Ver_P Step 2
                tw1(0) = Coord(A)
                tw1(1) = Coord(A + 1)
                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                Circus.Color = ZWCAD.ZCAD_COLOR.zcBlue
                tw1(0) = tw1(0) + 0.5
                QText = ThisDrawing.ModelSpace.AddText(Me.TextBox2.Text, tw1, 0.2)
                Kol_p_B = Kol_p_B + 1
            Next
        Else
            ' For 3D/2D polylines the coordinate triples are read, but their z values are not
            ' used.
            For B = 0 To Ver_P Step 3
                tw1(0) = Coord(B)
                tw1(1) = Coord(B + 1)
                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                Circus.Color = ZWCAD.ZCAD_COLOR.zcBlue
                tw1(0) = tw1(0) + 0.5
                QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 0.2)
                Kol_p_B = Kol_p_B + 1
            Next
        End If
1234:       Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
        Exit Sub
9999:       Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        Kol_p_R = 0
        ' Any error jumps to 9999, which restores the form and regenerates the active viewport.
        On Error GoTo 9999
        Sloi_Active("KrasnyeOtmetki")
        layerObj.color = ZWCAD.ZcColor.zcMagenta
        layerObj.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040

        Dim Polyline
        Dim P_Layer As Object = ThisDrawing.Layers.Count
        Dim Prompt As Object
        Prompt = " "
        Polyline = ThisDrawing
        Me.Hide()
        ThisDrawing.Utility.GetEntity(Polyline, Prompt, " Укажите красную горизонталь")
        Sloi_Name = Polyline.Layer
        Dim Vvv As Object = Polyline.Elevation
        Dim Coord() As Double = Polyline.Coordinates
        Polyline.Update()
        Dim Ver_P As Object = UBound(Coord)
        Dim P_ObjInf As Object = Polyline.ObjectName
        Dim acadModelSpace As ZWCAD.ZcadModelSpace = ThisDrawing.ModelSpace
        Dim Polyline1
        Dim L11
        Dim A, B
        For Each Polyline1 In acadModelSpace
            If Polyline1.Layer <> Sloi_Name Then GoTo 1234
            L11 = InStr(Polyline1.ObjectName, "Polyline")
            If L11 = 0 Then GoTo 1234
            Vvv = Polyline1.Elevation
            Coord = Polyline1.Coordinates
            Polyline1.Update()
            Ver_P = UBound(Coord)
            If Polyline1.ObjectName = ("AcDbPolyline") Then
                ' The elevation range filter applies only to lightweight polylines; other
                ' polylines are drawn regardless.
                If Vvv < CDbl(TextBox9.Text) Or Vvv > CDbl(TextBox10.Text) Then GoTo 1234
                tw1(2) = Vvv
                tw2(2) = Vvv
                ' Each step joins vertex A/2 to the next listed vertex: with 4 vertices Coord runs
                ' 0..7, so A takes 0, 2 and 4, giving 3 segments.
                For A = 0 To Ver_P - 2 Step 2
                    tw1(0) = Coord(A)
                    tw1(1) = Coord(A + 1)
                    tw2(0) = Coord(A + 2)
                    tw2(1) = Coord(A + 3)
                    Dim Line As ZWCAD.ZcadLine
                    Line = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Line.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                    Line.Color = ZWCAD.ZCAD_COLOR.zcRed
                    Kol_p_R = Kol_p_R + 1
                Next
            Else
                ' With 4 vertices UBound is 11, so B takes 0, 3 and 6, giving 3 segments; Ver_P -
                ' 3 keeps B + 5 in bounds.
                For B = 0 To Ver_P - 3 Step 3
                    tw1(0) = Coord(B)
                    tw1(1) = Coord(B + 1)
                    tw1(2) = Coord(B + 2)
                    tw2(0) = Coord(B + 3)
                    tw2(1) = Coord(B + 4)
                    tw2(2) = Coord(B + 5)
                    ' Each end's zero z falls back to the polyline Elevation; if an end is still
                    ' 0, the rest of this polyline is skipped.
                    If tw1(2) = 0 Then tw1(2) = Vvv
                    If tw1(2) = 0 Then Exit For
                    If tw2(2) = 0 Then tw2(2) = Vvv
                    If tw2(2) = 0 Then Exit For
                    Dim Line As ZWCAD.ZcadLine
                    Line = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    Line.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt040
                    Line.Color = ZWCAD.ZCAD_COLOR.zcRed
                    ' Here Kol_p_R counts line segments, not vertices.
                    Kol_p_R = Kol_p_R + 1
                Next
            End If
1234:
        Next
        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
        Exit Sub
9999:       Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        ' Str puts a leading space before positive numbers, which Val ignores on the next click:
        ' "2.3" becomes " 2.4".
        Me.TextBox4.Text = Str(Val(Me.TextBox4.Text) + 0.1)
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        Me.TextBox4.Text = Str(Val(Me.TextBox4.Text) - 0.1)
    End Sub
End Class
