''' <summary>
''' Lets the user collect label texts from a ZWCAD drawing into DataGridView6, assign each one a
''' category and a position, and save them to Name_nad.txt. It then scans model space for text on
''' the recorded layers and saves their coordinates to Koord_nad.txt. The buttons are unlocked in
''' order: Button1 or a saved Name_nad.txt enables Button35, adding or seeding rows enables
''' Button36, and saving enables Button37. The grid click handlers store the current row in m_me,
''' which the two list boxes write into. The form hides itself while the user picks in the drawing
''' and reappears afterwards.
''' </summary>
Public Class FrmAVTPOIT
    Dim Nom_poz As Integer, KolT As Long
    Dim xxN, xxK As Object
    Dim hd As Integer
    Dim xx As Object
    Dim Mas_kod_nci(1000) As String
    Dim N_dop_ogr As String
    Dim m_me As Integer
    Public mNm As Integer


  
    Private Sub Button35_Click(sender As Object, e As EventArgs) Handles Button35.Click
        Dim M_Punkt
        Dim Punkt As Object = " "
        Dim n1 As Integer
        Me.Hide()
        ' Any failure, including a cancelled pick, jumps to 999 so the form is shown again without
        ' adding a row.
        On Error GoTo 999
        ' n1 is read before Rows.Add. When the grid keeps a trailing new-row placeholder, the
        ' added row takes exactly this index, so the writes below land on it.
        n1 = DataGridView6.RowCount - 1
        M_Punkt = ThisDrawing.ModelSpace
        ThisDrawing.Utility.GetEntity(M_Punkt, Punkt, "Укажите подпись")
        If M_Punkt Is Nothing Then GoTo 999
        Stroka = M_Punkt.ObjectName
        If Stroka = "AcDbMText" Then GoTo 100
        If Stroka = "AcDbText" Then GoTo 100

        GoTo 999
100:    DataGridView6.Rows.Add()
        ' Columns 0 to 2 all start as the full text, and the prefix and suffix lengths start at
        ' zero. Column 5 starts at 1, column 6 at 1000, and column 7 holds the layer that Button37
        ' later matches on.
        DataGridView6.Rows(n1).Cells(0).Value = M_Punkt.TextString
        DataGridView6.Rows(n1).Cells(1).Value = M_Punkt.TextString
        DataGridView6.Rows(n1).Cells(2).Value = M_Punkt.TextString
        DataGridView6.Rows(n1).Cells(3).Value = 0
        DataGridView6.Rows(n1).Cells(4).Value = 0
        DataGridView6.Rows(n1).Cells(5).Value = 1
        DataGridView6.Rows(n1).Cells(6).Value = 1000
        DataGridView6.Rows(n1).Cells(7).Value = M_Punkt.Layer
        n1 = n1 + 1
        Button36.Enabled = True


999:    Me.Show()

    End Sub

    Private Sub Button36_Click(sender As Object, e As EventArgs) Handles Button36.Click
        Dim x, s, dlst, kst, Kst2, Kst3, Strr As Object

        Dim i, j As Integer


        ' The loops stop at RowCount - 2, so the grid's last row is never processed or saved.
        For j = 0 To DataGridView6.RowCount - 2
            dlst = Len(DataGridView6.Rows(j).Cells(0).Value)
            kst = Len(DataGridView6.Rows(j).Cells(1).Value)
            Kst2 = DataGridView6.Rows(j).Cells(1).Value
            Stroka = DataGridView6.Rows(j).Cells(0).Value
            ' The loop finds where column 1 occurs inside column 0 and stores how many characters
            ' come before and after it. For "ab S1 cd" (8) and "S1" (2), the match is at x=4, so
            ' Kst3=3 and Strr=8-3-2=3. If there are several matches, the last one wins because the
            ' loop does not stop.
            For x = 1 To dlst
                If Mid(Stroka, x, kst) = Kst2 Then
                    Kst3 = x - 1
                    Strr = dlst - Kst3 - kst

                    DataGridView6.Rows(j).Cells(3).Value = Kst3

                    DataGridView6.Rows(j).Cells(4).Value = Strr
                End If


            Next

        Next
      
        ' The file layout is the row count (Rows.Count) on one line, then seven lines per row for
        ' cells 0 to 6. FrmAVTPOIT_Load reads the file back in this same order.
        FileOpen(1, Dirr & "Name_nad.txt", OpenMode.Output)
        PrintLine(1, DataGridView6.Rows.Count)
        For i = 0 To DataGridView6.Rows.Count - 2


            For j = 0 To 6
                PrintLine(1, DataGridView6.Rows(i).Cells(j).Value)
            Next


        Next
        FileClose(1)
        Button37.Enabled = True

    End Sub

  
    
    Private Sub ListBox2_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox2.SelectedIndexChanged
        ' The 1-based list position goes into column 5 of the row last clicked in the grid (m_me).
        ' The current group code goes into column 6 and the chosen text into column 8.
        Nom_poz = ListBox2.SelectedIndex + 1
        DataGridView6.Rows(m_me).Cells(5).Value = Nom_poz
        DataGridView6.Rows(m_me).Cells(6).Value = N_Gryp
        DataGridView6.Rows(m_me).Cells(8).Value = ListBox2.Text
    End Sub

   
   
    

    Private Sub Button37_Click(sender As Object, e As EventArgs) Handles Button37.Click
        Dim M_T, i, hd As Object, j, i1, ssst As Integer
        Me.Hide()
        hd = 0
        DataGridView7.Rows.Clear()
        ' Each model-space entity is checked against the recorded layers. A text or mtext on a
        ' matching layer adds one row to DataGridView7 with its string and its X and Y insertion
        ' coordinates.
        For Each M_T In ThisDrawing.ModelSpace
            For j = 0 To DataGridView6.RowCount - 2
                ' A row whose layer differs is skipped. On a matching layer, an entity that is not
                ' text jumps to 999, which is the inner Next, and so moves on to the next row.
                If DataGridView6.Rows(j).Cells(7).Value <> M_T.Layer Then Continue For
                Stroka = M_T.ObjectName
                If Stroka = "AcDbMText" Then GoTo 100
                If Stroka = "AcDbText" Then GoTo 100

                GoTo 999
100:            On Error Resume Next
                M_T.Update()
                DataGridView7.Rows.Add()
                DataGridView7.Rows(hd).Cells(0).Value = M_T.TextString
                xx = M_T.insertionPoint
                DataGridView7.Rows(hd).Cells(1).Value = xx(0)
                DataGridView7.Rows(hd).Cells(2).Value = xx(1)
                hd = hd + 1
                Err.Clear()
               
                ' Leaving after the first matching row stops one entity from being listed once for
                ' every grid row that shares its layer.
                Exit For
999:        Next
2:      Next
        ' Written as the row count, then three lines per row: text, X, Y.
        FileOpen(1, Dirr & "Koord_nad.txt", OpenMode.Output)
        PrintLine(1, DataGridView7.Rows.Count)
        For i = 0 To DataGridView7.Rows.Count - 2


            For j = 0 To 2
                PrintLine(1, DataGridView7.Rows(i).Cells(j).Value)
            Next


        Next
        FileClose(1)
        Me.Show()
    End Sub

    Private Sub ListBox1_SelectedIndexChanged(sender As Object, e As EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim ssst As Integer
        ListBox2.Items.Clear()
        Чтение_OGraw()
        ' Entries 1 to 111 of the index map are cleared before it is refilled for the new
        ' category.
        For ssst = 1 To 111
            Mas_kod_nci(ssst) = 0
        Next
       
        mNm = 0
        ' Each category sets a group code in N_Gryp. The first four branches go to 200 to list
        ' matching catalogue entries, and the rest fill ListBox2 with fixed choices and skip to
        ' 300. Text that matches no branch falls into the scan at 200 with whatever N_Gryp already
        ' holds.
        If ListBox1.Text = "Колодец" Then
            N_Gryp = 1000
            N_dop_ogr = "kol"
            GoTo 200
        End If
        If ListBox1.Text = "Хар.точка" Then
            N_Gryp = 2000
            N_dop_ogr = "xart"
            GoTo 200
        End If
        If ListBox1.Text = "Сущ.Пересечка" Then
            N_dop_ogr = "sych"
            N_Gryp = 3000
            GoTo 200
        End If
        If ListBox1.Text = "Пр.Пересечка" Then
            N_dop_ogr = "per"
            N_Gryp = 4000
            GoTo 200
        End If
        If ListBox1.Text = "Сечение" Then
            For ssst = 1 To 10
                ListBox2.Items.Add(Str(ssst))
            Next
            N_Gryp = 6000
            GoTo 300
        End If
       
        If ListBox1.Text = "Грунт" Then
            ListBox2.Items.Add("Cухой")
            ListBox2.Items.Add("Мокрый")
            N_Gryp = 7000

            GoTo 300
        End If
        If ListBox1.Text = "Условия" Then
            ListBox2.Items.Add("Нормальные")
            ListBox2.Items.Add("Стесненные")
           
            N_Gryp = 8000
            GoTo 300
        End If
        If ListBox1.Text = "Дорожная нагрузка" Then
            ListBox2.Items.Add("Газон")
            ListBox2.Items.Add("Дорога")
            ListBox2.Items.Add("Тяж.машины")

            N_Gryp = 9000
            GoTo 300
        End If
200:    For ssst = 1 To 200
            If Kod_ogr(ssst) < N_Gryp Then Continue For
            If Kod_ogr(ssst) > N_Gryp + 1000 Then Continue For
            mNm = mNm + 1
            ListBox2.Items.Add(haim(ssst))
            Mas_kod_nci(mNm) = ssst

        Next
300:    DataGridView6.Rows(m_me).Cells(6).Value = N_Gryp
    End Sub

    Private Sub DataGridView6_CellContentClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView6.CellContentClick
        Dim i As Integer
        i = e.RowIndex
    End Sub

    Private Sub Button1_Click(sender As Object, e As EventArgs) Handles Button1.Click
        Dim n, i As Integer
        Dim Stroka As Object
        Dim txt As ZWCAD.IZcadText
        Me.Hide()
        Button1.Enabled = False
        Try
            ' Cancelling the point prompt raises an exception; the handler then restores the
            ' button and the form and stops.
            T1 = ThisDrawing.Utility.GetPoint(, "Укажите точку")
        Catch ex As Exception
            Button1.Enabled = True : Me.Show()
            Exit Sub
        End Try

        Sloi_Active("ЛинХарУчастков")
        tw1(0) = T1(0)
        tw1(1) = T1(1)
        n = 0
        tw2(0) = T1(0)
        tw2(1) = T1(1)
        ' Nine labels are placed 3 units apart going down from the picked point. Str gives a
        ' positive number a leading space, so the drawn labels read "S 1" to "S 9".
        For i = 1 To 9
            tw2(1) = tw2(1) - 3
            Stroka = "S" & Str(i)
            txt = ThisDrawing.ModelSpace.AddText(Stroka, tw2, 2)

        Next
        DataGridView6.Rows.Add()
        ' Rows are written from index 0 upward. This button is hidden whenever a saved
        ' Name_nad.txt was loaded, so it only runs on a grid that starts empty.
        DataGridView6.Rows(n).Cells(0).Value = "S1"
        DataGridView6.Rows(n).Cells(1).Value = "S1"
        DataGridView6.Rows(n).Cells(2).Value = "S"
        DataGridView6.Rows(n).Cells(3).Value = "0"
        DataGridView6.Rows(n).Cells(4).Value = "0"
        DataGridView6.Rows(n).Cells(5).Value = "1"
        DataGridView6.Rows(n).Cells(6).Value = "6000"
        DataGridView6.Rows(n).Cells(7).Value = "ЛинХарУчастков"
        DataGridView6.Rows(n).Cells(8).Value = "Сечения"
        n = n + 1

        ' Each of the following groups sits in its own column 15 units to the right of the
        ' previous one. Every group's first text below the header is recorded as that group's grid
        ' row.
        tw2(0) = T1(0) + 15
        tw2(1) = T1(1) - 3
        txt = ThisDrawing.ModelSpace.AddText("Г_Сух", tw2, 2)
        tw2(1) = T1(1) - 6
        DataGridView6.Rows.Add()
        txt = ThisDrawing.ModelSpace.AddText("Г_Мок", tw2, 2)
        DataGridView6.Rows(n).Cells(0).Value = "Г_Сух"
        DataGridView6.Rows(n).Cells(1).Value = "Г_Сух"
        DataGridView6.Rows(n).Cells(2).Value = "Г"
        DataGridView6.Rows(n).Cells(3).Value = "0"
        DataGridView6.Rows(n).Cells(4).Value = "0"
        DataGridView6.Rows(n).Cells(5).Value = "1"
        DataGridView6.Rows(n).Cells(6).Value = "7000"
        DataGridView6.Rows(n).Cells(7).Value = "ЛинХарУчастков"
        DataGridView6.Rows(n).Cells(8).Value = "Грунт"
        n = n + 1

        tw2(0) = T1(0) + 30
        tw2(1) = T1(1) - 3
        txt = ThisDrawing.ModelSpace.AddText("Д_Газ", tw2, 2)
        tw2(1) = T1(1) - 6
        txt = ThisDrawing.ModelSpace.AddText("Д_Лег", tw2, 2)

        tw2(1) = T1(1) - 9
        DataGridView6.Rows.Add()
        txt = ThisDrawing.ModelSpace.AddText("Д_Тяжг", tw2, 2)
        DataGridView6.Rows(n).Cells(0).Value = "Д_Газ"
        DataGridView6.Rows(n).Cells(1).Value = "Д_Газ"
        DataGridView6.Rows(n).Cells(2).Value = "Д"
        DataGridView6.Rows(n).Cells(3).Value = "0"
        DataGridView6.Rows(n).Cells(4).Value = "0"
        DataGridView6.Rows(n).Cells(5).Value = "1"
        DataGridView6.Rows(n).Cells(6).Value = "9000"
        DataGridView6.Rows(n).Cells(7).Value = "ЛинХарУчастков"
        DataGridView6.Rows(n).Cells(8).Value = "Дорога"
        n = n + 1
        tw2(0) = T1(0) + 45
        tw2(1) = T1(1) - 3
        txt = ThisDrawing.ModelSpace.AddText("У_Норм", tw2, 2)
        tw2(1) = T1(1) - 6
        DataGridView6.Rows.Add()
        txt = ThisDrawing.ModelSpace.AddText("У_Стес", tw2, 2)
        DataGridView6.Rows(n).Cells(0).Value = "У_Норм"
        DataGridView6.Rows(n).Cells(1).Value = "У_Норм"
        DataGridView6.Rows(n).Cells(2).Value = "У"
        DataGridView6.Rows(n).Cells(3).Value = "0"
        DataGridView6.Rows(n).Cells(4).Value = "0"
        DataGridView6.Rows(n).Cells(5).Value = "1"
        DataGridView6.Rows(n).Cells(6).Value = "8000"
        DataGridView6.Rows(n).Cells(7).Value = "ЛинХарУчастков"
        DataGridView6.Rows(n).Cells(8).Value = "Условия"
        n = n + 1

        ' The column headers are drawn 5 units above the picked point on layer "0", so they are
        ' kept apart from the text on ЛинХарУчастков.
        Sloi_Active("0")
        tw2(0) = T1(0)
        tw2(1) = T1(1) + 5
        txt = ThisDrawing.ModelSpace.AddText("Cечения", tw2, 2)

        tw2(0) = T1(0) + 15
        txt = ThisDrawing.ModelSpace.AddText("Грунт", tw2, 2)
        tw2(0) = T1(0) + 30
        txt = ThisDrawing.ModelSpace.AddText("Дор.Нагрузка", tw2, 2)
        tw2(0) = T1(0) + 45
        txt = ThisDrawing.ModelSpace.AddText("Условия", tw2, 2)
        ThisDrawing.Regen(ZWCAD.ZcRegenType.zcAllViewports)
        Button35.Enabled = True : Button36.Enabled = True
        Me.Show()
       
        Exit Sub

    End Sub

    Private Sub DataGridView6_CellContentDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView6.CellContentDoubleClick
        ' The three click handlers all keep m_me pointing at the clicked data row. Header clicks
        ' give RowIndex -1 and are ignored.
        If e.RowIndex >= 0 Then m_me = e.RowIndex

    End Sub

    Private Sub DataGridView6_CellDoubleClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView6.CellDoubleClick
        If e.RowIndex >= 0 Then m_me = e.RowIndex
        
    End Sub

   
    

    Private Sub DataGridView6_CellClick(sender As Object, e As DataGridViewCellEventArgs) Handles DataGridView6.CellClick
        If e.RowIndex >= 0 Then m_me = e.RowIndex
    End Sub

    Private Sub FrmAVTPOIT_Load(sender As Object, e As EventArgs) Handles MyBase.Load
        Dim i1, i, j As Integer
        Button1.BackColor = System.Drawing.Color.Green
        Button35.BackColor = System.Drawing.Color.Gold
        Button36.BackColor = System.Drawing.Color.Gold
        Button37.BackColor = System.Drawing.Color.Gold
        Button35.Enabled = False
        Button36.Enabled = False
        Button37.Enabled = False
        ' With no saved file, only Button1 stays usable.
        If Dir(Dirr & "Name_nad.txt") = "" Then Exit Sub
        FileOpen(1, Dirr & "Name_nad.txt", OpenMode.Input)
        i1 = LineInput(1)
        ' The stored count includes the grid's trailing row, so i1 - 1 rows of seven cells are
        ' read back. This matches the layout Button36 writes.
        For i = 0 To i1 - 2
            DataGridView6.Rows.Add()
            For j = 0 To 6
                DataGridView6.Rows(i).Cells(j).Value = LineInput(1)

            Next
        Next
        FileClose(1)

        ' When earlier results have been loaded, seeding a new set is hidden and picking more
        ' labels is enabled instead.
        Button1.Visible = False
        Button35.BackColor = System.Drawing.Color.Green
        Button35.Enabled = True
       
    End Sub
End Class
