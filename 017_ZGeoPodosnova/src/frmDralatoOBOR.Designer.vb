Partial Class frmDralatoOBOR
    Inherits System.Windows.Forms.Form

    Friend WithEvents GroupBox1 As GroupBox
    Friend WithEvents GroupBox13 As GroupBox
    Friend WithEvents Label96 As Label
    Friend WithEvents ComboBox12 As ComboBox
    Friend WithEvents Label97 As Label
    Friend WithEvents ComboBox11 As ComboBox
    Friend WithEvents Button31 As Button
    Friend WithEvents ComboBox10 As ComboBox
    Friend WithEvents DataGridView13 As DataGridView
    Friend WithEvents Column146 As DataGridViewTextBoxColumn
    Friend WithEvents Column147 As DataGridViewTextBoxColumn
    Friend WithEvents Column148 As DataGridViewTextBoxColumn
    Friend WithEvents Column149 As DataGridViewTextBoxColumn
    Friend WithEvents Column162 As DataGridViewTextBoxColumn
    Friend WithEvents Column150 As DataGridViewTextBoxColumn
    Friend WithEvents Column151 As DataGridViewTextBoxColumn
    Friend WithEvents Column152 As DataGridViewTextBoxColumn
    Friend WithEvents Column153 As DataGridViewTextBoxColumn
    Friend WithEvents Column159 As DataGridViewTextBoxColumn
    Friend WithEvents Column160 As DataGridViewTextBoxColumn
    Friend WithEvents Column154 As DataGridViewTextBoxColumn
    Friend WithEvents Column155 As DataGridViewTextBoxColumn
    Friend WithEvents Column156 As DataGridViewTextBoxColumn
    Friend WithEvents Column163 As DataGridViewTextBoxColumn
    Friend WithEvents Column157 As DataGridViewTextBoxColumn
    Friend WithEvents Column158 As DataGridViewTextBoxColumn
    Friend WithEvents Column161 As DataGridViewTextBoxColumn
    Friend WithEvents Column164 As DataGridViewTextBoxColumn
    Friend WithEvents Column165 As DataGridViewTextBoxColumn
    Friend WithEvents Column166 As DataGridViewTextBoxColumn
    Friend WithEvents Button34 As Button
    Friend WithEvents Button33 As Button
    Friend WithEvents TabControl1 As TabControl
    Friend WithEvents TabPage2 As TabPage
    Friend WithEvents TabPage3 As TabPage
    Friend WithEvents TabPage4 As TabPage
    Friend WithEvents TabPage5 As TabPage
    Friend WithEvents DataGridView12 As DataGridView
    Friend WithEvents Column137 As DataGridViewTextBoxColumn
    Friend WithEvents Column138 As DataGridViewTextBoxColumn
    Friend WithEvents Column139 As DataGridViewTextBoxColumn
    Friend WithEvents Column140 As DataGridViewTextBoxColumn
    Friend WithEvents Column141 As DataGridViewTextBoxColumn
    Friend WithEvents Column142 As DataGridViewTextBoxColumn
    Friend WithEvents Column143 As DataGridViewTextBoxColumn
    Friend WithEvents Column144 As DataGridViewTextBoxColumn
    Friend WithEvents Column145 As DataGridViewTextBoxColumn
    Friend WithEvents Label1 As Label
    Friend WithEvents TextBox3 As TextBox
    Friend WithEvents GroupBox2 As GroupBox
    Friend WithEvents GroupBox4 As GroupBox
    Friend WithEvents Label3 As Label
    Friend WithEvents ComboBox2 As ComboBox
    Friend WithEvents TextBox2 As TextBox
    Friend WithEvents Button3 As Button
    Friend WithEvents Button4 As Button
    Friend WithEvents GroupBox3 As GroupBox
    Friend WithEvents Label2 As Label
    Friend WithEvents ComboBox1 As ComboBox
    Friend WithEvents TextBox1 As TextBox
    Friend WithEvents Button2 As Button
    Friend WithEvents Button1 As Button
    Friend WithEvents Label4 As Label
    Friend WithEvents TextBox4 As TextBox
    Friend WithEvents DataGridView1 As DataGridView
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column5 As DataGridViewTextBoxColumn
    Friend WithEvents Column6 As DataGridViewTextBoxColumn
    Friend WithEvents Column7 As DataGridViewTextBoxColumn
    Friend WithEvents GroupBox8 As GroupBox
    Friend WithEvents TextBox9 As TextBox
    Friend WithEvents TextBox10 As TextBox
    Friend WithEvents TextBox7 As TextBox
    'The layout of the controls the form's code uses (the form's own layout is missing).
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.Button31 = New System.Windows.Forms.Button()
        Me.Button33 = New System.Windows.Forms.Button()
        Me.Button34 = New System.Windows.Forms.Button()
        Me.ComboBox10 = New System.Windows.Forms.ComboBox()
        Me.ComboBox11 = New System.Windows.Forms.ComboBox()
        Me.ComboBox12 = New System.Windows.Forms.ComboBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.GroupBox9 = New System.Windows.Forms.GroupBox()
        Me.DataGridView12 = New System.Windows.Forms.DataGridView()
        Me.DataGridView13 = New System.Windows.Forms.DataGridView()
        Me.Column137 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column138 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column139 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column140 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column141 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column142 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column143 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column144 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column145 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column146 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column147 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column148 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column149 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column162 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column150 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column151 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column152 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column153 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column159 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column160 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column154 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column155 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column156 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column163 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column157 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column158 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column161 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column164 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column165 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column166 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.GroupBox9.SuspendLayout()
        Me.SuspendLayout()
        Me.Button1.Location = New System.Drawing.Point(10, 40)
        Me.Button1.Size = New System.Drawing.Size(100, 23)
        Me.Button1.Name = "Button1"
        Me.Button1.Text = "Начало линии"
        Me.Button2.Location = New System.Drawing.Point(120, 40)
        Me.Button2.Size = New System.Drawing.Size(100, 23)
        Me.Button2.Name = "Button2"
        Me.Button2.Text = "Направление"
        Me.Button4.Location = New System.Drawing.Point(10, 90)
        Me.Button4.Size = New System.Drawing.Size(100, 23)
        Me.Button4.Name = "Button4"
        Me.Button4.Text = "Конец линии"
        Me.Button3.Location = New System.Drawing.Point(120, 90)
        Me.Button3.Size = New System.Drawing.Size(100, 23)
        Me.Button3.Name = "Button3"
        Me.Button3.Text = "Направление"
        Me.Button5.Location = New System.Drawing.Point(10, 8)
        Me.Button5.Size = New System.Drawing.Size(100, 23)
        Me.Button5.Name = "Button5"
        Me.Button5.Text = "Сверху"
        Me.Button6.Location = New System.Drawing.Point(90, 8)
        Me.Button6.Size = New System.Drawing.Size(100, 23)
        Me.Button6.Name = "Button6"
        Me.Button6.Text = "Спереди"
        Me.Button7.Location = New System.Drawing.Point(170, 8)
        Me.Button7.Size = New System.Drawing.Size(100, 23)
        Me.Button7.Name = "Button7"
        Me.Button7.Text = "Слева"
        Me.Button31.Location = New System.Drawing.Point(10, 140)
        Me.Button31.Size = New System.Drawing.Size(100, 23)
        Me.Button31.Name = "Button31"
        Me.Button31.Text = "Установка"
        Me.Button33.Location = New System.Drawing.Point(700, 8)
        Me.Button33.Size = New System.Drawing.Size(100, 23)
        Me.Button33.Name = "Button33"
        Me.Button33.Text = "Развернуть"
        Me.Button34.Location = New System.Drawing.Point(800, 8)
        Me.Button34.Size = New System.Drawing.Size(100, 23)
        Me.Button34.Name = "Button34"
        Me.Button34.Text = "Свернуть"
        Me.ComboBox10.Items.AddRange(New Object() {"Отвод", "Тройник", "Крест"})
        Me.ComboBox10.Location = New System.Drawing.Point(240, 140)
        Me.ComboBox10.Size = New System.Drawing.Size(120, 21)
        Me.ComboBox10.Name = "ComboBox10"
        Me.ComboBox11.Location = New System.Drawing.Point(370, 140)
        Me.ComboBox11.Size = New System.Drawing.Size(120, 21)
        Me.ComboBox11.Name = "ComboBox11"
        Me.ComboBox12.Location = New System.Drawing.Point(500, 140)
        Me.ComboBox12.Size = New System.Drawing.Size(120, 21)
        Me.ComboBox12.Name = "ComboBox12"
        Me.TextBox10.Location = New System.Drawing.Point(240, 40)
        Me.TextBox10.Size = New System.Drawing.Size(75, 20)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox11.Location = New System.Drawing.Point(320, 40)
        Me.TextBox11.Size = New System.Drawing.Size(75, 20)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox12.Location = New System.Drawing.Point(400, 40)
        Me.TextBox12.Size = New System.Drawing.Size(75, 20)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox16.Location = New System.Drawing.Point(480, 40)
        Me.TextBox16.Size = New System.Drawing.Size(75, 20)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox17.Location = New System.Drawing.Point(560, 40)
        Me.TextBox17.Size = New System.Drawing.Size(75, 20)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox18.Location = New System.Drawing.Point(640, 40)
        Me.TextBox18.Size = New System.Drawing.Size(75, 20)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox20.Location = New System.Drawing.Point(240, 90)
        Me.TextBox20.Size = New System.Drawing.Size(75, 20)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox21.Location = New System.Drawing.Point(320, 90)
        Me.TextBox21.Size = New System.Drawing.Size(75, 20)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox22.Location = New System.Drawing.Point(400, 90)
        Me.TextBox22.Size = New System.Drawing.Size(75, 20)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox23.Location = New System.Drawing.Point(480, 90)
        Me.TextBox23.Size = New System.Drawing.Size(75, 20)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox24.Location = New System.Drawing.Point(560, 90)
        Me.TextBox24.Size = New System.Drawing.Size(75, 20)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox25.Location = New System.Drawing.Point(640, 90)
        Me.TextBox25.Size = New System.Drawing.Size(75, 20)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox26.Location = New System.Drawing.Point(720, 40)
        Me.TextBox26.Size = New System.Drawing.Size(75, 20)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox1.Location = New System.Drawing.Point(720, 90)
        Me.TextBox1.Size = New System.Drawing.Size(75, 20)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Text = "0"
        Me.TextBox14.Location = New System.Drawing.Point(6, 16)
        Me.TextBox14.Size = New System.Drawing.Size(75, 20)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox15.Location = New System.Drawing.Point(86, 16)
        Me.TextBox15.Size = New System.Drawing.Size(75, 20)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox19.Location = New System.Drawing.Point(166, 16)
        Me.TextBox19.Size = New System.Drawing.Size(75, 20)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox14.Text = "0"
        Me.TextBox15.Text = "0"
        Me.TextBox19.Text = "0"
        Me.TextBox26.Text = "0"
        Me.GroupBox9.Controls.Add(Me.TextBox14)
        Me.GroupBox9.Controls.Add(Me.TextBox15)
        Me.GroupBox9.Controls.Add(Me.TextBox19)
        Me.GroupBox9.Location = New System.Drawing.Point(280, 2)
        Me.GroupBox9.Size = New System.Drawing.Size(250, 40)
        Me.GroupBox9.Name = "GroupBox9"
        Me.GroupBox9.Text = "Углы"
        Me.DataGridView12.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column137, Me.Column138, Me.Column139, Me.Column140, Me.Column141, Me.Column142, Me.Column143, Me.Column144, Me.Column145})
        Me.DataGridView12.Location = New System.Drawing.Point(10, 600)
        Me.DataGridView12.Size = New System.Drawing.Size(1130, 250)
        Me.DataGridView12.Name = "DataGridView12"
        Me.DataGridView13.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column146, Me.Column147, Me.Column148, Me.Column149, Me.Column162, Me.Column150, Me.Column151, Me.Column152, Me.Column153, Me.Column159, Me.Column160, Me.Column154, Me.Column155, Me.Column156, Me.Column163, Me.Column157, Me.Column158, Me.Column161, Me.Column164, Me.Column165, Me.Column166})
        Me.DataGridView13.Location = New System.Drawing.Point(10, 180)
        Me.DataGridView13.Size = New System.Drawing.Size(1130, 410)
        Me.DataGridView13.Name = "DataGridView13"
        Me.ClientSize = New System.Drawing.Size(1150, 860)
        Me.Controls.Add(Me.Button1)
        Me.Controls.Add(Me.Button2)
        Me.Controls.Add(Me.Button4)
        Me.Controls.Add(Me.Button3)
        Me.Controls.Add(Me.Button5)
        Me.Controls.Add(Me.Button6)
        Me.Controls.Add(Me.Button7)
        Me.Controls.Add(Me.Button31)
        Me.Controls.Add(Me.Button33)
        Me.Controls.Add(Me.Button34)
        Me.Controls.Add(Me.ComboBox10)
        Me.Controls.Add(Me.ComboBox11)
        Me.Controls.Add(Me.ComboBox12)
        Me.Controls.Add(Me.TextBox1)
        Me.Controls.Add(Me.TextBox10)
        Me.Controls.Add(Me.TextBox11)
        Me.Controls.Add(Me.TextBox12)
        Me.Controls.Add(Me.TextBox16)
        Me.Controls.Add(Me.TextBox17)
        Me.Controls.Add(Me.TextBox18)
        Me.Controls.Add(Me.TextBox20)
        Me.Controls.Add(Me.TextBox21)
        Me.Controls.Add(Me.TextBox22)
        Me.Controls.Add(Me.TextBox23)
        Me.Controls.Add(Me.TextBox24)
        Me.Controls.Add(Me.TextBox25)
        Me.Controls.Add(Me.TextBox26)
        Me.Controls.Add(Me.GroupBox9)
        Me.Controls.Add(Me.DataGridView12)
        Me.Controls.Add(Me.DataGridView13)
        Me.Name = "frmDralatoOBOR"
        Me.Text = "Установка оборудования"
        Me.GroupBox9.ResumeLayout(False)
        Me.ResumeLayout(False)
    End Sub
End Class
