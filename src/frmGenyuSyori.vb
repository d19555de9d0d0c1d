' Edits a grid of per-refinery quantities in which each refinery takes a block of four rows that
' share its code and name. The hidden last column of every row holds a comma-separated tag, and
' the tag's first three characters (341 to 344) choose the row's label, its styling and whether
' its total is computed. ClearForm builds the columns on load. SetGrid appends blocks and restyles
' rows, and cell edits pass through GRD_ValidateEdit and AfterEdit, which both run on CellEndEdit.
' CheckItem writes the grid to a temporary CSV through SaveCSV and runs ErrChk on it. It then
' reads the checker's result file to colour error and warning cells and build the message list for
' the main form, and finally passes the CSV path to InsertDB; mblnEdit tracks unsaved changes
' throughout.
Option Strict Off
Option Explicit On
Imports System.Math
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Friend Class frmGenyuSyori
	Inherits System.Windows.Forms.Form

	''' <summary>
	''' Newline-separated entries built by CheckItem, each a comma-joined line of form caption, tab
	''' caption, names, message and grid position; it is handed to frmMain.SetErrMsg whenever the
	''' form is activated.
	''' </summary>
	Private mstrErr As String
	''' <summary>
	''' Set True only while CheckItem reads the checker's result file, and False again once that
	''' file is closed.
	''' </summary>
	Dim mblnUpdate As Boolean
	''' <summary>
	''' The cell last left in GRDSYORI1, recorded by CellLeave and read by CellValueChanged to
	''' decide whether a change counts as an edit.
	''' </summary>
	Dim fromCol As Integer
	Dim fromRow As Integer

    ''' <summary>
    ''' True after the user changes the grid. It triggers the discard prompt on close and suppresses
    ''' the "not modified" prompt in CheckItem, and it is cleared just before a successful save
    ''' closes the form.
    ''' </summary>
    Public mblnEdit As Boolean
	''' <summary>
	''' mSyubetsu is passed unchanged to ErrChk, InsertDB and PrintSPD, and mType only to ErrChk.
	''' </summary>
	Public mSyubetsu As String
	Public mType As String
	
	'取消フラグ(A列コードEXIT用) 2002/03/02
	Dim mCancel As Boolean

	''' <summary>
	''' Attaches the form as an MDI child of frmMain and makes sure the main form is shown before
	''' this one.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
		InitializeComponent()
		'This form is an MDI child form.
		Me.MdiParent = My.Forms.frmMain
		My.Forms.frmMain.Show()
	End Sub
	
	''' <summary>
	''' Publishes this form's current error list to the main form each time it becomes active;
	''' Deactivate clears it again, so the main form always shows the active child's list.
	''' </summary>
	Private Sub frmGenyuSyori_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		
		My.Forms.frmMain.SetErrMsg(Me, mstrErr)
	
	End Sub
	
	Private Sub frmGenyuSyori_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		
		ResizeControl(Me)
	
	End Sub
	
	Private Sub frmGenyuSyori_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
		
		My.Forms.frmMain.SetErrMsg(Me, Nothing)
	
	End Sub
	
	''' <summary>
	''' Lets through only Backspace, '-' (45), '.' (46), the digits 48 to 57 and ASCII 65 to 122,
	''' which covers both letter cases and the six symbols between them. Any other character becomes
	''' code 0 and is marked handled, so it never reaches the control.
	''' </summary>
	Private Sub frmGenyuSyori_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Back, 45, 46, 48 To 57, 65 To 122
				

			Case Else
				
				KeyAscii = 0
				
		End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
	
	Private Sub frmGenyuSyori_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		' Modifier keys sit in the high bits of KeyData (Shift 0x10000, Control 0x20000, Alt
		' 0x40000), so dividing by 0x10000 gives the VB6-style mask. Ctrl alone yields 2, which
		' equals CtrlMask, while Ctrl+Shift yields 3 and matches no case.
		Dim Shift As Short = eventArgs.KeyData \ &H10000

		Select Case Shift

			Case VB6.ShiftConstants.CtrlMask

				Select Case KeyCode

					Case System.Windows.Forms.Keys.S
						
						' Ctrl+S does nothing while the update button is disabled. Otherwise focus
						' moves to GRDHEAD first, so an edit still open in GRDSYORI1 is ended
						' before CheckItem reads the grid.
						If Command1.Enabled = False Then Exit Sub
						GRDHEAD.Focus()
						CheckItem()
						KeyCode = 0
						
					Case System.Windows.Forms.Keys.Q
						
						' Ctrl+Q goes through the normal close path, so FormClosing still asks
						' about unsaved edits.
						Me.Close()

						
				End Select
				
		End Select
		Exit Sub

	End Sub
	
	
	''' <summary>
	''' ClearForm must run before SetGrid or any other code that addresses columns by index, because
	''' it is what creates all fifteen columns.
	''' </summary>
	Private Sub frmGenyuSyori_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		
		Me.MaximizeBox = False
		Me.MinimizeBox = False

		ClearForm()
		
		MoveFrm(Me)
	
	End Sub
	
	Private Sub frmGenyuSyori_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' Cancel starts from the event's own value. When mblnEdit is set, answering No to the
		' discard prompt keeps the form open and skips every release step below.
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		If mblnEdit Then
			If MsgBox("画面内は編集されていますが、破棄して終了しますか?", vbYesNo + vbCritical) = vbYes Then
				Cancel = False
			Else
				Cancel = True
			End If
		End If
		
		If Cancel Then
			eventArgs.Cancel = Cancel
			Exit Sub
		End If

		' These steps run only when closing goes ahead; a cancelled close has already returned
		' above with nothing released.
		HaitaOut(Me.Tag)
        My.Forms.frmMain.SetErrMsg(Me, Nothing)
		SetFrmMove(Me)

		QuitExec(Me)

		eventArgs.Cancel = Cancel
	End Sub
	
	''' <summary>
	''' Builds the fifteen columns the rest of the form addresses by index. These are 0 name, 1
	''' code, 2 row-kind label, 3 crude oil, 4 to 10 the product quantities, 11 the computed
	''' fuel-oil total, 12 and 13 the tonnage columns, and 14 a hidden tag whose first three
	''' characters decide how the row is treated. Inserting or reordering a column shifts every
	''' numeric index used in AfterEdit, SetGrid, SaveCSV and CheckItem.
	''' </summary>
	Private Sub ClearForm()
		
		Dim objGrid As DataGridView
		
		Dim GRD As DataGridView
		
		GRD = GRDHEAD
		GRD = Nothing
		
		objGrid = GRDSYORI1
		
		With objGrid
            .Columns.Add("G1C01", "製油所名")
            .Columns.Add("G1C02", "コード")
            .Columns.Add("G1C03", " ")
            .Columns.Add("G1C04", "原油(kl)")
            .Columns.Add("G1C05", "ガソリン(kl)")
            .Columns.Add("G1C06", "ナフサ(kl)")
            .Columns.Add("G1C07", "ジェット燃料油(kl)")
            .Columns.Add("G1C08", "灯油(kl)")
            .Columns.Add("G1C09", "軽油(kl)")
            .Columns.Add("G1C10", "A重油(kl)")
            .Columns.Add("G1C11", "B・C重油(kl)")
            .Columns.Add("G1C12", "燃料油計(kl)")
            .Columns.Add("G1C13", "Ｐ・Ｐ、Ｐ・Ｂ(t)")
            .Columns.Add("G1C14", "Ｂ・Ｂ(t)")
            .Columns.Add("G1C15", "")
            .Columns("G1C01").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
			.Columns("G1C02").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("G1C03").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleCenter
			.Columns("G1C04").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("G1C05").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("G1C06").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("G1C07").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("G1C08").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("G1C09").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("G1C10").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("G1C11").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("G1C12").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("G1C13").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("G1C14").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			.Columns("G1C15").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
			'計算列の色変更
			.Columns("G1C12").DefaultCellStyle.BackColor = Color.LightBlue

			' 読み取り専用
			.Columns("G1C01").ReadOnly = True
			.Columns("G1C03").ReadOnly = True
			.Columns("G1C12").ReadOnly = True

            'ソート機能の禁止
            .Columns("G1C01").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C02").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C03").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C04").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C05").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C06").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C07").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C08").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C09").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C10").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C11").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C12").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C13").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C14").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C15").SortMode = DataGridViewColumnSortMode.NotSortable


            ''ヘッダー部位置
            .Columns("G1C01").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C02").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C03").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C04").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C05").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C06").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C07").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C08").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C09").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C10").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C11").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C12").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C13").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C14").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C15").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            '追加行目
            .Columns("G1C15").Visible = False


			' The grid as a whole stays editable; per-cell read-only flags are set row by row in
			' SetGrid.
			.ReadOnly = False
			.Enabled = True
			.RowsDefaultCellStyle.BackColor = Color.White
			.AlternatingRowsDefaultCellStyle.BackColor = Color.Aqua
		End With
		
		objGrid = Nothing
	End Sub

    ''' <summary>
    ''' Runs on CellEndEdit alongside GRD_ValidateEdit. When that handler rejects a duplicate code
    ''' it sets mCancel, and this run then only clears the flag and returns, so no block is appended
    ''' and no total is recalculated for the rejected edit.
    ''' </summary>
    Private Sub AfterEdit(ByVal Row As Integer, ByVal Col As Integer)
        '***************************************************************************************************
        ' 機能      : グリッド編集後の処理をする
        '             1列目 製油所コード入力後の処理
        '             5列目以降 数量入力後の処理
        '
        ' 返り値    : なし
        '             
        ' 機能説明  : なし
        '
        ' 備考      :
        '***************************************************************************************************
        Dim KizonRow As Integer
        Dim cnt As Integer
        Dim sKansanGoukei As Integer

        '取消振り分け 2002/03/02

        If mCancel Then
            mCancel = False
            Exit Sub
        End If
        

        '製油所コード入力後の処理（1列目）
        If Col = 1 Then
            ' KizonRow is the first row of the four-row block holding Row. If that block is the
            ' last one (for example 8 rows and Row 5: KizonRow 4, and 4 + 4 > 7) and a code was
            ' entered, SetGrid(0) appends a fresh empty block and restyles every row.
            KizonRow = Row - (Row Mod 4)

            With GRDSYORI1
                If KizonRow + 4 > .RowCount - 1 Then
                    With .Item(1, Row)
                        If LenTrim(.Value) > 0 Then
                            Call SetGrid(0)
                        End If
                    End With
                End If
            End With
        End If

        ' The total in column 11 is kept only for rows whose hidden tag starts with 342, 343 or
        ' 344; 341 rows and any other tag leave here.
        Select Case VB.Left(GRDSYORI1(GRDSYORI1.ColumnCount - 1, Row).Value, 3)
            ' 石油ガスの場合対象外
            Case "342", "343", "344"
                ' Continue
            Case Else
                Exit Sub
        End Select

        '12列目は合計
        If Col = 3 Or Col = 11 Then
            '
        Else
            ' Edits to column 3 or to the total itself leave column 11 alone. Otherwise columns 4
            ' to 10 are summed, counting only cells that IsNumericX accepts in the range 1 to
            ' 99999999: for 100, blank and 250 the total is 350. A sum of 0 clears the cell rather
            ' than showing zero.
            With GRDSYORI1
                '処理量が入力された場合、5列目から
                For cnt = 4 To 10
                    If IsNumericX(.Item(cnt, Row).Value, 1, 99999999, True) Then
                        sKansanGoukei = sKansanGoukei + CInt(.Item(cnt, Row).Value)
                    End If
                Next cnt
                If sKansanGoukei > 0 Then
                    GRDSYORI1(11, Row).Value = sKansanGoukei
                Else
                    GRDSYORI1.Item(11, Row).Value = ""
                End If
            End With
        End If

    End Sub

    ''' <summary>
    ''' Validates and saves in one pass. SaveCSV writes the temporary CSV, ErrChk checks it and
    ''' names a result file, and that file's lines colour the offending cells and build mstrErr. The
    ''' outcome then decides among saving at once, saving after confirmation, prompting to repair
    ''' header or tag data, or leaving the errors on screen. When gCommand is set the confirmations
    ''' are skipped and only the cell at gRow and gCol is coloured.
    ''' </summary>
    Public Function CheckItem() As Object
        '***************************************************************************************************
        ' 機能      : 項目整合性チェックを行う
        '             
        ' 返り値    : なし
        '             
        ' 機能説明  : なし
        '***************************************************************************************************

        On Error GoTo INTEGRITY_CHK

        Dim intFF As Short
        Dim LineNo As Integer
        Dim strValue As String
        Dim V_Code As Integer
        Dim grd As DataGridView
        Dim mstrRowErr As String
        Dim win As Boolean
        Dim blnHedErr As Boolean
        Dim blnLinErr As Boolean


        ' Even without an edit the user may still force an update; answering No ends the check
        ' before anything is written, and command-driven runs skip this prompt entirely.
        If mblnEdit = False Then
            If gCommand = False Then
                If SetMsgBox("画面内の情報は修正されていません" & vbCrLf & "更新しますか?", vbYesNo + vbCritical, "") = vbNo Then
                    Exit Function
                End If
            End If
        End If

        ' SaveFlg is passed to SaveCSV while False, so the header line from GRDHEAD.Tag is
        ' written. Afterwards the same variable records whether any result line reported a hard
        ' error, which is field 8 equal to "0".
        Dim SaveFlg As Boolean = False
        'ヘッダー部、不可視部の整合性チェック
        Dim FileName As String = SaveCSV(SaveFlg)
        Dim sErrFileName As String = New String(Chr(0), 255)

        'エラーチェック
        ErrChk(FileName, mType, mSyubetsu, sErrFileName, 0, "", "", "", modMain.ButtonRet.BR_NOTEDIT)

        ' ErrChk receives a 255-character buffer filled with Chr(0), and the result file path is
        ' the text before the first Chr(0).
        sErrFileName = VB.Left(sErrFileName, InStr(sErrFileName, Chr(0)) - 1)

        ' Cell colours and the error list are reset and rebuilt only when the result file exists.
        ' SetGrid(-1) restyles every row from row 0 without adding rows.
        If IsFile(sErrFileName) > 0 Then

            'グリッドの色をクリア
            Call ClearColorGrid(GRDSYORI1)

            'エラー表示部分をクリア
            Call SetGrid(-1)

            mstrErr = Nothing
            mblnUpdate = True

            '行数カウント用
            LineNo = 0

            'ファイルオープン
            intFF = FreeFile()
            FileOpen(intFF, sErrFileName, OpenMode.Input)

            ' Each line is either a terminator or a comma-separated finding. COMPLETE marks a
            ' finished check, while HEADER-ERROR and LINE-ERROR mark damaged header or tag data,
            ' and any of the three ends the loop. LineNo counts every line read, including the
            ' terminator, so LineNo 1 after COMPLETE means the checker reported nothing.
            Do Until EOF(intFF)
                Dim cvRET_OUT As mdlFenreraCvName.mtypCnvName_OUT

                LineNo += 1

                'データを１行読み込む
                Dim strLine As String
                strLine = LineInput(intFF)

                'エラーとなっていたら終了
                If UCase(strLine) = "COMPLETE" Then
                    win = True
                    Exit Do
                ElseIf UCase(strLine) = "HEADER-ERROR" Then
                    blnHedErr = True
                    Exit Do
                ElseIf UCase(strLine) = "LINE-ERROR" Then
                    blnLinErr = True
                    Exit Do
                End If

                If Len(strLine) > 0 Then
                    '引数を分割し配列へ
                    Dim spLine() As String
                    spLine = Split(strLine, ",")

                    Dim convRET_IN As mdlFenreraCvName.mtypCnvName_IN


                    ' Fields 1, 3, 6 and 7 feed the name conversion, where field 6 is the grid row
                    ' and field 7 the checker's column code. Field 8 is the severity and field 9
                    ' the message text. A line with fewer than ten fields raises an error that
                    ' lands in INTEGRITY_CHK.
                    convRET_IN.DataType = spLine(3)
                    convRET_IN.JushinDate = spLine(1)
                    convRET_IN.MotoFile = FileName
                    convRET_IN.V_Code = spLine(6)
                    convRET_IN.H_Code = spLine(7)

                    ' Findings that gLng_Convert_ListCaption cannot convert (a negative result)
                    ' are skipped and leave neither a colour nor a message.
                    If gLng_Convert_ListCaption(convRET_IN, cvRET_OUT) >= 0 Then

                        strValue = Me.Text & ","
                        Dim Col2 As Integer = 0


                        grd = GRDSYORI1
                        V_Code = convRET_IN.V_Code


                        strValue = strValue & Me.TABMAIN.TabPages.Item(0).Text & ","
                        strValue = strValue & cvRET_OUT.V_Name & ","
                        strValue = strValue & cvRET_OUT.H_Name & ","
                        strValue = strValue & spLine(9) & ","
                        strValue = strValue & 1 & ","
                        strValue = strValue & V_Code & ","

                        ' Maps the checker's column code to a grid column. 0 gives column 0, 5
                        ' gives column 1, any other code on a row labelled 処理量 gives column 3, and
                        ' otherwise codes of 3 or more shift down by two, so H_Code 6 lands in
                        ' column 4. Codes 1 and 2 on other rows keep Col2 at 0, and the value
                        ' appended to strValue is the same mapped column.
                        If convRET_IN.H_Code = 0 Then
                            strValue = strValue & 0
                            grd.Select()
                        ElseIf convRET_IN.H_Code = 5 Then
                            strValue = strValue & "1"
                            grd.Select()
                            Col2 = 1
                        ElseIf grd.Item(2, V_Code).Value = "処理量" Then
                            strValue = strValue & 3
                            Col2 = 3
                        Else
                            If (convRET_IN.H_Code - 3) >= 0 Then
                                strValue = strValue & convRET_IN.H_Code - 2
                                Col2 = convRET_IN.H_Code - 2
                            End If
                        End If

                        ' Here gCol is compared with the checker's column code; the cell uses
                        ' the grid column Col2 mapped above.
                        If gCommand Then
                            ' A command-driven check colours only the cell the command points at.
                            ' A finding with severity "0" paints it ERRBKCOLOR and sets SaveFlg,
                            ' while a warning paints WNGBKCOLOR only if the cell is not already an
                            ' error, so a later warning never downgrades an error.
                            If gRow = convRET_IN.V_Code And gCol = convRET_IN.H_Code Then
                                If spLine(8) = "0" Then
                                    grd(Col2, gRow).Style.BackColor = ERRBKCOLOR
                                    SaveFlg = True
                                Else
                                    If grd(Col2, gRow).Style.BackColor <> ERRBKCOLOR Then
                                        grd(Col2, gRow).Style.BackColor = WNGBKCOLOR
                                    End If
                                End If
                            End If
                        Else
                            ' Interactive checks apply the same error-over-warning rule to every
                            ' reported cell.
                            If spLine(8) = "0" Then
                                grd(Col2, convRET_IN.V_Code).Style.BackColor = ERRBKCOLOR
                                SaveFlg = True
                            Else
                                If grd(Col2, convRET_IN.V_Code).Style.BackColor <> ERRBKCOLOR Then
                                    grd(Col2, convRET_IN.V_Code).Style.BackColor = WNGBKCOLOR
                                End If
                            End If
                        End If

                        grd.Refresh()
                        grd = Nothing

                        ' Each entry ends with the grid name. The entry for the cell at gRow and
                        ' gCol is also kept in mstrRowErr for the command path further down.
                        strValue = strValue + "," + "GRDSYORI"

                        'エラー項目保存用
                        mstrErr = mstrErr & strValue & vbNewLine

                        If gRow = convRET_IN.V_Code And gCol = convRET_IN.H_Code Then
                            mstrRowErr = strValue
                        End If
                    End If
                End If
            Loop

            With Me
                FileClose(intFF)
                mblnUpdate = False
            End With
        End If


        ' Without a COMPLETE terminator, including when no result file was found, the check counts
        ' as failed and nothing is saved. HEADER-ERROR lets the user rewrite GRDHEAD.Tag, the
        ' header line SaveCSV writes. LINE-ERROR lets them rewrite the hidden tag of every row in
        ' turn, the trailing empty block included.
        If win = False Then
            SetMsgBox("エラーチェックに失敗しました", MsgBoxStyle.Critical, "")

            ' 正常に処理終了して無い場合
            If blnHedErr Then
                If SetMsgBox("エラーが発生しました" & vbCrLf & "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf & "ヘッダ項目を修正しますか？", MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then
                    GRDHEAD.Tag = cInputBox("ヘッダを編集してください", "編集", GRDHEAD.Tag)
                End If
            ElseIf blnLinErr Then

                If SetMsgBox("エラーが発生しました" & vbCrLf & "報告データ内の不可視項目が破損している可能性があります" & vbCrLf & "ヘッダ項目を修正しますか？", MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then
                    For LineNo = 0 To GRDSYORI1.Rows.Count - 1
                        GRDSYORI1.Item(GRDSYORI1.Columns.Count - 1, LineNo).Value = _
                        cInputBox("ヘッダを編集してください(" & CStr(LineNo + 1) & "行目)", "編集", GRDSYORI1(GRDSYORI1.Columns.Count - 1, LineNo).Value)
                    Next
                    LineNo = 0
                End If
            End If

            Exit Function
        End If

        '異常が無い場合、Update
        If LineNo = 1 And gCommand = False Then
            'UPDATE処理
            If InsertDB(Me.Tag, FileName, mSyubetsu) = False Then Exit Function

            ' Reached when the first line read was COMPLETE, meaning there were no findings. An
            ' InsertDB failure leaves the form open with mblnEdit unchanged; success clears
            ' mblnEdit before Close so FormClosing does not ask to discard.
            mblnEdit = False
            SetMsgBox("正常に更新されました", MsgBoxStyle.Information, Me.Text)
            Me.Close()
            Exit Function
        End If

        'Commandでのアップデートの場合confirmなし
        If gCommand = False Then

            ' With findings present, SaveFlg False means they were all warnings. Either way the
            ' user decides whether to save despite them, and answering No falls through to the
            ' error message below.
            If SaveFlg = False Then

                If SetMsgBox("警告が存在しますが保存しますか？", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then

                    If InsertDB(Me.Tag, FileName, mSyubetsu) = False Then Exit Function

                    mblnEdit = False
                    SetMsgBox("正常に更新されました", MsgBoxStyle.Information, Me.Text)

                    Me.Close()
                    Exit Function
                End If
            Else
                If SetMsgBox("エラーが存在しますが保存しますか？", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then

                    If InsertDB(Me.Tag, FileName, mSyubetsu) = False Then Exit Function

                    mblnEdit = False
                    SetMsgBox("エラーが存在しますが更新されました", MsgBoxStyle.Information, Me.Text)

                    Me.Close()
                    Exit Function

                End If
            End If
        End If


        If gCommand = False Then
            SetMsgBox("エラーがあります" & vbCrLf & "エラー項目を修正してください", MsgBoxStyle.Critical, "")
        End If

        ' Drops the final two-character vbNewLine so the list handed to the main form ends without
        ' an empty line.
        If Len(mstrErr) > 0 Then
            mstrErr = VB.Left(mstrErr, Len(mstrErr) - 2)
        End If

        My.Forms.frmMain.SetErrMsg(Me, mstrErr)

        'Command操作の場合２行目以降だったらエラーメッセージを表示せずに戻る
        If gCommand Then

            ' Selects the first tab and focuses the grid, then narrows mstrErr to the command's
            ' own cell. An empty result there means that cell had no finding, so the main form is
            ' refreshed with the empty list and the user is told the data was corrected
            ' automatically.
            Dim TabNo As Integer

            TabNo = 1
            grd = GRDSYORI1
            V_Code = gRow - 1

            If gCol = 0 Then
                strValue = strValue & 0
                grd.Select()
            ElseIf grd.Item(1, V_Code).Value = "処理量" Then
                grd.Select()
            ElseIf (gCol - 3) >= 0 Then
                grd.Select()
            End If

            TABMAIN.SelectedIndex = TabNo - 1

            grd.Focus()
            grd = Nothing
            '2行目以降だったらエラーメッセージを表示しない条件を追加 2002/10/10
            mstrErr = mstrRowErr

            If Len(mstrRowErr) <= 0 Then
                frmGenyuSyori_Activated(Me, New System.EventArgs())
                SetMsgBox("エラーが発生していた可能性がありますが、自動修正を行いました", MsgBoxStyle.Exclamation, Me.Text)
            End If
        End If

        Exit Function
        '************************************************************************
        '   Error Handler
        '************************************************************************
INTEGRITY_CHK:
        ' Any runtime error in the check, such as a short result line or an out-of-range cell,
        ' lands here. The file is closed under Resume Next because it may never have been opened.
        SetMsgBox("エラーが発生しました" & vbCrLf & "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf & _
                    "コマンドライン = " & gStrCommand, MsgBoxStyle.Critical, Me.Text)

        'close files

        On Error Resume Next
        FileClose(intFF)
    End Function

    ''' <summary>
    ''' Writes tmp34.csv in the temp folder, replacing any earlier copy, and returns its path. The
    ''' optional first line comes from GRDHEAD.Tag. Every row except the last four, the empty block
    ''' kept at the bottom, becomes one line, and gLine is rebuilt with one entry per row.
    ''' </summary>
    Public Function SaveCSV(Optional ByRef Csv As Boolean = False) As String

        '*******************************************************************************
        'チェック作業用データをテンポラリに書き込む処理
        'データをCSV形式で書き込み、そこからエラーチェックをする
        '将来的にCSVインポート機能を作るためCSV形式にしました
        '*******************************************************************************

        'テンポラリファイル作成

        Dim GRD As DataGridView
        Dim strHead As String
        Dim strHead1() As String

        Dim intFF As Short
        Dim IntLine As Integer
        Dim intCnt As Integer

        Dim h As Integer = 2
        Dim j As Integer = 2

        ReDim gLine(0)

        '********************************************************************
        'テンポラリファイルをオープンする
        '********************************************************************
        If IsFile(GetTempPath & "\tmp34.csv") > 0 Then
            System.IO.File.Delete(GetTempPath & "\tmp34.csv")
        End If

        intFF = FreeFile()
        FileOpen(intFF, GetTempPath & "\tmp34.csv", OpenMode.Output)

        '********************************************************************
        'ヘッダー部書き込み処理
        'CSVファイルなのでヘッダー１行書き込んで改行
        '********************************************************************
        If Csv = False Then
            PrintLine(intFF, GRDHEAD.Tag)
        End If

        Dim i As Integer
        '********************************************************************
        '明細部書き込み処理
        '********************************************************************
        For i = 1 To 1
            GRD = GRDSYORI1

            With GRD
                'ループの終点に勘定科目の行数を足し込んだ
                For IntLine = 0 To .Rows.Count - 4 - 1

                    'タグの情報取得
                    '0:起票者,1:起票日付,2:受領日付,3:データ項目名称CODE,4:情報集計CODE,5:報告書種類CODE
                    'スプレット列番号は集計CODEのために１つずらす必要がある

                    strHead = GRD.Tag

                    ReDim strHead1(.Columns.Count)

                    strHead = GRD.Item(GRD.Columns.Count - 1, IntLine).Value

                    ''2019/10/11 STR
                    Dim SiwakeCode1 As String()
                    ' The line starts with the first four comma-separated fields of the row's
                    ' hidden tag followed by the code in column 1; a tag with fewer than four
                    ' fields raises an index error.
                    SiwakeCode1 = Split(strHead, ",")
                    strHead = Nothing

                    Dim h_Siwake As Integer
                    For h_Siwake = 0 To 3
                        strHead = strHead & SiwakeCode1(h_Siwake) & ","
                    Next

                    strHead = strHead & GRD.Item(1, IntLine).Value


                    ''2019/10/11 END

                    For h = 2 To .Columns.Count - 2

                        ' strHead1(h) holds the cell one column to the right, so strHead1(2) is
                        ' column 3 (crude oil) and strHead1(3) to strHead1(12) are columns 4 to
                        ' 13.
                        strHead1(h) = GRD.Item(h + 1, IntLine).Value

                    Next

                    ' The prefix starts with the tag, so its first three characters are the row
                    ' kind SetGrid uses. A 341 row writes only its crude oil value, while every
                    ' other row writes the ten values from columns 4 to 13, empty cells included
                    ' as empty fields.
                    If VB.Left(strHead, 3) = "341" Then
                        For j = 2 To 2
                            strHead = strHead & "," & strHead1(j)
                        Next

                    Else
                        For j = 3 To .Columns.Count - 3
                            strHead = strHead & "," & strHead1(j)
                        Next
                    End If

                    'データ部書き込み処理
                    If Len(Trim(strHead)) > Len("341") Then
                        PrintLine(intFF, strHead)
                    End If

                    '未更新処理対象の行番号をセーブする
                    ReDim Preserve gLine(intCnt)
                    gLine(intCnt) = strHead

                    intCnt = intCnt + 1

                Next

            End With
        Next

        'テンポラリファイルクローズ
        FileClose(intFF)

        'ロールバック用トランザクション読み込みのため
        SaveCSV = GetTempPath() & "\tmp34.csv"

    End Function


    ''' <summary>
    ''' With r other than -1, appends one four-row block whose hidden tags copy rows 0 to 3 and
    ''' whose name and code cells hold two spaces, so each new block repeats the first block's row
    ''' kinds. Both branches then set r to 0, which also reaches a variable the caller passed, and
    ''' every row is restyled from row 0.
    ''' </summary>
    Public Sub SetGrid(ByRef r As Integer)
        Dim GRD As DataGridView
        Dim SakuyuPos As Integer

        GRD = GRDSYORI1
        '初期状態からEXITできるように追加

        If r <> -1 Then
            With GRD
                .Rows.Add(4)

                '前行のコピー   数量系只１行
                With GRD
                    .Item(.Columns.Count - 1, .Rows.Count - 4).Value = .Item(.Columns.Count - 1, 0).Value
                    .Item(0, .Rows.Count - 4).Value = "  "
                    .Item(1, .Rows.Count - 4).Value = "  "
                End With
                GRDSYORI1.Item(GRDSYORI1.Columns.Count - 1, .Rows.Count - 3).Value = GRDSYORI1.Item(GRDSYORI1.Columns.Count - 1, 1).Value
                GRDSYORI1.Item(0, .Rows.Count - 3).Value = "  "
                GRDSYORI1.Item(1, .Rows.Count - 3).Value = "  "

                GRDSYORI1.Item(GRDSYORI1.Columns.Count - 1, .Rows.Count - 2).Value = GRDSYORI1.Item(GRDSYORI1.Columns.Count - 1, 2).Value
                GRDSYORI1.Item(0, .Rows.Count - 2).Value = "  "
                GRDSYORI1.Item(1, .Rows.Count - 2).Value = "  "

                GRDSYORI1.Item(GRDSYORI1.Columns.Count - 1, .Rows.Count - 1).Value = GRDSYORI1.Item(GRDSYORI1.Columns.Count - 1, 3).Value
                GRDSYORI1.Item(0, .Rows.Count - 1).Value = "  "
                GRDSYORI1.Item(1, .Rows.Count - 1).Value = "  "

                r = 0
            End With

        Else
            r = 0
        End If


        SakuyuPos = 0

        Dim IntLine As Integer
        Dim strSyouryuu As String

        '借り行追加された判定の最終行を超えた場合の判定
        For IntLine = r To GRD.Rows.Count - 1

            ' Every row's hidden tag must hold a value, since ToString is called on it. Rows
            ' tagged 342, 343 and 344 get a label, a fixed colour, a read-only code cell and white
            ' text in the name and code cells; 341 rows keep the normal text colour.
            strSyouryuu = VB.Left(CStr(GRDSYORI1.Item(GRD.Columns.Count - 1, IntLine).Value.ToString), 3)

            ' 石油ガス
            Select Case strSyouryuu
                Case "344"
                    '払出量
                    GRDSYORI1.Item(2, IntLine).Value = "払出量"
                    GRDSYORI1.Item(2, IntLine).Style.BackColor = System.Drawing.ColorTranslator.FromWin32(&HD2BDB6)
                    GRDSYORI1.Item(1, IntLine).ReadOnly = True

                    GRDSYORI1.Item(0, IntLine).Style.ForeColor = System.Drawing.Color.White
                    GRDSYORI1.Item(1, IntLine).Style.ForeColor = System.Drawing.Color.White

                Case "341"
                    '精製量
                    GRDSYORI1.Item(2, IntLine).Value = "処理量"
                    ' SakuyuPos remembers the latest 341 row for the locking rule below.
                    SakuyuPos = IntLine
                    GRDSYORI1.Item(2, IntLine).Style.BackColor = System.Drawing.ColorTranslator.FromWin32(&HFFFFC0)

                Case "342"
                    '生産量
                    GRDSYORI1.Item(2, IntLine).Value = "生産量"
                    GRDSYORI1.Item(2, IntLine).Style.BackColor = System.Drawing.ColorTranslator.FromWin32(&HC0FFC0)
                    GRDSYORI1.Item(1, IntLine).ReadOnly = True

                    GRDSYORI1.Item(0, IntLine).Style.ForeColor = System.Drawing.Color.White
                    GRDSYORI1.Item(1, IntLine).Style.ForeColor = System.Drawing.Color.White

                Case "343"
                    '受入量
                    GRDSYORI1.Item(2, IntLine).Value = "受入量"
                    GRDSYORI1.Item(2, IntLine).Style.BackColor = System.Drawing.ColorTranslator.FromWin32(&HE0E0E0)
                    '
                    GRDSYORI1.Item(1, IntLine).ReadOnly = True

                    GRDSYORI1.Item(0, IntLine).Style.ForeColor = System.Drawing.Color.White
                    GRDSYORI1.Item(1, IntLine).Style.ForeColor = System.Drawing.Color.White

            End Select

            ' The current 341 row, and also row 0 because SakuyuPos starts at 0, gets columns 4
            ' onward locked and shaded, leaving crude oil in column 3 as its only quantity. All
            ' other rows lock column 3 instead, shade the computed total in column 11, and get
            ' white name and code cells.
            If IntLine = SakuyuPos Then
                '読み取り専用
                For j As Integer = 4 To GRDSYORI1.Columns.Count - 1
                    GRDSYORI1.Item(j, IntLine).ReadOnly = True
                    GRDSYORI1.Item(j, IntLine).Style.BackColor = GRIDCOLOR
                Next
            Else

                GRDSYORI1.Item(3, IntLine).Style.BackColor = GRIDCOLOR
                GRDSYORI1.Item(3, IntLine).ReadOnly = True

                '計算列の色 2004/2/12
                GRDSYORI1.Item(11, IntLine).Style.BackColor = System.Drawing.ColorTranslator.FromWin32(&HFAE7DE)

                GRDSYORI1.Item(0, IntLine).Style.BackColor = Color.White
                GRDSYORI1.Item(1, IntLine).Style.BackColor = Color.White

            End If

        Next

        GRD = Nothing
    End Sub

    ''' <summary>
    ''' Returns True, after a message box, when code s already sits in column 1 of a block's first
    ''' row outside the block being edited; a blank s returns False at once. Matches at r itself or
    ''' one to three rows above it count as the same block, so for r = 6 a match at block start 4 (r
    ''' - 2) is allowed.
    ''' </summary>
    Private Function Chofuku(ByRef s As String, ByRef r As Integer) As Boolean
        Dim i As Integer

        If Len(Trim(s)) > 0 Then
            With GRDSYORI1
                For i = 0 To .Rows.Count - 1
                    If i Mod 4 = 0 Then
                        If s = GRDSYORI1.Item(1, i).Value Then
                            ' 自身以外のチェック 2002/10/11
                            If i <> r Then
                                ' 同一HEADER内チェック
                                Select Case i
                                    Case r - 1
                                    Case r - 2
                                    Case r - 3
                                    Case Else
                                        MsgBox("製油所コードが重複しています", MsgBoxStyle.Critical)
                                        Chofuku = True
                                        Exit Function
                                End Select
                            End If
                        End If
                    End If
                Next
            End With
        End If
    End Function

    ''' <summary>
    ''' Shared by the three buttons, with the last character of the button's name picking the
    ''' action, so renaming a button changes what it does. Focus moves to GRDHEAD first so an open
    ''' cell edit is ended before checking or printing.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click, Command2.Click, Command3.Click
        Dim btn As System.Windows.Forms.Button = CType(eventSender, System.Windows.Forms.Button)
        Dim CLS_Renamed As String
        Dim KeyCode As Short = 0
        ''2019/11/4 追加 エラードロップ修正
        GRDHEAD.Focus()
        '***************************************************************************************************
        ' 機能      : ボタンを押下した場合の処理を行う
        '             1.更新(Command1:更新(S))
        '             2.印刷(Command2:印刷(P))
        '             3.閉じる(Command3:閉じる(X))
        ' 備考      :
        '***************************************************************************************************
        '各ボタンの頭字の取得

        CLS_Renamed = btn.Name.Substring(btn.Name.Length - 1)

        Select Case CLS_Renamed
            Case "1"

                CheckItem()

            Case "3"

                Me.Close()

            ' The print title joins lblTitle with the selected tab's caption; GRDHEAD cell (1, 4)
            ' and the header Tag are passed along with both grids.
            Case "2"

                '印刷処理(スプレットデータの印刷)
                PrintSPD(GRDHEAD, GRDSYORI1, lblTitle.Text & "《" & Me.TABMAIN.TabPages(Me.TABMAIN.SelectedIndex).Text & "》", GRDHEAD.Item(1, 4).Value, GRDHEAD.Tag, mSyubetsu, Me.Name)

            Case Else
        End Select

    End Sub

    ''' <summary>
    ''' RowIndex and ColumnIndex are the hit cell. Below, Col holds the column and Row the block's
    ''' first row.
    ''' </summary>
    Private Sub GRD_MouseDown(ByRef Button As MouseButtons, ByRef RowIndex As Single, ByRef ColumnIndex As Single, ByVal GRD As DataGridView)
        Dim KEY As String
        Dim rittouCD As String
        Dim Kbn As Kbn

        ' RowIndex は行番号、ColumnIndex は列番号、ただし最初の行は０
        Select Case Button
            Case MouseButtons.Left  ' left button 

            Case MouseButtons.Right  ' right button 

                ' 不正な値の場合は無視
                If RowIndex < 0 Or ColumnIndex < 0 Then
                    Exit Sub
                End If

                ' 行番号と並び順の解析
                Dim Row As Integer
                Dim Col As Integer
                Col = ColumnIndex
                ' Example: a right-click on row 6 gives Row 4, the first row of the second block.
                Row = RowIndex - (RowIndex Mod 4)

                ' Only a right-click in column 1 looks a code up with GetCode, using that cell's
                ' current value and gKigyoCD; in any other column rittouCD stays unset.
                Select Case Col
                    Case 1 ' 不可視列

                        ' PK_製油所ＣＤ入力チェック用
                        Kbn = Kbn.e_kigyojigyosho

                        ' 企業名称の取得
                        With GRD(Col, Row)
                            rittouCD = GetCode(Kbn, .Value, gKigyoCD)
                        End With
                End Select

                ' A found code is rejected if another block already uses it. Otherwise the code
                ' and its name, or three spaces when GetName returns nothing, fill columns 1 and 0
                ' of all four rows, and the form counts as edited. A new empty block is added when
                ' this was the last block: with 12 rows and Row 8, 8 + 4 >= 11 calls SetGrid(8).
                If LenTrim(rittouCD) > 0 Then

                    ' 整合性のチェック（製油所コードの重複チェック）
                    '   自身以外のチェックにかえた */
                    If Chofuku(rittouCD, Row) Then
                        Exit Sub
                    End If

                    Select Case Col
                        Case 1 ' 不可視列

                            ' PK_製油所ＣＤ入力チェック用
                            Kbn = Kbn.e_kigyojigyosho

                            ' 企業名称の取得
                            KEY = GetName(rittouCD, Kbn, True)

                            If LenTrim(KEY) <= 0 Then
                                KEY = "   "
                            End If


                            GRD(1, Row).Value = rittouCD
                            GRD(Col - 1, Row).Value = KEY
                            GRD(1, Row + 1).Value = rittouCD
                            GRD(Col - 1, Row + 1).Value = KEY
                            GRD(1, Row + 2).Value = rittouCD
                            GRD(Col - 1, Row + 2).Value = KEY
                            GRD(1, Row + 3).Value = rittouCD
                            GRD(Col - 1, Row + 3).Value = KEY

                    End Select

                    'データの最終行を超えた場合のセット 2002/03/02 追加
                    If Row + 4 >= GRD.Rows.Count - 1 Then
                        Call SetGrid(GRD.Rows.Count - 4)
                    End If

                    mblnEdit = True

                End If

        End Select

    End Sub

    ''' <summary>
    ''' Runs on CellEndEdit through GRDSYORI1_CellValidated. For column 1 it rejects a duplicate
    ''' code; otherwise it spreads the typed code to all four rows of the block. Column 0 of each
    ''' row gets the looked-up name padded with iRow \ 4 + 3 spaces, so block start 8 is block 2 and
    ''' gets five spaces.
    ''' </summary>
    Private Sub GRD_ValidateEdit(ByVal Row As Integer, ByVal Col As Integer, ByVal GRD As DataGridView)
        ''2019/11/4 add row, col
        Dim iRow As Integer
        Dim KEY As String
        Dim Ret As Boolean

        ' Key のチェック
        If Col = 1 Then
            Ret = Chofuku(GRD(Col, Row).Value, Row)

            If Ret Then
                ' Tells AfterEdit to skip its next run; the cell gets back the code still held
                ' by its partner row in the same block (Row Xor 1).
                GRD(Col, Row).Value = GRD(Col, Row Xor 1).Value
                mCancel = True
                Exit Sub
            End If
        End If

        iRow = Row - (Row Mod 4)


        Select Case Col
            Case 1

                ' 企業名称の取得

                KEY = GRD.Item(Col, Row).Value

                ' An empty code becomes iRow \ 4 spaces, and if that is still blank a single
                ' space, so the code cell always receives a string.
                If LenTrim(KEY) <= 0 Then
                    KEY = VB.Space(iRow \ 4)
                End If

                ' VBKeyReturn と VBKeyTab 用 */
                If LenTrim(KEY) <= 0 Then
                    KEY = " "
                End If

                GRD.Item(Col, Row).Value = KEY
                GRD.Item(Col - 1, iRow).Value = GetName(KEY, Kbn.e_kigyojigyosho, True) + VB.Space((iRow \ 4 + 3))
                GRD.Item(Col - 1, iRow + 1).Value = GetName(KEY, Kbn.e_kigyojigyosho, True) + VB.Space((iRow \ 4 + 3))
                GRD.Item(Col - 1, iRow + 2).Value = GetName(KEY, Kbn.e_kigyojigyosho, True) + VB.Space((iRow \ 4 + 3))
                GRD.Item(Col - 1, iRow + 3).Value = GetName(KEY, Kbn.e_kigyojigyosho, True) + VB.Space((iRow \ 4 + 3))
                GRD.Item(Col, iRow).Value = KEY
                GRD.Item(Col, iRow + 1).Value = KEY
                GRD.Item(Col, iRow + 2).Value = KEY
                GRD.Item(Col, iRow + 3).Value = KEY

        End Select

    End Sub

    ''' <summary>
    ''' Delete removes the whole four-row block under the current cell after confirmation. It does
    ''' nothing for the trailing empty block, which has a blank code and lies within the last four
    ''' rows.
    ''' </summary>
    Private Sub GRD_KeyDown(ByRef KeyCode As System.Windows.Forms.Keys, ByRef Shift As Boolean)
        Dim RowNo As Integer
        Dim KEY As String
        Dim i As Integer

        Select Case Shift

            Case 2
                Select Case KeyCode
                    Case Windows.Forms.Keys.C
                End Select
        End Select

        Select Case KeyCode
            Case Windows.Forms.Keys.Delete

                ' 該当行のキーを取得
                RowNo = GRDSYORI1.CurrentCell.RowIndex - _
                        (GRDSYORI1.CurrentCell.RowIndex Mod 4)
                KEY = GRDSYORI1.Item(1, RowNo).Value
                If LenTrim(KEY) <= 0 And RowNo + 4 >= GRDSYORI1.Rows.Count Then
                    Exit Sub
                End If
                If MsgBox("現在選択されている行を削除しますか?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                    Exit Sub
                End If

                '該当行、4行の削除をチェック
                For i = RowNo + 3 To RowNo Step -1

                    ' 上段から。。。
                    If GRDSYORI1.Item(1, i).Value = KEY Then
                        ' Rows are removed bottom-up, from RowNo + 3 to RowNo, so the indices
                        ' still to be visited stay valid; only rows whose code equals the block's
                        ' key go. When the grid holds fewer than four rows, row 0 is cleared
                        ' instead, keeping its label in column 2.
                        If i < 4 AndAlso GRDSYORI1.Rows.Count < 4 Then
                            '間にいれる場合の配慮
                            '最低の場合
                            For j As Integer = 0 To GRDSYORI1.Columns.Count - 1
                                '数量と計算列の色以外をクリア
                                If j <> 2 Then
                                    GRDSYORI1.Item(j, 0).Value = ""
                                End If
                            Next
                        Else
                            GRDSYORI1.Rows.RemoveAt(i)
                        End If

                    End If
                Next

                'フォーカスをセット
                GRDSYORI1.Focus()

                ' A deletion marks the form edited, so closing asks before discarding.
                mblnEdit = True
        End Select

    End Sub

    ''' <summary>
    ''' Recomputes the hit cell from the current cursor position. PointToScreen(Location) is the
    ''' client origin plus Location, so subtracting it and adding Left and Top back leaves the
    ''' cursor relative to the grid's client area, which HitTest expects. Outside any cell the
    ''' indexes are -1, which GRD_MouseDown ignores.
    ''' </summary>
    Private Sub GRDSYORI1_MouseDown(sender As Object, e As MouseEventArgs) Handles GRDSYORI1.MouseDown

        Dim ths As DataGridView = CType(sender, DataGridView)
        Dim orgPt As Point = ths.PointToScreen(ths.Location)

        Dim ColIdx As Integer = Control.MousePosition.X - orgPt.X + ths.Left
        Dim RowIdx As Integer = Control.MousePosition.Y - orgPt.Y + ths.Top

        Dim ht As DataGridView.HitTestInfo = ths.HitTest(ColIdx, RowIdx)
        With ht

            GRD_MouseDown(e.Button, .RowIndex, .ColumnIndex, ths)

        End With
    End Sub

    ''' <summary>
    ''' This handler is attached to CellEndEdit, the same event that drives AfterEdit.
    ''' </summary>
    Private Sub GRDSYORI1_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles GRDSYORI1.CellEndEdit
        Dim ths As DataGridView = CType(sender, DataGridView)
        GRD_ValidateEdit(e.RowIndex, e.ColumnIndex, ths)
    End Sub

    Private Sub GRDSYORI1_KeyDown(sender As Object, e As KeyEventArgs) Handles GRDSYORI1.KeyDown
        Dim ths As DataGridView = CType(sender, DataGridView)
        GRD_KeyDown(e.KeyCode, e.Shift)
    End Sub

    Private Sub GRDSYORI1_EditModeChanged(sender As Object, e As EventArgs) Handles GRDSYORI1.EditModeChanged

    End Sub

    Private Sub GRDSYORI1_CellEndEdit(sender As Object, e As DataGridViewCellEventArgs) Handles GRDSYORI1.CellEndEdit
        AfterEdit(e.RowIndex, e.ColumnIndex)
    End Sub
    ''' <summary>
    ''' Draws each four-row block as one band. Bottom borders are dropped except on the last row,
    ''' and in the name and code columns the top border appears only on a block's first row, so
    ''' those cells read as one merged cell per block. Header cells and columns 2 onward keep the
    ''' grid's normal top border.
    ''' </summary>
    Public Sub dgv_CellPainting(sender As Object, e As DataGridViewCellPaintingEventArgs) Handles GRDSYORI1.CellPainting

        ' 最終行の表示の改善
        If e.RowIndex <> GRDSYORI1.Rows.Count - 1 Then
            e.AdvancedBorderStyle.Bottom = DataGridViewAdvancedCellBorderStyle.None
        End If

        If e.RowIndex < 0 Or e.ColumnIndex > 1 Then
            e.AdvancedBorderStyle.Top = GRDSYORI1.AdvancedCellBorderStyle.Top
        ElseIf (e.RowIndex Mod 4) <> 0 Then
            e.AdvancedBorderStyle.Top = DataGridViewAdvancedCellBorderStyle.None
        Else
            e.AdvancedBorderStyle.Top = GRDSYORI1.AdvancedCellBorderStyle.Top
        End If
    End Sub

    ''' <summary>
    ''' Records the cell being left for CellValueChanged; both indexes start at 0 before any cell
    ''' has been left.
    ''' </summary>
    Private Sub GRDTSUMIDEN1_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles GRDSYORI1.CellLeave
        Try
            fromCol = e.ColumnIndex
            fromRow = e.RowIndex
        Catch Exp As Exception
            MsgBox("処理中にｴﾗｰが発生しました。" & vbNewLine & Exp.Message, MsgBoxStyle.Critical, "ｴﾗｰ")
        End Try
    End Sub

    Private Sub GRDTSUMIDEN1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles GRDSYORI1.CellValueChanged
        ' Changes reported while the last cell left is (0, 0), including any made before a cell
        ' has ever been left, do not mark the form edited; every other value change sets mblnEdit.
        If fromRow = 0 AndAlso fromCol = 0 Then
            Return
        End If
        mblnEdit = True
    End Sub
End Class
