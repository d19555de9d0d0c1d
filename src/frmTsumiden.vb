' Lets the user edit a grid of shipment rows (GRDTSUMIDEN1), check them through an external
' checker, and store them, with a header line kept in GRDHEAD.Tag. CheckItem drives the save:
' SaveCSV writes the header and rows to a temporary CSV, ErrChk writes a result file, and each
' record in that file colours a cell and adds a line to mstrErr. If the file reports COMPLETE,
' InsertDB stores the CSV and the form closes. mblnEdit is set by cell edits, row deletes and
' right-click lookups, cleared after a save, and read by FormClosing and CheckItem. ClearForm
' reads lblTitle.Text and mType, so both must be set before the form loads.
Imports prjEdit.mdlFenreraCvName

Partial Friend Class frmTsumiden
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Error list built by CheckItem, one comma-separated line per reported cell, joined by vbCrLf.
    ''' It is handed to frmMain on each activation and withdrawn from frmMain on deactivation and
    ''' close.
    ''' </summary>
    Dim mstrErr As String

    ''' <summary>
    ''' True only while CheckItem reads the checker's result file. It is reset after the loop and in
    ''' CheckItem's error handler, so it does not stay True after a failure.
    ''' </summary>
    Dim mblnUpdate As Boolean

    ''' <summary>
    ''' Column and row of the cell last edited, used to filter CellValueChanged.
    ''' </summary>
    Dim fromCol As Integer
    Dim fromRow As Integer

    ''' <summary>
    ''' Unsaved-changes flag. When True, FormClosing asks before discarding and CheckItem skips its
    ''' "nothing modified" prompt; a successful InsertDB clears it before Close so no discard prompt
    ''' follows.
    ''' </summary>
    Public mblnEdit As Boolean
    '出力区分(日次・週次)
    Public mSyubetsu As String
    '２１(報告納期)
    Public mType As String
    Public mblnDBRead As Boolean

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：原油・原油以外積電部分のフォームのアクティブイベント
    '　引数：なし
    '　備考：引数の説明
    '　　　　　　　　　：
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub frmTsumiden_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        ' Pushes this form's current error list to frmMain whenever the form becomes active, so
        ' the main window shows the messages of the active form. CheckItem also calls this handler
        ' directly to refresh the display.
        frmMain.SetErrMsg(Me, mstrErr)
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：フォームのリサイズイベント
    '　引数：なし
    '　備考：引数の説明
    '　　　　　　　　　：
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub frmTsumiden_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        ' Every size change re-lays out the controls through the shared ResizeControl helper.
        ResizeControl(Me)
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：
    '　引数：なし
    '　備考：引数の説明
    '　　　　　　　　　：
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub frmTsumiden_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
        ' Withdraws this form's messages from frmMain when another window takes focus; Activated
        ' restores them.
        frmMain.SetErrMsg(Me, Nothing)
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：
    '　引数：なし
    '　備考：引数の説明
    '　　　　　　　　　：
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub frmTsumiden_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        ' Character filter: digits (48–57), backspace (8), '-' (45) and '.' (46) pass, as does the
        ' range 65–122, which covers A–Z, a–z and the six symbols [ \ ] ^ _ ` between them. Any
        ' other key, for example a space (32), becomes Chr(0) and is marked handled.
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

        Select Case KeyAscii
            ' Empty case: the key is allowed and KeyAscii keeps its value.
            Case 48 To 57, 8, 45, 46
            Case 65 To 122
            Case Else
                KeyAscii = 0
        End Select

        ' The possibly zeroed code is written back before Handled is set, so a rejected key is
        ' both blanked and swallowed.
        eventArgs.KeyChar = Chr(KeyAscii)

        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：
    '　引数：なし
    '　備考：引数の説明
    '　　　　　　　　　：
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub frmTsumiden_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' Dividing KeyData by &H10000 keeps only the modifier bits: Shift gives 1, Ctrl gives 2,
        ' Alt gives 4. Ctrl+S therefore matches Case 2, but Ctrl+Shift+S gives 3 and is ignored.
        Dim Shift As Short = eventArgs.KeyData \ &H10000

        Select Case Shift
            Case 2
                If KeyCode = System.Windows.Forms.Keys.S Then
                    ' Ctrl+S saves only while the update button is enabled. Moving focus to
                    ' GRDHEAD first ends any open cell edit in GRDTSUMIDEN1, so the typed value is
                    ' in the grid before CheckItem reads it.
                    If Command1.Enabled = True Then
                        GRDHEAD.Focus()
                        CheckItem()
                        KeyCode = 0
                        ' The key stops here: Mono's grid begins an edit on Ctrl+S, which on the new row adds a blank row.
                        eventArgs.Handled = True
                    End If
                ElseIf KeyCode = System.Windows.Forms.Keys.Q Then
                    ' Ctrl+Q goes through Close, so FormClosing still asks about unsaved edits.
                    Me.Close()
                End If
        End Select
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：
    '　引数：なし
    '　備考：引数の説明
    '　　　　　　　　　：
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub frmTsumiden_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' Cancel starts from the incoming value and is changed only by the discard prompt below.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        Dim strTmp As String

        ' The discard prompt appears only when mblnEdit is set. If it is not set, the incoming
        ' Cancel value decides what happens.
        If mblnEdit Then
            If MsgBox("画面内は編集されていますが、破棄して終了しますか?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) = MsgBoxResult.Yes Then
                Cancel = False
            Else
                Cancel = True
            End If
        End If

        If Cancel Then
            eventArgs.Cancel = Cancel
            Exit Sub
        End If

        ' The steps below, from here to QuitExec, run only when the close goes ahead.
        If Command1.Enabled Then
            ' The Tag goes through a string local for HaitaOut and is then written back. This runs
            ' only while the update button is enabled, in the same way Ctrl+S is gated.
            strTmp = Me.Tag
            HaitaOut(strTmp)
            Me.Tag = strTmp
        End If

        'フォーム削除
        frmMain.SetErrMsg(Me, Nothing)
        'フォーム削除
        SetFrmMove(Me)
        '終了処理
        QuitExec(Me)

        ' Cancel is False at this point, because a cancelled close has already returned above.
        eventArgs.Cancel = Cancel
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：原油・原油以外積電部分のフォームのロードイベント
    '　引数：なし
    '　備考：引数の説明
    '　　　　　　　　　：
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub frmTsumiden_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        ' The maximize and minimize buttons are removed before layout. ClearForm then builds the
        ' grid columns, and MoveFrm places the form.
        Me.MaximizeBox = False
        Me.MinimizeBox = False

        'フォームを初期化
        ClearForm()
        'オブジェクトの位置を設定
        MoveFrm(Me)
    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：フォームを初期化
    '　引数：なし
    '　返値：なし
    '　備考：
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub ClearForm()
        ' Builds GRDTSUMIDEN1's 21 columns. The layout by index is: 0 name, 1 code, 2–4 shipment
        ' year/month/day, 5 quantity, 6/7 port name/code, 8/9 vessel name/code, 10/11 sender
        ' name/code, 12/13 supplier name/code, 14–16 arrival year/month/day, 17/18 landing
        ' name/code, 19/20 position name/code. Each lookup code column therefore has its name in
        ' the column directly to its left (Col - 1), and GRD_ValidateEdit and GRD_MouseDown depend
        ' on that.
        Dim i As Integer
        Dim CtlObj As Object
        Dim HighLightMode As Object
        Dim ColType As Object
        Dim MergeMode As Object

        With GRDHEAD
        End With

        With GRDTSUMIDEN1
            ' A title containing 原油 gives the first two columns the crude-type headings; any other
            ' title gives the product headings.
            If lblTitle.Text.Contains("原油") Then
                .Columns.Add("G1C01", "油種 名称")
                .Columns.Add("G1C02", "油種 コード")
            Else
                .Columns.Add("G1C01", "製品 名称")
                .Columns.Add("G1C02", "製品 コード")
            End If
            .Columns.Add("G1C03", "船積完了年")
            .Columns.Add("G1C04", "船積完了月")
            .Columns.Add("G1C05", "船積完了日")

            ' mType "311" puts "(b)" in the quantity heading, any other value puts "(t)".
            ' GRD_MouseDown and GRD_ValidateEdit use the same test to choose the lookup kind for
            ' column 1.
            If mType = "311" Then
                .Columns.Add("G1C06", "船積数量(b)")
            Else
                .Columns.Add("G1C06", "船積数量(t)")
            End If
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
            .Columns.Add("G1C20", "船舶現在位置")
            .Columns.Add("G1C21", "船舶現在位置C")

            ' Codes, dates and quantities are right-aligned; name columns are left-aligned.
            .Columns("G1C01").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C02").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C03").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C04").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C05").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C06").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C07").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C08").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C09").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C10").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C11").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C12").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C13").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C14").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C15").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C16").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C17").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C18").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C19").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C20").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C21").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            '入力項目チェック
            '油種コード        (1)
            '積出港コード      (7)
            '船舶名称コード    (9)
            '送主コード        (11)
            '原供給者コード    (13)
            '陸揚予定地コード  (18)

            .Columns("G1C01").ReadOnly = True
            ' Together with G1C01 above, every name column (0, 6, 8, 10, 12, 17, 19) is read-only.
            ' These are filled from the code column to their right. SaveCSV writes only
            ' non-read-only columns from index 5 on, so names never reach the CSV.
            .Columns("G1C07").ReadOnly = True   '積出港
            .Columns("G1C09").ReadOnly = True   '船舶名称
            .Columns("G1C11").ReadOnly = True   '送主
            .Columns("G1C13").ReadOnly = True   '原供給者
            .Columns("G1C18").ReadOnly = True
            .Columns("G1C20").ReadOnly = True

            ' Sorting is disabled so rows keep their entry order. CheckItem colours cells by the
            ' row number the checker reports, so a reordered grid would mark the wrong rows.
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
            .Columns("G1C16").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C17").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C18").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C19").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C20").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G1C21").SortMode = DataGridViewColumnSortMode.NotSortable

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
            .Columns("G1C20").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G1C21").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            ' Alternating white/aqua row backgrounds; per-cell error and warning colours set in
            ' CheckItem override these.
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.Aqua
        End With

        ' Late-bound loop: grid-specific properties are set through Object on any control whose
        ' runtime type name is GRDTSUMIDEN, except GRDHEAD.
        For Each CtlObj In Me.Controls
            If TypeName(CtlObj) = "GRDTSUMIDEN" And CtlObj.Name <> "GRDHEAD" Then
                CtlObj.HighLight = HighLightMode
                CtlObj.Editable = True
                CtlObj.ColDataType(-1) = ColType
                CtlObj.MergeCol(-1) = True
                CtlObj.MergeRow(-1) = True
                CtlObj.MergeCells = MergeMode
            End If
        Next

    End Sub


    '------------------------------------------------------------------------------------------------------------------------
    '　機能：
    '　引数：なし
    '　備考：引数の説明
    '　　　　　　　　　：
    '------------------------------------------------------------------------------------------------------------------------
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click, Command2.Click, Command1.Click
        '更新ボタン
        '印刷ボタン
        'クローズボタン
        Dim Btn As System.Windows.Forms.Button = CType(eventSender, System.Windows.Forms.Button)
        ' The action is chosen by the last character of the button's name: Command1 gives "1"
        ' (update), Command2 gives "2" (print), Command3 gives "3" (close).
        Dim EndIdx As String = Btn.Name.Substring(Btn.Name.Length - 1)
        Dim CVErr As Short = 0

        ' Moving focus off the data grid first commits any open cell edit before the chosen action
        ' reads the grid.
        GRDHEAD.Focus()

        Select Case EndIdx
            Case "1" '更新ボタン
                CheckItem()
            Case "3" 'クローズボタン
                Me.Close()
            Case "2" '印刷ボタン
                ' The print title is the form title followed by the selected tab's caption in 《》.
                ' It also passes GRDHEAD's cell at column 1, row 4, the header Tag and mSyubetsu.
                PrintSPD(GRDHEAD, GRDTSUMIDEN1, Me.lblTitle.Text & "《" & TABMAIN.TabPages(TABMAIN.SelectedIndex).Text & "》", GRDHEAD.Item(1, 4).Value, GRDHEAD.Tag, mSyubetsu, "")
        End Select

    End Sub

    '------------------------------------------------------------------------------------------------------------------------
    '　機能：更新チェック
    '------------------------------------------------------------------------------------------------------------------------
    Function CheckItem()
        ' Save routine. It writes the grid to CSV, runs ErrChk, and reads the result file line by
        ' line: "COMPLETE" ends the check successfully, "HEADER-ERROR" stops it, and any other
        ' non-empty line is a comma record. In that record, field 1 is a date, 6 a row, 7 an item
        ' number, 8 "0" for an error or anything else for a warning, and 9 a message. The function
        ' assigns no return value; callers use it for its effects.
        Dim strTmp As String
        Dim strWork As String
        Dim strErr As String
        Dim CheckFlg As Boolean
        Dim Temp() As String
        Dim strOutFile As String
        Dim strErrLck As String
        Dim blnHead As Boolean
        Dim PECCRow As Integer
        Dim errLine As String
        Dim honsuu As Integer
        Dim intLck As Short
        Dim strErrLine As String
        Dim blnWarning As Boolean
        Dim Csv As Boolean
        Dim i As Integer

        Dim FenreraCnvNam As mtypCnvName_IN
        Dim FenreraCnvInf As mtypCnvName_OUT

        ' Any runtime error below, for example a record with fewer than ten fields so that Temp(9)
        ' is out of range, jumps to Err_. There the file is closed and the header-damage message
        ' is shown.
        On Error GoTo Err_

        ' The "not modified" prompt appears only when nothing was edited and gCommand is False.
        ' With gCommand True, this prompt and the save confirmations below are skipped.
        If mblnEdit = False Then
            If gCommand = False Then
                If SetMsgBox("画面内の情報は修正されていません" & vbCrLf & "更新しますか?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) = MsgBoxResult.No Then
                    Exit Function
                End If
            End If
        End If

        ' Csv False makes SaveCSV write the header line first. The same variable is later reused
        ' to hold InsertDB's success flag.
        Csv = False
        strOutFile = SaveCSV(Csv)

        ' ErrChk receives a 255-character buffer of NULs and writes the result file path into it.
        ' The next step keeps the text before the first NUL, so a path of 40 characters followed
        ' by 215 NULs becomes those 40 characters.
        strErrLck = New String(Chr(0), 255)

        ErrChk(strOutFile, mType, mSyubetsu, strErrLck, 0, "", "", "", ButtonRet.BR_NOTEDIT)

        strErrLck = Strings.Left(strErrLck, InStr(strErrLck, Chr(0)) - 1)

        ' If ErrChk produced no result file, the routine returns without a message and leaves
        ' mstrErr and the cell colours unchanged.
        If IsFile(strErrLck) <= 0 Then Exit Function

        ' Colours from an earlier check are cleared before the new results are painted.
        ClearColorGrid(GRDTSUMIDEN1)

        mstrErr = ""
        mblnUpdate = True
        ' honsuu counts every line read, blank ones included, up to and including COMPLETE. A
        ' value of 1 therefore means COMPLETE was the very first line, with no records before it.
        honsuu = 0

        i = FreeFile()
        FileOpen(i, strErrLck, OpenMode.Input)

        Do Until EOF(i)

            honsuu = honsuu + 1

            strTmp = LineInput(i)

            ' Both markers are compared after UCase, so "complete" and "Complete" also match.
            If UCase(strTmp) = "COMPLETE" Then   'エラーなし
                CheckFlg = True
                Exit Do
            ElseIf UCase(strTmp) = "HEADER-ERROR" Then  'ヘッダエラー
                blnHead = True

                'ヘッダエラーの場合は終了
                Exit Do
            Else
                ' Blank lines add nothing but still count in honsuu. A blank line followed by
                ' COMPLETE gives honsuu = 2, which leads to the warning prompt instead of the
                ' direct save.
                If Len(strTmp) > 0 Then
                    Temp = Split(strTmp, ",")

                    With FenreraCnvNam
                        .DataType = mType
                        .JushinDate = Temp(1)
                        .MotoFile = strOutFile
                        .V_Code = Temp(6)
                        .H_Code = Temp(7)
                    End With

                    ' The record's row and item codes are turned into display names. When the
                    ' conversion returns a negative value the record is dropped: no colour, no
                    ' error line.
                    If gLng_Convert_ListCaption(FenreraCnvNam, FenreraCnvInf) >= 0 Then

                        ' Each error line holds the form caption, the first tab's caption, the row
                        ' name, the item name, the checker's message, a literal 1, the row code
                        ' and a grid column. It ends with ",GRDTSUMIDEN".
                        errLine = Me.Text & ","
                        errLine = errLine & TABMAIN.TabPages(0).Text & ","
                        errLine = errLine & FenreraCnvInf.V_Name & ","
                        errLine = errLine & FenreraCnvInf.H_Name & ","
                        errLine = errLine & Temp(9) & ","
                        errLine = errLine & (1) & ","
                        errLine = errLine & FenreraCnvNam.V_Code & ","

                        With GRDTSUMIDEN1
                            ' The item number becomes the grid column through f31, one-based. For
                            ' example, item 7 reads f31(6). Item 0 appends 0 and item 5 appends
                            ' -1; items 4 and above 20 append nothing.
                            Select Case FenreraCnvNam.H_Code
                                Case 0
                                    errLine = errLine & 0
                                Case 1 To 3
                                    errLine = errLine & f31(FenreraCnvNam.H_Code - 1)
                                Case 5
                                    errLine = errLine & -1
                                Case 6
                                    errLine = errLine & f31(FenreraCnvNam.H_Code - 1)
                                Case 7 To 20
                                    errLine = errLine & f31(FenreraCnvNam.H_Code - 1)
                            End Select
                        End With

                        'エラーの場所へカーソル移動
                        If gCommand Then
                            With GRDTSUMIDEN1
                                If gRow = FenreraCnvNam.V_Code AndAlso FenreraCnvNam.H_Code >= 1 AndAlso gCol = f31(FenreraCnvNam.H_Code - 1) Then
                                    ' Field 8 equal to "0" marks an error and sets intLck. Any
                                    ' other value is a warning, which is painted only if the cell
                                    ' is not already red, so a later warning never hides an
                                    ' earlier error on the same cell.
                                    If Temp(8) = "0" Then
                                        .Item(gCol, gRow).Style.BackColor = ERRBKCOLOR
                                        intLck = True
                                    Else
                                        If .Item(gCol, gRow).Style.BackColor <> ERRBKCOLOR Then
                                            .Item(gCol, gRow).Style.BackColor = WNGBKCOLOR
                                        End If
                                    End If
                                End If
                            End With
                        Else    'TSUMIデータの場合
                            With GRDTSUMIDEN1
                                ' The row number from the file is used directly as the grid row
                                ' index, and f31 gives the column.
                                If Temp(8) = "0" Then
                                    'エラー
                                    .Item(CInt(f31(FenreraCnvNam.H_Code - 1)), FenreraCnvNam.V_Code).Style.BackColor = ERRBKCOLOR
                                    intLck = True
                                Else
                                    If .Item(CInt(f31(FenreraCnvNam.H_Code - 1)), FenreraCnvNam.V_Code).Style.BackColor <> ERRBKCOLOR Then
                                        .Item(CInt(f31(FenreraCnvNam.H_Code - 1)), FenreraCnvNam.V_Code).Style.BackColor = WNGBKCOLOR
                                    End If
                                End If
                            End With
                        End If

                        ' Repainting after each record lets the colours appear while the file is
                        ' still being read.
                        GRDTSUMIDEN1.Refresh()

                        errLine = errLine & ",GRDTSUMIDEN"

                        mstrErr = mstrErr & errLine & vbCrLf

                        ' The error line for the cell at gRow/gCol is kept in strWork; the
                        ' gCommand branch at the end puts it into mstrErr.
                        If gRow = FenreraCnvNam.V_Code AndAlso FenreraCnvNam.H_Code >= 1 AndAlso gCol = f31(FenreraCnvNam.H_Code - 1) Then
                            strWork = errLine
                        End If
                    End If
                End If
            End If
        Loop

        FileClose(i)

        mblnUpdate = False

        ' CheckFlg stays False when the file ended, or HEADER-ERROR was met, before any COMPLETE.
        ' For a header error the user may edit GRDHEAD.Tag, which SaveCSV writes as the CSV's
        ' first line on the next attempt.
        If CheckFlg = False Then   'エラー

            strErrLine = "エラーチェックに失敗しました"
            SetMsgBox(strErrLine, MsgBoxStyle.Critical)
            If blnHead = True Then   'ヘッダエラー時
                strErrLine = "エラーが発生しました" & vbCrLf
                strErrLine = strErrLine & "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf
                strErrLine = strErrLine & "ヘッダ項目を修正しますか？"

                If SetMsgBox(strErrLine, MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then
                    strWork = cInputBox("ヘッダを編集してください", "編集", GRDHEAD.Tag)
                    GRDHEAD.Tag = strWork
                End If
            End If
            Exit Function

        Else    'エラーなし

            ' Only COMPLETE on the first line with gCommand off saves without asking.
            ' Parenthesised arguments are passed as copies, so InsertDB cannot change strTmp,
            ' strOutFile or mSyubetsu through these parameters.
            If honsuu = 1 And gCommand = False Then
                strTmp = Me.Tag
                Csv = InsertDB((strTmp), (strOutFile), (mSyubetsu))
                Me.Tag = strTmp
                ' A failed InsertDB returns silently, leaving mblnEdit set and the form open.
                If Csv = False Then Exit Function
                ' mblnEdit is cleared before Close so FormClosing does not ask to discard what was
                ' just saved.
                mblnEdit = False

                strErrLine = "正常に更新されました"
                SetMsgBox(strErrLine, MsgBoxStyle.Information, Me.Text)
                Me.Close()
                Exit Function
            End If

            ' intLck False means only warnings were found; True means at least one error. Either
            ' way the user chooses whether to save. Answering No falls through to the "errors
            ' present" message below.
            If gCommand = False Then
                If intLck = False Then
                    strTmp = "警告が存在しますが保存しますか？"
                    If SetMsgBox(strTmp, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) = MsgBoxResult.Yes Then
                        strTmp = Me.Tag
                        Csv = InsertDB((strTmp), (strOutFile), (mSyubetsu))
                        Me.Tag = strTmp
                        If Csv = False Then Exit Function
                        mblnEdit = False

                        strTmp = "正常に更新されました"
                        SetMsgBox(strTmp, MsgBoxStyle.Information, Me.Text)
                        Me.Close()
                        Exit Function
                    End If
                Else
                    strTmp = "エラーが存在しますが保存しますか？"
                    If SetMsgBox(strTmp, MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) = MsgBoxResult.Yes Then
                        strTmp = Me.Tag
                        Csv = InsertDB((strTmp), (strOutFile), (mSyubetsu))
                        Me.Tag = strTmp
                        If Csv = False Then Exit Function
                        mblnEdit = False

                        strTmp = "エラーが存在しますが更新されました"
                        SetMsgBox(strTmp, MsgBoxStyle.Information, Me.Text)
                        Me.Close()
                        Exit Function
                    End If
                End If
            End If
        End If

        ' Reached when the user declined to save, or when gCommand is set and nothing is stored.
        If gCommand = False Then
            strTmp = "エラーがあります" & vbCrLf
            strTmp = strTmp & "エラー項目を修正してください"
            SetMsgBox(strTmp, MsgBoxStyle.Critical)
        End If

        ' The trailing vbCrLf (two characters) is removed, so "a" & vbCrLf & "b" & vbCrLf becomes
        ' "a" & vbCrLf & "b".
        If Len(mstrErr) > 0 Then
            mstrErr = Microsoft.VisualBasic.Left(mstrErr, Len(mstrErr) - 2)
        End If

        frmMain.SetErrMsg(Me, mstrErr)

        ' gCommand mode: the first tab is selected and the grid named "GRDTSUMIDEN" & 1
        ' (GRDTSUMIDEN1) receives focus.
        If gCommand Then
            Dim PECCTab As Integer
            Dim PECCNam As String
            Dim PECCGrd As DataGridView
            Dim strGrid As String

            PECCTab = 1
            TABMAIN.SelectedIndex = PECCTab - 1
            PECCGrd = Me.Controls("GRDTSUMIDEN" & PECCTab)

            'エラー時みなし行
            PECCRow = gRow - 2

            With PECCGrd
                Select Case gCol
                    Case 0
                        errLine = errLine & gCol
                        .Select()
                    Case 1 To 3
                        errLine = errLine & gCol + 2
                        .Select()
                    Case 5
                        errLine = errLine & -1
                        .Select()
                    Case 6
                        errLine = errLine & gCol - 5
                        .Select()
                    Case 7 To 20
                        errLine = errLine & gCol - 2
                End Select
            End With

            PECCGrd.Focus()
            PECCGrd = Nothing

            ' mstrErr is narrowed to the single line for the gRow/gCol cell. When that cell had no
            ' record, the list is pushed to frmMain at once, which empties the display, and the
            ' auto-correction notice is shown.
            mstrErr = strWork

            'エラーなしならば再修正なし
            If Len(strWork) <= 0 Then
                Call frmTsumiden_Activated(Me, New System.EventArgs())
                strTmp = "エラーが発生していた可能性がありますが、自動修正を行いました"
                SetMsgBox(strTmp, MsgBoxStyle.Exclamation, Me.Text)
            End If
        End If
        Exit Function

' Error handler: the result file is closed if a file number was taken. The message includes the
' command line held in gStrCommand.
Err_:
        If i > 0 Then FileClose(i)
        mblnUpdate = False

        strTmp = "エラーが発生しました" & vbCrLf
        strTmp = strTmp & "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf
        strTmp = strTmp & "コマンドライン = " & gStrCommand

        SetMsgBox(strTmp, MsgBoxStyle.Critical, Me.Text)
    End Function

    ''' <summary>
    ''' Writes tmp31.csv in the temp folder, replacing any earlier file, and returns its path. The
    ''' file holds the header line (unless Csv is True) and then one line per grid row except the
    ''' last. Each row is laid out as mType, shipment year, month and day (columns 2–4), a company
    ''' code, the code in column 1, and then every editable column from 5 on: 5, 7, 9, 11, 13, 14,
    ''' 15, 16, 18 and 20. That makes 16 fields per row.
    ''' </summary>
    Public Function SaveCSV(Optional ByRef Csv As Boolean = False) As String
        Dim linecount As Integer
        Dim ii As Integer
        Dim i As Integer
        Dim strTemp As String
        Dim Temp() As String
        Dim FNo As Integer
        Dim strP As String
        Dim blnBFind As Boolean
        Dim TmpDatBy As String

        ' gLine is reset to one slot and then gets a copy of every row line built, including any
        ' that the length test keeps out of the file.
        ReDim gLine(0)

        strP = GetTempPath() & "\tmp31.csv"
        If IsFile(strP) > 0 Then
            System.IO.File.Delete(GetTempPath() & "\tmp31.csv")
        End If

        FNo = FreeFile()
        FileOpen(FNo, GetTempPath() & "\tmp31.csv", OpenMode.Output)

        ' The header comes first, so checker records refer to data lines after it. Csv True
        ' produces rows only.
        If Csv = False Then PrintLine(FNo, GRDHEAD.Tag)

        ' The loop stops at Rows.Count - 2, so the grid's last row is not exported.
        For linecount = 0 To GRDTSUMIDEN1.Rows.Count - 2
            With GRDTSUMIDEN1
                TmpDatBy = mType & ","
                ' The array has one slot more than there are columns. Temp(Columns.Count) is not
                ' filled from the grid, so when LenTrim reports it empty, gKigyoCD is written in
                ' its place.
                ReDim Temp(.Columns.Count)
                For i = 0 To .Columns.Count - 1
                    Temp(i) = GRDTSUMIDEN1.Item(i, linecount).Value
                Next

                TmpDatBy = TmpDatBy & Temp(2) & "," & Temp(3) & "," & Temp(4) & ","

                If LenTrim(Temp(.Columns.Count)) <= 0 Then Temp(.Columns.Count) = gKigyoCD
                TmpDatBy = TmpDatBy & Temp(.Columns.Count) & ","

                TmpDatBy = TmpDatBy & Temp(1)

                For i = 5 To .Columns.Count - 1
                    If .Columns(i).ReadOnly = False Then
                        TmpDatBy = TmpDatBy & "," & Temp(i)
                    End If
                Next

            End With

            '５レコードしかないとき(11/12)
            If Len(Trim(TmpDatBy)) > Len("311") Then
                ' A row is written only if its trimmed line is longer than three characters, the
                ' length of "311".
                PrintLine(FNo, TmpDatBy)
            End If

            ' gLine grows by one slot per row, starting at index 0, so with no data rows it stays
            ' a single empty slot.
            ReDim Preserve gLine(ii)
            gLine(ii) = TmpDatBy
            ii = ii + 1
        Next

        FileClose(FNo)

        ' Returns the same fixed path that was written above, so each call overwrites the previous
        ' file.
        SaveCSV = GetTempPath() & "\tmp31.csv"
    End Function

    Private Sub GRDTSUMIDEN1_AfterRowColChange(ByVal OldRow As Integer, ByVal OldCol As Integer, ByVal NewRow As Integer, ByVal NewCol As Integer)

    End Sub

    ''' <summary>
    ''' Cancels the edit when the update button is disabled, when Shift is held down (the high bit
    ''' &amp;H8000 of GetAsyncKeyState), for column 0, and for any column that is not listed in m31.
    ''' The loop sets Cancel only after the last m31 entry has failed to match.
    ''' </summary>
    Private Sub GRDTSUMIDEN1_BeforeEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef Cancel As Boolean)
        Cancel = Not Command1.Enabled

        If Cancel = False Then
            Cancel = (GetAsyncKeyState(System.Windows.Forms.Keys.ShiftKey) And &H8000)
        End If

        If Col = 0 Then Cancel = True

        If Command1.Enabled = False Then Cancel = True

        For i As Integer = 0 To UBound(m31)
            If Col = m31(i) Then
                Exit For
            ElseIf i = UBound(m31) Then
                Cancel = True
            End If
        Next

    End Sub

    Private Sub GRDTSUMIDEN1_DblClick()

    End Sub

    ''' <summary>
    ''' Shift here is the KeyEventArgs Shift flag, not a bit mask.
    ''' </summary>
    Private Sub GRD_KeyDown(ByRef KeyCode As System.Windows.Forms.Keys, ByRef Shift As Boolean)
        Dim Ret As Boolean
        'コピー
        'ペースト

        If Shift = True Then
            Select Case KeyCode
                Case System.Windows.Forms.Keys.C  'コピー
                Case System.Windows.Forms.Keys.V  'ペースト
            End Select
        End If

        ' Delete removes the current row after confirmation. When only one row exists, its cells
        ' are blanked instead, so the grid keeps a row.
        If KeyCode = System.Windows.Forms.Keys.Delete Then
            '行削除

            If MsgBox("現在選択されている行を削除しますか?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) = MsgBoxResult.No Then Exit Sub

            'データ０でもう１行あるかチェック
            If GRDTSUMIDEN1.Rows.Count = 1 Then
                For i As Integer = 0 To GRDTSUMIDEN1.Columns.Count - 1
                    GRDTSUMIDEN1.Item(i, 0).Value = ""
                Next
            ElseIf Not GRDTSUMIDEN1.Rows(GRDTSUMIDEN1.CurrentCell.RowIndex).IsNewRow Then
                GRDTSUMIDEN1.Rows.Remove(GRDTSUMIDEN1.Rows(GRDTSUMIDEN1.CurrentCell.RowIndex))
            End If

            GRDTSUMIDEN1.Focus()
            mblnEdit = True

        End If
    End Sub

    ''' <summary>
    ''' KeyAlpha rewrites the key only in the m31 columns listed here; a column that also equals
    ''' m31(13) is left unchanged.
    ''' </summary>
    Private Sub GRDTSUMIDEN1_KeyPressEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef KeyAscii As Short)
        Select Case Col
            Case m31(0), m31(5), m31(6), m31(7), m31(8), m31(12)
                If Col = m31(13) Then
                Else
                    KeyAscii = KeyAlpha(KeyAscii)
                End If
            Case Else
        End Select
    End Sub

    ''' <summary>
    ''' A right-click on a code or date cell opens a lookup through GetCode or GetDate. A non-empty
    ''' result writes the code and its name (name in column yy - 1) or the split date, and sets
    ''' mblnEdit. Clicks outside cells (index -1) and left clicks do nothing.
    ''' </summary>
    Private Sub GRD_MouseDown(ByRef Button As System.Windows.Forms.MouseButtons, ByRef RowIndex As Single, ByRef ColumnIndex As Single, ByVal GRD As DataGridView)
        Dim Ret As String : Ret = ""

        Select Case Button
            Case System.Windows.Forms.MouseButtons.Left

            Case System.Windows.Forms.MouseButtons.Right
                '何もしない
                If RowIndex < 0 Or ColumnIndex < 0 Then Exit Sub

                '座標と文字列を取得
                Dim yy As Integer = CInt(ColumnIndex)
                Dim xx As Integer = CInt(RowIndex)

                Dim Str As String : Str = ""
                Dim intLopCnt As Integer

                Select Case yy
                    Case 1
                        If mType = "311" Then
                            Ret = GetCode(Kbn.e_genyu, GRD.Item(yy, xx).Value, "")
                        Else
                            Ret = GetCode(Kbn.e_SEY, GRD.Item(yy, xx).Value, "")
                        End If

                    Case 7
                        Ret = GetCode(Kbn.e_tsumi, GRD.Item(yy, xx).Value, "")

                    Case 9
                        Ret = GetCode(Kbn.e_tanker, GRD.Item(yy, xx).Value, "")

                    Case 11
                        Ret = GetCode(Kbn.e_kyokyu, GRD.Item(yy, xx).Value, "")

                    Case 13
                        Ret = GetCode(Kbn.e_kyokyu, GRD.Item(yy, xx).Value, "")

                    Case 18
                        Ret = GetCode(Kbn.e_kigyojigyosho, GRD.Item(yy, xx).Value, "")

                    ' The year, month and day cells are joined into one string, for example a
                    ' 4-digit year with 2-digit month and day gives 8 characters. NzD and GetDate
                    ' then produce the picked date.
                    Case 2, 3, 4
                        Str = GRD.Item(2, xx).Value & GRD.Item(3, xx).Value & GRD.Item(4, xx).Value
                        Str = NzD(Str)
                        Ret = GetDate(Str)

                    Case 14, 15, 16
                        Str = GRD.Item(14, xx).Value & GRD.Item(15, xx).Value & GRD.Item(16, xx).Value
                        Str = NzD(Str)
                        Ret = GetDate(Str)

                    Case 20
                        Ret = GetCode(Kbn.e_SEP, GRD.Item(yy, xx).Value, "")

                End Select

                If Ret <> vbNullString Then

                    ' A pick on the last row adds a row first, so the new-entry row becomes a real
                    ' row and the grid keeps a fresh one below it.
                    If xx >= GRD.Rows.Count - 1 Then
                        'ここに一行追加する
                        GRD.Rows.Add()
                    End If

                    Select Case yy
                        Case 1
                            If mType = "311" Then
                                GRD.Item(yy - 1, xx).Value = GetName(Ret, Kbn.e_genyu, False)
                            Else
                                GRD.Item(yy - 1, xx).Value = GetName(Ret, Kbn.e_SEY, False)
                            End If
                            GRDTSUMIDEN1.Item(yy, xx).Value = Ret

                        Case 7
                            GRD.Item(yy - 1, xx).Value = GetName(Ret, Kbn.e_tsumi, False)
                            GRDTSUMIDEN1.Item(yy, xx).Value = Ret

                        Case 9
                            GRD.Item(yy - 1, xx).Value = GetName(Ret, Kbn.e_tanker, False)
                            GRDTSUMIDEN1.Item(yy, xx).Value = Ret

                        Case 11
                            GRD.Item(yy - 1, xx).Value = GetName(Ret, Kbn.e_kyokyu, False)
                            GRDTSUMIDEN1.Item(yy, xx).Value = Ret

                        Case 13
                            GRD.Item(yy - 1, xx).Value = GetName(Ret, Kbn.e_kyokyu, False)
                            GRDTSUMIDEN1.Item(yy, xx).Value = Ret

                        Case 18
                            GRD.Item(yy - 1, xx).Value = GetName(Ret, Kbn.e_kigyojigyosho, False)
                            GRDTSUMIDEN1.Item(yy, xx).Value = Ret

                        Case 2, 3, 4
                            ' Ret must be at least 10 characters long. Year comes from characters
                            ' 0–3, month from 5–6 and day from 8–9; the characters at 4 and 7 are
                            ' skipped.
                            GRD.Item(2, xx).Value = Ret.Substring(0, 4)
                            GRD.Item(3, xx).Value = Ret.Substring(5, 2)
                            GRD.Item(4, xx).Value = Ret.Substring(8, 2)

                        Case 14, 15, 16
                            ' GRD and GRDTSUMIDEN1 are the same grid when called from
                            ' GRDTSUMIDEN1_MouseDown.
                            GRDTSUMIDEN1.Item(14, xx).Value = Ret.Substring(0, 4)
                            GRDTSUMIDEN1.Item(15, xx).Value = Ret.Substring(5, 2)
                            GRDTSUMIDEN1.Item(16, xx).Value = Ret.Substring(8, 2)

                        Case 20
                            GRD.Item(yy - 1, xx).Value = GetName(Ret, Kbn.e_SEP, False)

                            ' When the row's vessel code (column 9) is non-empty, does not start
                            ' with J, F or C in either case, and is not "9999", the chosen
                            ' position is copied to every row with the same vessel code. If rows 0
                            ' and 3 share a code, both get it.
                            If LenTrim(GRD.Item(9, xx).Value) > 0 Then
                                Select Case UCase(Microsoft.VisualBasic.Left(GRD.Item(9, xx).Value, 1))
                                    Case "J", "F", "C"
                                    Case Else
                                        If GRD.Item(9, xx).Value <> "9999" Then
                                            'マッチする隻数を算出
                                            For intLopCnt = 0 To GRD.Rows.Count - 1
                                                If GRD.Item(9, intLopCnt).Value = GRD.Item(9, xx).Value Then
                                                    '船舶の位置データのコピー
                                                    GRD.Item(20, intLopCnt).Value = Ret
                                                    GRD.Item(19, intLopCnt).Value = GetName(Ret, Kbn.e_SEP, False)
                                                End If
                                            Next
                                        End If
                                End Select
                            End If

                            GRDTSUMIDEN1.Item(yy, xx).Value = Ret


                    End Select

                    ' Only a lookup that returned a value marks the screen as edited.
                    mblnEdit = True
                End If


        End Select


    End Sub

    '---------------------------------------------------------------------
    '機能：データグリッドの内容をチェックする
    '引数：Row As long - 行
    '機能説明：
    '---------------------------------------------------------------------
    Private Sub GRD_ValidateEdit(ByVal Row As Integer, ByVal Col As Integer)
        ' Refreshes the name column after an edit. Underscores are removed from the value first,
        ' then the name for the code in column Col is written to Col - 1, using the lookup kind
        ' for that column. Column 20 also spreads the position to the other rows of the same
        ' vessel, with the same rules as the right-click lookup.
        Dim strTmp As String = Nothing
        Dim intLopCnt As Integer
        strTmp = Replace(GRDTSUMIDEN1.Item(Col, Row).Value, "_", vbNullString)

        Select Case Col
            Case 1

                ' Column 1 values longer than five characters (length taken before underscores are
                ' removed) get no name lookup, and column 0 keeps its old text.
                If Len(GRDTSUMIDEN1.Item(Col, Row).Value) > 5 Then Exit Sub
                strTmp = Replace(strTmp, "_", vbNullString)
                If mType = "311" Then
                    GRDTSUMIDEN1.Item(0, Row).Value = GetName(strTmp, Kbn.e_genyu, False)
                Else
                    GRDTSUMIDEN1.Item(0, Row).Value = GetName(strTmp, Kbn.e_SEY, False)
                End If

            Case 7

                GRDTSUMIDEN1.Item(Col - 1, Row).Value = GetName(strTmp, Kbn.e_tsumi, False)

            Case 9

                GRDTSUMIDEN1.Item(Col - 1, Row).Value = GetName(strTmp, Kbn.e_tanker, False)

            Case 11

                GRDTSUMIDEN1.Item(Col - 1, Row).Value = GetName(strTmp, Kbn.e_kyokyu, False)

            Case 13

                GRDTSUMIDEN1.Item(Col - 1, Row).Value = GetName(strTmp, Kbn.e_kyokyu, False)

            Case 18

                GRDTSUMIDEN1.Item(Col - 1, Row).Value = GetName(strTmp, Kbn.e_kigyojigyosho, False)

            Case 20

                GRDTSUMIDEN1.Item(Col - 1, Row).Value = GetName(strTmp, Kbn.e_SEP, False)

                If LenTrim(GRDTSUMIDEN1.Item(9, Row).Value) > 0 Then
                    Select Case UCase(Microsoft.VisualBasic.Left(GRDTSUMIDEN1.Item(9, Row).Value, 1))
                        Case "J", "F", "C"
                        Case Else
                            If GRDTSUMIDEN1.Item(9, Row).Value <> "9999" Then
                                'マッチする隻数を算出
                                For intLopCnt = 0 To GRDTSUMIDEN1.Rows.Count - 1
                                    If GRDTSUMIDEN1.Item(9, intLopCnt).Value = GRDTSUMIDEN1.Item(9, Row).Value Then
                                        '船舶の位置データのコピー
                                        GRDTSUMIDEN1.Item(20, intLopCnt).Value = strTmp
                                        GRDTSUMIDEN1.Item(19, intLopCnt).Value = GetName(strTmp, Kbn.e_SEP, False)
                                    End If
                                Next
                            End If
                    End Select
                End If

            ' All other columns, including the read-only name columns reached through CellLeave,
            ' need no follow-up.
            Case Else

        End Select

    End Sub

    Private Sub GRDTSUMIDEN1_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRDTSUMIDEN1.MouseDown
        Dim dg As DataGridView = sender
        Dim dgLocation As Point = dg.PointToScreen(dg.Location)
        ' PointToScreen(dg.Location) gives the screen position of the client origin plus Location.
        ' Subtracting it and adding Left/Top back leaves the mouse position in the grid's client
        ' coordinates, which HitTest expects.
        Dim x As Integer = MousePosition.X - dgLocation.X + dg.Left
        Dim y As Integer = MousePosition.Y - dgLocation.Y + dg.Top
        Dim hit As DataGridView.HitTestInfo
        Dim row As Integer
        Dim col As Integer

        hit = dg.HitTest(x, y)

        row = hit.RowIndex
        col = hit.ColumnIndex

        ' HitTest returns -1 for headers and empty space, which GRD_MouseDown ignores for
        ' right-clicks.
        GRD_MouseDown(e.Button, row, col, dg)
    End Sub

    ' Also when a cell is left: Mono reads the new row's cells as empty until after CellEndEdit.
    Private Sub GRDTSUMIDEN1_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GRDTSUMIDEN1.CellEndEdit, GRDTSUMIDEN1.CellLeave
        Dim dg As DataGridView = sender

        ' e.RowIndex and e.ColumnIndex are the cell being left or finished, so its code column's
        ' name is refreshed.
        GRD_ValidateEdit(e.RowIndex, e.ColumnIndex)
    End Sub

    Private Sub GRDTSUMIDEN1_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GRDTSUMIDEN1.KeyDown
        Dim dg As DataGridView = sender

        ' Only the key code and the Shift flag reach GRD_KeyDown; the event's Handled state is not
        ' changed.
        GRD_KeyDown(e.KeyCode, e.Shift)
    End Sub

    ' Kept when an edit begins: Mono raises CellLeave only after CellValueChanged.
    Private Sub GRDTSUMIDEN1_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles GRDTSUMIDEN1.CellBeginEdit
        Try
            fromCol = e.ColumnIndex
            fromRow = e.RowIndex
        Catch ex As Exception
            MsgBox("処理中にｴﾗｰが発生しました。" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "ｴﾗｰ")
        End Try

    End Sub

    Private Sub GRDTSUMIDEN1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GRDTSUMIDEN1.CellValueChanged
        ' fromRow and fromCol start at 0 and change only when an edit begins. Value changes made
        ' before any cell has been edited, such as filling the grid on load, therefore do not
        ' mark the screen as edited.
        If fromRow = 0 AndAlso fromCol = 0 Then Exit Sub
        ' Editing any cell other than (0,0) qualifies; row 0, column 2, for example, sets
        ' mblnEdit. Column 0 is read-only, so no edit begins there.
        mblnEdit = True
    End Sub


End Class
