<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class FrmAVTPOIT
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
        Me.Button35 = New System.Windows.Forms.Button()
        Me.Button36 = New System.Windows.Forms.Button()
        Me.DataGridView6 = New System.Windows.Forms.DataGridView()
        Me.Column96 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column97 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column99 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column103 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column98 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column100 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column101 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column102 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.DataGridView7 = New System.Windows.Forms.DataGridView()
        Me.Column104 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column105 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column106 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column107 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Button37 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        CType(Me.DataGridView6, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        CType(Me.DataGridView7, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'Button35
        '
        Me.Button35.Location = New System.Drawing.Point(203, 12)
        Me.Button35.Name = "Button35"
        Me.Button35.Size = New System.Drawing.Size(153, 23)
        Me.Button35.TabIndex = 49
        Me.Button35.Text = "Укажите элемент чертежа"
        Me.Button35.UseVisualStyleBackColor = True
        '
        'Button36
        '
        Me.Button36.Location = New System.Drawing.Point(357, 12)
        Me.Button36.Name = "Button36"
        Me.Button36.Size = New System.Drawing.Size(188, 23)
        Me.Button36.TabIndex = 50
        Me.Button36.Text = "Определить граничные символы"
        Me.Button36.UseVisualStyleBackColor = True
        '
        'DataGridView6
        '
        Me.DataGridView6.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView6.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column96, Me.Column97, Me.Column12, Me.Column99, Me.Column103, Me.Column98, Me.Column100, Me.Column101, Me.Column102})
        Me.DataGridView6.Location = New System.Drawing.Point(24, 60)
        Me.DataGridView6.Name = "DataGridView6"
        Me.DataGridView6.Size = New System.Drawing.Size(521, 270)
        Me.DataGridView6.TabIndex = 51
        '
        'Column96
        '
        Me.Column96.HeaderText = "Найденный текст"
        Me.Column96.Name = "Column96"
        Me.Column96.Width = 120
        '
        'Column97
        '
        Me.Column97.HeaderText = "Отображ.на чертеже"
        Me.Column97.Name = "Column97"
        Me.Column97.Width = 80
        '
        'Column12
        '
        Me.Column12.HeaderText = "Поисковый образ"
        Me.Column12.Name = "Column12"
        Me.Column12.Width = 60
        '
        'Column99
        '
        Me.Column99.HeaderText = "Первый символ"
        Me.Column99.Name = "Column99"
        Me.Column99.Width = 5
        '
        'Column103
        '
        Me.Column103.HeaderText = "Последний символ"
        Me.Column103.Name = "Column103"
        Me.Column103.Width = 5
        '
        'Column98
        '
        Me.Column98.HeaderText = "Код по базе"
        Me.Column98.Name = "Column98"
        Me.Column98.Width = 5
        '
        'Column100
        '
        Me.Column100.HeaderText = "Группа"
        Me.Column100.Name = "Column100"
        Me.Column100.Width = 5
        '
        'Column101
        '
        Me.Column101.HeaderText = "Слой"
        Me.Column101.Name = "Column101"
        Me.Column101.Width = 5
        '
        'Column102
        '
        Me.Column102.HeaderText = "Наименование"
        Me.Column102.Name = "Column102"
        Me.Column102.Width = 200
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.ListBox1)
        Me.GroupBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.GroupBox2.Location = New System.Drawing.Point(567, 12)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(158, 314)
        Me.GroupBox2.TabIndex = 52
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Тип точки"
        '
        'ListBox1
        '
        Me.ListBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.ItemHeight = 16
        Me.ListBox1.Items.AddRange(New Object() {"Колодец", "Хар.точка", "Сущ.Пересечка", "Пр.Пересечка", "----------------------", "Сечение", "Грунт", "Условия", "Дорожная нагрузка"})
        Me.ListBox1.Location = New System.Drawing.Point(6, 35)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(146, 260)
        Me.ListBox1.TabIndex = 1
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(743, 12)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(111, 18)
        Me.Label1.TabIndex = 53
        Me.Label1.Text = "Наименование"
        '
        'ListBox2
        '
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(731, 36)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(153, 290)
        Me.ListBox2.TabIndex = 54
        '
        'DataGridView7
        '
        Me.DataGridView7.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView7.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column104, Me.Column105, Me.Column106, Me.Column107})
        Me.DataGridView7.Location = New System.Drawing.Point(887, 60)
        Me.DataGridView7.Name = "DataGridView7"
        Me.DataGridView7.Size = New System.Drawing.Size(343, 277)
        Me.DataGridView7.TabIndex = 55
        '
        'Column104
        '
        Me.Column104.HeaderText = "Имя"
        Me.Column104.Name = "Column104"
        '
        'Column105
        '
        Me.Column105.HeaderText = "Х"
        Me.Column105.Name = "Column105"
        '
        'Column106
        '
        Me.Column106.HeaderText = "У"
        Me.Column106.Name = "Column106"
        '
        'Column107
        '
        Me.Column107.HeaderText = "Column107"
        Me.Column107.Name = "Column107"
        '
        'Button37
        '
        Me.Button37.Location = New System.Drawing.Point(400, 36)
        Me.Button37.Name = "Button37"
        Me.Button37.Size = New System.Drawing.Size(145, 23)
        Me.Button37.TabIndex = 56
        Me.Button37.Text = "Выбрать элементы сети"
        Me.Button37.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(24, 12)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(178, 23)
        Me.Button1.TabIndex = 57
        Me.Button1.Text = "Укажите точку вставки макета"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'FrmAVTPOIT
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1444, 362)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button37)
        Me.Controls.Add(Me.DataGridView7)
        Me.Controls.Add(Me.ListBox2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.DataGridView6)
        Me.Controls.Add(Me.Button36)
        Me.Controls.Add(Me.Button35)
        Me.Name = "FrmAVTPOIT"
        Me.Text = "Form1"
        CType(Me.DataGridView6, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        CType(Me.DataGridView7, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Button35 As System.Windows.Forms.Button
    Friend WithEvents Button36 As System.Windows.Forms.Button
    Friend WithEvents DataGridView6 As System.Windows.Forms.DataGridView
    Friend WithEvents Column96 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column97 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column12 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column99 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column103 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column98 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column100 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column101 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column102 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents GroupBox2 As System.Windows.Forms.GroupBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents DataGridView7 As System.Windows.Forms.DataGridView
    Friend WithEvents Column104 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column105 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column106 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Column107 As System.Windows.Forms.DataGridViewTextBoxColumn
    Friend WithEvents Button37 As System.Windows.Forms.Button
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents Button1 As System.Windows.Forms.Button
End Class
