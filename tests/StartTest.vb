Imports prjEdit.My

Public Class StartTest
    <Fact> Public Sub StartScreenShowsSettingsAndFillsDateCombosFromDataFolder()
        Reset()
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
        File.Delete(GetIniPath())
        StartProgram()
        Dim ini = File.ReadAllText(GetIniPath())
        Assert.Contains("[USER]", ini)
        Assert.Contains("HOUKOKU=石油動態報告", ini)
        Ui(Sub()
               Assert.False(MyProject.Forms.frmStart.cmdMail.Enabled)
               Assert.False(MyProject.Forms.frmStart.cmdExp.Enabled)
           End Sub)
    End Sub

    <Fact> Public Sub DailySwitchAndWeeklyDateKeptToSaturdays()
        Reset()
        StartProgram()
        Ui(Sub()
               Dim s = MyProject.Forms.frmStart
               s.Option2.PerformClick()
               Assert.True(s.Frame4_1.Enabled)
               Assert.False(s.Frame4_0.Enabled)
               s.Option1.PerformClick()
               Assert.True(s.DTWeek.Enabled)
               Dim saturday = s.DTWeek.Value
               Assert.Equal(DayOfWeek.Saturday, saturday.DayOfWeek)
               ' A picked Friday goes back to the Saturday, with the message.
               s.DTWeek.Value = saturday.AddDays(-1)
               GetType(DateTimePicker).GetMethod("OnCloseUp", Reflection.BindingFlags.NonPublic Or Reflection.BindingFlags.Instance).Invoke(s.DTWeek, {EventArgs.Empty})
               Assert.Equal(saturday, s.DTWeek.Value)
           End Sub)
        Assert.Equal({"週次は土曜日以外選択できません"}, Messages)
    End Sub
End Class
