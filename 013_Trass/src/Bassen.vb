''' <summary>
''' Lets the user pick a basin outline point by point in the active AutoCAD drawing, then draws it
''' as a polyline, labels its scaled area and saves the drawing. Button1_Click hides the form during
''' each GetPoint prompt and records every vertex as an x, y, elevation triple. Each new location
''' also goes into the shared P_X, P_Y, P_Z lists and gets a small circle and elevation text.
''' Picking ends on a click within 1 unit of the first point, or on any error in the loop, such as a
''' cancelled prompt. Button2_Click hatches the polyline kept in a field, so it depends on an
''' earlier Button1_Click.
''' </summary>
Public Class Bassen
    Public ReadOnly Property ThisDrawing() As Autodesk.AutoCAD.Interop.AcadDocument
        Get
            ' Looked up on every access, so it follows whichever document is active at that
            ' moment.
            Return Autodesk.AutoCAD.ApplicationServices.DocumentExtension.GetAcadDocument(Autodesk.AutoCAD.ApplicationServices.Core.Application.DocumentManager.MdiActiveDocument)
        End Get
    End Property
    ''' <summary>
    ''' Set by Button1_Click and used as the hatch boundary by Button2_Click; Nothing until an
    ''' outline has been drawn.
    ''' </summary>
    Private polyline3d As Autodesk.AutoCAD.Interop.Common.AcadPolyline
    Private Circus As Autodesk.AutoCAD.Interop.Common.AcadCircle
    Private Stron As Autodesk.AutoCAD.Interop.Common.AcadText

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim Mu As Integer
        Mu = 0 'счетчик количества точек
        'Начальные присвоения

        Yklo_min = Val(TextBox3.Text)
        Kon_otm = Val(TextBox2.Text)

        ' DirR is later joined straight to the file name in SaveAs, so the stored folder must end
        ' with a path separator.
        DirR = GetSetting("ZaldaTra", "Startup", "DirR")
        Names = GetSetting("ZaldaTra", "Startup", "Names")
        N_T_ob = 0

        Call Sloi_Active("Livnebka_Гран")
        Color.SetRGB(0, 125, 255)
        layerObj.TrueColor = Color
        layerObj.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020

        ' The array holds x, y, z triples in one row and is enlarged when it fills.
        Dim tzz(0 To 999) As Double ' массив координат для таблицы
        Dim ys As Autodesk.AutoCAD.Interop.Common.AcadLine
        Dim Plosh$
        Dim k As Integer
        Dim ds As Double
        Dim tcz As Integer

        Me.Hide()
        ' ввод первой точки
        Prompt = vbCrLf & "Укажите точку   " & Mu + 1 & ":"
        ' GetPoint raises an error when the prompt is cancelled; for the first point this jumps to
        ' L0, which only shows the form again.
        On Error GoTo L0
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        On Error GoTo 0
        tzz(0) = T1(0)
        tzz(1) = T1(1)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        ' проверка на существование точки

        If N_xyz = 0 Then GoTo 11
        ' ds is a squared distance, so a stored point within 5 units (25 = 5²) counts as the same
        ' location and gets no new entry, circle or label.
        For k = 1 To N_xyz
            ds = (P_X(k) - tw1(0)) ^ 2 + (P_Y(k) - tw1(1)) ^ 2

            If ds < 25 Then
                GoTo 12
            End If
        Next

11:
        N_xyz = N_xyz + 1
        P_X(N_xyz) = tw1(0)
        P_Y(N_xyz) = tw1(1)
        tw1(2) = Val(TextBox1.Text)
        P_Z(N_xyz) = tw1(2)

        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = 5
        Circus.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020
        Circus.Update()
        Stron = ThisDrawing.ModelSpace.AddText(TextBox1.Text, tw1, 0.5)
        Stron.color = 5
12:
        ' PoitX and PoitY take every picked point in order, repeats included, while P_X and P_Y
        ' keep only distinct locations.
        PoitX(N_T_ob) = T1(0)
        PoitY(N_T_ob) = T1(1)

        tzz(2) = Val(TextBox1.Text)

        ' tcz is the index of the last filled slot of tzz, so the next triple starts at tcz + 1.
        tcz = 2

        N_T_ob = N_T_ob + 1


        Me.Show()

        ' From here any error, including a cancelled prompt, jumps to L3 and finishes the outline.
        On Error GoTo L3


        ' ввод остальных точек
        Me.Hide()
1:
        Mu = Mu + 1
        Prompt = vbCrLf & "Укажите точку   " & Mu + 1 & ":"
        T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)
        ys = ThisDrawing.ModelSpace.AddLine(T2, T1)
        ys.TrueColor = Color

        T1(0) = T2(0)
        T1(1) = T2(1)
        ' Six free slots are needed, three for this point and three for a closing triple at L3;
        ' with tcz = 995, 1001 > 999 grows the array to indices 0 to 1999.
        If tcz + 6 > UBound(tzz) Then ReDim Preserve tzz(2 * UBound(tzz) + 1)
        tzz(tcz + 1) = T2(0)
        tzz(tcz + 2) = T2(1)
        tzz(tcz + 3) = Val(TextBox1.Text)
        ' Запишем координаты точки в проверочном виде для тестирования
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        ' проверка на существование точки

        For k = 1 To N_xyz
            ds = (P_X(k) - tw1(0)) ^ 2 + (P_Y(k) - tw1(1)) ^ 2

            ' Unlike the first point, a near match here skips only the registration; the circle
            ' and text are still drawn at label 112.
            If ds < 25 Then
                GoTo 112
            End If
        Next

        N_xyz = N_xyz + 1
        P_X(N_xyz) = tw1(0)
        P_Y(N_xyz) = tw1(1)
        tw1(2) = Val(TextBox1.Text)
        P_Z(N_xyz) = tw1(2)
112:
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = 5
        Circus.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020
        Circus.Update()
        Stron = ThisDrawing.ModelSpace.AddText(TextBox1.Text, tw1, 0.5)
        Stron.color = 5
        tcz = tcz + 3
        PoitX(N_T_ob) = T2(0)
        PoitY(N_T_ob) = T2(1)

        N_T_ob = N_T_ob + 1

        Me.Show()
        ' A point within 1 unit of the first ends the loop and becomes the last vertex, so no copy
        ' of the first point is added.
        If (tzz(0) - T2(0)) ^ 2 + (tzz(1) - T2(1)) ^ 2 > 1 Then
            GoTo 1

        End If
        GoTo 5
L3:
        Me.Show()
        ' Repeats the first point's x and y so the outline returns to its start.
        tzz(tcz + 1) = tzz(0)
        tzz(tcz + 2) = tzz(1)
        tzz(tcz + 3) = Val(TextBox1.Text)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        ' проверка на существование точки

        For k = 1 To N_xyz
            ' A matched point keeps its own stored elevation, not the text box value.
            tw1(2) = P_Z(k)
            ds = (P_X(k) - tw1(0)) ^ 2 + (P_Y(k) - tw1(1)) ^ 2

            If ds < 25 Then
                GoTo 111
            End If
        Next

        N_xyz = N_xyz + 1
        P_X(N_xyz) = tw1(0)
        P_Y(N_xyz) = tw1(1)
        tw1(2) = Val(TextBox1.Text)
        P_Z(N_xyz) = tw1(2)
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = 5
        Circus.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt020
        Circus.Update()
        Stron = ThisDrawing.ModelSpace.AddText(TextBox1.Text, tw1, 0.5)
        Stron.color = 5
111:

        tcz = tcz + 3
5:
        On Error GoTo 0
        Dim dona() As Double ' массив координат
        ReDim dona(0 To tcz)

        ' dona gets exactly tcz + 1 values, whole triples only, so the unused tail of tzz does not
        ' become extra vertices.
        For k = 0 To tcz
            dona(k) = tzz(k)
        Next

        'Расчет площади
        Dim x_min#, x_max#, y_min#, y_max#
        x_min = 99999999
        x_max = -99999999
        y_min = 99999999
        y_max = -99999999
        ' The bounding box centre places the area label; vertices spanning x 0 to 40 and y 10 to
        ' 30 put it at (20, 20).
        For k = 0 To tcz Step 3
            If tzz(k) < x_min Then
                x_min = tzz(k)
            End If
            If tzz(k) > x_max Then
                x_max = tzz(k)
            End If
            If tzz(k + 1) < y_min Then
                y_min = tzz(k + 1)
            End If
            If tzz(k + 1) > y_max Then
                y_max = tzz(k + 1)
            End If
        Next

        tw1(0) = (x_min + x_max) * 0.5
        tw1(1) = (y_min + y_max) * 0.5

        polyline3d = ThisDrawing.ModelSpace.AddPolyline(dona)
        polyline3d.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030
        ' Area is in square drawing units scaled by 0.0001; an area of 25000 becomes 2.5, shown as
        ' 2.50 by the n2 format.
        Dim S_plotr As Double = polyline3d.Area * 0.0001
        Plosh = String.Format("{0:n2}", S_plotr)

        Label3.Text = Plosh
        ' The formatted text is stored, so it carries the current culture's separators.
        SaveSetting("ZaldaTra", "Startup", "F_ob", Plosh)
        qText = ThisDrawing.ModelSpace.AddText(Plosh, tw1, 4)
        qText.TrueColor = Color
        qText.Lineweight = Autodesk.AutoCAD.Interop.Common.ACAD_LWEIGHT.acLnWt030

        ThisDrawing.SaveAs(DirR & "Бассейн")
        Exit Sub
L0:
        Me.Show()

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim newHatch As Autodesk.AutoCAD.Interop.Common.AcadHatch
        Dim curPatternScale As Double
        Dim curPatternAngle As Double
        Dim outerLoopObjects(0) As Autodesk.AutoCAD.Interop.Common.AcadEntity
        Dim patternType As Long = 1 ' acHatchPatternTypePreDefined: ANSI31 is a predefined pattern
        Dim associative As Boolean = True
        Dim patternName As String = "ANSI31"


        newHatch = ThisDrawing.ModelSpace.AddHatch(patternType, patternName, associative)

        curPatternAngle = 0.0
        curPatternScale = 1.0
        newHatch.PatternAngle = curPatternAngle
        newHatch.PatternScale = curPatternScale
        ' The polyline from the last Button1_Click run is the only outer boundary; the associative
        ' flag ties the hatch to it.
        outerLoopObjects(0) = polyline3d
        newHatch.AppendOuterLoop(outerLoopObjects)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
