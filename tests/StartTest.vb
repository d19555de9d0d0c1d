Imports prjEdit.My

Public Class StartTest
    <Fact> Public Sub StartScreenShowsSettingsAndFillsDateCombosFromDataFolder()
        Reset()
        ' A report dated 2026-12-12 in the data folder is expected to appear in cboR8 as
        ' 2026/12/12.
        WriteReport("KI20261212" & Kigyo & "-w07.csv", "31,2026,12,12," & Kigyo & ",山田,需給部,03-0000-0000,2026,12,14,36A")
        StartProgram()
        Ui(Sub()
               Dim s = MyProject.Forms.frmStart
               Assert.True(s.Visible)
               Assert.Equal(DataDir, s.lblData.Text)
               Assert.Equal("テスト石油", s.lblKigyoName.Text)
               Assert.Contains("2026/12/12", s.cboR8.Items.Cast(Of Object).Select(Function(o) o.ToString()))
               Assert.Equal("千葉製油所", GetName("101001", Module2.Kbn.e_kigyojigyosho, True))
           End Sub)
    End Sub

    <Fact> Public Sub FirstStartWritesTheSettingsFileAndLeavesSendingOff()
        Reset()
        ' Deleted recursively, so StartProgram has to create both the folder and the settings file
        ' itself.
        Directory.Delete(ConfigDir, True)   ' a new home: no settings folder yet
        StartProgram()
        Dim ini = File.ReadAllText(GetIniPath())
        Assert.Contains("[USER]", ini)
        Assert.Contains("HOUKOKU=石油動態報告", ini)
        Ui(Sub()
               ' A fresh settings file leaves both the mail and the compress buttons disabled.
               Assert.False(MyProject.Forms.frmStart.cmdMail.Enabled)
               Assert.False(MyProject.Forms.frmStart.cmdExp.Enabled)
           End Sub)
    End Sub

    <Fact> Public Sub DailySwitchAndWeeklyDateKeptToSaturdays()
        Reset()
        StartProgram()
        Dim s As frmStart = Nothing, saturday As Date, arrow, year As String
        Ui(Sub()
               s = MyProject.Forms.frmStart
               ' Option2 enables Frame4_1 and disables Frame4_0. Option1 then switches back to the
               ' weekly picker.
               s.Option2.PerformClick()
               Assert.True(s.Frame4_1.Enabled)
               Assert.False(s.Frame4_0.Enabled)
               s.Option1.PerformClick()
               Assert.True(s.DTWeek.Enabled)
               Assert.Equal(Drawing.SystemColors.Window, s.cboR0.BackColor)
               ' The weekly picker starts on a Saturday, which the later steps use as their
               ' reference.
               saturday = s.DTWeek.Value
               Assert.Equal(DayOfWeek.Saturday, saturday.DayOfWeek)
               ' Screen points are taken here: 8 px in from the right edge of DTWeek, and 12 px
               ' from its left edge, which the test calls year.
               Dim p = s.DTWeek.PointToScreen(New Drawing.Point(s.DTWeek.Width - 8, s.DTWeek.Height \ 2))
               arrow = "mousemove " & p.X & " " & p.Y & " click 1 sleep 0.5 "
               p = s.DTWeek.PointToScreen(New Drawing.Point(12, s.DTWeek.Height \ 2))
               year = "mousemove " & p.X & " " & p.Y & " click 1 "
           End Sub)
        ' The calendar dropped down: a day back (Friday) is refused when it closes, a week on (Saturday) kept.
        X(arrow & "key Left sleep 0.3 " & year, 300, Function() Messages.Count = 1 AndAlso Form.ActiveForm Is MyProject.Forms.frmMain)
        ' The refused Friday left the value at the original Saturday.
        Ui(Sub() Assert.Equal(saturday, s.DTWeek.Value))
        X(arrow & "key Down sleep 0.3 " & year, 300, Function() s.DTWeek.Focused AndAlso s.DTWeek.Value = saturday.AddDays(7))
        ' Keys: a year on (not a Saturday) is refused when the picker is left.
        X(year & "key Up sleep 0.3 key Tab", 300, Function() Messages.Count = 2)
        Pump()
        Ui(Sub() Assert.Equal(saturday.AddDays(7), s.DTWeek.Value))
        ' One message came from the Friday and one from the year change, with identical text, and
        ' the week-on step added none.
        Assert.Equal({"週次は土曜日以外選択できません", "週次は土曜日以外選択できません"}, Messages)
    End Sub
End Class
