' Manages the pipe tables of the form. DataGridView5 holds the saved pipe rows of every section,
' each tagged in column 0 with a section number, and DataGridView1 is a scratch list of the rows
' being edited. Loader buttons copy one section's rows from DataGridView5 into DataGridView1, and
' Button17 and Button6 also delete them from DataGridView5. Picking a catalogue row in
' DataGridView7 appends a pipe or a casing, and save buttons append the scratch rows back to
' DataGridView5 under a key read from a text box. Summary rows for each section go to
' DataGridView4, and the form height switches between 150 and 760 to hide or show the editing
' panels.
Option Compare Text

Imports ZwManaged.CAD
Imports ZwManaged.Geometry

Partial Public Class frmKanal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Values from the last DataGridView7 row clicked: columns 0, 2, 3 and 1 in that order. They
    ''' are typed Object, so arithmetic on them is late-bound.
    ''' </summary>
    Private Rez_KodCoz, dia_trTr, tol_st, Nam_Tryb As Object

    Private Sub DataGridView7_CellContentClick(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles DataGridView7.CellContentClick


        ' A click on the column header gives RowIndex -1, and it is ignored so no row lookup is
        ' attempted.
        If e.RowIndex < 0 Then Exit Sub
        Dim k As Object = e.RowIndex
        Rez_KodCoz = DataGridView7.Rows(k).Cells(0).Value
        dia_trTr = DataGridView7.Rows(k).Cells(2).Value
        tol_st = DataGridView7.Rows(k).Cells(3).Value

        Nam_Tryb = DataGridView7.Rows(k).Cells(1).Value

        ' Rows.Add returns the index of the appended row, so y is the new row and y - 1 is the row
        ' added just before it.
        Dim y As Object = DataGridView1.Rows.Add

        DataGridView1.Rows(y).Cells(0).Value = "Труба "
        ' With i_fyt = 0 (only Button21 in this file sets it, to 1) the row stays a plain pipe
        ' with no placement. Otherwise, with RadioButton1 unchecked the pipe is placed relative to
        ' the preceding row, and with it checked the row is relabelled as a casing.
        If i_fyt = 0 Then

        ElseIf RadioButton1.Checked = False Then
            If y > 0 Then
            ' When the preceding row is less than 50 wider than the new pipe, a warning is shown
            ' but the row is still added.
            If DataGridView1.Rows(y - 1).Cells(2).Value - dia_trTr < 50 Then MsgBox("Мал диаметр футляра")
            DataGridView1.Rows(y).Cells(1).Value = DataGridView1.Rows(y - 1).Cells(1).Value
            ' Centres the pipe inside the preceding row by adding half the diameter difference to
            ' that row's offset. Example: previous offset 0, previous diameter 530, pipe 325 gives
            ' 0 + 0.5 × 205 = 102.5.
            DataGridView1.Rows(y).Cells(5).Value = DataGridView1.Rows(y - 1).Cells(5).Value + 0.5 * (DataGridView1.Rows(y - 1).Cells(2).Value - dia_trTr)
            End If
        Else
            DataGridView1.Rows(y).Cells(0).Value = "Футляр"

        End If

        DataGridView1.Rows(y).Cells(2).Value = dia_trTr
        DataGridView1.Rows(y).Cells(3).Value = tol_st
        DataGridView1.Rows(y).Cells(4).Value = 0
        ' Column 5 is set only in the centring branch, so every other path starts at offset 0.
        If DataGridView1.Rows(y).Cells(5).Value Is Nothing Then DataGridView1.Rows(y).Cells(5).Value = 0

        ' Columns 6 and 7 keep the catalogue code and name, which the save buttons copy to
        ' DataGridView5 columns 8 and 9.
        DataGridView1.Rows(y).Cells(6).Value = DataGridView7.Rows(k).Cells(0).Value
        DataGridView1.Rows(y).Cells(7).Value = DataGridView7.Rows(k).Cells(1).Value

    End Sub

    ''' <summary>
    ''' Moves GroupBox4 to its editing position and shows it.
    ''' </summary>
    Private Sub Button13_Click(sender As System.Object, e As System.EventArgs)

        GroupBox4.Location = New Point(25, 99)
        GroupBox4.Visible = True
    End Sub

    ''' <summary>
    ''' Same effect as Button13_Click: GroupBox4 is placed at (25, 99) and shown.
    ''' </summary>
    Private Sub Button16_Click(sender As System.Object, e As System.EventArgs)
        GroupBox4.Location = New Point(25, 99)
        GroupBox4.Visible = True
    End Sub

    ''' <summary>
    ''' Opens a section for editing. Rows of DataGridView5 whose column 0 equals the number in
    ''' TextBox9 are copied into a freshly cleared DataGridView1 and then removed from
    ''' DataGridView5, so Button7 can append the edited set back without duplicates.
    ''' </summary>
    Private Sub Button17_Click_1(sender As System.Object, e As System.EventArgs) Handles Button17.Click
        Me.Size = New System.Drawing.Size(1050, 760)
        RadioButton2.Checked = True
        RadioButton1.Checked = False
        GroupBox4.Visible = True
        GroupBox4.Location = New Point(25, 99)

        DataGridView1.Rows.Clear()

        ' The last index scanned is Count - 2, so the final grid row is never read.
        n_tryb = DataGridView5.Rows.Count - 2
        For i = 0 To n_tryb
            If Val(TextBox9.Text) <> Val(DataGridView5.Rows(i).Cells(0).Value) Then Continue For

            n_te = DataGridView1.Rows.Add
            DataGridView1.Rows(n_te).Cells(0).Value = DataGridView5.Rows(i).Cells(1).Value
            ' Saved bindings are absolute, and subtracting TextBox1 turns them back into offsets
            ' within the section, reversing the addition Button7 makes. Example: saved 1300 with
            ' TextBox1 = 1000 shows 300.
            DataGridView1.Rows(n_te).Cells(1).Value = DataGridView5.Rows(i).Cells(3).Value - Val(TextBox1.Text)
            DataGridView1.Rows(n_te).Cells(5).Value = DataGridView5.Rows(i).Cells(4).Value
            DataGridView1.Rows(n_te).Cells(2).Value = DataGridView5.Rows(i).Cells(5).Value
            DataGridView1.Rows(n_te).Cells(3).Value = DataGridView5.Rows(i).Cells(6).Value
            DataGridView1.Rows(n_te).Cells(4).Value = DataGridView5.Rows(i).Cells(7).Value

        Next i

        ' Removes matches one per pass: each pass rescans from index 0 and deletes only the first
        ' match, so a removal never shifts rows under a running index. The outer bound is fixed at
        ' the original Count - 2, giving one pass per scanned row, which is enough for every
        ' match.
        For r = 0 To n_tryb
            n_tryb = DataGridView5.Rows.Count - 2

            For j = 0 To n_tryb

                If Val(TextBox9.Text) <> Val(DataGridView5.Rows(j).Cells(0).Value) Then Continue For

                DataGridView5.Rows.RemoveAt(j)
                Exit For
            Next j

        Next r

    End Sub

    ''' <summary>
    ''' Saves DataGridView1 as section TextBox9, tagging each row with the placement chosen by the
    ''' radio buttons and turning offsets into absolute bindings.
    ''' </summary>
    Private Sub Button7_Click(sender As System.Object, e As System.EventArgs) Handles Button7.Click
        Me.Size = New System.Drawing.Size(1050, 760)
        Dim Rp As String = "Левый"

        ' Rp starts as Левый, so if no radio button is checked the rows are saved with that
        ' placement and Priv_C keeps its earlier value.
        If RadioButton8.Checked = True Then
            Rp = "Левый"
            ' A left section stores in Priv_C the point 100 beyond its right edge: binding +
            ' ComboBox8 + 2 × ComboBox7 + 100. Example: 0 + 500 + 2 × 200 + 100 = 1000. Because
            ' Priv_C is a shared field, a later centre or right section is checked against it.
            Priv_C = Val(TextBox1.Text) + Val(ComboBox8.Text) + 2 * Val(ComboBox7.Text) + 100

        End If
        If RadioButton7.Checked = True Then
            Rp = "Центр"
            ' A centre or right section whose binding is left of Priv_C is moved to Priv_C with a
            ' message before rows are copied, so the adjusted TextBox1 is what gets added below.
            If Priv_C > Val(TextBox1.Text) Then
                TextBox1.Text = Priv_C
                MsgBox(" Ошибка привязки левого угла сечения в расчет принимается правая точка левого сечения + 100 мм")
            End If
        End If
        If RadioButton6.Checked = True Then
            Rp = "Правый"
            If Priv_C > Val(TextBox1.Text) Then
                TextBox1.Text = Priv_C
                MsgBox(" Ошибка привязки левого угла сечения в расчет принимается правая точка левого сечения + 100 мм")
            End If
        End If
        ' Rows.Add appends a blank row to DataGridView1 and returns its index, and one less is the
        ' last row copied, so the blank row itself is not saved.
        n_te = DataGridView1.Rows.Add - 1

        For j = 0 To n_te
            n_tryb = DataGridView5.Rows.Add

            DataGridView5.Rows(n_tryb).Cells(0).Value = Val(TextBox9.Text)
            DataGridView5.Rows(n_tryb).Cells(1).Value = DataGridView1.Rows(j).Cells(0).Value
            DataGridView5.Rows(n_tryb).Cells(2).Value = Rp
            ' Offset plus TextBox1 gives the absolute binding that Button17 later subtracts again.
            DataGridView5.Rows(n_tryb).Cells(3).Value = DataGridView1.Rows(j).Cells(1).Value + Val(TextBox1.Text)
            DataGridView5.Rows(n_tryb).Cells(4).Value = DataGridView1.Rows(j).Cells(5).Value
            DataGridView5.Rows(n_tryb).Cells(5).Value = DataGridView1.Rows(j).Cells(2).Value
            DataGridView5.Rows(n_tryb).Cells(6).Value = DataGridView1.Rows(j).Cells(3).Value
            DataGridView5.Rows(n_tryb).Cells(7).Value = DataGridView1.Rows(j).Cells(4).Value
            DataGridView5.Rows(n_tryb).Cells(8).Value = DataGridView1.Rows(j).Cells(6).Value
            DataGridView5.Rows(n_tryb).Cells(9).Value = DataGridView1.Rows(j).Cells(7).Value

        Next

        GroupBox4.Visible = False
    End Sub

    Private Sub Button2_Click(sender As System.Object, e As System.EventArgs) Handles Button2.Click
        ' Collapses the form to its 150-high strip and, besides hiding GroupBox4, parks it at y =
        ' 999, outside that area.
        Me.Size = New System.Drawing.Size(1050, 150)
        GroupBox4.Location = New Point(25, 999)
        GroupBox4.Visible = False
    End Sub

    ''' <summary>
    ''' Sets up GroupBox1 for a trench: hides the tier controls and preloads ComboBox8 with 500, the
    ''' width that Button7 adds into Priv_C.
    ''' </summary>
    Private Sub Button14_Click(sender As System.Object, e As System.EventArgs) Handles Button14.Click
        Me.Size = New System.Drawing.Size(1050, 760)
        GroupBox1.Location = New Point(25, 100)
        GroupBox1.Visible = True
        Label4.Visible = False
        Label9.Visible = False
        Label8.Text = "Ширина траншеи"
        ComboBox8.Text = "500"
        ComboBox3.Visible = False
        ComboBox9.Visible = False
        ComboBox7.Visible = False
    End Sub

    Private Sub Button18_Click(sender As System.Object, e As System.EventArgs) Handles Button18.Click
        ' Appends one trench row to DataGridView4 from GroupBox1's inputs. Val reads the leading
        ' number of each text and gives 0 for empty text, including that of hidden combo boxes.
        n_Str = DataGridView4.Rows.Add

        DataGridView4.Rows(n_Str).Cells(0).Value = Val(TextBox6.Text) 'Глубина от поверхности до верха бесканала
        DataGridView4.Rows(n_Str).Cells(1).Value = Val(TextBox1.Text) 'Привязка 
        DataGridView4.Rows(n_Str).Cells(2).Value = "Траншея"

        DataGridView4.Rows(n_Str).Cells(3).Value = Val(ComboBox9.Text) 'Ширина траншеи
        DataGridView4.Rows(n_Str).Cells(4).Value = Val(ComboBox8.Text) 'Ярусов
        DataGridView4.Rows(n_Str).Cells(5).Value = Val(ComboBox7.Text) ' Высота яруса
        DataGridView4.Rows(n_Str).Cells(6).Value = Val(ComboBox2.Text) 'Количество траверс ярус
        DataGridView4.Rows(n_Str).Cells(7).Value = Val(ComboBox3.Text) 'Количество траверс расст
        DataGridView4.Rows(n_Str).Cells(8).Value = Val(ComboBox4.Text) 'Количество траверс расст
        DataGridView4.Rows(n_Str).Cells(9).Value = Val(ComboBox1.Text) 'Количество свай

        GroupBox1.Visible = False
    End Sub

    Private Sub Button13_Click_1(sender As System.Object, e As System.EventArgs) Handles Button13.Click
        ' Collapses the form and moves GroupBox1 to (925, 840) before hiding it.
        Me.Size = New System.Drawing.Size(1050, 150)
        GroupBox1.Location = New Point(925, 840)
        GroupBox1.Visible = False
    End Sub

    ''' <summary>
    ''' Same load-and-remove sequence as Button17, keyed by TextBox6, and it also hides GroupBox6.
    ''' Column 1 (binding) is not copied, so loaded rows keep an empty offset.
    ''' </summary>
    Private Sub Button6_Click(sender As System.Object, e As System.EventArgs) Handles Button6.Click
        Me.Size = New System.Drawing.Size(1050, 760)
        RadioButton2.Checked = True
        RadioButton1.Checked = False
        GroupBox6.Visible = False
        GroupBox4.Visible = True
        GroupBox4.Location = New Point(25, 99)
        GroupBox4.Visible = True
        DataGridView1.Rows.Clear()

        n_tryb = DataGridView5.Rows.Count - 2
        For i = 0 To n_tryb
            If Val(TextBox6.Text) <> Val(DataGridView5.Rows(i).Cells(0).Value) Then Continue For

            n_te = DataGridView1.Rows.Add
            DataGridView1.Rows(n_te).Cells(0).Value = DataGridView5.Rows(i).Cells(1).Value

            DataGridView1.Rows(n_te).Cells(5).Value = DataGridView5.Rows(i).Cells(4).Value
            DataGridView1.Rows(n_te).Cells(2).Value = DataGridView5.Rows(i).Cells(5).Value
            DataGridView1.Rows(n_te).Cells(3).Value = DataGridView5.Rows(i).Cells(6).Value
            DataGridView1.Rows(n_te).Cells(4).Value = DataGridView5.Rows(i).Cells(7).Value

        Next i

        ' Same one-match-per-pass removal as in Button17.
        For r = 0 To n_tryb
            n_tryb = DataGridView5.Rows.Count - 2

            For j = 0 To n_tryb

                If Val(TextBox6.Text) <> Val(DataGridView5.Rows(j).Cells(0).Value) Then Continue For

                DataGridView5.Rows.RemoveAt(j)
                Exit For
            Next j

        Next r

    End Sub

    ''' <summary>
    ''' Saves DataGridView1 under the key in TextBox7 as trench rows. Column 3 (binding) is not set,
    ''' and column 2 records pipe or casing from the radio buttons, staying empty if neither is
    ''' checked.
    ''' </summary>
    Private Sub Button8_Click_1(sender As System.Object, e As System.EventArgs) Handles Button8.Click

        ' As in Button7, the blank row added here marks the end and is not copied.
        n_te = DataGridView1.Rows.Add - 1

        For j = 0 To n_te
            n_tryb = DataGridView5.Rows.Add

            DataGridView5.Rows(n_tryb).Cells(0).Value = Val(TextBox7.Text)
            DataGridView5.Rows(n_tryb).Cells(1).Value = DataGridView1.Rows(j).Cells(0).Value
            If RadioButton2.Checked = True Then DataGridView5.Rows(n_tryb).Cells(2).Value = "Траншея Труба"
            If RadioButton1.Checked = True Then DataGridView5.Rows(n_tryb).Cells(2).Value = "Траншея Футляр"
            DataGridView5.Rows(n_tryb).Cells(4).Value = DataGridView1.Rows(j).Cells(5).Value
            DataGridView5.Rows(n_tryb).Cells(5).Value = DataGridView1.Rows(j).Cells(2).Value
            DataGridView5.Rows(n_tryb).Cells(6).Value = DataGridView1.Rows(j).Cells(3).Value
            DataGridView5.Rows(n_tryb).Cells(7).Value = DataGridView1.Rows(j).Cells(4).Value
            DataGridView5.Rows(n_tryb).Cells(8).Value = DataGridView1.Rows(j).Cells(6).Value
            DataGridView5.Rows(n_tryb).Cells(9).Value = DataGridView1.Rows(j).Cells(7).Value

        Next

        GroupBox4.Visible = False

    End Sub

    Private Sub Button4_Click(sender As System.Object, e As System.EventArgs) Handles Button4.Click
        ' Collapses the form and parks GroupBox4 below the visible area.
        Me.Size = New System.Drawing.Size(1050, 150)
        GroupBox4.Location = New Point(25, 999)
        GroupBox4.Visible = False
    End Sub

    ''' <summary>
    ''' Reuses GroupBox1 for support and traverse input by relabelling its fields and hiding the
    ''' controls that input leaves out.
    ''' </summary>
    Private Sub Button16_Click_1(sender As System.Object, e As System.EventArgs) Handles Button16.Click
        Me.Size = New System.Drawing.Size(1050, 760)
        GroupBox1.Location = New Point(25, 100)
        GroupBox1.Visible = True
        Label22.Text = "Минимальная высота опоры до низа трубы"
        Label9.Text = "Высота яруса"
        Label8.Text = "Ширина траверсы"
        Label2.Text = "Толщина траверсы"

        Label4.Visible = False
        ComboBox7.Visible = False
        Label7.Visible = False
        ComboBox2.Visible = False
        Label2.Visible = False
        ComboBox3.Visible = False
        Label4.Visible = False
        ComboBox1.Visible = False
        Label1.Visible = False


    End Sub

    ''' <summary>
    ''' Saves DataGridView1 as a channel-less section under TextBox10 and adds its summary row to
    ''' DataGridView4. Column 1 bindings are copied as they are, with no TextBox1 offset.
    ''' </summary>
    Private Sub Button19_Click_1(sender As System.Object, e As System.EventArgs) Handles Button19.Click
        ' DataGridView5 is shown during the copy and hidden afterwards, and DataGridView4 ends up
        ' visible at (25, 82).
        DataGridView5.Visible = True
        DataGridView4.Visible = False

        n_te = DataGridView1.Rows.Add - 1

        Dim max = 0.0

        For j = 0 To n_te
            n_tryb = DataGridView5.Rows.Add

            DataGridView5.Rows(n_tryb).Cells(0).Value = Val(TextBox10.Text)
            DataGridView5.Rows(n_tryb).Cells(1).Value = DataGridView1.Rows(j).Cells(0).Value
            DataGridView5.Rows(n_tryb).Cells(2).Value = "Бесканал"
            DataGridView5.Rows(n_tryb).Cells(3).Value = DataGridView1.Rows(j).Cells(1).Value
            DataGridView5.Rows(n_tryb).Cells(4).Value = DataGridView1.Rows(j).Cells(5).Value
            DataGridView5.Rows(n_tryb).Cells(5).Value = DataGridView1.Rows(j).Cells(2).Value
            DataGridView5.Rows(n_tryb).Cells(6).Value = DataGridView1.Rows(j).Cells(3).Value
            DataGridView5.Rows(n_tryb).Cells(7).Value = DataGridView1.Rows(j).Cells(4).Value
            DataGridView5.Rows(n_tryb).Cells(8).Value = DataGridView1.Rows(j).Cells(6).Value
            DataGridView5.Rows(n_tryb).Cells(9).Value = DataGridView1.Rows(j).Cells(7).Value

            ' Tracks the largest extent of any row: diameter + 2 × column 4 + offset. Example: 325
            ' + 2 × 50 + 100 = 525. The largest value becomes the section width in DataGridView4
            ' column 3, and with no rows max stays 0.
            If max < DataGridView1.Rows(j).Cells(2).Value + 2 * DataGridView1.Rows(j).Cells(4).Value + DataGridView1.Rows(j).Cells(5).Value Then
                max = DataGridView1.Rows(j).Cells(2).Value + 2 * DataGridView1.Rows(j).Cells(4).Value + DataGridView1.Rows(j).Cells(5).Value
            End If
        Next

        GroupBox4.Visible = False
        DataGridView4.Visible = True
        DataGridView5.Visible = False


        n_Str = DataGridView4.Rows.Add

        DataGridView4.Rows(n_Str).Cells(0).Value = Val(TextBox10.Text) 'Глубина от поверхности до верха бесканала
        ' The binding is minus half of ComboBox24, centring that value about zero: 1200 gives
        ' -600.
        DataGridView4.Rows(n_Str).Cells(1).Value = -1 * Val(ComboBox24.Text) * 0.5  'Привязка 
        DataGridView4.Rows(n_Str).Cells(2).Value = "Бесканальная"
        DataGridView4.Rows(n_Str).Cells(3).Value = max
        DataGridView4.Rows(n_Str).Cells(4).Value = Val(ComboBox24.Text) 'Ярусов
        DataGridView4.Rows(n_Str).Cells(5).Value = 0 ' Высота яруса
        DataGridView4.Rows(n_Str).Cells(6).Value = Val(ComboBox34.Text) 'Количество траверс ярус
        DataGridView4.Rows(n_Str).Cells(7).Value = 0 'Количество траверс расст
        DataGridView4.Rows(n_Str).Cells(8).Value = Val(ComboBox37.Text) 'Количество траверс расст
        DataGridView4.Rows(n_Str).Cells(9).Value = Val(ComboBox36.Text) 'Количество свай
        DataGridView4.Location = New Point(25, 82)

        GroupBox1.Visible = False

    End Sub

    ''' <summary>
    ''' Collapses the form and moves GroupBox1 out of the visible strip before hiding it.
    ''' </summary>
    Private Sub Button15_Click(sender As System.Object, e As System.EventArgs) Handles Button15.Click
        Me.Size = New System.Drawing.Size(1050, 150)
        GroupBox1.Location = New Point(925, 840)
        GroupBox1.Visible = False
    End Sub

    ''' <summary>
    ''' Reopens a channel-less section. Setting i_fyt to 1 and checking RadioButton1 makes the next
    ''' DataGridView7 pick a casing, and after RadioButton1 is cleared, later picks are centred in
    ''' the row before them. Rows for TextBox10 are copied with bindings unchanged and, unlike in
    ''' Button17 and Button6, are left in DataGridView5.
    ''' </summary>
    Private Sub Button21_Click(sender As System.Object, e As System.EventArgs) Handles Button21.Click
        Me.Size = New System.Drawing.Size(1050, 760)
        i_fyt = 1
        RadioButton1.Checked = True
        GroupBox1.Visible = True

        Dim max = 0.0
        DataGridView1.Rows.Clear()
        n_tryb = DataGridView5.Rows.Count - 2
        For i = 0 To n_tryb
            If Val(TextBox10.Text) = Val(DataGridView5.Rows(i).Cells(0).Value) Then
                n_te = DataGridView1.Rows.Add
                DataGridView1.Rows(n_te).Cells(0).Value = DataGridView5.Rows(i).Cells(1).Value
                DataGridView1.Rows(n_te).Cells(1).Value = DataGridView5.Rows(i).Cells(3).Value
                DataGridView1.Rows(n_te).Cells(5).Value = DataGridView5.Rows(i).Cells(4).Value
                DataGridView1.Rows(n_te).Cells(2).Value = DataGridView5.Rows(i).Cells(5).Value
                DataGridView1.Rows(n_te).Cells(3).Value = DataGridView5.Rows(i).Cells(6).Value
                DataGridView1.Rows(n_te).Cells(4).Value = DataGridView5.Rows(i).Cells(7).Value
            End If
        Next i


        ' GroupBox4 is hidden while GroupBox1 stays shown, and DataGridView4 replaces
        ' DataGridView5 on screen.
        GroupBox4.Visible = False
        DataGridView4.Visible = True
        DataGridView5.Visible = False

    End Sub
End Class
