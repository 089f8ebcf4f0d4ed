' Handles the red-ground part of the form. The user picks contour points in the drawing; each
' point gets an elevation through Klient_Land_Serv and is marked with a red circle and an
' elevation label. Triangle faces on layer trian_Red are exported to Red.pnt and Red.fac. Another
' handler reads points from red1.pnt, redraws them, writes Red.pnt and Final.node, and starts an
' external triangulation program on them. The remaining handlers clear layers, step text box
' values by 0.5, and hand over to frmSurf_ACAD through shared fields that are set before that form
' is shown.
Imports EvnoTec.ZaldeLix.ApplicationServices
Imports EvnoTec.ZaldeLix.Interop
Imports EvnoTec.ZaldeLix.Interop.Common
Imports EvnoTec.ZaldeLix.Geometry

Partial Public Class frmGeoPodocnov
    Inherits System.Windows.Forms.Form

    Private Sub Button19_Click(sender As Object, e As EventArgs) Handles Button19.Click
        '============================================================================
        ' Описание:  Удаление точек красной земли
        '----------------------------------------------------------------------------
        ' Дата: 08.08.2017 г. 
        '============================================================================
        If Dir(DirR & "Red.pnt") <> "" Then
            Dim Otvet = MsgBox("Удалить информацию по отметкам красной земли, накопленной при работе данной программы?", vbYesNo + vbInformation, "ИНЖКАД")
            If Otvet = vbNo Then Exit Sub
        End If
        Me.Opacity = 0.5
        Button4.Text = "Удаляются отметки!!!"
        Button4.Enabled = False

        ' Deletes point markers and red triangles in two separate passes over model space, one for
        ' each layer, then regenerates the active viewport so the removal shows.
        For Each Tmp In ThisDrawing.ModelSpace
            If Tmp.Layer <> "KrasnyeOtmetki" Then Continue For
            Tmp.Delete()
        Next

        For Each Tmp In ThisDrawing.ModelSpace
            If Tmp.Layer <> "trian_Red" Then Continue For
            Tmp.Delete()
        Next
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)

        Button4.Text = "Начать сначала"
        Button4.Enabled = True
        Me.Opacity = 1
    End Sub
    Private Sub Button21_Click(sender As Object, e As EventArgs)
        ' Text plus 0.5 goes through implicit string-to-number conversion, so "10" becomes "10.5";
        ' text that is not numeric raises a conversion error.
        TextBox4.Text = TextBox4.Text + 0.5
    End Sub

    Private Sub Button20_Click(sender As Object, e As EventArgs)
        TextBox4.Text = TextBox4.Text - 0.5
    End Sub
    Private Sub Button22_Click(sender As Object, e As EventArgs) Handles Button22.Click
        TextBox2.Text = TextBox2.Text - 0.5
    End Sub

    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        TextBox2.Text = TextBox2.Text + 0.5
    End Sub

    Private Sub Button26_Click(sender As Object, e As EventArgs) Handles Button26.Click
        Me.Hide()
        ' These shared values are set before frmSurf_ACAD is created, so the new form finds the
        ' "red" mode and the elevation range already in place.
        met_surf = "red"
        ' Val reads only the leading numeric part, so "12,5" gives 12 and empty text gives 0.
        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)
        Dim Klaer As ZWCAD.ZcadLayer = ThisDrawing.Layers.Add("trian")
        frm = New frmSurf_ACAD
        frm.Show()
    End Sub

    Private Sub Button27_Click(sender As Object, e As EventArgs) Handles Button27.Click
        '=========================  Рисование контура красной земли  =========================================
        Dim Xt As Double, Yt As Double, Zt As Double, Kod As Double

        Me.Hide()
        ' Any error raised by the picks or the calls below jumps to label 1, which shows the form
        ' again and regenerates.
        On Error GoTo 1

        Call Sloi_Active("KrasnyeOtmetki")
        Prompt = vbCrLf & "Укажите точку на грание." & 1 & "|"
        T2 = ThisDrawing.Utility.GetPoint(, Prompt)
        Xt = T2(0)
        Yt = T2(1)
        ' Zt, as left after this call, becomes the elevation of the marker and of its label.
        Call Klient_Land_Serv(5558, Xt, Yt, Zt, Kod)
        'Вызов сервера разгребания объекта
        tw1(0) = T2(0)
        tw1(1) = T2(1)
        tw1(2) = Zt
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
        Circus.color = ZWCAD.ZCAD_COLOR.zcRed
        Circus.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
        Circus.Update()
        ' The n2 format gives two decimals, so 123.456 becomes "123.46", with separators taken
        ' from the current culture.
        Dim ElevationText = String.Format("{0:n2}", tw1(2))
        Dim QText = ThisDrawing.ModelSpace.AddText(ElevationText, tw1, 0.2)
        QText.color = ZWCAD.ZCAD_COLOR.zcRed

        '===============================================================================================
        For i As Integer = 0 To 299
            Prompt = vbCrLf & "Укажите точку на грание.Окончание" & "- замкните контур в 1-й точке" & i + 1 & "|"
            ' T2 stays the first picked point, so each pick is tied back to it.
            T1 = ThisDrawing.Utility.GetPoint(T2, Prompt)
            Xt = T1(0)
            Yt = T1(1)

            ' The contour closes when a pick falls within 1 drawing unit of the first point
            ' (squared distance below 1). For example, an offset of (0.6, 0.7) gives 0.85 and ends
            ' the loop without adding a marker.
            If (T1(0) - T2(0)) ^ 2 + (T1(1) - T2(1)) ^ 2 < 1 Then
                Exit For
            End If
            Call Klient_Land_Serv(5558, Xt, Yt, Zt, Kod)
            'Вызов сервера разгребания объекта
            tw1(0) = T1(0)
            tw1(1) = T1(1)
            tw1(2) = Zt
            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = ZWCAD.ZCAD_COLOR.zcRed
            Circus.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
            Circus.Update()
            ElevationText = String.Format("{0:n2}", tw1(2))
            QText = ThisDrawing.ModelSpace.AddText(ElevationText, tw1, 0.2)
            QText.color = ZWCAD.ZCAD_COLOR.zcRed


        Next
1:
        Me.Show()
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcActiveViewport)
    End Sub

    Private Sub Button28_Click(sender As Object, e As EventArgs) Handles Button28.Click
        Dim AcadDoc As ZWCAD.ZcadModelSpace = ThisDrawing.ModelSpace
        For Each Tmp In AcadDoc
            If Tmp.Layer = "trian" Then Tmp.Delete()
        Next

        For Each Tmp In AcadDoc
            If Tmp.Layer = "trian_Red" Then Tmp.Delete()
        Next
        ' Layers.Item is zero-based, hence i - 1. The marker layer is only switched off, not
        ' deleted.
        For i = 1 To ThisDrawing.Layers.Count
            If ThisDrawing.Layers.Item(i - 1).Name = "KrasnyeOtmetki" Then
                ThisDrawing.Layers.Item(i - 1).LayerOn = False
                Exit For
            End If
        Next

    End Sub

    Private Sub Button25_Click_1(sender As Object, e As EventArgs) Handles Button25.Click
        ' The trailing space acts as Enter, which starts the erase command in the drawing.
        ThisDrawing.SendCommand("_erase ")
    End Sub

    Private Sub Button29_Click(sender As Object, e As EventArgs) Handles Button29.Click
        'Стр 103
        Dim Coords As Double()
        Me.Opacity = 0.5
        Button29.Text = "Идет обработка!"
        Button28.Enabled = False

        '============================================================================================
        Dim AcadDoc As ZWCAD.ZcadModelSpace

        KolT = -1
        Dim KolF As Long
        KolF = -1

        AcadDoc = ThisDrawing.ModelSpace

        ' First pass only counts the faces on trian_Red. With n faces, KolF ends at 3n-1 (the last
        ' vertex number) and KolT at n-1.
        For Each Tmp In AcadDoc

            If Tmp.Layer <> "trian_Red" Then Continue For


            If Not Tmp.ObjectName = "AcDbFace" Then Continue For

            KolF += 3

            KolT += 1
102:
        Next
        '==========================================

        'Следующий вариант вывода в файл триангуляции
        FileOpen(1, DirR & "Red.pnt", OpenMode.Output)
        ' The Red.pnt header holds the last vertex number, not the count. For 2 faces it is 5.
        Print(1, Str(KolF), vbCrLf)

        KolF = -1

        For Each Tmp In AcadDoc
            ' With Resume Next, a failing statement is skipped and the loop carries on with the
            ' next statement.
            On Error Resume Next
            If Tmp.Layer <> "trian_Red" Then Continue For
            If Not Tmp.ObjectName = "AcDbFace" Then Continue For

            ' Only the first nine coordinate values, that is three vertices, are written for each
            ' face. The vertices are numbered consecutively from 0.
            Coords = Tmp.Coordinates

            KolF += 1

            Stroka = Str(KolF) & " " & Str(Coords(0)) & " " & Str(Coords(1)) & " " & Str(Coords(2))
            Print(1, Stroka, vbCrLf)

            KolF += 1
            Stroka = Str(KolF) & " " & Str(Coords(3)) & " " & Str(Coords(4)) & " " & Str(Coords(5))
            Print(1, Stroka, vbCrLf)

            KolF += 1
            Stroka = Str(KolF) & " " & Str(Coords(6)) & " " & Str(Coords(7)) & " " & Str(Coords(8))
            Print(1, Stroka, vbCrLf)

1:
        Next
        FileClose(1)
        FileOpen(2, DirR & "Red.fac", OpenMode.Output)
        Stroka = Str(KolT)
        Print(2, Stroka, vbCrLf)
        KolF = -1
        ' Each face row lists the face number and its three vertex numbers in write order. For 2
        ' faces, the rows are "0 0 1 2" and "1 3 4 5", matching Red.pnt.
        For J = 0 To KolT
            Stroka = Str(J) & " " & Str(KolF + 1) & " " & Str(KolF + 2) & " " & Str(KolF + 3)
            Print(2, Stroka, vbCrLf)
            KolF = KolF + 3
        Next
        FileClose(2)

999:
        Button29.Text = "Сформировать модель поверхности"
        Button28.Enabled = True
        Me.Opacity = 1
    End Sub

    Private Sub Button30_Click(sender As Object, e As EventArgs)
        'Стр 571  Получение отметок  из файла red1.pnt 
        Dim X As Double
        Dim Jj As Integer
        Dim Kw1 As Integer
        ' Each record is read as a number followed by X, Y and Z. The point is stored at stride 4
        ' in allpoints, and the fourth slot is left untouched.
        FileOpen(6, DirR & "red1.pnt", OpenMode.Input)
        Jj = -1
        Do Until EOF(6)
            Jj += 1

            ' An error while reading, such as a short last record, leaves the loop at label 99
            ' with Jj unchanged.
            On Error GoTo 99
            Input(6, KolT)
            Input(6, X)
            allpoints(Jj * 4) = Val(X)
            Input(6, X)
            allpoints(Jj * 4 + 1) = Val(X)
            Input(6, X)
            allpoints(Jj * 4 + 2) = Val(X)
        Loop

99:
        ' With N complete records, Jj ends at N-1, so KolT becomes the record count N.
        KolT = Jj + 1
        MsgBox(Str(Jj))
        FileClose(6)
        For Jj = 0 To KolT - 1
            ' Kw1 counts only the points that do not have both X and Y equal to 0, so the file
            ' headers match the rows written below.
            If (Math.Abs(allpoints(Jj * 4)) + Math.Abs(allpoints(Jj * 4 + 1))) <> 0 Then Kw1 = Kw1 + 1
        Next

        '  Запись отметок красной поверхности в файл red
        '====================================================================
        '  Формируем файл  **.node для триангуляции

        FileOpen(5, FolderWork & "\Final.node", OpenMode.Output)
        ' This is the .node header: the point count, dimension 2, then zero attributes and zero
        ' boundary markers. Rows carry only the number, X and Y.
        Print(5, Kw1, 2, 0, 0, vbCrLf)
        FileOpen(4, DirR & "Red.pnt", OpenMode.Output)
        Print(4, Kw1, vbCrLf)
        ' Kw1 is reset here so that it serves as the consecutive point number in both files.
        Kw1 = 0

        For Jj = 0 To KolT - 1
            ' Points whose X and Y are both 0 are skipped and get no number. Kw1 stays consecutive
            ' in both output files.
            If (Math.Abs(allpoints(Jj * 4)) + Math.Abs(allpoints(Jj * 4 + 1))) = 0 Then Continue For
            Print(4, Kw1, allpoints(Jj * 4), allpoints(Jj * 4 + 1), allpoints(Jj * 4 + 2), vbCrLf)
            Print(5, Kw1, allpoints(Jj * 4), allpoints(Jj * 4 + 1), vbCrLf)

            tw1(0) = allpoints(Jj * 4)
            tw1(1) = allpoints(Jj * 4 + 1)
            tw1(2) = allpoints(Jj * 4 + 2)

            Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.3)
            Circus.color = ZWCAD.ZCAD_COLOR.zcRed
            Circus.Lineweight = ZWCAD.ZCAD_LWEIGHT.zcLnWt020
            Circus.Update()
            Dim ElevationText = String.Format("{0:n2}", tw1(2))
            QText = ThisDrawing.ModelSpace.AddText(ElevationText, tw1, 0.2)
            QText.color = ZWCAD.ZCAD_COLOR.zcRed
            QText.Update()

            Kw1 = Kw1 + 1
        Next
        FileClose(4)

        FileClose(5)
        MsgBox("Cохранены oтметки красной поверхности в количестве " & Kw1 & "  штук")

        '=============================Formirovanie Model poverhnosti ==============================

        ChDir(FolderWork)
        ' The working folder is switched first so that the program finds final.node by its base
        ' name. Shell returns without waiting for the program to finish.
        Stroka = FolderWork & "\triangulation2.exe -PQ final"
        Shell(Stroka, AppWinStyle.NormalFocus)
        ' The working folder is switched back to Disk right after the launch.
        ChDir(Disk)
        Button17.Text = "Запомнить красные отметки в среде ИНЖКАД !!!"
        Button17.Enabled = True
        Me.Opacity = 1
    End Sub

    Private Sub Button30_Click_1(sender As Object, e As EventArgs) Handles Button30.Click
        Me.Hide()
        ' Same hand-over as the red-surface button, but it sets mode "Bl" and resets avtomat to 0.
        met_surf = "Bl"
        avtomat = 0
        Otm_min = Val(TextBox9.Text)
        Otm_max = Val(TextBox10.Text)
        Dim Klaer As ZWCAD.ZcadLayer = ThisDrawing.Layers.Add("trian")
        frm = New frmSurf_ACAD
        frm.Show()
    End Sub

    Private Sub Button34_Click(sender As Object, e As EventArgs) Handles Button34.Click
        Me.Hide()

        Try
            ' T1 serves as the base point and must already hold the opposite corner. If the pick
            ' fails, the form reappears and nothing changes.
            T2 = ThisDrawing.Utility.GetPoint(T1, "Укажите правый верхний угол")
        Catch ex As Exception
            Me.Show()
            Exit Sub
        End Try

        ' The picked corner is kept in X_maxG and Y_maxG. Only after that are the surface buttons
        ' and the tabs enabled, and the view zoomed to the T1-T2 window.
        X_maxG = T2(0)
        Y_maxG = T2(1)
        Button1.Enabled = True
        Button26.Enabled = True
        Button1.BackColor = System.Drawing.Color.LightGreen
        Button26.BackColor = System.Drawing.Color.LightGreen
        Me.Show()
        TabControl1.Enabled = True
        ThisDrawing.Application.ZoomWindow(T1, T2)
    End Sub

End Class
