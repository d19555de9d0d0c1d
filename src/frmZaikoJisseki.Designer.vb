<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()>
Partial Class frmZaikoJisseki
    Inherits System.Windows.Forms.Form

    'フォームがコンポーネントの一覧をクリーンアップするために dispose をオーバーライドします。
    <System.Diagnostics.DebuggerNonUserCode()>
    Protected Overrides Sub Dispose(ByVal Disposing As Boolean)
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
    Public WithEvents Command3 As System.Windows.Forms.Button
    Public WithEvents Command1 As System.Windows.Forms.Button
    Public WithEvents Command2 As System.Windows.Forms.Button
    Public WithEvents Frame1 As System.Windows.Forms.GroupBox
    Public WithEvents _Label1_0 As System.Windows.Forms.Label
    Public WithEvents _PicSyu_0 As System.Windows.Forms.Panel
    Public WithEvents Toolbar1 As System.Windows.Forms.ToolBar
    Public WithEvents Frame2 As System.Windows.Forms.GroupBox
    Public WithEvents GRDSEIYUJO1 As System.Windows.Forms.DataGridView
    Public WithEvents _TABMAIN_TabPage0 As System.Windows.Forms.TabPage
    Public WithEvents GRDSEIYUJO2 As System.Windows.Forms.DataGridView
    Public WithEvents _TABMAIN_TabPage1 As System.Windows.Forms.TabPage
    Public WithEvents TABMAIN As System.Windows.Forms.TabControl
    Public WithEvents GRDHEAD As System.Windows.Forms.DataGridView
    Public WithEvents ImageList1 As System.Windows.Forms.ImageList
    Public WithEvents _Label3_1 As System.Windows.Forms.Label
    Public WithEvents lblTitle As System.Windows.Forms.Label
    Public WithEvents _Label2_2 As System.Windows.Forms.Label
    'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
    'Windows フォーム デザイナを使用して変更できます。  
    'コード エディタを使って変更しないでください。
    <System.Diagnostics.DebuggerStepThrough()>
    Private Sub InitializeComponent()
        Me.components = New System.ComponentModel.Container()
        Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmZaikoJisseki))
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.Frame1 = New System.Windows.Forms.GroupBox()
        Me.Command3 = New System.Windows.Forms.Button()
        Me.Command1 = New System.Windows.Forms.Button()
        Me.Command2 = New System.Windows.Forms.Button()
        Me._PicSyu_0 = New System.Windows.Forms.Panel()
        Me._Label1_0 = New System.Windows.Forms.Label()
        Me.Frame2 = New System.Windows.Forms.GroupBox()
        Me.Toolbar1 = New System.Windows.Forms.ToolBar()
        Me.TABMAIN = New System.Windows.Forms.TabControl()
        Me._TABMAIN_TabPage0 = New System.Windows.Forms.TabPage()
        Me.GRDSEIYUJO1 = New System.Windows.Forms.DataGridView()
        Me._TABMAIN_TabPage1 = New System.Windows.Forms.TabPage()
        Me.GRDSEIYUJO2 = New System.Windows.Forms.DataGridView()
        Me.GRDHEAD = New System.Windows.Forms.DataGridView()
        Me.ImageList1 = New System.Windows.Forms.ImageList(Me.components)
        Me._Label3_1 = New System.Windows.Forms.Label()
        Me.lblTitle = New System.Windows.Forms.Label()
        Me._Label2_2 = New System.Windows.Forms.Label()
        Me.Picture2 = New System.Windows.Forms.Panel()
        Me._Label3_0 = New System.Windows.Forms.Label()
        Me.Panel1 = New System.Windows.Forms.Panel()
        Me.Label1 = New System.Windows.Forms.Label()
        Me.Frame1.SuspendLayout()
        Me._PicSyu_0.SuspendLayout()
        Me.Frame2.SuspendLayout()
        Me.TABMAIN.SuspendLayout()
        Me._TABMAIN_TabPage0.SuspendLayout()
        CType(Me.GRDSEIYUJO1, System.ComponentModel.ISupportInitialize).BeginInit()
        Me._TABMAIN_TabPage1.SuspendLayout()
        CType(Me.GRDSEIYUJO2, System.ComponentModel.ISupportInitialize).BeginInit()
        CType(Me.GRDHEAD, System.ComponentModel.ISupportInitialize).BeginInit()
        Me.Picture2.SuspendLayout()
        Me.Panel1.SuspendLayout()
        Me.SuspendLayout()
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
        Me.Frame1.TabIndex = 13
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
        Me.Command3.TabIndex = 16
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
        Me.Command1.TabIndex = 15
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
        Me.Command2.TabIndex = 14
        Me.Command2.Text = "印刷(&P)"
        Me.Command2.TextAlign = System.Drawing.ContentAlignment.BottomCenter
        Me.Command2.UseVisualStyleBackColor = False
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
        Me._PicSyu_0.TabIndex = 7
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
        Me._Label1_0.TabIndex = 8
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
        Me.Frame2.TabIndex = 5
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
        Me.Toolbar1.TabIndex = 6
        '
        'TABMAIN
        '
        Me.TABMAIN.Alignment = System.Windows.Forms.TabAlignment.Bottom
        Me.TABMAIN.Anchor = CType(((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.TABMAIN.Controls.Add(Me._TABMAIN_TabPage0)
        Me.TABMAIN.Controls.Add(Me._TABMAIN_TabPage1)
        Me.TABMAIN.Location = New System.Drawing.Point(4, 106)
        Me.TABMAIN.Name = "TABMAIN"
        Me.TABMAIN.SelectedIndex = 0
        Me.TABMAIN.Size = New System.Drawing.Size(983, 433)
        Me.TABMAIN.TabIndex = 1
        '
        '_TABMAIN_TabPage0
        '
        Me._TABMAIN_TabPage0.Controls.Add(Me.Picture2)
        Me._TABMAIN_TabPage0.Controls.Add(Me.GRDSEIYUJO1)
        Me._TABMAIN_TabPage0.Location = New System.Drawing.Point(4, 4)
        Me._TABMAIN_TabPage0.Name = "_TABMAIN_TabPage0"
        Me._TABMAIN_TabPage0.Size = New System.Drawing.Size(975, 407)
        Me._TABMAIN_TabPage0.TabIndex = 0
        Me._TABMAIN_TabPage0.Text = "前週末(######時点)"
        '
        'GRDSEIYUJO1
        '
        Me.GRDSEIYUJO1.AccessibleDescription = ""
        Me.GRDSEIYUJO1.AccessibleName = ""
        Me.GRDSEIYUJO1.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.GRDSEIYUJO1.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GRDSEIYUJO1.GridColor = System.Drawing.Color.Black
        Me.GRDSEIYUJO1.Location = New System.Drawing.Point(6, 6)
        Me.GRDSEIYUJO1.Name = "GRDSEIYUJO1"
        Me.GRDSEIYUJO1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GRDSEIYUJO1.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GRDSEIYUJO1.Size = New System.Drawing.Size(971, 355)
        Me.GRDSEIYUJO1.TabIndex = 0
        '
        '_TABMAIN_TabPage1
        '
        Me._TABMAIN_TabPage1.Controls.Add(Me.Panel1)
        Me._TABMAIN_TabPage1.Controls.Add(Me.GRDSEIYUJO2)
        Me._TABMAIN_TabPage1.Location = New System.Drawing.Point(4, 4)
        Me._TABMAIN_TabPage1.Name = "_TABMAIN_TabPage1"
        Me._TABMAIN_TabPage1.Size = New System.Drawing.Size(975, 407)
        Me._TABMAIN_TabPage1.TabIndex = 1
        Me._TABMAIN_TabPage1.Text = "前々週末(######時点)"
        '
        'GRDSEIYUJO2
        '
        Me.GRDSEIYUJO2.AccessibleDescription = ""
        Me.GRDSEIYUJO2.AccessibleName = ""
        Me.GRDSEIYUJO2.AccessibleRole = System.Windows.Forms.AccessibleRole.Table
        Me.GRDSEIYUJO2.Anchor = CType((((System.Windows.Forms.AnchorStyles.Top Or System.Windows.Forms.AnchorStyles.Bottom) _
            Or System.Windows.Forms.AnchorStyles.Left) _
            Or System.Windows.Forms.AnchorStyles.Right), System.Windows.Forms.AnchorStyles)
        Me.GRDSEIYUJO2.GridColor = System.Drawing.Color.Black
        Me.GRDSEIYUJO2.Location = New System.Drawing.Point(6, 6)
        Me.GRDSEIYUJO2.Name = "GRDSEIYUJO2"
        Me.GRDSEIYUJO2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.GRDSEIYUJO2.SelectionMode = System.Windows.Forms.DataGridViewSelectionMode.CellSelect
        Me.GRDSEIYUJO2.Size = New System.Drawing.Size(971, 355)
        Me.GRDSEIYUJO2.TabIndex = 9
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
        Me.GRDHEAD.TabIndex = 4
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
        Me._Label3_1.TabIndex = 10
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
        Me.lblTitle.TabIndex = 3
        Me.lblTitle.Text = "製油所等石油在庫"
        Me.lblTitle.TextAlign = System.Drawing.ContentAlignment.TopCenter
        '
        '_Label2_2
        '
        Me._Label2_2.AutoSize = True
        Me._Label2_2.BackColor = System.Drawing.Color.Transparent
        Me._Label2_2.Cursor = System.Windows.Forms.Cursors.Default
        Me._Label2_2.Font = New System.Drawing.Font("ＭＳ Ｐゴシック", 12.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
        Me._Label2_2.ForeColor = System.Drawing.SystemColors.ControlText
        Me._Label2_2.Location = New System.Drawing.Point(223, 60)
        Me._Label2_2.Name = "_Label2_2"
        Me._Label2_2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me._Label2_2.Size = New System.Drawing.Size(234, 16)
        Me._Label2_2.TabIndex = 2
        Me._Label2_2.Text = "製品・半製品在庫実績(油槽所等)"
        Me._Label2_2.TextAlign = System.Drawing.ContentAlignment.TopCenter
        Me._Label2_2.Visible = False
        '
        'Picture2
        '
        Me.Picture2.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Picture2.BackColor = System.Drawing.SystemColors.Control
        Me.Picture2.Controls.Add(Me._Label3_0)
        Me.Picture2.Cursor = System.Windows.Forms.Cursors.Default
        Me.Picture2.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Picture2.Location = New System.Drawing.Point(103, 370)
        Me.Picture2.Name = "Picture2"
        Me.Picture2.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Picture2.Size = New System.Drawing.Size(769, 23)
        Me.Picture2.TabIndex = 12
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
        Me._Label3_0.Size = New System.Drawing.Size(173, 12)
        Me._Label3_0.TabIndex = 12
        Me._Label3_0.Text = "備考:　占有権ベースで記載すること"
        '
        'Panel1
        '
        Me.Panel1.Anchor = CType((System.Windows.Forms.AnchorStyles.Bottom Or System.Windows.Forms.AnchorStyles.Left), System.Windows.Forms.AnchorStyles)
        Me.Panel1.BackColor = System.Drawing.SystemColors.Control
        Me.Panel1.Controls.Add(Me.Label1)
        Me.Panel1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Panel1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Panel1.Location = New System.Drawing.Point(103, 371)
        Me.Panel1.Name = "Panel1"
        Me.Panel1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Panel1.Size = New System.Drawing.Size(769, 23)
        Me.Panel1.TabIndex = 12
        Me.Panel1.TabStop = True
        '
        'Label1
        '
        Me.Label1.AutoSize = True
        Me.Label1.BackColor = System.Drawing.SystemColors.Control
        Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
        Me.Label1.ForeColor = System.Drawing.SystemColors.ControlText
        Me.Label1.Location = New System.Drawing.Point(304, 2)
        Me.Label1.Name = "Label1"
        Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.Label1.Size = New System.Drawing.Size(173, 12)
        Me.Label1.TabIndex = 12
        Me.Label1.Text = "備考:　占有権ベースで記載すること"
        '
        'frmZaikoJisseki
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
        Me.Controls.Add(Me._Label2_2)
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
        Me.KeyPreview = True
        Me.Location = New System.Drawing.Point(3, 22)
        Me.Name = "frmZaikoJisseki"
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
        Me.Text = "製油所等石油在庫"
        Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
        Me.Frame1.ResumeLayout(False)
        Me._PicSyu_0.ResumeLayout(False)
        Me._PicSyu_0.PerformLayout()
        Me.Frame2.ResumeLayout(False)
        Me.Frame2.PerformLayout()
        Me.TABMAIN.ResumeLayout(False)
        Me._TABMAIN_TabPage0.ResumeLayout(False)
        CType(Me.GRDSEIYUJO1, System.ComponentModel.ISupportInitialize).EndInit()
        Me._TABMAIN_TabPage1.ResumeLayout(False)
        CType(Me.GRDSEIYUJO2, System.ComponentModel.ISupportInitialize).EndInit()
        CType(Me.GRDHEAD, System.ComponentModel.ISupportInitialize).EndInit()
        Me.Picture2.ResumeLayout(False)
        Me.Picture2.PerformLayout()
        Me.Panel1.ResumeLayout(False)
        Me.Panel1.PerformLayout()
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
    Public WithEvents Picture2 As System.Windows.Forms.Panel
    Public WithEvents _Label3_0 As System.Windows.Forms.Label
    Public WithEvents Panel1 As Panel
    Public WithEvents Label1 As Label
End Class
