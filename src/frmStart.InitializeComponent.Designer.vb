Partial Class frmStart
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナーで生成されたコード "
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmStart))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
        Me.cmdQuit = New System.Windows.Forms.Button()
        Me.cmdHojo = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me._Label1_23 = New System.Windows.Forms.Label()
        Me._Label1_22 = New System.Windows.Forms.Label()
        Me._Label1_19 = New System.Windows.Forms.Label()
        Me.lblTel = New System.Windows.Forms.Label()
        Me.lblBusyo = New System.Windows.Forms.Label()
        Me._Label1_17 = New System.Windows.Forms.Label()
        Me.lblName = New System.Windows.Forms.Label()
        Me.lblKigyoName = New System.Windows.Forms.Label()
        Me.lblKigyoCode = New System.Windows.Forms.Label()
        Me._Label1_16 = New System.Windows.Forms.Label()
        Me._Label1_15 = New System.Windows.Forms.Label()
        Me._Label1_14 = New System.Windows.Forms.Label()
        Me._Label1_13 = New System.Windows.Forms.Label()
        Me._Label1_12 = New System.Windows.Forms.Label()
        Me._Label1_11 = New System.Windows.Forms.Label()
        Me._Label1_10 = New System.Windows.Forms.Label()
        Me._Label1_9 = New System.Windows.Forms.Label()
        Me._Label1_8 = New System.Windows.Forms.Label()
        Me._Label1_7 = New System.Windows.Forms.Label()
        Me._Label1_6 = New System.Windows.Forms.Label()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.lblMaster = New System.Windows.Forms.Label()
        Me.lblData = New System.Windows.Forms.Label()
        Me._Label1_5 = New System.Windows.Forms.Label()
        Me._Label1_4 = New System.Windows.Forms.Label()
        Me._Label1_3 = New System.Windows.Forms.Label()
        Me._Label1_2 = New System.Windows.Forms.Label()
        Me._Label1_1 = New System.Windows.Forms.Label()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me.Frame3 = New System.Windows.Forms.GroupBox()
        Me.Option2 = New System.Windows.Forms.RadioButton()
        Me.Option1 = New System.Windows.Forms.RadioButton()
        Me.Frame4_0 = New System.Windows.Forms.GroupBox()
        Me.cmdZero0 = New System.Windows.Forms.Button()
        Me.cmdZero1 = New System.Windows.Forms.Button()
        Me.cmdZero2 = New System.Windows.Forms.Button()
        Me.cmdZero3 = New System.Windows.Forms.Button()
        Me.cmdZero4 = New System.Windows.Forms.Button()
        Me.cmdZero5 = New System.Windows.Forms.Button()
        Me.cmdZero6 = New System.Windows.Forms.Button()
        Me.cmdZero7 = New System.Windows.Forms.Button()
        Me.cmdZero8 = New System.Windows.Forms.Button()
        Me._Picture1_0 = New System.Windows.Forms.PictureBox()
        Me.cmdNew8 = New System.Windows.Forms.Button()
        Me.cmdEdit8 = New System.Windows.Forms.Button()
        Me.cboR8 = New System.Windows.Forms.ComboBox()
        Me.cmdNew7 = New System.Windows.Forms.Button()
        Me.cmdEdit7 = New System.Windows.Forms.Button()
        Me.cboR7 = New System.Windows.Forms.ComboBox()
        Me.cmdNew6 = New System.Windows.Forms.Button()
        Me.cmdEdit6 = New System.Windows.Forms.Button()
        Me.cboR6 = New System.Windows.Forms.ComboBox()
        Me.cmdNew5 = New System.Windows.Forms.Button()
        Me.cmdEdit5 = New System.Windows.Forms.Button()
        Me.cboR5 = New System.Windows.Forms.ComboBox()
        Me.cmdNew4 = New System.Windows.Forms.Button()
        Me.cmdEdit4 = New System.Windows.Forms.Button()
        Me.cboR4 = New System.Windows.Forms.ComboBox()
        Me.cmdNew3 = New System.Windows.Forms.Button()
        Me.cmdEdit3 = New System.Windows.Forms.Button()
        Me.cboR3 = New System.Windows.Forms.ComboBox()
        Me.cmdNew2 = New System.Windows.Forms.Button()
        Me.cmdEdit2 = New System.Windows.Forms.Button()
        Me.cboR2 = New System.Windows.Forms.ComboBox()
        Me.cmdNew1 = New System.Windows.Forms.Button()
        Me.cmdEdit1 = New System.Windows.Forms.Button()
        Me.cboR1 = New System.Windows.Forms.ComboBox()
        Me.cmdNew0 = New System.Windows.Forms.Button()
        Me.cboR0 = New System.Windows.Forms.ComboBox()
        Me.cmdEdit0 = New System.Windows.Forms.Button()
        Me._optWeek_8 = New System.Windows.Forms.RadioButton()
        Me._optWeek_7 = New System.Windows.Forms.RadioButton()
        Me._optWeek_6 = New System.Windows.Forms.RadioButton()
        Me._optWeek_5 = New System.Windows.Forms.RadioButton()
        Me._optWeek_4 = New System.Windows.Forms.RadioButton()
        Me._optWeek_3 = New System.Windows.Forms.RadioButton()
        Me._optWeek_2 = New System.Windows.Forms.RadioButton()
        Me._optWeek_1 = New System.Windows.Forms.RadioButton()
        Me._optWeek_0 = New System.Windows.Forms.RadioButton()
        Me.DTWeek = New System.Windows.Forms.DateTimePicker()
        Me._Label1_20 = New System.Windows.Forms.Label()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Frame4_1 = New System.Windows.Forms.GroupBox()
        Me.cmdZeroD0 = New System.Windows.Forms.Button()
        Me.cmdZeroD1 = New System.Windows.Forms.Button()
        Me.cmdZeroD2 = New System.Windows.Forms.Button()
        Me.cmdZeroD3 = New System.Windows.Forms.Button()
        Me.cmdZeroD4 = New System.Windows.Forms.Button()
        Me._Picture1_1 = New System.Windows.Forms.PictureBox()
        Me.cboD4 = New System.Windows.Forms.ComboBox()
        Me._optDay_4 = New System.Windows.Forms.RadioButton()
        Me.cmdND4 = New System.Windows.Forms.Button()
        Me.cmdED4 = New System.Windows.Forms.Button()
        Me.cmdND3 = New System.Windows.Forms.Button()
        Me.cmdED3 = New System.Windows.Forms.Button()
        Me.cboD3 = New System.Windows.Forms.ComboBox()
        Me.cmdND2 = New System.Windows.Forms.Button()
        Me.cmdED2 = New System.Windows.Forms.Button()
        Me.cboD2 = New System.Windows.Forms.ComboBox()
        Me.cmdND1 = New System.Windows.Forms.Button()
        Me.cmdED1 = New System.Windows.Forms.Button()
        Me.cboD1 = New System.Windows.Forms.ComboBox()
        Me.cmdND0 = New System.Windows.Forms.Button()
        Me.cmdED0 = New System.Windows.Forms.Button()
        Me.cboD0 = New System.Windows.Forms.ComboBox()
        Me._optDay_0 = New System.Windows.Forms.RadioButton()
        Me._optDay_1 = New System.Windows.Forms.RadioButton()
        Me._optDay_2 = New System.Windows.Forms.RadioButton()
        Me._optDay_3 = New System.Windows.Forms.RadioButton()
        Me.DtDay = New System.Windows.Forms.DateTimePicker()
        Me._Label1_21 = New System.Windows.Forms.Label()
        Me.Label3 = New System.Windows.Forms.Label()
        Me._Label1_18 = New System.Windows.Forms.Label()
        Me.cmdExp = New System.Windows.Forms.Button()
        Me.cmdMail = New System.Windows.Forms.Button()
        Me.Frame2.SuspendLayout()
        Me.Frame1.SuspendLayout()
        Me.Frame3.SuspendLayout()
        Me.Frame4_0.SuspendLayout()
        CType(Me._Picture1_0, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Frame4_1.SuspendLayout()
        CType(Me._Picture1_1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
        '
        'cmdQuit
        '
        Me.cmdQuit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuit.Location = New System.Drawing.Point(816, 580)
        Me.cmdQuit.Name = "cmdQuit"
        Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuit.Size = New System.Drawing.Size(125, 37)
        Me.cmdQuit.TabIndex = 110
        Me.cmdQuit.Text = "終  了(&Q)"
        Me.cmdQuit.UseVisualStyleBackColor = False
        '
        'cmdHojo
        '
        Me.cmdHojo.BackColor = System.Drawing.SystemColors.Control
        Me.cmdHojo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdHojo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdHojo.Location = New System.Drawing.Point(660, 580)
        Me.cmdHojo.Name = "cmdHojo"
        Me.cmdHojo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdHojo.Size = New System.Drawing.Size(125, 37)
        Me.cmdHojo.TabIndex = 108
        Me.cmdHojo.Text = "補 助 機 能(&H)"
        Me.cmdHojo.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me._Label1_23)
        Me.Frame2.Controls.Add(Me._Label1_22)
        Me.Frame2.Controls.Add(Me._Label1_19)
        Me.Frame2.Controls.Add(Me.lblTel)
        Me.Frame2.Controls.Add(Me.lblBusyo)
        Me.Frame2.Controls.Add(Me._Label1_17)
        Me.Frame2.Controls.Add(Me.lblName)
        Me.Frame2.Controls.Add(Me.lblKigyoName)
        Me.Frame2.Controls.Add(Me.lblKigyoCode)
        Me.Frame2.Controls.Add(Me._Label1_16)
        Me.Frame2.Controls.Add(Me._Label1_15)
        Me.Frame2.Controls.Add(Me._Label1_14)
        Me.Frame2.Controls.Add(Me._Label1_13)
        Me.Frame2.Controls.Add(Me._Label1_12)
        Me.Frame2.Controls.Add(Me._Label1_11)
        Me.Frame2.Controls.Add(Me._Label1_10)
        Me.Frame2.Controls.Add(Me._Label1_9)
        Me.Frame2.Controls.Add(Me._Label1_8)
        Me.Frame2.Controls.Add(Me._Label1_7)
        Me.Frame2.Controls.Add(Me._Label1_6)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(12, 80)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(989, 105)
        Me.Frame2.TabIndex = 83
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "報 告 者 基 本 情 報"
        '
        '_Label1_23
        '
        Me._Label1_23.BackColor = System.Drawing.Color.Transparent
        Me._Label1_23.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_23.ForeColor = System.Drawing.Color.Red
        Me._Label1_23.Location = New System.Drawing.Point(80, 84)
        Me._Label1_23.Name = "_Label1_23"
        Me._Label1_23.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_23.Size = New System.Drawing.Size(17, 17)
        Me._Label1_23.TabIndex = 116
        Me._Label1_23.Text = "*"
        '
        '_Label1_22
        '
        Me._Label1_22.BackColor = System.Drawing.Color.Transparent
        Me._Label1_22.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_22.ForeColor = System.Drawing.Color.Red
        Me._Label1_22.Location = New System.Drawing.Point(130, 68)
        Me._Label1_22.Name = "_Label1_22"
        Me._Label1_22.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_22.Size = New System.Drawing.Size(17, 17)
        Me._Label1_22.TabIndex = 115
        Me._Label1_22.Text = "*"
        '
        '_Label1_19
        '
        Me._Label1_19.BackColor = System.Drawing.Color.Transparent
        Me._Label1_19.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_19.ForeColor = System.Drawing.Color.Red
        Me._Label1_19.Location = New System.Drawing.Point(130, 54)
        Me._Label1_19.Name = "_Label1_19"
        Me._Label1_19.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_19.Size = New System.Drawing.Size(17, 17)
        Me._Label1_19.TabIndex = 114
        Me._Label1_19.Text = "*"
        '
        'lblTel
        '
        Me.lblTel.BackColor = System.Drawing.SystemColors.Control
        Me.lblTel.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTel.Location = New System.Drawing.Point(268, 84)
        Me.lblTel.Name = "lblTel"
        Me.lblTel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTel.Size = New System.Drawing.Size(653, 17)
        Me.lblTel.TabIndex = 100
        Me.lblTel.Text = "Label2"
        '
        'lblBusyo
        '
        Me.lblBusyo.BackColor = System.Drawing.SystemColors.Control
        Me.lblBusyo.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblBusyo.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblBusyo.Location = New System.Drawing.Point(268, 68)
        Me.lblBusyo.Name = "lblBusyo"
        Me.lblBusyo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblBusyo.Size = New System.Drawing.Size(653, 17)
        Me.lblBusyo.TabIndex = 99
        Me.lblBusyo.Text = "Label2"
        '
        '_Label1_17
        '
        Me._Label1_17.BackColor = System.Drawing.Color.Transparent
        Me._Label1_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_17.Location = New System.Drawing.Point(256, 84)
        Me._Label1_17.Name = "_Label1_17"
        Me._Label1_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_17.Size = New System.Drawing.Size(17, 17)
        Me._Label1_17.TabIndex = 98
        Me._Label1_17.Text = "："
        '
        'lblName
        '
        Me.lblName.BackColor = System.Drawing.SystemColors.Control
        Me.lblName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblName.Location = New System.Drawing.Point(268, 52)
        Me.lblName.Name = "lblName"
        Me.lblName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblName.Size = New System.Drawing.Size(653, 17)
        Me.lblName.TabIndex = 97
        Me.lblName.Text = "Label2"
        '
        'lblKigyoName
        '
        Me.lblKigyoName.BackColor = System.Drawing.SystemColors.Control
        Me.lblKigyoName.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblKigyoName.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblKigyoName.Location = New System.Drawing.Point(268, 36)
        Me.lblKigyoName.Name = "lblKigyoName"
        Me.lblKigyoName.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblKigyoName.Size = New System.Drawing.Size(653, 17)
        Me.lblKigyoName.TabIndex = 96
        Me.lblKigyoName.Text = "Label2"
        '
        'lblKigyoCode
        '
        Me.lblKigyoCode.BackColor = System.Drawing.SystemColors.Control
        Me.lblKigyoCode.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblKigyoCode.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblKigyoCode.Location = New System.Drawing.Point(268, 20)
        Me.lblKigyoCode.Name = "lblKigyoCode"
        Me.lblKigyoCode.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblKigyoCode.Size = New System.Drawing.Size(653, 17)
        Me.lblKigyoCode.TabIndex = 95
        Me.lblKigyoCode.Text = "Label2"
        '
        '_Label1_16
        '
        Me._Label1_16.BackColor = System.Drawing.Color.Transparent
        Me._Label1_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_16.Location = New System.Drawing.Point(256, 68)
        Me._Label1_16.Name = "_Label1_16"
        Me._Label1_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_16.Size = New System.Drawing.Size(17, 17)
        Me._Label1_16.TabIndex = 94
        Me._Label1_16.Text = "："
        '
        '_Label1_15
        '
        Me._Label1_15.BackColor = System.Drawing.Color.Transparent
        Me._Label1_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_15.Location = New System.Drawing.Point(256, 52)
        Me._Label1_15.Name = "_Label1_15"
        Me._Label1_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_15.Size = New System.Drawing.Size(17, 17)
        Me._Label1_15.TabIndex = 93
        Me._Label1_15.Text = "："
        '
        '_Label1_14
        '
        Me._Label1_14.BackColor = System.Drawing.Color.Transparent
        Me._Label1_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_14.Location = New System.Drawing.Point(256, 36)
        Me._Label1_14.Name = "_Label1_14"
        Me._Label1_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_14.Size = New System.Drawing.Size(17, 17)
        Me._Label1_14.TabIndex = 92
        Me._Label1_14.Text = "："
        '
        '_Label1_13
        '
        Me._Label1_13.BackColor = System.Drawing.Color.Transparent
        Me._Label1_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_13.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_13.Location = New System.Drawing.Point(256, 20)
        Me._Label1_13.Name = "_Label1_13"
        Me._Label1_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_13.Size = New System.Drawing.Size(17, 17)
        Me._Label1_13.TabIndex = 91
        Me._Label1_13.Text = "："
        '
        '_Label1_12
        '
        Me._Label1_12.BackColor = System.Drawing.Color.Transparent
        Me._Label1_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_12.ForeColor = System.Drawing.Color.Red
        Me._Label1_12.Location = New System.Drawing.Point(68, 36)
        Me._Label1_12.Name = "_Label1_12"
        Me._Label1_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_12.Size = New System.Drawing.Size(17, 17)
        Me._Label1_12.TabIndex = 90
        Me._Label1_12.Text = "*"
        '
        '_Label1_11
        '
        Me._Label1_11.BackColor = System.Drawing.Color.Transparent
        Me._Label1_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_11.ForeColor = System.Drawing.Color.Red
        Me._Label1_11.Location = New System.Drawing.Point(92, 20)
        Me._Label1_11.Name = "_Label1_11"
        Me._Label1_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_11.Size = New System.Drawing.Size(17, 17)
        Me._Label1_11.TabIndex = 89
        Me._Label1_11.Text = "*"
        '
        '_Label1_10
        '
        Me._Label1_10.BackColor = System.Drawing.Color.Transparent
        Me._Label1_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_10.Location = New System.Drawing.Point(16, 84)
        Me._Label1_10.Name = "_Label1_10"
        Me._Label1_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_10.Size = New System.Drawing.Size(145, 17)
        Me._Label1_10.TabIndex = 88
        Me._Label1_10.Text = "電 話 番 号"
        '
        '_Label1_9
        '
        Me._Label1_9.BackColor = System.Drawing.Color.Transparent
        Me._Label1_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_9.Location = New System.Drawing.Point(16, 68)
        Me._Label1_9.Name = "_Label1_9"
        Me._Label1_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_9.Size = New System.Drawing.Size(145, 17)
        Me._Label1_9.TabIndex = 87
        Me._Label1_9.Text = "作 成 者 所 属 部 署"
        '
        '_Label1_8
        '
        Me._Label1_8.BackColor = System.Drawing.Color.Transparent
        Me._Label1_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_8.Location = New System.Drawing.Point(16, 52)
        Me._Label1_8.Name = "_Label1_8"
        Me._Label1_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_8.Size = New System.Drawing.Size(145, 17)
        Me._Label1_8.TabIndex = 86
        Me._Label1_8.Text = "申 請 義 務 者 氏 名"
        '
        '_Label1_7
        '
        Me._Label1_7.BackColor = System.Drawing.Color.Transparent
        Me._Label1_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_7.Location = New System.Drawing.Point(16, 36)
        Me._Label1_7.Name = "_Label1_7"
        Me._Label1_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_7.Size = New System.Drawing.Size(145, 17)
        Me._Label1_7.TabIndex = 85
        Me._Label1_7.Text = "企 業 名"
        '
        '_Label1_6
        '
        Me._Label1_6.BackColor = System.Drawing.Color.Transparent
        Me._Label1_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_6.Location = New System.Drawing.Point(16, 20)
        Me._Label1_6.Name = "_Label1_6"
        Me._Label1_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_6.Size = New System.Drawing.Size(145, 17)
        Me._Label1_6.TabIndex = 84
        Me._Label1_6.Text = "企 業 コ ー ド"
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.lblMaster)
        Me.Frame1.Controls.Add(Me.lblData)
        Me.Frame1.Controls.Add(Me._Label1_5)
        Me.Frame1.Controls.Add(Me._Label1_4)
        Me.Frame1.Controls.Add(Me._Label1_3)
        Me.Frame1.Controls.Add(Me._Label1_2)
        Me.Frame1.Controls.Add(Me._Label1_1)
        Me.Frame1.Controls.Add(Me._Label1_0)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(12, 12)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(989, 57)
        Me.Frame1.TabIndex = 74
        Me.Frame1.TabStop = False
        Me.Frame1.Text = "使用するファイル格納フォルダ"
        '
        'lblMaster
        '
        Me.lblMaster.BackColor = System.Drawing.SystemColors.Control
        Me.lblMaster.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMaster.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMaster.Location = New System.Drawing.Point(268, 36)
        Me.lblMaster.Name = "lblMaster"
        Me.lblMaster.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMaster.Size = New System.Drawing.Size(653, 17)
        Me.lblMaster.TabIndex = 82
        Me.lblMaster.Text = "Label2"
        '
        'lblData
        '
        Me.lblData.BackColor = System.Drawing.SystemColors.Control
        Me.lblData.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblData.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblData.Location = New System.Drawing.Point(268, 20)
        Me.lblData.Name = "lblData"
        Me.lblData.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblData.Size = New System.Drawing.Size(653, 17)
        Me.lblData.TabIndex = 81
        Me.lblData.Text = "Label2"
        '
        '_Label1_5
        '
        Me._Label1_5.BackColor = System.Drawing.Color.Transparent
        Me._Label1_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_5.Location = New System.Drawing.Point(256, 36)
        Me._Label1_5.Name = "_Label1_5"
        Me._Label1_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_5.Size = New System.Drawing.Size(17, 17)
        Me._Label1_5.TabIndex = 80
        Me._Label1_5.Text = "："
        '
        '_Label1_4
        '
        Me._Label1_4.BackColor = System.Drawing.Color.Transparent
        Me._Label1_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_4.Location = New System.Drawing.Point(256, 20)
        Me._Label1_4.Name = "_Label1_4"
        Me._Label1_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_4.Size = New System.Drawing.Size(17, 17)
        Me._Label1_4.TabIndex = 79
        Me._Label1_4.Text = "："
        '
        '_Label1_3
        '
        Me._Label1_3.BackColor = System.Drawing.Color.Transparent
        Me._Label1_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_3.ForeColor = System.Drawing.Color.Red
        Me._Label1_3.Location = New System.Drawing.Point(188, 36)
        Me._Label1_3.Name = "_Label1_3"
        Me._Label1_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_3.Size = New System.Drawing.Size(17, 17)
        Me._Label1_3.TabIndex = 78
        Me._Label1_3.Text = "*"
        '
        '_Label1_2
        '
        Me._Label1_2.BackColor = System.Drawing.Color.Transparent
        Me._Label1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_2.ForeColor = System.Drawing.Color.Red
        Me._Label1_2.Location = New System.Drawing.Point(152, 20)
        Me._Label1_2.Name = "_Label1_2"
        Me._Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_2.Size = New System.Drawing.Size(17, 17)
        Me._Label1_2.TabIndex = 77
        Me._Label1_2.Text = "*"
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.Color.Transparent
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_1.Location = New System.Drawing.Point(16, 36)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(197, 17)
        Me._Label1_1.TabIndex = 76
        Me._Label1_1.Text = "コードマスタファイル格納フォルダ"
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.Color.Transparent
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_0.Location = New System.Drawing.Point(16, 20)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(201, 17)
        Me._Label1_0.TabIndex = 75
        Me._Label1_0.Text = "デ ー タ 格 納 フ ォ ル ダ"
        '
        'Frame3
        '
        Me.Frame3.BackColor = System.Drawing.SystemColors.Control
        Me.Frame3.Controls.Add(Me.Option2)
        Me.Frame3.Controls.Add(Me.Option1)
        Me.Frame3.Controls.Add(Me.Frame4_0)
        Me.Frame3.Controls.Add(Me.Frame4_1)
        Me.Frame3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame3.Location = New System.Drawing.Point(12, 192)
        Me.Frame3.Name = "Frame3"
        Me.Frame3.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame3.Size = New System.Drawing.Size(989, 309)
        Me.Frame3.TabIndex = 101
        Me.Frame3.TabStop = False
        Me.Frame3.Text = "緊急時帳票"
        '
        'Option2
        '
        Me.Option2.BackColor = System.Drawing.SystemColors.Control
        Me.Option2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option2.Location = New System.Drawing.Point(508, 20)
        Me.Option2.Name = "Option2"
        Me.Option2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option2.Size = New System.Drawing.Size(65, 17)
        Me.Option2.TabIndex = 2
        Me.Option2.TabStop = True
        Me.Option2.Text = "日 次"
        Me.Option2.UseVisualStyleBackColor = False
        '
        'Option1
        '
        Me.Option1.BackColor = System.Drawing.SystemColors.Control
        Me.Option1.Checked = True
        Me.Option1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Option1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Option1.Location = New System.Drawing.Point(16, 20)
        Me.Option1.Name = "Option1"
        Me.Option1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Option1.Size = New System.Drawing.Size(65, 17)
        Me.Option1.TabIndex = 0
        Me.Option1.TabStop = True
        Me.Option1.Text = "週 次"
        Me.Option1.UseVisualStyleBackColor = False
        '
        'Frame4_0
        '
        Me.Frame4_0.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4_0.Controls.Add(Me.cmdZero0)
        Me.Frame4_0.Controls.Add(Me.cmdZero1)
        Me.Frame4_0.Controls.Add(Me.cmdZero2)
        Me.Frame4_0.Controls.Add(Me.cmdZero3)
        Me.Frame4_0.Controls.Add(Me.cmdZero4)
        Me.Frame4_0.Controls.Add(Me.cmdZero5)
        Me.Frame4_0.Controls.Add(Me.cmdZero6)
        Me.Frame4_0.Controls.Add(Me.cmdZero7)
        Me.Frame4_0.Controls.Add(Me.cmdZero8)
        Me.Frame4_0.Controls.Add(Me._Picture1_0)
        Me.Frame4_0.Controls.Add(Me.cmdNew8)
        Me.Frame4_0.Controls.Add(Me.cmdEdit8)
        Me.Frame4_0.Controls.Add(Me.cboR8)
        Me.Frame4_0.Controls.Add(Me.cmdNew7)
        Me.Frame4_0.Controls.Add(Me.cmdEdit7)
        Me.Frame4_0.Controls.Add(Me.cboR7)
        Me.Frame4_0.Controls.Add(Me.cmdNew6)
        Me.Frame4_0.Controls.Add(Me.cmdEdit6)
        Me.Frame4_0.Controls.Add(Me.cboR6)
        Me.Frame4_0.Controls.Add(Me.cmdNew5)
        Me.Frame4_0.Controls.Add(Me.cmdEdit5)
        Me.Frame4_0.Controls.Add(Me.cboR5)
        Me.Frame4_0.Controls.Add(Me.cmdNew4)
        Me.Frame4_0.Controls.Add(Me.cmdEdit4)
        Me.Frame4_0.Controls.Add(Me.cboR4)
        Me.Frame4_0.Controls.Add(Me.cmdNew3)
        Me.Frame4_0.Controls.Add(Me.cmdEdit3)
        Me.Frame4_0.Controls.Add(Me.cboR3)
        Me.Frame4_0.Controls.Add(Me.cmdNew2)
        Me.Frame4_0.Controls.Add(Me.cmdEdit2)
        Me.Frame4_0.Controls.Add(Me.cboR2)
        Me.Frame4_0.Controls.Add(Me.cmdNew1)
        Me.Frame4_0.Controls.Add(Me.cmdEdit1)
        Me.Frame4_0.Controls.Add(Me.cboR1)
        Me.Frame4_0.Controls.Add(Me.cmdNew0)
        Me.Frame4_0.Controls.Add(Me.cboR0)
        Me.Frame4_0.Controls.Add(Me.cmdEdit0)
        Me.Frame4_0.Controls.Add(Me._optWeek_8)
        Me.Frame4_0.Controls.Add(Me._optWeek_7)
        Me.Frame4_0.Controls.Add(Me._optWeek_6)
        Me.Frame4_0.Controls.Add(Me._optWeek_5)
        Me.Frame4_0.Controls.Add(Me._optWeek_4)
        Me.Frame4_0.Controls.Add(Me._optWeek_3)
        Me.Frame4_0.Controls.Add(Me._optWeek_2)
        Me.Frame4_0.Controls.Add(Me._optWeek_1)
        Me.Frame4_0.Controls.Add(Me._optWeek_0)
        Me.Frame4_0.Controls.Add(Me.DTWeek)
        Me.Frame4_0.Controls.Add(Me._Label1_20)
        Me.Frame4_0.Controls.Add(Me.Label2)
        Me.Frame4_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4_0.Location = New System.Drawing.Point(8, 21)
        Me.Frame4_0.Name = "Frame4_0"
        Me.Frame4_0.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4_0.Size = New System.Drawing.Size(481, 277)
        Me.Frame4_0.TabIndex = 102
        Me.Frame4_0.TabStop = False
        '
        'cmdZero0
        '
        Me.cmdZero0.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZero0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZero0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdZero0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZero0.Location = New System.Drawing.Point(416, 48)
        Me.cmdZero0.Name = "cmdZero0"
        Me.cmdZero0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZero0.Size = New System.Drawing.Size(55, 20)
        Me.cmdZero0.TabIndex = 7
        Me.cmdZero0.Tag = "301"
        Me.cmdZero0.Text = "ｾﾞﾛ報告"
        Me.cmdZero0.UseVisualStyleBackColor = False
        '
        'cmdZero1
        '
        Me.cmdZero1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZero1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZero1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdZero1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZero1.Location = New System.Drawing.Point(416, 72)
        Me.cmdZero1.Name = "cmdZero1"
        Me.cmdZero1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZero1.Size = New System.Drawing.Size(55, 20)
        Me.cmdZero1.TabIndex = 12
        Me.cmdZero1.Tag = "302"
        Me.cmdZero1.Text = "ｾﾞﾛ報告"
        Me.cmdZero1.UseVisualStyleBackColor = False
        '
        'cmdZero2
        '
        Me.cmdZero2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZero2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZero2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdZero2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZero2.Location = New System.Drawing.Point(416, 96)
        Me.cmdZero2.Name = "cmdZero2"
        Me.cmdZero2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZero2.Size = New System.Drawing.Size(55, 20)
        Me.cmdZero2.TabIndex = 17
        Me.cmdZero2.Tag = "311"
        Me.cmdZero2.Text = "ｾﾞﾛ報告"
        Me.cmdZero2.UseVisualStyleBackColor = False
        '
        'cmdZero3
        '
        Me.cmdZero3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZero3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZero3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdZero3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZero3.Location = New System.Drawing.Point(416, 120)
        Me.cmdZero3.Name = "cmdZero3"
        Me.cmdZero3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZero3.Size = New System.Drawing.Size(55, 20)
        Me.cmdZero3.TabIndex = 21
        Me.cmdZero3.Tag = "312"
        Me.cmdZero3.Text = "ｾﾞﾛ報告"
        Me.cmdZero3.UseVisualStyleBackColor = False
        '
        'cmdZero4
        '
        Me.cmdZero4.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZero4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZero4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdZero4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZero4.Location = New System.Drawing.Point(416, 144)
        Me.cmdZero4.Name = "cmdZero4"
        Me.cmdZero4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZero4.Size = New System.Drawing.Size(55, 20)
        Me.cmdZero4.TabIndex = 27
        Me.cmdZero4.Tag = "32"
        Me.cmdZero4.Text = "ｾﾞﾛ報告"
        Me.cmdZero4.UseVisualStyleBackColor = False
        '
        'cmdZero5
        '
        Me.cmdZero5.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZero5.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZero5.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdZero5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZero5.Location = New System.Drawing.Point(416, 168)
        Me.cmdZero5.Name = "cmdZero5"
        Me.cmdZero5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZero5.Size = New System.Drawing.Size(55, 20)
        Me.cmdZero5.TabIndex = 32
        Me.cmdZero5.Tag = "33"
        Me.cmdZero5.Text = "ｾﾞﾛ報告"
        Me.cmdZero5.UseVisualStyleBackColor = False
        '
        'cmdZero6
        '
        Me.cmdZero6.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZero6.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZero6.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdZero6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZero6.Location = New System.Drawing.Point(416, 192)
        Me.cmdZero6.Name = "cmdZero6"
        Me.cmdZero6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZero6.Size = New System.Drawing.Size(55, 20)
        Me.cmdZero6.TabIndex = 37
        Me.cmdZero6.Tag = "34"
        Me.cmdZero6.Text = "ｾﾞﾛ報告"
        Me.cmdZero6.UseVisualStyleBackColor = False
        '
        'cmdZero7
        '
        Me.cmdZero7.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZero7.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZero7.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdZero7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZero7.Location = New System.Drawing.Point(416, 240)
        Me.cmdZero7.Name = "cmdZero7"
        Me.cmdZero7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZero7.Size = New System.Drawing.Size(55, 20)
        Me.cmdZero7.TabIndex = 47
        Me.cmdZero7.Tag = "35"
        Me.cmdZero7.Text = "ｾﾞﾛ報告"
        Me.cmdZero7.UseVisualStyleBackColor = False
        '
        'cmdZero8
        '
        Me.cmdZero8.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZero8.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZero8.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdZero8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZero8.Location = New System.Drawing.Point(416, 216)
        Me.cmdZero8.Name = "cmdZero8"
        Me.cmdZero8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZero8.Size = New System.Drawing.Size(55, 20)
        Me.cmdZero8.TabIndex = 42
        Me.cmdZero8.Tag = "36"
        Me.cmdZero8.Text = "ｾﾞﾛ報告"
        Me.cmdZero8.UseVisualStyleBackColor = False
        '
        '_Picture1_0
        '
        Me._Picture1_0.BackColor = System.Drawing.SystemColors.Control
        Me._Picture1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Picture1_0.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Picture1_0.Location = New System.Drawing.Point(4, 48)
        Me._Picture1_0.Name = "_Picture1_0"
        Me._Picture1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Picture1_0.Size = New System.Drawing.Size(13, 209)
        Me._Picture1_0.TabIndex = 112
        Me._Picture1_0.TabStop = False
        '
        'cmdNew8
        '
        Me.cmdNew8.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew8.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew8.Location = New System.Drawing.Point(364, 216)
        Me.cmdNew8.Name = "cmdNew8"
        Me.cmdNew8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew8.Size = New System.Drawing.Size(47, 20)
        Me.cmdNew8.TabIndex = 41
        Me.cmdNew8.Tag = "36"
        Me.cmdNew8.Text = "新規"
        Me.cmdNew8.UseVisualStyleBackColor = False
        '
        'cmdEdit8
        '
        Me.cmdEdit8.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit8.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEdit8.Location = New System.Drawing.Point(312, 216)
        Me.cmdEdit8.Name = "cmdEdit8"
        Me.cmdEdit8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit8.Size = New System.Drawing.Size(47, 20)
        Me.cmdEdit8.TabIndex = 40
        Me.cmdEdit8.Text = "更新"
        Me.cmdEdit8.UseVisualStyleBackColor = False
        '
        'cboR8
        '
        Me.cboR8.BackColor = System.Drawing.SystemColors.Window
        Me.cboR8.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboR8.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboR8.Location = New System.Drawing.Point(212, 216)
        Me.cboR8.Name = "cboR8"
        Me.cboR8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboR8.Size = New System.Drawing.Size(97, 20)
        Me.cboR8.TabIndex = 39
        Me.cboR8.Tag = "w07"
        Me.cboR8.Text = "Combo1"
        '
        'cmdNew7
        '
        Me.cmdNew7.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew7.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew7.Location = New System.Drawing.Point(364, 240)
        Me.cmdNew7.Name = "cmdNew7"
        Me.cmdNew7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew7.Size = New System.Drawing.Size(47, 20)
        Me.cmdNew7.TabIndex = 46
        Me.cmdNew7.Tag = "35"
        Me.cmdNew7.Text = "新規"
        Me.cmdNew7.UseVisualStyleBackColor = False
        '
        'cmdEdit7
        '
        Me.cmdEdit7.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit7.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEdit7.Location = New System.Drawing.Point(312, 240)
        Me.cmdEdit7.Name = "cmdEdit7"
        Me.cmdEdit7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit7.Size = New System.Drawing.Size(47, 20)
        Me.cmdEdit7.TabIndex = 45
        Me.cmdEdit7.Text = "更新"
        Me.cmdEdit7.UseVisualStyleBackColor = False
        '
        'cboR7
        '
        Me.cboR7.BackColor = System.Drawing.SystemColors.Window
        Me.cboR7.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboR7.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboR7.Location = New System.Drawing.Point(212, 240)
        Me.cboR7.Name = "cboR7"
        Me.cboR7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboR7.Size = New System.Drawing.Size(97, 20)
        Me.cboR7.TabIndex = 44
        Me.cboR7.Tag = "w06"
        Me.cboR7.Text = "Combo1"
        '
        'cmdNew6
        '
        Me.cmdNew6.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew6.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew6.Location = New System.Drawing.Point(364, 192)
        Me.cmdNew6.Name = "cmdNew6"
        Me.cmdNew6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew6.Size = New System.Drawing.Size(47, 20)
        Me.cmdNew6.TabIndex = 36
        Me.cmdNew6.Tag = "34"
        Me.cmdNew6.Text = "新規"
        Me.cmdNew6.UseVisualStyleBackColor = False
        '
        'cmdEdit6
        '
        Me.cmdEdit6.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit6.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEdit6.Location = New System.Drawing.Point(312, 192)
        Me.cmdEdit6.Name = "cmdEdit6"
        Me.cmdEdit6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit6.Size = New System.Drawing.Size(47, 20)
        Me.cmdEdit6.TabIndex = 35
        Me.cmdEdit6.Text = "更新"
        Me.cmdEdit6.UseVisualStyleBackColor = False
        '
        'cboR6
        '
        Me.cboR6.BackColor = System.Drawing.SystemColors.Window
        Me.cboR6.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboR6.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboR6.Location = New System.Drawing.Point(212, 192)
        Me.cboR6.Name = "cboR6"
        Me.cboR6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboR6.Size = New System.Drawing.Size(97, 20)
        Me.cboR6.TabIndex = 34
        Me.cboR6.Tag = "w05"
        Me.cboR6.Text = "Combo1"
        '
        'cmdNew5
        '
        Me.cmdNew5.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew5.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew5.Location = New System.Drawing.Point(364, 168)
        Me.cmdNew5.Name = "cmdNew5"
        Me.cmdNew5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew5.Size = New System.Drawing.Size(47, 20)
        Me.cmdNew5.TabIndex = 31
        Me.cmdNew5.Tag = "33"
        Me.cmdNew5.Text = "新規"
        Me.cmdNew5.UseVisualStyleBackColor = False
        '
        'cmdEdit5
        '
        Me.cmdEdit5.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit5.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit5.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEdit5.Location = New System.Drawing.Point(312, 168)
        Me.cmdEdit5.Name = "cmdEdit5"
        Me.cmdEdit5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit5.Size = New System.Drawing.Size(47, 20)
        Me.cmdEdit5.TabIndex = 30
        Me.cmdEdit5.Text = "更新"
        Me.cmdEdit5.UseVisualStyleBackColor = False
        '
        'cboR5
        '
        Me.cboR5.BackColor = System.Drawing.SystemColors.Window
        Me.cboR5.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboR5.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboR5.Location = New System.Drawing.Point(212, 168)
        Me.cboR5.Name = "cboR5"
        Me.cboR5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboR5.Size = New System.Drawing.Size(97, 20)
        Me.cboR5.TabIndex = 29
        Me.cboR5.Tag = "w04"
        Me.cboR5.Text = "Combo1"
        '
        'cmdNew4
        '
        Me.cmdNew4.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew4.Location = New System.Drawing.Point(364, 144)
        Me.cmdNew4.Name = "cmdNew4"
        Me.cmdNew4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew4.Size = New System.Drawing.Size(47, 20)
        Me.cmdNew4.TabIndex = 26
        Me.cmdNew4.Tag = "32"
        Me.cmdNew4.Text = "新規"
        Me.cmdNew4.UseVisualStyleBackColor = False
        '
        'cmdEdit4
        '
        Me.cmdEdit4.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEdit4.Location = New System.Drawing.Point(312, 144)
        Me.cmdEdit4.Name = "cmdEdit4"
        Me.cmdEdit4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit4.Size = New System.Drawing.Size(47, 20)
        Me.cmdEdit4.TabIndex = 25
        Me.cmdEdit4.Text = "更新"
        Me.cmdEdit4.UseVisualStyleBackColor = False
        '
        'cboR4
        '
        Me.cboR4.BackColor = System.Drawing.SystemColors.Window
        Me.cboR4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboR4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboR4.Location = New System.Drawing.Point(212, 144)
        Me.cboR4.Name = "cboR4"
        Me.cboR4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboR4.Size = New System.Drawing.Size(97, 20)
        Me.cboR4.TabIndex = 24
        Me.cboR4.Tag = "w03"
        Me.cboR4.Text = "Combo1"
        '
        'cmdNew3
        '
        Me.cmdNew3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew3.Location = New System.Drawing.Point(364, 120)
        Me.cmdNew3.Name = "cmdNew3"
        Me.cmdNew3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew3.Size = New System.Drawing.Size(47, 20)
        Me.cmdNew3.TabIndex = 23
        Me.cmdNew3.Tag = "312"
        Me.cmdNew3.Text = "新規"
        Me.cmdNew3.UseVisualStyleBackColor = False
        '
        'cmdEdit3
        '
        Me.cmdEdit3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEdit3.Location = New System.Drawing.Point(312, 120)
        Me.cmdEdit3.Name = "cmdEdit3"
        Me.cmdEdit3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit3.Size = New System.Drawing.Size(47, 20)
        Me.cmdEdit3.TabIndex = 20
        Me.cmdEdit3.Text = "更新"
        Me.cmdEdit3.UseVisualStyleBackColor = False
        '
        'cboR3
        '
        Me.cboR3.BackColor = System.Drawing.SystemColors.Window
        Me.cboR3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboR3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboR3.Location = New System.Drawing.Point(212, 120)
        Me.cboR3.Name = "cboR3"
        Me.cboR3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboR3.Size = New System.Drawing.Size(97, 20)
        Me.cboR3.TabIndex = 19
        Me.cboR3.Tag = "w02"
        Me.cboR3.Text = "Combo1"
        '
        'cmdNew2
        '
        Me.cmdNew2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew2.Location = New System.Drawing.Point(364, 96)
        Me.cmdNew2.Name = "cmdNew2"
        Me.cmdNew2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew2.Size = New System.Drawing.Size(47, 20)
        Me.cmdNew2.TabIndex = 16
        Me.cmdNew2.Tag = "311"
        Me.cmdNew2.Text = "新規"
        Me.cmdNew2.UseVisualStyleBackColor = False
        '
        'cmdEdit2
        '
        Me.cmdEdit2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEdit2.Location = New System.Drawing.Point(312, 96)
        Me.cmdEdit2.Name = "cmdEdit2"
        Me.cmdEdit2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit2.Size = New System.Drawing.Size(47, 20)
        Me.cmdEdit2.TabIndex = 15
        Me.cmdEdit2.Text = "更新"
        Me.cmdEdit2.UseVisualStyleBackColor = False
        '
        'cboR2
        '
        Me.cboR2.BackColor = System.Drawing.SystemColors.Window
        Me.cboR2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboR2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboR2.Location = New System.Drawing.Point(212, 96)
        Me.cboR2.Name = "cboR2"
        Me.cboR2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboR2.Size = New System.Drawing.Size(97, 20)
        Me.cboR2.TabIndex = 14
        Me.cboR2.Tag = "w01"
        Me.cboR2.Text = "Combo1"
        '
        'cmdNew1
        '
        Me.cmdNew1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew1.Location = New System.Drawing.Point(364, 72)
        Me.cmdNew1.Name = "cmdNew1"
        Me.cmdNew1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew1.Size = New System.Drawing.Size(47, 20)
        Me.cmdNew1.TabIndex = 11
        Me.cmdNew1.Tag = "302"
        Me.cmdNew1.Text = "新規"
        Me.cmdNew1.UseVisualStyleBackColor = False
        '
        'cmdEdit1
        '
        Me.cmdEdit1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEdit1.Location = New System.Drawing.Point(312, 72)
        Me.cmdEdit1.Name = "cmdEdit1"
        Me.cmdEdit1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit1.Size = New System.Drawing.Size(47, 20)
        Me.cmdEdit1.TabIndex = 10
        Me.cmdEdit1.Text = "更新"
        Me.cmdEdit1.UseVisualStyleBackColor = False
        '
        'cboR1
        '
        Me.cboR1.BackColor = System.Drawing.SystemColors.Window
        Me.cboR1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboR1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboR1.Location = New System.Drawing.Point(212, 72)
        Me.cboR1.Name = "cboR1"
        Me.cboR1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboR1.Size = New System.Drawing.Size(97, 20)
        Me.cboR1.TabIndex = 9
        Me.cboR1.Tag = "w0b"
        Me.cboR1.Text = "Combo1"
        '
        'cmdNew0
        '
        Me.cmdNew0.BackColor = System.Drawing.SystemColors.Control
        Me.cmdNew0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdNew0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdNew0.Location = New System.Drawing.Point(364, 48)
        Me.cmdNew0.Name = "cmdNew0"
        Me.cmdNew0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdNew0.Size = New System.Drawing.Size(47, 20)
        Me.cmdNew0.TabIndex = 6
        Me.cmdNew0.Tag = "301"
        Me.cmdNew0.Text = "新規"
        Me.cmdNew0.UseVisualStyleBackColor = False
        '
        'cboR0
        '
        Me.cboR0.BackColor = System.Drawing.SystemColors.Window
        Me.cboR0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboR0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboR0.Location = New System.Drawing.Point(212, 48)
        Me.cboR0.Name = "cboR0"
        Me.cboR0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboR0.Size = New System.Drawing.Size(97, 20)
        Me.cboR0.TabIndex = 4
        Me.cboR0.Tag = "w0a"
        Me.cboR0.Text = "Combo1"
        '
        'cmdEdit0
        '
        Me.cmdEdit0.BackColor = System.Drawing.SystemColors.Control
        Me.cmdEdit0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdEdit0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdEdit0.Location = New System.Drawing.Point(312, 48)
        Me.cmdEdit0.Name = "cmdEdit0"
        Me.cmdEdit0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdEdit0.Size = New System.Drawing.Size(47, 20)
        Me.cmdEdit0.TabIndex = 5
        Me.cmdEdit0.Text = "更新"
        Me.cmdEdit0.UseVisualStyleBackColor = False
        '
        '_optWeek_8
        '
        Me._optWeek_8.BackColor = System.Drawing.SystemColors.Control
        Me._optWeek_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._optWeek_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optWeek_8.Location = New System.Drawing.Point(4, 216)
        Me._optWeek_8.Name = "_optWeek_8"
        Me._optWeek_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optWeek_8.Size = New System.Drawing.Size(193, 21)
        Me._optWeek_8.TabIndex = 38
        Me._optWeek_8.TabStop = True
        Me._optWeek_8.Text = "製油所等石油在庫量"
        Me._optWeek_8.UseVisualStyleBackColor = False
        '
        '_optWeek_7
        '
        Me._optWeek_7.BackColor = System.Drawing.SystemColors.Control
        Me._optWeek_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._optWeek_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optWeek_7.Location = New System.Drawing.Point(4, 240)
        Me._optWeek_7.Name = "_optWeek_7"
        Me._optWeek_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optWeek_7.Size = New System.Drawing.Size(205, 21)
        Me._optWeek_7.TabIndex = 43
        Me._optWeek_7.TabStop = True
        Me._optWeek_7.Text = "油槽所等石油製品・半製品在庫量"
        Me._optWeek_7.UseVisualStyleBackColor = False
        '
        '_optWeek_6
        '
        Me._optWeek_6.BackColor = System.Drawing.SystemColors.Control
        Me._optWeek_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._optWeek_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optWeek_6.Location = New System.Drawing.Point(4, 192)
        Me._optWeek_6.Name = "_optWeek_6"
        Me._optWeek_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optWeek_6.Size = New System.Drawing.Size(217, 21)
        Me._optWeek_6.TabIndex = 33
        Me._optWeek_6.TabStop = True
        Me._optWeek_6.Text = "製油所原油処理・生産・受入・払出量"
        Me._optWeek_6.UseVisualStyleBackColor = False
        '
        '_optWeek_5
        '
        Me._optWeek_5.BackColor = System.Drawing.SystemColors.Control
        Me._optWeek_5.Cursor = System.Windows.Forms.Cursors.Default
        Me._optWeek_5.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optWeek_5.Location = New System.Drawing.Point(4, 168)
        Me._optWeek_5.Name = "_optWeek_5"
        Me._optWeek_5.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optWeek_5.Size = New System.Drawing.Size(193, 21)
        Me._optWeek_5.TabIndex = 28
        Me._optWeek_5.TabStop = True
        Me._optWeek_5.Text = "石油輸出実績"
        Me._optWeek_5.UseVisualStyleBackColor = False
        '
        '_optWeek_4
        '
        Me._optWeek_4.BackColor = System.Drawing.SystemColors.Control
        Me._optWeek_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._optWeek_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optWeek_4.Location = New System.Drawing.Point(4, 144)
        Me._optWeek_4.Name = "_optWeek_4"
        Me._optWeek_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optWeek_4.Size = New System.Drawing.Size(193, 21)
        Me._optWeek_4.TabIndex = 22
        Me._optWeek_4.TabStop = True
        Me._optWeek_4.Text = "石油輸入実績"
        Me._optWeek_4.UseVisualStyleBackColor = False
        '
        '_optWeek_3
        '
        Me._optWeek_3.BackColor = System.Drawing.SystemColors.Control
        Me._optWeek_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._optWeek_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optWeek_3.Location = New System.Drawing.Point(4, 120)
        Me._optWeek_3.Name = "_optWeek_3"
        Me._optWeek_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optWeek_3.Size = New System.Drawing.Size(193, 21)
        Me._optWeek_3.TabIndex = 18
        Me._optWeek_3.TabStop = True
        Me._optWeek_3.Text = "石油ガス船舶輸送状況"
        Me._optWeek_3.UseVisualStyleBackColor = False
        '
        '_optWeek_2
        '
        Me._optWeek_2.BackColor = System.Drawing.SystemColors.Control
        Me._optWeek_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optWeek_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optWeek_2.Location = New System.Drawing.Point(4, 96)
        Me._optWeek_2.Name = "_optWeek_2"
        Me._optWeek_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optWeek_2.Size = New System.Drawing.Size(193, 21)
        Me._optWeek_2.TabIndex = 13
        Me._optWeek_2.TabStop = True
        Me._optWeek_2.Text = "原油船舶輸送状況"
        Me._optWeek_2.UseVisualStyleBackColor = False
        '
        '_optWeek_1
        '
        Me._optWeek_1.BackColor = System.Drawing.SystemColors.Control
        Me._optWeek_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optWeek_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optWeek_1.Location = New System.Drawing.Point(4, 72)
        Me._optWeek_1.Name = "_optWeek_1"
        Me._optWeek_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optWeek_1.Size = New System.Drawing.Size(193, 21)
        Me._optWeek_1.TabIndex = 8
        Me._optWeek_1.TabStop = True
        Me._optWeek_1.Text = "石油ガス船積計画"
        Me._optWeek_1.UseVisualStyleBackColor = False
        '
        '_optWeek_0
        '
        Me._optWeek_0.BackColor = System.Drawing.SystemColors.Control
        Me._optWeek_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optWeek_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optWeek_0.Location = New System.Drawing.Point(4, 48)
        Me._optWeek_0.Name = "_optWeek_0"
        Me._optWeek_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optWeek_0.Size = New System.Drawing.Size(193, 21)
        Me._optWeek_0.TabIndex = 3
        Me._optWeek_0.TabStop = True
        Me._optWeek_0.Text = "原油船積計画"
        Me._optWeek_0.UseVisualStyleBackColor = False
        '
        'DTWeek
        '
        Me.DTWeek.CustomFormat = "yyyy/MM/dd"
        Me.DTWeek.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DTWeek.Location = New System.Drawing.Point(212, 20)
        Me.DTWeek.Name = "DTWeek"
        Me.DTWeek.Size = New System.Drawing.Size(97, 19)
        Me.DTWeek.TabIndex = 1
        Me.DTWeek.Value = New Date(2021, 1, 1, 0, 0, 0, 0)
        '
        '_Label1_20
        '
        Me._Label1_20.BackColor = System.Drawing.Color.Transparent
        Me._Label1_20.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_20.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_20.Location = New System.Drawing.Point(200, 24)
        Me._Label1_20.Name = "_Label1_20"
        Me._Label1_20.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_20.Size = New System.Drawing.Size(17, 17)
        Me._Label1_20.TabIndex = 107
        Me._Label1_20.Text = "："
        '
        'Label2
        '
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(12, 24)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(149, 21)
        Me.Label2.TabIndex = 103
        Me.Label2.Text = "ファイル作成対象年月日"
        '
        'Frame4_1
        '
        Me.Frame4_1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame4_1.Controls.Add(Me.cmdZeroD0)
        Me.Frame4_1.Controls.Add(Me.cmdZeroD1)
        Me.Frame4_1.Controls.Add(Me.cmdZeroD2)
        Me.Frame4_1.Controls.Add(Me.cmdZeroD3)
        Me.Frame4_1.Controls.Add(Me.cmdZeroD4)
        Me.Frame4_1.Controls.Add(Me._Picture1_1)
        Me.Frame4_1.Controls.Add(Me.cboD4)
        Me.Frame4_1.Controls.Add(Me._optDay_4)
        Me.Frame4_1.Controls.Add(Me.cmdND4)
        Me.Frame4_1.Controls.Add(Me.cmdED4)
        Me.Frame4_1.Controls.Add(Me.cmdND3)
        Me.Frame4_1.Controls.Add(Me.cmdED3)
        Me.Frame4_1.Controls.Add(Me.cboD3)
        Me.Frame4_1.Controls.Add(Me.cmdND2)
        Me.Frame4_1.Controls.Add(Me.cmdED2)
        Me.Frame4_1.Controls.Add(Me.cboD2)
        Me.Frame4_1.Controls.Add(Me.cmdND1)
        Me.Frame4_1.Controls.Add(Me.cmdED1)
        Me.Frame4_1.Controls.Add(Me.cboD1)
        Me.Frame4_1.Controls.Add(Me.cmdND0)
        Me.Frame4_1.Controls.Add(Me.cmdED0)
        Me.Frame4_1.Controls.Add(Me.cboD0)
        Me.Frame4_1.Controls.Add(Me._optDay_0)
        Me.Frame4_1.Controls.Add(Me._optDay_1)
        Me.Frame4_1.Controls.Add(Me._optDay_2)
        Me.Frame4_1.Controls.Add(Me._optDay_3)
        Me.Frame4_1.Controls.Add(Me.DtDay)
        Me.Frame4_1.Controls.Add(Me._Label1_21)
        Me.Frame4_1.Controls.Add(Me.Label3)
        Me.Frame4_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame4_1.Location = New System.Drawing.Point(500, 20)
        Me.Frame4_1.Name = "Frame4_1"
        Me.Frame4_1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame4_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame4_1.Size = New System.Drawing.Size(481, 277)
        Me.Frame4_1.TabIndex = 105
        Me.Frame4_1.TabStop = False
        '
        'cmdZeroD0
        '
        Me.cmdZeroD0.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZeroD0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZeroD0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdZeroD0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZeroD0.Location = New System.Drawing.Point(416, 48)
        Me.cmdZeroD0.Name = "cmdZeroD0"
        Me.cmdZeroD0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZeroD0.Size = New System.Drawing.Size(55, 20)
        Me.cmdZeroD0.TabIndex = 53
        Me.cmdZeroD0.Tag = "311"
        Me.cmdZeroD0.Text = "ｾﾞﾛ報告"
        Me.cmdZeroD0.UseVisualStyleBackColor = False
        '
        'cmdZeroD1
        '
        Me.cmdZeroD1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZeroD1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZeroD1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdZeroD1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZeroD1.Location = New System.Drawing.Point(416, 72)
        Me.cmdZeroD1.Name = "cmdZeroD1"
        Me.cmdZeroD1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZeroD1.Size = New System.Drawing.Size(55, 20)
        Me.cmdZeroD1.TabIndex = 58
        Me.cmdZeroD1.Tag = "312"
        Me.cmdZeroD1.Text = "ｾﾞﾛ報告"
        Me.cmdZeroD1.UseVisualStyleBackColor = False
        '
        'cmdZeroD2
        '
        Me.cmdZeroD2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZeroD2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZeroD2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdZeroD2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZeroD2.Location = New System.Drawing.Point(416, 96)
        Me.cmdZeroD2.Name = "cmdZeroD2"
        Me.cmdZeroD2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZeroD2.Size = New System.Drawing.Size(55, 20)
        Me.cmdZeroD2.TabIndex = 63
        Me.cmdZeroD2.Tag = "32"
        Me.cmdZeroD2.Text = "ｾﾞﾛ報告"
        Me.cmdZeroD2.UseVisualStyleBackColor = False
        '
        'cmdZeroD3
        '
        Me.cmdZeroD3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZeroD3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZeroD3.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdZeroD3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZeroD3.Location = New System.Drawing.Point(416, 120)
        Me.cmdZeroD3.Name = "cmdZeroD3"
        Me.cmdZeroD3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZeroD3.Size = New System.Drawing.Size(55, 20)
        Me.cmdZeroD3.TabIndex = 68
        Me.cmdZeroD3.Tag = "33"
        Me.cmdZeroD3.Text = "ｾﾞﾛ報告"
        Me.cmdZeroD3.UseVisualStyleBackColor = False
        '
        'cmdZeroD4
        '
        Me.cmdZeroD4.BackColor = System.Drawing.SystemColors.Control
        Me.cmdZeroD4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdZeroD4.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 8.25!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.cmdZeroD4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdZeroD4.Location = New System.Drawing.Point(416, 144)
        Me.cmdZeroD4.Name = "cmdZeroD4"
        Me.cmdZeroD4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdZeroD4.Size = New System.Drawing.Size(55, 20)
        Me.cmdZeroD4.TabIndex = 73
        Me.cmdZeroD4.Tag = "37"
        Me.cmdZeroD4.Text = "ｾﾞﾛ報告"
        Me.cmdZeroD4.UseVisualStyleBackColor = False
        '
        '_Picture1_1
        '
        Me._Picture1_1.BackColor = System.Drawing.SystemColors.Control
        Me._Picture1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Picture1_1.ForeColor = System.Drawing.SystemColors.WindowText
        Me._Picture1_1.Location = New System.Drawing.Point(4, 40)
        Me._Picture1_1.Name = "_Picture1_1"
        Me._Picture1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Picture1_1.Size = New System.Drawing.Size(13, 209)
        Me._Picture1_1.TabIndex = 113
        Me._Picture1_1.TabStop = False
        '
        'cboD4
        '
        Me.cboD4.BackColor = System.Drawing.SystemColors.Window
        Me.cboD4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboD4.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboD4.Location = New System.Drawing.Point(212, 144)
        Me.cboD4.Name = "cboD4"
        Me.cboD4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboD4.Size = New System.Drawing.Size(97, 20)
        Me.cboD4.TabIndex = 70
        Me.cboD4.Tag = "d05"
        Me.cboD4.Text = "Combo1"
        '
        '_optDay_4
        '
        Me._optDay_4.BackColor = System.Drawing.SystemColors.Control
        Me._optDay_4.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDay_4.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optDay_4.Location = New System.Drawing.Point(4, 144)
        Me._optDay_4.Name = "_optDay_4"
        Me._optDay_4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDay_4.Size = New System.Drawing.Size(193, 21)
        Me._optDay_4.TabIndex = 69
        Me._optDay_4.TabStop = True
        Me._optDay_4.Text = "製油所等原油処理・石油在庫量"
        Me._optDay_4.UseVisualStyleBackColor = False
        '
        'cmdND4
        '
        Me.cmdND4.BackColor = System.Drawing.SystemColors.Control
        Me.cmdND4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdND4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdND4.Location = New System.Drawing.Point(364, 144)
        Me.cmdND4.Name = "cmdND4"
        Me.cmdND4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdND4.Size = New System.Drawing.Size(47, 20)
        Me.cmdND4.TabIndex = 72
        Me.cmdND4.Tag = "37"
        Me.cmdND4.Text = "新規"
        Me.cmdND4.UseVisualStyleBackColor = False
        '
        'cmdED4
        '
        Me.cmdED4.BackColor = System.Drawing.SystemColors.Control
        Me.cmdED4.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdED4.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdED4.Location = New System.Drawing.Point(312, 144)
        Me.cmdED4.Name = "cmdED4"
        Me.cmdED4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdED4.Size = New System.Drawing.Size(47, 20)
        Me.cmdED4.TabIndex = 71
        Me.cmdED4.Text = "更新"
        Me.cmdED4.UseVisualStyleBackColor = False
        '
        'cmdND3
        '
        Me.cmdND3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdND3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdND3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdND3.Location = New System.Drawing.Point(364, 120)
        Me.cmdND3.Name = "cmdND3"
        Me.cmdND3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdND3.Size = New System.Drawing.Size(47, 20)
        Me.cmdND3.TabIndex = 67
        Me.cmdND3.Tag = "33"
        Me.cmdND3.Text = "新規"
        Me.cmdND3.UseVisualStyleBackColor = False
        '
        'cmdED3
        '
        Me.cmdED3.BackColor = System.Drawing.SystemColors.Control
        Me.cmdED3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdED3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdED3.Location = New System.Drawing.Point(312, 120)
        Me.cmdED3.Name = "cmdED3"
        Me.cmdED3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdED3.Size = New System.Drawing.Size(47, 20)
        Me.cmdED3.TabIndex = 66
        Me.cmdED3.Text = "更新"
        Me.cmdED3.UseVisualStyleBackColor = False
        '
        'cboD3
        '
        Me.cboD3.BackColor = System.Drawing.SystemColors.Window
        Me.cboD3.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboD3.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboD3.Location = New System.Drawing.Point(212, 120)
        Me.cboD3.Name = "cboD3"
        Me.cboD3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboD3.Size = New System.Drawing.Size(97, 20)
        Me.cboD3.TabIndex = 65
        Me.cboD3.Tag = "d04"
        Me.cboD3.Text = "Combo1"
        '
        'cmdND2
        '
        Me.cmdND2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdND2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdND2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdND2.Location = New System.Drawing.Point(364, 96)
        Me.cmdND2.Name = "cmdND2"
        Me.cmdND2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdND2.Size = New System.Drawing.Size(47, 20)
        Me.cmdND2.TabIndex = 62
        Me.cmdND2.Tag = "32"
        Me.cmdND2.Text = "新規"
        Me.cmdND2.UseVisualStyleBackColor = False
        '
        'cmdED2
        '
        Me.cmdED2.BackColor = System.Drawing.SystemColors.Control
        Me.cmdED2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdED2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdED2.Location = New System.Drawing.Point(312, 96)
        Me.cmdED2.Name = "cmdED2"
        Me.cmdED2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdED2.Size = New System.Drawing.Size(47, 20)
        Me.cmdED2.TabIndex = 61
        Me.cmdED2.Text = "更新"
        Me.cmdED2.UseVisualStyleBackColor = False
        '
        'cboD2
        '
        Me.cboD2.BackColor = System.Drawing.SystemColors.Window
        Me.cboD2.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboD2.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboD2.Location = New System.Drawing.Point(212, 96)
        Me.cboD2.Name = "cboD2"
        Me.cboD2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboD2.Size = New System.Drawing.Size(97, 20)
        Me.cboD2.TabIndex = 60
        Me.cboD2.Tag = "d03"
        Me.cboD2.Text = "Combo1"
        '
        'cmdND1
        '
        Me.cmdND1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdND1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdND1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdND1.Location = New System.Drawing.Point(364, 72)
        Me.cmdND1.Name = "cmdND1"
        Me.cmdND1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdND1.Size = New System.Drawing.Size(47, 20)
        Me.cmdND1.TabIndex = 57
        Me.cmdND1.Tag = "312"
        Me.cmdND1.Text = "新規"
        Me.cmdND1.UseVisualStyleBackColor = False
        '
        'cmdED1
        '
        Me.cmdED1.BackColor = System.Drawing.SystemColors.Control
        Me.cmdED1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdED1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdED1.Location = New System.Drawing.Point(312, 72)
        Me.cmdED1.Name = "cmdED1"
        Me.cmdED1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdED1.Size = New System.Drawing.Size(47, 20)
        Me.cmdED1.TabIndex = 56
        Me.cmdED1.Text = "更新"
        Me.cmdED1.UseVisualStyleBackColor = False
        '
        'cboD1
        '
        Me.cboD1.BackColor = System.Drawing.SystemColors.Window
        Me.cboD1.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboD1.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboD1.Location = New System.Drawing.Point(212, 72)
        Me.cboD1.Name = "cboD1"
        Me.cboD1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboD1.Size = New System.Drawing.Size(97, 20)
        Me.cboD1.TabIndex = 55
        Me.cboD1.Tag = "d02"
        Me.cboD1.Text = "Combo1"
        '
        'cmdND0
        '
        Me.cmdND0.BackColor = System.Drawing.SystemColors.Control
        Me.cmdND0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdND0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdND0.Location = New System.Drawing.Point(364, 48)
        Me.cmdND0.Name = "cmdND0"
        Me.cmdND0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdND0.Size = New System.Drawing.Size(47, 20)
        Me.cmdND0.TabIndex = 52
        Me.cmdND0.Tag = "311"
        Me.cmdND0.Text = "新規"
        Me.cmdND0.UseVisualStyleBackColor = False
        '
        'cmdED0
        '
        Me.cmdED0.BackColor = System.Drawing.SystemColors.Control
        Me.cmdED0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdED0.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdED0.Location = New System.Drawing.Point(312, 48)
        Me.cmdED0.Name = "cmdED0"
        Me.cmdED0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdED0.Size = New System.Drawing.Size(47, 20)
        Me.cmdED0.TabIndex = 51
        Me.cmdED0.Text = "更新"
        Me.cmdED0.UseVisualStyleBackColor = False
        '
        'cboD0
        '
        Me.cboD0.BackColor = System.Drawing.SystemColors.Window
        Me.cboD0.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboD0.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboD0.Location = New System.Drawing.Point(212, 48)
        Me.cboD0.Name = "cboD0"
        Me.cboD0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboD0.Size = New System.Drawing.Size(97, 20)
        Me.cboD0.TabIndex = 50
        Me.cboD0.Tag = "d01"
        Me.cboD0.Text = "Combo1"
        '
        '_optDay_0
        '
        Me._optDay_0.BackColor = System.Drawing.SystemColors.Control
        Me._optDay_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDay_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optDay_0.Location = New System.Drawing.Point(4, 48)
        Me._optDay_0.Name = "_optDay_0"
        Me._optDay_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDay_0.Size = New System.Drawing.Size(129, 21)
        Me._optDay_0.TabIndex = 49
        Me._optDay_0.TabStop = True
        Me._optDay_0.Text = "原油船舶輸送状況"
        Me._optDay_0.UseVisualStyleBackColor = False
        '
        '_optDay_1
        '
        Me._optDay_1.BackColor = System.Drawing.SystemColors.Control
        Me._optDay_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDay_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optDay_1.Location = New System.Drawing.Point(4, 72)
        Me._optDay_1.Name = "_optDay_1"
        Me._optDay_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDay_1.Size = New System.Drawing.Size(145, 21)
        Me._optDay_1.TabIndex = 54
        Me._optDay_1.TabStop = True
        Me._optDay_1.Text = "石油ガス船舶輸送状況"
        Me._optDay_1.UseVisualStyleBackColor = False
        '
        '_optDay_2
        '
        Me._optDay_2.BackColor = System.Drawing.SystemColors.Control
        Me._optDay_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDay_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optDay_2.Location = New System.Drawing.Point(4, 96)
        Me._optDay_2.Name = "_optDay_2"
        Me._optDay_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDay_2.Size = New System.Drawing.Size(129, 21)
        Me._optDay_2.TabIndex = 59
        Me._optDay_2.TabStop = True
        Me._optDay_2.Text = "石油輸入実績"
        Me._optDay_2.UseVisualStyleBackColor = False
        '
        '_optDay_3
        '
        Me._optDay_3.BackColor = System.Drawing.SystemColors.Control
        Me._optDay_3.Cursor = System.Windows.Forms.Cursors.Default
        Me._optDay_3.ForeColor = System.Drawing.SystemColors.ControlText
        Me._optDay_3.Location = New System.Drawing.Point(4, 120)
        Me._optDay_3.Name = "_optDay_3"
        Me._optDay_3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._optDay_3.Size = New System.Drawing.Size(129, 21)
        Me._optDay_3.TabIndex = 64
        Me._optDay_3.TabStop = True
        Me._optDay_3.Text = "石油輸出実績"
        Me._optDay_3.UseVisualStyleBackColor = False
        '
        'DtDay
        '
        Me.DtDay.CustomFormat = "yyyy/MM/dd"
        Me.DtDay.Format = System.Windows.Forms.DateTimePickerFormat.Custom
        Me.DtDay.Location = New System.Drawing.Point(212, 20)
        Me.DtDay.Name = "DtDay"
        Me.DtDay.Size = New System.Drawing.Size(97, 19)
        Me.DtDay.TabIndex = 48
        Me.DtDay.Value = New Date(2021, 1, 1, 0, 0, 0, 0)
        '
        '_Label1_21
        '
        Me._Label1_21.BackColor = System.Drawing.Color.Transparent
        Me._Label1_21.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_21.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label1_21.Location = New System.Drawing.Point(200, 24)
        Me._Label1_21.Name = "_Label1_21"
        Me._Label1_21.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_21.Size = New System.Drawing.Size(17, 17)
        Me._Label1_21.TabIndex = 109
        Me._Label1_21.Text = "："
        '
        'Label3
        '
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(12, 24)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(150, 21)
        Me.Label3.TabIndex = 106
        Me.Label3.Text = "ファイル作成対象年月日"
        '
        '_Label1_18
        '
        Me._Label1_18.AutoSize = True
        Me._Label1_18.BackColor = System.Drawing.Color.Transparent
        Me._Label1_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_18.ForeColor = System.Drawing.Color.Red
        Me._Label1_18.Location = New System.Drawing.Point(12, 512)
        Me._Label1_18.Name = "_Label1_18"
        Me._Label1_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_18.Size = New System.Drawing.Size(237, 12)
        Me._Label1_18.TabIndex = 104
        Me._Label1_18.Text = "各項目を設定してください。　*印は必須項目です"
        '
        'cmdExp
        '
        Me.cmdExp.BackColor = System.Drawing.SystemColors.Control
        Me.cmdExp.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdExp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdExp.Location = New System.Drawing.Point(160, 580)
        Me.cmdExp.Name = "cmdExp"
        Me.cmdExp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdExp.Size = New System.Drawing.Size(125, 37)
        Me.cmdExp.TabIndex = 111
        Me.cmdExp.Text = "圧 縮 機 能(&E)"
        Me.cmdExp.UseVisualStyleBackColor = False
        '
        'cmdMail
        '
        Me.cmdMail.BackColor = System.Drawing.SystemColors.Control
        Me.cmdMail.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdMail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdMail.Location = New System.Drawing.Point(12, 580)
        Me.cmdMail.Name = "cmdMail"
        Me.cmdMail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdMail.Size = New System.Drawing.Size(125, 37)
        Me.cmdMail.TabIndex = 112
        Me.cmdMail.Text = "メール送信(&M)"
        Me.cmdMail.UseVisualStyleBackColor = False
        '
        'frmStart
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1013, 672)
        Me.ControlBox = False
        Me.Controls.Add(Me.cmdMail)
        Me.Controls.Add(Me.cmdExp)
        Me.Controls.Add(Me.cmdQuit)
        Me.Controls.Add(Me.cmdHojo)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me.Frame3)
        Me.Controls.Add(Me._Label1_18)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Name = "frmStart"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "緊急時入力プログラム　：メイン画面"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Frame2.ResumeLayout(False)
        Me.Frame1.ResumeLayout(False)
        Me.Frame3.ResumeLayout(False)
        Me.Frame4_0.ResumeLayout(False)
        CType(Me._Picture1_0, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Frame4_1.ResumeLayout(False)
        CType(Me._Picture1_1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
End Class
