' Reads and writes entries in Windows ini files through the kernel32 profile functions. Callers
' either pass the file, section and key on each call, or store them once through the Path or
' PathIniFile, Section and Key properties. In the second case they then read or write through
' GetIni, WriteValue or the Value property. Reads return text in both modes, with integer reads
' converted to a string, and report no errors. Write failures return False and leave a message
' that GetErrMessage returns, and Option Strict Off permits the implicit Integer-to-String
' conversions the read routines rely on.
Option Strict Off
Option Explicit On

Friend Class clsIniFile

    '-------------------------------------------------------------------------------
    '   オブジェクト            ：clsIniFile.vb
    '
    '   クラス名                ：clsIniFile
    '
    '   機能                    ：iniファイルの読み書きを行う（Win32API使用）
    '-------------------------------------------------------------------------------

    '   iniファイル読み込み(ＡＰＩのGetPrivateProfileStringを実行する為の定数)
    '   GetPrivateProfileStringメソッドはwindowsのkernel32の内部にある為、
    '   下記変数宣言をVBのソースコード内に記載しないとコンパイルできない。
    '   デバックする場合にVBのプロパティーから使用可能ライブラリーとすること
    Private Declare Function GetPrivateProfileString Lib "kernel32" _
      Alias "GetPrivateProfileStringA" (ByVal lpApplicationName As String, _
      ByVal lpKeyName As String, _
      ByVal lpDefault As String, _
      ByVal lpReturnedString As String, _
      ByVal nSize As Integer, _
      ByVal lpFileName As String) As Integer
    '   iniファイル書き込み
    Private Declare Function WritePrivateProfileString Lib "kernel32" _
      Alias "WritePrivateProfileStringA" (ByVal lpApplicationName As String, _
      ByVal lpKeyName As String, _
      ByVal lpString As String, _
      ByVal lpFileName As String) As Integer

    '   iniファイル読み込み(ファイルから数値を取得)
    Private Declare Function GetPrivateProfileInt Lib "kernel32" _
      Alias "GetPrivateProfileIntA" (ByVal lpApplicationName As String, _
      ByVal lpKeyName As String, _
      ByVal nDefault As Integer, _
      ByVal lpFileName As String) As Integer

    '   エラーメッセージ
    Private Declare Function FormatMessage Lib "kernel32" _
     Alias "FormatMessageA" (ByVal dwFlags As Integer, _
     lpSource As Integer, _
     ByVal dwMessageId As Integer, _
     ByVal dwLanguageId As Integer, _
     ByVal lpBuffer As String, _
     ByVal nSize As Integer, _
     Arguments As String) As Integer

    ''' <summary>
    ''' FormatMessage looks the code up in the system message table and writes into the buffer the
    ''' caller supplies; with FORMAT_MESSAGE_IGNORE_INSERTS it leaves %1-style inserts unfilled.
    ''' </summary>
    Private Const FORMAT_MESSAGE_FROM_SYSTEM = &H1000   ' システムメッセージテーブルよりめっせーじの検索
    Private Const FORMAT_MESSAGE_IGNORE_INSERTS = &H200
    '-------------------------------------------------------------------------------
    '   機能    ：Win32APIを使用しiniファイルの設定値を読み込む（数値）
    '   引数    ：
    '   戻り値  ：iniファイルの読込内容
    '   補足    ：
    '-------------------------------------------------------------------------------
    Private Function GetIniInt(ByVal garSection As String, _
            ByVal garKey As String, ByVal garFileName As String) As String

        ' GetPrivateProfileInt returns the default 0 when the key is missing; the Integer result
        ' becomes decimal text through the String return type, e.g. 15 returns "15".
        GetIniInt = GetPrivateProfileInt(garSection, garKey, 0, garFileName)

    End Function

    '-------------------------------------------------------------------------------
    '   機能    ：Win32APIを使用しiniファイルの設定値を読み込む（文字列）
    '   引数    ：
    '   戻り値  ：iniファイルの読込内容
    '   補足    ：
    '-------------------------------------------------------------------------------
    Private Function GetIniString(ByVal garSection As String, _
            ByVal garKey As String, ByVal garFileName As String) As String

        ' Holds the character count the API copied; the result is taken from the buffer instead.
        Dim gintret As Integer      '   戻り値
        Dim gstrRetBuf As String    '   読み込み文字列戻り領域

        ' A 255-character buffer of Chr(0); the API copies at most 254 characters plus a
        ' terminator, so longer values come back cut short, and the final Replace strips the
        ' terminator and all unused padding.
        gstrRetBuf = New String(Chr(0), 255)

        Dim gvarDef As String
        ' An empty default makes a missing section or key return an empty string.
        gvarDef = ""
        '   ＡＰＩの実行
        gintret = GetPrivateProfileString(garSection, garKey, gvarDef, _
                        gstrRetBuf, 255, garFileName)

        '   iniファイルの読込内容を取得
        GetIniString = Replace(gstrRetBuf, Chr(0), "")

    End Function

    '-------------------------------------------------------------------------------
    '   機能    ：Win32APIを使用した処理エラーのエラーメッセージを取得する
    '   引数    ：i : lCode
    '   戻り値  ：エラーメッセージ
    '   補足    ：なし 
    '-------------------------------------------------------------------------------
    Private Function FncMessageText(ByVal lCode As Integer) As String

        ' Any runtime error jumps to the label below, which returns the generic message, so a
        ' caller always gets text back.
        On Error GoTo errFncMessageText

        Dim sMsg As String
        Dim sLcode As Integer
        Dim sFlag As Integer


        ' 256 spaces of room, matching the nSize of 256 passed to FormatMessage.
        sMsg = Space(256)

        sFlag = FORMAT_MESSAGE_FROM_SYSTEM Or FORMAT_MESSAGE_IGNORE_INSERTS
        ' lpSource is not consulted with FROM_SYSTEM, and language id 0 lets the system choose the
        ' message language; the return is the number of characters written.
        sLcode = FormatMessage(sFlag, 0, lCode, 0, sMsg, 256, 0)
        If sLcode > 0 Then
            ' The count excludes the terminator, so Left keeps exactly the message; system texts
            ' normally end in a line break, which is kept.
            FncMessageText = Left(sMsg, sLcode)
        Else
            '文字コード 512 以降のエラーでその詳細がメッセージテーブルに登録されていない場合、
            '     FormatMessage 関数は 0 を返します。
            '     この場合は、GetLastError を呼び出しても 
            '     ERROR_MR_MID_NOT_FOUND (317) は返されません。 
            FncMessageText = "登録されていない、ｼｽﾃﾑｴﾗｰが発生しました。"
        End If

        Exit Function

errFncMessageText:
        FncMessageText = "登録されていない、ｼｽﾃﾑｴﾗｰが発生しました。"

    End Function

    '-------------------------------------------------------------------------------
    '   機能    ：Win32APIを使用しiniファイルの設定値を書き込む
    '   引数    ：なし
    '   戻り値  ：True: 正常 / False:異常
    '   補足    ：なし
    '-------------------------------------------------------------------------------
    Private Function WriteValueString(ByVal garSection As String, _
                ByVal garKey As String, ByVal garValue As String, _
                ByVal garFileName As String) As Boolean

        ' Runtime errors in the API call or in building the message go to errWriteValue.
        On Error GoTo errWriteValue

        Dim lngRetCode As Integer   '戻り値
        ' The API returns nonzero on success; success maps to code 0 so a single Select Case
        ' decides the outcome.
        If WritePrivateProfileString(garSection, garKey, garValue, garFileName) <> 0 Then
            lngRetCode = 0
        Else
            ' On failure the last Win32 error is read straight after the call before any other
            ' API call can overwrite it.
            lngRetCode = Err.LastDllError
        End If

        Select Case lngRetCode
            Case 0
                WriteValueString = True
            Case Else
                ' A nonzero code leaves the result at its default False and stores the system text
                ' for that code, prefixed with the routine name, in pstrErrMsg.
                pstrErrMsg = FncMessageText(lngRetCode)
                pstrErrMsg = "WriteValueString INIﾌｧｲﾙ書込みｴﾗｰ。 " & pstrErrMsg
                Exit Function
        End Select

        Exit Function

errWriteValue:
        ' The error path also reports False, with a message built from the VB error description.
        WriteValueString = False
        pstrErrMsg = Err.Description
        pstrErrMsg = "WriteValue INIﾌｧｲﾙ書込みｴﾗｰ。 " & pstrErrMsg

    End Function

    ''' <summary>
    ''' File path shared by the PathIniFile and Path properties; together with pstrSection and
    ''' pstrKey it addresses the entry used by GetIni, WriteValue and Value.
    ''' </summary>
    Private pstrIniFile As String
    Private pstrSection As String
    Private pstrKey As String
    Private pintValue As Short
    Private pstrValue As String
    ''' <summary>
    ''' Last write error; only the write path sets it and nothing clears it, so after a later
    ''' successful write GetErrMessage still returns the earlier message.
    ''' </summary>
    Private pstrErrMsg As String

    '-------------------------------------------------------------------------------
    '   機能    ：エラーが発生した時のメッセージを返す
    '   引数    ：なし
    '   戻り値  ：エラーメッセージ
    '   補足    ：なし
    '-------------------------------------------------------------------------------
    Public Function GetErrMessage() As String
        GetErrMessage = pstrErrMsg
    End Function

    '-------------------------------------------------------------------------------
    '   機能    ：入力をもとにiniファイルの設定値を読み込む
    '   引数    ：  In  Path                ：ファイルのフルパス
    '               In  Section             : セクション
    '               In  Key                 : キー
    '               In  Mode                : 0:文字列 / 1:数値
    '   戻り値  ：iniファイルの設定値
    '   補足    ：なし
    '-------------------------------------------------------------------------------
    Public Function GetValue(ByVal Path As String, _
            ByVal [Section] As String, _
            ByVal [Key] As String, _
            Optional ByVal iMode As Short = 0) As String

        ' Mode 0 reads text, mode 1 reads an integer and returns it as text; any other mode leaves
        ' the result as Nothing.
        If iMode = 0 Then
            GetValue = GetIniString([Section], [Key], Path)
        ElseIf iMode = 1 Then
            GetValue = GetIniInt([Section], [Key], Path)
        End If

    End Function

    '-------------------------------------------------------------------------------
    '   機能    ：読み込むと設定されている項目を基にiniファイルの設定値を読み込む
    '   引数    ：In Mode                ：0:文字列 / 1:数値
    '   戻り値  ：iniファイルの設定値
    '   補足    ：なし
    '-------------------------------------------------------------------------------
    Public Function GetIni(Optional ByVal iMode As Short = 0) As String

        ' Same mode rules as GetValue, applied to the path, section and key stored through the
        ' properties, so those must be set first.
        If iMode = 0 Then
            GetIni = GetIniString(pstrSection, pstrKey, pstrIniFile)
        ElseIf iMode = 1 Then
            GetIni = GetIniInt(pstrSection, pstrKey, pstrIniFile)
        End If

    End Function

    '-------------------------------------------------------------------------------
    '   機能    ：書き込み項目を入力として提供してもらい書込みを行う
    '   引数    ：  In vNewValue            : 新しい値
    '               In Path                 :ファイルのフルパス
    '               In Section              : セクション
    '               In Key                   : キー
    '   更新    ：pstrErrMsg: エラーメッセージ
    '   戻り値  ：True: 正常 / False:異常
    '   補足    ：元々WriteValueStringのﾗｯﾌﾟ・ファンクション
    '             KeyやSectionに依存しない為に独立させた。
    '-------------------------------------------------------------------------------
    Public Function WriteIniValue(ByVal vNewValue As String, _
                 Optional ByVal Section As String = "", _
                 Optional ByVal Key As String = "", _
                 Optional ByVal Path As String = "") As Boolean


        ' Argument order differs from WriteValueString: the new value comes first here and third
        ' there; the empty-string defaults are passed on unchanged.
        WriteIniValue = WriteValueString(Section, Key, vNewValue, Path)

    End Function

    '-------------------------------------------------------------------------------
    '   機能    ：書き込み項目を類推し書込みを行う
    '   引数    ：  In vNewValue            : 新しい値
    '   更新    ：pstrErrMsg: エラーメッセージ
    '   戻り値  ：True: 正常 / False:異常
    '   補足    ：元々WriteValueStringのﾗｯﾌﾟ・ファンクション
    '-------------------------------------------------------------------------------
    Public Function WriteValue(ByVal vNewValue As String) As Boolean
        ' Writes to the stored path, section and key; the result and any message follow
        ' WriteValueString.
        WriteValue = WriteValueString(pstrSection, pstrKey, vNewValue, pstrIniFile)
    End Function

    Public Property PathIniFile() As String
        Get
            PathIniFile = pstrIniFile
        End Get
        Set(ByVal Value As String)
            pstrIniFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Second name for the field behind PathIniFile; setting either one changes both.
    ''' </summary>
    Public Property Path() As String
        Get
            Path = pstrIniFile
        End Get
        Set(ByVal Value As String)
            pstrIniFile = Value
        End Set
    End Property

    ''' <summary>
    ''' Reads and writes the entry addressed by Path, Section and Key.
    ''' </summary>
    Public Property Value() As String
        Get
            ' Get always reads in string mode.
            Value = GetIni()
        End Get
        Set(ByVal NewValue As String)
            ' The Boolean result of the write is dropped, so a failed write through Value shows
            ' only in GetErrMessage.
            WriteValue(NewValue)
        End Set
    End Property

    Public Property Section() As String
        Get
            Section = pstrSection
        End Get
        Set(ByVal Value As String)
            pstrSection = Value
        End Set
    End Property

    Public Property Key() As String
        Get
            Key = pstrKey
        End Get
        Set(ByVal Value As String)
            pstrKey = Value
        End Set
    End Property

    Public Property strValue() As String
        Get
            strValue = pstrValue
        End Get
        Set(ByVal Value As String)
            pstrValue = Value
        End Set
    End Property

    Public Property lngValue() As Short
        Get
            lngValue = pintValue
        End Get
        Set(ByVal Value As Short)
            pintValue = Value
        End Set
    End Property

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    Private Sub Class_Initialize_Renamed()

    End Sub
End Class
