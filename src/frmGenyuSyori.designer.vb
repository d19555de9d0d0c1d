<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmGenyuSyori
#Region "Windows フォーム デザイナーで必要です。"
    Inherits System.Windows.Forms.Form
    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()> Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents _Label3_0 As System.Windows.Forms.Label
    Public WithEvents Picture2 As System.Windows.Forms.Panel
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents _Picture1_0 As System.Windows.Forms.Panel
    Public WithEvents _Toolbar1_Button1 As System.Windows.Forms.Button
    Public WithEvents _Toolbar1_Button2 As System.Windows.Forms.Button
    Public WithEvents _Toolbar1_Button3 As System.Windows.Forms.Button
    Public WithEvents Toolbar1 As System.Windows.Forms.ToolStrip
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents GRDSYORI1 As System.Windows.Forms.DataGridView
    Public WithEvents _TABMAIN_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents TABMAIN As System.Windows.Forms.TabControl
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
	Public WithEvents GRDHEAD As System.Windows.Forms.DataGridView
    Public WithEvents _Label3_1 As System.Windows.Forms.Label
    Public WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents lblDate As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
    'Windows フォーム デザイナーを使用して変更できます。
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()> _
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmGenyuSyori))
        Dim DataGridViewCellStyle14 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle15 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle16 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle17 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle18 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
        Dim DataGridViewCellStyle19 As System.Windows.Forms.DataGridViewCellStyle = New System.Windows.Forms.DataGridViewCellStyle()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me._Toolbar1_Button1 = New System.Windows.Forms.Button()
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me.Picture2 = New System.Windows.Forms.Panel()
        Me._Label3_0 = New System.Windows.Forms.Label()
        Me._Picture1_0 = New System.Windows.Forms.Panel()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Toolbar1 = New System.Windows.Forms.ToolStrip()
        Me._Toolbar1_Button2 = New System.Windows.Forms.Button()
        Me._Toolbar1_Button3 = New System.Windows.Forms.Button()
        Me.TABMAIN = New System.Windows.Forms.TabControl()
        Me._TABMAIN_TabPage0 = New System.Windows.Forms.TabPage()
        Me.GRDSYORI1 = New System.Windows.Forms.DataGridView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me.GRDHEAD = New System.Windows.Forms.DataGridView()
        Me._Label3_1 = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me.lblDate = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me.Picture2.SuspendLayout()
        Me._Picture1_0.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.TABMAIN.SuspendLayout()
        Me._TABMAIN_TabPage0.SuspendLayout()
        CType(Me.GRDSYORI1, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GRDHEAD, System.ComponentModel.ISupportInitialize).BeginInit()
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
		Me.Frame1.Controls.Add(Me.Command3)
		Me.Frame1.Controls.Add(Me.Command1)
		Me.Frame1.Controls.Add(Me.Command2)
		Me.Frame1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.Location = New System.Drawing.Point(4, 52)
		Me.Frame1.Name = "Frame1"
		Me.Frame1.Padding = New System.Windows.Forms.Padding(0)
		Me.Frame1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Frame1.Size = New System.Drawing.Size(203, 49)
		Me.Frame1.TabIndex = 11
		Me.Frame1.TabStop = False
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
		Me.Command3.TabIndex = 14
		Me.Command3.Text = "閉じる(&X)"
		Me.Command3.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Command3.UseVisualStyleBackColor = False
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
		Me.Command1.TabIndex = 13
		Me.Command1.Text = "更新(&S)"
		Me.Command1.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Command1.UseVisualStyleBackColor = False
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
		Me.Command2.TabIndex = 12
		Me.Command2.Text = "印刷(&P)"
		Me.Command2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
		Me.Command2.UseVisualStyleBackColor = False
		'
		'Picture2
		'
		Me.Picture2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
		Me.Picture2.BackColor = System.Drawing.SystemColors.Control
		Me.Picture2.Controls.Add(Me._Label3_0)
		Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
		Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Picture2.Location = New System.Drawing.Point(106, 385)
		Me.Picture2.Name = "Picture2"
		Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Picture2.Size = New System.Drawing.Size(769, 23)
		Me.Picture2.TabIndex = 9
		Me.Picture2.TabStop = True
		'
		'_Label3_0
		'
		Me._Label3_0.AutoSize = True
		Me._Label3_0.BackColor = System.Drawing.SystemColors.Control
		Me._Label3_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label3_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label3_0.Location = New System.Drawing.Point(304, 2)
		Me._Label3_0.Name = "_Label3_0"
		Me._Label3_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label3_0.Size = New System.Drawing.Size(346, 12)
		Me._Label3_0.TabIndex = 10
		Me._Label3_0.Text = "備考:    占有権ベースで記載すること   生産量は自家使用分を含むこと"
		'
		'_Picture1_0
		'
		Me._Picture1_0.BackColor = System.Drawing.Color.Blue
		Me._Picture1_0.BorderStyle = System.Windows.Forms.BorderStyle.Fixed3D
		Me._Picture1_0.Controls.Add(Me._Label1_0)
		Me._Picture1_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._Picture1_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Picture1_0.Location = New System.Drawing.Point(3, 1)
		Me._Picture1_0.Name = "_Picture1_0"
		Me._Picture1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Picture1_0.Size = New System.Drawing.Size(69, 19)
		Me._Picture1_0.TabIndex = 6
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
		Me.Toolbar1.Location = New System.Drawing.Point(2, 8)
		Me.Toolbar1.Name = "Toolbar1"
		Me.Toolbar1.Size = New System.Drawing.Size(82, 34)
		Me.Toolbar1.TabIndex = 5
		Me.Toolbar1.Visible = False
		'
		'_Toolbar1_Button2
		'
		Me._Toolbar1_Button2.Location = New System.Drawing.Point(0, 0)
		Me._Toolbar1_Button2.Name = "_Toolbar1_Button2"
		Me._Toolbar1_Button2.Size = New System.Drawing.Size(44, 35)
		Me._Toolbar1_Button2.TabIndex = 0
		'
		'_Toolbar1_Button3
		'
		Me._Toolbar1_Button3.ImageIndex = 2
		Me._Toolbar1_Button3.Location = New System.Drawing.Point(0, 0)
		Me._Toolbar1_Button3.Name = "_Toolbar1_Button3"
		Me._Toolbar1_Button3.Size = New System.Drawing.Size(44, 35)
		Me._Toolbar1_Button3.TabIndex = 0
		Me._Toolbar1_Button3.Text = "閉じる"
		'
		'TABMAIN
		'
		Me.TABMAIN.Alignment = System.Windows.Forms.TabAlignment.Bottom
		Me.TABMAIN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		Me.TABMAIN.Controls.Add(Me._TABMAIN_TabPage0)
		Me.TABMAIN.Location = New System.Drawing.Point(4, 104)
		Me.TABMAIN.Name = "TABMAIN"
		Me.TABMAIN.SelectedIndex = 0
		Me.TABMAIN.Size = New System.Drawing.Size(983, 437)
		Me.TABMAIN.TabIndex = 1
		'
		'_TABMAIN_TabPage0
		'
		Me._TABMAIN_TabPage0.Controls.Add(Me.GRDSYORI1)
		Me._TABMAIN_TabPage0.Controls.Add(Me.Picture2)
		Me._TABMAIN_TabPage0.Location = New System.Drawing.Point(4, 4)
		Me._TABMAIN_TabPage0.Name = "_TABMAIN_TabPage0"
		Me._TABMAIN_TabPage0.Size = New System.Drawing.Size(975, 411)
		Me._TABMAIN_TabPage0.TabIndex = 0
		Me._TABMAIN_TabPage0.Text = "製油所原油処理量・生産量・受払量"
		'
		'GRDSYORI1
		'
		Me.GRDSYORI1.AccessibleDescription = ""
		Me.GRDSYORI1.AccessibleName = ""
		Me.GRDSYORI1.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
		Me.GRDSYORI1.AllowUserToAddRows = False
		Me.GRDSYORI1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
		DataGridViewCellStyle14.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleCenter
		DataGridViewCellStyle14.BackColor = System.Drawing.SystemColors.ButtonShadow
		DataGridViewCellStyle14.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		DataGridViewCellStyle14.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle14.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle14.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle14.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.GRDSYORI1.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle14
		DataGridViewCellStyle15.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle15.BackColor = System.Drawing.SystemColors.Window
		DataGridViewCellStyle15.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		DataGridViewCellStyle15.ForeColor = System.Drawing.SystemColors.ControlText
		DataGridViewCellStyle15.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle15.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle15.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
		Me.GRDSYORI1.DefaultCellStyle = DataGridViewCellStyle15
		Me.GRDSYORI1.GridColor = System.Drawing.Color.Black
		Me.GRDSYORI1.Location = New System.Drawing.Point(6, 6)
		Me.GRDSYORI1.Name = "GRDSYORI1"
		Me.GRDSYORI1.RightToLeft = System.Windows.Forms.RightToLeft.No
		DataGridViewCellStyle16.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle16.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle16.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		DataGridViewCellStyle16.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle16.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle16.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle16.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.GRDSYORI1.RowHeadersDefaultCellStyle = DataGridViewCellStyle16
		Me.GRDSYORI1.RowHeadersVisible = False
		Me.GRDSYORI1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
		Me.GRDSYORI1.Size = New System.Drawing.Size(971, 377)
		Me.GRDSYORI1.TabIndex = 0
		Me.GRDSYORI1.Tag = "Picture2"
		'
		'ImageList1
		'
		Me.ImageList1.ColorDepth = System.Windows.Forms.ColorDepth.Depth8Bit
		Me.ImageList1.ImageSize = New System.Drawing.Size(16, 16)
		Me.ImageList1.TransparentColor = System.Drawing.Color.Transparent
		'
		'GRDHEAD
		'
		Me.GRDHEAD.AccessibleDescription = ""
		Me.GRDHEAD.AccessibleName = ""
		Me.GRDHEAD.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
		DataGridViewCellStyle17.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle17.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle17.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		DataGridViewCellStyle17.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle17.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle17.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle17.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.GRDHEAD.ColumnHeadersDefaultCellStyle = DataGridViewCellStyle17
		Me.GRDHEAD.ColumnHeadersVisible = False
		DataGridViewCellStyle18.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle18.BackColor = System.Drawing.SystemColors.Window
		DataGridViewCellStyle18.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		DataGridViewCellStyle18.ForeColor = System.Drawing.SystemColors.ControlText
		DataGridViewCellStyle18.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle18.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle18.WrapMode = System.Windows.Forms.DataGridViewTriState.[False]
		Me.GRDHEAD.DefaultCellStyle = DataGridViewCellStyle18
		Me.GRDHEAD.EditMode = System.Windows.Forms.DataGridViewEditMode.EditProgrammatically
		Me.GRDHEAD.Enabled = False
		Me.GRDHEAD.GridColor = System.Drawing.Color.Black
		Me.GRDHEAD.Location = New System.Drawing.Point(635, 1)
		Me.GRDHEAD.Name = "GRDHEAD"
		Me.GRDHEAD.RightToLeft = System.Windows.Forms.RightToLeft.No
		DataGridViewCellStyle19.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
		DataGridViewCellStyle19.BackColor = System.Drawing.SystemColors.Control
		DataGridViewCellStyle19.Font = New System.Drawing.Font("MS UI Gothic", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		DataGridViewCellStyle19.ForeColor = System.Drawing.SystemColors.WindowText
		DataGridViewCellStyle19.SelectionBackColor = System.Drawing.SystemColors.Highlight
		DataGridViewCellStyle19.SelectionForeColor = System.Drawing.SystemColors.HighlightText
		DataGridViewCellStyle19.WrapMode = System.Windows.Forms.DataGridViewTriState.[True]
		Me.GRDHEAD.RowHeadersDefaultCellStyle = DataGridViewCellStyle19
		Me.GRDHEAD.RowHeadersVisible = False
		Me.GRDHEAD.RowHeadersWidth = 120
		Me.GRDHEAD.ScrollBars = System.Windows.Forms.ScrollBars.None
		Me.GRDHEAD.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
		Me.GRDHEAD.Size = New System.Drawing.Size(352, 104)
		Me.GRDHEAD.TabIndex = 15
		Me.GRDHEAD.TabStop = False
		'
		'_Label3_1
		'
		Me._Label3_1.AutoSize = True
		Me._Label3_1.BackColor = System.Drawing.SystemColors.Control
		Me._Label3_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._Label3_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me._Label3_1.Location = New System.Drawing.Point(260, 88)
		Me._Label3_1.Name = "_Label3_1"
		Me._Label3_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Label3_1.Size = New System.Drawing.Size(158, 12)
		Me._Label3_1.TabIndex = 8
		Me._Label3_1.Text = "単位:　kl(石油ガスについては　t)"
		'
		'lblTitle
		'
		Me.lblTitle.AutoSize = True
		Me.lblTitle.BackColor = System.Drawing.Color.Transparent
		Me.lblTitle.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblTitle.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 18.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lblTitle.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblTitle.Location = New System.Drawing.Point(255, 28)
		Me.lblTitle.Name = "lblTitle"
		Me.lblTitle.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblTitle.Size = New System.Drawing.Size(178, 24)
		Me.lblTitle.TabIndex = 3
		Me.lblTitle.Text = "製油所原油処理"
		Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
		'
		'lblDate
		'
		Me.lblDate.AutoSize = True
		Me.lblDate.BackColor = System.Drawing.Color.Transparent
		Me.lblDate.Cursor = System.Windows.Forms.Cursors.Default
		Me.lblDate.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.lblDate.ForeColor = System.Drawing.SystemColors.ControlText
		Me.lblDate.Location = New System.Drawing.Point(234, 56)
		Me.lblDate.Name = "lblDate"
		Me.lblDate.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.lblDate.Size = New System.Drawing.Size(219, 16)
		Me.lblDate.TabIndex = 2
		Me.lblDate.Text = "( 　年　月　日から 　年　月　日)"
		Me.lblDate.TextAlign = System.Drawing.ContentAlignment.TopCenter
		Me.lblDate.Visible = False
		'
		'frmGenyuSyori
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(992, 542)
		Me.ControlBox = False
		Me.Controls.Add(Me.Frame1)
		Me.Controls.Add(Me._Picture1_0)
		Me.Controls.Add(Me.Frame2)
		Me.Controls.Add(Me.TABMAIN)
		Me.Controls.Add(Me.GRDHEAD)
		Me.Controls.Add(Me._Label3_1)
		Me.Controls.Add(Me.lblTitle)
		Me.Controls.Add(Me.lblDate)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.KeyPreview = True
		Me.Location = New System.Drawing.Point(3, 22)
		Me.Name = "frmGenyuSyori"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
		Me.Text = "製油所原油処理"
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Frame1.ResumeLayout(False)
        Me.Picture2.ResumeLayout(False)
        Me.Picture2.PerformLayout()
        Me._Picture1_0.ResumeLayout(False)
        Me._Picture1_0.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.TABMAIN.ResumeLayout(False)
        Me._TABMAIN_TabPage0.ResumeLayout(False)
        CType(Me.GRDSYORI1, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GRDHEAD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
#End Region 
End Class
