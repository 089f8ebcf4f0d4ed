' Reads polyline segments from a DXF base plan, runs an external triangulation program, loads its
' element list, and lets the user draw and read back a designed network in AutoCAD. The two DXF
' readers put each segment whose two ends lie inside the box from TextBox2–TextBox5 into
' DataGridView2, converting each end through Server.Klient_Land_Serv. Button5 starts
' triangulation2.exe in Server.FolderWork, and Button7 calls Trio, which copies Final.1.ele from
' that folder into DataGridView5 and into a file in Server.DirR. Button21 draws a 3D polyline on
' the TextBox8 layer, and Button8 splits every such polyline into segment rows in DataGridView3.
' Server.n_Str and Server.stroka serve as scratch values in every method.
Imports Autodesk.AutoCAD.Interop
Partial Public Class frmEng
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView3 As DataGridView
    Friend WithEvents DataGridView5 As DataGridView
    Friend WithEvents Button7 As Button

    ''' <summary>
    ''' Endpoints of the segment Button8_Click is handling; after a click they keep the last
    ''' segment's values.
    ''' </summary>
    Dim x1, y1, x2, y2 As Double
    ''' <summary>
    ''' A DXF line that equals cell 2 of one of the first Server.N_Слои rows of DataGridView4 is
    ''' taken as that row's layer name, and cell 1 of that row is written to each output row.
    ''' </summary>
    Private Sub Полилиния_отрезок()
        Dim x_p, k, y_p As Object
        Dim x_k As Object
        Dim y_k As Object
        Dim E_p As Double = 0
        Dim N_p As Double = 0
        FileOpen(1, Server.DirR & "Подоснова.dxf", OpenMode.Input)
        ' *******поиск полилиний *************
        Do While Not EOF(1)
            Server.X_Y = LineInput(1)
            For i = 0 To Server.N_Слои - 1
                If DataGridView4.Rows(i).Cells(2).Value <> Server.X_Y Then
                    Continue For
                End If
                ' 0.001 marks that no start vertex has been read yet, so the loop below can tell
                ' the first vertex from the second.
                x_p = 0.001
                y_p = 0.001
1:
                ' The DXF is read as plain text, one line at a time. Lines are skipped until the
                ' AcDbPolyline subclass marker, so the following vertices belong to that polyline. An
                ' entity start ("  0") before it means the name was not a polyline's layer.
                Server.stroka = LineInput(1) : If Server.stroka = "  0" Then GoTo 4 Else If Server.stroka <> "AcDbPolyline" Then GoTo 1
                Do
                    Server.stroka = LineInput(1)
                    If Server.stroka <> " 10" Then Continue Do
                    ' The second " 10" exits with the reader on that vertex's x value, which label
                    ' 2 reads as the end. For vertices (10,20) and (30,40), the first gives
                    ' x_p=10, y_p=20, and label 2 gives x_k=30, y_k=40.
                    If x_p <> 0.001 Then Exit Do
                    ' The middle LineInput skips the group-code line between the x value and the y
                    ' value.
                    x_p = Val(LineInput(1)) : LineInput(1) : y_p = Val(LineInput(1))
                Loop
2:
                x_k = Val(LineInput(1)) : LineInput(1) : y_k = Val(LineInput(1))
                ' Both ends must lie within x from TextBox2 to TextBox4 and y from TextBox3 to
                ' TextBox5, bounds included. Any end outside drops this row, but label 3 still
                ' follows the chain.
                If x_p < TextBox2.Text Then GoTo 3
                If x_p > TextBox4.Text Then GoTo 3
                If x_k < TextBox2.Text Then GoTo 3
                If x_k > TextBox4.Text Then GoTo 3
                If y_p < TextBox3.Text Then GoTo 3
                If y_p > TextBox5.Text Then GoTo 3
                If y_k < TextBox3.Text Then GoTo 3
                If y_k > TextBox5.Text Then GoTo 3

                ' Columns 2–5 hold the start and its converted pair, and 8–11 hold the end and its
                ' pair. Button8_Click fills DataGridView3 with the same layout.
                Server.n_Str = DataGridView2.Rows.Add()
                DataGridView2.Rows(Server.n_Str).Cells(0).Value = Server.n_Str
                DataGridView2.Rows(Server.n_Str).Cells(1).Value = DataGridView4.Rows(i).Cells(1).Value
                DataGridView2.Rows(Server.n_Str).Cells(2).Value = x_p
                DataGridView2.Rows(Server.n_Str).Cells(3).Value = y_p
                ' E_p and N_p are stored right after each call, before the call for the end reuses
                ' them.
                Server.Klient_Land_Serv(5558, x_p, y_p, E_p, N_p)
                DataGridView2.Rows(Server.n_Str).Cells(4).Value = E_p
                DataGridView2.Rows(Server.n_Str).Cells(5).Value = N_p
                DataGridView2.Rows(Server.n_Str).Cells(8).Value = x_k
                DataGridView2.Rows(Server.n_Str).Cells(9).Value = y_k
                Server.Klient_Land_Serv(5558, x_k, y_k, E_p, N_p)
                DataGridView2.Rows(Server.n_Str).Cells(10).Value = E_p
                DataGridView2.Rows(Server.n_Str).Cells(11).Value = N_p
3:
                ' Another " 10" makes the end the next start, so a polyline of n vertices yields
                ' up to n−1 rows. Any other line ends the polyline.
                Server.stroka = LineInput(1)
                If Server.stroka = " 10" Then x_p = x_k : y_p = y_k : GoTo 2
                x_p = 0.001
                y_p = 0.001
                ' Leaving the For here means the remaining layer names are not compared with this
                ' line.
                GoTo 4
            Next
4:
        Loop
        FileClose(1)
    End Sub
    ''' <summary>
    ''' Follows the same steps as Полилиния_отрезок, with the same AcDbPolyline marker and output
    ''' grid; only the label number differs.
    ''' </summary>
    Private Sub Полилиния_3D()
        Dim x_p, k, y_p As Object
        Dim x_k As Object
        Dim y_k As Object
        Dim E_p As Double = 0
        Dim N_p As Double = 0
        FileOpen(1, Server.DirR & "Подоснова.dxf", OpenMode.Input)
        ' *******поиск полилиний *************
        Do While Not EOF(1)
            Server.X_Y = LineInput(1)
            For i = 0 To Server.N_Слои - 1
                If DataGridView4.Rows(i).Cells(2).Value <> Server.X_Y Then
                    Continue For
                End If
                x_p = 0.001
                y_p = 0.001
1:
                Server.stroka = LineInput(1) : If Server.stroka = "  0" Then GoTo 5 Else If Server.stroka <> "AcDbPolyline" Then GoTo 1
                Do
                    Server.stroka = LineInput(1)
                    If Server.stroka <> " 10" Then Continue Do
                    If x_p <> 0.001 Then Exit Do
                    x_p = Val(LineInput(1)) : LineInput(1) : y_p = Val(LineInput(1))
                Loop
2:
                x_k = Val(LineInput(1)) : LineInput(1) : y_k = Val(LineInput(1))
                If x_p < TextBox2.Text Then GoTo 3
                If x_p > TextBox4.Text Then GoTo 3
                If x_k < TextBox2.Text Then GoTo 3
                If x_k > TextBox4.Text Then GoTo 3
                If y_p < TextBox3.Text Then GoTo 3
                If y_p > TextBox5.Text Then GoTo 3
                If y_k < TextBox3.Text Then GoTo 3
                If y_k > TextBox5.Text Then GoTo 3

                Server.n_Str = DataGridView2.Rows.Add()
                DataGridView2.Rows(Server.n_Str).Cells(0).Value = Server.n_Str
                DataGridView2.Rows(Server.n_Str).Cells(1).Value = DataGridView4.Rows(i).Cells(1).Value
                DataGridView2.Rows(Server.n_Str).Cells(2).Value = x_p
                DataGridView2.Rows(Server.n_Str).Cells(3).Value = y_p
                Server.Klient_Land_Serv(5558, x_p, y_p, E_p, N_p)
                DataGridView2.Rows(Server.n_Str).Cells(4).Value = E_p
                DataGridView2.Rows(Server.n_Str).Cells(5).Value = N_p
                DataGridView2.Rows(Server.n_Str).Cells(8).Value = x_k
                DataGridView2.Rows(Server.n_Str).Cells(9).Value = y_k
                Server.Klient_Land_Serv(5558, x_k, y_k, E_p, N_p)
                DataGridView2.Rows(Server.n_Str).Cells(10).Value = E_p
                DataGridView2.Rows(Server.n_Str).Cells(11).Value = N_p
3:
                Server.stroka = LineInput(1)
                If Server.stroka = " 10" Then x_p = x_k : y_p = y_k : GoTo 2
                x_p = 0.001
                y_p = 0.001
                GoTo 5
            Next
5:
        Loop
        FileClose(1)
    End Sub
    Private Sub Button5_Click(sender As Object, e As EventArgs) Handles Button5.Click
        ChDir(Server.FolderWork)
        ' The relative name Final is resolved against the current directory, which is why ChDir
        ' comes first.
        Server.stroka = Server.FolderWork & "\triangulation2.exe -PQ Final"
        ' Shell returns without waiting for the program to finish.
        Shell(Server.stroka, AppWinStyle.NormalFocus)
        ChDir(Server.Disk)
    End Sub

    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Nothing in this handler re-enables the button after Trio returns.
        Button7.Text = "Идет обработка !!!"
        Button7.Enabled = False
        Trio("Black.fac")
    End Sub
    ''' <summary>
    ''' Copies the element file into DataGridView5 and into the file Name under Server.DirR, record
    ''' by record. Values are read as whole numbers because the variables are Long.
    ''' </summary>
    Public Sub Trio(Name As String)
        Dim i1 As Long
        Dim U, Num, X, Y, Z As Long
        ' Without Final.1.ele, no file is opened, no output is written and the grid is unchanged.
        If (Dir(Server.FolderWork + "\Final.1.ele", vbNormal)) = "" Then GoTo 11
        FileOpen(1, Server.FolderWork + "\Final.1.ele", OpenMode.Input)
        FileOpen(2, Server.DirR + Name, OpenMode.Output)
        i1 = 0
        ' The header's first value is the record count. The next two values are read into i1 and
        ' dropped before the loop reuses it.
        Input(1, U)
        Input(1, i1)
        Input(1, i1)
        ' Writing the count first gives the output the same layout as the input: a count, then one
        ' line per record.
        PrintLine(2, U)
        For i1 = 1 To U
            Input(1, Num)
            Input(1, X)
            Input(1, Y)
            Input(1, Z)
            ' Rows are appended without clearing, so running Trio again adds the records a second
            ' time.
            Server.n_Str = DataGridView5.Rows.Add()
            DataGridView5.Rows(Server.n_Str).Cells(0).Value = Num
            DataGridView5.Rows(Server.n_Str).Cells(1).Value = X
            DataGridView5.Rows(Server.n_Str).Cells(2).Value = Y
            DataGridView5.Rows(Server.n_Str).Cells(3).Value = Z
            PrintLine(2, Num, X, Y, Z)
        Next i1
        FileClose(1) ' Закрыть файл.
        FileClose(2) ' Закрыть файл.
11:
    End Sub

    ''' <summary>
    ''' The designed network, drawn point by point on the plan layer (TextBox8) as the 3D polyline
    ''' that Button8 reads; the first cancelled point ends it.
    ''' </summary>
    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        Dim pts As New List(Of Double)
        Dim p As Object
        Server.Sloi_Active(TextBox8.Text)
        Hide()
        Do
            Try
                p = ThisDrawing.Utility.GetPoint(, "Точка сети: ")
            Catch ex As Exception
                Exit Do
            End Try
            ' Z is set to 0 whatever point was picked, so the network polyline lies flat.
            pts.Add(p(0)) : pts.Add(p(1)) : pts.Add(0)
        Loop
        ' Fewer than two picked points (six values) adds no polyline.
        If pts.Count >= 6 Then ThisDrawing.ModelSpace.Add3DPoly(pts.ToArray())
        Show()
    End Sub

    Private Sub Button8_Click(sender As Object, e As EventArgs) Handles Button8.Click
        Dim NumNode As Long
        Dim pCoordinates() As Double
        Dim I As Object

        Server.Load_Surface()
        Hide()
        DataGridView3.Rows.Clear()
        ' These fields are reset so nothing from a previous click carries over.
        x1 = 0.001
        y1 = 0.001
        Dim H_y_1 As Double = 0
        Dim V_x_1 As Double = 0
        Dim H_y_2 As Double = 0
        Dim V_x_2 As Double = 0
        ReDim pCoordinates(2)
        For Each myObject In ThisDrawing.ModelSpace
            If TextBox8.Text <> myObject.Layer Then GoTo 1
            Server.stroka = myObject.ObjectName
            ' The match is a case-insensitive search for the text anywhere in ObjectName.
            If InStrRev(Server.stroka, "AcDb3dPolyline", -1, CompareMethod.Text) <> 0 Then GoTo 100
            If InStrRev(Server.stroka, "AcDb3dPolyline", -1, CompareMethod.Text) = 0 Then GoTo 1
100:
            ' From here to the end of the procedure, a failing statement is skipped and the next
            ' one runs, for this object and every later one.
            On Error Resume Next
            myObject.Update()
            pCoordinates = myObject.Coordinates
            ' Coordinates is a flat x,y,z list, so n vertices give an upper bound of 3n−1.
            NumNode = UBound(pCoordinates)
            For I = 0 To NumNode - 3 Step 3
                x1 = pCoordinates(I)
                y1 = pCoordinates(I + 1)
                Server.Klient_Land_Serv(5558, x1, y1, H_y_1, V_x_1)
                x2 = pCoordinates(I + 3)
                y2 = pCoordinates(I + 4)
                Server.Klient_Land_Serv(5558, x2, y2, H_y_2, V_x_2)
                Server.n_Str = DataGridView3.Rows.Add()
                DataGridView3.Rows(Server.n_Str).Cells(0).Value = Server.n_Str
                ' Every row gets this fixed label in place of a layer name.
                DataGridView3.Rows(Server.n_Str).Cells(1).Value = "Плана Сети"
                DataGridView3.Rows(Server.n_Str).Cells(2).Value = x1
                DataGridView3.Rows(Server.n_Str).Cells(3).Value = y1
                DataGridView3.Rows(Server.n_Str).Cells(4).Value = H_y_1
                DataGridView3.Rows(Server.n_Str).Cells(5).Value = V_x_1
                DataGridView3.Rows(Server.n_Str).Cells(8).Value = x2
                DataGridView3.Rows(Server.n_Str).Cells(9).Value = y2
                DataGridView3.Rows(Server.n_Str).Cells(10).Value = H_y_2
                DataGridView3.Rows(Server.n_Str).Cells(11).Value = V_x_2
99:
            Next
1:
999:
        Next
        Show()
    End Sub

End Class
