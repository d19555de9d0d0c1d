' Collects shared helpers for the forms. It declares Win32 constants and functions for the system
' menu, window subclassing, shell special folders and the folder browser. It also provides
' routines that validate a mail address, delete a file or folder tree, show a folder dialog,
' resolve a special folder path, and measure or cut strings by Shift_JIS bytes. The routines keep
' no state of their own and report failure through a False or empty return and, where one exists,
' a ByRef message argument. FncCheckMailAdress relies on LenB to detect double-byte characters,
' and FncDeleteFolder calls itself once for each subfolder.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module basCommon
    '*****************************************************************************************
    '* 概要：　共通処理
    '*****************************************************************************************
    Public Const SC_CLOSE = &HF060       ' x close
    ''' <summary>
    ''' Windows system menu command IDs, as carried in the wParam of WM_SYSCOMMAND, and the MF_
    ''' flags passed to GetSystemMenu, DeleteMenu, InsertMenu and AppendMenu when a form's system
    ''' menu is changed.
    ''' </summary>
    Public Const SC_SIZE = &HF000
    Public Const SC_MAXIMIZE = &HF030
    Public Const SC_RESTORE = &HF120
    Public Const SC_MINIMIZE = &HF020
    Public Const SC_MOVE = &HF010
    Public Const MF_SEPARATOR = &H800
    Public Const MF_BYCOMMAND = &H0
    ''' <summary>
    ''' Passing GWL_WNDPROC to SetWindowLong swaps a window's procedure and returns the previous
    ''' one, and CallWindowProc forwards messages on to that previous procedure.
    ''' </summary>
    Public Const GWL_WNDPROC = (-4)         ' For on Windows 95
    Public Const WM_SYSCOMMAND = &H112      ' For on Windows 95

    Public Declare Function SetWindowLong Lib "user32" Alias "SetWindowLongA" (ByVal hwnd As Integer, ByVal nIndex As Integer, ByVal dwNewLong As Integer) As Integer
    Public Declare Function GetSystemMenu Lib "user32" Alias "GetSystemMenu" (ByVal hwnd As Integer, ByVal bRevert As Integer) As Integer
    Public Declare Function AppendMenu Lib "user32" Alias "AppendMenuA" (ByVal hMenu As Integer, ByVal wFlags As Integer, ByVal wIDNewItem As Integer, ByVal lpNewItem As Object) As Integer
    Public Declare Function DeleteMenu Lib "user32" Alias "DeleteMenu" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer) As Integer
    Public Declare Function InsertMenu Lib "user32" Alias "InsertMenuA" (ByVal hMenu As Integer, ByVal nPosition As Integer, ByVal wFlags As Integer, ByVal wIDNewItem As Integer, ByVal lpNewItem As String) As Integer
    Public Declare Function CallWindowProc Lib "user32" Alias "CallWindowProcA" (ByVal lpPrevWndFunc As Integer, ByVal hwnd As Integer, ByVal msg As Integer, ByVal wParam As Integer, ByRef lParam As Integer) As Integer

    Public Const MF_STRING = &H0    ' Windows start at &H0&
    ''' <summary>
    ''' Command IDs for items added to the system menu, kept distinct from the SC_ values so that a
    ''' WM_SYSCOMMAND handler can compare wParam against 256 and 257 to tell them apart.
    ''' </summary>
    Public Const IDM_MYCMND = 256   ' Windows 95 starts at &H100& (MaxMenuID + 1)
    Public Const IDM_MYCMND2 = 257  ' Note: 95 First few IDs is for DOS_Boxsize.

    '/* SHGetSpecialFolderPath定数/*

    ' とりあえず常と区別がつくように定数宣言と関数宣言に分けて二回あるけど
    ' 本当はそれらもまとめてしまった方がいいかもしれない

    ' デスクトップ-ネット
    Public Const CSIDL_DESKTOP = 0
    ''' <summary>
    ''' Shell special folder numbers for the lngFolder argument of FncGetSpecialFolderPath; they are
    ''' the Windows CSIDL values, which is why the sequence skips numbers such as 12 to 15.
    ''' </summary>
    Public Const CSIDL_INTERNET = 1
    ' スタートメニュー-スタートメニュー
    Public Const CSIDL_PROGRAMS = 2
    Public Const CSIDL_CONTROLS = 3
    Public Const CSIDL_PRINTERS = 4
    Public Const CSIDL_PERSONAL = 5
    Public Const CSIDL_FAVORITES = 6
    Public Const CSIDL_STARTUP = 7
    Public Const CSIDL_RECENT = 8
    Public Const CSIDL_SENDTO = 9
    Public Const CSIDL_BITBUCKET = 10
    Public Const CSIDL_STARTMENU = 11
    ' デスクトップ－デスクトップディレクトリ
    Public Const CSIDL_DESKTOPDIRECTORY = 16
    Public Const CSIDL_DRIVES = 17
    Public Const CSIDL_NETWORK = 18
    Public Const CSIDL_NETHOOD = 19
    Public Const CSIDL_FONTS = 20
    Public Const CSIDL_TEMPLATES = 21
    ' 全ユーザー－スタートメニュー
    Public Const CSIDL_COMMON_STARTMENU = 22
    Public Const CSIDL_COMMON_PROGRAMS = 23 'All Users\Start Menu\Programs
    ' 全ユーザー－スタートアップ
    Public Const CSIDL_COMMON_STARTUP = 24
    ' 全ユーザー－デスクトップディレクトリ
    Public Const CSIDL_COMMON_DESKTOPDIRECTORY = 25
    ' アプリケーションデータ
    Public Const CSIDL_APPDATA = 26
    Public Const CSIDL_PRINTHOOD = 27
    Public Const CSIDL_LOCAL_APPDATA = 28
    Public Const CSIDL_ALTSTARTUP = 29
    Public Const CSIDL_COMMON_ALTSTARTUP = 30
    Public Const CSIDL_COMMON_FAVORITES = 31
    Public Const CSIDL_INTERNET_CACHE = 32
    Public Const CSIDL_COOKIES = 33
    Public Const CSIDL_HISTORY = 34
    ' 全ユーザーアプリケーションデータ
    Public Const CSIDL_COMMON_APPDATA = 35
    Public Const CSIDL_WINDOWS = 36
    Public Const CSIDL_SYSTEM = 37
    ' Program Files ＝ ドライブ:¥Program Files
    Public Const CSIDL_PROGRAM_FILES = 38
    Public Const CSIDL_MYPICTURES = 39
    Public Const CSIDL_PROFILE = 40
    Public Const CSIDL_SYSTEMX86 = 41
    ' Program Files (x86) ＝ ドライブ:¥Program Files (x86)
    Public Const CSIDL_PROGRAM_FILESX86 = 42 ' x86システムのProgram Files
    Public Const CSIDL_PROGRAM_FILES_COMMON = 43
    Public Const CSIDL_PROGRAM_FILES_COMMONX86 = 44
    Public Const CSIDL_COMMON_TEMPLATES = 45
    Public Const CSIDL_COMMON_DOCUMENTS = 46
    Public Const CSIDL_COMMON_ADMINTOOLS = 47
    Public Const CSIDL_ADMINTOOLS = 48
    Public Const CSIDL_CONNECTIONS = 49

    ''' <summary>
    ''' Flags for BROWSEINFO.ulFlags, combined with Or; FncFolderDlg sets only BIF_RETURNONLYFSDIRS,
    ''' so the dialog accepts only file system folders.
    ''' </summary>
    Public Const BIF_RETURNONLYFSDIRS = &H1
    Public Const BIF_DONTGOBELOWDOMAIN = &H2
    Public Const BIF_STATUSTEXT = &H4
    Public Const BIF_RETURNFSANCESTORS = &H8
    Public Const BIF_EDITBOX = &H10
    Public Const BIF_VALIDATE = &H20 'Windows 2000 以降
    Public Const BIF_BROWSEFORCOMPUTER = &H1000
    Public Const BIF_BROWSEFORPRINTER = &H2000
    Public Const BIF_BROWSEINCLUDEFILES = &H4000

    ''' <summary>
    ''' SHBrowseForFolder reads and fills BROWSEINFO and returns an item ID list, or 0 on cancel;
    ''' SHGetPathFromIDList writes that list's path into a caller-sized buffer, and the list must
    ''' then be released with CoTaskMemFree.
    ''' </summary>
    Public Declare Function SHBrowseForFolder Lib "shell32.dll" (ByRef lpBrowseInfo As BROWSEINFO) As Integer
    Public Declare Function SHGetSpecialFolderLocation Lib "shell32" (ByVal hwndOwner As Integer, ByVal nFolder As Integer, ByRef pidl As Integer) As Integer
    Public Declare Function SHGetPathFromIDList Lib "shell32" (ByVal pidl As Integer, ByVal pszPath As String) As Integer
    Public Declare Sub CoTaskMemFree Lib "ole32.dll" (ByVal pv_Renamed As Integer)

    ''' <summary>
    ''' Managed mirror of the Win32 BROWSEINFO structure; the field order must match the native
    ''' layout because SHBrowseForFolder reads the structure by reference.
    ''' </summary>
    Public Structure BROWSEINFO
        Dim hwndOwner As Integer
        Dim pidlRoot As Integer
        Dim pszDisplayName As String
        Dim lpszTitle As String
        Dim ulFlags As Integer
        Dim lpfn As Integer
        Dim lParam As Integer
        Dim iImage As Integer
    End Structure
    Public Function FncCheckMailAdress(ByVal sMailAdress As String, Optional ByRef ErrMsg As String = "") As Boolean
        '*****************************************************************************************
        '* 処理：メールアドレスのチェック
        '*       sMailAdress     :   チェックするメールアドレス                                  *
        '*       ErrMsg          :   メッセージ                                                 *
        '* 戻値：True－正常終了、False－処理失敗                                    　　　        *
        '*****************************************************************************************

        Dim spos As Short
        Dim sstr As String
        Dim stmp As String
        Dim sBinary As Short
        Dim slen, i As Short
        Dim sAtcnt As Short

        '***< ERROR 処理 > *********************************************************************
        On Error GoTo PassPT
        '***************************************************************************************

        '    初期化/*
        FncCheckMailAdress = False

        '    *@*が存在するかチェック/*
        For spos = 1 To Len(sMailAdress)
            sstr = Mid(sMailAdress, spos, 1)
            If StrComp(sstr, "@") = 0 Then
                sAtcnt = sAtcnt + 1
            End If
        Next spos
        If sAtcnt < 1 Then
            ErrMsg = "メールアドレス内に""@""がありません。"
            Exit Function
        ElseIf sAtcnt > 1 Then
            ErrMsg = "メールアドレス内に""@""が複数あります。"
            Exit Function
        End If
        '    全角文字がないかどうかチェック（残念ながら半角カナはとおってしまう）/*
        slen = Len(sMailAdress)
        ' LenB measures each character in Shift_JIS bytes; a full-width character takes 2 bytes
        ' and is rejected.
        For i = 1 To slen
            sstr = Mid(sMailAdress, i, 1)
            stmp = sstr
            sBinary = LenB(stmp)
            If sBinary > 1 Then
                ErrMsg = "メールアドレスに全角は入力できません。"
                Exit Function
            End If
        Next i
        '    使用できる文字だけかどうかチェック/*
        slen = Len(sMailAdress)
        ' Asc codes are checked against ASCII ranges; upper-case A to Z (&H41 to &H5A) is not
        ' among them, so capital letters are rejected.
        For i = 1 To slen
            sstr = Mid(sMailAdress, i, 1)
            sBinary = Asc(sstr)
            If (&H30 <= sBinary And sBinary <= &H39) Then '0..9
            ElseIf (&H61 <= sBinary And sBinary <= &H7A) Then 'a..z
            ElseIf sBinary = &H2E Then '.
            ElseIf sBinary = &H2D Then '-
            ElseIf sBinary = &H40 Then '@
            ElseIf sBinary = &H5F Then '_
            Else
                ErrMsg = "電子メールに使用できない文字が入力されています。"
                Exit Function
            End If
        Next i

        FncCheckMailAdress = True
        Exit Function

' Runtime errors arrive here with the result still False; a message that is already set is kept,
' otherwise the runtime error text is returned.
PassPT:
        If ErrMsg = "" Then
            ErrMsg = Err.Description
        End If

    End Function
    ''' <summary>
    ''' Deletes a single file, or a folder with everything beneath it depth first. Files have their
    ''' attributes cleared and are deleted, subfolders go through a recursive call, and the emptied
    ''' folder is removed last. When a subfolder fails, the walk stops and returns False with that
    ''' call's message, and whatever was already deleted stays deleted. A path that is neither an
    ''' existing folder nor an existing file yields False with a not-found message.
    ''' </summary>
    Public Function FncDeleteFolder(ByVal sPathName As String, Optional ByRef strErrMsg As String = "") As Boolean
        '* 処理：指定されたパスのファイル・ディレクトリを削除(実行ファイルがあれば削除できません)*
        '* 戻値：True－正常終了、False－処理失敗    　　　　　　      *
        '**********************************************************

        Dim lngAttr As Short
        Dim strFileName As String
        Dim strFolder As String
        Dim strPath() As String
        Dim i As Short
        Dim nowPath As String

        '***< ERROR 処理 > *********************************************************************
        On Error GoTo Err_Renamed
        FncDeleteFolder = False
        '***************************************************************************************

        '    対象フォルダの存在チェック/*
        If VB6.Format(Dir(sPathName, FileAttribute.Directory)) <> "" AndAlso (GetAttr(sPathName) And FileAttribute.Directory) = FileAttribute.Directory Then
            '    対象がフォルダの場合、フォルダ配下のファイル・ディレクトリを削除（再起）/*
            strFolder = sPathName & "\"
            ' The attribute mask makes Dir also return hidden, system and read-only entries and
            ' subfolders, so none of them are left behind to block RmDir.
            strFileName = Dir(strFolder, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System Or FileAttribute.Directory)
            '        対象フォルダ内の全ファイルを取得/*
            ReDim strPath(0)
            ' All names are collected before anything is deleted because Dir keeps a single
            ' enumeration, and the recursive call below restarts it; deleting while enumerating
            ' would lose the names that remain.
            Do While VB6.Format(strFileName) <> ""
                ' Skips the current and parent directory entries, which Dir returns when Directory
                ' is in the mask.
                If strFileName <> "." And strFileName <> ".." Then
                    ReDim Preserve strPath(UBound(strPath) + 1)
                    strFileName = VB6.Format(strFolder) & strFileName
                    '                ネストが深くなるため、パスを保存/*
                    strPath(UBound(strPath)) = strFileName
                End If
                strFileName = Dir()
            Loop
            '        配下にファイル・ディレクトリがあれば削除する/*
            If UBound(strPath) = 0 Then
            Else

                For i = 1 To UBound(strPath)
                    '            削除対象がディレクトリか/*
                    If (GetAttr(strPath(i)) And FileAttribute.Directory) = FileAttribute.Directory Then
                        nowPath = strPath(i)
                        If Not FncDeleteFolder(nowPath, strErrMsg) Then
                            Exit Function
                        End If
                    Else
                        ' Clearing the attributes first allows read-only, hidden or system files
                        ' to be deleted.
                        SetAttr(strPath(i), FileAttribute.Normal)
                        System.IO.File.Delete(strPath(i))
                    End If
                Next i

            End If
            '        自分自身も削除する/*
            If Dir(sPathName, FileAttribute.Directory) <> "" Then '                   2003/11/06 67
                RmDir(sPathName)                                    '                   2003/11/06 67
            End If                                                  '                   2003/11/06 67
        Else

            '    対象がファイルの場合、ファイルを単純に削除する/*
            If VB6.Format(Dir(sPathName, FileAttribute.ReadOnly Or FileAttribute.Hidden Or FileAttribute.System)) <> "" Then
                System.IO.File.Delete(sPathName)
            Else
                strErrMsg = "指定されたパスが存在しません。"
                Exit Function
            End If
        End If

        FncDeleteFolder = True
        Exit Function

        '***< ERROR 処理 > *********************************************************************
Err_Renamed:
        ' Keeps a message already set by a failing recursive call; otherwise it stores the runtime
        ' error text, and the result stays False.
        If strErrMsg = "" Then
            strErrMsg = Err.Description
        End If

    End Function
    Public Function FncErrLog(ByVal ErrMsg As String, ByVal ErrFunction As String) As Boolean
        '*********************************************************************************
        '* 処理：エラーログ作成
        '*       ErrMsg      ：メッセージ
        '*       ErrFunction    ：作成関数名
        '* 戻値：True－正常終了、False－処理失敗
        '*********************************************************************************
        Return True

    End Function
    ''' <summary>
    ''' Shows the shell folder picker, owned by the given form and starting at the namespace root,
    ''' and returns the chosen folder's path read from the item ID list, which is then freed. When
    ''' the dialog is cancelled, SHBrowseForFolder returns 0 and the vbCancel value is returned
    ''' instead of a path.
    ''' </summary>
    Public Function FncFolderDlg(ByRef nHwnd As Integer) As String
        '*******************************************************************************************
        '* 概要：フォルダダイアログの表示                                                         *
        '*       nHwnd  :   フォームのウィンドウハンドル
        '*******************************************************************************************
        Dim tBrowseInfo As BROWSEINFO
        Dim idList As Integer
        Dim ret As String
        Dim wTemp As String

        tBrowseInfo.hwndOwner = nHwnd                               '（HOOW TO 該当コード）
        tBrowseInfo.pidlRoot = 0                                    '（HOOW TO 該当コード）
        ' The display name buffer needs at least 260 characters (MAX_PATH) because the dialog
        ' writes the selected item's name into it.
        tBrowseInfo.pszDisplayName = New String(Chr(0), 260) '（HOOW TO 該当コード）
        tBrowseInfo.lpszTitle = "フォルダの選択"                    '（HOOW TO 該当コード）
        tBrowseInfo.lpfn = 0                                        '（HOOW TO 該当コード）
        tBrowseInfo.lParam = 0                                      '（HOOW TO 該当コード）
        tBrowseInfo.ulFlags = BIF_RETURNONLYFSDIRS                  ' BIF_EDITBOX  BIF_BROWSEINCLUDEFILES
        tBrowseInfo.iImage = 0                                      '（HOOW TO 該当コード）
        idList = SHBrowseForFolder(tBrowseInfo)
        wTemp = New String(Chr(0), 256)
        ' A non-zero ID list means a folder was chosen; the shell allocated it, so it is released
        ' with CoTaskMemFree once the path has been read.
        If idList Then
            Call SHGetPathFromIDList(idList, wTemp)
            Call CoTaskMemFree(idList)
            FncFolderDlg = wTemp
        Else
            FncFolderDlg = vbCancel
        End If
    End Function
    ''' <summary>
    ''' Resolves a CSIDL_ number to a file system path. SHGetSpecialFolderLocation yields an item ID
    ''' list, and SHGetPathFromIDList writes its path into a 260-character buffer whose null padding
    ''' is then removed. Any failure returns vbNullString. Virtual folders such as CSIDL_DRIVES have
    ''' no file system path, so SHGetPathFromIDList returns 0 for them and the result is empty.
    ''' </summary>
    Public Function FncGetSpecialFolderPath(ByVal lngFolder As Integer) As String
        '*******************************************************************************************
        '* 処理：ロード ＜ Public Function ＞                                                     　*
        '* 戻値：特殊フォルダのパス、取得できなければ空    　　　　　　      *
        '*******************************************************************************************

        Dim ret As String
        Dim idList As Integer
        Dim wTemp As String

        '***< ERROR 処理 > *********************************************************************
        On Error GoTo Err_Renamed
        FncGetSpecialFolderPath = vbNullString
        '***************************************************************************************

        '    GetSpecialFolder/*
        ret = SHGetSpecialFolderLocation(0, lngFolder, idList)
        If ret <> 0 Then Exit Function

        wTemp = New String(Chr(0), 260)
        ret = SHGetPathFromIDList(idList, wTemp)
        If ret <> 0 Then
            ' Replace strips every Chr(0), turning the fixed 260-character buffer into just the
            ' path.
            FncGetSpecialFolderPath = Replace(wTemp, Chr(0), "")
        End If

        ' Frees the ID list whether or not a path was obtained from it.
        Call CoTaskMemFree(idList)
        Exit Function

Err_Renamed:
        FncGetSpecialFolderPath = vbNullString

    End Function
    ''' <summary>
    ''' Counts the bytes that Shift_JIS needs for the text, so single-byte characters count 1 and
    ''' double-byte characters count 2: "aあ" gives 3.
    ''' </summary>
    Public Function LenB(ByVal stTarget As String) As Integer
        Return System.Text.Encoding.GetEncoding("Shift_JIS").GetByteCount(stTarget)
    End Function
    ''' <summary>
    ''' Encodes the string to Shift_JIS and decodes only the first byteCount bytes. The decoder is
    ''' not flushed, so a double-byte character that is cut in half is held back and dropped: "あいう"
    ''' with a byteCount of 3 gives "あ" rather than a broken character. If byteCount exceeds the
    ''' byte length, the string is returned unchanged.
    ''' </summary>
    Public Function LeftB(ByVal str As String, ByVal byteCount As Integer) As String
        '********************************************************************************
        '* 処理：与えられた文字列の先頭より指定されたバイト数だけ左部分を戻す　　　　　　 *
        '*  ))  Shift-JIS コードを使っているコンピュータで実行されることを前提としています。
        '********************************************************************************
        Dim sjis As System.Text.Encoding = System.Text.Encoding.GetEncoding("Shift_JIS")
        Dim sjBytes() As Byte = sjis.GetBytes(str)
        If byteCount <= sjBytes.Length Then
            ' Allocating byteCount + 1 slots is enough because every decoded character takes at
            ' least one byte.
            Dim chars(byteCount) As Char
            Dim charCount As Integer = sjis.GetDecoder().GetChars(sjBytes, 0, byteCount, chars, 0, False)
            Return New String(chars, 0, charCount)
        Else
            Return str
        End If
    End Function
End Module
