<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> _
Partial Class frmHojo
#Region "Windows フォーム デザイナーで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
		Me.MdiParent = frmMain
		frmMain.Show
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
	'Windows フォーム デザイナーと共に必要です。
	Private components As System.ComponentModel.IContainer
	'Windows フォーム デザイナーを使用して変更できます。
	'コード エディタを使用して変更しないで下さい。
	Public WithEvents File1 As Microsoft.VisualBasic.Compatibility.VB6.FileListBox
	Public WithEvents cmdQuit As System.Windows.Forms.Button
	Public WithEvents cmdDel As System.Windows.Forms.Button
	Public WithEvents cmdFile As System.Windows.Forms.Button
	Public WithEvents _Frame1_1 As System.Windows.Forms.GroupBox
	Public WithEvents cmdKihon As System.Windows.Forms.Button
	Public WithEvents cmdKankyo As System.Windows.Forms.Button
	Public WithEvents _Frame1_0 As System.Windows.Forms.GroupBox
	Public WithEvents Label1 As System.Windows.Forms.Label
	Public WithEvents Frame1 As Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray
	Public ToolTip1 As System.Windows.Forms.ToolTip
	'メモ: 以下のプロシージャは Windows フォーム デザイナーで必要です。
	'Windows フォーム デザイナーを使用して変更できます。
	'コード エディタを使用して変更しないで下さい。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.components = New System.ComponentModel.Container()
		Me.ToolTip1 = New System.Windows.Forms.ToolTip(components)
		Me.File1 = New Microsoft.VisualBasic.Compatibility.VB6.FileListBox()
		Me.cmdQuit = New System.Windows.Forms.Button()
		Me._Frame1_1 = New System.Windows.Forms.GroupBox()
		Me.cmdDel = New System.Windows.Forms.Button()
		Me.cmdFile = New System.Windows.Forms.Button()
		Me._Frame1_0 = New System.Windows.Forms.GroupBox()
		Me.cmdKihon = New System.Windows.Forms.Button()
		Me.cmdKankyo = New System.Windows.Forms.Button()
		Me.Label1 = New System.Windows.Forms.Label()
		Me.Frame1 = New Microsoft.VisualBasic.Compatibility.VB6.GroupBoxArray(Me.components)
		Me._Frame1_1.SuspendLayout()
		Me._Frame1_0.SuspendLayout()
		CType(Me.Frame1, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		'
		'File1
		'
		Me.File1.BackColor = System.Drawing.SystemColors.Window
		Me.File1.Cursor = System.Windows.Forms.Cursors.Default
		Me.File1.ForeColor = System.Drawing.SystemColors.WindowText
		Me.File1.FormattingEnabled = True
		Me.File1.Location = New System.Drawing.Point(208, 8)
		Me.File1.Name = "File1"
		Me.File1.Pattern = "*.*"
		Me.File1.Size = New System.Drawing.Size(121, 94)
		Me.File1.TabIndex = 8
		Me.File1.Visible = False
		'
		'cmdQuit
		'
		Me.cmdQuit.BackColor = System.Drawing.SystemColors.Control
		Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdQuit.Location = New System.Drawing.Point(391, 331)
		Me.cmdQuit.Name = "cmdQuit"
		Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdQuit.Size = New System.Drawing.Size(150, 55)
		Me.cmdQuit.TabIndex = 3
		Me.cmdQuit.Text = "閉じる(&Q)"
		Me.cmdQuit.UseVisualStyleBackColor = False
		'
		'_Frame1_1
		'
		Me._Frame1_1.BackColor = System.Drawing.SystemColors.Control
		Me._Frame1_1.Controls.Add(Me.cmdDel)
		Me._Frame1_1.Controls.Add(Me.cmdFile)
		Me._Frame1_1.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.SetIndex(Me._Frame1_1, CType(1, Short))
		Me._Frame1_1.Location = New System.Drawing.Point(20, 141)
		Me._Frame1_1.Name = "_Frame1_1"
		Me._Frame1_1.Padding = New System.Windows.Forms.Padding(0)
		Me._Frame1_1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame1_1.Size = New System.Drawing.Size(521, 111)
		Me._Frame1_1.TabIndex = 1
		Me._Frame1_1.TabStop = False
		Me._Frame1_1.Text = "報告データメンテナンス"
		'
		'cmdDel
		'
		Me.cmdDel.BackColor = System.Drawing.SystemColors.Control
		Me.cmdDel.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdDel.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdDel.Location = New System.Drawing.Point(320, 32)
		Me.cmdDel.Name = "cmdDel"
		Me.cmdDel.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdDel.Size = New System.Drawing.Size(173, 55)
		Me.cmdDel.TabIndex = 6
		Me.cmdDel.Text = "ファイル削除"
		Me.cmdDel.UseVisualStyleBackColor = False
		'
		'cmdFile
		'
		Me.cmdFile.BackColor = System.Drawing.SystemColors.Control
		Me.cmdFile.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdFile.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdFile.Location = New System.Drawing.Point(24, 32)
		Me.cmdFile.Name = "cmdFile"
		Me.cmdFile.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdFile.Size = New System.Drawing.Size(173, 55)
		Me.cmdFile.TabIndex = 5
		Me.cmdFile.Text = "ファイル直接参照"
		Me.cmdFile.UseVisualStyleBackColor = False
		'
		'_Frame1_0
		'
		Me._Frame1_0.BackColor = System.Drawing.SystemColors.Control
		Me._Frame1_0.Controls.Add(Me.cmdKihon)
		Me._Frame1_0.Controls.Add(Me.cmdKankyo)
		Me._Frame1_0.ForeColor = System.Drawing.SystemColors.ControlText
		Me.Frame1.SetIndex(Me._Frame1_0, CType(0, Short))
		Me._Frame1_0.Location = New System.Drawing.Point(20, 16)
		Me._Frame1_0.Name = "_Frame1_0"
		Me._Frame1_0.Padding = New System.Windows.Forms.Padding(0)
		Me._Frame1_0.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me._Frame1_0.Size = New System.Drawing.Size(521, 111)
		Me._Frame1_0.TabIndex = 0
		Me._Frame1_0.TabStop = False
		Me._Frame1_0.Text = "初期設定・変更"
		'
		'cmdKihon
		'
		Me.cmdKihon.BackColor = System.Drawing.SystemColors.Control
		Me.cmdKihon.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdKihon.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdKihon.Location = New System.Drawing.Point(320, 32)
		Me.cmdKihon.Name = "cmdKihon"
		Me.cmdKihon.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdKihon.Size = New System.Drawing.Size(173, 55)
		Me.cmdKihon.TabIndex = 7
		Me.cmdKihon.Text = "基 本 設 定"
		Me.cmdKihon.UseVisualStyleBackColor = False
		'
		'cmdKankyo
		'
		Me.cmdKankyo.BackColor = System.Drawing.SystemColors.Control
		Me.cmdKankyo.Cursor = System.Windows.Forms.Cursors.Default
		Me.cmdKankyo.ForeColor = System.Drawing.SystemColors.ControlText
		Me.cmdKankyo.Location = New System.Drawing.Point(24, 32)
		Me.cmdKankyo.Name = "cmdKankyo"
		Me.cmdKankyo.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.cmdKankyo.Size = New System.Drawing.Size(173, 55)
		Me.cmdKankyo.TabIndex = 4
		Me.cmdKankyo.Text = "環 境 設 定"
		Me.cmdKankyo.UseVisualStyleBackColor = False
		'
		'Label1
		'
		Me.Label1.BackColor = System.Drawing.SystemColors.Control
		Me.Label1.Cursor = System.Windows.Forms.Cursors.Default
		Me.Label1.ForeColor = System.Drawing.Color.Red
		Me.Label1.Location = New System.Drawing.Point(41, 269)
		Me.Label1.Name = "Label1"
		Me.Label1.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.Label1.Size = New System.Drawing.Size(463, 39)
		Me.Label1.TabIndex = 2
		Me.Label1.Text = "「ファイル格納フォルダ設定」及び「データ保持期間設定」の初期設定、変更は[環境設定]をクリッ" & _
    "ク"
		'
		'frmHojo
		'
		Me.AutoScaleDimensions = New System.Drawing.SizeF(8.0!, 15.0!)
		Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
		Me.BackColor = System.Drawing.SystemColors.Control
		Me.ClientSize = New System.Drawing.Size(563, 398)
		Me.ControlBox = False
		Me.Controls.Add(Me.File1)
		Me.Controls.Add(Me.cmdQuit)
		Me.Controls.Add(Me._Frame1_1)
		Me.Controls.Add(Me._Frame1_0)
		Me.Controls.Add(Me.Label1)
		Me.Cursor = System.Windows.Forms.Cursors.Default
		Me.Location = New System.Drawing.Point(4, 23)
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmHojo"
		Me.RightToLeft = System.Windows.Forms.RightToLeft.No
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.WindowsDefaultBounds
		Me.Text = "緊急時入力プログラム　：補助機能画面"
		Me.WindowState = System.Windows.Forms.FormWindowState.Maximized
		Me._Frame1_1.ResumeLayout(False)
		Me._Frame1_0.ResumeLayout(False)
		CType(Me.Frame1, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)

	End Sub
#End Region
End Class
