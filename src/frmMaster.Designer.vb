<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmMaster
#Region "Windows フォーム デザイナーによって生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは、Windows フォーム デザイナーで必要です。
		InitializeComponent()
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
	'Windows フォーム デザイナーで必要です。
	Private components As System.ComponentModel.IContainer
	Public ToolTip1 As System.Windows.Forms.ToolTip
	Public WithEvents txtS As System.Windows.Forms.TextBox
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents List1 As System.Windows.Forms.ListBox
	Public WithEvents _Shape2_1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
	Public WithEvents _Shape1_1 As Microsoft.VisualBasic.PowerPacks.RectangleShape
	Public WithEvents _Shape2_0 As Microsoft.VisualBasic.PowerPacks.RectangleShape
	Public WithEvents _Shape1_0 As Microsoft.VisualBasic.PowerPacks.RectangleShape
	Public WithEvents _lblKigyoCode_2 As System.Windows.Forms.Label
	Public WithEvents _lblKigyoCode_1 As System.Windows.Forms.Label
	Public WithEvents _lblKigyoCode_0 As System.Windows.Forms.Label
	Public WithEvents ShapeContainer1 As Microsoft.VisualBasic.PowerPacks.ShapeContainer
	'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。
	'コード エディターを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Dim resources As System.ComponentModel.ComponentResourceManager = New System.ComponentModel.ComponentResourceManager(GetType(frmMaster))
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
		Me.ShapeContainer1 = New Microsoft.VisualBasic.PowerPacks.ShapeContainer()
		Me._Shape2_1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
		Me._Shape1_1 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
		Me._Shape2_0 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
		Me._Shape1_0 = New Microsoft.VisualBasic.PowerPacks.RectangleShape()
		Me.txtS = New System.Windows.Forms.TextBox()
		Me.cmdCancel = New System.Windows.Forms.Button()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.List1 = New System.Windows.Forms.ListBox()
		Me._lblKigyoCode_2 = New System.Windows.Forms.Label()
		Me._lblKigyoCode_1 = New System.Windows.Forms.Label()
		Me._lblKigyoCode_0 = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		'
		'ShapeContainer1
		'
		Me.ShapeContainer1.Location = New System.Drawing.Point(0, 0)
		Me.ShapeContainer1.Margin = New System.Windows.Forms.Padding(0)
		Me.ShapeContainer1.Name = "ShapeContainer1"
		Me.ShapeContainer1.Shapes.AddRange(New Microsoft.VisualBasic.PowerPacks.Shape() {Me._Shape2_1, Me._Shape1_1, Me._Shape2_0, Me._Shape1_0})
		Me.ShapeContainer1.Size = New System.Drawing.Size(352, 357)
		Me.ShapeContainer1.TabIndex = 7
		Me.ShapeContainer1.TabStop = False
		'
		'_Shape2_1
		'
		Me._Shape2_1.BackColor = System.Drawing.SystemColors.Window
		Me._Shape2_1.BorderColor = System.Drawing.SystemColors.ControlDark
		Me._Shape2_1.FillColor = System.Drawing.Color.Black
		Me._Shape2_1.Location = New System.Drawing.Point(19, 272)
		Me._Shape2_1.Name = "_Shape2_1"
		Me._Shape2_1.Size = New System.Drawing.Size(313, 32)
		Me._Shape2_1.Visible = False
		'
		'_Shape1_1
		'
		Me._Shape1_1.BackColor = System.Drawing.SystemColors.Window
		Me._Shape1_1.BorderColor = System.Drawing.SystemColors.ControlDark
		Me._Shape1_1.BorderWidth = 2
		Me._Shape1_1.FillColor = System.Drawing.Color.Black
		Me._Shape1_1.Location = New System.Drawing.Point(16, 268)
		Me._Shape1_1.Name = "_Shape1_1"
		Me._Shape1_1.Size = New System.Drawing.Size(321, 41)
		Me._Shape1_1.Visible = False
		'
		'_Shape2_0
		'
		Me._Shape2_0.BackColor = System.Drawing.SystemColors.Window
		Me._Shape2_0.BorderColor = System.Drawing.SystemColors.ControlDark
		Me._Shape2_0.FillColor = System.Drawing.Color.Black
		Me._Shape2_0.Location = New System.Drawing.Point(19, 40)
		Me._Shape2_0.Name = "_Shape2_0"
		Me._Shape2_0.Size = New System.Drawing.Size(313, 32)
		'
		'_Shape1_0
		'
		Me._Shape1_0.BackColor = System.Drawing.SystemColors.Window
		Me._Shape1_0.BorderColor = System.Drawing.SystemColors.ControlDark
		Me._Shape1_0.BorderWidth = 2
		Me._Shape1_0.FillColor = System.Drawing.Color.Black
		Me._Shape1_0.Location = New System.Drawing.Point(16, 36)
		Me._Shape1_0.Name = "_Shape1_0"
		Me._Shape1_0.Size = New System.Drawing.Size(321, 41)
		'
		'txtS
		'
		Me.txtS.AcceptsReturn = True
		Me.txtS.BackColor = System.Drawing.SystemColors.Window
		Me.txtS.Cursor = System.Windows.Forms.Cursors.IBeam
		Me.txtS.ForeColor = System.Drawing.SystemColors.WindowText
		Me.txtS.ImeMode = System.Windows.Forms.ImeMode.[On]
		Me.txtS.Location = New System.Drawing.Point(100, 12)
		Me.txtS.MaxLength = 0
		Me.txtS.Name = "txtS"
		Me.txtS.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.txtS.Size = New System.Drawing.Size(237, 21)
		Me.txtS.TabIndex = 3
		'
		'cmdCancel
		'
		Me.cmdCancel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdCancel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdCancel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdCancel.Location = New System.Drawing.Point(252, 316)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdCancel.Size = New System.Drawing.Size(85, 33)
		Me.cmdCancel.TabIndex = 2
		Me.cmdCancel.Text = "ｷｬﾝｾﾙ"
		Me.cmdCancel.UseVisualStyleBackColor = False
		'
		'cmdOK
		'
		Me.cmdOK.BackColor = System.Drawing.SystemColors.Control
		Me.cmdOK.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdOK.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdOK.Location = New System.Drawing.Point(156, 316)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdOK.Size = New System.Drawing.Size(89, 33)
		Me.cmdOK.TabIndex = 1
		Me.cmdOK.Text = "OK"
		Me.cmdOK.UseVisualStyleBackColor = False
		Me.cmdOK.Visible = False
		'
		'List1
		'
		Me.List1.BackColor = System.Drawing.SystemColors.Window
		Me.List1.Cursor = System.Windows.Forms.Cursors.Default
		Me.List1.Font = New System.Drawing.Font("ＭＳ ゴシック", 9.0!, System.Drawing.FontStyle.Regular, System.Drawing.GraphicsUnit.Point, CType(128, Byte))
		Me.List1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.List1.ItemHeight = 12
		Me.List1.Location = New System.Drawing.Point(16, 80)
		Me.List1.Name = "List1"
		Me.List1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.List1.Size = New System.Drawing.Size(321, 220)
		Me.List1.TabIndex = 0
		'
		'_lblKigyoCode_2
		'
		Me._lblKigyoCode_2.AutoSize = True
		Me._lblKigyoCode_2.BackColor = System.Drawing.Color.Transparent
		Me._lblKigyoCode_2.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblKigyoCode_2.ForeColor = System.Drawing.SystemColors.ControlText
		Me._lblKigyoCode_2.Location = New System.Drawing.Point(16, 16)
		Me._lblKigyoCode_2.Name = "_lblKigyoCode_2"
		Me._lblKigyoCode_2.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblKigyoCode_2.Size = New System.Drawing.Size(83, 12)
		Me._lblKigyoCode_2.TabIndex = 6
		Me._lblKigyoCode_2.Text = "前方一致検索："
		'
		'_lblKigyoCode_1
		'
		Me._lblKigyoCode_1.BackColor = System.Drawing.Color.Transparent
		Me._lblKigyoCode_1.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblKigyoCode_1.ForeColor = System.Drawing.SystemColors.Highlight
		Me._lblKigyoCode_1.Location = New System.Drawing.Point(28, 276)
		Me._lblKigyoCode_1.Name = "_lblKigyoCode_1"
		Me._lblKigyoCode_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblKigyoCode_1.Size = New System.Drawing.Size(301, 25)
		Me._lblKigyoCode_1.TabIndex = 5
		Me._lblKigyoCode_1.Text = "リストボックスをクリックすると選択されます"
		Me._lblKigyoCode_1.Visible = False
		'
		'_lblKigyoCode_0
		'
		Me._lblKigyoCode_0.BackColor = System.Drawing.Color.Transparent
		Me._lblKigyoCode_0.Cursor = System.Windows.Forms.Cursors.Default
		Me._lblKigyoCode_0.ForeColor = System.Drawing.SystemColors.Highlight
		Me._lblKigyoCode_0.Location = New System.Drawing.Point(28, 44)
		Me._lblKigyoCode_0.Name = "_lblKigyoCode_0"
		Me._lblKigyoCode_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._lblKigyoCode_0.Size = New System.Drawing.Size(297, 25)
		Me._lblKigyoCode_0.TabIndex = 4
		Me._lblKigyoCode_0.Text = "テキストボックスに入力すると名称が前方一致する項目をリストに表示します"
		'
		'frmMaster
		'
		Me.AcceptButton = Me.cmdCancel
		Me.AutoScaleDimensions = New System.Drawing.SizeF(6.0!, 12.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(352, 357)
		Me.Controls.Add(Me.txtS)
		Me.Controls.Add(Me.cmdCancel)
		Me.Controls.Add(Me.cmdOK)
		Me.Controls.Add(Me.List1)
		Me.Controls.Add(Me._lblKigyoCode_2)
		Me.Controls.Add(Me._lblKigyoCode_1)
		Me.Controls.Add(Me._lblKigyoCode_0)
		Me.Controls.Add(Me.ShapeContainer1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedSingle
		Me.Icon = CType(resources.GetObject("$this.Icon"), System.Drawing.Icon)
		Me.Location = New System.Drawing.Point(3, 22)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmMaster"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
		Me.Text = "コードを選択してください"
		Me.ResumeLayout(False)
		Me.PerformLayout()

	End Sub
#End Region 
End Class
