Imports System.Diagnostics
Imports System.Reflection
Imports prjEdit.My

''' <summary>
''' メール送信 (frmSendOVR_01) and 圧縮機能 (frmSendOVR_02), opened from the start screen, on
''' [USER]/[MAIL] settings that point at the local SMTP server (aiosmtpd, 127.0.0.1:2525,
''' Maildir /tmp/prjedit-mail).
''' </summary>
Public Class SendTest
    ''' <summary>
    ''' The same key text encrypts the settings password in Start and rebuilds the RC4 key in
    ''' Decrypt, so Unpack only succeeds if the program encrypts attachments with this key.
    ''' </summary>
    Private Const Key As String = "CRYPT_PASSWORD_PLACEHOLDER"
    ''' <summary>
    ''' Tests compare this folder's listing before and after sending, so each delivered message is
    ''' found as the one new file in it.
    ''' </summary>
    Private Const Maildir As String = "/tmp/prjedit-mail/new"
    ''' <summary>
    ''' Written into the settings as TEMP. The compress test expects its cab here, and every test
    ''' checks that no subfolders are left behind.
    ''' </summary>
    Private ReadOnly Work As String = Path.Combine(Root, "work")

    ''' <summary>Settings as 基本設定 writes them (password encrypted by the program's own class), the start screen opened.</summary>
    Private Sub Start(ByVal Port As Integer)
        ' The plain password "pass01" goes in, and the encrypted OutFile is written to the
        ' settings. MAIN_TEXT.txt is later expected to hold "pass01", so the program must decrypt
        ' it back.
        Dim c As New clsCryptFile With {.InFile = "pass01", .Password = Key}
        c.Encrypt(1)
        ' The port is a parameter so the unreachable-server test can point the mail settings at
        ' port 1, where nothing listens.
        Reset("[USER]" & vbCrLf & "HOUKOKU=石油動態報告" & vbCrLf & "USERID=U01" & vbCrLf & "PASSWORD=" & c.OutFile & vbCrLf &
              "MAILADRESS=sender@example.test" & vbCrLf & "TEMP=" & Work & vbCrLf &
              "[MAIL]" & vbCrLf & "SMTP=127.0.0.1" & vbCrLf & "PORT=" & Port & vbCrLf & "CERTIFY=0" & vbCrLf &
              "SUBJECT=【石油動態報告】" & vbCrLf & "MAILADRESS=agency@example.test" & vbCrLf)
        Directory.CreateDirectory(Work)
        StartProgram()
    End Sub

    ''' <summary>Clicks the start screen button; the form it opens.</summary>
    Private Function Open(Of T As Form)(ByVal Button As Func(Of frmStart, Button)) As T
        Dim f As T = Nothing
        Ui(Sub()
               ' Checked before clicking because PerformClick does nothing on a disabled button,
               ' and the failure would otherwise only show up in Single below.
               Assert.True(Button(MyProject.Forms.frmStart).Enabled)
               Button(MyProject.Forms.frmStart).PerformClick()
               ' Single fails both when the click opened no form of type T and when it opened more
               ' than one.
               f = System.Windows.Forms.Application.OpenForms.OfType(Of T).Single()
           End Sub)
        Return f
    End Function

    ''' <summary>Adds the files through ﾌｧｲﾙ追加 (answering the file dialog, opened in the files' folder, until it closes) and presses 送信/作成.</summary>
    Private Sub Send(ByVal Dlg As OpenFileDialog, ByVal Add As Button, ByVal Go As Button, ParamArray Files() As String)
        For Each file In Files
            Ui(Sub()
                   ' Add.PerformClick does not return until the dialog closes. The dialog
                   ' therefore has to be answered from timer ticks that run inside its message
                   ' loop.
                   Dim tm As New System.Windows.Forms.Timer With {.Interval = 100}
                   AddHandler tm.Tick, Sub()
                                           Dim form As Form = Field(Dlg, "form")
                                           ' Ticks that fire before the dialog's form exists or is
                                           ' shown, or after it has closed, do nothing.
                                           If form Is Nothing OrElse Not form.Visible Then Return
                                           ' The file name is typed and the dialog's own open
                                           ' button is clicked, so the program receives the name
                                           ' just as it would from a user.
                                           CType(Field(Dlg, "fileNameComboBox"), ComboBox).Text = file
                                           CType(Field(Dlg, "openSaveButton"), Button).PerformClick()
                                       End Sub
                   tm.Start()
                   Dlg.InitialDirectory = Path.GetDirectoryName(file)
                   Add.PerformClick()
                   ' Disposing the timer after Add returns matters because each timer holds its
                   ' own file name. A timer left running would answer the next file's dialog with
                   ' the previous name.
                   tm.Dispose()
               End Sub)
        Next
        Ui(Sub() Go.PerformClick())
        Pump(500)
    End Sub

    Private Shared Function Field(ByVal o As Object, ByVal Name As String) As Object
        ' The fields are looked up on FileDialog itself, because GetField on OpenFileDialog does
        ' not return private fields that a base class declares.
        Return GetType(FileDialog).GetField(Name, BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(o)
    End Function

    ''' <summary>RC4 with the key CryptDeriveKey makes from MD5 of the key text: 5 bytes and 11 zero bytes.</summary>
    Private Shared Function Decrypt(ByVal Data() As Byte) As Byte()
        Dim k(15) As Byte
        Array.Copy(Security.Cryptography.MD5.Create().ComputeHash(Text.Encoding.ASCII.GetBytes(Key)), k, 5)
        Dim s = Enumerable.Range(0, 256).Select(Function(n) CByte(n)).ToArray(), j = 0, i = 0
        For i = 0 To 255
            ' j, an Integer, makes the sum Integer arithmetic, and i Mod 16 cycles the 16-byte key
            ' across the 256 swaps.
            j = (j + s(i) + k(i Mod 16)) And 255 : Dim t = s(i) : s(i) = s(j) : s(j) = t
        Next
        ' Cloning leaves the caller's bytes untouched. i and j are reset because the key schedule
        ' left i at 256 and j at an arbitrary value, while the keystream must start from zero.
        Dim out = CType(Data.Clone(), Byte()) : i = 0 : j = 0
        For n = 0 To out.Length - 1
            i = (i + 1) And 255 : j = (j + s(i)) And 255 : Dim t = s(i) : s(i) = s(j) : s(j) = t
            ' CInt widens before adding, since Byte + Byte stays Byte in VB and would overflow for
            ' sums above 255.
            out(n) = out(n) Xor s((CInt(s(i)) + s(j)) And 255)
        Next
        Return out
    End Function

    ''' <summary>Decrypts the data to a cab, extracts it with cabextract; file name → text.</summary>
    Private Function Unpack(ByVal Data() As Byte) As Dictionary(Of String, String)
        Dim cab = Path.Combine(Root, "out.cab"), dir = Path.Combine(Root, "out")
        File.WriteAllBytes(cab, Decrypt(Data))
        ' WaitForExit ensures every extracted file is complete before the folder is read below.
        Process.Start(New ProcessStartInfo("cabextract", "-q -d """ & dir & """ """ & cab & """") With {.UseShellExecute = False}).WaitForExit()
        ' Results are keyed by bare file name, which matches how the tests look up
        ' Path.GetFileName(files(n)).
        Return Directory.GetFiles(dir).ToDictionary(Function(p) Path.GetFileName(p), Function(p) File.ReadAllText(p))
    End Function

    Private Function Reports() As String()
        ' The first report has a header and one data line and is compared in full. The second has
        ' only a header and is checked just for presence.
        Return {WriteReport("KI20250301" & Kigyo & "-w05.csv", "31,2025,03,01,101,山田,需給部,03-0000-0000,2025,03,03,34A", "341,2025,03,01,101001,120000"),
                WriteReport("KI20250301" & Kigyo & "-w06.csv", "31,2025,03,01,101,山田,需給部,03-0000-0000,2025,03,03,35A")}
    End Function

    <Fact> Public Sub MailSendsEncryptedCabOfListedFilesAndMainText()
        Start(2525)
        Dim files = Reports(), before = Directory.GetFiles(Maildir)
        Dim f = Open(Of frmSendOVR_01)(Function(s) s.cmdMail)
        ' Set one second back because the time shown in the message has whole-second resolution.
        ' For example, a send at 12:00:00.7 is shown as 12:00:00, which is earlier than a Now
        ' taken at 12:00:00.5.
        Dim sentFrom = Now.AddSeconds(-1)
        Send(f.OpenFileDialog1, f.cmdAdd, f.cmdSend, files)
        Dim told = Text.RegularExpressions.Regex.Match(Messages.Last(), "「(.+)」に送信されました。").Groups(1).Value
        Assert.InRange(Date.ParseExact(told, "yyyy年MM月dd日HH時mm分ss秒", Nothing), sentFrom, Now)
        ' Except(before) keeps only this test's message; Single fails if none or several arrived.
        Dim msg = MimeKit.MimeMessage.Load(Directory.GetFiles(Maildir).Except(before).Single())
        Assert.Equal("sender@example.test", msg.From.Mailboxes.Single().Address)
        Assert.Equal("agency@example.test", msg.To.Mailboxes.Single().Address)
        Assert.Equal("【石油動態報告】", msg.Subject)
        Dim part = CType(msg.Attachments.Single(), MimeKit.MimePart), ms As New MemoryStream()
        Assert.Matches("^TMPU01\d{14}\.txt$", part.FileName)
        ' DecodeTo undoes the MIME transfer encoding, leaving the raw encrypted bytes that Decrypt
        ' expects.
        part.Content.DecodeTo(ms)
        Dim cab = Unpack(ms.ToArray())
        Assert.Equal(File.ReadAllText(files(0)), cab(Path.GetFileName(files(0))))
        Assert.True(cab.ContainsKey(Path.GetFileName(files(1))))
        ' Expected to be HOUKOKU, USERID, the decrypted password and the [USER] MAILADRESS, joined
        ' by commas. TrimEnd allows a trailing line break.
        Assert.Equal("石油動態報告,U01,pass01,sender@example.test", cab("MAIN_TEXT.txt").TrimEnd())
        Assert.Empty(Directory.GetDirectories(Work))
    End Sub

    <Fact> Public Sub CompressWritesEncryptedCabToWorkFolder()
        Start(2525)
        Dim files = Reports()
        Dim f = Open(Of frmSendOVR_02)(Function(s) s.cmdExp)
        Send(f.OpenFileDialog1, f.cmdAdd, f.cmdSend, files)
        Assert.Equal("正常に作成しました。", Messages.Last())
        Dim made = Directory.GetFiles(Work).Single()
        Assert.Matches("^TMPU01\d{14}\.txt$", Path.GetFileName(made))
        Dim cab = Unpack(File.ReadAllBytes(made))
        ' Both sides are sorted, so extraction order does not matter. The cab must hold exactly
        ' these three names.
        Assert.Equal({"MAIN_TEXT.txt", Path.GetFileName(files(0)), Path.GetFileName(files(1))}.OrderBy(Function(n) n), cab.Keys.OrderBy(Function(n) n))
        Assert.Empty(Directory.GetDirectories(Work))
    End Sub

    <Fact> Public Sub MailToUnreachableServerShowsErrorAndLeavesNothing()
        Start(1)
        Dim f = Open(Of frmSendOVR_01)(Function(s) s.cmdMail)
        Send(f.OpenFileDialog1, f.cmdAdd, f.cmdSend, Reports()(0))
        Assert.Contains("Connection refused", Messages.Last())
        ' Both files and folders are counted, so a failed send must leave neither a cab nor a
        ' temporary folder.
        Assert.Empty(Directory.GetFileSystemEntries(Work))
    End Sub
End Class
