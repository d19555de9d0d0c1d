Imports System.Drawing
Imports prjEdit.My

''' <summary>
''' Report rows 301, 302, 311, 312, 32 and 33 of the start screen (forms frmGKeikaku, frmTsumiden,
''' frmYunyuJisseki, frmYusyutuJisseki), used as a person uses them: start screen buttons, typing
''' into the grids, right-clicks, keys, the form's buttons and the program's message boxes.
''' </summary>
Public Class ReportsATest

    ''' <summary>A start screen row: its type, button index, weekly or daily, file tag, a valid detail line and, per field of that line, the grid column it is typed into (-1: not typed).</summary>
    Private Class Row
        Public Type As String, Index As Integer, Weekly As Boolean, Tag As String, Line As String, Cols() As Integer, NameCol As Integer
        Public Sub New(t As String, i As Integer, w As Boolean, g As String, l As String, nameCol As Integer, ParamArray c() As Integer)
            Type = t : Index = i : Weekly = w : Tag = g : Line = l : Cols = c : Me.NameCol = nameCol
        End Sub
    End Class

    Private Shared ReadOnly Col30 As Integer() = {-1, 2, 3, 4, -1, 1, 5, 7, 9, 11, 13, 14, 15, 16, 18}
    Private Shared ReadOnly Col31 As Integer() = {-1, 2, 3, 4, -1, 1, 5, 7, 9, 11, 13, 14, 15, 16, 18, 20}
    Private Shared ReadOnly Col3x As Integer() = {-1, 0, 1, 2, -1, 4, 6, 7, 9}
    Private Const L301 = "301,2025,03,01,101,101,300000,101,0001,101,101,2025,03,20,101001"
    Private Const L302 = "302,2025,03,01,101,11,45000,104,0004,104,104,2025,03,18,101002"
    Private Const L311 = "311,2025,03,01,101,102,250000,102,0002,102,102,2025,03,21,101001,3"
    Private Const L312 = "312,2025,03,01,101,12,40000,104,0004,104,201,2025,03,19,101002,2"
    Private Const L321 = "321,2025,03,01,101,101001,101,250000,0001"
    Private Const L331 = "331,2025,03,01,101,101001,101,1000,410"

    Private Shared ReadOnly Rows As New Dictionary(Of String, Row) From {
        {"301", New Row("301", 0, True, "w0a", L301, 0, Col30)},
        {"302", New Row("302", 1, True, "w0b", L302, 0, Col30)},
        {"311", New Row("311", 2, True, "w01", L311, 0, Col31)},
        {"312", New Row("312", 3, True, "w02", L312, 0, Col31)},
        {"32", New Row("32", 4, True, "w03", L321, 5, Col3x)},
        {"33", New Row("33", 5, True, "w04", L331, 5, Col3x)},
        {"311d", New Row("311", 0, False, "d01", L311, 0, Col31)},
        {"312d", New Row("312", 1, False, "d02", L312, 0, Col31)},
        {"32d", New Row("32", 2, False, "d03", L321, 5, Col3x)},
        {"33d", New Row("33", 3, False, "d04", L331, 5, Col3x)}}

    Public Shared ReadOnly Property AllRows As IEnumerable(Of Object())
        Get
            Return Rows.Keys.Select(Function(k) New Object() {k})
        End Get
    End Property

    ' ---- the start screen and the report forms as a person uses them ----

    ''' <summary>Starts the program on fresh settings; a report of the row, if given, is in the data folder first.</summary>
    Private Shared Sub Start(Optional r As Row = Nothing, Optional line As String = Nothing)
        Reset()
        gblnUnload = False ' a fresh program; an earlier test's frmMain close leaves it set
        If r IsNot Nothing Then File.WriteAllLines(ReportFile(r, Day1), {Header(r, Day1), line})
        StartProgram()
    End Sub

    ''' <summary>Runs xdotool (real mouse and keyboard on the X display), then lets the program work until the condition holds.</summary>
    Private Shared Sub X(args As String, Optional cond As Func(Of Boolean) = Nothing)
        Dim p = Diagnostics.Process.Start(New Diagnostics.ProcessStartInfo("xdotool", args) With {.UseShellExecute = False})
        p.WaitForExit()
        Settle(cond)
    End Sub

    ''' <summary>A real mouse click at a point of a control (button 1 left, 3 right).</summary>
    Private Shared Sub Click(c As Control, pt As Point, Optional button As Integer = 1, Optional cond As Func(Of Boolean) = Nothing)
        Ui(Sub() pt = c.PointToScreen(pt))
        X("mousemove " & pt.X & " " & pt.Y & " click " & button, cond)
    End Sub

    Private Shared Function CellPoint(g As DataGridView, col As Integer, row As Integer) As Point
        Dim rc As Rectangle
        Ui(Sub()
               g.FirstDisplayedScrollingColumnIndex = col
               rc = g.GetCellDisplayRectangle(col, row, False)
           End Sub)
        Return New Point(rc.X + rc.Width \ 2, rc.Y + rc.Height \ 2)
    End Function

    Private Shared Pending As Integer

    ''' <summary>Acts on a modal dialog of the program (code list, calendar) as soon as it is shown: the act clicks in it as a person does (Mono ignores a Close raised in code while the main window is still the active form).</summary>
    Private Shared Sub WhenShown(Of T As Form)(act As Action(Of T))
        Threading.Interlocked.Increment(Pending)
        Ui(Sub()
               Dim tm As New System.Windows.Forms.Timer With {.Interval = 100}
               AddHandler tm.Tick, Sub()
                                       Dim d = System.Windows.Forms.Application.OpenForms.OfType(Of T).FirstOrDefault(Function(f) f.Visible)
                                       If d Is Nothing Then Return
                                       tm.Dispose()
                                       act(d)
                                       Threading.Interlocked.Decrement(Pending)
                                   End Sub
               tm.Start()
           End Sub)
    End Sub

    ''' <summary>Pumps in short turns (a modal dialog ends only between them) until no dialog is awaited and the condition holds, at most 10 s.</summary>
    Private Shared Sub Settle(Optional cond As Func(Of Boolean) = Nothing)
        Dim until = Now.AddSeconds(10), ok = False
        Do
            Pump(100)
            Ui(Sub() ok = Pending = 0 AndAlso (cond Is Nothing OrElse cond()))
        Loop Until ok OrElse Now > until
        Pump(100)
    End Sub

    ''' <summary>Picks the row's date on the start screen and clicks one of its buttons (New, Edit, Zero).</summary>
    Private Shared Sub ClickRow(r As Row, button As String, day As Date)
        Ui(Sub()
               Dim s = MyProject.Forms.frmStart
               If r.Weekly Then s.Option1.Checked = True : s.DTWeek.Value = day Else s.Option2.Checked = True : s.DtDay.Value = day
               Dim name = If(r.Weekly, button, button.Replace("New", "ND").Replace("Edit", "ED").Replace("Zero", "ZeroD")) & r.Index
               Dim cbo = CType(s.Controls.Find(If(r.Weekly, "cboR", "cboD") & r.Index, True)(0), ComboBox)
               If button = "cmdEdit" Then cbo.SelectedItem = day.ToString("yyyy/MM/dd")
               CType(s.Controls.Find(name, True)(0), Button).PerformClick()
           End Sub)
        Pump(300)
    End Sub

    Private Shared Function ComboDates(r As Row) As String()
        Dim l As String() = Nothing
        Ui(Sub() l = CType(MyProject.Forms.frmStart.Controls.Find(If(r.Weekly, "cboR", "cboD") & r.Index, True)(0), ComboBox).Items.Cast(Of Object).Select(Function(o) o.ToString()).ToArray())
        Return l
    End Function

    Private Shared Function Report() As Form
        Dim f As Form = Nothing
        Ui(Sub() f = MyProject.Forms.frmMain.ActiveMdiChild)
        Return f
    End Function

    Private Shared Function Grid(f As Form, Optional n As Integer = 1) As DataGridView
        Dim prefix = New Dictionary(Of String, String) From {{"frmGKeikaku", "GRDTSUMIDEN"}, {"frmTsumiden", "GRDTSUMIDEN"}, {"frmYunyuJisseki", "GRDYUNYU"}, {"frmYusyutuJisseki", "GRDYUSYUTU"}}(f.Name)
        Return CType(f.Controls.Find(prefix & n, True)(0), DataGridView)
    End Function

    ''' <summary>Types a value into a cell as a person does: select it, edit, type, then move on.</summary>
    Private Shared Sub Type(g As DataGridView, col As Integer, row As Integer, text As String)
        Ui(Sub()
               g.FindForm().Activate()
               g.Focus()
               g.CurrentCell = g(col, row)
               g.BeginEdit(True)
               g.EditingControl.Text = text
               g.CurrentCell = g(If(col = 0, 1, 0), row)
           End Sub)
    End Sub

    ''' <summary>Types the fields of a report line into a grid row by the row's column map.</summary>
    Private Shared Sub TypeLine(g As DataGridView, r As Row, line As String, row As Integer)
        Dim f = line.Split(","c)
        For i = 1 To f.Length - 1
            If r.Cols(i) >= 0 Then Type(g, r.Cols(i), row, f(i))
        Next
    End Sub

    Private Shared Function ReportFile(r As Row, day As Date) As String
        Return Path.Combine(DataDir, "KI" & day.ToString("yyyyMMdd") & Kigyo & "-" & r.Tag & ".csv")
    End Function

    Private Shared Function Header(r As Row, day As Date) As String
        Dim code = New Dictionary(Of String, String) From {{"301", "30A"}, {"302", "30B"}, {"311", "31A"}, {"312", "31B"}, {"32", "32A"}, {"33", "33A"}}(r.Type)
        Return If(r.Weekly, "31", "32") & "," & day.ToString("yyyy,MM,dd") & "," & Kigyo & ",山田,需給部,03-0000-0000," & Now.ToString("yyyy,MM,dd") & "," & code
    End Function

    Private Shared ReadOnly Day1 As New Date(2025, 3, 1)
    Private Shared ReadOnly Day2 As New Date(2025, 3, 8)

    ''' <summary>新規 → typed row → 更新 → file; 更新 from the combo → rows and names; ｾﾞﾛ報告 → header-only file listed in the combo.</summary>
    <Theory, MemberData(NameOf(AllRows))>
    Public Sub NewFillSaveReopenAndZeroReport(key As String)
        Dim r = Rows(key)
        Start()
        ClickRow(r, "cmdNew", Day1)
        Dim f = Report()
        Dim g = Grid(f)
        Assert.Equal(1, g.Rows.Count)
        Dim codeCol = If(r.NameCol = 0, 1, 6)
        Click(g, CellPoint(g, codeCol, 0))   ' the code typed with real keys as the new row's first entry
        X("type " & r.Line.Split(","c)(Array.IndexOf(r.Cols, codeCol)))
        X("key Tab")
        Settle(Function() Not String.IsNullOrEmpty(CStr(g(r.NameCol, 0).Value)))
        Assert.False(String.IsNullOrEmpty(Cell(g, r.NameCol, 0)))
        TypeLine(g, r, r.Line, 0)
        Assert.False(String.IsNullOrEmpty(Cell(g, r.NameCol, 0)))
        Ui(Sub() CType(f.Controls.Find("Command1", True)(0), Button).PerformClick())
        Pump(300)
        Assert.Contains("正常に更新されました", Messages)
        Assert.Equal({Header(r, Day1), r.Line}, File.ReadAllLines(ReportFile(r, Day1)))
        Ui(Sub() Assert.True(f.IsDisposed OrElse Not f.Visible))

        Assert.Contains("2025/03/01", ComboDates(r))
        ClickRow(r, "cmdEdit", Day1)
        f = Report()
        g = Grid(f)
        Dim fields = r.Line.Split(","c)
        For i = 1 To fields.Length - 1
            If r.Cols(i) >= 0 Then Assert.Equal(fields(i), Cell(g, r.Cols(i), 0))
        Next
        Assert.False(String.IsNullOrEmpty(Cell(g, r.NameCol, 0)))
        Ui(Sub() f.Close())

        Messages.Clear()
        ClickRow(r, "cmdZero", Day2)
        Assert.Contains("ｾﾞﾛ報告として作成しました", String.Join("|", Messages))
        Assert.Equal({Header(r, Day2)}, File.ReadAllLines(ReportFile(r, Day2)))
        Assert.Contains("2025/03/08", ComboDates(r))
    End Sub

    ''' <summary>Saving (Ctrl+S, the cursor on the new row) on a report with a wrong code and a wrong quantity: cells coloured, findings in the error list (a click selects the cell), No to saving keeps the file as it was, Yes saves it with no blank row. For 311/312 the findings used to end in 「ヘッダ部が破損」.</summary>
    <Theory, InlineData("301", 1), InlineData("311", 1), InlineData("32", 6), InlineData("33", 6)>
    Public Sub CheckShowsFindingsAndSavesNothingOnNo(key As String, codeCol As Integer)
        Dim r = Rows(key)
        Dim f = r.Line.Split(","c)
        Dim codeField = Array.IndexOf(r.Cols, codeCol), qtyField = If(r.Cols(6) = 5, 6, 7), qtyCol = r.Cols(qtyField)
        f(codeField) = "999" : f(qtyField) = "0"
        Dim bad = String.Join(",", f)
        Start(r, bad)
        ClickRow(r, "cmdEdit", Day1)
        Dim g = Grid(Report())
        Answers.Enqueue(MsgBoxResult.Yes)   ' 画面内の情報は修正されていません 更新しますか?
        Answers.Enqueue(MsgBoxResult.No)    ' エラーが存在しますが保存しますか？
        Click(g, CellPoint(g, qtyCol, 1))   ' the cursor on the new row
        X("key ctrl+s")
        Settle(Function() MyProject.Forms.frmMain.GRDERR.Rows.Count > 0)
        Assert.Contains("エラーが存在しますが保存しますか？", Messages)
        Assert.DoesNotContain(Messages, Function(m) m.Contains("ヘッダ部が破損"))
        Ui(Sub()
               Assert.Equal(ERRBKCOLOR, g(codeCol, 0).Style.BackColor)
               Assert.Equal(ERRBKCOLOR, g(qtyCol, 0).Style.BackColor)
           End Sub)
        Dim e As DataGridView = Nothing, found As String() = Nothing
        Ui(Sub()
               e = MyProject.Forms.frmMain.GRDERR
               found = e.Rows.Cast(Of DataGridViewRow).Select(Function(x) CStr(x.Cells(4).Value)).ToArray()
           End Sub)
        Assert.True(2 = found.Length, String.Join("|", Messages))
        Dim want = New Point(If(found(0).Contains("量が"), qtyCol, codeCol), 0)
        Click(e, CellPoint(e, 4, 0), 1, Function() g.CurrentCellAddress = want)
        Ui(Sub() Assert.Equal(want, g.CurrentCellAddress))
        Assert.Equal({Header(r, Day1), bad}, File.ReadAllLines(ReportFile(r, Day1)))
        Answers.Enqueue(MsgBoxResult.Yes)
        Answers.Enqueue(MsgBoxResult.Yes)
        Click(g, CellPoint(g, qtyCol, 0))
        X("key ctrl+s")
        Settle(Function() Messages.Contains("エラーが存在しますが更新されました"))
        Assert.Contains("エラーが存在しますが更新されました", Messages)
        Assert.Equal({Header(r, Day1), bad}, File.ReadAllLines(ReportFile(r, Day1)))   ' saved with no blank row
    End Sub

    ''' <summary>Right-click on a code cell → code list, the pick and its name land; right-click on a date cell → calendar, the pick lands; Delete asks, then removes the row.</summary>
    <Theory, InlineData("301"), InlineData("311"), InlineData("32"), InlineData("33")>
    Public Sub RightClickPicksAndDeleteRow(key As String)
        Dim r = Rows(key)
        Start()
        ClickRow(r, "cmdNew", Day1)
        Dim g = Grid(Report())
        Dim codeCol = If(r.NameCol = 0, 1, 6), dateCol = r.Cols(1)
        WhenShown(Of prjEdit.frmMaster)(Sub(m)
                                             Dim rc = m.List1.GetItemRectangle(1)
                                             Dim item = m.List1.PointToScreen(New Point(rc.X + 20, rc.Y + rc.Height \ 2))
                                             Diagnostics.Process.Start("xdotool", "mousemove " & item.X & " " & item.Y & " click 1")   ' the person clicks the second code
                                         End Sub)
        Click(g, CellPoint(g, codeCol, 0), 3)
        Settle(Function() g(codeCol, 0).Value IsNot Nothing)
        Assert.Equal("102", Cell(g, codeCol, 0))
        Assert.Equal("アラビアンミディアム", Cell(g, r.NameCol, 0))
        WhenShown(Of prjEdit.frmCalender)(Sub(c)
                                              c.MV.SetDate(New Date(2025, 3, 15))
                                              Dim pts = (From y In Enumerable.Range(0, c.MV.Height \ 2) From x In Enumerable.Range(0, c.MV.Width \ 2)
                                                        Let h = c.MV.HitTest(x * 2, y * 2)
                                                        Where h.HitArea = MonthCalendar.HitArea.Date AndAlso h.Time.Date = New Date(2025, 3, 15) Select c.MV.PointToScreen(New Point(x * 2, y * 2))).ToList()
                                              Dim day = pts(pts.Count \ 2)
                                              Diagnostics.Process.Start("xdotool", "mousemove " & day.X & " " & day.Y & " click 1")   ' the person clicks the 15th
                                          End Sub)
        Click(g, CellPoint(g, dateCol + 1, 0), 3)
        Settle(Function() g(dateCol, 0).Value IsNot Nothing)
        Assert.Equal({"2025", "03", "15"}, {Cell(g, dateCol, 0), Cell(g, dateCol + 1, 0), Cell(g, dateCol + 2, 0)})
        Answers.Enqueue(MsgBoxResult.Yes)
        Click(g, CellPoint(g, codeCol, 1))   ' Delete on the blank new row removes nothing
        Harness.X("key Delete", 300, Function() Messages.Count > 0 AndAlso Not System.Windows.Forms.Application.OpenForms.Cast(Of Form).Any(Function(m) m.GetType().Name = "MessageBoxForm" AndAlso m.Visible))
        Assert.Equal({"現在選択されている行を削除しますか?"}, Messages)   ' no more: the old error made the program try to quit, asking to discard the edit
        Messages.Clear()
        Ui(Sub() Assert.Equal(2, g.Rows.Count))
        Assert.Equal("102", Cell(g, codeCol, 0))
        Answers.Enqueue(MsgBoxResult.Yes)
        Click(g, CellPoint(g, codeCol, 0))
        X("key Delete")
        Settle(Function() g.Rows.Count = 1)
        Assert.Contains("現在選択されている行を削除しますか?", Messages)
        Ui(Sub() Assert.Equal(1, g.Rows.Count))
    End Sub

    ''' <summary>閉じる after an edit asks (Ctrl+Q answered No keeps the form, the button answered Yes closes it), the start screen comes back, Init.ini holds the window state, and the next open reads it.</summary>
    <Theory, InlineData("301"), InlineData("311"), InlineData("32"), InlineData("33")>
    Public Sub CloseAsksAndKeepsWindowPosition(key As String)
        Dim r = Rows(key)
        Start()
        ClickRow(r, "cmdNew", Day1)
        Dim f = Report(), g = Grid(f)
        Type(g, r.Cols(6), 0, "100")
        Answers.Enqueue(MsgBoxResult.No)
        Click(g, CellPoint(g, r.Cols(6), 0))
        X("key ctrl+q", Function() Messages.Count = 1)
        Assert.Contains("画面内は編集されていますが、破棄して終了しますか?", Messages)
        Ui(Sub() Assert.True(f.Visible))
        Ui(Sub() Assert.True(MyProject.Forms.frmMain.mnuCsv.Enabled))
        Answers.Enqueue(MsgBoxResult.Yes)
        Ui(Sub() CType(f.Controls.Find("Command3", True)(0), Button).PerformClick())
        Settle(Function() Not f.Visible)
        Assert.True(2 = Messages.Count, String.Join("|", Messages))
        Ui(Sub() Assert.Same(MyProject.Forms.frmStart, MyProject.Forms.frmMain.ActiveMdiChild))
        Dim ini = File.ReadAllText(Path.Combine(ConfigDir, "Init.ini"))
        Assert.Matches("\[" & f.Name & "\]\s+WindowState=2", ini)
        ClickRow(r, "cmdNew", Day2)
        Ui(Sub() Assert.Equal(FormWindowState.Maximized, MyProject.Forms.frmMain.ActiveMdiChild.WindowState))
    End Sub

    ''' <summary>frmYunyuJisseki: an edit on tab 2 or 3 is an edit (閉じる asks before discarding it); a cell does not go into editing while Shift is held (GetAsyncKeyState, answered from the X keyboard).</summary>
    <Theory, InlineData(2), InlineData(3)>
    Public Sub YunyuJissekiSeesEditsOnTabs2And3AndShiftStopsEditing(tab As Integer)
        Start()
        ClickRow(Rows("32"), "cmdNew", Day1)
        Dim f = Report(), g = Grid(f, tab)
        Ui(Sub() CType(f.Controls.Find("TABMAIN", True)(0), TabControl).SelectedIndex = tab - 1)
        X("keydown shift")
        Ui(Sub()
               g.CurrentCell = g(7, 0)
               g.BeginEdit(True)
               Assert.False(g.IsCurrentCellInEditMode)
           End Sub)
        X("keyup shift")
        Type(g, 7, 0, "30000")
        Answers.Enqueue(MsgBoxResult.No)
        X("key ctrl+q", Function() Messages.Count = 1)
        Assert.Contains("画面内は編集されていますが、破棄して終了しますか?", Messages)
        Ui(Sub() Assert.True(f.Visible))
    End Sub

    ''' <summary>When the report file cannot be written, the failure is told, 「正常に更新されました」 does not follow and the form stays open.</summary>
    <Fact>
    Public Sub SaveFailureIsNotReportedAsSuccess()
        Dim r = Rows("301")
        Start()
        ClickRow(r, "cmdNew", Day1)
        Dim f = Report()
        TypeLine(Grid(f), r, r.Line, 0)
        Diagnostics.Process.Start("ln", "-s /nonexistent/dir/x.csv " & ReportFile(r, Day1)).WaitForExit()   ' the report file cannot be written
        Ui(Sub() CType(f.Controls.Find("Command1", True)(0), Button).PerformClick())
        Settle(Function() Messages.Count >= 2 AndAlso Not System.Windows.Forms.Application.OpenForms.Cast(Of Form).Any(Function(m) m.GetType().Name = "MessageBoxForm" AndAlso m.Visible))
        Pump(500)
        Assert.Contains("データベースの更新に失敗しました", Messages)
        Assert.DoesNotContain("正常に更新されました", Messages)
        Ui(Sub() Assert.True(f.Visible))
    End Sub
End Class
