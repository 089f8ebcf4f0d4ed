' Moves pipe and section data between three grids for several laying types: trench, trench with
' casing or pipe, channel-free and overpass. DataGridView5 holds one row per pipe, keyed by a
' section number in column 0. DataGridView1 is the working grid for the pipes of one section, and
' DataGridView4 gets one summary row per section. Load handlers copy a section's rows from
' DataGridView5 into DataGridView1, and Button17 and Button6 then delete those rows from
' DataGridView5, so the matching save handler must be clicked afterwards to write them back. The
' counters n_tryb, n_te and n_Str are class fields shared by the handlers, Priv_C carries a value
' from one click to a later one, and the form switches between heights 760 and 150 to show or
' collapse the input panels.
Partial Public Class frmKanal
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Controls declared WithEvents so Handles clauses can bind to them; ComboBox24, ComboBox34,
    ''' ComboBox36 and ComboBox37 supply the width and columns 6, 8 and 9 of the summary row written
    ''' by Button19 and Button23.
    ''' </summary>
    Friend WithEvents ComboBox37 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox36 As System.Windows.Forms.ComboBox
    Friend WithEvents ComboBox34 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents GroupBox6 As System.Windows.Forms.GroupBox
    Friend WithEvents TextBox12 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox7 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox6 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox24 As System.Windows.Forms.ComboBox

    'Выделение траншеи в нижней таблице
    Private Sub Button17_Click_1(sender As Object, e As EventArgs) Handles Button17.Click
        ' Opens the pipe panel for the section whose number is in TextBox9, copies its pipes from
        ' DataGridView5 into DataGridView1, then deletes them from DataGridView5 so that Button7
        ' can append the edited set without duplicates.
        Me.Size = New Size(1050, 760)
        RadioButton2.Checked = True
        RadioButton1.Checked = False
        GroupBox4.Visible = True
        GroupBox4.Location = New Point(25, 99)
        DataGridView1.Rows.Clear()

        ' Rows.Count - 2 is the last row index before the trailing new-row placeholder, so the
        ' placeholder is not read; with 4 data rows plus the placeholder, Count is 5 and the loop
        ' runs 0 to 3.
        n_tryb = DataGridView5.Rows.Count - 2

        Dim kl As Integer
        For kl = 0 To n_tryb
            ' Val turns both sides into numbers, so "3" and "3.0" match, and empty or non-numeric
            ' text becomes 0 and matches any other such key.
            If Val(TextBox9.Text) = Val(DataGridView5.Rows(kl).Cells(0).Value) Then
                n_te = DataGridView1.Rows.Add()

                DataGridView1.Rows(n_te).Cells(0).Value = DataGridView5.Rows(kl).Cells(1).Value
                ' Stored offsets are absolute; subtracting the section anchor in TextBox1 makes
                ' them relative for editing, and Button7 adds it back, e.g. stored 1600 with
                ' anchor 1000 shows 600. Columns 2 to 5 are reordered between the two grids, and
                ' Button7 reverses the same mapping.
                DataGridView1.Rows(n_te).Cells(1).Value = DataGridView5.Rows(kl).Cells(3).Value - Val(TextBox1.Text)
                DataGridView1.Rows(n_te).Cells(5).Value = DataGridView5.Rows(kl).Cells(4).Value
                DataGridView1.Rows(n_te).Cells(2).Value = DataGridView5.Rows(kl).Cells(5).Value
                DataGridView1.Rows(n_te).Cells(3).Value = DataGridView5.Rows(kl).Cells(6).Value
                DataGridView1.Rows(n_te).Cells(4).Value = DataGridView5.Rows(kl).Cells(7).Value
            End If
        Next
        ' Each pass rescans from the top and removes only the first match, because RemoveAt shifts
        ' later rows up and a single forward scan would skip rows. The pass count is fixed by the
        ' original n_tryb, since a VB For limit is evaluated once; with 5 rows of which 2 match,
        ' the first two passes remove them and the other three find nothing.
        For i = 0 To n_tryb
            n_tryb = DataGridView5.Rows.Count - 2
            For k = 0 To n_tryb
                If Val(TextBox9.Text) = Val(DataGridView5.Rows(k).Cells(0).Value) Then
                    DataGridView5.Rows.RemoveAt(k)
                    Exit For
                End If
            Next
        Next
    End Sub
    ' Заполнение нижней таблицы
    Private Sub Button7_Click(sender As Object, e As EventArgs) Handles Button7.Click
        ' Saves the edited pipes back into DataGridView5 under the section number in TextBox9,
        ' tagged with the side chosen by the radio buttons, and turns relative offsets back into
        ' absolute ones.
        Dim txt As String
        Me.Size = New Size(1050, 760)
        ' Default tag used when none of the three side buttons is checked.
        txt = "Левый"
        If RadioButton8.Checked = True Then
            txt = "Левый"
            ' Priv_C becomes the right edge of the left section plus 100, e.g. anchor 1000, width
            ' 500 and two walls of 100 give 1000 + 500 + 200 + 100 = 1800. It stays in the class
            ' field and is what the centre and right cases compare against, so the left section
            ' has to be saved first for that check to mean anything.
            Priv_C = Val(TextBox1.Text) + Val(ComboBox8.Text) + 2 * Val(ComboBox7.Text) + 100
        End If
        If RadioButton7.Checked = True Then
            txt = "Центр"
            ' A centre or right section whose anchor lies left of Priv_C is pushed to Priv_C
            ' before the offsets below are computed, so its pipes are stored relative to the
            ' corrected anchor.
            If Priv_C > Val(TextBox1.Text) Then
                TextBox1.Text = Priv_C
                MsgBox(" Ошибка привязки левого угла сечения в расчет принимается правая точка левого сечения + 100 мм")

            End If
        End If
        If RadioButton6.Checked = True Then
            txt = "Правый"
            If Priv_C > Val(TextBox1.Text) Then
                TextBox1.Text = Priv_C
                MsgBox(" Ошибка привязки левого угла сечения в расчет принимается правая точка левого сечения + 100 мм")
            End If
        End If
        ' Rows.Add appends a row and returns its index, so subtracting 1 gives the last row that
        ' existed before; the loop copies rows 0 to that index and the newly added empty row stays
        ' in DataGridView1.
        n_te = DataGridView1.Rows.Add() - 1
        For k = 0 To n_te
            n_tryb = DataGridView5.Rows.Add()
            DataGridView5.Rows(n_tryb).Cells(0).Value = Val(TextBox9.Text)
            DataGridView5.Rows(n_tryb).Cells(1).Value = DataGridView1.Rows(k).Cells(0).Value
            DataGridView5.Rows(n_tryb).Cells(2).Value = txt
            ' Adds the anchor back to the relative offset from Button17; e.g. 600 with anchor 1800
            ' is stored as 2400.
            DataGridView5.Rows(n_tryb).Cells(3).Value = DataGridView1.Rows(k).Cells(1).Value + Val(TextBox1.Text)
            DataGridView5.Rows(n_tryb).Cells(4).Value = DataGridView1.Rows(k).Cells(5).Value
            DataGridView5.Rows(n_tryb).Cells(5).Value = DataGridView1.Rows(k).Cells(2).Value
            DataGridView5.Rows(n_tryb).Cells(6).Value = DataGridView1.Rows(k).Cells(3).Value
            DataGridView5.Rows(n_tryb).Cells(7).Value = DataGridView1.Rows(k).Cells(4).Value
            ' Columns 6 and 7 of DataGridView1 go to 8 and 9 here; the load handlers never fill
            ' them, so they carry only what was typed into the grid.
            DataGridView5.Rows(n_tryb).Cells(8).Value = DataGridView1.Rows(k).Cells(6).Value
            DataGridView5.Rows(n_tryb).Cells(9).Value = DataGridView1.Rows(k).Cells(7).Value
        Next
        GroupBox4.Visible = False
    End Sub

    Private Sub Button2_Click(sender As Object, e As EventArgs) Handles Button2.Click
        ' Collapses the form to height 150 and parks GroupBox4 at y 999, below the visible area;
        ' the handlers that show it again reset its location to (25, 99).
        Me.Size = New Size(1050, 150)
        GroupBox4.Location = New Point(25, 999)
        GroupBox4.Visible = False
    End Sub
    Private Sub Button14_Click(sender As Object, e As EventArgs) Handles Button14.Click
        ' Prepares GroupBox1 for trench input: relabels the width field, defaults it to 500 and
        ' hides the inputs a trench does not use, whose combo boxes keep their previous text.
        Me.Size = New Size(1050, 760)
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
    Private Sub Button18_Click(sender As Object, e As EventArgs) Handles Button18.Click

        ' Adds a trench summary row to DataGridView4 keyed by TextBox6, with the anchor from
        ' TextBox1 in column 1 and the dimensions in columns 3 to 9. Val also reads combo boxes
        ' hidden by Button14, so they contribute their old text, or 0 if empty.
        n_Str = DataGridView4.Rows.Add()
        DataGridView4.Rows(n_Str).Cells(0).Value = Val(TextBox6.Text)
        DataGridView4.Rows(n_Str).Cells(1).Value = Val(TextBox1.Text)
        DataGridView4.Rows(n_Str).Cells(2).Value = "Траншея"
        DataGridView4.Rows(n_Str).Cells(3).Value = Val(ComboBox9.Text)
        DataGridView4.Rows(n_Str).Cells(4).Value = Val(ComboBox8.Text)
        DataGridView4.Rows(n_Str).Cells(5).Value = Val(ComboBox7.Text)
        DataGridView4.Rows(n_Str).Cells(6).Value = Val(ComboBox2.Text)
        DataGridView4.Rows(n_Str).Cells(7).Value = Val(ComboBox3.Text)
        DataGridView4.Rows(n_Str).Cells(8).Value = Val(ComboBox4.Text)
        DataGridView4.Rows(n_Str).Cells(9).Value = Val(ComboBox1.Text)

        GroupBox1.Visible = False
    End Sub
    Private Sub Button13_Click_1(sender As Object, e As EventArgs) Handles Button13.Click
        ' Same collapse as Button2, but for GroupBox1, parked at (925, 840).
        Me.Size = New Size(1050, 150)
        GroupBox1.Location = New Point(925, 840)
        GroupBox1.Visible = False
    End Sub
    Private Sub Button6_Click(sender As Object, e As EventArgs) Handles Button6.Click
        ' Like Button17 but keyed by TextBox6 and for the casing-or-pipe trench panel; the column
        ' 1 offsets are not copied, so DataGridView1 gets no relative offsets here.
        Me.Size = New Size(1050, 760)
        RadioButton2.Checked = True
        RadioButton1.Checked = False
        GroupBox6.Visible = False                                                   ' Возврат на предыдущую форму
        GroupBox4.Visible = True                                                    ' Возврат на предыдущую форму
        GroupBox4.Location = New Point(25, 99)
        GroupBox4.Visible = True                                                    ' Возврат на форму основные параметры траншеи
        DataGridView1.Rows.Clear()
        n_tryb = DataGridView5.Rows.Count - 2
        Dim nm As Integer, k As Integer
        For nm = 0 To n_tryb
            If Val(TextBox6.Text) = Val(DataGridView5.Rows(nm).Cells(0).Value) Then
                n_te = DataGridView1.Rows.Add()
                DataGridView1.Rows(n_te).Cells(0).Value = DataGridView5.Rows(nm).Cells(1).Value
                DataGridView1.Rows(n_te).Cells(5).Value = DataGridView5.Rows(nm).Cells(4).Value
                DataGridView1.Rows(n_te).Cells(2).Value = DataGridView5.Rows(nm).Cells(5).Value
                DataGridView1.Rows(n_te).Cells(3).Value = DataGridView5.Rows(nm).Cells(6).Value
                DataGridView1.Rows(n_te).Cells(4).Value = DataGridView5.Rows(nm).Cells(7).Value
            End If
        Next
        ' Same rescan-and-remove pattern as in Button17, deleting every DataGridView5 row whose
        ' key equals TextBox6.
        For i = 0 To n_tryb
            n_tryb = DataGridView5.Rows.Count - 2
            For k = 0 To n_tryb
                If Val(TextBox6.Text) = Val(DataGridView5.Rows(k).Cells(0).Value) Then
                    DataGridView5.Rows.RemoveAt(k)
                    Exit For
                End If
            Next
        Next

    End Sub

    Private Sub Button8_Click_1(sender As Object, e As EventArgs) Handles Button8.Click
        ' Writes DataGridView1 back into DataGridView5 under the key in TextBox7, tagging the type
        ' by whether RadioButton2 (pipe) or RadioButton1 (casing) is checked; column 3 is not
        ' written, so these rows carry no offset.
        Dim k As Integer
        n_te = DataGridView1.Rows.Add() - 1
        For k = 0 To n_te
            n_tryb = DataGridView5.Rows.Add()
            DataGridView5.Rows(n_tryb).Cells(0).Value = Val(TextBox7.Text)
            DataGridView5.Rows(n_tryb).Cells(1).Value = DataGridView1.Rows(k).Cells(0).Value
            ' If neither radio button is checked, column 2 stays empty.
            If RadioButton2.Checked = True Then DataGridView5.Rows(n_tryb).Cells(2).Value = "Траншея Труба"
            If RadioButton1.Checked = True Then DataGridView5.Rows(n_tryb).Cells(2).Value = "Траншея Футляр"
            DataGridView5.Rows(n_tryb).Cells(4).Value = DataGridView1.Rows(k).Cells(5).Value
            DataGridView5.Rows(n_tryb).Cells(5).Value = DataGridView1.Rows(k).Cells(2).Value
            DataGridView5.Rows(n_tryb).Cells(6).Value = DataGridView1.Rows(k).Cells(3).Value
            DataGridView5.Rows(n_tryb).Cells(7).Value = DataGridView1.Rows(k).Cells(4).Value
            DataGridView5.Rows(n_tryb).Cells(8).Value = DataGridView1.Rows(k).Cells(6).Value
            DataGridView5.Rows(n_tryb).Cells(9).Value = DataGridView1.Rows(k).Cells(7).Value
        Next
        GroupBox4.Visible = False
    End Sub

    Private Sub Button4_Click(sender As Object, e As EventArgs) Handles Button4.Click
        Me.Size = New Size(1050, 150)
        GroupBox4.Location = New Point(25, 999)
        GroupBox4.Visible = False
    End Sub
    Private Sub Button16_Click_1(sender As Object, e As EventArgs) Handles Button16.Click
        ' Reuses GroupBox1 for overpass input: relabels the fields as support height, tier height
        ' and traverse width and thickness, and hides the rest.
        Me.Size = New Size(1050, 760)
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
    Private Sub Button19_Click_1(sender As Object, e As EventArgs) Handles Button19.Click
        ' Saves DataGridView1 into DataGridView5 as channel-free rows keyed by TextBox10, then
        ' adds one summary row for the section to DataGridView4; DataGridView5 is shown while rows
        ' are added and hidden again afterwards.
        Dim pos As Integer
        DataGridView5.Visible = True
        DataGridView4.Visible = False
        n_te = DataGridView1.Rows.Add() - 1
        Dim m As Double = 0
        For pos = 0 To n_te
            n_tryb = DataGridView5.Rows.Add()
            DataGridView5.Rows(n_tryb).Cells(0).Value = Val(TextBox10.Text)
            DataGridView5.Rows(n_tryb).Cells(1).Value = DataGridView1.Rows(pos).Cells(0).Value
            DataGridView5.Rows(n_tryb).Cells(2).Value = "Бесканал"
            DataGridView5.Rows(n_tryb).Cells(3).Value = DataGridView1.Rows(pos).Cells(1).Value
            DataGridView5.Rows(n_tryb).Cells(4).Value = DataGridView1.Rows(pos).Cells(5).Value
            DataGridView5.Rows(n_tryb).Cells(5).Value = DataGridView1.Rows(pos).Cells(2).Value
            DataGridView5.Rows(n_tryb).Cells(6).Value = DataGridView1.Rows(pos).Cells(3).Value
            DataGridView5.Rows(n_tryb).Cells(7).Value = DataGridView1.Rows(pos).Cells(4).Value
            DataGridView5.Rows(n_tryb).Cells(8).Value = DataGridView1.Rows(pos).Cells(6).Value
            DataGridView5.Rows(n_tryb).Cells(9).Value = DataGridView1.Rows(pos).Cells(7).Value
            ' m keeps the largest value of column 2 + 2 × column 4 + column 5 across the rows,
            ' e.g. 219 + 2 × 10 + 50 = 289, and becomes the section size in column 3 of the
            ' summary row.
            If m < DataGridView1.Rows(pos).Cells(2).Value + 2 * DataGridView1.Rows(pos).Cells(4).Value + DataGridView1.Rows(pos).Cells(5).Value Then m = DataGridView1.Rows(pos).Cells(2).Value + 2 * DataGridView1.Rows(pos).Cells(4).Value + DataGridView1.Rows(pos).Cells(5).Value
        Next
        GroupBox4.Visible = False
        DataGridView4.Visible = True
        DataGridView5.Visible = False
        n_Str = DataGridView4.Rows.Add()
        DataGridView4.Rows(n_Str).Cells(0).Value = Val(TextBox10.Text)
        ' Column 1 is minus half the width from ComboBox24, centring the section on zero: width
        ' 1200 gives -600.
        DataGridView4.Rows(n_Str).Cells(1).Value = -Val(ComboBox24.Text) * 0.5
        DataGridView4.Rows(n_Str).Cells(2).Value = "Бесканальная"
        DataGridView4.Rows(n_Str).Cells(3).Value = m
        DataGridView4.Rows(n_Str).Cells(4).Value = Val(ComboBox24.Text)
        DataGridView4.Rows(n_Str).Cells(5).Value = 0
        DataGridView4.Rows(n_Str).Cells(6).Value = Val(ComboBox34.Text)
        DataGridView4.Rows(n_Str).Cells(7).Value = 0
        DataGridView4.Rows(n_Str).Cells(8).Value = Val(ComboBox37.Text)
        DataGridView4.Rows(n_Str).Cells(9).Value = Val(ComboBox36.Text)
        DataGridView4.Location = New Point(25, 82)
        GroupBox1.Visible = False
    End Sub
    Private Sub Button15_Click(sender As Object, e As EventArgs) Handles Button15.Click
        ' Collapses the form and parks GroupBox1 as Button13 does.
        Me.Size = New Size(1050, 150)
        GroupBox1.Location = New Point(925, 840)
        GroupBox1.Visible = False
    End Sub
    Private Sub Button21_Click(sender As Object, e As EventArgs) Handles Button21.Click
        ' Sets the casing flag i_fyt and loads the pipes for the key in TextBox10 into
        ' DataGridView1 with their stored offsets unchanged; unlike Button17 and Button6 it leaves
        ' those rows in DataGridView5, so a later save appends next to them rather than replacing
        ' them.
        Dim nm As Integer
        Me.Size = New Size(1050, 760)
        i_fyt = 1
        RadioButton1.Checked = True                                         ' Выбираем футляр
        GroupBox1.Visible = True
        Dim m As Double = 0
        DataGridView1.Rows.Clear()
        n_tryb = DataGridView5.Rows.Count - 2
        For nm = 0 To n_tryb
            If Val(TextBox10.Text) = Val(DataGridView5.Rows(nm).Cells(0).Value) Then
                n_te = DataGridView1.Rows.Add()
                DataGridView1.Rows(n_te).Cells(0).Value = DataGridView5.Rows(nm).Cells(1).Value
                DataGridView1.Rows(n_te).Cells(1).Value = DataGridView5.Rows(nm).Cells(3).Value
                DataGridView1.Rows(n_te).Cells(5).Value = DataGridView5.Rows(nm).Cells(4).Value
                DataGridView1.Rows(n_te).Cells(2).Value = DataGridView5.Rows(nm).Cells(5).Value
                DataGridView1.Rows(n_te).Cells(3).Value = DataGridView5.Rows(nm).Cells(6).Value
                DataGridView1.Rows(n_te).Cells(4).Value = DataGridView5.Rows(nm).Cells(7).Value
            End If
        Next
        GroupBox4.Visible = False
        DataGridView4.Visible = True
        DataGridView5.Visible = False

    End Sub

    Private Sub Button23_Click(sender As Object, e As EventArgs) Handles Button23.Click
        ' Overpass counterpart of Button19: rows keyed by TextBox12 go into DataGridView5 tagged
        ' "Эстакада", and a summary row with the same width, centring and maximum-size rule goes
        ' to DataGridView4.
        Dim pos As Integer
        Dim m As Double = 0
        DataGridView5.Visible = True
        DataGridView4.Visible = False
        ' Finds the last data row without adding a row: with 3 data rows and the placeholder,
        ' NewRowIndex is 3 and n_te is 2; without a placeholder NewRowIndex is -1 and Rows.Count
        ' gives the same 2.
        n_te = If(DataGridView1.NewRowIndex >= 0, DataGridView1.NewRowIndex, DataGridView1.Rows.Count) - 1
        For pos = 0 To n_te
            n_tryb = DataGridView5.Rows.Add()
            DataGridView5.Rows(n_tryb).Cells(0).Value = Val(TextBox12.Text)
            DataGridView5.Rows(n_tryb).Cells(1).Value = DataGridView1.Rows(pos).Cells(0).Value
            DataGridView5.Rows(n_tryb).Cells(2).Value = "Эстакада"
            DataGridView5.Rows(n_tryb).Cells(3).Value = DataGridView1.Rows(pos).Cells(1).Value
            DataGridView5.Rows(n_tryb).Cells(4).Value = DataGridView1.Rows(pos).Cells(5).Value
            DataGridView5.Rows(n_tryb).Cells(5).Value = DataGridView1.Rows(pos).Cells(2).Value
            DataGridView5.Rows(n_tryb).Cells(6).Value = DataGridView1.Rows(pos).Cells(3).Value
            DataGridView5.Rows(n_tryb).Cells(7).Value = DataGridView1.Rows(pos).Cells(4).Value
            DataGridView5.Rows(n_tryb).Cells(8).Value = DataGridView1.Rows(pos).Cells(6).Value
            DataGridView5.Rows(n_tryb).Cells(9).Value = DataGridView1.Rows(pos).Cells(7).Value
            If m < DataGridView1.Rows(pos).Cells(2).Value + 2 * DataGridView1.Rows(pos).Cells(4).Value + DataGridView1.Rows(pos).Cells(5).Value Then m = DataGridView1.Rows(pos).Cells(2).Value + 2 * DataGridView1.Rows(pos).Cells(4).Value + DataGridView1.Rows(pos).Cells(5).Value
        Next
        GroupBox4.Visible = False
        DataGridView4.Visible = True
        DataGridView5.Visible = False
        n_Str = DataGridView4.Rows.Add()
        DataGridView4.Rows(n_Str).Cells(0).Value = Val(TextBox12.Text)
        DataGridView4.Rows(n_Str).Cells(1).Value = -Val(ComboBox24.Text) * 0.5
        DataGridView4.Rows(n_Str).Cells(2).Value = "Эстакада"
        DataGridView4.Rows(n_Str).Cells(3).Value = m
        DataGridView4.Rows(n_Str).Cells(4).Value = Val(ComboBox24.Text)
        DataGridView4.Rows(n_Str).Cells(5).Value = 0
        DataGridView4.Rows(n_Str).Cells(6).Value = Val(ComboBox34.Text)
        DataGridView4.Rows(n_Str).Cells(7).Value = 0
        DataGridView4.Rows(n_Str).Cells(8).Value = Val(ComboBox37.Text)
        DataGridView4.Rows(n_Str).Cells(9).Value = Val(ComboBox36.Text)
        DataGridView4.Location = New Point(25, 82)
        ' Clears the casing flag set by Button21.
        i_fyt = 0
        GroupBox1.Visible = False
    End Sub

    Private Sub Button20_Click(sender As Object, e As EventArgs) Handles Button20.Click
        ' Collapses the form and parks GroupBox4, as Button2 and Button4 do.
        Me.Size = New Size(1050, 150)
        GroupBox4.Location = New Point(25, 999)
        GroupBox4.Visible = False
    End Sub

End Class
