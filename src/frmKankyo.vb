Option Strict Off
Option Explicit On
Friend Class frmKankyo
	Inherits System.Windows.Forms.Form

	Private Sub frmKankyo_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		txtDataPath.Text = gDataPath
		txtMasterPath.Text = gMasterPath
		If IsNumeric(gHoji) Then numHoji.Value = CDec(gHoji)
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		'------------------------------------------------------------------------
		'　処理概要　：ファイル格納フォルダ及びデータ保持期間をFENRERA.iniに書き込み、再読込する
		'------------------------------------------------------------------------
		Dim cIni As New clsIniFile
		' Mono keeps the box's "text set by the program" mark when it sets a text unchanged (a 0 on
		' a first start, a number once checked), and the next number typed over it never reaches
		' Value. The shown number, set again after a blank, is read into Value (Windows: no change).
		Dim strHoji As String = numHoji.Text
		numHoji.Text = "" : numHoji.Text = strHoji
		With cIni
			.Path = GetIniPath()
			.Section = "FENRERA"
			.Key = "DataPath" : .Value = Trim(txtDataPath.Text)
			.Key = "MasterPath" : .Value = Trim(txtMasterPath.Text)
			.Key = "Hoji" : .Value = CStr(numHoji.Value)
		End With
		Call SetInit()
		Me.Close()
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
End Class
