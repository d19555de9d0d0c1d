''' <summary>
''' Wraps the cab32 library so that callers can build or unpack a cabinet file by setting properties
''' and then calling Cabcmp with a form. Cabcmp stores the form and runs FncCabcmp, which asks the
''' library whether InFile is already an archive. If it is not, the folder or file is compressed; if
''' it is, the archive is extracted to a folder named after it. The command line is built from the
''' Silent, OverWrite, MODE and LEVEL settings and from paths split by the helper functions, then
''' passed to Cab with the form's window handle. A failure leaves a message for GetErrMsg, and that
''' message is cleared at the start of every run.
''' </summary>
Friend Class clsCab32

    Private pintMode As Short        ' MODE 1:MSZIP 2:MSLZX 3:MSLZH 4:MSSzDD
    ''' <summary>
    ''' Only modes 2 and 3 append the level to the command, directly after the option letters, as in
    ''' -ml18.
    ''' </summary>
    Private pintLevel As Short       ' LEVEL未設定時MODEに応じて適切な値を設定
    Private pblnSilent As Boolean    ' サイレントモードで行うなら TRUE
    Private pblnOverWrite As Boolean ' 上書きモード FALSE:上書きをしない　TRUE:上書きする
    Private pstrInFile As String     ' 処理対象ファイルのフルパスファイル名
    Private pstrOutFile As String    ' 処理結果ファイルのフルパスファイル名
    Private pstrErrMsg As String     ' CAB API エラーメッセージ
    Private pobjForm As Form         ' Cab API を呼び出す親フォーム

    ''' <summary>
    ''' FncCabcmp passes an empty output string with size 0, so only the integer return code is
    ''' examined.
    ''' </summary>
    Private Declare Function Cab Lib "CAB32" Alias "Cab" (ByVal hwnd As Integer, ByVal szCmdLine As String, ByVal SzOutput As String, ByVal dwSize As Integer) As Integer   ' 圧縮コマンド
    Private Declare Function CabGetVersion Lib "CAB32" Alias "CabGetVersion" () As Integer                                                                            ' ヴァージョンＩＤ取得
    Private Declare Function CabGetBackGroundMode Lib "CAB32" Alias "CabGetBackGroundMode" () As Integer                                                              ' バックグラウンドモード取得
    Private Declare Function CabSetBackGroundMode Lib "CAB32" Alias "CabSetBackGroundMode" (ByVal bBackGroundMode As Boolean) As Integer                              ' バックグラウンドモード設定
    Private Declare Function CabGetCursorMode Lib "CAB32" Alias "CabGetCursorMode" () As Integer                                                                      ' マウスカーソル表示モード取得
    Private Declare Function CabSetCursorMode Lib "CAB32" Alias "CabSetCursorMode" (ByRef CursolMode As Boolean) As Integer                                           ' マウスカーソル表示モード設定
    Private Declare Function CabGetRunning Lib "CAB32" Alias "CabGetRunning" () As Integer                                                                            ' 動作状態取得
    ''' <summary>
    ''' FncCabcmp calls this with mode 1 and treats a zero result as "compress this input"; any
    ''' other result selects extraction.
    ''' </summary>
    Private Declare Function CabCheckArchive Lib "CAB32" Alias "CabCheckArchive" (ByVal szFileName As String, ByVal iMode As Integer) As Integer                       ' CABファイル判定

    '*************************************************************************
    '**機能   拡張子を削除するための関数
    '**注意   N/A
    '**改訂   '07.05.16(火) 新規作成
    '*************************************************************************
    Private Function FncDelExt(ByRef FileName As String) As String
        Dim Pos As Integer

        ' Scans back from the last character to the last dot and cuts just before it. For
        ' C:\data\a.txt the dot is at position 10 and C:\data\a is returned. With no dot the loop
        ' stops at 0 and the name is returned unchanged.
        Pos = Len(FileName)

        While Not (Mid(FileName, Pos, 1) = ".")
            Pos = Pos - 1
            If (Pos = 0) Then
                Exit While
            End If
        End While

        If (Pos > 0) Then
            FncDelExt = Left(FileName, Pos - 1)
        Else
            FncDelExt = FileName
        End If

    End Function

    '*************************************************************************
    '**機能   CabAPIを使用してcabファイルの作成・解凍を行う
    '**概要   SUCCESS：True  ERROR：False
    '**注意   N/A
    '**改訂   '07.05.16(火) 新規作成
    '*************************************************************************
    Private Function FncCabcmp() As Boolean

        ' Any runtime error below jumps to ErrHundler, including reading the handle of a form that
        ' was never passed in, and the function then returns the False set on entry.
        On Error GoTo ErrHundler

        FncCabcmp = False
        ' Cleared at the start so that a message from an earlier failed run does not remain after
        ' a successful one.
        pstrErrMsg = ""

        Dim iRC As Integer   ' 戻り値
        Dim strCmdLine As String
        Dim strMakeDir As String

        strCmdLine = ""
        Dim strTargetDir As String
        Dim MakeFile As String
        Dim DelExtFileName As String
        Dim MakeDir As String
        Dim DirMemberSplit As String
        Dim pbsl As String

        Dim pstrInFileOld As String

        pstrInFileOld = pstrInFile
        Dim MyDir As New System.IO.DirectoryInfo(pstrInFile)
        Dim strExtractDir As String

        If CabCheckArchive(pstrInFile, 1) = 0 Then
            pstrInFile = pstrInFileOld
            strCmdLine = strCmdLine & "-a" & " " & "-r"

            'サイレントモードなら -i を追加
            If pblnSilent Then strCmdLine = strCmdLine & " " & "-i"

            If pblnOverWrite Then strCmdLine = strCmdLine & " " & "-o"

            ' Appends the compression option. For example, MODE 2 with LEVEL 15, silent and
            ' overwrite gives -a -r -i -o -ml15 so far. An unknown mode falls back to -mz, which
            ' matches the MODE setter's fallback.
            If pintMode = 1 Then
                strCmdLine = strCmdLine & CabMZ
            ElseIf pintMode = 2 Then
                strCmdLine = strCmdLine & CabML & pintLevel
            ElseIf pintMode = 3 Then
                strCmdLine = strCmdLine & CabMQ & pintLevel
            ElseIf pintMode = 4 Then
                strCmdLine = strCmdLine & CabMS
            Else
                strCmdLine = strCmdLine & CabMZ
            End If

            strCmdLine = strCmdLine & " "

            ' A folder input is archived whole. The default output is the folder path plus .cab,
            ' placed beside the folder, and the source is given as the folder with a trailing
            ' backslash and the mask *.*.
            If MyDir.Exists Then
                If pstrOutFile = "" Then
                    strCmdLine = strCmdLine & Chr(34) & pstrInFile & ".cab" & Chr(34)
                Else
                    strCmdLine = strCmdLine & Chr(34) & pstrOutFile & Chr(34)
                End If
                strCmdLine = strCmdLine & " "
                strCmdLine = strCmdLine & Chr(34) & pstrInFile & "\" & Chr(34)
                strCmdLine = strCmdLine & " " & "*.*"
            Else
                ' For a single file the split returns its folder with a trailing backslash and
                ' sets MakeFile to the bare name. For example, C:\data\a.txt yields C:\data\ and
                ' a.txt, and the default output is C:\data\a.cab.
                strTargetDir = FncGetDirectoryMemberSplit(pstrInFile, MakeDir, MakeFile)

                DelExtFileName = FncDelExt(pstrInFile)

                strCmdLine = strCmdLine & " "
                If pstrOutFile = "" Then
                    strCmdLine = strCmdLine & Chr(34) & DelExtFileName & ".cab" & Chr(34)
                Else
                    strCmdLine = strCmdLine & Chr(34) & pstrOutFile & Chr(34)
                End If
                strCmdLine = strCmdLine & " "
                strCmdLine = strCmdLine & Chr(34) & strTargetDir & Chr(34)
                strCmdLine = strCmdLine & " "
                strCmdLine = strCmdLine & Chr(34) & MakeFile & Chr(34)
            End If
        Else
            ' CABを解凍
            strCmdLine = strCmdLine & "-x"

            If pblnOverWrite Then strCmdLine = strCmdLine & " " & "-o"

            'サイレントモードなら -i を追加
            If pblnSilent Then strCmdLine = strCmdLine & " " & "-i"

            '解凍先(ディレクトリ)
            DirMemberSplit = FncGetDirectoryMemberSplit(pstrInFile, MakeDir, MakeFile)
            ' The extraction target is the archive's folder plus its name without extension, so
            ' C:\data\a.cab extracts into C:\data\a\.
            strMakeDir = DirMemberSplit & MakeDir

            '解凍フォルダーの名前
            strExtractDir = strMakeDir
            ' Gives the backslash still needed so that the target passed to the library ends in a
            ' single separator.
            pbsl = FncGetpbsl(strExtractDir)

            strCmdLine = strCmdLine & " " & Chr(34) & pstrInFile & Chr(34)
            strCmdLine = strCmdLine & " " & Chr(34) & DirMemberSplit & MakeDir & pbsl & Chr(34) & " " & "*.*"
        End If

        ' API call
        iRC = Cab(pobjForm.Handle.ToInt32, strCmdLine, "", 0)

        ' Zero is the only success value. Any other return is reported in hexadecimal, so 255 is
        ' shown as 0xFF.
        If iRC <> 0 Then
            pstrErrMsg = "圧縮解凍処理にに失敗しました。Error Code:0x" & Hex(iRC)
        Else
            FncCabcmp = True
        End If

        Exit Function

ErrHundler:
        ' A message already stored by this call is kept; the runtime error text is used only when none is set.
        If pstrErrMsg = "" Then
            pstrErrMsg = Err.Description
        End If

    End Function

    '*************************************************************************
    '**注意   N/A
    '**改訂   '07.05.16(火) 新規作成
    '*************************************************************************

    Private Function FncGetDirectoryMemberSplit(ByRef FileName As String, ByRef MakeDir As String, ByRef MakeFile As String) As String

        MakeDir = ""
        MakeFile = ""

        Dim i, DotPosition As Short
        Dim No As String = ""
        Dim no1 As String = ""
        i = 0
        DotPosition = 0

        ' Walks back from the end until a backslash is found, with i counting the characters
        ' passed. The first dot met sets DotPosition to the extension length including the dot.
        ' For C:\data\a.txt the loop stops at i = 5 with DotPosition = 4.
        While Not (Mid(FileName, Len(FileName) - i, 1) = "\") Or Len(FileName) <= i
            i = i + 1

            If (Mid(FileName, Len(FileName) - i, 1) = ".") And (DotPosition = 0) Then
                DotPosition = i + 1
            End If
        End While

        ' Splits at that backslash: the folder part keeps its trailing backslash (C:\data\), and
        ' the name part is the last i characters (a.txt).
        no1 = Left(FileName, Len(FileName) - i)
        No = Right(FileName, i)

        MakeFile = No
        ' Drops the extension length from the name, giving a. With no dot, DotPosition stays 0 and
        ' the whole name is kept.
        MakeDir = Left(No, Len(No) - DotPosition)
        FncGetDirectoryMemberSplit = no1

    End Function

    '*************************************************************************
    '**機能   pbslを取り出す
    '**注意   N/A
    '**改訂   '07.05.16(火) 新規作成
    '*************************************************************************

    Private Function FncGetpbsl(ByRef FileName As String) As String

        ' Returns the separator needed to end the path with a backslash: nothing if it already has
        ' one, otherwise one backslash.
        If Right(FileName, 1) = "\" Then
            FncGetpbsl = ""
        Else
            FncGetpbsl = "\"
        End If

    End Function

    '*************************************************************************
    '**機能    圧縮解凍を行う （FncCabcmpのラッパー関数）
    '**改訂   '07.05.16(火) 新規作成
    '*************************************************************************
    Public Function Cabcmp(ByRef vNewValue As Form) As Boolean
        '呼出元のフォームをpobjForm に移し替えする (CabによってpobjFormを結ぶときに必要）
        pobjForm = vNewValue
        ' The form is stored first because FncCabcmp passes its window handle to the library.
        Cabcmp = FncCabcmp()

    End Function

    '*************************************************************************
    '**機能    エラーメッセージを返す READ ONLY
    '**改訂   '07.05.16(火) 新規作成
    '*************************************************************************
    Public ReadOnly Property GetErrMsg() As String
        Get
            ' Holds the message from the last Cabcmp call; it is empty after a successful call.
            GetErrMsg = pstrErrMsg
        End Get
    End Property

    ''' <summary>
    ''' Full path of a folder or file to compress, or of a cabinet to extract; FncCabcmp picks the
    ''' operation from this path.
    ''' </summary>
    Public Property InFile() As String
        Get
            InFile = pstrInFile
        End Get
        Set(ByVal vNewValue As String)
            pstrInFile = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' When empty, compression derives the archive name from InFile. Extraction does not read this
    ''' value.
    ''' </summary>
    Public Property OutFile() As String
        Get
            OutFile = pstrOutFile
        End Get
        Set(ByVal vNewValue As String)
            pstrOutFile = vNewValue
        End Set
    End Property

    Public Property MODE() As Short
        Get
            MODE = pintMode
        End Get
        Set(ByVal vNewValue As Short)
            ' Every mode resets the level to its default, so LEVEL must be set after MODE. Any
            ' value other than 1 to 4 becomes mode 1 with level 0.
            If vNewValue = 1 Then
                pintLevel = 0
            ElseIf vNewValue = 2 Then
                pintLevel = 15
            ElseIf vNewValue = 3 Then
                pintLevel = 1
            ElseIf vNewValue = 4 Then
                pintLevel = 0
            Else
                vNewValue = 1
                pintLevel = 0
            End If
            pintMode = vNewValue
        End Set
    End Property

    Public Property LEVEL() As Short
        Get
            LEVEL = pintLevel
        End Get
        Set(ByVal vNewValue As Short)
            ' Clamps against the current mode. Modes 1 and 4 force 0, mode 2 keeps 15 to 21 and
            ' otherwise uses 15, and mode 3 keeps 1 to 7 and otherwise uses 7. For example, mode 3
            ' with 9 becomes 7, and mode 2 with 22 becomes 15.
            If pintMode = 1 Then
                vNewValue = 0
            ElseIf pintMode = 2 Then
                If (15 <= vNewValue And vNewValue <= 21) Then
                Else
                    vNewValue = 15
                End If
            ElseIf pintMode = 3 Then
                If (1 <= vNewValue And vNewValue <= 7) Then
                Else
                    vNewValue = 7
                End If
            ElseIf pintMode = 4 Then
                vNewValue = 0
            End If
            pintLevel = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' When true, -i is added to both the compress and the extract command.
    ''' </summary>
    Public Property Silent() As Boolean
        Get
            Silent = pblnSilent
        End Get
        Set(ByVal vNewValue As Boolean)
            pblnSilent = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' When true, -o is added to both the compress and the extract command.
    ''' </summary>
    Public Property OverWrite() As Boolean
        Get
            OverWrite = pblnOverWrite
        End Get
        Set(ByVal vNewValue As Boolean)
            pblnOverWrite = vNewValue
        End Set
    End Property

    ''' <summary>
    ''' Each option string begins with a space so it can be appended directly. The level follows -ml
    ''' or -mq with no separator.
    ''' </summary>
    Private Const CabMZ As String = " -mz"
    Private Const CabML As String = " -ml"
    Private Const CabMQ As String = " -mq"
    Private Const CabMS As String = " -ms"

    ''' <summary>
    ''' Defaults to mode 1 with level 0 and both switches off; InFile and OutFile are left unset.
    ''' </summary>
    Private Sub Class_Initialize_Renamed()
        pintMode = 1
        pintLevel = 0
        pblnSilent = False
        pblnOverWrite = False
    End Sub
    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub

End Class

#Region " History Log"
'********************************************************************************
'  名称   : clsCab32.cls
'  機能   : ダイナライブラリから移植
'           cab32.dll を使用して圧縮、解凍機能を持つ
'  処理の概要: 実際に圧縮解凍を行う処理はcab32.dll へ委譲するため、本モジュールは
'              そのラッパークラスとして、プロパティの設定、及び処理したいフォルダと
'              ファイル名を引き渡すためのインターフェース部分と解凍先、作成ファイル名の
'              指定を行う
' --------------------------------------------------------------------------------
'  '07.05.16(火) 新規作成
'********************************************************************************
#End Region
