' Form that gathers surface elevation marks from the open drawing, writes them to text files,
' starts an external triangulation program and manages the related drawing entities. Button6 and
' Button7 create marks as circles on the marks layer, either from the vertices of contour
' polylines or from clicked points at a typed elevation. Button2 reads those circles back, drops
' near-duplicates, writes Final.node and Black.pnt, and then enables Button31, which runs
' triangulation2.exe in the work folder. Button3 draws a triangulated surface, Button24 clears the
' triangulation layers and hides the marks layer, and Button4 deletes the marks and the trian
' entities.
Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Public WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Public WithEvents Button31 As System.Windows.Forms.Button

    ''' <summary>
    ''' Number of circle centres stored in allpoints by the last Button2 run; each centre takes four
    ''' slots.
    ''' </summary>
    Dim KolT As Long
    ''' <summary>
    ''' These hold the most recently added circle and text entity so that their color can be set
    ''' after creation.
    ''' </summary>
    Dim Circus As Object
    Dim QText As Object
    Private Sub Button2_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button2.Click
        Me.Opacity = 0.5
        Me.Button2.Text = "Идет обработка!"
        Me.Button2.Enabled = False
        Dim Gi As Long, Gj As Long
        Dim A As Object, N As Object
        Dim GetPoint As Object
        Dim Kol_p_B As Long
        Kol_p_B = 0
        ' From here a failed call falls through to the next line; the circle loop checks Err
        ' itself and jumps to label 2, which clears the error and skips the entity.
        On Error Resume Next

        Server.ModSP = ThisDrawing.ModelSpace 'Получение доступа к объектам модели
        KolT = 0
        For Each A In Server.ModSP
            If A.Layer <> "ИЗВЛЕЧЁННЫЕ_ОТМЕТКИ" Then GoTo 2
            If IsNothing(A.Layer) = False Then

                If A.ObjectName = "AcDbCircle" Then

                    GetPoint = A.center
                    If Err.Number <> 0 Then GoTo 2
                    ' Each centre fills four consecutive slots: X, Y, Z and Z again. Centre k
                    ' starts at index k*4, so the third centre (k=2) fills slots 8 to 11.
                    allpoints(KolT * 4) = GetPoint(0)
                    allpoints(KolT * 4 + 1) = GetPoint(1)
                    allpoints(KolT * 4 + 2) = GetPoint(2)
                    allpoints(KolT * 4 + 3) = GetPoint(2)
                    KolT = KolT + 1
                End If
            End If
            GoTo 1
2:
            Err.Clear()
1:
        Next
        ' With no circles the files are left untouched and the message reports zero marks.
        If KolT = 0 Then GoTo 9000       'выходим если нет отметок
        'удаление одинаковых точек

        For Gi = 0 To KolT - 1
            For Gj = Gi + 1 To KolT
                ' Two centres count as the same point when |dX|+|dY| is at most 0.01. For example,
                ' (10.000, 5.000) and (10.004, 5.003) give 0.007, so the later one is dropped and
                ' the earlier one stays.
                If (Math.Abs(allpoints(Gi * 4) - allpoints(Gj * 4)) + Math.Abs(allpoints(Gi * 4 + 1) - allpoints(Gj * 4 + 1))) > 0.01 Then GoTo 909
                ' A dropped point is marked by zeroing X and Y. Every later loop skips any point
                ' whose X and Y are both zero.
                allpoints(Gj * 4) = 0
                allpoints(Gj * 4 + 1) = 0
909:
            Next
        Next
        '''''''''''''''''''''''''''''''''''''количество точек
        Kol_p_B = 0
        For Gi = 0 To KolT - 1
            ' This pass only counts the surviving points, because the count has to be the file's
            ' first line, ahead of the points. A point lying exactly at X=0, Y=0 is skipped the
            ' same way.
            If (Math.Abs(allpoints(Gi * 4)) + Math.Abs(allpoints(Gi * 4 + 1))) = 0 Then GoTo 9999
            Kol_p_B = Kol_p_B + 1
9999:
        Next Gi
        ' Errors left over from collection are cleared here, so the check after the files are
        ' closed reflects only the file writing.
        Err.Clear()
        FileOpen(5, Nastr.FolderWork & "\Final.node", OpenMode.Output)
        ' Header line of Final.node: the point count followed by the fixed values 2, 0 and 0.
        Print(5, Kol_p_B, 2, 0, 0, vbCrLf)
        ' Kol_p_B is reused as the running zero-based index, so after the loop it again equals the
        ' count shown in the final message.
        Kol_p_B = 0
        '''''''''''''''''
        For Gi = 0 To KolT - 1
            If (Math.Abs(allpoints(Gi * 4)) + Math.Abs(allpoints(Gi * 4 + 1))) = 0 Then GoTo 111
            Print(5, Kol_p_B, allpoints(Gi * 4), allpoints(Gi * 4 + 1), vbCrLf)
            Kol_p_B = Kol_p_B + 1
111:
        Next Gi
        '''''''''''''''''''''''''''''''''''''
        FileClose(5)
        ' Black.pnt goes to Nastr.DirR with a one-value header, then rows of index, X, Y and Z for
        ' the same filtered points.
        FileOpen(4, Nastr.DirR & "Black.pnt", OpenMode.Output)
        Print(4, Kol_p_B, vbCrLf)
        Kol_p_B = 0
        For Gi = 0 To KolT - 1
            If (Math.Abs(allpoints(Gi * 4)) + Math.Abs(allpoints(Gi * 4 + 1))) = 0 Then GoTo 777
            Print(4, Kol_p_B, allpoints(Gi * 4), allpoints(Gi * 4 + 1), allpoints(Gi * 4 + 2), vbCrLf)
            Kol_p_B = Kol_p_B + 1
777:
        Next
        FileClose(4)
        If Err.Number <> 0 Then
            ' Style 16 shows a critical icon; jumping to 9001 skips the success message but still
            ' restores the form.
            N = MsgBox("Ошибка записи файлов отметок: " & Err.Description, 16, "ИНЖКАД")
            Err.Clear()
            GoTo 9001
        End If
9000:
        N = MsgBox("Cчитаны и сохранены oтметки поверхности в количестве " & Kol_p_B & "  штук", 64, "ИНЖКАД")
9001:

        Me.Opacity = 1
        Me.Button2.Text = ("Запомнить черные.отметки в среде ИНЖКАД ")
        Me.Button2.Enabled = True
        ' Button31 becomes usable only after marks have been saved here.
        Me.Button31.Enabled = True
    End Sub
    Private Sub Button31_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button31.Click
        ' The working directory is switched first so that the relative argument final resolves in
        ' the work folder. Shell does not wait, so the directory is restored while the program may
        ' still be running.
        ChDir(Nastr.FolderWork)
        Stroka = Chr(34) & Nastr.FolderWork & "\triangulation2.exe" & Chr(34) & " -PQ final"
        Call Shell(Stroka, AppWinStyle.NormalFocus, 0)
        ChDir(Nastr.Disk)
    End Sub
    Private Sub Button3_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button3.Click
        Me.Opacity = 0.5
        Me.Button3.Text = ("Идет обработка !!!")
        Me.Button3.Enabled = False
        Call Trio("Black.fac")
        Common.Color = 5
        ' The value in TextBox1 is squared before it is passed, so 30 becomes 900.
        Call Ris_Surface(Val(Me.TextBox1.Text) ^ 2)
        Me.Button3.Text = ("Показать триангуляцию поверхности")
        Me.Button3.Enabled = True
        Me.Opacity = 1
    End Sub
    Private Sub Button24_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button24.Click
        Dim A As Object, KolLayer As Object
        Dim Pi_Layer As Object
        Me.Hide()

        Server.ModSP = ThisDrawing.ModelSpace
        'удаляем триангуляцию
        For Each A In Server.ModSP
            If A.Layer = "trian" Then
                A.Delete()
            ElseIf A.Layer = "trian_Red" Then
                A.Delete()
            End If
        Next
        KolLayer = ThisDrawing.Layers.Count
        ' Layers are indexed from zero, hence Pi_Layer - 1. The first layer with the marks name is
        ' switched off, not deleted.
        For Pi_Layer = 1 To KolLayer
            If ThisDrawing.Layers.Item(Pi_Layer - 1).Name = "ИЗВЛЕЧЁННЫЕ_ОТМЕТКИ" Then
                ThisDrawing.Layers.Item(Pi_Layer - 1).LayerOn = False
                Exit For
            End If
        Next
        Me.Show()
    End Sub
    Private Sub Button4_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button4.Click
        Dim A As Object
        Dim N As Object
        ' Confirmation is asked only when Black.pnt already exists. Style 68 gives Yes/No buttons
        ' with an information icon, and No aborts before anything is deleted.
        If Dir$(Nastr.DirR & "Black.pnt") <> "" Then
            N = MsgBox("Удалить информацию по отметкам черной земли, накопленной при работе данной программы?", 68, "ИНЖКАД")
            If N = vbNo Then Exit Sub
        End If
        Me.Opacity = 0.5
        Me.Button4.Text = ("Удаляются отметки!!!")
        Me.Button4.Enabled = False
        'УДАЛЯЕМ
        Server.ModSP = ThisDrawing.ModelSpace 'Получение доступа к объектам модели
        For Each A In Server.ModSP
            ' Unlike Button24, this removes the marks themselves and trian entities but leaves
            ' trian_Red.
            If A.Layer = "ИЗВЛЕЧЁННЫЕ_ОТМЕТКИ" Then
                A.Delete()
            ElseIf A.Layer = "trian" Then
                A.Delete()
            End If
        Next
        Me.Button4.Text = ("Начать сначала")
        Me.Button4.Enabled = True
        Me.Opacity = 1
    End Sub
    Private Sub Button6_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Button6.Click
        Dim PickPoint As Object
        Dim A As Double()
        Dim Element As Object
        Dim KolVozv As Object
        Dim i As Object, j As Object
        Dim Lis As Object, s As Object
        Dim TT As String
        Dim r As Object
        Dim rt As Object
        Kol_p_R = 0
        On Error Resume Next

        ' Sloi_Active makes the marks layer current and leaves it in layerObj, whose color and
        ' line weight are then set, so new circles land on it.
        Sloi_Active("ИЗВЛЕЧЁННЫЕ_ОТМЕТКИ")
        layerObj.color = 220
        layerObj.Lineweight = 40

        s = ""
        PickPoint = ThisDrawing
        Call Me.Hide()
        '        'выбор полилинии
        ThisDrawing.Utility.GetEntity(PickPoint, s, " Укажите черную горизонталь")
        Sloi_Name = PickPoint.Layer
        '******************************************************************** новый элемент
        r = PickPoint.Elevation
        A = PickPoint.Coordinates
        PickPoint.Update()
        KolVozv = UBound(A)
        Lis = PickPoint.ObjectName
        '*************************************************************************** добавляем Отметки
        Server.ModSP = ThisDrawing.ModelSpace 'Получение доступа к объектам модели
        For Each Element In Server.ModSP
            If Element.Layer <> Sloi_Name Then GoTo 1234
            ' Any object name containing Polyline passes, so AcDbPolyline and other polyline kinds
            ' are both handled below.
            rt = InStr(Element.ObjectName, "Polyline")
            If rt = 0 Then GoTo 1234
            r = Element.Elevation
            A = Element.Coordinates
            Element.Update()
            KolVozv = UBound(A)
            ' Lightweight polyline coordinates are X,Y pairs sharing one Elevation, so a zero
            ' elevation skips the whole contour. Each vertex gets a circle plus a label 0.5 to the
            ' right showing the elevation to two decimals, so 123.456 shows as 123.46.
            If Element.ObjectName = "AcDbPolyline" Then
                If r = 0 Then GoTo 1234
                tw1(2) = r
                For i = 0 To KolVozv Step 2
                    tw1(0) = A(i)
                    tw1(1) = A(i + 1)
                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                    Circus.color = 5
                    TT = String.Format("{0:n2}", r)
                    tw1(0) = tw1(0) + 0.5
                    QText = ThisDrawing.ModelSpace.AddText(TT, tw1, 0.5)
                    Kol_p_R = Kol_p_R + 1
                Next i
            Else
                ''        'формируем ОТМЕТКИ
                For j = 0 To KolVozv - 2 Step 3
                    tw1(0) = A(j)
                    tw1(1) = A(j + 1)
                    tw1(2) = A(j + 2)
                    If tw1(2) = 0 Then tw1(2) = r
                    If tw1(2) = 0 Then GoTo 1234
                    Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
                    Circus.color = 5
                    tw1(0) = tw1(0) + 0.5
                    Kol_p_R = Kol_p_R + 1
                Next
            End If
1234:
        Next

        '***************************************
        Call Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
        Exit Sub

9999:
        Call Me.Show()
        Me.StartPosition = FormStartPosition.WindowsDefaultBounds
    End Sub

    ' 6.5 ПРОСТОЙ ВВОД ограничение по ТЕКСТБОКС 9 - 10
    Private Sub Button7_Click(ByVal eventSender As Object, ByVal eventArgs As EventArgs) Handles Button7.Click
        Dim Vs As Object
        Dim KolS As Object
        Dim PickPoint As Object
        Sloi_Active("ИЗВЛЕЧЁННЫЕ_ОТМЕТКИ")
        layerObj.color = 222
        Vs = Val(TextBox2.Text)
        On Error GoTo 9913
        ' The typed elevation must lie between the limits in TextBox9 and TextBox10; with limits
        ' 100 and 150, a value of 160 is refused. A non-numeric limit raises an error that jumps
        ' to 9913.
        If Vs < CDbl(TextBox9.Text) Or Vs > CDbl(TextBox10.Text) Then
            KolS = MsgBox("Внимание!Заданная отметка не в диапазоне отметок", , "ИНЖКАД")
            Exit Sub
        End If
        PickPoint = 1.0

10:
        ' This block repeats for every clicked point until GetPoint raises an error, such as on
        ' cancel, which jumps to 9913 and ends the routine.
        Prompt = vbCrLf & "Укажите точку :"
        T1 = ThisDrawing.Utility.GetPoint(Type.Missing, Prompt)
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        tw1(2) = Val(TextBox2.Text)
        Circus = ThisDrawing.ModelSpace.AddCircle(tw1, 0.2)
        Circus.color = 5
        tw1(0) = T1(0) + 0.5
        ' The label shows the typed text as entered, at height 0.2 rather than the 0.5 used for
        ' contour labels.
        QText = ThisDrawing.ModelSpace.AddText(TextBox2.Text, tw1, 0.2)
        QText.color = 5
        Kol_p_B = Kol_p_B + 1
        GoTo 10
9913:
    End Sub
End Class
