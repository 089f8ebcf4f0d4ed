<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGeoPodocnova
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
        Me.components = New System.ComponentModel.Container
        Me.Label5 = New System.Windows.Forms.Label
        Me.TextBox10 = New System.Windows.Forms.TextBox
        Me.TextBox9 = New System.Windows.Forms.TextBox
        Me.TabControl1 = New System.Windows.Forms.TabControl
        Me.TabPage1 = New System.Windows.Forms.TabPage
        Me.GroupBox1 = New System.Windows.Forms.GroupBox
        Me.Button7 = New System.Windows.Forms.Button
        Me.LinkLabel1 = New System.Windows.Forms.LinkLabel
        Me.Label1 = New System.Windows.Forms.Label
        Me.Button6 = New System.Windows.Forms.Button
        Me.Button8 = New System.Windows.Forms.Button
        Me.TextBox2 = New System.Windows.Forms.TextBox
        Me.LinkLabel2 = New System.Windows.Forms.LinkLabel
        Me.TextBox1 = New System.Windows.Forms.TextBox
        Me.Button3 = New System.Windows.Forms.Button
        Me.Button2 = New System.Windows.Forms.Button
        Me.Button1 = New System.Windows.Forms.Button
        Me.TabPage2 = New System.Windows.Forms.TabPage
        Me.Button18 = New System.Windows.Forms.Button
        Me.LinkLabel4 = New System.Windows.Forms.LinkLabel
        Me.TextBox5 = New System.Windows.Forms.TextBox
        Me.Button17 = New System.Windows.Forms.Button
        Me.TextBox4 = New System.Windows.Forms.TextBox
        Me.Button16 = New System.Windows.Forms.Button
        Me.Button15 = New System.Windows.Forms.Button
        Me.Button14 = New System.Windows.Forms.Button
        Me.Button13 = New System.Windows.Forms.Button
        Me.Button12 = New System.Windows.Forms.Button
        Me.Button4 = New System.Windows.Forms.Button
        Me.Button5 = New System.Windows.Forms.Button
        Me.Button9 = New System.Windows.Forms.Button
        Me.LinkLabel3 = New System.Windows.Forms.LinkLabel
        Me.Label2 = New System.Windows.Forms.Label
        Me.Button10 = New System.Windows.Forms.Button
        Me.Button11 = New System.Windows.Forms.Button
        Me.TextBox3 = New System.Windows.Forms.TextBox
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.SuspendLayout()
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(2, 3)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 40
        Me.Label5.Text = "Диапазон отметок"
        '
        'TextBox10
        '
        Me.TextBox10.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TextBox10.Location = New System.Drawing.Point(209, 0)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(68, 20)
        Me.TextBox10.TabIndex = 39
        Me.TextBox10.Text = "200"
        Me.TextBox10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox9
        '
        Me.TextBox9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.TextBox9.Location = New System.Drawing.Point(128, 0)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(68, 20)
        Me.TextBox9.TabIndex = 38
        Me.TextBox9.Text = "0"
        Me.TextBox9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Location = New System.Drawing.Point(5, 26)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(344, 237)
        Me.TabControl1.TabIndex = 42
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.GroupBox1)
        Me.TabPage1.Controls.Add(Me.LinkLabel2)
        Me.TabPage1.Controls.Add(Me.TextBox1)
        Me.TabPage1.Controls.Add(Me.Button3)
        Me.TabPage1.Controls.Add(Me.Button2)
        Me.TabPage1.Controls.Add(Me.Button1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(315, 211)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Черная земля"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Button7)
        Me.GroupBox1.Controls.Add(Me.LinkLabel1)
        Me.GroupBox1.Controls.Add(Me.Label1)
        Me.GroupBox1.Controls.Add(Me.Button6)
        Me.GroupBox1.Controls.Add(Me.Button8)
        Me.GroupBox1.Controls.Add(Me.TextBox2)
        Me.GroupBox1.Location = New System.Drawing.Point(4, 29)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(304, 105)
        Me.GroupBox1.TabIndex = 45
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Ручной съем"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(7, 49)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(200, 24)
        Me.Button7.TabIndex = 4
        Me.Button7.Text = "Ручное задание  отметок земли"
        Me.ToolTip1.SetToolTip(Me.Button7, "Указать на чертеже графический образ отметки. Числовое значение отметки  показыва" & _
                "ется в соседнем окне. Запись в базу ИНЖКАД - по клавише ""Запомнить""")
        Me.Button7.UseVisualStyleBackColor = True
        '
        'LinkLabel1
        '
        Me.LinkLabel1.AutoSize = True
        Me.LinkLabel1.Location = New System.Drawing.Point(215, 49)
        Me.LinkLabel1.Name = "LinkLabel1"
        Me.LinkLabel1.Size = New System.Drawing.Size(86, 13)
        Me.LinkLabel1.TabIndex = 10
        Me.LinkLabel1.TabStop = True
        Me.LinkLabel1.Text = "Отметка земли"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(193, 65)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(40, 13)
        Me.Label1.TabIndex = 7
        Me.Label1.Text = "--------->"
        '
        'Button6
        '
        Me.Button6.Location = New System.Drawing.Point(7, 19)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(291, 24)
        Me.Button6.TabIndex = 3
        Me.Button6.Text = "Указать черную горизонталь (3D полилинию)"
        Me.ToolTip1.SetToolTip(Me.Button6, "Указать одну  черн. горизонталь, нанесенную на съемке полилинией.Программа опреде" & _
                "лит координаты и отметки точек излома всех полилиний указанного слоя")
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(6, 79)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(223, 24)
        Me.Button8.TabIndex = 5
        Me.Button8.Text = "Указать черн. горизонталь с отметкой в окне"
        Me.ToolTip1.SetToolTip(Me.Button8, "Действие производится для 2D полилиний, отметки которых не указаны на чертеже.Ука" & _
                "зать черную горизонталь с отметкой, заданной в соседнем текстовом окне.Запись в " & _
                "базу ИНЖКАД - по клавише ""Запомнить""")
        Me.Button8.UseVisualStyleBackColor = True
        '
        'TextBox2
        '
        Me.TextBox2.BackColor = System.Drawing.SystemColors.Window
        Me.TextBox2.Location = New System.Drawing.Point(235, 65)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(56, 20)
        Me.TextBox2.TabIndex = 6
        Me.TextBox2.Text = "0.0"
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'LinkLabel2
        '
        Me.LinkLabel2.AutoSize = True
        Me.LinkLabel2.Location = New System.Drawing.Point(13, 160)
        Me.LinkLabel2.Name = "LinkLabel2"
        Me.LinkLabel2.Size = New System.Drawing.Size(230, 13)
        Me.LinkLabel2.TabIndex = 10
        Me.LinkLabel2.TabStop = True
        Me.LinkLabel2.Text = "Max расст. (м) между узлами  триангуляции"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(247, 158)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(51, 20)
        Me.TextBox1.TabIndex = 9
        Me.TextBox1.Text = "50"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(10, 176)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(290, 29)
        Me.Button3.TabIndex = 2
        Me.Button3.Text = "Показать триангуляцию поверхности"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.AccessibleDescription = "Привет!"
        Me.Button2.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.Button2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button2.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Button2.Location = New System.Drawing.Point(8, 133)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(290, 26)
        Me.Button2.TabIndex = 1
        Me.Button2.Text = "Запомнить черные.отметки в среде ИНЖКАД !!!"
        Me.Button2.UseVisualStyleBackColor = False
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(10, 6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(290, 24)
        Me.Button1.TabIndex = 0
        Me.Button1.Text = "Автоматический съем точек поверхности"
        Me.ToolTip1.SetToolTip(Me.Button1, "Указать одну  красн. горизонталь, нанесенную на съемке полилинией.Программа опред" & _
                "елит координаты и отметки точек излома всех полилиний указанного слоя")
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Button18)
        Me.TabPage2.Controls.Add(Me.LinkLabel4)
        Me.TabPage2.Controls.Add(Me.TextBox5)
        Me.TabPage2.Controls.Add(Me.Button17)
        Me.TabPage2.Controls.Add(Me.TextBox4)
        Me.TabPage2.Controls.Add(Me.Button16)
        Me.TabPage2.Controls.Add(Me.Button15)
        Me.TabPage2.Controls.Add(Me.Button14)
        Me.TabPage2.Controls.Add(Me.Button13)
        Me.TabPage2.Controls.Add(Me.Button12)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(336, 211)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Красная земля"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Location = New System.Drawing.Point(8, 159)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(302, 29)
        Me.Button18.TabIndex = 45
        Me.Button18.Text = "Показать триангуляцию красной поверхности"
        Me.Button18.UseVisualStyleBackColor = True
        '
        'LinkLabel4
        '
        Me.LinkLabel4.AutoSize = True
        Me.LinkLabel4.Location = New System.Drawing.Point(20, 135)
        Me.LinkLabel4.Name = "LinkLabel4"
        Me.LinkLabel4.Size = New System.Drawing.Size(230, 13)
        Me.LinkLabel4.TabIndex = 46
        Me.LinkLabel4.TabStop = True
        Me.LinkLabel4.Text = "Max расст. (м) между узлами  триангуляции"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(279, 133)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(51, 20)
        Me.TextBox5.TabIndex = 45
        Me.TextBox5.Text = "50"
        Me.TextBox5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button17
        '
        Me.Button17.AccessibleDescription = "Привет!"
        Me.Button17.BackColor = System.Drawing.Color.PaleGoldenrod
        Me.Button17.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Button17.ForeColor = System.Drawing.SystemColors.Desktop
        Me.Button17.Location = New System.Drawing.Point(3, 101)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(307, 26)
        Me.Button17.TabIndex = 6
        Me.Button17.Text = "Запомнить красные отметки в среде ИНЖКАД !!!"
        Me.Button17.UseVisualStyleBackColor = False
        '
        'TextBox4
        '
        Me.TextBox4.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
                    Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.TextBox4.Location = New System.Drawing.Point(282, 44)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(53, 20)
        Me.TextBox4.TabIndex = 5
        Me.TextBox4.Text = "0.0"
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button16
        '
        Me.Button16.Location = New System.Drawing.Point(287, 66)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(43, 20)
        Me.Button16.TabIndex = 4
        Me.Button16.Text = "-0.1"
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Location = New System.Drawing.Point(287, 22)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(43, 20)
        Me.Button15.TabIndex = 3
        Me.Button15.Text = "+0.1"
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Location = New System.Drawing.Point(8, 66)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(273, 24)
        Me.Button14.TabIndex = 2
        Me.Button14.Text = "Задайте отрезками красн. гориз. с отметкой "
        Me.ToolTip1.SetToolTip(Me.Button14, "Действие производится для горизонталей, отметки которых не указаны на чертеже. З" & _
                "адать отрезками красную горизонталь с отметкой в соседнем текстовом окне.")
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(8, 36)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(273, 24)
        Me.Button13.TabIndex = 1
        Me.Button13.Text = "Укажите кр. гориз.(2D полилинию) с отметкой "
        Me.ToolTip1.SetToolTip(Me.Button13, "Действие производится для горизонталей, отметки которых не указаны на чертеже. З" & _
                "адать отрезками красную горизонталь с отметкой в соседнем текстовом окне.")
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(8, 6)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(273, 24)
        Me.Button12.TabIndex = 0
        Me.Button12.Text = "Указать красн. горизонталь (3Dполилинию)"
        Me.ToolTip1.SetToolTip(Me.Button12, "Указать одну  красн. горизонталь, нанесенную на съемке полилинией.Программа опред" & _
                "елит координаты и отметки точек излома всех полилиний указанного слоя")
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Location = New System.Drawing.Point(17, 265)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(287, 22)
        Me.Button4.TabIndex = 43
        Me.Button4.Tag = "кенгшщщдз"
        Me.Button4.Text = "Восстановить чертеж подосновы"
        Me.Button4.TextImageRelation = System.Windows.Forms.TextImageRelation.TextBeforeImage
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Location = New System.Drawing.Point(17, 293)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(287, 22)
        Me.Button5.TabIndex = 44
        Me.Button5.Text = "В Ы Х О Д"
        Me.Button5.UseVisualStyleBackColor = True
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(7, 49)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(200, 24)
        Me.Button9.TabIndex = 4
        Me.Button9.Text = "Ручное задание  отметок земли"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'LinkLabel3
        '
        Me.LinkLabel3.AutoSize = True
        Me.LinkLabel3.Location = New System.Drawing.Point(215, 49)
        Me.LinkLabel3.Name = "LinkLabel3"
        Me.LinkLabel3.Size = New System.Drawing.Size(86, 13)
        Me.LinkLabel3.TabIndex = 10
        Me.LinkLabel3.TabStop = True
        Me.LinkLabel3.Text = "Отметка земли"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(193, 65)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(40, 13)
        Me.Label2.TabIndex = 7
        Me.Label2.Text = "--------->"
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(7, 19)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(291, 24)
        Me.Button10.TabIndex = 3
        Me.Button10.Text = "Указать черную горизонталь (3D полилинию)"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(6, 79)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(223, 24)
        Me.Button11.TabIndex = 5
        Me.Button11.Text = "Указать черн. горизонталь с отметкой в окне"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(224, 65)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(67, 20)
        Me.TextBox3.TabIndex = 6
        Me.TextBox3.Text = "0.0"
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'frmGeoPodocnova
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(353, 323)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.TextBox9)
        Me.Name = "frmGeoPodocnova"
        Me.Text = "Создание цифровой модели красной и черной земли"
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage1.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage2.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TabControl1 As System.Windows.Forms.TabControl
    Friend WithEvents TabPage1 As System.Windows.Forms.TabPage
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents TextBox2 As System.Windows.Forms.TextBox
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents TextBox1 As System.Windows.Forms.TextBox
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents LinkLabel1 As System.Windows.Forms.LinkLabel
    Friend WithEvents LinkLabel2 As System.Windows.Forms.LinkLabel
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Public WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button14 As System.Windows.Forms.Button
    Friend WithEvents Button13 As System.Windows.Forms.Button
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel3 As System.Windows.Forms.LinkLabel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox4 As System.Windows.Forms.TextBox
    Friend WithEvents Button16 As System.Windows.Forms.Button
    Friend WithEvents Button15 As System.Windows.Forms.Button
    Public WithEvents Button17 As System.Windows.Forms.Button
    Friend WithEvents Button18 As System.Windows.Forms.Button
    Friend WithEvents LinkLabel4 As System.Windows.Forms.LinkLabel
    Friend WithEvents TextBox5 As System.Windows.Forms.TextBox
    Friend WithEvents ToolTip1 As System.Windows.Forms.ToolTip
End Class
