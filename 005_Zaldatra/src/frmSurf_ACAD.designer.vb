<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmSurf_ACAD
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
        Me.CommandButton28 = New System.Windows.Forms.Button()
        Me.CommandButton8 = New System.Windows.Forms.Button()
        Me.CommandButton9 = New System.Windows.Forms.Button()
        Me.CommandButton1 = New System.Windows.Forms.Button()
        Me.CommandButton2 = New System.Windows.Forms.Button()
        Me.CommandButton34 = New System.Windows.Forms.Button()
        Me.CommandButton7 = New System.Windows.Forms.Button()
        Me.CommandButton35 = New System.Windows.Forms.Button()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.ListBox1 = New System.Windows.Forms.ListBox()
        Me.ListBox2 = New System.Windows.Forms.ListBox()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.Frame15 = New System.Windows.Forms.GroupBox()
        Me.Frame5 = New System.Windows.Forms.GroupBox()
        Me.Frame4 = New System.Windows.Forms.GroupBox()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Frame15.SuspendLayout()
        Me.Frame5.SuspendLayout()
        Me.Frame4.SuspendLayout()
        Me.SuspendLayout()
        '
        'CommandButton28
        '
        Me.CommandButton28.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CommandButton28.Location = New System.Drawing.Point(12, 3)
        Me.CommandButton28.Name = "CommandButton28"
        Me.CommandButton28.Size = New System.Drawing.Size(143, 21)
        Me.CommandButton28.TabIndex = 15
        Me.CommandButton28.Text = "Удалить результаты съемки"
        Me.CommandButton28.UseVisualStyleBackColor = True
        '
        'CommandButton8
        '
        Me.CommandButton8.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CommandButton8.Location = New System.Drawing.Point(1, 29)
        Me.CommandButton8.Name = "CommandButton8"
        Me.CommandButton8.Size = New System.Drawing.Size(143, 21)
        Me.CommandButton8.TabIndex = 16
        Me.CommandButton8.Text = "Указать маркер на чертеже"
        Me.CommandButton8.UseVisualStyleBackColor = True
        '
        'CommandButton9
        '
        Me.CommandButton9.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CommandButton9.Location = New System.Drawing.Point(6, 29)
        Me.CommandButton9.Name = "CommandButton9"
        Me.CommandButton9.Size = New System.Drawing.Size(143, 21)
        Me.CommandButton9.TabIndex = 17
        Me.CommandButton9.Text = "Указать текст на чертеже"
        Me.CommandButton9.UseVisualStyleBackColor = True
        '
        'CommandButton1
        '
        Me.CommandButton1.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CommandButton1.Location = New System.Drawing.Point(1, 118)
        Me.CommandButton1.Name = "CommandButton1"
        Me.CommandButton1.Size = New System.Drawing.Size(143, 21)
        Me.CommandButton1.TabIndex = 18
        Me.CommandButton1.Text = "Удалить из списка"
        Me.CommandButton1.UseVisualStyleBackColor = True
        '
        'CommandButton2
        '
        Me.CommandButton2.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CommandButton2.Location = New System.Drawing.Point(6, 118)
        Me.CommandButton2.Name = "CommandButton2"
        Me.CommandButton2.Size = New System.Drawing.Size(143, 21)
        Me.CommandButton2.TabIndex = 19
        Me.CommandButton2.Text = "Удалить из списка"
        Me.CommandButton2.UseVisualStyleBackColor = True
        '
        'CommandButton34
        '
        Me.CommandButton34.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CommandButton34.Location = New System.Drawing.Point(393, 184)
        Me.CommandButton34.Name = "CommandButton34"
        Me.CommandButton34.Size = New System.Drawing.Size(143, 21)
        Me.CommandButton34.TabIndex = 20
        Me.CommandButton34.Text = "В Ы Х О Д"
        Me.CommandButton34.UseVisualStyleBackColor = True
        '
        'CommandButton7
        '
        Me.CommandButton7.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CommandButton7.Location = New System.Drawing.Point(11, 184)
        Me.CommandButton7.Name = "CommandButton7"
        Me.CommandButton7.Size = New System.Drawing.Size(143, 21)
        Me.CommandButton7.TabIndex = 21
        Me.CommandButton7.Text = "ВЫПОЛНИТЬ"
        Me.CommandButton7.UseVisualStyleBackColor = True
        '
        'CommandButton35
        '
        Me.CommandButton35.Font = New System.Drawing.Font("Microsoft Sans Serif", 6.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.CommandButton35.Location = New System.Drawing.Point(204, 184)
        Me.CommandButton35.Name = "CommandButton35"
        Me.CommandButton35.Size = New System.Drawing.Size(143, 21)
        Me.CommandButton35.TabIndex = 22
        Me.CommandButton35.Text = "ПРОДОЛЖИТЬ"
        Me.CommandButton35.UseVisualStyleBackColor = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label1.Location = New System.Drawing.Point(1, 11)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(146, 19)
        Me.Label1.TabIndex = 23
        Me.Label1.Text = "1. Маркеры, блоки"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label2.Location = New System.Drawing.Point(22, 11)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(87, 19)
        Me.Label2.TabIndex = 24
        Me.Label2.Text = "2. Надписи"
        '
        'ListBox1
        '
        Me.ListBox1.FormattingEnabled = True
        Me.ListBox1.Location = New System.Drawing.Point(6, 56)
        Me.ListBox1.Name = "ListBox1"
        Me.ListBox1.Size = New System.Drawing.Size(137, 56)
        Me.ListBox1.TabIndex = 25
        '
        'ListBox2
        '
        Me.ListBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!)
        Me.ListBox2.FormattingEnabled = True
        Me.ListBox2.Location = New System.Drawing.Point(9, 56)
        Me.ListBox2.Name = "ListBox2"
        Me.ListBox2.Size = New System.Drawing.Size(137, 56)
        Me.ListBox2.TabIndex = 26
        '
        'TextBox9
        '
        Me.TextBox9.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom), System.Windows.Forms.AnchorStyles)
        Me.TextBox9.Location = New System.Drawing.Point(324, 3)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(68, 20)
        Me.TextBox9.TabIndex = 27
        Me.TextBox9.Text = "0"
        Me.TextBox9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox10
        '
        Me.TextBox10.Anchor = System.Windows.Forms.AnchorStyles.Top
        Me.TextBox10.Location = New System.Drawing.Point(423, 3)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(68, 20)
        Me.TextBox10.TabIndex = 28
        Me.TextBox10.Text = "200"
        Me.TextBox10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(11, 10)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(202, 21)
        Me.ComboBox3.TabIndex = 29
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(145, 37)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(68, 20)
        Me.TextBox8.TabIndex = 30
        Me.TextBox8.Text = "1"
        Me.TextBox8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(145, 62)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(68, 20)
        Me.TextBox3.TabIndex = 31
        Me.TextBox3.Text = "5.0"
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CheckBox7
        '
        Me.CheckBox7.FlatStyle = System.Windows.Forms.FlatStyle.Flat
        Me.CheckBox7.Location = New System.Drawing.Point(11, 90)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(202, 52)
        Me.CheckBox7.TabIndex = 32
        Me.CheckBox7.Text = "Использовать Z-коорд. маркера как отметку поверхности "
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'Frame15
        '
        Me.Frame15.Controls.Add(Me.CommandButton9)
        Me.Frame15.Controls.Add(Me.CommandButton2)
        Me.Frame15.Controls.Add(Me.ListBox2)
        Me.Frame15.Controls.Add(Me.Label2)
        Me.Frame15.Font = New System.Drawing.Font("Times New Roman", 12.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Frame15.Location = New System.Drawing.Point(167, 30)
        Me.Frame15.Name = "Frame15"
        Me.Frame15.Size = New System.Drawing.Size(154, 148)
        Me.Frame15.TabIndex = 33
        Me.Frame15.TabStop = False
        '
        'Frame5
        '
        Me.Frame5.Controls.Add(Me.ListBox1)
        Me.Frame5.Controls.Add(Me.CommandButton8)
        Me.Frame5.Controls.Add(Me.CommandButton1)
        Me.Frame5.Controls.Add(Me.Label1)
        Me.Frame5.Location = New System.Drawing.Point(12, 30)
        Me.Frame5.Name = "Frame5"
        Me.Frame5.Size = New System.Drawing.Size(154, 148)
        Me.Frame5.TabIndex = 34
        Me.Frame5.TabStop = False
        '
        'Frame4
        '
        Me.Frame4.Controls.Add(Me.Label4)
        Me.Frame4.Controls.Add(Me.Label8)
        Me.Frame4.Controls.Add(Me.ComboBox3)
        Me.Frame4.Controls.Add(Me.TextBox8)
        Me.Frame4.Controls.Add(Me.TextBox3)
        Me.Frame4.Controls.Add(Me.CheckBox7)
        Me.Frame4.Location = New System.Drawing.Point(322, 30)
        Me.Frame4.Name = "Frame4"
        Me.Frame4.Size = New System.Drawing.Size(214, 148)
        Me.Frame4.TabIndex = 35
        Me.Frame4.TabStop = False
        '
        'Label4
        '
        Me.Label4.Location = New System.Drawing.Point(8, 60)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(131, 31)
        Me.Label4.TabIndex = 34
        Me.Label4.Text = "Max расстояние между меткой и надписью"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(7, 39)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(115, 13)
        Me.Label8.TabIndex = 33
        Me.Label8.Text = "Max размер маркера"
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(218, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(103, 13)
        Me.Label5.TabIndex = 36
        Me.Label5.Text = "Диапазон отметок"
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(407, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(19, 13)
        Me.Label6.TabIndex = 37
        Me.Label6.Text = "----"
        '
        'frmSurf_ACAD
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(542, 217)
        Me.Controls.Add(Me.Label6)
        Me.Controls.Add(Me.Label5)
        Me.Controls.Add(Me.Frame4)
        Me.Controls.Add(Me.Frame5)
        Me.Controls.Add(Me.Frame15)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.TextBox9)
        Me.Controls.Add(Me.CommandButton35)
        Me.Controls.Add(Me.CommandButton7)
        Me.Controls.Add(Me.CommandButton34)
        Me.Controls.Add(Me.CommandButton28)
        Me.Name = "frmSurf_ACAD"
        Me.Text = "Съем точек"
        Me.Frame15.ResumeLayout(False)
        Me.Frame15.PerformLayout()
        Me.Frame5.ResumeLayout(False)
        Me.Frame5.PerformLayout()
        Me.Frame4.ResumeLayout(False)
        Me.Frame4.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Friend WithEvents CommandButton28 As System.Windows.Forms.Button
    Friend WithEvents CommandButton8 As System.Windows.Forms.Button
    Friend WithEvents CommandButton9 As System.Windows.Forms.Button
    Friend WithEvents CommandButton1 As System.Windows.Forms.Button
    Friend WithEvents CommandButton2 As System.Windows.Forms.Button
    Friend WithEvents CommandButton34 As System.Windows.Forms.Button
    Friend WithEvents CommandButton7 As System.Windows.Forms.Button
    Friend WithEvents CommandButton35 As System.Windows.Forms.Button
    Friend WithEvents Label1 As System.Windows.Forms.Label
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents ListBox1 As System.Windows.Forms.ListBox
    Friend WithEvents ListBox2 As System.Windows.Forms.ListBox
    Friend WithEvents TextBox9 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox10 As System.Windows.Forms.TextBox
    Friend WithEvents ComboBox3 As System.Windows.Forms.ComboBox
    Friend WithEvents TextBox8 As System.Windows.Forms.TextBox
    Friend WithEvents TextBox3 As System.Windows.Forms.TextBox
    Friend WithEvents CheckBox7 As System.Windows.Forms.CheckBox
    Friend WithEvents Frame15 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame5 As System.Windows.Forms.GroupBox
    Friend WithEvents Frame4 As System.Windows.Forms.GroupBox
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Label6 As System.Windows.Forms.Label

End Class
