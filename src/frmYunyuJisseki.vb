' Edits import records in three grids and saves them after an external check; the first grid holds
' crude oil names and the other two hold product names. SaveCSV writes the grids, with the header
' text from GRDHEAD.Tag, to a temporary CSV and records in mTab where each grid's rows start.
' CheckItem passes that CSV to ErrChk and reads back the result file. It maps each finding to a
' grid cell through mTab, colours the cell, and calls InsertDB when the user agrees. Cell edits,
' right-click lookups and Delete go through shared helpers that take the grid as a parameter, and
' user changes set mblnEdit, which drives the save and close questions.
Option Explicit On
Imports VB = Microsoft.VisualBasic
Friend Class frmYunyuJisseki
	
	''' <summary>
	''' Error lines from the last check, one per finding, joined by CRLF. CheckItem fills it and
	''' drops the final CRLF, and Activated passes it to frmMain.
	''' </summary>
	Dim mstrErr As String
	''' <summary>
	''' True only while CheckItem has the check result file open, so its error handler knows whether
	''' to close the file.
	''' </summary>
	Dim mblnUpdate As Boolean
	''' <summary>
	''' These hold the last cell edited in any of the three grids and start at 0.
	''' </summary>
	Dim fromCol As Integer
	Dim fromRow As Integer
	
	''' <summary>
	''' Set by cell value changes, Delete and right-click lookups, and cleared only after a
	''' successful InsertDB. While True, closing asks before discarding, and saving skips the "not
	''' modified" question.
	''' </summary>
	Public mblnEdit As Boolean
	''' <summary>
	''' Passed unchanged to ErrChk, InsertDB and PrintSPD; the code here only reads it.
	''' </summary>
	Public mSyubetsu As String
	''' <summary>
	''' Passed to ErrChk with the CSV and not otherwise read here.
	''' </summary>
	Public mType As String
	''' <summary>
	''' Running data-row totals written by SaveCSV: mTab(0) is 0 and mTab(J) is the number of rows
	''' in grids 1 to J. CheckItem uses mTab(1) and mTab(2) as boundaries to turn a combined row
	''' number back into a grid and a row, so SaveCSV must run before any result is mapped.
	''' </summary>
	Dim mTab(3) As Integer '週次、原油、製品、・・・・
	Public mblnDBRead As Boolean

	''' <summary>
	''' Makes the form an MDI child of frmMain and shows frmMain, so creating this form also brings
	''' up the main window.
	''' </summary>
	<System.Diagnostics.DebuggerNonUserCode()> Public Sub New()
		MyBase.New()
        'この呼び出しは Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.MdiParent = frmMain
        Call frmMain.Show()
    End Sub
	
    ''' <summary>
    ''' Pushes the current error text to frmMain each time this form becomes active, so the display
    ''' follows the form in front.
    ''' </summary>
    Private Sub frmYunyuJisseki_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated

        frmMain.SetErrMsg(Me, mstrErr)
    End Sub
	 	
	
	Private Sub frmYunyuJisseki_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		
		ResizeControl(Me)
	End Sub
	
    ''' <summary>
    ''' Blanks the error display when the form loses activation; Activated restores the display from
    ''' mstrErr.
    ''' </summary>
    Private Sub frmYunyuJisseki_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
		
		frmMain.SetErrMsg(Me, vbNullString)
	End Sub
	
    ''' <summary>
    ''' Keeps only Backspace, '-', '.', digits and ASCII 'A' to 'z'. That last range also admits the
    ''' six symbols that sit between 'Z' and 'a'. Any other key is replaced by NUL and marked
    ''' handled, so it does not reach the control.
    ''' </summary>
    Private Sub frmYunyuJisseki_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
        Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            ' Keys.D0 to Keys.D9 share their codes with the characters '0' to '9', so this range
            ' admits the digit characters.
            Case System.Windows.Forms.Keys.Back, Asc("-"), Asc("."), System.Windows.Forms.Keys.D0 To System.Windows.Forms.Keys.D9
            Case Asc("A") To Asc("z")
            Case Else
                KeyAscii = 0
        End Select
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If

    End Sub
	
    Private Sub frmYunyuJisseki_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData keeps the modifiers in its high bits (Shift 0x10000, Ctrl 0x20000, Alt 0x40000).
        ' The quotient is therefore 2 only when Ctrl alone is held; Ctrl+Shift gives 3 and is
        ' ignored.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If Shift = 2 Then
            Select Case KeyCode
                Case System.Windows.Forms.Keys.S
                    ' A disabled save button also blocks the shortcut.
                    If Command1.Enabled = False Then Exit Sub
                    ' Focus moves off the data grids first, so an open cell edit ends and its
                    ' value is in the grid before SaveCSV reads it.
                    GRDHEAD.Focus()
                    Call CheckItem()
                    KeyCode = 0
                    ' The key stops here: Mono's grid begins an edit on Ctrl+S, which on the new row adds a blank row.
                    eventArgs.Handled = True
                Case System.Windows.Forms.Keys.Q
                    Me.Close()
            End Select
        End If


    End Sub

    ''' <summary>
    ''' Asks before discarding unsaved edits, and answering No cancels the close and skips all
    ''' cleanup. Otherwise it calls HaitaOut with the form's Tag if the save button is enabled,
    ''' clears the error display, and then calls SetFrmMove and QuitExec.
    ''' </summary>
    Private Sub frmYunyuJisseki_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        ' The incoming Cancel flag is written back at the end. A close that was already cancelled
        ' therefore stays cancelled, unless the user has just agreed to discard edits, which sets
        ' it to False.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        If mblnEdit = True Then
            If MsgBox("画面内は編集されていますが、破棄して終了しますか?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical) = MsgBoxResult.Yes Then
                Cancel = False
            Else
                eventArgs.Cancel = True
                Exit Sub
            End If
        End If
        If Command1.Enabled Then HaitaOut(Me.Tag)
        frmMain.SetErrMsg(Me, vbNullString)
        Call SetFrmMove(Me)
        Call QuitExec(Me)
        eventArgs.Cancel = Cancel
    End Sub

    ''' <summary>
    ''' Hides the maximize and minimize boxes, builds the grid columns, and then calls MoveFrm.
    ''' </summary>
    Private Sub frmYunyuJisseki_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        Me.MaximizeBox = False
        Me.MinimizeBox = False
        Call ClearForm()
        Call MoveFrm(Me)

    End Sub

    ''' <summary>
    ''' Gives each data grid the same eleven columns: year, month, day, landing place name and code,
    ''' crude oil or product name and code, quantity, ship name and code, and a hidden last column.
    ''' Each name column is read-only; ValidateEdit or a right-click lookup fills it from the code
    ''' column to its right. Sorting by header click is turned off for the visible columns.
    ''' </summary>
    Private Sub ClearForm()
        Dim ctl As Object
        Dim ColChange, MergeCells As Object
        Dim Ellipsis, RowChange As Object
        Dim flexcpText, flexHighlightAlways As Object

        With GRDHEAD
        End With

        With GRDYUNYU1
            .Columns.Add("G1C01", "検尺完了年")
            .Columns.Add("G1C02", "検尺完了月")
            .Columns.Add("G1C03", "検尺完了日")
            .Columns.Add("G1C04", "陸揚地")
            .Columns.Add("G1C05", "陸揚地C")
            .Columns.Add("G1C06", "原油名")
            .Columns.Add("G1C07", "原油名C")
            .Columns.Add("G1C08", "検尺数量(kl)")
            .Columns.Add("G1C09", "船舶名称")
            .Columns.Add("G1C10", "船舶名称C")
            ' SaveCSV writes this hidden column's value right after the date and substitutes
            ' gKigyoCD when it is blank. Rows added by code get GetHead(GRDHEAD.Tag) here.
            .Columns.Add("G1C11", "")
            .Columns("G1C11").Visible = False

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

            ' SaveCSV also uses ReadOnly to leave these columns out of the CSV, so changing this
            ' flag changes the layout of the written file.
            .Columns("G1C04").ReadOnly = True
            .Columns("G1C06").ReadOnly = True
            .Columns("G1C09").ReadOnly = True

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

            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.Aqua
        End With

        With GRDYUNYU2
            .Columns.Add("G2C01", "検尺完了年")
            .Columns.Add("G2C02", "検尺完了月")
            .Columns.Add("G2C03", "検尺完了日")
            .Columns.Add("G2C04", "陸揚地")
            .Columns.Add("G2C05", "陸揚地C")
            .Columns.Add("G2C06", "製品名")
            .Columns.Add("G2C07", "製品名C")
            .Columns.Add("G2C08", "輸入量(kl)")
            .Columns.Add("G2C09", "船舶名称")
            .Columns.Add("G2C10", "船舶名称C")
            .Columns.Add("G2C11", "")
            .Columns("G2C11").Visible = False

            ' The read-only set matches the first grid, which gives this grid the same CSV layout.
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

            .Columns("G2C04").ReadOnly = True
            .Columns("G2C06").ReadOnly = True
            .Columns("G2C09").ReadOnly = True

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

            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.Aqua
        End With

        With GRDYUNYU3
            .Columns.Add("G3C01", "検尺完了年")
            .Columns.Add("G3C02", "検尺完了月")
            .Columns.Add("G3C03", "検尺完了日")
            .Columns.Add("G3C04", "陸揚地")
            .Columns.Add("G3C05", "陸揚地C")
            .Columns.Add("G3C06", "製品名")
            .Columns.Add("G3C07", "製品名C")
            .Columns.Add("G3C08", "輸入量(kl)")
            .Columns.Add("G3C09", "船舶名称")
            .Columns.Add("G3C10", "船舶名称C")
            .Columns.Add("G3C11", "")
            .Columns("G3C11").Visible = False

            ' The same read-only columns again, and so the same CSV fields as the other grids.
            .Columns("G3C04").ReadOnly = True
            .Columns("G3C06").ReadOnly = True
            .Columns("G3C09").ReadOnly = True

            .Columns("G3C01").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C02").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C03").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C04").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G3C05").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C06").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G3C07").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C08").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C09").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G3C10").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C04").ReadOnly = True
            .Columns("G3C06").ReadOnly = True
            .Columns("G3C09").ReadOnly = True

            .Columns("G3C01").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C02").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C03").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C04").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C05").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C06").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C07").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C08").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C09").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C10").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C01").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C02").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C03").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C04").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C05").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C06").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C07").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C08").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C09").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C10").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.Aqua
        End With

        For Each ctl In Me.Controls
            If TypeName(ctl) = "DataGridView" And ctl.Name <> "GRDHEAD" Then
                With ctl
                    .Cell(flexcpText, 0, 0, .FixedRows - 1, .Cols - 1) = vbNullString
                    If .FixedCols > 0 Then
                        .Cell(flexcpText, 0, 0, .Rows - 1, .FixedCols - 1) = vbNullString
                    End If
                    .HighLight = flexHighlightAlways
                    .Editable = True
                    .ColDataType(-1) = MergeCells
                    .FillStyle = ColChange
                    .MergeCol(-1) = True
                    .MergeRow(-1) = True
                    .MergeCells = Ellipsis
                    .AllowSelection = True
                    .Ellipsis = RowChange
                End With
            End If
        Next

    End Sub

    ''' <summary>
    ''' One handler serves all three buttons, and the last character of the button's name selects
    ''' the action. Renaming a button to end in another character therefore changes or drops its
    ''' action: 1 saves, 2 prints the grid on the selected tab, and 3 closes.
    ''' </summary>
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click, Command2.Click, Command1.Click

        Dim btn As System.Windows.Forms.Button = CType(eventSender, System.Windows.Forms.Button)
        Dim Index As String = btn.Name.Substring(btn.Name.Length - 1)
        ' Taking focus away from the data grids ends any open cell edit, so saving and printing
        ' both see the typed value.
        GRDHEAD.Focus()
        Select Case Index
            Case "1"
                Call CheckItem()
            Case "2"
                Select Case TABMAIN.SelectedIndex
                    Case 0
                        ' PrintSPD receives the header grid, the grid of the current tab, and a
                        ' title made of the form label plus the tab text in 《》. It also gets the
                        ' value at column 1, row 4 of GRDHEAD, the header text in GRDHEAD.Tag, and
                        ' mSyubetsu.
                        Call PrintSPD(GRDHEAD, GRDYUNYU1, lblTitle.Text & "《" & TABMAIN.TabPages.Item(TABMAIN.SelectedIndex).Text & "》", GRDHEAD(1, 4).Value, GRDHEAD.Tag, mSyubetsu, "")
                    Case 1
                        Call PrintSPD(GRDHEAD, GRDYUNYU2, lblTitle.Text & "《" & TABMAIN.TabPages.Item(TABMAIN.SelectedIndex).Text & "》", GRDHEAD(1, 4).Value, GRDHEAD.Tag, mSyubetsu, "")
                    Case 2
                        Call PrintSPD(GRDHEAD, GRDYUNYU3, lblTitle.Text & "《" & TABMAIN.TabPages.Item(TABMAIN.SelectedIndex).Text & "》", GRDHEAD(1, 4).Value, GRDHEAD.Tag, mSyubetsu, "")
                End Select
            Case "3"
                Me.Close()
        End Select

    End Sub

    ''' <summary>
    ''' SaveCSV writes the grids to a CSV, ErrChk checks it and returns the path of a result file,
    ''' and each result line is mapped back to a grid cell and coloured. A result file that ends
    ''' with COMPLETE leads to InsertDB: directly when there are no findings, otherwise only if the
    ''' user agrees. With gCommand set, only the finding at gRow and gCol colours a cell or counts
    ''' as an error, the form jumps to that grid, and InsertDB is not called.
    ''' </summary>
    Public Function CheckItem()
        On Error GoTo GoodbyeErr
        Dim DBCSV As String
        Dim Cancel As Boolean
        Dim ErrFlg As Boolean
        Dim strWk() As String
        Dim strBuf As String
        Dim i As Integer
        Dim strMsg As String, tmpMsg As String
        Dim intKigoCD As Integer
        Dim Cnv As mtypCnvName_OUT
        Dim FileNo As Integer
        Dim CellBag As Integer
        Dim tmpGRD As System.Windows.Forms.DataGridView
        Dim tmpRow As Integer
        Dim CompFlg As Boolean
        Dim HeadErr As Boolean
        Dim RetStr As String
        Dim tmpCnv As mtypCnvName_IN

        ' Without edits, an interactive save first asks whether to update anyway; the gCommand
        ' mode skips this question.
        If mblnEdit = False Then
            If gCommand = False Then
                If SetMsgBox("画面内の情報は修正されていません" & vbCrLf & "更新しますか?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "") = MsgBoxResult.No Then Exit Function
            End If
        End If

        Cancel = False
        ' Cancel is False here, so SaveCSV puts the header text on the first CSV line. The call
        ' also refills mTab, which the mapping below relies on.
        DBCSV = SaveCSV(Cancel)

        ' ErrChk gets a 255-character buffer of NULs, and the text before the first NUL is then
        ' used as the result file path. If no NUL is left, InStr returns 0, Left raises an error,
        ' and control goes to the handler.
        strBuf = New String(vbNullChar, 255)
        Call ErrChk(DBCSV, mType, mSyubetsu, strBuf, 0, "", "", "", ButtonRet.BR_NOTEDIT)
        strBuf = VB.Left(strBuf, InStr(strBuf, vbNullChar) - 1)
        ' Old colours and error text are reset only when the result file exists. Without the file,
        ' CompFlg stays False and the failure message follows.
        If IsFile(strBuf) > 0 Then
            Call ClearColorGrid(GRDYUNYU1)
            Call ClearColorGrid(GRDYUNYU2)
            Call ClearColorGrid(GRDYUNYU3)
            mstrErr = vbNullString
            ' Marks the file as open, so the handler closes it if a line fails to parse.
            mblnUpdate = True

            i = 0
            FileNo = FreeFile()
            FileOpen(FileNo, strBuf, OpenMode.Input)
            ' i counts every line read, including the closing COMPLETE line, so i = 1 after the
            ' loop means the file held only COMPLETE.
            Do While EOF(FileNo) = False
                i = i + 1
                strBuf = LineInput(FileNo)
                ' COMPLETE marks a finished check and HEADER-ERROR a bad header; both are compared
                ' without case and both stop reading, so any later lines are ignored.
                If UCase(strBuf) = "COMPLETE" Then CompFlg = True : Exit Do
                If UCase(strBuf) = "HEADER-ERROR" Then HeadErr = True : Exit Do
                If Len(strBuf) > 0 Then
                    ' Fields used: 1 date, 3 data type, 6 combined row number, 7 column code, 8
                    ' "0" for an error or anything else for a warning, and 9 message text. A line
                    ' with fewer than ten fields, or non-numeric fields 6 or 7, raises an error
                    ' that goes to the handler.
                    strWk = Split(strBuf, ",")
                    With tmpCnv
                        .DataType = strWk(3)
                        .JushinDate = strWk(1)
                        .MotoFile = DBCSV
                        .V_Code = CInt(strWk(6))
                        .H_Code = CInt(strWk(7))
                        ' A negative result skips the line, so it neither colours a cell nor adds
                        ' to mstrErr.
                        If gLng_Convert_ListCaption(tmpCnv, Cnv) >= 0 Then
                            ' The message is built from comma-separated fields: form title, tab
                            ' text, row label, column name, message text, grid number, row within
                            ' the grid, column index, and the fixed text GRDYUNYU.
                            strMsg = Me.Text & ","
                            ' The combined row number counts the data rows of the three grids in
                            ' order. With three rows in grid 1 and two in grid 2, mTab holds 0, 3,
                            ' 5, so row 4 falls in grid 2 and becomes its row 4 - 3 = 1.
                            Select Case tmpCnv.V_Code
                                Case Is < mTab(1)
                                    CellBag = 1
                                Case mTab(1) To mTab(2) - 1
                                    CellBag = 2
                                Case Else
                                    CellBag = 3
                            End Select
                            Select Case CellBag
                                Case 1
                                    tmpGRD = GRDYUNYU1
                                Case 2
                                    tmpGRD = GRDYUNYU2
                                Case 3
                                    tmpGRD = GRDYUNYU3
                            End Select
                            tmpRow = tmpCnv.V_Code - mTab(CellBag - 1)
                            strMsg = strMsg & TABMAIN.TabPages.Item(CellBag - 1).Text & ","
                            Select Case CellBag
                                Case 1
                                    strMsg = strMsg & Cnv.V_Name & ","
                                Case 2
                                    ' Rows.Count includes the new-input row, so Rows.Count - 1 is
                                    ' the number of data rows. With three data rows in grid 1,
                                    ' combined row 4 gives 4 - 3 + 1 = 2, shown as "2行目".
                                    ' Arithmetic binds tighter than &, so the number is computed
                                    ' before joining.
                                    strMsg = strMsg & CDbl(strWk(6)) - (GRDYUNYU1.Rows.Count - 1) + 1 & "行目" & ","
                                Case 3
                                    ' Grid 3 subtracts the data rows of both earlier grids: with 3
                                    ' and 2 rows, combined row 6 gives 6 - 5 + 1 = 2.
                                    strMsg = strMsg & CDbl(strWk(6)) - (GRDYUNYU1.Rows.Count - 1 + (GRDYUNYU2.Rows.Count - 1)) + 1 & "行目" & ","
                            End Select
                            strMsg = strMsg & Cnv.H_Name & ","
                            strMsg = strMsg & strWk(9) & ","
                            strMsg = strMsg & CStr(CellBag) & ","
                            strMsg = strMsg & tmpRow & ","

                            ' H_Code 0 reports column 0. Codes 1 to 3 go through f32 unchanged.
                            ' Code 4 reports -1. Codes above 4 are reduced by one first, so 5 goes
                            ' through f32 as 4. For 0 and 4, intKigoCD is -1 and no cell is
                            ' coloured.
                            intKigoCD = -1
                            If tmpCnv.H_Code = 0 Then
                                strMsg = strMsg & 0
                            Else
                                Select Case tmpCnv.H_Code
                                    Case 1 To 3
                                        strMsg = strMsg & f32(tmpCnv.H_Code)
                                        intKigoCD = f32(tmpCnv.H_Code)
                                    Case 4
                                        strMsg = strMsg & -1
                                    Case Is > 4
                                        strMsg = strMsg & f32(tmpCnv.H_Code - 1)
                                        intKigoCD = f32(tmpCnv.H_Code - 1)
                                End Select
                            End If
                            ' In gCommand mode only the finding at gRow and gCol may colour a cell
                            ' or set ErrFlg, but every finding is still added to mstrErr.
                            If gCommand = True Then
                                If gRow = tmpCnv.V_Code And gCol = tmpCnv.H_Code Then
                                    If strWk(8) = "0" Then
                                        ' An error paints ERRBKCOLOR. A warning paints WNGBKCOLOR
                                        ' only if the cell is not already an error, so a later
                                        ' warning never hides an error on the same cell.
                                        If intKigoCD >= 0 Then tmpGRD(intKigoCD, tmpRow).Style.BackColor = ERRBKCOLOR
                                        ErrFlg = True
                                    Else
                                        If intKigoCD >= 0 AndAlso tmpGRD(intKigoCD, tmpRow).Style.BackColor <> ERRBKCOLOR Then tmpGRD(intKigoCD, tmpRow).Style.BackColor = WNGBKCOLOR
                                    End If
                                End If
                            Else
                                If (strWk(8)) = "0" Then
                                    If intKigoCD >= 0 Then tmpGRD(intKigoCD, tmpRow).Style.BackColor = ERRBKCOLOR
                                    ErrFlg = True
                                Else
                                    If intKigoCD >= 0 AndAlso tmpGRD(intKigoCD, tmpRow).Style.BackColor <> ERRBKCOLOR Then tmpGRD(intKigoCD, tmpRow).Style.BackColor = WNGBKCOLOR
                                End If
                            End If
                            tmpGRD = Nothing

                            strMsg = strMsg & "," & "GRDYUNYU"
                            mstrErr = mstrErr & strMsg & vbCrLf
                            ' Keeps the message of the finding at gRow and gCol; gCommand mode
                            ' later shows only this one.
                            If gRow = tmpCnv.V_Code And gCol = tmpCnv.H_Code Then tmpMsg = strMsg
                        End If
                    End With
                End If
            Loop
            FileClose(FileNo)

            mblnUpdate = False
        End If

        '正常終了でない場合エラー、警告をメッセージ出力する。
        '警告対象は警告アリで「はい」のときのみ保存
        If CompFlg = False Then
            ' Reached when the result file is missing, when the header is reported bad, or when
            ' reading ends without COMPLETE; nothing is saved in any of these cases.
            Call SetMsgBox("エラーチェックに失敗しました", MsgBoxStyle.Critical, "")
            If HeadErr = True Then
                If SetMsgBox("エラーが発生しました" & vbCrLf & _
                "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf & _
                "ヘッダ項目を修正しますか？", MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then
                    ' The edited header replaces GRDHEAD.Tag, which SaveCSV writes as the first
                    ' CSV line on the next save; the check is not rerun here.
                    GRDHEAD.Tag = cInputBox("ヘッダを編集してください", "編集", GRDHEAD.Tag)
                End If
            End If
            Exit Function
        Else
            ' i = 1 means COMPLETE came first and there were no findings, so an interactive save
            ' writes to the database without asking.
            If i = 1 And gCommand = False Then
                RetStr = Me.Tag
                ' InsertDB may change RetStr, which is stored back in Me.Tag. A False result
                ' leaves the form open and mblnEdit set.
                Cancel = InsertDB(RetStr, DBCSV, mSyubetsu)
                Me.Tag = RetStr
                If Cancel = False Then Exit Function
                ' mblnEdit is cleared before Close, so FormClosing does not ask about discarding
                ' edits that were just saved.
                mblnEdit = False
                RetStr = "正常に更新されました"
                Call SetMsgBox(RetStr, MsgBoxStyle.Information, Me.Text)
                Call Me.Close()
                Exit Function
            Else
                If gCommand = False Then
                    ' With findings, the question asked depends on whether any finding was an
                    ' error; declining either question falls through to the correction message
                    ' below.
                    If ErrFlg = False Then
                        If SetMsgBox("警告が存在しますが保存しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "") = MsgBoxResult.Yes Then
                            RetStr = Me.Tag
                            Cancel = InsertDB(RetStr, DBCSV, mSyubetsu)
                            Me.Tag = RetStr
                            If Cancel = False Then Exit Function
                            mblnEdit = False
                            Call SetMsgBox("正常に更新されました", MsgBoxStyle.Information, Me.Text)
                            Call Me.Close()
                            Exit Function
                        End If
                    Else
                        If SetMsgBox("エラーが存在しますが保存しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "") = MsgBoxResult.Yes Then
                            RetStr = Me.Tag
                            Cancel = InsertDB(RetStr, DBCSV, mSyubetsu)
                            Me.Tag = RetStr
                            If Cancel = False Then Exit Function
                            mblnEdit = False
                            Call SetMsgBox("エラーが存在しますが更新されました", MsgBoxStyle.Information, Me.Text)
                            Call Me.Close()
                            Exit Function
                        End If
                    End If
                End If
            End If
            ' Reached when there are findings and the user declines, or in gCommand mode; only the
            ' interactive case shows this message.
            If gCommand = False Then Call SetMsgBox("エラーがあります" & vbCrLf & "エラー項目を修正してください", MsgBoxStyle.Critical, "")
        End If
        ' Drops the CRLF added after the last finding.
        If Len(mstrErr) > 0 Then mstrErr = VB.Left(mstrErr, Len(mstrErr) - 2)
        frmMain.SetErrMsg(Me, mstrErr)

        ' Selects the tab of the grid that holds gRow, using the same mTab boundaries as the
        ' mapping above, and focuses that grid.
        If gCommand = True Then
            Select Case gRow
                Case Is < mTab(1)
                    CellBag = 1
                Case mTab(1) To mTab(2) - 1
                    CellBag = 2
                Case Else
                    CellBag = 3
            End Select
            Select Case CellBag
                Case 1
                    tmpGRD = GRDYUNYU1
                Case 2
                    tmpGRD = GRDYUNYU2
                Case 3
                    tmpGRD = GRDYUNYU3
            End Select
            tmpRow = gRow - mTab(CellBag - 1)
            Select Case gCol
                Case 0, 1 To 3
            End Select
            TABMAIN.SelectedIndex = CellBag - 1
            tmpGRD.Focus()
            tmpGRD = Nothing

            ' Only the finding at gRow and gCol stays in mstrErr. When there was none, the
            ' Activated handler sends the now-empty text to frmMain, and the user is told the
            ' problem may have been corrected automatically.
            mstrErr = tmpMsg
            If Len(tmpMsg) <= 0 Then
                Call frmYunyuJisseki_Activated(Me, New System.EventArgs())
                Call SetMsgBox("エラーが発生していた可能性がありますが、自動修正を行いました", MsgBoxStyle.Exclamation, Me.Text)
            End If
        End If

        Exit Function
' Any runtime error in CheckItem ends here. The result file is closed if it is still open, the
' message shows gStrCommand, and no save takes place.
GoodbyeErr:
        If mblnUpdate Then
            FileClose(FileNo)
            mblnUpdate = False
        End If
        Call SetMsgBox("エラーが発生しました" & vbCrLf & "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf & "コマンドライン = " & gStrCommand, MsgBoxStyle.Critical, Me.Text)
        Exit Function

    End Function
    ''' <summary>
    ''' Writes all three grids to tmp32.csv in the temp folder, replacing any earlier file, and
    ''' returns its path. Each written row also goes into gLine, and mTab receives the running row
    ''' totals. Passing True leaves out the header line.
    ''' </summary>
    Public Function SaveCSV(Optional ByRef Csv As Boolean = False) As String
        '検尺データCSVファイル生成
        Dim i As Integer, J As Integer
        Dim wstr As String
        Dim wline() As String
        Dim CurrRowHead As Integer
        Dim StartPosition As Integer
        Dim RowCount As Integer
        Dim tmpGRD As System.Windows.Forms.DataGridView
        Dim FileNo As Integer

        ' gLine starts with one unset element and grows by one per written row: with n rows its
        ' upper bound is n - 1, and with none it keeps that single unset element.
        ReDim gLine(0)
        mTab(0) = 0
        RowCount = 0 'グリッドの行カウントはヘッダを含まない

        If IsFile(GetTempPath() & "\tmp32.csv") > 0 Then System.IO.File.Delete(GetTempPath() & "\tmp32.csv")
        FileNo = FreeFile()
        FileOpen(FileNo, GetTempPath() & "\tmp32.csv", OpenMode.Output)
        If Csv = False Then PrintLine(FileNo, GRDHEAD.Tag)
        For J = 1 To 3
            Select Case J
                Case 1
                    tmpGRD = GRDYUNYU1
                Case 2
                    tmpGRD = GRDYUNYU2
                Case Else
                    tmpGRD = GRDYUNYU3
            End Select
            ' The last grid row is the new-input row and is left out, so a grid holding only that
            ' row writes nothing.
            For i = 0 To tmpGRD.Rows.Count - 2
                With tmpGRD
                    ' Each line starts with 32 plus the grid number (321, 322 or 323), followed by
                    ' year, month, day, and the hidden column's value. After those come the
                    ' editable columns from index 3 up to the one before the hidden column. With
                    ' the read-only set from ClearForm, these are landing-place code, name code,
                    ' quantity and ship code, for nine fields per line.
                    wstr = "32" & CType(J, String) & ","
                    ReDim wline(.Columns.Count)
                    For CurrRowHead = 0 To .Columns.Count - 1
                        wline(CurrRowHead) = CStr(tmpGRD(CurrRowHead, i).Value)
                    Next
                    wstr = wstr & wline(0) & "," & wline(1) & "," & wline(2) & ","

                    ' A blank hidden column is replaced with gKigyoCD only in the line being
                    ' built; the grid cell stays blank.
                    If LenTrim(wline(.Columns.Count - 1)) <= 0 Then wline(.Columns.Count - 1) = gKigyoCD
                    wstr = wstr & wline(tmpGRD.Columns.Count - 1)
                    For CurrRowHead = 3 To .Columns.Count - 2
                        If .Columns(CurrRowHead).ReadOnly = False Then wstr = wstr & "," & wline(CurrRowHead)
                    Next
                    ' RowCount grows once for every data row, so mTab stays aligned with the grid
                    ' row indices that CheckItem maps back to.
                    RowCount = RowCount + 1
                End With
                If Len(Trim(wstr)) > Len("321") Then
                    PrintLine(FileNo, wstr)
                    ReDim Preserve gLine(StartPosition)
                    gLine(StartPosition) = wstr
                    StartPosition = StartPosition + 1
                End If
            Next
            ' mTab(J) is the total after grid J; CheckItem reads these boundaries.
            mTab(J) = RowCount
        Next
        FileClose(FileNo)
        SaveCSV = GetTempPath() & "\tmp32.csv"
    End Function
    ''' <summary>
    ''' Called by the per-grid AfterRowColChange wrappers; it returns at once for a negative column
    ''' and does nothing else.
    ''' </summary>
    Private Sub AfterRowColChange(ByVal NewRow As Integer, ByVal NewCol As Integer, ByRef GRD As System.Windows.Forms.DataGridView)

        '-----------------------------------------------------------------------------
        '機能：入力位置移動後のイベント処理(Col)
        '-----------------------------------------------------------------------------

        If NewCol < 0 Then Exit Sub

    End Sub
    ''' <summary>
    ''' Decides whether a cell may enter edit mode. Cancel ends up True when the save button is
    ''' disabled, when Shift is held at that moment, when the row or column is negative, or when Col
    ''' is not a column index of GRD. Called from CellBeginEdit, it receives e.Cancel ByRef as a
    ''' property, so VB copies the final value back into e.Cancel.
    ''' </summary>
    Private Sub BeforeEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef Cancel As Boolean, ByRef GRD As System.Windows.Forms.DataGridView)
        '-----------------------------------------------------------------------------
        '機能：エディットBOX表示前イベント処理
        '
        '引数：Row    - (IN)行
        '      Col    - (IN)列
        '      Cancel - (OUT)エディットBOX表示対象フラグ
        '-----------------------------------------------------------------------------

        Dim J As Integer
        Cancel = Not Command1.Enabled
        ' GetAsyncKeyState sets bit 0x8000 while the key is down, so holding Shift while clicking
        ' or typing blocks the edit.
        If Cancel = False Then Cancel = (GetAsyncKeyState(System.Windows.Forms.Keys.ShiftKey) And &H8000) <> 0
        If 0 > Row Or 0 > Col Then
            Cancel = True
        End If
        If Command1.Enabled = False Then Cancel = True
        ' The loop returns as soon as Col matches an index, keeping Cancel as set above; only an
        ' out-of-range column reaches the final True.
        For J = 0 To GRD.Columns.Count - 1
            If J = Col Then Exit Sub
        Next
        Cancel = True

    End Sub
    Private Sub DblClick(ByRef GRD As System.Windows.Forms.DataGridView)
        '-----------------------------------------------------------------------------
        '機能：ダブルクリック時のイベント処理
        '-----------------------------------------------------------------------------
    End Sub
    '-----------------------------------------------------------------------------
    '機能：グリッドキーダウン処理
    '
    '引数：KeyCode   - (IN)キーコード
    '      Shift     - (IN)SHIFTの状態
    '-----------------------------------------------------------------------------
    Private Sub KeyDown_Renamed(ByRef KeyCode As System.Windows.Forms.Keys, ByRef Shift As Boolean, ByRef GRD As System.Windows.Forms.DataGridView)
        If Shift = True Then
            Select Case KeyCode
                Case System.Windows.Forms.Keys.C
                Case System.Windows.Forms.Keys.V
            End Select
        End If
        ' Delete asks first, and No leaves the grid unchanged. A grid with a single row has that
        ' row's cells blanked instead. Otherwise the current row is removed unless it is the
        ' new-input row, which DataGridView refuses to remove. mblnEdit is set after any Yes, even
        ' if nothing changed.
        If KeyCode = System.Windows.Forms.Keys.Delete Then
            If MsgBox("現在選択されている行を削除しますか?", vbCritical + vbYesNo) = vbNo Then
            Else
                If GRD.Rows.Count = 1 Then
                    For i As Integer = 0 To GRD.Columns.Count - 1
                        GRD(i, 0).Value = ""
                    Next i
                ElseIf Not GRD.Rows(GRD.CurrentCell.RowIndex).IsNewRow Then
                    GRD.Rows.Remove(GRD.Rows(GRD.CurrentCell.RowIndex))
                End If
                GRD.Focus()
                mblnEdit = True
            End If
        End If

    End Sub
    ''' <summary>
    ''' Right-click opens a lookup: a code lookup for columns 4, 6 and 9, and a date lookup for
    ''' columns 0 to 2. An empty result changes nothing. Otherwise the code goes into the clicked
    ''' cell and its name into the read-only column to its left, or the date is split across the
    ''' three date cells; either way mblnEdit is set. Left clicks and clicks outside cells do
    ''' nothing.
    ''' </summary>
    Private Sub MouseDown_Renamed(ByRef Button As System.Windows.Forms.MouseButtons, ByRef RowIndex As Integer, ByRef ColumnIndex As Integer, ByRef GRD As System.Windows.Forms.DataGridView)
        '-----------------------------------------------------------------------------
        '機能：マウスダウンイベント処理
        '
        '引数：Button  - (IN)
        '      RowIndex    - (IN)
        '      ColumnIndex - (IN)
        '-----------------------------------------------------------------------------

        Dim ColData As String
        Dim EditData As String
        Dim tmp As String = Nothing
        Select Case Button
            Case System.Windows.Forms.MouseButtons.Left
            Case System.Windows.Forms.MouseButtons.Right
                If RowIndex < 0 Or ColumnIndex < 0 Then Exit Sub
                Select Case ColumnIndex
                    Case 6
                        If GRD.Name = "GRDYUNYU1" Then
                            ' Column 6 looks up crude oil codes in the first grid and product
                            ' codes in the other two.
                            tmp = GetCode(Kbn.e_genyu, GRD(6, RowIndex).Value, "")
                        Else
                            tmp = GetCode(Kbn.e_SEY, GRD(6, RowIndex).Value, "")
                        End If
                    Case 9
                        tmp = GetCode(Kbn.e_tanker, GRD(9, RowIndex).Value, "")
                    Case 4
                        tmp = GetCode(Kbn.e_kigyojigyosho, GRD(4, RowIndex).Value, "")
                    Case 0 To 2 '年月日
                        ' The three date cells are joined and passed through NzD, and that text is
                        ' what GetDate receives.
                        EditData = GRD(0, RowIndex).Value & GRD(1, RowIndex).Value & GRD(2, RowIndex).Value
                        ColData = NzD(EditData)
                        tmp = GetDate(ColData)
                End Select
                If tmp <> vbNullString Then
                    ' Picking on the new-input row first adds a real row. With two data rows plus
                    ' the new-input row (Rows.Count 3), clicking row 2 adds a row at index 2 and
                    ' pushes the new-input row to 3. RowIndex then points at the added row, whose
                    ' hidden column gets GetHead(GRDHEAD.Tag).
                    If RowIndex >= GRD.Rows.Count - 1 Then
                        GRD.Rows.Add()
                        GRD(GRD.Columns.Count - 1, GRD.Rows.Count - 2).Value = GetHead(GRDHEAD.Tag)
                    End If
                    Select Case ColumnIndex
                        Case 0 To 2 '年月日
                            ' GetDate's text is cut at fixed positions: characters 0 to 3 give the
                            ' year, 5 to 6 the month, and 8 to 9 the day. A separator must
                            ' therefore follow the year and the month, and a shorter text raises
                            ' an error here.
                            GRD(0, RowIndex).Value = tmp.Substring(0, 4)
                            GRD(1, RowIndex).Value = tmp.Substring(5, 2)
                            GRD(2, RowIndex).Value = tmp.Substring(8, 2)
                        Case Else
                            Select Case ColumnIndex
                                Case 6
                                    If GRD.Name = "GRDYUNYU1" Then
                                        GRD(5, RowIndex).Value = GetName(tmp, Kbn.e_genyu, False)
                                    Else
                                        GRD(5, RowIndex).Value = GetName(tmp, Kbn.e_SEY, False)
                                    End If
                                Case 9
                                    GRD(8, RowIndex).Value = GetName(tmp, Kbn.e_tanker, False)
                                Case 4
                                    GRD(3, RowIndex).Value = GetName(tmp, Kbn.e_kigyojigyosho, False)
                            End Select
                            ' Writing the code raises CellValueChanged, just as the name write
                            ' above does, so mblnEdit follows the rule in that handler too.
                            GRD(ColumnIndex, RowIndex).Value = tmp
                    End Select
                    mblnEdit = True
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs on both CellEndEdit and CellLeave, so usually twice per edit. It looks up the name for
    ''' a code typed in column 4, 6 or 9 and writes the name one column to the left. It also adds a
    ''' real row when text was entered on the grid's last row.
    ''' </summary>
    Private Sub ValidateEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef GRD As System.Windows.Forms.DataGridView)
        '-----------------------------------------------------------------------------
        '機能：入力後のイベント処理
        '
        '引数：Row    - (IN)行
        '      Col    - (IN)列
        '-----------------------------------------------------------------------------
        sEdit = Replace(CStr(GRD(Col, Row).Value), "_", vbNullString)

        Select Case Col
            Case 6
                If GRD.Name = "GRDYUNYU1" Then
                    GRD(Col - 1, Row).Value = GetName(sEdit, Kbn.e_genyu, False)
                Else
                    GRD(Col - 1, Row).Value = GetName(sEdit, Kbn.e_SEY, False)
                End If
            Case 9
                GRD(Col - 1, Row).Value = GetName(sEdit, Kbn.e_tanker, False)
            Case 4
                GRD(Col - 1, Row).Value = GetName(sEdit, Kbn.e_kigyojigyosho, False)
        End Select
        ' When the edited row is still the last row, a row is added and its hidden column filled.
        ' The second call for the same edit adds nothing: with Rows.Count 4 and an edit on row 3,
        ' the first call makes Rows.Count 5, and row 3 is then below 4.
        If Row >= GRD.Rows.Count - 1 And Len(sEdit) > 0 Then
            GRD.Rows.Add()
            GRD(GRD.Columns.Count - 1, GRD.Rows.Count - 2).Value = GetHead(GRDHEAD.Tag)
        End If

    End Sub

    ''' <summary>
    ''' Code columns 4, 6 and 9 take keys as typed. Every other column passes each key through
    ''' KeyAlpha, and its result replaces the key.
    ''' </summary>
    Private Sub KeyPressEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef KeyAscii As Short, ByRef GRD As System.Windows.Forms.DataGridView)
        '-----------------------------------------------------------------------------
        '機能：入力中のキー制御
        '
        '引数：Row      - (IN)行
        '      Col      - (IN)列
        '      KeyAscii - (I/O)キーコード
        '-----------------------------------------------------------------------------
        Select Case Col
            Case 6, 4, 9
            Case Else
                KeyAscii = KeyAlpha(KeyAscii)
        End Select

    End Sub 'KeyPressEdit()


    Private Sub GRDYUNYU1_AfterRowColChange(ByVal OldRow As Integer, ByVal OldCol As Integer, ByVal NewRow As Integer, ByVal NewCol As Integer)
        Call AfterRowColChange(NewRow, NewCol, GRDYUNYU1)
    End Sub
    Private Sub GRDYUNYU1_BeforeEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef Cancel As Boolean)
        Call BeforeEdit(Row, Col, Cancel, GRDYUNYU1)
    End Sub
    Private Sub GRDYUNYU1_DblClick()
        Call DblClick(GRDYUNYU1)
    End Sub
    ''' <summary>
    ''' Converts Short key values for KeyDown_Renamed and copies them back. CBool treats any nonzero
    ''' modifier value as Shift, and the copy back turns True into -1.
    ''' </summary>
    Private Sub GRDYUNYU1_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Dim tmpKeyCode As System.Windows.Forms.Keys = KeyCode
        Dim tmpShift As Boolean = CBool(Shift)
        Call KeyDown_Renamed(tmpKeyCode, tmpShift, GRDYUNYU1)
        Shift = CShort(tmpShift)
        KeyCode = CShort(tmpKeyCode)


    End Sub
    Private Sub GRDYUNYU1_KeyPressEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef KeyAscii As Short)
        Call KeyPressEdit(Row, Col, KeyAscii, GRDYUNYU1)
    End Sub
    Private Sub GRDYUNYU2_AfterRowColChange(ByVal OldRow As Integer, ByVal OldCol As Integer, ByVal NewRow As Integer, ByVal NewCol As Integer)
        Call AfterRowColChange(NewRow, NewCol, GRDYUNYU2)
    End Sub
    Private Sub GRDYUNYU2_BeforeEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef Cancel As Boolean)
        Call BeforeEdit(Row, Col, Cancel, GRDYUNYU2)
    End Sub
    Private Sub GRDYUNYU2_DblClick()
        Call DblClick(GRDYUNYU2)
    End Sub
    Private Sub GRDYUNYU2_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Dim tmpKeyCode As System.Windows.Forms.Keys = KeyCode
        Dim tmpShift As Boolean = CBool(Shift)
        Call KeyDown_Renamed(tmpKeyCode, tmpShift, GRDYUNYU2)
        Shift = CShort(tmpShift)
        KeyCode = CShort(tmpKeyCode)
    End Sub

    Private Sub GRDYUNYU2_KeyPressEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef KeyAscii As Short)
        Call KeyPressEdit(Row, Col, KeyAscii, GRDYUNYU2)
    End Sub
    Private Sub GRDYUNYU3_AfterRowColChange(ByVal OldRow As Integer, ByVal OldCol As Integer, ByVal NewRow As Integer, ByVal NewCol As Integer)
        Call AfterRowColChange(NewRow, NewCol, GRDYUNYU3)
    End Sub
    Private Sub GRDYUNYU3_BeforeEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef Cancel As Boolean)
        Call BeforeEdit(Row, Col, Cancel, GRDYUNYU3)
    End Sub
    Private Sub GRDYUNYU3_DblClick()
        Call DblClick(GRDYUNYU3)
    End Sub
    Private Sub GRDYUNYU3_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        Dim tmpKeyCode As System.Windows.Forms.Keys = KeyCode
        Dim tmpShift As Boolean = CBool(Shift)
        Call KeyDown_Renamed(tmpKeyCode, tmpShift, GRDYUNYU3)
        Shift = CShort(tmpShift)
        KeyCode = CShort(tmpKeyCode)
    End Sub

    Private Sub GRDYUNYU3_KeyPressEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef KeyAscii As Short)
        Call KeyPressEdit(Row, Col, KeyAscii, GRDYUNYU3)
    End Sub

    ''' <summary>
    ''' Finds the cell under the pointer from its screen position. PointToScreen(grid.Location)
    ''' gives the screen origin of the client area offset by Left and Top, and adding Left and Top
    ''' back cancels that offset. With the client area at screen x 300, Left 20 and the pointer at
    ''' 350: 350 - 320 + 20 = 50.
    ''' </summary>
    Private Sub GRDYUNYU_MouseDown(ByVal sender As Object, ByVal e As System.Windows.Forms.MouseEventArgs) Handles GRDYUNYU3.MouseDown, GRDYUNYU2.MouseDown, GRDYUNYU1.MouseDown
        Dim grid As System.Windows.Forms.DataGridView = CType(sender, System.Windows.Forms.DataGridView)
        'マウスポインタ位置からグリッドの左上隅の位置を引いて、各座標を求める
        Dim ptGrid As System.Drawing.Point = grid.PointToScreen(grid.Location)
        Dim tgX As Integer = System.Windows.Forms.Control.MousePosition.X - ptGrid.X + grid.Left
        Dim tgY As Integer = System.Windows.Forms.Control.MousePosition.Y - ptGrid.Y + grid.Top
        'セル位置を調べる
        Dim ht As System.Windows.Forms.DataGridView.HitTestInfo = grid.HitTest(tgX, tgY)
        ' HitTest gives -1 for a row or column outside the cells, and MouseDown_Renamed returns
        ' early on that.
        Call MouseDown_Renamed(e.Button, ht.RowIndex, ht.ColumnIndex, grid)

    End Sub

    ' Also when a cell is left: Mono reads the new row's cells as empty until after CellEndEdit.
    Private Sub GRDYUNYU_CellValidated(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GRDYUNYU3.CellEndEdit, GRDYUNYU2.CellEndEdit, GRDYUNYU1.CellEndEdit, GRDYUNYU3.CellLeave, GRDYUNYU2.CellLeave, GRDYUNYU1.CellLeave
        ' e names the cell being left or ended, so the lookup and the row add apply to that cell.
        Call ValidateEdit(e.RowIndex, e.ColumnIndex, CType(sender, System.Windows.Forms.DataGridView))
    End Sub

    Private Sub GRDYUNYU_CellEndEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GRDYUNYU3.CellEndEdit, GRDYUNYU2.CellEndEdit, GRDYUNYU1.CellEndEdit
        Dim grid As System.Windows.Forms.DataGridView = CType(sender, System.Windows.Forms.DataGridView)
    End Sub
    Private Sub GRDYUNYU_CellBeginEdit(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles GRDYUNYU3.CellBeginEdit, GRDYUNYU2.CellBeginEdit, GRDYUNYU1.CellBeginEdit
        ' Both this handler and the one that records fromCol and fromRow run on CellBeginEdit for
        ' each grid.
        Call BeforeEdit(e.RowIndex, e.ColumnIndex, e.Cancel, CType(sender, System.Windows.Forms.DataGridView))
    End Sub

    Private Sub GRDYUNYU_KeyDown(ByVal sender As Object, ByVal e As System.Windows.Forms.KeyEventArgs) Handles GRDYUNYU1.KeyDown, GRDYUNYU2.KeyDown, GRDYUNYU3.KeyDown



        ' The key and Shift state are passed as copies, so changes made by KeyDown_Renamed do not
        ' reach e.
        Dim tmpKeyCode As System.Windows.Forms.Keys = e.KeyCode
        Dim tmpShift As Boolean = e.Shift
        Call KeyDown_Renamed(tmpKeyCode, tmpShift, CType(sender, System.Windows.Forms.DataGridView))
    End Sub
    ' Kept when an edit begins: Mono raises CellLeave only after CellValueChanged.
    Private Sub GRDTSUMIDEN1_CellLeave(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellCancelEventArgs) Handles GRDYUNYU1.CellBeginEdit, GRDYUNYU2.CellBeginEdit, GRDYUNYU3.CellBeginEdit
        Try
            'マウスでクリックしただけの時は、セルの値に変更はないので、
            '検証しないようにする
            fromCol = e.ColumnIndex
            ' Records the cell whose edit is starting; CellValueChanged ignores value changes
            ' while this holds (0, 0).
            fromRow = e.RowIndex
        Catch ex As Exception
            MsgBox("処理中にｴﾗｰが発生しました。" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "ｴﾗｰ")
        End Try

    End Sub

    Private Sub GRDTSUMIDEN1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GRDYUNYU1.CellValueChanged, GRDYUNYU2.CellValueChanged, GRDYUNYU3.CellValueChanged
        '変更を行った場合のみ
        If fromRow = 0 AndAlso fromCol = 0 Then Exit Sub
        mblnEdit = True

    End Sub

End Class
