' Event handlers for the form's red-surface work in an AutoCAD drawing through COM interop:
' picking a working window, opening the surface form, picking and labelling elevation points,
' exporting red 3D faces to point and face files, rebuilding a point set for an external
' triangulator, clearing triangulation layers and copying picked text into a grid. The handlers
' share variables declared outside this file, such as T1, T2, tw1, Circus, FaceCount, allpoints
' and Stroka, so one handler's picks or counts can feed another. The window has to be picked with
' Button33 before Button34, because Button34 uses T1 as its base point and zoom corner.
Imports Autodesk.AutoCAD.Interop.Common

Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    Friend WithEvents Button28 As Button
    Friend WithEvents Button29 As Button
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Button34 As Button
    Friend WithEvents Button39 As Button

    Private Sub Button26_Click(sender As Object, e As EventArgs) Handles Button26.Click
        Me.Hide()
        ' The mode string and the elevation limits parsed with Val (non-numeric text gives 0) are
        ' left in shared variables for frmSurf_ACAD to read after it is shown.
        met_surf = "red"
        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)
        Dim New_ As AcadLayer = ThisDrawing.Layers.Add("trian")
        Frm = New frmSurf_ACAD
        Frm.Show()
    End Sub

    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click
        Me.Hide()
        ' Cancelling any GetPoint raises an error that jumps to label 1, so Esc is the normal way
        ' to stop and get the form back.
        On Error GoTo 1
        Sloi_Active("KrasnyeOtmetki")
        Prompt = vbCrLf & "Укажите точку на грание." & 1 & "|"
        T2 = ThisDrawing.Utility.GetPoint(, Prompt)
        Dim x, y, z, Rez As Double
        x = T2(0)
        y = T2(1)
        ' The elevation used below is whatever z holds after this call; x and y are passed in as
        ' the picked plan position.
        Call Klient_Land_Serv(5558, x, y, z, Rez)
        tw1(0) = T2(0)
        tw1(1) = T2(1)
        tw1(2) = z
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = ACAD_COLOR.acRed
        Circus.Lineweight = ACAD_LWEIGHT.acLnWt020
        Circus.Update()
        Dim Qstring = String.Format("{0:n2}", tw1(2))
        Dim TextOtm As AcadText = ThisDrawing.ModelSpace.AddText(Qstring, tw1, 0.2)
        TextOtm.color = ACAD_COLOR.acRed
        ' Picks at most 300 more points. A pick whose squared plan distance from the first point
        ' is under 1 (for example an offset of 0.6, 0.6 gives 0.72) closes the contour and ends
        ' the loop without labelling that point.
        For i As Integer = 0 To 299
            Prompt = vbCrLf & "Укажите точку на грание.Окончание- замкните контур в 1-й точке" & i + 1 & "|"
            ' T2, the first point, is the base point, so the rubber band always starts from the
            ' contour start.
            T1 = ThisDrawing.Utility.GetPoint(T2, Prompt)
            x = T1(0)
            y = T1(1)
            If (((T1(0) - T2(0)) ^ 2 + (T1(1) - T2(1)) ^ 2) < 1) Then GoTo 1
            Call Klient_Land_Serv(5558, x, y, z, Rez)
            tw1(0) = T1(0)
            tw1(1) = T1(1)
            tw1(2) = z
            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = ACAD_COLOR.acRed
            Circus.Lineweight = ACAD_LWEIGHT.acLnWt020
            Circus.Update()
            Qstring = String.Format("{0:n2}", tw1(2))
            TextOtm = ThisDrawing.ModelSpace.AddText(Qstring, tw1, 0.2)
            TextOtm.color = ACAD_COLOR.acRed
        Next
1:      Me.Show()
        ThisDrawing.Regen(AcRegenType.acAllViewports)
    End Sub

    Private Sub Button28_Click(sender As Object, e As EventArgs) Handles Button28.Click
        ''Полное отключение triangуляции
        Dim Entity
        Dim Model_ As AcadModelSpace = ThisDrawing.ModelSpace
        'Удалить все линии Триангуляции что отрисовались при расчете
        For Each Entity In Model_
            If Entity.Layer = "trian" Then
                Entity.Delete()
            End If
        Next
        For Each Entity In Model_  ''Поиск пунктов_Red и его удаление
            If Entity.Layer = "trian_Red" Then
                Entity.Delete()
            End If
        Next
        Dim k As Object = ThisDrawing.Layers.Count
        ' Layers are indexed from 0, so i runs from 1 to Count and looks up Item(i - 1).
        For i As Object = 1 To k
            If ThisDrawing.Layers.Item(i - 1).Name = "KrasnyeOtmetki" Then
                ThisDrawing.Layers.Item(i - 1).LayerOn = False
                Exit For
            End If
        Next
    End Sub

    Private Sub Button25_Click_1(sender As Object, e As EventArgs) Handles Button25.Click
        ThisDrawing.SendCommand("_erase ")
    End Sub

    Private Sub Button29_Click(sender As Object, e As EventArgs) Handles Button29.Click
        Me.Opacity = 0.5
        Button29.Text = "Идет обработка!"
        Button28.Enabled = False
        Dim Entity As Object, Aryay() As Double
        Dim NomT, KolP As Long
        Dim Model_ As AcadModelSpace = ThisDrawing.ModelSpace
        ' Both counters start at -1, so they end as the last index and not as a count. For 2
        ' faces, FaceCount ends at 1 and KolP at 5, and that last point index is the header of
        ' Red.pnt.
        FaceCount = -1
        KolP = -1
        For Each Entity In Model_
            ' Only AcDbFace entities on "trian_Red" are counted; the writing loop below applies
            ' the same filter, so the counts match the rows written.
            If Entity.Layer <> "trian_Red" Then GoTo 102
            If Entity.ObjectName <> "AcDbFace" Then GoTo 102
            KolP = KolP + 3  '''Подсчет точек
            FaceCount = FaceCount + 1  ''Подсчет количества граней
102:    Next
        FileOpen(1, Nastr.DirR & "Red.pnt", OpenMode.Output)

        Print(1, Str(KolP), vbCrLf)
        KolP = -1
        NomT = 0
        For Each Entity In Model_
            ' Errors in this loop are ignored, so a face whose coordinates cannot be read still
            ' advances nothing and is skipped silently.
            On Error Resume Next
            If Entity.Layer <> "trian_Red" Then GoTo 1
            If Entity.ObjectName <> "AcDbFace" Then GoTo 1
            ' A 3D face returns four vertices (12 values); only the first three are written, so
            ' each face is treated as a triangle and gets its own three point numbers, with no
            ' sharing of vertices.
            Aryay = Entity.Coordinates
            KolP = KolP + 1
            Stroka = Str(KolP) & " " & Str(Aryay(0)) & " " & Str(Aryay(1)) & " " & Str(Aryay(2))
            Print(1, Stroka, vbCrLf)
            KolP = KolP + 1
            Stroka = Str(KolP) & " " & Str(Aryay(3)) & " " & Str(Aryay(4)) & " " & Str(Aryay(5))
            Print(1, Stroka, vbCrLf)
            KolP = KolP + 1
            Stroka = Str(KolP) & " " & Str(Aryay(6)) & " " & Str(Aryay(7)) & " " & Str(Aryay(8))
            Print(1, Stroka, vbCrLf)
1:      Next
        FileClose(1)

        FileOpen(2, Nastr.DirR & "Red.fac", OpenMode.Output)
        Stroka = Str(FaceCount)
        Print(2, Stroka, vbCrLf)
        KolP = -1
        ' Face n refers to points 3n, 3n+1 and 3n+2, which matches the order in which the vertices
        ' were written to Red.pnt.
        For NomT = 0 To FaceCount
            Stroka = Str(NomT) & " " & Str(KolP + 1) & " " & Str(KolP + 2) & " " & Str(KolP + 3)
            Print(2, Stroka, vbCrLf)
            KolP = KolP + 3
        Next
        FileClose(2)
999:    Me.Button29.Text = "Сформировать модель поверхности"
        Button28.Enabled = True
        Me.Opacity = 1

    End Sub

    Private Sub Button30_Click(sender As Object, e As EventArgs)
        Dim Nomer As Integer
        Dim Mtz As Double
        ' Each record is read as number, x, y, z and stored with a stride of 4 in allpoints; the
        ' fourth slot is not filled here.
        FileOpen(6, Nastr.DirR & "red1.pnt", OpenMode.Input)
        Dim i As Integer = -1
        Do While Not EOF(6)
            i = i + 1
            On Error GoTo 99
            ' The point number read here only fills FaceCount, which is replaced by the count i + 1 after the
            ' loop.
            Input(6, FaceCount)
            Input(6, Mtz)
            allpoints(i * 4) = Val(Mtz)
            Input(6, Mtz)
            allpoints(i * 4 + 1) = Val(Mtz)
            Input(6, Mtz)
            allpoints(i * 4 + 2) = Val(Mtz)
        Loop
99:     FaceCount = i + 1
        MsgBox(Str(i))
        FileClose(6)
        ' The first pass counts the points to keep, because both output files need that count in
        ' their header before any rows are written.
        For i = 0 To FaceCount - 1
            If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) <> 0 Then Nomer = Nomer + 1
        Next
        FileOpen(5, Nastr.FolderWork & "\Final.node", OpenMode.Output)
        ' The header of count, 2, 0, 0 follows the .node layout: vertex count, 2 dimensions, no
        ' attributes and no boundary markers.
        Print(5, Nomer, 2, 0, 0, vbCrLf)
        FileOpen(4, Nastr.DirR & "Red.pnt", OpenMode.Output)
        Print(4, Nomer, vbCrLf)
        Nomer = 0
        For i = 0 To FaceCount - 1
            ' Points whose x and y are both 0 are skipped, and Nomer numbers only the points written.
            If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) = 0 Then
                Continue For
            End If
            Print(4, Nomer, allpoints(i * 4), allpoints(i * 4 + 1), allpoints(i * 4 + 2), vbCrLf)
            Print(5, Nomer, allpoints(i * 4), allpoints(i * 4 + 1), vbCrLf)
            tw1(0) = allpoints(i * 4)
            tw1(1) = allpoints(i * 4 + 1)
            tw1(2) = allpoints(i * 4 + 2)
            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = ACAD_COLOR.acRed
            Circus.Lineweight = ACAD_LWEIGHT.acLnWt020
            Circus.Update()
            Dim Qstring = String.Format("{0:n2}", tw1(2))
            QText = ThisDrawing.ModelSpace.AddText(Qstring, tw1, 0.2)
            QText.color = ACAD_COLOR.acRed
            QText.Update()
            Nomer = Nomer + 1
        Next
        FileClose(4)
        FileClose(5)
        MsgBox("Cохранены oтметки красной поверхности в количестве " & Nomer & "  штук")
        ' The working folder is made current so the triangulator reads final.node from it. Shell
        ' returns without waiting, so the folder is restored while the program may still be
        ' running.
        ChDir(Nastr.FolderWork)
        Stroka = Nastr.FolderWork & "\triangulation2.exe -PQ final"
        Shell(Stroka, AppWinStyle.NormalFocus)
        ChDir(Nastr.Disk)
        Button17.Text = "Запомнить красные отметки в среде ИНЖКАД !!!"
        Button17.Enabled = True
        Me.Opacity = 1

    End Sub

    Private Sub Button30_Click_1(sender As Object, e As EventArgs) Handles Button30.Click

        Me.Hide()
        ' Same as Button26 except for the "Bl" mode and resetting avtomat to 0.
        met_surf = "Bl"
        avtomat = 0
        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)

        Dim New_ As AcadLayer = ThisDrawing.Layers.Add("trian")
        Frm = New frmSurf_ACAD
        Frm.Show()
    End Sub

    Private Sub Button34_Click(sender As Object, e As EventArgs) Handles Button34.Click
        Me.Hide()
        Try
            ' Picking with T1 as the base point draws the rubber band from the lower-left corner
            ' picked by Button33; a cancelled pick throws, and the handler returns with the window
            ' unchanged.
            T2 = ThisDrawing.Utility.GetPoint(T1, "Укажите правый верхний угол")
        Catch ex As Exception
            Me.Show()
            Exit Sub
        End Try
        X_maxG = T2(0)
        Y_maxG = T2(1)
        Button1.Enabled = True
        Button26.Enabled = True
        Button1.BackColor = Color.LightGreen
        Button26.BackColor = Color.LightGreen
        Me.Show()
        TabControl1.Enabled = True
        ' The window is stored before the zoom, and only then are Button1, Button26 and the tabs
        ' enabled, so surface building cannot start without limits.
        ThisDrawing.Application.ZoomWindow(T1, T2)
        GroupBox4.Visible = False
    End Sub

    Private Sub Button33_Click(sender As Object, e As EventArgs) Handles Button33.Click
        Me.Hide()
        Try
            ' X_minG and Y_minG are set only after a successful pick; Button34 stays disabled
            ' until this pick succeeds.
            T1 = ThisDrawing.Utility.GetPoint(, "Укажите левый нижний угол")
        Catch ex As Exception
            Me.Show()
            Exit Sub
        End Try
        X_minG = T1(0)
        Y_minG = T1(1)

        Button34.Enabled = True
        Button34.BackColor = Color.LightGreen
        Me.Show()
    End Sub

    Private Sub Button35_Click(sender As Object, e As EventArgs) Handles Button35.Click
        ' Button39 is enabled before the pick, so it becomes available even when the pick is
        ' cancelled.
        Button39.Enabled = True
        Button39.BackColor = Color.Green
        Dim Podpis, Sub_Podpis
        ' Taken before Rows.Add. If the grid shows its new-row placeholder as the last row, the
        ' added row is inserted at this index.
        Dim Kol_punktov As Integer = DataGridView6.RowCount - 1
        Me.Hide()
        On Error GoTo 999
        Podpis = ThisDrawing.ModelSpace
        Sub_Podpis = " "
        ' GetEntity replaces Podpis with the picked object; a cancel or an empty pick raises an
        ' error that jumps to 999.
        ThisDrawing.Utility.GetEntity(Podpis, Sub_Podpis, "Укажите подпись")
        If Podpis Is Nothing Then
            GoTo 999
        End If
        Stroka = Podpis.ObjectName
        If Stroka = "AcDbMText" Then GoTo 100
        If Stroka = "AcDbText" Then GoTo 100
        GoTo 999
100:    DataGridView6.Rows.Add()
        DataGridView6.Rows(Kol_punktov).Cells(0).Value = Podpis.TextString
        DataGridView6.Rows(Kol_punktov).Cells(1).Value = Podpis.TextString
        DataGridView6.Rows(Kol_punktov).Cells(2).Value = Podpis.TextString
        DataGridView6.Rows(Kol_punktov).Cells(3).Value = 0
        DataGridView6.Rows(Kol_punktov).Cells(4).Value = 0
        DataGridView6.Rows(Kol_punktov).Cells(5).Value = 1
        DataGridView6.Rows(Kol_punktov).Cells(6).Value = 1000
        DataGridView6.Rows(Kol_punktov).Cells(7).Value = Podpis.Layer
        Kol_punktov = Kol_punktov + 1
999:    Me.Show()
    End Sub
End Class
