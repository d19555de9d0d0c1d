' Provides the main MDI window that hosts the data-entry child forms, shows an error list grid
' (GRDERR) and offers menu commands for CSV import, CSV export, window layout, printing and
' version display. CSV import rewrites the chosen file into a temp file headed by the active
' child's GRDHEAD.Tag, closes that child, then reopens it through the matching FOpen3x routine.
' SetErrMsg fills GRDERR and activates the source form, and clicking an error row later uses that
' form as ActiveMdiChild to select the offending cell. The gblnLoad flag ties Activated and
' SizeChanged together so that frmStart is shown on first activation and again after maximizing.
Option Strict Off
Option Explicit On
Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports Microsoft.VisualBasic.PowerPacks.Printing.Compatibility.VB6
Imports System.Runtime.InteropServices
Friend Class frmMain
    Inherits System.Windows.Forms.Form


    ''' <summary>
    ''' Set by SetErrMsg to the form whose errors are currently listed in GRDERR.
    ''' </summary>
    Private mFrm As Form


    '初回のみロードするためのフラグ
    Private gblnLoad As Boolean = True
    ''' <summary>
    ''' Set True at the end of Load and back to False on the first activation.
    ''' </summary>
    Private gblnAct As Boolean = False

    ''' <summary>
    ''' Virtual-key codes passed to keybd_event by PrintScreen. Holding Alt while Print Screen is
    ''' pressed makes Windows copy only the active window to the clipboard.
    ''' </summary>
    Private Const VK_LMENU As Int32 = &HA4  'ALT キー
    Private Const VK_SNAPSHOT As Int32 = &H2C
    'キーの状態が変化したときに起こるイベントの識別子(押された)
    Private Const KEYEVENTF_EXTENDEDKEY As Int32 = &H1
    ''' <summary>
    ''' Combined with KEYEVENTF_EXTENDEDKEY to send the key releases that match the earlier presses.
    ''' </summary>
    Private Const KEYEVENTF_KEYUP As Int32 = &H2
    ''' <summary>
    ''' Win32 keybd_event, used to synthesize the Alt+PrintScreen press and release sequence.
    ''' </summary>
    <DllImport("user32.dll", CharSet:=CharSet.Ansi, ExactSpelling:=True, SetLastError:=True)> Private Shared Sub keybd_event _
      (ByVal bVk As Byte, _
       ByVal bScan As Byte, _
       ByVal dwFlags As Int32, _
       ByVal dwExtraInfo As Int32)
    End Sub


    ''' <summary>
    ''' Moves the focus from an error-list row to the cell it describes. The row's hidden columns
    ''' give the target: column 5 is the 1-based tab/grid number, column 6 the row in that grid, and
    ''' column 7 the column. ActiveMdiChild must be the form SetErrMsg activated. Any error, such as
    ''' no active child, an unmatched form name or a non-numeric value, jumps to FINISH and the
    ''' click does nothing.
    ''' </summary>
    Private Sub GRDERR_MouseDown(ByRef Button As MouseButtons, ByRef RowIndex As Single, ByRef ColumnIndex As Single)

        Dim mRow As Integer
        Dim mCol As Integer
        Dim mGRD As DataGridView
        Dim frm As Form

        ' Only left clicks navigate. Right or middle clicks leave the current cell unchanged.
        If Button <> MouseButtons.Left Then Exit Sub

        On Error GoTo FINISH

        mRow = RowIndex
        mCol = ColumnIndex

        With GRDERR
            ' When hidden column 8 holds a dash, the column index is cut from column 7 using the
            ' dash's position in column 8. For example, column 8 = "3-5" puts the dash at position
            ' 2, so Left(column7, 1) is used.
            If InStr(CStr(GRDERR.Item(8, mRow).Value), "-") > 0 Then
                mCol = Microsoft.VisualBasic.Left(CStr(GRDERR.Item(7, mRow).Value), InStr(CStr(GRDERR.Item(8, mRow).Value), "-") - 1)
            Else
                mCol = GRDERR.Item(7, mRow).Value
            End If
        End With

        ' Picks the grid from the active form's name. Forms with several tabs also switch TABMAIN
        ' to tab (number − 1), so the cell becomes visible. For example, 2 selects GRDYUNYU2 and
        ' tab index 1.
        Select Case ActiveMdiChild.Name
            Case "frmYunyuJisseki"
                Select Case GRDERR.Item(5, mRow).Value
                    Case 1
                        mGRD = CType(ActiveMdiChild, frmYunyuJisseki).GRDYUNYU1
                    Case 2
                        mGRD = CType(ActiveMdiChild, frmYunyuJisseki).GRDYUNYU2
                    Case 3
                        mGRD = CType(ActiveMdiChild, frmYunyuJisseki).GRDYUNYU3

                End Select
                CType(ActiveMdiChild, frmYunyuJisseki).TABMAIN.SelectedIndex = GRDERR.Item(5, mRow).Value - 1

            Case "frmYusyutuJisseki"
                Select Case GRDERR.Item(5, mRow).Value
                    Case 1
                        mGRD = CType(ActiveMdiChild, frmYusyutuJisseki).GRDYUSYUTU1
                    Case 2
                        mGRD = CType(ActiveMdiChild, frmYusyutuJisseki).GRDYUSYUTU2
                    Case 3
                        mGRD = CType(ActiveMdiChild, frmYusyutuJisseki).GRDYUSYUTU3

                End Select
                CType(ActiveMdiChild, frmYusyutuJisseki).TABMAIN.SelectedIndex = GRDERR.Item(5, mRow).Value - 1
            Case "frmZaikoJisseki"
                Select Case GRDERR.Item(5, mRow).Value
                    Case 1
                        mGRD = CType(ActiveMdiChild, frmZaikoJisseki).GRDSEIYUJO1
                    Case 2
                        mGRD = CType(ActiveMdiChild, frmZaikoJisseki).GRDSEIYUJO2
                End Select
                CType(ActiveMdiChild, frmZaikoJisseki).TABMAIN.SelectedIndex = GRDERR.Item(5, mRow).Value - 1
            Case "frmTsumiden"
                ' Single-grid forms ignore the tab number in column 5.
                mGRD = CType(ActiveMdiChild, frmTsumiden).GRDTSUMIDEN1
            Case "frmJisseki"
                mGRD = CType(ActiveMdiChild, frmJisseki).GRDSEIYUJO1
            Case "frmGKeikaku"
                mGRD = CType(ActiveMdiChild, frmGKeikaku).GRDTSUMIDEN1
            Case "frmGenyuZaiko"
                Select Case GRDERR.Item(5, mRow).Value
                    Case 1
                        mGRD = CType(ActiveMdiChild, frmGenyuZaiko).GRDYUSOJO1
                    Case 2
                        mGRD = CType(ActiveMdiChild, frmGenyuZaiko).GRDYUSOJO2
                    Case 3
                        mGRD = CType(ActiveMdiChild, frmGenyuZaiko).GRDYUSOJO3
                    Case 4
                        mGRD = CType(ActiveMdiChild, frmGenyuZaiko).GRDYUSOJO4
                End Select
                CType(ActiveMdiChild, frmGenyuZaiko).TABMAIN.SelectedIndex = GRDERR.Item(5, mRow).Value - 1

            Case "frmGenyuSyori"
                mGRD = CType(ActiveMdiChild, frmGenyuSyori).GRDSYORI1

        End Select

        ' Setting CurrentCell scrolls to and selects the cell. If mGRD is still Nothing, the error
        ' jumps to FINISH.
        mGRD.CurrentCell = mGRD.Item(mCol, GRDERR.Item(6, mRow).Value)

FINISH:
        mGRD = Nothing
        frm = Nothing
    End Sub

    ''' <summary>
    ''' gblnLoad starts True, so the first activation shows frmStart. SizeChanged sets it True again
    ''' on maximize, so the next activation shows frmStart once more.
    ''' </summary>
    Private Sub frmMain_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Activated
        If gblnLoad = True Then
            frmStart.Show()
            gblnLoad = False
            gblnAct = False
        End If

    End Sub

    ''' <summary>
    ''' Runs before the first Activated. It builds GRDERR's columns with headers, creates the shared
    ''' mIni and gErrMsg objects, and keeps Print and CSV menus disabled until later steps enable
    ''' them.
    ''' </summary>
    Private Sub frmMain_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load

        CPNAME = GetCpName
        _STSBAR_Panel3.Text = CPNAME

        ' With bNew True this is the only call that sets GRDERR's headers, widths and hidden
        ' columns, because ClearForm exits once columns exist.
        ClearForm(True)

        _STSBAR_Panel4.Text = "メニューから処理を選択してスタートしてください"


        PicGRD.Visible = False


        mIni = New clsIniFile
        gErrMsg = New SortObject
        mnuPrint.Enabled = False
        mnuCsv.Enabled = False

        gblnAct = True

    End Sub

    ''' <summary>
    ''' Mirrors a minimize onto frmStart, otherwise shows frmStart and brings it to the front.
    ''' </summary>
    Private Sub MDIForm_MouseMove(ByRef Button As Short, ByRef Shift As Short, ByRef x As Single, ByRef Y As Single)
        Dim dlg As System.Windows.Forms.Form
        Dim blnStart As Boolean

        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            frmStart.WindowState = System.Windows.Forms.FormWindowState.Minimized
        Else
            dlg = Nothing
            If blnStart = False Then
                frmStart.Show()
                frmStart.BringToFront()
            End If
        End If
    End Sub

    ''' <summary>
    ''' Closing is done in stages. Each attempt closes one other open form, excluding frmStart and
    ''' frmHojo, and cancels the main close. frmHojo is closed only once no such forms remain. Only
    ''' when neither branch fires are the shared objects released and the original Cancel value
    ''' restored.
    ''' </summary>
    Private Sub frmMain_FormClosing(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosingEventArgs) Handles MyBase.FormClosing
        Dim Cancel As Boolean = eventArgs.Cancel
        Dim UnloadMode As System.Windows.Forms.CloseReason = eventArgs.CloseReason

        On Error Resume Next

        ' Raised before any child is closed so that other code can tell a shutdown is under way.
        gblnUnload = True

        Dim frm As Form
        ' Exit Sub right after Close means at most one form is closed per attempt, so the
        ' collection is not walked after it changes.
        For Each frm In Application.OpenForms
            If (Not frm Is Me) AndAlso (Not frm Is My.Forms.m_frmStart) AndAlso (frm Is My.Forms.m_frmHojo) = False Then
                frm.Close()
                eventArgs.Cancel = True
                Exit Sub
            End If
        Next
        For Each frm In Application.OpenForms
            If frm Is My.Forms.m_frmHojo Then
                frm.Close()
                eventArgs.Cancel = True
                Exit Sub
            End If
        Next

        mIni = Nothing
        gErrMsg = Nothing


        eventArgs.Cancel = Cancel
    End Sub

    Private Sub frmMain_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Resize


    End Sub
    ''' <summary>
    ''' Imports a CSV into the active child form. The file is copied line by line into
    ''' GetTempPath\tmp&lt;mType&gt;.txt behind the form's header line, and some tank or refinery
    ''' rows get their fields 1–3 replaced from grid tags. The child is then closed and reopened
    ''' from that temp file through FOpen30–FOpen37. The temp file is deleted on both success and
    ''' failure.
    ''' </summary>
    Public Sub mnuCsvRead_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCsvRead.Click

        Dim MsgRes As MsgBoxResult
        Dim strLine() As String
        ' Cancel leaves the current edits untouched. Only OK discards them.
        MsgRes = MsgBox("現在編集中のデータを破棄し、新たにCSVデータを読み込みますか？", vbOKCancel + vbInformation)

        If MsgRes = vbCancel Then
            Exit Sub
        End If
        Dim strBuf As String
        Dim strFileName As String
        Dim CMDialog1 As New cCommonDlg
        With CMDialog1
            .Form = ActiveMdiChild
            .FilterIndex = 1
            .Filter_Renamed = "データファイル(*.csv)" & Chr(0) & "*.csv" & Chr(0)
            .CancelError = True
            .FileName = "*.csv"

            .DialogTitle = "データファイルを開く"


            'カレントフォルダ名の変更ができない制御をしなかったので以下追加
            If Len(Trim(gstrCurrentPath)) > 0 Then
                .InitDir = gstrCurrentPath
            ElseIf Len(Trim(gDataPath)) > 0 Then
                '基本はデータフォルダ
                .InitDir = gDataPath
            Else
                .InitDir = My.Application.Info.DirectoryPath
            End If
            .ShowOpen()
            If .CancelButton = True Then
                Exit Sub
            End If

            ' Remembered so the next open or save dialog starts in the same folder.
            gstrCurrentPath = System.IO.Path.GetDirectoryName(.FileName)

            strFileName = .FileName
        End With
        CMDialog1 = Nothing


        Dim mHead As gHead
        Dim strData() As String

        ' Always True, so the header line is written as the first line of the temp file.
        Dim bolHead As Boolean = True
        Try
        ' File 1 is the chosen CSV and file 2 the temp file. Both numbers are used across the
        ' whole method and closed after the loop.
        FileOpen(1, strFileName, OpenMode.Input)
        Select Case ActiveMdiChild.Name
            Case "frmGKeikaku"
                FileOpen(2, GetTempPath & "\tmp" & CType(ActiveMdiChild, frmGKeikaku).mType & ".txt", OpenMode.Output)
                If bolHead = True Then
                    PrintLine(2, CType(ActiveMdiChild, frmGKeikaku).GRDHEAD.Tag)
                End If
                ' The header fields are kept so that fields 1–3 can later be joined into the
                ' "a/b/c" string passed to FOpen3x.
                strLine = Split(CType(ActiveMdiChild, frmGKeikaku).GRDHEAD.Tag, ",")

            Case "frmTsumiden"
                FileOpen(2, GetTempPath & "\tmp" & CType(ActiveMdiChild, frmTsumiden).mType & ".txt", OpenMode.Output)
                If bolHead = True Then
                    PrintLine(2, CType(ActiveMdiChild, frmTsumiden).GRDHEAD.Tag)
                End If
                strLine = Split(CType(ActiveMdiChild, frmTsumiden).GRDHEAD.Tag, ",")

            Case "frmYunyuJisseki"
                FileOpen(2, GetTempPath & "\tmp" & CType(ActiveMdiChild, frmYunyuJisseki).mType & ".txt", OpenMode.Output)
                If bolHead = True Then
                    PrintLine(2, CType(ActiveMdiChild, frmYunyuJisseki).GRDHEAD.Tag)
                End If
                strLine = Split(CType(ActiveMdiChild, frmYunyuJisseki).GRDHEAD.Tag, ",")

            Case "frmYusyutuJisseki"
                FileOpen(2, GetTempPath & "\tmp" & CType(ActiveMdiChild, frmYusyutuJisseki).mType & ".txt", OpenMode.Output)
                If bolHead = True Then
                    PrintLine(2, CType(ActiveMdiChild, frmYusyutuJisseki).GRDHEAD.Tag)
                End If
                strLine = Split(CType(ActiveMdiChild, frmYusyutuJisseki).GRDHEAD.Tag, ",")

            Case "frmGenyuSyori"
                FileOpen(2, GetTempPath & "\tmp" & CType(ActiveMdiChild, frmGenyuSyori).mType & ".txt", OpenMode.Output)
                If bolHead = True Then
                    PrintLine(2, CType(ActiveMdiChild, frmGenyuSyori).GRDHEAD.Tag)
                End If
                strLine = Split(CType(ActiveMdiChild, frmGenyuSyori).GRDHEAD.Tag, ",")

            Case "frmGenyuZaiko"
                FileOpen(2, GetTempPath & "\tmp" & CType(ActiveMdiChild, frmGenyuZaiko).mType & ".txt", OpenMode.Output)
                If bolHead = True Then
                    PrintLine(2, CType(ActiveMdiChild, frmGenyuZaiko).GRDHEAD.Tag)
                End If
                strLine = Split(CType(ActiveMdiChild, frmGenyuZaiko).GRDHEAD.Tag, ",")

            Case "frmZaikoJisseki"
                FileOpen(2, GetTempPath & "\tmp" & CType(ActiveMdiChild, frmZaikoJisseki).mType & ".txt", OpenMode.Output)
                If bolHead = True Then
                    PrintLine(2, CType(ActiveMdiChild, frmZaikoJisseki).GRDHEAD.Tag)
                End If
                strLine = Split(CType(ActiveMdiChild, frmZaikoJisseki).GRDHEAD.Tag, ",")
            Case "frmJisseki"
                FileOpen(2, GetTempPath & "\tmp" & CType(ActiveMdiChild, frmJisseki).mType & ".txt", OpenMode.Output)
                If bolHead = True Then
                    PrintLine(2, CType(ActiveMdiChild, frmJisseki).GRDHEAD.Tag)
                End If
                strLine = Split(CType(ActiveMdiChild, frmJisseki).GRDHEAD.Tag, ",")
        End Select

        Do Until EOF(1)
            strBuf = LineInput(1)
            ' Lines without a comma, including blank lines, are not copied to the temp file.
            If InStr(strBuf, ",") > 0 Then
                strData = Split(strBuf, ",")
                Select Case strData(0)
                    ' On frmGenyuZaiko, rows 351–354 take fields 1–3 from the Tag of GRDYUSOJO1–4,
                    ' chosen by the last digit. For example, "352,x,y,z,9" with GRDYUSOJO2.Tag
                    ' "k,p,q,r" becomes "352,p,q,r,9".
                    Case "351", "352", "353", "354"
                        'TANKの番号を取得
                        If ActiveMdiChild.Name = "frmGenyuZaiko" Then
                            Dim frm As frmGenyuZaiko
                            Dim vTag() As String
                            Dim strNo As String

                            frm = ActiveMdiChild
                            strNo = Microsoft.VisualBasic.Right(strData(0), 1)
                            Select Case strNo
                                Case "1"
                                    vTag = Split(frm.GRDYUSOJO1.Tag, ",")
                                Case "2"
                                    vTag = Split(frm.GRDYUSOJO2.Tag, ",")
                                Case "3"
                                    vTag = Split(frm.GRDYUSOJO3.Tag, ",")
                                Case "4"
                                    vTag = Split(frm.GRDYUSOJO4.Tag, ",")
                            End Select
                            strData(1) = vTag(1)
                            strData(2) = vTag(2)
                            strData(3) = vTag(3)
                        End If

                    ' On frmZaikoJisseki, rows 361–364 take fields 1–3 from a GRDSEIYUJO grid Tag
                    ' chosen by the last digit, as in the case above.
                    Case "361", "362", "363", "364"
                        'SEIYUJYOの番号を取得
                        If ActiveMdiChild.Name = "frmZaikoJisseki" Then
                            Dim frm As frmZaikoJisseki
                            Dim vTag() As String
                            Dim strNo As String

                            frm = ActiveMdiChild
                            strNo = Microsoft.VisualBasic.Right(strData(0), 1)
                            Select Case strNo
                                Case "1"
                                    vTag = Split(frm.GRDSEIYUJO1.Tag, ",")
                                Case "2"
                                    vTag = Split(frm.GRDSEIYUJO2.Tag, ",")
                                Case "3"
                                    vTag = Split(frm.GRDSEIYUJO1.Tag, ",")
                                Case "4"
                                    vTag = Split(frm.GRDSEIYUJO2.Tag, ",")
                            End Select
                            strData(1) = vTag(1)
                            strData(2) = vTag(2)
                            strData(3) = vTag(3)
                        End If

                End Select

                ' Rows not rewritten above are joined back unchanged, so all other comma lines are
                ' copied as read.
                strBuf = Join(strData, ",")
                PrintLine(2, strBuf)
            End If
        Loop
        Catch ex As IndexOutOfRangeException
            FileClose(1)
            FileClose(2)
            MsgBox("CSVファイルの読み込みに失敗しました", vbCritical)
            mnuCsv.Enabled = True
            Exit Sub
        End Try

        FileClose(1)
        FileClose(2)

        Dim strTag() As String
        ' Field 2 of the child form's Tag is carried into the header as sBFile.
        strTag = Split(ActiveMdiChild.Tag, ",")

        mHead.sKigyoName = gKigyoName
        ' The receive time is stamped as a 14-digit yyyyMMddHHmmss string.
        mHead.sJushinDate = VB.DateAndTime.Now.ToString("yyyyMMddHHmmss")
        mHead.sMotoFile = ""
        mHead.sBFile = strTag(2)
        mHead.sFolda = gDataPath


        Select Case ActiveMdiChild.Name
            Case "frmGKeikaku"
                mHead.sSyubetsu = CType(ActiveMdiChild, frmGKeikaku).mType
                mHead.sHead = CType(ActiveMdiChild, frmGKeikaku).GRDHEAD.Tag
            Case "frmTsumiden"
                mHead.sSyubetsu = CType(ActiveMdiChild, frmTsumiden).mType
                mHead.sHead = CType(ActiveMdiChild, frmTsumiden).GRDHEAD.Tag
            Case "frmYunyuJisseki"
                mHead.sSyubetsu = CType(ActiveMdiChild, frmYunyuJisseki).mType
                mHead.sHead = CType(ActiveMdiChild, frmYunyuJisseki).GRDHEAD.Tag
            Case "frmYusyutuJisseki"
                mHead.sSyubetsu = CType(ActiveMdiChild, frmYusyutuJisseki).mType
                mHead.sHead = CType(ActiveMdiChild, frmYusyutuJisseki).GRDHEAD.Tag
            Case "frmGenyuSyori"
                mHead.sSyubetsu = CType(ActiveMdiChild, frmGenyuSyori).mType
                mHead.sHead = CType(ActiveMdiChild, frmGenyuSyori).GRDHEAD.Tag
            Case "frmGenyuZaiko"
                mHead.sSyubetsu = CType(ActiveMdiChild, frmGenyuZaiko).mType
                mHead.sHead = CType(ActiveMdiChild, frmGenyuZaiko).GRDHEAD.Tag
            Case "frmZaikoJisseki"
                mHead.sSyubetsu = CType(ActiveMdiChild, frmZaikoJisseki).mType
                mHead.sHead = CType(ActiveMdiChild, frmZaikoJisseki).GRDHEAD.Tag
            Case "frmJisseki"
                mHead.sSyubetsu = CType(ActiveMdiChild, frmJisseki).mType
                mHead.sHead = CType(ActiveMdiChild, frmJisseki).GRDHEAD.Tag
        End Select

        ' Stays True while the form is reopened from the temp file and is reset on both exit paths
        ' below.
        gCSV = True
        '閉じて開く
        Dim strName As String = ActiveMdiChild.Name

        Select Case ActiveMdiChild.Name
            Case "frmGKeikaku"
                CType(ActiveMdiChild, frmGKeikaku).mblnEdit = False
            Case "frmTsumiden"
                CType(ActiveMdiChild, frmTsumiden).mblnEdit = False
            Case "frmYunyuJisseki"
                CType(ActiveMdiChild, frmYunyuJisseki).mblnEdit = False
            Case "frmYusyutuJisseki"
                CType(ActiveMdiChild, frmYusyutuJisseki).mblnEdit = False
            Case "frmGenyuSyori"
                CType(ActiveMdiChild, frmGenyuSyori).mblnEdit = False
            Case "frmGenyuZaiko"
                CType(ActiveMdiChild, frmGenyuZaiko).mblnEdit = False
            Case "frmZaikoJisseki"
                CType(ActiveMdiChild, frmZaikoJisseki).mblnEdit = False
            Case "frmJisseki"
                CType(ActiveMdiChild, frmJisseki).mblnEdit = False
        End Select
        ActiveMdiChild.Close()
        Select Case strName
            Case "frmGKeikaku"
                ' Reopens from the temp file with the header's fields 1–3 joined by "/". For
                ' example, header "H,A,B,C" gives "A/B/C". A False result goes to PASS.
                If FOpen30(mHead, strLine(1) & "/" & strLine(2) & "/" & strLine(3), True, False) = False Then
                    GoTo PASS
                End If
            Case "frmTsumiden"
                If FOpen31(mHead, strLine(1) & "/" & strLine(2) & "/" & strLine(3), True, False) = False Then
                    GoTo PASS
                End If
            Case "frmYunyuJisseki"
                If FOpen32(mHead, strLine(1) & "/" & strLine(2) & "/" & strLine(3), True, False) = False Then
                    GoTo PASS
                End If
            Case "frmYusyutuJisseki"
                If FOpen33(mHead, strLine(1) & "/" & strLine(2) & "/" & strLine(3), True, False) = False Then
                    GoTo PASS
                End If
            Case "frmGenyuSyori"
                If FOpen34(mHead, strLine(1) & "/" & strLine(2) & "/" & strLine(3), True, True, False) = False Then
                    GoTo PASS
                End If
            Case "frmGenyuZaiko"
                If FOpen35(mHead, strLine(1) & "/" & strLine(2) & "/" & strLine(3), True, False) = False Then
                    GoTo PASS
                End If
            Case "frmZaikoJisseki"
                If FOpen36(mHead, strLine(1) & "/" & strLine(2) & "/" & strLine(3), True, False) = False Then
                    GoTo PASS
                End If
            Case "frmJisseki"
                If FOpen37(mHead, strLine(1) & "/" & strLine(2) & "/" & strLine(3), True, False) = False Then
                    GoTo PASS
                End If
        End Select
        ' The temp file name is rebuilt from sSyubetsu, which holds the same mType used when it
        ' was created.
        System.IO.File.Delete(GetTempPath & "\tmp" & mHead.sSyubetsu & ".txt")
        MsgBox(strFileName & "からデータを読み込みました", vbInformation)
        mnuCsv.Enabled = True
        gCSV = False
        Exit Sub

' Failure path: removes the temp file if IsFile reports it exists, then reports the error. The CSV
' menu is re-enabled and gCSV reset as on success.
PASS:
        If IsFile(GetTempPath & "\tmp" & mHead.sSyubetsu & ".txt") <> 0 Then
            System.IO.File.Delete(GetTempPath & "\tmp" & mHead.sSyubetsu & ".txt")
        End If

        MsgBox("CSVファイルの読み込みに失敗しました", vbCritical)
        mnuCsv.Enabled = True
        gCSV = False


    End Sub
    ''' <summary>
    ''' Exports the active child's data. SaveCSV(True) returns the path of a file it has written,
    ''' and that file is copied to the name chosen in a save dialog. Any error, including an empty
    ''' path when the active form is not listed, shows the failure message.
    ''' </summary>
    Public Sub mnuCsvSave_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuCsvSave.Click
        Dim strTmp As String = ""


        On Error GoTo FINISH

        Select Case ActiveMdiChild.Name
            Case "frmYunyuJisseki"
                ' SaveCSV runs before the dialog, so its file exists even if the user then
                ' cancels.
                strTmp = CType(ActiveMdiChild, frmYunyuJisseki).SaveCSV(True)
            Case "frmYusyutuJisseki"
                strTmp = CType(ActiveMdiChild, frmYusyutuJisseki).SaveCSV(True)
            Case "frmZaikoJisseki"
                strTmp = CType(ActiveMdiChild, frmZaikoJisseki).SaveCSV(True)
            Case "frmTsumiden"
                strTmp = CType(ActiveMdiChild, frmTsumiden).SaveCSV(True)
            Case "frmJisseki"
                strTmp = CType(ActiveMdiChild, frmJisseki).SaveCSV(True)
            Case "frmGKeikaku"
                strTmp = CType(ActiveMdiChild, frmGKeikaku).SaveCSV(True)
            Case "frmGenyuZaiko"
                strTmp = CType(ActiveMdiChild, frmGenyuZaiko).SaveCSV(True)
            Case "frmGenyuSyori"
                strTmp = CType(ActiveMdiChild, frmGenyuSyori).SaveCSV(True)
        End Select

        Dim CMDialog1 As New cCommonDlg

        With CMDialog1
            .Form = ActiveMdiChild
            .FilterIndex = 1
            .Filter_Renamed = "データファイル(*.csv)" & Chr(0) & "*.csv" & Chr(0)
            .CancelError = True
            .FileName = "NewFile.csv"

            .DialogTitle = "データファイルの作成"


            'カレントフォルダ名の変更ができない制御をしなかったので以下追加
            If Len(Trim(gstrCurrentPath)) > 0 Then
                .InitDir = gstrCurrentPath
            Else
                If Len(Trim(gDataPath)) > 0 Then
                    '基本はデータフォルダ
                    .InitDir = gDataPath
                Else
                    .InitDir = My.Application.Info.DirectoryPath
                End If
            End If

            .ShowSave()
            If .CancelButton = True Then
                Exit Sub
            End If

            gstrCurrentPath = System.IO.Path.GetDirectoryName(.FileName)

            ' Appends .csv only when the name lacks it, compared case-insensitively. "data"
            ' becomes "data.csv", while "DATA.CSV" is kept as is.
            If UCase(Microsoft.VisualBasic.Right(.FileName, 4)) <> ".CSV" Then
                .FileName = .FileName & ".csv"
            End If

            FileCopy(strTmp, .FileName)
            MsgBox(.FileName & "にCSVファイルを作成しました", vbInformation)
        End With
        CMDialog1 = Nothing


        Exit Sub


FINISH:

        MsgBox("CSVファイルの作成に失敗しました", vbCritical)
    End Sub

    ''' <summary>
    ''' Index is cast to MdiLayout: 0 cascade, 1 tile horizontally, 2 tile vertically, 3 arrange
    ''' icons.
    ''' </summary>
    Private Sub submnuDisp(ByRef Index As Short)
        Me.LayoutMdi(CType(Index, System.Windows.Forms.MdiLayout))
    End Sub


    Public Sub mnufrm1101_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnufrm1101.Click


    End Sub

    Public Sub mnuFrm5101_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuFrm5101.Click

    End Sub
    Public Sub mnufrmGenyu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnufrmGenyu.Click

    End Sub
    Public Sub mnufrmGenyuZaiko_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnufrmGenyuZaiko.Click
        Dim frm As New frmGenyuZaiko

        ' Uses the default instance, so repeated clicks show the same window while it stays open.
        frmGenyuZaiko.Show()

    End Sub


    Public Sub mnuKigyoSitei_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuKigyoSitei.Click


        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Dim strFormname As String

        strFormname = "frmListYM3"
        If IsLoadForm(strFormname) = True Then
        Else
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default
        ' Cleared after the list form is requested.
        EXCEL_BTN_FLG = False
    End Sub
    Public Sub mnuListYmd_Genyu_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuListYmd_Genyu.Click


        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Dim strFormname As String

        strFormname = "frmListYM2"
        If IsLoadForm(strFormname) = True Then
        Else
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default

    End Sub

    Public Sub mnuPrint_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuPrint.Click
        Dim objPrinter As New Printer

        If ActiveMdiChild Is Nothing Then Exit Sub
        If ActiveMdiChild.Name <> "frmPrint" Then Exit Sub

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        'プリンタ設定
        objPrinter.Orientation = CType(2, Short)
        objPrinter.ColorMode = CType(1, Short) 'モノクロで印刷する
        objPrinter.PrintQuality = CType(-4, Short) 'プリンタ品質
        objPrinter.PrintQuality = CType(300, Short)
        objPrinter.FillStyle = CType(1, Short)
        objPrinter.PaperSize = CType(9, Short)

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub
    ''' <summary>
    ''' Captures the active window with a synthesized Alt+PrintScreen, then prints the clipboard
    ''' image centred on one page and scaled to fit while keeping its aspect ratio.
    ''' </summary>
    Private Sub PrintScreen()
        Dim objPrinter As New Printer


        ' Cleared first so GetImage returns only the new capture and not an older clipboard
        ' picture.
        My.Computer.Clipboard.Clear()
        keybd_event(VK_LMENU, 0, KEYEVENTF_EXTENDEDKEY Or 0, 0)
        keybd_event(VK_SNAPSHOT, 0, KEYEVENTF_EXTENDEDKEY Or 0, 0)

        ' Lets pending messages run between the key press and release so the snapshot is taken
        ' before the keys are released.
        System.Windows.Forms.Application.DoEvents()

        keybd_event(VK_SNAPSHOT, 0, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)
        keybd_event(VK_LMENU, 0, KEYEVENTF_EXTENDEDKEY Or KEYEVENTF_KEYUP, 0)

        PicScreen.Image = My.Computer.Clipboard.GetImage()

        With PicScreen.Image
            Dim fWidth As Single
            Dim fHeight As Single
            Dim fLeft As Single
            Dim fTop As Single
            Dim lngXByYou As Single
            Dim lngXByMon As Single
            Dim lngYByMon As Single

            ' 画像比率
            lngXByYou = CSng(.Width / .Height)

            'プリンターオブジェクト作成
            With objPrinter
                'プリンタ設定

                .Orientation = CType(2, Short)
                .ColorMode = CType(1, Short) 'モノクロで印刷する
                .PrintQuality = CType(-4, Short) 'プリンタ品質
                .FillStyle = CType(1, Short)
                .PaperSize = CType(9, Short)

                ' 印刷物のプロパティ０作成
                lngXByMon = .ScaleWidth / .ScaleHeight
                ' 印字横領域
                fWidth = .ScaleX(.ScaleWidth, .ScaleMode, 8)
                ' 印字縦領域
                fHeight = .ScaleY(.ScaleHeight, .ScaleMode, 8)

                ' 印刷オブジェクトの大きさ(幅優先)
                If (lngXByYou > lngXByMon) Then
                    ' The image is wider than the page, so its width fills the page and the height
                    ' follows the ratio. For example, a 1600×900 image (ratio about 1.78) on a
                    ' page of ratio about 1.41 gets full width and height = width / 1.78. The
                    ' measures go through unit 8 and back to ScaleMode.
                    lngYByMon = .ScaleY(fWidth / lngXByYou, 8, .ScaleMode)
                    lngXByMon = .ScaleX(fWidth, 8, .ScaleMode)
                Else  ' 印刷オブジェクトの大きさ(高さ優先)
                    ' The image is taller than the page, so its height fills the page and the
                    ' width is height × image ratio.
                    lngYByMon = .ScaleY(fHeight, 8, .ScaleMode)
                    lngXByMon = .ScaleX(fHeight * lngXByYou, 8, .ScaleMode)
                End If

                '印字開始座標
                fLeft = (.ScaleWidth - lngXByMon) / 2
                ' Centres the picture. On the width-fill path fLeft is 0 and the spare height is
                ' split equally above and below.
                fTop = (.ScaleHeight - lngYByMon) / 2

                '指定された大きさで図を出力
                .PaintPicture(PicScreen.Image, fLeft, fTop, lngXByMon, lngYByMon,
                        0, 0, Single.NaN, Single.NaN)

                '印刷終了
                .EndDoc()

            End With
        End With

    End Sub


    ''' <summary>
    ''' Starts the staged shutdown handled in FormClosing.
    ''' </summary>
    Public Sub mnuQuit_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuQuit.Click
        Me.Close()
    End Sub

    Public Sub mnuSitei_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuSitei.Click

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Dim strFormname As String

        strFormname = "frmListYM"
        If IsLoadForm(strFormname) = True Then
        Else
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default
        EXCEL_BTN_FLG = False


    End Sub

    Public Sub mnuSitei_Kigyo_Click()

        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        Dim strFormname As String

        strFormname = "frmListYM3"
        If IsLoadForm(strFormname) = True Then
        Else
        End If

        Me.Cursor = System.Windows.Forms.Cursors.Default
    End Sub

    Public Sub mnuVersion_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles mnuVersion.Click
        ' Shows the version form modally with the main form as owner.
        VB6.ShowForm(frmVersion, 1, Me)
    End Sub

    ''' <summary>
    ''' Keeps Picture1 20 twips narrower than PicGRD. At 15 twips per pixel, a 400-pixel PicGRD
    ''' gives 6000 − 20 = 5980 twips, or about 398.7 pixels, rounded by CInt to 399.
    ''' </summary>
    Private Sub PicGRD_Resize(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles PicGRD.Resize

        On Error Resume Next

        Picture1.Width = CInt(VB6.TwipsToPixelsX(VB6.PixelsToTwipsX(CDbl(PicGRD.Width)) - 20))

    End Sub
    ''' <summary>
    ''' Hides the error panel and makes sure GRDERR has its nine columns. Because it exits once
    ''' columns exist, only the first call builds them, and bNew then decides whether headers,
    ''' widths, read-only flags and hidden columns are set.
    ''' </summary>
    Private Sub ClearForm(Optional ByRef bNew As Boolean = False)

        PicGRD.Visible = False

        With GRDERR
            If .Columns.Count > 0 Then
                Exit Sub
            End If
            ' Columns 0–4 are shown to the user. Columns 5–8 carry the navigation data read by
            ' GRDERR_MouseDown.
            .Columns.Add("G1C01", "")
            .Columns.Add("G1C02", "")
            .Columns.Add("G1C03", "")
            .Columns.Add("G1C04", "")
            .Columns.Add("G1C05", "")
            .Columns.Add("G1C06", "")
            .Columns.Add("G1C07", "")
            .Columns.Add("G1C08", "")
            .Columns.Add("G1C09", "")

            .AutoGenerateColumns = False

            If bNew Then
                .Columns(0).Width = 200
                .Columns(1).Width = 200
                .Columns(2).Width = 250
                .Columns(3).Width = 250
                .Columns(4).Width = 400

                .Columns(0).HeaderText = "個票名"
                .Columns(1).HeaderText = "タイトル"
                .Columns(2).HeaderText = "行"
                .Columns(3).HeaderText = "列"
                .Columns(4).HeaderText = "エラーメッセージ"

                .Columns(5).Visible = False
                .Columns(6).Visible = False
                .Columns(7).Visible = False
                .Columns(8).Visible = False

                .Columns(0).ReadOnly = True
                .Columns(1).ReadOnly = True
                .Columns(2).ReadOnly = True
                .Columns(3).ReadOnly = True
                .Columns(4).ReadOnly = True
            End If
        End With
    End Sub
    ''' <summary>
    ''' Lists errors in GRDERR. pstrMsg holds CRLF-separated lines of nine comma fields: five
    ''' visible texts, then tab number, target row, target column and a dash-bearing column value.
    ''' For example, "F,T,1,2,msg,2,10,3,3" points at row 10, column 3 of the second grid.
    ''' </summary>
    Public Sub SetErrMsg(ByRef pfrm As Form, ByRef pstrMsg As String)
        Dim vData() As String
        Dim strMsg() As String
        Dim i As Integer

        ' ClearForm hides the panel first. The panel is shown again only at the end, after rows
        ' are loaded, and stays hidden when pstrMsg is empty.
        ClearForm(False)

        ' With Resume Next, a line with fewer than nine fields fills what it has and leaves the
        ' remaining cells empty.
        On Error Resume Next

        If Len(pstrMsg) <= 0 Then
            Status(Nothing)
            Exit Sub
        End If

        strMsg = Split(pstrMsg, vbCrLf)

        ' Clears earlier errors so each call shows only the new list.
        GRDERR.Rows.Clear()

        With GRDERR
            For i = 0 To UBound(strMsg)
                vData = Split(strMsg(i), ",")
                .Rows.Add()
                .Item(0, i).Value = vData(0)
                .Item(1, i).Value = vData(1)
                .Item(2, i).Value = vData(2)
                .Item(3, i).Value = vData(3)
                .Item(4, i).Value = vData(4)
                .Item(5, i).Value = vData(5)
                .Item(6, i).Value = vData(6)
                .Item(7, i).Value = vData(7)
                .Item(8, i).Value = vData(8)
            Next
        End With

        mFrm = pfrm
        ' Activating the source form makes it ActiveMdiChild, which GRDERR_MouseDown needs to find
        ' the grid to navigate.
        pfrm.Activate()


        PicGRD.Visible = True
    End Sub
    Private Function IsLoadForm(ByRef frmName As String) As Boolean
        Dim dlg As System.Windows.Forms.Form

        IsLoadForm = False


    End Function

    ''' <summary>
    ''' A maximize re-arms gblnLoad so that frmStart is shown again at the next activation. A
    ''' minimize leaves the flag unchanged.
    ''' </summary>
    Private Sub frmMain_SizeChanged(sender As System.Object, e As System.EventArgs) Handles Me.SizeChanged
        If Me.WindowState = System.Windows.Forms.FormWindowState.Minimized Then
            Exit Sub
        ElseIf Me.WindowState = System.Windows.Forms.FormWindowState.Maximized Then
            gblnLoad = True
            Me.Refresh()
        End If
    End Sub

    ''' <summary>
    ''' Adapts the DataGridView cell event to GRDERR_MouseDown's button, row and column parameters.
    ''' </summary>
    Private Sub GRDERR_CellMouseDown(sender As Object, e As DataGridViewCellMouseEventArgs) Handles GRDERR.CellMouseDown

        ' GRDERR_MouseDown treats RowIndex as the error row and takes the target column from that
        ' row's hidden columns. A click on the header row passes -1 and ends in FINISH.
        GRDERR_MouseDown(e.Button, e.RowIndex, e.ColumnIndex)
    End Sub
End Class
