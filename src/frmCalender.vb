' Lets the user pick a date: Load clears the shared gTmpDate, then a click, double-click or date
' selection on MV stores MV's selection start in gTmpDate and closes the form.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmCalender
	Inherits System.Windows.Forms.Form

	Private Sub frmCalender_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		' Clearing gTmpDate first means it stays empty if the form closes without a pick.
		gTmpDate = vbNullString
	End Sub
	
	Private Sub MV_Click(ByVal sender As Object, ByVal e As System.EventArgs) Handles MV.Click
		gTmpDate = MV.SelectionStart
		Close()
	End Sub
	
	Private Sub MV_DoubleClick(ByVal sender As Object, ByVal e As System.EventArgs) Handles MV.DoubleClick
		gTmpDate = MV.SelectionStart
		Close()
	End Sub
	
	Private Sub MV_DateSelected(ByVal sender As Object, ByVal e As System.Windows.Forms.DateRangeEventArgs) Handles MV.DateSelected
		gTmpDate = MV.SelectionStart
		Close()
	End Sub
	
End Class
