' Collects attachment paths in the lstFile list box, from the open-file dialog or by drag and
' drop, and mails them as one packed, encrypted file. cmdSend_Click runs a fixed sequence: form
' and settings checks, a timestamped work folder, copies of the attachments plus a MAIN_TEXT.txt
' body line in its Temp subfolder, a cabinet of that folder, an encrypted copy named by
' FncFixFileName, and finally the mail with that copy attached. The steps pass state through
' p_strWorkSpace and p_strTemupFile and read their settings from the ini file at m_strIniPath, so
' they must run in this order. Each step returns False with a message in its ByRef ErrMsg, and the
' caller then removes the work folder, restores the cursor and shows the message.
Imports System.Windows.Forms.Form
Imports VB = Microsoft.VisualBasic
Imports System.Runtime.InteropServices.Marshal
Imports System.IO
Imports Microsoft.VisualBasic.Compatibility

Partial Friend Class frmSendOVR_01
    Inherits System.Windows.Forms.Form

    ''' <summary>
    ''' Full path of the current send's work folder. It stays empty until FncCrtWorkSpace has
    ''' created the folder, and every later step builds its paths on it (Temp, TEMPU_FILE.cab and
    ''' the encrypted file).
    ''' </summary>
    Private p_strWorkSpace As String
    ''' <summary>
    ''' Bare file name of the encrypted output, set by FncFixFileName. FncEncrypt writes this file
    ''' under the work folder and FncSendMail attaches it from there, so FncFixFileName has to run
    ''' before both.
    ''' </summary>
    Private p_strTemupFile As String

    '-----------------------------------------------------------------------------------------
    '   機能     : 圧縮ファイルの作成
    '
    '   返り値   : True - 正常終了, False - 異常終了
    '
    '   機能説明 : 
    '
    '   備考     : 
    '-----------------------------------------------------------------------------------------
    Private Function FncCompress(ByRef ErrMsg As String) As Boolean
' Packs the whole Temp folder, attachments and MAIN_TEXT.txt alike, into TEMPU_FILE.cab in the
' work folder through clsCab32. FncMoveFile and FncCrtText must therefore have filled Temp
' already, and FncEncrypt then reads this same .cab path.
Dim objCab As Object
Dim strOutPath As String
Dim strInPath As String


        On Error GoTo LocalErr

        '返り値初期化
        FncCompress = False

        '出力パス生成
        strOutPath = p_strWorkSpace & "\TEMPU_FILE.cab"

        '入力パス生成
        strInPath = p_strWorkSpace & "\Temp"

        '圧縮クラス
        objCab = New clsCab32
        objCab.OverWrite = True
        objCab.Silent = True
        objCab.InFile = strInPath
        objCab.OutFile = strOutPath

        '圧縮処理
        If Not objCab.Cabcmp(Me) Then
            ' The component's own message is copied first, so ErrMsg is no longer empty and the
            ' handler below keeps it rather than replacing it with Err.Description.
            ErrMsg = objCab.GetErrMsg
            objCab = Nothing
            GoTo LocalErr
        End If

        '返り値設定
        FncCompress = True

        Exit Function

' Shared error exit. A message already placed by a component is kept; otherwise the run-time error
' text is used. The return value stays False from its initialization.
LocalErr:
        If ErrMsg = "" Then
            ErrMsg = Err.Description
        End If
        Exit Function

    End Function
    '-----------------------------------------------------------------------------------------
    '   機能     : ログファイル作成
    '
    '   返り値   : True - 正常終了, False - 異常終了
    '
    '   機能説明 : 
    '
    '   備考     : 
    '-----------------------------------------------------------------------------------------
    Private Function FncCrtLogFile(ByVal strText As String, _
                                   ByVal dtmNow As Date, _
                                   ByRef ErrMsg As String _
                                   ) As Boolean


        On Error GoTo LocalErr

        Dim intFileNo As Short
        Dim blnRet As Boolean

        '返り値初期化
        FncCrtLogFile = False

        blnRet = False

        '返り値設定
        FncCrtLogFile = True

        Exit Function


LocalErr:
        If ErrMsg = "" Then
            ErrMsg = Err.Description
        End If
        FileClose(intFileNo)

        Exit Function

    End Function
    '-----------------------------------------------------------------------------------------
    '   機能     : 本文ファイル作成
    '
    '   返り値   : True - 正常終了, False - 異常終了
    '
    '   機能説明 : 
    '
    '   備考     : 
    '-----------------------------------------------------------------------------------------
    Private Function FncCrtText(ByRef ErrMsg As String) As Boolean
' Writes the body file MAIN_TEXT.txt into Temp as one comma-separated line holding the USER values
' HOUKOKU, USERID, the decrypted PASSWORD and MAILADRESS, in that order, so the line ends up
' inside the cabinet next to the attachments.
Dim objIni As Object
Dim objCrypt As Object
Dim intFileNo As Short
Dim strPath As String
Dim strHoukoku As String
Dim strUser As String
Dim strPass As String
Dim strMailAdress As String

        On Error GoTo LocalErr

        '返り値初期化
        FncCrtText = False

        'パス生成
        strPath = p_strWorkSpace & "\Temp"
        ' This name is reserved. cmdAdd_Click and lstFile_DragDrop reject attachments with it,
        ' because Output mode below replaces an existing file, and an attachment copied here under
        ' this name would be lost.
        strPath = strPath & "\MAIN_TEXT.txt"

        '報告区分取得
        objIni = New clsIniFile
        ' FncCheckSendMail checks neither HOUKOKU nor the USER password, so an empty HOUKOKU
        ' simply makes the body line start with a comma.
        strHoukoku = objIni.GetValue(m_strIniPath, "USER", "HOUKOKU")

        'ユーザID取得
        strUser = objIni.GetValue(m_strIniPath, "USER", "USERID")

        'パスワード取得
        strPass = objIni.GetValue(m_strIniPath, "USER", "PASSWORD")

        'メールアドレス
        strMailAdress = objIni.GetValue(m_strIniPath, "USER", "MAILADRESS")

        objIni = Nothing

        '暗号化クラス新規作成
        objCrypt = New clsCryptFile
        ' In Decrypt mode 1 the stored password text itself goes in through InFile and the result
        ' is read back from OutFile, so here these properties carry strings, not file paths.
        objCrypt.InFile = strPass
        objCrypt.Password = "CRYPT_PASSWORD_PLACEHOLDER"
        ' A failed decryption jumps out before the body file is opened, so no partly written
        ' MAIN_TEXT.txt is left behind.
        If Not objCrypt.Decrypt(1) Then
            ErrMsg = objCrypt.GetErrMsg
            objCrypt = Nothing
            GoTo LocalErr
        End If
        strPass = objCrypt.OutFile
        objCrypt = Nothing


        'ファイルオープン
        intFileNo = FreeFile()
        ' Output mode creates or truncates the file, and LockReadWrite keeps other processes from
        ' opening it while the single line is written. FreeFile supplies an unused file number for
        ' each call.
        FileOpen(intFileNo, strPath, OpenMode.Output, OpenAccess.Write, OpenShare.LockReadWrite)

        'ラインプリント
        PrintLine(intFileNo, strHoukoku & "," & strUser & "," & strPass & "," & strMailAdress)

        'ファイルクローズ
        FileClose(intFileNo)

        '返り値設定
        FncCrtText = True

        Exit Function

LocalErr:
        If ErrMsg = "" Then
            ErrMsg = Err.Description
        End If
        Exit Function

    End Function
    '-----------------------------------------------------------------------------------------
    '   機能     : 作業フォルダ生成
    '
    '   返り値   : True - 正常終了, False - 異常終了
    '
    '   機能説明 : 
    '
    '   備考     : 
    '-----------------------------------------------------------------------------------------
    Private Function FncCrtWorkSpace(ByRef ErrMsg As String) As Boolean
Dim objIni As Object
Dim strPath As String


        On Error GoTo LocalErr

        '返り値初期化
        FncCrtWorkSpace = False

        ' Cleared first so that, on any failure, callers see an empty work-folder path rather than
        ' one left from an earlier send.
        p_strWorkSpace = ""

        '設定ファイルから作業フォルダパス取得
        objIni = New clsIniFile
        strPath = objIni.GetValue(m_strIniPath, "USER", "TEMP")
        objIni = Nothing

        '最終項目フォルダ存在しない場合
        If Dir(strPath, FileAttribute.Directory) = "" Then
            ' Dir with the Directory attribute returned nothing, so the configured TEMP base is
            ' missing. The function returns False with a fixed message and creates nothing.
            ErrMsg = "作業ﾌｫﾙﾀﾞの指定に誤りがあります｡" & vbCrLf & "設定ﾌｧｲﾙの作業フォルダを確認してください。"
            Exit Function
        End If

        'フォルダ連結
        If Strings.Right(strPath, 1) = "\" Then
            ' The separator is added only when it is missing, so a TEMP value of C:\Work and one
            ' of C:\Work\ both give C:\Work\WorkSpace_ followed by a 12-digit
            ' two-digit-year-to-seconds stamp.
            strPath = strPath & "WorkSpace" & Now.ToString("_yyMMddHHmmss")
        Else
            strPath = strPath & "\WorkSpace" & Now.ToString("_yyMMddHHmmss")
        End If

        'フォルダ作成
        MkDir(strPath)

        ' Stored only after MkDir, so a failed MkDir leaves another send's folder alone.
        p_strWorkSpace = strPath

        '返り値設定
        FncCrtWorkSpace = True

        Exit Function

LocalErr:
        If ErrMsg = "" Then
            ErrMsg = Err.Description
        End If
        Exit Function

    End Function
    '-----------------------------------------------------------------------------------------
    '   機能     : 暗号化
    '
    '   返り値   : True - 正常終了, False - 異常終了
    '
    '   機能説明 : 
    '
    '   備考     : 
    '-----------------------------------------------------------------------------------------
    Private Function FncEncrypt(ByRef ErrMsg As String) As Boolean
' Encrypts TEMPU_FILE.cab into the file named by p_strTemupFile inside the work folder, so
' FncCompress and FncFixFileName must both have run. The unencrypted cabinet stays in the work
' folder until the caller deletes that folder.
Dim objCrypt As Object
Dim strInFile As String
Dim strOutFile As String


        On Error GoTo LocalErr

        '返り値初期化
        FncEncrypt = False

        '入力ファイル生成
        strInFile = p_strWorkSpace & "\TEMPU_FILE.cab"

        '出力ファイル生成
        strOutFile = p_strWorkSpace & "\" & p_strTemupFile

        '暗号化クラス新規作成
        objCrypt = New clsCryptFile
        objCrypt.InFile = strInFile
        objCrypt.OutFile = strOutFile
        objCrypt.Password = "CRYPT_PASSWORD_PLACEHOLDER"
        If Not objCrypt.Encrypt Then
            ErrMsg = objCrypt.GetErrMsg
            objCrypt = Nothing
            GoTo LocalErr
        End If

        '返り値設定
        FncEncrypt = True

        Exit Function

LocalErr:
        If ErrMsg = "" Then
            ErrMsg = Err.Description
        End If
        Exit Function

    End Function
    '-----------------------------------------------------------------------------------------
    '   機能     : 一時ファイル名生成
    '
    '   返り値   : True - 正常終了, False - 異常終了
    '
    '   機能説明 : 
    '
    '   備考     : 
    '-----------------------------------------------------------------------------------------
    Private Function FncFixFileName(ByVal dtmNow As Date, ByRef ErrMsg As String) As Boolean
' Names the encrypted attachment as TMP, then the USER/USERID value, then a 14-digit stamp of
' dtmNow, then .txt. For a user ID U01 that is TMPU01, the year, month, day, hour, minute and
' second digits, then .txt. The stamp comes from the same dtmNow that cmdSend_Click shows in its
' success message.
Dim objIni As Object
Dim strUserId As String


        On Error GoTo LocalErr

        'ユーザID取得
        objIni = New clsIniFile
        strUserId = objIni.GetValue(m_strIniPath, "USER", "USERID")
        objIni = Nothing

        '一時ファイル生成
        p_strTemupFile = ""
        ' VB6.Format reads YYYY, MM and DD as year, month and day, and hh, mm and ss as hour,
        ' minute and second. Every field is zero-padded, so the name length is fixed for a given
        ' user ID.
        p_strTemupFile = "TMP" & strUserId & VB6.Format(dtmNow, "YYYYMMDDhhmmss") & ".txt"

        '返り値設定
        FncFixFileName = True

        Exit Function

LocalErr:
        If ErrMsg = "" Then
            ErrMsg = Err.Description
        End If
        Exit Function

    End Function
    '-----------------------------------------------------------------------------------------
    '   機能     : フォーム入力チェック
    '
    '   返り値   : True - 正常終了, False - 異常終了
    '
    '   機能説明 : 
    '
    '   備考     : 
    '-----------------------------------------------------------------------------------------
    Private Function FncFrmChk() As Boolean
' Reports problems itself in a message box instead of through ErrMsg, so cmdSend_Click only has to
' restore the cursor when this returns False.
Dim intCnt_01 As Integer
Dim intCnt_02 As Integer
Dim blnExists As Boolean
Dim strBuf As String
Dim strMsg As String

        On Error GoTo LocalErr

        '返り値初期化
        FncFrmChk = False

        '添付ファイル指定チェック
        intCnt_01 = lstFile.Items.Count
        ' An empty list stops the send before any settings are read or any folders are made.
        If intCnt_01 = 0 Then
            MsgBox("添付ファイルを指定してください。", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            Exit Function
        End If

        '添付ファイルの存在チェック
        blnExists = False
        ' Every entry is checked, not just the first missing one. Missing paths are selected and
        ' present ones deselected, so after the message the selection marks the entries that
        ' cmdDelete_Click would remove.
        For intCnt_02 = 0 To intCnt_01 - 1
            strBuf = VB6.GetItemString(lstFile, intCnt_02)
            ' Dir with no attribute argument matches only normal files, so a folder path, or a
            ' hidden or system file, also counts as missing here.
            If Dir(strBuf) = "" Then
                lstFile.SetSelected(intCnt_02, True)
                blnExists = True
            Else
                lstFile.SetSelected(intCnt_02, False)
            End If
        Next intCnt_02
        If blnExists Then
            strMsg = ""
            strMsg = strMsg & "存在しないﾌｧｲﾙが添付ﾌｧｲﾙとして指定されています。"
            strMsg = strMsg & vbCrLf
            strMsg = strMsg & "ﾘｽﾄで選択されているﾌｧｲﾙを確認してください。"
            MsgBox(strMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            Exit Function
        End If

        '返り値設定
        FncFrmChk = True

        Exit Function

' Any run-time error is shown directly and the check fails.
LocalErr:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
        Exit Function

    End Function
    '-----------------------------------------------------------------------------------------
    '   機能     : 添付ファイルのコピー
    '
    '   返り値   : True - 正常終了, False - 異常終了
    '
    '   機能説明 : 
    '
    '   備考     : 
    '-----------------------------------------------------------------------------------------
    Private Function FncMoveFile(ByRef ErrMsg As String) As Boolean
' Creates Temp inside the work folder and copies each listed file into it under its bare name,
' renaming on clashes so that same-named sources from different folders all survive. MkDir raises
' an error if Temp already exists; the work folder is new for each send.
Dim intCount_01 As Integer
Dim intCount_02 As Integer
Dim strPath_01 As String
Dim strPath As String
Dim strFILE_Name As String
Dim strFile_Ex As String
Dim strFile_Only As String
Dim strNewpath As String
Dim intloop_cnt As Integer

        On Error GoTo LocalErr

        '返り値初期化
        FncMoveFile = False

        'Tempフォルダ生成
        'パス生成
        strNewpath = p_strWorkSpace & "\Temp"
        '
        MkDir(strNewpath)

        '指定されたファイル数繰り返し
        For intCount_01 = 0 To lstFile.Items.Count - 1
            intloop_cnt = 0
            '元ファイル取得
            strPath_01 = VB6.GetItemString(lstFile, intCount_01)

            'ファイル名生成
            intCount_02 = InStrRev(strPath_01, "\")
            ' InStrRev returns 0 when there is no backslash, so Mid from position 1 keeps the
            ' whole string as the name.
            strFILE_Name = Mid(strPath_01, intCount_02 + 1)

            '名前連番生成
            intCount_02 = 0
            ' The last dot splits the name from its extension: report.v2.xls gives the stem
            ' report.v2 and the extension .xls. A name without a dot gets an empty extension, so
            ' the counter is simply appended.
            intCount_02 = InStrRev(strFILE_Name, ".")
            If intCount_02 = 0 Then
                strFile_Ex = ""
                strFile_Only = strFILE_Name
            Else
                strFile_Ex = Mid(strFILE_Name, intCount_02)
                strFile_Only = Mid(strFILE_Name, 1, intCount_02 - 1)
            End If

            'ファイル名重複チェック
            Do While Dir(strNewpath & "\" & strFILE_Name, FileAttribute.Normal) <> ""
                ' Worked example: copying a.txt when a.txt is already in Temp tries a0.txt, then
                ' a1.txt, and so on, taking the first free name. The counter restarts at 0 for
                ' every source file, and the test uses the Normal attribute, so only plain files
                ' count as taken.
                strFILE_Name = strFile_Only & intloop_cnt & strFile_Ex
                ' The limit is checked before the increment, so at Integer.MaxValue the loop ends
                ' with a message instead of overflowing. ErrMsg is set directly and the function
                ' returns False without passing through LocalErr.
                If intloop_cnt = Integer.MaxValue Then
                    ErrMsg = "同じ名前のﾌｧｲﾙが処理数を超えています。" & vbCrLf & "ﾌｧｲﾙ名を変更してください。"
                    Exit Function
                End If
                intloop_cnt = intloop_cnt + 1
            Loop


            'ファイルコピー
            FileCopy(strPath_01, strNewpath & "\" & strFILE_Name)
        Next intCount_01

        '返り値設定
        FncMoveFile = True

        Exit Function

LocalErr:
        If ErrMsg = "" Then
            ErrMsg = Err.Description
        End If
        Exit Function

    End Function
    '-----------------------------------------------------------------------------------------
    '   機能     : ログファイルの移動
    '
    '   返り値   : True - 正常終了, False - 異常終了
    '
    '   機能説明 : 
    '
    '   備考     : 
    '-----------------------------------------------------------------------------------------
    Private Function FncMoveLog(ByRef ErrMsg As String) As Boolean
' Copies every plain file from Temp into a folder named by the current time, then removes the work
' folder through FncDeleteFolder. Dir with a pattern starts the enumeration and each Dir() returns
' the next match, so no other Dir call may run inside the loop. A copy error jumps to LocalErr
' before the deletion, leaving the work folder in place.
Dim objIni As Object
Dim strPath_01 As String
Dim strPath_02 As String
Dim strFIleName As String

        On Error GoTo LocalErr

        '返り値初期化
        FncMoveLog = False

        '元フォルダ生成
        strPath_01 = p_strWorkSpace & "\Temp"

        '設定ファイル
        objIni = New clsIniFile
        objIni = Nothing


        'フォルダ生成
        strPath_02 = strPath_02 & "\" & VB6.Format(Now, "YYYYMMDD_HHmmSS")

        '保存先フォルダ存在しない場合
        If Dir(strPath_02, FileAttribute.Directory) = "" Then
            MkDir(strPath_02)
        End If

        '読み出し
        strFIleName = Dir(strPath_01 & "\*.*", FileAttribute.Normal)

        '全ファイルコピー
        Do While strFIleName <> ""
            'ファイルコピー
            FileCopy(strPath_01 & "\" & strFIleName, strPath_02 & "\" & strFIleName)

            '次のファイル読み込み
            strFIleName = Dir()
        Loop

        '作業フォルダ削除
        If Not FncDeleteFolder(p_strWorkSpace, ErrMsg) Then
            ' A deletion failure returns False with the message that FncDeleteFolder placed in
            ' ErrMsg.
            Exit Function
        End If

        '返り値設定
        FncMoveLog = True

        Exit Function

LocalErr:
        If ErrMsg = "" Then
            ErrMsg = Err.Description
        End If
        Exit Function

    End Function
    '-----------------------------------------------------------------------------------------
    '   機能     : メール送信
    '
    '   返り値   : True - 正常終了, False - 異常終了
    '
    '   機能説明 : 
    '
    '   備考     : 
    '-----------------------------------------------------------------------------------------
    Private Function FncSendMail(ByRef ErrMsg As String) As Boolean

' Reads the MAIL and USER settings again, decrypting the mail password only when CERTIFY is
' non-zero, and sends one message with the encrypted file p_strTemupFile attached.
' FncCheckSendMail has already validated the same keys, which is what lets the CShort and CInt
' conversions below receive numeric text.
Dim objIni As clsIniFile
Dim objMail As clsMail
Dim objCrypt As clsCryptFile
Dim strPathName As String

Dim strSMTP As String
Dim strUserId As String
Dim strPass As String
Dim strSUBJECT As String
Dim strUser As String
Dim strTo As String
Dim strPort As String
Dim intPort As Integer
Dim strFrom As String
Dim intCert As Short
Dim blnRet As Boolean


        On Error GoTo LocalErr

        '返り値初期化
        FncSendMail = False

        'パス生成
        strPathName = p_strWorkSpace & "\" & p_strTemupFile

        '設定ファイルから必要な項目を抜出しセット
        objIni = New clsIniFile
        strSMTP = objIni.GetValue(m_strIniPath, "MAIL", "SMTP", 0)
        intCert = CShort(objIni.GetValue(m_strIniPath, "MAIL", "CERTIFY", 1))
        ' With CERTIFY 0 the mail goes out with an empty user ID and password and SetCertify 0.
        ' Any other value reads both keys and decrypts the stored password in the same string mode
        ' that FncCrtText uses.
        If intCert = 0 Then
            strUserId = ""
            strPass = ""
        Else
            strUserId = objIni.GetValue(m_strIniPath, "MAIL", "USERID", 0)
            strPass = objIni.GetValue(m_strIniPath, "MAIL", "PASSWORD", 0)
            objCrypt = New clsCryptFile
            objCrypt.InFile = strPass
            objCrypt.Password = "CRYPT_PASSWORD_PLACEHOLDER"
            blnRet = objCrypt.Decrypt(1)
            If blnRet = False Then
                ErrMsg = objCrypt.GetErrMsg
                objCrypt = Nothing
                GoTo LocalErr
            End If
            strPass = objCrypt.OutFile
            objCrypt = Nothing
        End If
        strSUBJECT = objIni.GetValue(m_strIniPath, "MAIL", "SUBJECT", 0)
        strUser = objIni.GetValue(m_strIniPath, "USER", "USERID", 0)
        strTo = objIni.GetValue(m_strIniPath, "MAIL", "MAILADRESS", 0)
        intPort = CInt(objIni.GetValue(m_strIniPath, "MAIL", "PORT", 1))
        strFrom = objIni.GetValue(m_strIniPath, "USER", "MAILADRESS", 0)
        objIni = Nothing

        'メールシステムにセット
        objMail = New clsMail
        objMail.SetSMTP = strSMTP
        ' The POP setting is given the same host value as SMTP.
        objMail.SetPOP = strSMTP
        objMail.SetUserId = strUserId
        objMail.SetPassword = strPass
        objMail.SetPort = CStr(intPort)
        objMail.SetCertify = intCert
        objMail.SetSubject = strSUBJECT
        ' The body is USER/USERID, a comma, the sender address from USER/MAILADRESS and three line
        ' breaks. The report data itself travels in the attachment.
        objMail.SetMain = strUser & "," & strFrom & vbCrLf & vbCrLf & vbCrLf
        objMail.AddFile = strPathName
        ' The recipient comes from MAIL/MAILADRESS and the sender from USER/MAILADRESS, two
        ' separate keys that FncCheckSendMail checks one by one.
        objMail.AddTo = strTo
        objMail.SetFrom = strFrom

        'メール送信
        blnRet = objMail.Send
        If blnRet = False Then
            ErrMsg = objMail.GetErrMsg
            objMail = Nothing
            GoTo LocalErr
        End If

        objMail = Nothing

        '返り値設定
        FncSendMail = True

        Exit Function

' Both objects are released here as well, so an early jump does not keep them. A message from the
' crypt or mail component is kept; otherwise the run-time error text is used.
LocalErr:
        objMail = Nothing
        objIni = Nothing
        If ErrMsg = "" Then
            ErrMsg = Err.Description
        End If
        Exit Function

    End Function
    '-----------------------------------------------------------------------------------------
    '   機能     : メール送信必要項目チェック
    '
    '   返り値   : True - 正常終了, False - 異常終了
    '
    '   機能説明 : 
    '
    '   備考     : 
    '-----------------------------------------------------------------------------------------
    Private Function FncCheckSendMail(ByRef ErrMsg As String) As Boolean
' Validates, in a fixed order, every setting that FncSendMail later reads, stopping at the first
' missing or non-numeric one. The message names only the section, MAIL (メール設定) or USER (ユーザ設定),
' not the key.
Dim strSmtp As String
Dim strValue As String
Dim strMailUserId As String
Dim strMailPassword As String
Dim strSubject As String
Dim strMailAdress As String
Dim strUserMailAdress As String
Dim intCert As Short
Dim intPort As Integer
Dim objIni As clsIniFile

        On Error GoTo LocalErr

        '返り値初期化
        FncCheckSendMail = False

        objIni = New clsIniFile

        strSmtp = objIni.GetValue(m_strIniPath, "MAIL", "SMTP", 0)
        If strSmtp = "" Then
            ErrMsg = "メール送信に必要な基本設定のメール設定が設定されていません。"
            GoTo LocalErr
        End If

        strValue = objIni.GetValue(m_strIniPath, "MAIL", "CERTIFY", 0)
        ' CERTIFY and PORT must parse as integers, so an empty or non-numeric value fails here
        ' instead of raising a conversion error in FncSendMail.
        If Not Integer.TryParse(strValue, intCert) Then
            ErrMsg = "メール送信に必要な基本設定のメール設定が設定されていません。"
            GoTo LocalErr
        End If

        ' USERID and PASSWORD are required only when CERTIFY is non-zero, matching the branch in
        ' FncSendMail.
        If intCert = 0 Then
            strMailUserId = ""
            strMailPassword = ""
        Else
            strMailUserId = objIni.GetValue(m_strIniPath, "MAIL", "USERID", 0)
            If strMailUserId = "" Then
                ErrMsg = "メール送信に必要な基本設定のメール設定が設定されていません。"
                GoTo LocalErr
            End If
            strMailPassword = objIni.GetValue(m_strIniPath, "MAIL", "PASSWORD", 0)
            If strMailPassword = "" Then
                ErrMsg = "メール送信に必要な基本設定のメール設定が設定されていません。"
                GoTo LocalErr
            End If
        End If

        strSubject = objIni.GetValue(m_strIniPath, "MAIL", "SUBJECT", 0)
        If strSubject = "" Then
            ErrMsg = "メール送信に必要な基本設定のメール設定が設定されていません。"
            GoTo LocalErr
        End If

        strValue = objIni.GetValue(m_strIniPath, "USER", "USERID", 0)
        If strValue = "" Then
            ErrMsg = "メール送信に必要な基本設定のユーザ設定が設定されていません。"
            GoTo LocalErr
        End If

        strMailAdress = objIni.GetValue(m_strIniPath, "MAIL", "MAILADRESS", 0)
        If strMailAdress = "" Then
            ErrMsg = "メール送信に必要な基本設定のメール設定が設定されていません。"
            GoTo LocalErr
        End If

        strValue = objIni.GetValue(m_strIniPath, "MAIL", "PORT", 0)
        If Not Integer.TryParse(strValue, intPort) Then
            ErrMsg = "メール送信に必要な基本設定のメール設定が設定されていません。"
            GoTo LocalErr
        End If

        strUserMailAdress = objIni.GetValue(m_strIniPath, "USER", "MAILADRESS", 0)
        If strUserMailAdress = "" Then
            ErrMsg = "メール送信に必要な基本設定のユーザ設定が設定されていません。"
            GoTo LocalErr
        End If

        objIni = Nothing

        '返り値設定
        FncCheckSendMail = True

        Exit Function

' Every failure above sets ErrMsg before jumping, so Err.Description is used only for a real
' run-time error.
LocalErr:
        objIni = Nothing

        If ErrMsg = "" Then
            ErrMsg = Err.Description
        End If

        Exit Function

    End Function
    '-----------------------------------------------------------------------------------------
    '   機能     : 画面初期化
    '
    '   機能説明 : 
    '
    '   備考     : 
    '-----------------------------------------------------------------------------------------
    Private Sub SubInitialize()
' Empties the attachment list after a successful send and puts focus on the add button. Removal
' runs from the last index down so the remaining indices stay valid, and any error is ignored.
Dim intCnt_01 As Integer

        On Error GoTo LocalErr

        '添付ファイル
        For intCnt_01 = lstFile.Items.Count - 1 To 0 Step -1
            lstFile.Items.RemoveAt(intCnt_01)
        Next intCnt_01

        cmdAdd.Focus()

        Exit Sub

LocalErr:
        Exit Sub

    End Sub

    Private Sub cmdAdd_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdAdd.Click
        ' Adds one file picked in the dialog after three checks: it must not be a folder, must not
        ' have the reserved body name and must not already be listed. A cancelled dialog leaves
        ' the list unchanged.
        Dim strPathName As String
        Dim intCnt_01 As Integer
        Dim strFileName As String
        Dim intCnt_02 As Integer

        On Error Resume Next

        'タイトル設定
        OpenFileDialog1.Title = "ﾌｧｲﾙを指定"
        ' FileName, Filter and FilterIndex are reset each time, so the dialog opens with no
        ' preselected name and no file-type filter.
        OpenFileDialog1.FileName = ""
        OpenFileDialog1.Filter = ""
        OpenFileDialog1.FilterIndex = 0

        'ファイル選択ダイアログ表示
        If OpenFileDialog1.ShowDialog() = DialogResult.Cancel Then
            Exit Sub
        End If

        'ディレクトリは選択させない
        If (GetAttr(OpenFileDialog1.FileName) And FileAttribute.Directory) = FileAttribute.Directory Then
            Exit Sub
        End If

        ' The dialog gives "/" under Mono; names below are cut at the last "\".
        strPathName = Replace(OpenFileDialog1.FileName, "/", "\")

        'ファイル名生成
        intCnt_02 = InStrRev(strPathName, "\")
        ' Only the bare name after the last backslash is tested, so MAIN_TEXT.txt is refused from
        ' any folder.
        strFileName = Mid(strPathName, intCnt_02 + 1)

        '禁止されているファイル名である場合
        If strFileName = "MAIN_TEXT.txt" Then
            MsgBox("システムで予約されているファイル名です。" & vbCrLf & "ファイル名を変更して再度指定してください。", MsgBoxStyle.Information, "緊急時報告入力　メール送信")
            Exit Sub
        End If

        'ファイル指定数分繰り返し
        For intCnt_01 = 0 To lstFile.Items.Count - 1
            '指定されたファイルが既に登録済みである場合
            If VB6.GetItemString(lstFile, intCnt_01) = strPathName Then
                ' The duplicate test compares whole paths, so the same file name from two
                ' different folders is accepted, and FncMoveFile renames the second copy.
                MsgBox("既に選択されているファイルです", MsgBoxStyle.Information, "緊急時報告入力　メール送信")
                Exit Sub
            End If
        Next intCnt_01

        '指定ファイルのパス設定
        lstFile.Items.Add(strPathName)

    End Sub
    Private Sub cmdDelete_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdDelete.Click
' Removes every selected entry, walking from the last index down. Deleting item 2 before item 1
' keeps item 1 at its index, whereas an upward walk would skip the item that slides into a removed
' slot.
Dim intCnt_01 As Short
Dim intLstCnt_01 As Short


        '添付ファイル指定無し
        intLstCnt_01 = lstFile.Items.Count
        If intLstCnt_01 = 0 Then
            Exit Sub
        End If

        '添付ファイル数 
        For intCnt_01 = intLstCnt_01 - 1 To 0 Step -1
            '選択されている場合
            If lstFile.GetSelected(intCnt_01) Then
                '削除実行
                lstFile.Items.RemoveAt(intCnt_01)
            End If
        Next intCnt_01

    End Sub
    Private Sub cmdSend_Click(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles cmdSend.Click
' Runs the whole send, checks first and then each step that builds on the work folder, stopping at
' the first failure. strMsg starts empty and a step fills it only when it fails, so each later
' step gets an empty buffer and its handler can tell a component message from a run-time error.
Dim blnRet As Boolean
Dim strMsg As String
Dim strMsg2 As String
Dim strFile_Mei As String
Dim dtmNow As Date
Dim strNow As String

        strMsg = ""

        'マウスポインタを砂時計に
        Me.Cursor = System.Windows.Forms.Cursors.WaitCursor

        'フォーム入力チェック
        blnRet = FncFrmChk()
        If blnRet = False Then
            'マウスポインタ既定値に
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        '設定ファイルの存在チェック
        If Dir(m_strIniPath, FileAttribute.Normal) = "" Then
            ' Only the ini file's existence is checked here; FncCheckSendMail validates its
            ' contents next.
            strMsg = "設定ファイルが存在しません。" & vbCrLf & "設定ファイルを確認してください。"
            MsgBox(strMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            'マウスポインタ既定値に
            Me.Cursor = System.Windows.Forms.Cursors.Default
            Exit Sub
        End If

        'メール送信必要項目チェック
        blnRet = FncCheckSendMail(strMsg)
        If blnRet = False Then
            'マウスポインタ既定値に
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            Exit Sub
        End If

        '作業フォルダ生成
        blnRet = FncCrtWorkSpace(strMsg)
        If blnRet = False Then
            ' p_strWorkSpace is still the empty string here: FncCrtWorkSpace sets it only after
            ' MkDir.
            blnRet = FncDeleteFolder(p_strWorkSpace, "")
            'マウスポインタ既定値に
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            Exit Sub
        End If


        '指定ファイルコピー
        blnRet = FncMoveFile(strMsg)
        ' From here on the work folder exists, so every failure branch deletes it before showing
        ' the message.
        If blnRet = False Then
            blnRet = FncDeleteFolder(p_strWorkSpace, "")
            'マウスポインタ既定値に
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            Exit Sub
        End If

        '本文ファイル作成
        blnRet = FncCrtText(strMsg)
        If blnRet = False Then
            blnRet = FncDeleteFolder(p_strWorkSpace, "")
            'マウスポインタ既定値に
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            Exit Sub
        End If


        '圧縮処理
        blnRet = FncCompress(strMsg)
        If blnRet = False Then
            blnRet = FncDeleteFolder(p_strWorkSpace, "")
            'マウスポインタ既定値に
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            Exit Sub
        End If

        '現在時刻
        dtmNow = DateTime.FromOADate(0)
        ' The time is taken once and used both in the success message and, through FncFixFileName,
        ' in the attachment name, so both show the same second.
        dtmNow = Now

        strNow = VB6.Format(dtmNow, "YYYY年MM月DD日HH時mm分ss秒")


        '一時ファイル生成
        blnRet = FncFixFileName(dtmNow, strMsg)
        If blnRet = False Then
            blnRet = FncDeleteFolder(p_strWorkSpace, "")
            'マウスポインタ既定値に
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            Exit Sub
        End If

        '暗号化処理
        blnRet = FncEncrypt(strMsg)
        If blnRet = False Then
            blnRet = FncDeleteFolder(p_strWorkSpace, "")
            'マウスポインタ既定値に
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            Exit Sub
        End If

        'メール送信
        blnRet = FncSendMail(strMsg)
        If blnRet = False Then
            ' Only a mail failure is also passed to FncErrLog, tagged with the step name, before
            ' the cleanup.
            FncErrLog(strMsg, "FncSendMail")
            blnRet = FncDeleteFolder(p_strWorkSpace, "")
            'マウスポインタ既定値に
            Me.Cursor = System.Windows.Forms.Cursors.Default
            MsgBox(strMsg, MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
            Exit Sub
        End If

        strMsg2 = ""
        strMsg2 = strMsg2 & "石油動態報告メッセージは、「" & strNow & "」に送信されました。"
        strMsg2 = strMsg2 & vbCrLf
        strMsg2 = strMsg2 & "着信確認情報は、Ｅ－ＭＡＩＬで送信されてきます。"
        strMsg2 = strMsg2 & "Ｅ－ＭＡＩＬを確認してください。"

        'マウスポインタ既定値に
        Me.Cursor = System.Windows.Forms.Cursors.Default

        MsgBox(strMsg2, MsgBoxStyle.Information, "緊急時報告入力　メール送信")

        ' The work folder, including the unencrypted cabinet and the body file, is removed only
        ' after the user closes the success box, and the list is then cleared.
        blnRet = FncDeleteFolder(p_strWorkSpace, "")

        '画面初期化
        SubInitialize()


    End Sub
    ''' <summary>
    ''' Forwards a drop on the send button to Form_OLEDragDrop, so it gets the same checks as a drop
    ''' on the form.
    ''' </summary>
    Private Sub cmdSend_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        Call Form_OLEDragDrop(Data, Effect, Button, Shift, X, Y)
    End Sub
    Private Sub frmSendOVR_01_Activated(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles Me.Activated
    End Sub
    ''' <summary>
    ''' Runs when the form loads. It disables the maximize and minimize buttons, resolves
    ''' m_strIniPath, on which every settings read and the ini existence check in cmdSend_Click
    ''' depend, and enables dropping onto lstFile so that DragEnter and DragDrop fire.
    ''' </summary>
    Private Sub frmSendOVR_01_Load(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles MyBase.Load
Dim intCnt1 As Integer
Dim intCnt2 As Integer

        'ボタンの使用禁止
        MaximizeBox = False
        MinimizeBox = False

        'ＩＮＩファイルパス取得
        m_strIniPath = GetIniPath()

        '指定されたファイルに類ドロップされることを有効に
        lstFile.AllowDrop = True


        Text = "緊急時報告入力　メール送信"

    End Sub
    Private Sub Form_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
' Handles a drop whose Data.Files collection is indexed from 1. A single file gets a message when
' its name is reserved or it is already listed. With several files, reserved names, missing paths,
' folders and already-listed paths are skipped silently and the rest are added.
Dim intCount_02 As Integer
Dim strFilePath As String
Dim strFileName As String
Dim intCnt_02 As Integer
Dim intCount As Short
Dim blnMatch As Boolean


        On Error GoTo LocalErr

        'ファイル選択チェック
        If Data.Files.Count = 1 Then
            strFilePath = ""
            strFilePath = Data.Files(1)
            'ディレクトリは選択させない
            If Dir(strFilePath, FileAttribute.Normal) = "" Then
                'ファイルにディレクトリであった場合ねっぱ
                Exit Sub
            End If
            ' Dir with the Normal attribute returns nothing for a missing path, and GetAttr then
            ' rules out folders, so only existing plain files get past these two tests.
            If (GetAttr(strFilePath) And FileAttribute.Directory) = FileAttribute.Directory Then
                Exit Sub
            End If
            '禁止されているファイル名であるチェック
            intCnt_02 = InStrRev(strFilePath, "\")

            strFileName = Mid(strFilePath, intCnt_02 + 1)

            If strFileName = "MAIN_TEXT.txt" Then
                MsgBox("システムで予約されているファイル名です。" & vbCrLf & "ファイル名を変更して再度指定してください。", MsgBoxStyle.Information, "緊急時報告入力　メール送信")
                Exit Sub
            End If

            '既に選択されているファイルかチェック
            For intCount_02 = 0 To lstFile.Items.Count - 1
                '指定されたファイルが既に登録済みである場合
                If VB6.GetItemString(lstFile, intCount_02) = strFilePath Then
                    MsgBox("既に選択されているファイルです。", MsgBoxStyle.Information, "緊急時報告入力　メール送信")
                    Exit Sub
                End If
            Next intCount_02

            '指定ファイルのパス設定
            lstFile.Items.Add(strFilePath)

        Else
            'ドロップしたファイル数を取得
            For intCount = 1 To Data.Files.Count

                strFilePath = ""
                strFileName = ""
                intCnt_02 = 0
                blnMatch = False

                strFilePath = Data.Files(intCount)


                '禁止されているファイル名であるチェック
                intCnt_02 = InStrRev(strFilePath, "\")
                strFileName = Mid(strFilePath, intCnt_02 + 1)

                If strFileName = "MAIN_TEXT.txt" Then
                    Continue For
                End If

                'ディレクトリは選択させない
                If Dir(strFilePath, FileAttribute.Normal) = "" Then
                    'ファイルにディレクトリであった場合ねっぱ
                    Continue For
                End If

                If (GetAttr(strFilePath) And FileAttribute.Directory) = FileAttribute.Directory Then
                    Continue For
                End If

                '既に選択されているファイルかチェック
                For intCount_02 = 0 To lstFile.Items.Count - 1
                    '指定されたファイルが既に登録済みである場合
                    If VB6.GetItemString(lstFile, intCount_02) = strFilePath Then
                        ' blnMatch is reset for each dropped file, so one duplicate does not block
                        ' the files after it.
                        blnMatch = True
                    End If
                Next intCount_02

                '指定ファイルのパス設定
                If Not blnMatch Then
                    lstFile.Items.Add(strFilePath)
                End If
            Next intCount
        End If

        Exit Sub

' Any run-time error, for example Data having no Files member, ends with a generic cannot-add
' message.
LocalErr:
        MsgBox("そのｵﾌﾞｼﾞｪｸﾄはﾘｽﾄに追加できません。", MsgBoxStyle.Exclamation, "緊急時報告入力　メール送信")
        Exit Sub

    End Sub
    Private Sub lstFile_DragEnter(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstFile.DragEnter
        ' Only drags that carry string data or dropped files are allowed to copy. Everything else
        ' is shown as not droppable.
        If e.Data.GetDataPresent(GetType(String)) OrElse e.Data.GetDataPresent(System.Windows.Forms.DataFormats.FileDrop) Then
            '選択された文字列の場合、［コピー］を許可する
            e.Effect = DragDropEffects.Copy
        Else
            'それ以外(例えば、TreeNodeのドラッグ＆ドロップ)の場合、許可しない
            e.Effect = DragDropEffects.None
        End If

    End Sub
    ''' <summary>
    ''' Adds dropped files, skipping the reserved body name without a message. A dropped string is
    ''' treated as a single path and gets a message if its name is reserved. Each path is tested on
    ''' the text after its last backslash once slashes have been turned into backslashes.
    ''' </summary>
    Private Sub lstFile_DragDrop(ByVal sender As Object, ByVal e As System.Windows.Forms.DragEventArgs) Handles lstFile.DragDrop
        'ファイルがドロップされた場合
        If e.Data.GetDataPresent(System.Windows.Forms.DataFormats.FileDrop) Then
            For Each strDrop As String In CType(e.Data.GetData(System.Windows.Forms.DataFormats.FileDrop), String())
                ' Mono gives "/" paths; the list holds "\" paths, as cmdAdd_Click makes them.
                strDrop = Replace(strDrop, "/", "\")
                If Mid(strDrop, InStrRev(strDrop, "\") + 1) <> "MAIN_TEXT.txt" Then
                    lstFile.Items.Add(strDrop)
                End If
            Next
        '文字列がドロップされた場合
        ElseIf e.Data.GetDataPresent(GetType(String)) Then
            ' The list is taken from sender, which is lstFile because this handler is bound
            ' through Handles lstFile.DragDrop.
            Dim lstTemp As ListBox = CType(sender, ListBox)
            Dim str As String = Replace(CStr(e.Data.GetData(GetType(String))), "/", "\")
            '禁止されているファイル名である場合
            If Mid(str, InStrRev(str, "\") + 1) = "MAIN_TEXT.txt" Then
                MsgBox("システムで予約されているファイル名です。" & vbCrLf & "ファイル名を変更して再度指定してください。", MsgBoxStyle.Information, "緊急時報告入力　メール送信")
                Exit Sub
            End If
            'ListBoxに文字列を追加
            lstTemp.Items.Add(str)
        End If

    End Sub
    Private Sub frmSendOVR_01_FormClosed(ByVal eventSender As System.Object, ByVal eventArgs As System.Windows.Forms.FormClosedEventArgs) Handles Me.FormClosed
    End Sub
    ''' <summary>
    ''' Forwards a drop on the frame to Form_OLEDragDrop, so it is checked like any other drop.
    ''' </summary>
    Private Sub Frame1_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        Call Form_OLEDragDrop(Data, Effect, Button, Shift, X, Y)
    End Sub
    ''' <summary>
    ''' Forwards a drop on this label to Form_OLEDragDrop.
    ''' </summary>
    Private Sub Label1_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        Call Form_OLEDragDrop(Data, Effect, Button, Shift, X, Y)
    End Sub
    ''' <summary>
    ''' Forwards a drop on this label to Form_OLEDragDrop.
    ''' </summary>
    Private Sub Label3_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        Call Form_OLEDragDrop(Data, Effect, Button, Shift, X, Y)
    End Sub
    Private Sub lstFile_SelectedIndexChanged(ByVal eventSender As System.Object, ByVal eventArgs As System.EventArgs) Handles lstFile.SelectedIndexChanged
        ' The tooltip shows the full path of the selected entry, which may be wider than the list
        ' box.
        ToolTip1.SetToolTip(lstFile, VB6.GetItemString(lstFile, lstFile.SelectedIndex))
    End Sub
    Private Sub lstFile_OLEDragDrop(ByRef Data As Object, ByRef Effect As Integer, ByRef Button As Short, ByRef Shift As Short, ByRef X As Single, ByRef Y As Single)
        ' Forwards a drop on the list through the same checks as Form_OLEDragDrop.
        Call Form_OLEDragDrop(Data, Effect, Button, Shift, X, Y)
    End Sub
End Class
