Imports prjEdit.My

''' <summary>
''' Start-screen rows 34 (製油所原油処理), 35 (油槽所等石油在庫), 36 (製油所等石油在庫) and 37 (製油所等原油処理・石油在庫量):
''' the forms are used as a user would, with real mouse clicks and key strokes (xdotool) on the X display.
''' </summary>
Public Class ReportsBTest
    Private Const Head31 As String = "31,2025,03,01,101,山田,需給部,03-0000-0000,2025,03,02,"

    ''' <summary>Start-screen row of a type: date picker, 新規, combo, 更新 and ｾﾞﾛ報告 buttons.</summary>
    Private Shared Function Row(type As String) As (Dt As DateTimePicker, NewBtn As Button, Cbo As ComboBox, EditBtn As Button, Zero As Button)
        Dim s = MyProject.Forms.frmStart
        Select Case type
            Case "34" : Return (s.DTWeek, s.cmdNew6, s.cboR6, s.cmdEdit6, s.cmdZero6)
            Case "35" : Return (s.DTWeek, s.cmdNew7, s.cboR7, s.cmdEdit7, s.cmdZero7)
            Case "36" : Return (s.DTWeek, s.cmdNew8, s.cboR8, s.cmdEdit8, s.cmdZero8)
            Case Else
                s.Option2.Checked = True
                Return (s.DtDay, s.cmdND4, s.cboD4, s.cmdED4, s.cmdZeroD4)
        End Select
    End Function

    ''' <summary>The open report form (an MDI child other than the start screen), if any.</summary>
    Private Shared Function ReportForm() As Form
        Return System.Windows.Forms.Application.OpenForms.Cast(Of Form).LastOrDefault(Function(f) f.MdiParent IsNot Nothing AndAlso f.Name <> "frmStart")
    End Function

    ''' <summary>The first grid of a report form.</summary>
    Private Shared Function Grid(f As Form) As DataGridView
        Dim name = If(TypeOf f Is frmGenyuSyori, "GRDSYORI1", If(TypeOf f Is frmGenyuZaiko, "GRDYUSOJO1", "GRDSEIYUJO1"))
        Return CType(f.Controls.Find(name, True)(0), DataGridView)
    End Function

    ''' <summary>Starts the program on a fresh data folder holding the given report, if any.</summary>
    Private Shared Sub Start(Optional tag As String = Nothing, Optional lines As IEnumerable(Of String) = Nothing)
        Reset()
        gblnUnload = False ' a fresh program; an earlier test's frmMain close leaves it set
        If tag IsNot Nothing Then WriteReport("KI20250301101-" & tag & ".csv", lines.ToArray())
        StartProgram()
    End Sub

    ''' <summary>Starts the program on a fresh data folder and presses the row's 新規 for 2025/03/01; the new report form.</summary>
    Private Shared Function StartNew(type As String) As Form
        Start()
        Ui(Sub()
               Row(type).Dt.Value = New Date(2025, 3, 1)
               Row(type).NewBtn.PerformClick()
           End Sub)
        Pump(500)
        Return ReportForm()
    End Function

    ''' <summary>Picks the report in the row's combo and presses the row's 更新.</summary>
    Private Shared Sub OpenFromCombo(type As String)
        Ui(Sub()
               Row(type).Cbo.SelectedIndex = 0
               Row(type).EditBtn.PerformClick()
           End Sub)
        Pump(500)
    End Sub

    Private Shared Sub ClickCell(g As DataGridView, col As Integer, r As Integer, Optional button As Integer = 1, Optional until As Func(Of Boolean) = Nothing)
        Dim pt As Drawing.Point
        Ui(Sub()
               Dim rc = g.GetCellDisplayRectangle(col, r, False)
               pt = g.PointToScreen(New Drawing.Point(rc.X + 5, rc.Y + 5))
           End Sub)
        X("mousemove " & pt.X & " " & pt.Y & " click " & button, 300, until)
    End Sub

    ''' <summary>Clicks a cell, types the text and leaves the cell with Tab.</summary>
    Private Shared Sub TypeIn(g As DataGridView, col As Integer, r As Integer, text As String)
        ClickCell(g, col, r)
        X("type " & text, 100)
        X("key Tab", 300, Function() g.CurrentCellAddress <> New Drawing.Point(col, r))
    End Sub

    ''' <summary>Right-clicks a cell and clicks the entry of the code in the code list that opens.</summary>
    Private Shared Sub PickCode(g As DataGridView, col As Integer, r As Integer, code As String)
        ClickCell(g, col, r, 3)
        Dim list As ListBox = Nothing
        For i = 1 To 50
            If list IsNot Nothing Then Exit For
            Pump(100)
            Ui(Sub() If MyProject.Forms.frmMaster.Visible Then list = MyProject.Forms.frmMaster.List1)
        Next
        Assert.NotNull(list)
        Pump(300)
        Dim pt As Drawing.Point
        Ui(Sub()
               Dim rc = list.GetItemRectangle(list.Items.Cast(Of Object).ToList().FindIndex(Function(o) CStr(o).StartsWith(code & vbTab)))
               pt = list.PointToScreen(New Drawing.Point(rc.X + 5, rc.Y + rc.Height \ 2))
           End Sub)
        X("mousemove " & pt.X & " " & pt.Y & " click 1", 300, Function() list.IsDisposed OrElse Not list.Visible)
    End Sub

    ''' <summary>新規 → typed row → 更新 saves the file → the combo lists it → 更新 reopens it → ｾﾞﾛ報告.</summary>
    <Theory>
    <InlineData("34", "w05", "31", "34A", "1=101001;3=120000;4@1=10000;5@1=2000", "千葉製油所", "11@1=12000", "341,2025,03,01,101001,120000|342,2025,03,01,101001,10000,2000,,,,,,12000,,|343,2025,03,01,101001,,,,,,,,,,|344,2025,03,01,101001,,,,,,,,,,")>
    <InlineData("35", "w06", "31", "35A", "1=101011;2=1000;5=2000", "横浜油槽所", "9=3000", "351,2025,03,01,101011,1000,,,2000,,,,3000,,,,,,,")>
    <InlineData("36", "w07", "31", "36A", "1=101001;2=50000;3=1000;4=2000", "千葉製油所", "10=3000", "361,2025,03,01,101001,50000,1000,2000,,,,,,3000,,,,,,,")>
    <InlineData("37", "d05", "32", "37A", "1=101001;2=20000;3=50000;4=1000;5=2000", "千葉製油所", "11=3000", "37,2025,03,01,101001,20000,50000,1000,2000,,,,,,3000,,,,,,,")>
    Public Sub NewSaveReopenAndZeroReport(type As String, tag As String, kind As String, code As String, typed As String, name As String, total As String, lines As String)
        Dim f = StartNew(type)
        Dim g = Grid(f)
        For Each t In typed.Split(";"c)
            Dim k = t.Split("="c), at = k(0).Split("@"c)
            TypeIn(g, CInt(at(0)), If(at.Length > 1, CInt(at(1)), 0), k(1))
        Next
        Assert.StartsWith(name, Cell(g, 0, 0))
        Dim totalParts = total.Split("="c), totalAt = totalParts(0).Split("@"c)
        Assert.Equal(totalParts(1), Cell(g, CInt(totalAt(0)), If(totalAt.Length > 1, CInt(totalAt(1)), 0)))

        ClickCell(g, 0, 0) ' a cell that is not current, so no edit starts
        X("key ctrl+s", 300, Function() Messages.Count > 0 AndAlso Not f.Visible)
        Assert.Equal({"正常に更新されました"}, Messages)
        Dim saved = File.ReadAllLines(Path.Combine(DataDir, "KI20250301101-" & tag & ".csv"))
        Assert.StartsWith(kind & ",2025,03,01,101,山田,需給部,03-0000-0000,", saved(0))
        Assert.EndsWith("," & code, saved(0))
        Assert.Equal(lines.Split("|"c), saved.Skip(1).Where(Function(l) l <> "").ToArray())

        Ui(Sub()
               Assert.False(f.Visible)
               Assert.True(MyProject.Forms.frmStart.Visible)
               Assert.Equal({"2025/03/01"}, Row(type).Cbo.Items.Cast(Of Object).Select(Function(o) o.ToString()))
           End Sub)
        OpenFromCombo(type)
        f = ReportForm()
        Assert.StartsWith(name, Cell(Grid(f), 0, 0))
        Assert.Equal(lines.Split("|"c)(0).Split(","c)(4), Cell(Grid(f), 1, 0))
        Assert.Equal(totalParts(1), Cell(Grid(f), CInt(totalAt(0)), If(totalAt.Length > 1, CInt(totalAt(1)), 0)))

        Messages.Clear()
        Ui(Sub()
               CObj(f).Command3.PerformClick()
               Row(type).Dt.Value = New Date(2025, 3, 8)
               Row(type).Zero.PerformClick()
           End Sub)
        Dim zero = Path.Combine(DataDir, "KI20250308101-" & tag & ".csv")
        Assert.Contains(DataDir & "\" & Path.GetFileName(zero) & "をｾﾞﾛ報告として作成しました", Messages)
        Assert.Single(File.ReadAllLines(zero))
        Assert.Matches("^" & kind & ",2025,03,08,101,.*," & code & "$", File.ReadAllLines(zero)(0))
        Ui(Sub() Assert.Contains("2025/03/08", Row(type).Cbo.Items.Cast(Of Object).Select(Function(o) o.ToString())))
    End Sub

    ''' <summary>A wrong office code and a zero quantity: 更新 colours both cells and lists them in the
    ''' error list, No saves nothing; a click on a finding selects its cell; Ctrl+Q asks before discarding.</summary>
    <Theory>
    <InlineData("34", "4@1", "ガソリンが不正です")>
    <InlineData("35", "2", "ガソリンが不正です")>
    <InlineData("36", "2", "原油が不正です")>
    <InlineData("37", "2", "原油処理が不正です")>
    Public Sub CheckColoursFindingsAndSavesNothingOnNo(type As String, qty As String, qtyMsg As String)
        Dim f = StartNew(type)
        Dim g = Grid(f)
        Dim q = qty.Split("@"c), qc = CInt(q(0)), qr = If(q.Length > 1, CInt(q(1)), 0)
        TypeIn(g, 1, 0, "999999")
        TypeIn(g, qc, qr, "0")
        Answers.Enqueue(MsgBoxResult.No)
        Dim btn As Drawing.Point
        Ui(Sub() btn = CObj(f).Command1.PointToScreen(New Drawing.Point(10, 10)))
        X("mousemove " & btn.X & " " & btn.Y & " click 1", 300, Function() Messages.Count >= 2)
        Assert.Equal({"エラーが存在しますが保存しますか？", "エラーがあります" & vbCrLf & "エラー項目を修正してください"}, Messages)
        Assert.Empty(Directory.GetFiles(DataDir))

        Dim errs As DataGridView = Nothing
        Ui(Sub() errs = MyProject.Forms.frmMain.GRDERR) ' default instances belong to the UI thread
        Ui(Sub()
               Assert.Equal(ERRBKCOLOR, g(1, 0).Style.BackColor)
               Assert.Equal(ERRBKCOLOR, g(qc, qr).Style.BackColor)
               Assert.Equal({"事業所コードが不正です", qtyMsg}, Enumerable.Range(0, errs.RowCount).Select(Function(i) CStr(errs(4, i).Value)))
           End Sub)
        ClickCell(errs, 4, 1, 1, Function() g.CurrentCellAddress = New Drawing.Point(qc, qr))
        Ui(Sub() Assert.Equal(New Drawing.Point(qc, qr), New Drawing.Point(g.CurrentCell.ColumnIndex, g.CurrentCell.RowIndex)))

        Messages.Clear()
        Answers.Enqueue(MsgBoxResult.Yes)
        ClickCell(g, 0, 0) ' a cell that is not current, so no edit starts
        X("key ctrl+q", 300, Function() Messages.Count > 0 AndAlso ReportForm() Is Nothing)
        Assert.Equal({"画面内は編集されていますが、破棄して終了しますか?"}, Messages)
        Ui(Sub()
               Assert.Null(ReportForm())
               Assert.True(MyProject.Forms.frmStart.Visible)
           End Sub)
    End Sub

    ''' <summary>On frmZaikoJisseki: a right-click on a code cell opens the code list and the pick lands
    ''' with its name; an office already on another row is refused; Delete removes a row after asking.</summary>
    <Fact> Public Sub CodeListPickRefusesRepeatedOfficeAndDeleteRemovesRow()
        Start("w07", {Head31 & "36A", "361,2025,03,01,101002,50000,,,,,,,,,,,,,,,"})
        OpenFromCombo("36")
        Dim f = CType(ReportForm(), frmZaikoJisseki)
        Dim g = f.GRDSEIYUJO1
        PickCode(g, 1, 1, "101011")
        Assert.Equal({"横浜油槽所", "101011"}, {Cell(g, 0, 1), Cell(g, 1, 1)})
        PickCode(g, 1, 1, "101002")
        Assert.Equal("101011", Cell(g, 1, 1))
        Assert.True(f.mblnEdit)

        ClickCell(g, 2, 0)
        Answers.Enqueue(MsgBoxResult.Yes)
        X("key Delete", 300, Function() Messages.Count > 0 AndAlso g(1, 1).Value Is Nothing)
        Assert.Equal({"現在選択されている行を削除しますか?"}, Messages)
        Assert.Equal({"101011", Nothing}, {Cell(g, 1, 0), Cell(g, 1, 1)})
    End Sub

    ''' <summary>FOpen36 puts records 361 and 362 on their tabs, with names, dates in the captions and
    ''' mType from the header; a finding on tab 2 is listed with its row on that tab.</summary>
    <Theory>
    <InlineData("31", "361")>
    <InlineData("32", "362")>
    Public Sub FOpen36LoadsBothTabsAndNumbersTab2Findings(kind As String, mType As String)
        Start("w07", {kind & Head31.Substring(2) & "36A",
                      "361,2025,03,01,101001,50000,1000,2000,3000,4000,5000,600,700,16300,800,900,100,200,300,400,67000",
                      "361,2025,03,01,101002,40000,,,,,,,,,,,,,,,40000",
                      "362,2025,02,22,101001,0,,,,,,,,,,,,,,,"})
        OpenFromCombo("36")
        Dim f = CType(ReportForm(), frmZaikoJisseki)
        Ui(Sub()
               Assert.Equal(mType, f.mType)
               Assert.Equal({"前週末(2025年03月01日時点)", "前々週末(2025年02月22日時点)"}, f.TABMAIN.TabPages.Cast(Of TabPage).Select(Function(t) t.Text))
               Assert.Equal({"千葉製油所", "川崎製油所"}, {f.GRDSEIYUJO1(0, 0).Value, f.GRDSEIYUJO1(0, 1).Value})
               Assert.Equal({"101002", "40000", "40000"}, {f.GRDSEIYUJO1(1, 1).Value, f.GRDSEIYUJO1(2, 1).Value, f.GRDSEIYUJO1(17, 1).Value})
               Assert.Equal({"千葉製油所", "101001", "0"}, {f.GRDSEIYUJO2(0, 0).Value, f.GRDSEIYUJO2(1, 0).Value, f.GRDSEIYUJO2(2, 0).Value})
               Assert.Equal("362,2025,02,22", f.GRDSEIYUJO2.Tag)
           End Sub)
        Answers.Enqueue(MsgBoxResult.Yes)
        Answers.Enqueue(MsgBoxResult.No)
        Ui(Sub() f.Command1.PerformClick())
        Dim errs As DataGridView = Nothing
        Ui(Sub() errs = MyProject.Forms.frmMain.GRDERR) ' default instances belong to the UI thread
        Ui(Sub() Assert.Equal({"前々週末(2025年02月22日時点)", "1行目", "原油が不正です"}, {errs(1, 0).Value, errs(2, 0).Value, errs(4, 0).Value}))
    End Sub

    ''' <summary>FOpen35 keeps 300 entries in g351 and stops with its message at the 301st record.</summary>
    <Fact> Public Sub FOpen35StopsAt300Entries()
        Start("w06", {Head31 & "35A"}.Concat(Enumerable.Repeat("351,2025,03,01,101011,1000,,,,,,,1000,,,,,,,1000", 301)))
        OpenFromCombo("35")
        Assert.Equal({"データが300件を超えています"}, Messages)
        Assert.Equal({"横浜油槽所", "101011"}, {Cell(Grid(ReportForm()), 0, 299), Cell(Grid(ReportForm()), 1, 299)})
    End Sub

    ''' <summary>更新 on 80 entries of 351 followed by a 352 finds the repeated office but not the 80-entry limit.</summary>
    <Fact> Public Sub Check35Allows80EntriesOfAType()
        Start("w06", {Head31 & "35A"}.Concat(Enumerable.Repeat("351,2025,03,01,101011,1000,,,,,,,1000,,,,,,,1000", 80)).Concat({"352,2025,02,22,101011,1000,,,,,,,1000,,,,,,,1000"}))
        OpenFromCombo("35")
        Answers.Enqueue(MsgBoxResult.Yes)
        Answers.Enqueue(MsgBoxResult.No)
        Ui(Sub() CObj(ReportForm()).Command1.PerformClick())
        Dim found As String() = Nothing
        Ui(Sub() found = MyProject.Forms.frmMain.GRDERR.Rows.Cast(Of DataGridViewRow).Select(Function(x) CStr(x.Cells(4).Value)).ToArray())
        Assert.Contains("同一の事業所コードが存在します", found)
        Assert.DoesNotContain("登録できる件数は80件までです", found)
    End Sub

    ''' <summary>FOpen37 on a file whose header is short tells the failure and leaves no report form open.</summary>
    <Fact> Public Sub FOpen37OnAShortHeaderFails()
        Start("d05", {"32,2025,03,01"})
        OpenFromCombo("37")
        Assert.Equal({"ファイルの読み込みに失敗しました"}, Messages)
        Assert.Null(ReportForm())
    End Sub
End Class
