' Runs the start screen, an MDI child. It shows the settings held in globals, fills the combo
' boxes from files in the data folder, and enables the mail and export buttons from the INI file.
' Load clears the labels, sets default dates, applies the radio-button state and then raises
' Activated, which does the refill and the INI checks. frmMain's MdiChildActivate raises Activated
' again whenever this form comes back to the front. Activated sets m_strIniPath before FncEntryIni
' writes a missing INI file and before the two check functions read it. The weekly picker uses its
' Tag as the last Saturday it accepted.
Imports Microsoft.VisualBasic.Compatibility
Partial Friend Class frmStart
    Inherits System.Windows.Forms.Form

#Region "Windows フォーム デザイナ生成コード "
#End Region

	''' <summary>
	''' Runs on every activation, so the labels, combo lists and button states are rebuilt each time
	''' the screen comes back to the front after another child form closes.
	''' </summary>
	Private Sub frmStart_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		' Mono raises an MDI child's first Activated while its window is made, before Load has read
		' the settings; Load raises it again at its end.
		If Not Created Then Exit Sub
		WindowState = System.Windows.Forms.FormWindowState.Maximized

		' The labels are copied from the globals on each pass, so they show any setting changed
		' while another form was active.
		lblData.Text = gDataPath
		lblMaster.Text = gMasterPath
		lblKigyoCode.Text = gKigyoCD
		lblKigyoName.Text = gKigyoName
		lblBusyo.Text = gBusho
		lblName.Text = gTantoName
		lblTel.Text = gTEL
		Dim sChar As String
        Dim uFile() As String
        Dim a, e As Boolean
        Dim i, lngZero As Integer
		' The current choice is saved as text before Clear empties the list, and it is put back
		' after the refill. An unselected combo gives an empty string here rather than calling
		' ToString on a missing item.
		sChar = If(cboR0.SelectedIndex < 0, "", cboR0.SelectedItem.ToString).ToString
		cboR0.Items.Clear()
		' The file pattern is the company code, a hyphen and the combo's Tag, so each combo lists
		' only its own report's files. The loop runs once per returned element, and not at all
		' when UBound is -1.
		uFile = Grep(gDataPath, gKigyoCD & "-" & cboR0.Tag, "*.*", False)
		For i = 0 To UBound(uFile)
			' Mid takes 8 characters starting at the third, so a 12-character name gives
			' characters 3 to 10. A name shorter than 3 characters gives an empty string.
			cboR0.Items.Add(NzD(Mid(uFile(i), 3, 8)))
		Next i
		' Putting the saved text back keeps the user's pick across a reactivation. An empty string
		' leaves the combo blank.
		cboR0.Text = sChar
		
		sChar = If(cboR1.SelectedIndex < 0, "", cboR1.SelectedItem.ToString).ToString
		cboR1.Items.Clear()
		uFile = Grep(gDataPath, gKigyoCD & "-" & cboR1.Tag, "*.*", False)
		For i = 0 To UBound(uFile)
			cboR1.Items.Add(NzD(Mid(uFile(i), 3, 8)))
		Next i
		cboR1.Text = sChar
		
		sChar = If(cboR2.SelectedIndex < 0, "", cboR2.SelectedItem.ToString).ToString
		cboR2.Items.Clear()
		uFile = Grep(gDataPath, gKigyoCD & "-" & cboR2.Tag, "*.*", False)
		For i = 0 To UBound(uFile)
			cboR2.Items.Add(NzD(Mid(uFile(i), 3, 8)))
		Next i
		cboR2.Text = sChar
		
		sChar = If(cboR3.SelectedIndex < 0, "", cboR3.SelectedItem.ToString).ToString
		cboR3.Items.Clear()
		uFile = Grep(gDataPath, gKigyoCD & "-" & cboR3.Tag, "*.*", False)
		For i = 0 To UBound(uFile)
			cboR3.Items.Add(NzD(Mid(uFile(i), 3, 8)))
		Next i
		cboR3.Text = sChar
		
		sChar = If(cboR4.SelectedIndex < 0, "", cboR4.SelectedItem.ToString).ToString
		cboR4.Items.Clear()
		uFile = Grep(gDataPath, gKigyoCD & "-" & cboR4.Tag, "*.*", False)
		For i = 0 To UBound(uFile)
			cboR4.Items.Add(NzD(Mid(uFile(i), 3, 8)))
		Next i
		cboR4.Text = sChar
		
		sChar = If(cboR5.SelectedIndex < 0, "", cboR5.SelectedItem.ToString).ToString
		cboR5.Items.Clear()
		uFile = Grep(gDataPath, gKigyoCD & "-" & cboR5.Tag, "*.*", False)
		For i = 0 To UBound(uFile)
			cboR5.Items.Add(NzD(Mid(uFile(i), 3, 8)))
		Next i
		cboR5.Text = sChar
		
		sChar = If(cboR6.SelectedIndex < 0, "", cboR6.SelectedItem.ToString).ToString
		cboR6.Items.Clear()
		uFile = Grep(gDataPath, gKigyoCD & "-" & cboR6.Tag, "*.*", False)
		For i = 0 To UBound(uFile)
			cboR6.Items.Add(NzD(Mid(uFile(i), 3, 8)))
		Next i
		cboR6.Text = sChar
		
		sChar = If(cboR7.SelectedIndex < 0, "", cboR7.SelectedItem.ToString).ToString
		cboR7.Items.Clear()
		uFile = Grep(gDataPath, gKigyoCD & "-" & cboR7.Tag, "*.*", False)
		For i = 0 To UBound(uFile)
			cboR7.Items.Add(NzD(Mid(uFile(i), 3, 8)))
		Next i
		cboR7.Text = sChar
		
		sChar = If(cboR8.SelectedIndex < 0, "", cboR8.SelectedItem.ToString).ToString
		cboR8.Items.Clear()
		uFile = Grep(gDataPath, gKigyoCD & "-" & cboR8.Tag, "*.*", False)
		For i = 0 To UBound(uFile)
			cboR8.Items.Add(NzD(Mid(uFile(i), 3, 8)))
		Next i
		cboR8.Text = sChar
		
		sChar = If(cboD0.SelectedIndex < 0, "", cboD0.SelectedItem.ToString).ToString
		cboD0.Items.Clear()
		uFile = Grep(gDataPath, gKigyoCD & "-" & cboD0.Tag, "*.*", False)
		For i = 0 To UBound(uFile)
			cboD0.Items.Add(NzD(Mid(uFile(i), 3, 8)))
		Next i
		cboD0.Text = sChar
		
		sChar = If(cboD1.SelectedIndex < 0, "", cboD1.SelectedItem.ToString).ToString
		cboD1.Items.Clear()
		uFile = Grep(gDataPath, gKigyoCD & "-" & cboD1.Tag, "*.*", False)
		For i = 0 To UBound(uFile)
			cboD1.Items.Add(NzD(Mid(uFile(i), 3, 8)))
		Next i
		cboD1.Text = sChar
		
		sChar = If(cboD2.SelectedIndex < 0, "", cboD2.SelectedItem.ToString).ToString
		cboD2.Items.Clear()
		uFile = Grep(gDataPath, gKigyoCD & "-" & cboD2.Tag, "*.*", False)
		For i = 0 To UBound(uFile)
			cboD2.Items.Add(NzD(Mid(uFile(i), 3, 8)))
		Next i
		cboD2.Text = sChar
		
		sChar = If(cboD3.SelectedIndex < 0, "", cboD3.SelectedItem.ToString).ToString
		cboD3.Items.Clear()
		uFile = Grep(gDataPath, gKigyoCD & "-" & cboD3.Tag, "*.*", False)
		For i = 0 To UBound(uFile)
			cboD3.Items.Add(NzD(Mid(uFile(i), 3, 8)))
		Next i
		cboD3.Text = sChar
		
		sChar = If(cboD4.SelectedIndex < 0, "", cboD4.SelectedItem.ToString).ToString
		cboD4.Items.Clear()
		uFile = Grep(gDataPath, gKigyoCD & "-" & cboD4.Tag, "*.*", False)
		For i = 0 To UBound(uFile)
			cboD4.Items.Add(NzD(Mid(uFile(i), 3, 8)))
		Next i
		cboD4.Text = sChar
		
		' m_strIniPath must be set here, before the check functions below read from it.
		m_strIniPath = GetIniPath
		' Static keeps the flag across activations, so a failed FncEntryIni is not retried and its
		' error message is not shown again on every activation.
		Static bEntryFailed As Boolean
		If Dir(m_strIniPath) = "" AndAlso Not bEntryFailed Then
			bEntryFailed = Not FncEntryIni()
		End If
		' Dir is checked again because FncEntryIni may have just created the file. With no file at
		' all, both send buttons stay disabled.
		If Dir(m_strIniPath) = "" Then
			cmdMail.Enabled = False
			cmdExp.Enabled = False
		Else
			' Each button is enabled only when its own set of INI keys is complete, so mail can be
			' unavailable while export is available, or the other way round.
			a = FncCheckSendMail
			If Not a Then
				cmdMail.Enabled = False
			Else
				cmdMail.Enabled = True
			End If
			e = FncCheckSendCompression
			If Not e Then
				cmdExp.Enabled = False
			Else
				cmdExp.Enabled = True
			End If
		End If
	End Sub
	
    Private Sub frmStart_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The labels are blanked until Activated fills them from the globals.
        lblData.Text = Nothing
        lblMaster.Text = Nothing
        lblKigyoCode.Text = Nothing
        lblKigyoName.Text = Nothing
        lblName.Text = Nothing
        lblBusyo.Text = Nothing
        lblTel.Text = Nothing

        ' VB6 Format "W" gives the weekday with Sunday as 1. Now minus 7 days plus (7 - weekday)
        ' days is the last Saturday before today. On a Wednesday (4) that is 7 - 3 = 4 days back.
        ' On a Saturday (7) it is a full week back. The time of day is kept.
        DTWeek.Value = DateAdd(DateInterval.Day, 7 - VB6.Format(Now, "W"), System.DateTime.FromOADate(Now.ToOADate - 7))
        ' Tag holds this Saturday as the fallback that DTWeek_CloseUp restores when a non-Saturday
        ' is picked.
        DTWeek.Tag = DTWeek.Value

        ' The daily picker defaults to yesterday.
        DtDay.Value = DateAdd(DateInterval.Day, -1, Now)

        '複数ボタンの認識
        Call Option1_CheckedChanged(Option1, New System.EventArgs())
        '初期化
        Call SetInit()

        ' Maximized and without minimize or maximize boxes, the start screen fills the MDI client
        ' area and cannot be resized by the user.
        WindowState = System.Windows.Forms.FormWindowState.Maximized
        MaximizeBox = False
        MinimizeBox = False
        OnActivated(System.EventArgs.Empty)
        ' Mono raises no Activated when the start screen becomes the active child again after a
        ' report form closes; frmMain's MdiChildActivate does come then.
        AddHandler frmMain.MdiChildActivate, Sub() If frmMain.ActiveMdiChild Is Me Then OnActivated(System.EventArgs.Empty)
	End Sub
	
	Private Sub InsertMDB(ByRef Tbl As String, ByRef strFileName As String)
		Dim Ans As Integer
		Dim strFullPath, strNam As String
		Dim bFatal As Boolean
		
	End Sub
	
    Private Sub frmStart_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
        On Error Resume Next
    End Sub
	
    Private Sub Option1_CheckedChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Option2.CheckedChanged, Option1.CheckedChanged
        '複数ボタンの認識
        If eventSender.Checked Then
            ' Only the button that has just been checked gets this far, because the button losing
            ' its check also raises CheckedChanged.
            Dim Opt As System.Windows.Forms.RadioButton = CType(eventSender, System.Windows.Forms.RadioButton)
            ' Option1 gives index 0, which is the weekly frame. Any other sender, meaning Option2,
            ' gives 1, which is the daily frame.
            Dim Index As Short = CShort(IIf(Opt.Name = Option1.Name, 0, 1))
            ' 複数ボタンの各処理内容をIndex値で分岐
            Select Case Index

                Case 0
                    Frame4_0.Enabled = True
                    Frame4_1.Enabled = False
                Case Else
                    Frame4_0.Enabled = False
                    Frame4_1.Enabled = True
            End Select
            ' Each date picker follows its own frame, so only the picker for the chosen period can
            ' be edited.
            DTWeek.Enabled = Frame4_0.Enabled
            DtDay.Enabled = Frame4_1.Enabled
            '押下不可の場合、背景色のグレー化適用
            ' The Window and Control colours by name: Mono turns the VB6 system-colour codes
            ' &H80000005 and &H8000000F, given to ColorTranslator.FromOle, into near black.
            cboR0.Enabled = Frame4_0.Enabled : If cboR0.Enabled Then cboR0.BackColor = System.Drawing.SystemColors.Window Else cboR0.BackColor = System.Drawing.SystemColors.Control
            cboD0.Enabled = Frame4_1.Enabled : If cboD0.Enabled Then cboD0.BackColor = System.Drawing.SystemColors.Window Else cboD0.BackColor = System.Drawing.SystemColors.Control
            cmdND0.Enabled = Frame4_1.Enabled
            cmdED0.Enabled = Frame4_1.Enabled
            cmdZeroD0.Enabled = Frame4_1.Enabled
            ' A Tag of "1" disables a button even when its frame is active. These checks come
            ' after the frame-based assignments, which would otherwise overwrite them.
            If cmdED0.Tag = "1" Then
                cmdED0.Enabled = False
                cboD0.Enabled = False
            End If

            If cmdND0.Tag = "1" Then
                cmdND0.Enabled = False
            End If

            cmdNew0.Enabled = Frame4_0.Enabled
            cmdEdit0.Enabled = Frame4_0.Enabled
            cmdZero0.Enabled = Frame4_0.Enabled
            ' As on the daily side, a Tag of "1" on the edit button also locks the weekly combo.
            If cmdEdit0.Tag = "1" Then
                cmdEdit0.Enabled = False
                cboR0.Enabled = False
            End If
            If cmdNew0.Tag = "1" Then
                cmdNew0.Enabled = False
            End If

        End If

    End Sub
	
	Private Sub GridEnabled(ByRef G As System.Windows.Forms.DataGridView, ByRef e As Boolean)
		If e = False Then
			With G
			End With
		Else
			With G
			End With
		End If
	End Sub

	
	Private Sub cmdMail_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdMail.Click
        Dim P As System.Windows.Forms.Form

        ' Each click opens a new, non-modal instance of the send form.
        P = New frmSendOVR_01
        P.Show()
    End Sub

	Private Sub cmdExp_Click(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles cmdExp.Click
        Dim P As System.Windows.Forms.Form

        P = New frmSendOVR_02
        P.Show()
    End Sub

	Private Sub DtDay_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DtDay.Validated
	End Sub

    Private Sub DTWeek_Validated(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTWeek.Validated
    End Sub

    Private Sub DTWeek_Validating(ByVal sender As System.Object, ByVal e As System.ComponentModel.CancelEventArgs) Handles DTWeek.Validating
    End Sub

    ''' <summary>
    ''' Weekly reports may only be dated on a Saturday. Any other pick is reset to the last accepted
    ''' Saturday held in Tag, and Tag changes only when a Saturday is chosen. Mono raises no CloseUp:
    ''' its drop-down calendar gives the focus back to the picker when it closes (GotFocus), and a
    ''' date set with the keys is checked when the picker is left (Leave).
    ''' </summary>
    Private Sub DTWeek_CloseUp(ByVal sender As System.Object, ByVal e As System.EventArgs) Handles DTWeek.CloseUp, DTWeek.GotFocus, DTWeek.Leave
        ' The handler is attached only to DTWeek's events. The name test guards against any other
        ' picker reaching it.
        Dim Dt As System.Windows.Forms.DateTimePicker = CType(sender, System.Windows.Forms.DateTimePicker)

        If Dt.Name = "DTWeek" Then
            ' A Saturday is accepted and becomes the new fallback in Tag.
            If DTWeek.Value.DayOfWeek = DayOfWeek.Saturday Then
                DTWeek.Tag = DTWeek.Value
            Else
                If IsNothing(DTWeek.Tag) = False Then
                    ' Value is put back before the message appears. When focus returns after the
                    ' message box, GotFocus then finds a Saturday and does not warn again. If Tag
                    ' is Nothing, a non-Saturday is kept without a warning.
                    DTWeek.Value = CDate(DTWeek.Tag)
                    MsgBox("週次は土曜日以外選択できません", MsgBoxStyle.Critical)
                End If
            End If

        End If
    End Sub

#Region "サブルーチン"

#End Region

#Region "ファンクション"
    ''' <summary>
    ''' Returns True only when every required key is non-empty and CERTIFY and PORT parse as
    ''' integers. Any missing value jumps to Exception, leaving the False set at the start.
    ''' </summary>
    Private Function FncCheckSendMail() As Boolean
        On Error GoTo Exception
        FncCheckSendMail = False

        Dim P As clsIniFile
        Dim sSMTP, sCertify, sUserId, sPassword, sSubject, sPort, sMailAdress, sIamMailAdress, sTemp, sHouko As String
        Dim iPort As Integer, iCertify As Short
        P = New clsIniFile

        sSMTP = P.GetValue(m_strIniPath, "MAIL", "SMTP", 0)
        If sSMTP = "" Then
            GoTo Exception
        End If

        sCertify = P.GetValue(m_strIniPath, "MAIL", "CERTIFY", 0)
        ' iCertify is a Short passed to an Integer parameter. A value such as 70000 parses, but
        ' copying it back overflows, and On Error sends control to Exception, so the result is
        ' False.
        If Not Integer.TryParse(sCertify, iCertify) Then
            GoTo Exception
        End If

        ' A CERTIFY of 0 means no MAIL USERID or PASSWORD is needed. Any other number, negative
        ' included, requires both.
        If iCertify = 0 Then
            sUserId = ""
            sPassword = ""
        Else
            sUserId = P.GetValue(m_strIniPath, "MAIL", "USERID", 0)
            If sUserId = "" Then
                GoTo Exception
            End If

            sPassword = P.GetValue(m_strIniPath, "MAIL", "PASSWORD", 0)
            If sPassword = "" Then
                GoTo Exception
            End If
        End If

        sSubject = P.GetValue(m_strIniPath, "MAIL", "SUBJECT", 0)
        If sSubject = "" Then
            GoTo Exception
        End If

        ' USER USERID is required for mailing as well. sTemp is only a scratch variable and is
        ' reused for TEMP below.
        sTemp = P.GetValue(m_strIniPath, "USER", "USERID", 0)
        If sTemp = "" Then
            GoTo Exception
        End If

        sMailAdress = P.GetValue(m_strIniPath, "MAIL", "MAILADRESS", 0)
        If sMailAdress = "" Then
            GoTo Exception
        End If

        sPort = P.GetValue(m_strIniPath, "MAIL", "PORT", 0)
        If Not Integer.TryParse(sPort, iPort) Then
            GoTo Exception
        End If

        sIamMailAdress = P.GetValue(m_strIniPath, "USER", "MAILADRESS", 0)
        If sIamMailAdress = "" Then
            GoTo Exception
        End If

        sHouko = P.GetValue(m_strIniPath, "USER", "HOUKOKU", 0)
        If sHouko = "" Then
            GoTo Exception
        End If

        sTemp = P.GetValue(m_strIniPath, "USER", "TEMP", 0)
        If sTemp = "" Then
            GoTo Exception
        End If

        P = Nothing
        FncCheckSendMail = True
        Exit Function
Exception:
        P = Nothing
    End Function

    ''' <summary>
    ''' Export needs only the USER keys (HOUKOKU, USERID, PASSWORD, MAILADRESS and TEMP); the MAIL
    ''' section is not consulted.
    ''' </summary>
    Private Function FncCheckSendCompression() As Boolean
        On Error GoTo Exception
        FncCheckSendCompression = False

        Dim P As clsIniFile
        Dim sUserId, sPassword, sIamMailAdress, sTemp, sHouko As String
        P = New clsIniFile

        sHouko = P.GetValue(m_strIniPath, "USER", "HOUKOKU", 0)
        If sHouko = "" Then
            GoTo Exception
        End If

        sUserId = P.GetValue(m_strIniPath, "USER", "USERID", 0)
        If sUserId = "" Then
            GoTo Exception
        End If

        sPassword = P.GetValue(m_strIniPath, "USER", "PASSWORD", 0)
        If sPassword = "" Then
            GoTo Exception
        End If

        sIamMailAdress = P.GetValue(m_strIniPath, "USER", "MAILADRESS", 0)
        If sIamMailAdress = "" Then
            GoTo Exception
        End If

        sTemp = P.GetValue(m_strIniPath, "USER", "TEMP", 0)
        If sTemp = "" Then
            GoTo Exception
        End If

        P = Nothing
        FncCheckSendCompression = True
        Exit Function
Exception:
        P = Nothing
    End Function

    ''' <summary>
    ''' Writes the FENRERA section from the current globals and fills in default USER and MAIL values.
    ''' No MAIL SMTP, USER USERID, USER PASSWORD or USER MAILADRESS is written here. Both checks
    ''' above therefore stay False until the user enters those values. Returns False after showing a
    ''' message if any write fails.
    ''' </summary>
    Private Function FncEntryIni() As Boolean
        Dim sTemp As String = ""
        On Error GoTo Exception

        Dim ObjIni As clsIniFile
        ObjIni = New clsIniFile
        ' The FENRERA values are assigned through Value without checking a result. A failure in
        ' this block reaches Exception only if it is raised as an error.
        With ObjIni
            .Path = GetIniPath
            .Section = "FENRERA"
            .Key = "DataPath" : .Value = gDataPath
            .Key = "MasterPath" : .Value = gMasterPath
            .Key = "Hoji" : .Value = gHoji
            .Key = "KigyoCD" : .Value = gKigyoCD
            .Key = "KigyoName" : .Value = gKigyoName
            .Key = "TantoName" : .Value = gTantoName
            .Key = "Busho" : .Value = gBusho
            .Key = "TEL" : .Value = gTEL
        End With

        Dim cIni As New clsIniFile
        With cIni
            Dim bWrite As Boolean

            ' Unlike the block above, each write in this block returns a flag. When a write fails,
            ' its message is copied into sTemp before the jump.
            .PathIniFile = GetIniPath  'パス設定　存在しないファイル名を指定するとエラー
            .Section = "USER"
            .Key = "TEMP"
            bWrite = .WriteValue(FncGetSpecialFolderPath(5))
            If bWrite = False Then
                sTemp = .GetErrMessage
                GoTo Exception
            End If

            .Key = "HOUKOKU"
            bWrite = .WriteValue("石油動態報告")
            If bWrite = False Then
                sTemp = .GetErrMessage
                GoTo Exception
            End If

            .Section = "MAIL"
            .Key = "PORT"
            ' "25" parses as an integer, so PORT passes the check in FncCheckSendMail as soon as
            ' the file is written.
            bWrite = .WriteValue("25")
            If bWrite = False Then
                sTemp = .GetErrMessage
                GoTo Exception
            End If

            .Key = "CERTIFY"
            Dim iTemp As Short = 0
            ' This writes "0", which puts FncCheckSendMail into the branch that needs no MAIL
            ' USERID or PASSWORD.
            bWrite = .WriteValue(CStr(CInt(iTemp)))
            If bWrite = False Then
                sTemp = .GetErrMessage
                GoTo Exception
            End If

            .Key = "SUBJECT"
            bWrite = .WriteValue("【石油動態報告】")
            If bWrite = False Then
                sTemp = .GetErrMessage
                GoTo Exception
            End If

            .Key = "MAILADRESS"
            bWrite = .WriteValue("toukei-houkoku@meti.go.jp")
            If bWrite = False Then
                sTemp = .GetErrMessage
                GoTo Exception
            End If
        End With
        FncEntryIni = True
        Exit Function

Exception:
        ' An empty sTemp means the jump came from a raised error, so Err.Description is shown.
        ' Otherwise the message is the INI class's own text for the failed write.
        If sTemp = "" Then
            MsgBox(Err.Description, MsgBoxStyle.Exclamation)
        Else
            MsgBox(sTemp, MsgBoxStyle.Exclamation)
        End If
        ' On failure, Activated sets its static flag, so this message is not shown again on later
        ' activations.
        FncEntryIni = False
        cIni = Nothing
    End Function
#End Region

End Class
