' Adds contour markings to the active drawing from this form's buttons. Button8 puts a small
' circle and elevation text at each vertex of a picked polyline. Button12 redraws, as red lines,
' every polyline on the same layer as a picked one. Button14 lets the user click a red contour
' segment by segment, labelling each segment. The handlers share the point buffers tw1, tw2 and
' tw3, the counters Kol_p_B and Kol_p_R, and layerObj, which is restyled right after each
' Sloi_Active call. The form hides while the user picks in the drawing and is shown again on exit
' or on error.
Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox

    Private Sub Button8_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button8.Click
        Dim Zd, objEnts, objEnt, N, i, objPolyline
        Dim Str_Polyline As String

        ' Val returns 0 for blank or non-numeric text, so both cases stop here.
        Zd = Val(TextBox2.Text)
        If Zd = 0 Then
            Str_Polyline = MsgBox("Внимание!Задайте отметку черной горизонтали в окне", , "ИНЖКАД")
            Exit Sub
        End If

        On Error GoTo 9999
        ' CDbl throws on non-numeric limits, which jumps to 9999 and shows the form again.
        If Zd < CDbl(TextBox9.Text) Or Zd > CDbl(TextBox10.Text) Then
            Str_Polyline = MsgBox("Внимание!Заданная отметка не в диапазоне отметок", , "ИНЖКАД")
            Exit Sub
        End If
        Kol_p_B = 0

        ' From here on, failing calls such as a cancelled pick do not stop the handler; it simply
        ' runs on.
        On Error Resume Next
        Call Sloi_Active("ИЗВЛЕЧЁННЫЕ_ОТМЕТКИ")

        layerObj.color = 222 'Цвет Ф-45 на 10 единиц
        layerObj.Lineweight = 40

        objEnts = ThisDrawing
        objEnt = ""
        Me.Hide()
        ThisDrawing.Utility.GetEntity(objEnts, objEnt, " Укажите черную горизонталь")

        ' InStr gives 0 when the picked object's type name lacks "Polyline", so nothing is drawn.
        Str_Polyline = InStr(objEnts.ObjectName, "Polyline")
        If Str_Polyline = 0 Then
            GoTo 1234
        End If

        Dim tw10 As Double()

        tw10 = objEnts.Coordinates
        objEnts.Update()
        N = UBound(tw10)

        ' Every marker gets the typed elevation, not the vertex Z.
        tw1(2) = Zd

        ' AcDbPolyline coordinates are flat x,y pairs; other polylines give x,y,z triples. A
        ' 3-vertex AcDbPolyline has N=5, so i takes 0, 2 and 4.
        If objEnts.ObjectName = "AcDbPolyline" Then
            For i = 0 To N Step 2

                tw1(0) = tw10(i)
                tw1(1) = tw10(i + 1)

                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                Circus.color = 5
                ' The text sits 0.5 units to the right of the circle centre.
                tw1(0) = tw1(0) + 0.5
                QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 0.2)
                Kol_p_B = Kol_p_B + 1
            Next
        Else
            For i = 0 To N Step 3
                tw1(0) = tw10(i)
                tw1(1) = tw10(i + 1)
                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                Circus.color = 5
                tw1(0) = tw1(0) + 0.5
                QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 0.2)
                Kol_p_B = Kol_p_B + 1
            Next
        End If

1234:
        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds

        Exit Sub
9999:
        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds

    End Sub

    Private Sub Button12_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button12.Click
        ' зацикливание
        Dim obj, objEnts, objEnt, N, i, C1, N0, N1, N2, Akr, Gel, Alpha, Zkr, objPolyline, Str_Polyline

        Kol_p_R = 0

        On Error GoTo 9999

        Call Sloi_Active("KrasnyeOtmetki")
        layerObj.color = 222 'Цвет Ф-45 на 10 единиц
        layerObj.Lineweight = 40
        N0 = ThisDrawing.Layers.Count
        Gel = " "
        objEnts = ThisDrawing
        Me.Hide()
        ThisDrawing.Utility.GetEntity(objEnts, Gel, " Укажите красную горизонталь")

        Sloi_Name = objEnts.Layer
        Zkr = objEnts.Elevation
        Dim tw10 As Double()

        tw10 = objEnts.Coordinates
        objEnts.Update()

        N = UBound(tw10)

        objPolyline = objEnts.ObjectName

        ModSP = ThisDrawing.ModelSpace
        For Each obj In ModSP
            ' Every model space polyline on the picked object's layer is redrawn, including the
            ' picked one. Objects on other layers and non-polylines go straight to Next.
            If obj.Layer <> Sloi_Name Then GoTo 1234
            Str_Polyline = InStr(obj.ObjectName, "Polyline")
            If Str_Polyline = 0 Then
                GoTo 1234
            End If

            Zkr = obj.Elevation

            tw10 = obj.Coordinates
            obj.Update()
            N = UBound(tw10)

            If obj.ObjectName = "AcDbPolyline" Then

                ' Only AcDbPolyline objects are checked against the TextBox9 and TextBox10 range.
                If Zkr < CDbl(TextBox9.Text) Or Zkr > CDbl(TextBox10.Text) Then GoTo 1234

                tw1(2) = Zkr
                tw2(2) = Zkr

                ' Stopping at N-3 keeps i+3 in bounds. For 4 vertices, N=7, so i takes 0, 2 and 4,
                ' giving 3 lines between consecutive vertices.
                For i = 0 To N - 3 Step 2


                    tw1(0) = tw10(i)
                    tw1(1) = tw10(i + 1)

                    tw2(0) = tw10(i + 2)
                    tw2(1) = tw10(i + 3)


                    C1 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    C1.Lineweight = 40
                    C1.color = 1
                    Kol_p_R = Kol_p_R + 1
                Next
            Else
                ' For 3 vertices, N=8 and i takes 0 and 3. The last pass reads index 8, so the
                ' bounds hold.
                For i = 0 To N - 3 Step 3

                    tw1(0) = tw10(i)
                    tw1(1) = tw10(i + 1)
                    tw1(2) = tw10(i + 2)

                    tw2(0) = tw10(i + 3)
                    tw2(1) = tw10(i + 4)
                    tw2(2) = tw10(i + 5)


                    ' A vertex Z of 0 takes the polyline elevation. If that is also 0, the rest of
                    ' this polyline is skipped.
                    If tw1(2) = 0 Then tw1(2) = Zkr
                    If tw1(2) = 0 Then Exit For
                    If tw2(2) = 0 Then tw2(2) = Zkr
                    If tw2(2) = 0 Then Exit For

                    C1 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
                    C1.Lineweight = 40
                    C1.color = 1
                    Kol_p_R = Kol_p_R + 1
                Next
            End If
1234:
        Next

        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds

        Exit Sub
9999:
        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
    End Sub

    Private Sub Button15_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button15.Click
        ' Str adds a leading space to positive numbers; Val reads it back unchanged.
        TextBox4.Text = Str(Val(TextBox4.Text) + 0.1)
    End Sub

    Private Sub Button16_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button16.Click
        TextBox4.Text = Str(Val(TextBox4.Text) - 0.1)
    End Sub
    Private Sub Button14_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button14.Click
        Dim obj, Ang, Zk, Hzk, Mzk, Str_Nomer, objEnts, objEnt, COUNT2_, bb, NN_, C2
        Dim Stroka1 As String
        Call Sloi_Active("KrasnyeOtmetki")
        layerObj.color = 222 'Цвет Ф-45 на 10 единиц
        layerObj.Lineweight = 40

        tw1(2) = Val(TextBox4.Text)

        If tw1(2) = 0 Then
            Stroka1 = MsgBox("Внимание!Задайте отметку кр.горизонтали в окне", , "ИНЖКАД")
            Exit Sub
        End If

        On Error GoTo 9999
        ' The text is converted implicitly; Val above has already rejected zero or blank input.
        tw1(2) = TextBox4.Text
        tw2(2) = TextBox4.Text
        Me.Hide()

        Prompt = Chr(13) + Chr(10) + "Задайте отрезками красную горизонталь "

        T1 = ThisDrawing.Utility.GetPoint(, Prompt)

        tw1(0) = T1(0)
        tw1(1) = T1(1)

10:
        ' GetPoint draws a rubber band from T1. The loop has no exit of its own and ends only when
        ' an error, such as a cancelled pick, jumps to 9999.
        T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)

        tw1(0) = T1(0)
        tw1(1) = T1(1)

        tw2(0) = T2(0)
        tw2(1) = T2(1)
        C2 = ThisDrawing.ModelSpace.AddLine(tw1, tw2)
        C2.Lineweight = 40
        C2.color = 1
        Ang = C2.Angle

        tw3(0) = (tw1(0) + tw2(0)) * 0.5
        tw3(1) = (tw1(1) + tw2(1)) * 0.5

        Zk = Val(TextBox4.Text)
        ' The label shows the decimal part times 100. For 125.35 it reads "35.00"; for a whole 125
        ' it reads "125.00".
        Hzk = (Zk - Int(Zk)) * 100
        If Hzk = 0 Then Stroka = String.Format("{0:n2}", Zk)
        If Hzk <> 0 Then Stroka = String.Format("{0:n2}", Hzk)
        QText = ThisDrawing.ModelSpace.AddText(Stroka, tw3, 0.2)
        QText.color = 1
        ' Rotating about the midpoint by the line angle aligns the label with the segment.
        QText.Rotate(tw3, Ang)
        ' The end point becomes the next start, so the segments join into one chain.
        T1 = T2
        GoTo 10

9999:
        Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
    End Sub

End Class
