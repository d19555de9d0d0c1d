' Offers a set of choices: each button handler writes its ButtonRet code into the shared gButton
' and then closes the form, so a caller can read gButton after the form closes. On load, the
' shared gErrRet string decides which buttons are enabled.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmButton
	Inherits System.Windows.Forms.Form
	
	Private Sub cmdAuto_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAuto.Click
		
		'戻り値設定
		gButton = ButtonRet.BR_AUTO
		'FormをUnloadする
		Close()
	End Sub
	
	Private Sub cmdErr_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdErr.Click
		
		'戻り値設定
		gButton = ButtonRet.BR_ERRZUM
		Close()
	End Sub
	
	Private Sub cmdOutput_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOutput.Click
		
		'戻り値設定
		gButton = ButtonRet.BR_OUTPUT
		'FormをUnloadする
		Close()
	End Sub
	
	Private Sub cmdQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdQuit.Click
		
		'戻り値設定
		gButton = ButtonRet.BR_NOTEDIT
		'FormをUnloadする
		Close()
	End Sub
	
	Private Sub frmButton_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		' Only an exact match enables cmdAuto, so "00010" enables it and any other value, such as
		' "00011", disables it.
		If gErrRet = "00010" Then
			cmdAuto.Enabled = True
		Else
			cmdAuto.Enabled = False
		End If
		' Only the last character is checked, so "00011" disables cmdOutput while "00010" leaves
		' it enabled.
		If Strings.Right(gErrRet, 1) = "1" Then
			cmdOutput.Enabled = False
		Else
			cmdOutput.Enabled = True
		End If
		
	End Sub
End Class
