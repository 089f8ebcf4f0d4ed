Namespace Vyxod
<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmPodpr0
    Inherits System.Windows.Forms.Form

    'Примечание: следующая процедура является обязательной для конструктора форм Windows Forms
    'Для ее изменения используйте конструктор форм Windows Form.  
    'Не изменяйте ее в редакторе исходного кода.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmPodpr0))
        Me.Button10 = New System.Windows.Forms.Button()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.TabPage8 = New System.Windows.Forms.TabPage()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.TextBox28 = New System.Windows.Forms.TextBox()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.TextBox43 = New System.Windows.Forms.TextBox()
        Me.TextBox42 = New System.Windows.Forms.TextBox()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.Label44 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.Label42 = New System.Windows.Forms.Label()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.TextBox46 = New System.Windows.Forms.TextBox()
        Me.CheckBox3 = New System.Windows.Forms.CheckBox()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.CheckBox7 = New System.Windows.Forms.CheckBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.TextBox47 = New System.Windows.Forms.TextBox()
        Me.Label54 = New System.Windows.Forms.Label()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.Label56 = New System.Windows.Forms.Label()
        Me.Label57 = New System.Windows.Forms.Label()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.Label58 = New System.Windows.Forms.Label()
        Me.Label59 = New System.Windows.Forms.Label()
        Me.Label60 = New System.Windows.Forms.Label()
        Me.Label61 = New System.Windows.Forms.Label()
        Me.TextBox48 = New System.Windows.Forms.TextBox()
        Me.TextBox49 = New System.Windows.Forms.TextBox()
        Me.TextBox50 = New System.Windows.Forms.TextBox()
        Me.TextBox51 = New System.Windows.Forms.TextBox()
        Me.TextBox52 = New System.Windows.Forms.TextBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.CheckBox11 = New System.Windows.Forms.CheckBox()
        Me.CheckBox10 = New System.Windows.Forms.CheckBox()
        Me.CheckBox9 = New System.Windows.Forms.CheckBox()
        Me.CheckBox8 = New System.Windows.Forms.CheckBox()
        Me.Label53 = New System.Windows.Forms.Label()
        Me.TextBox45 = New System.Windows.Forms.TextBox()
        Me.TextBox44 = New System.Windows.Forms.TextBox()
        Me.TextBox38 = New System.Windows.Forms.TextBox()
        Me.TextBox39 = New System.Windows.Forms.TextBox()
        Me.TextBox40 = New System.Windows.Forms.TextBox()
        Me.TextBox41 = New System.Windows.Forms.TextBox()
        Me.TextBox34 = New System.Windows.Forms.TextBox()
        Me.TextBox35 = New System.Windows.Forms.TextBox()
        Me.TextBox36 = New System.Windows.Forms.TextBox()
        Me.TextBox37 = New System.Windows.Forms.TextBox()
        Me.TextBox33 = New System.Windows.Forms.TextBox()
        Me.TextBox32 = New System.Windows.Forms.TextBox()
        Me.TextBox31 = New System.Windows.Forms.TextBox()
        Me.TextBox30 = New System.Windows.Forms.TextBox()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.Panel18 = New System.Windows.Forms.Panel()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.Button9 = New System.Windows.Forms.Button()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.label1 = New System.Windows.Forms.Label()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Button22 = New System.Windows.Forms.Button()
        Me.Button15 = New System.Windows.Forms.Button()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Button6 = New System.Windows.Forms.Button()
        Me.Button5 = New System.Windows.Forms.Button()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.Button21 = New System.Windows.Forms.Button()
        Me.Button19 = New System.Windows.Forms.Button()
        Me.Button17 = New System.Windows.Forms.Button()
        Me.Button16 = New System.Windows.Forms.Button()
        Me.Button14 = New System.Windows.Forms.Button()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Buttongn2 = New System.Windows.Forms.Button()
        Me.Buttongn1 = New System.Windows.Forms.Button()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Buttongp3 = New System.Windows.Forms.Button()
        Me.Buttongp2 = New System.Windows.Forms.Button()
        Me.Buttongp1 = New System.Windows.Forms.Button()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Button18 = New System.Windows.Forms.Button()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Buttonk5 = New System.Windows.Forms.Button()
        Me.Buttonk4 = New System.Windows.Forms.Button()
        Me.Buttonk3 = New System.Windows.Forms.Button()
        Me.Buttonk2 = New System.Windows.Forms.Button()
        Me.Buttonk1 = New System.Windows.Forms.Button()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Button20 = New System.Windows.Forms.Button()
        Me.Buttonv5 = New System.Windows.Forms.Button()
        Me.Buttonv4 = New System.Windows.Forms.Button()
        Me.Buttonv3 = New System.Windows.Forms.Button()
        Me.Buttonv2 = New System.Windows.Forms.Button()
        Me.Buttonv1 = New System.Windows.Forms.Button()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage9 = New System.Windows.Forms.TabPage()
        Me.Button23 = New System.Windows.Forms.Button()
        Me.Button24 = New System.Windows.Forms.Button()
        Me.TabPage8.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.TabPage7.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage4.SuspendLayout()
        Me.TabPage3.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabControl1.SuspendLayout()
        Me.TabPage9.SuspendLayout()
        Me.SuspendLayout()
        '
        'Button10
        '
        Me.Button10.Location = New System.Drawing.Point(398, 554)
        Me.Button10.Name = "Button10"
        Me.Button10.Size = New System.Drawing.Size(160, 25)
        Me.Button10.TabIndex = 1
        Me.Button10.Text = "Записать вариант"
        Me.Button10.UseVisualStyleBackColor = True
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(675, 554)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(160, 25)
        Me.Button11.TabIndex = 2
        Me.Button11.Text = "Выход"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'TabPage8
        '
        Me.TabPage8.Controls.Add(Me.Panel10)
        Me.TabPage8.Controls.Add(Me.Panel15)
        Me.TabPage8.Controls.Add(Me.Panel14)
        Me.TabPage8.Controls.Add(Me.Panel12)
        Me.TabPage8.Controls.Add(Me.Panel11)
        Me.TabPage8.Location = New System.Drawing.Point(4, 22)
        Me.TabPage8.Name = "TabPage8"
        Me.TabPage8.Size = New System.Drawing.Size(1117, 510)
        Me.TabPage8.TabIndex = 7
        Me.TabPage8.Text = "Разрядность"
        Me.TabPage8.UseVisualStyleBackColor = True
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.Label45)
        Me.Panel10.Controls.Add(Me.Label41)
        Me.Panel10.Controls.Add(Me.Label40)
        Me.Panel10.Controls.Add(Me.Label39)
        Me.Panel10.Controls.Add(Me.Label38)
        Me.Panel10.Controls.Add(Me.Label35)
        Me.Panel10.Controls.Add(Me.Label36)
        Me.Panel10.Controls.Add(Me.Label37)
        Me.Panel10.Controls.Add(Me.TextBox22)
        Me.Panel10.Controls.Add(Me.TextBox23)
        Me.Panel10.Controls.Add(Me.TextBox24)
        Me.Panel10.Controls.Add(Me.TextBox25)
        Me.Panel10.Controls.Add(Me.TextBox26)
        Me.Panel10.Controls.Add(Me.TextBox27)
        Me.Panel10.Controls.Add(Me.TextBox28)
        Me.Panel10.Location = New System.Drawing.Point(6, 27)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(220, 263)
        Me.Panel10.TabIndex = 6
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(145, 143)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(11, 13)
        Me.Label45.TabIndex = 36
        Me.Label45.Text = "*"
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label41.Location = New System.Drawing.Point(40, 11)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(48, 18)
        Me.Label41.TabIndex = 35
        Me.Label41.Text = "Вода"
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(13, 191)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(67, 13)
        Me.Label40.TabIndex = 34
        Me.Label40.Text = "Расстояние"
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(12, 166)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(40, 13)
        Me.Label39.TabIndex = 33
        Me.Label39.Text = "Длина"
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(13, 140)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(39, 13)
        Me.Label38.TabIndex = 32
        Me.Label38.Text = "Уклон"
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(12, 88)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(100, 13)
        Me.Label35.TabIndex = 31
        Me.Label35.Text = "Отметка натурная"
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(11, 65)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(107, 13)
        Me.Label36.TabIndex = 30
        Me.Label36.Text = "Отметка проектная"
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(12, 41)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(111, 13)
        Me.Label37.TabIndex = 29
        Me.Label37.Text = "Отметка низа трубы"
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(132, 41)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(43, 20)
        Me.TextBox22.TabIndex = 21
        Me.TextBox22.Text = "2"
        Me.TextBox22.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox23
        '
        Me.TextBox23.Location = New System.Drawing.Point(157, 140)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(43, 20)
        Me.TextBox23.TabIndex = 28
        Me.TextBox23.Text = "1000"
        Me.TextBox23.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox24
        '
        Me.TextBox24.Location = New System.Drawing.Point(132, 166)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(43, 20)
        Me.TextBox24.TabIndex = 26
        Me.TextBox24.Text = "2"
        Me.TextBox24.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox25
        '
        Me.TextBox25.Location = New System.Drawing.Point(132, 88)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(43, 20)
        Me.TextBox25.TabIndex = 24
        Me.TextBox25.Text = "2"
        Me.TextBox25.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox26
        '
        Me.TextBox26.Location = New System.Drawing.Point(132, 65)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(43, 20)
        Me.TextBox26.TabIndex = 23
        Me.TextBox26.Text = "2"
        Me.TextBox26.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox27
        '
        Me.TextBox27.Location = New System.Drawing.Point(132, 192)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(43, 20)
        Me.TextBox27.TabIndex = 27
        Me.TextBox27.Text = "2"
        Me.TextBox27.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox28
        '
        Me.TextBox28.Location = New System.Drawing.Point(96, 140)
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(43, 20)
        Me.TextBox28.TabIndex = 25
        Me.TextBox28.Text = "2"
        Me.TextBox28.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel15
        '
        Me.Panel15.Controls.Add(Me.TextBox43)
        Me.Panel15.Controls.Add(Me.TextBox42)
        Me.Panel15.Controls.Add(Me.Label48)
        Me.Panel15.Controls.Add(Me.Label44)
        Me.Panel15.Controls.Add(Me.Label29)
        Me.Panel15.Controls.Add(Me.Label16)
        Me.Panel15.Controls.Add(Me.Label23)
        Me.Panel15.Controls.Add(Me.Label24)
        Me.Panel15.Controls.Add(Me.Label25)
        Me.Panel15.Controls.Add(Me.Label26)
        Me.Panel15.Controls.Add(Me.Label27)
        Me.Panel15.Controls.Add(Me.Label28)
        Me.Panel15.Controls.Add(Me.TextBox14)
        Me.Panel15.Controls.Add(Me.TextBox15)
        Me.Panel15.Controls.Add(Me.TextBox16)
        Me.Panel15.Controls.Add(Me.TextBox17)
        Me.Panel15.Controls.Add(Me.TextBox18)
        Me.Panel15.Controls.Add(Me.TextBox19)
        Me.Panel15.Controls.Add(Me.TextBox20)
        Me.Panel15.Location = New System.Drawing.Point(627, 27)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(190, 263)
        Me.Panel15.TabIndex = 5
        '
        'TextBox43
        '
        Me.TextBox43.Location = New System.Drawing.Point(136, 151)
        Me.TextBox43.Name = "TextBox43"
        Me.TextBox43.Size = New System.Drawing.Size(43, 20)
        Me.TextBox43.TabIndex = 41
        Me.TextBox43.Text = "2"
        Me.TextBox43.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox42
        '
        Me.TextBox42.Location = New System.Drawing.Point(136, 126)
        Me.TextBox42.Name = "TextBox42"
        Me.TextBox42.Size = New System.Drawing.Size(43, 20)
        Me.TextBox42.TabIndex = 40
        Me.TextBox42.Text = "2"
        Me.TextBox42.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(133, 182)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(11, 13)
        Me.Label48.TabIndex = 39
        Me.Label48.Text = "*"
        '
        'Label44
        '
        Me.Label44.AutoSize = True
        Me.Label44.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label44.Location = New System.Drawing.Point(35, 11)
        Me.Label44.Name = "Label44"
        Me.Label44.Size = New System.Drawing.Size(41, 18)
        Me.Label44.TabIndex = 38
        Me.Label44.Text = "Газ "
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(3, 154)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(94, 13)
        Me.Label29.TabIndex = 31
        Me.Label29.Text = "Глубина траншеи"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(13, 233)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(67, 13)
        Me.Label16.TabIndex = 28
        Me.Label16.Text = "Расстояние"
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(3, 130)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(111, 13)
        Me.Label23.TabIndex = 23
        Me.Label23.Text = "Отметка низа трубы"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(13, 211)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(40, 13)
        Me.Label24.TabIndex = 27
        Me.Label24.Text = "Длина"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(13, 186)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(39, 13)
        Me.Label25.TabIndex = 26
        Me.Label25.Text = "Уклон"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(3, 98)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(116, 13)
        Me.Label26.TabIndex = 30
        Me.Label26.Text = "Отметка верха трубы"
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(3, 69)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(100, 13)
        Me.Label27.TabIndex = 25
        Me.Label27.Text = "Отметка натурная"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(3, 41)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(107, 13)
        Me.Label28.TabIndex = 24
        Me.Label28.Text = "Отметка проектная"
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(147, 177)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(43, 20)
        Me.TextBox14.TabIndex = 13
        Me.TextBox14.Text = "1000"
        Me.TextBox14.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(113, 231)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(43, 20)
        Me.TextBox15.TabIndex = 12
        Me.TextBox15.Text = "2"
        Me.TextBox15.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(113, 205)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(43, 20)
        Me.TextBox16.TabIndex = 11
        Me.TextBox16.Text = "2"
        Me.TextBox16.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(84, 179)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(43, 20)
        Me.TextBox17.TabIndex = 10
        Me.TextBox17.Text = "2"
        Me.TextBox17.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(136, 94)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(43, 20)
        Me.TextBox18.TabIndex = 9
        Me.TextBox18.Text = "2"
        Me.TextBox18.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(136, 62)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(43, 20)
        Me.TextBox19.TabIndex = 8
        Me.TextBox19.Text = "2"
        Me.TextBox19.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(136, 38)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(43, 20)
        Me.TextBox20.TabIndex = 7
        Me.TextBox20.Text = "2"
        Me.TextBox20.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel14
        '
        Me.Panel14.Controls.Add(Me.Label47)
        Me.Panel14.Controls.Add(Me.Label43)
        Me.Panel14.Controls.Add(Me.TextBox29)
        Me.Panel14.Controls.Add(Me.Label17)
        Me.Panel14.Controls.Add(Me.Label15)
        Me.Panel14.Controls.Add(Me.Label18)
        Me.Panel14.Controls.Add(Me.TextBox7)
        Me.Panel14.Controls.Add(Me.TextBox8)
        Me.Panel14.Controls.Add(Me.Label19)
        Me.Panel14.Controls.Add(Me.Label21)
        Me.Panel14.Controls.Add(Me.Label20)
        Me.Panel14.Controls.Add(Me.TextBox9)
        Me.Panel14.Controls.Add(Me.TextBox10)
        Me.Panel14.Controls.Add(Me.Label22)
        Me.Panel14.Controls.Add(Me.TextBox11)
        Me.Panel14.Controls.Add(Me.TextBox12)
        Me.Panel14.Controls.Add(Me.TextBox13)
        Me.Panel14.Location = New System.Drawing.Point(407, 27)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(216, 263)
        Me.Panel14.TabIndex = 4
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(159, 184)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(11, 13)
        Me.Label47.TabIndex = 38
        Me.Label47.Text = "*"
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label43.Location = New System.Drawing.Point(24, 11)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(56, 18)
        Me.Label43.TabIndex = 37
        Me.Label43.Text = "Тепло"
        '
        'TextBox29
        '
        Me.TextBox29.Location = New System.Drawing.Point(136, 133)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(43, 20)
        Me.TextBox29.TabIndex = 23
        Me.TextBox29.Text = "2"
        Me.TextBox29.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(13, 236)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(67, 13)
        Me.Label17.TabIndex = 20
        Me.Label17.Text = "Расстояние"
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(3, 133)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(117, 13)
        Me.Label15.TabIndex = 7
        Me.Label15.Text = "Отметка низа канала"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(13, 214)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(40, 13)
        Me.Label18.TabIndex = 19
        Me.Label18.Text = "Длина"
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(171, 181)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(43, 20)
        Me.TextBox7.TabIndex = 13
        Me.TextBox7.Text = "1000"
        Me.TextBox7.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(136, 233)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(43, 20)
        Me.TextBox8.TabIndex = 12
        Me.TextBox8.Text = "2"
        Me.TextBox8.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(13, 189)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(39, 13)
        Me.Label19.TabIndex = 18
        Me.Label19.Text = "Уклон"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(3, 101)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(122, 13)
        Me.Label21.TabIndex = 22
        Me.Label21.Text = "Отметка верха канала"
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(3, 72)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(100, 13)
        Me.Label20.TabIndex = 17
        Me.Label20.Text = "Отметка натурная"
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(136, 207)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(43, 20)
        Me.TextBox9.TabIndex = 11
        Me.TextBox9.Text = "2"
        Me.TextBox9.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(110, 182)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(43, 20)
        Me.TextBox10.TabIndex = 10
        Me.TextBox10.Text = "2"
        Me.TextBox10.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(3, 44)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(107, 13)
        Me.Label22.TabIndex = 16
        Me.Label22.Text = "Отметка проектная"
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(136, 94)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(43, 20)
        Me.TextBox11.TabIndex = 9
        Me.TextBox11.Text = "2"
        Me.TextBox11.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(136, 62)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(43, 20)
        Me.TextBox12.TabIndex = 8
        Me.TextBox12.Text = "2"
        Me.TextBox12.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(136, 36)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(43, 20)
        Me.TextBox13.TabIndex = 7
        Me.TextBox13.Text = "2"
        Me.TextBox13.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.Label46)
        Me.Panel12.Controls.Add(Me.Label42)
        Me.Panel12.Controls.Add(Me.TextBox6)
        Me.Panel12.Controls.Add(Me.Label14)
        Me.Panel12.Controls.Add(Me.TextBox5)
        Me.Panel12.Controls.Add(Me.Label13)
        Me.Panel12.Controls.Add(Me.TextBox4)
        Me.Panel12.Controls.Add(Me.Label12)
        Me.Panel12.Controls.Add(Me.TextBox3)
        Me.Panel12.Controls.Add(Me.Label11)
        Me.Panel12.Controls.Add(Me.TextBox2)
        Me.Panel12.Controls.Add(Me.Label10)
        Me.Panel12.Controls.Add(Me.TextBox1)
        Me.Panel12.Controls.Add(Me.Label9)
        Me.Panel12.Controls.Add(Me.TextBox21)
        Me.Panel12.Location = New System.Drawing.Point(226, 27)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(212, 263)
        Me.Panel12.TabIndex = 2
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(115, 189)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(11, 13)
        Me.Label46.TabIndex = 37
        Me.Label46.Text = "*"
        '
        'Label42
        '
        Me.Label42.AutoSize = True
        Me.Label42.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label42.Location = New System.Drawing.Point(17, 11)
        Me.Label42.Name = "Label42"
        Me.Label42.Size = New System.Drawing.Size(110, 18)
        Me.Label42.TabIndex = 36
        Me.Label42.Text = "Канализация"
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(132, 184)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(43, 20)
        Me.TextBox6.TabIndex = 6
        Me.TextBox6.Text = "1000"
        Me.TextBox6.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(5, 236)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(67, 13)
        Me.Label14.TabIndex = 5
        Me.Label14.Text = "Расстояние"
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(132, 236)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(43, 20)
        Me.TextBox5.TabIndex = 5
        Me.TextBox5.Text = "2"
        Me.TextBox5.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(5, 210)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(40, 13)
        Me.Label13.TabIndex = 4
        Me.Label13.Text = "Длина"
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(132, 210)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(43, 20)
        Me.TextBox4.TabIndex = 4
        Me.TextBox4.Text = "2"
        Me.TextBox4.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Location = New System.Drawing.Point(6, 184)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(39, 13)
        Me.Label12.TabIndex = 3
        Me.Label12.Text = "Уклон"
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(69, 184)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(43, 20)
        Me.TextBox3.TabIndex = 3
        Me.TextBox3.Text = "2"
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(6, 88)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(100, 13)
        Me.Label11.TabIndex = 2
        Me.Label11.Text = "Отметка натурная"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(132, 88)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(43, 20)
        Me.TextBox2.TabIndex = 2
        Me.TextBox2.Text = "2"
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(5, 65)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(107, 13)
        Me.Label10.TabIndex = 1
        Me.Label10.Text = "Отметка проектная"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(132, 65)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(43, 20)
        Me.TextBox1.TabIndex = 1
        Me.TextBox1.Text = "2"
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Location = New System.Drawing.Point(6, 41)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(111, 13)
        Me.Label9.TabIndex = 0
        Me.Label9.Text = "Отметка низа трубы"
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(132, 41)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(43, 20)
        Me.TextBox21.TabIndex = 0
        Me.TextBox21.Text = "2"
        Me.TextBox21.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.TextBox46)
        Me.Panel11.Controls.Add(Me.CheckBox3)
        Me.Panel11.Controls.Add(Me.GroupBox1)
        Me.Panel11.Controls.Add(Me.TextBox47)
        Me.Panel11.Controls.Add(Me.Label54)
        Me.Panel11.Controls.Add(Me.CheckBox2)
        Me.Panel11.Controls.Add(Me.Label56)
        Me.Panel11.Controls.Add(Me.Label57)
        Me.Panel11.Controls.Add(Me.CheckBox1)
        Me.Panel11.Controls.Add(Me.Label58)
        Me.Panel11.Controls.Add(Me.Label59)
        Me.Panel11.Controls.Add(Me.Label60)
        Me.Panel11.Controls.Add(Me.Label61)
        Me.Panel11.Controls.Add(Me.TextBox48)
        Me.Panel11.Controls.Add(Me.TextBox49)
        Me.Panel11.Controls.Add(Me.TextBox50)
        Me.Panel11.Controls.Add(Me.TextBox51)
        Me.Panel11.Controls.Add(Me.TextBox52)
        Me.Panel11.Location = New System.Drawing.Point(37, 307)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(574, 146)
        Me.Panel11.TabIndex = 11
        Me.Panel11.Visible = False
        '
        'TextBox46
        '
        Me.TextBox46.Location = New System.Drawing.Point(136, 151)
        Me.TextBox46.Name = "TextBox46"
        Me.TextBox46.Size = New System.Drawing.Size(43, 20)
        Me.TextBox46.TabIndex = 41
        Me.TextBox46.Text = "2"
        Me.TextBox46.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'CheckBox3
        '
        Me.CheckBox3.AutoSize = True
        Me.CheckBox3.Checked = True
        Me.CheckBox3.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox3.Location = New System.Drawing.Point(22, 75)
        Me.CheckBox3.Name = "CheckBox3"
        Me.CheckBox3.Size = New System.Drawing.Size(146, 17)
        Me.CheckBox3.TabIndex = 9
        Me.CheckBox3.Text = "Подписывать привязки"
        Me.CheckBox3.UseVisualStyleBackColor = True
        '
        'GroupBox1
        '
        Me.GroupBox1.BackColor = System.Drawing.Color.Transparent
        Me.GroupBox1.Controls.Add(Me.CheckBox7)
        Me.GroupBox1.Controls.Add(Me.CheckBox6)
        Me.GroupBox1.Controls.Add(Me.CheckBox5)
        Me.GroupBox1.Controls.Add(Me.CheckBox4)
        Me.GroupBox1.ForeColor = System.Drawing.SystemColors.Desktop
        Me.GroupBox1.Location = New System.Drawing.Point(364, 10)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(170, 68)
        Me.GroupBox1.TabIndex = 10
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Масштаб подосновы"
        '
        'CheckBox7
        '
        Me.CheckBox7.AutoSize = True
        Me.CheckBox7.Location = New System.Drawing.Point(93, 42)
        Me.CheckBox7.Name = "CheckBox7"
        Me.CheckBox7.Size = New System.Drawing.Size(62, 17)
        Me.CheckBox7.TabIndex = 12
        Me.CheckBox7.Text = "1: 5000"
        Me.CheckBox7.UseVisualStyleBackColor = True
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(92, 19)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(62, 17)
        Me.CheckBox6.TabIndex = 11
        Me.CheckBox6.Text = "1: 2000"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(6, 42)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(62, 17)
        Me.CheckBox5.TabIndex = 10
        Me.CheckBox5.Text = "1: 1000"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(6, 19)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(56, 17)
        Me.CheckBox4.TabIndex = 9
        Me.CheckBox4.Text = "1: 500"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'TextBox47
        '
        Me.TextBox47.Location = New System.Drawing.Point(136, 126)
        Me.TextBox47.Name = "TextBox47"
        Me.TextBox47.Size = New System.Drawing.Size(43, 20)
        Me.TextBox47.TabIndex = 40
        Me.TextBox47.Text = "2"
        Me.TextBox47.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label54
        '
        Me.Label54.AutoSize = True
        Me.Label54.Location = New System.Drawing.Point(133, 182)
        Me.Label54.Name = "Label54"
        Me.Label54.Size = New System.Drawing.Size(11, 13)
        Me.Label54.TabIndex = 39
        Me.Label54.Text = "*"
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Checked = True
        Me.CheckBox2.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox2.Location = New System.Drawing.Point(22, 43)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(134, 17)
        Me.CheckBox2.TabIndex = 8
        Me.CheckBox2.Text = "Отметки на полочках"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'Label56
        '
        Me.Label56.AutoSize = True
        Me.Label56.Location = New System.Drawing.Point(3, 154)
        Me.Label56.Name = "Label56"
        Me.Label56.Size = New System.Drawing.Size(94, 13)
        Me.Label56.TabIndex = 31
        Me.Label56.Text = "Глубина траншеи"
        '
        'Label57
        '
        Me.Label57.AutoSize = True
        Me.Label57.Location = New System.Drawing.Point(13, 233)
        Me.Label57.Name = "Label57"
        Me.Label57.Size = New System.Drawing.Size(67, 13)
        Me.Label57.TabIndex = 28
        Me.Label57.Text = "Расстояние"
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Checked = True
        Me.CheckBox1.CheckState = System.Windows.Forms.CheckState.Checked
        Me.CheckBox1.Location = New System.Drawing.Point(22, 9)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(196, 17)
        Me.CheckBox1.TabIndex = 7
        Me.CheckBox1.Text = "Подписывать глубину заложения"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'Label58
        '
        Me.Label58.AutoSize = True
        Me.Label58.Location = New System.Drawing.Point(3, 130)
        Me.Label58.Name = "Label58"
        Me.Label58.Size = New System.Drawing.Size(111, 13)
        Me.Label58.TabIndex = 23
        Me.Label58.Text = "Отметка низа трубы"
        '
        'Label59
        '
        Me.Label59.AutoSize = True
        Me.Label59.Location = New System.Drawing.Point(13, 211)
        Me.Label59.Name = "Label59"
        Me.Label59.Size = New System.Drawing.Size(40, 13)
        Me.Label59.TabIndex = 27
        Me.Label59.Text = "Длина"
        '
        'Label60
        '
        Me.Label60.AutoSize = True
        Me.Label60.Location = New System.Drawing.Point(13, 186)
        Me.Label60.Name = "Label60"
        Me.Label60.Size = New System.Drawing.Size(39, 13)
        Me.Label60.TabIndex = 26
        Me.Label60.Text = "Уклон"
        '
        'Label61
        '
        Me.Label61.AutoSize = True
        Me.Label61.Location = New System.Drawing.Point(3, 98)
        Me.Label61.Name = "Label61"
        Me.Label61.Size = New System.Drawing.Size(116, 13)
        Me.Label61.TabIndex = 30
        Me.Label61.Text = "Отметка верха трубы"
        '
        'TextBox48
        '
        Me.TextBox48.Location = New System.Drawing.Point(147, 177)
        Me.TextBox48.Name = "TextBox48"
        Me.TextBox48.Size = New System.Drawing.Size(43, 20)
        Me.TextBox48.TabIndex = 13
        Me.TextBox48.Text = "1000"
        Me.TextBox48.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox49
        '
        Me.TextBox49.Location = New System.Drawing.Point(113, 231)
        Me.TextBox49.Name = "TextBox49"
        Me.TextBox49.Size = New System.Drawing.Size(43, 20)
        Me.TextBox49.TabIndex = 12
        Me.TextBox49.Text = "2"
        Me.TextBox49.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox50
        '
        Me.TextBox50.Location = New System.Drawing.Point(113, 205)
        Me.TextBox50.Name = "TextBox50"
        Me.TextBox50.Size = New System.Drawing.Size(43, 20)
        Me.TextBox50.TabIndex = 11
        Me.TextBox50.Text = "2"
        Me.TextBox50.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox51
        '
        Me.TextBox51.Location = New System.Drawing.Point(84, 179)
        Me.TextBox51.Name = "TextBox51"
        Me.TextBox51.Size = New System.Drawing.Size(43, 20)
        Me.TextBox51.TabIndex = 10
        Me.TextBox51.Text = "2"
        Me.TextBox51.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox52
        '
        Me.TextBox52.Location = New System.Drawing.Point(136, 94)
        Me.TextBox52.Name = "TextBox52"
        Me.TextBox52.Size = New System.Drawing.Size(43, 20)
        Me.TextBox52.TabIndex = 9
        Me.TextBox52.Text = "2"
        Me.TextBox52.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TabPage7
        '
        Me.TabPage7.Controls.Add(Me.CheckBox11)
        Me.TabPage7.Controls.Add(Me.CheckBox10)
        Me.TabPage7.Controls.Add(Me.CheckBox9)
        Me.TabPage7.Controls.Add(Me.CheckBox8)
        Me.TabPage7.Controls.Add(Me.Label53)
        Me.TabPage7.Controls.Add(Me.TextBox45)
        Me.TabPage7.Controls.Add(Me.TextBox44)
        Me.TabPage7.Controls.Add(Me.TextBox38)
        Me.TabPage7.Controls.Add(Me.TextBox39)
        Me.TabPage7.Controls.Add(Me.TextBox40)
        Me.TabPage7.Controls.Add(Me.TextBox41)
        Me.TabPage7.Controls.Add(Me.TextBox34)
        Me.TabPage7.Controls.Add(Me.TextBox35)
        Me.TabPage7.Controls.Add(Me.TextBox36)
        Me.TabPage7.Controls.Add(Me.TextBox37)
        Me.TabPage7.Controls.Add(Me.TextBox33)
        Me.TabPage7.Controls.Add(Me.TextBox32)
        Me.TabPage7.Controls.Add(Me.TextBox31)
        Me.TabPage7.Controls.Add(Me.TextBox30)
        Me.TabPage7.Controls.Add(Me.Label52)
        Me.TabPage7.Controls.Add(Me.Label51)
        Me.TabPage7.Controls.Add(Me.Label50)
        Me.TabPage7.Controls.Add(Me.Label49)
        Me.TabPage7.Controls.Add(Me.Label34)
        Me.TabPage7.Controls.Add(Me.Panel18)
        Me.TabPage7.Controls.Add(Me.Panel17)
        Me.TabPage7.Controls.Add(Me.Panel16)
        Me.TabPage7.Controls.Add(Me.Panel13)
        Me.TabPage7.Controls.Add(Me.Label33)
        Me.TabPage7.Controls.Add(Me.Label32)
        Me.TabPage7.Controls.Add(Me.Label31)
        Me.TabPage7.Controls.Add(Me.Label30)
        Me.TabPage7.Controls.Add(Me.Label8)
        Me.TabPage7.Controls.Add(Me.Label7)
        Me.TabPage7.Controls.Add(Me.Panel7)
        Me.TabPage7.Controls.Add(Me.Button9)
        Me.TabPage7.Controls.Add(Me.Panel4)
        Me.TabPage7.Controls.Add(Me.Button8)
        Me.TabPage7.Controls.Add(Me.Panel1)
        Me.TabPage7.Controls.Add(Me.Button7)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Size = New System.Drawing.Size(1117, 510)
        Me.TabPage7.TabIndex = 6
        Me.TabPage7.Text = "ОбщНастройки"
        Me.TabPage7.UseVisualStyleBackColor = True
        '
        'CheckBox11
        '
        Me.CheckBox11.AutoSize = True
        Me.CheckBox11.Location = New System.Drawing.Point(843, 197)
        Me.CheckBox11.Name = "CheckBox11"
        Me.CheckBox11.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox11.TabIndex = 40
        Me.CheckBox11.UseVisualStyleBackColor = True
        '
        'CheckBox10
        '
        Me.CheckBox10.AutoSize = True
        Me.CheckBox10.Location = New System.Drawing.Point(842, 158)
        Me.CheckBox10.Name = "CheckBox10"
        Me.CheckBox10.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox10.TabIndex = 39
        Me.CheckBox10.UseVisualStyleBackColor = True
        '
        'CheckBox9
        '
        Me.CheckBox9.AutoSize = True
        Me.CheckBox9.Location = New System.Drawing.Point(842, 119)
        Me.CheckBox9.Name = "CheckBox9"
        Me.CheckBox9.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox9.TabIndex = 38
        Me.CheckBox9.UseVisualStyleBackColor = True
        '
        'CheckBox8
        '
        Me.CheckBox8.AutoSize = True
        Me.CheckBox8.Location = New System.Drawing.Point(841, 91)
        Me.CheckBox8.Name = "CheckBox8"
        Me.CheckBox8.Size = New System.Drawing.Size(15, 14)
        Me.CheckBox8.TabIndex = 37
        Me.CheckBox8.UseVisualStyleBackColor = True
        '
        'Label53
        '
        Me.Label53.AutoSize = True
        Me.Label53.Location = New System.Drawing.Point(670, 186)
        Me.Label53.Name = "Label53"
        Me.Label53.Size = New System.Drawing.Size(122, 26)
        Me.Label53.TabIndex = 36
        Me.Label53.Text = "Подписывать " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " Внимание! Пересечка" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'TextBox45
        '
        Me.TextBox45.Location = New System.Drawing.Point(835, 59)
        Me.TextBox45.Name = "TextBox45"
        Me.TextBox45.Size = New System.Drawing.Size(29, 20)
        Me.TextBox45.TabIndex = 35
        Me.TextBox45.Text = "10"
        Me.TextBox45.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox44
        '
        Me.TextBox44.Location = New System.Drawing.Point(835, 34)
        Me.TextBox44.Name = "TextBox44"
        Me.TextBox44.Size = New System.Drawing.Size(29, 20)
        Me.TextBox44.TabIndex = 34
        Me.TextBox44.Text = "1"
        Me.TextBox44.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox38
        '
        Me.TextBox38.Location = New System.Drawing.Point(563, 115)
        Me.TextBox38.Name = "TextBox38"
        Me.TextBox38.Size = New System.Drawing.Size(29, 20)
        Me.TextBox38.TabIndex = 24
        Me.TextBox38.Text = "165"
        Me.TextBox38.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox39
        '
        Me.TextBox39.Location = New System.Drawing.Point(563, 89)
        Me.TextBox39.Name = "TextBox39"
        Me.TextBox39.Size = New System.Drawing.Size(29, 20)
        Me.TextBox39.TabIndex = 23
        Me.TextBox39.Text = "255"
        Me.TextBox39.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox40
        '
        Me.TextBox40.Location = New System.Drawing.Point(563, 63)
        Me.TextBox40.Name = "TextBox40"
        Me.TextBox40.Size = New System.Drawing.Size(29, 20)
        Me.TextBox40.TabIndex = 22
        Me.TextBox40.Text = "0"
        Me.TextBox40.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox41
        '
        Me.TextBox41.Location = New System.Drawing.Point(563, 37)
        Me.TextBox41.Name = "TextBox41"
        Me.TextBox41.Size = New System.Drawing.Size(29, 20)
        Me.TextBox41.TabIndex = 21
        Me.TextBox41.Text = "63"
        Me.TextBox41.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox34
        '
        Me.TextBox34.Location = New System.Drawing.Point(524, 115)
        Me.TextBox34.Name = "TextBox34"
        Me.TextBox34.Size = New System.Drawing.Size(29, 20)
        Me.TextBox34.TabIndex = 20
        Me.TextBox34.Text = "41"
        Me.TextBox34.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox35
        '
        Me.TextBox35.Location = New System.Drawing.Point(524, 89)
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.Size = New System.Drawing.Size(29, 20)
        Me.TextBox35.TabIndex = 19
        Me.TextBox35.Text = "127"
        Me.TextBox35.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox36
        '
        Me.TextBox36.Location = New System.Drawing.Point(524, 63)
        Me.TextBox36.Name = "TextBox36"
        Me.TextBox36.Size = New System.Drawing.Size(29, 20)
        Me.TextBox36.TabIndex = 18
        Me.TextBox36.Text = "63"
        Me.TextBox36.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox37
        '
        Me.TextBox37.Location = New System.Drawing.Point(524, 37)
        Me.TextBox37.Name = "TextBox37"
        Me.TextBox37.Size = New System.Drawing.Size(29, 20)
        Me.TextBox37.TabIndex = 17
        Me.TextBox37.Text = "127"
        Me.TextBox37.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox33
        '
        Me.TextBox33.Location = New System.Drawing.Point(479, 115)
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.Size = New System.Drawing.Size(29, 20)
        Me.TextBox33.TabIndex = 16
        Me.TextBox33.Text = "0"
        Me.TextBox33.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox32
        '
        Me.TextBox32.Location = New System.Drawing.Point(479, 89)
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(29, 20)
        Me.TextBox32.TabIndex = 15
        Me.TextBox32.Text = "0"
        Me.TextBox32.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox31
        '
        Me.TextBox31.Location = New System.Drawing.Point(479, 63)
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(29, 20)
        Me.TextBox31.TabIndex = 14
        Me.TextBox31.Text = "127"
        Me.TextBox31.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'TextBox30
        '
        Me.TextBox30.Location = New System.Drawing.Point(479, 37)
        Me.TextBox30.Name = "TextBox30"
        Me.TextBox30.Size = New System.Drawing.Size(29, 20)
        Me.TextBox30.TabIndex = 13
        Me.TextBox30.Text = "63"
        Me.TextBox30.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(670, 150)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(128, 26)
        Me.Label52.TabIndex = 33
        Me.Label52.Text = "Подписывать отметку" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " пересечки на ординате"
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(670, 110)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(107, 26)
        Me.Label51.TabIndex = 32
        Me.Label51.Text = "Выполнять заливку" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & " места под надписи" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(670, 89)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(150, 13)
        Me.Label50.TabIndex = 31
        Me.Label50.Text = "Подписывать длину участка"
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(670, 63)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(164, 13)
        Me.Label49.TabIndex = 30
        Me.Label49.Text = "Масштаб линии коммуникации"
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(670, 34)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(82, 13)
        Me.Label34.TabIndex = 29
        Me.Label34.Text = "Высота текста"
        '
        'Panel18
        '
        Me.Panel18.Location = New System.Drawing.Point(602, 118)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(42, 10)
        Me.Panel18.TabIndex = 28
        '
        'Panel17
        '
        Me.Panel17.Location = New System.Drawing.Point(602, 92)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(42, 10)
        Me.Panel17.TabIndex = 27
        '
        'Panel16
        '
        Me.Panel16.Location = New System.Drawing.Point(602, 66)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(42, 10)
        Me.Panel16.TabIndex = 26
        '
        'Panel13
        '
        Me.Panel13.Location = New System.Drawing.Point(602, 44)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(42, 10)
        Me.Panel13.TabIndex = 25
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(370, 89)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(94, 13)
        Me.Label33.TabIndex = 12
        Me.Label33.Text = "Теплоснабжение"
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(370, 115)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(87, 13)
        Me.Label32.TabIndex = 11
        Me.Label32.Text = "Газоснабжение"
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(370, 66)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(85, 13)
        Me.Label31.TabIndex = 10
        Me.Label31.Text = "Водоотведение"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(369, 44)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(88, 13)
        Me.Label30.TabIndex = 9
        Me.Label30.Text = "Водоснабжение"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label8.Location = New System.Drawing.Point(378, 0)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(395, 18)
        Me.Label8.TabIndex = 8
        Me.Label8.Text = "Задание цветов инженерных сетей на подоснове"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Font = New System.Drawing.Font("Microsoft Sans Serif", 11.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.Label7.Location = New System.Drawing.Point(25, 0)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(337, 18)
        Me.Label7.TabIndex = 7
        Me.Label7.Text = "Схемы расположения штампа на чертеже"
        '
        'Panel7
        '
        Me.Panel7.Controls.Add(Me.Panel8)
        Me.Panel7.Controls.Add(Me.Panel9)
        Me.Panel7.Location = New System.Drawing.Point(372, 232)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(323, 153)
        Me.Panel7.TabIndex = 6
        '
        'Panel8
        '
        Me.Panel8.Controls.Add(Me.Label5)
        Me.Panel8.Location = New System.Drawing.Point(213, 119)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(109, 33)
        Me.Panel8.TabIndex = 1
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 9)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(78, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Малый мтамп"
        '
        'Panel9
        '
        Me.Panel9.Controls.Add(Me.Label6)
        Me.Panel9.Location = New System.Drawing.Point(8, 10)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(303, 103)
        Me.Panel9.TabIndex = 0
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(14, 25)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(93, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Чертеж профиля"
        '
        'Button9
        '
        Me.Button9.Location = New System.Drawing.Point(362, 218)
        Me.Button9.Name = "Button9"
        Me.Button9.Size = New System.Drawing.Size(353, 192)
        Me.Button9.TabIndex = 5
        Me.Button9.Text = "Button1"
        Me.Button9.UseVisualStyleBackColor = True
        '
        'Panel4
        '
        Me.Panel4.Controls.Add(Me.Panel5)
        Me.Panel4.Controls.Add(Me.Panel6)
        Me.Panel4.Location = New System.Drawing.Point(13, 232)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(323, 153)
        Me.Panel4.TabIndex = 4
        '
        'Panel5
        '
        Me.Panel5.Controls.Add(Me.Label3)
        Me.Panel5.Location = New System.Drawing.Point(213, 119)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(109, 33)
        Me.Panel5.TabIndex = 1
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(10, 9)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(88, 13)
        Me.Label3.TabIndex = 0
        Me.Label3.Text = "Большой штамп"
        '
        'Panel6
        '
        Me.Panel6.Controls.Add(Me.Label4)
        Me.Panel6.Location = New System.Drawing.Point(8, 10)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(197, 119)
        Me.Panel6.TabIndex = 0
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(14, 25)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(93, 13)
        Me.Label4.TabIndex = 0
        Me.Label4.Text = "Чертеж профиля"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(3, 218)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(353, 192)
        Me.Button8.TabIndex = 3
        Me.Button8.Text = "Button1"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Panel3)
        Me.Panel1.Controls.Add(Me.Panel2)
        Me.Panel1.Location = New System.Drawing.Point(13, 34)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(323, 153)
        Me.Panel1.TabIndex = 2
        '
        'Panel3
        '
        Me.Panel3.Controls.Add(Me.Label2)
        Me.Panel3.Location = New System.Drawing.Point(213, 119)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(109, 33)
        Me.Panel3.TabIndex = 1
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(10, 9)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(88, 13)
        Me.Label2.TabIndex = 0
        Me.Label2.Text = "Большой штамп"
        '
        'Panel2
        '
        Me.Panel2.Controls.Add(Me.label1)
        Me.Panel2.Location = New System.Drawing.Point(8, 10)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(197, 119)
        Me.Panel2.TabIndex = 0
        '
        'label1
        '
        Me.label1.AutoSize = True
        Me.label1.Location = New System.Drawing.Point(14, 25)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(93, 13)
        Me.label1.TabIndex = 0
        Me.label1.Text = "Чертеж профиля"
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(3, 20)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(353, 180)
        Me.Button7.TabIndex = 1
        Me.Button7.Text = "Button1"
        Me.Button7.UseVisualStyleBackColor = True
        '
        'TabPage6
        '
        Me.TabPage6.Controls.Add(Me.Button22)
        Me.TabPage6.Controls.Add(Me.Button15)
        Me.TabPage6.Controls.Add(Me.Button13)
        Me.TabPage6.Controls.Add(Me.Button6)
        Me.TabPage6.Controls.Add(Me.Button5)
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Size = New System.Drawing.Size(1117, 510)
        Me.TabPage6.TabIndex = 5
        Me.TabPage6.Text = "Тепло(надз)"
        Me.TabPage6.UseVisualStyleBackColor = True
        '
        'Button22
        '
        Me.Button22.Image = Global.My.Resources.Resources.Tn_5
        Me.Button22.Location = New System.Drawing.Point(783, 20)
        Me.Button22.Name = "Button22"
        Me.Button22.Size = New System.Drawing.Size(203, 382)
        Me.Button22.TabIndex = 5
        Me.Button22.Text = "Button22"
        Me.Button22.UseVisualStyleBackColor = True
        '
        'Button15
        '
        Me.Button15.Image = Global.My.Resources.Resources.Tn_4
        Me.Button15.Location = New System.Drawing.Point(593, 17)
        Me.Button15.Name = "Button15"
        Me.Button15.Size = New System.Drawing.Size(183, 386)
        Me.Button15.TabIndex = 4
        Me.Button15.UseVisualStyleBackColor = True
        '
        'Button13
        '
        Me.Button13.Image = Global.My.Resources.Resources.Tn_31
        Me.Button13.Location = New System.Drawing.Point(404, 17)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(183, 386)
        Me.Button13.TabIndex = 3
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Button6
        '
        Me.Button6.Image = Global.My.Resources.Resources.GN_21
        Me.Button6.Location = New System.Drawing.Point(203, 17)
        Me.Button6.Name = "Button6"
        Me.Button6.Size = New System.Drawing.Size(196, 386)
        Me.Button6.TabIndex = 2
        Me.Button6.UseVisualStyleBackColor = True
        '
        'Button5
        '
        Me.Button5.Image = Global.My.Resources.Resources.Tn_1
        Me.Button5.Location = New System.Drawing.Point(14, 17)
        Me.Button5.Name = "Button5"
        Me.Button5.Size = New System.Drawing.Size(183, 386)
        Me.Button5.TabIndex = 1
        Me.Button5.UseVisualStyleBackColor = True
        '
        'TabPage5
        '
        Me.TabPage5.Controls.Add(Me.Button21)
        Me.TabPage5.Controls.Add(Me.Button19)
        Me.TabPage5.Controls.Add(Me.Button17)
        Me.TabPage5.Controls.Add(Me.Button16)
        Me.TabPage5.Controls.Add(Me.Button14)
        Me.TabPage5.Controls.Add(Me.Button4)
        Me.TabPage5.Controls.Add(Me.Button3)
        Me.TabPage5.Controls.Add(Me.Button2)
        Me.TabPage5.Controls.Add(Me.Button1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Size = New System.Drawing.Size(1117, 510)
        Me.TabPage5.TabIndex = 4
        Me.TabPage5.Text = "Тепло(подз)"
        Me.TabPage5.UseVisualStyleBackColor = True
        '
        'Button21
        '
        Me.Button21.Image = CType(resources.GetObject("Button21.Image"), System.Drawing.Image)
        Me.Button21.Location = New System.Drawing.Point(956, 4)
        Me.Button21.Name = "Button21"
        Me.Button21.Size = New System.Drawing.Size(156, 316)
        Me.Button21.TabIndex = 9
        Me.Button21.Text = "Button21"
        Me.Button21.UseVisualStyleBackColor = True
        '
        'Button19
        '
        Me.Button19.Image = Global.My.Resources.Resources._8_ЭЭЭ
        Me.Button19.Location = New System.Drawing.Point(843, 0)
        Me.Button19.Name = "Button19"
        Me.Button19.Size = New System.Drawing.Size(107, 314)
        Me.Button19.TabIndex = 8
        Me.Button19.UseVisualStyleBackColor = True
        '
        'Button17
        '
        Me.Button17.Image = Global.My.Resources.Resources.TD
        Me.Button17.Location = New System.Drawing.Point(723, 0)
        Me.Button17.Name = "Button17"
        Me.Button17.Size = New System.Drawing.Size(114, 317)
        Me.Button17.TabIndex = 7
        Me.Button17.UseVisualStyleBackColor = True
        '
        'Button16
        '
        Me.Button16.Image = Global.My.Resources.Resources.Tp6
        Me.Button16.Location = New System.Drawing.Point(575, 0)
        Me.Button16.Name = "Button16"
        Me.Button16.Size = New System.Drawing.Size(142, 317)
        Me.Button16.TabIndex = 6
        Me.Button16.UseVisualStyleBackColor = True
        '
        'Button14
        '
        Me.Button14.Image = Global.My.Resources.Resources.Tp_5изм90
        Me.Button14.Location = New System.Drawing.Point(450, 0)
        Me.Button14.Name = "Button14"
        Me.Button14.Size = New System.Drawing.Size(119, 317)
        Me.Button14.TabIndex = 5
        Me.Button14.UseVisualStyleBackColor = True
        '
        'Button4
        '
        Me.Button4.Image = Global.My.Resources.Resources.Tp_4изм
        Me.Button4.Location = New System.Drawing.Point(340, 4)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(104, 314)
        Me.Button4.TabIndex = 4
        Me.Button4.UseVisualStyleBackColor = True
        '
        'Button3
        '
        Me.Button3.Image = Global.My.Resources.Resources.Tp_3изм
        Me.Button3.Location = New System.Drawing.Point(226, 2)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(108, 317)
        Me.Button3.TabIndex = 3
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Button2
        '
        Me.Button2.Image = Global.My.Resources.Resources.Tp_2_изм
        Me.Button2.Location = New System.Drawing.Point(112, 6)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(108, 314)
        Me.Button2.TabIndex = 2
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Button1
        '
        Me.Button1.Image = Global.My.Resources.Resources.Tp_1_изм
        Me.Button1.Location = New System.Drawing.Point(3, 6)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(103, 314)
        Me.Button1.TabIndex = 1
        Me.Button1.UseVisualStyleBackColor = True
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Buttongn2)
        Me.TabPage4.Controls.Add(Me.Buttongn1)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(1117, 510)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Газ(надз)"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Buttongn2
        '
        Me.Buttongn2.Image = Global.My.Resources.Resources.GN_2
        Me.Buttongn2.Location = New System.Drawing.Point(222, 3)
        Me.Buttongn2.Name = "Buttongn2"
        Me.Buttongn2.Size = New System.Drawing.Size(189, 367)
        Me.Buttongn2.TabIndex = 2
        Me.Buttongn2.UseVisualStyleBackColor = True
        '
        'Buttongn1
        '
        Me.Buttongn1.Image = Global.My.Resources.Resources.GN_1
        Me.Buttongn1.Location = New System.Drawing.Point(3, 3)
        Me.Buttongn1.Name = "Buttongn1"
        Me.Buttongn1.Size = New System.Drawing.Size(213, 367)
        Me.Buttongn1.TabIndex = 1
        Me.Buttongn1.UseVisualStyleBackColor = True
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Buttongp3)
        Me.TabPage3.Controls.Add(Me.Buttongp2)
        Me.TabPage3.Controls.Add(Me.Buttongp1)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(1117, 510)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Газ(подз)"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Buttongp3
        '
        Me.Buttongp3.Image = Global.My.Resources.Resources.GP_3
        Me.Buttongp3.Location = New System.Drawing.Point(401, 10)
        Me.Buttongp3.Name = "Buttongp3"
        Me.Buttongp3.Size = New System.Drawing.Size(195, 380)
        Me.Buttongp3.TabIndex = 3
        Me.Buttongp3.UseVisualStyleBackColor = True
        '
        'Buttongp2
        '
        Me.Buttongp2.Image = Global.My.Resources.Resources.GP_2
        Me.Buttongp2.Location = New System.Drawing.Point(202, 10)
        Me.Buttongp2.Name = "Buttongp2"
        Me.Buttongp2.Size = New System.Drawing.Size(193, 380)
        Me.Buttongp2.TabIndex = 2
        Me.Buttongp2.UseVisualStyleBackColor = True
        '
        'Buttongp1
        '
        Me.Buttongp1.Image = Global.My.Resources.Resources.GP_1
        Me.Buttongp1.Location = New System.Drawing.Point(3, 10)
        Me.Buttongp1.Name = "Buttongp1"
        Me.Buttongp1.Size = New System.Drawing.Size(193, 380)
        Me.Buttongp1.TabIndex = 1
        Me.Buttongp1.UseVisualStyleBackColor = True
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Button18)
        Me.TabPage2.Controls.Add(Me.Button12)
        Me.TabPage2.Controls.Add(Me.Buttonk5)
        Me.TabPage2.Controls.Add(Me.Buttonk4)
        Me.TabPage2.Controls.Add(Me.Buttonk3)
        Me.TabPage2.Controls.Add(Me.Buttonk2)
        Me.TabPage2.Controls.Add(Me.Buttonk1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(1117, 510)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Канализация"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Button18
        '
        Me.Button18.Image = Global.My.Resources.Resources.TD
        Me.Button18.Location = New System.Drawing.Point(986, 9)
        Me.Button18.Name = "Button18"
        Me.Button18.Size = New System.Drawing.Size(163, 409)
        Me.Button18.TabIndex = 7
        Me.Button18.UseVisualStyleBackColor = True
        '
        'Button12
        '
        Me.Button12.Image = Global.My.Resources.Resources.BK_6
        Me.Button12.Location = New System.Drawing.Point(817, 10)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(163, 409)
        Me.Button12.TabIndex = 6
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Buttonk5
        '
        Me.Buttonk5.Image = Global.My.Resources.Resources.BK_5
        Me.Buttonk5.Location = New System.Drawing.Point(652, 8)
        Me.Buttonk5.Name = "Buttonk5"
        Me.Buttonk5.Size = New System.Drawing.Size(164, 409)
        Me.Buttonk5.TabIndex = 5
        Me.Buttonk5.UseVisualStyleBackColor = True
        '
        'Buttonk4
        '
        Me.Buttonk4.Image = Global.My.Resources.Resources.BK_4
        Me.Buttonk4.Location = New System.Drawing.Point(493, 7)
        Me.Buttonk4.Name = "Buttonk4"
        Me.Buttonk4.Size = New System.Drawing.Size(159, 412)
        Me.Buttonk4.TabIndex = 4
        Me.Buttonk4.UseVisualStyleBackColor = True
        '
        'Buttonk3
        '
        Me.Buttonk3.Image = Global.My.Resources.Resources.BK_3
        Me.Buttonk3.Location = New System.Drawing.Point(323, 6)
        Me.Buttonk3.Name = "Buttonk3"
        Me.Buttonk3.Size = New System.Drawing.Size(170, 415)
        Me.Buttonk3.TabIndex = 3
        Me.Buttonk3.UseVisualStyleBackColor = True
        '
        'Buttonk2
        '
        Me.Buttonk2.Image = Global.My.Resources.Resources.BK_2
        Me.Buttonk2.Location = New System.Drawing.Point(166, 7)
        Me.Buttonk2.Name = "Buttonk2"
        Me.Buttonk2.Size = New System.Drawing.Size(158, 412)
        Me.Buttonk2.TabIndex = 2
        Me.Buttonk2.UseVisualStyleBackColor = True
        '
        'Buttonk1
        '
        Me.Buttonk1.Image = Global.My.Resources.Resources.BK_12
        Me.Buttonk1.Location = New System.Drawing.Point(-4, 6)
        Me.Buttonk1.Name = "Buttonk1"
        Me.Buttonk1.Size = New System.Drawing.Size(172, 412)
        Me.Buttonk1.TabIndex = 1
        Me.Buttonk1.UseVisualStyleBackColor = True
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Button20)
        Me.TabPage1.Controls.Add(Me.Buttonv5)
        Me.TabPage1.Controls.Add(Me.Buttonv4)
        Me.TabPage1.Controls.Add(Me.Buttonv3)
        Me.TabPage1.Controls.Add(Me.Buttonv2)
        Me.TabPage1.Controls.Add(Me.Buttonv1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(1117, 510)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Водоснабжение"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Button20
        '
        Me.Button20.Image = Global.My.Resources.Resources.BK_7
        Me.Button20.Location = New System.Drawing.Point(976, 19)
        Me.Button20.Name = "Button20"
        Me.Button20.Size = New System.Drawing.Size(182, 396)
        Me.Button20.TabIndex = 5
        Me.Button20.UseVisualStyleBackColor = True
        '
        'Buttonv5
        '
        Me.Buttonv5.Image = Global.My.Resources.Resources.BK_5
        Me.Buttonv5.Location = New System.Drawing.Point(773, 19)
        Me.Buttonv5.Name = "Buttonv5"
        Me.Buttonv5.Size = New System.Drawing.Size(182, 396)
        Me.Buttonv5.TabIndex = 4
        Me.Buttonv5.UseVisualStyleBackColor = True
        '
        'Buttonv4
        '
        Me.Buttonv4.Image = Global.My.Resources.Resources.BK_4
        Me.Buttonv4.Location = New System.Drawing.Point(592, 19)
        Me.Buttonv4.Name = "Buttonv4"
        Me.Buttonv4.Size = New System.Drawing.Size(190, 396)
        Me.Buttonv4.TabIndex = 3
        Me.Buttonv4.UseVisualStyleBackColor = True
        '
        'Buttonv3
        '
        Me.Buttonv3.Image = Global.My.Resources.Resources.BK_3
        Me.Buttonv3.Location = New System.Drawing.Point(394, 19)
        Me.Buttonv3.Name = "Buttonv3"
        Me.Buttonv3.Size = New System.Drawing.Size(192, 396)
        Me.Buttonv3.TabIndex = 2
        Me.Buttonv3.UseVisualStyleBackColor = True
        '
        'Buttonv2
        '
        Me.Buttonv2.Image = Global.My.Resources.Resources.BK_2
        Me.Buttonv2.Location = New System.Drawing.Point(200, 19)
        Me.Buttonv2.Name = "Buttonv2"
        Me.Buttonv2.Size = New System.Drawing.Size(188, 396)
        Me.Buttonv2.TabIndex = 1
        Me.Buttonv2.Text = " "
        Me.Buttonv2.UseVisualStyleBackColor = True
        '
        'Buttonv1
        '
        Me.Buttonv1.Image = Global.My.Resources.Resources.BK_11
        Me.Buttonv1.Location = New System.Drawing.Point(10, 19)
        Me.Buttonv1.Name = "Buttonv1"
        Me.Buttonv1.Size = New System.Drawing.Size(184, 396)
        Me.Buttonv1.TabIndex = 0
        Me.Buttonv1.UseVisualStyleBackColor = True
        '
        'TabControl1
        '
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Controls.Add(Me.TabPage5)
        Me.TabControl1.Controls.Add(Me.TabPage6)
        Me.TabControl1.Controls.Add(Me.TabPage9)
        Me.TabControl1.Controls.Add(Me.TabPage7)
        Me.TabControl1.Controls.Add(Me.TabPage8)
        Me.TabControl1.Location = New System.Drawing.Point(12, 12)
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(1125, 536)
        Me.TabControl1.TabIndex = 0
        '
        'TabPage9
        '
        Me.TabPage9.Controls.Add(Me.Button24)
        Me.TabPage9.Controls.Add(Me.Button23)
        Me.TabPage9.Location = New System.Drawing.Point(4, 22)
        Me.TabPage9.Name = "TabPage9"
        Me.TabPage9.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage9.Size = New System.Drawing.Size(1117, 510)
        Me.TabPage9.TabIndex = 8
        Me.TabPage9.Text = "Электроснабжение"
        Me.TabPage9.UseVisualStyleBackColor = True
        '
        'Button23
        '
        Me.Button23.Image = CType(resources.GetObject("Button23.Image"), System.Drawing.Image)
        Me.Button23.Location = New System.Drawing.Point(20, 24)
        Me.Button23.Name = "Button23"
        Me.Button23.Size = New System.Drawing.Size(380, 386)
        Me.Button23.TabIndex = 2
        Me.Button23.UseVisualStyleBackColor = True
        '
        'Button24
        '
        Me.Button24.Image = CType(resources.GetObject("Button24.Image"), System.Drawing.Image)
        Me.Button24.Location = New System.Drawing.Point(439, 24)
        Me.Button24.Name = "Button24"
        Me.Button24.Size = New System.Drawing.Size(380, 386)
        Me.Button24.TabIndex = 3
        Me.Button24.UseVisualStyleBackColor = True
        '
        'frmPodpr0
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(1284, 611)
        Me.Controls.Add(Me.Button11)
        Me.Controls.Add(Me.Button10)
        Me.Controls.Add(Me.TabControl1)
        Me.Name = "frmPodpr0"
        Me.Text = "Настройки параметров вычерчивания выходных документов"
        Me.TabPage8.ResumeLayout(False)
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.GroupBox1.PerformLayout()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage4.ResumeLayout(False)
        Me.TabPage3.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage9.ResumeLayout(False)
        Me.ResumeLayout(False)

    End Sub

    Friend WithEvents Button10 As System.Windows.Forms.Button
    Friend WithEvents Button11 As System.Windows.Forms.Button
    Friend WithEvents TabPage8 As System.Windows.Forms.TabPage
    Friend WithEvents Panel10 As System.Windows.Forms.Panel
    Friend WithEvents Label45 As System.Windows.Forms.Label
    Friend WithEvents Label41 As System.Windows.Forms.Label
    Friend WithEvents Label40 As System.Windows.Forms.Label
    Friend WithEvents Label39 As System.Windows.Forms.Label
    Friend WithEvents Label38 As System.Windows.Forms.Label
    Friend WithEvents Label35 As System.Windows.Forms.Label
    Friend WithEvents Label36 As System.Windows.Forms.Label
    Friend WithEvents Label37 As System.Windows.Forms.Label
    Friend WithEvents Panel15 As System.Windows.Forms.Panel
    Friend WithEvents TextBox43 As System.Windows.Forms.TextBox
    Friend WithEvents Label48 As System.Windows.Forms.Label
    Friend WithEvents Label44 As System.Windows.Forms.Label
    Friend WithEvents Label29 As System.Windows.Forms.Label
    Friend WithEvents Label16 As System.Windows.Forms.Label
    Friend WithEvents Label23 As System.Windows.Forms.Label
    Friend WithEvents Label24 As System.Windows.Forms.Label
    Friend WithEvents Label25 As System.Windows.Forms.Label
    Friend WithEvents Label26 As System.Windows.Forms.Label
    Friend WithEvents Label27 As System.Windows.Forms.Label
    Friend WithEvents Label28 As System.Windows.Forms.Label
    Friend WithEvents Panel14 As System.Windows.Forms.Panel
    Friend WithEvents Label47 As System.Windows.Forms.Label
    Friend WithEvents Label43 As System.Windows.Forms.Label
    Friend WithEvents Label17 As System.Windows.Forms.Label
    Friend WithEvents Label15 As System.Windows.Forms.Label
    Friend WithEvents Label18 As System.Windows.Forms.Label
    Friend WithEvents Label19 As System.Windows.Forms.Label
    Friend WithEvents Label21 As System.Windows.Forms.Label
    Friend WithEvents Label20 As System.Windows.Forms.Label
    Friend WithEvents Label22 As System.Windows.Forms.Label
    Friend WithEvents Panel12 As System.Windows.Forms.Panel
    Friend WithEvents Label46 As System.Windows.Forms.Label
    Friend WithEvents Label42 As System.Windows.Forms.Label
    Friend WithEvents Label14 As System.Windows.Forms.Label
    Friend WithEvents Label13 As System.Windows.Forms.Label
    Friend WithEvents Label12 As System.Windows.Forms.Label
    Friend WithEvents Label11 As System.Windows.Forms.Label
    Friend WithEvents Label10 As System.Windows.Forms.Label
    Friend WithEvents Label9 As System.Windows.Forms.Label
    Friend WithEvents GroupBox1 As System.Windows.Forms.GroupBox
    Friend WithEvents TabPage7 As System.Windows.Forms.TabPage
    Friend WithEvents CheckBox10 As System.Windows.Forms.CheckBox
    Friend WithEvents Label53 As System.Windows.Forms.Label
    Friend WithEvents Label52 As System.Windows.Forms.Label
    Friend WithEvents Label51 As System.Windows.Forms.Label
    Friend WithEvents Label50 As System.Windows.Forms.Label
    Friend WithEvents Label49 As System.Windows.Forms.Label
    Friend WithEvents Label34 As System.Windows.Forms.Label
    Friend WithEvents Panel18 As System.Windows.Forms.Panel
    Friend WithEvents Panel17 As System.Windows.Forms.Panel
    Friend WithEvents Panel16 As System.Windows.Forms.Panel
    Friend WithEvents Panel13 As System.Windows.Forms.Panel
    Friend WithEvents Label33 As System.Windows.Forms.Label
    Friend WithEvents Label32 As System.Windows.Forms.Label
    Friend WithEvents Label31 As System.Windows.Forms.Label
    Friend WithEvents Label30 As System.Windows.Forms.Label
    Friend WithEvents Label8 As System.Windows.Forms.Label
    Friend WithEvents Label7 As System.Windows.Forms.Label
    Friend WithEvents Panel7 As System.Windows.Forms.Panel
    Friend WithEvents Panel8 As System.Windows.Forms.Panel
    Friend WithEvents Label5 As System.Windows.Forms.Label
    Friend WithEvents Panel9 As System.Windows.Forms.Panel
    Friend WithEvents Label6 As System.Windows.Forms.Label
    Friend WithEvents Button9 As System.Windows.Forms.Button
    Friend WithEvents Panel4 As System.Windows.Forms.Panel
    Friend WithEvents Panel5 As System.Windows.Forms.Panel
    Friend WithEvents Label3 As System.Windows.Forms.Label
    Friend WithEvents Panel6 As System.Windows.Forms.Panel
    Friend WithEvents Label4 As System.Windows.Forms.Label
    Friend WithEvents Button8 As System.Windows.Forms.Button
    Friend WithEvents Panel1 As System.Windows.Forms.Panel
    Friend WithEvents Panel3 As System.Windows.Forms.Panel
    Friend WithEvents Label2 As System.Windows.Forms.Label
    Friend WithEvents Panel2 As System.Windows.Forms.Panel
    Friend WithEvents label1 As System.Windows.Forms.Label
    Friend WithEvents Button7 As System.Windows.Forms.Button
    Friend WithEvents TabPage6 As System.Windows.Forms.TabPage
    Friend WithEvents Button6 As System.Windows.Forms.Button
    Friend WithEvents Button5 As System.Windows.Forms.Button
    Friend WithEvents TabPage5 As System.Windows.Forms.TabPage
    Friend WithEvents Button4 As System.Windows.Forms.Button
    Friend WithEvents Button3 As System.Windows.Forms.Button
    Friend WithEvents Button2 As System.Windows.Forms.Button
    Friend WithEvents Button1 As System.Windows.Forms.Button
    Friend WithEvents TabPage4 As System.Windows.Forms.TabPage
    Friend WithEvents Buttongn2 As System.Windows.Forms.Button
    Friend WithEvents Buttongn1 As System.Windows.Forms.Button
    Friend WithEvents TabPage3 As System.Windows.Forms.TabPage
    Friend WithEvents Buttongp3 As System.Windows.Forms.Button
    Friend WithEvents Buttongp2 As System.Windows.Forms.Button
    Friend WithEvents Buttongp1 As System.Windows.Forms.Button
    Friend WithEvents TabPage2 As System.Windows.Forms.TabPage
    Friend WithEvents Button12 As System.Windows.Forms.Button
    Friend WithEvents Buttonk5 As System.Windows.Forms.Button
    Friend WithEvents Buttonk4 As System.Windows.Forms.Button
End Class
End Namespace
