' Form handlers for working with a red elevation surface in the ZWCAD drawing. They pick points
' and label their elevations, delete entities from working layers, export 3D faces to point and
' face files, and rebuild point files from red1.pnt before launching an external triangulator.
' Handlers share T1, T2, tw1, KolT, allpoints and the Nastr folders. Button34 must set T2 from a
' picked corner before Button1 and Button26 are enabled. Button26 and Button30_Click_1 set
' met_surf and the Otm_min/Otm_max range, then open frmSurf_ACAD.
Imports ZWCAD

Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Untyped (Object) corner coordinates, filled only by Button34_Click from the picked
    ''' upper-right point.
    ''' </summary>
    Dim X_maxg
    Dim Y_maxg

    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button26 As System.Windows.Forms.Button
    Friend WithEvents Button28 As System.Windows.Forms.Button
    Friend WithEvents Button29 As System.Windows.Forms.Button

    ''' <summary>
    ''' The Yes/No question appears only when Red.pnt exists; otherwise deletion runs without
    ''' asking. Button4 is disabled and relabelled during deletion so it cannot be pressed mid-run.
    ''' </summary>
    Private Sub Button19_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button19.Click
        Dim obj
        Dim mspace As ZWCAD.ZcadModelSpace
        If Dir(Nastr.DirR & "Red.pnt") <> "" Then
            Dim sch As Object
            sch = MsgBox("Удалить информацию по отметкам красной земли, накопленной при работе данной программы?", MsgBoxStyle.YesNo Or vbInformation, "ИНЖКАД")
            If sch = vbNo Then
                Exit Sub
            End If
        End If
        Me.Opacity = 0.5
        Button4.Text = "Удаляются отметки!!!"
        Button4.Enabled = False
        mspace = ThisDrawing.ModelSpace
        For Each obj In mspace
            If obj.Layer = "KrasnyeOtmetki" Then
                obj.Delete()
            End If
        Next
        mspace = ThisDrawing.ModelSpace
        For Each obj In mspace
            If obj.Layer = "trian_Red" Then
                obj.Delete()
            End If
        Next
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
        Button4.Text = "Начать сначала"
        Button4.Enabled = True
        Me.Opacity = 1

    End Sub
    Private Sub Button21_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ' With late binding the text is converted to a number before adding, so "10" becomes
        ' "10.5"; non-numeric text raises a conversion error.
        TextBox4.Text = TextBox4.Text + 0.5
    End Sub
    Private Sub Button20_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        TextBox4.Text = TextBox4.Text - 0.5
    End Sub
    Private Sub Button22_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button22.Click
        TextBox2.Text = TextBox2.Text - 0.5
    End Sub
    Private Sub Button23_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button23.Click
        TextBox2.Text = TextBox2.Text + 0.5
    End Sub

    Private Sub Button26_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button26.Click
        Me.Hide()

        met_surf = "red"
        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)
        Dim Sl As ZWCAD.ZcadLayer
        Sl = ThisDrawing.Layers.Add("trian")
        Frm = New frmSurf_ACAD
        Frm.Show()

    End Sub

    ''' <summary>
    ''' Each picked point gets the Z0 left by Klient_Land_Serv as its elevation, a red circle of
    ''' radius 0.3 and a 0.2-high label on layer KrasnyeOtmetki.
    ''' </summary>
    Private Sub Button27_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button27.Click
        Dim i As Integer
        Dim X1, Y1, Z0, Z1 As Double
        Dim QCircus As ZWCAD.ZcadText
        Dim Snum
        Me.Hide()
        ' Cancelling a GetPoint prompt raises an error that jumps to label 1, so the form is
        ' always shown again and the view regenerated.
        On Error GoTo 1
        Sloi_Active("KrasnyeOtmetki")
        Prompt = vbCrLf + "Укажите точку на грание." + CStr(1) + "|"
        T2 = ThisDrawing.Utility.GetPoint(, Prompt)
        X1 = T2(0)
        Y1 = T2(1)
        Call Klient_Land_Serv(5558, X1, Y1, Z0, Z1)
        tw1(0) = T2(0)
        tw1(1) = T2(1)
        tw1(2) = Z0
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = ZWCAD.ZCAD_COLOR.zcRed
        Circus.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
        Circus.Update()
        ' "n2" gives two decimals with culture group separators, e.g. 1234.5 becomes "1,234.50"
        ' under en-US.
        Snum = String.Format("{0:n2}", tw1(2))
        QCircus = ThisDrawing.ModelSpace.AddText(Snum, tw1, 0.2)
        QCircus.color = ZWCAD.ZCAD_COLOR.zcRed

        ' At most 300 further points are taken; the rubber band always runs from the first point
        ' T2, not the previous one.
        For i = 0 To 299 'Исходные номера точек границ совпали
            'Получаем точку
            Prompt = vbCrLf + "Укажите точку на грание.Окончание- замкните контур в 1-й точке" + CStr(i + 1) + "|"
            T1 = ThisDrawing.Utility.GetPoint(T2, Prompt)
            X1 = T1(0)
            Y1 = T1(1)
            ' The loop ends when the squared distance to the first point is under 1, e.g. dx 0.6
            ' and dy 0.7 give 0.36 + 0.49 = 0.85, which closes the contour without labelling that
            ' point.
            If (T1(0) - T2(0)) ^ 2 + (T1(1) - T2(1)) ^ 2 < 1 Then
                Exit For
            End If
            Call Klient_Land_Serv(5558, X1, Y1, Z0, Z1)
            tw1(0) = T1(0)
            tw1(1) = T1(1)
            tw1(2) = Z0
            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = ZWCAD.ZCAD_COLOR.zcRed
            Circus.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
            Circus.Update()
            Snum = String.Format("{0:n2}", tw1(2))
            QCircus = ThisDrawing.ModelSpace.AddText(Snum, tw1, 0.2)
            QCircus.color = ZWCAD.ZCAD_COLOR.zcRed
        Next
1:      Me.Show()
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
    End Sub

    ''' <summary>
    ''' Deletes entities on layers trian and trian_Red, then hides layer KrasnyeOtmetki instead of
    ''' deleting its labels.
    ''' </summary>
    Private Sub Button28_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button28.Click

        Dim obj
        Dim mspace As ZWCAD.ZcadModelSpace
        mspace = ThisDrawing.ModelSpace
        For Each obj In mspace
            If obj.Layer = "trian" Then
                obj.Delete()
            End If
        Next
        For Each obj In mspace
            If obj.Layer = "trian_Red" Then
                obj.Delete()
            End If
        Next

        Dim N
        For N = 1 To ThisDrawing.Layers.Count
            ' Layers.Item is zero-based, hence N - 1.
            If ThisDrawing.Layers.Item(N - 1).Name = "KrasnyeOtmetki" Then
                ThisDrawing.Layers.Item(N - 1).LayerOn = False
                Exit For
            End If
        Next
    End Sub
    Private Sub Button25_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button25.Click
        ' Hands selection to the CAD erase command, which prompts the user itself.
        ThisDrawing.SendCommand("_erase ")
    End Sub
    ''' <summary>
    ''' Two passes over model space: the first counts faces, the second writes their corners. Only
    ''' entities on trian_Red whose ObjectName is AcDbFace count.
    ''' </summary>
    Private Sub Button29_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button29.Click
        Me.Opacity = 0.5
        Button29.Text = "Идет обработка!"
        Button28.Enabled = False
        Dim AllCoord() As Double
        Dim obj As Object
        Dim mspace As ZWCAD.ZcadModelSpace
        Dim Kol As Long
        Dim K As Long
        mspace = ThisDrawing.ModelSpace
        KolT = -1
        Kol = -1
        For Each obj In mspace
            If obj.Layer = "trian_Red" Then
                If obj.ObjectName = "AcDbFace" Then
                    ' After the loop Kol is the last point index (3 × faces − 1) and KolT the last
                    ' face index, e.g. 2 faces give Kol 5 and KolT 1.
                    Kol = Kol + 3
                    KolT = KolT + 1

                End If
            End If
102:
        Next
        ' Red.pnt holds the last point index, then "index x y z" lines. Str uses a period decimal
        ' and a leading space for non-negative values, whatever the culture.
        FileOpen(1, Nastr.DirR & "Red.pnt", OpenMode.Output)
        Print(1, Str(Kol), vbCrLf)
        Kol = -1
        K = 0
        For Each obj In mspace
            ' Errors inside this loop resume at the next statement, so one failing entity does not
            ' stop the export.
            On Error Resume Next
            If obj.Layer = "trian_Red" Then
                If obj.ObjectName = "AcDbFace" Then
                    AllCoord = obj.Coordinates
                    Kol = Kol + 1
                    Stroka = Str(Kol) & " " & Str(AllCoord(0)) & " " & Str(AllCoord(1)) & " " & Str(AllCoord(2))
                    Print(1, Stroka, vbCrLf)
                    Kol = Kol + 1
                    ' Only the first three corners (coordinates 0 to 8) of each face are written;
                    ' a fourth corner is ignored.
                    Stroka = Str(Kol) & " " & Str(AllCoord(3)) & " " & Str(AllCoord(4)) & " " & Str(AllCoord(5))
                    Print(1, Stroka, vbCrLf)
                    Kol = Kol + 1
                    Stroka = Str(Kol) & " " & Str(AllCoord(6)) & " " & Str(AllCoord(7)) & " " & Str(AllCoord(8))
                    Print(1, Stroka, vbCrLf)
                End If
            End If
1:
        Next
        FileClose(1)
        FileOpen(2, Nastr.DirR & "Red.fac", OpenMode.Output)
        Stroka = Str(KolT)
        Print(2, Stroka, vbCrLf)
        Kol = -1
        For K = 0 To KolT
            ' Face k refers to points 3k, 3k+1 and 3k+2, matching the order of Red.pnt, e.g. face
            ' 1 gives "1 3 4 5".
            Stroka = Str(K) & " " & Str(Kol + 1) & " " & Str(Kol + 2) & " " & Str(Kol + 3)
            Print(2, Stroka, vbCrLf)
            Kol = Kol + 3
        Next
        FileClose(2)
999:
        Button29.Text = "Сформировать модель поверхности"
        Button28.Enabled = True
        Me.Opacity = 1

    End Sub

    ''' <summary>
    ''' Reads red1.pnt in groups of four values: a leading number dropped into KolT, then x, y and z
    ''' stored in allpoints with stride 4. Any read error, such as a partial group at the end, jumps
    ''' to 99.
    ''' </summary>
    Private Sub Button30_Click(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim Snum
        Dim i, Vi, Kol As Integer
        Dim Li, Zi As Double
        FileOpen(6, Nastr.DirR & "red1.pnt", OpenMode.Input)
        i = -1
        While Not EOF(6)
            i = i + 1
            On Error GoTo 99
            Input(6, KolT)
            Input(6, Li)
            allpoints(i * 4) = Val(Li)
            Input(6, Li)
            allpoints(i * 4 + 1) = Val(Li)
            Input(6, Li)
            allpoints(i * 4 + 2) = Val(Li)
        End While
99:     KolT = i + 1
        MsgBox(Str(i))
        FileClose(6)
        Kol = 0
        For i = 0 To KolT - 1
            ' Points with x = y = 0 are left out of the count so the file headers match the lines
            ' written below.
            If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) <> 0 Then Kol = Kol + 1
        Next
        FileOpen(5, Nastr.FolderWork & "\Final.node", OpenMode.Output)
        ' Final.node header is the count, 2 and two zeros; points are numbered from 0 with x and y
        ' only.
        Print(5, Kol, 2, 0, 0, vbCrLf)
        FileOpen(4, Nastr.DirR & "Red.pnt", OpenMode.Output)
        Print(4, Kol, vbCrLf)

        Kol = 0
        For i = 0 To KolT - 1
            ' Points at x = y = 0 are skipped and get no number.
            If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) = 0 Then Continue For
            Print(4, Kol, allpoints(i * 4), allpoints(i * 4 + 1), allpoints(i * 4 + 2), vbCrLf)
            Print(5, Kol, allpoints(i * 4), allpoints(i * 4 + 1), vbCrLf)
            tw1(0) = allpoints(i * 4)
            tw1(1) = allpoints(i * 4 + 1)
            tw1(2) = allpoints(i * 4 + 2)
            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = ZWCAD.ZCAD_COLOR.zcRed
            Circus.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
            Circus.Update()
            Snum = String.Format("{0:n2}", tw1(2))
            QText = ThisDrawing.ModelSpace.AddText(Snum, tw1, 0.2)
            QText.color = ZWCAD.ZCAD_COLOR.zcRed
            QText.Update()

            Kol = Kol + 1
        Next
        FileClose(4)
        FileClose(5)
        MsgBox("Cохранены oтметки красной поверхности в количестве " & Kol & "  штук")

        ' Switching to FolderWork lets the relative name "final" resolve there. Shell returns
        ' without waiting, so the directory switches back before triangulation finishes.
        ChDir(Nastr.FolderWork)
        Stroka = Nastr.FolderWork & "\triangulation2.exe -PQ final"
        Call Shell(Stroka, vbNormalFocus)
        ChDir(Nastr.Disk)
        Button17.Text = "Запомнить красные отметки в среде ИНЖКАД !!!"
        Button17.Enabled = True
        Me.Opacity = 1

    End Sub

    ''' <summary>
    ''' Same as Button26_Click except met_surf is "Bl" and avtomat is reset to 0.
    ''' </summary>
    Private Sub Button30_Click_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button30.Click
        Me.Hide()
        met_surf = "Bl"
        avtomat = 0
        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)
        Dim Sl As ZWCAD.ZcadLayer
        Sl = ThisDrawing.Layers.Add("trian")
        Frm = New frmSurf_ACAD
        Frm.Show()
    End Sub

    Private Sub Button34_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button34.Click

        Me.Hide()
        Try
            ' The rubber band starts at T1, which must already hold the other corner because
            ' ZoomWindow uses it below. Cancelling throws, and the form reappears unchanged.
            T2 = ThisDrawing.Utility.GetPoint(T1, "Укажите правый верхний угол")
        Catch ex As Exception
            Me.Show()
            Exit Sub
        End Try
        X_maxg = T2(0)
        Y_maxg = T2(1)
        Button1.Enabled = True
        Button26.Enabled = True
        Button1.BackColor = Color.LightGreen
        Button26.BackColor = Color.LightGreen
        Me.Show()
        TabControl1.Enabled = True
        ThisDrawing.Application.ZoomWindow(T1, T2)
    End Sub
End Class
