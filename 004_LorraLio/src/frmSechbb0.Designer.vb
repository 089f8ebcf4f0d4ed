<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSechbb0
  Inherits System.Windows.Forms.Form

  'Форма переопределяет dispose для очистки списка компонентов.
  <System.Diagnostics.DebuggerNonUserCode()> _
  Protected Overrides Sub Dispose(ByVal disposing As Boolean)
    Try
      If disposing AndAlso components IsNot Nothing Then
        components.Dispose()
      End If
    Finally
      MyBase.Dispose(disposing)
    End Try
  End Sub

  'Является обязательной для конструктора форм Windows Forms
  Private components As System.ComponentModel.IContainer

  'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
  'Для ее изменения используйте конструктор форм Windows Form.  
  'Не изменяйте ее в редакторе исходного кода.
  <System.Diagnostics.DebuggerStepThrough()> _
  Private Sub InitializeComponent()
    Me.TabControl1 = New System.Windows.Forms.TabControl
    Me.TabPage1 = New System.Windows.Forms.TabPage
    Me.DataGridView4 = New System.Windows.Forms.DataGridView
    Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column29 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Button1 = New System.Windows.Forms.Button
    Me.TabPage2 = New System.Windows.Forms.TabPage
    Me.DataGridView5 = New System.Windows.Forms.DataGridView
    Me.Column17 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column19 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column21 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column22 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column23 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column24 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column25 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column28 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Column69 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.Button2 = New System.Windows.Forms.Button
    Me.TabPage3 = New System.Windows.Forms.TabPage
    Me.Button3 = New System.Windows.Forms.Button
    Me.Button4 = New System.Windows.Forms.Button
    Me.DataGridView3 = New System.Windows.Forms.DataGridView
    Me.DataGridViewTextBoxColumn20 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn21 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn22 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn23 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn24 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn25 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn26 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn27 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn28 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn29 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn30 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn31 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn32 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn33 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn34 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn35 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn36 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn37 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.DataGridViewTextBoxColumn38 = New System.Windows.Forms.DataGridViewTextBoxColumn
    Me.TabControl1.SuspendLayout()
    Me.TabPage1.SuspendLayout()
    CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.TabPage2.SuspendLayout()
    CType(Me.DataGridView5, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.TabPage3.SuspendLayout()
    CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
    Me.SuspendLayout()
    '
    'TabControl1
    '
    Me.TabControl1.Controls.Add(Me.TabPage1)
    Me.TabControl1.Controls.Add(Me.TabPage2)
    Me.TabControl1.Controls.Add(Me.TabPage3)
    Me.TabControl1.Location = New System.Drawing.Point(13, 13)
    Me.TabControl1.Name = "TabControl1"
    Me.TabControl1.SelectedIndex = 0
    Me.TabControl1.Size = New System.Drawing.Size(986, 516)
    Me.TabControl1.TabIndex = 2
    '
    'TabPage1
    '
    Me.TabPage1.Controls.Add(Me.DataGridView4)
    Me.TabPage1.Controls.Add(Me.Button1)
    Me.TabPage1.Location = New System.Drawing.Point(4, 22)
    Me.TabPage1.Name = "TabPage1"
    Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage1.Size = New System.Drawing.Size(978, 490)
    Me.TabPage1.TabIndex = 0
    Me.TabPage1.Text = "Строительные характеристики сечений"
    Me.TabPage1.UseVisualStyleBackColor = True
    '
    'DataGridView4
    '
    Me.DataGridView4.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DataGridView4.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column8, Me.Column7, Me.Column9, Me.Column10, Me.Column11, Me.Column12, Me.Column13, Me.Column14, Me.Column15, Me.Column16, Me.Column29})
    Me.DataGridView4.Location = New System.Drawing.Point(6, 17)
    Me.DataGridView4.Name = "DataGridView4"
    Me.DataGridView4.Size = New System.Drawing.Size(893, 429)
    Me.DataGridView4.TabIndex = 2
    '
    'Column8
    '
    Me.Column8.FillWeight = 50.0!
    Me.Column8.HeaderText = "Сечение"
    Me.Column8.Name = "Column8"
    Me.Column8.Width = 50
    '
    'Column7
    '
    Me.Column7.HeaderText = "Привязка левого нижнего угла конструкции к оси сечения (- влево от оси, + вправ" & _
        "о), мм"
    Me.Column7.Name = "Column7"
    Me.Column7.Width = 150
    '
    'Column9
    '
    Me.Column9.HeaderText = "Марка"
    Me.Column9.Name = "Column9"
    '
    'Column10
    '
    Me.Column10.HeaderText = "Высота лотка, мм"
    Me.Column10.Name = "Column10"
    Me.Column10.Width = 50
    '
    'Column11
    '
    Me.Column11.HeaderText = "Ширина лотка, мм"
    Me.Column11.Name = "Column11"
    Me.Column11.Width = 50
    '
    'Column12
    '
    Me.Column12.HeaderText = "Толщина стенки, мм"
    Me.Column12.Name = "Column12"
    Me.Column12.Width = 50
    '
    'Column13
    '
    Me.Column13.HeaderText = "Толщина плиты основания, мм"
    Me.Column13.Name = "Column13"
    Me.Column13.Width = 50
    '
    'Column14
    '
    Me.Column14.HeaderText = "Толщина плиты перекрытия, мм"
    Me.Column14.Name = "Column14"
    Me.Column14.Width = 50
    '
    'Column15
    '
    Me.Column15.HeaderText = "Толщина песчаного основания"
    Me.Column15.Name = "Column15"
    '
    'Column16
    '
    Me.Column16.HeaderText = "Толщина песчаной засыпки"
    Me.Column16.Name = "Column16"
    '
    'Column29
    '
    Me.Column29.HeaderText = "Вертикальная привязка низа яруса ко дну сечения, мм"
    Me.Column29.Name = "Column29"
    '
    'Button1
    '
    Me.Button1.Location = New System.Drawing.Point(819, 452)
    Me.Button1.Name = "Button1"
    Me.Button1.Size = New System.Drawing.Size(126, 23)
    Me.Button1.TabIndex = 1
    Me.Button1.Text = "Записать"
    Me.Button1.UseVisualStyleBackColor = True
    '
    'TabPage2
    '
    Me.TabPage2.Controls.Add(Me.DataGridView5)
    Me.TabPage2.Controls.Add(Me.Button2)
    Me.TabPage2.Location = New System.Drawing.Point(4, 22)
    Me.TabPage2.Name = "TabPage2"
    Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
    Me.TabPage2.Size = New System.Drawing.Size(978, 490)
    Me.TabPage2.TabIndex = 1
    Me.TabPage2.Text = "Трубы сечений"
    Me.TabPage2.UseVisualStyleBackColor = True
    '
    'DataGridView5
    '
    Me.DataGridView5.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DataGridView5.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column17, Me.Column19, Me.Column20, Me.Column21, Me.Column22, Me.Column23, Me.Column24, Me.Column25, Me.Column28, Me.Column69})
    Me.DataGridView5.Location = New System.Drawing.Point(6, 20)
    Me.DataGridView5.Name = "DataGridView5"
    Me.DataGridView5.Size = New System.Drawing.Size(1026, 399)
    Me.DataGridView5.TabIndex = 4
    '
    'Column17
    '
    Me.Column17.HeaderText = "Сечение"
    Me.Column17.Name = "Column17"
    Me.Column17.Width = 60
    '
    'Column19
    '
    Me.Column19.HeaderText = "Среда"
    Me.Column19.Name = "Column19"
    Me.Column19.Width = 60
    '
    'Column20
    '
    Me.Column20.HeaderText = "Где находится"
    Me.Column20.Name = "Column20"
    '
    'Column21
    '
    Me.Column21.HeaderText = "Привязка к левому углу сечения"
    Me.Column21.Name = "Column21"
    '
    'Column22
    '
    Me.Column22.HeaderText = "Высота опоры трубы "
    Me.Column22.Name = "Column22"
    Me.Column22.Width = 60
    '
    'Column23
    '
    Me.Column23.HeaderText = "Диаметр наружный"
    Me.Column23.Name = "Column23"
    Me.Column23.Width = 60
    '
    'Column24
    '
    Me.Column24.HeaderText = "Толщина стенки"
    Me.Column24.Name = "Column24"
    Me.Column24.Width = 60
    '
    'Column25
    '
    Me.Column25.HeaderText = "Толщина изоляции"
    Me.Column25.Name = "Column25"
    Me.Column25.Width = 60
    '
    'Column28
    '
    Me.Column28.HeaderText = "Код"
    Me.Column28.Name = "Column28"
    Me.Column28.Width = 30
    '
    'Column69
    '
    Me.Column69.HeaderText = "Наименование"
    Me.Column69.Name = "Column69"
    Me.Column69.Width = 500
    '
    'Button2
    '
    Me.Button2.Location = New System.Drawing.Point(815, 446)
    Me.Button2.Name = "Button2"
    Me.Button2.Size = New System.Drawing.Size(126, 23)
    Me.Button2.TabIndex = 3
    Me.Button2.Text = "Записать"
    Me.Button2.UseVisualStyleBackColor = True
    '
    'TabPage3
    '
    Me.TabPage3.Controls.Add(Me.DataGridView3)
    Me.TabPage3.Controls.Add(Me.Button3)
    Me.TabPage3.Location = New System.Drawing.Point(4, 22)
    Me.TabPage3.Name = "TabPage3"
    Me.TabPage3.Size = New System.Drawing.Size(978, 490)
    Me.TabPage3.TabIndex = 2
    Me.TabPage3.Text = "Колодцы, камеры, сооружения"
    Me.TabPage3.UseVisualStyleBackColor = True
    '
    'Button3
    '
    Me.Button3.Location = New System.Drawing.Point(836, 452)
    Me.Button3.Name = "Button3"
    Me.Button3.Size = New System.Drawing.Size(126, 23)
    Me.Button3.TabIndex = 3
    Me.Button3.Text = "Записать"
    Me.Button3.UseVisualStyleBackColor = True
    '
    'Button4
    '
    Me.Button4.Location = New System.Drawing.Point(836, 535)
    Me.Button4.Name = "Button4"
    Me.Button4.Size = New System.Drawing.Size(126, 23)
    Me.Button4.TabIndex = 2
    Me.Button4.Text = "Нарисовать план"
    Me.Button4.UseVisualStyleBackColor = True
    '
    'DataGridView3
    '
    Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
    Me.DataGridView3.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.DataGridViewTextBoxColumn20, Me.DataGridViewTextBoxColumn21, Me.DataGridViewTextBoxColumn22, Me.DataGridViewTextBoxColumn23, Me.DataGridViewTextBoxColumn24, Me.DataGridViewTextBoxColumn25, Me.DataGridViewTextBoxColumn26, Me.DataGridViewTextBoxColumn27, Me.DataGridViewTextBoxColumn28, Me.DataGridViewTextBoxColumn29, Me.DataGridViewTextBoxColumn30, Me.DataGridViewTextBoxColumn31, Me.DataGridViewTextBoxColumn32, Me.DataGridViewTextBoxColumn33, Me.DataGridViewTextBoxColumn34, Me.DataGridViewTextBoxColumn35, Me.DataGridViewTextBoxColumn36, Me.DataGridViewTextBoxColumn37, Me.DataGridViewTextBoxColumn38})
    Me.DataGridView3.Location = New System.Drawing.Point(10, 54)
    Me.DataGridView3.Name = "DataGridView3"
    Me.DataGridView3.Size = New System.Drawing.Size(959, 384)
    Me.DataGridView3.TabIndex = 4
    '
    'DataGridViewTextBoxColumn20
    '
    Me.DataGridViewTextBoxColumn20.HeaderText = "Номер"
    Me.DataGridViewTextBoxColumn20.Name = "DataGridViewTextBoxColumn20"
    '
    'DataGridViewTextBoxColumn21
    '
    Me.DataGridViewTextBoxColumn21.HeaderText = "Наименование"
    Me.DataGridViewTextBoxColumn21.Name = "DataGridViewTextBoxColumn21"
    '
    'DataGridViewTextBoxColumn22
    '
    Me.DataGridViewTextBoxColumn22.HeaderText = "Количество"
    Me.DataGridViewTextBoxColumn22.Name = "DataGridViewTextBoxColumn22"
    '
    'DataGridViewTextBoxColumn23
    '
    Me.DataGridViewTextBoxColumn23.HeaderText = "Форма"
    Me.DataGridViewTextBoxColumn23.Name = "DataGridViewTextBoxColumn23"
    '
    'DataGridViewTextBoxColumn24
    '
    Me.DataGridViewTextBoxColumn24.HeaderText = "Люк"
    Me.DataGridViewTextBoxColumn24.Name = "DataGridViewTextBoxColumn24"
    '
    'DataGridViewTextBoxColumn25
    '
    Me.DataGridViewTextBoxColumn25.HeaderText = "Длина (диаметр)"
    Me.DataGridViewTextBoxColumn25.Name = "DataGridViewTextBoxColumn25"
    '
    'DataGridViewTextBoxColumn26
    '
    Me.DataGridViewTextBoxColumn26.HeaderText = "Ширина"
    Me.DataGridViewTextBoxColumn26.Name = "DataGridViewTextBoxColumn26"
    '
    'DataGridViewTextBoxColumn27
    '
    Me.DataGridViewTextBoxColumn27.HeaderText = "Привязка центра к левому углу"
    Me.DataGridViewTextBoxColumn27.Name = "DataGridViewTextBoxColumn27"
    '
    'DataGridViewTextBoxColumn28
    '
    Me.DataGridViewTextBoxColumn28.HeaderText = "Привязка центра к левому углу"
    Me.DataGridViewTextBoxColumn28.Name = "DataGridViewTextBoxColumn28"
    '
    'DataGridViewTextBoxColumn29
    '
    Me.DataGridViewTextBoxColumn29.HeaderText = "Глубина"
    Me.DataGridViewTextBoxColumn29.Name = "DataGridViewTextBoxColumn29"
    '
    'DataGridViewTextBoxColumn30
    '
    Me.DataGridViewTextBoxColumn30.HeaderText = "Column11"
    Me.DataGridViewTextBoxColumn30.Name = "DataGridViewTextBoxColumn30"
    '
    'DataGridViewTextBoxColumn31
    '
    Me.DataGridViewTextBoxColumn31.HeaderText = "Column12"
    Me.DataGridViewTextBoxColumn31.Name = "DataGridViewTextBoxColumn31"
    '
    'DataGridViewTextBoxColumn32
    '
    Me.DataGridViewTextBoxColumn32.HeaderText = "Column13"
    Me.DataGridViewTextBoxColumn32.Name = "DataGridViewTextBoxColumn32"
    '
    'DataGridViewTextBoxColumn33
    '
    Me.DataGridViewTextBoxColumn33.HeaderText = "Column14"
    Me.DataGridViewTextBoxColumn33.Name = "DataGridViewTextBoxColumn33"
    '
    'DataGridViewTextBoxColumn34
    '
    Me.DataGridViewTextBoxColumn34.HeaderText = "Column15"
    Me.DataGridViewTextBoxColumn34.Name = "DataGridViewTextBoxColumn34"
    '
    'DataGridViewTextBoxColumn35
    '
    Me.DataGridViewTextBoxColumn35.HeaderText = "Column16"
    Me.DataGridViewTextBoxColumn35.Name = "DataGridViewTextBoxColumn35"
    '
    'DataGridViewTextBoxColumn36
    '
    Me.DataGridViewTextBoxColumn36.HeaderText = "Column17"
    Me.DataGridViewTextBoxColumn36.Name = "DataGridViewTextBoxColumn36"
    '
    'DataGridViewTextBoxColumn37
    '
    Me.DataGridViewTextBoxColumn37.HeaderText = "Column18"
    Me.DataGridViewTextBoxColumn37.Name = "DataGridViewTextBoxColumn37"
    '
    'DataGridViewTextBoxColumn38
    '
    Me.DataGridViewTextBoxColumn38.HeaderText = "Column19"
    Me.DataGridViewTextBoxColumn38.Name = "DataGridViewTextBoxColumn38"
    '
    'frmSechbb0
    '
    Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
    Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
    Me.ClientSize = New System.Drawing.Size(1011, 568)
    Me.Controls.Add(Me.Button4)
    Me.Controls.Add(Me.TabControl1)
    Me.Name = "frmSechbb0"
    Me.Text = "Характеристики элементов плана"
    Me.TabControl1.ResumeLayout(False)
    Me.TabPage1.ResumeLayout(False)
    CType(Me.DataGridView4, System.ComponentModel.ISupportInitialize).EndInit()
    Me.TabPage2.ResumeLayout(False)
    CType(Me.DataGridView5, System.ComponentModel.ISupportInitialize).EndInit()
    Me.TabPage3.ResumeLayout(False)
    CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
    Me.ResumeLayout(False)

  End Sub
  Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
  Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
  Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
  Friend WithEvents Button1 As System.Windows.Forms.Button
  Friend WithEvents Button2 As System.Windows.Forms.Button
  Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
  Friend WithEvents Button3 As System.Windows.Forms.Button
  Friend WithEvents Button4 As System.Windows.Forms.Button
  Friend WithEvents DataGridView4 As System.Windows.Forms.DataGridView
  Friend WithEvents Column8 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column7 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column9 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column10 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column11 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column13 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column14 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column15 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column16 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column29 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridView5 As System.Windows.Forms.DataGridView
  Friend WithEvents Column17 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column19 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column20 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column21 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column22 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column23 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column24 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column25 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column28 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents Column69 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridView3 As System.Windows.Forms.DataGridView
  Friend WithEvents DataGridViewTextBoxColumn20 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn21 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn22 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn23 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn24 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn25 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn26 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn27 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn28 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn29 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn30 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn31 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn32 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn33 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn34 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn35 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn36 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn37 As System.Windows.Forms.DataGridViewTextBoxColumn
  Friend WithEvents DataGridViewTextBoxColumn38 As System.Windows.Forms.DataGridViewTextBoxColumn
End Class
