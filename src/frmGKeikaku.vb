' Runs a data-entry form whose grid holds shipment rows: loading-completion date, quantity, port,
' vessel, sender, original supplier, arrival date and landing site, with a read-only name column
' beside each code column. Load builds the columns, then Activated sets the two headers that
' depend on mType. Saving runs CheckItem, which has SaveCSV write the grid to a temporary CSV,
' passes it to ErrChk, and reads the result file to colour cells and collect error lines. If the
' rows pass or the user accepts warnings, InsertDB stores the file and the form closes. mblnEdit
' ties the edit handlers to the prompts in CheckItem and FormClosing, and gCommand switches
' CheckItem to a check of the single cell gRow, gCol with no save.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports System.IO

Friend Class frmGKeikaku

    ''' <summary>
    ''' Result lines from the last check, joined by vbCrLf, which are shown through
    ''' frmMain.SetErrMsg.
    ''' </summary>
    Private mstrErr As String
    ''' <summary>
    ''' True only while CheckItem may have the result file open, so the error handler knows to close
    ''' it.
    ''' </summary>
    Private mblnUpdate As Boolean

    ''' <summary>
    ''' Set by deletes, picks and cell value changes, and cleared after a save. CheckItem and
    ''' FormClosing ask before going on when it is False or True, respectively.
    ''' </summary>
    Public mblnEdit As Boolean
    ''' <summary>
    ''' Passed unchanged to ErrChk, InsertDB and PrintSPD.
    ''' </summary>
    Public mSyubetsu As String
    ''' <summary>
    ''' Written as the first field of every CSV line and passed to ErrChk. "301" also selects the
    ''' code lists used for column 1.
    ''' </summary>
    Public mType As String
    Public mblnDBRead As Boolean


    ''' <summary>
    ''' Cell where the last edit began, recorded on CellBeginEdit and read by CellValueChanged.
    ''' </summary>
    Private fromCol As Integer, fromRow As Integer


    Private Sub frmGKeikaku_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
        ' "301" shows oil-type names with barrels; any other mType shows plain names with tonnes.
        ' Set here rather than in ClearForm, so the headers follow mType on each activation.
        ' Mono raises an MDI child's first Activated before Load has added the columns; Load
        ' raises it again at its end.
        If Not Created Then Exit Sub
        If mType = "301" Then
            GRDTSUMIDEN1.Columns("G1C01").HeaderText = "油種名称"
            GRDTSUMIDEN1.Columns("G1C06").HeaderText = "船積数量(b)"
        Else : GRDTSUMIDEN1.Columns("G1C01").HeaderText = "名称"
            GRDTSUMIDEN1.Columns("G1C06").HeaderText = "船積数量(t)"
        End If
    End Sub

    Private Sub frmGKeikaku_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ResizeControl(Me)
    End Sub

    ''' <summary>
    ''' Clears this form's error text when another form takes focus.
    ''' </summary>
    Private Sub frmGKeikaku_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Deactivate
        frmMain.SetErrMsg(Me, Nothing)
    End Sub

    Private Sub frmGKeikaku_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
        ' Applies to keys reaching the form itself.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            ' 45 and 46 admit "-" and ".". The range 65 to 122 also admits the six characters
            ' between "Z" and "a".
            Case 8, 45, 46, 48 To 57, 65 To 122
                '// 処理なし
            Case Else
                '// 英数字および制御キー以外の入力を無効にする
                KeyAscii = 0
        End Select
        ' The rejected key becomes Chr(0) and is marked handled, so it never reaches the control.
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub frmGKeikaku_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' The modifier bits sit above bit 16, so dividing by &H10000 leaves them alone. For
        ' example, Ctrl+S is &H20053, which gives 2, while Ctrl+Shift+S is &H30053 and gives 3 and
        ' is ignored.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If Shift <> 2 Then Exit Sub
        Select Case KeyCode
            Case System.Windows.Forms.Keys.S
                If Command1.Enabled Then '// [Ctrl] + [S]
                    ' Focus moves to the header grid first, which ends any edit under way in the
                    ' detail grid before CheckItem reads the cells.
                    GRDHEAD.Focus()
                    CheckItem()
                    KeyCode = 0
                    ' The key stops here: Mono's grid begins an edit on Ctrl+S, which on the new row adds a blank row.
                    eventArgs.Handled = True
                End If

            ' Ctrl+Q closes the form whatever state the buttons are in, and FormClosing still asks
            ' about unsaved edits.
            Case System.Windows.Forms.Keys.Q
                Me.Close()
        End Select
    End Sub


    Private Sub frmGKeikaku_FormClosing(ByVal eventSender As Object, ByVal eventArgs As FormClosingEventArgs) Handles Me.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim tmp As String
        ' Answering No cancels the close and skips the release and cleanup below. Answering Yes
        ' carries on with the Cancel value the event arrived with.
        If mblnEdit = True Then
            If MsgBox("画面内は編集されていますが、破棄して終了しますか?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Cancel = False
            Else
                eventArgs.Cancel = True
                Exit Sub
            End If
        End If

        If Command1.Enabled Then
            ' Tag is passed through a String variable, so anything HaitaOut puts back in its
            ' argument returns to Tag.
            tmp = Me.Tag
            HaitaOut(tmp)
            Me.Tag = tmp
        End If

        frmMain.SetErrMsg(Me, Nothing)
        SetFrmMove(Me)
        QuitExec(Me)

        eventArgs.Cancel = Cancel
    End Sub

    Private Sub frmGKeikaku_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.MaximizeBox = False
        Me.MinimizeBox = False

        Call ClearForm() '// フォームをクリア

        Call MoveFrm(Me)
        ' Raises Activated a second time, now that the columns exist, so the header captions are
        ' set.
        OnActivated(System.EventArgs.Empty)
    End Sub
    Private Sub ClearForm()

        With GRDTSUMIDEN1

            ' Column order is fixed, and code indexes columns by position: 0 is the name and 1 the
            ' code, 2 to 4 are the loading year, month and day, and 5 is the quantity. Names and
            ' codes then alternate in pairs 6/7 to 12/13, 14 to 16 are the arrival date, 17/18 are
            ' the landing site, and 19 is the hidden G1C20.
            .Columns.Add("G1C01", "")
            .Columns.Add("G1C02", "コード")
            .Columns.Add("G1C03", "船積完了予定年")
            .Columns.Add("G1C04", "船積完了予定月")
            .Columns.Add("G1C05", "船積完了予定日")
            .Columns.Add("G1C06", "")
            .Columns.Add("G1C07", "積出港")
            .Columns.Add("G1C08", "積出港C")
            .Columns.Add("G1C09", "船舶名称")
            .Columns.Add("G1C10", "船舶名称C")
            .Columns.Add("G1C11", "送主")
            .Columns.Add("G1C12", "送主C")
            .Columns.Add("G1C13", "原供給者")
            .Columns.Add("G1C14", "原供給者C")
            .Columns.Add("G1C15", "到着予定年")
            .Columns.Add("G1C16", "到着予定月")
            .Columns.Add("G1C17", "到着予定日")
            .Columns.Add("G1C18", "陸揚予定地")
            .Columns.Add("G1C19", "陸揚予定地C")
            .Columns.Add("G1C20", "")
            ' G1C20 is the last column, where GRD_MouseDown stamps GetHead(GRDHEAD.Tag) on added
            ' rows. Because it is read-only, SaveCSV leaves it out of the trailing fields.
            .Columns("G1C20").Visible = False
            .Columns("G1C20").ReadOnly = True
            .Columns("G1C01").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C02").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
            .Columns("G1C03").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
            .Columns("G1C04").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
            .Columns("G1C05").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
            .Columns("G1C06").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
            .Columns("G1C07").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C08").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
            .Columns("G1C09").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C10").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
            .Columns("G1C11").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C12").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
            .Columns("G1C13").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C14").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
            .Columns("G1C15").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
            .Columns("G1C16").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
            .Columns("G1C17").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
            .Columns("G1C18").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C19").DefaultCellStyle.Alignment = System.Windows.Forms.DataGridViewContentAlignment.MiddleRight
            ' Name columns are filled only from the code column to their right, by
            ' GRD_ValidateEdit and GRD_MouseDown. Being read-only also keeps columns 6, 8, 10, 12
            ' and 17 out of the CSV.
            .Columns("G1C01").ReadOnly = True
            .Columns("G1C07").ReadOnly = True
            .Columns("G1C09").ReadOnly = True
            .Columns("G1C11").ReadOnly = True
            .Columns("G1C13").ReadOnly = True
            .Columns("G1C18").ReadOnly = True
            ' Sorting is turned off, so rows stay in the order SaveCSV writes them, which is also
            ' the order in which CheckItem addresses cells by row index.
            .Columns("G1C01").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C02").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C03").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C04").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C05").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C06").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C07").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C08").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C09").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C10").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C11").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C12").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C13").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C14").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C15").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C16").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C17").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C18").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
            .Columns("G1C19").SortMode = System.Windows.Forms.DataGridViewColumnSortMode.NotSortable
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
            .Columns("G1C16").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C17").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C18").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C19").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.Aqua


        End With


    End Sub


    ''' <summary>
    ''' Takes its arguments from the grid KeyDown handler below, under the same name with a
    ''' different signature. Only Delete does anything.
    ''' </summary>
    Private Sub GRDTSUMIDEN1_KeyDown(ByRef KeyCode As System.Windows.Forms.Keys, ByRef Shift As Boolean)
        If KeyCode = System.Windows.Forms.Keys.Delete Then
            If MsgBox("現在選択されている行を削除しますか?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            ' With a single row left, the row is blanked cell by cell instead of removed.
            If GRDTSUMIDEN1.Rows.Count = 1 Then
                Dim Y As Integer
                For Y = 0 To GRDTSUMIDEN1.Columns.Count - 1
                    GRDTSUMIDEN1(Y, 0).Value = ""
                Next
            ElseIf Not GRDTSUMIDEN1.CurrentRow.IsNewRow Then
                GRDTSUMIDEN1.Rows.Remove(GRDTSUMIDEN1.CurrentRow)
            End If
            GRDTSUMIDEN1.Focus()
            mblnEdit = True
        End If
    End Sub

    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click, Command2.Click, Command3.Click
        ' The last character of the button's name picks the action; for example, "Command2" gives
        ' "2".
        Dim Index As String = CType(eventSender, System.Windows.Forms.Button).Name.Substring(CType(eventSender, System.Windows.Forms.Button).Name.Length - 1)
        Select Case Index
            Case "1"
                CheckItem()
            Case "3"
                Me.Close()
            Case "2"
                ' The title carries the selected tab's caption in 《》, and the cell at column 1,
                ' row 4 of the header grid is also passed to PrintSPD.
                PrintSPD(Me.GRDHEAD, Me.GRDTSUMIDEN1, lblTitle.Text & "《" & TABMAIN.TabPages(TABMAIN.SelectedIndex).Text & "》", Me.GRDHEAD.Item(1, 4).Value, Me.GRDHEAD.Tag, Me.mSyubetsu, "")
        End Select
    End Sub


    ''' <summary>
    ''' Returns no value. Callers rely only on its side effects: cell colours, mstrErr, a possible
    ''' save and close, or a message.
    ''' </summary>
    Function CheckItem()
        Dim flg As Boolean
        Dim errFlg As Boolean
        Dim Ret As Boolean
        Dim Cnt As Integer
        Dim strErrLine As String
        Dim ErrLine As String
        Dim WDataPos As Integer
        On Error GoTo ErrorHandler_Renamed
        ' When nothing was edited, it asks before checking, except in gCommand mode, which skips
        ' the question.
        If mblnEdit = False Then
            If gCommand = False Then
                If SetMsgBox("画面内の情報は修正されていません" & vbCrLf & "更新しますか?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "") = MsgBoxResult.No Then
                    Exit Function
                End If
            End If
        End If


        flg = False
        ' flg is False here, so SaveCSV writes the header line. The same flg later records whether
        ' the result file reported a header error.
        Dim Files As String = SaveCSV(flg)

        ' A buffer of 255 null characters that ErrChk fills with the result file's path. The next
        ' line cuts the path at the first null.
        Dim strReturn As String = New String(vbNullChar, 255)
        ErrChk(Files, mType, mSyubetsu, strReturn, 0, "", "", "", ButtonRet.BR_NOTEDIT)
        strReturn = VB.Left(strReturn, InStr(strReturn, Chr(0)) - 1)

        ' With no result file, the loop is skipped and Ret stays False, so the failure message
        ' below is shown.
        If IsFile(strReturn) > 0 Then


            ' Colours from the previous check are cleared before this run's results are painted.
            ClearColorGrid(GRDTSUMIDEN1)
            mstrErr = vbNullString
            mblnUpdate = True

            Dim stbuff As String = ""


            Cnt = 0


            WDataPos = FreeFile()
            FileOpen(WDataPos, strReturn, OpenMode.Input)
            Do While Not EOF(WDataPos)
                Dim rtn As Integer
                Dim StrArray() As String
                Dim cnvIN As mdlFenreraCvName.mtypCnvName_IN
                Dim cnvOUT As mdlFenreraCvName.mtypCnvName_OUT

                ' Every line read counts, including the closing COMPLETE line. For example, three
                ' result lines and then COMPLETE give Cnt = 4, while COMPLETE on its own gives Cnt
                ' = 1.
                Cnt = Cnt + 1
                stbuff = LineInput(WDataPos)
                ' COMPLETE is the only line that sets Ret, and a file without it is treated as a
                ' failed check.
                If UCase(stbuff) = "COMPLETE" Then
                    Ret = True
                    Exit Do '// 処理終了
                End If
                If UCase(stbuff) = "HEADER-ERROR" Then
                    flg = True
                    Exit Do '// 処理終了
                End If
                If Len(stbuff) <= 0 Then
                    GoTo NextData
                End If

                ' Fields 1, 6, 7, 8 and 9 of each result line are used. Field 6 is used as the
                ' grid row, and field 8 equal to "0" marks an error rather than a warning.
                StrArray = Split(stbuff, ",")

                cnvIN.DataType = mType
                cnvIN.JushinDate = StrArray(1)
                cnvIN.MotoFile = Files
                cnvIN.V_Code = StrArray(6)
                cnvIN.H_Code = StrArray(7)
                ' A negative return means the line cannot be converted, and it is skipped without
                ' colour or message.
                rtn = gLng_Convert_ListCaption(cnvIN, cnvOUT)
                If rtn < 0 Then
                    GoTo NextData
                Else
                    ' Builds one error-list line: the form and tab captions, the converted names,
                    ' field 9, 1, the row, then a column value, followed by ",GRDTSUMIDEN".
                    strErrLine = Me.Text & ","
                    strErrLine = strErrLine & TABMAIN.TabPages(0).Text & ","
                    strErrLine = strErrLine & cnvOUT.V_Name & ","
                    strErrLine = strErrLine & cnvOUT.H_Name & ","
                    strErrLine = strErrLine & StrArray(9) & ","
                    strErrLine = strErrLine & 1 & ","
                    strErrLine = strErrLine & cnvIN.V_Code & ","

                    With GRDTSUMIDEN1
                        ' H_Code 0 appends 0 and H_Code 5 appends -1. Every other code appends
                        ' f30(H_Code - 1).
                        Select Case cnvIN.H_Code
                            Case 0
                                strErrLine = strErrLine & 0
                                .Select()
                            Case 1 To 3
                                strErrLine = strErrLine & f30(cnvIN.H_Code - 1)
                                .Select()
                            Case 5
                                strErrLine = strErrLine & -1
                                .Select()
                            Case 6
                                strErrLine = strErrLine & f30(cnvIN.H_Code - 1)
                                .Select()
                            Case Else
                                strErrLine = strErrLine & f30(cnvIN.H_Code - 1)
                                .Select()
                        End Select

                        ' In gCommand mode, only a result for the cell gRow, gCol is painted.
                        ' Other results still reach mstrErr.
                        If gCommand = True Then
                            If gRow = cnvIN.V_Code And gCol = f30(cnvIN.H_Code - 1) Then
                                If StrArray(8) = "0" Then
                                    .Item(gCol, gRow).Style.BackColor = ERRBKCOLOR
                                    errFlg = True
                                ElseIf .Item(gCol, gRow).Style.BackColor <> ERRBKCOLOR Then
                                    .Item(gCol, gRow).Style.BackColor = WNGBKCOLOR
                                End If
                            End If
                        Else

                            ' An error colour is never downgraded. A later warning on a cell
                            ' already painted as an error leaves it as it is.
                            If StrArray(8) = "0" Then
                                .Item(CInt(f30(cnvIN.H_Code - 1)), cnvIN.V_Code).Style.BackColor = ERRBKCOLOR
                                errFlg = True
                            ElseIf .Item(CInt(f30(cnvIN.H_Code - 1)), cnvIN.V_Code).Style.BackColor <> ERRBKCOLOR Then
                                .Item(CInt(f30(cnvIN.H_Code - 1)), cnvIN.V_Code).Style.BackColor = WNGBKCOLOR
                            End If
                        End If
                        .Refresh()

                    End With
                    strErrLine = strErrLine & ",GRDTSUMIDEN"

                    mstrErr = mstrErr & strErrLine & vbCrLf
                    ' Keeps the line for the cell gRow, gCol, which becomes the whole error list
                    ' in gCommand mode.
                    If gRow = cnvIN.V_Code And gCol = f30(cnvIN.H_Code - 1) Then
                        ErrLine = strErrLine
                    End If

                End If
NextData:
            Loop

            FileClose(WDataPos)

            mblnUpdate = False
        End If

        If Ret = False Then
            strErrLine = "エラーチェックに失敗しました"
            SetMsgBox(strErrLine, MsgBoxStyle.Critical, "")
            ' On a header error, the user may edit GRDHEAD.Tag, which SaveCSV writes as the first
            ' line on the next check.
            If flg = True Then
                If SetMsgBox("エラーが発生しました" & vbCrLf & "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf & "ヘッダ項目を修正しますか？", MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then
                    GRDHEAD.Tag = cInputBox("ヘッダを編集してください", "編集", GRDHEAD.Tag)
                End If
            End If
            Exit Function
        End If

        ' Only COMPLETE was returned, so there were no results and the data is saved without a
        ' prompt. This does not happen in gCommand mode.
        If Cnt = 1 And gCommand = False Then
            strErrLine = Me.Tag
            ' InsertDB gets the Tag through strErrLine, so any change it makes to its argument
            ' returns to Tag. A False return stops without clearing mblnEdit or closing.
            Ret = InsertDB(strErrLine, Files, mSyubetsu)
            Me.Tag = strErrLine
            If Ret = False Then Exit Function
            mblnEdit = False    '//2003.9.16
            SetMsgBox("正常に更新されました", MsgBoxStyle.Information, Me.Text)
            Me.Close()
            Exit Function
        End If
        If gCommand = False Then
            ' errFlg False means every result was a warning. Declining here, or in the error
            ' branch, falls through to the message telling the user to fix the cells.
            If errFlg = False Then
                If SetMsgBox("警告が存在しますが保存しますか？", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
                    '// 保存
                    strErrLine = Me.Tag
                    Ret = InsertDB(strErrLine, Files, mSyubetsu)
                    Me.Tag = strErrLine
                    If Ret = False Then Exit Function
                    mblnEdit = False    '//2003.9.16
                    SetMsgBox("正常に更新されました", MsgBoxStyle.Information, Me.Text)
                    Me.Close()
                    Exit Function
                End If
            Else
                If SetMsgBox("エラーが存在しますが保存しますか？", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
                    strErrLine = Me.Tag
                    Ret = InsertDB(strErrLine, Files, mSyubetsu)
                    Me.Tag = strErrLine
                    If Ret = False Then Exit Function
                    mblnEdit = False    '//2003.9.16
                    SetMsgBox("エラーが存在しますが更新されました", MsgBoxStyle.Information, Me.Text)
                    Me.Close()
                    Exit Function
                End If
            End If
        End If
        If gCommand = False Then SetMsgBox("エラーがあります" & vbCrLf & "エラー項目を修正してください", MsgBoxStyle.Critical, "")
        If Len(mstrErr) > 0 Then
            ' Drops the final vbCrLf, two characters, so the list does not end in a blank line.
            mstrErr = VB.Left(mstrErr, Len(mstrErr) - 2)
        End If
        frmMain.SetErrMsg(Me, mstrErr)
        If gCommand = True Then
            Dim cnt1 As Integer
            Dim obj As DataGridView
            cnt1 = 1
            TABMAIN.SelectedIndex = cnt1 - 1
            ' The grid is found by name, and cnt1 is fixed at 1, so the first tab and GRDTSUMIDEN1
            ' are selected.
            obj = Me.Controls("GRDTSUMIDEN" & CStr(cnt1))
            With obj
                Select Case gCol
                    Case 0
                        strErrLine = strErrLine & gCol
                        .Select()
                    Case 1 To 3
                        strErrLine = strErrLine & gCol + 2
                        .Select()
                    Case 5
                        strErrLine = strErrLine & -1
                        .Select()
                    Case 6
                        strErrLine = strErrLine & gCol - 5
                        .Select()
                    Case Else
                        strErrLine = strErrLine & gCol - 2
                        .Select()
                End Select
                .Focus()
            End With
            obj = Nothing

            ' In gCommand mode, the error list holds only the line for gRow, gCol. If that line is
            ' empty, Activated runs again to reset the headers and the user is told the data was
            ' corrected.
            mstrErr = ErrLine
            If Len(ErrLine) <= 0 Then
                Me.frmGKeikaku_Activated(Me, New System.EventArgs())
                SetMsgBox("エラーが発生していた可能性がありますが、自動修正を行いました", MsgBoxStyle.Exclamation, Me.Text)
            End If
        End If

        Exit Function
ErrorHandler_Renamed:
        ' A failure while the result file is open would otherwise leave its file number open.
        If mblnUpdate Then
            FileClose(WDataPos)
            mblnUpdate = False
        End If
        SetMsgBox("エラーが発生しました" & vbCrLf & "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf & "コマンドライン = " & gStrCommand, MsgBoxStyle.Critical, Me.Text)
    End Function

    ''' <summary>
    ''' Returns the path of the temporary CSV, and also refills gLine with one entry per data row.
    ''' </summary>
    Function SaveCSV(Optional ByRef Csv As Boolean = False) As String

        '// CSVの作成
        ReDim gLine(0)
        Dim LineCnt As Integer
        Dim Files As String = GetTempPath() & "\tmp30.csv"
        ' Any CSV left from an earlier call is deleted before the file is opened for output.
        If IsFile(Files) > 0 Then
            System.IO.File.Delete(GetTempPath() & "\tmp30.csv")
        End If

        Dim Flno As Integer = FreeFile()
        FileOpen(Flno, GetTempPath() & "\tmp30.csv", OpenMode.Output)
        ' The first line is the header text kept in GRDHEAD.Tag, unless the caller passes True.
        If Csv = False Then PrintLine(Flno, Me.GRDHEAD.Tag)

        Dim Cnt As Integer
        ' Stops before the last row, which is the new-row placeholder.
        For Cnt = 0 To GRDTSUMIDEN1.Rows.Count - 2
            With GRDTSUMIDEN1
                Dim wCSV As String
                Dim X As Integer, Y As Integer
                wCSV = mType & ","

                ' Holds Columns.Count + 1 elements, with indexes 0 to Columns.Count. The loop
                ' below fills indexes 0 to Columns.Count - 1.
                Dim Strbuf(.Columns.Count) As String
                For X = 0 To GRDTSUMIDEN1.Columns.Count - 1
                    Strbuf(X) = GRDTSUMIDEN1.Item(X, Cnt).Value
                Next X
                ' After mType come the loading year, month and day, then the slot past the last
                ' column, then the code from column 1.
                wCSV = wCSV & Strbuf(2) & "," & Strbuf(3) & "," & Strbuf(4) & ","

                ' A blank value in that slot is replaced by gKigyoCD before it is written.
                If LenTrim(Strbuf(.Columns.Count)) <= 0 Then Strbuf(.Columns.Count) = gKigyoCD
                wCSV = wCSV & Strbuf(.Columns.Count) & ","
                wCSV = wCSV & Strbuf(1)
                ' The editable columns from index 5 onward are appended in order: 5, 7, 9, 11, 13,
                ' 14, 15, 16 and 18. With the first six fields, each line has 15 fields.
                For Y = 5 To .Columns.Count - 1
                    If .Columns(Y).ReadOnly = False Then
                        wCSV = wCSV & "," & Strbuf(Y)
                    End If
                Next Y

                ' Only a line longer than three characters goes to the file.
                If Len(Trim(wCSV)) > Len("311") Then
                    PrintLine(Flno, wCSV)
                End If

                ' gLine receives every built line, including any that the length test kept out of
                ' the file.
                ReDim Preserve gLine(LineCnt)
                gLine(LineCnt) = wCSV
                LineCnt = LineCnt + 1
            End With
        Next

        FileClose(Flno)
        Return GetTempPath() & "\tmp30.csv"

    End Function

    ''' <summary>
    ''' RowIndex and ColumnIndex are the cell that GRDTSUMIDEN1_MouseDown hit. GRD.Item takes the
    ''' column first, so GRD.Item(CInt(ColumnIndex), CInt(RowIndex)) is the clicked cell.
    ''' </summary>
    Private Sub GRD_MouseDown(ByRef Button As System.Windows.Forms.MouseButtons, ByRef RowIndex As Single, ByRef ColumnIndex As Single, ByVal GRD As DataGridView)
        Dim tmp As String = ""
        Select Case Button
            Case System.Windows.Forms.MouseButtons.Right
                ' A right-click that misses the cells gives -1 for both indexes and does nothing.
                If 0 > (RowIndex) Or 0 > (ColumnIndex) Then Exit Sub

                ' Each code column (1, 7, 9, 11, 13, 18) opens its own code list, seeded with the
                ' cell's current value. Columns 11 and 13 share one list.
                Select Case CInt(ColumnIndex)
                    Case 1
                        If mType = "301" Then
                            tmp = GetCode(Kbn.e_genyu, GRD.Item(CInt(ColumnIndex), CInt(RowIndex)).Value, "")
                        Else
                            tmp = GetCode(Kbn.e_SEY, GRD.Item(CInt(ColumnIndex), CInt(RowIndex)).Value, "")
                        End If
                    Case 7
                        '// 積出港
                        tmp = GetCode(Kbn.e_tsumi, GRD.Item(CInt(ColumnIndex), CInt(RowIndex)).Value, "")
                    Case 9
                        '// 船舶名称
                        tmp = GetCode(Kbn.e_tanker, GRD.Item(CInt(ColumnIndex), CInt(RowIndex)).Value, "")
                    Case 11
                        '// 送主
                        tmp = GetCode(Kbn.e_kyokyu, GRD.Item(CInt(ColumnIndex), CInt(RowIndex)).Value, "")
                    Case 13
                        '// 原供給者
                        tmp = GetCode(Kbn.e_kyokyu, GRD.Item(CInt(ColumnIndex), CInt(RowIndex)).Value, "")
                    Case 18
                        '// 陸揚地
                        tmp = GetCode(Kbn.e_kigyojigyosho, GRD.Item(CInt(ColumnIndex), CInt(RowIndex)).Value, "")

                    ' Clicking any of the three loading-date cells joins them into one string,
                    ' passes it through NzD, and opens the date picker.
                    Case 2, 3, 4
                        '// 船積完了予定日
                        Dim BBB As String = GRD.Item(2, CInt(RowIndex)).Value & GRD.Item(3, CInt(RowIndex)).Value & GRD.Item(4, CInt(RowIndex)).Value
                        BBB = NzD(BBB)
                        tmp = GetDate(BBB)
                    Case 14, 15, 16
                        '// 到着予定日
                        Dim BBB As String = GRD.Item(14, CInt(RowIndex)).Value & GRD.Item(15, CInt(RowIndex)).Value & GRD.Item(16, CInt(RowIndex)).Value
                        BBB = NzD(BBB)
                        tmp = GetDate(BBB)
                End Select

                ' An empty result means nothing was picked, and the grid is left unchanged.
                If tmp <> vbNullString Then
                    ' A pick on the last row, the new-row placeholder, first adds a real row at
                    ' index RowIndex. Its hidden last column is stamped with GetHead(GRDHEAD.Tag).
                    If CInt(RowIndex) >= (GRD.Rows.Count - 1) Then
                        GRD.Rows.Add()
                        GRD.Item(GRD.Columns.Count - 1, GRD.Rows.Count - 2).Value = GetHead(GRDHEAD.Tag)
                    End If
                    Select Case CInt(ColumnIndex)
                        Case 1
                            '// コード
                            GRD.Item(CInt(ColumnIndex), CInt(RowIndex)).Value = tmp
                            If mType = "301" Then
                                ' Each name column sits just left of its code column, so the name
                                ' goes to column ColumnIndex - 1; for the code in column 1 that is column 0.
                                GRD.Item(0, CInt(RowIndex)).Value = GetName(tmp, Kbn.e_genyu, False)
                            Else
                                GRD.Item(0, CInt(RowIndex)).Value = GetName(tmp, Kbn.e_SEY, False)
                            End If
                        Case 7
                            '// 積出港
                            GRD.Item(CInt(ColumnIndex), CInt(RowIndex)).Value = tmp
                            GRD.Item((CInt(ColumnIndex) - 1), CInt(RowIndex)).Value = GetName(tmp, Kbn.e_tsumi, False)
                        Case 9
                            '// 船舶名称
                            GRD.Item(CInt(ColumnIndex), CInt(RowIndex)).Value = tmp
                            GRD.Item((CInt(ColumnIndex) - 1), CInt(RowIndex)).Value = GetName(tmp, Kbn.e_tanker, False)
                        Case 11
                            '// 送主
                            GRD.Item(CInt(ColumnIndex), CInt(RowIndex)).Value = tmp
                            GRD.Item((CInt(ColumnIndex) - 1), CInt(RowIndex)).Value = GetName(tmp, Kbn.e_kyokyu, False)
                        Case 13
                            '// 原供給者
                            GRD.Item(CInt(ColumnIndex), CInt(RowIndex)).Value = tmp
                            GRD.Item((CInt(ColumnIndex) - 1), CInt(RowIndex)).Value = GetName(tmp, Kbn.e_kyokyu, False)
                        Case 18
                            '// 陸揚地
                            GRD.Item(CInt(ColumnIndex), CInt(RowIndex)).Value = tmp
                            GRD.Item((CInt(ColumnIndex) - 1), CInt(RowIndex)).Value = GetName(tmp, Kbn.e_kigyojigyosho, False)
                        ' The picked date is split by position: characters 0 to 3 go to the year
                        ' cell, 5 to 6 to the month cell, and 8 to 9 to the day cell. This skips
                        ' one separator character after the year and one after the month.
                        Case 2, 3, 4
                            GRD.Item(2, CInt(RowIndex)).Value = tmp.Substring(0, 4)
                            GRD.Item(3, CInt(RowIndex)).Value = tmp.Substring(5, 2)
                            GRD.Item(4, CInt(RowIndex)).Value = tmp.Substring(8, 2)
                        Case 14, 15, 16
                            GRD.Item(14, CInt(RowIndex)).Value = tmp.Substring(0, 4)
                            GRD.Item(15, CInt(RowIndex)).Value = tmp.Substring(5, 2)
                            GRD.Item(16, CInt(RowIndex)).Value = tmp.Substring(8, 2)
                    End Select
                    mblnEdit = True
                End If
        End Select


    End Sub
    Private Sub GRD_ValidateEdit(ByVal Row As Integer, ByVal Col As Integer, ByVal GRD As DataGridView)
        Dim Name As String
        ' Underscores are stripped from the typed value before it is looked up.
        Dim tmp As String = Replace(GRD.Item(Col, Row).Value, "_", vbNullString)

        Select Case Col
            Case 1
                '// コードー＞名称
                If Len(GRD.Item(Col, Row).Value) > 5 Then
                    Exit Sub
                End If
                Name = Replace(tmp, "_", vbNullString)
                If mType = "301" Then
                    GRD.Item(0, Row).Value = GetName(Name, Kbn.e_genyu, False)
                Else
                    GRD.Item(0, Row).Value = GetName(Name, Kbn.e_SEY, False)
                End If

            ' For columns 7, 9, 11, 13 and 18, the name goes to the column just to the left. Other
            ' columns are not looked up.
            Case 7
                GRD.Item((Col - 1), Row).Value = GetName(tmp, Kbn.e_tsumi, False)
            Case 9
                GRD.Item((Col - 1), Row).Value = GetName(tmp, Kbn.e_tanker, False)
            Case 11
                GRD.Item((Col - 1), Row).Value = GetName(tmp, Kbn.e_kyokyu, False)
            Case 13
                GRD.Item((Col - 1), Row).Value = GetName(tmp, Kbn.e_kyokyu, False)
            Case 18
                GRD.Item((Col - 1), Row).Value = GetName(tmp, Kbn.e_kigyojigyosho, False)
        End Select
    End Sub


    Private Sub GRDTSUMIDEN1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRDTSUMIDEN1.MouseDown
        Dim GRD As System.Windows.Forms.DataGridView = sender
        Dim grdScrOrigin As Point = GRD.PointToScreen(GRD.Location)
        ' Rebuilds the click point from the screen cursor instead of using e.
        ' PointToScreen(GRD.Location) adds Location to the client origin, and the added Left and
        ' Top cancel it. For example, with the client origin at screen (100,50), Location (10,20)
        ' and the cursor at (130,90), x = 130 − 110 + 10 = 30.
        Dim x As Integer = Control.MousePosition.X - grdScrOrigin.X + GRD.Left
        Dim Y As Integer = Control.MousePosition.Y - grdScrOrigin.Y + GRD.Top
        Dim tgt As DataGridView.HitTestInfo = GRD.HitTest(x, Y)
        ' RowIndex and ColumnIndex are both -1 when the click misses the cells.
        GRD_MouseDown(e.Button, tgt.RowIndex, tgt.ColumnIndex, GRD)
    End Sub


    ''' <summary>
    ''' Runs when an edit ends, once the typed value is in the cell (Mono raises CellValidated
    ''' before that), and when a cell is left (Mono reads the new row's cells as empty until
    ''' after CellEndEdit).
    ''' </summary>
    Private Sub GRDTSUMIDEN1_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GRDTSUMIDEN1.CellEndEdit, GRDTSUMIDEN1.CellLeave
        Dim GRD As System.Windows.Forms.DataGridView = sender
        ' Because both events are handled, a finished edit runs the name lookup twice. The second
        ' run writes the same name again.
        GRD_ValidateEdit(e.RowIndex, e.ColumnIndex, GRD)

    End Sub

    Private Sub GRDTSUMIDEN1_KeyDown(sender As Object, e As KeyEventArgs) Handles GRDTSUMIDEN1.KeyDown
        ' Passes the key and the Shift state to the overload above, which acts only on Delete.
        GRDTSUMIDEN1_KeyDown(e.KeyCode, e.Shift)
    End Sub

    ' Kept when an edit begins: Mono raises CellLeave only after CellValueChanged.
    Private Sub GRDTSUMIDEN1_CellLeave(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles GRDTSUMIDEN1.CellBeginEdit
        Try
            '// 移動元セルの列・行インデックスを記憶しておく
            fromCol = e.ColumnIndex
            fromRow = e.RowIndex
        Catch ex As Exception
            MsgBox("処理中にｴﾗｰが発生しました。" & vbCrLf & ex.Message, MsgBoxStyle.OkOnly Or MsgBoxStyle.Critical, "ｴﾗｰ")
        End Try
    End Sub


    Private Sub GRDTSUMIDEN1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles GRDTSUMIDEN1.CellValueChanged

        ' Both values start at 0, so until a cell has been edited, value changes do not set
        ' mblnEdit. An edit of cell (0,0) has the same effect.
        If fromRow = 0 AndAlso fromCol = 0 Then Exit Sub

        ' This also fires when GRD_ValidateEdit or GRD_MouseDown writes a name or code cell. Any
        ' such write after the first edit marks the form as edited.
        mblnEdit = True

    End Sub

End Class
