' Lets the user trace a closed outline point by point in the drawing, records each new vertex with
' the elevation typed in TextBox1, then builds a polyline, reports its scaled area and saves the
' drawing. A second button hatches that outline. Button1_Click leaves the outline in the
' polyline3d field, so Button2_Click needs it to have run first. New vertices go to the shared
' P_X/P_Y/P_Z arrays counted by N_xyz, and every pick goes to PoitX/PoitY counted by N_T_ob.
Imports System.Math

Public Class Bassen
    Dim polyline3d As Object
    Dim Circus As Object
    Dim Stron As Object
    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Nastr.DirR = GetSetting("ZaldaTra", "Startup", "DirR", "")
        Nastr.Names = GetSetting("ZaldaTra", "Startup", "Names", "")
        N_T_ob = 0
        Call Sloi_Active("Livnebka_Гран")
        Color = 3
        layerObj.Color = Color
        layerObj.Lineweight = 20
        Dim N_t As Integer = 0
        ' Holds flat x, y, z triples, and Nom below always indexes the z of the last stored
        ' vertex.
        Dim PointArrayP(0 To 1000) As Double
        ' The form is hidden while picking so the drawing can be clicked, then shown again after
        ' each point.
        Me.Hide()
        Prompt = vbCrLf + "Укажите точку   " & N_t + 1 & ":"
        T1 = ThisDrawing.Utility.GetPoint(, Prompt)
        PointArrayP(0) = T1(0)
        PointArrayP(1) = T1(1)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        ' A pick within 5 units of a vertex already recorded is not recorded, circled or labelled
        ' again, but it still goes into the outline and PoitX/PoitY.
        For i = 1 To N_xyz
        If (P_X(i) - tw1(0)) ^ 2 + (P_Y(i) - tw1(1)) ^ 2 < 5 ^ 2 Then GoTo 11
        Next
        N_xyz = N_xyz + 1
        P_X(N_xyz) = tw1(0)
        P_Y(N_xyz) = tw1(1)
        tw1(2) = Val(TextBox1.Text)
        P_Z(N_xyz) = tw1(2)
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = 5
        Circus.Lineweight = 20
        Circus.Update()
        Stron = ThisDrawing.ModelSpace.AddText(TextBox1.Text, tw1, 0.5)
        Stron.color = 5
11:     PoitX(N_T_ob) = T1(0)
        PoitY(N_T_ob) = T1(1)
        PointArrayP(2) = Val(TextBox1.Text)
        Dim Nom As Integer = 2
        N_T_ob = N_T_ob + 1
        Me.Show()
        ' From here any failure, such as the point prompt ending without a point, jumps to label
        ' 3, which closes the outline back to the first point.
        On Error GoTo 3
        Me.Hide()
1:      N_t = N_t + 1
        Prompt = vbCrLf + "Укажите точку   " & N_t + 1 & ":"
        T2 = ThisDrawing.Utility.GetPoint(T1, Prompt)
        Dim acLine = ThisDrawing.ModelSpace.AddLine(T2 , T1 )
        acLine.Color = Color
        T1(0) = T2(0)
        T1(1) = T2(1)
        ' Example: with Nom = 2 the second vertex fills indices 3, 4 and 5, and label 2 then
        ' raises Nom to 5.
        PointArrayP(Nom + 1) = T2(0)
        PointArrayP(Nom + 2) = T2(1)
        PointArrayP(Nom + 3) = Val(TextBox1.Text)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        
        For i = 1 To N_xyz
            If (P_X(i) - tw1(0)) ^ 2 + (P_Y(i) - tw1(1)) ^ 2 < 5 ^ 2 Then GoTo 2
        Next
        N_xyz = N_xyz + 1
        P_X(N_xyz) = tw1(0)
        P_Y(N_xyz) = tw1(1)
        tw1(2) = Val(TextBox1.Text)
        P_Z(N_xyz) = tw1(2)
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = 5
        Circus.Lineweight = 20
        Circus.Update()
        Stron = ThisDrawing.ModelSpace.AddText(TextBox1.Text, tw1, 0.5)
        Stron.color = 5
2:      Nom = Nom + 3
        PoitX(N_T_ob) = T2(0)
        PoitY(N_T_ob) = T2(1)
        N_T_ob = N_T_ob + 1
        Me.Show()
        ' A pick within 1 unit of the first point ends the loop, and that pick stays as the
        ' closing vertex.
        If (PointArrayP(0) - T2(0)) ^ 2 + (PointArrayP(1) - T2(1)) ^ 2 > 1 Then GoTo 1
        GoTo 5
3:      PointArrayP(Nom + 1) = PointArrayP(0)
        PointArrayP(Nom + 2) = PointArrayP(1)
        PointArrayP(Nom + 3) = Val(TextBox1.Text)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        For k = 1 To N_xyz
            tw1(2) = P_Z(k)
            If (P_X(k) - tw1(0)) ^ 2 + (P_Y(k) - tw1(1)) ^ 2 < 5 ^ 2 Then GoTo 4
        Next
        N_xyz = N_xyz + 1
        P_X(N_xyz) = tw1(0)
        P_Y(N_xyz) = tw1(1)
        tw1(2) = Val(TextBox1.Text)
        P_Z(N_xyz) = tw1(2)
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = 5
        Circus.Lineweight = 20
        Circus.Update()
        Stron = ThisDrawing.ModelSpace.AddText(TextBox1.Text, tw1, 0.5)
        Stron.color = 5
4:      Nom = Nom + 3
5:      Dim PointArray(0 To Nom) As Double
        For i = 0 To Nom
            PointArray(i) = PointArrayP(i)
        Next
        Dim X1 = 99999999.0
        Dim X2 = -X1
        Dim Y1 = 99999999.0
        Dim Y2 = -X1
        ' The centre of the vertices' bounding box is where the area text is placed.
        For i = 0 To Nom Step 3
            If PointArrayP(i) < X1 Then X1 = PointArrayP(i)
            If PointArrayP(i) > X2 Then X2 = PointArrayP(i)
            If PointArrayP(i + 1) < Y1 Then Y1 = PointArrayP(i + 1)
            If PointArrayP(i + 1) > Y2 Then Y2 = PointArrayP(i + 1)
        Next
        tw1(0) = (X1 + X2) * 0.5
        tw1(1) = (Y1 + Y2) * 0.5

        polyline3d = ThisDrawing.ModelSpace.AddPolyline(PointArray)
        polyline3d.Lineweight = 30
        Dim s As String
        ' The area is scaled by 0.0001 and shown with two decimals, so an area of 25000 gives
        ' 2.50.
        s = String.Format("{0:n2}", polyline3d.Area * 0.0001)

        Label3.Text = s
        SaveSetting("ZaldaTra", "Startup", "F_ob", s)
        qText = ThisDrawing.ModelSpace.AddText(s, tw1, 4)
        qText.Color = Color
        qText.Lineweight = 30
        ' The path comes from the DirR setting read at the start, with no separator added.
        ThisDrawing.SaveAs(Nastr.DirR & "Бассейн")

    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Dim object1(0) As Object
        Dim strPattern As String
        'Create BOUNDARY_HATCH
        Dim patternType As Long = 0
        Dim associative As Boolean = True
        strPattern = "ANSI31"
        Dim objhatch = ThisDrawing.ModelSpace.AddHatch(patternType, strPattern, associative)
        Dim dist As Double = 0.0
        objhatch.PatternAngle = 0
        objhatch.PatternScale = 1.0

        ' polyline3d is set only by Button1_Click, so the hatch loop is the outline traced last.
        object1(0) = polyline3d
        objhatch.AppendOuterLoop(object1)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Me.Close()
    End Sub
End Class
