' Edits export records in three tabbed grids: GRDYUSYUTU1 and GRDYUSYUTU2 with full dates, places
' and destinations, and GRDYUSYUTU3 with product quantities whose date columns are hidden. The
' report header line is kept in GRDHEAD.Tag. Load builds the columns in ClearForm. Cell edits,
' right-click pickers (MouseDown_Renamed) and ValidateEdit fill name columns and add rows, and
' edit events set mblnEdit. Update (Command1 or Ctrl+S) runs CheckItem: SaveCSV writes every grid
' to a temporary CSV and records running row counts in mTab, ErrChk produces a result file, and
' each result line is mapped back through mTab to a grid cell, coloured and collected into mstrErr
' before InsertDB may store the data. When gCommand is set, only the cell given by gRow/gCol is
' coloured and focused, and nothing is saved.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.PowerPacks
Imports System.ComponentModel
Imports System.IO
Friend Class frmYusyutuJisseki
    Inherits System.Windows.Forms.Form
    ''' <summary>
    ''' Error list that frmMain shows for this form, one comma-separated entry per line, built by
    ''' CheckItem; in command mode it is cut down to the single entry that matches gRow/gCol.
    ''' </summary>
    Dim mstrErr As String
    ''' <summary>
    ''' True only while CheckItem is reading the check result file.
    ''' </summary>
    Dim mblnUpdate As Boolean
    ''' <summary>
    ''' Cell where the last edit began in GRDYUSYUTU1, set by the CellBeginEdit handler; the pairs
    ''' for grids 2 and 3 follow the same rule, and CellValueChanged reads them.
    ''' </summary>
    Dim fromCol1 As Integer
    Dim fromRow1 As Integer
    Dim fromCol2 As Integer
    Dim fromRow2 As Integer
    Dim fromCol3 As Integer
    Dim fromRow3 As Integer
    ''' <summary>
    ''' Set by value changes, row deletes and picker entries, and cleared only after a successful
    ''' InsertDB; FormClosing asks before discarding when it is True, and CheckItem asks before
    ''' saving when it is False.
    ''' </summary>
    Public mblnEdit As Boolean
    ''' <summary>
    ''' Passed unchanged to ErrChk, InsertDB and PrintSPD; mType goes only to ErrChk.
    ''' </summary>
    Public mSyubetsu As String
    Public mType As String
    ''' <summary>
    ''' Running counts of non-new rows filled by SaveCSV: mTab(0) = 0 and mTab(n) = rows in grids 1
    ''' to n, so 3, 2 and 1 rows give {0, 3, 5, 6}; CheckItem needs these to turn a row code across
    ''' all grids into a grid and a row, so SaveCSV must run first.
    ''' </summary>
    Dim mTab(3) As Integer
    Public mblnDBRead As Boolean
    ''' <summary>
    ''' Pushing the list on activation and clearing it on Deactivate keeps frmMain showing only the
    ''' active form's errors.
    ''' </summary>
    Private Sub frmYusyutuJisseki_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        Call frmMain.SetErrMsg(Me, mstrErr)    ' ※エラーメッセージをセット
    End Sub
    Private Sub frmYusyutuJisseki_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
        Call ResizeControl(Me)
    End Sub
    Private Sub frmYusyutuJisseki_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
        Call frmMain.SetErrMsg(Me, vbNullString) ' ※エラーメッセージをセット（クリア）
    End Sub
    ''' <summary>
    ''' Only digits, Backspace, '-', '.' and character codes 65 to 122 (the letters and the few
    ''' symbols between the two cases) pass; any other key is replaced by character 0 and marked
    ''' handled, so it goes no further.
    ''' </summary>
    Private Sub frmYusyutuJisseki_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 48 To 57, System.Windows.Forms.Keys.Back, 45, 46, 65 To 122
            Case Else
                KeyAscii = 0
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub
    Private Sub frmYusyutuJisseki_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData holds the modifier flags above the low 16 bits; dividing by &H10000 leaves 1 for
        ' Shift, 2 for Ctrl and 4 for Alt, so only Ctrl alone passes and Ctrl+Shift+S (3) is
        ' ignored.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If Shift <> 2 Then Exit Sub

        Select Case KeyCode
            Case System.Windows.Forms.Keys.S
                ' Ctrl+S follows the same rule as the button: nothing happens while the update
                ' button is disabled.
                If Command1.Enabled = False Then Exit Sub
                ' Focus moves off the data grids first, so a cell still in edit mode is left and
                ' its value committed before CheckItem reads the grids.
                GRDHEAD.Focus()
                Call CheckItem()
                KeyCode = 0
                ' The key stops here: Mono's grid begins an edit on Ctrl+S, which on the new row adds a blank row.
                eventArgs.Handled = True
            ' Closing goes through FormClosing, so the unsaved-edit question still applies.
            Case System.Windows.Forms.Keys.Q
                Call Me.Close()
        End Select
    End Sub
    Private Sub frmYusyutuJisseki_FormClosing(ByVal eventSender As Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
        ' Starts from the incoming Cancel value and is written back only when the close goes
        ' ahead.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        If mblnEdit Then
            ' Answering No cancels the close.
            If MsgBox("画面内は編集されていますが、破棄して終了しますか?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Cancel = False
            Else
                Cancel = True
                eventArgs.Cancel = True
                Exit Sub
            End If
        End If
        ' These teardown calls run only when the close is not cancelled; answering No leaves
        ' before any of them.
        Call HaitaOut(Me.Tag)
        Call frmMain.SetErrMsg(Me, vbNullString)
        Call SetFrmMove(Me)
        Call QuitExec(Me)
        eventArgs.Cancel = Cancel
    End Sub
    Private Sub frmYusyutuJisseki_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
        Me.MaximizeBox = False
        Me.MinimizeBox = False
        ' ClearForm must run before any data reaches the grids, because it adds the columns that
        ' every other routine addresses by index.
        Call ClearForm()
        Call MoveFrm(Me)
    End Sub
    Private Sub ClearForm()
        Dim ctl
        With GRDHEAD
        End With
        ' Grids 1 and 2 share one layout: indices 0-2 are the date parts, 3/4 the loading place
        ' name and code, 5/6 the item name and code, 7 the quantity, 8/9 the destination name and
        ' code, and 10 is hidden. SaveCSV writes only the writable columns from index 3 on, so
        ' making a column read-only also drops it from the saved file.
        With GRDYUSYUTU1
            .Columns.Add("G1C01", "輸出年")
            .Columns.Add("G1C02", "輸出月")
            .Columns.Add("G1C03", "輸出日")
            .Columns.Add("G1C04", "積出地")
            .Columns.Add("G1C05", "積出地C")
            .Columns.Add("G1C06", "原油名")
            .Columns.Add("G1C07", "原油名C")
            .Columns.Add("G1C08", "輸出量(kl)")
            .Columns.Add("G1C09", "輸出先")
            .Columns.Add("G1C10", "輸出先C")
            ' The hidden last column holds a company code for the row: the right-click picker
            ' fills it on new rows from GetHead of the header, and SaveCSV uses gKigyoCD when it
            ' is blank.
            .Columns.Add("G1C11", "")
            .Columns("G1C11").Visible = False

            ' Name columns are not typed into; ValidateEdit or the picker fills each one from the
            ' code column to its right.
            .Columns("G1C04").ReadOnly = True
            .Columns("G1C06").ReadOnly = True
            .Columns("G1C09").ReadOnly = True
            .Columns("G1C01").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C02").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C03").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C04").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C05").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C06").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C07").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C08").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C09").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C10").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ' Rows stay in entry order, which SaveCSV and CheckItem rely on when they map
            ' positions in the saved file back to grid rows.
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

            .RowsDefaultCellStyle.BackColor = System.Drawing.Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.Aqua
        End With
        With GRDYUSYUTU2
            .Columns.Add("G2C01", "輸出年")
            .Columns.Add("G2C02", "輸出月")
            .Columns.Add("G2C03", "輸出日")
            .Columns.Add("G2C04", "積出地")
            .Columns.Add("G2C05", "積出地C")
            .Columns.Add("G2C06", "製品名")
            .Columns.Add("G2C07", "製品名C")
            .Columns.Add("G2C08", "輸出量(kl)")
            .Columns.Add("G2C09", "輸出先")
            .Columns.Add("G2C10", "輸出先C")
            .Columns.Add("G2C11", "")
            .Columns("G2C11").Visible = False

            .Columns("G2C04").ReadOnly = True
            .Columns("G2C06").ReadOnly = True
            .Columns("G2C09").ReadOnly = True
            .Columns("G2C01").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C02").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C03").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C04").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G2C05").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C06").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G2C07").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C08").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C09").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G2C10").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns("G2C01").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C02").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C03").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C04").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C05").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C06").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C07").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C08").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C09").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C10").SortMode = DataGridViewColumnSortMode.NotSortable

            .Columns("G2C01").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C02").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C03").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C04").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C05").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C06").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C07").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C08").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C09").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C10").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            .RowsDefaultCellStyle.BackColor = System.Drawing.Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.Aqua
        End With
        ' Grid 3 layout: indices 0-2 are hidden date parts, 3 the product name (read-only), 4 its
        ' code, 5 the quantity and 6 a hidden company code. When the date parts are blank, SaveCSV
        ' and ValidateEdit take them from fields 1-3 of the header tag.
        With GRDYUSYUTU3
            .Columns.Add("G3C01", "輸出年")
            .Columns.Add("G3C02", "輸出月")
            .Columns.Add("G3C03", "輸出日")
            .Columns.Add("G3C04", "製品名")
            .Columns.Add("G3C05", "製品名C")
            .Columns.Add("G3C06", "輸出量(kl)")
            .Columns.Add("G3C07", "")
            .Columns("G3C01").Visible = False
            .Columns("G3C02").Visible = False
            .Columns("G3C03").Visible = False
            .Columns("G3C07").Visible = False

            .Columns("G3C04").ReadOnly = True
            .Columns("G3C01").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C02").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C03").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C04").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G3C05").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C06").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C07").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns("G3C01").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C02").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C03").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C04").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C05").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C06").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C07").SortMode = DataGridViewColumnSortMode.NotSortable

            .Columns("G3C01").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C02").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C03").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C04").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C05").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C06").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C07").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            .RowsDefaultCellStyle.BackColor = System.Drawing.Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = System.Drawing.Color.Aqua
        End With
For	Each ctl In Controls
	If TypeName(ctl) = "DataGridView" And ctl.Name <> "GRDHEAD" Then
		With ctl
		End With
	End If
Next ctl
End Sub
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command1.Click, Command2.Click, Command3.Click
        ' The last character of the clicked button's name picks the action, so renaming a button
        ' changes what it does.
        Dim tId As String = DirectCast(eventSender, System.Windows.Forms.Button).Name.Substring(DirectCast(eventSender, System.Windows.Forms.Button).Name.Length - 1) ' 2014/4/16
        Dim i As Short = 0
        ' As with Ctrl+S, focus leaves the data grids so a pending cell edit is committed before
        ' the grids are read.
        GRDHEAD.Focus()
        Select Case tId
            Case "1" ' 更新(&S)
                Call CheckItem()
            Case "3" ' 閉じる(&X)
                Call Me.Close()
            Case "2" ' 印刷(&P)
            ' Tab index 0-2 picks grid 1-3. The title is the label text plus the tab text in 《》,
            ' and the GRDHEAD cell at column 1, row 4 and the header tag are passed along.
            Select Case TABMAIN.SelectedIndex
                    Case 0
                        Call PrintSPD(GRDHEAD, GRDYUSYUTU1, lblTitle.Text & "《" & TABMAIN.TabPages(TABMAIN.SelectedIndex).Text & "》", GRDHEAD.Item(1, 4).Value, GRDHEAD.Tag, mSyubetsu, "")
                    Case 1
                        Call PrintSPD(GRDHEAD, GRDYUSYUTU2, lblTitle.Text & "《" & TABMAIN.TabPages(TABMAIN.SelectedIndex).Text & "》", GRDHEAD.Item(1, 4).Value, GRDHEAD.Tag, mSyubetsu, "")
                    Case 2
                        Call PrintSPD(GRDHEAD, GRDYUSYUTU3, lblTitle.Text & "《" & TABMAIN.TabPages(TABMAIN.SelectedIndex).Text & "》", GRDHEAD.Item(1, 4).Value, GRDHEAD.Tag, mSyubetsu, "")
                End Select
        End Select
Exit Sub
    End Sub
    Private Sub ExecCopyGrid(ByRef Grid As DataGridView)
        Dim flexMergeNever, FLEX_FS_REPEAT, HIDDEN_ED, flexHighlightNever, flexcpBackColor, BLUE As Object
        Dim ctl As Object
        With cpyGrid
For	Each ctl In Controls
	If TypeName(ctl) = "DataGridView" And ctl.Name <> "GRDHEAD" Then
		With ctl
			.Cell(flexcpBackColor, 0, 0, .FixedRows - 1, .Cols - 1) = BLUE
			If .FixedCols > 0 Then .Cell(flexcpBackColor, 0, 0, .Rows - 1, .FixedCols - 1) = BLUE
			.HighLight = flexHighlightNever
			.Editable = True
			.ColDataType(-1) = HIDDEN_ED
			.FillStyle = FLEX_FS_REPEAT
			.MergeCol(-1) = True
			.MergeRow(-1) = True
			.MergeCells = flexMergeNever
		End With
	End If
Next ctl
		End With
        Dim r As Integer
        For r = 0 To Grid.Rows.Count - 2
        Next r
    End Sub
    ''' <summary>
    ''' Saves the grids, runs ErrChk on them, and reads its result file. Each entry colours a cell
    ''' and becomes one line of mstrErr. Without gCommand it then stores the data with InsertDB and
    ''' closes the form when there are no entries or the user accepts them. With gCommand it never
    ''' stores; it only shows and focuses the entry at gRow/gCol. Any run-time error jumps to
    ''' JumpEnd.
    ''' </summary>
    Public Function CheckItem() ' Upd 2018/03/21
        Dim typ As String
        Dim i As Integer
        Dim r As Integer
        Dim p As Integer
        Dim cnt As Integer
        Dim Buff As String
        Dim Col As Integer
        Dim lCode As Integer
        Dim downLoadFileName As String
        Dim tmpline() As String
        Dim fileno As Integer
        Dim tmpFileName As String
        Dim errDetail As String
        Dim errFlg As Boolean
        Dim errBaifu As Boolean
        Dim Ret As Boolean
        Dim txtBuf As String
        Dim grd As DataGridView
        Dim comp As Boolean
        Dim errString As String
        Dim strings(8) As String
        Dim MYu As Integer                    ' Add 2018/03/21
        Dim cnvOUT As mtypCnvName_OUT
        Dim cnvIN As mtypCnvName_IN
        Dim ErrTab As Integer
        Dim errCell As DataGridViewCell
        Dim errFormName As String
        Dim ButtonReturn As ButtonRet
        On Error GoTo JumpEnd
        ' The question is skipped in command mode, and the check always runs when the user does
        ' not answer No.
        If mblnEdit = False Then ' 画面内が未編集の場合は更新して正常終了
            If gCommand = False Then ' 2016/11/09
                If SetMsgBox("画面内の情報は修正されていません" & vbCrLf & "更新しますか?", vbCritical + vbYesNo, "") = vbNo Then
                    Exit Function
                End If
            End If
        End If
        Ret = False                                                                     ' 基本ファイル更新フラグOFF
        ' Besides writing the file, SaveCSV refreshes mTab, which the row mapping below depends
        ' on.
        downLoadFileName = SaveCSV()                                                    ' データ保存
        ' ErrChk writes the result file path into this buffer of 255 null characters, and only the
        ' text before the first null is kept. If the buffer comes back unchanged, InStr finds a
        ' null at position 1, the name is empty, no file is read, comp stays False, and the user
        ' sees the failed-check message.
        tmpFileName = New String(ChrW(0), 255)
        Call ErrChk(downLoadFileName, mType, mSyubetsu, tmpFileName, 0, "", "", "", ButtonRet.BR_NOTEDIT)      ' 入力チェック
        tmpFileName = VB.Left(tmpFileName, InStr(tmpFileName, vbNullChar) - 1)          ' TMPファイル名取得
        If IsFile(tmpFileName) > 0 Then
            ' Colours from an earlier check are cleared on all three grids before the new results
            ' are applied.
            ClearColorGrid(GRDYUSYUTU1)
            ClearColorGrid(GRDYUSYUTU2)
            ClearColorGrid(GRDYUSYUTU3)
            mstrErr = vbNullString
            mblnUpdate = True
            r = 0
            fileno = FreeFile()
            FileOpen(fileno, tmpFileName, OpenMode.Input)
            ' r counts every line read, including empty lines and the COMPLETE marker, so a result
            ' with no entries leaves r at 1, which the save path below tests.
            Do Until EOF(fileno)
                r = r + 1
                Buff = LineInput(fileno)
                If UCase(Buff) = "COMPLETE" Then
                    comp = True
                    Exit Do
                ElseIf UCase(Buff) = "HEADER-ERROR" Then                    ' ヘッダ破損エラー
                    errFlg = True
                    Exit Do
                Else
                    If Len(Buff) > 0 Then
                        ' Fields used from a result line: 1 receipt date, 3 data type, 6 row code
                        ' across all grids, 7 column code, 8 severity ("0" is an error, anything
                        ' else a warning) and 9 message text; a line with fewer than ten fields
                        ' raises an error and ends in JumpEnd.
                        tmpline = Split(Buff, ",")
                        cnvIN.DataType = tmpline(3)                           ' データ区分(TMP[3])
                        cnvIN.JushinDate = tmpline(1)                         ' 受信年月日(TMP[1])
                        cnvIN.MotoFile = downLoadFileName                     ' 元ファイル名(ダウンロードファイル名と同じ)
                        cnvIN.V_Code = tmpline(6)                             ' 縦コード(TMP[6])
                        cnvIN.H_Code = tmpline(7)                             ' 横コード(TMP[7])
                        lCode = gLng_Convert_ListCaption(cnvIN, cnvOUT)     ' 入力チェックメッセージテーブル変換(項目名取得)
                        ' A line whose conversion returns a negative code is skipped entirely: no
                        ' colour and no entry.
                        If lCode >= 0 Then
                            errFormName = Me.Text & ","                     ' エラー情報ファイルの 1:フォーム名
                            ' With mTab = {0, 3, 5, 6}, row codes 0-2 go to grid 1 and 3-4 to grid
                            ' 2, and 5 or any higher code goes to grid 3.
                            Select Case cnvIN.V_Code
                                Case Is < mTab(1)
                                    ErrTab = 1
                                Case mTab(1) To mTab(2) - 1
                                    ErrTab = 2
                                Case Else
                                    ErrTab = 3
                            End Select
                            Select Case ErrTab
                                Case 1
                                    grd = GRDYUSYUTU1
                                Case 2
                                    grd = GRDYUSYUTU2
                                Case 3
                                    grd = GRDYUSYUTU3
                            End Select
                            ' Row inside the chosen grid: row code 4 with mTab(1) = 3 gives row 1,
                            ' the second row of grid 2.
                            MYu = cnvIN.V_Code - mTab(ErrTab - 1)           ' Add 2018/03/21
                            errFormName = errFormName & Me.TABMAIN.TabPages(ErrTab - 1).Text & "," ' エラー情報ファイルの 2:タブ名
                            Select Case ErrTab
                                Case 1 : errFormName = errFormName & cnvOUT.V_Name & ","  ' 3:表の前の表示
                                ' The & operator binds more loosely than + and -, so the row
                                ' number is worked out first, with the text field turned into a
                                ' number under Option Strict Off. Row code 4 with grid 1 at
                                ' Rows.Count 4 (3 rows plus the new row) gives 4 - 3 + 1 = "2行目",
                                ' the 1-based row in grid 2; tab 3 subtracts the rows of both
                                ' earlier grids.
                                Case 2 : errFormName = errFormName & tmpline(6) - (GRDYUSYUTU1.Rows.Count - 1) + 1 & "行目,"
                                Case 3 : errFormName = errFormName & tmpline(6) - ((GRDYUSYUTU1.Rows.Count - 1 + (GRDYUSYUTU2.Rows.Count - 1))) + 1 & "行目,"
                            End Select
                            errFormName = errFormName & cnvOUT.H_Name & "," ' 4:HサブCaption
                            errFormName = errFormName & tmpline(9) & "," ' 5:エラーメッセージCaption
                            errFormName = errFormName & ErrTab & "," ' 6:タブ番号 ⇒ページ切り替えに有効な形に変更
                            errFormName = errFormName & MYu & "," ' 7:行番号
                            ' The horizontal code becomes a grid column for field 8. 0 stays 0, 4
                            ' becomes -1, the bonded grid's code 7 becomes the column after
                            ' m33(3), and the rest go through f33. For 0 and 4, Col is -1 and no
                            ' cell is coloured.
                            Col = -1
                            If cnvIN.H_Code = 0 Then
                                errFormName = errFormName & 0
                            ElseIf cnvIN.H_Code >= 1 And cnvIN.H_Code <= 3 Then
                                errFormName = errFormName & f33(cnvIN.H_Code)      ' 8:列番号
                                Col = f33(cnvIN.H_Code)
                            ElseIf cnvIN.H_Code = 4 Then ' 横にタイトル名がある場合
                                errFormName = errFormName & -1 ' 8:列番号
                            ElseIf cnvIN.H_Code = 7 Then
                                If grd.Name = "GRDYUSYUTU3" Then
                                    errFormName = errFormName & (m33(3) + 1)   ' 8:列番号        ' Add 2018/03/21
                                    Col = CInt(m33(3)) + 1
                                Else
                                    errFormName = errFormName & f33(cnvIN.H_Code - 1)    ' 8:列番号
                                    Col = f33(cnvIN.H_Code - 1)
                                End If
                            ElseIf cnvIN.H_Code > 4 Then
                                errFormName = errFormName & f33(cnvIN.H_Code - 1)    ' 8:列番号
                                Col = f33(cnvIN.H_Code - 1)
                            End If
                            ' In command mode only the entry for the requested cell is coloured,
                            ' but every entry is still added to mstrErr below.
                            If gCommand Then
                                If (gRow = cnvIN.V_Code) And (gCol = cnvIN.H_Code) Then
                                    ' The error colour overwrites any colour, while a warning
                                    ' colours a cell only if it is not already marked as an error,
                                    ' so an error stays visible whatever order the entries arrive
                                    ' in; errBaifu records that at least one error was seen.
                                    If tmpline(8) = "0" Then                        ' Upd 2018/03/21
                                        If Col >= 0 Then grd.Item(Col, MYu).Style.BackColor = ERRBKCOLOR ' エラー                ' Add 2018/03/21
                                        errBaifu = True
                                    Else
                                        If Col >= 0 AndAlso grd.Item(Col, MYu).Style.BackColor <> ERRBKCOLOR Then grd.Item(Col, MYu).Style.BackColor = WNGBKCOLOR ' 警告
                                    End If
                                End If
                            Else
                                If tmpline(8) = "0" Then                            ' Upd 2018/03/21
                                    If Col >= 0 Then grd.Item(Col, MYu).Style.BackColor = ERRBKCOLOR ' エラー                    ' Add 2018/03/21
                                    errBaifu = True
                                Else
                                    If Col >= 0 AndAlso grd.Item(Col, MYu).Style.BackColor <> ERRBKCOLOR Then grd.Item(Col, MYu).Style.BackColor = WNGBKCOLOR ' 警告     ' Add 2018/03/21
                                End If
                            End If
                            grd.Refresh()
                            ' The grid is chosen again for every line, so the reference is dropped
                            ' here.
                            grd = Nothing
                            errFormName = errFormName & ",GRDYUSYUTU" ' 9:どの表?(POOL略記・MUT略記・BMR略記)
                            mstrErr = mstrErr & errFormName & vbCrLf
                            ' When several entries match gRow/gCol, the last one is kept; command
                            ' mode later shows only this entry.
                            If (gRow = cnvIN.V_Code) And (gCol = cnvIN.H_Code) Then
                                errString = errFormName
                            End If
                        End If
                    End If
                End If
            Loop
            FileClose(fileno)
            fileno = 0
            mblnUpdate = False
        End If
        ' Also reached when no result file was found, or when the file ended without the COMPLETE
        ' marker or with HEADER-ERROR.
        If comp = False Then ' TMPファイルが完成していない場合
            txtBuf = "エラーチェックに失敗しました"
            Call SetMsgBox(txtBuf, vbCritical, "")
            If errFlg = True Then ' ヘッダエラーがあった場合(HEADER-ERROR)
                txtBuf = "エラーが発生しました" & vbCrLf & "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf & "ヘッダ項目を修正しますか？" ' 2016/11/09
                If SetMsgBox(txtBuf, vbYesNo, Me.Text) = vbYes Then                                                                ' 2016/11/09
                    ' The edited header is stored back into GRDHEAD.Tag, which SaveCSV writes as
                    ' the first line on the next check; nothing is re-checked now.
                    GRDHEAD.Tag = cInputBox("ヘッダを編集してください", "編集", GRDHEAD.Tag)
                End If
            End If
            Exit Function
        End If
        ' r = 1 means the first line read was COMPLETE, so there were no entries and the data is
        ' saved without asking; in command mode this never saves.
        If r = 1 And (Not gCommand) Then ' 1行のみの場合かつコマンドオプションが入っていない場合
            Ret = InsertDB(Me.Tag, downLoadFileName, mSyubetsu) ' Upd 2020/04/18
            If Ret = False Then Exit Function
            mblnEdit = False                                                            ' 2012
            txtBuf = "正常に更新されました"
            Call SetMsgBox(txtBuf, vbInformation, Me.Text)
            Call Me.Close()
            Exit Function
        End If
        ' Entries exist here. errBaifu False means they are all warnings. Yes saves and closes,
        ' and No falls through to the error message.
        If (Not gCommand) Then ' コマンドオプションが入っていない場合
            If errBaifu = False Then ' 警告文
                If SetMsgBox("警告が存在しますが保存しますか？", vbYesNo + vbCritical, "") = vbYes Then
                    Ret = InsertDB(Me.Tag, downLoadFileName, mSyubetsu) ' Upd 2020/04/18
                    If Ret = False Then Exit Function
                    mblnEdit = False                                                            ' 2012
                    txtBuf = "正常に更新されました" ' 2016/11/09
                    Call SetMsgBox(txtBuf, vbInformation, Me.Text)                              ' 2016/11/09
                    Call Me.Close() ' 2016/11/09
                    Exit Function
                End If
            Else ' エラー文
                If SetMsgBox("エラーが存在しますが保存しますか？", vbYesNo + vbCritical, "") = vbYes Then
                    Ret = InsertDB(Me.Tag, downLoadFileName, mSyubetsu) ' Upd 2020/04/18
                    If Ret = False Then Exit Function
                    mblnEdit = False                                                            ' 2012
                    txtBuf = "エラーが存在しますが更新されました"
                    Call SetMsgBox(txtBuf, vbInformation, Me.Text) ' 2016/11/09
                    Call Me.Close() ' 2016/11/09
                    Exit Function
                End If
            End If
        End If
        ' Reached when the user declines to save, or always in command mode.
        If (Not gCommand) Then ' コマンドオプションが入っていない場合
            txtBuf = "エラーがあります" & vbCrLf & "エラー項目を修正してください"
            Call SetMsgBox(txtBuf, vbCritical, "")
        End If
        ' Each entry ends with a two-character CRLF, and only the final one is removed.
        If Len(mstrErr) > 0 Then mstrErr = VB.Left(mstrErr, Len(mstrErr) - 2) ' 最後のCrlfは削除
        Call frmMain.SetErrMsg(Me, mstrErr)    ' ※エラーメッセージをセット
        ' What follows runs only in command mode and moves to the cell given by gRow/gCol.
        If gCommand = False Then Exit Function ' 2016/11/09
        ' エラー行を表示(エラー行に移動)
        Select Case gRow
            Case Is < mTab(1)
                ErrTab = 1
            Case mTab(1) To mTab(2) - 1
                ErrTab = 2
            Case Else
                ErrTab = 3
        End Select

        Select Case ErrTab
            Case 1
                grd = GRDYUSYUTU1
            Case 2
                grd = GRDYUSYUTU2
            Case 3 : grd = GRDYUSYUTU3
        End Select

        MYu = gRow - mTab(ErrTab - 1)                                           ' Y座標のスタート番号をマイナスした値

        Select Case gCol
            Case 0, 1, 2, 3
            Case Else : GoTo labelSkip
        End Select
labelSkip:

        ' Tabs 0-2 hold grids 1-3, hence ErrTab - 1.
        TABMAIN.SelectedIndex = ErrTab - 1
        grd.Focus()
        grd = Nothing

        ' The message is narrowed to the matching entry. When nothing matched, the Activated
        ' handler is called directly to push the now-empty message to frmMain, and the user is
        ' told.
        mstrErr = errString
        If Len(errString) <= 0 Then
            frmYusyutuJisseki_Activated(Me, New System.EventArgs())                    ' Add 2018/03/19
            txtBuf = "エラーが発生していた可能性がありますが、自動修正を行いました"
            Call SetMsgBox(txtBuf, vbExclamation, Me.Text)                                      ' Add 2018/03/21
        End If
Exit Function
JumpEnd:
        ' fileno is set to 0 after the normal close, so this closes the file only when an error
        ' interrupted the read.
        If fileno > 0 Then FileClose(fileno)
        txtBuf = "エラーが発生しました" & vbCrLf & "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf & "コマンドライン = " & gStrCommand ' 2016/11/09
        Call SetMsgBox(txtBuf, vbCritical, Me.Text)                                                                                        ' 2016/11/09

    End Function
    ''' <summary>
    ''' Writes the header line (unless Csv is True), then one line per non-new row of grids 1, 2 and
    ''' 3 in that order. The same lines go into gLine and the running row counts into mTab. It
    ''' returns the file path, which CheckItem passes to ErrChk and InsertDB.
    ''' </summary>
    Public Function SaveCSV(Optional ByRef Csv As Boolean = False) As String
        Dim i As Integer
        Dim j As Integer
        Dim Buff As String
        Dim Line() As String
        Dim Tab As Integer
        Dim Grd As DataGridView
        Dim cnt As Integer
        ' gLine restarts as one empty element; the first written line replaces index 0, and with
        ' no rows gLine keeps that single empty string.
        gLine = New String(0) {}
        mTab(0) = 0
        cnt = 0
        Dim Lno As Integer
        Dim fileno As Integer
        Dim tmpline() As String ' Add 2018/03/21
        Dim outfile As String   ' Add 2020/04/18
        ' The file name in the temp folder is fixed, and any earlier copy is deleted, so each call
        ' starts a fresh file.
        outfile = GetTempPath() & "\tmp33.csv"
        If IsFile(outfile) > 0 Then                 ' Add 2020/04/18
            File.Delete(GetTempPath() & "\tmp33.csv")
        End If
        fileno = FreeFile()
        FileOpen(fileno, GetTempPath() & "\tmp33.csv", OpenMode.Output)          ' Upd 2020/04/18
        If Csv = False Then PrintLine(fileno, GRDHEAD.Tag)                      ' ヘッダ追加
        For Tab = 1 To 3
            If Tab = 1 Then
                Grd = GRDYUSYUTU1
            ElseIf Tab = 2 Then
                Grd = GRDYUSYUTU2
            Else
                Grd = GRDYUSYUTU3
            End If
            ' Rows.Count - 2 leaves out the new row at the end. cnt counts each of these rows
            ' whether or not a line is written, so mTab matches the grids' row indices.
            For i = 0 To Grd.Rows.Count - 2
                With Grd
                    ' Each line begins with "33" and the grid number, for example "331," for grid
                    ' 1.
                    Buff = "33" & Tab & ","
                    ReDim Line(.Columns.Count)
                    For j = 0 To .Columns.Count - 1
                        Line(j) = Grd.Item(j, i).Value
                    Next j
                    ' A blank hidden company cell is replaced by gKigyoCD in the written line
                    ' only; the grid cell is left as it is.
                    If LenTrim(Line(.Columns.Count - 1)) <= 0 Then Line(.Columns.Count - 1) = gKigyoCD
                    ' Grid 3 lines read "333,year,month,day,company,code,quantity". The date comes
                    ' from header tag fields 1-3 when all three cells are blank.
                    If Tab = 3 Then
                        If LenTrim(Line(0) & Line(1) & Line(2)) <= 0 Then
                            tmpline = Split(GRDHEAD.Tag, ",")
                            Buff = Buff & tmpline(1) & "," & tmpline(2) & "," & tmpline(3) & ","
                        Else
                            Buff = Buff & Line(0) & "," & Line(1) & "," & Line(2) & ","
                        End If
                        Buff = Buff & Line(.Columns.Count - 1)
                        Buff = Buff & "," & Line(4)
                        Buff = Buff & "," & Line(5)
                    Else
                        ' Grid 1 and 2 lines read "33n,year,month,day,company" followed by every
                        ' writable column from index 3 to the second-to-last: loading place code,
                        ' item code, quantity and destination code. The read-only name columns are
                        ' skipped.
                        Buff = Buff & Line(0) & "," & Line(1) & "," & Line(2) & ","
                        Buff = Buff & Line(.Columns.Count - 1)
                        For j = 3 To .Columns.Count - 2
                            If .Columns(j).ReadOnly = False Then
                                Buff = Buff & "," & Line(j)
                            End If
                        Next
                    End If
                    cnt = cnt + 1
                End With
                If Len(Trim(Buff)) > Len("321") Then
                    PrintLine(fileno, Buff)
                    ReDim Preserve gLine(Lno)
                    gLine(Lno) = Buff
                    Lno = Lno + 1
                End If
            Next i
            Grd = Nothing
            ' Running total after this grid, e.g. 3 rows then 2 rows give mTab(1) = 3 and mTab(2)
            ' = 5.
            mTab(Tab) = cnt
        Next Tab
        FileClose(fileno)
        Return GetTempPath() & "\tmp33.csv"
    End Function
    Private Sub AfterRowColChange(ByVal OldRow As Integer, ByVal OldCol As Integer, ByVal NewRow As Integer, ByVal NewCol As Integer, ByRef GRD As DataGridView)
   End Sub
    ''' <summary>
    ''' An edit is cancelled while the update button is disabled or while Shift is held (the high
    ''' bit &amp;H8000 of GetAsyncKeyState is set while the key is down). Otherwise only the columns
    ''' m33(0) to m33(UBound - 1), plus m33(3) + 1 in grid 3, may be edited; any other column is
    ''' cancelled.
    ''' </summary>
    Private Sub BeforeEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef Cancel As Boolean, ByRef GRD As DataGridView)
        Cancel = Not Command1.Enabled                        ' ※追加※ 03/03/28
        If Cancel = False Then Cancel = ((GetAsyncKeyState(VK_SHIFT) And &H8000) <> 0)
        If Command1.Enabled = False Then Cancel = True
        Dim i As Integer
        ' An allowed column leaves with Cancel as already set, so a disabled button or a held
        ' Shift still blocks the edit.
        For i = 0 To UBound(m33) - 1
            If Col = m33(i) Then Exit Sub
        Next
        If GRD.Name = "GRDYUSYUTU3" Then
            If Col = m33(3) + 1 Then Exit Sub
        End If
        Cancel = True
    End Sub
    Private Sub DblClick(ByRef GRD As DataGridView)
    End Sub
    Private Sub KeyDown_Renamed(ByRef KeyCode As System.Windows.Forms.Keys, ByRef Shift As Boolean, ByRef GRD As DataGridView)
        '*** コピー／貼り付けキーは無効 **************************************************************
        If Shift = True Then
            Select Case KeyCode
                Case System.Windows.Forms.Keys.C
                Case System.Windows.Forms.Keys.V
            End Select
        End If
        '*** DELETE－行削除 *****************************************************************************
        If KeyCode = System.Windows.Forms.Keys.Delete Then                                             ' ※ファンクションキー(DelLine) 03/01/18
            If MsgBox("現在選択されている行を削除しますか?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then
                Exit Sub
            End If
            ' With a single row, its cells are blanked instead of removed. Otherwise the current
            ' row is removed unless it is the grid's new row. mblnEdit is set even when nothing
            ' changed.
            If GRD.Rows.Count = 1 Then               ' ※追加※ 03/03/27
                For i As Integer = 0 To GRD.Columns.Count - 1
                    GRD.Item(i, 0).Value = ""
                Next
            ElseIf Not GRD.Rows.Item(GRD.CurrentCell.RowIndex).IsNewRow Then
                GRD.Rows.Remove(GRD.Rows.Item(GRD.CurrentCell.RowIndex))
            End If                                   ' ※追加※ 03/03/27
            GRD.Focus()
            mblnEdit = True                          ' Add 2003/02/14
        End If
    End Sub
    ''' <summary>
    ''' On a right-click, opens a picker chosen by the clicked column and grid, writes the returned
    ''' code into the clicked cell and its looked-up name one column to the left, or writes the
    ''' three date parts. A click on the new row first adds a real row.
    ''' </summary>
    Private Sub MouseDown_Renamed(ByRef Button As System.Windows.Forms.MouseButtons, ByRef RowIndex As Single, ByRef ColumnIndex As Single, ByRef GRD As DataGridView)
        Dim str As String = Nothing
        Dim Row As Integer
        Dim Col As Integer
        Select Case Button
            Case System.Windows.Forms.MouseButtons.Left
            Case System.Windows.Forms.MouseButtons.Right
                ' Header cells report -1 and are ignored.
                If RowIndex < 0 Or ColumnIndex < 0 Then Exit Sub
                ' The names are swapped: Row holds the column index and Col the row index,
                ' matching GRD.Item(column, row) below; a right-click on row 2 of column 6 gives
                ' Row = 6 and Col = 2.
                Row = ColumnIndex
                Col = RowIndex
                Select Case Row
                   Case 6
                        Select Case GRD.Name
                            Case "GRDYUSYUTU1"
                                str = GetCode(Kbn.e_genyu, GRD.Item(Row, Col).Value, "") ' ※原油コード 03/01/10
                            Case "GRDYUSYUTU2"
                                str = GetCode(Kbn.e_SEY, GRD.Item(Row, Col).Value, "") ' ※製品コード 03/01/15
                        End Select
                    Case 9
                        str = GetCode(Kbn.e_chiiki, GRD.Item(Row, Col).Value, "")               ' ※仕出地域名
                    Case 4
                        Select Case GRD.Name
                            Case "GRDYUSYUTU3"
                                str = GetCode(Kbn.e_SEY, GRD.Item(Row, Col).Value, "") ' ※製品コード 03/01/15
                            Case Else
                                str = GetCode(Kbn.e_kigyojigyosho, GRD.Item(Row, Col).Value, "") ' ※該当事業所名
                        End Select
                    Case 0, 1, 2 ' 日付
                        ' The three date cells are joined and passed to GetDate as its starting
                        ' value.
                        str = GetDate(NzD(GRD.Item(0, Col).Value & GRD.Item(1, Col).Value & GRD.Item(2, Col).Value))
                End Select
                ' In Visual Basic an empty string compares equal to Nothing, so a picker that
                ' returns "" leaves the grid untouched.
                If str <> Nothing Then
                    ' On the new row, a real row is added first, and its hidden company column is
                    ' set from the header; that row takes the clicked index.
                    If Col >= GRD.Rows.Count - 1 Then
                        GRD.Rows.Add()
                        GRD.Item(GRD.Columns.Count - 1, GRD.Rows.Count - 2).Value = GetHead(GRDHEAD.Tag)
                    End If
                    Select Case Row
                        Case 0, 1, 2 ' 日付
                            ' The result is read by fixed positions 0-3, 5-6 and 8-9, so GetDate
                            ' must return year, month and day laid out like "YYYY/MM/DD"; shorter
                            ' text raises an error.
                            GRD.Item(0, Col).Value = str.Substring(0, 4)
                            GRD.Item(1, Col).Value = str.Substring(5, 2)
                            GRD.Item(2, Col).Value = str.Substring(8, 2)
                        Case Else
                            Select Case Row
                                ' Each name goes one column left of its code: 6 to 5, 9 to 8 and 4
                                ' to 3.
                                Case 6
                                    If GRD.Name = "GRDYUSYUTU1" Then
                                        GRD.Item(5, Col).Value = GetName(str, Kbn.e_genyu, False) ' ※原油コード 03/01/10
                                    Else
                                        GRD.Item(5, Col).Value = GetName(str, Kbn.e_SEY, False) ' ※製品コード 03/01/15
                                    End If
                                Case 9
                                    GRD.Item(8, Col).Value = GetName(str, Kbn.e_chiiki, False) ' ※仕出地域名
                                Case 4
                                    Select Case GRD.Name
                                        Case "GRDYUSYUTU3"
                                            GRD.Item(3, Col).Value = GetName(str, Kbn.e_SEY, False) ' ※製品コード 03/01/15
                                        Case Else
                                            GRD.Item(3, Col).Value = GetName(str, Kbn.e_kigyojigyosho, False) ' ※該当事業所名
                                    End Select
                            End Select
                            GRD.Item(Row, Col).Value = str          ' ※コード追加 03/02/19
                    End Select
                    mblnEdit = True                          ' 2003/02/14
                End If
        End Select
        Exit Sub
    End Sub
    ''' <summary>
    ''' Runs after each cell edit or cell exit. Underscores are removed from the value that is read,
    ''' while the cell keeps them. A code in column m33(4), m33(6) or m33(3) has its name looked up
    ''' into the column just left of it, using the lookup that matches the grid.
    ''' </summary>
    Private Sub ValidateEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef GRD As DataGridView)
        Dim data As String
        data = Replace$(GRD.Item(Col, Row).Value, "_", vbNullString)
        Select Case Col
            Case m33(4)
                Select Case GRD.Name
                    Case "GRDYUSYUTU1"
                        GRD.Item(CInt(m33(4)) - 1, Row).Value = GetName(data, Kbn.e_genyu, False)
                    Case "GRDYUSYUTU2"
                        GRD.Item(CInt(m33(4)) - 1, Row).Value = GetName(data, Kbn.e_SEY, False)
                End Select
            Case m33(6)
                    Select Case GRD.Name
                        Case "GRDYUSYUTU1"
                            GRD.Item(CInt(m33(6)) - 1, Row).Value = GetName(data, Kbn.e_chiiki, False)
                        Case "GRDYUSYUTU2"
                            GRD.Item(CInt(m33(6)) - 1, Row).Value = GetName(data, Kbn.e_chiiki, False)
                    End Select
            Case m33(3)
                    Select Case GRD.Name
                        Case "GRDYUSYUTU3"
                            GRD.Item(CInt(m33(3)) - 1, Row).Value = GetName(data, Kbn.e_SEY, False)
                        Case Else
                            GRD.Item(CInt(m33(3)) - 1, Row).Value = GetName(data, Kbn.e_kigyojigyosho, False)
                    End Select
        End Select
        ' When the edited row is the last row and the value is not empty, a row is appended. In
        ' grid 3, the last row's hidden date cells are first filled from header tag fields 1-3 if
        ' all three are blank.
        If Row >= GRD.Rows.Count - 1 And Len(data) > 0 Then
            If GRD.Name = "GRDYUSYUTU3" Then
                If LenTrim(GRD.Item(m33(0), GRD.Rows.Count - 1).Value & GRD.Item(m33(1), GRD.Rows.Count - 1).Value & GRD.Item(m33(2), GRD.Rows.Count - 1).Value) <= 0 Then
                    Dim tmpline() As String
                    tmpline = Split(GRDHEAD.Tag, ",")
                    GRD.Item(m33(0), GRD.Rows.Count - 1).Value = tmpline(1)
                    GRD.Item(m33(1), GRD.Rows.Count - 1).Value = tmpline(2)
                    GRD.Item(m33(2), GRD.Rows.Count - 1).Value = tmpline(3)
                End If
            End If
            GRD.Rows.Add()

        End If
    End Sub
    ''' <summary>
    ''' Columns 4, 6 and 9 keep the key unchanged; every other column passes it through KeyAlpha.
    ''' </summary>
    Private Sub KeyPressEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef KeyAscii As Short, ByRef GRD As DataGridView)
        Select Case Col
            Case 4, 6, 9
            Case Else
                KeyAscii = KeyAlpha(KeyAscii)
        End Select
    End Sub
    Private Sub GRDYUSYUTU1_AfterRowColChange(ByVal OldRow As Integer, ByVal OldCol As Integer, ByVal NewRow As Integer, ByVal NewCol As Integer)
        Call AfterRowColChange(OldRow, OldCol, NewRow, NewCol, GRDYUSYUTU1)
    End Sub
    Private Sub GRDYUSYUTU1_BeforeEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef Cancel As Boolean)
        Call BeforeEdit(Row, Col, Cancel, GRDYUSYUTU1)
    End Sub
    Private Sub GRDYUSYUTU1_DblClick()
        Call DblClick(GRDYUSYUTU1)
    End Sub
    Private Sub GRDYUSYUTU1_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        ' The Short arguments are converted for the shared routine and copied back; a nonzero
        ' Shift becomes True and returns as -1.
        Dim tmpKeyCode As Keys = KeyCode
        Dim tmpShift As Boolean = Shift
        Call KeyDown_Renamed(tmpKeyCode, tmpShift, GRDYUSYUTU1)
        Shift = tmpShift
        KeyCode = tmpKeyCode
    End Sub
    Private Sub GRDYUSYUTU1_KeyPressEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef KeyAscii As Short)
        Call KeyPressEdit(Row, Col, KeyAscii, GRDYUSYUTU1)
    End Sub
    Private Sub GRDYUSYUTU2_AfterRowColChange(ByVal OldRow As Integer, ByVal OldCol As Integer, ByVal NewRow As Integer, ByVal NewCol As Integer)
        Call AfterRowColChange(OldRow, OldCol, NewRow, NewCol, GRDYUSYUTU2)
    End Sub
    Private Sub GRDYUSYUTU2_BeforeEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef Cancel As Boolean)
        Call BeforeEdit(Row, Col, Cancel, GRDYUSYUTU2)
    End Sub
    Private Sub GRDYUSYUTU2_DblClick()
        Call DblClick(GRDYUSYUTU2)
    End Sub
    Private Sub GRDYUSYUTU2_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Dim tmpKeyCode As Keys = KeyCode
        Dim tmpShift As Boolean = Shift
        Call KeyDown_Renamed(tmpKeyCode, tmpShift, GRDYUSYUTU2)
        Shift = tmpShift
        KeyCode = tmpKeyCode
    End Sub
    Private Sub GRDYUSYUTU2_KeyPressEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef KeyAscii As Short)
        Call KeyPressEdit(Row, Col, KeyAscii, GRDYUSYUTU2)
    End Sub
    Private Sub GRDYUSYUTU3_AfterRowColChange(ByVal OldRow As Integer, ByVal OldCol As Integer, ByVal NewRow As Integer, ByVal NewCol As Integer)
        Call AfterRowColChange(OldRow, OldCol, NewRow, NewCol, GRDYUSYUTU3)
    End Sub
    Private Sub GRDYUSYUTU3_BeforeEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef Cancel As Boolean)
        Call BeforeEdit(Row, Col, Cancel, GRDYUSYUTU3)
    End Sub
    Private Sub GRDYUSYUTU3_DblClick()
        Call DblClick(GRDYUSYUTU3)
    End Sub
    Private Sub GRDYUSYUTU3_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Dim tmpKeyCode As Keys = KeyCode
        Dim tmpShift As Boolean = Shift
        Call KeyDown_Renamed(tmpKeyCode, tmpShift, GRDYUSYUTU3)
        Shift = tmpShift
        KeyCode = tmpKeyCode
    End Sub
    Private Sub GRDYUSYUTU3_KeyPressEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef KeyAscii As Short)
        Call KeyPressEdit(Row, Col, KeyAscii, GRDYUSYUTU3)
    End Sub
    Private Sub TABMAIN_Click(ByRef PreviousTab As Short)
    End Sub
    Private Sub GRDYUSYUTU_MouseDown(sender As Object, e As MouseEventArgs) Handles GRDYUSYUTU1.MouseDown, GRDYUSYUTU2.MouseDown, GRDYUSYUTU3.MouseDown
        Dim grd As DataGridView = DirectCast(sender, DataGridView)
        ' PointToScreen of the grid's own Location gives the screen origin offset by Location;
        ' subtracting it and adding Left/Top back leaves the mouse position in grid client
        ' coordinates, which HitTest expects.
        Dim matrix As Drawing.Point = grd.PointToScreen(grd.Location)
        Dim mousepos As New Drawing.Point(MousePosition.X - matrix.X + grd.Left, MousePosition.Y - matrix.Y + grd.Top)
        Dim hit As DataGridView.HitTestInfo = grd.HitTest(mousepos.X, mousepos.Y)
        Call MouseDown_Renamed(e.Button, hit.RowIndex, hit.ColumnIndex, grd)
    End Sub
    ' Also when a cell is left: Mono reads the new row's cells as empty until after CellEndEdit.
    Private Sub GRDYUSYUTU_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles GRDYUSYUTU1.CellEndEdit, GRDYUSYUTU2.CellEndEdit, GRDYUSYUTU3.CellEndEdit, GRDYUSYUTU1.CellLeave, GRDYUSYUTU2.CellLeave, GRDYUSYUTU3.CellLeave
        Dim grd As DataGridView = DirectCast(sender, DataGridView)
        ' e.RowIndex and e.ColumnIndex go in as row and column, unlike the swapped names in
        ' MouseDown_Renamed.
        Call ValidateEdit(e.RowIndex, e.ColumnIndex, grd)
    End Sub
    ''' <summary>
    ''' Routes the KeyDown of all three grids; e.Shift is True while Shift is held.
    ''' </summary>
    Private Sub GRDYUSYUTU3_KeyDown(sender As Object, e As KeyEventArgs) Handles GRDYUSYUTU1.KeyDown, GRDYUSYUTU2.KeyDown, GRDYUSYUTU3.KeyDown
        Dim grd As DataGridView = DirectCast(sender, DataGridView)
        Call KeyDown_Renamed(e.KeyCode, e.Shift, grd)
    End Sub
    ''' <summary>
    ''' Records the last cell edited in each grid for the edited check in CellValueChanged, when
    ''' the edit begins: Mono raises CellLeave only after CellValueChanged.
    ''' </summary>
    Private Sub GRDTSUMIDEN1_CellLeave(sender As Object, e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles GRDYUSYUTU1.CellBeginEdit, GRDYUSYUTU2.CellBeginEdit, GRDYUSYUTU3.CellBeginEdit
        ' Any exception is shown in a message box, and the stored positions keep their previous
        ' values.
        Try
            Select Case DirectCast(sender, DataGridView).Name
                Case GRDYUSYUTU1.Name
                    fromCol1 = e.ColumnIndex
                    fromRow1 = e.RowIndex
                Case GRDYUSYUTU2.Name
                    fromCol2 = e.ColumnIndex
                    fromRow2 = e.RowIndex
                Case GRDYUSYUTU3.Name
                    fromCol3 = e.ColumnIndex
                    fromRow3 = e.RowIndex
            End Select
        Catch ex As Exception
            MsgBox("処理中にｴﾗｰが発生しました。" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "ｴﾗｰ")
        End Try
    End Sub
    ''' <summary>
    ''' Any value change in a grid whose stored edit position is not (0,0) sets mblnEdit, which
    ''' FormClosing and CheckItem read; the positions are never reset, so after the first edit every
    ''' later change in that grid counts, including values set by code.
    ''' </summary>
    Private Sub GRDTSUMIDEN1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles GRDYUSYUTU1.CellValueChanged, GRDYUSYUTU2.CellValueChanged, GRDYUSYUTU3.CellValueChanged
        Select Case DirectCast(sender, DataGridView).Name
            Case GRDYUSYUTU1.Name
                ' Until a cell of this grid has been edited, the stored position stays at (0,0), so
                ' value changes made while the grids are filled do not mark the screen as edited.
                ' An edit of cell (0,0) is ignored too.
                If fromRow1 = 0 AndAlso fromCol1 = 0 Then Exit Sub
            Case GRDYUSYUTU2.Name
                If fromRow2 = 0 AndAlso fromCol2 = 0 Then Exit Sub
            Case GRDYUSYUTU3.Name
                If fromRow3 = 0 AndAlso fromCol3 = 0 Then Exit Sub
        End Select
        mblnEdit = True
    End Sub
End Class
