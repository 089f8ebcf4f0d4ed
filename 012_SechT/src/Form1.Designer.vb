Partial Class Form1
    Inherits System.Windows.Forms.Form

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.DataGridView1 = New System.Windows.Forms.DataGridView()
        Me.Column0 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column1 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column2 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column3 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column4 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column17 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column18 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column19 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column20 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column21 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column22 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column23 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column24 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column30 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column31 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column32 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column33 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column34 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column35 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column36 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.ComboBox5 = New System.Windows.Forms.ComboBox()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.DataGridView2 = New System.Windows.Forms.DataGridView()
        Me.Column37 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column38 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column39 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column40 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column41 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column42 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column43 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column44 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column45 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column46 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column47 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column48 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column49 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column50 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column51 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column52 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column53 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column54 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column55 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column56 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column57 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column58 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column59 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column60 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column61 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column62 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column63 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column64 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column65 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column66 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.DataGridView3 = New System.Windows.Forms.DataGridView()
        Me.Column5 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column15 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column13 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column6 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column7 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column12 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column9 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column14 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column10 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column11 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column25 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column26 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column27 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column28 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column29 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column8 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column16 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.ТолщПесчОснования = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column67 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column68 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column69 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column70 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column71 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column72 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Column73 = New System.Windows.Forms.DataGridViewTextBoxColumn()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.TextBox4 = New System.Windows.Forms.TextBox()
        Me.TextBox5 = New System.Windows.Forms.TextBox()
        Me.TextBox6 = New System.Windows.Forms.TextBox()
        Me.GroupBox2 = New System.Windows.Forms.GroupBox()
        Me.CheckBox6 = New System.Windows.Forms.CheckBox()
        Me.CheckBox5 = New System.Windows.Forms.CheckBox()
        Me.CheckBox4 = New System.Windows.Forms.CheckBox()
        Me.CheckBox2 = New System.Windows.Forms.CheckBox()
        Me.CheckBox1 = New System.Windows.Forms.CheckBox()
        Me.GroupBox3 = New System.Windows.Forms.GroupBox()
        Me.Panel20 = New System.Windows.Forms.Panel()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.TextBox26 = New System.Windows.Forms.TextBox()
        Me.Button12 = New System.Windows.Forms.Button()
        Me.Label31 = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.TextBox11 = New System.Windows.Forms.TextBox()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.Label27 = New System.Windows.Forms.Label()
        Me.TextBox10 = New System.Windows.Forms.TextBox()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.TextBox9 = New System.Windows.Forms.TextBox()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.TextBox8 = New System.Windows.Forms.TextBox()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.TextBox7 = New System.Windows.Forms.TextBox()
        Me.GroupBox4 = New System.Windows.Forms.GroupBox()
        Me.GroupBox7 = New System.Windows.Forms.GroupBox()
        Me.RadioButton2 = New System.Windows.Forms.RadioButton()
        Me.RadioButton1 = New System.Windows.Forms.RadioButton()
        Me.Label4 = New System.Windows.Forms.Label()
        Me.TextBox27 = New System.Windows.Forms.TextBox()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.Label32 = New System.Windows.Forms.Label()
        Me.TextBox12 = New System.Windows.Forms.TextBox()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label39 = New System.Windows.Forms.Label()
        Me.TextBox17 = New System.Windows.Forms.TextBox()
        Me.Button11 = New System.Windows.Forms.Button()
        Me.Label38 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.Label34 = New System.Windows.Forms.Label()
        Me.TextBox13 = New System.Windows.Forms.TextBox()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Label35 = New System.Windows.Forms.Label()
        Me.TextBox14 = New System.Windows.Forms.TextBox()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Label36 = New System.Windows.Forms.Label()
        Me.TextBox15 = New System.Windows.Forms.TextBox()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Label37 = New System.Windows.Forms.Label()
        Me.TextBox16 = New System.Windows.Forms.TextBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.GroupBox5 = New System.Windows.Forms.GroupBox()
        Me.Panel21 = New System.Windows.Forms.Panel()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.TextBox28 = New System.Windows.Forms.TextBox()
        Me.Panel19 = New System.Windows.Forms.Panel()
        Me.Label51 = New System.Windows.Forms.Label()
        Me.TextBox25 = New System.Windows.Forms.TextBox()
        Me.Panel18 = New System.Windows.Forms.Panel()
        Me.Label41 = New System.Windows.Forms.Label()
        Me.Label50 = New System.Windows.Forms.Label()
        Me.TextBox24 = New System.Windows.Forms.TextBox()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Label40 = New System.Windows.Forms.Label()
        Me.TextBox18 = New System.Windows.Forms.TextBox()
        Me.Button13 = New System.Windows.Forms.Button()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Label43 = New System.Windows.Forms.Label()
        Me.TextBox19 = New System.Windows.Forms.TextBox()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.Label49 = New System.Windows.Forms.Label()
        Me.Label45 = New System.Windows.Forms.Label()
        Me.TextBox20 = New System.Windows.Forms.TextBox()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.Label46 = New System.Windows.Forms.Label()
        Me.TextBox21 = New System.Windows.Forms.TextBox()
        Me.Panel16 = New System.Windows.Forms.Panel()
        Me.Label47 = New System.Windows.Forms.Label()
        Me.TextBox22 = New System.Windows.Forms.TextBox()
        Me.Panel17 = New System.Windows.Forms.Panel()
        Me.Label48 = New System.Windows.Forms.Label()
        Me.TextBox23 = New System.Windows.Forms.TextBox()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.GroupBox1 = New System.Windows.Forms.GroupBox()
        Me.Panel25 = New System.Windows.Forms.Panel()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.TextBox32 = New System.Windows.Forms.TextBox()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.Panel26 = New System.Windows.Forms.Panel()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.TextBox33 = New System.Windows.Forms.TextBox()
        Me.Panel30 = New System.Windows.Forms.Panel()
        Me.Label52 = New System.Windows.Forms.Label()
        Me.TextBox37 = New System.Windows.Forms.TextBox()
        Me.GroupBox6 = New System.Windows.Forms.GroupBox()
        Me.Panel22 = New System.Windows.Forms.Panel()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.TextBox29 = New System.Windows.Forms.TextBox()
        Me.Panel24 = New System.Windows.Forms.Panel()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.TextBox31 = New System.Windows.Forms.TextBox()
        Me.Panel27 = New System.Windows.Forms.Panel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.TextBox34 = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.Panel28 = New System.Windows.Forms.Panel()
        Me.Label33 = New System.Windows.Forms.Label()
        Me.TextBox35 = New System.Windows.Forms.TextBox()
        Me.Panel33 = New System.Windows.Forms.Panel()
        Me.Label55 = New System.Windows.Forms.Label()
        Me.TextBox40 = New System.Windows.Forms.TextBox()
        Me.GroupBox8 = New System.Windows.Forms.GroupBox()
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.GroupBox2.SuspendLayout()
        Me.GroupBox3.SuspendLayout()
        Me.Panel20.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.Panel4.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.GroupBox4.SuspendLayout()
        Me.GroupBox7.SuspendLayout()
        Me.Panel6.SuspendLayout()
        Me.Panel11.SuspendLayout()
        Me.Panel7.SuspendLayout()
        Me.Panel8.SuspendLayout()
        Me.Panel9.SuspendLayout()
        Me.Panel10.SuspendLayout()
        Me.GroupBox5.SuspendLayout()
        Me.Panel21.SuspendLayout()
        Me.Panel19.SuspendLayout()
        Me.Panel18.SuspendLayout()
        Me.Panel12.SuspendLayout()
        Me.Panel13.SuspendLayout()
        Me.Panel14.SuspendLayout()
        Me.Panel15.SuspendLayout()
        Me.Panel16.SuspendLayout()
        Me.Panel17.SuspendLayout()
        Me.GroupBox1.SuspendLayout()
        Me.Panel25.SuspendLayout()
        Me.Panel26.SuspendLayout()
        Me.Panel30.SuspendLayout()
        Me.GroupBox6.SuspendLayout()
        Me.Panel22.SuspendLayout()
        Me.Panel24.SuspendLayout()
        Me.Panel27.SuspendLayout()
        Me.Panel28.SuspendLayout()
        Me.Panel33.SuspendLayout()
        Me.GroupBox8.SuspendLayout()
        Me.SuspendLayout()
        '
        'ComboBox1
        '
        Me.ComboBox1.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(6, 15)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(139, 23)
        Me.ComboBox1.TabIndex = 0
        '
        'ComboBox2
        '
        Me.ComboBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(162, 41)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(98, 23)
        Me.ComboBox2.TabIndex = 1
        '
        'ComboBox3
        '
        Me.ComboBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(155, 17)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(55, 23)
        Me.ComboBox3.TabIndex = 2
        Me.ComboBox3.Text = "100"
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.Location = New System.Drawing.Point(4, -1)
        Me.Label1.Name = "Label1"
        Me.Label1.Size = New System.Drawing.Size(52, 13)
        Me.Label1.TabIndex = 3
        Me.Label1.Text = "Тип сети"
        '
        'Label2
        '
        Me.Label2.AutoSize = True
        Me.Label2.Location = New System.Drawing.Point(107, 46)
        Me.Label2.Name = "Label2"
        Me.Label2.Size = New System.Drawing.Size(57, 13)
        Me.Label2.TabIndex = 4
        Me.Label2.Text = "Материал"
        '
        'Label3
        '
        Me.Label3.AutoSize = True
        Me.Label3.Location = New System.Drawing.Point(151, 3)
        Me.Label3.Name = "Label3"
        Me.Label3.Size = New System.Drawing.Size(53, 13)
        Me.Label3.TabIndex = 5
        Me.Label3.Text = "Диаметр"
        '
        'DataGridView1
        '
        Me.DataGridView1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView1.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column0, Me.Column1, Me.Column2, Me.Column3, Me.Column4, Me.Column17, Me.Column18, Me.Column19, Me.Column20, Me.Column21, Me.Column22, Me.Column23, Me.Column24, Me.Column30, Me.Column31, Me.Column32, Me.Column33, Me.Column34, Me.Column35, Me.Column36})
        Me.DataGridView1.Location = New System.Drawing.Point(7, 68)
        Me.DataGridView1.Name = "DataGridView1"
        Me.DataGridView1.Size = New System.Drawing.Size(464, 192)
        Me.DataGridView1.TabIndex = 7
        '
        'Column0
        '
        Me.Column0.HeaderText = "КодСО"
        Me.Column0.Name = "Column0"
        Me.Column0.Visible = False
        '
        'Column1
        '
        Me.Column1.HeaderText = "Наименование"
        Me.Column1.Name = "Column1"
        '
        'Column2
        '
        Me.Column2.HeaderText = "Диаметр"
        Me.Column2.Name = "Column2"
        '
        'Column3
        '
        Me.Column3.HeaderText = "Толщина стенки"
        Me.Column3.Name = "Column3"
        '
        'Column4
        '
        Me.Column4.HeaderText = "Диаметр условный"
        Me.Column4.Name = "Column4"
        '
        'Column17
        '
        Me.Column17.HeaderText = "Column17"
        Me.Column17.Name = "Column17"
        '
        'Column18
        '
        Me.Column18.HeaderText = "Column18"
        Me.Column18.Name = "Column18"
        '
        'Column19
        '
        Me.Column19.HeaderText = "Column19"
        Me.Column19.Name = "Column19"
        '
        'Column20
        '
        Me.Column20.HeaderText = "Column20"
        Me.Column20.Name = "Column20"
        '
        'Column21
        '
        Me.Column21.HeaderText = "Column21"
        Me.Column21.Name = "Column21"
        '
        'Column22
        '
        Me.Column22.HeaderText = "Column22"
        Me.Column22.Name = "Column22"
        '
        'Column23
        '
        Me.Column23.HeaderText = "Column23"
        Me.Column23.Name = "Column23"
        '
        'Column24
        '
        Me.Column24.HeaderText = "Column24"
        Me.Column24.Name = "Column24"
        '
        'Column30
        '
        Me.Column30.HeaderText = "Column30"
        Me.Column30.Name = "Column30"
        '
        'Column31
        '
        Me.Column31.HeaderText = "Column31"
        Me.Column31.Name = "Column31"
        '
        'Column32
        '
        Me.Column32.HeaderText = "Column32"
        Me.Column32.Name = "Column32"
        '
        'Column33
        '
        Me.Column33.HeaderText = "Column33"
        Me.Column33.Name = "Column33"
        '
        'Column34
        '
        Me.Column34.HeaderText = "Column34"
        Me.Column34.Name = "Column34"
        '
        'Column35
        '
        Me.Column35.HeaderText = "Column35"
        Me.Column35.Name = "Column35"
        '
        'Column36
        '
        Me.Column36.HeaderText = "Column36"
        Me.Column36.Name = "Column36"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(1, 44)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(62, 13)
        Me.Label8.TabIndex = 19
        Me.Label8.Text = "№ сечения"
        '
        'ComboBox5
        '
        Me.ComboBox5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ComboBox5.FormattingEnabled = True
        Me.ComboBox5.Items.AddRange(New Object() {"1", "2", "3", "4", "5", "6", "7", "8", "9", "10"})
        Me.ComboBox5.Location = New System.Drawing.Point(61, 42)
        Me.ComboBox5.Name = "ComboBox5"
        Me.ComboBox5.Size = New System.Drawing.Size(39, 23)
        Me.ComboBox5.TabIndex = 18
        Me.ComboBox5.Text = "1"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(574, 138)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(119, 24)
        Me.Button1.TabIndex = 30
        Me.Button1.Text = "Записать в базу"
        Me.Button1.UseVisualStyleBackColor = True
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(341, 339)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(0, 13)
        Me.Label15.TabIndex = 33
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(460, 341)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(0, 13)
        Me.Label16.TabIndex = 34
        '
        'DataGridView2
        '
        Me.DataGridView2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView2.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column37, Me.Column38, Me.Column39, Me.Column40, Me.Column41, Me.Column42, Me.Column43, Me.Column44, Me.Column45, Me.Column46, Me.Column47, Me.Column48, Me.Column49, Me.Column50, Me.Column51, Me.Column52, Me.Column53, Me.Column54, Me.Column55, Me.Column56, Me.Column57, Me.Column58, Me.Column59, Me.Column60, Me.Column61, Me.Column62, Me.Column63, Me.Column64, Me.Column65, Me.Column66})
        Me.DataGridView2.Location = New System.Drawing.Point(760, 563)
        Me.DataGridView2.Name = "DataGridView2"
        Me.DataGridView2.Size = New System.Drawing.Size(1096, 135)
        Me.DataGridView2.TabIndex = 57
        '
        'Column37
        '
        Me.Column37.HeaderText = "Column37"
        Me.Column37.Name = "Column37"
        '
        'Column38
        '
        Me.Column38.HeaderText = "Column38"
        Me.Column38.Name = "Column38"
        '
        'Column39
        '
        Me.Column39.HeaderText = "Column39"
        Me.Column39.Name = "Column39"
        '
        'Column40
        '
        Me.Column40.HeaderText = "Column40"
        Me.Column40.Name = "Column40"
        '
        'Column41
        '
        Me.Column41.HeaderText = "Column41"
        Me.Column41.Name = "Column41"
        '
        'Column42
        '
        Me.Column42.HeaderText = "Column42"
        Me.Column42.Name = "Column42"
        '
        'Column43
        '
        Me.Column43.HeaderText = "Column43"
        Me.Column43.Name = "Column43"
        '
        'Column44
        '
        Me.Column44.HeaderText = "Column44"
        Me.Column44.Name = "Column44"
        '
        'Column45
        '
        Me.Column45.HeaderText = "Column45"
        Me.Column45.Name = "Column45"
        '
        'Column46
        '
        Me.Column46.HeaderText = "Column46"
        Me.Column46.Name = "Column46"
        '
        'Column47
        '
        Me.Column47.HeaderText = "Column47"
        Me.Column47.Name = "Column47"
        '
        'Column48
        '
        Me.Column48.HeaderText = "Column48"
        Me.Column48.Name = "Column48"
        '
        'Column49
        '
        Me.Column49.HeaderText = "Column49"
        Me.Column49.Name = "Column49"
        '
        'Column50
        '
        Me.Column50.HeaderText = "Column50"
        Me.Column50.Name = "Column50"
        '
        'Column51
        '
        Me.Column51.HeaderText = "Column51"
        Me.Column51.Name = "Column51"
        '
        'Column52
        '
        Me.Column52.HeaderText = "Column52"
        Me.Column52.Name = "Column52"
        '
        'Column53
        '
        Me.Column53.HeaderText = "Column53"
        Me.Column53.Name = "Column53"
        '
        'Column54
        '
        Me.Column54.HeaderText = "Column54"
        Me.Column54.Name = "Column54"
        '
        'Column55
        '
        Me.Column55.HeaderText = "Column55"
        Me.Column55.Name = "Column55"
        '
        'Column56
        '
        Me.Column56.HeaderText = "Column56"
        Me.Column56.Name = "Column56"
        '
        'Column57
        '
        Me.Column57.HeaderText = "Column57"
        Me.Column57.Name = "Column57"
        '
        'Column58
        '
        Me.Column58.HeaderText = "Column58"
        Me.Column58.Name = "Column58"
        '
        'Column59
        '
        Me.Column59.HeaderText = "Column59"
        Me.Column59.Name = "Column59"
        '
        'Column60
        '
        Me.Column60.HeaderText = "Column60"
        Me.Column60.Name = "Column60"
        '
        'Column61
        '
        Me.Column61.HeaderText = "Column61"
        Me.Column61.Name = "Column61"
        '
        'Column62
        '
        Me.Column62.HeaderText = "Column62"
        Me.Column62.Name = "Column62"
        '
        'Column63
        '
        Me.Column63.HeaderText = "Column63"
        Me.Column63.Name = "Column63"
        '
        'Column64
        '
        Me.Column64.HeaderText = "Column64"
        Me.Column64.Name = "Column64"
        '
        'Column65
        '
        Me.Column65.HeaderText = "Column65"
        Me.Column65.Name = "Column65"
        '
        'Column66
        '
        Me.Column66.HeaderText = "Column66"
        Me.Column66.Name = "Column66"
        '
        'DataGridView3
        '
        Me.DataGridView3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        Me.DataGridView3.Columns.AddRange(New System.Windows.Forms.DataGridViewColumn() {Me.Column5, Me.Column15, Me.Column13, Me.Column6, Me.Column7, Me.Column12, Me.Column9, Me.Column14, Me.Column10, Me.Column11, Me.Column25, Me.Column26, Me.Column27, Me.Column28, Me.Column29, Me.Column8, Me.Column16, Me.ТолщПесчОснования, Me.Column67, Me.Column68, Me.Column69, Me.Column70, Me.Column71, Me.Column72, Me.Column73})
        Me.DataGridView3.Location = New System.Drawing.Point(6, 269)
        Me.DataGridView3.Name = "DataGridView3"
        Me.DataGridView3.Size = New System.Drawing.Size(711, 170)
        Me.DataGridView3.TabIndex = 39
        '
        'Column5
        '
        Me.Column5.HeaderText = "№ сеч"
        Me.Column5.Name = "Column5"
        Me.Column5.Width = 50
        '
        'Column15
        '
        Me.Column15.HeaderText = "Высота канала"
        Me.Column15.Name = "Column15"
        Me.Column15.Width = 60
        '
        'Column13
        '
        Me.Column13.HeaderText = "Ширина  канала"
        Me.Column13.Name = "Column13"
        Me.Column13.Width = 60
        '
        'Column6
        '
        Me.Column6.HeaderText = "Толщина пола"
        Me.Column6.Name = "Column6"
        Me.Column6.Width = 60
        '
        'Column7
        '
        Me.Column7.HeaderText = "Толщина потолка"
        Me.Column7.Name = "Column7"
        Me.Column7.Width = 60
        '
        'Column12
        '
        Me.Column12.HeaderText = "Привязка оси"
        Me.Column12.Name = "Column12"
        '
        'Column9
        '
        Me.Column9.HeaderText = "Диаметр"
        Me.Column9.Name = "Column9"
        '
        'Column14
        '
        Me.Column14.HeaderText = "Толщина стенки"
        Me.Column14.Name = "Column14"
        '
        'Column10
        '
        Me.Column10.HeaderText = "Толщина изоляции"
        Me.Column10.Name = "Column10"
        '
        'Column11
        '
        Me.Column11.HeaderText = "ВысотаОпоры"
        Me.Column11.Name = "Column11"
        '
        'Column25
        '
        Me.Column25.HeaderText = "ВысотаКанала"
        Me.Column25.Name = "Column25"
        '
        'Column26
        '
        Me.Column26.HeaderText = "ШиринаКанала"
        Me.Column26.Name = "Column26"
        '
        'Column27
        '
        Me.Column27.HeaderText = "ТолщПола"
        Me.Column27.Name = "Column27"
        '
        'Column28
        '
        Me.Column28.HeaderText = "ТолщПерекр"
        Me.Column28.Name = "Column28"
        '
        'Column29
        '
        Me.Column29.HeaderText = "Привязка Оси к дну"
        Me.Column29.Name = "Column29"
        '
        'Column8
        '
        Me.Column8.HeaderText = "МинГлубЗалож"
        Me.Column8.Name = "Column8"
        '
        'Column16
        '
        Me.Column16.HeaderText = "Наименование трубы"
        Me.Column16.Name = "Column16"
        '
        'ТолщПесчОснования
        '
        Me.ТолщПесчОснования.HeaderText = "ТолщПесчОснования"
        Me.ТолщПесчОснования.Name = "ТолщПесчОснования"
        '
        'Column67
        '
        Me.Column67.HeaderText = "План1"
        Me.Column67.Name = "Column67"
        '
        'Column68
        '
        Me.Column68.HeaderText = "План2"
        Me.Column68.Name = "Column68"
        '
        'Column69
        '
        Me.Column69.HeaderText = "Проф1"
        Me.Column69.Name = "Column69"
        '
        'Column70
        '
        Me.Column70.HeaderText = "Проф2"
        Me.Column70.Name = "Column70"
        '
        'Column71
        '
        Me.Column71.HeaderText = "Проф3"
        Me.Column71.Name = "Column71"
        '
        'Column72
        '
        Me.Column72.HeaderText = "Код трубы"
        Me.Column72.Name = "Column72"
        '
        'Column73
        '
        Me.Column73.HeaderText = "Код футляра"
        Me.Column73.Name = "Column73"
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(14, 41)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(99, 13)
        Me.Label21.TabIndex = 49
        Me.Label21.Text = "Подпись на плане"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Location = New System.Drawing.Point(4, 89)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(113, 13)
        Me.Label22.TabIndex = 50
        Me.Label22.Text = "Подпись на профиле"
        '
        'TextBox2
        '
        Me.TextBox2.Location = New System.Drawing.Point(123, 42)
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(442, 20)
        Me.TextBox2.TabIndex = 51
        '
        'TextBox3
        '
        Me.TextBox3.Location = New System.Drawing.Point(122, 68)
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(443, 20)
        Me.TextBox3.TabIndex = 52
        '
        'TextBox4
        '
        Me.TextBox4.Location = New System.Drawing.Point(123, 92)
        Me.TextBox4.Name = "TextBox4"
        Me.TextBox4.Size = New System.Drawing.Size(443, 20)
        Me.TextBox4.TabIndex = 53
        '
        'TextBox5
        '
        Me.TextBox5.Location = New System.Drawing.Point(123, 115)
        Me.TextBox5.Name = "TextBox5"
        Me.TextBox5.Size = New System.Drawing.Size(443, 20)
        Me.TextBox5.TabIndex = 54
        '
        'TextBox6
        '
        Me.TextBox6.Location = New System.Drawing.Point(123, 138)
        Me.TextBox6.Name = "TextBox6"
        Me.TextBox6.Size = New System.Drawing.Size(443, 20)
        Me.TextBox6.TabIndex = 55
        '
        'GroupBox2
        '
        Me.GroupBox2.Controls.Add(Me.CheckBox6)
        Me.GroupBox2.Controls.Add(Me.CheckBox5)
        Me.GroupBox2.Controls.Add(Me.CheckBox4)
        Me.GroupBox2.Controls.Add(Me.CheckBox2)
        Me.GroupBox2.Controls.Add(Me.CheckBox1)
        Me.GroupBox2.Location = New System.Drawing.Point(263, 3)
        Me.GroupBox2.Name = "GroupBox2"
        Me.GroupBox2.Size = New System.Drawing.Size(148, 62)
        Me.GroupBox2.TabIndex = 58
        Me.GroupBox2.TabStop = False
        Me.GroupBox2.Text = "Теплоснабжение.Виды прокладки"
        '
        'CheckBox6
        '
        Me.CheckBox6.AutoSize = True
        Me.CheckBox6.Location = New System.Drawing.Point(79, 45)
        Me.CheckBox6.Name = "CheckBox6"
        Me.CheckBox6.Size = New System.Drawing.Size(74, 17)
        Me.CheckBox6.TabIndex = 5
        Me.CheckBox6.Text = "Эстакада"
        Me.CheckBox6.UseVisualStyleBackColor = True
        '
        'CheckBox5
        '
        Me.CheckBox5.AutoSize = True
        Me.CheckBox5.Location = New System.Drawing.Point(80, 17)
        Me.CheckBox5.Name = "CheckBox5"
        Me.CheckBox5.Size = New System.Drawing.Size(92, 17)
        Me.CheckBox5.TabIndex = 4
        Me.CheckBox5.Text = "Техподполье"
        Me.CheckBox5.UseVisualStyleBackColor = True
        '
        'CheckBox4
        '
        Me.CheckBox4.AutoSize = True
        Me.CheckBox4.Location = New System.Drawing.Point(3, 46)
        Me.CheckBox4.Name = "CheckBox4"
        Me.CheckBox4.Size = New System.Drawing.Size(57, 17)
        Me.CheckBox4.TabIndex = 3
        Me.CheckBox4.Text = "Канал"
        Me.CheckBox4.UseVisualStyleBackColor = True
        '
        'CheckBox2
        '
        Me.CheckBox2.AutoSize = True
        Me.CheckBox2.Location = New System.Drawing.Point(3, 28)
        Me.CheckBox2.Name = "CheckBox2"
        Me.CheckBox2.Size = New System.Drawing.Size(78, 17)
        Me.CheckBox2.TabIndex = 1
        Me.CheckBox2.Text = "В футляре"
        Me.CheckBox2.UseVisualStyleBackColor = True
        '
        'CheckBox1
        '
        Me.CheckBox1.AutoSize = True
        Me.CheckBox1.Location = New System.Drawing.Point(3, 13)
        Me.CheckBox1.Name = "CheckBox1"
        Me.CheckBox1.Size = New System.Drawing.Size(79, 17)
        Me.CheckBox1.TabIndex = 0
        Me.CheckBox1.Text = "В траншее"
        Me.CheckBox1.UseVisualStyleBackColor = True
        '
        'GroupBox3
        '
        Me.GroupBox3.Controls.Add(Me.Panel20)
        Me.GroupBox3.Controls.Add(Me.Button12)
        Me.GroupBox3.Controls.Add(Me.Label31)
        Me.GroupBox3.Controls.Add(Me.Panel5)
        Me.GroupBox3.Controls.Add(Me.Label28)
        Me.GroupBox3.Controls.Add(Me.Panel4)
        Me.GroupBox3.Controls.Add(Me.Panel3)
        Me.GroupBox3.Controls.Add(Me.Panel2)
        Me.GroupBox3.Controls.Add(Me.Panel1)
        Me.GroupBox3.Location = New System.Drawing.Point(750, 11)
        Me.GroupBox3.Name = "GroupBox3"
        Me.GroupBox3.Size = New System.Drawing.Size(290, 235)
        Me.GroupBox3.TabIndex = 59
        Me.GroupBox3.TabStop = False
        Me.GroupBox3.Text = "Бесканальная"
        '
        'Panel20
        '
        Me.Panel20.BackColor = System.Drawing.SystemColors.Info
        Me.Panel20.Controls.Add(Me.Label11)
        Me.Panel20.Controls.Add(Me.TextBox26)
        Me.Panel20.Location = New System.Drawing.Point(18, 13)
        Me.Panel20.Name = "Panel20"
        Me.Panel20.Size = New System.Drawing.Size(269, 24)
        Me.Panel20.TabIndex = 12
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Location = New System.Drawing.Point(2, 6)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(167, 13)
        Me.Label11.TabIndex = 0
        Me.Label11.Text = "Минимальная глубина залож,м"
        '
        'TextBox26
        '
        Me.TextBox26.Location = New System.Drawing.Point(200, 3)
        Me.TextBox26.Name = "TextBox26"
        Me.TextBox26.Size = New System.Drawing.Size(50, 20)
        Me.TextBox26.TabIndex = 1
        Me.TextBox26.Text = "1.2"
        '
        'Button12
        '
        Me.Button12.Location = New System.Drawing.Point(207, 202)
        Me.Button12.Name = "Button12"
        Me.Button12.Size = New System.Drawing.Size(75, 23)
        Me.Button12.TabIndex = 11
        Me.Button12.Text = "Записать"
        Me.Button12.UseVisualStyleBackColor = True
        '
        'Label31
        '
        Me.Label31.AutoSize = True
        Me.Label31.Location = New System.Drawing.Point(21, 94)
        Me.Label31.Name = "Label31"
        Me.Label31.Size = New System.Drawing.Size(45, 13)
        Me.Label31.TabIndex = 7
        Me.Label31.Text = "Label31"
        '
        'Panel5
        '
        Me.Panel5.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Panel5.Controls.Add(Me.Label29)
        Me.Panel5.Controls.Add(Me.TextBox11)
        Me.Panel5.Location = New System.Drawing.Point(19, 60)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(275, 24)
        Me.Panel5.TabIndex = 5
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(9, 3)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(57, 13)
        Me.Label29.TabIndex = 0
        Me.Label29.Text = "Изоляция"
        '
        'TextBox11
        '
        Me.TextBox11.Location = New System.Drawing.Point(200, 3)
        Me.TextBox11.Name = "TextBox11"
        Me.TextBox11.Size = New System.Drawing.Size(50, 20)
        Me.TextBox11.TabIndex = 1
        Me.TextBox11.Text = "0"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(212, 13)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(75, 13)
        Me.Label28.TabIndex = 4
        Me.Label28.Text = "Толщина, мм"
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.SystemColors.Info
        Me.Panel4.Controls.Add(Me.Label27)
        Me.Panel4.Controls.Add(Me.TextBox10)
        Me.Panel4.Location = New System.Drawing.Point(19, 110)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(265, 24)
        Me.Panel4.TabIndex = 3
        '
        'Label27
        '
        Me.Label27.AutoSize = True
        Me.Label27.Location = New System.Drawing.Point(13, 6)
        Me.Label27.Name = "Label27"
        Me.Label27.Size = New System.Drawing.Size(113, 13)
        Me.Label27.TabIndex = 0
        Me.Label27.Text = "Песчаное основание"
        '
        'TextBox10
        '
        Me.TextBox10.Location = New System.Drawing.Point(200, 3)
        Me.TextBox10.Name = "TextBox10"
        Me.TextBox10.Size = New System.Drawing.Size(50, 20)
        Me.TextBox10.TabIndex = 1
        Me.TextBox10.Text = "0"
        '
        'Panel3
        '
        Me.Panel3.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.Panel3.Controls.Add(Me.Label26)
        Me.Panel3.Controls.Add(Me.TextBox9)
        Me.Panel3.Location = New System.Drawing.Point(19, 137)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(265, 24)
        Me.Panel3.TabIndex = 2
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(9, 7)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(152, 13)
        Me.Label26.TabIndex = 0
        Me.Label26.Text = "Железобетонное основание"
        '
        'TextBox9
        '
        Me.TextBox9.Location = New System.Drawing.Point(200, 3)
        Me.TextBox9.Name = "TextBox9"
        Me.TextBox9.Size = New System.Drawing.Size(50, 20)
        Me.TextBox9.TabIndex = 1
        Me.TextBox9.Text = "0"
        '
        'Panel2
        '
        Me.Panel2.BackColor = System.Drawing.SystemColors.Info
        Me.Panel2.Controls.Add(Me.Label25)
        Me.Panel2.Controls.Add(Me.TextBox8)
        Me.Panel2.Location = New System.Drawing.Point(18, 32)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(269, 24)
        Me.Panel2.TabIndex = 1
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(3, 13)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(103, 13)
        Me.Label25.TabIndex = 0
        Me.Label25.Text = "Песчаная засыпка"
        '
        'TextBox8
        '
        Me.TextBox8.Location = New System.Drawing.Point(200, 3)
        Me.TextBox8.Name = "TextBox8"
        Me.TextBox8.Size = New System.Drawing.Size(50, 20)
        Me.TextBox8.TabIndex = 1
        Me.TextBox8.Text = "0"
        '
        'Panel1
        '
        Me.Panel1.Controls.Add(Me.Label10)
        Me.Panel1.Controls.Add(Me.TextBox1)
        Me.Panel1.Controls.Add(Me.Label24)
        Me.Panel1.Controls.Add(Me.TextBox7)
        Me.Panel1.Location = New System.Drawing.Point(19, 168)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(265, 33)
        Me.Panel1.TabIndex = 0
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Location = New System.Drawing.Point(138, 8)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(89, 13)
        Me.Label10.TabIndex = 2
        Me.Label10.Text = "Высота сечения"
        '
        'TextBox1
        '
        Me.TextBox1.Location = New System.Drawing.Point(228, 4)
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(50, 20)
        Me.TextBox1.TabIndex = 3
        Me.TextBox1.Text = "0"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(0, 8)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(90, 13)
        Me.Label24.TabIndex = 0
        Me.Label24.Text = "Ширина сечения"
        '
        'TextBox7
        '
        Me.TextBox7.Location = New System.Drawing.Point(90, 4)
        Me.TextBox7.Name = "TextBox7"
        Me.TextBox7.Size = New System.Drawing.Size(47, 20)
        Me.TextBox7.TabIndex = 1
        Me.TextBox7.Text = "0"
        '
        'GroupBox4
        '
        Me.GroupBox4.Controls.Add(Me.GroupBox7)
        Me.GroupBox4.Controls.Add(Me.Label4)
        Me.GroupBox4.Controls.Add(Me.TextBox27)
        Me.GroupBox4.Controls.Add(Me.Panel6)
        Me.GroupBox4.Controls.Add(Me.Panel11)
        Me.GroupBox4.Controls.Add(Me.Button11)
        Me.GroupBox4.Controls.Add(Me.Label38)
        Me.GroupBox4.Controls.Add(Me.Label30)
        Me.GroupBox4.Controls.Add(Me.Panel7)
        Me.GroupBox4.Controls.Add(Me.Panel8)
        Me.GroupBox4.Controls.Add(Me.Panel9)
        Me.GroupBox4.Controls.Add(Me.Panel10)
        Me.GroupBox4.Location = New System.Drawing.Point(754, 257)
        Me.GroupBox4.Name = "GroupBox4"
        Me.GroupBox4.Size = New System.Drawing.Size(290, 277)
        Me.GroupBox4.TabIndex = 61
        Me.GroupBox4.TabStop = False
        Me.GroupBox4.Text = "В футляре"
        '
        'GroupBox7
        '
        Me.GroupBox7.Controls.Add(Me.RadioButton2)
        Me.GroupBox7.Controls.Add(Me.RadioButton1)
        Me.GroupBox7.Location = New System.Drawing.Point(18, 97)
        Me.GroupBox7.Name = "GroupBox7"
        Me.GroupBox7.Size = New System.Drawing.Size(74, 65)
        Me.GroupBox7.TabIndex = 13
        Me.GroupBox7.TabStop = False
        '
        'RadioButton2
        '
        Me.RadioButton2.AutoSize = True
        Me.RadioButton2.Location = New System.Drawing.Point(6, 42)
        Me.RadioButton2.Name = "RadioButton2"
        Me.RadioButton2.Size = New System.Drawing.Size(64, 17)
        Me.RadioButton2.TabIndex = 1
        Me.RadioButton2.Text = "Футляр"
        Me.RadioButton2.UseVisualStyleBackColor = True
        '
        'RadioButton1
        '
        Me.RadioButton1.AutoSize = True
        Me.RadioButton1.Checked = True
        Me.RadioButton1.Location = New System.Drawing.Point(6, 8)
        Me.RadioButton1.Name = "RadioButton1"
        Me.RadioButton1.Size = New System.Drawing.Size(55, 17)
        Me.RadioButton1.TabIndex = 0
        Me.RadioButton1.TabStop = True
        Me.RadioButton1.Text = "Труба"
        Me.RadioButton1.UseVisualStyleBackColor = True
        '
        'Label4
        '
        Me.Label4.AutoSize = True
        Me.Label4.Location = New System.Drawing.Point(23, 21)
        Me.Label4.Name = "Label4"
        Me.Label4.Size = New System.Drawing.Size(167, 13)
        Me.Label4.TabIndex = 11
        Me.Label4.Text = "Минимальная глубина залож,м"
        '
        'TextBox27
        '
        Me.TextBox27.Location = New System.Drawing.Point(221, 18)
        Me.TextBox27.Name = "TextBox27"
        Me.TextBox27.Size = New System.Drawing.Size(50, 20)
        Me.TextBox27.TabIndex = 12
        Me.TextBox27.Text = "1.2"
        '
        'Panel6
        '
        Me.Panel6.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Panel6.Controls.Add(Me.Label32)
        Me.Panel6.Controls.Add(Me.TextBox12)
        Me.Panel6.Location = New System.Drawing.Point(21, 72)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(253, 24)
        Me.Panel6.TabIndex = 5
        '
        'Label32
        '
        Me.Label32.AutoSize = True
        Me.Label32.Location = New System.Drawing.Point(-1, 5)
        Me.Label32.Name = "Label32"
        Me.Label32.Size = New System.Drawing.Size(57, 13)
        Me.Label32.TabIndex = 0
        Me.Label32.Text = "Изоляция"
        '
        'TextBox12
        '
        Me.TextBox12.Location = New System.Drawing.Point(200, 1)
        Me.TextBox12.Name = "TextBox12"
        Me.TextBox12.Size = New System.Drawing.Size(50, 20)
        Me.TextBox12.TabIndex = 1
        Me.TextBox12.Text = "0"
        '
        'Panel11
        '
        Me.Panel11.Controls.Add(Me.Label39)
        Me.Panel11.Controls.Add(Me.TextBox17)
        Me.Panel11.Location = New System.Drawing.Point(6, 223)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(131, 24)
        Me.Panel11.TabIndex = 10
        '
        'Label39
        '
        Me.Label39.AutoSize = True
        Me.Label39.Location = New System.Drawing.Point(9, 7)
        Me.Label39.Name = "Label39"
        Me.Label39.Size = New System.Drawing.Size(89, 13)
        Me.Label39.TabIndex = 0
        Me.Label39.Text = "Высота сечения"
        '
        'TextBox17
        '
        Me.TextBox17.Location = New System.Drawing.Point(95, 2)
        Me.TextBox17.Name = "TextBox17"
        Me.TextBox17.Size = New System.Drawing.Size(50, 20)
        Me.TextBox17.TabIndex = 1
        Me.TextBox17.Text = "0"
        '
        'Button11
        '
        Me.Button11.Location = New System.Drawing.Point(206, 253)
        Me.Button11.Name = "Button11"
        Me.Button11.Size = New System.Drawing.Size(75, 23)
        Me.Button11.TabIndex = 10
        Me.Button11.Text = "Записать"
        Me.Button11.UseVisualStyleBackColor = True
        '
        'Label38
        '
        Me.Label38.AutoSize = True
        Me.Label38.Location = New System.Drawing.Point(98, 105)
        Me.Label38.Name = "Label38"
        Me.Label38.Size = New System.Drawing.Size(45, 13)
        Me.Label38.TabIndex = 9
        Me.Label38.Text = "Label38"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(96, 137)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(45, 13)
        Me.Label30.TabIndex = 7
        Me.Label30.Text = "Label30"
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.SystemColors.Info
        Me.Panel7.Controls.Add(Me.Label34)
        Me.Panel7.Controls.Add(Me.TextBox13)
        Me.Panel7.Location = New System.Drawing.Point(21, 168)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(269, 24)
        Me.Panel7.TabIndex = 3
        '
        'Label34
        '
        Me.Label34.AutoSize = True
        Me.Label34.Location = New System.Drawing.Point(13, 7)
        Me.Label34.Name = "Label34"
        Me.Label34.Size = New System.Drawing.Size(113, 13)
        Me.Label34.TabIndex = 0
        Me.Label34.Text = "Песчаное основание"
        '
        'TextBox13
        '
        Me.TextBox13.Location = New System.Drawing.Point(207, 4)
        Me.TextBox13.Name = "TextBox13"
        Me.TextBox13.Size = New System.Drawing.Size(50, 20)
        Me.TextBox13.TabIndex = 1
        Me.TextBox13.Text = "0"
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.Panel8.Controls.Add(Me.Label35)
        Me.Panel8.Controls.Add(Me.TextBox14)
        Me.Panel8.Location = New System.Drawing.Point(21, 196)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(269, 24)
        Me.Panel8.TabIndex = 2
        '
        'Label35
        '
        Me.Label35.AutoSize = True
        Me.Label35.Location = New System.Drawing.Point(9, 8)
        Me.Label35.Name = "Label35"
        Me.Label35.Size = New System.Drawing.Size(152, 13)
        Me.Label35.TabIndex = 0
        Me.Label35.Text = "Железобетонное основание"
        '
        'TextBox14
        '
        Me.TextBox14.Location = New System.Drawing.Point(210, 4)
        Me.TextBox14.Name = "TextBox14"
        Me.TextBox14.Size = New System.Drawing.Size(50, 20)
        Me.TextBox14.TabIndex = 1
        Me.TextBox14.Text = "0"
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.SystemColors.Info
        Me.Panel9.Controls.Add(Me.Label36)
        Me.Panel9.Controls.Add(Me.TextBox15)
        Me.Panel9.Location = New System.Drawing.Point(18, 42)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(269, 24)
        Me.Panel9.TabIndex = 1
        '
        'Label36
        '
        Me.Label36.AutoSize = True
        Me.Label36.Location = New System.Drawing.Point(3, 6)
        Me.Label36.Name = "Label36"
        Me.Label36.Size = New System.Drawing.Size(103, 13)
        Me.Label36.TabIndex = 0
        Me.Label36.Text = "Песчаная засыпка"
        '
        'TextBox15
        '
        Me.TextBox15.Location = New System.Drawing.Point(206, 3)
        Me.TextBox15.Name = "TextBox15"
        Me.TextBox15.Size = New System.Drawing.Size(50, 20)
        Me.TextBox15.TabIndex = 1
        Me.TextBox15.Text = "0"
        '
        'Panel10
        '
        Me.Panel10.Controls.Add(Me.Label37)
        Me.Panel10.Controls.Add(Me.TextBox16)
        Me.Panel10.Location = New System.Drawing.Point(143, 223)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(147, 24)
        Me.Panel10.TabIndex = 0
        '
        'Label37
        '
        Me.Label37.AutoSize = True
        Me.Label37.Location = New System.Drawing.Point(9, 7)
        Me.Label37.Name = "Label37"
        Me.Label37.Size = New System.Drawing.Size(92, 13)
        Me.Label37.TabIndex = 0
        Me.Label37.Text = "Ширина траншеи"
        '
        'TextBox16
        '
        Me.TextBox16.Location = New System.Drawing.Point(102, 2)
        Me.TextBox16.Name = "TextBox16"
        Me.TextBox16.Size = New System.Drawing.Size(50, 20)
        Me.TextBox16.TabIndex = 1
        Me.TextBox16.Text = "0"
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(826, 624)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(119, 23)
        Me.Button8.TabIndex = 8
        Me.Button8.Text = "Выберите футляр"
        Me.Button8.UseVisualStyleBackColor = True
        '
        'GroupBox5
        '
        Me.GroupBox5.Controls.Add(Me.Panel21)
        Me.GroupBox5.Controls.Add(Me.Panel19)
        Me.GroupBox5.Controls.Add(Me.Panel18)
        Me.GroupBox5.Controls.Add(Me.Panel12)
        Me.GroupBox5.Controls.Add(Me.Button13)
        Me.GroupBox5.Controls.Add(Me.Panel13)
        Me.GroupBox5.Controls.Add(Me.Panel14)
        Me.GroupBox5.Controls.Add(Me.Panel15)
        Me.GroupBox5.Controls.Add(Me.Panel16)
        Me.GroupBox5.Controls.Add(Me.Panel17)
        Me.GroupBox5.Location = New System.Drawing.Point(1119, 307)
        Me.GroupBox5.Name = "GroupBox5"
        Me.GroupBox5.Size = New System.Drawing.Size(290, 270)
        Me.GroupBox5.TabIndex = 62
        Me.GroupBox5.TabStop = False
        Me.GroupBox5.Text = "Kанал"
        '
        'Panel21
        '
        Me.Panel21.BackColor = System.Drawing.SystemColors.Info
        Me.Panel21.Controls.Add(Me.Label5)
        Me.Panel21.Controls.Add(Me.TextBox28)
        Me.Panel21.Location = New System.Drawing.Point(15, 16)
        Me.Panel21.Name = "Panel21"
        Me.Panel21.Size = New System.Drawing.Size(269, 24)
        Me.Panel21.TabIndex = 13
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Location = New System.Drawing.Point(10, 6)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(167, 13)
        Me.Label5.TabIndex = 0
        Me.Label5.Text = "Минимальная глубина залож,м"
        '
        'TextBox28
        '
        Me.TextBox28.Location = New System.Drawing.Point(200, 3)
        Me.TextBox28.Name = "TextBox28"
        Me.TextBox28.Size = New System.Drawing.Size(50, 20)
        Me.TextBox28.TabIndex = 1
        Me.TextBox28.Text = "1.2"
        '
        'Panel19
        '
        Me.Panel19.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.Panel19.Controls.Add(Me.Label51)
        Me.Panel19.Controls.Add(Me.TextBox25)
        Me.Panel19.Location = New System.Drawing.Point(19, 69)
        Me.Panel19.Name = "Panel19"
        Me.Panel19.Size = New System.Drawing.Size(269, 24)
        Me.Panel19.TabIndex = 12
        '
        'Label51
        '
        Me.Label51.AutoSize = True
        Me.Label51.Location = New System.Drawing.Point(9, 7)
        Me.Label51.Name = "Label51"
        Me.Label51.Size = New System.Drawing.Size(97, 13)
        Me.Label51.TabIndex = 0
        Me.Label51.Text = "Толщина потолка"
        '
        'TextBox25
        '
        Me.TextBox25.Location = New System.Drawing.Point(210, 3)
        Me.TextBox25.Name = "TextBox25"
        Me.TextBox25.Size = New System.Drawing.Size(50, 20)
        Me.TextBox25.TabIndex = 1
        Me.TextBox25.Text = "150"
        '
        'Panel18
        '
        Me.Panel18.BackColor = System.Drawing.SystemColors.Info
        Me.Panel18.Controls.Add(Me.Label41)
        Me.Panel18.Controls.Add(Me.Label50)
        Me.Panel18.Controls.Add(Me.TextBox24)
        Me.Panel18.Location = New System.Drawing.Point(20, 123)
        Me.Panel18.Name = "Panel18"
        Me.Panel18.Size = New System.Drawing.Size(269, 24)
        Me.Panel18.TabIndex = 11
        '
        'Label41
        '
        Me.Label41.AutoSize = True
        Me.Label41.Location = New System.Drawing.Point(14, 6)
        Me.Label41.Name = "Label41"
        Me.Label41.Size = New System.Drawing.Size(152, 13)
        Me.Label41.TabIndex = 2
        Me.Label41.Text = "Привязка оси к полу канала"
        '
        'Label50
        '
        Me.Label50.AutoSize = True
        Me.Label50.Location = New System.Drawing.Point(13, 34)
        Me.Label50.Name = "Label50"
        Me.Label50.Size = New System.Drawing.Size(113, 13)
        Me.Label50.TabIndex = 0
        Me.Label50.Text = "Песчаное основание"
        '
        'TextBox24
        '
        Me.TextBox24.Location = New System.Drawing.Point(207, 3)
        Me.TextBox24.Name = "TextBox24"
        Me.TextBox24.Size = New System.Drawing.Size(50, 20)
        Me.TextBox24.TabIndex = 1
        Me.TextBox24.Text = "300"
        '
        'Panel12
        '
        Me.Panel12.Controls.Add(Me.Label40)
        Me.Panel12.Controls.Add(Me.TextBox18)
        Me.Panel12.Location = New System.Drawing.Point(19, 212)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(137, 24)
        Me.Panel12.TabIndex = 10
        '
        'Label40
        '
        Me.Label40.AutoSize = True
        Me.Label40.Location = New System.Drawing.Point(9, 7)
        Me.Label40.Name = "Label40"
        Me.Label40.Size = New System.Drawing.Size(89, 13)
        Me.Label40.TabIndex = 0
        Me.Label40.Text = "Высота сечения"
        '
        'TextBox18
        '
        Me.TextBox18.Location = New System.Drawing.Point(102, 2)
        Me.TextBox18.Name = "TextBox18"
        Me.TextBox18.Size = New System.Drawing.Size(50, 20)
        Me.TextBox18.TabIndex = 1
        Me.TextBox18.Text = "0"
        '
        'Button13
        '
        Me.Button13.Location = New System.Drawing.Point(209, 242)
        Me.Button13.Name = "Button13"
        Me.Button13.Size = New System.Drawing.Size(75, 23)
        Me.Button13.TabIndex = 10
        Me.Button13.Text = "Записать"
        Me.Button13.UseVisualStyleBackColor = True
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Panel13.Controls.Add(Me.Label43)
        Me.Panel13.Controls.Add(Me.TextBox19)
        Me.Panel13.Location = New System.Drawing.Point(154, 96)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(120, 24)
        Me.Panel13.TabIndex = 5
        '
        'Label43
        '
        Me.Label43.AutoSize = True
        Me.Label43.Location = New System.Drawing.Point(8, 8)
        Me.Label43.Name = "Label43"
        Me.Label43.Size = New System.Drawing.Size(57, 13)
        Me.Label43.TabIndex = 0
        Me.Label43.Text = "Изоляция"
        '
        'TextBox19
        '
        Me.TextBox19.Location = New System.Drawing.Point(83, 3)
        Me.TextBox19.Name = "TextBox19"
        Me.TextBox19.Size = New System.Drawing.Size(50, 20)
        Me.TextBox19.TabIndex = 1
        Me.TextBox19.Text = "50"
        '
        'Panel14
        '
        Me.Panel14.BackColor = System.Drawing.SystemColors.Info
        Me.Panel14.Controls.Add(Me.Label49)
        Me.Panel14.Controls.Add(Me.Label45)
        Me.Panel14.Controls.Add(Me.TextBox20)
        Me.Panel14.Location = New System.Drawing.Point(21, 180)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(269, 24)
        Me.Panel14.TabIndex = 3
        '
        'Label49
        '
        Me.Label49.AutoSize = True
        Me.Label49.Location = New System.Drawing.Point(14, 6)
        Me.Label49.Name = "Label49"
        Me.Label49.Size = New System.Drawing.Size(113, 13)
        Me.Label49.TabIndex = 2
        Me.Label49.Text = "Песчаное основание"
        '
        'Label45
        '
        Me.Label45.AutoSize = True
        Me.Label45.Location = New System.Drawing.Point(13, 34)
        Me.Label45.Name = "Label45"
        Me.Label45.Size = New System.Drawing.Size(113, 13)
        Me.Label45.TabIndex = 0
        Me.Label45.Text = "Песчаное основание"
        '
        'TextBox20
        '
        Me.TextBox20.Location = New System.Drawing.Point(207, 3)
        Me.TextBox20.Name = "TextBox20"
        Me.TextBox20.Size = New System.Drawing.Size(50, 20)
        Me.TextBox20.TabIndex = 1
        Me.TextBox20.Text = "0"
        '
        'Panel15
        '
        Me.Panel15.BackColor = System.Drawing.SystemColors.ScrollBar
        Me.Panel15.Controls.Add(Me.Label46)
        Me.Panel15.Controls.Add(Me.TextBox21)
        Me.Panel15.Location = New System.Drawing.Point(21, 151)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(269, 24)
        Me.Panel15.TabIndex = 2
        '
        'Label46
        '
        Me.Label46.AutoSize = True
        Me.Label46.Location = New System.Drawing.Point(9, 7)
        Me.Label46.Name = "Label46"
        Me.Label46.Size = New System.Drawing.Size(80, 13)
        Me.Label46.TabIndex = 0
        Me.Label46.Text = "Толщина пола"
        '
        'TextBox21
        '
        Me.TextBox21.Location = New System.Drawing.Point(210, 3)
        Me.TextBox21.Name = "TextBox21"
        Me.TextBox21.Size = New System.Drawing.Size(50, 20)
        Me.TextBox21.TabIndex = 1
        Me.TextBox21.Text = "150"
        '
        'Panel16
        '
        Me.Panel16.BackColor = System.Drawing.SystemColors.Info
        Me.Panel16.Controls.Add(Me.Label47)
        Me.Panel16.Controls.Add(Me.TextBox22)
        Me.Panel16.Location = New System.Drawing.Point(15, 41)
        Me.Panel16.Name = "Panel16"
        Me.Panel16.Size = New System.Drawing.Size(269, 24)
        Me.Panel16.TabIndex = 1
        '
        'Label47
        '
        Me.Label47.AutoSize = True
        Me.Label47.Location = New System.Drawing.Point(9, 6)
        Me.Label47.Name = "Label47"
        Me.Label47.Size = New System.Drawing.Size(103, 13)
        Me.Label47.TabIndex = 0
        Me.Label47.Text = "Песчаная засыпка"
        '
        'TextBox22
        '
        Me.TextBox22.Location = New System.Drawing.Point(206, 3)
        Me.TextBox22.Name = "TextBox22"
        Me.TextBox22.Size = New System.Drawing.Size(50, 20)
        Me.TextBox22.TabIndex = 1
        Me.TextBox22.Text = "0"
        '
        'Panel17
        '
        Me.Panel17.Controls.Add(Me.Label48)
        Me.Panel17.Controls.Add(Me.TextBox23)
        Me.Panel17.Location = New System.Drawing.Point(153, 211)
        Me.Panel17.Name = "Panel17"
        Me.Panel17.Size = New System.Drawing.Size(137, 24)
        Me.Panel17.TabIndex = 0
        '
        'Label48
        '
        Me.Label48.AutoSize = True
        Me.Label48.Location = New System.Drawing.Point(9, 7)
        Me.Label48.Name = "Label48"
        Me.Label48.Size = New System.Drawing.Size(90, 13)
        Me.Label48.TabIndex = 0
        Me.Label48.Text = "Ширина сечения"
        '
        'TextBox23
        '
        Me.TextBox23.Location = New System.Drawing.Point(102, 2)
        Me.TextBox23.Name = "TextBox23"
        Me.TextBox23.Size = New System.Drawing.Size(50, 20)
        Me.TextBox23.TabIndex = 1
        Me.TextBox23.Text = "0"
        '
        'ComboBox4
        '
        Me.ComboBox4.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(204, Byte))
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(417, 39)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(52, 23)
        Me.ComboBox4.TabIndex = 16
        Me.ComboBox4.Text = "0"
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(415, 3)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(56, 26)
        Me.Label7.TabIndex = 17
        Me.Label7.Text = "Толщина " & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10) & "изоляции" & Global.Microsoft.VisualBasic.ChrW(13) & Global.Microsoft.VisualBasic.ChrW(10)
        '
        'GroupBox1
        '
        Me.GroupBox1.Controls.Add(Me.Panel25)
        Me.GroupBox1.Controls.Add(Me.Button2)
        Me.GroupBox1.Controls.Add(Me.Panel26)
        Me.GroupBox1.Controls.Add(Me.Panel30)
        Me.GroupBox1.Location = New System.Drawing.Point(1324, 31)
        Me.GroupBox1.Name = "GroupBox1"
        Me.GroupBox1.Size = New System.Drawing.Size(290, 270)
        Me.GroupBox1.TabIndex = 63
        Me.GroupBox1.TabStop = False
        Me.GroupBox1.Text = "Техподполье"
        '
        'Panel25
        '
        Me.Panel25.Controls.Add(Me.Label19)
        Me.Panel25.Controls.Add(Me.TextBox32)
        Me.Panel25.Location = New System.Drawing.Point(12, 170)
        Me.Panel25.Name = "Panel25"
        Me.Panel25.Size = New System.Drawing.Size(137, 24)
        Me.Panel25.TabIndex = 10
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(9, 7)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(89, 13)
        Me.Label19.TabIndex = 0
        Me.Label19.Text = "Высота сечения"
        '
        'TextBox32
        '
        Me.TextBox32.Location = New System.Drawing.Point(102, 2)
        Me.TextBox32.Name = "TextBox32"
        Me.TextBox32.Size = New System.Drawing.Size(50, 20)
        Me.TextBox32.TabIndex = 1
        Me.TextBox32.Text = "0"
        '
        'Button2
        '
        Me.Button2.Location = New System.Drawing.Point(209, 242)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(75, 23)
        Me.Button2.TabIndex = 10
        Me.Button2.Text = "Записать"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'Panel26
        '
        Me.Panel26.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Panel26.Controls.Add(Me.Label20)
        Me.Panel26.Controls.Add(Me.TextBox33)
        Me.Panel26.Location = New System.Drawing.Point(154, 96)
        Me.Panel26.Name = "Panel26"
        Me.Panel26.Size = New System.Drawing.Size(120, 24)
        Me.Panel26.TabIndex = 5
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(8, 8)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(57, 13)
        Me.Label20.TabIndex = 0
        Me.Label20.Text = "Изоляция"
        '
        'TextBox33
        '
        Me.TextBox33.Location = New System.Drawing.Point(83, 3)
        Me.TextBox33.Name = "TextBox33"
        Me.TextBox33.Size = New System.Drawing.Size(50, 20)
        Me.TextBox33.TabIndex = 1
        Me.TextBox33.Text = "50"
        '
        'Panel30
        '
        Me.Panel30.Controls.Add(Me.Label52)
        Me.Panel30.Controls.Add(Me.TextBox37)
        Me.Panel30.Location = New System.Drawing.Point(153, 170)
        Me.Panel30.Name = "Panel30"
        Me.Panel30.Size = New System.Drawing.Size(137, 24)
        Me.Panel30.TabIndex = 0
        '
        'Label52
        '
        Me.Label52.AutoSize = True
        Me.Label52.Location = New System.Drawing.Point(9, 7)
        Me.Label52.Name = "Label52"
        Me.Label52.Size = New System.Drawing.Size(90, 13)
        Me.Label52.TabIndex = 0
        Me.Label52.Text = "Ширина сечения"
        '
        'TextBox37
        '
        Me.TextBox37.Location = New System.Drawing.Point(102, 2)
        Me.TextBox37.Name = "TextBox37"
        Me.TextBox37.Size = New System.Drawing.Size(50, 20)
        Me.TextBox37.TabIndex = 1
        Me.TextBox37.Text = "0"
        '
        'GroupBox6
        '
        Me.GroupBox6.Controls.Add(Me.Panel22)
        Me.Controls.Add(Me.GroupBox1)
        Me.GroupBox6.Controls.Add(Me.Panel24)
        Me.GroupBox6.Controls.Add(Me.Panel27)
        Me.GroupBox6.Controls.Add(Me.Button3)
        Me.GroupBox6.Controls.Add(Me.Panel28)
        Me.GroupBox6.Controls.Add(Me.Panel33)
        Me.GroupBox6.Location = New System.Drawing.Point(1044, 25)
        Me.GroupBox6.Name = "GroupBox6"
        Me.GroupBox6.Size = New System.Drawing.Size(290, 270)
        Me.GroupBox6.TabIndex = 64
        Me.GroupBox6.TabStop = False
        Me.GroupBox6.Text = "Эстакада"
        '
        'Panel22
        '
        Me.Panel22.BackColor = System.Drawing.SystemColors.Info
        Me.Panel22.Controls.Add(Me.Label6)
        Me.Panel22.Controls.Add(Me.TextBox29)
        Me.Panel22.Location = New System.Drawing.Point(15, 16)
        Me.Panel22.Name = "Panel22"
        Me.Panel22.Size = New System.Drawing.Size(269, 24)
        Me.Panel22.TabIndex = 13
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(10, 6)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(129, 13)
        Me.Label6.TabIndex = 0
        Me.Label6.Text = "Минимальная высота,м"
        '
        'TextBox29
        '
        Me.TextBox29.Location = New System.Drawing.Point(200, 3)
        Me.TextBox29.Name = "TextBox29"
        Me.TextBox29.Size = New System.Drawing.Size(50, 20)
        Me.TextBox29.TabIndex = 1
        Me.TextBox29.Text = "1.2"
        '
        'Panel24
        '
        Me.Panel24.BackColor = System.Drawing.SystemColors.Info
        Me.Panel24.Controls.Add(Me.Label17)
        Me.Panel24.Controls.Add(Me.Label18)
        Me.Panel24.Controls.Add(Me.TextBox31)
        Me.Panel24.Location = New System.Drawing.Point(21, 165)
        Me.Panel24.Name = "Panel24"
        Me.Panel24.Size = New System.Drawing.Size(269, 24)
        Me.Panel24.TabIndex = 11
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(14, 6)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(180, 13)
        Me.Label17.TabIndex = 2
        Me.Label17.Text = "Привязка оси к низу конструкции"
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(13, 34)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(113, 13)
        Me.Label18.TabIndex = 0
        Me.Label18.Text = "Песчаное основание"
        '
        'TextBox31
        '
        Me.TextBox31.Location = New System.Drawing.Point(207, 3)
        Me.TextBox31.Name = "TextBox31"
        Me.TextBox31.Size = New System.Drawing.Size(50, 20)
        Me.TextBox31.TabIndex = 1
        Me.TextBox31.Text = "300"
        '
        'Panel27
        '
        Me.Panel27.Controls.Add(Me.Label23)
        Me.Panel27.Controls.Add(Me.TextBox34)
        Me.Panel27.Location = New System.Drawing.Point(19, 212)
        Me.Panel27.Name = "Panel27"
        Me.Panel27.Size = New System.Drawing.Size(137, 24)
        Me.Panel27.TabIndex = 10
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(9, 7)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(89, 13)
        Me.Label23.TabIndex = 0
        Me.Label23.Text = "Высота сечения"
        '
        'TextBox34
        '
        Me.TextBox34.Location = New System.Drawing.Point(102, 2)
        Me.TextBox34.Name = "TextBox34"
        Me.TextBox34.Size = New System.Drawing.Size(50, 20)
        Me.TextBox34.TabIndex = 1
        Me.TextBox34.Text = "0"
        '
        'Button3
        '
        Me.Button3.Location = New System.Drawing.Point(209, 242)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(75, 23)
        Me.Button3.TabIndex = 10
        Me.Button3.Text = "Записать"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'Panel28
        '
        Me.Panel28.BackColor = System.Drawing.SystemColors.InactiveCaption
        Me.Panel28.Controls.Add(Me.Label33)
        Me.Panel28.Controls.Add(Me.TextBox35)
        Me.Panel28.Location = New System.Drawing.Point(154, 96)
        Me.Panel28.Name = "Panel28"
        Me.Panel28.Size = New System.Drawing.Size(120, 24)
        Me.Panel28.TabIndex = 5
        '
        'Label33
        '
        Me.Label33.AutoSize = True
        Me.Label33.Location = New System.Drawing.Point(8, 8)
        Me.Label33.Name = "Label33"
        Me.Label33.Size = New System.Drawing.Size(57, 13)
        Me.Label33.TabIndex = 0
        Me.Label33.Text = "Изоляция"
        '
        'TextBox35
        '
        Me.TextBox35.Location = New System.Drawing.Point(83, 3)
        Me.TextBox35.Name = "TextBox35"
        Me.TextBox35.Size = New System.Drawing.Size(50, 20)
        Me.TextBox35.TabIndex = 1
        Me.TextBox35.Text = "50"
        '
        'Panel33
        '
        Me.Panel33.Controls.Add(Me.Label55)
        Me.Panel33.Controls.Add(Me.TextBox40)
        Me.Panel33.Location = New System.Drawing.Point(153, 211)
        Me.Panel33.Name = "Panel33"
        Me.Panel33.Size = New System.Drawing.Size(137, 24)
        Me.Panel33.TabIndex = 0
        '
        'Label55
        '
        Me.Label55.AutoSize = True
        Me.Label55.Location = New System.Drawing.Point(9, 7)
        Me.Label55.Name = "Label55"
        Me.Label55.Size = New System.Drawing.Size(90, 13)
        Me.Label55.TabIndex = 0
        Me.Label55.Text = "Ширина сечения"
        '
        'TextBox40
        '
        Me.TextBox40.Location = New System.Drawing.Point(102, 2)
        Me.TextBox40.Name = "TextBox40"
        Me.TextBox40.Size = New System.Drawing.Size(50, 20)
        Me.TextBox40.TabIndex = 1
        Me.TextBox40.Text = "40"
        '
        'GroupBox8
        '
        Me.GroupBox8.Controls.Add(Me.TextBox3)
        Me.GroupBox8.Controls.Add(Me.Label21)
        Me.GroupBox8.Controls.Add(Me.TextBox2)
        Me.GroupBox8.Controls.Add(Me.Button1)
        Me.GroupBox8.Controls.Add(Me.TextBox6)
        Me.GroupBox8.Controls.Add(Me.Label22)
        Me.GroupBox8.Controls.Add(Me.TextBox4)
        Me.GroupBox8.Controls.Add(Me.TextBox5)
        Me.GroupBox8.Location = New System.Drawing.Point(7, 443)
        Me.GroupBox8.Name = "GroupBox8"
        Me.GroupBox8.Size = New System.Drawing.Size(741, 166)
        Me.GroupBox8.TabIndex = 65
        Me.GroupBox8.TabStop = False
        Me.GroupBox8.Text = "Подписи на плане и профиле"
        '
        'Form1
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 13.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.ClientSize = New System.Drawing.Size(743, 612)
        Me.Controls.Add(Me.GroupBox8)
        Me.Controls.Add(Me.GroupBox6)
        Me.Controls.Add(Me.GroupBox5)
        Me.Controls.Add(Me.GroupBox4)
        Me.Controls.Add(Me.GroupBox3)
        Me.Controls.Add(Me.GroupBox2)
        Me.Controls.Add(Me.Label1)
        Me.Controls.Add(Me.DataGridView2)
        Me.Controls.Add(Me.Button8)
        Me.Controls.Add(Me.DataGridView1)
        Me.Controls.Add(Me.DataGridView3)
        Me.Controls.Add(Me.Label16)
        Me.Controls.Add(Me.Label15)
        Me.Controls.Add(Me.Label8)
        Me.Controls.Add(Me.ComboBox5)
        Me.Controls.Add(Me.Label7)
        Me.Controls.Add(Me.ComboBox4)
        Me.Controls.Add(Me.Label3)
        Me.Controls.Add(Me.Label2)
        Me.Controls.Add(Me.ComboBox3)
        Me.Controls.Add(Me.ComboBox2)
        Me.Controls.Add(Me.ComboBox1)
        Me.MaximumSize = New System.Drawing.Size(1800, 750)
        Me.Name = "Form1"
        Me.Text = "Cечения"
        CType(Me.DataGridView1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.DataGridView3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.GroupBox2.ResumeLayout(False)
        Me.GroupBox2.PerformLayout()
        Me.GroupBox3.ResumeLayout(False)
        Me.GroupBox3.PerformLayout()
        Me.Panel20.ResumeLayout(False)
        Me.Panel20.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.Panel4.ResumeLayout(False)
        Me.Panel4.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.GroupBox4.ResumeLayout(False)
        Me.GroupBox4.PerformLayout()
        Me.GroupBox7.ResumeLayout(False)
        Me.GroupBox7.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        Me.Panel11.ResumeLayout(False)
        Me.Panel11.PerformLayout()
        Me.Panel7.ResumeLayout(False)
        Me.Panel7.PerformLayout()
        Me.Panel8.ResumeLayout(False)
        Me.Panel8.PerformLayout()
        Me.Panel9.ResumeLayout(False)
        Me.Panel9.PerformLayout()
        Me.Panel10.ResumeLayout(False)
        Me.Panel10.PerformLayout()
        Me.GroupBox5.ResumeLayout(False)
        Me.Panel21.ResumeLayout(False)
        Me.Panel21.PerformLayout()
        Me.Panel19.ResumeLayout(False)
        Me.Panel19.PerformLayout()
        Me.Panel18.ResumeLayout(False)
        Me.Panel18.PerformLayout()
        Me.Panel12.ResumeLayout(False)
        Me.Panel12.PerformLayout()
        Me.Panel13.ResumeLayout(False)
        Me.Panel13.PerformLayout()
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        Me.Panel16.ResumeLayout(False)
        Me.Panel16.PerformLayout()
        Me.Panel17.ResumeLayout(False)
        Me.Panel17.PerformLayout()
        Me.GroupBox1.ResumeLayout(False)
        Me.Panel25.ResumeLayout(False)
        Me.Panel25.PerformLayout()
        Me.Panel26.ResumeLayout(False)
        Me.Panel26.PerformLayout()
        Me.Panel30.ResumeLayout(False)
        Me.Panel30.PerformLayout()
        Me.GroupBox6.ResumeLayout(False)
        Me.Panel22.ResumeLayout(False)
        Me.Panel22.PerformLayout()
        Me.Panel24.ResumeLayout(False)
        Me.Panel24.PerformLayout()
        Me.Panel27.ResumeLayout(False)
        Me.Panel27.PerformLayout()
        Me.Panel28.ResumeLayout(False)
        Me.Panel28.PerformLayout()
        Me.Panel33.ResumeLayout(False)
        Me.Panel33.PerformLayout()
        Me.GroupBox8.ResumeLayout(False)
        Me.GroupBox8.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub

    Friend WithEvents Label1 As Label
    Friend WithEvents Label2 As Label
    Friend WithEvents Label3 As Label
    Friend WithEvents Label8 As Label
    Friend WithEvents Button1 As Button
    Friend WithEvents Label15 As Label
    Friend WithEvents Label16 As Label
    Friend WithEvents Label21 As Label
    Friend WithEvents Label22 As Label
    Friend WithEvents Column0 As DataGridViewTextBoxColumn
    Friend WithEvents Column1 As DataGridViewTextBoxColumn
    Friend WithEvents Column2 As DataGridViewTextBoxColumn
    Friend WithEvents Column3 As DataGridViewTextBoxColumn
    Friend WithEvents Column4 As DataGridViewTextBoxColumn
    Friend WithEvents Column17 As DataGridViewTextBoxColumn
    Friend WithEvents Column18 As DataGridViewTextBoxColumn
    Friend WithEvents Column19 As DataGridViewTextBoxColumn
    Friend WithEvents Column20 As DataGridViewTextBoxColumn
    Friend WithEvents Column21 As DataGridViewTextBoxColumn
    Friend WithEvents Column22 As DataGridViewTextBoxColumn
    Friend WithEvents Column23 As DataGridViewTextBoxColumn
    Friend WithEvents Column24 As DataGridViewTextBoxColumn
    Friend WithEvents Column30 As DataGridViewTextBoxColumn
    Friend WithEvents Column31 As DataGridViewTextBoxColumn
    Friend WithEvents Column32 As DataGridViewTextBoxColumn
    Friend WithEvents Column33 As DataGridViewTextBoxColumn
    Friend WithEvents Column34 As DataGridViewTextBoxColumn
    Friend WithEvents Column35 As DataGridViewTextBoxColumn
    Friend WithEvents Column36 As DataGridViewTextBoxColumn
    Friend WithEvents Column37 As DataGridViewTextBoxColumn
    Friend WithEvents Column38 As DataGridViewTextBoxColumn
    Friend WithEvents Column39 As DataGridViewTextBoxColumn
    Friend WithEvents Column40 As DataGridViewTextBoxColumn
    Friend WithEvents Column41 As DataGridViewTextBoxColumn
    Friend WithEvents Column42 As DataGridViewTextBoxColumn
    Friend WithEvents Column43 As DataGridViewTextBoxColumn
    Friend WithEvents Column44 As DataGridViewTextBoxColumn
    Friend WithEvents Column45 As DataGridViewTextBoxColumn
    Friend WithEvents Column46 As DataGridViewTextBoxColumn
    Friend WithEvents Column47 As DataGridViewTextBoxColumn
    Friend WithEvents Column48 As DataGridViewTextBoxColumn
    Friend WithEvents Column49 As DataGridViewTextBoxColumn
    Friend WithEvents Column50 As DataGridViewTextBoxColumn
    Friend WithEvents Column51 As DataGridViewTextBoxColumn
    Friend WithEvents Column52 As DataGridViewTextBoxColumn
    Friend WithEvents Column53 As DataGridViewTextBoxColumn
    Friend WithEvents Column54 As DataGridViewTextBoxColumn
    Friend WithEvents Column55 As DataGridViewTextBoxColumn
    Friend WithEvents Column56 As DataGridViewTextBoxColumn
    Friend WithEvents Column57 As DataGridViewTextBoxColumn
    Friend WithEvents Column58 As DataGridViewTextBoxColumn
    Friend WithEvents Column59 As DataGridViewTextBoxColumn
    Friend WithEvents Column60 As DataGridViewTextBoxColumn
    Friend WithEvents Column61 As DataGridViewTextBoxColumn
    Friend WithEvents Column62 As DataGridViewTextBoxColumn
    Friend WithEvents Column63 As DataGridViewTextBoxColumn
    Friend WithEvents Column64 As DataGridViewTextBoxColumn
    Friend WithEvents Column65 As DataGridViewTextBoxColumn
    Friend WithEvents Column66 As DataGridViewTextBoxColumn
End Class
