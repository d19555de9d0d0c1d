Option Strict Off
Option Explicit On
''' <summary>
''' Shows the application title and version from the assembly information when the form loads, and
''' closes when OK is clicked.
''' </summary>
Friend Class frmVersion
	Inherits System.Windows.Forms.Form

	Private Sub frmVersion_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		lblName.Text = My.Application.Info.Title
		lblVersion.Text = "Version " & My.Application.Info.Version.ToString()
	End Sub

	Private Sub cmdOK_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdOK.Click
		Me.Close()
	End Sub
End Class
