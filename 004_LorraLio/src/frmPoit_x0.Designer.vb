' The layout of the controls that 004's frmPoit_x0 uses beyond 018's layout (frmPoit_x0.designer.vb,
' built into this part): a page with the label rules (DataGridView6, columns as FrmAVTPOIT's) and the
' labels of Koord_nad.txt (DataGridView7) with their buttons, and two buttons beside the route edits.
Partial Public Class frmPoit_x0

    Friend WithEvents Button14 As System.Windows.Forms.Button

    Public Sub New()
        InitializeComponent()
        InitializeLabelPage()
    End Sub

    Private Sub InitializeLabelPage()
        TabPage7 = New System.Windows.Forms.TabPage With {.Text = "Подписи"}
        DataGridView6 = New System.Windows.Forms.DataGridView With {.Location = New System.Drawing.Point(2, 40), .Size = New System.Drawing.Size(512, 130)}
        Column96 = New System.Windows.Forms.DataGridViewTextBoxColumn With {.HeaderText = "Найденный текст"}
        Column97 = New System.Windows.Forms.DataGridViewTextBoxColumn With {.HeaderText = "Отображ.на чертеже"}
        Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn With {.HeaderText = "Поисковый образ"}
        Column99 = New System.Windows.Forms.DataGridViewTextBoxColumn With {.HeaderText = "Первый символ"}
        Column103 = New System.Windows.Forms.DataGridViewTextBoxColumn With {.HeaderText = "Последний символ"}
        Column98 = New System.Windows.Forms.DataGridViewTextBoxColumn With {.HeaderText = "Код по базе"}
        Column100 = New System.Windows.Forms.DataGridViewTextBoxColumn With {.HeaderText = "Группа"}
        Column101 = New System.Windows.Forms.DataGridViewTextBoxColumn With {.HeaderText = "Слой"}
        Column102 = New System.Windows.Forms.DataGridViewTextBoxColumn With {.HeaderText = "Наименование"}
        DataGridView6.Columns.AddRange(Column96, Column97, Column12, Column99, Column103, Column98, Column100, Column101, Column102)
        Column104 = New System.Windows.Forms.DataGridViewTextBoxColumn With {.HeaderText = "Имя"}
        Column105 = New System.Windows.Forms.DataGridViewTextBoxColumn With {.HeaderText = "X"}
        Column106 = New System.Windows.Forms.DataGridViewTextBoxColumn With {.HeaderText = "Y"}
        Column107 = New System.Windows.Forms.DataGridViewTextBoxColumn With {.HeaderText = ""}
        DataGridView7 = New System.Windows.Forms.DataGridView With {.Location = New System.Drawing.Point(2, 205), .Size = New System.Drawing.Size(512, 112)}
        DataGridView7.Columns.AddRange(Column104, Column105, Column106, Column107)
        Button14 = New System.Windows.Forms.Button With {.Text = "Укажите подпись", .Location = New System.Drawing.Point(2, 4), .Size = New System.Drawing.Size(160, 30)}
        Button17 = New System.Windows.Forms.Button With {.Text = "Символы до и после", .Location = New System.Drawing.Point(166, 4), .Size = New System.Drawing.Size(170, 30)}
        Button7 = New System.Windows.Forms.Button With {.Text = "Записать правила", .Location = New System.Drawing.Point(340, 4), .Size = New System.Drawing.Size(170, 30)}
        Button16 = New System.Windows.Forms.Button With {.Text = "Загрузить подписи", .Location = New System.Drawing.Point(2, 172), .Size = New System.Drawing.Size(170, 30)}
        TabPage7.Controls.AddRange({Button14, Button17, Button7, DataGridView6, Button16, DataGridView7})
        TabControl1.Controls.Add(TabPage7)
        Button4 = New System.Windows.Forms.Button With {.Text = "Откорректировать координаты", .Location = New System.Drawing.Point(190, 385), .Size = New System.Drawing.Size(170, 30)}
        Panel2.Controls.Add(Button4)
        Button8 = New System.Windows.Forms.Button With {.Text = "Закрыть", .Location = New System.Drawing.Point(397, 60), .Size = New System.Drawing.Size(134, 30)}
        Panel3.Controls.Add(Button8)
    End Sub
End Class
