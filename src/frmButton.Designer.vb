Imports Microsoft.VisualBasic.Compatibility

<Global.Microsoft.VisualBasic.CompilerServices.DesignerGenerated()> Partial Class frmButton
#Region "Windows フォーム デザイナーで生成されたコード "
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナで必要です。
		InitializeComponent()
	End Sub
	'Form は コンポーネント一覧をクリーンアップするために dispose をオーバーライドします。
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
	'メモ: 以下のプロシージャは Windows フォーム デザイナで必要です。
	'Windows フォーム デザイナを使用して変更できます。  
	'コード エディタを使って変更しないでください。
	<System.Diagnostics.DebuggerStepThrough()> Private Sub InitializeComponent()
        Dim resources As System.Resources.ResourceManager = New System.Resources.ResourceManager(GetType(frmButton))
        Me.components = New System.ComponentModel.Container()
        Me.ToolTip1 = New System.Windows.Forms.ToolTip(Me.components)
        Me.cmdOutput = New System.Windows.Forms.Button()
        Me.cmdAuto = New System.Windows.Forms.Button()
        Me.cmdErr = New System.Windows.Forms.Button()
        Me.cmdQuit = New System.Windows.Forms.Button()
        Me.SuspendLayout()
        '
        'ToolTip1
        '
        Me.ToolTip1.Active = True
        '
        'frmButton
        '
        Me.FormBorderStyle = System.Windows.Forms.FormBorderStyle.FixedToolWindow
        Me.Text = "エラーがあります。処理を選択して下さい"
        Me.ClientSize = New System.Drawing.Size(273, 57)
        Me.Location = New System.Drawing.Point(3, 18)
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Me.ShowInTaskbar = False
        Me.StartPosition = System.Windows.Forms.FormStartPosition.CenterParent
        Me.AutoScaleMode = System.Windows.Forms.AutoScaleMode.Font
        Me.BackColor = System.Drawing.SystemColors.Control
        Me.ControlBox = True
        Me.Enabled = True
        Me.KeyPreview = False
        Me.Cursor = System.Windows.Forms.Cursors.Default
        Me.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.HelpButton = False
        Me.WindowState = System.Windows.Forms.FormWindowState.Normal
        Me.Name = "frmButton"
        '
        'cmdOutput
        '
        Me.cmdOutput.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdOutput.Text = "強制書込"
        Me.cmdOutput.Size = New System.Drawing.Size(65, 51)
        Me.cmdOutput.Location = New System.Drawing.Point(206, 4)
        Me.cmdOutput.TabIndex = 3
        Me.cmdOutput.BackColor = System.Drawing.SystemColors.Control
        Me.cmdOutput.CausesValidation = True
        Me.cmdOutput.Enabled = True
        Me.cmdOutput.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdOutput.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdOutput.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdOutput.TabStop = True
        Me.cmdOutput.Name = "cmdOutput"
        '
        'cmdAuto
        '
        Me.cmdAuto.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdAuto.Text = "自動修正"
        Me.cmdAuto.Size = New System.Drawing.Size(65, 51)
        Me.cmdAuto.Location = New System.Drawing.Point(138, 4)
        Me.cmdAuto.TabIndex = 2
        Me.cmdAuto.BackColor = System.Drawing.SystemColors.Control
        Me.cmdAuto.CausesValidation = True
        Me.cmdAuto.Enabled = True
        Me.cmdAuto.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdAuto.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdAuto.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdAuto.TabStop = True
        Me.cmdAuto.Name = "cmdAuto"
        '
        'cmdErr
        '
        Me.cmdErr.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdErr.Text = "エラー結果を保存"
        Me.cmdErr.Size = New System.Drawing.Size(65, 51)
        Me.cmdErr.Location = New System.Drawing.Point(70, 4)
        Me.cmdErr.TabIndex = 1
        Me.cmdErr.BackColor = System.Drawing.SystemColors.Control
        Me.cmdErr.CausesValidation = True
        Me.cmdErr.Enabled = True
        Me.cmdErr.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdErr.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdErr.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdErr.TabStop = True
        Me.cmdErr.Name = "cmdErr"
        '
        'cmdQuit
        '
        Me.cmdQuit.TextAlign = System.Drawing.ContentAlignment.MiddleCenter
        Me.cmdQuit.Text = "編集画面に戻る"
        Me.cmdQuit.Size = New System.Drawing.Size(65, 51)
        Me.cmdQuit.Location = New System.Drawing.Point(2, 4)
        Me.cmdQuit.TabIndex = 0
        Me.cmdQuit.BackColor = System.Drawing.SystemColors.Control
        Me.cmdQuit.CausesValidation = True
        Me.cmdQuit.Enabled = True
        Me.cmdQuit.ForeColor = System.Drawing.SystemColors.ControlText
        Me.cmdQuit.Cursor = System.Windows.Forms.Cursors.Default
        Me.cmdQuit.RightToLeft = System.Windows.Forms.RightToLeft.No
        Me.cmdQuit.TabStop = True
        Me.cmdQuit.Name = "cmdQuit"
        '
        'frmButton
        '
        Me.Controls.Add(Me.cmdOutput)
        Me.Controls.Add(Me.cmdAuto)
        Me.Controls.Add(Me.cmdErr)
        Me.Controls.Add(Me.cmdQuit)
        Me.ResumeLayout(False)
        Me.PerformLayout()

    End Sub
	Public WithEvents cmdOutput As System.Windows.Forms.Button
	Public WithEvents cmdAuto As System.Windows.Forms.Button
	Public WithEvents cmdErr As System.Windows.Forms.Button
	Public WithEvents cmdQuit As System.Windows.Forms.Button
#End Region 
End Class
