' Routes clicks from numbered groups of buttons to shared handlers, each taking the last character
' of the clicked button's Name as an index into matching combo boxes and buttons. The five-member
' D group (cboD, cmdND, cmdED) and the nine-member R group (cboR, cmdNew, cmdEdit) work in pairs:
' cmdND and cmdNew call MakeNew for their combo with a date and a flag. cmdED and cmdEdit open a
' CSV through OpenCsv, using the Tag of the same-indexed cmdND or cmdNew button. Index n of a
' group must therefore refer to the same combo and button pair throughout.
Partial Friend Class frmStart
	Inherits System.Windows.Forms.Form

	Public WithEvents cmdExp As System.Windows.Forms.Button
	Public WithEvents cmdMail As System.Windows.Forms.Button
	
	''' <summary>
	''' Serves cmdED0 to cmdED4. A suffix other than "0" to "4" falls through the Select and does
	''' nothing. Each case needs both a selected item and non-empty combo text; otherwise it shows a
	''' critical message saying no date to update is selected and returns without opening anything.
	''' </summary>
	Private Sub cmdED_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdED0.Click, cmdED1.Click, cmdED2.Click, cmdED3.Click, cmdED4.Click
		
		Dim btn As Button = CType(eventSender, Button)
		' Only the final character is kept, so the scheme works only while suffixes are single
		' digits; a button named cmdED12 would be handled as index "2".
		Dim Index As String = btn.Name.Substring(btn.Name.Length - 1)
		Select Case Index
			Case "0"
				' SelectedIndex is -1 when nothing is chosen. The length test also rejects a
				' selection whose displayed text is empty.
				If cboD0.SelectedIndex > - 1 Then
					If Len(cboD0.Text) > 0 Then
						' The file name is "KI", then the first 10 characters of the selected item
						' with "/" removed, then gKigyoCD, a hyphen, the combo Tag and ".csv". For
						' example, an item starting "ab/cd/efgh" with Tag 3 gives "KIabcdefgh",
						' the gKigyoCD value, then "-3.csv". The item text must be at least 10
						' characters long, or Substring throws.
						OpenCsv(cmdND0.Tag, cboD0.SelectedItem.ToString(), "KI" & cboD0.SelectedItem.ToString().Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboD0.Tag & ".csv")
					Else
						MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
					Exit Sub
				End If
			Case "1"
				If cboD1.SelectedIndex > - 1 Then
					If Len(cboD1.Text) > 0 Then
						OpenCsv(cmdND1.Tag, cboD1.SelectedItem.ToString(), "KI" & cboD1.SelectedItem.ToString().Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboD1.Tag & ".csv")
					Else
						MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
					Exit Sub
				End If
			Case "2"
				If cboD2.SelectedIndex > - 1 Then
					If Len(cboD2.Text) > 0 Then
						OpenCsv(cmdND2.Tag, cboD2.SelectedItem.ToString(), "KI" & cboD2.SelectedItem.ToString().Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboD2.Tag & ".csv")
					Else
						MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
					Exit Sub
				End If
			Case "3"
				If cboD3.SelectedIndex > - 1 Then
					If Len(cboD3.Text) > 0 Then
						OpenCsv(cmdND3.Tag, cboD3.SelectedItem.ToString(), "KI" & cboD3.SelectedItem.ToString().Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboD3.Tag & ".csv")
					Else
						MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
					Exit Sub
				End If
			Case "4"
				If cboD4.SelectedIndex > - 1 Then
					If Len(cboD4.Text) > 0 Then
						OpenCsv(cmdND4.Tag, cboD4.SelectedItem.ToString(), "KI" & cboD4.SelectedItem.ToString().Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboD4.Tag & ".csv")
					Else
						MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
					Exit Sub
				End If
		End Select
		
	End Sub
	
	''' <summary>
	''' Works like cmdED_Click but over the nine cboR combos, passing the Tag of the matching cmdNew
	''' button to OpenCsv. It first calls ChkKankyo and returns when that call gives True. That
	''' check runs before any selection check, so in that case no message comes from this handler.
	''' </summary>
	Private Sub cmdEdit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdEdit0.Click, cmdEdit1.Click, cmdEdit2.Click, cmdEdit3.Click, cmdEdit4.Click, cmdEdit5.Click, cmdEdit6.Click, cmdEdit7.Click, cmdEdit8.Click
		
		Dim btn As Button = CType(eventSender, Button)
		Dim Index As String = btn.Name.Substring(btn.Name.Length - 1)
		If ChkKankyo() Then Exit Sub
		
		Select Case Index
			Case "0"
				If cboR0.SelectedIndex > - 1 Then
					If Len(cboR0.Text) > 0 Then
						' The file name is built exactly as in cmdED_Click: the "/"-stripped
						' 10-character prefix of the item, gKigyoCD and the combo Tag. So a combo
						' opened here and one opened there with the same item, Tag and gKigyoCD
						' name the same file.
						OpenCsv(cmdNew0.Tag, cboR0.SelectedItem.ToString(), "KI" & cboR0.SelectedItem.ToString().Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboR0.Tag & ".csv")
					Else
						MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
					Exit Sub
				End If
			Case "1"
				If cboR1.SelectedIndex > - 1 Then
					If Len(cboR1.Text) > 0 Then
						OpenCsv(cmdNew1.Tag, cboR1.SelectedItem.ToString(), "KI" & cboR1.SelectedItem.ToString().Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboR1.Tag & ".csv")
					Else
						MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
					Exit Sub
				End If
			Case "2"
				If cboR2.SelectedIndex > - 1 Then
					If Len(cboR2.Text) > 0 Then
						OpenCsv(cmdNew2.Tag, cboR2.SelectedItem.ToString(), "KI" & cboR2.SelectedItem.ToString().Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboR2.Tag & ".csv")
					Else
						MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
					Exit Sub
				End If
			Case "3"
				If cboR3.SelectedIndex > - 1 Then
					If Len(cboR3.Text) > 0 Then
						OpenCsv(cmdNew3.Tag, cboR3.SelectedItem.ToString(), "KI" & cboR3.SelectedItem.ToString().Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboR3.Tag & ".csv")
					Else
						MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
					Exit Sub
				End If
			Case "4"
				If cboR4.SelectedIndex > - 1 Then
					If Len(cboR4.Text) > 0 Then
						OpenCsv(cmdNew4.Tag, cboR4.SelectedItem.ToString(), "KI" & cboR4.SelectedItem.ToString().Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboR4.Tag & ".csv")
					Else
						MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
					Exit Sub
				End If
			Case "5"
				If cboR5.SelectedIndex > - 1 Then
					If Len(cboR5.Text) > 0 Then
						OpenCsv(cmdNew5.Tag, cboR5.SelectedItem.ToString(), "KI" & cboR5.SelectedItem.ToString().Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboR5.Tag & ".csv")
					Else
						MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
					Exit Sub
				End If
			Case "6"
				If cboR6.SelectedIndex > - 1 Then
					If Len(cboR6.Text) > 0 Then
						OpenCsv(cmdNew6.Tag, cboR6.SelectedItem.ToString(), "KI" & cboR6.SelectedItem.ToString().Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboR6.Tag & ".csv")
					Else
						MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
					Exit Sub
				End If
			Case "7"
				If cboR7.SelectedIndex > - 1 Then
					If Len(cboR7.Text) > 0 Then
						OpenCsv(cmdNew7.Tag, cboR7.SelectedItem.ToString(), "KI" & cboR7.SelectedItem.ToString().Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboR7.Tag & ".csv")
					Else
						MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
					Exit Sub
				End If
			Case "8"
				If cboR8.SelectedIndex > - 1 Then
					If Len(cboR8.Text) > 0 Then
						OpenCsv(cmdNew8.Tag, cboR8.SelectedItem.ToString(), "KI" & cboR8.SelectedItem.ToString().Substring(0, 10).Replace("/", "") & gKigyoCD & "-" & cboR8.Tag & ".csv")
					Else
						MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
						Exit Sub
					End If
				Else
					MsgBox("更新する日付が選択されていません", MsgBoxStyle.Critical)
					Exit Sub
				End If
		End Select
		
	End Sub
	
	''' <summary>
	''' Opens the frmHojo form instance and then activates it.
	''' </summary>
	Private Sub cmdHojo_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdHojo.Click
		frmHojo.Show()
		' Mono's Show leaves an MDI child that is open behind the others where it is.
		frmHojo.Activate()
	End Sub
	
	''' <summary>
	''' Serves cmdND0 to cmdND4, passing MakeNew the same-indexed cboD combo, the button's own Tag,
	''' the DtDay picker value and False. The same Tag later reaches OpenCsv from cmdED_Click.
	''' </summary>
	Private Sub cmdND_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdND0.Click, cmdND1.Click, cmdND2.Click, cmdND3.Click, cmdND4.Click
		
		Dim btn As Button = CType(eventSender, Button)
		Dim Index As String = btn.Name.Substring(btn.Name.Length - 1)
		Select Case Index
			Case "0"
				MakeNew(cboD0, cmdND0.Tag, DtDay.Value, False)
			Case "1"
				MakeNew(cboD1, cmdND1.Tag, DtDay.Value, False)
			Case "2"
				MakeNew(cboD2, cmdND2.Tag, DtDay.Value, False)
			Case "3"
				MakeNew(cboD3, cmdND3.Tag, DtDay.Value, False)
			Case "4"
				MakeNew(cboD4, cmdND4.Tag, DtDay.Value, False)
		End Select
		
	End Sub
	
	''' <summary>
	''' Serves cmdNew0 to cmdNew8 with the cboR combos, the DTWeek value and True. Unlike
	''' cmdEdit_Click it does not call ChkKankyo first.
	''' </summary>
	Private Sub cmdNew_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdNew0.Click, cmdNew1.Click, cmdNew2.Click, cmdNew3.Click, cmdNew4.Click, cmdNew5.Click, cmdNew6.Click, cmdNew7.Click, cmdNew8.Click
		
		Dim btn As Button = CType(eventSender, Button)
		Dim Index As String = btn.Name.Substring(btn.Name.Length - 1)
		Select Case Index
			Case "0"
				' The Tag passed here is the one cmdEdit_Click later hands to OpenCsv for the same
				' index. Changing one button's Tag affects both creating and opening for that row.
				MakeNew(cboR0, cmdNew0.Tag, DTWeek.Value, True)
			Case "1"
				MakeNew(cboR1, cmdNew1.Tag, DTWeek.Value, True)
			Case "2"
				MakeNew(cboR2, cmdNew2.Tag, DTWeek.Value, True)
			Case "3"
				MakeNew(cboR3, cmdNew3.Tag, DTWeek.Value, True)
			Case "4"
				MakeNew(cboR4, cmdNew4.Tag, DTWeek.Value, True)
			Case "5"
				MakeNew(cboR5, cmdNew5.Tag, DTWeek.Value, True)
			Case "6"
				MakeNew(cboR6, cmdNew6.Tag, DTWeek.Value, True)
			Case "7"
				MakeNew(cboR7, cmdNew7.Tag, DTWeek.Value, True)
			Case "8"
				MakeNew(cboR8, cmdNew8.Tag, DTWeek.Value, True)
		End Select
		
	End Sub
End Class
