Partial Class Form1
    Inherits System.Windows.Forms.Form

    'The form's layout: the controls that the code of Form1 uses, placed plainly.
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.ComboBox9 = New System.Windows.Forms.ComboBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.ComboBox7 = New System.Windows.Forms.ComboBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.ComboBox8 = New System.Windows.Forms.ComboBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.ComboBox6 = New System.Windows.Forms.ComboBox()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Column0 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "КодСО", .Name = "Column0"}
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Наименование", .Name = "Column1"}
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Диаметр", .Name = "Column2"}
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Толщина стенки", .Name = "Column3"}
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Диаметр условный", .Name = "Column4"}
        Me.Column17 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column17", .Name = "Column17"}
        Me.Column18 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column18", .Name = "Column18"}
        Me.Column19 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column19", .Name = "Column19"}
        Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column20", .Name = "Column20"}
        Me.Column21 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column21", .Name = "Column21"}
        Me.Column22 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column22", .Name = "Column22"}
        Me.Column23 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column23", .Name = "Column23"}
        Me.Column24 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column24", .Name = "Column24"}
        Me.Column30 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column30", .Name = "Column30"}
        Me.Column31 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column31", .Name = "Column31"}
        Me.Column32 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column32", .Name = "Column32"}
        Me.Column33 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column33", .Name = "Column33"}
        Me.Column34 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column34", .Name = "Column34"}
        Me.Column35 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column35", .Name = "Column35"}
        Me.Column36 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column36", .Name = "Column36"}
        Me.Column37 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column37", .Name = "Column37"}
        Me.Column38 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column38", .Name = "Column38"}
        Me.Column39 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column39", .Name = "Column39"}
        Me.Column40 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column40", .Name = "Column40"}
        Me.Column41 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column41", .Name = "Column41"}
        Me.Column42 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column42", .Name = "Column42"}
        Me.Column43 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column43", .Name = "Column43"}
        Me.Column44 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column44", .Name = "Column44"}
        Me.Column45 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column45", .Name = "Column45"}
        Me.Column46 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column46", .Name = "Column46"}
        Me.Column47 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column47", .Name = "Column47"}
        Me.Column48 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column48", .Name = "Column48"}
        Me.Column49 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column49", .Name = "Column49"}
        Me.Column50 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column50", .Name = "Column50"}
        Me.Column51 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column51", .Name = "Column51"}
        Me.Column52 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column52", .Name = "Column52"}
        Me.Column53 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column53", .Name = "Column53"}
        Me.Column54 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column54", .Name = "Column54"}
        Me.Column55 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column55", .Name = "Column55"}
        Me.Column56 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column56", .Name = "Column56"}
        Me.Column57 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column57", .Name = "Column57"}
        Me.Column58 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column58", .Name = "Column58"}
        Me.Column59 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column59", .Name = "Column59"}
        Me.Column60 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column60", .Name = "Column60"}
        Me.Column61 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column61", .Name = "Column61"}
        Me.Column62 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column62", .Name = "Column62"}
        Me.Column63 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column63", .Name = "Column63"}
        Me.Column64 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column64", .Name = "Column64"}
        Me.Column65 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column65", .Name = "Column65"}
        Me.Column66 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Column66", .Name = "Column66"}
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "№ сеч", .Name = "Column5"}
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Высота канала", .Name = "Column15"}
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Ширина  канала", .Name = "Column13"}
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Толщина пола", .Name = "Column6"}
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Толщина потолка", .Name = "Column7"}
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Привязка оси", .Name = "Column12"}
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Диаметр", .Name = "Column9"}
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Толщина стенки", .Name = "Column14"}
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Толщина изоляции", .Name = "Column10"}
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "ВысотаОпоры", .Name = "Column11"}
        Me.Column25 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "ВысотаКанала", .Name = "Column25"}
        Me.Column26 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "ШиринаКанала", .Name = "Column26"}
        Me.Column27 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "ТолщПола", .Name = "Column27"}
        Me.Column28 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "ТолщПерекр", .Name = "Column28"}
        Me.Column29 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Привязка Оси к дну", .Name = "Column29"}
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "МинГлубЗалож", .Name = "Column8"}
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Наименование трубы", .Name = "Column16"}
        Me.ТолщПесчОснования = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "ТолщПесчОснования", .Name = "ТолщПесчОснования"}
        Me.Column67 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "План1", .Name = "Column67"}
        Me.Column68 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "План2", .Name = "Column68"}
        Me.Column69 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Проф1", .Name = "Column69"}
        Me.Column70 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Проф2", .Name = "Column70"}
        Me.Column71 = New System.Windows.Forms.DataGridViewTextBoxColumn() With {.HeaderText = "Проф3", .Name = "Column71"}
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column0, Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column17, Me.Column18, Me.Column19, Me.Column20, Me.Column21, Me.Column22, Me.Column23, Me.Column24, Me.Column30, Me.Column31, Me.Column32, Me.Column33, Me.Column34, Me.Column35, Me.Column36})
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column37, Me.Column38, Me.Column39, Me.Column40, Me.Column41, Me.Column42, Me.Column43, Me.Column44, Me.Column45, Me.Column46, Me.Column47, Me.Column48, Me.Column49, Me.Column50, Me.Column51, Me.Column52, Me.Column53, Me.Column54, Me.Column55, Me.Column56, Me.Column57, Me.Column58, Me.Column59, Me.Column60, Me.Column61, Me.Column62, Me.Column63, Me.Column64, Me.Column65, Me.Column66})
        Me.DataGridView3.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column5, Me.Column15, Me.Column13, Me.Column6, Me.Column7, Me.Column12, Me.Column9, Me.Column14, Me.Column10, Me.Column11, Me.Column25, Me.Column26, Me.Column27, Me.Column28, Me.Column29, Me.Column8, Me.Column16, Me.ТолщПесчОснования, Me.Column67, Me.Column68, Me.Column69, Me.Column70, Me.Column71})
        Me.SuspendLayout()
        Me.Label1.Name = "Label1" : Me.Label1.Location = New System.Drawing.Point(6, 0) : Me.Label1.Size = New System.Drawing.Size(100, 15) : Me.Label1.Text = "Тип сети"
        Me.Controls.Add(Me.Label1)
        Me.ComboBox1.Name = "ComboBox1" : Me.ComboBox1.Location = New System.Drawing.Point(6, 15) : Me.ComboBox1.Size = New System.Drawing.Size(139, 23)
        Me.Controls.Add(Me.ComboBox1)
        Me.Label2.Name = "Label2" : Me.Label2.Location = New System.Drawing.Point(155, 0) : Me.Label2.Size = New System.Drawing.Size(100, 15) : Me.Label2.Text = "Материал"
        Me.Controls.Add(Me.Label2)
        Me.ComboBox2.Name = "ComboBox2" : Me.ComboBox2.Location = New System.Drawing.Point(155, 15) : Me.ComboBox2.Size = New System.Drawing.Size(98, 23)
        Me.Controls.Add(Me.ComboBox2)
        Me.Label3.Name = "Label3" : Me.Label3.Location = New System.Drawing.Point(263, 0) : Me.Label3.Size = New System.Drawing.Size(60, 15) : Me.Label3.Text = "Диаметр"
        Me.Controls.Add(Me.Label3)
        Me.ComboBox3.Name = "ComboBox3" : Me.ComboBox3.Location = New System.Drawing.Point(263, 15) : Me.ComboBox3.Size = New System.Drawing.Size(55, 23) : Me.ComboBox3.Text = "100"
        Me.Controls.Add(Me.ComboBox3)
        Me.Button2.Name = "Button2" : Me.Button2.Location = New System.Drawing.Point(328, 14) : Me.Button2.Size = New System.Drawing.Size(119, 24) : Me.Button2.Text = "Выберите трубу"
        Me.Controls.Add(Me.Button2)
        Me.Button9.Name = "Button9" : Me.Button9.Location = New System.Drawing.Point(452, 14) : Me.Button9.Size = New System.Drawing.Size(119, 24) : Me.Button9.Text = "Выберите футляр"
        Me.Controls.Add(Me.Button9)
        Me.Label7.Name = "Label7" : Me.Label7.Location = New System.Drawing.Point(580, 0) : Me.Label7.Size = New System.Drawing.Size(58, 15) : Me.Label7.Text = "Изоляция"
        Me.Controls.Add(Me.Label7)
        Me.ComboBox4.Name = "ComboBox4" : Me.ComboBox4.Location = New System.Drawing.Point(580, 15) : Me.ComboBox4.Size = New System.Drawing.Size(52, 23) : Me.ComboBox4.Text = "0"
        Me.Controls.Add(Me.ComboBox4)
        Me.Label8.Name = "Label8" : Me.Label8.Location = New System.Drawing.Point(6, 44) : Me.Label8.Size = New System.Drawing.Size(62, 15) : Me.Label8.Text = "№ сечения"
        Me.Controls.Add(Me.Label8)
        Me.ComboBox5.Name = "ComboBox5" : Me.ComboBox5.Location = New System.Drawing.Point(70, 41) : Me.ComboBox5.Size = New System.Drawing.Size(39, 23) : Me.ComboBox5.Text = "1"
        Me.Controls.Add(Me.ComboBox5)
        Me.Label17.Name = "Label17" : Me.Label17.Location = New System.Drawing.Point(115, 44) : Me.Label17.Size = New System.Drawing.Size(35, 15) : Me.Label17.Text = "Сеть"
        Me.Controls.Add(Me.Label17)
        Me.ComboBox9.Name = "ComboBox9" : Me.ComboBox9.Location = New System.Drawing.Point(150, 41) : Me.ComboBox9.Size = New System.Drawing.Size(150, 23)
        Me.Controls.Add(Me.ComboBox9)
        Me.Label12.Name = "Label12" : Me.Label12.Location = New System.Drawing.Point(305, 44) : Me.Label12.Size = New System.Drawing.Size(35, 15) : Me.Label12.Text = "Ярус"
        Me.Controls.Add(Me.Label12)
        Me.ComboBox10.Name = "ComboBox10" : Me.ComboBox10.Location = New System.Drawing.Point(340, 41) : Me.ComboBox10.Size = New System.Drawing.Size(50, 23) : Me.ComboBox10.Text = "0"
        Me.Controls.Add(Me.ComboBox10)
        Me.Label11.Name = "Label11" : Me.Label11.Location = New System.Drawing.Point(395, 44) : Me.Label11.Size = New System.Drawing.Size(85, 15) : Me.Label11.Text = "Высота опоры"
        Me.Controls.Add(Me.Label11)
        Me.ComboBox7.Name = "ComboBox7" : Me.ComboBox7.Location = New System.Drawing.Point(480, 41) : Me.ComboBox7.Size = New System.Drawing.Size(50, 23) : Me.ComboBox7.Text = "0"
        Me.Controls.Add(Me.ComboBox7)
        Me.Label10.Name = "Label10" : Me.Label10.Location = New System.Drawing.Point(535, 44) : Me.Label10.Size = New System.Drawing.Size(95, 15) : Me.Label10.Text = "Между трубами"
        Me.Controls.Add(Me.Label10)
        Me.ComboBox8.Name = "ComboBox8" : Me.ComboBox8.Location = New System.Drawing.Point(630, 41) : Me.ComboBox8.Size = New System.Drawing.Size(50, 23) : Me.ComboBox8.Text = "100"
        Me.Controls.Add(Me.ComboBox8)
        Me.Label9.Name = "Label9" : Me.Label9.Location = New System.Drawing.Point(640, 0) : Me.Label9.Size = New System.Drawing.Size(40, 15) : Me.Label9.Text = "СО"
        Me.Controls.Add(Me.Label9)
        Me.ComboBox6.Name = "ComboBox6" : Me.ComboBox6.Location = New System.Drawing.Point(640, 15) : Me.ComboBox6.Size = New System.Drawing.Size(40, 23) : Me.ComboBox6.Text = "0"
        Me.Controls.Add(Me.ComboBox6)
        Me.TextBox1.Name = "TextBox1" : Me.TextBox1.Location = New System.Drawing.Point(685, 15) : Me.TextBox1.Size = New System.Drawing.Size(30, 20)
        Me.Controls.Add(Me.TextBox1)
        Me.DataGridView1.Name = "DataGridView1" : Me.DataGridView1.Location = New System.Drawing.Point(7, 68) : Me.DataGridView1.Size = New System.Drawing.Size(464, 192)
        Me.Controls.Add(Me.DataGridView1)
        Me.Label4.Name = "Label4" : Me.Label4.Location = New System.Drawing.Point(478, 68) : Me.Label4.Size = New System.Drawing.Size(230, 15) : Me.Label4.Text = "Способ прокладки"
        Me.Controls.Add(Me.Label4)
        Me.ListBox1.Name = "ListBox1" : Me.ListBox1.Location = New System.Drawing.Point(478, 85) : Me.ListBox1.Size = New System.Drawing.Size(235, 134)
        Me.Controls.Add(Me.ListBox1)
        Me.Label5.Name = "Label5" : Me.Label5.Location = New System.Drawing.Point(478, 222) : Me.Label5.Size = New System.Drawing.Size(235, 15) : Me.Label5.Text = ""
        Me.Controls.Add(Me.Label5)
        Me.Label6.Name = "Label6" : Me.Label6.Location = New System.Drawing.Point(478, 240) : Me.Label6.Size = New System.Drawing.Size(235, 15) : Me.Label6.Text = ""
        Me.Controls.Add(Me.Label6)
        Me.DataGridView3.Name = "DataGridView3" : Me.DataGridView3.Location = New System.Drawing.Point(6, 269) : Me.DataGridView3.Size = New System.Drawing.Size(711, 170)
        Me.Controls.Add(Me.DataGridView3)
        Me.Label21.Name = "Label21" : Me.Label21.Location = New System.Drawing.Point(14, 449) : Me.Label21.Size = New System.Drawing.Size(105, 15) : Me.Label21.Text = "Подпись на плане"
        Me.Controls.Add(Me.Label21)
        Me.TextBox2.Name = "TextBox2" : Me.TextBox2.Location = New System.Drawing.Point(123, 446) : Me.TextBox2.Size = New System.Drawing.Size(442, 20)
        Me.Controls.Add(Me.TextBox2)
        Me.TextBox3.Name = "TextBox3" : Me.TextBox3.Location = New System.Drawing.Point(123, 470) : Me.TextBox3.Size = New System.Drawing.Size(442, 20)
        Me.Controls.Add(Me.TextBox3)
        Me.Label22.Name = "Label22" : Me.Label22.Location = New System.Drawing.Point(2, 497) : Me.Label22.Size = New System.Drawing.Size(120, 15) : Me.Label22.Text = "Подпись на профиле"
        Me.Controls.Add(Me.Label22)
        Me.TextBox4.Name = "TextBox4" : Me.TextBox4.Location = New System.Drawing.Point(123, 494) : Me.TextBox4.Size = New System.Drawing.Size(442, 20)
        Me.Controls.Add(Me.TextBox4)
        Me.TextBox5.Name = "TextBox5" : Me.TextBox5.Location = New System.Drawing.Point(123, 518) : Me.TextBox5.Size = New System.Drawing.Size(442, 20)
        Me.Controls.Add(Me.TextBox5)
        Me.TextBox6.Name = "TextBox6" : Me.TextBox6.Location = New System.Drawing.Point(123, 542) : Me.TextBox6.Size = New System.Drawing.Size(442, 20)
        Me.Controls.Add(Me.TextBox6)
        Me.Button6.Name = "Button6" : Me.Button6.Location = New System.Drawing.Point(574, 446) : Me.Button6.Size = New System.Drawing.Size(143, 24) : Me.Button6.Text = "Добавить в сечение"
        Me.Controls.Add(Me.Button6)
        Me.Button10.Name = "Button10" : Me.Button10.Location = New System.Drawing.Point(574, 474) : Me.Button10.Size = New System.Drawing.Size(143, 24) : Me.Button10.Text = "Канал"
        Me.Controls.Add(Me.Button10)
        Me.Button1.Name = "Button1" : Me.Button1.Location = New System.Drawing.Point(574, 502) : Me.Button1.Size = New System.Drawing.Size(143, 24) : Me.Button1.Text = "Записать в базу"
        Me.Controls.Add(Me.Button1)
        Me.Button7.Name = "Button7" : Me.Button7.Location = New System.Drawing.Point(574, 530) : Me.Button7.Size = New System.Drawing.Size(143, 24) : Me.Button7.Text = "Выход"
        Me.Controls.Add(Me.Button7)
        Me.GroupBox1.Name = "GroupBox1" : Me.GroupBox1.Location = New System.Drawing.Point(725, 0) : Me.GroupBox1.Size = New System.Drawing.Size(470, 520) : Me.GroupBox1.Text = "Сечение"
        Me.Controls.Add(Me.GroupBox1)
        Me.Label14.Name = "Label14" : Me.Label14.Location = New System.Drawing.Point(725, 525) : Me.Label14.Size = New System.Drawing.Size(230, 15) : Me.Label14.Text = "Ширина"
        Me.Controls.Add(Me.Label14)
        Me.Label13.Name = "Label13" : Me.Label13.Location = New System.Drawing.Point(960, 525) : Me.Label13.Size = New System.Drawing.Size(230, 15) : Me.Label13.Text = "Высота"
        Me.Controls.Add(Me.Label13)
        Me.DataGridView2.Name = "DataGridView2" : Me.DataGridView2.Location = New System.Drawing.Point(725, 545) : Me.DataGridView2.Size = New System.Drawing.Size(470, 40)
        Me.Controls.Add(Me.DataGridView2)
        Me.GroupBox1.BackColor = System.Drawing.Color.Teal
        Me.ClientSize = New System.Drawing.Size(1200, 590)
        Me.Name = "Form1"
        Me.Text = "Сечения"
        Me.ResumeLayout(False)
        Me.PerformLayout()
    End Sub
End Class
