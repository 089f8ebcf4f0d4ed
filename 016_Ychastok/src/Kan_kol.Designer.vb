Namespace Ychastok
Partial Class Kan_kol
    Inherits System.Windows.Forms.Form

    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewTextBoxColumn
    Friend WithEvents Column8 As DataGridViewTextBoxColumn
    Friend WithEvents Column9 As DataGridViewTextBoxColumn
    Friend WithEvents Column10 As DataGridViewTextBoxColumn
    Friend WithEvents Column11 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridView2 As DataGridView
    Friend WithEvents Column12 As DataGridViewTextBoxColumn
    Friend WithEvents Column13 As DataGridViewTextBoxColumn
    Friend WithEvents Column14 As DataGridViewTextBoxColumn
    Friend WithEvents Column15 As DataGridViewTextBoxColumn
    Friend WithEvents Column16 As DataGridViewTextBoxColumn
    Friend WithEvents Column17 As DataGridViewTextBoxColumn
    Friend WithEvents Column18 As DataGridViewTextBoxColumn
    Friend WithEvents Column19 As DataGridViewTextBoxColumn
    Friend WithEvents Column20 As DataGridViewTextBoxColumn
    Friend WithEvents Column21 As DataGridViewTextBoxColumn
    Friend WithEvents Column22 As DataGridViewTextBoxColumn
    Friend WithEvents Column23 As DataGridViewTextBoxColumn
    Friend WithEvents Column24 As DataGridViewTextBoxColumn
    Friend WithEvents Column25 As DataGridViewTextBoxColumn
    Friend WithEvents Column26 As DataGridViewTextBoxColumn
    Friend WithEvents DataGridView4 As DataGridView
    Friend WithEvents Button1 As Button
    Friend WithEvents DataGridView3 As DataGridView
    Friend WithEvents Button2 As Button
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents DataGridView6 As DataGridView
    Friend WithEvents Button5 As Button
    Friend WithEvents Button6 As Button
    Friend WithEvents Column68 As DataGridViewTextBoxColumn
    Friend WithEvents Column69 As DataGridViewTextBoxColumn
    Friend WithEvents Column81 As DataGridViewTextBoxColumn
    Friend WithEvents Column82 As DataGridViewTextBoxColumn
    Friend WithEvents Column83 As DataGridViewTextBoxColumn
    Friend WithEvents Column84 As DataGridViewTextBoxColumn
    Friend WithEvents Column85 As DataGridViewTextBoxColumn
    Friend WithEvents Column86 As DataGridViewTextBoxColumn
    Friend WithEvents Column87 As DataGridViewTextBoxColumn
    Friend WithEvents Column88 As DataGridViewTextBoxColumn
    Friend WithEvents Column89 As DataGridViewTextBoxColumn
    Friend WithEvents Column90 As DataGridViewTextBoxColumn
    Friend WithEvents Column91 As DataGridViewTextBoxColumn
    Friend WithEvents Column92 As DataGridViewTextBoxColumn
    Friend WithEvents Column93 As DataGridViewTextBoxColumn
    Friend WithEvents Column94 As DataGridViewTextBoxColumn
    Friend WithEvents Column95 As DataGridViewTextBoxColumn
    Friend WithEvents Column96 As DataGridViewTextBoxColumn
    Friend WithEvents Column97 As DataGridViewTextBoxColumn
    Friend WithEvents TabPage1 As TabPage
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents Button7 As Button
    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents Label4 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label1 As Label
    Friend WithEvents Button8 As Button
    Friend WithEvents ComboBox3 As ComboBox
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents ComboBox1 As ComboBox
    Public WithEvents Label5 As Label
    Friend WithEvents Label7 As Label
    Friend WithEvents Label6 As Label
    Friend WithEvents Column70 As DataGridViewTextBoxColumn
    Friend WithEvents Column71 As DataGridViewTextBoxColumn
    Friend WithEvents Button9 As Button
    Friend WithEvents Button10 As Button
    Friend WithEvents Button11 As Button
    Friend WithEvents Button12 As Button
    Friend WithEvents Button13 As Button

    'The plainest layout that holds the controls the form's code uses: the choice of method
    '(GroupBox2), then the tabs of wells, results and norms.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.GroupBox2 = New GroupBox()
        Me.Button9 = New Button()
        Me.Button10 = New Button()
        Me.Button11 = New Button()
        Me.TabControl1 = New TabControl()
        Me.TabPage1 = New TabPage()
        Me.DataGridView4 = New DataGridView()
        Me.Button4 = New Button()
        Me.Button3 = New Button()
        Me.Button1 = New Button()
        Me.Button13 = New Button()
        Me.TabPage2 = New TabPage()
        Me.DataGridView3 = New DataGridView()
        Me.DataGridView6 = New DataGridView()
        Me.Button2 = New Button()
        Me.Button12 = New Button()
        Me.Button6 = New Button()
        Me.Button5 = New Button()
        Me.GroupBox1 = New GroupBox()
        Me.Label1 = New Label()
        Me.Label2 = New Label()
        Me.Label3 = New Label()
        Me.Label7 = New Label()
        Me.Label4 = New Label()
        Me.ComboBox1 = New ComboBox()
        Me.Label6 = New Label()
        Me.ComboBox2 = New ComboBox()
        Me.Label5 = New Label()
        Me.ComboBox3 = New ComboBox()
        Me.RadioButton1 = New RadioButton()
        Me.RadioButton2 = New RadioButton()
        Me.Button8 = New Button()
        Me.TabPage3 = New TabPage()
        Me.DataGridView1 = New DataGridView()
        Me.DataGridView2 = New DataGridView()
        Me.Column1 = New DataGridViewTextBoxColumn() : Me.Column2 = New DataGridViewTextBoxColumn()
        Me.Column3 = New DataGridViewTextBoxColumn() : Me.Column4 = New DataGridViewTextBoxColumn()
        Me.Column5 = New DataGridViewTextBoxColumn() : Me.Column6 = New DataGridViewTextBoxColumn()
        Me.Column7 = New DataGridViewTextBoxColumn() : Me.Column8 = New DataGridViewTextBoxColumn()
        Me.Column9 = New DataGridViewTextBoxColumn() : Me.Column10 = New DataGridViewTextBoxColumn()
        Me.Column11 = New DataGridViewTextBoxColumn()
        Me.Column12 = New DataGridViewTextBoxColumn() : Me.Column13 = New DataGridViewTextBoxColumn()
        Me.Column14 = New DataGridViewTextBoxColumn() : Me.Column15 = New DataGridViewTextBoxColumn()
        Me.Column16 = New DataGridViewTextBoxColumn() : Me.Column17 = New DataGridViewTextBoxColumn()
        Me.Column18 = New DataGridViewTextBoxColumn() : Me.Column19 = New DataGridViewTextBoxColumn()
        Me.Column20 = New DataGridViewTextBoxColumn() : Me.Column21 = New DataGridViewTextBoxColumn()
        Me.Column22 = New DataGridViewTextBoxColumn() : Me.Column23 = New DataGridViewTextBoxColumn()
        Me.Column24 = New DataGridViewTextBoxColumn() : Me.Column25 = New DataGridViewTextBoxColumn()
        Me.Column26 = New DataGridViewTextBoxColumn()
        Me.Column68 = New DataGridViewTextBoxColumn() : Me.Column69 = New DataGridViewTextBoxColumn()
        Me.Column81 = New DataGridViewTextBoxColumn() : Me.Column82 = New DataGridViewTextBoxColumn()
        Me.Column83 = New DataGridViewTextBoxColumn() : Me.Column84 = New DataGridViewTextBoxColumn()
        Me.Column85 = New DataGridViewTextBoxColumn() : Me.Column86 = New DataGridViewTextBoxColumn()
        Me.Column87 = New DataGridViewTextBoxColumn() : Me.Column88 = New DataGridViewTextBoxColumn()
        Me.Column89 = New DataGridViewTextBoxColumn() : Me.Column90 = New DataGridViewTextBoxColumn()
        Me.Column91 = New DataGridViewTextBoxColumn() : Me.Column92 = New DataGridViewTextBoxColumn()
        Me.Column93 = New DataGridViewTextBoxColumn() : Me.Column94 = New DataGridViewTextBoxColumn()
        Me.Column95 = New DataGridViewTextBoxColumn() : Me.Column96 = New DataGridViewTextBoxColumn()
        Me.Column97 = New DataGridViewTextBoxColumn()
        Me.SuspendLayout()
        '
        'GroupBox2: the method
        '
        Me.GroupBox2.Controls.AddRange(New Control() {Me.Button9, Me.Button10, Me.Button11})
        Me.GroupBox2.Location = New System.Drawing.Point(12, 12)
        Me.GroupBox2.Size = New System.Drawing.Size(360, 130)
        Me.GroupBox2.Text = "Метод расчета"
        Me.Button9.Location = New System.Drawing.Point(10, 20) : Me.Button9.Size = New System.Drawing.Size(340, 28)
        Me.Button9.Text = "Бытовая канализация"
        Me.Button10.Location = New System.Drawing.Point(10, 56) : Me.Button10.Size = New System.Drawing.Size(340, 28)
        Me.Button10.Text = "Комплексный расчет"
        Me.Button11.Location = New System.Drawing.Point(10, 92) : Me.Button11.Size = New System.Drawing.Size(340, 28)
        Me.Button11.Text = "Ливневая канализация K2"
        '
        'TabControl1: shown once the method is chosen
        '
        Me.TabControl1.Controls.AddRange(New Control() {Me.TabPage1, Me.TabPage2, Me.TabPage3})
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Size = New System.Drawing.Size(1060, 640)
        Me.TabControl1.Visible = False
        '
        'TabPage1: the wells of the networks
        '
        Me.TabPage1.Text = "Колодцы"
        Me.TabPage1.Controls.AddRange(New Control() {Me.DataGridView4, Me.Button4, Me.Button3, Me.Button1, Me.Button13})
        Me.DataGridView4.Location = New System.Drawing.Point(6, 6) : Me.DataGridView4.Size = New System.Drawing.Size(1040, 540)
        Me.DataGridView4.ColumnCount = 11
        Me.Button4.Location = New System.Drawing.Point(6, 560) : Me.Button4.Size = New System.Drawing.Size(200, 28)
        Me.Button4.Text = "Проверить номера"
        Me.Button3.Location = New System.Drawing.Point(212, 560) : Me.Button3.Size = New System.Drawing.Size(200, 28)
        Me.Button3.Text = "Записать Kan_kol.txt" : Me.Button3.Enabled = False
        Me.Button1.Location = New System.Drawing.Point(418, 560) : Me.Button1.Size = New System.Drawing.Size(200, 28)
        Me.Button1.Text = "Расчет колодцев"
        Me.Button13.Location = New System.Drawing.Point(624, 560) : Me.Button13.Size = New System.Drawing.Size(200, 28)
        Me.Button13.Text = "Расчет по диаметрам труб"
        '
        'TabPage2: the specification (DataGridView3) or the storm inlets (DataGridView6)
        '
        Me.TabPage2.Text = "Ведомость"
        Me.TabPage2.Controls.AddRange(New Control() {Me.DataGridView3, Me.DataGridView6, Me.Button2, Me.Button12, Me.Button6, Me.Button5, Me.GroupBox1})
        Me.DataGridView3.Location = New System.Drawing.Point(6, 6) : Me.DataGridView3.Size = New System.Drawing.Size(1040, 420)
        Me.DataGridView3.ColumnCount = 41
        Me.DataGridView6.Location = New System.Drawing.Point(6, 6) : Me.DataGridView6.Size = New System.Drawing.Size(1040, 420)
        Me.DataGridView6.Columns.AddRange(New DataGridViewColumn() {Me.Column68, Me.Column69, Me.Column81, Me.Column82, Me.Column83, Me.Column84, Me.Column85, Me.Column86, Me.Column87, Me.Column88, Me.Column89, Me.Column90, Me.Column91, Me.Column92, Me.Column93, Me.Column94, Me.Column95, Me.Column96, Me.Column97})
        Me.Button2.Location = New System.Drawing.Point(6, 436) : Me.Button2.Size = New System.Drawing.Size(200, 28)
        Me.Button2.Text = "Нарисовать таблицу"
        Me.Button12.Location = New System.Drawing.Point(6, 470) : Me.Button12.Size = New System.Drawing.Size(200, 28)
        Me.Button12.Text = "Перерисовать таблицу"
        Me.Button6.Location = New System.Drawing.Point(6, 504) : Me.Button6.Size = New System.Drawing.Size(200, 28)
        Me.Button6.Text = "Дождеприемники"
        Me.Button5.Location = New System.Drawing.Point(6, 538) : Me.Button5.Size = New System.Drawing.Size(200, 28)
        Me.Button5.Text = "Нарисовать дождеприемники" : Me.Button5.Enabled = False
        Me.GroupBox1.Location = New System.Drawing.Point(220, 432) : Me.GroupBox1.Size = New System.Drawing.Size(620, 170)
        Me.GroupBox1.Text = "Колодец"
        Me.GroupBox1.Controls.AddRange(New Control() {Me.Label1, Me.Label2, Me.Label3, Me.Label7, Me.Label4, Me.ComboBox1, Me.Label6, Me.ComboBox2, Me.Label5, Me.ComboBox3, Me.RadioButton1, Me.RadioButton2, Me.Button8})
        Me.Label1.Location = New System.Drawing.Point(10, 22) : Me.Label1.AutoSize = True : Me.Label1.Text = "Колодец"
        Me.Label2.Location = New System.Drawing.Point(120, 22) : Me.Label2.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 46) : Me.Label3.AutoSize = True : Me.Label3.Text = "Глубина, мм"
        Me.Label7.Location = New System.Drawing.Point(120, 46) : Me.Label7.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(10, 74) : Me.Label4.AutoSize = True : Me.Label4.Text = "Диаметр, мм"
        Me.ComboBox1.Location = New System.Drawing.Point(160, 70) : Me.ComboBox1.Size = New System.Drawing.Size(100, 21)
        Me.Label6.Location = New System.Drawing.Point(10, 102) : Me.Label6.AutoSize = True : Me.Label6.Text = "Рабочая часть, мм"
        Me.ComboBox2.Location = New System.Drawing.Point(160, 98) : Me.ComboBox2.Size = New System.Drawing.Size(100, 21)
        Me.Label5.Location = New System.Drawing.Point(10, 130) : Me.Label5.AutoSize = True : Me.Label5.Text = "Горловина, мм"
        Me.ComboBox3.Location = New System.Drawing.Point(160, 126) : Me.ComboBox3.Size = New System.Drawing.Size(100, 21)
        Me.RadioButton1.Location = New System.Drawing.Point(290, 70) : Me.RadioButton1.Size = New System.Drawing.Size(300, 22)
        Me.RadioButton1.Text = "Лоток в рабочей части"
        Me.RadioButton2.Location = New System.Drawing.Point(290, 98) : Me.RadioButton2.Size = New System.Drawing.Size(300, 22)
        Me.RadioButton2.Text = "Лоток в рабочей части и монолите"
        Me.Button8.Location = New System.Drawing.Point(290, 126) : Me.Button8.Size = New System.Drawing.Size(200, 28)
        Me.Button8.Text = "Пересчитать колодец"
        '
        'TabPage3: the norms (КанКол.txt)
        '
        Me.TabPage3.Text = "Нормативы"
        Me.TabPage3.Controls.AddRange(New Control() {Me.DataGridView1, Me.DataGridView2})
        Me.DataGridView1.Location = New System.Drawing.Point(6, 6) : Me.DataGridView1.Size = New System.Drawing.Size(1040, 400)
        Me.DataGridView1.Columns.AddRange(New DataGridViewColumn() {Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column5, Me.Column6, Me.Column7, Me.Column8, Me.Column9, Me.Column10, Me.Column11})
        Me.DataGridView2.Location = New System.Drawing.Point(6, 412) : Me.DataGridView2.Size = New System.Drawing.Size(1040, 190)
        Me.DataGridView2.Columns.AddRange(New DataGridViewColumn() {Me.Column12, Me.Column13, Me.Column14, Me.Column15, Me.Column16, Me.Column17, Me.Column18, Me.Column19, Me.Column20, Me.Column21, Me.Column22, Me.Column23, Me.Column24, Me.Column25, Me.Column26})
        '
        'The column headers: the wells (as in Kan_kol.txt), the specification and the storm inlets
        '
        Dim i As Integer = 0
        For Each head In {"Номер колодца", "Тип", "Дорога", "Глубина", "Диаметр входа", "Диаметр", "Диаметр выхода", "Колодец приёмный", "Отметка", "", ""}
            Me.DataGridView4.Columns(i).HeaderText = head : i += 1
        Next
        i = 0
        For Each head In {"Колодец", "Грунт", "Марка", "Глубина", "Диаметр", "Лоток", "", "Рабочая часть", "Горловина", "Бетон, м3", "Монолит, м3",
                          "Днище D1000", "Днище D1500", "Днище D2000", "Кольцо D1000 h600", "Кольцо D1000 h900", "Кольцо D1500 h600", "Кольцо D1500 h900",
                          "Кольцо D2000 h600", "Кольцо D2000 h900", "Плита D1000", "Плита D1000 дор.", "Плита D1500", "Плита D1500 дор.",
                          "Плита D1500 (Б)", "Плита D1500 дор. (Б)", "Плита D2000", "Плита D2000 дор.", "Плита D2000 (Б)", "Плита D2000 дор. (Б)", "",
                          "Кольцо горловины h300", "Кольца горловины 3xh300", "Опорное кольцо", "Доборное кольцо", "Люк", "Люк дор.",
                          "Гидроизоляция, м2", "Масса, кг", "", ""}
            Me.DataGridView3.Columns(i).HeaderText = head : i += 1
        Next
        i = 0
        For Each head In {"Колодец", "Тип", "Марка", "Диаметр", "Высота", "Отметка", "Отметка лотка", "Решетка",
                          "Изделие 1", "Изделие 2", "Изделие 3", "Изделие 4", "Изделие 5", "Изделие 6", "Изделие 7", "Изделие 8", "Изделие 9", "Изделие 10", "Бетон, м3"}
            Me.DataGridView6.Columns(i).HeaderText = head : i += 1
        Next
        '
        'Kan_kol
        '
        Me.ClientSize = New System.Drawing.Size(1084, 664)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "Kan_kol"
        Me.Text = "Спецификация канализационных колодцев"
        Me.ResumeLayout(False)
    End Sub
End Class
End Namespace
