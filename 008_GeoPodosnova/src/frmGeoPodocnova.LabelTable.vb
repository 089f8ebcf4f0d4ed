' Tags rows of DataGridView6 with a category, then turns the drawing's text labels into coordinate
' records. A cell click stores the row in SelectedRowIndex. Choosing in ListBox1 fills ListBox2
' and sets a group code. Choosing in ListBox2 writes the position, group code and item text into
' columns 5, 6 and 8 of that row. Button39 finds the column 1 text inside the column 0 sample,
' stores prefix and suffix lengths in columns 3 and 4, and writes every row to Name_nad.txt.
' Button36 reads those columns back to match model-space text, appends result rows and writes them
' to Koord_nad.txt.
Imports Autodesk.AutoCAD.Interop.Common
Imports Autodesk.AutoCAD.Interop
Partial Public Class frmGeoPodocnova
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Button39 and the ListBox2 handler enable this button and turn it green.
    ''' </summary>
    Friend WithEvents Button36 As System.Windows.Forms.Button

    ''' <summary>
    ''' The 1-based position of the current ListBox2 selection, copied into column 5 of the selected
    ''' row.
    ''' </summary>
    Dim ItemPosition As Integer
    ''' <summary>
    ''' Untyped, so it can hold the point array of the last text object read: index 0 is X and index
    ''' 1 is Y.
    ''' </summary>
    Dim InsertionPoint
    ''' <summary>
    ''' For the four kinds that scan Kod_ogr, slot n holds the Kod_ogr/haim index shown at ListBox2
    ''' position n (1-based); only slots 1 to 111 are reset.
    ''' </summary>
    Dim CodeNumbers(1000) As String
    Dim N_dop_ogr As String
    ''' <summary>
    ''' The row the ListBox handlers write into; any cell click below the header sets it, and it
    ''' starts at 0.
    ''' </summary>
    Dim SelectedRowIndex As Integer
    Public CodeCount As Integer
    ''' <summary>
    ''' For each text or multiline text object in model space, finds the first grid row whose layer
    ''' (column 7) matches and whose pattern fits. It writes text, X, Y and the three category
    ''' values into rows added after the pattern rows, then saves them to Koord_nad.txt.
    ''' </summary>
    Private Sub Button36_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button36.Click
        Dim YI, I As Integer, X, elem, aa1
        Me.Hide()
        ' The loops stop at RowCount - 2, treating the last row as holding no data; Rows.Add
        ' inserts before such a row, so the first added row takes this index.
        Dim FirstResultRow As Integer = DataGridView6.RowCount - 1
        ' Index of the next result row to fill; it goes up by one per matched object.
        dim й as integer = FirstResultRow
        For Each elem In ThisDrawing.ModelSpace
            ' The bound is taken once per object, so rows added for earlier objects also fall
            ' inside it for later objects.
            For i = 0 To DataGridView6.RowCount - 2
                'Находим слой для вставляемой подписи
                If DataGridView6.Rows(i).Cells(7).Value <> elem.Layer Then
                    Continue For
                End If
                ' Only single-line and multiline text go on to the matching below.
                Stroka = elem.ObjectName
                If Stroka <> "AcDbMText" Then
                    If Stroka <> "AcDbText" Then
                        Continue For
                    End If
                End If
100:            On Error Resume Next
                ' From here on, errors are skipped and execution goes on at the next statement for
                ' the rest of the procedure.
                aa1 = elem.TextString
                InsertionPoint = elem.insertionPoint
                ' Defaults come from the values the ListBox2 handler stored in columns 5, 6 and 8;
                ' the fixed texts below override them.
                Dim ТипРабот = DataGridView6.Rows(i).Cells(5).Value
                Dim ТипПодписи = DataGridView6.Rows(i).Cells(6).Value
                Dim НоменклатураРабот = DataGridView6.Rows(i).Cells(8).Value


                ' These texts skip prefix matching: a leading "S" gives 6000, the Г_ texts 7000,
                ' the Д_ texts 8000 and the У_ texts 9000, all with category 1 and a blank third
                ' value.
                If Mid(aa1, 1, 1) = "S" Then
                    ТипРабот = 1
                    ТипПодписи = 6000
                    НоменклатураРабот = " "
                ElseIf aa1 = "Г_Сух" Then
                    ТипРабот = 1
                    ТипПодписи = 7000
                    НоменклатураРабот = " "
                ElseIf aa1 = "Г_Мок" Then
                    ТипРабот = 1
                    ТипПодписи = 7000
                    НоменклатураРабот = " "
                ElseIf aa1 = "Д_Газ" Then
                    ТипРабот = 1
                    ТипПодписи = 8000
                    НоменклатураРабот = " "
                ElseIf aa1 = "Д_Лег" Then
                    ТипРабот = 1
                    ТипПодписи = 8000
                    НоменклатураРабот = " "
                ElseIf aa1 = "Д_Тяжг" Then
                    ТипРабот = 1
                    ТипПодписи = 8000
                    НоменклатураРабот = " "
                ElseIf aa1 = "У_Норм" Then
                    ТипРабот = 1
                    ТипПодписи = 9000
                    НоменклатураРабот = " "
                ElseIf aa1 = "У_Стес" Then
                    ТипРабот = 1
                    ТипПодписи = 9000
                    НоменклатураРабот = " "
                Else
                    ' Prefix and suffix lengths are the ones Button39 computed for this pattern
                    ' row.
                    Dim longPref = DataGridView6.Rows(i).Cells(3).Value
                    Dim longSuff = DataGridView6.Rows(i).Cells(4).Value
                    Dim lngPod0 = Len(DataGridView6.Rows(i).Cells(0).Value)
                    Dim lngPod2 = Len(DataGridView6.Rows(i).Cells(2).Value)

                    ' From here lngPod0 is the label's own length, not the sample's.
                    lngPod0 = Len(aa1)

                    ' A zero prefix length means there is nothing to compare, so the prefix check
                    ' is skipped.
                    If longPref = 0 Then GoTo 21
                    ' Example: sample "К-12а" with prefix 2 and suffix 1, and label "К-37б": "К-"
                    ' matches, and Stroka becomes Mid(label, 3, 5-2-1), which is "37".
                    If Mid(aa1, 1, longPref) <> Mid(DataGridView6.Rows(i).Cells(0).Value, 1, longPref) Then Continue For
21:                 Stroka = Mid(aa1, longPref + 1, lngPod0 - longPref - longSuff)

                    'это условие, если подпись выше имеет номенклатурный номер
                    Dim skk = Asc(Mid(DataGridView6.Rows(i).Cells(2).Value, 1, 1))
                    ' Codes 48 to 59 cover the digits and ':' and ';'. When the first characters
                    ' of both column 2 and the stripped text fall in that range, the text is
                    ' accepted at once; otherwise their first characters must be equal.
                    If skk >= 48 Then
                        If skk <= 59 Then
                            skk = Asc(Mid(Stroka, 1, 1))
                            If skk >= 48 Then
                                If skk <= 59 Then
                                    aa1 = Stroka        ' это нужно е принимаем это с начала строки подпись
                                    GoTo 801
                                End If
                            End If
                        End If
                    End If
                    'Код подписи выше и ниже совпадают
31:                 If Mid(Stroka, 1, 1) <> Mid(DataGridView6.Rows(i).Cells(2).Value, 1, 1) Then Continue For

                    aa1 = Stroka        ' это нужно е принимаем это с начала строки подпись


                End If
801:
                ' Results go into the rows that Rows.Add puts after the pattern rows, one per match,
                ' so the pattern rows stay as they are for the objects that follow.
                DataGridView6.Rows.Add()
                ' In result rows, columns 0 to 5 mean text, X, Y and the three category values,
                ' not the pattern-row meanings.
                DataGridView6.Rows(й).Cells(0).Value = aa1
                DataGridView6.Rows(й).Cells(1).Value = InsertionPoint(0)
                DataGridView6.Rows(й).Cells(2).Value = InsertionPoint(1)
                DataGridView6.Rows(й).Cells(3).Value = ТипРабот
                DataGridView6.Rows(й).Cells(4).Value = ТипПодписи
                DataGridView6.Rows(й).Cells(5).Value = НоменклатураРабот

                й = й +1
                ' The first matching pattern row wins, so each object yields at most one result
                ' row.
                Exit For
89:
            Next
999:

        Next
        ' Nastr.DirR is joined directly to the file name, so it has to end with a path separator.
        FileOpen(1, Nastr.DirR + "Koord_nad.txt", OpenMode.Output)

        ' The first line holds the number of result rows less one, the last index of the rows
        ' written below. Each row then takes six lines.
        PrintLine(1, (DataGridView6.Rows.Count - 2 - FirstResultRow))
        ' Example: pattern rows 0 to 3 make FirstResultRow 4; three matches fill rows 4 to 6 and
        ' Count becomes 8, so the header is 2 and rows 4 to 6 are written. With no matches the
        ' header is -1 and nothing follows.
        For X = FirstResultRow To (DataGridView6.Rows.Count - 2)
            For YI = 0 To 5
                PrintLine(1, DataGridView6.Rows(X).Cells(YI).Value)
            Next
        Next

        FileClose(1)

        Me.Show()
        ' Green marks that the scan and the file write have finished.
        Me.BackColor = Color.Green
    End Sub
    Private Sub DataGridView6_CellContentClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView6.CellContentClick
        ' The header row has index -1 and is ignored, so the last data row clicked stays selected.
        If e.RowIndex >= 0 Then SelectedRowIndex = e.RowIndex
    End Sub

    ''' <summary>
    ''' Has no Handles clause; ListBox1_SelectedIndexChanged_1 below, with the same body, is the one
    ''' bound to the event.
    ''' </summary>
    Private Sub ListBox1_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        Dim il As Integer
        ListBox2.Items.Clear()
        Чтение_OGraw()

        For k As Integer = 1 To 111
            CodeNumbers(k) = 0
        Next
        CodeCount = 0

        ' The first four kinds set N_Gryp and fall through to the Kod_ogr scan. The last four fill
        ' ListBox2 with fixed items and jump past it. Text matching none keeps the previous
        ' N_Gryp.
        If ListBox1.Text = "Колодец" Then
            N_Gryp = 1000
            N_dop_ogr = "kol"
        ElseIf ListBox1.Text = "Хар.точка" Then
            N_Gryp = 2000
            N_dop_ogr = "xart"
        ElseIf ListBox1.Text = "Сущ.Пересечка" Then
            N_dop_ogr = "sych"
            N_Gryp = 3000
        ElseIf ListBox1.Text = "Пр.Пересечка" Then
            N_dop_ogr = "per"
            N_Gryp = 4000

        ElseIf ListBox1.Text = "Сечение" Then
            For il = 1 To 10
                ListBox2.Items.Add(Str(il))
            Next
            N_Gryp = 6000
            GoTo 654

        ElseIf ListBox1.Text = "Грунт" Then
            ListBox2.Items.Add("Cухой")
            ListBox2.Items.Add("Мокрый")
            N_Gryp = 7000
            GoTo 654

        ElseIf ListBox1.Text = "Условия" Then
            ListBox2.Items.Add("Нормальные")
            ListBox2.Items.Add("Стесненные")
            N_Gryp = 8000
            GoTo 654
        ElseIf ListBox1.Text = "Дорожная нагрузка" Then
            ListBox2.Items.Add("Газон")
            ListBox2.Items.Add("Дорога")
            ListBox2.Items.Add("Тяж.машины")
            N_Gryp = 9000
            GoTo 654

        End If

        ' The range is inclusive at both ends: for 2000 it takes codes 2000 to 3000, so a code of
        ' exactly 3000 also shows under the 3000 group.
        For k As Integer = 1 To 200
            If Kod_ogr(k) >= N_Gryp Then
                If Kod_ogr(k) <= N_Gryp + 1000 Then
                    CodeCount = CodeCount + 1
                    ListBox2.Items.Add(haim(k))
                    CodeNumbers(CodeCount) = k
                End If
            End If
        Next

654:    DataGridView6.Rows(SelectedRowIndex).Cells(6).Value = N_Gryp
    End Sub

    ''' <summary>
    ''' Has no Handles clause; ListBox2_SelectedIndexChanged_1 is the bound copy and also enables
    ''' Button36.
    ''' </summary>
    Private Sub ListBox2_SelectedIndexChanged(ByVal sender As System.Object, ByVal e As System.EventArgs)
        ItemPosition = ListBox2.SelectedIndex + 1
        DataGridView6.Rows(SelectedRowIndex).Cells(5).Value = ItemPosition
        DataGridView6.Rows(SelectedRowIndex).Cells(6).Value = N_Gryp

        DataGridView6.Rows(SelectedRowIndex).Cells(8).Value = ListBox2.Text
    End Sub
    Private Sub ListBox1_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox1.SelectedIndexChanged
        Dim il As Integer
        ListBox2.Items.Clear()
        Чтение_OGraw()

        For k As Integer = 1 To 111
            CodeNumbers(k) = 0
        Next
        CodeCount = 0

        If ListBox1.Text = "Колодец" Then
            N_Gryp = 1000
            N_dop_ogr = "kol"
        ElseIf ListBox1.Text = "Хар.точка" Then
            N_Gryp = 2000
            N_dop_ogr = "xart"
        ElseIf ListBox1.Text = "Сущ.Пересечка" Then
            N_dop_ogr = "sych"
            N_Gryp = 3000
        ElseIf ListBox1.Text = "Пр.Пересечка" Then
            N_dop_ogr = "per"
            N_Gryp = 4000

        ElseIf ListBox1.Text = "Сечение" Then
            For il = 1 To 10
                ListBox2.Items.Add(Str(il))
            Next
            N_Gryp = 6000
            GoTo 654

        ElseIf ListBox1.Text = "Грунт" Then
            ListBox2.Items.Add("Cухой")
            ListBox2.Items.Add("Мокрый")
            N_Gryp = 7000
            GoTo 654

        ElseIf ListBox1.Text = "Условия" Then
            ListBox2.Items.Add("Нормальные")
            ListBox2.Items.Add("Стесненные")
            N_Gryp = 8000
            GoTo 654
        ElseIf ListBox1.Text = "Дорожная нагрузка" Then
            ListBox2.Items.Add("Газон")
            ListBox2.Items.Add("Дорога")
            ListBox2.Items.Add("Тяж.машины")
            N_Gryp = 9000
            GoTo 654

        End If

        For k As Integer = 1 To 200
            If Kod_ogr(k) >= N_Gryp Then
                If Kod_ogr(k) <= N_Gryp + 1000 Then
                    CodeCount = CodeCount + 1
                    ListBox2.Items.Add(haim(k))
                    CodeNumbers(CodeCount) = k
                End If
            End If
        Next

654:    DataGridView6.Rows(SelectedRowIndex).Cells(6).Value = N_Gryp
    End Sub

    Private Sub ListBox2_SelectedIndexChanged_1(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles ListBox2.SelectedIndexChanged
        ' Button36 reads these three cells back as its default category values for labels on this
        ' row's layer.
        ItemPosition = ListBox2.SelectedIndex + 1
        DataGridView6.Rows(SelectedRowIndex).Cells(5).Value = ItemPosition
        DataGridView6.Rows(SelectedRowIndex).Cells(6).Value = N_Gryp

        DataGridView6.Rows(SelectedRowIndex).Cells(8).Value = ListBox2.Text
        Button36.Enabled = True
        Button36.BackColor = Color.Green
    End Sub

    Private Sub DataGridView6_CellDoubleClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView6.CellDoubleClick
        If e.RowIndex >= 0 Then SelectedRowIndex = e.RowIndex
    End Sub

    Private Sub DataGridView6_CellClick(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView6.CellClick
        If e.RowIndex >= 0 Then SelectedRowIndex = e.RowIndex
    End Sub

    Private Sub Button39_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles Button39.Click
        Dim I, YI As Integer, ii, adobav, Lendobav, Podstr, lenn, lennodp
        ' Each row's column 1 text is searched for inside its column 0 sample; with several hits
        ' the last one wins, and with none, columns 3 and 4 keep their old values.
        For I = 0 To DataGridView6.RowCount - 2
            lenn = Len(DataGridView6.Rows(I).Cells(0).Value)
            lennodp = Len(DataGridView6.Rows(I).Cells(1).Value)
            Podstr = DataGridView6.Rows(I).Cells(1).Value
            Stroka = DataGridView6.Rows(I).Cells(0).Value
            For ii = 1 To lenn
                If Mid(Stroka, ii, lennodp) = Podstr Then
                    ' Example: "К-12а" with "12" matches at position 3, giving prefix 2 and suffix
                    ' 5 - 2 - 2 = 1.
                    adobav = ii - 1
                    Lendobav = lenn - adobav - lennodp
                    DataGridView6.Rows(I).Cells(3).Value = adobav
                    DataGridView6.Rows(I).Cells(4).Value = Lendobav
                End If
            Next
        Next

        ' Same layout as Koord_nad.txt: the header is the last row index, then nine lines per row,
        ' columns 0 to 8; any result rows already added by Button36 are written too.
        FileOpen(1, Nastr.DirR & "Name_nad.txt", OpenMode.Output)
        PrintLine(1, (DataGridView6.Rows.Count - 2))
        For I = 0 To (DataGridView6.Rows.Count - 2)
            For YI = 0 To 8
                PrintLine(1, DataGridView6.Rows(I).Cells(YI).Value)
            Next
        Next
        FileClose(1)
        Button36.Enabled = True
        Button36.BackColor = Color.Green

    End Sub


End Class
