<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmKihon
#Region "Windows フォーム デザイナーで生成されたコード "

	'Form は、コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	'Windows フォーム デザイナーで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents txtKigyo As System.Windows.Forms.TextBox
	Public WithEvents cboKigyo As System.Windows.Forms.ComboBox
	Public WithEvents txtSimei As System.Windows.Forms.TextBox
	Public WithEvents txtBusho As System.Windows.Forms.TextBox
	Public WithEvents txtTel As System.Windows.Forms.TextBox
	Public WithEvents _Label1_2 As System.Windows.Forms.Label
	Public WithEvents _Label1_1 As System.Windows.Forms.Label
	Public WithEvents _Label1_0 As System.Windows.Forms.Label
	Public WithEvents _Label1_17 As System.Windows.Forms.Label
	Public WithEvents _Label1_16 As System.Windows.Forms.Label
	Public WithEvents _Label1_15 As System.Windows.Forms.Label
	Public WithEvents _Label1_14 As System.Windows.Forms.Label
	Public WithEvents _Label1_13 As System.Windows.Forms.Label
	Public WithEvents _Label1_12 As System.Windows.Forms.Label
	Public WithEvents _Label1_11 As System.Windows.Forms.Label
	Public WithEvents _Label1_10 As System.Windows.Forms.Label
	Public WithEvents _Label1_9 As System.Windows.Forms.Label
	Public WithEvents _Label1_8 As System.Windows.Forms.Label
	Public WithEvents _Label1_7 As System.Windows.Forms.Label
	Public WithEvents _Label1_6 As System.Windows.Forms.Label
	Public WithEvents Frame2 As System.Windows.Forms.GroupBox
	Public WithEvents _Label1_18 As System.Windows.Forms.Label
	Public WithEvents Label1 As Microsoft.VisualBasic.Compatibility.VB6.LabelArray
	'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOK = New System.Windows.Forms.Button()
        Me.cmdCancel = New System.Windows.Forms.Button()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.txtKigyo = New System.Windows.Forms.TextBox()
        Me.cboKigyo = New System.Windows.Forms.ComboBox()
        Me.txtSimei = New System.Windows.Forms.TextBox()
        Me.txtBusho = New System.Windows.Forms.TextBox()
        Me.txtTel = New System.Windows.Forms.TextBox()
        Me._Label1_2 = New System.Windows.Forms.Label()
        Me._Label1_1 = New System.Windows.Forms.Label()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me._Label1_17 = New System.Windows.Forms.Label()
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
        Me._Label1_18 = New System.Windows.Forms.Label()
        Me.Label1 = New Microsoft.VisualBasic.Compatibility.VB6.LabelArray(Me.components)
        Me.fraUser = New System.Windows.Forms.GroupBox()
        Me.buttonFileOpen = New System.Windows.Forms.Button()
        Me.txtSTemp = New System.Windows.Forms.TextBox()
        Me.Label12 = New System.Windows.Forms.Label()
        Me.txtUUserId = New System.Windows.Forms.TextBox()
        Me.txtUPassWord = New System.Windows.Forms.TextBox()
        Me.txtUMailAdress = New System.Windows.Forms.TextBox()
        Me.txtUHoukoku = New System.Windows.Forms.TextBox()
        Me.lblUMailAdress = New System.Windows.Forms.Label()
        Me.lblUPassWord = New System.Windows.Forms.Label()
        Me.lblUUserId = New System.Windows.Forms.Label()
        Me.lblUHoukoku = New System.Windows.Forms.Label()
        Me.fraMail = New System.Windows.Forms.GroupBox()
        Me.fraSmtp = New System.Windows.Forms.Panel()
        Me.optAP = New System.Windows.Forms.RadioButton()
        Me.optSAC = New System.Windows.Forms.RadioButton()
        Me.optNon = New System.Windows.Forms.RadioButton()
        Me.optSAL = New System.Windows.Forms.RadioButton()
        Me.optPBS = New System.Windows.Forms.RadioButton()
        Me.txtMMailAdress = New System.Windows.Forms.TextBox()
        Me.txtMSubject = New System.Windows.Forms.TextBox()
        Me.txtMPassWord = New System.Windows.Forms.TextBox()
        Me.txtMSmtp = New System.Windows.Forms.TextBox()
        Me.txtMUserId = New System.Windows.Forms.TextBox()
        Me.txtMPort = New System.Windows.Forms.TextBox()
        Me.lblMPassWord = New System.Windows.Forms.Label()
        Me.lblMSubject = New System.Windows.Forms.Label()
        Me.lblMMailAdress = New System.Windows.Forms.Label()
        Me.lblMSmtp = New System.Windows.Forms.Label()
        Me.lblMPort = New System.Windows.Forms.Label()
        Me.lblMSmtpM = New System.Windows.Forms.Label()
        Me.lblMUserId = New System.Windows.Forms.Label()
        Me.Frame2.SuspendLayout()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.fraUser.SuspendLayout()
        Me.fraMail.SuspendLayout()
        Me.fraSmtp.SuspendLayout()
        Me.SuspendLayout()
        '
        'cmdOK
        '
        Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOK.Location = New System.Drawing.Point(885, 715)
        Me.cmdOK.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdOK.Name = "cmdOK"
        Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOK.Size = New System.Drawing.Size(161, 51)
        Me.cmdOK.TabIndex = 5
        Me.cmdOK.Text = "OK"
        Me.cmdOK.UseVisualStyleBackColor = False
        '
        'cmdCancel
        '
        Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
        Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdCancel.Location = New System.Drawing.Point(1067, 715)
        Me.cmdCancel.Margin = New System.Windows.Forms.Padding(4)
        Me.cmdCancel.Name = "cmdCancel"
        Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdCancel.Size = New System.Drawing.Size(161, 51)
        Me.cmdCancel.TabIndex = 6
        Me.cmdCancel.Text = "ｷｬﾝｾﾙ"
        Me.cmdCancel.UseVisualStyleBackColor = False
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.txtKigyo)
        Me.Frame2.Controls.Add(Me.cboKigyo)
        Me.Frame2.Controls.Add(Me.txtSimei)
        Me.Frame2.Controls.Add(Me.txtBusho)
        Me.Frame2.Controls.Add(Me.txtTel)
        Me.Frame2.Controls.Add(Me._Label1_2)
        Me.Frame2.Controls.Add(Me._Label1_1)
        Me.Frame2.Controls.Add(Me._Label1_0)
        Me.Frame2.Controls.Add(Me._Label1_17)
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
        Me.Frame2.Location = New System.Drawing.Point(21, 45)
        Me.Frame2.Margin = New System.Windows.Forms.Padding(4)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(1228, 216)
        Me.Frame2.TabIndex = 7
        Me.Frame2.TabStop = False
        Me.Frame2.Text = "報 告 者 基 本 情 報"
        '
        'txtKigyo
        '
        Me.txtKigyo.AcceptsReturn = True
        Me.txtKigyo.BackColor = System.Drawing.SystemColors.Window
        Me.txtKigyo.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtKigyo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtKigyo.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtKigyo.Location = New System.Drawing.Point(267, 20)
        Me.txtKigyo.Margin = New System.Windows.Forms.Padding(4)
        Me.txtKigyo.MaxLength = 3
        Me.txtKigyo.Name = "txtKigyo"
        Me.txtKigyo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtKigyo.Size = New System.Drawing.Size(69, 22)
        Me.txtKigyo.TabIndex = 0
        Me.txtKigyo.Tag = "Frame2"
        Me.txtKigyo.Text = "Text1"
        '
        'cboKigyo
        '
        Me.cboKigyo.BackColor = System.Drawing.SystemColors.Window
        Me.cboKigyo.Cursor = System.Windows.Forms.Cursors.Default
        Me.cboKigyo.DropDownStyle = System.Windows.Forms.ComboBoxStyle.DropDownList
        Me.cboKigyo.ForeColor = System.Drawing.SystemColors.WindowText
        Me.cboKigyo.Location = New System.Drawing.Point(267, 55)
        Me.cboKigyo.Margin = New System.Windows.Forms.Padding(4)
        Me.cboKigyo.Name = "cboKigyo"
        Me.cboKigyo.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cboKigyo.Size = New System.Drawing.Size(421, 23)
        Me.cboKigyo.TabIndex = 1
        Me.cboKigyo.Tag = "Frame2"
        '
        'txtSimei
        '
        Me.txtSimei.AcceptsReturn = True
        Me.txtSimei.BackColor = System.Drawing.SystemColors.Window
        Me.txtSimei.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSimei.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSimei.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtSimei.Location = New System.Drawing.Point(267, 90)
        Me.txtSimei.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSimei.MaxLength = 40
        Me.txtSimei.Name = "txtSimei"
        Me.txtSimei.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSimei.Size = New System.Drawing.Size(800, 22)
        Me.txtSimei.TabIndex = 2
        Me.txtSimei.Text = "Text1"
        '
        'txtBusho
        '
        Me.txtBusho.AcceptsReturn = True
        Me.txtBusho.BackColor = System.Drawing.SystemColors.Window
        Me.txtBusho.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtBusho.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtBusho.ImeMode = System.Windows.Forms.ImeMode.[On]
        Me.txtBusho.Location = New System.Drawing.Point(267, 125)
        Me.txtBusho.Margin = New System.Windows.Forms.Padding(4)
        Me.txtBusho.MaxLength = 40
        Me.txtBusho.Name = "txtBusho"
        Me.txtBusho.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtBusho.Size = New System.Drawing.Size(800, 22)
        Me.txtBusho.TabIndex = 3
        Me.txtBusho.Text = "Text1"
        '
        'txtTel
        '
        Me.txtTel.AcceptsReturn = True
        Me.txtTel.BackColor = System.Drawing.SystemColors.Window
        Me.txtTel.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtTel.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtTel.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtTel.Location = New System.Drawing.Point(267, 160)
        Me.txtTel.Margin = New System.Windows.Forms.Padding(4)
        Me.txtTel.MaxLength = 15
        Me.txtTel.Name = "txtTel"
        Me.txtTel.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtTel.Size = New System.Drawing.Size(208, 22)
        Me.txtTel.TabIndex = 4
        Me.txtTel.Text = "Text1"
        '
        '_Label1_2
        '
        Me._Label1_2.BackColor = System.Drawing.Color.Transparent
        Me._Label1_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_2.ForeColor = System.Drawing.Color.Red
        Me.Label1.SetIndex(Me._Label1_2, CType(2, Short))
        Me._Label1_2.Location = New System.Drawing.Point(107, 168)
        Me._Label1_2.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_2.Name = "_Label1_2"
        Me._Label1_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_2.Size = New System.Drawing.Size(23, 21)
        Me._Label1_2.TabIndex = 23
        Me._Label1_2.Text = "*"
        '
        '_Label1_1
        '
        Me._Label1_1.BackColor = System.Drawing.Color.Transparent
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.ForeColor = System.Drawing.Color.Red
        Me.Label1.SetIndex(Me._Label1_1, CType(1, Short))
        Me._Label1_1.Location = New System.Drawing.Point(171, 130)
        Me._Label1_1.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(23, 21)
        Me._Label1_1.TabIndex = 22
        Me._Label1_1.Text = "*"
        '
        '_Label1_0
        '
        Me._Label1_0.BackColor = System.Drawing.Color.Transparent
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.ForeColor = System.Drawing.Color.Red
        Me.Label1.SetIndex(Me._Label1_0, CType(0, Short))
        Me._Label1_0.Location = New System.Drawing.Point(171, 96)
        Me._Label1_0.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(23, 21)
        Me._Label1_0.TabIndex = 21
        Me._Label1_0.Text = "*"
        '
        '_Label1_17
        '
        Me._Label1_17.BackColor = System.Drawing.Color.Transparent
        Me._Label1_17.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_17.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_17, CType(17, Short))
        Me._Label1_17.Location = New System.Drawing.Point(245, 165)
        Me._Label1_17.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_17.Name = "_Label1_17"
        Me._Label1_17.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_17.Size = New System.Drawing.Size(23, 21)
        Me._Label1_17.TabIndex = 19
        Me._Label1_17.Text = "："
        '
        '_Label1_16
        '
        Me._Label1_16.BackColor = System.Drawing.Color.Transparent
        Me._Label1_16.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_16.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_16, CType(16, Short))
        Me._Label1_16.Location = New System.Drawing.Point(245, 130)
        Me._Label1_16.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_16.Name = "_Label1_16"
        Me._Label1_16.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_16.Size = New System.Drawing.Size(23, 21)
        Me._Label1_16.TabIndex = 18
        Me._Label1_16.Text = "："
        '
        '_Label1_15
        '
        Me._Label1_15.BackColor = System.Drawing.Color.Transparent
        Me._Label1_15.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_15.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_15, CType(15, Short))
        Me._Label1_15.Location = New System.Drawing.Point(245, 95)
        Me._Label1_15.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_15.Name = "_Label1_15"
        Me._Label1_15.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_15.Size = New System.Drawing.Size(23, 21)
        Me._Label1_15.TabIndex = 17
        Me._Label1_15.Text = "："
        '
        '_Label1_14
        '
        Me._Label1_14.BackColor = System.Drawing.Color.Transparent
        Me._Label1_14.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_14.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_14, CType(14, Short))
        Me._Label1_14.Location = New System.Drawing.Point(245, 60)
        Me._Label1_14.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_14.Name = "_Label1_14"
        Me._Label1_14.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_14.Size = New System.Drawing.Size(23, 21)
        Me._Label1_14.TabIndex = 16
        Me._Label1_14.Tag = "Frame2"
        Me._Label1_14.Text = "："
        '
        '_Label1_13
        '
        Me._Label1_13.BackColor = System.Drawing.Color.Transparent
        Me._Label1_13.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_13.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_13, CType(13, Short))
        Me._Label1_13.Location = New System.Drawing.Point(245, 25)
        Me._Label1_13.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_13.Name = "_Label1_13"
        Me._Label1_13.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_13.Size = New System.Drawing.Size(23, 21)
        Me._Label1_13.TabIndex = 15
        Me._Label1_13.Tag = "Frame2"
        Me._Label1_13.Text = "："
        '
        '_Label1_12
        '
        Me._Label1_12.BackColor = System.Drawing.Color.Transparent
        Me._Label1_12.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_12.ForeColor = System.Drawing.Color.Red
        Me.Label1.SetIndex(Me._Label1_12, CType(12, Short))
        Me._Label1_12.Location = New System.Drawing.Point(91, 60)
        Me._Label1_12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_12.Name = "_Label1_12"
        Me._Label1_12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_12.Size = New System.Drawing.Size(23, 21)
        Me._Label1_12.TabIndex = 14
        Me._Label1_12.Text = "*"
        '
        '_Label1_11
        '
        Me._Label1_11.BackColor = System.Drawing.Color.Transparent
        Me._Label1_11.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_11.ForeColor = System.Drawing.Color.Red
        Me.Label1.SetIndex(Me._Label1_11, CType(11, Short))
        Me._Label1_11.Location = New System.Drawing.Point(123, 25)
        Me._Label1_11.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_11.Name = "_Label1_11"
        Me._Label1_11.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_11.Size = New System.Drawing.Size(23, 21)
        Me._Label1_11.TabIndex = 13
        Me._Label1_11.Text = "*"
        '
        '_Label1_10
        '
        Me._Label1_10.BackColor = System.Drawing.Color.Transparent
        Me._Label1_10.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_10.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_10, CType(10, Short))
        Me._Label1_10.Location = New System.Drawing.Point(21, 165)
        Me._Label1_10.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_10.Name = "_Label1_10"
        Me._Label1_10.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_10.Size = New System.Drawing.Size(193, 21)
        Me._Label1_10.TabIndex = 12
        Me._Label1_10.Text = "電 話 番 号"
        '
        '_Label1_9
        '
        Me._Label1_9.BackColor = System.Drawing.Color.Transparent
        Me._Label1_9.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_9.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_9, CType(9, Short))
        Me._Label1_9.Location = New System.Drawing.Point(21, 130)
        Me._Label1_9.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_9.Name = "_Label1_9"
        Me._Label1_9.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_9.Size = New System.Drawing.Size(193, 21)
        Me._Label1_9.TabIndex = 11
        Me._Label1_9.Text = "作 成 者 所 属 部 署"
        '
        '_Label1_8
        '
        Me._Label1_8.BackColor = System.Drawing.Color.Transparent
        Me._Label1_8.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_8.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_8, CType(8, Short))
        Me._Label1_8.Location = New System.Drawing.Point(21, 95)
        Me._Label1_8.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_8.Name = "_Label1_8"
        Me._Label1_8.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_8.Size = New System.Drawing.Size(193, 21)
        Me._Label1_8.TabIndex = 10
        Me._Label1_8.Text = "申 請 義 務 者 氏 名"
        '
        '_Label1_7
        '
        Me._Label1_7.BackColor = System.Drawing.Color.Transparent
        Me._Label1_7.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_7.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_7, CType(7, Short))
        Me._Label1_7.Location = New System.Drawing.Point(21, 60)
        Me._Label1_7.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_7.Name = "_Label1_7"
        Me._Label1_7.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_7.Size = New System.Drawing.Size(193, 21)
        Me._Label1_7.TabIndex = 9
        Me._Label1_7.Tag = "Frame2"
        Me._Label1_7.Text = "企 業 名"
        '
        '_Label1_6
        '
        Me._Label1_6.BackColor = System.Drawing.Color.Transparent
        Me._Label1_6.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_6.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.SetIndex(Me._Label1_6, CType(6, Short))
        Me._Label1_6.Location = New System.Drawing.Point(21, 25)
        Me._Label1_6.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_6.Name = "_Label1_6"
        Me._Label1_6.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_6.Size = New System.Drawing.Size(193, 21)
        Me._Label1_6.TabIndex = 8
        Me._Label1_6.Tag = "Frame2"
        Me._Label1_6.Text = "企 業 コ ー ド"
        '
        '_Label1_18
        '
        Me._Label1_18.AutoSize = True
        Me._Label1_18.BackColor = System.Drawing.Color.Transparent
        Me._Label1_18.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_18.ForeColor = System.Drawing.Color.Red
        Me.Label1.SetIndex(Me._Label1_18, CType(18, Short))
        Me._Label1_18.Location = New System.Drawing.Point(917, 496)
        Me._Label1_18.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me._Label1_18.Name = "_Label1_18"
        Me._Label1_18.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_18.Size = New System.Drawing.Size(299, 15)
        Me._Label1_18.TabIndex = 20
        Me._Label1_18.Text = "各項目を設定してください。　*印は必須項目です"
        '
        'fraUser
        '
        Me.fraUser.BackColor = System.Drawing.SystemColors.Control
        Me.fraUser.Controls.Add(Me.buttonFileOpen)
        Me.fraUser.Controls.Add(Me.txtSTemp)
        Me.fraUser.Controls.Add(Me.Label12)
        Me.fraUser.Controls.Add(Me.txtUUserId)
        Me.fraUser.Controls.Add(Me.txtUPassWord)
        Me.fraUser.Controls.Add(Me.txtUMailAdress)
        Me.fraUser.Controls.Add(Me.txtUHoukoku)
        Me.fraUser.Controls.Add(Me.lblUMailAdress)
        Me.fraUser.Controls.Add(Me.lblUPassWord)
        Me.fraUser.Controls.Add(Me.lblUUserId)
        Me.fraUser.Controls.Add(Me.lblUHoukoku)
        Me.fraUser.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraUser.Location = New System.Drawing.Point(21, 285)
        Me.fraUser.Margin = New System.Windows.Forms.Padding(4)
        Me.fraUser.Name = "fraUser"
        Me.fraUser.Padding = New System.Windows.Forms.Padding(0)
        Me.fraUser.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraUser.Size = New System.Drawing.Size(759, 182)
        Me.fraUser.TabIndex = 21
        Me.fraUser.TabStop = False
        Me.fraUser.Text = "ユーザー設定"
        '
        'buttonFileOpen
        '
        Me.buttonFileOpen.BackColor = System.Drawing.SystemColors.Control
        Me.buttonFileOpen.Cursor = System.Windows.Forms.Cursors.Default
        Me.buttonFileOpen.ForeColor = System.Drawing.SystemColors.ControlText
        Me.buttonFileOpen.Location = New System.Drawing.Point(699, 141)
        Me.buttonFileOpen.Margin = New System.Windows.Forms.Padding(4)
        Me.buttonFileOpen.Name = "buttonFileOpen"
        Me.buttonFileOpen.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.buttonFileOpen.Size = New System.Drawing.Size(33, 22)
        Me.buttonFileOpen.TabIndex = 44
        Me.buttonFileOpen.Text = "…"
        Me.buttonFileOpen.UseVisualStyleBackColor = False
        '
        'txtSTemp
        '
        Me.txtSTemp.AcceptsReturn = True
        Me.txtSTemp.BackColor = System.Drawing.SystemColors.Window
        Me.txtSTemp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtSTemp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtSTemp.Location = New System.Drawing.Point(160, 141)
        Me.txtSTemp.Margin = New System.Windows.Forms.Padding(4)
        Me.txtSTemp.MaxLength = 255
        Me.txtSTemp.Name = "txtSTemp"
        Me.txtSTemp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtSTemp.Size = New System.Drawing.Size(528, 22)
        Me.txtSTemp.TabIndex = 43
        Me.txtSTemp.Text = "TEMP"
        '
        'Label12
        '
        Me.Label12.AutoSize = True
        Me.Label12.BackColor = System.Drawing.SystemColors.Control
        Me.Label12.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label12.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label12.Location = New System.Drawing.Point(11, 141)
        Me.Label12.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.Label12.Name = "Label12"
        Me.Label12.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label12.Size = New System.Drawing.Size(75, 15)
        Me.Label12.TabIndex = 42
        Me.Label12.Text = "作業ﾌｫﾙﾀﾞ"
        '
        'txtUUserId
        '
        Me.txtUUserId.AcceptsReturn = True
        Me.txtUUserId.BackColor = System.Drawing.SystemColors.Window
        Me.txtUUserId.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUUserId.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUUserId.Location = New System.Drawing.Point(160, 50)
        Me.txtUUserId.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUUserId.MaxLength = 255
        Me.txtUUserId.Name = "txtUUserId"
        Me.txtUUserId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUUserId.Size = New System.Drawing.Size(571, 22)
        Me.txtUUserId.TabIndex = 4
        Me.txtUUserId.Text = "USERID"
        '
        'txtUPassWord
        '
        Me.txtUPassWord.AcceptsReturn = True
        Me.txtUPassWord.BackColor = System.Drawing.SystemColors.Window
        Me.txtUPassWord.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUPassWord.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUPassWord.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtUPassWord.Location = New System.Drawing.Point(160, 80)
        Me.txtUPassWord.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUPassWord.MaxLength = 255
        Me.txtUPassWord.Name = "txtUPassWord"
        Me.txtUPassWord.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtUPassWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUPassWord.Size = New System.Drawing.Size(571, 22)
        Me.txtUPassWord.TabIndex = 6
        Me.txtUPassWord.Text = "PASSWORD"
        '
        'txtUMailAdress
        '
        Me.txtUMailAdress.AcceptsReturn = True
        Me.txtUMailAdress.BackColor = System.Drawing.SystemColors.Window
        Me.txtUMailAdress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUMailAdress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUMailAdress.Location = New System.Drawing.Point(160, 110)
        Me.txtUMailAdress.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUMailAdress.MaxLength = 255
        Me.txtUMailAdress.Name = "txtUMailAdress"
        Me.txtUMailAdress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUMailAdress.Size = New System.Drawing.Size(571, 22)
        Me.txtUMailAdress.TabIndex = 8
        Me.txtUMailAdress.Text = "MAILADRESS"
        '
        'txtUHoukoku
        '
        Me.txtUHoukoku.AcceptsReturn = True
        Me.txtUHoukoku.BackColor = System.Drawing.SystemColors.Window
        Me.txtUHoukoku.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtUHoukoku.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtUHoukoku.Location = New System.Drawing.Point(160, 20)
        Me.txtUHoukoku.Margin = New System.Windows.Forms.Padding(4)
        Me.txtUHoukoku.MaxLength = 255
        Me.txtUHoukoku.Name = "txtUHoukoku"
        Me.txtUHoukoku.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtUHoukoku.Size = New System.Drawing.Size(572, 22)
        Me.txtUHoukoku.TabIndex = 2
        Me.txtUHoukoku.Text = "HOUKOKU"
        '
        'lblUMailAdress
        '
        Me.lblUMailAdress.AutoSize = True
        Me.lblUMailAdress.BackColor = System.Drawing.SystemColors.Control
        Me.lblUMailAdress.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUMailAdress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUMailAdress.Location = New System.Drawing.Point(11, 110)
        Me.lblUMailAdress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUMailAdress.Name = "lblUMailAdress"
        Me.lblUMailAdress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUMailAdress.Size = New System.Drawing.Size(115, 15)
        Me.lblUMailAdress.TabIndex = 7
        Me.lblUMailAdress.Text = "返信メールアドレス"
        '
        'lblUPassWord
        '
        Me.lblUPassWord.AutoSize = True
        Me.lblUPassWord.BackColor = System.Drawing.SystemColors.Control
        Me.lblUPassWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUPassWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUPassWord.Location = New System.Drawing.Point(11, 80)
        Me.lblUPassWord.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUPassWord.Name = "lblUPassWord"
        Me.lblUPassWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUPassWord.Size = New System.Drawing.Size(64, 15)
        Me.lblUPassWord.TabIndex = 5
        Me.lblUPassWord.Text = "パスワード"
        '
        'lblUUserId
        '
        Me.lblUUserId.AutoSize = True
        Me.lblUUserId.BackColor = System.Drawing.SystemColors.Control
        Me.lblUUserId.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUUserId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUUserId.Location = New System.Drawing.Point(11, 50)
        Me.lblUUserId.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUUserId.Name = "lblUUserId"
        Me.lblUUserId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUUserId.Size = New System.Drawing.Size(69, 15)
        Me.lblUUserId.TabIndex = 3
        Me.lblUUserId.Text = "ユーザーID"
        '
        'lblUHoukoku
        '
        Me.lblUHoukoku.AutoSize = True
        Me.lblUHoukoku.BackColor = System.Drawing.SystemColors.Control
        Me.lblUHoukoku.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblUHoukoku.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblUHoukoku.Location = New System.Drawing.Point(11, 20)
        Me.lblUHoukoku.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblUHoukoku.Name = "lblUHoukoku"
        Me.lblUHoukoku.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblUHoukoku.Size = New System.Drawing.Size(51, 15)
        Me.lblUHoukoku.TabIndex = 1
        Me.lblUHoukoku.Text = "報告ID"
        '
        'fraMail
        '
        Me.fraMail.BackColor = System.Drawing.SystemColors.Control
        Me.fraMail.Controls.Add(Me.fraSmtp)
        Me.fraMail.Controls.Add(Me.txtMMailAdress)
        Me.fraMail.Controls.Add(Me.txtMSubject)
        Me.fraMail.Controls.Add(Me.txtMPassWord)
        Me.fraMail.Controls.Add(Me.txtMSmtp)
        Me.fraMail.Controls.Add(Me.txtMUserId)
        Me.fraMail.Controls.Add(Me.txtMPort)
        Me.fraMail.Controls.Add(Me.lblMPassWord)
        Me.fraMail.Controls.Add(Me.lblMSubject)
        Me.fraMail.Controls.Add(Me.lblMMailAdress)
        Me.fraMail.Controls.Add(Me.lblMSmtp)
        Me.fraMail.Controls.Add(Me.lblMPort)
        Me.fraMail.Controls.Add(Me.lblMSmtpM)
        Me.fraMail.Controls.Add(Me.lblMUserId)
        Me.fraMail.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraMail.Location = New System.Drawing.Point(21, 475)
        Me.fraMail.Margin = New System.Windows.Forms.Padding(4)
        Me.fraMail.Name = "fraMail"
        Me.fraMail.Padding = New System.Windows.Forms.Padding(0)
        Me.fraMail.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraMail.Size = New System.Drawing.Size(759, 270)
        Me.fraMail.TabIndex = 22
        Me.fraMail.TabStop = False
        Me.fraMail.Text = "メール設定"
        '
        'fraSmtp
        '
        Me.fraSmtp.BackColor = System.Drawing.SystemColors.Control
        Me.fraSmtp.Controls.Add(Me.optAP)
        Me.fraSmtp.Controls.Add(Me.optSAC)
        Me.fraSmtp.Controls.Add(Me.optNon)
        Me.fraSmtp.Controls.Add(Me.optSAL)
        Me.fraSmtp.Controls.Add(Me.optPBS)
        Me.fraSmtp.Cursor = System.Windows.Forms.Cursors.Default
        Me.fraSmtp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.fraSmtp.Location = New System.Drawing.Point(160, 70)
        Me.fraSmtp.Margin = New System.Windows.Forms.Padding(4)
        Me.fraSmtp.Name = "fraSmtp"
        Me.fraSmtp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.fraSmtp.Size = New System.Drawing.Size(573, 62)
        Me.fraSmtp.TabIndex = 15
        '
        'optAP
        '
        Me.optAP.BackColor = System.Drawing.SystemColors.Control
        Me.optAP.Cursor = System.Windows.Forms.Cursors.Default
        Me.optAP.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optAP.Location = New System.Drawing.Point(320, 40)
        Me.optAP.Margin = New System.Windows.Forms.Padding(4)
        Me.optAP.Name = "optAP"
        Me.optAP.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optAP.Size = New System.Drawing.Size(140, 31)
        Me.optAP.TabIndex = 20
        Me.optAP.TabStop = True
        Me.optAP.Text = "AUTH PLAIN"
        Me.optAP.UseVisualStyleBackColor = False
        '
        'optSAC
        '
        Me.optSAC.BackColor = System.Drawing.SystemColors.Control
        Me.optSAC.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSAC.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSAC.Location = New System.Drawing.Point(0, 40)
        Me.optSAC.Margin = New System.Windows.Forms.Padding(4)
        Me.optSAC.Name = "optSAC"
        Me.optSAC.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optSAC.Size = New System.Drawing.Size(229, 31)
        Me.optSAC.TabIndex = 19
        Me.optSAC.TabStop = True
        Me.optSAC.Text = "SMTP AUTH CRAM-MD5"
        Me.optSAC.UseVisualStyleBackColor = False
        '
        'optNon
        '
        Me.optNon.BackColor = System.Drawing.SystemColors.Control
        Me.optNon.Cursor = System.Windows.Forms.Cursors.Default
        Me.optNon.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optNon.Location = New System.Drawing.Point(0, 10)
        Me.optNon.Margin = New System.Windows.Forms.Padding(4)
        Me.optNon.Name = "optNon"
        Me.optNon.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optNon.Size = New System.Drawing.Size(97, 31)
        Me.optNon.TabIndex = 16
        Me.optNon.TabStop = True
        Me.optNon.Text = "認証なし"
        Me.optNon.UseVisualStyleBackColor = False
        '
        'optSAL
        '
        Me.optSAL.BackColor = System.Drawing.SystemColors.Control
        Me.optSAL.Cursor = System.Windows.Forms.Cursors.Default
        Me.optSAL.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optSAL.Location = New System.Drawing.Point(320, 10)
        Me.optSAL.Margin = New System.Windows.Forms.Padding(4)
        Me.optSAL.Name = "optSAL"
        Me.optSAL.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optSAL.Size = New System.Drawing.Size(189, 31)
        Me.optSAL.TabIndex = 18
        Me.optSAL.TabStop = True
        Me.optSAL.Text = "SMTP Auth LOGIN"
        Me.optSAL.UseVisualStyleBackColor = False
        '
        'optPBS
        '
        Me.optPBS.BackColor = System.Drawing.SystemColors.Control
        Me.optPBS.Cursor = System.Windows.Forms.Cursors.Default
        Me.optPBS.ForeColor = System.Drawing.SystemColors.ControlText
        Me.optPBS.Location = New System.Drawing.Point(117, 10)
        Me.optPBS.Margin = New System.Windows.Forms.Padding(4)
        Me.optPBS.Name = "optPBS"
        Me.optPBS.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.optPBS.Size = New System.Drawing.Size(163, 31)
        Me.optPBS.TabIndex = 17
        Me.optPBS.TabStop = True
        Me.optPBS.Text = "POP Before SMTP"
        Me.optPBS.UseVisualStyleBackColor = False
        '
        'txtMMailAdress
        '
        Me.txtMMailAdress.AcceptsReturn = True
        Me.txtMMailAdress.BackColor = System.Drawing.SystemColors.Window
        Me.txtMMailAdress.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMMailAdress.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMMailAdress.Location = New System.Drawing.Point(160, 230)
        Me.txtMMailAdress.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMMailAdress.MaxLength = 255
        Me.txtMMailAdress.Name = "txtMMailAdress"
        Me.txtMMailAdress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMMailAdress.Size = New System.Drawing.Size(572, 22)
        Me.txtMMailAdress.TabIndex = 28
        Me.txtMMailAdress.Text = "MAILADRESS"
        '
        'txtMSubject
        '
        Me.txtMSubject.AcceptsReturn = True
        Me.txtMSubject.BackColor = System.Drawing.SystemColors.Window
        Me.txtMSubject.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMSubject.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMSubject.Location = New System.Drawing.Point(160, 200)
        Me.txtMSubject.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMSubject.MaxLength = 255
        Me.txtMSubject.Name = "txtMSubject"
        Me.txtMSubject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMSubject.Size = New System.Drawing.Size(572, 22)
        Me.txtMSubject.TabIndex = 26
        Me.txtMSubject.Text = "SUBJECT"
        '
        'txtMPassWord
        '
        Me.txtMPassWord.AcceptsReturn = True
        Me.txtMPassWord.BackColor = System.Drawing.SystemColors.Window
        Me.txtMPassWord.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMPassWord.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMPassWord.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMPassWord.Location = New System.Drawing.Point(160, 170)
        Me.txtMPassWord.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMPassWord.MaxLength = 255
        Me.txtMPassWord.Name = "txtMPassWord"
        Me.txtMPassWord.PasswordChar = Global.Microsoft.VisualBasic.ChrW(42)
        Me.txtMPassWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMPassWord.Size = New System.Drawing.Size(572, 22)
        Me.txtMPassWord.TabIndex = 24
        Me.txtMPassWord.Text = "PASSWORD"
        '
        'txtMSmtp
        '
        Me.txtMSmtp.AcceptsReturn = True
        Me.txtMSmtp.BackColor = System.Drawing.SystemColors.Window
        Me.txtMSmtp.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMSmtp.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMSmtp.Location = New System.Drawing.Point(160, 20)
        Me.txtMSmtp.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMSmtp.MaxLength = 255
        Me.txtMSmtp.Name = "txtMSmtp"
        Me.txtMSmtp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMSmtp.Size = New System.Drawing.Size(571, 22)
        Me.txtMSmtp.TabIndex = 11
        Me.txtMSmtp.Text = "SMTP"
        '
        'txtMUserId
        '
        Me.txtMUserId.AcceptsReturn = True
        Me.txtMUserId.BackColor = System.Drawing.SystemColors.Window
        Me.txtMUserId.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMUserId.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMUserId.Location = New System.Drawing.Point(160, 140)
        Me.txtMUserId.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMUserId.MaxLength = 255
        Me.txtMUserId.Name = "txtMUserId"
        Me.txtMUserId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMUserId.Size = New System.Drawing.Size(572, 22)
        Me.txtMUserId.TabIndex = 22
        Me.txtMUserId.Text = "USERID"
        '
        'txtMPort
        '
        Me.txtMPort.AcceptsReturn = True
        Me.txtMPort.BackColor = System.Drawing.SystemColors.Window
        Me.txtMPort.Cursor = System.Windows.Forms.Cursors.IBeam
        Me.txtMPort.ForeColor = System.Drawing.SystemColors.WindowText
        Me.txtMPort.ImeMode = System.Windows.Forms.ImeMode.Disable
        Me.txtMPort.Location = New System.Drawing.Point(160, 50)
        Me.txtMPort.Margin = New System.Windows.Forms.Padding(4)
        Me.txtMPort.MaxLength = 9
        Me.txtMPort.Name = "txtMPort"
        Me.txtMPort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.txtMPort.Size = New System.Drawing.Size(107, 22)
        Me.txtMPort.TabIndex = 13
        Me.txtMPort.Text = "PORT"
        Me.txtMPort.TextAlign = System.Windows.Forms.HorizontalAlignment.Right
        '
        'lblMPassWord
        '
        Me.lblMPassWord.AutoSize = True
        Me.lblMPassWord.BackColor = System.Drawing.SystemColors.Control
        Me.lblMPassWord.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMPassWord.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMPassWord.Location = New System.Drawing.Point(11, 170)
        Me.lblMPassWord.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMPassWord.Name = "lblMPassWord"
        Me.lblMPassWord.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMPassWord.Size = New System.Drawing.Size(64, 15)
        Me.lblMPassWord.TabIndex = 23
        Me.lblMPassWord.Text = "パスワード"
        '
        'lblMSubject
        '
        Me.lblMSubject.AutoSize = True
        Me.lblMSubject.BackColor = System.Drawing.SystemColors.Control
        Me.lblMSubject.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMSubject.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMSubject.Location = New System.Drawing.Point(11, 200)
        Me.lblMSubject.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMSubject.Name = "lblMSubject"
        Me.lblMSubject.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMSubject.Size = New System.Drawing.Size(37, 15)
        Me.lblMSubject.TabIndex = 25
        Me.lblMSubject.Text = "表題"
        '
        'lblMMailAdress
        '
        Me.lblMMailAdress.AutoSize = True
        Me.lblMMailAdress.BackColor = System.Drawing.SystemColors.Control
        Me.lblMMailAdress.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMMailAdress.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMMailAdress.Location = New System.Drawing.Point(11, 230)
        Me.lblMMailAdress.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMMailAdress.Name = "lblMMailAdress"
        Me.lblMMailAdress.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMMailAdress.Size = New System.Drawing.Size(115, 15)
        Me.lblMMailAdress.TabIndex = 27
        Me.lblMMailAdress.Text = "送信メールアドレス"
        '
        'lblMSmtp
        '
        Me.lblMSmtp.AutoSize = True
        Me.lblMSmtp.BackColor = System.Drawing.SystemColors.Control
        Me.lblMSmtp.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMSmtp.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMSmtp.Location = New System.Drawing.Point(11, 20)
        Me.lblMSmtp.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMSmtp.Name = "lblMSmtp"
        Me.lblMSmtp.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMSmtp.Size = New System.Drawing.Size(45, 15)
        Me.lblMSmtp.TabIndex = 10
        Me.lblMSmtp.Text = "SMTP"
        '
        'lblMPort
        '
        Me.lblMPort.AutoSize = True
        Me.lblMPort.BackColor = System.Drawing.SystemColors.Control
        Me.lblMPort.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMPort.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMPort.Location = New System.Drawing.Point(11, 50)
        Me.lblMPort.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMPort.Name = "lblMPort"
        Me.lblMPort.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMPort.Size = New System.Drawing.Size(42, 15)
        Me.lblMPort.TabIndex = 12
        Me.lblMPort.Text = "ポート"
        '
        'lblMSmtpM
        '
        Me.lblMSmtpM.AutoSize = True
        Me.lblMSmtpM.BackColor = System.Drawing.SystemColors.Control
        Me.lblMSmtpM.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMSmtpM.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMSmtpM.Location = New System.Drawing.Point(11, 80)
        Me.lblMSmtpM.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMSmtpM.Name = "lblMSmtpM"
        Me.lblMSmtpM.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMSmtpM.Size = New System.Drawing.Size(75, 15)
        Me.lblMSmtpM.TabIndex = 14
        Me.lblMSmtpM.Text = "SMTP認証"
        '
        'lblMUserId
        '
        Me.lblMUserId.AutoSize = True
        Me.lblMUserId.BackColor = System.Drawing.SystemColors.Control
        Me.lblMUserId.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblMUserId.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblMUserId.Location = New System.Drawing.Point(11, 140)
        Me.lblMUserId.Margin = New System.Windows.Forms.Padding(4, 0, 4, 0)
        Me.lblMUserId.Name = "lblMUserId"
        Me.lblMUserId.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblMUserId.Size = New System.Drawing.Size(69, 15)
        Me.lblMUserId.TabIndex = 21
        Me.lblMUserId.Text = "ユーザーID"
        '
        'frmKihon
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(1287, 806)
        Me.ControlBox = False
        Me.Controls.Add(Me.fraMail)
        Me.Controls.Add(Me.fraUser)
        Me.Controls.Add(Me.cmdOK)
        Me.Controls.Add(Me.cmdCancel)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me._Label1_18)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.Location = New System.Drawing.Point(4, 23)
        Me.Margin = New System.Windows.Forms.Padding(4)
        Me.Name = "frmKihon"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "緊急時入力プログラム　：基本設定画面"
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.Label1, System.ComponentModel.ISupportInitialize).EndInit()
        Me.fraUser.ResumeLayout(False)
        Me.fraUser.PerformLayout()
        Me.fraMail.ResumeLayout(False)
        Me.fraMail.PerformLayout()
        Me.fraSmtp.ResumeLayout(False)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Public WithEvents fraUser As System.Windows.Forms.GroupBox
	Public WithEvents txtUUserId As System.Windows.Forms.TextBox
	Public WithEvents txtUPassWord As System.Windows.Forms.TextBox
	Public WithEvents txtUMailAdress As System.Windows.Forms.TextBox
	Public WithEvents txtUHoukoku As System.Windows.Forms.TextBox
    Public WithEvents lblUMailAdress As System.Windows.Forms.Label
    Public WithEvents lblUPassWord As System.Windows.Forms.Label
    Public WithEvents lblUUserId As System.Windows.Forms.Label
    Public WithEvents lblUHoukoku As System.Windows.Forms.Label
	Public WithEvents fraMail As System.Windows.Forms.GroupBox
	Public WithEvents fraSmtp As System.Windows.Forms.Panel
	Public WithEvents optAP As System.Windows.Forms.RadioButton
	Public WithEvents optSAC As System.Windows.Forms.RadioButton
	Public WithEvents optNon As System.Windows.Forms.RadioButton
	Public WithEvents optSAL As System.Windows.Forms.RadioButton
	Public WithEvents optPBS As System.Windows.Forms.RadioButton
	Public WithEvents txtMMailAdress As System.Windows.Forms.TextBox
	Public WithEvents txtMSubject As System.Windows.Forms.TextBox
	Public WithEvents txtMPassWord As System.Windows.Forms.TextBox
    Public WithEvents txtMSmtp As System.Windows.Forms.TextBox
	Public WithEvents txtMUserId As System.Windows.Forms.TextBox
	Public WithEvents txtMPort As System.Windows.Forms.TextBox
	Public WithEvents lblMPassWord As System.Windows.Forms.Label
    Public WithEvents lblMSubject As System.Windows.Forms.Label
    Public WithEvents lblMMailAdress As System.Windows.Forms.Label
    Public WithEvents lblMSmtp As System.Windows.Forms.Label
    Public WithEvents lblMPort As System.Windows.Forms.Label
    Public WithEvents lblMSmtpM As System.Windows.Forms.Label
    Public WithEvents lblMUserId As System.Windows.Forms.Label
    Public WithEvents buttonFileOpen As System.Windows.Forms.Button
    Public WithEvents txtSTemp As System.Windows.Forms.TextBox
    Public WithEvents Label12 As System.Windows.Forms.Label
#End Region
End Class
