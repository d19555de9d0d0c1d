' Loads a comma-separated report file into a newly shown results form, and moves report files
' between the local data folder and server share folders. FOpen37 chooses the file path from the
' header flags and reads the file record by record. The first non-empty record is the header, and
' every later record must be type "37" and becomes a grid row; the form layout is then finished,
' and CloseFailedOpen is its error exit. InsertDB checks the data folder and passes a CSV path to
' WriteCSV, while RollBackWriteCSV and WriteCSV_BK copy between server folders. Module globals
' such as gDataPath, SERVERIP, SERVERDIR, gCommand and gCSV steer these routines.
Partial Module modMain


    '同期実行
    '   dwDesiredAccess
    '       Access to the process. A process handle created using a certain access right can only be used for operations that require that access right. For example, CreateRemoteThread requires a process handle that was created with PROCESS_CREATE_THREAD access. Process handles are valid in the context of the creating process, and cannot be used by other processes or duplicated for use by other processes.
    '       For a list of process-specific access rights, see Process Security and Access Rights.
    '       This access right is checked against the security descriptor for the process. This parameter can be one or more of the following values.
    '       Value         Meaning
    '       SYNCHRONIZE
    '       0X100000
    '       Required to wait for the process to terminate using the wait functions.
    '   bInheritHandle
    '       If this value is TRUE, processes created by this process will inherit the handle. Otherwise, the processes do not inherit this handle.
    '   dwProcessID
    '       The identifier of the local process to be opened.

    '変数名：FOpen37
    '   機能：ファイルを読み込んで実績画面のグリッドに表示する。
    '     名：
    '   複写：
    ' 機能説明：実績画面を表示し、ファイルの内容をグリッドにセットする。
    ' 備    考：
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Public Function FOpen37(ByRef pHead As gHead, ByRef sYmd As String, Optional ByRef bNew As Boolean = False, Optional ByRef bDirect As Boolean = False) As Boolean

        Dim sLine As String
        Dim sArr() As String
        Dim sArrCrLF() As String
        Dim mFile As String
        Dim iCnt As Integer
        Dim fno As Integer
        Dim i As Integer
        Dim sErrMess As String
        Dim sArrData() As String
        Dim iMax As Integer '//add 2014/05/10

        Dim frmX As frmJisseki

        '//楷書処理
        FOpen37 = False

        ' The form is created and shown before any reading so its grids exist to be filled; every
        ' exit after this point, success or failure, either closes it or shows it again.
        frmX = New frmJisseki()
        frmX.Show()

        If bNew Then

            ' With bNew the source is a temp file named from the type, so type "37" reads
            ' "<temp>\tmp37.txt".
            mFile = GetTempPath() & "\tmp" & pHead.sSyubetsu & ".txt"

        Else
            If bDirect Then
                ' With bDirect, sBFile holds a full path, which is opened as-is and then cut to
                ' the text after the last backslash, so "C:\a\b.txt" leaves "b.txt"; with no
                ' backslash InStrRev gives 0 and Mid from 1 keeps the whole string.
                mFile = pHead.sBFile
                pHead.sBFile = Mid(pHead.sBFile, InStrRev(pHead.sBFile, "\", -1) + 1)
            Else
                mFile = pHead.sFolda & "\" & pHead.sBFile
            End If
        End If

        'add 2014/05/17 ---------------------------------------
        Dim iX As Integer

        fno = FreeFile()

        ' From here until On Error GoTo 0, any runtime error jumps to ErrorHandler, which closes
        ' the file and the half-filled form.
        On Error GoTo ErrorHandler

        '   入力ファイルのオープン
        FileOpen(fno, mFile, OpenMode.Input, OpenAccess.Default, OpenShare.Default)

        ' iCnt counts non-empty records across the whole file, not physical lines; only record 0
        ' is treated as the header.
        iCnt = 0

        Do While Not EOF(fno)

            '   入力ファイルの１行を読込む
            sLine = LineInput(fno)
            sLine = CutSpace(sLine)

            ' A line read by LineInput can still contain bare LF characters, so each LF-separated
            ' piece is handled as its own record.
            sArrCrLF = Split(sLine, vbLf)

            For iMax = 0 To UBound(sArrCrLF)

                ' The first empty piece ends the rest of that line (Exit For), so any pieces after
                ' it are dropped.
                If Len(sArrCrLF(iMax)) > 0 Then

                    'add 2014/05/10 ---------------------------------------

                    '   読込んだ行をカンマで分割
                    sArr = Split(sArrCrLF(iMax), ",")

                    ' The header is copied into sArrData for SetHead after the loop, shown in
                    ' GRDHEAD, and its first four fields are written into GRDSEIYUJO1.Tag as
                    ' "37,f1,f2,f3".
                    If iCnt <= 0 Then  '//Headerレコード

                        '//入力ヘッダー部のGrid化

                        sArrData = CType(Microsoft.VisualBasic.Compatibility.VB6.CopyArray(sArr), String())

                        SetHeadGrid(frmX.GRDHEAD, sArr, pHead, frmX)

                        frmX.mSyubetsu = "0"
                        ' mSyubetsu becomes "1" only when the header's first field is "32"; any
                        ' other value leaves "0", which later shows _PicSyu_0.
                        If sArr(0) = "32" Then
                            frmX.mSyubetsu = "1"
                        End If

                        ' mType falls back to "37" only when it is still empty after SetHeadGrid.
                        If Len(frmX.mType) <= 0 Then
                            frmX.mType = "37"
                        End If

                        '添字の部分　TAG に格納
                        frmX.GRDSEIYUJO1.Tag = "37" & "," & sArr(1) & "," & sArr(2) & "," & sArr(3)


                    Else

                        '   データによって処理を分ける
                        Select Case sArr(0)

                            ' Every data record must start with "37"; any other type closes the
                            ' file and form, shows a message and returns False.
                            Case "37"

                                With frmX.GRDSEIYUJO1

                                    ' Short records are padded to the grid width so later indexes
                                    ' exist; the padded entries are Nothing.
                                    If UBound(sArr) < (.Columns.Count - 1) Then
                                        ReDim Preserve sArr(.Columns.Count - 1)
                                    End If

                                    'Gridの行を追加する
                                    iX = .Rows.Count - 1

                                    .Rows.Add()

                                    ' Field i goes to column i - 3, so fields 1 to 3 are never
                                    ' written to cells. Field 4 fills column 1 and its looked-up
                                    ' name fills column 0; with a 10-column grid and 13 fields,
                                    ' fields 4 to 12 land in columns 1 to 9.
                                    For i = 1 To UBound(sArr)

                                        Select Case i

                                            Case 4
                                                'change 2014/04/26
                                                frmX.GRDSEIYUJO1.Item(i - 3, iX).Value = sArr(i)
                                                '--------------------------------------------
                                                'add 2014/04/26
                                                frmX.GRDSEIYUJO1.Item(0, iX).Value = GetName(sArr(i), Kbn.e_kigyojigyosho, True)
                                                '--------------------------------------------

                                            Case Is > 3

                                                ' This guard drops fields that would fall past the
                                                ' last column.
                                                If i - 3 < .Columns.Count Then
                                                    'change 2014/04/26
                                                    frmX.GRDSEIYUJO1.Item(i - 3, iX).Value = sArr(i)
                                                    '--------------------------------------------
                                                End If

                                        End Select
                                    Next
                                    'add 2014/04/26
                                    .Tag = JoinHead(sArr, 3)
                                    '--------------------------------------------
                                End With

                            Case Else

                                FileClose(fno)
                                frmX.Close()

                                MsgBox("読み込んだデータの種別が不正です", MsgBoxStyle.Critical)
                                Exit Function

                        End Select
                    End If

                    ' Only non-empty pieces are counted, so blank pieces never shift which record
                    ' is the header.
                    iCnt = iCnt + 1
                Else
                    Exit For
                End If

            Next

        Loop

        '   入力ファイルのクローズ
        FileClose(fno)

        On Error GoTo 0

        ' The type decided while loading is copied back into the caller's ByRef header.
        pHead.sSyubetsu = frmX.mType

        Call GrdAlignment(frmX.mType, frmX.GRDSEIYUJO1)

        ' SetHead receives the header fields saved during the loop.
        Call SetHead(frmX.GRDHEAD, sErrMess, sYmd, sArrData, pHead, 11)

        frmX.GRDSEIYUJO1.Select()

        ' Success is set before the final display steps, so their outcome does not change the
        ' return value.
        FOpen37 = True

        If frmX.mSyubetsu = "0" Then

            frmX._PicSyu_0.Visible = True
            frmX.mSyubetsu = "0"

        End If
        ' gCommand is a one-shot flag: CheckItem runs once and the flag is cleared.
        If (gCommand) Then
            frmX.CheckItem()
            gCommand = False
        End If
        '//add 2014/03/06
        If gCSV Then
            ' When gCSV is set, the loaded form starts in the edited state.
            frmX.mblnEdit = True
        End If
        '//add 2014/03/06

        Call MoveFrm(frmX)
        ' The form is shown again after MoveFrm repositions it, and drowSum runs only after all
        ' rows are in the grid.
        frmX.Show()
        frmX.drowSum()
        Exit Function

ErrorHandler:

        CloseFailedOpen(fno, frmX)

    End Function

    ''' <summary>Ends a loader whose read failed: closes its file and its half-filled form and says so.</summary>
    Private Sub CloseFailedOpen(ByVal fno As Integer, ByVal frm As Form)
        FileClose(fno)
        frm.Close()
        MsgBox("ファイルの読み込みに失敗しました", MsgBoxStyle.Critical)
    End Sub

    '変数名：InsertDB
    '   機能：
    '     名：
    '   複写：
    ' 機能説明：
    ' 備    考：
    Public Function InsertDB(ByRef pID As String, ByRef sCsv As String, ByRef sSyubetu As String) As Boolean

        '// スブミット_DBの日付項目を更新する

        Dim sDBDate As String
        Dim sArr() As String
        Dim sHokokuDate As String

        Dim sSQL As String

        '2013/07/24 変水 Start →200■■■■■■■■■200      10行目
        If CheckDataPath(gDataPath) Then
            ' A True result from CheckDataPath stops the update with False before any file is
            ' touched.
            Call SetMsgBox("データフォルダは書き込みができません。環境設定で変更してください。", MsgBoxStyle.Critical)
            Return False
        End If
        '2013/07/24 変水 End
        If Len(pID) <= 0 Then
            ' An empty ID means there is nothing to record, which counts as success.
            Return True
        End If

        sDBDate = Now.ToString("yyyyMMddHHmmss")

        ' pID is a comma-separated key. FormatDataDate reads fields 4 and 7, and also 1, 3, 5 and
        ' 6 when field 4 is "9999/99/99", so at least eight fields are needed; field 2 becomes the
        ' destination file name.
        sArr = Split(pID, ",")

        'DataDateのキーを作成
        sHokokuDate = FormatDataDate(sArr)
        'loadキー変換
        sSQL = NewFormatData(sArr, sHokokuDate)

        ' sCsv is the source path, copied into the data folder under the name from field 2.
        If Not WriteCSV(sArr(2), sCsv) Then
            Call SetMsgBox("データベースの更新に失敗しました", MsgBoxStyle.Critical)
            Return False
        End If
        Return True

    End Function

    '変数名：WriteCSV
    '   機能：データフォルダへファイルをコピーし、元ファイルがあれば削除する
    '
    '     引数：<ByRef> sFile As String　  →ファイル名
    '          ：<ByRef> tmpFile As String　→コピー元のファイル名
    '          ：<ByRef> sMotoFile As String　→元ファイル名
    '          ：<ByRef> sFolda As String　→フォルダ
    '   複写：
    ' 機能説明：ファイルをコピーする
    ' 備    考：
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Function WriteCSV(ByRef sFile As String, ByRef tmpFile As String, Optional ByRef sMotoFile As String = "", Optional ByRef sFolda As String = "\ERRZUM\") As Boolean

        '//書き込み先
        Dim sPath As String
        Dim sDBPath As String 'データパス

        On Error GoTo ErrorHandler

        ' Destination paths are built from gDataPath plus a trailing backslash.
        sDBPath = gDataPath & "\"

        ' With sMotoFile, the data-folder file of that name is copied to sFolda\sFile (default
        ' "\ERRZUM\") and deleted below, which makes a move; without it, tmpFile is copied into
        ' the data folder as sFile.
        If Len(sMotoFile) > 0 Then

            FileCopy(sPath & sDBPath & sMotoFile, sPath & sFolda & sFile)

        Else

            FileCopy(tmpFile, sPath & sDBPath & sFile)

        End If


        ' IsFile returns the length of the matched name, so any value above 0 means the file
        ' exists.
        If Len(sMotoFile) > 0 And IsFile(sPath & sDBPath & sMotoFile) > 0 Then

            ' 【出力元ファイルが存在した場合】

            System.IO.File.Delete(sPath & sDBPath & sMotoFile)

        End If
        Return True

ErrorHandler:

        ' After the message the function ends without setting a result, so it returns False.
        Call SetMsgBox("報告ファイルのコピーに失敗しました", MsgBoxStyle.Critical)

    End Function

    '変数名：RollBackWriteCSV
    '   機能：サーバーの"HRIREK\"にあるファイルを"ERRZUM\"または"KAKZUM\"へ戻す
    '
    '     引数：<ByRef> sFile As String　  →ファイル名
    '          ：<ByRef> tmpFile As String　→コピー元のファイル名
    '          ：<ByRef> sMotoFile As String　→元ファイル名
    '          ：<ByRef> sFolda As String　→フォルダ
    '   複写：
    ' 機能説明：ファイルをコピーする
    ' 備    考：
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Function RollBackWriteCSV(ByRef sFile As String, ByRef tmpFile As String, Optional ByRef sMotoFile As String = "", Optional ByRef sFolda As String = "") As Boolean

        '//書き込み先
        Dim sPath As String
        Dim sDBPath As String 'データパス

        On Error GoTo ErrorHandler


        ' All paths below start from the UNC root of the server share.
        sPath = "\\" & SERVERIP + "\" & SERVERDIR

        ' Only "SY_ERRZUMI" selects ERRZUM; any other value, including the empty default, selects
        ' KAKZUM.
        If sFolda = "SY_ERRZUMI" Then
            sFolda = "\ERRZUM\"
        Else
            sFolda = "\KAKZUM\"
        End If
        sDBPath = "\HRIREK\"
        ' With sMotoFile, the HRIREK file sFile is copied back under the name sMotoFile and then
        ' removed from HRIREK; otherwise tmpFile is copied to the target folder as sFile.
        If Len(sMotoFile) > 0 Then

            FileCopy(sPath & sDBPath & sFile, sPath & sFolda & sMotoFile)
        Else

            FileCopy(tmpFile, sPath & sFolda & sFile)

        End If


        If Len(sMotoFile) > 0 And IsFile(sPath & sDBPath & sFile) > 0 Then

            ' 【出力元ファイルが存在した場合】

            System.IO.File.Delete(sPath & sDBPath & sFile)

        End If
        Return True

ErrorHandler:

        Call SetMsgBox("報告ファイルのコピーに失敗しました(ロールバックエラー)", MsgBoxStyle.Critical)

    End Function

    '変数名：WriteCSV_BK
    '   機能：サーバーへ接続し、ファイルを"ERRZUM\"または"HRIREK\"にコピーする。
    '
    '     引数：<ByRef> sFile As String　  →コピー先のファイル名
    '          ：<ByRef> tmpFile As String　→コピー元のファイル名
    '          ：<ByRef> bHRIREKI As Boolean　→HRIREKへコピーする
    '   複写：
    ' 機能説明：ファイルをコピーする
    ' 備    考：
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Function WriteCSV_BK(ByRef sFile As String, ByRef tmpFile As String, Optional ByRef bHRIREKI As Boolean = False) As Boolean

        Dim udtNet As NETRESOURCE

        ' The chosen server folder is mapped to drive F: for the copy and unmapped afterwards.
        udtNet.dwType = RESOURCETYPE_DISK
        udtNet.lpLocalName = "F:"

        '//書き込み先
        If Not bHRIREKI Then
            udtNet.lpRemoteName = "\\" & SERVERIP + "\" & SERVERDIR & "\ERRZUM"
        Else
            udtNet.lpRemoteName = "\\" & SERVERIP + "\" & SERVERDIR & "\HRIREK"
        End If


        Status("ネットワーク接続中")

        'ネットワーク接続（パス／ドライブ／NULL)
        Select Case pGetErr(WNetAddConnection2(udtNet, vbNullString, vbNullString, 0))


            ' NO_ERROR means the mapping succeeded and the copy can proceed.
            Case NO_ERROR
                '処理部()

            Case ERROR_ALREADY_ASSIGNED

                ' If F: is already mapped, that mapping is force-cancelled and the connection
                ' retried once; a second failure goes to ErrorHandler.
                Status("ネットワーク切断中")
                pGetErr(WNetCancelConnection2("F:", 0, True))

                If pGetErr(WNetAddConnection2(udtNet, vbNullString, vbNullString, 0)) <> NO_ERROR Then

                    GoTo ErrorHandler

                End If

            Case Else

                GoTo ErrorHandler
        End Select

        ' Copy errors go to CopyError, which unmaps F: and falls through into ErrorHandler;
        ' connection errors skip the unmap because nothing was mapped.
        On Error GoTo CopyError
        FileCopy(tmpFile, "F:" & "\" & sFile)
        On Error GoTo 0

        Status("ネットワーク切断中")
        pGetErr(WNetCancelConnection2("F:", 0, True))
        Status("更新が完了しました")
        Return True

CopyError:

        pGetErr(WNetCancelConnection2("F:", 0, True))

ErrorHandler:


        Call SetMsgBox("更新に失敗しました", MsgBoxStyle.OkOnly)
        Return False

    End Function

    '変数名：QuitExec
    '   機能：アプリケーションを修了する
    '     引数：<ByRef> frm As Form　　→　フォーム
    '   備考：
    Public Sub QuitExec(ByRef frm As Form)
        'add 2014/05/10
        If gblnUnload Then Exit Sub
        '//Add 160120
        frmMain.mnuCsv.Enabled = False
        ' When gblnUnload is set nothing happens; otherwise the CSV menu is disabled and the start
        ' form is shown.
        frmStart.Show()

    End Sub

    Private Function ffncIsEXEMode() As Boolean
        On Error GoTo ErrorHandler
        ffncIsEXEMode = False
        ffncIsEXEMode = True
        Exit Function
ErrorHandler:
        Exit Function
    End Function

    '   機能：GRIDの色を初期化する
    '     名：ClearColorGrid
    '   複写：
    ' 機能説明：
    ' 備    考：
    Public Sub ClearColorGrid(ByRef dgv As DataGridView)

        Dim i As Integer
        Dim j As Integer

        ' Each cell's back color is reset to its column default, clearing per-cell highlights; an
        ' empty grid does nothing.
        For i = 0 To dgv.Rows.Count - 1

            For j = 0 To dgv.Columns.Count - 1

                dgv.Rows(i).Cells(j).Style.BackColor = dgv.Columns(j).DefaultCellStyle.BackColor

            Next

        Next

    End Sub

    ''' <summary>
    ''' Fills row r of the grid from one record: column 0 gets the looked-up name and column 1 the
    ''' code. With syori True, only gasolin is written, to column 3; otherwise columns 4 to 13 get
    ''' the ten fuel values.
    ''' </summary>
    Private Sub SetGenyu(ByRef GENYU As GENYUSYORI, ByRef x As DataGridView, ByRef r As Integer, ByRef syori As Boolean)

        '//KJCode 企業事業所
        'change 2014/05/28
        Dim sWorkGrd As String
        '-----------------------------------------
        sWorkGrd = GetName(GENYU.KJcode, Kbn.e_kigyojigyosho, True)
        '-----------------------------------------
        If LenTrim(sWorkGrd) <= 0 Then
            ' A single space stands in for a name that was not found, so the cell is never left
            ' empty.
            sWorkGrd = " "
        End If

        x(0, r).Value = sWorkGrd
        'add 2014/04/18------------------
        If LenTrim(GENYU.KJcode) > 0 Then
            x(1, r).Value = GENYU.KJcode
        Else
            x(1, r).Value = GENYU.KJcode
        End If

        If syori Then

            x(3, r).Value = GENYU.gasolin

        Else

            x(4, r).Value = GENYU.gasolin
            x(5, r).Value = GENYU.nafsa
            x(6, r).Value = GENYU.jet
            x(7, r).Value = GENYU.touyu
            x(8, r).Value = GENYU.keiyu
            x(9, r).Value = GENYU.ajuyu
            x(10, r).Value = GENYU.bjuyu
            x(11, r).Value = GENYU.nennryou
            x(12, r).Value = GENYU.pp
            x(13, r).Value = GENYU.pb

        End If


    End Sub
    '   処理：指定されたファイルの存在チェック
    '   備考：
    <System.Runtime.CompilerServices.MethodImpl(System.Runtime.CompilerServices.MethodImplOptions.NoInlining Or System.Runtime.CompilerServices.MethodImplOptions.NoOptimization)>
    Public Function IsFile(ByRef sPath As String) As Integer

        On Error GoTo GoError
        ' Dir returns the matching name or an empty string, so the length doubles as an existence
        ' test; an error returns 0 through Exit Function.
        Return Len(Dir(sPath, FileAttribute.Normal))

GoError:

        Exit Function

    End Function

    Private Function FormatDataDate(ByRef sData As String()) As String

        Dim sSQL As String

        ' For any value other than "9999/99/99", the key is the date in field 4: yyyyMMdd (8
        ' digits) when the type in field 7 starts with "3", and yyyyMM (6 digits) otherwise.
        Select Case sData(4)

            Case "9999/99/99"

                'New----------------------------------------------
                sSQL = "SELECT DataDate, JushinKubun, ErrFlag, ErrDBDate, DisposeDate, StoreDate, MotoFile "
                sSQL = sSQL & "FROM SY_HOKOKU "
                sSQL = sSQL & "WHERE Type='" & sData(7) & "' "
                sSQL = sSQL & "AND KigyoJigyoshoCode='" & Trim(sData(5) & sData(6)) & "' "
                sSQL = sSQL & "AND JushinDate='" & Microsoft.VisualBasic.Compatibility.VB6.Format(sData(3), "YYYYMMDDHHMMSS") & "' "
                sSQL = sSQL & "AND MotoFile='" & sData(1) & "'"

            Case Else

                If Left(sData(7), 1) = "3" Then

                    FormatDataDate = CDate(sData(4)).ToString("yyyyMMdd")

                Else

                    FormatDataDate = CDate(sData(4)).ToString("yyyyMM")

                End If

        End Select

    End Function

    Public Function CallShellExecute(ByRef sApPath As String) As Integer
        'change 2014/05/29

        Dim hwndTask As IntPtr
        Dim lngRES1 As Integer
        Dim lngRES2 As Integer
        Dim lngRES3 As Integer
        Dim SPSApFrm As System.Windows.Forms.Form

        On Error GoTo ErrorHandler

        CallShellExecute = 0


        ' The active form is captured before launch so it can be hidden while the program runs and
        ' shown again afterwards.
        SPSApFrm = System.Windows.Forms.Form.ActiveForm
        ' Shell returns the new process ID, and 0 is treated as a failed launch.
        lngRES1 = Shell(sApPath, AppWinStyle.NormalFocus)

        If lngRES1 = 0 Then
            MsgBox("Fail to execute " & sApPath)
            Exit Function
        End If

        ' The handle is opened with SYNCHRONIZE only, which is the right needed by
        ' WaitForSingleObject.
        lngRES2 = OpenProcess(SYNCHRONIZE, 0, lngRES1)
        If lngRES2 = 0 Then
            MsgBox("Fail to get handle of process.")
            Exit Function
        End If

        SPSApFrm.Hide()

        ' INFINITE waits with no limit. The UI thread blocks here until the launched program
        ' exits.
        lngRES3 = WaitForSingleObject(lngRES2, INFINITE)
        ' The handle is closed once the wait returns.
        lngRES3 = CloseHandle(lngRES2)

        SPSApFrm.Show()
        SPSApFrm = Nothing

        ' True converts to -1 in an Integer result, so callers see -1 on success and 0 on failure.
        CallShellExecute = True
        Exit Function

ErrorHandler:

        ' The error path shows the hidden form again if one was captured.
        If Not SPSApFrm Is Nothing Then

            SPSApFrm.Show()
            SPSApFrm = Nothing

        End If

        MsgBox(ErrorToString(Err.Number))

        Err.Clear()

        On Error GoTo 0
        CallShellExecute = 0

    End Function

    '変数名:MoveFrm
    '   機能:現在のフォームを左上に移動する。
    '   処理:タイトルバーの x,y に0を設定する。
    '   備考:
    Public Sub MoveFrm(ByRef frm As Form)

        ' Only a form in Normal state is moved; because only X and Y are specified, the zero width
        ' and height are ignored.
        If frm.WindowState = FormWindowState.Normal Then

            Call frm.SetBounds(0, 0, 0, 0, BoundsSpecified.X + BoundsSpecified.Y)

        End If
        InitControl(frm)
        GetFrmMove(frm)


        ' The CSV menu is disabled while the main or start form is active and enabled for every
        ' other form.
        Select Case frm.Name

            Case Is = "frmMain", Is = "frmStart"

                'add 2014/04/03
                frmMain.mnuCsv.Enabled = False
            Case Else

                frmMain.mnuCsv.Enabled = True

        End Select

    End Sub


End Module
