<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmYusyutuJisseki
#Region "Windows フォーム デザイナーで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
        MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
		Me.MdiParent = frmMain
		frmMain.Show()
	End Sub
	'フォームは コンポーネントの一覧をクリーンアップするために dispose をオ－バ－ライドします。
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
    Public WithEvents _Label1_1 As System.Windows.Forms.Label
    Public WithEvents _PicSyu_1 As System.Windows.Forms.Panel
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents _PicSyu_0 As System.Windows.Forms.Panel
    Public WithEvents Toolbar1 As System.Windows.Forms.ToolBar
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents GRDHEAD As System.Windows.Forms.DataGridView
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents GRDYUSYUTU1 As System.Windows.Forms.DataGridView
    Public WithEvents _TABMAIN_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents GRDYUSYUTU2 As System.Windows.Forms.DataGridView
    Public WithEvents _TABMAIN_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents GRDYUSYUTU3 As System.Windows.Forms.DataGridView
    Public WithEvents _TABMAIN_TabPage2 As System.Windows.Forms.TabPage
    Public WithEvents TABMAIN As System.Windows.Forms.TabControl
    Public WithEvents cpyGrid As System.Windows.Forms.DataGridView
    Public WithEvents lblTitle As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmYusyutuJisseki))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command3 = New System.Windows.Forms.Button()
        Me._PicSyu_1 = New System.Windows.Forms.Panel()
        Me._Label1_1 = New System.Windows.Forms.Label()
        Me._PicSyu_0 = New System.Windows.Forms.Panel()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Toolbar1 = New System.Windows.Forms.ToolBar()
        Me.GRDHEAD = New System.Windows.Forms.DataGridView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.TABMAIN = New System.Windows.Forms.TabControl()
        Me._TABMAIN_TabPage0 = New System.Windows.Forms.TabPage()
        Me.GRDYUSYUTU1 = New System.Windows.Forms.DataGridView()
        Me._TABMAIN_TabPage1 = New System.Windows.Forms.TabPage()
        Me.GRDYUSYUTU2 = New System.Windows.Forms.DataGridView()
        Me._TABMAIN_TabPage2 = New System.Windows.Forms.TabPage()
        Me.GRDYUSYUTU3 = New System.Windows.Forms.DataGridView()
        Me.cpyGrid = New System.Windows.Forms.DataGridView()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
        Me.RectangleShape1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
        Me.Frame1.SuspendLayout()
        Me._PicSyu_1.SuspendLayout()
        Me._PicSyu_0.SuspendLayout()
        Me.Frame2.SuspendLayout()
        CType(Me.GRDHEAD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.TABMAIN.SuspendLayout()
        Me._TABMAIN_TabPage0.SuspendLayout()
        CType(Me.GRDYUSYUTU1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._TABMAIN_TabPage1.SuspendLayout()
        CType(Me.GRDYUSYUTU2, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._TABMAIN_TabPage2.SuspendLayout()
        CType(Me.GRDYUSYUTU3, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.cpyGrid, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.SuspendLayout()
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
        Me.Frame1.TabIndex = 12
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
        Me.Command2.TabIndex = 15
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
        Me.Command1.TabIndex = 14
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
        Me.Command3.TabIndex = 13
        Me.Command3.Text = "閉じる(&X)"
        Me.Command3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command3.UseVisualStyleBackColor = False
        '
        '_PicSyu_1
        '
        Me._PicSyu_1.BackColor = System.Drawing.SystemColors.AppWorkspace
        Me._PicSyu_1.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
        Me._PicSyu_1.Controls.Add(Me._Label1_1)
        Me._PicSyu_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._PicSyu_1.ForeColor = System.Drawing.SystemColors.ControlText
        Me._PicSyu_1.Location = New System.Drawing.Point(4, 26)
        Me._PicSyu_1.Name = "_PicSyu_1"
        Me._PicSyu_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._PicSyu_1.Size = New System.Drawing.Size(69, 19)
        Me._PicSyu_1.TabIndex = 7
        '
        '_Label1_1
        '
        Me._Label1_1.AutoSize = True
        Me._Label1_1.BackColor = System.Drawing.Color.Transparent
        Me._Label1_1.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label1_1.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 9.0!, System.Drawing.FontStyle.Bold, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Label1_1.ForeColor = System.Drawing.SystemColors.Control
        Me._Label1_1.Location = New System.Drawing.Point(4, 2)
        Me._Label1_1.Name = "_Label1_1"
        Me._Label1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label1_1.Size = New System.Drawing.Size(57, 12)
        Me._Label1_1.TabIndex = 8
        Me._Label1_1.Text = "日次報告"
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
        Me._PicSyu_0.TabIndex = 5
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
        Me._Label1_0.TabIndex = 6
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
        Me.Frame2.TabIndex = 3
        Me.Frame2.TabStop = False
        Me.Frame2.Visible = False
        '
        'Toolbar1
        '
        Me.Toolbar1.DropDownArrows = True
        Me.Toolbar1.Location = New System.Drawing.Point(0, 12)
        Me.Toolbar1.Name = "Toolbar1"
        Me.Toolbar1.ShowToolTips = True
        Me.Toolbar1.Size = New System.Drawing.Size(87, 42)
        Me.Toolbar1.TabIndex = 4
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
        Me.GRDHEAD.TabIndex = 2
        Me.GRDHEAD.TabStop = False
        '
        'ImageList1
        '
        Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
        Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
        Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
        '
        'TABMAIN
        '
        Me.TABMAIN.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TABMAIN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TABMAIN.Controls.Add(Me._TABMAIN_TabPage0)
        Me.TABMAIN.Controls.Add(Me._TABMAIN_TabPage1)
        Me.TABMAIN.Controls.Add(Me._TABMAIN_TabPage2)
        Me.TABMAIN.Location = New System.Drawing.Point(4, 106)
        Me.TABMAIN.Name = "TABMAIN"
        Me.TABMAIN.SelectedIndex = 0
        Me.TABMAIN.Size = New System.Drawing.Size(983, 433)
        Me.TABMAIN.TabIndex = 9
        '
        '_TABMAIN_TabPage0
        '
        Me._TABMAIN_TabPage0.Controls.Add(Me.GRDYUSYUTU1)
        Me._TABMAIN_TabPage0.Location = New System.Drawing.Point(4, 4)
        Me._TABMAIN_TabPage0.Name = "_TABMAIN_TabPage0"
        Me._TABMAIN_TabPage0.Size = New System.Drawing.Size(975, 407)
        Me._TABMAIN_TabPage0.TabIndex = 0
        Me._TABMAIN_TabPage0.Text = "原油輸出実績"
        '
        'GRDYUSYUTU1
        '
        Me.GRDYUSYUTU1.AccessibleDescription = ""
        Me.GRDYUSYUTU1.AccessibleName = ""
        Me.GRDYUSYUTU1.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.GRDYUSYUTU1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GRDYUSYUTU1.GridColor = System.Drawing.Color.Black
        Me.GRDYUSYUTU1.Location = New System.Drawing.Point(6, 6)
        Me.GRDYUSYUTU1.Name = "GRDYUSYUTU1"
        Me.GRDYUSYUTU1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GRDYUSYUTU1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GRDYUSYUTU1.Size = New System.Drawing.Size(971, 401)
        Me.GRDYUSYUTU1.TabIndex = 0
        Me.GRDYUSYUTU1.Tag = "0"
        '
        '_TABMAIN_TabPage1
        '
        Me._TABMAIN_TabPage1.Controls.Add(Me.GRDYUSYUTU2)
        Me._TABMAIN_TabPage1.Location = New System.Drawing.Point(4, 4)
        Me._TABMAIN_TabPage1.Name = "_TABMAIN_TabPage1"
        Me._TABMAIN_TabPage1.Size = New System.Drawing.Size(975, 407)
        Me._TABMAIN_TabPage1.TabIndex = 1
        Me._TABMAIN_TabPage1.Text = "製品輸出実績(保税輸出品を除く)"
        '
        'GRDYUSYUTU2
        '
        Me.GRDYUSYUTU2.AccessibleDescription = ""
        Me.GRDYUSYUTU2.AccessibleName = ""
        Me.GRDYUSYUTU2.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.GRDYUSYUTU2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GRDYUSYUTU2.GridColor = System.Drawing.Color.Black
        Me.GRDYUSYUTU2.Location = New System.Drawing.Point(6, 6)
        Me.GRDYUSYUTU2.Name = "GRDYUSYUTU2"
        Me.GRDYUSYUTU2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GRDYUSYUTU2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GRDYUSYUTU2.Size = New System.Drawing.Size(971, 401)
        Me.GRDYUSYUTU2.TabIndex = 10
        Me.GRDYUSYUTU2.Tag = "0"
        '
        '_TABMAIN_TabPage2
        '
        Me._TABMAIN_TabPage2.Controls.Add(Me.GRDYUSYUTU3)
        Me._TABMAIN_TabPage2.Location = New System.Drawing.Point(4, 4)
        Me._TABMAIN_TabPage2.Name = "_TABMAIN_TabPage2"
        Me._TABMAIN_TabPage2.Size = New System.Drawing.Size(975, 407)
        Me._TABMAIN_TabPage2.TabIndex = 2
        Me._TABMAIN_TabPage2.Text = "製品輸出実績(保税輸出品に限る)"
        '
        'GRDYUSYUTU3
        '
        Me.GRDYUSYUTU3.AccessibleDescription = ""
        Me.GRDYUSYUTU3.AccessibleName = ""
        Me.GRDYUSYUTU3.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.GRDYUSYUTU3.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GRDYUSYUTU3.GridColor = System.Drawing.Color.Black
        Me.GRDYUSYUTU3.Location = New System.Drawing.Point(6, 6)
        Me.GRDYUSYUTU3.Name = "GRDYUSYUTU3"
        Me.GRDYUSYUTU3.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GRDYUSYUTU3.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GRDYUSYUTU3.Size = New System.Drawing.Size(971, 401)
        Me.GRDYUSYUTU3.TabIndex = 11
        Me.GRDYUSYUTU3.Tag = "0"
        '
        'cpyGrid
        '
        Me.cpyGrid.AccessibleDescription = ""
        Me.cpyGrid.AccessibleName = ""
        Me.cpyGrid.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.cpyGrid.GridColor = System.Drawing.Color.Black
        Me.cpyGrid.Location = New System.Drawing.Point(176, 8)
        Me.cpyGrid.Name = "cpyGrid"
        Me.cpyGrid.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cpyGrid.ScrollBars = System.Windows.Forms.ScrollBars.None
        Me.cpyGrid.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.cpyGrid.Size = New System.Drawing.Size(45, 24)
        Me.cpyGrid.TabIndex = 16
        Me.cpyGrid.TabStop = False
        Me.cpyGrid.Visible = False
        '
        'lblTitle
        '
        Me.lblTitle.AutoSize = True
        Me.lblTitle.BackColor = System.Drawing.Color.Transparent
        Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
        Me.lblTitle.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
        Me.lblTitle.Location = New System.Drawing.Point(247, 28)
        Me.lblTitle.Name = "lblTitle"
        Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.lblTitle.Size = New System.Drawing.Size(154, 24)
        Me.lblTitle.TabIndex = 1
        Me.lblTitle.Text = "石油輸出実績"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        'ShapeContainer1
        '
        Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
        Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
        Me.ShapeContainer1.Name = "ShapeContainer1"
        Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me.RectangleShape1})
        Me.ShapeContainer1.Size = New System.Drawing.Size(992, 542)
        Me.ShapeContainer1.TabIndex = 20
        Me.ShapeContainer1.TabStop = False
        '
        'RectangleShape1
        '
        Me.RectangleShape1.Location = New System.Drawing.Point(190, 13)
        Me.RectangleShape1.Name = "RectangleShape1"
        Me.RectangleShape1.Size = New System.Drawing.Size(75, 23)
        Me.RectangleShape1.Visible = False
        '
        'frmYusyutuJisseki
        '
        Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ClientSize = New System.Drawing.Size(992, 542)
        Me.ControlBox = False
        Me.Controls.Add(Me.Frame1)
        Me.Controls.Add(Me._PicSyu_1)
        Me.Controls.Add(Me._PicSyu_0)
        Me.Controls.Add(Me.Frame2)
        Me.Controls.Add(Me.GRDHEAD)
        Me.Controls.Add(Me.TABMAIN)
        Me.Controls.Add(Me.cpyGrid)
        Me.Controls.Add(Me.lblTitle)
        Me.Controls.Add(Me.ShapeContainer1)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Name = "frmYusyutuJisseki"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "石油製品輸出実績"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Frame1.ResumeLayout(False)
        Me._PicSyu_1.ResumeLayout(False)
        Me._PicSyu_1.PerformLayout()
        Me._PicSyu_0.ResumeLayout(False)
        Me._PicSyu_0.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        CType(Me.GRDHEAD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.TABMAIN.ResumeLayout(False)
        Me._TABMAIN_TabPage0.ResumeLayout(False)
        CType(Me.GRDYUSYUTU1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._TABMAIN_TabPage1.ResumeLayout(False)
        CType(Me.GRDYUSYUTU2, System.ComponentModel.ISupportInitialize).EndInit()
        Me._TABMAIN_TabPage2.ResumeLayout(False)
        CType(Me.GRDYUSYUTU3, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.cpyGrid, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region
    Friend WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
    Friend WithEvents RectangleShape1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
End Class
