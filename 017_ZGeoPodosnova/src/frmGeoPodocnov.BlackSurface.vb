' Lets the user mark ground elevations in the ZWCAD drawing, export them for triangulation and
' then draw or clear the result. Button6, Button7 and Button8 place blue circles on the layer
' "Извлечённые_отметки", with each circle's centre Z holding an elevation. Button2 reads those
' circle centres into the shared array allpoints, four slots per point, drops near-duplicates and
' writes Final.node and Black.pnt. Button2 then enables Button31, which runs the external
' triangulation executable on "final" in FolderWork. Button3 draws the surface, and Button24 and
' Button4 delete the generated objects.
Imports ZWCAD

Partial Public Class frmGeoPodocnov
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Collects every circle on the marks layer into allpoints, counting them in the shared KolT,
    ''' and writes the surviving points to two files.
    ''' </summary>
    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        Opacity = 0.5
        Button2.Text = "Идет обработка!"
        Button2.Enabled = False
        Dim obj As Object
        Dim i As Long
        Dim kp As Long = 0

        ' From here on, any failing call just moves to the next statement, so errors are checked
        ' explicitly after reading a centre and after writing the files.
        On Error Resume Next
        Dim ms As ZcadModelSpace
        ms = ThisDrawing.ModelSpace
        ' KolT is reset so that each press rebuilds the point list from the drawing alone.
        KolT = 0
        Dim c
        Dim k As Long
        For Each obj In ms
            ' Objects on other layers are skipped through ClearError, which also clears any error
            ' raised while reading Layer.
            If obj.Layer <> "Извлечённые_отметки" Then GoTo ClearError
            If IsNothing(obj.Layer) Then GoTo 1
            ' Each point takes four slots: x, y, z and a copy of z. For example, the third circle
            ' (KolT=2) centred at (10,20,105.3) fills allpoints(8..11) with 10, 20, 105.3 and
            ' 105.3.
            If obj.ObjectName = "AcDbCircle" Then
                c = obj.center
                ' A circle whose centre could not be read is skipped and its error is cleared.
                If Err.Number <> 0 Then GoTo ClearError
                allpoints(KolT * 4) = c(0)
                allpoints(KolT * 4 + 1) = c(1)
                allpoints(KolT * 4 + 2) = c(2)
                allpoints(KolT * 4 + 3) = c(2)
                KolT = KolT + 1
            End If
            ' Successful iterations bypass Err.Clear.
            Continue For
ClearError:
            Err.Clear()
1:
        Next
        ' With no circles, no files are written and the message reports kp = 0.
        If KolT = 0 Then GoTo ShowResult
        For i = 0 To KolT - 1
            ' Points count as duplicates when |dx|+|dy| ≤ 0.01, and Z is ignored. For example,
            ' (10,20) and (10.004,20.005) give 0.009, so the later point is removed.
            For k = i + 1 To KolT
                'Расчет расстоояния между точками
                If Math.Abs(allpoints(i * 4) - allpoints(k * 4)) + Math.Abs(allpoints(i * 4 + 1) - allpoints(k * 4 + 1)) <= 0.01 Then
                    ' A removed point is marked by zeroing x and y; every later pass skips any
                    ' point whose x and y are both 0.
                    allpoints(k * 4) = 0
                    allpoints(k * 4 + 1) = 0
                End If
909:
            Next
        Next
        ' The first pass only counts survivors, so the node file header can state the count before
        ' the points.
        kp = 0
        For i = 0 To KolT - 1
            If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) = 0 Then Continue For
            kp = kp + 1
9999:
        Next
        Err.Clear()
        FileOpen(5, FolderWork & "\Final.node", OpenMode.Output)
        ' The header line holds the surviving count followed by 2, 0, 0.
        Print(5, kp, 2, 0, 0, vbNewLine)
        kp = 0
        For i = 0 To KolT - 1
            If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) = 0 Then Continue For
            ' Survivors are renumbered from 0 with no gaps, and only x and y are written.
            Print(5, kp, allpoints(i * 4), allpoints(i * 4 + 1), vbNewLine)
            kp = kp + 1
        Next
        FileClose(5)
        ' Black.pnt holds the count, then index, x, y and z for each point. After this loop kp
        ' equals the number written, which the message shows.
        FileOpen(4, DirR & "Black.pnt", OpenMode.Output)
        Print(4, kp, vbNewLine)
        kp = 0
        For i = 0 To KolT - 1
            If Math.Abs(allpoints(i * 4)) + Math.Abs(allpoints(i * 4 + 1)) = 0 Then Continue For
            Print(4, kp, allpoints(i * 4), allpoints(i * 4 + 1), allpoints(i * 4 + 2), vbNewLine)
            kp = kp + 1
        Next
        FileClose(4)
        ' File errors suppressed above surface here; the success message is skipped but the form
        ' is still restored.
        If Err.Number <> 0 Then
            MsgBox("Ошибка записи файлов отметок: " & Err.Description, MsgBoxStyle.Critical, "ИНЖКАД")
            Err.Clear()
            GoTo Restore
        End If
ShowResult:
        Dim r
        r = MsgBox("Cчитаны и сохранены oтметки поверхности в количестве " & kp & "  штук", MsgBoxStyle.Information, "ИНЖКАД")
Restore:
        Opacity = 1
        Button2.Text = "Запомнить черные.отметки в среде ИНЖКАД "
        Button2.Enabled = True
        ' Enabling Button31 is what allows triangulation after an export.
        Button31.Enabled = True
    End Sub

    ''' <summary>
    ''' The working directory is switched so that the executable finds "final" in FolderWork. Shell
    ''' does not wait, so the directory returns to Disk while the program is still running.
    ''' </summary>
    Private Sub Button31_Click(sender As Object, e As EventArgs) Handles Button31.Click
        ChDir(FolderWork)
        Stroka = FolderWork & "\triangulation2.exe -PQ final"
        Shell(Stroka, vbNormalFocus, False)
        ChDir(Disk)
    End Sub

    Private Sub Button3_Click(sender As Object, e As EventArgs) Handles Button3.Click
        Opacity = 0.5
        Button3.Text = "Идет обработка !!!"
        Button3.Enabled = False
        Trio("Black.fac")
        Dim r
        ' The TextBox1 value is squared before it is passed on, for example 30 gives 900. Val
        ' turns non-numeric text into 0.
        r = Val(TextBox1.Text) ^ 2
        Ris_Surface(r)
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
        Button3.Text = "Показать триангуляцию поверхности"
        Button3.Enabled = True
        Opacity = 1
    End Sub

    Private Sub Button24_Click(sender As Object, e As EventArgs) Handles Button24.Click
        Dim i As Object
        Dim ms As ZcadModelSpace = ThisDrawing.ModelSpace
        For Each acadObject As ZcadObject In ms
            ' Deletes entities on the layers trian and trian_Red.
            If acadObject.Layer = "trian" Or acadObject.Layer = "trian_Red" Then acadObject.Delete()
        Next
        ' Layers.Item is zero-based, hence i - 1. Only the first layer matching the marks name is
        ' switched off.
        For i = 1 To ThisDrawing.Layers.Count
            If ThisDrawing.Layers.Item(i - 1).Name = "Извлечённые_отметки" Then ThisDrawing.Layers.Item(i - 1).LayerOn = False : Exit For
        Next
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        ' Confirmation is asked only when Black.pnt exists in DirR, and answering No cancels the
        ' whole clean-up.
        If Dir(DirR & "Black.pnt", vbNormal) <> "" Then
            Dim r
            r = MsgBox("Удалить информацию по отметкам черной земли, накопленной при работе данной программы?", vbYesNo + MsgBoxStyle.Information, "ИНЖКАД")
            If r = vbNo Then Exit Sub
        End If
        Opacity = 0.5
        Button4.Text = "Удаляются отметки!!!"
        Button4.Enabled = False
        Dim obj As Object
        Dim ms As ZcadModelSpace = ThisDrawing.ModelSpace
        For Each obj In ms
            ' Removes the marks and trian objects but leaves trian_Red.
            If obj.Layer = "Извлечённые_отметки" Or obj.Layer = "trian" Then obj.Delete()
        Next
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
        Button4.Text = "Начать сначала"
        Button4.Enabled = True
        Opacity = 1
    End Sub

    ''' <summary>
    ''' The user picks one polyline, and its layer then selects every polyline in model space to
    ''' convert into marks. The loop counts them in Kol_p_R.
    ''' </summary>
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        Dim Pol2 As ZcadPolyline
        Dim coord() As Double
        Dim Eleva As Object
        Dim Kt As Object
        Dim k As Object
        Dim Objtip As Object
        Kol_p_R = 0
        On Error Resume Next
        Sloi_Active("Извлечённые_отметки")
        layerObj.color = ZcColor.zcMagenta
        layerObj.Lineweight = ZCAD_LWEIGHT.zcLnWt040
        Dim w As Object = ""
        ' Pol2 holds a placeholder until GetEntity replaces it with the picked entity. The form is
        ' hidden so the user can pick in the drawing.
        Pol2 = ThisDrawing
        Hide()
        ThisDrawing.Utility.GetEntity(Pol2, w, " Укажите черную горизонталь")
        Sloi_Name = Pol2.Layer
        Eleva = Pol2.Elevation
        coord = Pol2.Coordinates
        Pol2.Update()
        Kt = UBound(coord, 1)
        Objtip = Pol2.ObjectName
        Dim ms As ZcadModelSpace = ThisDrawing.ModelSpace
        For Each obj As Object In ms
            If obj.Layer <> Sloi_Name Then Continue For
            k = InStr(obj.ObjectName, "Polyline")
            If k = 0 Then Continue For
            Eleva = obj.Elevation
            coord = obj.Coordinates
            obj.Update()
            Kt = UBound(coord, 1)
            ' Lightweight polylines store flat x,y pairs and take one Elevation for all vertices.
            ' For example, coordinates (1,2,3,4) give Kt=3 and vertices (1,2) and (3,4). A
            ' polyline at zero elevation is skipped entirely.
            If obj.ObjectName = "AcDbPolyline" Then
                If Eleva = 0 Then Continue For
                tw1(2) = Eleva
                For k = 0 To Kt Step 2
                    tw1(0) = coord(k)
                    tw1(1) = coord(k + 1)
                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                    Circus.color = ZCAD_COLOR.zcBlue
                    Dim tex As String = String.Format("{0:n2}", Eleva)
                    ' The label is shifted 0.5 in X so it sits beside the 0.2-radius circle.
                    tw1(0) = tw1(0) + 0.5
                    QText = ThisDrawing.ModelSpace.AddText(tex, tw1, 0.5)
                    Kol_p_R = Kol_p_R + 1
                Next
            Else
                ' Other polylines store x,y,z triplets. A zero vertex Z falls back to Elevation,
                ' and if it is still zero the rest of that polyline is abandoned. Labels are added
                ' only in the lightweight branch.
                For k = 0 To Kt Step 3
                    tw1(0) = coord(k)
                    tw1(1) = coord(k + 1)
                    tw1(2) = coord(k + 2)
                    If tw1(2) = 0 Then tw1(2) = Eleva
                    If tw1(2) = 0 Then Exit For
                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                    Circus.color = ZCAD_COLOR.zcBlue
                    tw1(0) = tw1(0) + 0.5
                    Kol_p_R = Kol_p_R + 1
                Next
            End If
1234:
        Next
        Show()
        StartPosition = FormStartPosition.WindowsDefaultBounds
        Exit Sub
9999:
        Show()
        StartPosition = FormStartPosition.WindowsDefaultBounds
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
    End Sub

    ''' <summary>
    ''' Places marks at picked points, all at the TextBox2 elevation. Kol_p_B accumulates across
    ''' presses because it is never reset here.
    ''' </summary>
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        Sloi_Active("Извлечённые_отметки")
        layerObj.color = ZcColor.zcMagenta
        layerObj.Lineweight = ZCAD_LWEIGHT.zcLnWt040
        Dim r
        Dim k
        r = Val(TextBox2.Text)
        ' Any error, including CDbl on non-numeric range text, jumps to the end silently.
        On Error GoTo 9913
        If r < CDbl(TextBox9.Text) Or r > CDbl(TextBox10.Text) Then
            r = MsgBox("Внимание!Заданная отметка не в диапазоне отметок", MsgBoxStyle.OkOnly, "ИНЖКАД")
            Exit Sub
        End If
        k = 1.0
10:
        Prompt = vbNewLine & "Укажите точку :"
        T1 = ThisDrawing.Utility.GetPoint(Reflection.Missing.Value, Prompt)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        tw1(2) = Val(TextBox2.Text)
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
        Circus.color = ZCAD_COLOR.zcBlue
        tw1(0) = T1(0) + 0.5
        QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 0.2)
        QText.color = ZCAD_COLOR.zcBlue
        Kol_p_B = Kol_p_B + 1
        ' The pick loop has no other exit: it ends only when a statement raises an error, which
        ' jumps to 9913.
        GoTo 10
9913:
    End Sub

    ''' <summary>
    ''' Marks every vertex of one picked polyline at the TextBox2 elevation, after resetting
    ''' Kol_p_B.
    ''' </summary>
    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim Pol2 As Object
        Dim coord() As Double
        Dim k As Object
        Dim Izm As Object
        Dim r As Object
        r = Val(TextBox2.Text)
        ' Zero, including from non-numeric text through Val, is rejected before the range check
        ' against TextBox9 and TextBox10.
        If r = 0 Then
            r = MsgBox("Внимание!Задайте отметку черной горизонтали в окне", MsgBoxStyle.OkOnly, "ИНЖКАД")
            Exit Sub
        End If
        On Error GoTo 9999
        If r < CDbl(TextBox9.Text) Or r > CDbl(TextBox10.Text) Then
            r = MsgBox("Внимание!Заданная отметка не в диапазоне отметок", MsgBoxStyle.OkOnly, "ИНЖКАД")
            Exit Sub
        End If
        Kol_p_B = 0
        On Error Resume Next
        Sloi_Active("Извлечённые_отметки")
        layerObj.color = ZcColor.zcMagenta
        layerObj.Lineweight = ZCAD_LWEIGHT.zcLnWt040
        Pol2 = ThisDrawing
        Dim w As Object = ""
        Hide()
        ThisDrawing.Utility.GetEntity(Pol2, w, " Укажите черную горизонталь")
        k = InStr(Pol2.ObjectName, "Polyline")
        ' A picked object whose type name lacks "Polyline" leaves without creating marks.
        If k = 0 Then GoTo 1234
        coord = Pol2.Coordinates
        Pol2.Update()
        Izm = UBound(coord, 1)
        tw1(2) = r
        If Pol2.ObjectName = "AcDbPolyline" Then
            For k = 0 To Izm Step 2
                tw1(0) = coord(k)
                tw1(1) = coord(k + 1)
                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                Circus.color = ZCAD_COLOR.zcBlue
                tw1(0) = tw1(0) + 0.5
                QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 0.2)
                Kol_p_B = Kol_p_B + 1
            Next
        Else
            ' For triplet polylines the vertex Z is ignored, and every circle gets r from tw1(2),
            ' set once above.
            For k = 0 To Izm Step 3
                tw1(0) = coord(k)
                tw1(1) = coord(k + 1)
                Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                Circus.color = ZCAD_COLOR.zcBlue
                tw1(0) = tw1(0) + 0.5
                QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 0.2)
                Kol_p_B = Kol_p_B + 1
            Next
        End If
1234:
        Show()
        StartPosition = FormStartPosition.WindowsDefaultBounds
        Exit Sub
9999:
        Show()
        StartPosition = FormStartPosition.WindowsDefaultBounds
        ThisDrawing.Regen(ZcRegenType.zcActiveViewport)
    End Sub

End Class
