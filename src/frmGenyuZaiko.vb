' Lets the user edit four grids with the same layout, one per tab, where each row holds a code,
' the name looked up for it and quantity columns, and two per-row totals are recomputed as cells
' are validated. Saving goes through CheckItem in a fixed order. SaveCSV first writes the header
' tag and every grid row to a temporary CSV and records in mTab where each grid's rows start.
' ErrChk then checks that file and names a result file. The findings read back are mapped through
' mTab to colour cells and build mstrErr, and accepted data are stored with InsertDB.
Option Strict Off
Option Explicit On

Friend Class frmGenyuZaiko
	Inherits System.Windows.Forms.Form
	''' <summary>
	''' Error list built by CheckItem, one comma-separated line per finding, joined with CRLF.
	''' Activated hands it to frmMain.SetErrMsg. Deactivate shows an empty list without clearing
	''' this field, so the list comes back on the next activation.
	''' </summary>
	Private mstrErr As String
	
	''' <summary>
	''' Set True only while CheckItem reads the checker's result file, and set back to False after
	''' the read.
	''' </summary>
	Private mblnUpdate As Boolean 'TRUE→更新、FALSE→表示

	''' <summary>
	''' Last cell left in each of the four grids, recorded by the CellLeave handler. They start at
	''' 0, so before any cell has been left each pair reads as row 0, column 0, which the
	''' CellValueChanged handler treats as no user edit.
	''' </summary>
	Private fromCol1 As Integer
	Private fromRow1 As Integer
	Private fromCol2 As Integer
	Private fromRow2 As Integer
	Private fromCol3 As Integer
	Private fromRow3 As Integer
	Private fromCol4 As Integer
	Private fromRow4 As Integer

	''' <summary>
	''' True once the user has changed a cell, deleted a row or picked a code. The close prompt and
	''' CheckItem's no-change question read it. It is reset only after a successful InsertDB, just
	''' before the form closes itself, so no discard prompt appears then.
	''' </summary>
	Public mblnEdit As Boolean
	''' <summary>
	''' Passed unchanged to ErrChk, InsertDB and PrintSPD; it is set from outside the form, like
	''' mType, which goes only to ErrChk.
	''' </summary>
	Public mSyubetsu As String
	Public mType As String
	
	'UPGRADE_WARNING: ｲﾍﾞﾝﾄ frmGenyuZaiko.Activated はﾌｫｰﾑがアクティブになると発生します。
	Private Sub frmGenyuZaiko_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
		' Shows this form's own error list in the main form each time it becomes active, so
		' switching between forms swaps the list on display. CheckItem also calls this handler
		' directly to refresh the list.
		Call frmMain.SetErrMsg(Me, mstrErr)
	End Sub
	
	'UPGRADE_WARNING: ｲﾍﾞﾝﾄ frmGenyuZaiko.Resize はﾌｫｰﾑのｻｲｽﾞが変化すると発生します。
	Private Sub frmGenyuZaiko_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Resize
        ' Rescales the controls to the new form size on each resize.
        Call ResizeControl(Me)
	End Sub
	
	
	'UPGRADE_WARNING: ｲﾍﾞﾝﾄ frmGenyuZaiko.Deactivate はﾌｫｰﾑの非ｱｸﾃｨﾌﾞ化が必要なとき発生します。
	Private Sub frmGenyuZaiko_Deactivate(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Deactivate
		' Only the display is cleared; mstrErr keeps its text for the next activation.
		Call frmMain.SetErrMsg(Me, vbNullString)
	End Sub
	
	
	'UPGRADE_WARNING: ｲﾍﾞﾝﾄ frmGenyuZaiko.KeyPress はﾕｰｻﾞｰが文字を入力し、その文字が表す ANSI 値を返した後に発生します。
	Private Sub frmGenyuZaiko_KeyPress(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyPressEventArgs) Handles Me.KeyPress
		' Filters typed characters by code. Backspace (8), '-', '.', digits 48 to 57 and the whole
		' range 65 to 122 pass, which takes in the letters and also the six symbols between the
		' upper- and lower-case letters, such as '_' (95). Anything else, e.g. ',' (44), is
		' replaced by character 0 and marked handled, so it never reaches the control.
		Dim KeyAscii As Short = Asc(eventArgs.KeyChar)
		Select Case KeyAscii
			Case System.Windows.Forms.Keys.Back, Asc("-"), Asc("."), System.Windows.Forms.Keys.D0 To System.Windows.Forms.Keys.D9, System.Windows.Forms.Keys.A To Asc("z")
				
			Case Else
				KeyAscii = 0
		End Select
		eventArgs.KeyChar = Chr(KeyAscii)
		If KeyAscii = 0 Then
			eventArgs.Handled = True
		End If
	End Sub
	
	Private Sub frmGenyuZaiko_KeyDown(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles Me.KeyDown
		Dim KeyCode As Short = eventArgs.KeyCode
		' KeyData carries the modifier keys above the low 16 bits, so dividing by &H10000 leaves
		' only them. Ctrl alone gives 2 (Keys.Control is &H20000), while Ctrl+Shift gives 3 and
		' matches no case, so only plain Ctrl combinations act.
		Dim Shift As Short = eventArgs.KeyData \ &H10000
		Select Case Shift
			Case System.Windows.Forms.Keys.Control \ &H10000
				Select Case KeyCode
					Case System.Windows.Forms.Keys.S
						' Ctrl+S does what the update button does, and only while that button is
						' enabled.
						If Command1.Enabled = False Then Exit Sub
						Call GRDHEAD.Focus()
						Call CheckItem()
						
						KeyCode = 0
						' The key stops here: Mono's grid begins an edit on Ctrl+S, which on the new row adds a blank row.
						eventArgs.Handled = True
						
					Case System.Windows.Forms.Keys.Q
						' Ctrl+Q closes through FormClosing, so the unsaved-changes prompt still
						' applies.
						Call Close()
						
				End Select
		End Select
	End Sub
	
	Private Sub frmGenyuZaiko_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles Me.FormClosing
		' Cancel starts from the event's own value and changes only when there are unsaved edits:
		' Yes discards them, No keeps the form open.
		Dim Cancel As Boolean = eventArgs.Cancel
		Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
		If mblnEdit = True Then
			If MsgBox("画面内は編集されていますが、破棄して終了しますか?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
				Cancel = False
			Else
				Cancel = True
				
			End If
		End If
		
		' The steps from here on run only when the close goes ahead.
		If Cancel = True Then
			eventArgs.Cancel = True
			Exit Sub
		End If
		' HaitaOut receives the form's Tag only while the update button is enabled.
		If Command1.Enabled = True Then
			Call HaitaOut(Me.Tag)
		End If
		
		Call frmMain.SetErrMsg(Me, vbNullString)
		
		Call SetFrmMove(Me)
		
		Call QuitExec(Me)
		
		' Cancel is False at this point, because a True value returned above.
		eventArgs.Cancel = Cancel
	End Sub
	
	Private Sub frmGenyuZaiko_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
		
		Me.MaximizeBox = False
		Me.MinimizeBox = False
		
		' The grids have no columns until ClearForm builds them, so it runs before MoveFrm.
		Call ClearForm()
        Call MoveFrm(Me)

	End Sub
	Private Sub ClearForm()

        ' Always opens on the first tab.
        TABMAIN.SelectedIndex = 0

		Dim ctl As Object
		Dim FillStyleValue, Renge, CellValue, MergeCellsValue As Object
		Dim HLight As Object
		Dim CellSetting As Object

        '見出し
        With GRDHEAD
        End With
        '前週末時点
        With GRDYUSOJO1
            ' Columns are added in order, so index 0 is G1C01 (the name), index 1 the code, index
            ' 9 G1C10 (the fuel-oil total) and index 16 G1C17 (the grand total). AfterEdit,
            ' BeforeEdit, drowSumItem, SaveCSV and CheckItem address the columns by these indices,
            ' not by name.
            .Columns.Add("G1C01", "油槽所等名")
            .Columns.Add("G1C02", "コード")
            .Columns.Add("G1C03", "ガソリン(kl)")
            .Columns.Add("G1C04", "ナフサ(kl)")
            .Columns.Add("G1C05", "ジェット燃料油(kl)")
            .Columns.Add("G1C06", "灯油(kl)")
            .Columns.Add("G1C07", "軽油(kl)")
            .Columns.Add("G1C08", "A重油(kl)")
            .Columns.Add("G1C09", "B・C重油(kl)")
            .Columns.Add("G1C10", "燃料油計(kl)")
            .Columns.Add("G1C11", "Ｐ・Ｐ、Ｐ・Ｂ(t)")
            .Columns.Add("G1C12", "Ｂ・Ｂ(t)")
            .Columns.Add("G1C13", "粗ガソリン(kl)")
            .Columns.Add("G1C14", "粗灯油(kl)")
            .Columns.Add("G1C15", "粗軽油(kl)")
            .Columns.Add("G1C16", "粗重油(kl)")
            .Columns.Add("G1C17", "合計(kl)")

            ' The name column is left-aligned and every other column is right-aligned as a number;
            ' all header texts are centred further down.
            .Columns("G1C01").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G1C02").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C03").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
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
            .Columns("G1C16").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G1C17").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ' Columns 9 and 16 hold the computed totals, so they are shaded and read-only, like
            ' the name in column 0. Only AfterEdit writes the totals, and only GetName results
            ' fill the name.
            .Columns("G1C10").DefaultCellStyle.BackColor = Color.LightBlue
            .Columns("G1C17").DefaultCellStyle.BackColor = Color.LightBlue

            .Columns("G1C01").ReadOnly = True
            .Columns("G1C10").ReadOnly = True
            .Columns("G1C17").ReadOnly = True

            ' No column sorts, so rows keep the order they were entered in. SaveCSV writes them in
            ' that order, and CheckItem finds a grid row by its position in the file.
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

            ' Alternate rows are tinted. The error and warning colours CheckItem sets go on single
            ' cells and override these row colours.
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.Aqua

        End With

        '前々週末時点
        With GRDYUSOJO2
            ' Same layout and rules as the first grid, with G2 names. The column indices are
            ' identical, which lets AfterEdit, SaveCSV and CheckItem treat all four grids alike.
            .Columns.Add("G2C01", "油槽所等名")
            .Columns.Add("G2C02", "コード")
            .Columns.Add("G2C03", "ガソリン(kl)")
            .Columns.Add("G2C04", "ナフサ(kl)")
            .Columns.Add("G2C05", "ジェット燃料油(kl)")
            .Columns.Add("G2C06", "灯油(kl)")
            .Columns.Add("G2C07", "軽油(kl)")
            .Columns.Add("G2C08", "A重油(kl)")
            .Columns.Add("G2C09", "B・C重油(kl)")
            .Columns.Add("G2C10", "燃料油計(kl)")
            .Columns.Add("G2C11", "Ｐ・Ｐ、Ｐ・Ｂ(t)")
            .Columns.Add("G2C12", "Ｂ・Ｂ(t)")
            .Columns.Add("G2C13", "粗ガソリン(kl)")
            .Columns.Add("G2C14", "粗灯油(kl)")
            .Columns.Add("G2C15", "粗軽油(kl)")
            .Columns.Add("G2C16", "粗重油(kl)")
            .Columns.Add("G2C17", "合計(kl)")

            .Columns("G2C01").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G2C02").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C03").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C04").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C05").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C06").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C07").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C08").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C09").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C10").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C11").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C12").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C13").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C14").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C15").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C16").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G2C17").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns("G2C10").DefaultCellStyle.BackColor = Color.LightBlue
            .Columns("G2C17").DefaultCellStyle.BackColor = Color.LightBlue

            .Columns("G2C01").ReadOnly = True
            .Columns("G2C10").ReadOnly = True
            .Columns("G2C17").ReadOnly = True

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
            .Columns("G2C11").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C12").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C13").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C14").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C15").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C16").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G2C17").SortMode = DataGridViewColumnSortMode.NotSortable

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
            .Columns("G2C11").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C12").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C13").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C14").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C15").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C16").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G2C17").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.Aqua

        End With

        '前月末時点
        With GRDYUSOJO3
            ' Third grid, with the same 17 columns, read-only columns and shading as the first.
            .Columns.Add("G3C01", "油槽所等名")
            .Columns.Add("G3C02", "コード")
            .Columns.Add("G3C03", "ガソリン(kl)")
            .Columns.Add("G3C04", "ナフサ(kl)")
            .Columns.Add("G3C05", "ジェット燃料油(kl)")
            .Columns.Add("G3C06", "灯油(kl)")
            .Columns.Add("G3C07", "軽油(kl)")
            .Columns.Add("G3C08", "A重油(kl)")
            .Columns.Add("G3C09", "B・C重油(kl)")
            .Columns.Add("G3C10", "燃料油計(kl)")
            .Columns.Add("G3C11", "Ｐ・Ｐ、Ｐ・Ｂ(t)")
            .Columns.Add("G3C12", "Ｂ・Ｂ(t)")
            .Columns.Add("G3C13", "粗ガソリン(kl)")
            .Columns.Add("G3C14", "粗灯油(kl)")
            .Columns.Add("G3C15", "粗軽油(kl)")
            .Columns.Add("G3C16", "粗重油(kl)")
            .Columns.Add("G3C17", "合計(kl)")

            .Columns("G3C01").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G3C02").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C03").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C04").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C05").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C06").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C07").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C08").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C09").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C10").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C11").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C12").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C13").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C14").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C15").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C16").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G3C17").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns("G3C10").DefaultCellStyle.BackColor = Color.LightBlue
            .Columns("G3C17").DefaultCellStyle.BackColor = Color.LightBlue

            .Columns("G3C01").ReadOnly = True
            .Columns("G3C10").ReadOnly = True
            .Columns("G3C17").ReadOnly = True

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
            .Columns("G3C11").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C12").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C13").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C14").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C15").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C16").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G3C17").SortMode = DataGridViewColumnSortMode.NotSortable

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
            .Columns("G3C11").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C12").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C13").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C14").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C15").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C16").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G3C17").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.Aqua

        End With

        '前々月末時点
        With GRDYUSOJO4
            ' Fourth grid, again with the same 17 columns; its rows come last in the saved file.
            .Columns.Add("G4C01", "油槽所等名")
            .Columns.Add("G4C02", "コード")
            .Columns.Add("G4C03", "ガソリン(kl)")
            .Columns.Add("G4C04", "ナフサ(kl)")
            .Columns.Add("G4C05", "ジェット燃料油(kl)")
            .Columns.Add("G4C06", "灯油(kl)")
            .Columns.Add("G4C07", "軽油(kl)")
            .Columns.Add("G4C08", "A重油(kl)")
            .Columns.Add("G4C09", "B・C重油(kl)")
            .Columns.Add("G4C10", "燃料油計(kl)")
            .Columns.Add("G4C11", "Ｐ・Ｐ、Ｐ・Ｂ(t)")
            .Columns.Add("G4C12", "Ｂ・Ｂ(t)")
            .Columns.Add("G4C13", "粗ガソリン(kl)")
            .Columns.Add("G4C14", "粗灯油(kl)")
            .Columns.Add("G4C15", "粗軽油(kl)")
            .Columns.Add("G4C16", "粗重油(kl)")
            .Columns.Add("G4C17", "合計(kl)")

            .Columns("G4C01").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleLeft
            .Columns("G4C02").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C03").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C04").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C05").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C06").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C07").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C08").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C09").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C10").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C11").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C12").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C13").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C14").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C15").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C16").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight
            .Columns("G4C17").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns("G4C10").DefaultCellStyle.BackColor = Color.LightBlue
            .Columns("G4C17").DefaultCellStyle.BackColor = Color.LightBlue

            .Columns("G4C01").ReadOnly = True
            .Columns("G4C10").ReadOnly = True
            .Columns("G4C17").ReadOnly = True

            .Columns("G4C01").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C02").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C03").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C04").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C05").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C06").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C07").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C08").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C09").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C10").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C11").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C12").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C13").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C14").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C15").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C16").SortMode = DataGridViewColumnSortMode.NotSortable
            .Columns("G4C17").SortMode = DataGridViewColumnSortMode.NotSortable

            .Columns("G4C01").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C02").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C03").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C04").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C05").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C06").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C07").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C08").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C09").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C10").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C11").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C12").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C13").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C14").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C15").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C16").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter
            .Columns("G4C17").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.Aqua

        End With


        For Each ctl In Me.Controls
            If TypeName(ctl) = "DataGridView" And ctl.Name <> "GRDHEAD" Then
                With ctl
                    .Cell(CellSetting, 0, 0, .FixedRows - 1, .Cols - 1) = CellValue
                    If .FixedCols > 0 Then
                        .Cell(CellSetting, 0, 0, .Rows - 1, .FixedCols - 1) = CellValue
                    End If
                    .HighLight = HLight
                    .Editable = True
                    .ColDataType(-1) = Renge
                    .FillStyle = FillStyleValue
                    .MergeCol(-1) = True
                    .MergeRow(-1) = True
                    .MergeCells = MergeCellsValue
                End With
            End If
        Next ctl

        ' Paints the total columns of every existing row in all four grids.
        Call drowSum()
	End Sub
	
	''' <summary>
	''' Recomputes the row's total for the group that holds the edited column: columns 2 to 8 sum
	''' into 9, and columns 12 to 15 sum into 16. Columns 0, 1, 9, 10, 11 and 16 start no sum. Each
	''' cell passes through IsNumericX, its text is written back, and only cells the check accepts
	''' are added. Example: 100 in column 2 and 250 in column 4 give 350 in column 9. A total of 0,
	''' or no accepted cell, leaves the total cell empty rather than showing 0.
	''' </summary>
	Private Sub AfterEdit(ByRef Row As Integer, ByRef Col As Integer, ByRef GRD As DataGridView)
		Dim i As Integer
		Dim intWork As Integer
		Dim c As Object
		Dim blnRet As Object
		Dim strTmp As String
		
		intWork = 0
        Select Case Col
            Case 2 To 8
                For i = 1 To 7
                    c = GRD.Item(i + 1, Row)
                    strTmp = CStr(c.Value)
                    blnRet = IsNumericX(strTmp, 1, 99999999, True)
                    c.Value = strTmp
                    If blnRet = True Then
                        intWork = intWork + CInt(GRD.Item(i + 1, Row).Value)
                    End If
                Next i
                If intWork > 0 Then
                    GRD.Item(9, Row).Value = intWork
                Else
                    GRD.Item(9, Row).Value = ""
                End If
            Case 12 To 15
                For i = 11 To 14
                    c = GRD.Item(i + 1, Row)
                    strTmp = CStr(c.Value)
                    blnRet = IsNumericX(strTmp, 1, 99999999, True)
                    c.Value = strTmp
                    If blnRet = True Then
                        intWork = intWork + CInt(GRD.Item(i + 1, Row).Value)
                    End If
                Next i
                If intWork > 0 Then
                    GRD.Item(16, Row).Value = intWork
                Else
                    GRD.Item(16, Row).Value = ""
                End If
        End Select

		' Repaints the total columns of the whole grid after every edit, not just the current row.
		Call drowSumItem(GRD)
	End Sub
	
	''' <summary>
	''' Answers True for cells to be left unchecked. Columns 0, 9 and 16 are always True, and every
	''' cell is True while the update button is disabled. Otherwise any cell is True while Shift is
	''' physically held, tested through the high bit (&amp;H8000) of GetAsyncKeyState.
	''' </summary>
	Private Function BeforeEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef GRD As DataGridView) As Boolean
		BeforeEdit = Command1.Enabled = False
		If BeforeEdit = False Then
			'UPGRADE_WARNING: GetAsyncKeyState への定義されていない値の使用は、'0x0' と同じように動作することがあります。 好みの結果を得るには、'0x0' を個々のシナリオで検査するよう、コードを変更してください。
			BeforeEdit = (GetAsyncKeyState(System.Windows.Forms.Keys.ShiftKey) And &H8000) <> 0
		End If
        If Command1.Enabled = False Then BeforeEdit = True '更新できない場合には全部ノーチェック

        Select Case Col
            Case 0, 9, 16
                BeforeEdit = True
        End Select
	End Function
	
	''' <summary>
	''' Delete removes the current row after a Yes, but never the last row, which is kept as the
	''' blank entry row. The other rows' totals need no update, since each total depends only on its
	''' own row, and mTab is rebuilt by the next SaveCSV.
	''' </summary>
	Private Sub KeyDown_Renamed(ByRef KeyCode As System.Windows.Forms.Keys, ByRef Shift As Boolean, ByRef GRD As DataGridView)
		Dim i As Integer

		If Shift = True Then
			Select Case KeyCode
				
				Case System.Windows.Forms.Keys.C
					
					
				Case System.Windows.Forms.Keys.V
					
			End Select
			
		End If
		
		If KeyCode = System.Windows.Forms.Keys.Delete Then
            If GRD.CurrentCell.RowIndex >= GRD.Rows.Count - 1 Then Exit Sub 'One extra Line
            If MsgBox("現在選択されている行を削除しますか?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.No Then Exit Sub
            If GRD.Rows.Count = 1 Then
                For i = 0 To GRD.Columns.Count - 1
                    GRD(i, 0).Value = ""
                Next
            Else
                GRD.Rows.Remove(GRD.Rows(GRD.CurrentCell.RowIndex))
            End If
            GRD.Focus()
            ' A row removal fires no value-change event, so the edit flag is set here to make
            ' closing ask before discarding the deletion.
            mblnEdit = True
        End If

	End Sub
	
	''' <summary>
	''' Column 1, the code, keeps the key as typed; every other column passes the key through
	''' KeyAlpha, whose result replaces it through the ByRef argument.
	''' </summary>
	Private Sub KeyPressEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef KeyAscii As Short, ByRef GRD As DataGridView)
        Select Case Col
            Case 1
                Exit Sub
        End Select
        KeyAscii = KeyAlpha(KeyAscii)
	End Sub
	
	''' <summary>
	''' RowIndex and ColumnIndex are the hit cell; below C holds the column and R the row.
	''' </summary>
	Private Sub MouseDown_Renamed(ByRef Button As System.Windows.Forms.MouseButtons, ByRef RowIndex As Single, ByRef ColumnIndex As Single, ByRef GRD As DataGridView)
		' A right-click on a code cell (column 1) opens GetCode with the cell's current value and
		' gKigyoCD. The code it returns goes to column 1 and the name looked up for it to column
		' 0. Clicks outside cells or on other columns change nothing.
		Dim Cell As String
		Dim R As Integer
		Dim C As Integer
		
		Select Case Button
			Case System.Windows.Forms.MouseButtons.Left
				
			Case System.Windows.Forms.MouseButtons.Right
				' Hits on headers or empty space give -1 and stop here.
				If RowIndex < 0 Or ColumnIndex < 0 Then Exit Sub
                GRD.Select()

                C = CInt(ColumnIndex) : R = CInt(RowIndex) : Cell = vbNullString

                Select Case C
                    Case 1
                        '企業・事業所コード
                        Cell = GetCode(Kbn.e_kigyojigyosho, GRD.Item(C, R).Value, gKigyoCD)
                        ' A chosen code on the last row adds a fresh blank row, so one entry row
                        ' stays at the bottom. This happens only while the grid has fewer than 80
                        ' rows; at 80 no row is added.
                        If Cell <> vbNullString Then
                            If (GRD.Rows.Count < 80) Then
                                If R >= GRD.Rows.Count - 1 Then
                                    GRD.Rows.Add()
                                End If
                            End If


                            mblnEdit = True
                        End If
                        ' The result is written even when empty, so an empty return from GetCode
                        ' leaves column 1 blank and the name is looked up for that.
                        GRD.Item(C, R).Value = Cell

                        GRD.Item(C - 1, R).Value = GetName(Cell, Kbn.e_kigyojigyosho, True)
                End Select

                ' A code already present in another row ends the handler before the totals are
                ' repainted; the code and name written above stay in this row.
                If Cell <> vbNullString Then
                    '重複チェック
                    If Chofuku(Cell, R, GRD) Then Exit Sub
                    mblnEdit = True
                    Call drowSum()
                End If

		End Select
	End Sub
	
	''' <summary>
	''' This runs for every edited or left cell, changed or not. A code in column 1 refreshes the name in
	''' column 0, then the sums are recomputed.
	''' </summary>
	Private Sub ValidateEdit(ByVal Row As Integer, ByVal Col As Integer, ByRef GRD As DataGridView)
		' S comes from CurrentCell, not from the Row and Col arguments, with every '_' removed,
		' e.g. '12_3' becomes '123'. For column 1 it is the code whose name goes into column 0.
		Dim S As String
		
        S = Replace(GRD.CurrentCell.Value, "_", vbNullString)
        If (GRD.Rows.Count < 80) Then
            If (Row >= GRD.Rows.Count - 1 And Len(S) > 0) Then
            End If
        End If


        Select Case Col

            Case 1


                GRD.Item(Col - 1, Row).Value = GetName(S, Kbn.e_kigyojigyosho, True)


        End Select

		' Runs for any column; AfterEdit sums only when the column lies in one of its two summed
		' groups.
		Call AfterEdit(Row, Col, GRD)
	End Sub
	
	''' <summary>
	''' One handler serves all three buttons, told apart by the last character of the control name:
	''' 1 checks and saves, 2 prints the tab on show, 3 closes. A button whose name ends in another
	''' character falls through this switch and does nothing.
	''' </summary>
	Private Sub Command1_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Command3.Click, Command2.Click, Command1.Click
		Dim btn As System.Windows.Forms.Button = CType(eventSender, System.Windows.Forms.Button)
		
		Select Case btn.Name.Substring(btn.Name.Length - 1)
			
			Case "1" '-----------------------------------------------------------------更新
				' Moving focus to GRDHEAD first ends any open cell edit in a data grid, so its
				' validation and totals run before CheckItem writes the CSV.
				Call GRDHEAD.Focus()
				Call CheckItem()
				
			Case "3" '---------------------------------------------------------閉じる
				Call Close()
				
			Case "2" '-----------------------------------------------------------------印刷
                ' Each tab index maps to its own grid. The title is lblTitle's text followed by
                ' the tab text in 《》, and GRDHEAD's cell at column 1, row 4 and its Tag are passed
                ' along.
                Select Case TABMAIN.SelectedIndex
                    Case 0
                        Call PrintSPD(GRDHEAD, GRDYUSOJO1, lblTitle.Text & "《" & TABMAIN.TabPages(TABMAIN.SelectedIndex).Text & "》", GRDHEAD.Item(1, 4).Value, GRDHEAD.Tag, mSyubetsu, "")
                    Case 1
                        Call PrintSPD(GRDHEAD, GRDYUSOJO2, lblTitle.Text & "《" & TABMAIN.TabPages(TABMAIN.SelectedIndex).Text & "》", GRDHEAD.Item(1, 4).Value, GRDHEAD.Tag, mSyubetsu, "")
                    Case 2
                        Call PrintSPD(GRDHEAD, GRDYUSOJO3, lblTitle.Text & "《" & TABMAIN.TabPages(TABMAIN.SelectedIndex).Text & "》", GRDHEAD.Item(1, 4).Value, GRDHEAD.Tag, mSyubetsu, "")
                    Case 3
                        Call PrintSPD(GRDHEAD, GRDYUSOJO4, lblTitle.Text & "《" & TABMAIN.TabPages(TABMAIN.SelectedIndex).Text & "》", GRDHEAD.Item(1, 4).Value, GRDHEAD.Tag, mSyubetsu, "")
                End Select
				
		End Select
	End Sub
	
	''' <summary>
	''' Validates and saves the whole form in a fixed order. SaveCSV writes the temp CSV and
	''' refreshes mTab, ErrChk checks that file and names a result file, and the result is read line
	''' by line into cell colours and mstrErr. The outcome then decides between storing with
	''' InsertDB and reporting errors. With gCommand set, it goes to the single finding at gRow and
	''' gCol and never stores. Any runtime error jumps to ErrorHandle.
	''' </summary>
	Public Function CheckItem() As Object
		Dim strResultFile As String
		Dim MsgErrMsg As String
		Dim Kbn22 As Boolean
		Dim Kbn23 As Boolean
		Dim Kbn24 As Boolean
		Dim GRD As DataGridView
		Dim LineData(0) As String
		Dim lngField As Integer
		Dim LineFeed As String
		Dim Cnt As Integer
		Dim Cnt2 As Integer
		Dim Cnt3 As Integer
		Dim shubetsu_2 As Integer
        Dim EditErrList As String
        Dim typCnvName_In As mdlFenreraCvName.mtypCnvName_IN
        Dim typCnvName_Out As mdlFenreraCvName.mtypCnvName_OUT
        Dim low As Integer
        Dim mFile As String
        Dim edit_check As Boolean

        On Error GoTo ErrorHandle

        ' With no edits and outside gCommand mode, the user must confirm a save of unchanged data;
        ' No ends here before any file is written.
        If mblnEdit = True Or gCommand = True Then
        Else
			If SetMsgBox("画面内の情報は修正されていません" & vbCrLf & "更新しますか?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "") = MsgBoxResult.No Then
				Exit Function
			End If
		End If

        mFile = Me.SaveCSV()
        ' ErrChk gets a buffer of 255 NUL characters to fill with the result file path. The path
        ' is the text before the first remaining NUL, e.g. 'r.txt' followed by NULs gives 'r.txt'.
        strResultFile = StrDup(255, vbNullChar)

        Call ErrChk(mFile, mType, mSyubetsu, strResultFile, 0, "", "", "", ButtonRet.BR_NOTEDIT)
        strResultFile = Strings.Left(strResultFile, InStr(strResultFile, vbNullChar) - 1)

        ' Without a result file nothing is read, edit_check stays False, and the failure message
        ' below appears.
        If IsFile(strResultFile) > 0 Then

            ' Colours from an earlier check are cleared before the new findings are painted.
            Call ClearColorGrid(GRDYUSOJO1)
            Call ClearColorGrid(GRDYUSOJO2)
            Call ClearColorGrid(GRDYUSOJO3)
            Call ClearColorGrid(GRDYUSOJO4)

            mstrErr = vbNullString

            mblnUpdate = True

            ' Cnt3 counts every line read, including the final marker, so a value of 1 together
            ' with COMPLETE means the check reported no findings at all.
            Cnt3 = 0
            lngField = FreeFile()

            FileOpen(lngField, strResultFile, OpenMode.Input) 'OPEN FOR INPUT!

            Do While Not EOF(lngField)
                Cnt3 = Cnt3 + 1
                LineFeed = LineInput(lngField)
                ' Three marker lines end the read, compared without regard to case: COMPLETE sets
                ' edit_check, and HEADER-ERROR and LINE-ERROR set Kbn22 and Kbn23. Any other
                ' non-empty line is one finding. Empty lines are skipped but still counted in
                ' Cnt3.
                If UCase(LineFeed) = "COMPLETE" Then
                    '正常処理完了
                    edit_check = True
                    Exit Do
                Else
                    If UCase(LineFeed) = "HEADER-ERROR" Then
                        '異常処理完了(見出し項目)
                        Kbn22 = True
                        Exit Do
                    Else
                        If UCase(LineFeed) = "LINE-ERROR" Then
                            '異常処理完了(行データ)
                            Kbn23 = True
                            Exit Do
                        Else
                            If Len(LineFeed) > 0 Then
                                ' Finding fields used: 1 and 3 feed the caption lookup, 6 is the
                                ' row counted across all grids, 7 is the item position, 8 is '0'
                                ' for an error and anything else for a warning, and 9 is the
                                ' message text.
                                LineData = Split(LineFeed, ",")

                                '参照元情報名称取得
                                typCnvName_In.DataType = LineData(3)
                                typCnvName_In.JushinDate = LineData(1)
                                typCnvName_In.MotoFile = mFile
                                '行位置
                                typCnvName_In.V_Code = CInt(LineData(6))
                                '項目位置
                                typCnvName_In.H_Code = CInt(LineData(7))
                                ' A finding whose captions cannot be looked up adds no colour and
                                ' no error line.
                                If gLng_Convert_ListCaption(typCnvName_In, typCnvName_Out) < 0 Then
                                    '参照元情報名称の取得に失敗
                                Else

                                    'エラー一覧を構成
                                    MsgErrMsg = Me.Text & ","
                                    ' mTab, from the SaveCSV call above, holds where each grid's
                                    ' rows start in the file. Example: grids with 3, 2, 4 and 1
                                    ' data rows give mTab 0, 3, 5, 9, 10, so row 6 falls in grid 3
                                    ' and low = 6 - 5 = 1, its second row.
                                    Select Case CInt(typCnvName_In.V_Code)
                                        Case Is < mTab(1)
                                            Cnt = 1
                                        Case mTab(1) To mTab(2) - 1
                                            Cnt = 2
                                        Case mTab(2) To mTab(3) - 1
                                            Cnt = 3
                                        Case Else
                                            Cnt = 4
                                    End Select
                                    Select Case Cnt
                                        Case 1
                                            GRD = GRDYUSOJO1
                                        Case 2
                                            GRD = GRDYUSOJO2
                                        Case 3
                                            GRD = GRDYUSOJO3
                                        Case 4
                                            GRD = GRDYUSOJO4
                                    End Select
                                    low = typCnvName_In.V_Code - mTab(Cnt - 1)
                                    MsgErrMsg = MsgErrMsg & TABMAIN.TabPages.Item(Cnt - 1).Text & ","
                                    Select Case Cnt
                                        Case 1
                                            MsgErrMsg = MsgErrMsg & typCnvName_Out.V_Name & ","
                                        Case 2
                                            ' Rows after the first tab are labelled by their
                                            ' number within their grid. With 3 data rows in grid 1
                                            ' (Rows.Count 4), file row 3 gives 3 - 3 + 1, i.e.
                                            ' '1行目'. The first tab uses the caption V_Name
                                            ' instead.
                                            MsgErrMsg = MsgErrMsg & CStr(LineData(6) - (GRDYUSOJO1.Rows.Count - 1) + 1) & "行目,"
                                        Case 3
                                            MsgErrMsg = MsgErrMsg & CStr(LineData(6) - (GRDYUSOJO1.Rows.Count - 1 + GRDYUSOJO2.Rows.Count - 1) + 1) & "行目,"
                                        Case 4
                                            MsgErrMsg = MsgErrMsg & CStr(LineData(6) - (GRDYUSOJO1.Rows.Count - 1 + GRDYUSOJO2.Rows.Count - 1 + GRDYUSOJO3.Rows.Count - 1) + 1) & "行目,"
                                    End Select
                                    ' Each error line becomes: form text, tab text, row label,
                                    ' item name, message, tab number, row in grid, column code and
                                    ' the literal GRDYUSOJO, all comma-separated.
                                    MsgErrMsg = MsgErrMsg & typCnvName_Out.H_Name & ","
                                    MsgErrMsg = MsgErrMsg & LineData(9) & ","
                                    MsgErrMsg = MsgErrMsg & CStr(Cnt) & ","
                                    MsgErrMsg = MsgErrMsg & CStr(low) & ","

                                    ' Item positions 0 to 3 have no grid cell: the column code is
                                    ' 0 or -1 and nothing is coloured. From 4 up, the grid column
                                    ' is H_Code - 4, e.g. item 6 colours column 2, and the same
                                    ' number goes into the error line.
                                    Select Case CInt(typCnvName_In.H_Code)
                                        Case 0
                                            MsgErrMsg = MsgErrMsg & "0"
                                            GRD.Select()
                                            shubetsu_2 = -1
                                        Case 1 To 3
                                            MsgErrMsg = MsgErrMsg & "-1"
                                            GRD.Select()
                                            shubetsu_2 = -1
                                        Case Is > 3
                                            MsgErrMsg = MsgErrMsg & CStr(CInt(typCnvName_In.H_Code) - 5 + 1)
                                            GRD.Select()
                                            shubetsu_2 = CInt(typCnvName_In.H_Code) - 4
                                    End Select

                                    '編集モードならエラーを表示する
                                    If gCommand = True Then
                                        ' In single-record mode only the finding at gRow/gCol
                                        ' colours a cell, at its row and column within the
                                        ' tab.
                                        If gRow = CInt(typCnvName_In.V_Code) And gCol = CInt(typCnvName_In.H_Code) Then
                                            If LineData(8) = "0" Then
                                                'エラーの場合
                                                If shubetsu_2 >= 0 Then GRD.Item(shubetsu_2, low).Style.BackColor = ERRBKCOLOR
                                                Kbn24 = True
                                            Else
                                                '警告の場合
                                                If shubetsu_2 >= 0 AndAlso GRD.Item(shubetsu_2, low).Style.BackColor <> ERRBKCOLOR Then
                                                    'すでにエラーがなっている場合は警告にしない
                                                    GRD.Item(shubetsu_2, low).Style.BackColor = WNGBKCOLOR
                                                End If
                                            End If
                                        End If
                                    Else
                                        ' An error colours the cell and sets Kbn24. A warning
                                        ' colours the cell only if no error colour is already
                                        ' there, so a later warning never hides an earlier error
                                        ' on the same cell.
                                        If LineData(8) = "0" Then
                                            'エラーの場合
                                            If shubetsu_2 >= 0 Then GRD.Item(shubetsu_2, low).Style.BackColor = ERRBKCOLOR
                                            Kbn24 = True
                                        Else
                                            '警告の場合
                                            If shubetsu_2 >= 0 AndAlso GRD.Item(shubetsu_2, low).Style.BackColor <> ERRBKCOLOR Then
                                                'すでにエラーがなっている場合は警告にしない
                                                GRD.Item(shubetsu_2, low).Style.BackColor = WNGBKCOLOR
                                            End If
                                        End If
                                    End If

                                    GRD = Nothing

                                    MsgErrMsg = MsgErrMsg & ",GRDYUSOJO"
                                    mstrErr = mstrErr & MsgErrMsg & vbCrLf

                                    '単票に送るエラーの選択用データ生成
                                    If gRow = CInt(typCnvName_In.V_Code) And gCol = CInt(typCnvName_In.H_Code) Then
                                        EditErrList = MsgErrMsg
                                    End If
                                End If
                            End If
                        End If
                    End If
                End If
            Loop
            FileClose(lngField)

            mblnUpdate = False
        End If

        ' A read that ended without COMPLETE is a failed check, and nothing is stored.
        ' HEADER-ERROR offers to edit GRDHEAD.Tag, the first line SaveCSV writes. LINE-ERROR
        ' offers to edit each grid's Tag, the prefix of that grid's rows. The next save writes the
        ' edited values.
        If edit_check = False Then
            Call SetMsgBox("エラーチェックに失敗しました", MsgBoxStyle.Critical, "")
            If Kbn22 = True Then
                If SetMsgBox("エラーが発生しました" & vbCrLf & "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf & "ヘッダ項目を修正しますか？", MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then
                    GRDHEAD.Tag = cInputBox("ヘッダを編集してください", "編集", GRDHEAD.Tag)
                End If
            Else
                If Kbn23 = True Then
                    If SetMsgBox("エラーが発生しました" & vbCrLf & "報告データ内の不可視項目が破損している可能性があります" & vbCrLf & "ヘッダ項目を修正しますか？", MsgBoxStyle.YesNo, Me.Text) = MsgBoxResult.Yes Then
                        GRDYUSOJO1.Tag = cInputBox("ヘッダを編集してください(前週末)", "編集", GRDYUSOJO1.Tag)
                        GRDYUSOJO2.Tag = cInputBox("ヘッダを編集してください(前々週末)", "編集", GRDYUSOJO2.Tag)
                        GRDYUSOJO3.Tag = cInputBox("ヘッダを編集してください(前月末)", "編集", GRDYUSOJO3.Tag)
                        GRDYUSOJO4.Tag = cInputBox("ヘッダを編集してください(前々月末)", "編集", GRDYUSOJO4.Tag)
                    End If
                End If
            End If

            Exit Function
        End If

        ' Only COMPLETE was read, so there are no findings, and outside gCommand mode the data are
        ' stored without asking.
        If Cnt3 = 1 And gCommand = False Then
            ' If InsertDB fails, the method ends here with mblnEdit unchanged, so the form stays
            ' open with its edits.
            If InsertDB(Me.Tag, mFile, mSyubetsu) = False Then
                Exit Function
            Else
                '削除するDB
                Call DeleteDB()
                ' mblnEdit is cleared before Me.Close so that FormClosing does not ask about
                ' discarding.
                mblnEdit = False
                Call SetMsgBox("正常に更新されました", MsgBoxStyle.Information, Me.Text)
                '単票を閉じる
                Me.Close()
                Exit Function
            End If
        End If

        ' Findings exist. Kbn24 separates errors from warnings only, and in either case the user
        ' may store anyway. Answering No falls through to the error message and the list display
        ' below.
        If gCommand = False Then
            If Kbn24 = False Then
                '警告がある場合---------------------------------------
                If SetMsgBox("警告が存在しますが保存しますか？", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
                    'ＣＳＶファイルを作成し、ＤＢに登録する
                    If InsertDB(Me.Tag, mFile, mSyubetsu) = False Then
                        Exit Function
                    Else
                        mblnEdit = False
                        Call SetMsgBox("正常に更新されました", MsgBoxStyle.Information, Me.Text)
                        Me.Close()
                        Exit Function
                    End If
                End If
            Else
                'エラーがある場合---------------------------------------
                If SetMsgBox("エラーが存在しますが保存しますか？", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo, "") = MsgBoxResult.Yes Then
                    If InsertDB(Me.Tag, mFile, mSyubetsu) = False Then
                        Exit Function
                    Else
                        mblnEdit = False
                        Call SetMsgBox("エラーが存在しますが更新されました", MsgBoxStyle.Information, Me.Text)
                        Me.Close()
                        Exit Function
                    End If
                End If
            End If
        End If

        If gCommand = False Then
            Call SetMsgBox("エラーがあります" & vbCrLf & "エラー項目を修正してください", MsgBoxStyle.Critical, "")
        End If

		'エラーをメインフォームに表示
        If Len(mstrErr) > 0 Then mstrErr = Strings.Left(mstrErr, Len(mstrErr) - 2)
        Call frmMain.SetErrMsg(Me, mstrErr)

        ' Single-record mode: the tab holding gRow is shown and its grid focused, using the same
        ' mTab mapping as the findings above.
        If gCommand = False Then
		Else
			'単票を編集する

			Select Case gRow
				Case Is < mTab(1)
					Cnt2 = 1
				Case mTab(1) To mTab(2) - 1
					Cnt2 = 2
				Case mTab(2) To mTab(3) - 1
					Cnt2 = 3
				Case Else
					Cnt2 = 4
			End Select

			Select Case Cnt2
				Case 1
					GRD = GRDYUSOJO1
				Case 2
					GRD = GRDYUSOJO2
				Case 3
					GRD = GRDYUSOJO3
				Case 4
					GRD = GRDYUSOJO4
			End Select

            low = gRow - mTab(Cnt2 - 1) + 0

            Select Case CInt(gCol)
                Case 0
                    MsgErrMsg = MsgErrMsg & "-1"
                    GRD.Select()
                Case 1 To 3
                    MsgErrMsg = MsgErrMsg & "-1"
                    GRD.Select()
                Case Is > 3
                    If (gCol - 5) >= 0 Then
                        MsgErrMsg = MsgErrMsg & CStr(gCol - 5)
                        GRD.Select()
                    End If
            End Select

            TABMAIN.SelectedIndex = Cnt2 - 1
            GRD.Focus()
            GRD = Nothing
            ' The list shown is narrowed to the one finding at gRow and gCol. If that finding no
            ' longer appears, the Activated handler shows the empty list and a message says the
            ' value was corrected automatically.
            mstrErr = EditErrList
            If Len(EditErrList) <= 0 Then
                frmGenyuZaiko_Activated(Me, New System.EventArgs())
                Call SetMsgBox("エラーが発生していた可能性がありますが、自動修正を行いました", MsgBoxStyle.Exclamation, Me.Text)
            End If
        End If

        Exit Function
ErrorHandle:
        ' The result file is closed if its number was taken, and the message includes the
        ' command-line text gStrCommand.
        If lngField > 0 Then FileClose(lngField)
        Call SetMsgBox("エラーが発生しました" & vbCrLf & "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf & "コマンドライン = " & gStrCommand, MsgBoxStyle.Critical, Me.Text)
        Exit Function
    End Function
    ''' <summary>
    ''' Repaints the total columns of all four grids, in tab order.
    ''' </summary>
    Public Sub drowSum()
        Call drowSumItem(GRDYUSOJO1)
        Call drowSumItem(GRDYUSOJO2)
        Call drowSumItem(GRDYUSOJO3)
        Call drowSumItem(GRDYUSOJO4)
    End Sub
    ''' <summary>
    ''' Sets columns 9 and 16 of every row, the blank entry row included, to LightBlue at cell
    ''' level. A cell style overrides the column and row defaults, so this also replaces any error
    ''' or warning colour CheckItem put on those cells.
    ''' </summary>
    Private Sub drowSumItem(ByVal GRD As DataGridView)
        Dim tmp As Integer
        Dim i As Integer

        tmp = GRD.Rows.Count - 1
        For i = 0 To tmp Step 1
            GRD.Item(9, i).Style.BackColor = Color.LightBlue
            GRD.Item(16, i).Style.BackColor = Color.LightBlue
        Next
    End Sub
    ''' <summary>
    ''' Writes the form to tmp35.csv in the temp folder, replacing any earlier file, and returns its
    ''' path. The first line is GRDHEAD.Tag unless Csv is True. Each grid, in tab order, then adds
    ''' one line per row except its last, the blank entry row. Along the way mTab(c) records how
    ''' many rows grids 1 to c hold together, and gLine collects every row line in order.
    ''' </summary>
    Public Function SaveCSV(Optional ByRef Csv As Boolean = False) As String
        Dim i As Integer
        Dim c As Integer
        Dim Ret As Integer
        Dim strdata As String
        Dim LineData() As String
        Dim GRD As DataGridView
        Dim NextLine As Integer
        Dim LineCnt As Integer
        Dim FileNo As Integer
        mTab(0) = 0
        NextLine = 0
        ' gLine is rebuilt from scratch on each call, and mTab(0) stays 0 as the start of grid 1.
        ReDim gLine(0)

        If IsFile(GetTempPath() & "\tmp35.csv") > 0 Then
            System.IO.File.Delete(GetTempPath() & "\tmp35.csv")
        End If

        FileNo = FreeFile()
        FileOpen(FileNo, GetTempPath() & "\tmp35.csv", OpenMode.Output)

        'ヘッダー部分書き込み
        If Csv = False Then
            PrintLine(FileNo, GRDHEAD.Tag)
        End If

        For c = 1 To 4
            If c = 1 Then
                GRD = GRDYUSOJO1
            ElseIf c = 2 Then
                GRD = GRDYUSOJO2
            ElseIf c = 3 Then
                GRD = GRDYUSOJO3
            Else
                GRD = GRDYUSOJO4
            End If

            ' Covers rows 0 to Rows.Count - 2 only, so a grid holding just the entry row writes
            ' nothing and its mTab(c) equals mTab(c - 1).
            For i = 0 To GRD.Rows.Count - 2

                With GRD
                    '明細書き込み
                    strdata = GRD.Tag
                    ReDim LineData(.Columns.Count)
                    For Ret = 1 To .Columns.Count - 1
                        If Ret = 1 Then
                            LineData(Ret) = CStr(GRD.Item(1, i).Value)
                        Else
                            LineData(Ret) = CStr(GRD.Item(Ret, i).Value)
                        End If
                    Next Ret

                    For Ret = 1 To .Columns.Count - 1
                        strdata = strdata & "," & LineData(Ret)
                    Next Ret

                    ' NextLine counts every row, written or not, so mTab follows row positions in
                    ' the grids.
                    NextLine = NextLine + 1

                End With

                '項目データがあればそれをCSVに書き込む
                If Len(Trim(strdata)) > Len("351") Then
                    PrintLine(FileNo, strdata)
                End If

                ' gLine receives the line whether or not the length test above wrote it to the
                ' file.
                ReDim Preserve gLine(LineCnt)
                gLine(LineCnt) = strdata

                LineCnt = LineCnt + 1

            Next

            GRD = Nothing
            mTab(c) = NextLine

        Next

        FileClose(FileNo)

        SaveCSV = GetTempPath() & "\tmp35.csv"

    End Function
    Private Sub TABMAIN_Click(ByRef PreviousTab As Short)
    End Sub
    Private Sub DeleteDB()
        'DBからレコード削除
        Dim Ret As Integer
        Dim strSQL As String

    End Sub

    '重複チェック
    Private Function Chofuku(ByRef s As String, ByRef r As Integer, ByRef GRD As DataGridView) As Boolean
        If Len(Trim(s)) > 0 Then
            Dim i As Integer
            With GRD
                For i = 0 To .Rows.Count - 1
                    If i <> r Then
                        If s = .Item(1, i).Value Then
                            GoTo ErrorHandle
                        End If
                    End If
                Next i
            End With
        Else
        End If

        Exit Function
ErrorHandle:
        Chofuku = True
        Exit Function

    End Function

    Private Sub GRDYUSOJO_MouseDown(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.MouseEventArgs) Handles GRDYUSOJO4.MouseDown, GRDYUSOJO3.MouseDown, GRDYUSOJO2.MouseDown, GRDYUSOJO1.MouseDown
        Dim GRD As DataGridView
        GRD = CType(sender, DataGridView)
        Dim Button As System.Windows.Forms.MouseButtons = eventArgs.Button
        ' Subtracting the screen position of GRD.Location and adding Left back gives the mouse
        ' position in grid client coordinates. Example: client origin at screen x 300 and Left 20
        ' make PointToScreen give 320, so a mouse at 350 gives 350 - 320 + 20 = 50.
        Dim point As System.Drawing.Point = GRD.PointToScreen(GRD.Location)
        Dim X As Integer = Control.MousePosition.X - point.X + GRD.Left
        Dim Y As Integer = Control.MousePosition.Y - point.Y + GRD.Top
        Dim hti As DataGridView.HitTestInfo = GRD.HitTest(X, Y)
        Call MouseDown_Renamed(Button, hti.RowIndex, hti.ColumnIndex, GRD)
    End Sub

    ''' <summary>
    ''' Runs ValidateEdit on both CellEndEdit and CellLeave, so a cell that is edited and then left
    ''' is validated on each event. Every run recomputes from the current values.
    ''' </summary>
    Private Sub GRDYUSOJO_CellValidated(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.DataGridViewCellEventArgs) Handles GRDYUSOJO4.CellEndEdit, GRDYUSOJO3.CellEndEdit, GRDYUSOJO2.CellEndEdit, GRDYUSOJO1.CellEndEdit, GRDYUSOJO4.CellLeave, GRDYUSOJO3.CellLeave, GRDYUSOJO2.CellLeave, GRDYUSOJO1.CellLeave
        Dim GRD As DataGridView
        GRD = CType(sender, DataGridView)
        Call ValidateEdit(eventArgs.RowIndex, eventArgs.ColumnIndex, GRD)
    End Sub

    Private Sub GRDYUSOJO1_KeyDown(ByVal sender As Object, ByVal eventArgs As System.Windows.Forms.KeyEventArgs) Handles GRDYUSOJO4.KeyDown, GRDYUSOJO3.KeyDown, GRDYUSOJO2.KeyDown, GRDYUSOJO1.KeyDown
        Dim GRD As DataGridView
        GRD = CType(sender, DataGridView)
        ' Only the Shift state is passed on; KeyDown_Renamed does not look at Ctrl or Alt.
        Dim KeyCode As System.Windows.Forms.Keys = eventArgs.KeyCode
        Dim Shift As Boolean = eventArgs.Shift
        Call KeyDown_Renamed(KeyCode, Shift, GRD)
    End Sub

    ''' <summary>
    ''' Records the cell being left in each grid, for the CellValueChanged handler below.
    ''' </summary>
    Private Sub GRDTSUMIDEN1_CellLeave(ByVal sender As System.Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GRDYUSOJO1.CellLeave, GRDYUSOJO2.CellLeave, GRDYUSOJO3.CellLeave, GRDYUSOJO4.CellLeave
        Try
            Select Case CType(sender, DataGridView).Name
                Case GRDYUSOJO1.Name
                    fromCol1 = e.ColumnIndex
                    fromRow1 = e.RowIndex
                Case GRDYUSOJO2.Name
                    fromCol2 = e.ColumnIndex
                    fromRow2 = e.RowIndex
                Case GRDYUSOJO3.Name
                    fromCol3 = e.ColumnIndex
                    fromRow3 = e.RowIndex
                Case GRDYUSOJO4.Name
                    fromCol4 = e.ColumnIndex
                    fromRow4 = e.RowIndex
            End Select

        Catch ex As Exception
            MsgBox("処理中にｴﾗｰが発生しました。" & vbNewLine & ex.Message, MsgBoxStyle.Critical, "ｴﾗｰ")
        End Try
    End Sub

    Private Sub GRDTSUMIDEN1_CellValueChanged(ByVal sender As Object, ByVal e As System.Windows.Forms.DataGridViewCellEventArgs) Handles GRDYUSOJO1.CellValueChanged, GRDYUSOJO3.CellValueChanged, GRDYUSOJO2.CellValueChanged, GRDYUSOJO4.CellValueChanged
        Select Case CType(sender, DataGridView).Name
            Case GRDYUSOJO1.Name
                ' A change while the last cell left is row 0, column 0 does not count as an edit.
                ' This also covers every change made before any cell of that grid has been left,
                ' because the fields start at 0.
                If fromRow1 = 0 AndAlso fromCol1 = 0 Then Exit Sub
            Case GRDYUSOJO2.Name
                If fromRow2 = 0 AndAlso fromCol2 = 0 Then Exit Sub
            Case GRDYUSOJO3.Name
                If fromRow3 = 0 AndAlso fromCol3 = 0 Then Exit Sub
            Case GRDYUSOJO4.Name
                If fromRow4 = 0 AndAlso fromCol4 = 0 Then Exit Sub
        End Select
        mblnEdit = True
    End Sub


    'UPGRADE_WARNING: Dim が拡張されました。 詳細は 'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="3B676D4E-3A39-4BA1-9C6F-1F0E4AB4D600"' をクリックしてください。
    Dim mTab(4) As Integer

End Class
