<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGenyuZaiko
#Region "Windows フォーム デザイナでサポートされているコード "
    <System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        MdiParent = frmMain
        Call frmMain.Show()
    End Sub
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
        If Disposing Then
            If Not components Is Nothing Then
                components.Dispose()
            End If
        End If
        MyBase.Dispose(Disposing)
    End Sub
    'Windows フォーム デザイナで必要です。
    Private components As System.ComponentModel.IContainer
    Public ToolTip1 As System.Windows.Forms.ToolTip
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents _PicSyu_0 As System.Windows.Forms.Panel
    Public WithEvents _Toolbar1_Button1 As System.Windows.Forms.Button
    Public WithEvents _Toolbar1_Button2 As System.Windows.Forms.Button
    Public WithEvents _Toolbar1_Button3 As System.Windows.Forms.Button
    Public WithEvents Toolbar1 As System.Windows.Forms.ToolBar
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents GRDYUSOJO1 As System.Windows.Forms.DataGridView
    Public WithEvents _TABMAIN_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents GRDYUSOJO2 As System.Windows.Forms.DataGridView
    Public WithEvents _TABMAIN_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents GRDYUSOJO3 As System.Windows.Forms.DataGridView
    Public WithEvents _TABMAIN_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents GRDYUSOJO4 As System.Windows.Forms.DataGridView
    Public WithEvents _TABMAIN_TabPage3 As System.Windows.Forms.TabPage
    Public WithEvents TABMAIN As System.Windows.Forms.TabControl
    Public WithEvents GRDHEAD As System.Windows.Forms.DataGridView
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents _Label3_1 As System.Windows.Forms.Label
    Public WithEvents lblTitle As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGenyuZaiko))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._Toolbar1_Button1 = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me._PicSyu_0 = New System.Windows.Forms.Panel()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Toolbar1 = New System.Windows.Forms.ToolBar()
        Me._Toolbar1_Button2 = New System.Windows.Forms.Button()
        Me._Toolbar1_Button3 = New System.Windows.Forms.Button()
        Me.TABMAIN = New System.Windows.Forms.TabControl()
        Me._TABMAIN_TabPage0 = New System.Windows.Forms.TabPage()
        Me.GRDYUSOJO1 = New System.Windows.Forms.DataGridView()
        Me._TABMAIN_TabPage1 = New System.Windows.Forms.TabPage()
        Me.GRDYUSOJO2 = New System.Windows.Forms.DataGridView()
        Me._TABMAIN_TabPage2 = New System.Windows.Forms.TabPage()
        Me.GRDYUSOJO3 = New System.Windows.Forms.DataGridView()
        Me._TABMAIN_TabPage3 = New System.Windows.Forms.TabPage()
        Me.GRDYUSOJO4 = New System.Windows.Forms.DataGridView()
        Me.GRDHEAD = New System.Windows.Forms.DataGridView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me._Label3_1 = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.Picture2 = New System.Windows.Forms.Panel()
        Me._Label3_0 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Panel2 = New System.Windows.Forms.Panel()
        Me.Label2 = New System.Windows.Forms.Label()
        Me.Panel3 = New System.Windows.Forms.Panel()
        Me.Label3 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me._PicSyu_0.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.Toolbar1.SuspendLayout()
        Me.TABMAIN.SuspendLayout()
        Me._TABMAIN_TabPage0.SuspendLayout()
        CType(Me.GRDYUSOJO1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._TABMAIN_TabPage1.SuspendLayout()
        CType(Me.GRDYUSOJO2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._TABMAIN_TabPage2.SuspendLayout()
        CType(Me.GRDYUSOJO3, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._TABMAIN_TabPage3.SuspendLayout()
        CType(Me.GRDYUSOJO4, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GRDHEAD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.Panel2.SuspendLayout()
        Me.Panel3.SuspendLayout()
        Me.SuspendLayout()
        '
        '_Toolbar1_Button1
        '
        Me._Toolbar1_Button1.ImageIndex = 1
        Me._Toolbar1_Button1.Location = New System.Drawing.Point(0, 0)
        Me._Toolbar1_Button1.Name = "_Toolbar1_Button1"
        Me._Toolbar1_Button1.Size = New System.Drawing.Size(44, 35)
        Me._Toolbar1_Button1.TabIndex = 0
        Me._Toolbar1_Button1.Text = "更新"
        Me.ToolTip1.SetToolTip(Me._Toolbar1_Button1, "データを更新します")
        '
        'Frame1
        '
        Me.Frame1.BackColor = System.Drawing.SystemColors.Control
        Me.Frame1.Controls.Add(Me.Command2)
        Me.Frame1.Controls.Add(Me.Command1)
        Me.Frame1.Controls.Add(Me.Command3)
        Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame1.Location = New System.Drawing.Point(4, 52)
        Me.Frame1.Name = "Frame1"
        Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame1.Size = New System.Drawing.Size(203, 49)
        Me.Frame1.TabIndex = 14
        Me.Frame1.TabStop = False
        '
        'Command2
        '
        Me.Command2.BackColor = System.Drawing.SystemColors.Control
        Me.Command2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command2.Image = CType(resources.GetObject("Command2.Image"), System.Drawing.Image)
        Me.Command2.Location = New System.Drawing.Point(68, 8)
        Me.Command2.Name = "Command2"
        Me.Command2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command2.Size = New System.Drawing.Size(67, 39)
        Me.Command2.TabIndex = 17
        Me.Command2.Text = "印刷(&P)"
        Me.Command2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command2.UseVisualStyleBackColor = False
        '
        'Command1
        '
        Me.Command1.BackColor = System.Drawing.SystemColors.Control
        Me.Command1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command1.Image = CType(resources.GetObject("Command1.Image"), System.Drawing.Image)
        Me.Command1.Location = New System.Drawing.Point(1, 8)
        Me.Command1.Name = "Command1"
        Me.Command1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command1.Size = New System.Drawing.Size(67, 39)
        Me.Command1.TabIndex = 16
        Me.Command1.Text = "更新(&S)"
        Me.Command1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command1.UseVisualStyleBackColor = False
        '
        'Command3
        '
        Me.Command3.BackColor = System.Drawing.SystemColors.Control
        Me.Command3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Command3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Command3.Image = CType(resources.GetObject("Command3.Image"), System.Drawing.Image)
        Me.Command3.Location = New System.Drawing.Point(136, 8)
        Me.Command3.Name = "Command3"
        Me.Command3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Command3.Size = New System.Drawing.Size(67, 39)
        Me.Command3.TabIndex = 15
        Me.Command3.Text = "閉じる(&X)"
        Me.Command3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command3.UseVisualStyleBackColor = False
        '
        '_PicSyu_0
        '
        Me._PicSyu_0.BackColor = System.Drawing.Color.Blue
        Me._PicSyu_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._PicSyu_0.Controls.Add(Me._Label1_0)
        Me._PicSyu_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._PicSyu_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PicSyu_0.Location = New System.Drawing.Point(4, 4)
        Me._PicSyu_0.Name = "_PicSyu_0"
        Me._PicSyu_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._PicSyu_0.Size = New System.Drawing.Size(69, 19)
        Me._PicSyu_0.TabIndex = 6
        '
        '_Label1_0
        '
        Me._Label1_0.AutoSize = True
        Me._Label1_0.BackColor = System.Drawing.Color.Transparent
        Me._Label1_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_0.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Label1_0.ForeColor = System.Drawing.Color.White
        Me._Label1_0.Location = New System.Drawing.Point(4, 2)
        Me._Label1_0.Name = "_Label1_0"
        Me._Label1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_0.Size = New System.Drawing.Size(57, 12)
        Me._Label1_0.TabIndex = 7
        Me._Label1_0.Text = "週次報告"
        '
        'Frame2
        '
        Me.Frame2.BackColor = System.Drawing.SystemColors.Control
        Me.Frame2.Controls.Add(Me.Toolbar1)
        Me.Frame2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Frame2.Location = New System.Drawing.Point(4, 56)
        Me.Frame2.Name = "Frame2"
        Me.Frame2.Padding = New System.Windows.Forms.Padding(0)
        Me.Frame2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Frame2.Size = New System.Drawing.Size(87, 47)
        Me.Frame2.TabIndex = 4
        Me.Frame2.TabStop = False
        Me.Frame2.Visible = False
        '
        'Toolbar1
        '
        Me.Toolbar1.Controls.Add(Me._Toolbar1_Button1)
        Me.Toolbar1.Controls.Add(Me._Toolbar1_Button2)
        Me.Toolbar1.Controls.Add(Me._Toolbar1_Button3)
        Me.Toolbar1.DropDownArrows = True
        Me.Toolbar1.Location = New System.Drawing.Point(0, 12)
        Me.Toolbar1.Name = "Toolbar1"
        Me.Toolbar1.ShowToolTips = True
        Me.Toolbar1.Size = New System.Drawing.Size(87, 42)
        Me.Toolbar1.TabIndex = 5
        '
        '_Toolbar1_Button2
        '
        Me._Toolbar1_Button2.Location = New System.Drawing.Point(0, 0)
        Me._Toolbar1_Button2.Name = "_Toolbar1_Button2"
        Me._Toolbar1_Button2.Size = New System.Drawing.Size(44, 35)
        Me._Toolbar1_Button2.TabIndex = 1
        '
        '_Toolbar1_Button3
        '
        Me._Toolbar1_Button3.ImageIndex = 2
        Me._Toolbar1_Button3.Location = New System.Drawing.Point(0, 0)
        Me._Toolbar1_Button3.Name = "_Toolbar1_Button3"
        Me._Toolbar1_Button3.Size = New System.Drawing.Size(44, 35)
        Me._Toolbar1_Button3.TabIndex = 2
        Me._Toolbar1_Button3.Text = "閉じる"
        '
        'TABMAIN
        '
        Me.TABMAIN.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TABMAIN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TABMAIN.Controls.Add(Me._TABMAIN_TabPage0)
        Me.TABMAIN.Controls.Add(Me._TABMAIN_TabPage1)
        Me.TABMAIN.Controls.Add(Me._TABMAIN_TabPage2)
        Me.TABMAIN.Controls.Add(Me._TABMAIN_TabPage3)
        Me.TABMAIN.Location = New System.Drawing.Point(4, 106)
        Me.TABMAIN.Name = "TABMAIN"
        Me.TABMAIN.SelectedIndex = 0
        Me.TABMAIN.Size = New System.Drawing.Size(983, 433)
        Me.TABMAIN.TabIndex = 1
        '
        '_TABMAIN_TabPage0
        '
        Me._TABMAIN_TabPage0.Controls.Add(Me.Panel1)
        Me._TABMAIN_TabPage0.Controls.Add(Me.GRDYUSOJO1)
        Me._TABMAIN_TabPage0.Location = New System.Drawing.Point(4, 4)
        Me._TABMAIN_TabPage0.Name = "_TABMAIN_TabPage0"
        Me._TABMAIN_TabPage0.Size = New System.Drawing.Size(975, 407)
        Me._TABMAIN_TabPage0.TabIndex = 0
        Me._TABMAIN_TabPage0.Text = "前週末(######時点)"
        '
        'GRDYUSOJO1
        '
        Me.GRDYUSOJO1.AccessibleDescription = ""
        Me.GRDYUSOJO1.AccessibleName = ""
        Me.GRDYUSOJO1.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.GRDYUSOJO1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GRDYUSOJO1.GridColor = System.Drawing.Color.Black
        Me.GRDYUSOJO1.Location = New System.Drawing.Point(6, 6)
        Me.GRDYUSOJO1.Name = "GRDYUSOJO1"
        Me.GRDYUSOJO1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GRDYUSOJO1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GRDYUSOJO1.Size = New System.Drawing.Size(971, 355)
        Me.GRDYUSOJO1.TabIndex = 0
        '
        '_TABMAIN_TabPage1
        '
        Me._TABMAIN_TabPage1.Controls.Add(Me.Picture2)
        Me._TABMAIN_TabPage1.Controls.Add(Me.GRDYUSOJO2)
        Me._TABMAIN_TabPage1.Location = New System.Drawing.Point(4, 4)
        Me._TABMAIN_TabPage1.Name = "_TABMAIN_TabPage1"
        Me._TABMAIN_TabPage1.Size = New System.Drawing.Size(975, 407)
        Me._TABMAIN_TabPage1.TabIndex = 1
        Me._TABMAIN_TabPage1.Text = "前々週末(######時点)"
        '
        'GRDYUSOJO2
        '
        Me.GRDYUSOJO2.AccessibleDescription = ""
        Me.GRDYUSOJO2.AccessibleName = ""
        Me.GRDYUSOJO2.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.GRDYUSOJO2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GRDYUSOJO2.Location = New System.Drawing.Point(6, 6)
        Me.GRDYUSOJO2.Name = "GRDYUSOJO2"
        Me.GRDYUSOJO2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GRDYUSOJO2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GRDYUSOJO2.Size = New System.Drawing.Size(971, 355)
        Me.GRDYUSOJO2.TabIndex = 8
        '
        '_TABMAIN_TabPage2
        '
        Me._TABMAIN_TabPage2.Controls.Add(Me.Panel2)
        Me._TABMAIN_TabPage2.Controls.Add(Me.GRDYUSOJO3)
        Me._TABMAIN_TabPage2.Location = New System.Drawing.Point(4, 4)
        Me._TABMAIN_TabPage2.Name = "_TABMAIN_TabPage2"
        Me._TABMAIN_TabPage2.Size = New System.Drawing.Size(975, 407)
        Me._TABMAIN_TabPage2.TabIndex = 2
        Me._TABMAIN_TabPage2.Text = "前月末(######時点)"
        '
        'GRDYUSOJO3
        '
        Me.GRDYUSOJO3.AccessibleDescription = ""
        Me.GRDYUSOJO3.AccessibleName = ""
        Me.GRDYUSOJO3.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.GRDYUSOJO3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GRDYUSOJO3.Location = New System.Drawing.Point(6, 6)
        Me.GRDYUSOJO3.Name = "GRDYUSOJO3"
        Me.GRDYUSOJO3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GRDYUSOJO3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GRDYUSOJO3.Size = New System.Drawing.Size(971, 355)
        Me.GRDYUSOJO3.TabIndex = 9
        '
        '_TABMAIN_TabPage3
        '
        Me._TABMAIN_TabPage3.Controls.Add(Me.Panel3)
        Me._TABMAIN_TabPage3.Controls.Add(Me.GRDYUSOJO4)
        Me._TABMAIN_TabPage3.Location = New System.Drawing.Point(4, 4)
        Me._TABMAIN_TabPage3.Name = "_TABMAIN_TabPage3"
        Me._TABMAIN_TabPage3.Size = New System.Drawing.Size(975, 407)
        Me._TABMAIN_TabPage3.TabIndex = 3
        Me._TABMAIN_TabPage3.Text = "前々月末(######時点)"
        '
        'GRDYUSOJO4
        '
        Me.GRDYUSOJO4.AccessibleDescription = ""
        Me.GRDYUSOJO4.AccessibleName = ""
        Me.GRDYUSOJO4.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.GRDYUSOJO4.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GRDYUSOJO4.GridColor = System.Drawing.Color.Black
        Me.GRDYUSOJO4.Location = New System.Drawing.Point(6, 6)
        Me.GRDYUSOJO4.Name = "GRDYUSOJO4"
        Me.GRDYUSOJO4.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GRDYUSOJO4.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GRDYUSOJO4.Size = New System.Drawing.Size(971, 355)
        Me.GRDYUSOJO4.TabIndex = 10
        '
        'GRDHEAD
        '
        Me.GRDHEAD.AccessibleDescription = ""
        Me.GRDHEAD.AccessibleName = ""
        Me.GRDHEAD.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.GRDHEAD.GridColor = System.Drawing.Color.Black
        Me.GRDHEAD.Location = New System.Drawing.Point(638, 1)
        Me.GRDHEAD.Name = "GRDHEAD"
        Me.GRDHEAD.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GRDHEAD.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.GRDHEAD.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GRDHEAD.Size = New System.Drawing.Size(349, 104)
        Me.GRDHEAD.TabIndex = 3
        Me.GRDHEAD.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        '_Label3_1
        '
        Me._Label3_1.AutoSize = True
        Me._Label3_1.BackColor = System.Drawing.SystemColors.Control
        Me._Label3_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label3_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label3_1.Location = New System.Drawing.Point(256, 90)
        Me._Label3_1.Name = "_Label3_1"
        Me._Label3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label3_1.Size = New System.Drawing.Size(158, 12)
        Me._Label3_1.TabIndex = 13
        Me._Label3_1.Text = "単位:　kl(石油ガスについては　t)"
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(243, 28)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(202, 24)
        Me.lblTitle.TabIndex = 2
        Me.lblTitle.Text = "油槽所等石油在庫"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'Picture2
        '
        Me.Picture2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Picture2.BackColor = System.Drawing.SystemColors.Control
        Me.Picture2.Controls.Add(Me._Label3_0)
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture2.Location = New System.Drawing.Point(100, 367)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture2.Size = New System.Drawing.Size(771, 23)
        Me.Picture2.TabIndex = 12
        Me.Picture2.TabStop = True
        '
        '_Label3_0
        '
        Me._Label3_0.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me._Label3_0.AutoSize = True
        Me._Label3_0.BackColor = System.Drawing.SystemColors.Control
        Me._Label3_0.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label3_0.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label3_0.Location = New System.Drawing.Point(182, 4)
        Me._Label3_0.Name = "_Label3_0"
        Me._Label3_0.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label3_0.Size = New System.Drawing.Size(421, 12)
        Me._Label3_0.TabIndex = 12
        Me._Label3_0.Text = "備考:　精製業者、輸入業者及び特定販売業者が保有する油槽所等(製油所等を除く)"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel1.Location = New System.Drawing.Point(97, 367)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel1.Size = New System.Drawing.Size(771, 23)
        Me.Panel1.TabIndex = 12
        Me.Panel1.TabStop = True
        '
        'Label1
        '
        Me.Label1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(182, 4)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(421, 12)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "備考:　精製業者、輸入業者及び特定販売業者が保有する油槽所等(製油所等を除く)"
        '
        'Panel2
        '
        Me.Panel2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel2.BackColor = System.Drawing.SystemColors.Control
        Me.Panel2.Controls.Add(Me.Label2)
        Me.Panel2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel2.Location = New System.Drawing.Point(108, 367)
        Me.Panel2.Name = "Panel2"
        Me.Panel2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel2.Size = New System.Drawing.Size(771, 23)
        Me.Panel2.TabIndex = 12
        Me.Panel2.TabStop = True
        '
        'Label2
        '
        Me.Label2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label2.AutoSize = True
        Me.Label2.BackColor = System.Drawing.SystemColors.Control
        Me.Label2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label2.Location = New System.Drawing.Point(182, 4)
        Me.Label2.Name = "Label2"
        Me.Label2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label2.Size = New System.Drawing.Size(421, 12)
        Me.Label2.TabIndex = 12
        Me.Label2.Text = "備考:　精製業者、輸入業者及び特定販売業者が保有する油槽所等(製油所等を除く)"
        '
        'Panel3
        '
        Me.Panel3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel3.BackColor = System.Drawing.SystemColors.Control
        Me.Panel3.Controls.Add(Me.Label3)
        Me.Panel3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel3.Location = New System.Drawing.Point(111, 367)
        Me.Panel3.Name = "Panel3"
        Me.Panel3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel3.Size = New System.Drawing.Size(771, 23)
        Me.Panel3.TabIndex = 12
        Me.Panel3.TabStop = True
        '
        'Label3
        '
        Me.Label3.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Label3.AutoSize = True
        Me.Label3.BackColor = System.Drawing.SystemColors.Control
        Me.Label3.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label3.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label3.Location = New System.Drawing.Point(182, 4)
        Me.Label3.Name = "Label3"
        Me.Label3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label3.Size = New System.Drawing.Size(421, 12)
        Me.Label3.TabIndex = 12
        Me.Label3.Text = "備考:　精製業者、輸入業者及び特定販売業者が保有する油槽所等(製油所等を除く)"
        '
        'frmGenyuZaiko
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(992, 542)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me._PicSyu_0)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.TABMAIN)
        Me.Controls.Add(Me.GRDHEAD)
        Me.Controls.Add(Me._Label3_1)
        Me.Controls.Add(Me.lblTitle)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Name = "frmGenyuZaiko"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "油槽所等石油在庫"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Frame1.ResumeLayout(False)
        Me._PicSyu_0.ResumeLayout(False)
        Me._PicSyu_0.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.Toolbar1.ResumeLayout(False)
        Me.TABMAIN.ResumeLayout(False)
        Me._TABMAIN_TabPage0.ResumeLayout(False)
        CType(Me.GRDYUSOJO1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._TABMAIN_TabPage1.ResumeLayout(False)
        CType(Me.GRDYUSOJO2, System.ComponentModel.ISupportInitialize).EndInit()
        Me._TABMAIN_TabPage2.ResumeLayout(False)
        CType(Me.GRDYUSOJO3, System.ComponentModel.ISupportInitialize).EndInit()
        Me._TABMAIN_TabPage3.ResumeLayout(False)
        CType(Me.GRDYUSOJO4, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GRDHEAD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture2.ResumeLayout(False)
        Me.Picture2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.Panel2.ResumeLayout(False)
        Me.Panel2.PerformLayout()
        Me.Panel3.ResumeLayout(False)
        Me.Panel3.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Picture2 As System.Windows.Forms.Panel
    Public WithEvents _Label3_0 As System.Windows.Forms.Label
    Public WithEvents Panel1 As System.Windows.Forms.Panel
    Public WithEvents Label1 As System.Windows.Forms.Label
    Public WithEvents Panel2 As System.Windows.Forms.Panel
    Public WithEvents Label2 As System.Windows.Forms.Label
    Public WithEvents Panel3 As System.Windows.Forms.Panel
    Public WithEvents Label3 As System.Windows.Forms.Label
#End Region
End Class
