Imports prjEdit.My

''' <summary>frmMain's menus and the 補助機能 screen, with the file dialogs answered as a user would.</summary>
Public Class MenusTest
    ''' <summary>
    ''' This is the header line of every report these tests write. Its last field, 34A, is what the
    ''' short-line test turns into 35A to get a 35 report instead.
    ''' </summary>
    Private Const Header34 As String = "31,2025,03,01,101,山田,需給部,03-0000-0000,2025,03,05,34A"
    ''' <summary>
    ''' These are the detail lines of the 34 report. Saving a CSV must give exactly these lines with
    ''' the header dropped, and the 120000 of the first line is what the grid shows in column 3 of
    ''' row 0.
    ''' </summary>
    Private ReadOnly Rows34 As String() = {"341,2025,03,01,101001,120000", "342,2025,03,01,101001,10000,2000,3000,4000,5000,600,700,25300,800,900"}

    ''' <summary>The next file dialog prints Chosen (its zenity stand-in picks it), or is cancelled when Chosen is Nothing.</summary>
    Private Shared Sub Pick(ByVal Chosen As String)
        Dim script = Path.Combine(Root, "pick.sh")
        ' Exit status 1 with no output stands for a cancelled dialog; otherwise the script prints
        ' the chosen path on one line.
        File.WriteAllText(script, "#!/bin/sh" & vbLf & If(Chosen Is Nothing, "exit 1", "echo '" & Chosen & "'") & vbLf)
        Process.Start("chmod", "+x " & script).WaitForExit()
        ' This is an environment variable of the whole test process, so the same choice answers
        ' every later dialog until Pick is called again. The short-line test's second read relies
        ' on that.
        Environment.SetEnvironmentVariable("PRJEDIT_ZENITY", script)
    End Sub

    ''' <summary>Once a modal dialog is up, runs Action on it (on the UI thread).</summary>
    Private Shared Sub WhenModal(ByVal Action As Action(Of Form))
        Ui(Sub()
               ' The timer is made on the UI thread and the call returns at once. Its ticks keep
               ' coming while a modal dialog runs its own message loop, so WhenModal must be
               ' called before the click that opens the dialog.
               Dim timer As New System.Windows.Forms.Timer With {.Interval = 100}
               AddHandler timer.Tick, Sub()
                                          ' frmMain is left out because StartProgram shows it with
                                          ' ShowDialog, which makes it modal too.
                                          Dim f = System.Windows.Forms.Application.OpenForms.Cast(Of Form).FirstOrDefault(Function(x) x.Visible AndAlso x.Modal AndAlso Not TypeOf x Is frmMain)
                                          If f Is Nothing Then Exit Sub
                                          ' The timer is stopped before Action runs, so a tick
                                          ' while Action pumps messages cannot run it again on the
                                          ' same dialog.
                                          timer.Stop()
                                          Action(f)
                                      End Sub
               timer.Start()
           End Sub)
    End Sub

    ''' <summary>Picks Folder in Mono's folder dialog as a user would: My Computer, the mounted folder that holds it, then each folder down the tree, then OK.</summary>
    Private Shared Sub PickFolder(ByVal Dialog As Form, ByVal Folder As String)
        Dim tree = Dialog.Controls.OfType(Of TreeView).Single()
        Dim node = tree.Nodes(0).Nodes.Cast(Of TreeNode).First(Function(n) CStr(n.Tag) = "MyComputer://")
        node.Expand()
        ' Of the mounted folders whose tag is a prefix of Folder, the longest one is taken: for
        ' /tmp/x/work with tags / and /tmp, that is /tmp.
        node = node.Nodes.Cast(Of TreeNode).Where(Function(n) Folder.StartsWith(CStr(n.Tag))).OrderBy(Function(n) CStr(n.Tag).Length).Last()
        ' The rest of the path, split on / with empty parts dropped, names the folders to walk:
        ' /x/work gives x, then work. Each node is expanded first so that its children exist.
        For Each part In Folder.Substring(CStr(node.Tag).Length).Split("/"c).Where(Function(p) p <> "")
            node.Expand()
            node = node.Nodes.Cast(Of TreeNode).First(Function(n) n.Text = part)
        Next
        tree.SelectedNode = node
        Dialog.AcceptButton.PerformClick()
    End Sub

    ''' <summary>The 34 report of 2025/03/01 opened from the start screen (更新).</summary>
    Private Function Open34() As frmGenyuSyori
        ' The file name carries the date 20250301 and the company code. The test then picks
        ' 2025/03/01 in the start screen's cboR6 and opens it with cmdEdit6.
        WriteReport("KI20250301" & Kigyo & "-w05.csv", {Header34}.Concat(Rows34).ToArray())
        StartProgram()
        Dim frm As frmGenyuSyori = Nothing
        Ui(Sub()
               Dim s = MyProject.Forms.frmStart
               s.cboR6.SelectedItem = "2025/03/01"
               s.cmdEdit6.PerformClick()
               ' Single throws unless exactly one frmGenyuSyori is open; Reset makes this possible
               ' by disposing earlier tests' forms. The form is already open when PerformClick
               ' returns.
               frm = System.Windows.Forms.Application.OpenForms.OfType(Of frmGenyuSyori).Single()
           End Sub)
        Return frm
    End Function

    <Fact> Public Sub CsvSaveWritesDetailLinesAndCancelWritesNothing()
        Reset()
        Open34()
        Dim target = Path.Combine(Root, "out.csv")
        Pick(Nothing)
        Ui(Sub()
               Assert.True(MyProject.Forms.frmMain.mnuCsv.Enabled)
               MyProject.Forms.frmMain.mnuCsvSave.PerformClick()
           End Sub)
        Assert.False(File.Exists(target))
        ' The path is given without an extension and the file is expected as out.csv, so the save
        ' adds the extension. Only the detail lines are written, not Header34.
        Pick(Path.Combine(Root, "out"))
        Ui(Sub() MyProject.Forms.frmMain.mnuCsvSave.PerformClick())
        Assert.Equal(Rows34, File.ReadAllLines(target))
        Assert.Contains("にCSVファイルを作成しました", Messages.Last())
    End Sub

    <Fact> Public Sub CsvReadReloadsIntoTheReportMarkedEditedAndRemovesItsTempFile()
        Reset()
        Dim before = Open34()
        Dim picked = Path.Combine(Root, "in.csv")
        File.WriteAllText(picked, Rows34(0).Replace("120000", "123456") & vbCrLf)
        ' Each read gets an OK queued for a message box it opens. This first read is cancelled in
        ' the file dialog, and the open form must survive it.
        Answers.Enqueue(MsgBoxResult.Ok)
        Pick(Nothing)
        Ui(Sub() MyProject.Forms.frmMain.mnuCsvRead.PerformClick())
        Assert.False(before.IsDisposed)
        Answers.Enqueue(MsgBoxResult.Ok)
        Pick(picked)
        Ui(Sub() MyProject.Forms.frmMain.mnuCsvRead.PerformClick())
        Ui(Sub()
               Dim frm = System.Windows.Forms.Application.OpenForms.OfType(Of frmGenyuSyori).Single()
               ' A read replaces the report form with a new one instead of refilling the old one.
               ' The reloaded grid holds the edited 123456, and the report counts as edited
               ' (mblnEdit).
               Assert.NotSame(before, frm)
               Assert.Equal("123456", CStr(frm.GRDSYORI1.Item(3, 0).Value))
               Assert.True(frm.mblnEdit)
           End Sub)
        Assert.Contains("からデータを読み込みました", Messages.Last())
        Assert.Empty(Directory.GetFiles(ConfigDir, "tmp*.txt"))
    End Sub

    ''' <summary>On the 35 report a CSV line too short for its tab fails the read, which leaves no file open: the next read works.</summary>
    <Fact> Public Sub CsvReadOfAShortLineFailsAndTheNextReadWorks()
        Reset()
        ' This is a 35 report with only a header line; it is listed in cboR7 and opened with
        ' cmdEdit7.
        WriteReport("KI20250301" & Kigyo & "-w06.csv", Header34.Replace("34A", "35A"))
        StartProgram()
        Ui(Sub()
               MyProject.Forms.frmStart.cboR7.SelectedItem = "2025/03/01"
               MyProject.Forms.frmStart.cmdEdit7.PerformClick()
           End Sub)
        Dim picked = Path.Combine(Root, "in.csv")
        File.WriteAllText(picked, "351,2025" & vbCrLf)
        Answers.Enqueue(MsgBoxResult.Ok)
        Pick(picked)
        Ui(Sub() MyProject.Forms.frmMain.mnuCsvRead.PerformClick())
        Assert.Equal("CSVファイルの読み込みに失敗しました", Messages.Last())
        File.WriteAllText(picked, "351,2025,03,01,101011,1000" & vbCrLf)
        Answers.Enqueue(MsgBoxResult.Ok)
        ' No new Pick is made: the script from before still answers with the same path, which now
        ' holds a full line. Success shows that the failed read left the file usable.
        Ui(Sub() MyProject.Forms.frmMain.mnuCsvRead.PerformClick())
        Assert.Contains("からデータを読み込みました", Messages.Last())
    End Sub

    <Fact> Public Sub VersionShowsFrmVersionModallyAndQuitEndsTheProgram()
        Reset()
        StartProgram()
        Dim shown As String = Nothing
        ' This is set up before the click because the version screen is shown modally, and
        ' PerformClick does not return until cmdOK closes it.
        WhenModal(Sub(f)
                      Dim v = CType(f, frmVersion)
                      shown = v.lblName.Text & " " & v.lblVersion.Text
                      v.cmdOK.PerformClick()
                  End Sub)
        Ui(Sub() MyProject.Forms.frmMain.mnuVersion.PerformClick())
        Assert.StartsWith("prjEdit Version ", shown)
        Ui(Sub() MyProject.Forms.frmMain.mnuQuit.PerformClick())
        Pump()
        Ui(Sub()
               ' After Quit, frmMain is no longer visible. The test then disposes it and puts
               ' gblnUnload back to False, so module state does not carry into later tests in this
               ' process.
               Assert.False(MyProject.Forms.frmMain.Visible)
               MyProject.Forms.frmMain.Dispose()
               gblnUnload = False
           End Sub)
    End Sub

    ''' <summary>frmHojo opened from the start screen's 補助機能 button.</summary>
    Private Shared Function OpenHojo() As frmHojo
        StartProgram()
        Dim hojo As frmHojo = Nothing
        Ui(Sub()
               MyProject.Forms.frmStart.cmdHojo.PerformClick()
               hojo = MyProject.Forms.frmHojo
           End Sub)
        Return hojo
    End Function

    <Fact> Public Sub KankyoWritesIniAndIsInForceOnTheStartScreen()
        Reset()
        Dim ini = Path.Combine(ConfigDir, "FENRERA.ini")
        File.WriteAllText(ini, File.ReadAllText(ini).Replace("Hoji=3", "Hoji="))   ' as on a first start
        Dim hojo = OpenHojo()
        Dim newData = Path.Combine(Root, "data2")
        Directory.CreateDirectory(newData)
        ' The new data folder gets a report of its own, so the start screen's list shows whether
        ' it was reloaded from there.
        File.WriteAllText(Path.Combine(newData, "KI20250301" & Kigyo & "-w05.csv"), Header34)
        Dim k As frmKankyo = Nothing, box, ok As Drawing.Point
        Ui(Sub()
               hojo.cmdKankyo.PerformClick()
               k = MyProject.Forms.frmKankyo
               Assert.Same(k, MyProject.Forms.frmMain.ActiveMdiChild)
               Assert.Equal(DataDir, k.txtDataPath.Text)
               k.txtDataPath.Text = newData
               ' Screen points are taken on the UI thread: 10 pixels in and half-way down the
               ' numHoji box, and 10,10 inside cmdOK.
               box = k.numHoji.PointToScreen(New Drawing.Point(10, k.numHoji.Height \ 2))
               ok = k.cmdOK.PointToScreen(New Drawing.Point(10, 10))
           End Sub)
        ' Pump lets the form lay itself out before real input is sent to those screen points.
        Pump()
        ' The number typed over the selection with real keys is the one saved.
        X("mousemove " & box.X & " " & box.Y & " click 1 sleep 0.3 key ctrl+a sleep 0.3 key 6 sleep 0.3 mousemove " & ok.X & " " & ok.Y & " click 1", 300,
          Function() k.IsDisposed)
        Ui(Sub()
               Assert.Same(hojo, MyProject.Forms.frmMain.ActiveMdiChild)
               hojo.cmdQuit.PerformClick()
           End Sub)
        Pump()
        ' FENRERA.ini ends up with the new DataPath and the typed Hoji. gHoji, lblData and cboR6
        ' show them in force, and cboR6 lists only the date of the report in data2.
        Assert.Contains("DataPath=" & newData, File.ReadAllText(ini))
        Assert.Contains("Hoji=6", File.ReadAllText(ini))
        Ui(Sub()
               Assert.Equal("6", gHoji)
               Assert.Equal(newData, MyProject.Forms.frmStart.lblData.Text)
               Assert.Equal({"2025/03/01"}, MyProject.Forms.frmStart.cboR6.Items.Cast(Of Object).Select(Function(o) o.ToString()))
           End Sub)
    End Sub

    <Fact> Public Sub KihonWritesSettingsWithEncryptedPasswordAndRefusesUnknownCompany()
        Reset()
        Dim work = Path.Combine(Root, "work")
        Directory.CreateDirectory(work)
        Dim hojo = OpenHojo()
        Ui(Sub()
               hojo.cmdKihon.PerformClick()
               Dim k = MyProject.Forms.frmKihon
               ' Code 999 is refused: OK shows the required-name message, and the INI keeps
               ' KigyoCD=101.
               k.txtKigyo.Text = ""
               k.txtKigyo.Text = "999"
               k.cmdOK.PerformClick()
           End Sub)
        Pump()
        Assert.Equal("企業名は必須項目です", Messages.Last())
        Assert.Contains("KigyoCD=101", File.ReadAllText(Path.Combine(ConfigDir, "FENRERA.ini")))
        ' This is registered before the click because buttonFileOpen opens the folder dialog
        ' modally; the folder picked there is saved as TEMP.
        WhenModal(Sub(f) PickFolder(f, work))
        Ui(Sub()
               Dim k = MyProject.Forms.frmKihon
               k.txtKigyo.Text = "102"
               k.txtSimei.Text = "鈴木"
               k.txtUHoukoku.Text = "石油動態報告"
               k.txtUUserId.Text = "user1"
               k.txtUPassWord.Text = "himitsu"
               k.txtUMailAdress.Text = "me@example.com"
               k.buttonFileOpen.PerformClick()
               k.txtMSmtp.Text = "127.0.0.1"
               k.txtMPort.Text = "2525"
               k.txtMSubject.Text = "【石油動態報告】"
               k.txtMMailAdress.Text = "report@example.com"
               k.cmdOK.PerformClick()
           End Sub)
        Pump()
        Dim ini = File.ReadAllText(Path.Combine(ConfigDir, "FENRERA.ini"))
        Assert.Contains("KigyoCD=102", ini)
        Assert.Contains("SMTP=127.0.0.1", ini)
        Assert.Contains("TEMP=" & work, ini)
        ' The typed password must not appear in the INI as it was typed, yet frmKihon shows it
        ' again when reopened, so it is saved in a form the program can turn back.
        Assert.DoesNotContain("himitsu", ini)
        Ui(Sub()
               Assert.Same(hojo, MyProject.Forms.frmMain.ActiveMdiChild)
               ' lblKigyoName shows the name that goes with code 102, so the saved company is in
               ' force on the start screen.
               Assert.Equal("北斗エネルギー株式会社", MyProject.Forms.frmStart.lblKigyoName.Text)
               hojo.cmdKihon.PerformClick()
               Assert.Equal("himitsu", MyProject.Forms.frmKihon.txtUPassWord.Text)
           End Sub)
    End Sub

    <Fact> Public Sub FileOpenShowsThePickedReportInItsForm()
        Reset()
        Dim hojo = OpenHojo()
        Pick(WriteReport("KI20250301" & Kigyo & "-w05.csv", {Header34}.Concat(Rows34).ToArray()))
        Ui(Sub()
               hojo.cmdFile.PerformClick()
               Dim frm = System.Windows.Forms.Application.OpenForms.OfType(Of frmGenyuSyori).Single()
               Assert.Equal("120000", CStr(frm.GRDSYORI1.Item(3, 0).Value))
               frm.Close()
           End Sub)
        Pump()
        ' 補助機能 brings the screen forward again, wherever it stands.
        Ui(Sub()
               MyProject.Forms.frmStart.cmdHojo.PerformClick()
               Assert.Same(hojo, MyProject.Forms.frmMain.ActiveMdiChild)
           End Sub)
    End Sub

    <Fact> Public Sub FileDeleteRemovesOnlyReportsOlderThanHojoMonths()
        Reset()
        ' Reset writes Hoji=3, so the files 4 and 5 months old are past the period and the one 2
        ' months old is kept. Both -w and -d files count. The dates are relative to today, so the
        ' test holds on any day.
        Dim old = WriteReport("KI" & Now.AddMonths(-4).ToString("yyyyMMdd") & Kigyo & "-w05.csv", Header34)
        WriteReport("KI" & Now.AddMonths(-5).ToString("yyyyMMdd") & Kigyo & "-d05.csv", Header34)
        Dim recent = WriteReport("KI" & Now.AddMonths(-2).ToString("yyyyMMdd") & Kigyo & "-w05.csv", Header34)
        Dim hojo = OpenHojo()
        ' Cancel at the confirmation deletes nothing; the deleting happens on the second press,
        ' answered with OK.
        Answers.Enqueue(MsgBoxResult.Cancel)
        Ui(Sub() hojo.cmdDel.PerformClick())
        Assert.True(File.Exists(old))
        Answers.Enqueue(MsgBoxResult.Ok)
        Ui(Sub() hojo.cmdDel.PerformClick())
        Assert.Equal({recent}, Directory.GetFiles(DataDir))
        Assert.Equal("データ保持期間を経過したデータ2件を削除しました", Messages.Last())
    End Sub
End Class
