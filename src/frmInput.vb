' Input dialog that returns its result through shared variables: loading sets bEdit to 1, cmdInput
' copies Text1 into sEdit, cmdCancel leaves sEdit untouched, and Command1 opens the server file in
' Notepad and sets gHeadEdit.
Option Strict Off
Option Explicit On

Partial Friend Class frmInput
	Inherits System.Windows.Forms.Form

	<System.Diagnostics.DebuggerNonUserCode()> _
	Public Sub New()
		MyBase.New()
		'この呼び出しは Windows フォーム デザイナーで必要です。
		InitializeComponent()
	End Sub

	Private Sub cmdCancel_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdCancel.Click
		Me.Close()
	End Sub
	
	Private Sub cmdInput_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdInput.Click
		sEdit = Text1.Text
		Me.Close()
	End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click
        Dim wk As String

        ' Forms a UNC path of the form \\SERVERIP\SERVERDIR\folder\file from the folder and file
        ' fields of gHeadCommand.
        wk = "notepad.exe \\" & SERVERIP & "\" & SERVERDIR & "\" & gHeadCommand.sFolda & "\" & gHeadCommand.sBFile
        Call CallShellExecute(wk)
        gHeadEdit = True
        Me.Close()
    End Sub


    Private Sub frmInput_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		bEdit = 1
    End Sub

    Private Sub Text1_Enter(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Text1.Enter
        ' Selecting the whole text on focus lets typing replace the old value.
        Text1.SelectionStart = 0
        Text1.SelectionLength = Len(Text1.Text)
    End Sub

End Class
