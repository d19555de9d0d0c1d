Module modInput
Public bEdit As Integer 
Public sEdit As String 
  Function cInputBox(ByRef Prompt As String, ByRef Title As String, ByRef Default_Renamed As String) As String
    Dim S As New frmInput
    ' Returned unchanged unless the dialog writes sEdit before closing.
    sEdit = Default_Renamed
    S.Text1.Text = Default_Renamed
    S.Label1.Text = Prompt
    S.Text = Title
    '-- Make the form visible (forcing the user
    '   to input or cancel)
    S.ShowDialog()
    ' Read from sEdit, not from Text1.
    cInputBox = sEdit
    
  End Function

End Module
