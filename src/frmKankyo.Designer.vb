<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmKankyo
#Region "Windows フォーム デザイナーで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponent()
		Me.MdiParent = frmMain
	End Sub
	<System.Diagnostics.DebuggerNonUserCode()> Protected Overloads Overrides Sub Dispose(ByVal Disposing As Boolean)
		If Disposing Then
			If Not components Is Nothing Then
				components.Dispose()
			End If
		End If
		MyBase.Dispose(Disposing)
	End Sub
	Private components As System.ComponentModel.IContainer
	Public WithEvents txtDataPath As System.Windows.Forms.TextBox
	Public WithEvents txtMasterPath As System.Windows.Forms.TextBox
	Public WithEvents numHoji As System.Windows.Forms.NumericUpDown
	Public WithEvents cmdOK As System.Windows.Forms.Button
	Public WithEvents cmdCancel As System.Windows.Forms.Button
	Public WithEvents lblDataPath As System.Windows.Forms.Label
	Public WithEvents lblMasterPath As System.Windows.Forms.Label
	Public WithEvents lblHoji As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblDataPath = New System.Windows.Forms.Label()
		Me.txtDataPath = New System.Windows.Forms.TextBox()
		Me.lblMasterPath = New System.Windows.Forms.Label()
		Me.txtMasterPath = New System.Windows.Forms.TextBox()
		Me.lblHoji = New System.Windows.Forms.Label()
		Me.numHoji = New System.Windows.Forms.NumericUpDown()
		Me.cmdOK = New System.Windows.Forms.Button()
		Me.cmdCancel = New System.Windows.Forms.Button()
		CType(Me.numHoji, System.ComponentModel.ISupportInitialize).BeginInit()
		Me.SuspendLayout()
		Me.lblDataPath.Location = New System.Drawing.Point(12, 15)
		Me.lblDataPath.Size = New System.Drawing.Size(130, 20)
		Me.lblDataPath.Text = "ファイル格納フォルダ"
		Me.txtDataPath.Location = New System.Drawing.Point(148, 12)
		Me.txtDataPath.Name = "txtDataPath"
		Me.txtDataPath.Size = New System.Drawing.Size(330, 19)
		Me.txtDataPath.TabIndex = 0
		Me.lblMasterPath.Location = New System.Drawing.Point(12, 45)
		Me.lblMasterPath.Size = New System.Drawing.Size(130, 20)
		Me.lblMasterPath.Text = "マスタ格納フォルダ"
		Me.txtMasterPath.Location = New System.Drawing.Point(148, 42)
		Me.txtMasterPath.Name = "txtMasterPath"
		Me.txtMasterPath.Size = New System.Drawing.Size(330, 19)
		Me.txtMasterPath.TabIndex = 1
		Me.lblHoji.Location = New System.Drawing.Point(12, 75)
		Me.lblHoji.Size = New System.Drawing.Size(130, 20)
		Me.lblHoji.Text = "データ保持期間(月)"
		Me.numHoji.Location = New System.Drawing.Point(148, 72)
		Me.numHoji.Maximum = New Decimal(New Integer() {120, 0, 0, 0})
		Me.numHoji.Name = "numHoji"
		Me.numHoji.Size = New System.Drawing.Size(60, 19)
		Me.numHoji.TabIndex = 2
		Me.cmdOK.Location = New System.Drawing.Point(318, 105)
		Me.cmdOK.Name = "cmdOK"
		Me.cmdOK.Size = New System.Drawing.Size(77, 25)
		Me.cmdOK.TabIndex = 3
		Me.cmdOK.Text = "設定"
		Me.cmdCancel.DialogResult = System.Windows.Forms.DialogResult.Cancel
		Me.cmdCancel.Location = New System.Drawing.Point(401, 105)
		Me.cmdCancel.Name = "cmdCancel"
		Me.cmdCancel.Size = New System.Drawing.Size(77, 25)
		Me.cmdCancel.TabIndex = 4
		Me.cmdCancel.Text = "キャンセル"
		Me.AcceptButton = Me.cmdOK
		Me.CancelButton = Me.cmdCancel
		Me.ClientSize = New System.Drawing.Size(490, 142)
		Me.Controls.AddRange(New System.Windows.Forms.Control() {Me.lblDataPath, Me.txtDataPath, Me.lblMasterPath, Me.txtMasterPath, Me.lblHoji, Me.numHoji, Me.cmdOK, Me.cmdCancel})
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		Me.Name = "frmKankyo"
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "環境設定"
		CType(Me.numHoji, System.ComponentModel.ISupportInitialize).EndInit()
		Me.ResumeLayout(False)
		Me.PerformLayout()
	End Sub
#End Region
End Class
