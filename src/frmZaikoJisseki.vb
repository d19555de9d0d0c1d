' Edits, checks and saves two grids of per-site quantities that sit on two tabs of an MDI child
' form. Users fill the code column by typing or by a right-click lookup, and each cell edit
' recomputes two row totals. Ctrl+S or the first button runs CheckItem: SaveCSV writes the grids
' to a temporary CSV and records row boundaries in mTab, ErrChk checks that file, and its result
' file drives cell colours, the error list in mstrErr that frmMain shows, and whether InsertDB
' saves. mblnEdit tracks unsaved changes; when gCommand is set, no save prompts appear and focus
' moves to the cell given by gRow and gCol.
#Region "Imports ステートメント"

Imports VB = Microsoft.VisualBasic
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6
Imports System.Windows.Forms
Imports System.IO

#End Region

Friend Class frmZaikoJisseki
    Inherits System.Windows.Forms.Form

#Region "メンバー定数"

#End Region

#Region "変数宣言"

    ''' <summary>
    ''' Error entries built by CheckItem, one per line. The Activated handler hands this text to
    ''' frmMain.SetErrMsg, so the list reappears each time this form regains focus.
    ''' </summary>
    Private mstrErr As String
    ''' <summary>
    ''' True only while CheckItem has the check result file open, so ERR_Renamed knows whether it
    ''' must close the file.
    ''' </summary>
    Private mblnUpdate As Boolean

    ''' <summary>
    ''' Column and row of the cell last left in GRDSEIYUJO1 (the next pair is for GRDSEIYUJO2),
    ''' recorded by the CellLeave handler. Both pairs start at 0, and while a grid's pair is (0, 0)
    ''' its value changes do not set mblnEdit.
    ''' </summary>
    Private fromCol1 As Integer
    Private fromRow1 As Integer
    Private fromCol2 As Integer
    Private fromRow2 As Integer

    ''' <summary>
    ''' Unsaved-change flag. Value changes, the Delete key and right-click lookups set it, and a
    ''' successful InsertDB clears it. FormClosing asks before discarding when it is True, and
    ''' CheckItem asks before saving when it is False.
    ''' </summary>
    Public mblnEdit As Boolean
    ''' <summary>
    ''' Passed unchanged to ErrChk, InsertDB and PrintSPD; nothing in this form assigns it.
    ''' </summary>
    Public mSyubetsu As String
    ''' <summary>
    ''' Passed unchanged to ErrChk; nothing in this form assigns it.
    ''' </summary>
    Public mType As String

    ''' <summary>
    ''' Row boundaries filled by SaveCSV: mTab(0) = 0, mTab(1) = data rows in GRDSEIYUJO1, and
    ''' mTab(2) = that count plus the data rows in GRDSEIYUJO2. A row code V belongs to grid 1 when
    ''' V &lt; mTab(1), and its row is V - mTab(grid - 1). Example: with 3 and 2 data rows, mTab is
    ''' 0, 3, 5, so V = 4 is row 1 of grid 2.
    ''' </summary>
    Private mTab(4) As Integer

#End Region

#Region "フォームイベント"
    ''' <summary>
    ''' Makes the form an MDI child of frmMain and shows frmMain, so creating this form is enough to
    ''' make the main window visible.
    ''' </summary>
    Public Sub New()
        MyBase.New()

        'この呼び出しは、Windows フォーム デザイナで必要です。
        InitializeComponent()
        Me.MdiParent = frmMain
        frmMain.Show()
    End Sub

    ''' <summary>
    ''' While this form is active, frmMain displays its error list; Deactivate passes Nothing to
    ''' clear it.
    ''' </summary>
    Private Sub frmZaikoJisseki_Activated(eventSender As Object, eventArgs As EventArgs) Handles Me.Activated
        'UPGRADE_WARNING: オブジェクト eventSender を明示的なデフォルトにキャストする必要があるかもしれません。詳細は、ヘルプをクリックしてください。
        frmMain.SetErrMsg(Me, mstrErr)
    End Sub

    Private Sub frmZaikoJisseki_Resize(eventSender As Object, eventArgs As EventArgs) Handles Me.Resize
        ResizeControl(Me)
    End Sub

    Private Sub frmZaikoJisseki_Deactivate(eventSender As Object, eventArgs As EventArgs) Handles Me.Deactivate
        frmMain.SetErrMsg(Me, Nothing)
    End Sub

    ''' <summary>
    ''' Keeps Backspace (8), '-' (45), '.' (46), digits (48-57) and ASCII 65-122, which covers A-Z,
    ''' a-z and the six symbols between them. Any other key becomes Chr(0) and is marked handled, so
    ''' it never reaches the control.
    ''' </summary>
    Private Sub frmZaikoJisseki_KeyPress(eventSender As Object, eventArgs As KeyPressEventArgs) Handles Me.KeyPress
        'UPGRADE_WARNING: オブジェクト eventSender を明示的なデフォルトにキャストする必要があるかもしれません。詳細は、ヘルプをクリックしてください。
        Dim KeyAscii As Short = VB.Asc(eventArgs.KeyChar)
        Select Case KeyAscii
            Case 8, 45, 46, 48 To 57, 65 To 122
            Case Else
                KeyAscii = 0
        End Select
        'UPGRADE_WARNING: オブジェクト KeyAscii を明示的なデフォルトにキャストする必要があるかもしれません。詳細は、ヘルプをクリックしてください。
        eventArgs.KeyChar = Chr(KeyAscii)
        If KeyAscii = 0 Then
            eventArgs.Handled = True
        End If
    End Sub

    Private Sub frmZaikoJisseki_KeyDown(eventSender As Object, eventArgs As KeyEventArgs) Handles Me.KeyDown
        Dim KeyCode As Short = eventArgs.KeyCode
        ' KeyData holds modifiers in its upper bits (Shift &H10000, Control &H20000, Alt &H40000),
        ' so dividing by &H10000 gives 1, 2 and 4 for them. A value of 2 means Ctrl with neither
        ' Shift nor Alt, so Ctrl+Shift+S (3) is ignored.
        Dim Shift As Short = eventArgs.KeyData \ &H10000
        If Shift = 2 Then  'Ctrlマスク
            Select Case KeyCode
                Case System.Windows.Forms.Keys.S
                    ' A disabled Command1 also disables the shortcut, which matches BeforeEdit
                    ' refusing edits in that state.
                    If Not Command1.Enabled Then Exit Sub
                    ' Focus moves to the header grid before the check, so a grid cell being edited
                    ' is left and its end-edit and leave handlers run before SaveCSV reads the
                    ' values.
                    GRDHEAD.Focus()
                    CheckItem()
                    KeyCode = 0
                    ' The key stops here: Mono's grid begins an edit on Ctrl+S, which on the new row adds a blank row.
                    eventArgs.Handled = True
                Case System.Windows.Forms.Keys.Q
                    ' Closing goes through FormClosing, which still asks about unsaved edits.
                    Me.Close()
            End Select
        End If
    End Sub

    Private Sub frmZaikoJisseki_FormClosing(eventSender As Object, eventArgs As FormClosingEventArgs) Handles Me.FormClosing
        ' The incoming Cancel value is kept locally and written back at the end. It becomes False
        ' only when the user agrees to discard edits.
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason
        ' With pending edits the user must confirm. Answering No cancels the close and skips the
        ' cleanup calls below, so the form stays fully usable.
        If mblnEdit Then
            If MsgBox("画面内は編集されていますが、破棄して終了しますか?", MsgBoxStyle.Critical Or MsgBoxStyle.YesNo) = MsgBoxResult.Yes Then
                Cancel = False
            Else
                eventArgs.Cancel = True
                Exit Sub
            End If
        End If

        ' These calls run only once the close goes ahead: HaitaOut gets the form's Tag, the error
        ' panel is cleared, and SetFrmMove and QuitExec each get the form.
        Call HaitaOut(Me.Tag)
        frmMain.SetErrMsg(Me, Nothing)
        Call SetFrmMove(Me)
        Call QuitExec(Me)

        eventArgs.Cancel = Cancel
    End Sub

    Private Sub frmZaikoJisseki_Load(eventSender As Object, eventArgs As EventArgs) Handles Me.Load
        Me.MaximizeBox = False
        Me.MinimizeBox = False

        ' Columns must exist before anything reads the grids by index; MoveFrm is called once the
        ' layout is built.
        Call ClearForm()
        Call MoveFrm(Me)
    End Sub

#End Region

#Region "フォーム内部関数"

    Private Sub ClearForm()
#Region "フォームのロード 初期画面の設定"
        ' Always opens on the first tab.
        TABMAIN.SelectedIndex = 0
        With GRDHEAD
        End With

        ' Both grids get the same 18-column layout, and other code addresses the columns by
        ' zero-based index: G1C01 is 0 (name), G1C02 is 1 (code), G1C11 is 10 and G1C18 is 17 (the
        ' two totals).
        With GRDSEIYUJO1
            .Columns.Add("G1C01", "製油所等名")
            .Columns.Add("G1C02", "コード")
            .Columns.Add("G1C03", "原油(kl)")
            .Columns.Add("G1C04", "ガソリン(kl)")
            .Columns.Add("G1C05", "ナフサ(kl)")
            .Columns.Add("G1C06", "ジェット燃料油(kl)")
            .Columns.Add("G1C07", "灯油(kl)")
            .Columns.Add("G1C08", "軽油(kl)")
            .Columns.Add("G1C09", "A重油(kl)")
            .Columns.Add("G1C10", "B・C重油(kl)")
            .Columns.Add("G1C11", "燃料油計(kl)")
            .Columns.Add("G1C12", "Ｐ・Ｐ、Ｐ・Ｂ(t)")
            .Columns.Add("G1C13", "Ｂ・Ｂ(t)")
            .Columns.Add("G1C14", "粗ガソリン(kl)")
            .Columns.Add("G1C15", "粗灯油(kl)")
            .Columns.Add("G1C16", "粗軽油(kl)")
            .Columns.Add("G1C17", "粗重油(kl)")
            .Columns.Add("G1C18", "合計(kl)")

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
            .Columns("G1C18").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            ' The read-only columns match the columns that BeforeEdit refuses (0, 10 and 17).
            ' Their values come only from GetName and AfterEdit.
            .Columns("G1C01").ReadOnly = True
            .Columns("G1C11").ReadOnly = True
            .Columns("G1C18").ReadOnly = True

            ' Sorting is turned off for every column because SaveCSV numbers rows by position and
            ' CheckItem maps result row codes back to those positions; a reordered grid would
            ' colour the wrong rows.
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

            ' White and aqua alternate by row for readability.
            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.Aqua

            .Columns("G1C11").DefaultCellStyle.BackColor = Color.LightBlue
            .Columns("G1C18").DefaultCellStyle.BackColor = Color.LightBlue
        End With

        ' Must stay column-for-column identical to GRDSEIYUJO1, because AfterEdit, BeforeEdit,
        ' SaveCSV and CheckItem use the same indexes on both grids.
        With GRDSEIYUJO2
            .Columns.Add("G2C01", "製油所等名")
            .Columns.Add("G2C02", "コード")
            .Columns.Add("G2C03", "原油(kl)")
            .Columns.Add("G2C04", "ガソリン(kl)")
            .Columns.Add("G2C05", "ナフサ(kl)")
            .Columns.Add("G2C06", "ジェット燃料油(kl)")
            .Columns.Add("G2C07", "灯油(kl)")
            .Columns.Add("G2C08", "軽油(kl)")
            .Columns.Add("G2C09", "A重油(kl)")
            .Columns.Add("G2C10", "B・C重油(kl)")
            .Columns.Add("G2C11", "燃料油計(kl)")
            .Columns.Add("G2C12", "Ｐ・Ｐ、Ｐ・Ｂ(t)")
            .Columns.Add("G2C13", "Ｂ・Ｂ(t)")
            .Columns.Add("G2C14", "粗ガソリン(kl)")
            .Columns.Add("G2C15", "粗灯油(kl)")
            .Columns.Add("G2C16", "粗軽油(kl)")
            .Columns.Add("G2C17", "粗重油(kl)")
            .Columns.Add("G2C18", "合計(kl)")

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
            .Columns("G2C18").DefaultCellStyle.Alignment = DataGridViewContentAlignment.MiddleRight

            .Columns("G2C01").ReadOnly = True
            .Columns("G2C11").ReadOnly = True
            .Columns("G2C18").ReadOnly = True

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
            .Columns("G2C18").SortMode = DataGridViewColumnSortMode.NotSortable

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
            .Columns("G2C18").HeaderCell.Style.Alignment = DataGridViewContentAlignment.MiddleCenter

            .RowsDefaultCellStyle.BackColor = Color.White
            .AlternatingRowsDefaultCellStyle.BackColor = Color.Aqua

            .Columns("G2C11").DefaultCellStyle.BackColor = Color.LightBlue
            .Columns("G2C18").DefaultCellStyle.BackColor = Color.LightBlue
        End With

        For Each obj As Object In Me.Controls
            If TypeName(obj) = "DataGridView" And obj.Name <> "GRDHEAD" Then
                With obj
                End With
            End If
        Next
#End Region
        ' Paints the total cells of every row that exists at this point.
        Call drowSum()
    End Sub

    ''' <summary>
    ''' Recomputes one row's subtotal after an edit. An edit in columns 3-9 sums those seven cells
    ''' into column 10; an edit in columns 13-16 sums those four into column 17. Each cell goes
    ''' through IsNumericX with bounds 1 and 99999999, and only cells for which it returns True are
    ''' added with CInt. Edits in columns 2, 11 and 12 fall in neither band and change no total.
    ''' </summary>
    Private Sub AfterEdit(ByRef Row As Integer, ByRef Col As Integer, ByRef GRD As DataGridView)
        Dim C As Integer, CW As String
        Dim CC As Integer
        Dim CCC As Boolean

        Select Case Col
            Case 3 To 9


                ' C + 1 runs from 3 to 9, so these are the cells that feed column 10.
                For C = 2 To 8
                    With GRD.Item(C + 1, Row)
                        CW = .Value
                        CCC = IsNumericX(CW, 1, 99999999, True)
                        ' CW is written back to the cell after the check, so whatever IsNumericX
                        ' leaves in CW becomes the cell's value.
                        .Value = CW
                    End With
                    If CCC Then
                        CC = CC + CInt(GRD.Item(C + 1, Row).Value)
                    End If
                Next
                ' CC starts at 0 on every call because it is a local Integer. Example: 100 and 250
                ' pass the check and the rest fail, so column 10 shows 350. If no cell passes, the
                ' total cell is blanked rather than showing 0.
                If CC > 0 Then
                    GRD.Item(10, Row).Value = CC
                Else
                    GRD.Item(10, Row).Value = ""
                End If
            Case 13 To 16
                ' The same method for the second band: cells 13-16 feed column 17.
                For C = 12 To 15
                    With GRD.Item(C + 1, Row)
                        CW = .Value
                        CCC = IsNumericX(CW, 1, 99999999, True)
                        .Value = CW
                    End With
                    If CCC Then
                        CC = CC + CInt(GRD.Item(C + 1, Row).Value)
                    End If
                Next
                If CC > 0 Then
                    GRD.Item(17, Row).Value = CC
                Else
                    GRD.Item(17, Row).Value = ""
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Returns True, which the callers use as Cancel, in three cases: Command1 is disabled, Shift
    ''' is held down (high bit &amp;H8000 of GetAsyncKeyState), or the column is 0, 10 or 17. Every
    ''' other case returns False.
    ''' </summary>
    Private Function BeforeEdit(Row As Integer, Col As Integer, ByRef GRD As DataGridView) As Boolean
        BeforeEdit = False
        If Not Command1.Enabled Then BeforeEdit = True
        If GetAsyncKeyState(System.Windows.Forms.Keys.ShiftKey) And &H8000 Then BeforeEdit = True
        If Not Command1.Enabled Then BeforeEdit = True
        Select Case Col
            Case 0, 10, 17
                BeforeEdit = True
        End Select
    End Function

    ''' <summary>
    ''' Applies the total-cell colouring to both grids; it runs after the grids are built and after
    ''' any lookup that may add a row.
    ''' </summary>
    Sub drowSum()
        drowSumItem(GRDSEIYUJO1)
        drowSumItem(GRDSEIYUJO2)
    End Sub

    ''' <summary>
    ''' A row's RowsDefaultCellStyle and AlternatingRowsDefaultCellStyle take precedence over a
    ''' column's DefaultCellStyle, so the white and aqua row colours hide the columns' LightBlue.
    ''' Setting each cell's own Style is what actually shows columns 10 and 17 in light blue.
    ''' </summary>
    Private Sub drowSumItem(GRD As DataGridView)
        Dim i As Integer
        For i = 0 To GRD.Rows.Count - 1
            GRD.Item(10, i).Style.BackColor = Color.LightBlue
            GRD.Item(17, i).Style.BackColor = Color.LightBlue
        Next
    End Sub

    Private Sub KeyDown_Renamed(ByRef KeyCode As Keys, ByRef Shift As Boolean, ByRef GRD As DataGridView)
        ' Shift+C and Shift+V reach empty cases and do nothing.
        If Shift Then   'Shiftマスク
            Select Case KeyCode
                Case Keys.C

                Case Keys.V

            End Select
        End If

        If KeyCode = Keys.Delete Then
            ' The last row cannot be deleted. SaveCSV also leaves that row out, and VaridateEdit
            ' and the lookup add new rows from it.
            If GRD.CurrentCell.RowIndex >= GRD.Rows.Count - 1 Then Exit Sub
            If MsgBox("現在選択されている行を削除しますか?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical) = MsgBoxResult.No Then Exit Sub
            ' When a single row remains, it is blanked cell by cell instead of being removed.
            If GRD.Rows.Count = 1 Then
                For i As Integer = 0 To GRD.Columns.Count - 1
                    GRD(i, 0).Value = ""
                Next
            Else
                GRD.Rows.Remove(GRD.Rows(GRD.CurrentCell.RowIndex))
            End If
            GRD.Focus()
            ' Deleting counts as an edit directly, because removing a row does not raise
            ' CellValueChanged.
            mblnEdit = True
        End If
    End Sub

    ''' <summary>
    ''' RowIndex and ColumnIndex are the hit-test cell; intCol holds the column and intRow the row,
    ''' and Case 1 means the code column. A negative index means a header or a point outside the
    ''' cells.
    ''' </summary>
    Private Sub MouseDown_Renamed(ByRef Button As MouseButtons, ByRef RowIndex As Single, ByRef ColumnIndex As Single, ByRef GRD As DataGridView)
        Dim CmdStrg As String = Nothing
        ' The left button does nothing. A right click on a data cell in column 1 runs the code
        ' lookup, seeded with the cell's current value and gKigyoCD.
        Select Case Button
            Case System.Windows.Forms.MouseButtons.Left
            Case System.Windows.Forms.MouseButtons.Right
                If RowIndex < 0 Or ColumnIndex < 0 Then Exit Sub
                'UPGRADE_WARNING: DataGridView の .RowIndex には、-1 から作成されたインデックスが含まれています。詳細は、ヘルプをクリックしてください。
                'UPGRADE_WARNING: DataGridView の .ColIndex には、-1 から作成されたインデックスが含まれています。詳細は、ヘルプをクリックしてください。
                GRD.Select()
                Dim intCol As Integer = CInt(ColumnIndex)
                Dim intRow As Integer = CInt(RowIndex)
                Select Case intCol
                    Case 1
                        CmdStrg = GetCode(Kbn.e_kigyojigyosho, GRD.Item(intCol, intRow).Value, gKigyoCD)
                End Select
                ' VB compares a String with Nothing as if it were "", so an empty lookup result is
                ' treated as no result and leaves the grid untouched.
                If CmdStrg <> Nothing Then
                    ' When Chofuku finds the value in column 1 of another row, nothing changes.
                    If Chofuku(CmdStrg, intRow, GRD) Then Exit Sub
                    ' New rows stop at 80. Beyond that the code is still written into the clicked
                    ' row, but no blank row follows it.
                    If GRD.Rows.Count < 80 Then
                        ' When the clicked row is the last one, a blank row is added first, so the
                        ' grid still ends in an empty row after the fill.
                        If intRow >= GRD.Rows.Count - 1 Then GRD.Rows.Add()
                    End If
                    Select Case intCol
                        Case 1
                            ' The code goes into column 1 and its GetName text into column 0, the
                            ' read-only name column.
                            GRD.Item(1, intRow).Value = CmdStrg
                            GRD.Item(0, intRow).Value = GetName(CmdStrg, Kbn.e_kigyojigyosho, True)
                    End Select
                    mblnEdit = True
                    ' Repaints the totals so a row added above gets its light-blue cells.
                    Call drowSum()
                End If
        End Select
    End Sub

    ''' <summary>
    ''' Runs on CellEndEdit and CellLeave in both grids. Underscores are removed only in the local
    ''' copy C, and the cell keeps them (for example "12_3" becomes C = "123"). A column 1 entry
    ''' refreshes the name in column 0. A non-empty value in the last row adds a new blank row.
    ''' AfterEdit then updates the totals.
    ''' </summary>
    Private Sub VaridateEdit(Row As Integer, Col As Integer, ByRef GRD As DataGridView)
        Dim C As String = Replace(GRD.Item(Col, Row).Value, "_", Nothing)
        Select Case Col
            Case 1
                GRD.Item(Col - 1, Row).Value = GetName(C, Kbn.e_kigyojigyosho, True)
        End Select
        ' Both conditions are needed: an emptied last row adds nothing, and after one row is added
        ' the edited row is no longer last, so a second pass adds no second row.
        If Row >= GRD.Rows.Count - 1 And Len(C) > 0 Then
            GRD.Rows.Add()
        End If

        Call AfterEdit(Row, Col, GRD)

    End Sub

    ''' <summary>
    ''' Keys in the code column (1) pass through unchanged. In every other column the key is
    ''' replaced by what KeyAlpha returns for it.
    ''' </summary>
    Private Sub KeyPressEdit(Row As Integer, Col As Integer, ByRef KeyAscii As Short, ByRef GRD As DataGridView)
        Select Case Col
            Case 1
                Exit Sub
        End Select
        KeyAscii = KeyAlpha(KeyAscii)
    End Sub

    ''' <summary>
    ''' The GRDSEIYUJO1_ and GRDSEIYUJO2_ routines pass their own grid to the shared routines and
    ''' have no Handles clause. The live event hookups are the handlers at the end of the class.
    ''' </summary>
    Private Sub GRDSEIYUJO1_AfterEdit(Row As Integer, Col As Integer)
        'UPGRADE_ISSUE: MSHierarchicalFlexGrid コントロール プロパティ GRDSEIYUJO1.Col は、アップグレードされませんでした。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A0220BEB-D475-475D-9DE2-FD0BBA29CF94"'をクリック
        'UPGRADE_ISSUE: MSHierarchicalFlexGrid コントロール プロパティ GRDSEIYUJO1.Row は、アップグレードされませんでした。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A0220BEB-D475-475D-9DE2-FD0BBA29CF94"'をクリック
        Call AfterEdit(Row, Col, GRDSEIYUJO1)
    End Sub
    Private Sub GRDSEIYUJO1_AfterRowColChange(OldRow As Integer, OldCol As Integer, NewRow As Integer, NewCol As Integer)
        Exit Sub
    End Sub

    Private Sub GRDSEIYUJO1_BeforeEdit(Row As Integer, Col As Integer, ByRef Cancel As Boolean)
        'UPGRADE_ISSUE: MSHierarchicalFlexGrid コントロール プロパティ GRDSEIYUJO1.Col は、アップグレードされませんでした。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A0220BEB-D475-475D-9DE2-FD0BBA29CF94"'をクリック
        'UPGRADE_ISSUE: MSHierarchicalFlexGrid コントロール プロパティ GRDSEIYUJO1.Row は、アップグレードされませんでした。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A0220BEB-D475-475D-9DE2-FD0BBA29CF94"'をクリック
        Cancel = BeforeEdit(Row, Col, GRDSEIYUJO1)
    End Sub

    Private Sub GRDSEIYUJO1_DblClick()
        Exit Sub
    End Sub

    ''' <summary>
    ''' The Short Shift is converted to the Boolean parameter, so any nonzero value counts as Shift
    ''' held.
    ''' </summary>
    Private Sub GRDSEIYUJO1_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        'UPGRADE_WARNING: オブジェクト Shift をブール値にキャストしています。詳細は、ヘルプをクリックしてください。
        Call KeyDown_Renamed(KeyCode, Shift, GRDSEIYUJO1)
    End Sub

    Private Sub GRDSEIYUJO1_KeyPressEdit(Row As Integer, Col As Integer, ByRef KeyAscii As Short)
        Call KeyPressEdit(Row, Col, KeyAscii, GRDSEIYUJO1)
    End Sub

    Private Sub GRDSEIYUJO2_AfterEdit(Row As Integer, Col As Integer)
        'UPGRADE_ISSUE: MSHierarchicalFlexGrid コントロール プロパティ GRDSEIYUJO2.Col は、アップグレードされませんでした。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A0220BEB-D475-475D-9DE2-FD0BBA29CF94"'をクリック
        'UPGRADE_ISSUE: MSHierarchicalFlexGrid コントロール プロパティ GRDSEIYUJO2.Row は、アップグレードされませんでした。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A0220BEB-D475-475D-9DE2-FD0BBA29CF94"'をクリック
        Call AfterEdit(Row, Col, GRDSEIYUJO2)
    End Sub

    Private Sub GRDSEIYUJO2_AfterRowColChange(OldRow As Integer, OldCol As Integer, NewRow As Integer, NewCol As Integer)
        If NewCol < 0 Then
            Exit Sub
        End If

    End Sub

    Private Sub GRDSEIYUJO2_BeforeEdit(Row As Integer, Col As Integer, ByRef Cancel As Boolean)
        'UPGRADE_ISSUE: MSHierarchicalFlexGrid コントロール プロパティ GRDSEIYUJO2.Col は、アップグレードされませんでした。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A0220BEB-D475-475D-9DE2-FD0BBA29CF94"'をクリック
        'UPGRADE_ISSUE: MSHierarchicalFlexGrid コントロール プロパティ GRDSEIYUJO2.Row は、アップグレードされませんでした。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A0220BEB-D475-475D-9DE2-FD0BBA29CF94"'をクリック
        Cancel = BeforeEdit(Row, Col, GRDSEIYUJO2)
    End Sub

    Private Sub GRDSEIYUJO2_DblClick()
        Exit Sub
    End Sub

    Private Sub GRDSEIYUJO2_KeyDown(ByRef KeyCode As Short, ByRef Shift As Short)
        'UPGRADE_WARNING: オブジェクト Shift をブール値にキャストしています。詳細は、ヘルプをクリックしてください。
        Call KeyDown_Renamed(KeyCode, Shift, GRDSEIYUJO2)
    End Sub

    Private Sub GRDSEIYUJO2_KeyPressEdit(Row As Integer, Col As Integer, ByRef KeyAscii As Short)
        Call KeyPressEdit(Row, Col, KeyAscii, GRDSEIYUJO2)
    End Sub

    ''' <summary>
    ''' The last character of the clicked button's name chooses the action: 1 checks and saves, 2
    ''' prints, 3 closes. Renaming a button to end in another digit changes what it does.
    ''' </summary>
    Private Sub Command1_Click(eventSender As Object, eventArgs As EventArgs) Handles Command3.Click, Command1.Click, Command2.Click
        'UPGRADE_WARNING: オブジェクト eventSender を明示的なデフォルトにキャストする必要があるかもしれません。詳細は、ヘルプをクリックしてください。
        Dim Button As Button = eventSender
        Dim Index As String = Button.Name.Substring(Button.Name.Length - 1)

        ' Focus leaves the grids first, so pending cell edits end before anything reads the grids.
        GRDHEAD.Focus()

        Select Case Index
            Case "1"
                CheckItem()
            Case "3"
                Me.Close()
            Case "2"
                Dim strName As String
                ' Prints only the grid on the selected tab. Its title is the form's title label
                ' plus the tab text in 《》, and GRDHEAD cell (1, 4) and GRDHEAD.Tag are passed as
                ' further arguments.
                Select Case TABMAIN.SelectedIndex
                    Case 0
                        strName = lblTitle.Text & "《" & TABMAIN.TabPages.Item(TABMAIN.SelectedIndex).Text & "》"
                        Call PrintSPD(GRDHEAD, GRDSEIYUJO1, strName, GRDHEAD(1, 4).Value, GRDHEAD.Tag, mSyubetsu, "")
                    Case 1
                        'UPGRADE_NOTE: strName は strName にアップグレードされました。 詳細は、'ms-help://MS.VSCC.v90/dv_commoner/local/redirect.htm?keyword="A9E4979A-37FA-4718-9994-97DD76ED70A7"'をクリックしてください。
                        strName = lblTitle.Text & "《" & TABMAIN.TabPages.Item(TABMAIN.SelectedIndex).Text & "》"
                        Call PrintSPD(GRDHEAD, GRDSEIYUJO2, strName, GRDHEAD(1, 4).Value, GRDHEAD.Tag, mSyubetsu, "")
                End Select
                Exit Sub
        End Select

    End Sub

    ''' <summary>
    ''' Writes the grids to CSV, runs ErrChk, then turns the result file into cell colours, the
    ''' error list and a save decision. Reading stops at the first COMPLETE, HEADER-ERROR or
    ''' LINE-ERROR line, and only COMPLETE gets past the failure branch. In normal mode a result
    ''' whose first line is COMPLETE saves at once; message lines lead to a prompt whose wording
    ''' depends on whether any error, not just a warning, was seen. Runtime errors jump to
    ''' ERR_Renamed.
    ''' </summary>
    Function CheckItem() As Object
        On Error GoTo ERR_Renamed
        Dim strDataFile As String
        Dim strName As String
        Dim CsvItem As String
        Dim CsvLine() As String
        Dim stErr As Boolean
        Dim CsvCount As Integer
        Dim Target As DataGridView
        Dim blnLineError As Boolean
        Dim blnErrorFound As Boolean
        Dim lngCount As Integer
        Dim lngPosCode As Integer
        Dim TabID As Integer
        Dim mRow As String
        Dim strErr As String

        Dim varData As mdlFenreraCvName.mtypCnvName_IN
        Dim varData2 As mdlFenreraCvName.mtypCnvName_OUT


        Dim FreeF As Integer
        Dim trc As Boolean
        Dim strResultFile As String

        ' An unchanged screen can still be saved after the user confirms. In command mode no
        ' prompt appears.
        If Not mblnEdit Then
            If Not gCommand Then
                If SetMsgBox("画面内の情報は修正されていません" & vbCrLf & "更新しますか?", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "") = MsgBoxResult.No Then
                    Exit Function
                End If
            End If
        End If
        Dim Csv As Boolean = False
        ' SaveCSV also rebuilds mTab, which the row mapping below depends on, so it must run
        ' before the result file is read.
        strDataFile = SaveCSV(Csv)

        ' The result path comes back in a 255-character buffer filled with Chr(0), and the text
        ' before the first Chr(0) is the path. If no Chr(0) remains, InStr gives 0, VB.Left
        ' receives -1 and raises an error that lands in ERR_Renamed.
        strResultFile = New String(Chr(0), 255)
        Call ErrChk(strDataFile, mType, mSyubetsu, strResultFile, 0, "", "", "", ButtonRet.BR_NOTEDIT)
        strResultFile = VB.Left(strResultFile, InStr(strResultFile, Chr(0)) - 1)

        ' With no result file nothing is read, trc stays False and the failure branch below runs.
        If IsFile(strResultFile) > 0 Then
            ' Old colours and the old error list are cleared, so each check shows only its own
            ' findings.
            ClearColorGrid(GRDSEIYUJO1)
            ClearColorGrid(GRDSEIYUJO2)
            mstrErr = Nothing
            ' Set just after the file is opened and cleared just after it is closed, so
            ' ERR_Renamed closes it only when it is open.
            mblnUpdate = True
            CsvCount = 0
            FreeF = FreeFile()
            FileOpen(FreeF, strResultFile, OpenMode.Input)
            Do While Not EOF(FreeF)
                ' Counts every line read, including the closing marker, so a count of 1 later
                ' means COMPLETE was the very first line.
                CsvCount = CsvCount + 1
                CsvItem = LineInput(FreeF)

                If UCase(CsvItem) = "COMPLETE" Then
                    trc = True
                    Exit Do
                End If
                If UCase(CsvItem) = "HEADER-ERROR" Then
                    stErr = True
                    Exit Do
                End If
                If UCase(CsvItem) = "LINE-ERROR" Then
                    blnLineError = True
                    Exit Do
                End If
                ' Fields used from a result line: 1 date, 3 data type, 6 row code, 7 column code,
                ' 8 severity ("0" is an error, anything else a warning) and 9 text copied into the
                ' entry. A line with fewer than eight fields fails at the indexing and jumps to
                ' ERR_Renamed.
                If Len(CsvItem) > 0 Then
                    CsvLine = Split(CsvItem, ",")
                    varData.DataType = CsvLine(3)
                    varData.JushinDate = CsvLine(1)
                    varData.MotoFile = strDataFile
                    varData.V_Code = CInt(CsvLine(6))
                    varData.H_Code = CInt(CsvLine(7))

                    ' Lines the converter rejects (a negative return) are skipped entirely: no
                    ' colour and no entry.
                    If gLng_Convert_ListCaption(varData, varData2) >= 0 Then

                        strName = Me.Text & ","
                        lngPosCode = varData.V_Code
                        Dim i As Integer
                        ' Example: with mTab = 0, 3, 5 and a row code of 4, the line belongs to
                        ' tab 2 and lngCount = 4 - 3 = 1, the second row of GRDSEIYUJO2. Row codes
                        ' at or beyond mTab(1) all go to grid 2.
                        If lngPosCode < mTab(1) Then
                            TabID = 1
                        Else
                            TabID = 2
                        End If
                        If TabID = 1 Then
                            Target = GRDSEIYUJO1
                        Else
                            Target = GRDSEIYUJO2
                        End If
                        lngCount = varData.V_Code - mTab(TabID - 1)

                        strName = strName & TABMAIN.TabPages(TabID - 1).Text & ","
                        If TabID = 1 Then
                            strName = strName & varData2.V_Name & ","
                        Else
                            ' Grid 2 entries name the row by number: row code minus the data rows
                            ' of grid 1, plus 1. With 4 rows in grid 1 (3 data rows) and row code
                            ' 4, this gives 4 - 3 + 1 = 2, shown as "2行目". The subtraction
                            ' converts the CsvLine(6) text to a number.
                            strName = strName & CsvLine(6) - (GRDSEIYUJO1.Rows.Count - 1) + 1 & "行目,"
                        End If
                        ' Entry layout: form caption, tab text, row label, H_Name, field 9, TabID,
                        ' row index, column index and finally ",GRDSEIYUJO". frmMain receives
                        ' these lines through SetErrMsg.
                        strName = strName & varData2.H_Name & ","
                        strName = strName & CsvLine(9) & ","
                        strName = strName & TabID & ","
                        strName = strName & lngCount & ","
                        ' H_Code maps to a grid column as follows: 0 stays 0, 1 to 3 become -1 (no
                        ' cell), and 4 or more become H_Code - 4. Only 4 or more colour a cell.
                        Select Case varData.H_Code
                            Case 0
                                strName = strName & 0
                                Target.Select()
                                i = -1
                            Case 1, 2, 3
                                strName = strName & -1
                                Target.Select()
                                i = -1
                            ' Example: H_Code 7 gives grid column 3; H_Code 4 gives column 2.
                            Case Is > 3
                                strName = strName & varData.H_Code - 4
                                i = varData.H_Code - 4

                                Target.Select()
                        End Select

                        ' In command mode only the result line matching gRow and gCol colours its
                        ' cell, but every line is still added to mstrErr.
                        If gCommand Then
                            If gRow = varData.V_Code And gCol = varData.H_Code Then
                                If CsvLine(8) = "0" Then
                                    If i >= 0 Then Target.Item(i, lngCount).Style.BackColor = ERRBKCOLOR
                                    ' blnErrorFound is set only by errors, not warnings, and it
                                    ' chooses which save prompt follows.
                                    blnErrorFound = True
                                Else
                                    ' A warning never repaints a cell already marked as an error,
                                    ' so an error stays visible whatever order the lines arrive
                                    ' in.
                                    If i >= 0 AndAlso Target.Item(i, lngCount).Style.BackColor <> ERRBKCOLOR Then
                                        Target.Item(i, lngCount).Style.BackColor = WNGBKCOLOR
                                    End If
                                End If
                            End If
                        Else
                            If CsvLine(8) = "0" Then
                                If i >= 0 Then Target.Item(i, lngCount).Style.BackColor = ERRBKCOLOR
                                blnErrorFound = True
                            Else
                                If i >= 0 AndAlso Target.Item(i, lngCount).Style.BackColor <> ERRBKCOLOR Then
                                    Target.Item(i, lngCount).Style.BackColor = WNGBKCOLOR
                                End If
                            End If
                        End If
                        Target = Nothing
                        strName = strName & ",GRDSEIYUJO"
                        mstrErr = mstrErr & strName & vbCrLf

                        ' Keeps the entry for the targeted cell; in command mode it later replaces
                        ' the whole list.
                        If gRow = varData.V_Code And gCol = varData.H_Code Then
                            mRow = strName
                        End If
                    End If
                End If
            Loop
            FileClose(FreeF)
            mblnUpdate = False
        End If
        ' Reached on a header error, a line error, or a result that ended or was missing without
        ' COMPLETE.
        If Not trc Then
            Call SetMsgBox("エラーチェックに失敗しました", MsgBoxStyle.Critical, "")
            If stErr Then
                ' For a header error the user may edit GRDHEAD.Tag, which SaveCSV writes as the
                ' first CSV line, and then run the check again.
                Dim AnserHead As Object = SetMsgBox("エラーが発生しました" & vbCrLf & "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf & "ヘッダ項目を修正しますか？", MsgBoxStyle.YesNo, Me.Text)

                If AnserHead = MsgBoxResult.Yes Then
                    With Me.GRDHEAD
                        .Tag = cInputBox("ヘッダを編集してください", "編集", Me.GRDHEAD.Tag)
                    End With

                End If
            Else
                If blnLineError Then
                    ' For a line error both grid Tags can be edited, since each one starts every
                    ' row line of its grid. Each tab caption is then rebuilt from its Tag minus
                    ' the first four characters, formatted as a date.
                    Dim AnserLine As Object = SetMsgBox("エラーが発生しました" & vbCrLf & "報告データ内の不可視項目が破損している可能性があります" & vbCrLf & "ヘッダ項目を修正しますか？", MsgBoxStyle.YesNo, Me.Text)

                    If AnserLine = MsgBoxResult.Yes Then
                        With Me.GRDSEIYUJO1
                            .Tag = cInputBox("ヘッダを編集してください(前週末)", "編集", Me.GRDSEIYUJO1.Tag)
                        End With
                        With Me.GRDSEIYUJO2
                            .Tag = cInputBox("ヘッダを編集してください(前々週末)", "編集", Me.GRDSEIYUJO2.Tag)
                        End With

                        TABMAIN.TabPages.Item(0).Text = VB6.Format(VB.Right(CStr(GRDSEIYUJO1.Tag), Len(GRDSEIYUJO1.Tag) - 4), "前週末(YYYY年MM月DD日時点)")
                        TABMAIN.TabPages.Item(1).Text = VB6.Format(VB.Right(CStr(GRDSEIYUJO2.Tag), Len(GRDSEIYUJO2.Tag) - 4), "前々週末(YYYY年MM月DD日時点)")

                    End If

                End If
            End If
            ' Nothing is saved after the failure branch, whatever the user answered.
            Exit Function
        End If

        ' A count of 1 means COMPLETE was the first line, so there are no findings and the data
        ' saves without asking.
        If CsvCount = 1 And Not gCommand Then
            ' If InsertDB reports failure, the form stays open and mblnEdit is left unchanged.
            If Not InsertDB(Me.Tag, strDataFile, mSyubetsu) Then
                Exit Function
            End If
            mblnEdit = False
            DeleteDB()

            Call SetMsgBox("正常に更新されました", MsgBoxStyle.Information, Me.Text)
            Me.Close()
            Exit Function
        Else
            If Not gCommand Then
                ' blnErrorFound chooses between the warning prompt and the error prompt. In both,
                ' Yes saves and closes, and No falls through to the message below.
                If Not blnErrorFound Then
                    If SetMsgBox("警告が存在しますが保存しますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "") = MsgBoxResult.Yes Then
                        If Not InsertDB(Me.Tag, strDataFile, mSyubetsu) Then
                            Exit Function
                        End If
                        mblnEdit = False
                        Call SetMsgBox("正常に更新されました", MsgBoxStyle.Information, Me.Text)
                        Me.Close()
                        Exit Function
                    End If
                Else
                    If SetMsgBox("エラーが存在しますが保存しますか？", MsgBoxStyle.YesNo Or MsgBoxStyle.Critical, "") = MsgBoxResult.Yes Then
                        If Not InsertDB(Me.Tag, strDataFile, mSyubetsu) Then
                            Exit Function
                        End If
                        mblnEdit = False
                        Call SetMsgBox("エラーが存在しますが更新されました", MsgBoxStyle.Information, Me.Text)
                        Me.Close()
                        Exit Function
                    End If
                End If
            End If
        End If
        ' Reached when the user declines to save, or in command mode. Outside command mode this
        ' message always appears at that point.
        If Not gCommand Then
            Call SetMsgBox("エラーがあります" & vbCrLf & "エラー項目を修正してください", MsgBoxStyle.Critical, "")
        End If
        ' Removes the final vbCrLf (two characters) so the list does not end with an empty line.
        If Len(mstrErr) > 0 Then
            mstrErr = VB.Left(mstrErr, Len(mstrErr) - 2)
        End If
        frmMain.SetErrMsg(Me, mstrErr)
        If gCommand Then
            ' Maps gRow to a tab with the same boundaries as the reading loop. Example: with mTab
            ' = 0, 3, 5 and gRow 4, TabID is 2 and lngCount is 1. The grid is then found by the
            ' name "GRDSEIYUJO" plus TabID, searching all child controls.
            Select Case gRow
                Case Is < mTab(1)
                    TabID = 1
                Case mTab(1) To mTab(2) - 1
                    TabID = 2
                Case mTab(2) To mTab(3) - 1
                    TabID = 3
                Case Else
                    TabID = 4
            End Select


            Target = Me.Controls.Find("GRDSEIYUJO" & TabID, True).FirstOrDefault()
            lngCount = gRow - mTab(TabID - 1)
            Select Case gCol
                Case 0
                    strName = strName & -1
                    Target.Select()
                Case 1 To 3
                    strName = strName & -1
                    If Target.Columns.Count - 1 >= 0 Then Target.Select()
                Case Is > 3
                    strName = strName & gCol - 5
                    If gCol - 5 >= 0 Then Target.Select()
            End Select

            ' Switches to the tab first and then focuses its grid.
            TABMAIN.SelectedIndex = TabID - 1
            Target.Focus()
            Target = Nothing
            ' In command mode the error list is cut down to the targeted cell's entry.
            mstrErr = mRow
            ' If no result line matched the target, the error panel is refreshed through the
            ' Activated handler and the user is told the problem was corrected automatically.
            If Len(mRow) <= 0 Then
                Call frmZaikoJisseki_Activated(Me, New EventArgs())
                Call SetMsgBox("エラーが発生していた可能性がありますが、自動修正を行いました", MsgBoxStyle.Exclamation, Me.Text)
            End If
        End If

        Exit Function
ERR_Renamed:
        ' Closes the result file only if the read loop had opened it, then clears the flag.
        If mblnUpdate Then
            FileClose(FreeF)
            mblnUpdate = False
        End If
        ' The message includes the command line text held in gStrCommand.
        strErr = "エラーが発生しました" & vbCrLf & "報告データ内のヘッダ部が破損している可能性があります" & vbCrLf & "コマンドライン = " & gStrCommand
        Call SetMsgBox(strErr, MsgBoxStyle.Critical, Me.Text)
    End Function

    ''' <summary>
    ''' Writes tmp36.csv in GetTempPath(), deleting any earlier copy, and returns its path. Unless
    ''' Csv is True, the first line is GRDHEAD.Tag. Every grid row except the last becomes the
    ''' grid's Tag followed by columns 1 to 17, joined by commas; column 0, the name, is not
    ''' written. The file is written only when DebugFlg is 0, but the path is returned either way.
    ''' </summary>
    Function SaveCSV(Optional ByRef Csv As Boolean = False) As String
        Dim i As Integer
        Dim CsvItem As String
        Dim CsvLine() As String
        Dim CsvNo As Integer
        Dim CsvCount As Integer
        Dim GRD As DataGridView
        Dim LineNo As Integer

        mTab(0) = 0

        CsvCount = 0


        ' gLine is reset to a single slot and then receives one entry per row, in the same order
        ' as the file.
        ReDim gLine(0)
        Dim Ret As Integer
#If DebugFlg = 0 Then

        If IsFile(GetTempPath() & "\tmp36.csv") > 0 Then
            File.Delete(GetTempPath() & "\tmp36.csv")
        End If
        CsvNo = FreeFile()
        FileOpen(CsvNo, GetTempPath() & "\tmp36.csv", OpenMode.Output)
        If Not Csv Then
            PrintLine(CsvNo, GRDHEAD.Tag)
        End If
        For i = 1 To 2

            If i = 1 Then
                GRD = GRDSEIYUJO1
            Else
                GRD = GRDSEIYUJO2
            End If
            Dim j As Integer
            ' Stops at Rows.Count - 2, so the last row is never written.
            For Ret = 0 To GRD.Rows.Count - 2

                With GRD
                    CsvItem = GRD.Tag
                    ' The array has one slot more than the number of columns, and slot 0 stays
                    ' empty, so the joined line starts at column 1.
                    ReDim CsvLine(.Columns.Count)
                    For j = 1 To .Columns.Count - 1
                        If j = 1 Then
                            CsvLine(j) = GRD.Item(1, Ret).Value
                        Else
                            CsvLine(j) = GRD.Item(j, Ret).Value
                        End If
                    Next
                    For j = 1 To .Columns.Count - 1
                        CsvItem = CsvItem & "," & CsvLine(j)
                    Next

                    ' Counts every data row, including rows whose line is not written, so mTab
                    ' keeps matching the row positions in the grid.
                    CsvCount = CsvCount + 1
                End With
                ' A line is written only when its trimmed length is more than Len("361"), which is
                ' 3. gLine gets the line either way.
                If Len(Trim(CsvItem)) > Len("361") Then PrintLine(CsvNo, CsvItem)
                ReDim Preserve gLine(LineNo)
                gLine(LineNo) = CsvItem
                LineNo = LineNo + 1
            Next
            GRD = Nothing
            ' Running totals: with 3 data rows in grid 1 and 2 in grid 2, mTab(1) = 3 and mTab(2)
            ' = 5.
            mTab(i) = CsvCount
        Next i
        FileClose(CsvNo)
#End If
        SaveCSV = GetTempPath() & "\tmp36.csv"
    End Function

    Private Sub TABMAIN_Click(ByRef PreviousTab As Short)

    End Sub

    Private Sub DeleteDB()
    End Sub

    ''' <summary>
    ''' Returns True when s equals column 1 of any row other than r. A blank s returns False.
    ''' </summary>
    Private Function Chofuku(ByRef s As String, ByRef r As Integer, ByRef GRD As DataGridView) As Boolean
        Dim C As Integer
        ' A blank or whitespace-only s returns False without scanning any rows.
        If Len(Trim(s)) <= 0 Then Exit Function
        With GRD
            For C = 0 To .Rows.Count - 1
                ' Row r is skipped, so a row's own code does not count as a duplicate of itself.
                If C = r Then GoTo NEXT_C
                If s = GRD.Item(1, C).Value Then GoTo FOUND
NEXT_C:
            Next
        End With
        Exit Function
FOUND:
        Chofuku = True

    End Function

#End Region

#Region "花　コントロール"

    ''' <summary>
    ''' Converts the current mouse position to grid client coordinates. PointToScreen(grd.Location)
    ''' returns the screen origin plus Left, so adding Left back cancels it. Example: client origin
    ''' at screen x 300 with Left 10 gives pobj.X = 310, and a mouse at 350 gives x = 350 - 310 + 10
    ''' = 40.
    ''' </summary>
    Private Sub GRDSEIYUJO_MouseDown(sender As Object, e As MouseEventArgs) Handles GRDSEIYUJO2.MouseDown, GRDSEIYUJO1.MouseDown
        Dim grd As DataGridView = CType(sender, DataGridView)
        Dim pobj As Point = grd.PointToScreen(grd.Location)
        Dim x As Integer = MousePosition.X - pobj.X + grd.Left
        Dim y As Integer = MousePosition.Y - pobj.Y + grd.Top
        ' HitTest returns -1 indexes for headers or points outside the cells, and
        ' MouseDown_Renamed ignores those.
        Dim hti As DataGridView.HitTestInfo = grd.HitTest(x, y)

        Call MouseDown_Renamed(e.Button, hti.RowIndex, hti.ColumnIndex, grd)
    End Sub

    ''' <summary>
    ''' Hooked to both CellEndEdit and CellLeave, so one edit can pass through VaridateEdit twice.
    ''' </summary>
    Private Sub GRDSEIYUJO_CellValidated(sender As Object, e As DataGridViewCellEventArgs) Handles GRDSEIYUJO2.CellEndEdit, GRDSEIYUJO1.CellEndEdit, GRDSEIYUJO2.CellLeave, GRDSEIYUJO1.CellLeave
        Dim grd As DataGridView = CType(sender, DataGridView)
        Call VaridateEdit(e.RowIndex, e.ColumnIndex, grd)
    End Sub

    Private Sub GRDSEIYUJO_KeyDown(sender As Object, e As KeyEventArgs) Handles GRDSEIYUJO2.KeyDown, GRDSEIYUJO1.KeyDown
        Dim grd As DataGridView = CType(sender, DataGridView)
        ' e.Shift is already a Boolean, so Shift+key combinations reach the empty Shift cases in
        ' KeyDown_Renamed.
        Call KeyDown_Renamed(e.KeyCode, e.Shift, grd)
    End Sub

#End Region


    ''' <summary>
    ''' Records the cell being left in each grid, which CellValueChanged then checks. CellLeave also
    ''' runs GRDSEIYUJO_CellValidated.
    ''' </summary>
    Private Sub GRDTSUMIDEN1_CellLeave(sender As Object, e As DataGridViewCellEventArgs) Handles GRDSEIYUJO1.CellLeave, GRDSEIYUJO2.CellLeave
        Try
            Select Case CType(sender, DataGridView).Name
                Case GRDSEIYUJO1.Name
                    fromCol1 = e.ColumnIndex
                    fromRow1 = e.RowIndex
                Case GRDSEIYUJO2.Name
                    fromCol2 = e.ColumnIndex
                    fromRow2 = e.RowIndex
            End Select
        Catch ex As Exception
            MsgBox("処理中にｴﾗｰが発生しました。" & vbCrLf & ex.Message, MsgBoxStyle.Critical, "ｴﾗｰ")
        End Try
    End Sub

    ''' <summary>
    ''' Marks the form as edited unless the last cell left in that grid is (0, 0). Because the
    ''' fields start at 0, changes made before any cell has been left do not count as edits. Senders
    ''' other than the two grids are ignored.
    ''' </summary>
    Private Sub GRDTSUMIDEN1_CellValueChanged(sender As Object, e As DataGridViewCellEventArgs) Handles GRDSEIYUJO1.CellValueChanged, GRDSEIYUJO2.CellValueChanged

        Select Case CType(sender, DataGridView).Name
            Case GRDSEIYUJO1.Name
                If fromRow1 = 0 AndAlso fromCol1 = 0 Then Exit Sub
            Case GRDSEIYUJO2.Name
                If fromRow2 = 0 AndAlso fromCol2 = 0 Then Exit Sub
            Case Else
                Exit Sub
        End Select
        mblnEdit = True

    End Sub

End Class
