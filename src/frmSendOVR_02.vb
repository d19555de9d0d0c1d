' Collects attachment paths in a list box and, on send, turns them into one encrypted archive
' placed in the TEMP folder named in the settings file. cmdSend_Click runs fixed steps in order:
' check the list, create a timestamped workspace, copy the files into its Temp subfolder, write
' MAIN_TEXT.txt from user settings, compress Temp to TEMPU_FILE.cab, build the output name,
' encrypt the cab under that name, copy the result out and delete the workspace. The steps share
' state through p_strWorkSpace, p_strTemupFile and p_orgFolder, so each depends on the ones before
' it having run. After the list check, each step returns False and fills a ByRef message on
' failure; the caller then deletes the workspace, restores the cursor and shows the message. Files
' reach the list by the add button or by dragging, and each of these paths rejects the reserved
' name MAIN_TEXT.txt.
Imports Microsoft.VisualBasic.Compatibility

Friend Class frmSendOVR_02
    '+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+
    '|  ﾌｫｰﾑ         : frmSendOVR_02
    '|  機能概要     : 両番号メール 圧縮ファイル作成ﾌｫｰﾑ
    '|  作成年月日   : 2008/04/25
    '|
    '|  修正履歴 - 日付 : 内容 著者
    '+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+-+
    Private p_strWorkSpace As String   'ﾜｰｸｽﾍﾟｰｽﾌｫﾙﾀﾞ
    ''' <summary>
    ''' Output file name built by FncFixFileName. FncEncrypt writes to this name inside the
    ''' workspace, and FncMoveFile2 copies the file out under the same name.
    ''' </summary>
    Private p_strTemupFile As String   '作成件名ﾌｧｲﾙ
    ''' <summary>
    ''' The TEMP value exactly as read from the settings file, before the workspace subfolder is
    ''' appended. FncMoveFile2 uses it as the final destination folder.
    ''' </summary>
    Private p_orgFolder As String

    ''' <summary>
    ''' Packs everything in the workspace Temp folder into TEMPU_FILE.cab in the workspace root,
    ''' where FncEncrypt expects it. By this point Temp holds the copied attachments and
    ''' MAIN_TEXT.txt. The cab is written beside Temp, not inside it, so it is not part of its own
    ''' input.
    ''' </summary>
    Private Function FncCompress(ByRef ErrMsg As String) As Boolean
        On Error GoTo ErrorHandle
        Dim udtCab As clsCab32
        Dim strTargetCab As String, strSourceFolder As String

        '発射台ﾌｧｲﾙ
        strTargetCab = p_strWorkSpace & "\TEMPU_FILE.cab"

        '元ﾌｧｲﾙがあるフォルダ
        strSourceFolder = p_strWorkSpace & "\Temp"

        udtCab = New clsCab32
        '同一ファイルが存在する場合、上書きする
        udtCab.OverWrite = True
        'サイレントモード
        udtCab.Silent = True
        '元ファイル・フォルダ
        udtCab.InFile = strSourceFolder
        '結果ファイル・フォルダ
        udtCab.OutFile = strTargetCab
        '圧縮実行
        If udtCab.Cabcmp(Me) <> True Then
            ' The archiver's own message is used here; Err.Description applies only when a runtime
            ' error jumps to the handler.
            ErrMsg = udtCab.GetErrMsg
            udtCab = Nothing
            Exit Function
        End If

        FncCompress = True
        Exit Function

ErrorHandle:
        If ErrMsg = "" Then ErrMsg = Err.Description
        Exit Function
    End Function

    Private Function FncCrtLogFile(ByVal strText As String, ByVal dtmNow As Date, ByRef ErrMsg As String) As Boolean
        On Error GoTo ErrorHandle
        Dim hFile As Short
        Dim blnDirCheck As Boolean

        FncCrtLogFile = True
        Exit Function

ErrorHandle:
        If ErrMsg = "" Then ErrMsg = Err.Description
        FileClose(hFile)
        Exit Function
    End Function

    ''' <summary>
    ''' Writes one line to MAIN_TEXT.txt in the workspace Temp folder: user, ID, decrypted password
    ''' and mail address, joined by commas. FncMoveFile must already have created that folder. The
    ''' file is opened for output, so a same-named file already there is replaced; the add and drop
    ''' handlers therefore refuse attachments with that name.
    ''' </summary>
    Private Function FncCrtText(ByRef ErrMsg As String) As Boolean
        On Error GoTo ErrorHandle
        Dim udtFile As clsIniFile
        Dim udtEncrypt As clsCryptFile
        Dim strTextFileName As String
        Dim strUser As String, strID As String, strPass As String, strAdd As String, strTempFolder As String
        Dim hFile As Short

        strTextFileName = p_strWorkSpace & "\Temp"

        strTextFileName = strTextFileName & "\MAIN_TEXT.txt"

        udtFile = New clsIniFile

        strUser = udtFile.GetValue(m_strIniPath, "USER", "HOUKOKU", 0)
        strID = udtFile.GetValue(m_strIniPath, "USER", "USERID", 0)
        strPass = udtFile.GetValue(m_strIniPath, "USER", "PASSWORD", 0)
        strAdd = udtFile.GetValue(m_strIniPath, "USER", "MAILADRESS", 0)
        strTempFolder = udtFile.GetValue(m_strIniPath, "USER", "TEMP", 0)

        udtFile = Nothing

        ' All four values end up in the text line, so a blank in any of them stops the method
        ' before anything is written.
        If strUser = "" Or strID = "" Or strPass = "" Or strAdd = "" Then
            ErrMsg = "ユーザ設定の必須項目が設定されていません。"
            Exit Function
        End If

        ' TEMP is required with the same message even though this method does not use it.
        ' FncCrtWorkSpace and FncMoveFile2 build their paths from it.
        If strTempFolder = "" Then
            ErrMsg = "ユーザ設定の必須項目が設定されていません。"
            Exit Function
        End If

        'パスワードは暗号化されているので復号化する
        udtEncrypt = New clsCryptFile
        ' Here InFile is given the stored setting text itself, and the decrypted result is read
        ' back from OutFile below.
        udtEncrypt.InFile = strPass
        udtEncrypt.Password = "CRYPT_PASSWORD_PLACEHOLDER"
        If udtEncrypt.Decrypt(1) <> True Then
            ErrMsg = udtEncrypt.GetErrMsg
            udtEncrypt = Nothing
            Exit Function
        End If
        strPass = udtEncrypt.OutFile
        udtEncrypt = Nothing

        hFile = FreeFile()
        ' LockReadWrite keeps other processes from opening the file until FileClose.
        FileOpen(hFile, strTextFileName, OpenMode.Output, OpenAccess.Write, OpenShare.LockReadWrite)
        PrintLine(hFile, strUser & "," & strID & "," & strPass & "," & strAdd)
        FileClose(hFile)

        FncCrtText = True
        Exit Function

ErrorHandle:
        If ErrMsg = "" Then ErrMsg = Err.Description
        Exit Function
    End Function

    ''' <summary>
    ''' Creates a fresh folder under the settings TEMP folder and records it in p_strWorkSpace,
    ''' which every later step uses to build its paths. p_strWorkSpace is cleared first and set only
    ''' after MkDir succeeds, so on failure it stays blank.
    ''' </summary>
    Private Function FncCrtWorkSpace(ByRef ErrMsg As String) As Boolean
        On Error GoTo ErrorHandle
        Dim strFolderPath As String
        Dim udtFile As Object

        p_strWorkSpace = ""

        udtFile = New clsIniFile
        strFolderPath = udtFile.GetValue(m_strIniPath, "USER", "TEMP")
        p_orgFolder = strFolderPath
        udtFile = Nothing

        '作業ﾌｫﾙﾀﾞ存在ﾁｪｯｸ
        If Dir(strFolderPath, FileAttribute.Directory) = "" Then
            ErrMsg = "作業ﾌｫﾙﾀﾞの指定に誤りがあります｡" & vbCrLf & "設定ﾌｧｲﾙの作業フォルダを確認してください。"
            Exit Function
        End If

        ' Avoids a doubled separator: both 'D:\Out\' and 'D:\Out' give 'D:\Out\WorkSpace_'
        ' followed by the twelve-digit yyMMddHHmmss stamp. Two sends within the same second
        ' produce the same name; MkDir then raises an error, and the handler returns its
        ' description.
        If Strings.Right(strFolderPath, 1) = "\" Then
            strFolderPath = strFolderPath & "WorkSpace" & Now.ToString("_yyMMddHHmmss")
        Else
            strFolderPath = strFolderPath & "\WorkSpace" & Now.ToString("_yyMMddHHmmss")
        End If

        MkDir(strFolderPath)

        p_strWorkSpace = strFolderPath

        FncCrtWorkSpace = True
        Exit Function

ErrorHandle:
        If ErrMsg = "" Then ErrMsg = Err.Description
        Exit Function
    End Function

    Private Sub lstFile_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstFile.DragEnter
        ' Text and dropped files are accepted. A dropped name is added with no existence or
        ' duplicate check here; existence is checked later by FncFrmChk.
        If e.Data.GetDataPresent(GetType(String)) OrElse e.Data.GetDataPresent(DataFormats.FileDrop) Then
            'ﾄﾞﾛｯﾌﾟ操作許可
            e.Effect = DragDropEffects.Copy
        Else
            'ﾄﾞﾛｯﾌﾟ操作拒否
            e.Effect = DragDropEffects.None
        End If
    End Sub

    ''' <summary>
    ''' Accepts two drop formats. A file list from the shell has its MAIN_TEXT.txt entries skipped
    ''' without a message. Plain text is taken as a single path and is refused with a message when
    ''' it ends in that name.
    ''' </summary>
    Private Sub lstFile_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstFile.DragDrop
        If e.Data.GetDataPresent(DataFormats.FileDrop) Then
            For Each strTemp As String In CType(e.Data.GetData(DataFormats.FileDrop), String())
                ' Mono gives "/" paths; the list holds "\" paths, as cmdAdd_Click makes them.
                strTemp = Replace(strTemp, "/", "\")
                ' Mid from one past the last backslash gives the bare file name. With no
                ' backslash, InStrRev returns 0 and the whole string is compared.
                If Mid(strTemp, InStrRev(strTemp, "\") + 1) <> "MAIN_TEXT.txt" Then lstFile.Items.Add(strTemp)
            Next
        ElseIf e.Data.GetDataPresent(GetType(String)) Then
            '受け取るｵﾌﾞｼﾞｪｸﾄ
            Dim objDragDrop As System.Windows.Forms.ListBox = CType(sender, System.Windows.Forms.ListBox)
            'Dragされたﾃﾞｰﾀ
            Dim strTemp As String = Replace(CStr(e.Data.GetData(GetType(String))), "/", "\")
            If Mid(strTemp, InStrRev(strTemp, "\") + 1) = "MAIN_TEXT.txt" Then
                MsgBox("システムで予約されているファイル名です。" & vbCrLf & "ファイル名を変更して再度指定してください。", MsgBoxStyle.Information, "緊急時報告入力　ファイル圧縮")
                Exit Sub
            End If
            'ListBoxへの追加
            objDragDrop.Items.Add(strTemp)
        End If
    End Sub

    ''' <summary>
    ''' Encrypts TEMPU_FILE.cab from FncCompress into a file named by p_strTemupFile in the
    ''' workspace root. FncCompress and FncFixFileName must therefore both have run first. The
    ''' source cab stays in the workspace and is removed when that folder is deleted.
    ''' </summary>
    Private Function FncEncrypt(ByRef ErrMsg As String) As Boolean
        On Error GoTo ErrorHandle
        Dim udtEncrypt As clsCryptFile
        Dim strSourFile As String, strOutFile As String

        '圧縮されたﾌｧｲﾙ
        strSourFile = p_strWorkSpace & "\TEMPU_FILE.cab"
        '暗号化されたﾌｧｲﾙ
        strOutFile = p_strWorkSpace & "\" & p_strTemupFile

        udtEncrypt = New clsCryptFile
        udtEncrypt.InFile = strSourFile
        udtEncrypt.OutFile = strOutFile
        udtEncrypt.Password = "CRYPT_PASSWORD_PLACEHOLDER"
        If udtEncrypt.Encrypt(0) <> True Then
            ErrMsg = udtEncrypt.GetErrMsg
            udtEncrypt = Nothing
            Exit Function
        End If

        FncEncrypt = True
        Exit Function

ErrorHandle:
        If ErrMsg = "" Then ErrMsg = Err.Description
        Exit Function
    End Function

    ''' <summary>
    ''' Builds 'TMP' + USERID + dtmNow as fourteen digits (YYYYMMDDhhmmss) + '.txt'. For example, a
    ''' USERID of 'U01' gives 'TMPU01', then those digits, then '.txt'. The extension is .txt even
    ''' though the content is the encrypted archive.
    ''' </summary>
    Private Function FncFixFileName(ByVal dtmNow As Date, ByRef ErrMsg As String) As Boolean
        On Error GoTo ErrorHandle
        Dim udtFile As Object
        Dim strUser As String

        udtFile = New clsIniFile
        strUser = udtFile.GetValue(m_strIniPath, "USER", "USERID")
        udtFile = Nothing

        p_strTemupFile = ""

        'ﾌｧｲﾙ名生成
        p_strTemupFile = "TMP" & strUser & VB6.Format(dtmNow, "YYYYMMDDhhmmss") & ".txt"

        FncFixFileName = True
        Exit Function

ErrorHandle:
        If ErrMsg = "" Then ErrMsg = Err.Description
        Exit Function
    End Function

    ''' <summary>
    ''' Shows its own messages instead of returning one, because it runs before any workspace exists
    ''' and nothing needs cleanup. Each missing entry is left selected and each existing one
    ''' deselected. After the warning, the user can remove exactly the flagged files with the delete
    ''' button, which removes the selected items.
    ''' </summary>
    Private Function FncFrmChk() As Boolean
        On Error GoTo ErrorHandle

        Dim intCount As Integer, intSeq As Integer
        Dim strFileName As String
        Dim blnErrFile As Boolean, strMsg As String

        intCount = lstFile.Items.Count

        If intCount = 0 Then
            MsgBox("添付ファイルを指定してください。", MsgBoxStyle.Exclamation, "緊急時報告入力　ファイル圧縮")
            Exit Function
        End If

        blnErrFile = False
        For intSeq = 0 To intCount - 1
            strFileName = VB6.GetItemString(lstFile, intSeq)

            If Dir(strFileName) = "" Then
                'ﾌｧｲﾙが存在しない場合
                lstFile.SetSelected(intSeq, True)
                blnErrFile = True
            Else
                lstFile.SetSelected(intSeq, False)
            End If
        Next

        If blnErrFile <> False Then
            strMsg = ""
            strMsg = strMsg & "存在しないﾌｧｲﾙが添付ﾌｧｲﾙとして指定されています。"
            strMsg = strMsg & vbCrLf
            strMsg = strMsg & "ﾘｽﾄで選択されているﾌｧｲﾙを確認してください。"
            MsgBox(strMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　ファイル圧縮")
            Exit Function
        End If

        FncFrmChk = True
        Exit Function

ErrorHandle:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "緊急時報告入力　ファイル圧縮")
    End Function

    ''' <summary>
    ''' Creates the workspace Temp folder and copies each listed file into it, renaming on name
    ''' clashes so that same-named files from different folders do not overwrite each other. The
    ''' name is split at the last dot, and a counter goes before the extension. For example, with
    ''' two entries both ending in 'rep.doc', the first is copied as rep.doc. For the second,
    ''' rep.doc exists, so rep0.doc is tried and used; a third would get rep1.doc.
    ''' </summary>
    Private Function FncMoveFile(ByRef ErrMsg As String) As Boolean
        On Error GoTo ErrorHandle
        Dim intRow As Integer, intCount As Integer
        Dim strTempFolder As String, strDir As String, strFileName As String, strPass As String, strCMode As String
        Dim intUtilCounter As Integer


        '作業ﾌｫﾙﾀﾞ作成
        strTempFolder = p_strWorkSpace & "\Temp"
        ' MkDir raises an error if Temp already exists; the workspace was just created by
        ' FncCrtWorkSpace, so Temp is new.
        MkDir(strTempFolder)

        For intRow = 0 To lstFile.Items.Count - 1
            intUtilCounter = 0
            strPass = VB6.GetItemString(lstFile, intRow)
            intCount = InStrRev(strPass, "\")
            strDir = Mid(strPass, intCount + 1)

            '拡張子
            intCount = 0
            intCount = InStrRev(strDir, ".")
            ' With no dot, the extension is empty and the whole name is the stem. For example,
            ' 'README' gives stem 'README' and an empty extension, and clashes become README0,
            ' README1 and so on.
            If intCount = 0 Then intCount = Len(strDir) + 1
            strCMode = Mid(strDir, intCount)

            '名前
            strFileName = Mid(strDir, 1, intCount - 1)

            ' The counter restarts at 0 for each listed file, so each file tries suffixes from the
            ' lowest one up.
            Do While Dir(strTempFolder & "\" & strDir) <> ""
                strDir = strFileName & intUtilCounter & strCMode

                ' Stops before the increment below could overflow Integer.
                If intUtilCounter = Int32.MaxValue Then
                    ErrMsg = "同じ名前のﾌｧｲﾙが処理数を超えています。" & vbCrLf & "ﾌｧｲﾙ名を変更してください。"
                    Exit Function
                End If

                intUtilCounter += 1

            Loop

            '指定のフォルダに移動・コピーする。 
            FileCopy(strPass, strTempFolder & "\" & strDir)


        Next

        FncMoveFile = True
        Exit Function

ErrorHandle:
        If ErrMsg = "" Then ErrMsg = Err.Description
        Exit Function
    End Function

    ''' <summary>
    ''' Copies rather than moves the encrypted file to the original TEMP folder. The copy left in
    ''' the workspace is removed when cmdSend_Click deletes that folder afterward.
    ''' </summary>
    Private Function FncMoveFile2(ByRef ErrMsg As String) As Boolean
        On Error GoTo ErrorHandle
        Dim strPath As String

        strPath = p_strWorkSpace

        '指定のフォルダに移動・コピーする。
        FileCopy(strPath & "\" & p_strTemupFile, p_orgFolder & "\" & p_strTemupFile)


        FncMoveFile2 = True
        Exit Function

ErrorHandle:
        If ErrMsg = "" Then ErrMsg = Err.Description
        Exit Function
    End Function

    ''' <summary>
    ''' Deletes the whole workspace through FncDeleteFolder and passes on its result and message.
    ''' </summary>
    Private Function FncMoveLog(ByRef ErrMsg As String) As Boolean
        On Error GoTo ErrorHandle
        Dim strPath As String

        strPath = p_strWorkSpace & "\Temp"


        If FncDeleteFolder(p_strWorkSpace, ErrMsg) <> True Then Exit Function

        FncMoveLog = True
        Exit Function

ErrorHandle:
        If ErrMsg = "" Then ErrMsg = Err.Description
        Exit Function
    End Function

    ''' <summary>
    ''' Clears the list and returns focus to the add button. Items are removed from the last index
    ''' down, so each RemoveAt leaves the lower indexes unchanged.
    ''' </summary>
    Private Sub SubInitialize()
        On Error GoTo ErrorHandle
        Dim intSeq As Integer
        ' List1の項目を全て消去することにより、前回の検索文字を消去する
        For intSeq = lstFile.Items.Count - 1 To 0 Step -1
            lstFile.Items.RemoveAt(intSeq)
        Next intSeq
        cmdAdd.Focus()
ErrorHandle:
        Exit Sub
    End Sub

    ''' <summary>
    ''' Adds one file chosen in a dialog, refusing folders, the reserved MAIN_TEXT.txt name and a
    ''' path already in the list. Under On Error Resume Next, a failing statement is skipped and the
    ''' next one runs.
    ''' </summary>
    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        Dim strFileName As String, intSeq As Integer

        On Error Resume Next

        'ﾌｧｲﾙを選択する
        OpenFileDialog1.Title = "ﾌｧｲﾙを指定"
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = ""
        OpenFileDialog1.FilterIndex = 0
        If OpenFileDialog1.ShowDialog() = Windows.Forms.DialogResult.Cancel Then Exit Sub

        'ﾌｧｲﾙを取得
        ' The dialog gives "/" under Mono; names below are cut at the last "\".
        strFileName = Replace(OpenFileDialog1.FileName, "/", "\")

        If (GetAttr(OpenFileDialog1.FileName) And FileAttribute.Directory) = FileAttribute.Directory Then
            Exit Sub
        End If

        Dim intCount As Integer, strTarget As String
        intCount = InStrRev(strFileName, "\")
        strTarget = Mid(strFileName, intCount + 1)


        If strTarget = "MAIN_TEXT.txt" Then
            MsgBox("システムで予約されているファイル名です。" & vbCrLf & "ファイル名を変更して再度指定してください。", MsgBoxStyle.Information, "緊急時報告入力　ファイル圧縮")
            Exit Sub
        End If

        'ﾘｽﾄに追加されているか？
        For intSeq = 0 To lstFile.Items.Count - 1
            ' The duplicate test is an exact, case-sensitive match on the full path string.
            If lstFile.Items.Item(intSeq).ToString = strFileName Then
                MsgBox("既に選択されているファイルです", MsgBoxStyle.Information, "緊急時報告入力　ファイル圧縮")
                Exit Sub
            End If
        Next

        lstFile.Items.Add(strFileName)

    End Sub

    ''' <summary>
    ''' Forwards all arguments unchanged to Form_OLEDragDrop, so a drop here is handled the same way
    ''' as on the form.
    ''' </summary>
    Private Sub cmdAdd_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        Form_OLEDragDrop(Data, Effect, Button, Shift, X, Y)

    End Sub
    ''' <summary>
    ''' Removes every selected item, including those FncFrmChk selected as missing. It walks from
    ''' the last index down because removing an item shifts the ones after it; walking forward would
    ''' skip the item after each removal.
    ''' </summary>
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
        Dim intCount As Short
        Dim intSeq As Short


        intCount = lstFile.Items.Count
        If intCount = 0 Then
            Exit Sub
        End If

        For intSeq = intCount - 1 To 0 Step -1
            '選択されている項目を削除する。
            If lstFile.GetSelected(intSeq) <> 0 Then
                lstFile.Items.RemoveAt(intSeq)
            End If
        Next

    End Sub
    Private Sub cmdDelete_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        Form_OLEDragDrop(Data, Effect, Button, Shift, X, Y)

    End Sub
    ''' <summary>
    ''' Runs the whole build in fixed order and stops at the first failing step. From
    ''' FncCrtWorkSpace on, each failure deletes the workspace, so no half-built folder is left.
    ''' Failures of FncMoveFile, FncCompress, FncFixFileName, FncEncrypt and FncMoveFile2 are also
    ''' passed to FncErrLog with the step name.
    ''' </summary>
    Private Sub cmdSend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSend.Click
        Dim blnResult As Boolean
        Dim strErrMsg As String, strMsg As String
        Dim dtmNow As Date, strCrtTime As String 'ﾌｧｲﾙ名用時刻
        'ｶｰｿﾙ変更
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        blnResult = FncFrmChk()
        If blnResult <> True Then
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        '設定ﾌｧｲﾙの存在ﾁｪｯｸ
        If Dir(m_strIniPath, FileAttribute.Normal) = "" Then
            strErrMsg = "設定ファイルが存在しません。" & vbCrLf & "設定ファイルを確認してください。"
            MsgBox(strErrMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　ファイル圧縮")
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        blnResult = FncCrtWorkSpace(strErrMsg)
        If blnResult <> True Then
            ' p_strWorkSpace is set only after MkDir, so no other run's folder is removed here.
            blnResult = FncDeleteFolder(p_strWorkSpace, "")
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strErrMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　ファイル圧縮")
            Exit Sub
        End If

        'ﾌｧｲﾙのあるフォルダに移動
        blnResult = FncMoveFile(strErrMsg)
        If blnResult <> True Then
            FncErrLog(strErrMsg, "FncMoveFile")
            blnResult = FncDeleteFolder(p_strWorkSpace, "")
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strErrMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　ファイル圧縮")
            Exit Sub
        End If


        '作成結果本文の作成
        blnResult = FncCrtText(strErrMsg)
        If blnResult <> True Then
            blnResult = FncDeleteFolder(p_strWorkSpace, "")
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strErrMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　ファイル圧縮")
            Exit Sub
        End If
        '圧縮
        blnResult = FncCompress(strErrMsg)
        If blnResult <> True Then
            FncErrLog(strErrMsg, "FncCompress")
            blnResult = FncDeleteFolder(p_strWorkSpace, "")
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strErrMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　ファイル圧縮")
            Exit Sub
        End If

        ' Taken after compression; FncFixFileName receives this moment and builds the output name
        ' from it.
        dtmNow = Now
        strCrtTime = VB6.Format(dtmNow, "YYYY年MM月DD日HH時mm分ss秒")

        'ﾌｧｲﾙ名生成
        blnResult = FncFixFileName(dtmNow, strErrMsg)
        If blnResult <> True Then
            FncErrLog(strErrMsg, "FncFixFileName")
            blnResult = FncDeleteFolder(p_strWorkSpace, "")
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strErrMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　ファイル圧縮")
            Exit Sub
        End If

        '暗号化
        blnResult = FncEncrypt(strErrMsg)
        If blnResult <> True Then
            FncErrLog(strErrMsg, "FncEncrypt")
            blnResult = FncDeleteFolder(p_strWorkSpace, "")
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strErrMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　ファイル圧縮")
            Exit Sub
        End If
        '作成ﾌｧｲﾙ移動・作成ﾌｫﾙﾀﾞ削除
        blnResult = FncMoveFile2(strErrMsg)
        If blnResult <> True Then
            FncErrLog(strErrMsg, "FncMoveFile2")
            blnResult = FncDeleteFolder(p_strWorkSpace, "")
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strErrMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　ファイル圧縮")
            Exit Sub
        End If
        ' The result is not checked. The encrypted file is already in TEMP by this point, so the
        ' send is reported as successful either way.
        blnResult = FncDeleteFolder(p_strWorkSpace, "")

        '正常終了
        strMsg = "正常に作成しました。"
        Me.Cursor = System.Windows.Forms.Cursors.Default
        MsgBox(strMsg, MsgBoxStyle.Information, "緊急時報告入力　ファイル圧縮")
        ' Clears the list so the form is ready for another set of files.
        SubInitialize()

    End Sub
    Private Sub cmdSend_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        Form_OLEDragDrop(Data, Effect, Button, Shift, X, Y)

    End Sub
    Private Sub frmSendOVR_01_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated


    End Sub
    ''' <summary>
    ''' m_strIniPath must be set here before any send, because cmdSend_Click and several step
    ''' functions read the settings file through it.
    ''' </summary>
    Private Sub frmSendOVR_01_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Load
        Me.MaximizeBox = False
        Me.MinimizeBox = False '最大化・最小化禁止
        m_strIniPath = GetIniPath() 'iniﾌｧｲﾙのパス


        Me.Text = "緊急時報告入力　ファイル圧縮"


    End Sub
    ''' <summary>
    ''' Handles a legacy drop whose Data.Files is 1-based. A single dropped item is silently ignored
    ''' if missing or a folder, and gets messages for the reserved name and for duplicates. With
    ''' several items, all of those cases are skipped silently, so one bad entry does not stop the
    ''' rest. Any runtime error here, such as Data lacking Files, shows one generic message.
    ''' </summary>
    Private Sub Form_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)

        On Error GoTo ErRHandle
        Dim strFileName As String
        Dim intDirStartPoint As Integer, strTarget As String
        Dim intLoopJcount As Short, intCount As Integer
        Dim blnDup As Boolean

        If Data.Files.Count = 1 Then
            strFileName = ""
            'Get the name of the file.
            strFileName = Data.Files(1)

            If Dir(strFileName, FileAttribute.Normal) = "" Then Exit Sub
            If (GetAttr(strFileName) And FileAttribute.Directory) = FileAttribute.Directory Then Exit Sub

            intDirStartPoint = InStrRev(strFileName, "\")
            '■ファイル名のみを取得
            strTarget = Mid(strFileName, intDirStartPoint + 1)

            If strTarget = "MAIN_TEXT.txt" Then
                MsgBox("システムで予約されているファイル名です。" & vbCrLf & "ファイル名を変更して再度指定してください。", MsgBoxStyle.Information, "緊急時報告入力　ファイル圧縮")
                Exit Sub
            End If


            'ﾘｽﾄに追加されているか？
            For intCount = 0 To lstFile.Items.Count - 1

                If VB6.GetItemString(lstFile, intCount) = strFileName Then
                    MsgBox("既に選択されているファイルです。", MsgBoxStyle.Information, "緊急時報告入力　ファイル圧縮")

                    Exit Sub
                End If

            Next intCount

            lstFile.Items.Add(strFileName)


        Else

            For intLoopJcount = 1 To Data.Files.Count
                'Make sure you set these variables to an empty string each go round.
                strFileName = ""
                strTarget = ""
                intDirStartPoint = 0
                blnDup = False
                'Get the name of the file.
                strFileName = Data.Files(intLoopJcount)


                intDirStartPoint = InStrRev(strFileName, "\")
                '■ファイル名のみを取得
                strTarget = Mid(strFileName, intDirStartPoint + 1)

                If strTarget = "MAIN_TEXT.txt" Then
                    GoTo NEXT_FILE
                End If


                If Dir(strFileName, FileAttribute.Normal) = "" Then
                    GoTo NEXT_FILE
                End If

                If (GetAttr(strFileName) And FileAttribute.Directory) = FileAttribute.Directory Then
                    GoTo NEXT_FILE
                End If

                'ﾘｽﾄに追加されているか？
                For intCount = 0 To lstFile.Items.Count - 1

                    ' Unlike the single-file branch, the scan sets blnDup instead of exiting on a
                    ' match, because exiting would drop the remaining files.
                    If VB6.GetItemString(lstFile, intCount) = strFileName Then
                        blnDup = True
                    End If
                Next
                If blnDup = False Then
                    lstFile.Items.Add(strFileName)
                End If
NEXT_FILE:
            Next intLoopJcount
        End If

        Exit Sub
ErRHandle:
        MsgBox("そのｵﾌﾞｼﾞｪｸﾄはﾘｽﾄに追加できません。", MsgBoxStyle.Exclamation, "緊急時報告入力　ファイル圧縮")

    End Sub
    Private Sub frmSendOVR_01_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed


    End Sub
    ''' <summary>
    ''' Frame and label drops also go through the shared handler.
    ''' </summary>
    Private Sub Frame1_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        Form_OLEDragDrop(Data, Effect, Button, Shift, X, Y)
    End Sub
    Private Sub Label1_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        Form_OLEDragDrop(Data, Effect, Button, Shift, X, Y)
    End Sub
    Private Sub Label3_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        Form_OLEDragDrop(Data, Effect, Button, Shift, X, Y)
    End Sub
    ''' <summary>
    ''' Shows the full path of the selected entry as the list's tooltip. The selections that
    ''' FncFrmChk makes also raise this event.
    ''' </summary>
    Private Sub lstFile_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstFile.SelectedIndexChanged
        ToolTip1.SetToolTip(lstFile, VB6.GetItemString(lstFile, lstFile.SelectedIndex))
    End Sub
    Private Sub lstFile_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        Form_OLEDragDrop(Data, Effect, Button, Shift, X, Y)
    End Sub


End Class
