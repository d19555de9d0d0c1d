Imports System.Reflection
Imports System.Threading

<Assembly: CollectionBehavior(DisableTestParallelization:=True)>

''' <summary>
''' Runs the program's screens on one UI thread, on settings, master and report files written
''' to a temporary folder that FENRERA.ini (in ApplicationData) points at, and answers the
''' program's message boxes as a user would: each is recorded and closed with the next answer.
''' </summary>
Friend Module Harness
    Public ReadOnly Root As String = Path.Combine(Path.GetTempPath(), "prjEditTests-" & Guid.NewGuid().ToString("N"))
    Public ReadOnly DataDir As String = Path.Combine(Root, "data")
    Public ReadOnly ConfigDir As String = Path.Combine(Root, "config")
    Public ReadOnly MasterDir As String = AppDomain.CurrentDomain.BaseDirectory
    Public Const Kigyo As String = "101"
    Public ReadOnly Messages As New List(Of String)
    Public ReadOnly Answers As New Queue(Of MsgBoxResult)
    Public ProgramError As Exception
    Private Host As Control
    Private WithEvents Closer As System.Windows.Forms.Timer

    ''' <summary>Fresh folders and FENRERA.ini, extra INI lines appended; no open report forms.</summary>
    Public Sub Reset(Optional ByVal ExtraIni As String = "")
        Ui(Sub()
               For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
                   If f IsNot Host.FindForm() Then f.Dispose()
               Next
           End Sub)
        If Directory.Exists(Root) Then Directory.Delete(Root, True)
        Directory.CreateDirectory(DataDir)
        Directory.CreateDirectory(ConfigDir)
        Environment.SetEnvironmentVariable("XDG_CONFIG_HOME", ConfigDir)
        File.WriteAllText(Path.Combine(ConfigDir, "FENRERA.ini"),
            "[FENRERA]" & vbCrLf & "DataPath=" & DataDir & vbCrLf & "MasterPath=" & MasterDir & vbCrLf &
            "KigyoCD=" & Kigyo & vbCrLf & "KigyoName=テスト石油" & vbCrLf & "Busho=需給部" & vbCrLf &
            "TantoName=山田" & vbCrLf & "TEL=03-0000-0000" & vbCrLf & "Hoji=3" & vbCrLf & ExtraIni)
        Messages.Clear()
        Answers.Clear()
        Ui(Sub() SetInit())
    End Sub

    ''' <summary>Runs the action on the UI thread; message boxes it opens are answered.</summary>
    Public Sub Ui(ByVal Action As Action)
        If Host Is Nothing Then
            Dim ready As New ManualResetEvent(False)
            Dim t As New Thread(Sub()
                                    Host = New Control()
                                    Host.CreateControl()
                                    Dim h = Host.Handle
                                    Closer = New System.Windows.Forms.Timer With {.Interval = 100}
                                    Closer.Start()
                                    ready.Set()
                                    Application.Run()
                                End Sub)
            t.IsBackground = True
            t.SetApartmentState(ApartmentState.STA)
            t.Start()
            ready.WaitOne()
        End If
        Dim err As Exception = Nothing
        Host.Invoke(Sub()
                        Try
                            Action()
                        Catch ex As Exception
                            err = ex
                        End Try
                    End Sub)
        If err IsNot Nothing Then Throw New Exception(err.ToString(), err)
    End Sub

    ''' <summary>Starts the program as Sub Main does without arguments (the test host's own arguments would send Main down its command-line branch) and waits for the start screen.</summary>
    Public Sub StartProgram()
        Ui(Sub() Host.BeginInvoke(New Action(Sub()
                                                    Try
                                                        prjEdit.My.MyProject.Forms.frmMain.ShowDialog()
                                                    Catch ex As Exception
                                                        ProgramError = ex
                                                    End Try
                                                End Sub)))
        Pump(2000)
    End Sub

    ''' <summary>Lets the UI thread handle its pending events for a while.</summary>
    Public Sub Pump(Optional ByVal Milliseconds As Integer = 300)
        Dim until = Now.AddMilliseconds(Milliseconds)
        Ui(Sub()
               While Now < until
                   Application.DoEvents()
                   Thread.Sleep(10)
               End While
           End Sub)
    End Sub

    Private Sub Closer_Tick(ByVal sender As Object, ByVal e As EventArgs) Handles Closer.Tick
        For Each f As Form In Application.OpenForms.Cast(Of Form).ToList()
            If f.GetType().Name = "MessageBoxForm" AndAlso f.Visible AndAlso f.DialogResult = DialogResult.None Then
                Messages.Add(CStr(f.GetType().GetField("msgbox_text", BindingFlags.NonPublic Or BindingFlags.Instance).GetValue(f)))
                f.DialogResult = If(Answers.Count > 0, CType(Answers.Dequeue(), DialogResult), DialogResult.OK)
            End If
        Next
    End Sub

    ''' <summary>Runs xdotool (real mouse and keyboard on the X display) and lets the program react, until the condition (read on the UI thread) holds, at most 10 s.</summary>
    Public Sub X(ByVal Args As String, Optional ByVal WaitMs As Integer = 300, Optional ByVal Until As Func(Of Boolean) = Nothing)
        Process.Start("xdotool", Args).WaitForExit()
        Dim limit = Now.AddSeconds(10), ok = False
        Do
            Thread.Sleep(WaitMs) ' not Pump: a message box opened by the input must be able to close
            Pump(100)
            Ui(Sub() ok = Until Is Nothing OrElse Until())
        Loop Until ok OrElse Now > limit
    End Sub

    ''' <summary>The value of a grid cell, read on the UI thread.</summary>
    Public Function Cell(ByVal Grid As DataGridView, ByVal Col As Integer, ByVal Row As Integer) As String
        Dim v As String = Nothing
        Ui(Sub() v = CStr(Grid(Col, Row).Value))
        Return v
    End Function

    ''' <summary>Writes a report file into the data folder, lines joined with CRLF.</summary>
    Public Function WriteReport(ByVal Name As String, ParamArray Lines() As String) As String
        Dim p = Path.Combine(DataDir, Name)
        File.WriteAllText(p, String.Join(vbCrLf, Lines) & vbCrLf)
        Return p
    End Function
End Module
