<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmWait
#Region "Windows フォーム デザイナーで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponent()
	End Sub
	Public WithEvents lblMsg As System.Windows.Forms.Label
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
		Me.lblMsg = New System.Windows.Forms.Label()
		Me.SuspendLayout()
		Me.lblMsg.Dock = System.Windows.Forms.DockStyle.Fill
		Me.lblMsg.Name = "lblMsg"
		Me.lblMsg.Text = "処理中です。しばらくお待ちください。"
		Me.lblMsg.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
		Me.ClientSize = New System.Drawing.Size(300, 80)
		Me.ControlBox = False
		Me.Controls.Add(Me.lblMsg)
		Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedDialog
		Me.Name = "frmWait"
		Me.ShowInTaskbar = False
		Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterScreen
		Me.Text = "お待ちください"
		Me.ResumeLayout(False)
	End Sub
#End Region
End Class
