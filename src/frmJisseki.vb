' A Windows Forms entry screen where each row of the GRDSEIYUJO1 grid holds a code, its looked-up
' name and per-product quantities, and two read-only columns hold row totals. Editing runs through
' the grid handlers: they look up names, reject duplicate codes, add rows and recompute totals,
' and any change sets the shared mblnEdit flag. CheckItem writes the grid to a temporary CSV with
' SaveCSV and passes that file to ErrChk. It then reads the returned result file to colour error
' and warning cells and build mstrErr, and saves through InsertDB when the user accepts. ClearForm
' must build the columns at load before any handler indexes columns 11 and 18. mstrErr is handed
' to frmMain.SetErrMsg whenever the form is activated.
Option Strict Off
Option Explicit On
Imports System.IO

Friend Class frmJisseki

	''' <summary>
	''' Error lines from the last CheckItem run, joined by vbCrLf. Each line holds comma-separated
	''' form text, tab text, row and item names, the message, row and column, and ends with the grid
	''' name.
	''' </summary>
	Private mstrErr As String
	''' <summary>
	''' True only while CheckItem has the result file open, so the L0 error handler knows it must
	''' close it.
	''' </summary>
	Private mblnUpdate As Boolean

	'---------------------------------------------------------------------------------------
	' Procedure : Form_Activate
	' DateTime  : 02/5/01 17:44
	' Purpose   : Formがアクティブになった時、Errorﾒｯｾｰｼﾞを再表示させる
	' Argument  :
	' Return    :
	'---------------------------------------------------------------------------------------
	Private Sub frmJisseki_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
		' CheckItem also calls this handler directly, to push a newly assigned mstrErr to the
		' display.
		frmMain.SetErrMsg(Me, mstrErr)
	End Sub

	'---------------------------------------------------------------------------------------
	' Procedure : Form_Resize
	' DateTime  : 02/5/08 14:59
	' Purpose   : フォームのリサイズ
	' Argument  :
	' Return    :
	'---------------------------------------------------------------------------------------
	Private Sub frmJisseki_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize
		ResizeControl(Me)
	End Sub

	'---------------------------------------------------------------------------------------
	' Procedure : Form_Deactivate
	' DateTime  : 02/5/01 17:44
	' Purpose   : Formが非アクティブになった時、Errorﾒｯｾｰｼﾞを消去する
	' Argument  :
	' Return    :
	'---------------------------------------------------------------------------------------
	Private Sub frmJisseki_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Deactivate
		frmMain.SetErrMsg(Me, Nothing)
	End Sub

	'---------------------------------------------------------------------------------------
	' Procedure : Form_KeyPress
	' DateTime  : 02/5/06 10:12
	' Purpose   : ＩＭＥ　ＯＦＦ
	' Argument  : KeyAscii - 押されたキー
	' Return    :
	'---------------------------------------------------------------------------------------
	Private Sub frmJisseki_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles MyBase.KeyPress
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)

		' VB's And binds tighter than Or, so the accepted keys are digits, backspace, '-', '.' and
		' codes 65 to 122 (letters plus the few symbols between them). For example, '@' (64) or a
		' space (32) is turned into 0.
		If 48 <= KeyAscii _
			And KeyAscii <= 57 _
			Or KeyAscii = 8 _
			Or KeyAscii = 45 _
			Or KeyAscii = 46 _
			Or (65 <= KeyAscii And KeyAscii <= 122) Then
		Else
			KeyAscii = 0
		End If

		' A rejected key becomes Chr(0) and is marked Handled, so no character reaches the focused
		' control.
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub

	'---------------------------------------------------------------------------------------
	' Procedure : Form_KeyDown
	' DateTime  : 02/5/06 10:12
	' Purpose   : キー押下
	' Argument  : KeyCode - 押されたキー
	'             Shift - シフト キーの状態
	' Return    :
	'---------------------------------------------------------------------------------------
	Private Sub frmJisseki_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles MyBase.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		' Modifier keys sit above the low 16 bits of KeyData (Shift &H10000, Control &H20000, Alt
		' &H40000). Dividing by &H10000 therefore gives 2 only for Ctrl alone; Ctrl+Shift+S gives
		' 3 and is ignored.
		Dim Shift As Short = eventArgs.KeyData \ &H10000

		Select Case Shift
			Case 2
				Select Case KeyCode
					Case System.Windows.Forms.Keys.S
						' Ctrl+S saves only while the save button is enabled. Moving focus to
						' GRDHEAD first ends any cell edit in the detail grid, so the typed value
						' is in the cell before CheckItem reads it.
						If Command1.Enabled = True Then
							GRDHEAD.Focus()
							Call CheckItem()
							KeyCode = 0
							' The key stops here: Mono's grid begins an edit on Ctrl+S, which on the new row adds a blank row.
							eventArgs.Handled = True
						End If
					' Ctrl+Q closes through FormClosing, so unsaved edits still get the discard
					' prompt.
					Case System.Windows.Forms.Keys.Q
						Me.Close()

				End Select
		End Select
	End Sub

	'---------------------------------------------------------------------------------------
	' Procedure : Form_QueryUnload
	' DateTime  : 02/5/13 15:07
	' Purpose   : 入力項目の登録保留ﾁｪｯｸ
	' Argument  : Cancel - キャンセルするかどうかの真偽値を格納
	'             UnloadMode - フォームを閉じようとしている理由を決定する制定数を返す
	' Return    :
	'---------------------------------------------------------------------------------------
	Private Sub frmJisseki_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		' When nothing is edited there is no prompt, and Cancel keeps the value the event arrived
		' with. CheckItem clears mblnEdit before its own Me.Close so a successful save closes
		' without asking.
		If mblnEdit = True Then
			If MsgBox("画面内は編集されていますが、破棄して終了しますか?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical) = MsgBoxResult.Yes Then
				Cancel = False
			Else
				Cancel = True
			End If
		End If

		' A cancelled close keeps the form open and skips the cleanup below.
		If Cancel = True Then
			eventArgs.Cancel = True
			Exit Sub
		End If
		' These calls run only when the close goes ahead.
		Call HaitaOut(Me.Tag)
		frmMain.SetErrMsg(Me, Nothing)
		Call SetFrmMove(Me)
		Call QuitExec(Me)

		eventArgs.Cancel = Cancel
	End Sub

	'---------------------------------------------------------------------------------------
	' Procedure : Form_Load
	' DateTime  : 02/4/24 11:18
	' Purpose   :
	' Argument  :
	' Return    :
	'---------------------------------------------------------------------------------------
	Private Sub frmJisseki_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
		MaximizeBox = False
		MinimizeBox = False
        ' ClearForm must run before any grid handler, since they all index columns by position,
        ' including 11 and 18.
        ClearForm()
        Call MoveFrm(Me)
    End Sub

	'---------------------------------------------------------------------------------------
	' Procedure : ClearForm
	' DateTime  : 02/5/14 18:52
	' Purpose   : フォームの初期化
	' Argument  :
	' Return    :
	'---------------------------------------------------------------------------------------
	Private Sub ClearForm()
		Dim MergeType As Object
		Dim FillStyle As Object
		Dim TextType As Object
        Dim CellValue As Object
        Dim HighLightType As Object
        Dim CellProp As Object

        Dim ctl As Object

        Dim GRD1 As System.Windows.Forms.DataGridView

        GRD1 = GRDHEAD

        GRD1 = GRDSEIYUJO1

        ' Nineteen columns, indices 0 to 18: 0 is the name, 1 the code, 11 (G1C12) and 18 (G1C19)
        ' the totals. Every other handler relies on these positions.
        GRD1.Columns.Add("G1C01", "製油所等名")
        GRD1.Columns.Add("G1C02", "コード")
        GRD1.Columns.Add("G1C03", "原油処理(kl)")
        GRD1.Columns.Add("G1C04", "原油在庫(kl)")
        GRD1.Columns.Add("G1C05", "ガソリン(kl)")
        GRD1.Columns.Add("G1C06", "ナフサ(kl)")
        GRD1.Columns.Add("G1C07", "ジェット燃料油(kl)")
        GRD1.Columns.Add("G1C08", "灯油(kl)")
        GRD1.Columns.Add("G1C09", "軽油(kl)")
        GRD1.Columns.Add("G1C10", "A重油(kl)")
        GRD1.Columns.Add("G1C11", "B・C重油(kl)")
        GRD1.Columns.Add("G1C12", "燃料油計(kl)")
        GRD1.Columns.Add("G1C13", "Ｐ・Ｐ、Ｐ・Ｂ(t)")
        GRD1.Columns.Add("G1C14", "Ｂ・Ｂ(t)")
        GRD1.Columns.Add("G1C15", "粗ガソリン(kl)")
        GRD1.Columns.Add("G1C16", "粗灯油(kl)")
        GRD1.Columns.Add("G1C17", "粗軽油(kl)")
        GRD1.Columns.Add("G1C18", "粗重油(kl)")
        GRD1.Columns.Add("G1C19", "合計(kl)")

        GRD1.Columns("G1C01").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
        GRD1.Columns("G1C02").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C03").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C04").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C05").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C06").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C07").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C08").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C09").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C10").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C11").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C12").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C13").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C14").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C15").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C16").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C17").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C18").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        GRD1.Columns("G1C19").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
        ' In the DataGridView style order, RowsDefaultCellStyle and
        ' AlternatingRowsDefaultCellStyle (set below) take precedence over a column's
        ' DefaultCellStyle. The blue is therefore applied again per cell by drowSum.
        GRD1.Columns("G1C12").DefaultCellStyle.BackColor = System.Drawing.Color.LightBlue
        GRD1.Columns("G1C19").DefaultCellStyle.BackColor = System.Drawing.Color.LightBlue
        ' The total cells are filled only by GRDSEIYUJO1_AfterEdit, never typed.
        GRD1.Columns("G1C12").ReadOnly = True
        GRD1.Columns("G1C19").ReadOnly = True

        ' Sorting stays off because CheckItem maps result lines back to cells by row index, and
        ' SaveCSV writes rows in grid order.
        GRD1.Columns("G1C01").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C02").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C03").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C04").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C05").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C06").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C07").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C08").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C09").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C10").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C11").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C12").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C13").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C14").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C15").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C16").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C17").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C18").SortMode = DataGridViewColumnSortMode.NotSortable
        GRD1.Columns("G1C19").SortMode = DataGridViewColumnSortMode.NotSortable

        GRD1.Columns("G1C01").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C02").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C03").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C04").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C05").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C06").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C07").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C08").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C09").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C10").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C11").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C12").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C13").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C14").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C15").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C16").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C17").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C18").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
        GRD1.Columns("G1C19").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

        GRD1.RowsDefaultCellStyle.BackColor = Color.White
        GRD1.AlternatingRowsDefaultCellStyle.BackColor = Color.Aqua
        GRD1 = Nothing

        For Each ctl In Me.Controls
            If TypeName(ctl) = "DataGridView" And ctl.Name <> "GRDHEAD" Then
                With ctl
                    .Cell(CellProp, 0, 0, .FixedRows - 1, .Cols - 1) = CellValue
                    If .FixedCols > 0 Then .Cell(CellProp, 0, 0, .Rows - 1, .FixedCols - 1) = CellValue
                    .HighLight = HighLightType
                    .Editable = True
                    .ColDataType(-1) = TextType
                    .FillStyle = FillStyle
                    .MergeCol(-1) = True
                    .MergeRow(-1) = True
                    .MergeCells = MergeType

                End With
            End If
        Next

        ' Gives the total cells of any existing rows their per-cell blue.
        Call drowSum()
    End Sub

    ''' <summary>
    ''' Recomputes one row's total after a cell in a summed range changes. Columns 4 to 10 sum into
    ''' column 11, and columns 14 to 17 sum into column 18; edits elsewhere leave both totals
    ''' untouched.
    ''' </summary>
    Private Sub GRDSEIYUJO1_AfterEdit(ByVal Row As Integer, ByVal Col As Integer)
        Dim i As Integer
        Dim txt As String
        Dim s As Integer
        Dim l As Integer
        Dim dataSum As Integer
        Dim ret As Boolean
        Select Case Col
            Case 4 To 10 '燃料油計
                ' Loop index i reads column i+1, so i = 3..9 covers columns 4..10. Each cell's
                ' text is written back after the IsNumericX check and only added when the check
                ' passes. For example, 100 and 250 with the rest blank give 350.
                For i = 3 To 9
                    Dim rtgcel As System.Windows.Forms.DataGridViewCell = GRDSEIYUJO1.Item(i + 1, Row)
                    txt = rtgcel.Value
                    s = 1
                    l = 99999999
                    ret = IsNumericX(txt, s, l, True)
                    rtgcel.Value = txt
                    If ret = True Then
                        dataSum = dataSum + CInt(GRDSEIYUJO1.Item(i + 1, Row).Value)
                    End If
                Next i
                ' A sum of zero, including a row with no numeric cells, leaves the total blank
                ' rather than showing 0.
                If dataSum > 0 Then
                    GRDSEIYUJO1.Item(11, Row).Value = dataSum
                Else
                    GRDSEIYUJO1.Item(11, Row).Value = ""
                End If
            Case 14 To 17 '合計 
                For i = 13 To 16
                    Dim rtgcel As System.Windows.Forms.DataGridViewCell = GRDSEIYUJO1.Item(i + 1, Row)
                    txt = rtgcel.Value
                    l = 1
                    s = 99999999
                    ' The variable names are swapped compared with the first branch, but the
                    ' arguments are passed in the same order, so both calls give IsNumericX 1 then
                    ' 99999999.
                    ret = IsNumericX(txt, l, s, True)
                    rtgcel.Value = txt
                    If ret = True Then
                        dataSum = dataSum + CInt(GRDSEIYUJO1.Item(i + 1, Row).Value)
                    End If
                Next i
                If dataSum > 0 Then
                    ' Columns 14 to 17 (i = 13..16) sum into column 18 the same way; for example,
                    ' 40 and 60 give 100.
                    GRDSEIYUJO1.Item(18, Row).Value = dataSum
                Else
                    GRDSEIYUJO1.Item(18, Row).Value = ""
                End If
        End Select
    End Sub
    Public Sub drowSum()
        Call drowSumItem(GRDSEIYUJO1)
    End Sub

    ''' <summary>
    ''' Paints the two total cells of every row, including the trailing new row. Rows added later
    ''' only get the colour when this runs again, as it does after a right-click insert.
    ''' </summary>
    Private Sub drowSumItem(ByVal GRD As System.Windows.Forms.DataGridView)
        Dim iLoop As Integer

        For iLoop = 0 To GRD.Rows.Count - 1
            GRD.Item(11, iLoop).Style.BackColor = System.Drawing.Color.LightBlue
            GRD.Item(18, iLoop).Style.BackColor = System.Drawing.Color.LightBlue
        Next
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : GRD_AfterRowColChange
    ' DateTime  : 02/4/24 17:14
    ' Argument  : OldRow - 変更前の行
    '             OldCol - 変更前の列
    '             NewRow - 変更後の行
    '             NewCol - 変更後の列
    ' Return    :
    '---------------------------------------------------------------------------------------
    Private Sub GRDSEIYUJO1_AfterRowColChange(ByVal OldRow As Integer, ByVal OldCol As Integer, ByVal NewRow As Integer, ByVal NewCol As Integer)
    End Sub

    '---------------------------------------------------------------------------------------
    ' Procedure : GRD_BeforeEdit
    ' DateTime  : 02/5/10 11:22
    ' Purpose   : GRDに入力時、入力不可のセルなのかチェックする
    ' Argument  : Row - 行
    '             Col - 列
    '             Cancel - キャンセルするかしないかの真偽値を設定
    ' Return    :
    '---------------------------------------------------------------------------------------
    Private Sub GRDSEIYUJO1_BeforeEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef Cancel As Boolean)
        ' Editing is refused while the save button is disabled.
        Cancel = (Not Command1.Enabled)

        ' GetAsyncKeyState(VK_SHIFT) tests the Shift key. Its high bit (&H8000) is set while the key
        ' is held, and that cancels the edit.
        If Cancel = False Then _
            Cancel = GetAsyncKeyState(VK_SHIFT) And &H8000
        If Command1.Enabled = False Then Cancel = True

        Select Case Col
            ' The name column and both total columns never open for editing, whatever the flags
            ' above gave.
            Case 0, 11, 18
                Cancel = True
        End Select
    End Sub

    Private Sub GRDSEIYUJO1_DblClick()
        Select Case GRDSEIYUJO1.CurrentCell.ColumnIndex
            Case 0, 11, 18
        End Select
    End Sub
    '---------------------------------------------------------------------------------------
    ' Procedure : GRD1_KeyDown
    ' DateTime  : 02/4/22 12:24
    ' Purpose   : 削除処理
    ' Argument  : KeyCode - キーコード
    '             Shift - シフト キーの状態
    ' Return    :
    '---------------------------------------------------------------------------------------
    Private Sub GRDSEIYUJO1_KeyDown(ByRef KeyCode As System.Windows.Forms.Keys, ByRef Shift As Boolean)
        ' Delete removes the current row after a confirmation and marks the form edited. The
        ' Shift+C and Shift+V cases do nothing.
        Dim i As Integer

        If Shift = True Then

            Select Case KeyCode
                Case Keys.C
                Case Keys.V
            End Select
        End If

        Select Case KeyCode
            Case System.Windows.Forms.Keys.Delete
                ' The last row is the grid's new-entry row, so Delete is ignored there.
                If GRDSEIYUJO1.CurrentCell.RowIndex >= GRDSEIYUJO1.Rows.Count - 1 Then
                Else
                    If MsgBox("現在選択されている行を削除しますか?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical) = MsgBoxResult.No Then
                        Exit Sub
                    End If

                    ' A single remaining row is blanked cell by cell instead of removed.
                    If GRDSEIYUJO1.Rows.Count = 1 Then


                        For i = 0 To GRDSEIYUJO1.Columns.Count - 1
                            GRDSEIYUJO1.Item(i, 0).Value = ""
                        Next i

                    Else
                        GRDSEIYUJO1.Rows.Remove(GRDSEIYUJO1.Rows(GRDSEIYUJO1.CurrentCell.RowIndex))
                    End If

                    GRDSEIYUJO1.Focus()
                    mblnEdit = True
                End If
        End Select

	End Sub

	'---------------------------------------------------------------------------------------
	' Procedure : GRD1_KeyPressEdit
	' DateTime  : 02/4/25 18:28
	' Purpose   : GRDのｲﾍﾞﾝﾄ
	' Argument  : KeyAscii - [In][Out] 押されたキーのASCIIｺｰﾄﾞ
	' Return    :
	'---------------------------------------------------------------------------------------
	Private Sub GRDSEIYUJO1_KeyPressEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef KeyAscii As Short)
        ' Keys typed into column 1 pass unchanged; all other columns go through KeyAlpha.
        Select Case Col
            Case 1
                Exit Sub
        End Select
        KeyAscii = KeyAlpha(KeyAscii)
    End Sub
    ''' <summary>
    ''' RowIndex and ColumnIndex are the hit cell; below, Col holds the column index and Row the
    ''' row index.
    ''' </summary>
    Private Sub GRD_MouseDown(ByRef Button As System.Windows.Forms.MouseButtons, ByRef RowIndex As Single, ByRef ColumnIndex As Single, ByVal grd As System.Windows.Forms.DataGridView)
        Dim Col As Integer
        Dim Row As Integer
        Dim work As String
        Dim Kbn0 As Module2.Kbn
        ' Only the right button acts; the left button case is empty.
        Select Case Button
            Case System.Windows.Forms.MouseButtons.Left
            Case System.Windows.Forms.MouseButtons.Right
                ' HitTest reports -1 for a point outside the cells, such as a header or empty
                ' area.
                If RowIndex < 0 Or ColumnIndex < 0 Then Exit Sub
                Col = CInt(ColumnIndex)
                Row = CInt(RowIndex)

                ' Only column 1 gets a code from GetCode. In any other column work stays Nothing,
                ' and since VB compares Nothing equal to vbNullString, nothing below runs.
                Select Case Col
                    Case 1
                        Kbn0 = Module2.Kbn.e_kigyojigyosho
                        work = GetCode(Kbn0, grd.Item(Col, Row).Value, gKigyoCD)
                End Select

                If work <> vbNullString Then
                    ' A code already used on another row is rejected; Chofuku has shown the
                    ' message.
                    If Chofuku(work, Row) = True Then
                        Exit Sub
                    End If
                    ' When the click was on the last (new-entry) row, a row is added, so an empty
                    ' row remains at the bottom.
                    If Row < grd.Rows.Count - 1 Then
                    Else
                        grd.Rows.Add()
                    End If
                    Select Case Col
                        Case 1
                            grd.Item(1, Row).Value = work
                            grd.Item(0, Row).Value = GetName(work, Kbn.e_kigyojigyosho, True)
                    End Select
                    mblnEdit = True
                    ' Repaints the total cells so a newly added row gets the blue.
                    drowSum()

                End If

        End Select
    End Sub

    ''' <summary>
    ''' Handles a finished or left cell: checks the code for duplicates, fills the name beside it,
    ''' grows the grid and recomputes the totals.
    ''' </summary>
    Private Sub GRDSEIYUJO1_ValidateEdit(ByVal Row As Integer, ByVal Col As Integer)

        ' Underscores are removed before the duplicate check and the name lookup.
        Dim tmp As String = Replace(GRDSEIYUJO1.Item(Col, Row).Value, "_", Nothing)

        ' A duplicate code is cleared and nothing else runs. Chofuku has already shown the
        ' message.
        If Col = 1 Then
            If Chofuku(tmp, Row) = True Then
                GRDSEIYUJO1.Item(Col, Row).Value = ""
                Exit Sub
            End If
        End If

        Select Case Col
            Case 1
                '企業事業所コードが重複時はNG
                GRDSEIYUJO1.Item(Col - 1, Row).Value = GetName(tmp, Kbn.e_kigyojigyosho, True)
        End Select
        ' Typing a non-empty value into the last row appends a new row below it.
        If Row >= GRDSEIYUJO1.Rows.Count - 1 And Len(tmp) > 0 Then
            GRDSEIYUJO1.Rows.Add()
        End If
        ' Runs for every column; AfterEdit itself ignores columns outside its two summed ranges.
        Call GRDSEIYUJO1_AfterEdit(Row, Col)
    End Sub
    '---------------------------------------------------------------------------------------
    ' Procedure : Command1_Click
    ' DateTime  : 02/5/10 11:22
    ' Purpose   : ボタンクリック
    ' Argument  :
    ' Return    :
    '---------------------------------------------------------------------------------------
    Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click, Command1.Click, Command2.Click
        Dim btn As System.Windows.Forms.Button = CType(eventSender, System.Windows.Forms.Button)
        ' The last character of the button name selects the action: 1 checks and saves, 2 prints,
        ' 3 closes.
        Dim Index As String = btn.Name.Substring(btn.Name.Length - 1)
		Dim GrdMaster As System.Windows.Forms.DataGridView = Nothing 'GRDHEAD
		Dim GrdDetl As System.Windows.Forms.DataGridView = Nothing 'GRDSEIYUJO1
        Dim Title As String

        ' Pulls focus off the detail grid so any open cell edit ends before the grid is read.
        GRDHEAD.Focus()

        Select Case Index
            Case "1"
                Call CheckItem()

            Case "3"
                Me.Close()

            Case "2" '印刷処理
                GrdMaster = GRDHEAD
                GrdDetl = GRDSEIYUJO1

                ' The title is the label text followed by the selected tab's caption in 《》.
                Title = lblTitle.Text & "《" & TABMAIN.TabPages(TABMAIN.SelectedIndex).Text & "》"
				Call PrintSPD(GrdMaster, GrdDetl, Title, GRDHEAD.Item(1, 4).Value, GRDHEAD.Tag, mSyubetsu, "")

				GRDSEIYUJO1 = GrdDetl
				GRDHEAD = GrdMaster
		End Select
	End Sub

	'---------------------------------------------------------------------------------------
	' Procedure : CheckItem
	' DateTime  : 02/4/8 15:30
	' Purpose   : 入力値のﾁｪｯｸ(エラーメッセージ表示等)とDBへの格納
	' Argument  :
	' Return    :
	'---------------------------------------------------------------------------------------
	Public Function CheckItem()
		' Checks the grid through ErrChk and saves through InsertDB. gCommand switches off most
		' prompts and limits colouring to the item at gRow and gCol. Any runtime error jumps to
		' L0.
		Dim csvName As String
		Dim strLine As String
		Dim Field() As String
		Dim lngFileNo As Integer
		Dim strErr As String
		Dim snLine As Integer
		Dim buf As String
		Dim ErrSw As Boolean
		Dim WngSw As Boolean
		Dim ErrItem As Boolean
		Dim CompSw As Boolean
        Dim p_strCrtName As String
        Dim strItem As mdlFenreraCvName.mtypCnvName_IN
        Dim strOut As mdlFenreraCvName.mtypCnvName_OUT
        Dim posCol As Integer
        Dim Grd As System.Windows.Forms.DataGridView
        Dim iRow As Integer
		Dim IX As Integer

        ' Every runtime error below, including a failed file read or a bad field conversion, goes
        ' to L0.
        On Error GoTo L0

        '----------------------------------------------------------
        '変更有り無しのチェック
        '----------------------------------------------------------
        If mblnEdit = False Then
            ' With no edits, the user is asked whether to update anyway; with gCommand set the
            ' check proceeds silently.
            If gCommand = False Then
                If SetMsgBox("画面内の情報は修正されていません" & vbCrLf & "更新しますか?", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "") = MsgBoxResult.No Then
                    Exit Function
                End If
            End If
        End If

		'---------------------------------------------------------
		'CSV作成(全チェックはこちらで行う)
		'---------------------------------------------------------
		csvName = SaveCSV()
		'---------------------------------------------------------
		'大分類(CSVチェック)
		'---------------------------------------------------------
		strLine = New String(Chr(0), 255)	'初期化
        ' ErrChk receives a 255-character Chr(0) buffer and writes the result file path into it.
        Call ErrChk(csvName, mType, mSyubetsu, strLine, 0, "", "", "", modMain.ButtonRet.BR_NOTEDIT)
        ' Keeps the text before the first Chr(0). If none remains, Left gets -1, raises an error
        ' and ends at L0.
        strLine = Strings.Left(strLine, InStr(strLine, Chr(0)) - 1)
		' A missing result file leaves CompSw False, so the failure message below appears.
		If IsFile(strLine) <= 0 Then
			'チェック中にエラーが発生した場合
		Else
			Call ClearColorGrid(GRDSEIYUJO1)
			'エラーメッセージをここで初期化
			mstrErr = Nothing
            ' Marks the result file open for L0, until it is closed below.
            mblnUpdate = True
			snLine = 0
			lngFileNo = FreeFile
			FileOpen(lngFileNo, strLine, OpenMode.Input)
			'読込む

            Do Until EOF(lngFileNo)
				' snLine counts every line read, including the final status line. The words
				' COMPLETE, HEADER-ERROR and LINE-ERROR (any case) stop reading and set CompSw,
				' ErrSw or WngSw.
				snLine = snLine + 1

                '1行読み込み
                strErr = LineInput(lngFileNo)
				''変換が正常に終了
				If UCase(strErr) = "COMPLETE" Then
					CompSw = True
					Exit Do
					'''ヘッダエラー
				ElseIf UCase(strErr) = "HEADER-ERROR" Then
					ErrSw = True
					Exit Do
					'''読込データエラー
				ElseIf UCase(strErr) = "LINE-ERROR" Then
					WngSw = True
					Exit Do
				End If
				If Len(strErr) <= 0 Then
				Else
					'CSVファイルの解析
					Field = Split(strErr, ",")
                    ' Detail line fields used: 1 date, 3 data type, 6 row index, 7 item code, 8
                    ' error flag, 9 message. A line with fewer than ten fields raises an error and
                    ' goes to L0.
                    strItem.DataType = Field(3)
                    strItem.JushinDate = Field(1)
                    strItem.MotoFile = csvName
                    strItem.V_Code = CInt(Field(6))
                    strItem.H_Code = CInt(Field(7))

                    ' The line is only used when gLng_Convert_ListCaption returns zero or more; it
                    ' supplies the row and item names.
                    If gLng_Convert_ListCaption(strItem, strOut) >= 0 Then
                        p_strCrtName = Me.Text & ","
                        Grd = GRDSEIYUJO1

                        ' The row code is used directly as the grid row index.
                        iRow = strItem.V_Code
						p_strCrtName = p_strCrtName & TABMAIN.TabPages(0).Text & ","
                        p_strCrtName = p_strCrtName & strOut.V_Name & ","
                        p_strCrtName = p_strCrtName & strOut.H_Name & ","
                        p_strCrtName = p_strCrtName & Field(9) & ","
                        p_strCrtName = p_strCrtName & "1" & ","
                        p_strCrtName = p_strCrtName & CStr(iRow) & ","

						' Item codes 0..3 give no cell (-1). Codes above 3 give code minus 4, so
						' code 7 gives 3.
						Select Case strItem.H_Code
							Case 0
								p_strCrtName = p_strCrtName & "0"
								posCol = -1
							Case 1 To 3
								p_strCrtName = p_strCrtName & "-1"
                                posCol = -1
                                Grd.Select()
                            Case Is > 3
                                p_strCrtName = p_strCrtName & CStr(strItem.H_Code - 4)
                                posCol = strItem.H_Code - 4
                                Grd.Select()
						End Select

                        '戻りﾊﾟﾗﾒｰﾀのセット
                        '単項目・文字項目・エラーあり->ｴﾗｰ。単項目・文字項目・警告あり->警告
                        '数値項目・エラーあり->ｴﾗｰ。数値項目・警告あり->警告
                        '数値項目・RANGE-OVER   ->警告
                        If gCommand = True Then
                            ' With gCommand set, only the result line whose row and item codes
                            ' equal gRow and gCol colours its cell.
                            If gRow = strItem.V_Code And gCol = strItem.H_Code Then
                                If Field(8) = "0" Then
                                    If posCol >= 0 Then Grd.Item(posCol, gRow).Style.BackColor = ERRBKCOLOR
                                    ErrItem = True
                                Else
                                    ' Field 8 equal to "0" is an error; anything else is a
                                    ' warning. A warning never overwrites a cell already in the
                                    ' error colour, so a cell with both stays red.
                                    If posCol >= 0 AndAlso Grd.Item(posCol, gRow).Style.BackColor <> ERRBKCOLOR Then
                                        Grd.Item(posCol, gRow).Style.BackColor = WNGBKCOLOR
                                    End If
                                End If
                            End If
                        Else
                            If Field(8) = "0" Then
                                If posCol >= 0 Then Grd.Item(posCol, strItem.V_Code).Style.BackColor = ERRBKCOLOR
                                ErrItem = True
                            Else
                                If posCol >= 0 AndAlso Grd.Item(posCol, strItem.V_Code).Style.BackColor <> ERRBKCOLOR Then
                                    Grd.Item(posCol, strItem.V_Code).Style.BackColor = WNGBKCOLOR
                                End If
                            End If
                        End If
                        Grd = Nothing

                        p_strCrtName = p_strCrtName & ",GRDSEIYUJO"
                        ' Every detail line adds one line to mstrErr, whether or not it coloured a
                        ' cell.
                        mstrErr = mstrErr & p_strCrtName & vbCrLf
                        ' buf keeps the message for the item at gRow and gCol; it becomes the only
                        ' error shown in gCommand mode.
                        If gRow = strItem.V_Code And gCol = strItem.H_Code Then
                            buf = p_strCrtName
                        End If
                    End If
                End If
            Loop
			FileClose(lngFileNo)
			''変換処理ステータスの初期化
			mblnUpdate = False
            GRDSEIYUJO1.Refresh()
        End If
        ' Without a COMPLETE line the check counts as failed, and nothing is saved.
        If CompSw = False Then
            'エラーチェック失敗メッセージ
            SetMsgBox("エラーチェックに失敗しました", MsgBoxStyle.Critical, "")
            If ErrSw = True Then
                Dim rtn As Object
                rtn = SetMsgBox("エラーが発生しました" & vbCrLf & _
                                "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf & _
                                "ヘッダ項目を修正しますか？", MsgBoxStyle.YesNo, Me.Text)
                If rtn = MsgBoxResult.Yes Then
                    ' GRDHEAD.Tag is the header line SaveCSV writes first, so editing it here
                    ' changes the next CSV's header.
                    GRDHEAD.Tag = cInputBox("ヘッダを編集してください", "編集", GRDHEAD.Tag)
                End If
            Else
                If WngSw = True Then
                    Dim rtn As Object
                    rtn = SetMsgBox("エラーが発生しました" & vbCrLf & _
                                    "報告データ内の不可視項目が破損している可能性があります" & vbCrLf & _
                                    "ヘッダ項目を修正しますか？", MsgBoxStyle.YesNo, Me.Text)
                    If rtn = MsgBoxResult.Yes Then
                        ' GRDSEIYUJO1.Tag starts every detail line SaveCSV writes, so this edit
                        ' affects all of them.
                        GRDSEIYUJO1.Tag = cInputBox("ヘッダを編集してください", "編集", GRDSEIYUJO1.Tag)
                    End If
                End If
            End If
            Exit Function
        End If
        '変換が正常に終了
        If snLine = 1 And gCommand = False Then
            ' snLine = 1 means COMPLETE was the first line, with no error or warning lines before
            ' it. The data is then saved without asking. If InsertDB returns False the form stays
            ' open with its edits.
            If InsertDB(Me.Tag, csvName, mSyubetsu) = False Then
                Exit Function
            End If
            ' Cleared before Me.Close so FormClosing does not ask about discarding.
            mblnEdit = False
            SetMsgBox("正常に更新されました", MsgBoxStyle.Information, Me.Text)
            Me.Close()
            Exit Function
        Else
            If gCommand = False Then
                If ErrItem = False Then
                    ' Only warnings were found. Answering No falls through to the fix-errors
                    ' message below.
                    If SetMsgBox("警告が存在しますが保存しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "") = MsgBoxResult.Yes Then
                        If InsertDB(Me.Tag, csvName, mSyubetsu) = False Then
                            Exit Function
                        End If
                        mblnEdit = False
                        SetMsgBox("正常に更新されました", MsgBoxStyle.Information, Me.Text)
                        Me.Close()
                        Exit Function
                    End If
                Else
                    ' At least one error was found; the user may still save.
                    If SetMsgBox("エラーが存在しますが保存しますか？", MsgBoxStyle.YesNo + MsgBoxStyle.Critical, "") = MsgBoxResult.Yes Then
                        If InsertDB(Me.Tag, csvName, mSyubetsu) = False Then
                            Exit Function
                        End If
                        mblnEdit = False
                        SetMsgBox("エラーが存在しますが更新されました", MsgBoxStyle.Information, Me.Text)
                        Me.Close()
                        Exit Function
                    End If
                End If
            End If
        End If

        ' Reached when the user declined to save, or in gCommand mode.
        If gCommand = False Then
			SetMsgBox("エラーがあります" & vbCrLf & "エラー項目を修正してください", MsgBoxStyle.Critical, "")
		End If
		'戻り値の処理
		If Len(mstrErr) > 0 Then mstrErr = Strings.Left(mstrErr, Len(mstrErr) - 2)
		' The trailing vbCrLf was stripped above, so the display gets only the joined lines.
		frmMain.SetErrMsg(Me, mstrErr)
		If gCommand = False Then
			Exit Function
		End If

		' IX = 1 selects the first tab, which holds GRDSEIYUJO1.
		IX = 1
		Grd = GRDSEIYUJO1

        iRow = gRow - (0) + 2     'スクロールバーの分

        Select Case gCol
            Case 0
                p_strCrtName = p_strCrtName & "-1"
                Grd.Select()
            Case 1 To 3
                p_strCrtName = p_strCrtName & "-1"
                Grd.Select()
            Case Is > 3
                If (gCol - 5) < 0 Then
                Else
                    p_strCrtName = p_strCrtName & CStr(gCol - 5)
                    Grd.Select()
                End If
        End Select

        TABMAIN.SelectedIndex = IX - 1
        Grd.Focus()
        Grd = Nothing
        ' In gCommand mode only the message for the requested item is kept.
        mstrErr = buf
        ' When no result line matched gRow and gCol, the display is refreshed through the
        ' Activated handler and the user is told a correction was made.
        If Len(buf) <= 0 Then
            Call Me.frmJisseki_Activated(Me, New System.EventArgs())
            SetMsgBox("エラーが発生していた可能性がありますが、自動修正を行いました", MsgBoxStyle.Exclamation, Me.Text)
        End If
        Exit Function

L0:
        ' Closes the result file only if the error happened while it was open.
        If mblnUpdate = True Then
            mblnUpdate = False
            If lngFileNo <> 0 Then FileClose(lngFileNo)
        End If
        SetMsgBox("エラーが発生しました" & vbCrLf & _
                  "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf & _
                  "コマンドライン = " & gStrCommand, MsgBoxStyle.Critical, Me.Text)
    End Function

    '---------------------------------------------------------------------------------------
    ' Procedure : SaveCSV
    ' DateTime  : 02/4/8 15:30
    ' Purpose   : フォーム情報をCSVに退避
    ' Argument  :
    ' Return    :
    '---------------------------------------------------------------------------------------
    Public Function SaveCSV(Optional ByRef Csv As Boolean = False) As String
        ' Writes the grid to tmp37.csv in the temp folder and returns the path. With Csv False the
        ' header from GRDHEAD.Tag comes first. Each row line is also collected in gLine.
        Dim m As Integer
        Dim lngFileNo As Integer

		Dim y As Integer
		Dim line As Integer
		Dim max2 As Integer
        Dim data() As String
        Dim startLine As Integer = 2
        Dim iRowNumber As Integer = 2
		ReDim gLine(0)

        ' Any earlier tmp37.csv is deleted, so the file holds only this call's output.
        Dim strFname As String = GetTempPath() & "\tmp37.csv"
        If IsFile(strFname) > 0 Then System.IO.File.Delete(GetTempPath() & "\tmp37.csv")

        lngFileNo = FreeFile()
        FileOpen(lngFileNo, GetTempPath() & "\tmp37.csv", OpenMode.Output)
        If Csv = False Then
            PrintLine(lngFileNo, GRDHEAD.Tag)
        End If
        Dim Grd As System.Windows.Forms.DataGridView
        Dim init_str As String
        For line = 1 To 1    'GRDSEIYUJO が1シート目
            Grd = GRDSEIYUJO1

            ' Rows.Count - 2 skips the trailing new-entry row. A grid holding only that row writes
            ' no detail lines.
            For m = 0 To Grd.Rows.Count - 2
                With Grd
                    init_str = Grd.Tag
                    ' data is indexed from 1; element 0 is never filled.
                    ReDim data(.Columns.Count)

                    For y = 1 To .Columns.Count - 1

                        If y = 1 Then
                            data(y) = Grd(1, m).Value
                        Else
                            data(y) = Grd(y, m).Value
                        End If
                    Next
                    ' Each line is GRDSEIYUJO1.Tag followed by columns 1 to 18, so with 19 columns
                    ' it carries 18 comma-separated fields after the tag. Column 0, the name, is
                    ' left out.
                    For y = 1 To .Columns.Count - 1
                        init_str = init_str & "," & data(y)
                    Next

                    iRowNumber = iRowNumber + 1
                End With
                If Len(Trim(init_str)) > Len("351") Then
                    PrintLine(lngFileNo, init_str)
                End If

                ' gLine grows by one per row, including rows not written to the file. With no rows
                ' it keeps the single empty element from ReDim gLine(0).
                ReDim Preserve gLine(max2)

                gLine(max2) = init_str
                max2 = max2 + 1
			Next
            Grd = Nothing
        Next
        FileClose(lngFileNo)

        ' CheckItem hands this path to ErrChk.
        SaveCSV = GetTempPath() & "\tmp37.csv"

    End Function

    ''' <summary>
    ''' Returns True and shows a message when code s already appears in column 1 of any row other
    ''' than r. A blank code returns False at once.
    ''' </summary>
    Private Function Chofuku(ByRef s As String, ByRef r As Integer) As Boolean
        Dim rtn As Boolean
        If Len(Trim(s)) <= 0 Then
            Exit Function
        End If
        Dim m As Integer
		Dim Grd As System.Windows.Forms.DataGridView
		Grd = GRDSEIYUJO1
		' The scan stops at the first match, so only one message appears.
		For m = 0 To Grd.Rows.Count - 1
			If m <> r Then
				If s = GRDSEIYUJO1.Item(1, m).Value Then
                    MsgBox("企業事業所コードが重複しています", MsgBoxStyle.Critical)
                    rtn = True
                    Exit For
                End If
            End If
		Next

        Chofuku = rtn

    End Function

	Private Sub GRDSEIYUJO_MouseDown(sender As Object, e As System.Windows.Forms.MouseEventArgs) Handles GRDSEIYUJO1.MouseDown
        Dim grd As DataGridView = sender
        ' PointToScreen(grd.Location) adds the grid's Left and Top to its client origin on screen,
        ' and the later + grd.Left/Top cancels that. For example, client origin at screen x 110
        ' and Left 10 give 120; a mouse at screen x 150 gives 150-120+10 = 40. Col and Row hold
        ' pixel positions, not indexes.
        Dim point2 As Point = grd.PointToScreen(grd.Location)
        Dim Col As Integer = Control.MousePosition.X - point2.X + grd.Left
        Dim Row As Integer = Control.MousePosition.Y - point2.Y + grd.Top
		Dim ht As DataGridView.HitTestInfo = grd.HitTest(Col, Row)
		Call GRD_MouseDown(e.Button, ht.RowIndex, ht.ColumnIndex, grd)
    End Sub

	Private Sub GRDSEIYUJO_CellValidated(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GRDSEIYUJO1.CellEndEdit, GRDSEIYUJO1.CellLeave
        Dim grd As DataGridView = sender
        ' Every edited or left cell goes through the name lookup, the row addition and the total
        ' update (Mono commits a value typed on the new row only before CellLeave).
        Call GRDSEIYUJO1_ValidateEdit(e.RowIndex, e.ColumnIndex)
    End Sub

    Private Sub GRDSEIYUJO1_KeyDown(sender As Object, e As System.Windows.Forms.KeyEventArgs) Handles GRDSEIYUJO1.KeyDown
        Dim grd As DataGridView = sender
        ' Passes the key and Shift state to the grid key routine, which handles Delete.
        Call GRDSEIYUJO1_KeyDown(e.KeyCode, e.Shift)
    End Sub

    ''' <summary>
    ''' Last cell the user left in GRDSEIYUJO1; both start at 0 until a CellLeave occurs.
    ''' </summary>
    Private fromCol As Integer
    Private fromRow As Integer
    ''' <summary>
    ''' Set by value changes, row deletion and right-click code entry. It is cleared after a
    ''' successful save and read by FormClosing and CheckItem.
    ''' </summary>
    Public mblnEdit As Boolean
    ''' <summary>
    ''' Passed to ErrChk, InsertDB and PrintSPD along with mType.
    ''' </summary>
    Public mSyubetsu As String
    Public mType As String

    Private Sub GRDTSUMIDEN1_CellLeave(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GRDSEIYUJO1.CellLeave
        Try
            fromCol = e.ColumnIndex
            fromRow = e.RowIndex
        Catch ex As Exception
            MsgBox("処理中にｴﾗｰが発生しました。" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "ｴﾗｰ")

        End Try
    End Sub

    Private Sub GRDTSUMIDEN1_CellValueChanged(sender As Object, e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GRDSEIYUJO1.CellValueChanged
        ' A value change does not set mblnEdit while the last cell left is row 0, column 0, which
        ' is also the state before any cell has been left.
        If fromRow = 0 And fromCol = 0 Then
            Exit Sub
        End If
        mblnEdit = True
    End Sub

End Class
