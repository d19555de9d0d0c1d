Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module basSendOVR_01
    '*****************************************************************************************
    '* 概要：　メール送信処理（Outlookを経由しない）
    '*****************************************************************************************
    Public Const USER As String = "USER" '利用者
    Public Const MAIL As String = "MAIL" 'SMTPサーバ
    Public Const HOUKOKU As String = "HOUKOKU" '報告書
    Public Const USERID As String = "USERID"
    Public Const Password As String = "PASSWORD"
    Public Const MAILADRESS As String = "MAILADRESS"      '作成者のメールアドレス
    Public Const SMTP As String = "SMTP"
    Public Const Port As String = "PORT"
    Public Const Certify As String = "CERTIFY"
    Public Const SUBJECT As String = "SUBJECT"
    Public Const LOG As String = "LOG"
    Public Const TEMP As String = "TEMP"
    Public Const TEMPLOG As String = "TEMPLOG"
    Public Const LOGDIRECTORY As String = "SEKIYU_REPORT"
    '/* アプリケーション用タイトル/*

    Public Const AppTitle As String = "緊急時報告入力　メール送信"
    Public Const AppTitle2 As String = "緊急時報告入力　ファイル圧縮"

    Public Const EveryKey As String = "Pecc"

    Public Const FixHOUKOKUID As String = "石油動態報告"
    Public Const FixSUBJECT As String = "【石油動態報告】"
    Public Const FixLOGFOLDER As String = "SEKIYU_REPORT"
    Public Const FixCabOut As String = "TEMPU_FILE.cab"
    Public Const FixText As String = "MAIN_TEXT.txt"
    Public Const FixTemp As String = "Temp"
    Public Const FixTempCAB As String = "TempCab"
    Public Const FixTempCrypt As String = "TempCrypt"
    Public Const WorkSpace As String = "WorkSpace"

    Public m_strIniPath As String  'inifileのパス

    '/* 固定メールアドレス/*
    Public Const FixMailAdress As String = "report@agency.example"
    ''' <summary>
    ''' Holds a window procedure address as an Integer, matching the SetWindowLong and
    ''' CallWindowProc declarations in basCommon.
    ''' </summary>
    Public lpOrgWndProc As Integer
    Public fInProcess As Boolean
    ''' <summary>
    ''' GetFileVersionInfoSize sizes the version resource, GetFileVersionInfo fills it, and
    ''' VerQueryValue with "\" returns a pointer to its VS_FIXEDFILEINFO, which MoveMemory copies
    ''' into the structure.
    ''' </summary>
    Private Declare Function GetFileVersionInfo Lib "Version.dll" Alias "GetFileVersionInfoA" (ByVal lptstrFilename As String, ByVal dwHandle As Integer, ByVal dwLen As Integer, ByRef lpData As Byte()) As Integer
    Private Declare Function GetFileVersionInfoSize Lib "Version.dll" Alias "GetFileVersionInfoSizeA" (ByVal lptstrFilename As String, ByRef lpdwHandle As Integer) As Integer
    Private Declare Function VerQueryValue Lib "Version.dll" Alias "VerQueryValueA" (ByRef pBlock As Byte(), ByVal lpSubBlock As String, ByRef lplpBuffer As Integer, ByRef puLen As Integer) As Integer
    Private Declare Sub MoveMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef Dest As VS_FIXEDFILEINFO, ByVal Source As Integer, ByVal length As Integer)
    Public Declare Function SearchPath Lib "kernel32" Alias "SearchPathA" (ByVal lpPath As String, ByVal lpFileName As String, ByVal lpExtension As String, ByVal nBufferLength As Integer, ByVal lpBuffer As String, ByVal lpFilePart As String) As Integer
    ''' <summary>
    ''' Each 32-bit version field of the native structure is split into two Shorts. On little-endian
    ''' Windows the low word comes first, so the field ending in h holds the higher component:
    ''' dwFileVersionMSh is the major number and dwFileVersionMSl the minor.
    ''' </summary>
    Public Structure VS_FIXEDFILEINFO
        Dim dwSignature As Integer
        Dim dwStrucVersionl As Short '  e.g. = 0x0000 = 0
        Dim dwStrucVersionh As Short '  e.g. = 0x0042 = .42
        Dim dwFileVersionMSl As Short '  e.g. = 0x00030075 = 3.75
        Dim dwFileVersionMSh As Short '  e.g. = 0x00030010 = 3.10
        Dim dwFileVersionLSl As Short '  e.g. = 0x00000031 = 0.31
        Dim dwFileVersionLSh As Short '  e.g. = 0x00000031 = 0.31
        Dim dwProductVersionMSl As Short '  e.g. = 0x00030010 = 3.10
        Dim dwProductVersionMSh As Short '  e.g. = 0x00030010 = 3.10
        Dim dwProductVersionLSl As Short '  e.g. = 0x00000031 = 0.31
        Dim dwProductVersionLSh As Short '  e.g. = 0x00000031 = 0.31
        Dim dwFileFlagsMask As Integer
        Dim dwFileFlags As Integer
        Dim dwFileOS As Integer
        Dim dwFileType As Integer
        Dim dwFileSubtype As Integer
        Dim dwFileDateMS As Integer
        Dim dwFileDateLS As Integer
    End Structure
    Public Enum FileComparison
        fcOlder = 0
        fcEquivalent = 1
        fcNewer = 2
    End Enum
    Public Function FncCheckADVAPI32(Optional ByRef ErrMsg As String = "") As Boolean
        '***************************************************
        '* 処理：ADVAPI32.DLL（ライブラリが4.0以上なければだめ）*
        '* 戻値：True－正常終了、False－処理失敗    　　      *
        '***************************************************
        Dim ret As Integer
        Dim DummyHandle As Integer
        Dim FileInfoSize As Integer
        Dim lpBuffer As Integer
        Dim infBuffer As VS_FIXEDFILEINFO
        Dim FName As String
        Dim FVer_Now(0 To 3) As Short
        Dim FVer_Old(0 To 3) As Short
        Dim FVer_New(0 To 3) As Short
        Dim i As Integer
        i = 0
        On Error GoTo Err_Renamed

        FncCheckADVAPI32 = False
        '    ADVAPI32.DLLバージョンを取得/*
        FName = "ADVAPI32.DLL"
        FileInfoSize = GetFileVersionInfoSize(FName, DummyHandle)
        If FileInfoSize < 1 Then
            Exit Function
        End If
        Dim lpData(FileInfoSize) As Byte
        ret = GetFileVersionInfo(FName, i, FileInfoSize, lpData)

        ret = VerQueryValue(lpData, "\", lpBuffer, FileInfoSize)

        MoveMemory(infBuffer, lpBuffer, Len(infBuffer))
        With infBuffer
            FVer_Now(0) = VB6.Format(.dwFileVersionMSh)
            FVer_Now(1) = VB6.Format(.dwFileVersionMSl)
            FVer_Now(2) = VB6.Format(.dwFileVersionLSh)
            FVer_Now(3) = VB6.Format(.dwFileVersionLSl)
            FVer_Old(0) = VB6.Format(.dwProductVersionMSh)
            FVer_Old(1) = VB6.Format(.dwProductVersionMSl)
            FVer_Old(2) = VB6.Format(.dwProductVersionLSh)
            FVer_Old(3) = VB6.Format(.dwProductVersionLSl)
        End With
        FVer_New(0) = 4
        FVer_New(1) = 0
        FVer_New(2) = 950
        FVer_New(3) = 0
        If FncIsNewerVer(FVer_Now, FVer_New) = False Then
            ErrMsg = "ADVAPI32.DLLのﾊﾞｰｼﾞｮﾝが" & FVer_Now(0) & "."
            ErrMsg = ErrMsg & FVer_Now(1) & "."
            ErrMsg = ErrMsg & FVer_Now(2) & "."
            ErrMsg = ErrMsg & FVer_Now(3)
            ErrMsg = ErrMsg & "です。" & vbCrLf
            ErrMsg = ErrMsg & "ADVAPI32.DLLのﾊﾞｰｼﾞｮﾝが" & FVer_New(0) & "."
            ErrMsg = ErrMsg & FVer_New(1) & "."
            ErrMsg = ErrMsg & FVer_New(2) & "."
            ErrMsg = ErrMsg & FVer_New(3)
            ErrMsg = ErrMsg & "より新しいﾊﾞｰｼﾞｮﾝを使用してください。"
            Exit Function
        End If

        FncCheckADVAPI32 = True
        Exit Function

        '***< ERROR 処理 > *********************************************************************
Err_Renamed:
        ErrMsg = Err.Description
        Exit Function

    End Function
    ''' <summary>
    ''' Looks up each DLL by name with SearchPath, passing a null path so the default search order
    ''' is used. An empty result counts as missing: a critical message box is shown and False is
    ''' returned at the first missing DLL. Runtime errors are shown under AppTitle and also leave
    ''' the result False.
    ''' </summary>
    Private Function FncCheckAPI() As Boolean
        '***************************************************************************
        '* 処理：APIの存在チェック                                                 　*
        '* 戻値：True－正常終了、False－処理失敗                                    *
        '***************************************************************************
        Dim APIhandle As Integer
        Dim APIpath As VB6.FixedLengthString = New VB6.FixedLengthString(255)
        Dim APIfile As VB6.FixedLengthString = New VB6.FixedLengthString(255)
        Dim APIstr As String
        Dim errstr As String
        Dim APIret As Integer

        On Error GoTo Err_Renamed
        FncCheckAPI = False

        '    CAB32.DLLの存在をチェック/*
        APIhandle = 0
        APIpath.Value = Nothing
        APIfile.Value = Nothing
        APIstr = Nothing
        ' SearchPath returns the length of the path it wrote into the 255-character buffer, or 0,
        ' so Left trims the padding and gives "" when nothing was found.
        APIhandle = SearchPath(Nothing, "CAB32.DLL", Nothing, 255, APIpath.Value, APIfile.Value)
        APIstr = Left(APIpath.Value, APIhandle)
        If APIstr = "" Then
            MsgBox("CAB32.DLLが見つかりません!!", MsgBoxStyle.Critical, "Error")
            Exit Function
        End If
        '    CAPICOM.DLLの存在をチェック/*
        APIhandle = 0
        APIpath.Value = Nothing
        APIfile.Value = Nothing
        APIstr = Nothing
        APIhandle = SearchPath(Nothing, "CAPICOM.DLL", Nothing, 255, APIpath.Value, APIfile.Value)
        APIstr = Left(APIpath.Value, APIhandle)
        If APIstr = "" Then
            MsgBox("CAPICOM.DLLが見つかりません!!", MsgBoxStyle.Critical, "Error")
            Exit Function
        End If

        FncCheckAPI = True
        Exit Function

Err_Renamed:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, AppTitle)
    End Function
    Private Function FncIsNewerVer(ByRef sSrcVer As Short(), ByRef sDestVer As Short()) As Boolean
        '***************************************************************************
        '* 処理：バージョンチェック
        '* 戻値：True－正常終了、False－処理失敗
        '***************************************************************************
        FncIsNewerVer = False
        If sSrcVer(0) > sDestVer(0) Then
            GoTo BreakPT
        ElseIf sSrcVer(0) < sDestVer(0) Then
            GoTo PassPT
        End If
        If sSrcVer(1) > sDestVer(1) Then
            GoTo BreakPT
        ElseIf sSrcVer(1) < sDestVer(1) Then
            GoTo PassPT
        End If
        If sSrcVer(2) > sDestVer(2) Then
            GoTo BreakPT
        ElseIf sSrcVer(2) < sDestVer(2) Then
            GoTo PassPT
        End If
        If sSrcVer(3) > sDestVer(3) Then
            GoTo BreakPT
        ElseIf sSrcVer(3) = sDestVer(3) Then
            FncIsNewerVer = True
        End If
PassPT:
        Exit Function
BreakPT:
        FncIsNewerVer = True
    End Function

End Module
