Partial Class UserControl1
    Inherits System.Windows.Forms.UserControl

    'NOTE: The following procedure is required by the Windows Form Designer
    'It can be modified using the Windows Form Designer.  
    'Do not modify it using the code editor.
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim DataGridViewCellStyle31 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle32 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle33 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle34 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle35 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle36 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle37 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle38 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle39 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle40 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle41 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle42 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Me.pnlKolor = New System.Windows.Forms.Panel()
        Me.lblMAC = New System.Windows.Forms.Label()
        Me.Label8 = New System.Windows.Forms.Label()
        Me.Button1 = New System.Windows.Forms.Button()
        Me.Timer1 = New System.Windows.Forms.Timer(Me.components)
        Me.TreeView = New System.Windows.Forms.TreeView()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.TabControl2 = New System.Windows.Forms.TabControl()
        Me.TabPage5 = New System.Windows.Forms.TabPage()
        Me.chkLEDonly = New System.Windows.Forms.CheckBox()
        Me.lblOR_AND = New System.Windows.Forms.Label()
        Me.AlarmCombo2 = New System.Windows.Forms.ComboBox()
        Me.AlarmCombo3 = New System.Windows.Forms.ComboBox()
        Me.AlarmCombo1 = New System.Windows.Forms.ComboBox()
        Me.TabPage6 = New System.Windows.Forms.TabPage()
        Me.Panel14 = New System.Windows.Forms.Panel()
        Me.TextBox2 = New System.Windows.Forms.TextBox()
        Me.Button7 = New System.Windows.Forms.Button()
        Me.lblUnit1_2 = New System.Windows.Forms.Label()
        Me.lblUnit1_1 = New System.Windows.Forms.Label()
        Me.NumericUpDown2 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown1 = New System.Windows.Forms.NumericUpDown()
        Me.lblTrig1_2 = New System.Windows.Forms.Label()
        Me.lblTrig1_1 = New System.Windows.Forms.Label()
        Me.lblSrcVar1 = New System.Windows.Forms.Label()
        Me.Label26 = New System.Windows.Forms.Label()
        Me.Label25 = New System.Windows.Forms.Label()
        Me.Label19 = New System.Windows.Forms.Label()
        Me.cboR1Mode = New System.Windows.Forms.ComboBox()
        Me.TabPage7 = New System.Windows.Forms.TabPage()
        Me.Panel15 = New System.Windows.Forms.Panel()
        Me.TextBox3 = New System.Windows.Forms.TextBox()
        Me.Button8 = New System.Windows.Forms.Button()
        Me.lblTrig2_2 = New System.Windows.Forms.Label()
        Me.lblTrig2_1 = New System.Windows.Forms.Label()
        Me.lblUnit2_2 = New System.Windows.Forms.Label()
        Me.lblUnit2_1 = New System.Windows.Forms.Label()
        Me.NumericUpDown3 = New System.Windows.Forms.NumericUpDown()
        Me.NumericUpDown4 = New System.Windows.Forms.NumericUpDown()
        Me.lblSrcVar2 = New System.Windows.Forms.Label()
        Me.Label28 = New System.Windows.Forms.Label()
        Me.Label29 = New System.Windows.Forms.Label()
        Me.Label30 = New System.Windows.Forms.Label()
        Me.cboR2Mode = New System.Windows.Forms.ComboBox()
        Me.Label20 = New System.Windows.Forms.Label()
        Me.Label17 = New System.Windows.Forms.Label()
        Me.Label16 = New System.Windows.Forms.Label()
        Me.Label15 = New System.Windows.Forms.Label()
        Me.Label14 = New System.Windows.Forms.Label()
        Me.Label13 = New System.Windows.Forms.Label()
        Me.Button4 = New System.Windows.Forms.Button()
        Me.ComboBox4 = New System.Windows.Forms.ComboBox()
        Me.ComboBox3 = New System.Windows.Forms.ComboBox()
        Me.ComboBox2 = New System.Windows.Forms.ComboBox()
        Me.ComboBox1 = New System.Windows.Forms.ComboBox()
        Me.txtEtykietaEdit = New System.Windows.Forms.TextBox()
        Me.Button3 = New System.Windows.Forms.Button()
        Me.btnConnect = New System.Windows.Forms.Button()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Panel6 = New System.Windows.Forms.Panel()
        Me.TextBox1 = New System.Windows.Forms.TextBox()
        Me.Label9 = New System.Windows.Forms.Label()
        Me.Label10 = New System.Windows.Forms.Label()
        Me.Label11 = New System.Windows.Forms.Label()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.lblUnit4 = New System.Windows.Forms.Label()
        Me.lblUnit2 = New System.Windows.Forms.Label()
        Me.lblUnit3 = New System.Windows.Forms.Label()
        Me.lblUnit1 = New System.Windows.Forms.Label()
        Me.lblVal4 = New System.Windows.Forms.Label()
        Me.lblVal2 = New System.Windows.Forms.Label()
        Me.lblVal3 = New System.Windows.Forms.Label()
        Me.lblVal1 = New System.Windows.Forms.Label()
        Me.NameLabel4 = New System.Windows.Forms.Label()
        Me.NameLabel2 = New System.Windows.Forms.Label()
        Me.NameLabel3 = New System.Windows.Forms.Label()
        Me.NameLabel1 = New System.Windows.Forms.Label()
        Me.Timer2 = New System.Windows.Forms.Timer(Me.components)
        Me.Grid0 = New System.Windows.Forms.DataGridView()
        Me.TabControl1 = New System.Windows.Forms.TabControl()
        Me.TabPage1 = New System.Windows.Forms.TabPage()
        Me.Panel7 = New System.Windows.Forms.Panel()
        Me.label1 = New System.Windows.Forms.Label()
        Me.TabPage2 = New System.Windows.Forms.TabPage()
        Me.Panel8 = New System.Windows.Forms.Panel()
        Me.Grid1 = New System.Windows.Forms.DataGridView()
        Me.TabPage3 = New System.Windows.Forms.TabPage()
        Me.Panel9 = New System.Windows.Forms.Panel()
        Me.Grid2 = New System.Windows.Forms.DataGridView()
        Me.TabPage4 = New System.Windows.Forms.TabPage()
        Me.Panel10 = New System.Windows.Forms.Panel()
        Me.Grid3 = New System.Windows.Forms.DataGridView()
        Me.btnReadCoils = New System.Windows.Forms.Button()
        Me.txtStartAdress = New System.Windows.Forms.TextBox()
        Me.label2 = New System.Windows.Forms.Label()
        Me.txtSize = New System.Windows.Forms.TextBox()
        Me.label3 = New System.Windows.Forms.Label()
        Me.btnReadDisInp = New System.Windows.Forms.Button()
        Me.btnReadHoldReg = New System.Windows.Forms.Button()
        Me.btnReadInpReg = New System.Windows.Forms.Button()
        Me.groupBox1 = New System.Windows.Forms.GroupBox()
        Me.radChar = New System.Windows.Forms.RadioButton()
        Me.radWord = New System.Windows.Forms.RadioButton()
        Me.radBytes = New System.Windows.Forms.RadioButton()
        Me.radBits = New System.Windows.Forms.RadioButton()
        Me.txtUnit = New System.Windows.Forms.TextBox()
        Me.Label6 = New System.Windows.Forms.Label()
        Me.label4 = New System.Windows.Forms.Label()
        Me.grpExchange = New System.Windows.Forms.GroupBox()
        Me.grpData = New System.Windows.Forms.GroupBox()
        Me.txtIP = New System.Windows.Forms.TextBox()
        Me.Label5 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label7 = New System.Windows.Forms.Label()
        Me.lblEtykieta = New System.Windows.Forms.Label()
        Me.Button2 = New System.Windows.Forms.Button()
        Me.lblErr = New System.Windows.Forms.Label()
        Me.Panel4 = New System.Windows.Forms.Panel()
        Me.lblStatus = New System.Windows.Forms.Label()
        Me.Panel5 = New System.Windows.Forms.Panel()
        Me.Label21 = New System.Windows.Forms.Label()
        Me.lblAlarm = New System.Windows.Forms.Label()
        Me.pnlAlarmIndi = New System.Windows.Forms.Panel()
        Me.Panel13 = New System.Windows.Forms.Panel()
        Me.Label18 = New System.Windows.Forms.Label()
        Me.Panel12 = New System.Windows.Forms.Panel()
        Me.Panel11 = New System.Windows.Forms.Panel()
        Me.Label23 = New System.Windows.Forms.Label()
        Me.Label24 = New System.Windows.Forms.Label()
        Me.Label22 = New System.Windows.Forms.Label()
        Me.ModuleNumberLabel = New System.Windows.Forms.Label()
        Me.pnlCover = New System.Windows.Forms.Panel()
        Me.tmrMiganie = New System.Windows.Forms.Timer(Me.components)
        Me.Panel2.SuspendLayout()
        Me.TabControl2.SuspendLayout()
        Me.TabPage5.SuspendLayout()
        Me.TabPage6.SuspendLayout()
        Me.Panel14.SuspendLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage7.SuspendLayout()
        Me.Panel15.SuspendLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Panel3.SuspendLayout()
        Me.Panel6.SuspendLayout()
        CType(Me.Grid0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabControl1.SuspendLayout()
        Me.TabPage1.SuspendLayout()
        Me.TabPage2.SuspendLayout()
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage3.SuspendLayout()
        CType(Me.Grid2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TabPage4.SuspendLayout()
        CType(Me.Grid3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.groupBox1.SuspendLayout()
        Me.grpExchange.SuspendLayout()
        Me.Panel5.SuspendLayout()
        Me.SuspendLayout()
        '
        'pnlKolor
        '
        Me.pnlKolor.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.pnlKolor.BackColor = System.Drawing.Color.Gray
        Me.pnlKolor.Location = New System.Drawing.Point(286, 770)
        Me.pnlKolor.Name = "pnlKolor"
        Me.pnlKolor.Size = New System.Drawing.Size(56, 21)
        Me.pnlKolor.TabIndex = 12
        '
        'lblMAC
        '
        Me.lblMAC.AutoSize = True
        Me.lblMAC.BackColor = System.Drawing.Color.Transparent
        Me.lblMAC.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblMAC.Location = New System.Drawing.Point(84, 198)
        Me.lblMAC.Name = "lblMAC"
        Me.lblMAC.Size = New System.Drawing.Size(75, 13)
        Me.lblMAC.TabIndex = 11
        Me.lblMAC.Text = "FF:FF:FF:FF"
        '
        'Label8
        '
        Me.Label8.AutoSize = True
        Me.Label8.Location = New System.Drawing.Point(10, 198)
        Me.Label8.Name = "Label8"
        Me.Label8.Size = New System.Drawing.Size(74, 13)
        Me.Label8.TabIndex = 11
        Me.Label8.Text = "MAC Address:"
        '
        'Button1
        '
        Me.Button1.Location = New System.Drawing.Point(252, 810)
        Me.Button1.Name = "Button1"
        Me.Button1.Size = New System.Drawing.Size(86, 22)
        Me.Button1.TabIndex = 11
        Me.Button1.Text = "Refresh"
        Me.Button1.UseVisualStyleBackColor = True
        Me.Button1.Visible = False
        '
        'Timer1
        '
        Me.Timer1.Enabled = True
        Me.Timer1.Interval = 1000
        '
        'TreeView
        '
        Me.TreeView.Font = New System.Drawing.Font("Arial", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(0, Byte))
        Me.TreeView.HideSelection = False
        Me.TreeView.Location = New System.Drawing.Point(19, 801)
        Me.TreeView.Margin = New System.Windows.Forms.Padding(1)
        Me.TreeView.Name = "TreeView"
        Me.TreeView.ShowNodeToolTips = True
        Me.TreeView.Size = New System.Drawing.Size(197, 80)
        Me.TreeView.TabIndex = 36
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.Color.Orange
        Me.Panel2.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel2.Controls.Add(Me.TabControl2)
        Me.Panel2.Controls.Add(Me.Label20)
        Me.Panel2.Controls.Add(Me.Label17)
        Me.Panel2.Controls.Add(Me.Label16)
        Me.Panel2.Controls.Add(Me.Label15)
        Me.Panel2.Controls.Add(Me.Label14)
        Me.Panel2.Controls.Add(Me.Label13)
        Me.Panel2.Controls.Add(Me.Button4)
        Me.Panel2.Controls.Add(Me.ComboBox4)
        Me.Panel2.Controls.Add(Me.lblMAC)
        Me.Panel2.Controls.Add(Me.Label8)
        Me.Panel2.Controls.Add(Me.ComboBox3)
        Me.Panel2.Controls.Add(Me.ComboBox2)
        Me.Panel2.Controls.Add(Me.ComboBox1)
        Me.Panel2.Controls.Add(Me.txtEtykietaEdit)
        Me.Panel2.Controls.Add(Me.Button3)
        Me.Panel2.Location = New System.Drawing.Point(5, 220)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.Size = New System.Drawing.Size(393, 224)
        Me.Panel2.TabIndex = 37
        Me.Panel2.Visible = False
        '
        'TabControl2
        '
        Me.TabControl2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl2.Controls.Add(Me.TabPage5)
        Me.TabControl2.Controls.Add(Me.TabPage6)
        Me.TabControl2.Controls.Add(Me.TabPage7)
        Me.TabControl2.Location = New System.Drawing.Point(133, 44)
        Me.TabControl2.Name = "TabControl2"
        Me.TabControl2.SelectedIndex = 0
        Me.TabControl2.Size = New System.Drawing.Size(248, 147)
        Me.TabControl2.TabIndex = 62
        '
        'TabPage5
        '
        Me.TabPage5.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.TabPage5.Controls.Add(Me.chkLEDonly)
        Me.TabPage5.Controls.Add(Me.lblOR_AND)
        Me.TabPage5.Controls.Add(Me.AlarmCombo2)
        Me.TabPage5.Controls.Add(Me.AlarmCombo3)
        Me.TabPage5.Controls.Add(Me.AlarmCombo1)
        Me.TabPage5.Location = New System.Drawing.Point(4, 22)
        Me.TabPage5.Name = "TabPage5"
        Me.TabPage5.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage5.Size = New System.Drawing.Size(240, 121)
        Me.TabPage5.TabIndex = 0
        Me.TabPage5.Text = "Alarm Mode"
        '
        'chkLEDonly
        '
        Me.chkLEDonly.AutoSize = True
        Me.chkLEDonly.Location = New System.Drawing.Point(161, 11)
        Me.chkLEDonly.Name = "chkLEDonly"
        Me.chkLEDonly.Size = New System.Drawing.Size(71, 17)
        Me.chkLEDonly.TabIndex = 5
        Me.chkLEDonly.Text = "LED Only"
        Me.chkLEDonly.UseVisualStyleBackColor = True
        '
        'lblOR_AND
        '
        Me.lblOR_AND.AutoSize = True
        Me.lblOR_AND.Location = New System.Drawing.Point(51, 63)
        Me.lblOR_AND.Name = "lblOR_AND"
        Me.lblOR_AND.Size = New System.Drawing.Size(23, 13)
        Me.lblOR_AND.TabIndex = 4
        Me.lblOR_AND.Text = "OR"
        '
        'AlarmCombo2
        '
        Me.AlarmCombo2.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.AlarmCombo2.FormattingEnabled = True
        Me.AlarmCombo2.Location = New System.Drawing.Point(16, 36)
        Me.AlarmCombo2.Name = "AlarmCombo2"
        Me.AlarmCombo2.Size = New System.Drawing.Size(117, 21)
        Me.AlarmCombo2.TabIndex = 1
        '
        'AlarmCombo3
        '
        Me.AlarmCombo3.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.AlarmCombo3.FormattingEnabled = True
        Me.AlarmCombo3.Location = New System.Drawing.Point(16, 79)
        Me.AlarmCombo3.Name = "AlarmCombo3"
        Me.AlarmCombo3.Size = New System.Drawing.Size(117, 21)
        Me.AlarmCombo3.TabIndex = 2
        '
        'AlarmCombo1
        '
        Me.AlarmCombo1.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.AlarmCombo1.FormattingEnabled = True
        Me.AlarmCombo1.Location = New System.Drawing.Point(4, 9)
        Me.AlarmCombo1.Name = "AlarmCombo1"
        Me.AlarmCombo1.Size = New System.Drawing.Size(145, 21)
        Me.AlarmCombo1.TabIndex = 0
        '
        'TabPage6
        '
        Me.TabPage6.BackColor = System.Drawing.Color.Turquoise
        Me.TabPage6.Controls.Add(Me.Panel14)
        Me.TabPage6.Controls.Add(Me.Button7)
        Me.TabPage6.Controls.Add(Me.lblUnit1_2)
        Me.TabPage6.Controls.Add(Me.lblUnit1_1)
        Me.TabPage6.Controls.Add(Me.NumericUpDown2)
        Me.TabPage6.Controls.Add(Me.NumericUpDown1)
        Me.TabPage6.Controls.Add(Me.lblTrig1_2)
        Me.TabPage6.Controls.Add(Me.lblTrig1_1)
        Me.TabPage6.Controls.Add(Me.lblSrcVar1)
        Me.TabPage6.Controls.Add(Me.Label26)
        Me.TabPage6.Controls.Add(Me.Label25)
        Me.TabPage6.Controls.Add(Me.Label19)
        Me.TabPage6.Controls.Add(Me.cboR1Mode)
        Me.TabPage6.ImeMode = System.Windows.Forms.ImeMode.Hiragana
        Me.TabPage6.Location = New System.Drawing.Point(4, 22)
        Me.TabPage6.Name = "TabPage6"
        Me.TabPage6.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage6.Size = New System.Drawing.Size(240, 121)
        Me.TabPage6.TabIndex = 1
        Me.TabPage6.Text = "R1 Mode"
        '
        'Panel14
        '
        Me.Panel14.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel14.BackColor = System.Drawing.Color.Crimson
        Me.Panel14.Controls.Add(Me.TextBox2)
        Me.Panel14.Location = New System.Drawing.Point(0, 0)
        Me.Panel14.Name = "Panel14"
        Me.Panel14.Size = New System.Drawing.Size(125, 88)
        Me.Panel14.TabIndex = 17
        Me.Panel14.Visible = False
        '
        'TextBox2
        '
        Me.TextBox2.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox2.BackColor = System.Drawing.Color.Crimson
        Me.TextBox2.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox2.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox2.ForeColor = System.Drawing.Color.Yellow
        Me.TextBox2.Location = New System.Drawing.Point(9, 13)
        Me.TextBox2.Multiline = True
        Me.TextBox2.Name = "TextBox2"
        Me.TextBox2.Size = New System.Drawing.Size(104, 90)
        Me.TextBox2.TabIndex = 0
        Me.TextBox2.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button7
        '
        Me.Button7.Location = New System.Drawing.Point(155, 8)
        Me.Button7.Name = "Button7"
        Me.Button7.Size = New System.Drawing.Size(60, 32)
        Me.Button7.TabIndex = 15
        Me.Button7.Text = "Save"
        Me.Button7.UseVisualStyleBackColor = True
        Me.Button7.Visible = False
        '
        'lblUnit1_2
        '
        Me.lblUnit1_2.AutoSize = True
        Me.lblUnit1_2.Location = New System.Drawing.Point(162, 94)
        Me.lblUnit1_2.Name = "lblUnit1_2"
        Me.lblUnit1_2.Size = New System.Drawing.Size(16, 13)
        Me.lblUnit1_2.TabIndex = 14
        Me.lblUnit1_2.Text = "---"
        '
        'lblUnit1_1
        '
        Me.lblUnit1_1.AutoSize = True
        Me.lblUnit1_1.Location = New System.Drawing.Point(162, 68)
        Me.lblUnit1_1.Name = "lblUnit1_1"
        Me.lblUnit1_1.Size = New System.Drawing.Size(16, 13)
        Me.lblUnit1_1.TabIndex = 13
        Me.lblUnit1_1.Text = "---"
        '
        'NumericUpDown2
        '
        Me.NumericUpDown2.Location = New System.Drawing.Point(198, 90)
        Me.NumericUpDown2.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown2.Name = "NumericUpDown2"
        Me.NumericUpDown2.Size = New System.Drawing.Size(18, 20)
        Me.NumericUpDown2.TabIndex = 4
        '
        'NumericUpDown1
        '
        Me.NumericUpDown1.Location = New System.Drawing.Point(198, 64)
        Me.NumericUpDown1.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown1.Name = "NumericUpDown1"
        Me.NumericUpDown1.Size = New System.Drawing.Size(18, 20)
        Me.NumericUpDown1.TabIndex = 4
        '
        'lblTrig1_2
        '
        Me.lblTrig1_2.Location = New System.Drawing.Point(109, 91)
        Me.lblTrig1_2.Name = "lblTrig1_2"
        Me.lblTrig1_2.Size = New System.Drawing.Size(55, 19)
        Me.lblTrig1_2.TabIndex = 3
        Me.lblTrig1_2.Text = "0"
        Me.lblTrig1_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTrig1_1
        '
        Me.lblTrig1_1.Location = New System.Drawing.Point(109, 68)
        Me.lblTrig1_1.Name = "lblTrig1_1"
        Me.lblTrig1_1.Size = New System.Drawing.Size(55, 16)
        Me.lblTrig1_1.TabIndex = 3
        Me.lblTrig1_1.Text = "0"
        Me.lblTrig1_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblSrcVar1
        '
        Me.lblSrcVar1.AutoSize = True
        Me.lblSrcVar1.Location = New System.Drawing.Point(121, 41)
        Me.lblSrcVar1.Name = "lblSrcVar1"
        Me.lblSrcVar1.Size = New System.Drawing.Size(16, 13)
        Me.lblSrcVar1.TabIndex = 3
        Me.lblSrcVar1.Text = "---"
        '
        'Label26
        '
        Me.Label26.AutoSize = True
        Me.Label26.Location = New System.Drawing.Point(6, 95)
        Me.Label26.Name = "Label26"
        Me.Label26.Size = New System.Drawing.Size(97, 13)
        Me.Label26.TabIndex = 2
        Me.Label26.Text = "R1 trigger level #2:"
        '
        'Label25
        '
        Me.Label25.AutoSize = True
        Me.Label25.Location = New System.Drawing.Point(6, 68)
        Me.Label25.Name = "Label25"
        Me.Label25.Size = New System.Drawing.Size(97, 13)
        Me.Label25.TabIndex = 2
        Me.Label25.Text = "R1 trigger level #1:"
        '
        'Label19
        '
        Me.Label19.AutoSize = True
        Me.Label19.Location = New System.Drawing.Point(6, 41)
        Me.Label19.Name = "Label19"
        Me.Label19.Size = New System.Drawing.Size(84, 13)
        Me.Label19.TabIndex = 2
        Me.Label19.Text = "Source variable:"
        '
        'cboR1Mode
        '
        Me.cboR1Mode.FormattingEnabled = True
        Me.cboR1Mode.Location = New System.Drawing.Point(6, 6)
        Me.cboR1Mode.Name = "cboR1Mode"
        Me.cboR1Mode.Size = New System.Drawing.Size(136, 21)
        Me.cboR1Mode.TabIndex = 1
        '
        'TabPage7
        '
        Me.TabPage7.BackColor = System.Drawing.Color.Turquoise
        Me.TabPage7.Controls.Add(Me.Panel15)
        Me.TabPage7.Controls.Add(Me.Button8)
        Me.TabPage7.Controls.Add(Me.lblTrig2_2)
        Me.TabPage7.Controls.Add(Me.lblTrig2_1)
        Me.TabPage7.Controls.Add(Me.lblUnit2_2)
        Me.TabPage7.Controls.Add(Me.lblUnit2_1)
        Me.TabPage7.Controls.Add(Me.NumericUpDown3)
        Me.TabPage7.Controls.Add(Me.NumericUpDown4)
        Me.TabPage7.Controls.Add(Me.lblSrcVar2)
        Me.TabPage7.Controls.Add(Me.Label28)
        Me.TabPage7.Controls.Add(Me.Label29)
        Me.TabPage7.Controls.Add(Me.Label30)
        Me.TabPage7.Controls.Add(Me.cboR2Mode)
        Me.TabPage7.Location = New System.Drawing.Point(4, 22)
        Me.TabPage7.Name = "TabPage7"
        Me.TabPage7.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage7.Size = New System.Drawing.Size(240, 121)
        Me.TabPage7.TabIndex = 2
        Me.TabPage7.Text = "R2 Mode"
        '
        'Panel15
        '
        Me.Panel15.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel15.BackColor = System.Drawing.Color.Crimson
        Me.Panel15.Controls.Add(Me.TextBox3)
        Me.Panel15.Location = New System.Drawing.Point(58, 16)
        Me.Panel15.Name = "Panel15"
        Me.Panel15.Size = New System.Drawing.Size(125, 88)
        Me.Panel15.TabIndex = 18
        Me.Panel15.Visible = False
        '
        'TextBox3
        '
        Me.TextBox3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox3.BackColor = System.Drawing.Color.Crimson
        Me.TextBox3.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox3.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.TextBox3.ForeColor = System.Drawing.Color.Yellow
        Me.TextBox3.Location = New System.Drawing.Point(9, 13)
        Me.TextBox3.Multiline = True
        Me.TextBox3.Name = "TextBox3"
        Me.TextBox3.Size = New System.Drawing.Size(104, 90)
        Me.TextBox3.TabIndex = 0
        Me.TextBox3.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Button8
        '
        Me.Button8.Location = New System.Drawing.Point(156, 6)
        Me.Button8.Name = "Button8"
        Me.Button8.Size = New System.Drawing.Size(60, 31)
        Me.Button8.TabIndex = 16
        Me.Button8.Text = "Save"
        Me.Button8.UseVisualStyleBackColor = True
        Me.Button8.Visible = False
        '
        'lblTrig2_2
        '
        Me.lblTrig2_2.Location = New System.Drawing.Point(102, 90)
        Me.lblTrig2_2.Name = "lblTrig2_2"
        Me.lblTrig2_2.Size = New System.Drawing.Size(62, 21)
        Me.lblTrig2_2.TabIndex = 13
        Me.lblTrig2_2.Text = "---"
        Me.lblTrig2_2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblTrig2_1
        '
        Me.lblTrig2_1.Location = New System.Drawing.Point(102, 63)
        Me.lblTrig2_1.Name = "lblTrig2_1"
        Me.lblTrig2_1.Size = New System.Drawing.Size(62, 21)
        Me.lblTrig2_1.TabIndex = 14
        Me.lblTrig2_1.Text = "---"
        Me.lblTrig2_1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblUnit2_2
        '
        Me.lblUnit2_2.AutoSize = True
        Me.lblUnit2_2.Location = New System.Drawing.Point(162, 95)
        Me.lblUnit2_2.Name = "lblUnit2_2"
        Me.lblUnit2_2.Size = New System.Drawing.Size(16, 13)
        Me.lblUnit2_2.TabIndex = 12
        Me.lblUnit2_2.Text = "---"
        '
        'lblUnit2_1
        '
        Me.lblUnit2_1.AutoSize = True
        Me.lblUnit2_1.Location = New System.Drawing.Point(162, 68)
        Me.lblUnit2_1.Name = "lblUnit2_1"
        Me.lblUnit2_1.Size = New System.Drawing.Size(16, 13)
        Me.lblUnit2_1.TabIndex = 11
        Me.lblUnit2_1.Text = "---"
        '
        'NumericUpDown3
        '
        Me.NumericUpDown3.Location = New System.Drawing.Point(198, 91)
        Me.NumericUpDown3.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown3.Name = "NumericUpDown3"
        Me.NumericUpDown3.Size = New System.Drawing.Size(18, 20)
        Me.NumericUpDown3.TabIndex = 9
        '
        'NumericUpDown4
        '
        Me.NumericUpDown4.Location = New System.Drawing.Point(198, 64)
        Me.NumericUpDown4.Maximum = New Decimal(New Integer() {1000, 0, 0, 0})
        Me.NumericUpDown4.Name = "NumericUpDown4"
        Me.NumericUpDown4.Size = New System.Drawing.Size(18, 20)
        Me.NumericUpDown4.TabIndex = 10
        '
        'lblSrcVar2
        '
        Me.lblSrcVar2.AutoSize = True
        Me.lblSrcVar2.Location = New System.Drawing.Point(121, 41)
        Me.lblSrcVar2.Name = "lblSrcVar2"
        Me.lblSrcVar2.Size = New System.Drawing.Size(16, 13)
        Me.lblSrcVar2.TabIndex = 8
        Me.lblSrcVar2.Text = "---"
        '
        'Label28
        '
        Me.Label28.AutoSize = True
        Me.Label28.Location = New System.Drawing.Point(6, 95)
        Me.Label28.Name = "Label28"
        Me.Label28.Size = New System.Drawing.Size(97, 13)
        Me.Label28.TabIndex = 5
        Me.Label28.Text = "R1 trigger level #2:"
        '
        'Label29
        '
        Me.Label29.AutoSize = True
        Me.Label29.Location = New System.Drawing.Point(6, 68)
        Me.Label29.Name = "Label29"
        Me.Label29.Size = New System.Drawing.Size(97, 13)
        Me.Label29.TabIndex = 6
        Me.Label29.Text = "R1 trigger level #1:"
        '
        'Label30
        '
        Me.Label30.AutoSize = True
        Me.Label30.Location = New System.Drawing.Point(6, 41)
        Me.Label30.Name = "Label30"
        Me.Label30.Size = New System.Drawing.Size(84, 13)
        Me.Label30.TabIndex = 7
        Me.Label30.Text = "Source variable:"
        '
        'cboR2Mode
        '
        Me.cboR2Mode.FormattingEnabled = True
        Me.cboR2Mode.Location = New System.Drawing.Point(6, 6)
        Me.cboR2Mode.Name = "cboR2Mode"
        Me.cboR2Mode.Size = New System.Drawing.Size(136, 21)
        Me.cboR2Mode.TabIndex = 1
        '
        'Label20
        '
        Me.Label20.AutoSize = True
        Me.Label20.Location = New System.Drawing.Point(59, 56)
        Me.Label20.Name = "Label20"
        Me.Label20.Size = New System.Drawing.Size(35, 13)
        Me.Label20.TabIndex = 59
        Me.Label20.Text = "Name"
        '
        'Label17
        '
        Me.Label17.AutoSize = True
        Me.Label17.Location = New System.Drawing.Point(10, 25)
        Me.Label17.Name = "Label17"
        Me.Label17.Size = New System.Drawing.Size(33, 13)
        Me.Label17.TabIndex = 49
        Me.Label17.Text = "Label"
        '
        'Label16
        '
        Me.Label16.AutoSize = True
        Me.Label16.Location = New System.Drawing.Point(4, 157)
        Me.Label16.Name = "Label16"
        Me.Label16.Size = New System.Drawing.Size(49, 13)
        Me.Label16.TabIndex = 48
        Me.Label16.Text = "Value: 4."
        '
        'Label15
        '
        Me.Label15.AutoSize = True
        Me.Label15.Location = New System.Drawing.Point(4, 129)
        Me.Label15.Name = "Label15"
        Me.Label15.Size = New System.Drawing.Size(49, 13)
        Me.Label15.TabIndex = 47
        Me.Label15.Text = "Value: 3."
        '
        'Label14
        '
        Me.Label14.AutoSize = True
        Me.Label14.Location = New System.Drawing.Point(4, 102)
        Me.Label14.Name = "Label14"
        Me.Label14.Size = New System.Drawing.Size(49, 13)
        Me.Label14.TabIndex = 46
        Me.Label14.Text = "Value: 2."
        '
        'Label13
        '
        Me.Label13.AutoSize = True
        Me.Label13.Location = New System.Drawing.Point(4, 75)
        Me.Label13.Name = "Label13"
        Me.Label13.Size = New System.Drawing.Size(49, 13)
        Me.Label13.TabIndex = 45
        Me.Label13.Text = "Value: 1."
        '
        'Button4
        '
        Me.Button4.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button4.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Button4.Location = New System.Drawing.Point(283, 198)
        Me.Button4.Name = "Button4"
        Me.Button4.Size = New System.Drawing.Size(103, 20)
        Me.Button4.TabIndex = 44
        Me.Button4.Text = "Save changes"
        Me.Button4.UseVisualStyleBackColor = True
        '
        'ComboBox4
        '
        Me.ComboBox4.FormattingEnabled = True
        Me.ComboBox4.Location = New System.Drawing.Point(56, 153)
        Me.ComboBox4.Name = "ComboBox4"
        Me.ComboBox4.Size = New System.Drawing.Size(73, 21)
        Me.ComboBox4.TabIndex = 43
        '
        'ComboBox3
        '
        Me.ComboBox3.FormattingEnabled = True
        Me.ComboBox3.Location = New System.Drawing.Point(56, 126)
        Me.ComboBox3.Name = "ComboBox3"
        Me.ComboBox3.Size = New System.Drawing.Size(73, 21)
        Me.ComboBox3.TabIndex = 42
        '
        'ComboBox2
        '
        Me.ComboBox2.FormattingEnabled = True
        Me.ComboBox2.Location = New System.Drawing.Point(56, 99)
        Me.ComboBox2.Name = "ComboBox2"
        Me.ComboBox2.Size = New System.Drawing.Size(73, 21)
        Me.ComboBox2.TabIndex = 41
        '
        'ComboBox1
        '
        Me.ComboBox1.FormattingEnabled = True
        Me.ComboBox1.Location = New System.Drawing.Point(56, 72)
        Me.ComboBox1.Name = "ComboBox1"
        Me.ComboBox1.Size = New System.Drawing.Size(73, 21)
        Me.ComboBox1.TabIndex = 40
        '
        'txtEtykietaEdit
        '
        Me.txtEtykietaEdit.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.txtEtykietaEdit.Location = New System.Drawing.Point(62, 21)
        Me.txtEtykietaEdit.Name = "txtEtykietaEdit"
        Me.txtEtykietaEdit.Size = New System.Drawing.Size(259, 20)
        Me.txtEtykietaEdit.TabIndex = 39
        '
        'Button3
        '
        Me.Button3.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button3.Location = New System.Drawing.Point(327, 21)
        Me.Button3.Name = "Button3"
        Me.Button3.Size = New System.Drawing.Size(59, 20)
        Me.Button3.TabIndex = 38
        Me.Button3.Text = "Set"
        Me.Button3.UseVisualStyleBackColor = True
        '
        'btnConnect
        '
        Me.btnConnect.Location = New System.Drawing.Point(255, 858)
        Me.btnConnect.Name = "btnConnect"
        Me.btnConnect.Size = New System.Drawing.Size(83, 23)
        Me.btnConnect.TabIndex = 50
        Me.btnConnect.Text = "Connect"
        Me.btnConnect.UseVisualStyleBackColor = True
        Me.btnConnect.Visible = False
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.Color.Indigo
        Me.Panel3.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel3.Controls.Add(Me.Panel6)
        Me.Panel3.Controls.Add(Me.Label9)
        Me.Panel3.Controls.Add(Me.Label10)
        Me.Panel3.Controls.Add(Me.Label11)
        Me.Panel3.Controls.Add(Me.Label12)
        Me.Panel3.Controls.Add(Me.lblUnit4)
        Me.Panel3.Controls.Add(Me.lblUnit2)
        Me.Panel3.Controls.Add(Me.lblUnit3)
        Me.Panel3.Controls.Add(Me.lblUnit1)
        Me.Panel3.Controls.Add(Me.lblVal4)
        Me.Panel3.Controls.Add(Me.lblVal2)
        Me.Panel3.Controls.Add(Me.lblVal3)
        Me.Panel3.Controls.Add(Me.lblVal1)
        Me.Panel3.Controls.Add(Me.NameLabel4)
        Me.Panel3.Controls.Add(Me.NameLabel2)
        Me.Panel3.Controls.Add(Me.NameLabel3)
        Me.Panel3.Controls.Add(Me.NameLabel1)
        Me.Panel3.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Panel3.Location = New System.Drawing.Point(6, 96)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.Size = New System.Drawing.Size(392, 130)
        Me.Panel3.TabIndex = 38
        '
        'Panel6
        '
        Me.Panel6.Anchor = CType((System.Windows.Forms.AnchorStyles.Left Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel6.BackColor = System.Drawing.Color.Crimson
        Me.Panel6.Controls.Add(Me.TextBox1)
        Me.Panel6.Location = New System.Drawing.Point(12, 6)
        Me.Panel6.Name = "Panel6"
        Me.Panel6.Size = New System.Drawing.Size(368, 113)
        Me.Panel6.TabIndex = 16
        Me.Panel6.Visible = False
        '
        'TextBox1
        '
        Me.TextBox1.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TextBox1.BackColor = System.Drawing.Color.Crimson
        Me.TextBox1.BorderStyle = System.Windows.Forms.BorderStyle.None
        Me.TextBox1.ForeColor = System.Drawing.Color.Yellow
        Me.TextBox1.Location = New System.Drawing.Point(9, 13)
        Me.TextBox1.Multiline = True
        Me.TextBox1.Name = "TextBox1"
        Me.TextBox1.Size = New System.Drawing.Size(347, 90)
        Me.TextBox1.TabIndex = 0
        Me.TextBox1.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label9
        '
        Me.Label9.AutoSize = True
        Me.Label9.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label9.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.Label9.Location = New System.Drawing.Point(11, 85)
        Me.Label9.Name = "Label9"
        Me.Label9.Size = New System.Drawing.Size(27, 25)
        Me.Label9.TabIndex = 15
        Me.Label9.Text = "4."
        '
        'Label10
        '
        Me.Label10.AutoSize = True
        Me.Label10.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label10.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.Label10.Location = New System.Drawing.Point(11, 35)
        Me.Label10.Name = "Label10"
        Me.Label10.Size = New System.Drawing.Size(27, 25)
        Me.Label10.TabIndex = 14
        Me.Label10.Text = "2."
        '
        'Label11
        '
        Me.Label11.AutoSize = True
        Me.Label11.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label11.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.Label11.Location = New System.Drawing.Point(11, 60)
        Me.Label11.Name = "Label11"
        Me.Label11.Size = New System.Drawing.Size(27, 25)
        Me.Label11.TabIndex = 13
        Me.Label11.Text = "3."
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label12.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.Label12.Location = New System.Drawing.Point(11, 10)
        Me.Label12.Name = "Label12"
        Me.Label12.Size = New System.Drawing.Size(27, 25)
        Me.Label12.TabIndex = 12
        Me.Label12.Text = "1."
        '
        'lblUnit4
        '
        Me.lblUnit4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblUnit4.AutoSize = True
        Me.lblUnit4.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblUnit4.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.lblUnit4.Location = New System.Drawing.Point(306, 83)
        Me.lblUnit4.Name = "lblUnit4"
        Me.lblUnit4.Size = New System.Drawing.Size(30, 25)
        Me.lblUnit4.TabIndex = 11
        Me.lblUnit4.Text = "---"
        '
        'lblUnit2
        '
        Me.lblUnit2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblUnit2.AutoSize = True
        Me.lblUnit2.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblUnit2.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.lblUnit2.Location = New System.Drawing.Point(306, 33)
        Me.lblUnit2.Name = "lblUnit2"
        Me.lblUnit2.Size = New System.Drawing.Size(30, 25)
        Me.lblUnit2.TabIndex = 10
        Me.lblUnit2.Text = "---"
        '
        'lblUnit3
        '
        Me.lblUnit3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblUnit3.AutoSize = True
        Me.lblUnit3.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblUnit3.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.lblUnit3.Location = New System.Drawing.Point(306, 58)
        Me.lblUnit3.Name = "lblUnit3"
        Me.lblUnit3.Size = New System.Drawing.Size(30, 25)
        Me.lblUnit3.TabIndex = 9
        Me.lblUnit3.Text = "---"
        '
        'lblUnit1
        '
        Me.lblUnit1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblUnit1.AutoSize = True
        Me.lblUnit1.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblUnit1.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.lblUnit1.Location = New System.Drawing.Point(306, 8)
        Me.lblUnit1.Name = "lblUnit1"
        Me.lblUnit1.Size = New System.Drawing.Size(30, 25)
        Me.lblUnit1.TabIndex = 8
        Me.lblUnit1.Text = "---"
        '
        'lblVal4
        '
        Me.lblVal4.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblVal4.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblVal4.ForeColor = System.Drawing.Color.Yellow
        Me.lblVal4.Location = New System.Drawing.Point(208, 83)
        Me.lblVal4.Name = "lblVal4"
        Me.lblVal4.Size = New System.Drawing.Size(92, 25)
        Me.lblVal4.TabIndex = 7
        Me.lblVal4.Text = "---"
        Me.lblVal4.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVal2
        '
        Me.lblVal2.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblVal2.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblVal2.ForeColor = System.Drawing.Color.Yellow
        Me.lblVal2.Location = New System.Drawing.Point(208, 33)
        Me.lblVal2.Name = "lblVal2"
        Me.lblVal2.Size = New System.Drawing.Size(92, 25)
        Me.lblVal2.TabIndex = 6
        Me.lblVal2.Text = "---"
        Me.lblVal2.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVal3
        '
        Me.lblVal3.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblVal3.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblVal3.ForeColor = System.Drawing.Color.Yellow
        Me.lblVal3.Location = New System.Drawing.Point(208, 58)
        Me.lblVal3.Name = "lblVal3"
        Me.lblVal3.Size = New System.Drawing.Size(92, 25)
        Me.lblVal3.TabIndex = 5
        Me.lblVal3.Text = "---"
        Me.lblVal3.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'lblVal1
        '
        Me.lblVal1.Anchor = System.Windows.Forms.AnchorStyles.Right
        Me.lblVal1.Font = New System.Drawing.Font("Microsoft Sans Serif", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblVal1.ForeColor = System.Drawing.Color.Yellow
        Me.lblVal1.Location = New System.Drawing.Point(208, 8)
        Me.lblVal1.Name = "lblVal1"
        Me.lblVal1.Size = New System.Drawing.Size(92, 25)
        Me.lblVal1.TabIndex = 4
        Me.lblVal1.Text = "---"
        Me.lblVal1.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'NameLabel4
        '
        Me.NameLabel4.AutoSize = True
        Me.NameLabel4.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NameLabel4.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.NameLabel4.Location = New System.Drawing.Point(51, 85)
        Me.NameLabel4.Name = "NameLabel4"
        Me.NameLabel4.Size = New System.Drawing.Size(30, 25)
        Me.NameLabel4.TabIndex = 3
        Me.NameLabel4.Text = "---"
        '
        'NameLabel2
        '
        Me.NameLabel2.AutoSize = True
        Me.NameLabel2.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NameLabel2.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.NameLabel2.Location = New System.Drawing.Point(51, 35)
        Me.NameLabel2.Name = "NameLabel2"
        Me.NameLabel2.Size = New System.Drawing.Size(30, 25)
        Me.NameLabel2.TabIndex = 2
        Me.NameLabel2.Text = "---"
        '
        'NameLabel3
        '
        Me.NameLabel3.AutoSize = True
        Me.NameLabel3.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NameLabel3.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.NameLabel3.Location = New System.Drawing.Point(51, 60)
        Me.NameLabel3.Name = "NameLabel3"
        Me.NameLabel3.Size = New System.Drawing.Size(30, 25)
        Me.NameLabel3.TabIndex = 1
        Me.NameLabel3.Text = "---"
        '
        'NameLabel1
        '
        Me.NameLabel1.AutoSize = True
        Me.NameLabel1.Font = New System.Drawing.Font("Arial Narrow", 15.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.NameLabel1.ForeColor = System.Drawing.SystemColors.ButtonFace
        Me.NameLabel1.Location = New System.Drawing.Point(51, 10)
        Me.NameLabel1.Name = "NameLabel1"
        Me.NameLabel1.Size = New System.Drawing.Size(30, 25)
        Me.NameLabel1.TabIndex = 0
        Me.NameLabel1.Text = "---"
        '
        'Timer2
        '
        Me.Timer2.Interval = 500
        '
        'Grid0
        '
        Me.Grid0.AllowUserToAddRows = False
        Me.Grid0.AllowUserToDeleteRows = False
        Me.Grid0.AllowUserToResizeColumns = False
        Me.Grid0.AllowUserToResizeRows = False
        Me.Grid0.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle31.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle31.BackColor = System.Drawing.Color.FromArgb(CType(CType(255, Byte), Integer), CType(CType(128, Byte), Integer), CType(CType(0, Byte), Integer))
        DataGridViewCellStyle31.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle31.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle31.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle31.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle31.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grid0.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle31
        Me.Grid0.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle32.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle32.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle32.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle32.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle32.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle32.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle32.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Grid0.DefaultCellStyle = DataGridViewCellStyle32
        Me.Grid0.Location = New System.Drawing.Point(2, 2)
        Me.Grid0.Name = "Grid0"
        Me.Grid0.ReadOnly = True
        DataGridViewCellStyle33.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle33.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle33.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle33.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle33.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle33.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle33.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grid0.RowHeadersDefaultCellStyle = DataGridViewCellStyle33
        Me.Grid0.RowHeadersVisible = False
        Me.Grid0.RowHeadersWidth = 62
        Me.Grid0.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grid0.Size = New System.Drawing.Size(381, 638)
        Me.Grid0.TabIndex = 39
        '
        'TabControl1
        '
        Me.TabControl1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TabControl1.Controls.Add(Me.TabPage1)
        Me.TabControl1.Controls.Add(Me.TabPage2)
        Me.TabControl1.Controls.Add(Me.TabPage3)
        Me.TabControl1.Controls.Add(Me.TabPage4)
        Me.TabControl1.Location = New System.Drawing.Point(6, 450)
        Me.TabControl1.Margin = New System.Windows.Forms.Padding(0)
        Me.TabControl1.Multiline = True
        Me.TabControl1.Name = "TabControl1"
        Me.TabControl1.Padding = New System.Drawing.Point(0, 0)
        Me.TabControl1.SelectedIndex = 0
        Me.TabControl1.Size = New System.Drawing.Size(392, 532)
        Me.TabControl1.TabIndex = 39
        '
        'TabPage1
        '
        Me.TabPage1.Controls.Add(Me.Panel7)
        Me.TabPage1.Controls.Add(Me.Grid0)
        Me.TabPage1.Controls.Add(Me.label1)
        Me.TabPage1.Location = New System.Drawing.Point(4, 22)
        Me.TabPage1.Name = "TabPage1"
        Me.TabPage1.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage1.Size = New System.Drawing.Size(384, 506)
        Me.TabPage1.TabIndex = 0
        Me.TabPage1.Text = "Value: 1"
        Me.TabPage1.UseVisualStyleBackColor = True
        '
        'Panel7
        '
        Me.Panel7.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel7.Location = New System.Drawing.Point(10, 10)
        Me.Panel7.Name = "Panel7"
        Me.Panel7.Size = New System.Drawing.Size(261, 152)
        Me.Panel7.TabIndex = 40
        Me.Panel7.Visible = False
        '
        'label1
        '
        Me.label1.Location = New System.Drawing.Point(101, 320)
        Me.label1.Name = "label1"
        Me.label1.Size = New System.Drawing.Size(58, 14)
        Me.label1.TabIndex = 7
        Me.label1.Text = "0"
        Me.label1.Visible = False
        '
        'TabPage2
        '
        Me.TabPage2.Controls.Add(Me.Panel8)
        Me.TabPage2.Controls.Add(Me.Grid1)
        Me.TabPage2.Location = New System.Drawing.Point(4, 22)
        Me.TabPage2.Name = "TabPage2"
        Me.TabPage2.Padding = New System.Windows.Forms.Padding(3)
        Me.TabPage2.Size = New System.Drawing.Size(384, 506)
        Me.TabPage2.TabIndex = 1
        Me.TabPage2.Text = "Value: 2"
        Me.TabPage2.UseVisualStyleBackColor = True
        '
        'Panel8
        '
        Me.Panel8.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel8.Location = New System.Drawing.Point(9, 8)
        Me.Panel8.Name = "Panel8"
        Me.Panel8.Size = New System.Drawing.Size(261, 152)
        Me.Panel8.TabIndex = 41
        Me.Panel8.Visible = False
        '
        'Grid1
        '
        Me.Grid1.AllowUserToAddRows = False
        Me.Grid1.AllowUserToDeleteRows = False
        Me.Grid1.AllowUserToResizeColumns = False
        Me.Grid1.AllowUserToResizeRows = False
        Me.Grid1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle34.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle34.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle34.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle34.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle34.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle34.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle34.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grid1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle34
        Me.Grid1.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle35.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle35.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle35.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle35.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle35.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle35.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle35.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Grid1.DefaultCellStyle = DataGridViewCellStyle35
        Me.Grid1.Location = New System.Drawing.Point(2, 2)
        Me.Grid1.Name = "Grid1"
        DataGridViewCellStyle36.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle36.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle36.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle36.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle36.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle36.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle36.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grid1.RowHeadersDefaultCellStyle = DataGridViewCellStyle36
        Me.Grid1.RowHeadersVisible = False
        Me.Grid1.RowHeadersWidth = 62
        Me.Grid1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grid1.Size = New System.Drawing.Size(381, 638)
        Me.Grid1.TabIndex = 40
        '
        'TabPage3
        '
        Me.TabPage3.Controls.Add(Me.Panel9)
        Me.TabPage3.Controls.Add(Me.Grid2)
        Me.TabPage3.Location = New System.Drawing.Point(4, 22)
        Me.TabPage3.Name = "TabPage3"
        Me.TabPage3.Size = New System.Drawing.Size(384, 506)
        Me.TabPage3.TabIndex = 2
        Me.TabPage3.Text = "Value: 3"
        Me.TabPage3.UseVisualStyleBackColor = True
        '
        'Panel9
        '
        Me.Panel9.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel9.Location = New System.Drawing.Point(9, 8)
        Me.Panel9.Name = "Panel9"
        Me.Panel9.Size = New System.Drawing.Size(261, 152)
        Me.Panel9.TabIndex = 42
        Me.Panel9.Visible = False
        '
        'Grid2
        '
        Me.Grid2.AllowUserToAddRows = False
        Me.Grid2.AllowUserToDeleteRows = False
        Me.Grid2.AllowUserToResizeColumns = False
        Me.Grid2.AllowUserToResizeRows = False
        Me.Grid2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle37.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle37.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle37.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle37.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle37.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle37.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle37.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grid2.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle37
        Me.Grid2.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle38.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle38.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle38.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle38.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle38.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle38.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle38.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Grid2.DefaultCellStyle = DataGridViewCellStyle38
        Me.Grid2.Location = New System.Drawing.Point(2, 2)
        Me.Grid2.Name = "Grid2"
        DataGridViewCellStyle39.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
        DataGridViewCellStyle39.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle39.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle39.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle39.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle39.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle39.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grid2.RowHeadersDefaultCellStyle = DataGridViewCellStyle39
        Me.Grid2.RowHeadersVisible = False
        Me.Grid2.RowHeadersWidth = 62
        Me.Grid2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grid2.Size = New System.Drawing.Size(381, 638)
        Me.Grid2.TabIndex = 41
        '
        'TabPage4
        '
        Me.TabPage4.Controls.Add(Me.Panel10)
        Me.TabPage4.Controls.Add(Me.Grid3)
        Me.TabPage4.Location = New System.Drawing.Point(4, 22)
        Me.TabPage4.Name = "TabPage4"
        Me.TabPage4.Size = New System.Drawing.Size(384, 506)
        Me.TabPage4.TabIndex = 3
        Me.TabPage4.Text = "Value: 4"
        Me.TabPage4.UseVisualStyleBackColor = True
        '
        'Panel10
        '
        Me.Panel10.BackColor = System.Drawing.Color.DodgerBlue
        Me.Panel10.Location = New System.Drawing.Point(9, 8)
        Me.Panel10.Name = "Panel10"
        Me.Panel10.Size = New System.Drawing.Size(261, 152)
        Me.Panel10.TabIndex = 42
        Me.Panel10.Visible = False
        '
        'Grid3
        '
        Me.Grid3.AllowUserToAddRows = False
        Me.Grid3.AllowUserToDeleteRows = False
        Me.Grid3.AllowUserToResizeColumns = False
        Me.Grid3.AllowUserToResizeRows = False
        Me.Grid3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        DataGridViewCellStyle40.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle40.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle40.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle40.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle40.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle40.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle40.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grid3.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle40
        Me.Grid3.ColumnHeadersHeightSizeMode = System.Windows.Forms.DataGridViewColumnHeadersHeightSizeMode.AutoSize
        DataGridViewCellStyle41.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle41.BackColor = System.Drawing.SystemColors.Window
        DataGridViewCellStyle41.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle41.ForeColor = System.Drawing.SystemColors.ControlText
        DataGridViewCellStyle41.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle41.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle41.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
        Me.Grid3.DefaultCellStyle = DataGridViewCellStyle41
        Me.Grid3.Location = New System.Drawing.Point(2, 2)
        Me.Grid3.Name = "Grid3"
        DataGridViewCellStyle42.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
        DataGridViewCellStyle42.BackColor = System.Drawing.SystemColors.Control
        DataGridViewCellStyle42.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        DataGridViewCellStyle42.ForeColor = System.Drawing.SystemColors.WindowText
        DataGridViewCellStyle42.SelectionBackColor = System.Drawing.SystemColors.Highlight
        DataGridViewCellStyle42.SelectionForeColor = System.Drawing.SystemColors.HighlightText
        DataGridViewCellStyle42.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
        Me.Grid3.RowHeadersDefaultCellStyle = DataGridViewCellStyle42
        Me.Grid3.RowHeadersVisible = False
        Me.Grid3.RowHeadersWidth = 62
        Me.Grid3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.FullRowSelect
        Me.Grid3.Size = New System.Drawing.Size(381, 638)
        Me.Grid3.TabIndex = 41
        '
        'btnReadCoils
        '
        Me.btnReadCoils.Location = New System.Drawing.Point(195, 39)
        Me.btnReadCoils.Name = "btnReadCoils"
        Me.btnReadCoils.Size = New System.Drawing.Size(50, 34)
        Me.btnReadCoils.TabIndex = 11
        Me.btnReadCoils.Text = "Read coils"
        '
        'txtStartAdress
        '
        Me.txtStartAdress.Location = New System.Drawing.Point(87, 51)
        Me.txtStartAdress.Name = "txtStartAdress"
        Me.txtStartAdress.Size = New System.Drawing.Size(36, 20)
        Me.txtStartAdress.TabIndex = 12
        Me.txtStartAdress.Text = "0"
        Me.txtStartAdress.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label2
        '
        Me.label2.Location = New System.Drawing.Point(13, 53)
        Me.label2.Name = "label2"
        Me.label2.Size = New System.Drawing.Size(74, 14)
        Me.label2.TabIndex = 13
        Me.label2.Text = "Start Adress"
        '
        'txtSize
        '
        Me.txtSize.Location = New System.Drawing.Point(87, 89)
        Me.txtSize.Name = "txtSize"
        Me.txtSize.Size = New System.Drawing.Size(36, 20)
        Me.txtSize.TabIndex = 14
        Me.txtSize.Text = "5"
        Me.txtSize.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'label3
        '
        Me.label3.Location = New System.Drawing.Point(13, 92)
        Me.label3.Name = "label3"
        Me.label3.Size = New System.Drawing.Size(74, 14)
        Me.label3.TabIndex = 15
        Me.label3.Text = "Size"
        '
        'btnReadDisInp
        '
        Me.btnReadDisInp.Location = New System.Drawing.Point(195, 76)
        Me.btnReadDisInp.Name = "btnReadDisInp"
        Me.btnReadDisInp.Size = New System.Drawing.Size(50, 35)
        Me.btnReadDisInp.TabIndex = 16
        Me.btnReadDisInp.Text = "Read discrete inputs"
        '
        'btnReadHoldReg
        '
        Me.btnReadHoldReg.Location = New System.Drawing.Point(251, 39)
        Me.btnReadHoldReg.Name = "btnReadHoldReg"
        Me.btnReadHoldReg.Size = New System.Drawing.Size(50, 34)
        Me.btnReadHoldReg.TabIndex = 17
        Me.btnReadHoldReg.Text = "Read holding register"
        '
        'btnReadInpReg
        '
        Me.btnReadInpReg.Location = New System.Drawing.Point(251, 77)
        Me.btnReadInpReg.Name = "btnReadInpReg"
        Me.btnReadInpReg.Size = New System.Drawing.Size(50, 35)
        Me.btnReadInpReg.TabIndex = 18
        Me.btnReadInpReg.Text = "Read input register"
        '
        'groupBox1
        '
        Me.groupBox1.Controls.Add(Me.radChar)
        Me.groupBox1.Controls.Add(Me.radWord)
        Me.groupBox1.Controls.Add(Me.radBytes)
        Me.groupBox1.Controls.Add(Me.radBits)
        Me.groupBox1.Location = New System.Drawing.Point(129, 10)
        Me.groupBox1.Name = "groupBox1"
        Me.groupBox1.Size = New System.Drawing.Size(60, 102)
        Me.groupBox1.TabIndex = 20
        Me.groupBox1.TabStop = False
        Me.groupBox1.Text = "Show as"
        '
        'radChar
        '
        Me.radChar.Location = New System.Drawing.Point(6, 75)
        Me.radChar.Name = "radChar"
        Me.radChar.Size = New System.Drawing.Size(52, 21)
        Me.radChar.TabIndex = 3
        Me.radChar.Text = "Char"
        '
        'radWord
        '
        Me.radWord.Location = New System.Drawing.Point(6, 54)
        Me.radWord.Name = "radWord"
        Me.radWord.Size = New System.Drawing.Size(52, 21)
        Me.radWord.TabIndex = 2
        Me.radWord.Text = "Word"
        '
        'radBytes
        '
        Me.radBytes.Location = New System.Drawing.Point(6, 36)
        Me.radBytes.Name = "radBytes"
        Me.radBytes.Size = New System.Drawing.Size(52, 20)
        Me.radBytes.TabIndex = 1
        Me.radBytes.Text = "Bytes"
        '
        'radBits
        '
        Me.radBits.Location = New System.Drawing.Point(6, 15)
        Me.radBits.Name = "radBits"
        Me.radBits.Size = New System.Drawing.Size(52, 21)
        Me.radBits.TabIndex = 0
        Me.radBits.Text = "Bits"
        '
        'txtUnit
        '
        Me.txtUnit.Location = New System.Drawing.Point(87, 25)
        Me.txtUnit.Name = "txtUnit"
        Me.txtUnit.Size = New System.Drawing.Size(36, 20)
        Me.txtUnit.TabIndex = 24
        Me.txtUnit.Text = "0"
        Me.txtUnit.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'Label6
        '
        Me.Label6.AutoSize = True
        Me.Label6.Location = New System.Drawing.Point(396, 16)
        Me.Label6.Name = "Label6"
        Me.Label6.Size = New System.Drawing.Size(39, 13)
        Me.Label6.TabIndex = 9
        Me.Label6.Text = "Label6"
        '
        'label4
        '
        Me.label4.Location = New System.Drawing.Point(13, 27)
        Me.label4.Name = "label4"
        Me.label4.Size = New System.Drawing.Size(74, 14)
        Me.label4.TabIndex = 25
        Me.label4.Text = "Unit"
        '
        'grpExchange
        '
        Me.grpExchange.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpExchange.Controls.Add(Me.label4)
        Me.grpExchange.Controls.Add(Me.Label6)
        Me.grpExchange.Controls.Add(Me.txtUnit)
        Me.grpExchange.Controls.Add(Me.groupBox1)
        Me.grpExchange.Controls.Add(Me.btnReadInpReg)
        Me.grpExchange.Controls.Add(Me.btnReadHoldReg)
        Me.grpExchange.Controls.Add(Me.btnReadDisInp)
        Me.grpExchange.Controls.Add(Me.label3)
        Me.grpExchange.Controls.Add(Me.txtSize)
        Me.grpExchange.Controls.Add(Me.label2)
        Me.grpExchange.Controls.Add(Me.txtStartAdress)
        Me.grpExchange.Controls.Add(Me.btnReadCoils)
        Me.grpExchange.Location = New System.Drawing.Point(12, 638)
        Me.grpExchange.Name = "grpExchange"
        Me.grpExchange.Size = New System.Drawing.Size(382, 121)
        Me.grpExchange.TabIndex = 17
        Me.grpExchange.TabStop = False
        Me.grpExchange.Text = "Data exhange"
        Me.grpExchange.Visible = False
        '
        'grpData
        '
        Me.grpData.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.grpData.Location = New System.Drawing.Point(11, 858)
        Me.grpData.Name = "grpData"
        Me.grpData.Size = New System.Drawing.Size(382, 0)
        Me.grpData.TabIndex = 16
        Me.grpData.TabStop = False
        Me.grpData.Text = "Data"
        Me.grpData.Visible = False
        '
        'txtIP
        '
        Me.txtIP.BackColor = System.Drawing.Color.White
        Me.txtIP.Cursor = System.Windows.Forms.Cursors.Default
        Me.txtIP.Enabled = False
        Me.txtIP.Font = New System.Drawing.Font("Microsoft Sans Serif", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.txtIP.ForeColor = System.Drawing.Color.Black
        Me.txtIP.Location = New System.Drawing.Point(79, 50)
        Me.txtIP.Name = "txtIP"
        Me.txtIP.Size = New System.Drawing.Size(117, 20)
        Me.txtIP.TabIndex = 5
        Me.txtIP.Text = "127.0.0.0"
        Me.txtIP.TextAlign = System.Windows.Forms.HorizontalAlignment.Center
        '
        'Label5
        '
        Me.Label5.AutoSize = True
        Me.Label5.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label5.Location = New System.Drawing.Point(49, 11)
        Me.Label5.Name = "Label5"
        Me.Label5.Size = New System.Drawing.Size(16, 16)
        Me.Label5.TabIndex = 8
        Me.Label5.Text = "0"
        '
        'Panel1
        '
        Me.Panel1.BackColor = System.Drawing.Color.Black
        Me.Panel1.Location = New System.Drawing.Point(265, 15)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.Size = New System.Drawing.Size(13, 12)
        Me.Panel1.TabIndex = 10
        '
        'Label7
        '
        Me.Label7.AutoSize = True
        Me.Label7.Location = New System.Drawing.Point(9, 54)
        Me.Label7.Name = "Label7"
        Me.Label7.Size = New System.Drawing.Size(61, 13)
        Me.Label7.TabIndex = 11
        Me.Label7.Text = "IP Address:"
        '
        'lblEtykieta
        '
        Me.lblEtykieta.BackColor = System.Drawing.Color.White
        Me.lblEtykieta.Font = New System.Drawing.Font("Arial Narrow", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblEtykieta.Location = New System.Drawing.Point(78, 8)
        Me.lblEtykieta.Name = "lblEtykieta"
        Me.lblEtykieta.Size = New System.Drawing.Size(170, 22)
        Me.lblEtykieta.TabIndex = 13
        Me.lblEtykieta.Text = "---"
        Me.lblEtykieta.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Button2
        '
        Me.Button2.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Button2.Enabled = False
        Me.Button2.Location = New System.Drawing.Point(301, 64)
        Me.Button2.Name = "Button2"
        Me.Button2.Size = New System.Drawing.Size(86, 22)
        Me.Button2.TabIndex = 14
        Me.Button2.Text = "Settings"
        Me.Button2.UseVisualStyleBackColor = True
        '
        'lblErr
        '
        Me.lblErr.Anchor = CType((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.lblErr.AutoEllipsis = True
        Me.lblErr.Font = New System.Drawing.Font("Arial Narrow", 8.25!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblErr.Location = New System.Drawing.Point(251, 40)
        Me.lblErr.Margin = New System.Windows.Forms.Padding(3)
        Me.lblErr.Name = "lblErr"
        Me.lblErr.Padding = New System.Windows.Forms.Padding(1)
        Me.lblErr.Size = New System.Drawing.Size(101, 19)
        Me.lblErr.TabIndex = 15
        Me.lblErr.Text = "---"
        Me.lblErr.TextAlign = System.Drawing.ContentAlignment.MiddleRight
        '
        'Panel4
        '
        Me.Panel4.BackColor = System.Drawing.Color.Black
        Me.Panel4.Location = New System.Drawing.Point(287, 15)
        Me.Panel4.Name = "Panel4"
        Me.Panel4.Size = New System.Drawing.Size(13, 12)
        Me.Panel4.TabIndex = 16
        '
        'lblStatus
        '
        Me.lblStatus.AutoSize = True
        Me.lblStatus.Location = New System.Drawing.Point(78, 34)
        Me.lblStatus.Name = "lblStatus"
        Me.lblStatus.Size = New System.Drawing.Size(16, 13)
        Me.lblStatus.TabIndex = 17
        Me.lblStatus.Text = "---"
        Me.lblStatus.TextAlign = System.Drawing.ContentAlignment.MiddleLeft
        '
        'Panel5
        '
        Me.Panel5.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.Panel5.BackColor = System.Drawing.Color.Orange
        Me.Panel5.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.Panel5.Controls.Add(Me.Label21)
        Me.Panel5.Controls.Add(Me.lblAlarm)
        Me.Panel5.Controls.Add(Me.pnlAlarmIndi)
        Me.Panel5.Controls.Add(Me.Panel13)
        Me.Panel5.Controls.Add(Me.Label18)
        Me.Panel5.Controls.Add(Me.Panel12)
        Me.Panel5.Controls.Add(Me.Panel11)
        Me.Panel5.Controls.Add(Me.Label23)
        Me.Panel5.Controls.Add(Me.Label24)
        Me.Panel5.Controls.Add(Me.Label22)
        Me.Panel5.Controls.Add(Me.lblEtykieta)
        Me.Panel5.Controls.Add(Me.Label7)
        Me.Panel5.Controls.Add(Me.lblStatus)
        Me.Panel5.Controls.Add(Me.txtIP)
        Me.Panel5.Controls.Add(Me.Panel1)
        Me.Panel5.Controls.Add(Me.Panel4)
        Me.Panel5.Controls.Add(Me.Button2)
        Me.Panel5.Controls.Add(Me.Label5)
        Me.Panel5.Controls.Add(Me.ModuleNumberLabel)
        Me.Panel5.Controls.Add(Me.lblErr)
        Me.Panel5.Location = New System.Drawing.Point(6, 3)
        Me.Panel5.Name = "Panel5"
        Me.Panel5.Size = New System.Drawing.Size(392, 94)
        Me.Panel5.TabIndex = 51
        '
        'Label21
        '
        Me.Label21.AutoSize = True
        Me.Label21.Location = New System.Drawing.Point(9, 34)
        Me.Label21.Name = "Label21"
        Me.Label21.Size = New System.Drawing.Size(40, 13)
        Me.Label21.TabIndex = 30
        Me.Label21.Text = "Phase:"
        '
        'lblAlarm
        '
        Me.lblAlarm.AutoSize = True
        Me.lblAlarm.Font = New System.Drawing.Font("Microsoft Sans Serif", 10.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.lblAlarm.ForeColor = System.Drawing.Color.FromArgb(CType(CType(192, Byte), Integer), CType(CType(0, Byte), Integer), CType(CType(0, Byte), Integer))
        Me.lblAlarm.Location = New System.Drawing.Point(159, 72)
        Me.lblAlarm.Name = "lblAlarm"
        Me.lblAlarm.Size = New System.Drawing.Size(49, 17)
        Me.lblAlarm.TabIndex = 29
        Me.lblAlarm.Text = "Alarm"
        Me.lblAlarm.Visible = False
        '
        'pnlAlarmIndi
        '
        Me.pnlAlarmIndi.BackColor = System.Drawing.Color.DimGray
        Me.pnlAlarmIndi.Location = New System.Drawing.Point(282, 74)
        Me.pnlAlarmIndi.Name = "pnlAlarmIndi"
        Me.pnlAlarmIndi.Size = New System.Drawing.Size(13, 12)
        Me.pnlAlarmIndi.TabIndex = 28
        Me.pnlAlarmIndi.Visible = False
        '
        'Panel13
        '
        Me.Panel13.BackColor = System.Drawing.Color.DimGray
        Me.Panel13.Location = New System.Drawing.Point(125, 74)
        Me.Panel13.Name = "Panel13"
        Me.Panel13.Size = New System.Drawing.Size(13, 12)
        Me.Panel13.TabIndex = 27
        Me.Panel13.Visible = False
        '
        'Label18
        '
        Me.Label18.AutoSize = True
        Me.Label18.Location = New System.Drawing.Point(99, 73)
        Me.Label18.Name = "Label18"
        Me.Label18.Size = New System.Drawing.Size(21, 13)
        Me.Label18.TabIndex = 26
        Me.Label18.Text = "R3"
        Me.Label18.Visible = False
        '
        'Panel12
        '
        Me.Panel12.BackColor = System.Drawing.Color.DimGray
        Me.Panel12.Location = New System.Drawing.Point(80, 74)
        Me.Panel12.Name = "Panel12"
        Me.Panel12.Size = New System.Drawing.Size(13, 12)
        Me.Panel12.TabIndex = 25
        '
        'Panel11
        '
        Me.Panel11.BackColor = System.Drawing.Color.DimGray
        Me.Panel11.Location = New System.Drawing.Point(34, 74)
        Me.Panel11.Name = "Panel11"
        Me.Panel11.Size = New System.Drawing.Size(13, 12)
        Me.Panel11.TabIndex = 24
        '
        'Label23
        '
        Me.Label23.AutoSize = True
        Me.Label23.Location = New System.Drawing.Point(53, 73)
        Me.Label23.Name = "Label23"
        Me.Label23.Size = New System.Drawing.Size(21, 13)
        Me.Label23.TabIndex = 23
        Me.Label23.Text = "R2"
        '
        'Label24
        '
        Me.Label24.AutoSize = True
        Me.Label24.Location = New System.Drawing.Point(9, 73)
        Me.Label24.Name = "Label24"
        Me.Label24.Size = New System.Drawing.Size(21, 13)
        Me.Label24.TabIndex = 22
        Me.Label24.Text = "R1"
        '
        'Label22
        '
        Me.Label22.AutoSize = True
        Me.Label22.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.Label22.Location = New System.Drawing.Point(5, 11)
        Me.Label22.Name = "Label22"
        Me.Label22.Size = New System.Drawing.Size(47, 16)
        Me.Label22.TabIndex = 19
        Me.Label22.Text = "Unit #"
        '
        'ModuleNumberLabel
        '
        Me.ModuleNumberLabel.AutoSize = True
        Me.ModuleNumberLabel.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.ModuleNumberLabel.Location = New System.Drawing.Point(357, 21)
        Me.ModuleNumberLabel.Name = "ModuleNumberLabel"
        Me.ModuleNumberLabel.Size = New System.Drawing.Size(23, 16)
        Me.ModuleNumberLabel.TabIndex = 8
        Me.ModuleNumberLabel.Text = "---"
        Me.ModuleNumberLabel.Visible = False
        '
        'pnlCover
        '
        Me.pnlCover.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.pnlCover.BackColor = System.Drawing.Color.Indigo
        Me.pnlCover.BorderStyle = System.Windows.Forms.BorderStyle.FixedSingle
        Me.pnlCover.Font = New System.Drawing.Font("Microsoft Sans Serif", 9.75!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(238, Byte))
        Me.pnlCover.Location = New System.Drawing.Point(6, 502)
        Me.pnlCover.Name = "pnlCover"
        Me.pnlCover.Size = New System.Drawing.Size(392, 130)
        Me.pnlCover.TabIndex = 52
        '
        'tmrMiganie
        '
        Me.tmrMiganie.Interval = 200
        '
        'UserControl1
        '
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.None
        Me.BackColor = System.Drawing.Color.SteelBlue
        Me.Controls.Add(Me.pnlCover)
        Me.Controls.Add(Me.Panel2)
        Me.Controls.Add(Me.TabControl1)
        Me.Controls.Add(Me.Panel5)
        Me.Controls.Add(Me.btnConnect)
        Me.Controls.Add(Me.Panel3)
        Me.Controls.Add(Me.pnlKolor)
        Me.Controls.Add(Me.grpData)
        Me.Controls.Add(Me.grpExchange)
        Me.Controls.Add(Me.TreeView)
        Me.Controls.Add(Me.Button1)
        Me.Margin = New System.Windows.Forms.Padding(2)
        Me.MinimumSize = New System.Drawing.Size(250, 325)
        Me.Name = "UserControl1"
        Me.Size = New System.Drawing.Size(404, 719)
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.TabControl2.ResumeLayout(False)
        Me.TabPage5.ResumeLayout(False)
        Me.TabPage5.PerformLayout()
        Me.TabPage6.ResumeLayout(False)
        Me.TabPage6.PerformLayout()
        Me.Panel14.ResumeLayout(False)
        Me.Panel14.PerformLayout()
        CType(Me.NumericUpDown2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage7.ResumeLayout(False)
        Me.TabPage7.PerformLayout()
        Me.Panel15.ResumeLayout(False)
        Me.Panel15.PerformLayout()
        CType(Me.NumericUpDown3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.NumericUpDown4, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.Panel6.ResumeLayout(False)
        Me.Panel6.PerformLayout()
        CType(Me.Grid0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabControl1.ResumeLayout(False)
        Me.TabPage1.ResumeLayout(False)
        Me.TabPage2.ResumeLayout(False)
        CType(Me.Grid1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage3.ResumeLayout(False)
        CType(Me.Grid2, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TabPage4.ResumeLayout(False)
        CType(Me.Grid3, System.ComponentModel.ISupportInitialize).EndInit()
        Me.groupBox1.ResumeLayout(False)
        Me.grpExchange.ResumeLayout(False)
        Me.grpExchange.PerformLayout()
        Me.Panel5.ResumeLayout(False)
        Me.Panel5.PerformLayout()
        Me.ResumeLayout(False)

    End Sub
End Class
