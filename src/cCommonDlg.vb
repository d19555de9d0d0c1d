Option Strict Off
Option Explicit On
Friend Class cCommonDlg

#Region "定数 Win32 API"
    '===============================================================
    'システム モジュール
    '===============================================================
    Private Const FW_NORMAL As Short = 400
    Private Const FW_BOLD As Short = 700
    Private Const LF_FACESIZE As Short = 32
    Private Const WM_GETFONT As Integer = &H31
    Private Const GMEM_MOVEABLE As Integer = 2
    Private Const GMEM_ZEROINIT As Integer = &H40
    Private Const GHND As Boolean = True
    Private Const CF_SCREENFONTS As Integer = 1
    Private Const CF_INITTOLOGFONTSTRUCT As Integer = &H40
    Private Const CF_EFFECTS As Integer = &H100
    Private Const CF_LIMITSIZE As Integer = &H2000
    Private Const SCREEN_FONTTYPE As Integer = &H2000
    Private Const LOGPIXELSY As Short = 90
#End Region

#Region "Win32 API関数"
    '===============================================================
    'Win32 API関数の宣言
    '===============================================================
    Private Declare Function GetOpenFileName Lib "comdlg32.dll" Alias "GetOpenFileNameA" (ByRef pOpenfilename As tagOPENFILENAME) As Integer
    Private Declare Function GetSaveFileName Lib "comdlg32.dll" Alias "GetSaveFileNameA" (ByRef pOpenfilename As tagOPENFILENAME) As Integer
    Private Declare Function ChooseColor Lib "comdlg32.dll" Alias "ChooseColorA" (ByRef pChoosecolor As tagCHOOSECOLOR) As Integer
    Private Declare Function CHOOSEFONT Lib "comdlg32.dll" Alias "ChooseFontA" (ByRef pChoosefont As tagCHOOSEFONT) As Integer
    Private Declare Function SendMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Integer, ByRef lParam As Object) As Integer
    Private Declare Function GetObject_Renamed Lib "gdi32" Alias "GetObjectA" (ByVal hObject As Integer, ByVal nCount As Integer, ByRef lpObject As tagLOGFONT) As Integer
    Private Declare Function GlobalAlloc Lib "kernel32" (ByVal wFlags As Integer, ByVal dwBytes As Integer) As Integer
    Private Declare Function GlobalLock Lib "kernel32" (ByVal hMem As Integer) As Integer
    Private Declare Sub MoveMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef Destination As Object, ByRef Source As Object, ByVal Length As Integer)
    Private Declare Sub MoveMemory Lib "kernel32" Alias "RtlMoveMemory" (ByVal Destination As Integer, ByRef Source As tagLOGFONT, ByVal Length As Integer)
    Private Declare Sub MoveMemory Lib "kernel32" Alias "RtlMoveMemory" (ByRef Destination As tagLOGFONT, ByVal Source As Integer, ByVal Length As Integer)
    Private Declare Function GlobalUnlock Lib "kernel32" (ByVal hMem As Integer) As Integer
    Private Declare Function GlobalFree Lib "kernel32" (ByVal hMem As Integer) As Integer
    Private Declare Function CommDlgExtendedError Lib "comdlg32.dll" () As Integer
    Private Declare Function GetDeviceCaps Lib "gdi32" (ByVal hdc As Integer, ByVal nIndex As Integer) As Integer
#End Region

#Region "Win32 APIタイプ定義"

    Private Structure tagCHOOSECOLOR
        Dim lStructSize As Integer
        Dim hwndOwner As Integer
        Dim hInstance As Integer
        Dim rgbResult As Integer
        Dim lpCustColors As Integer
        Dim flags As Integer
        Dim lCustData As Integer
        Dim lpfnHook As Integer
        Dim lpTemplateName As String
    End Structure

    Private Structure tagCHOOSEFONT
        Dim lStructSize As Integer
        Dim hwndOwner As Integer
        Dim hdc As Integer
        Dim lpLogFont As Integer
        Dim iPointSize As Integer
        Dim flags As Integer
        Dim rgbColors As Integer
        Dim lCustData As Integer
        Dim lpfnHook As Integer
        Dim lpTemplateName As Integer
        Dim hInstance As Integer
        Dim lpszStyle As Integer
        Dim nFontType As Short
        ''' <summary>
        ''' These two bytes pad the 2-byte nFontType so that nSizeMin starts on a 4-byte boundary,
        ''' as in the Win32 CHOOSEFONT. Removing them shifts the last two fields.
        ''' </summary>
        Dim MISSING_ALIGNMENT As Short
        Dim nSizeMin As Integer
        Dim nSizeMax As Integer
    End Structure

    ''' <summary>
    ''' Field order and sizes must match the Win32 LOGFONT: five 4-byte values, eight bytes, then a
    ''' 32-character face name.
    ''' </summary>
    Private Structure tagLOGFONT
        Dim lfHeight As Integer
        Dim lfWidth As Integer
        Dim lfEscapement As Integer
        Dim lfOrientation As Integer
        Dim lfWeight As Integer
        Dim lfItalic As Byte
        Dim lfUnderline As Byte
        Dim lfStrikeOut As Byte
        Dim lfCharSet As Byte
        Dim lfOutPrecision As Byte
        Dim lfClipPrecision As Byte
        Dim lfQuality As Byte
        Dim lfPitchAndFamily As Byte
        ''' <summary>
        ''' LF_FACESIZE is 32 characters including the terminating null, so a face name holds at
        ''' most 31 characters.
        ''' </summary>
        <VBFixedString(LF_FACESIZE), System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=LF_FACESIZE)> Public lffacename() As Char
    End Structure

    '=== 関数 GetOpenFileName, GetSaveFileName に使われる構造体
    Private Structure tagOPENFILENAME
        ''' <summary>
        ''' Field order must match the Win32 OPENFILENAME, since the whole structure is passed by
        ''' reference. The "A" entry points take the strings as ANSI.
        ''' </summary>
        Dim lStructSize As Integer
        Dim hwndOwner As Integer
        Dim hInstance As Integer
        Dim lpstrFilter As String
        Dim lpstrCustomFilter As String
        Dim nMaxCustFilter As Integer
        Dim iFilterIndex As Integer
        Dim lpstrFile As String
        Dim nMaxFile As Integer
        Dim lpstrFileTitle As String
        Dim nMaxFileTitle As Integer
        Dim lpstrInitialDir As String
        Dim lpstrTitle As String
        Dim flags As Integer
        Dim nFileOffset As Short
        Dim nFileExtension As Short
        Dim lpstrDefExt As String
        Dim lCustData As Integer
        Dim lpfnHook As Integer
        Dim lpTemplateName As String
    End Structure

#End Region

#Region "列挙型定義"

    'コモンダイアログのエラーコード定義
    Public Enum cdlErrContents
        cdlAlloc = &H7FF0& ' memory allocation failed
        cdlCancel = &H7FF3& ' user pressed the Cancel button
        cdlDialogFailure = &H8000& ' dialog creation failed
        cdlFindResFailure = &H7FF9& ' failed to find resource
        cdlHelp = &H7FEF& ' Windows Help is not available
        cdlInitialization = &H7FFD& ' common dialog function failed during initialization
        cdlLoadResFailure = &H7FF8& ' failed to load resource
        cdlLockResFailure = &H7FF7& ' failed to lock resource
        cdlMemAllocFailure = &H7FF6& ' memory allocation failure
        cdlMemLockFailure = &H7FF5& ' memory lock failure
        cdlNoFonts = &H5FFE& ' no fonts exist
        '--- File Open / Save error codes
        cdlBufferTooSmall = &H4FFC& ' file name too long
        cdlInvalidFileName = &H4FFD& ' invalid file name string
        cdlSubclassFailure = &H4FFE& ' on Windows 3.0, Windows was unable to
        '--- Color / Font error codes
        '--- Printer setup error codes
        cdlCreateICFailure = &H6FF5& ' Unable to create device context in PrintDlg
        cdlDndmMismatch = &H6FF6& ' conflicting settings in DevMode and DevNames
        cdlGetDevModeFail = &H6FFA& ' printer driver failed to initialize DevMode
        'structure
        cdlInitFailure = &H6FF9& ' Failure to initialize PrintDlg common
        'dialog function
        cdlLoadDrvFailure = &H6FFB& ' failure to load printer driver
        cdlNoDefaultPrn = &H6FF7& ' no default printer available
        cdlNoDevices = &H6FF8& ' no printer drivers were found
        cdlParseFailure = &H6FFD& ' printer setup routine failed parse WIN.INI
        'entry
        cdlPrinterCodes = &H6FFF& ' PrinterSettings member variables don't match
        'DevMode structure of current printer
        cdlPrinterNotFound = &H6FF4& ' Can't find printer specified in WIN.INI
        cdlRetDefFailure = &H6FFC& ' PrintDlg function failed to return
        cdlSetupFailure = &H6FFE& ' PrintDlg common dialog function failed to
        '--- Help error codes
        '--- Specify one of these cdlHelpXXXX constants in the Action property to
        'This lets VB know what type of help is being requested.
        cdlHelpCommand = &H102& '  Execute a help macro or command.
        cdlHelpContents = &H3& '  Display help for the specified content file.
        cdlHelpContext = &H1& ' Display context-sensitive Help for a particular topic
        cdlHelpContextPopup = &H8&
        cdlHelpForceFile = &H9&
        cdlHelpOnHelp = &H4& '  Display the help on using the Microsoft Windows Help application.
        ''' <summary>
        ''' This has the same value as cdlHelpContents, so the two cannot be told apart by value.
        ''' </summary>
        cdlHelpIndex = &H3&   ' Display the index of the specified Help file.
        cdlHelpKey = &H101& '   Display Help from the keyword table.
        cdlHelpPartialKey = &H105&
        cdlHelpQuit = &H2& '  Notifies Microsoft Windows Help application that this application no longer
        'uses the Help file.
        cdlHelpSetContents = &H5&
        ''' <summary>
        ''' This has the same value as cdlHelpSetContents.
        ''' </summary>
        cdlHelpSetIndex = &H5& '  Set current index for multi-index Help file.
    End Enum

    'VB6のコモンダイアログで使用可能な定数
    Public Enum cdlFlagConst
        '--- Open and Save file flags
        cdlOFNReadOnly = &H1& ' Causes the Read Only
        cdlOFNOverwritePrompt = &H2& ' Causes the Save As dialog box to generate a
        cdlOFNHideReadOnly = &H4& ' Hides the Read Only
        cdlOFNNoChangeDir = &H8& ' forces the dialog box to set the
        cdlOFNHelpButton = &H10& ' Causes the dialog box to display the Help button.
        cdlOFNNoValidate = &H100& ' Allows the Common dialog box to return filenames
        'containing invalid characters.
        cdlOFNAllowMultiselect = &H200& ' enabled the list box of this dialog to allow
        'multiple file selections.  In this case, a string
        'containing all the
        'items selected is returned in the FileName
        'property---for example
        cdlOFNExtensionDifferent = &H400& ' Specifies that the extension of the returned file
        'does not match the default extension
        cdlOFNPathMustExist = &H800& ' Specifies that the user can enter only names of existing
        'paths in the File Name text box.
        cdlOFNFileMustExist = &H1000& ' Specifies that the user can enter only names of existing
        'files in the File Name text box.
        cdlOFNCreatePrompt = &H2000& ' Prompt to create a file that does not currently exist.
        cdlOFNShareAware = &H4000& ' Similar to cdlOFNNoReadOnlyReturn,
        cdlOFNNoReadOnlyReturn = &H8000& ' specifies that the returned file won't have the
        'Read Only attribute set and won't be in a Write
        cdlOFNExplorer = &H80000 ' Windows Explorer style of user interface. All templates for
        'the Open and Save As dialogs are disabled when Explorer
        'style is enabled
        cdlOFNNoDereferenceLinks = &H100000 ' If a file is a shortcut file, this flag causes the
        'dialog to return the path and file name of the shortcut
        'file (.LNK) instead.
        cdlOFNLongNames = &H200000 ' Use long filenames
        '--- Color and Font dialog flags
        cdlCCRGBInit = &H1&
        cdlCCFullOpen = &H2&
        cdlCCPreventFullOpen = &H4&
        cdlCCHelpButton = &H8&
        cdlCFScreenFonts = &H1&
        cdlCFPrinterFonts = &H2&
        ''' <summary>
        ''' Combines screen and printer fonts into the value 3.
        ''' </summary>
        cdlCFBoth = (cdlCFScreenFonts Or cdlCFPrinterFonts)
        cdlCFHelpButton = &H4&
        cdlCFEffects = &H100&
        cdlCFApply = &H200&
        cdlCFANSIOnly = &H400&
        cdlCFNoVectorFonts = &H800&
        cdlCFNoSimulations = &H1000&
        cdlCFLimitSize = &H2000&
        cdlCFFixedPitchOnly = &H4000&
        cdlCFWYSIWYG = &H8000& ' must also have cdlCFScalableOnly and cdlCFScreenFonts
        ''' <summary>
        ''' This has the same value as cdlCFNoSimulations.
        ''' </summary>
        cdlCFForceFontExist = &H1000&
        cdlCFScalableOnly = &H20000
        cdlCFTTOnly = &H40000
        cdlCFNoFaceSel = &H80000
        cdlCFNoStyleSel = &H100000
        cdlCFNoSizeSel = &H200000
    End Enum

#End Region

#Region "コモンダイアログ内 プロパティ"
    Private mobjForm As System.Windows.Forms.Form
    Private mlngApiReturn As Integer
    Private mlngErrNumber As Integer
    Private mblnCancelButton As Boolean
    Private mintAction As Short
    Private mblnCancelErr As Boolean
    Private mstrFilter As String
    Private mstrSaveFilter As String
    Private mlngMaxFileSize As Integer
    Private mstrDialogTitle As String
    Private mstrInitDir As String
    Private mstrFileName As String
    Private mintFilterIndex As Short
    Private mlngFlags As Integer
    Private mstrDefaultExt As String
    Private mstrFileTitle As String
    Private mlngColor As Integer
    Private mblnFontBold As Boolean
    Private mblnFontItalic As Boolean
    Private mstrFontName As String
    Private mintFontSize As Short
    Private mblnFontStrikethru As Boolean
    Private mblnFontUnderline As Boolean
    Private mlngMax As Integer
    Private mlngMin As Integer
    Private mlnghDC As Integer
    Private mlngFromPage As Integer
    Private mlngToPage As Integer
    Private mlngCopies As Integer
    Private mlngPrinterDefault As Integer
    Private mstrHelpFile As String
    Private mlngHelpCommand As Integer
    Private mlngHelpContext As Integer
    Private mstrHelpKey As Integer
#End Region

    Private Const CC_ANYCOLOR As Integer = &H100
    Private Const CC_RGBINIT As Integer = &H1
    Private Const CC_FULLOPEN As Integer = &H2
    Private Const CC_SOLIDCOLOR As Integer = &H80
    ''' <summary>
    ''' Kept per instance, so custom colours set in one ShowColor call are offered again in the
    ''' next.
    ''' </summary>
    Private lngCustColor() As Integer '  vs lpCustColors;
    Private Sub Class_Initialize_Renamed()

        mblnCancelErr = False
        mblnCancelButton = False
        ' This is already in the null-separated form the Filter setter produces. The Filter getter
        ' still returns Nothing until Filter is set.
        mstrFilter = "All Files (*.*)" & vbNullChar & "*.*" & vbNullChar
        mstrDialogTitle = "Open File"
        ' CurDir() is read once here, so later changes of the current directory do not move the
        ' starting folder.
        mstrInitDir = CurDir()
        ' The file name buffer defaults to 255 characters, including its terminating null.
        mlngMaxFileSize = 255
        mlngFlags = 0
        mstrDefaultExt = vbNullChar
        ' 254 spaces plus the null added in ShowFileDialog make a 255-character title buffer.
        mstrFileTitle = Space(254)
    End Sub

    Public Sub New()
        MyBase.New()
        Class_Initialize_Renamed()
    End Sub
    '-----------------------------------------
    '       条件指定(Filter)プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Property Filter_Renamed() As String
        Get
            Filter_Renamed = mstrSaveFilter
        End Get
        Set(ByVal Value As String)
            Dim intF As Short
            ' The text with bars is kept as given so the getter returns it unchanged; only the
            ' converted copy goes to the dialog.
            mstrSaveFilter = Value
            ' Each pass replaces only the first remaining "|" with a null, and the loop stops once
            ' none is left. Len(Value) passes always suffice because each bar is swapped for one
            ' character, so the length never changes. Example: "Text (*.txt)|*.txt|All (*.*)|*.*"
            ' becomes the same text with three nulls in place of the bars.
            For intF = 1 To Len(Value)
                If InStr(Value, "|") Then
                    Value = Left(Value, InStr(Value, "|") - 1) & vbNullChar & Mid(Value, InStr(Value, "|") + 1)
                Else
                    Exit For
                End If
            Next
            ' Filter entries must each end in a null. Together with the terminator added when the
            ' string is passed, this gives the double null that ends the filter list. An empty
            ' value becomes a single null.
            If Right(Value, 1) <> vbNullChar Then Value = Value & vbNullChar
            mstrFilter = Value
        End Set
    End Property

    '-----------------------------------------
    '       オプション設定(flags)プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public WriteOnly Property flags() As cdlFlagConst
        Set(ByVal Value As cdlFlagConst)
            ' Only ShowOpen and ShowSave pass these flags; ShowColor and ShowFont use fixed flags
            ' of their own.
            mlngFlags = Value
        End Set
    End Property

    '-----------------------------------------
    '       タイトル(DialogTitle)プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public WriteOnly Property DialogTitle() As String
        Set(ByVal Value As String)
            mstrDialogTitle = Value
        End Set
    End Property

    '-----------------------------------------
    '       大きさ(MaxFileSize)プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public WriteOnly Property MaxFileSize() As Integer
        Set(ByVal Value As Integer)
            ' Must be at least 1, since it sets both the file name buffer length and nMaxFile.
            mlngMaxFileSize = Value
        End Set
    End Property

    '-----------------------------------------
    '       初期パス(InitDir)プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public WriteOnly Property InitDir() As String
        Set(ByVal Value As String)
            mstrInitDir = Value
        End Set
    End Property

    '-----------------------------------------
    '       ファイル名(FileName)プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Property FileName() As String
        Get
            FileName = mstrFileName
        End Get
        Set(ByVal Value As String)
            mstrFileName = Value
        End Set
    End Property

    '  Filter String parsing...
    '  FILTER:
    '
    '  Description1 + "|" Filter1 [ + "|" + Description2 + "|" Filter2 ]... + "|"
    '-----------------------------------------
    '       フィルタインデックス(FilterIndex)プロパティの値設定処
    '           理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public WriteOnly Property FilterIndex() As Short
        Set(ByVal Value As Short)
            ' Passed to the dialog as iFilterIndex; the index the user ends on is not read back.
            mintFilterIndex = Value
        End Set
    End Property

    '-----------------------------------------
    '       デフォルト拡張子(DefaultExt)プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public WriteOnly Property DefaultExt() As String
        Set(ByVal Value As String)
            mstrDefaultExt = Value
        End Set
    End Property

    '-----------------------------------------
    '       ファイルタイトル(FileTitle)プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public WriteOnly Property FileTitle() As String
        Set(ByVal Value As String)
            ' A null is appended when the dialog opens, and the length including it becomes
            ' nMaxFileTitle.
            mstrFileTitle = Value
        End Set
    End Property

    '-----------------------------------------
    '       色(Color)プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Property Color() As Integer
        Get
            Color = mlngColor
        End Get
        Set(ByVal Value As Integer)
            ' Color is the starting colour for both ShowColor and ShowFont, and both overwrite it.
            mlngColor = Value
        End Set
    End Property

    '-----------------------------------------
    '       フォントタイプ(Font)プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Property FontBold() As Boolean
        Get
            FontBold = mblnFontBold
        End Get
        Set(ByVal Value As Boolean)
            mblnFontBold = Value
        End Set
    End Property

    Public Property FontItalic() As Boolean
        Get
            FontItalic = mblnFontItalic
        End Get
        Set(ByVal Value As Boolean)
            mblnFontItalic = Value
        End Set
    End Property

    '----------------------------------------------------------------------------------
    '       プロパティ:フォント名(FontName)
    '
    '-----------------------------------------
    '       フォント名(FontName)プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '----------------------------------------------------------------------------------
    Public Property FontName() As String
        Get
            FontName = mstrFontName
        End Get
        Set(ByVal Value As String)
            mstrFontName = Value
        End Set
    End Property

    '-----------------------------------------
    '       インデックス(FontSize)プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Property FontSize() As Short
        Get
            FontSize = mintFontSize
        End Get
        Set(ByVal Value As Short)
            mintFontSize = Value
        End Set
    End Property

    '-----------------------------------------
    '       FontStrikethru  プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Property FontStrikethru() As Boolean
        Get
            FontStrikethru = mblnFontStrikethru
        End Get
        Set(ByVal Value As Boolean)
            mblnFontStrikethru = Value
        End Set
    End Property

    '-----------------------------------------
    '       FontUnderline  プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Property FontUnderline() As Boolean
        Get
            FontUnderline = mblnFontUnderline
        End Get
        Set(ByVal Value As Boolean)
            mblnFontUnderline = Value
        End Set
    End Property

    '-----------------------------------------
    '       Max  プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Property Max() As Integer
        Get
            Max = mlngMax
        End Get
        Set(ByVal Value As Integer)
            mlngMax = Value
        End Set
    End Property

    '-----------------------------------------
    '       Min  プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Property Min() As Integer
        Get
            Min = mlngMin
        End Get
        Set(ByVal Value As Integer)
            mlngMin = Value
        End Set
    End Property

    Public Property Form() As System.Windows.Forms.Form
        Get
            Form = mobjForm
        End Get
        Set(ByVal Value As System.Windows.Forms.Form)
            mobjForm = Value
            ' Setting Form copies its font into the Font properties and replaces any values set
            ' before, so set Form first and the Font properties after. Every dialog takes its
            ' owner handle from this form, so it must be set before any Show method.
            mblnFontBold = mobjForm.Font.Bold
            mblnFontItalic = mobjForm.Font.Italic
            mstrFontName = mobjForm.Font.Name
            ' SizeInPoints is a Single and is rounded into the Short: 9.75 becomes 10, and a half
            ' rounds to the even neighbour, so 10.5 becomes 10.
            mintFontSize = mobjForm.Font.SizeInPoints
            mblnFontStrikethru = mobjForm.Font.Strikeout
            mblnFontUnderline = mobjForm.Font.Underline
        End Set
    End Property

    '-----------------------------------------
    '       CancelError  プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Property CancelError() As Boolean
        Get
            CancelError = mblnCancelErr
        End Get
        Set(ByVal Value As Boolean)
            ' Only the file dialogs read this flag; ShowColor and ShowFont set CancelButton
            ' regardless of it.
            mblnCancelErr = Value
        End Set
    End Property

    '-----------------------------------------
    '       アイドル(Action)プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Property Action() As Short
        Get
            Action = mintAction
        End Get
        Set(ByVal Value As Short)

            mintAction = Value

            ' Setting Action both stores the value and opens a dialog at once: 1 open, 2 save, 3
            ' colour, 4 font. Other values are only stored.
            Select Case Value
                Case 1
                    Call ShowOpen()
                Case 2
                    Call ShowSave()
                Case 3
                    Call ShowColor()
                Case 4
                    Call ShowFont()
            End Select
        End Set
    End Property

    'ユーザーがキャンセルしようとしたとき
    'ユーザがキャンセルしたとき

    Public ReadOnly Property CancelButton() As Boolean
        Get
            CancelButton = mblnCancelButton
        End Get
    End Property

    '-----------------------------------------
    '       ErrDescription  プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public ReadOnly Property ErrDescription() As String
        Get
            Dim strErrDesc As String
            ' Any number without a case, including 0, reads as the unknown-error text.
            Select Case mlngErrNumber
                Case cdlErrContents.cdlAlloc
                    strErrDesc = "FileName プロパティまたは Filter プロパティにメモリを割り当てられません。"
                Case cdlErrContents.cdlCancel
                    strErrDesc = "[キャンセル] ボタンが選択されました。"
                Case cdlErrContents.cdlDialogFailure
                    strErrDesc = "関数がダイアログ ボックスをロードできません。"
                Case cdlErrContents.cdlFindResFailure
                    strErrDesc = "関数が指定したリソースをロードできません。"
                Case cdlErrContents.cdlHelp
                    strErrDesc = "Microsoft Windows のヘルプを呼び出せません。"
                Case cdlErrContents.cdlInitialization
                    strErrDesc = "関数を初期化できません。"
                Case cdlErrContents.cdlLoadResFailure
                    strErrDesc = "関数が指定したリソースをロードできません。"
                Case cdlErrContents.cdlLockResFailure
                    strErrDesc = "関数が指定したリソースをロックできません。"
                Case cdlErrContents.cdlMemAllocFailure
                    strErrDesc = "関数が、内部のデータ構造にメモリを割り当てられません。"
                Case cdlErrContents.cdlMemLockFailure
                    strErrDesc = "関数が、ハンドルに関連付けられたメモリをロックできません。"
                Case cdlErrContents.cdlNoFonts
                    strErrDesc = "フォントが存在しません。"
                Case cdlErrContents.cdlBufferTooSmall
                    strErrDesc = "メンバ lpstrFile が指すバッファが小さすぎます。"
                Case cdlErrContents.cdlInvalidFileName
                    strErrDesc = "ファイル名が無効です。"
                Case cdlErrContents.cdlSubclassFailure
                    strErrDesc = "メモリ不足のために、リスト ボックスをサブクラス化できません。"
                Case cdlErrContents.cdlCreateICFailure
                    strErrDesc = "PrintDlg 関数が情報コンテキストを作成できません。"
                Case cdlErrContents.cdlDndmMismatch
                    strErrDesc = "DevMode データ構造と DevNames データ構造のデータが異なるプリンタを指しています。"
                Case cdlErrContents.cdlGetDevModeFail
                    strErrDesc = "プリンタ ドライバが DevMode データ構造を初期化できません。"
                Case cdlErrContents.cdlInitFailure
                    strErrDesc = "PrintDlg 関数を初期化できません。"
                Case cdlErrContents.cdlLoadDrvFailure
                    strErrDesc = "PrintDlg 関数が、指定したプリンタ ドライバをロードできません。"
                Case cdlErrContents.cdlNoDefaultPrn
                    strErrDesc = "通常使うプリンタが設定されていません。"
                Case cdlErrContents.cdlNoDevices
                    strErrDesc = "プリンタ ドライバが見つかりません。"
                Case cdlErrContents.cdlParseFailure
                    strErrDesc = "CommonDialog 関数が WIN.INI の [devices] セクションの文字列を解析できません。"
                Case cdlErrContents.cdlPrinterCodes
                    strErrDesc = "PDReturnDefault フラグが設定されていますが、hDevMode フィールドまたは hDevNames フィールドが 0 ではありません。"
                Case cdlErrContents.cdlPrinterNotFound
                    strErrDesc = "WIN.INI ファイル内の [devices] セクションに、必要なプリンタについてのエントリがありません。"
                Case cdlErrContents.cdlRetDefFailure
                    strErrDesc = "PDReturnDefault フラグが設定されていますが、hDevMode フィールドまたは hDevNames フィールドが 0 ではありません。"
                Case cdlErrContents.cdlSetupFailure
                    strErrDesc = "必要なリソースを読み込めません。"
                Case Else
                    strErrDesc = "未知のｴﾗｰです。"
            End Select

            ErrDescription = strErrDesc
        End Get
    End Property

    '-----------------------------------------
    '       エラー番号(ErrNumber)プロパティの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public ReadOnly Property ErrNumber() As cdlErrContents
        Get
            ErrNumber = mlngErrNumber
        End Get
    End Property

    '-----------------------------------------
    '       OPEN表示(ShowOpen)メソッドの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Sub ShowOpen()
        Call ShowFileDialog(1)
    End Sub

    '----------------------------------------------------------------------------------
    Private Sub ShowFileDialog(ByVal intAction As Short)

        Dim sOFN As tagOPENFILENAME
        ' Any runtime error in this routine, such as no Form having been set, ends it quietly at
        ' the label, and ErrNumber stays 0.
        On Error GoTo ShowOpenCancel

        'アクションプロパティをセット
        mintAction = intAction
        'Windows APIエラーを初期化
        mlngApiReturn = 0

        'エラープロパティを初期化
        mlngErrNumber = 0

        '構造体変数をセット
        sOFN.hwndOwner = mobjForm.Handle.ToInt32()
        sOFN.lpstrFilter = mstrFilter
        sOFN.iFilterIndex = mintFilterIndex
        ' The buffer is always exactly MaxFileSize characters: the name is padded with nulls, cut
        ' to MaxFileSize - 1 and closed by one null. With the default 255, "a.txt" gives 5
        ' characters, 249 nulls and the terminator, and a longer name is cut to 254 characters. A
        ' MaxFileSize below 1 makes Left raise an error, which ends the routine at the error
        ' label.
        sOFN.lpstrFile = Left(mstrFileName & New String(vbNullChar, mlngMaxFileSize), mlngMaxFileSize - 1) & vbNullChar
        sOFN.nMaxFile = mlngMaxFileSize
        sOFN.lpstrFileTitle = mstrFileTitle & vbNullChar
        ' The length counts the appended null, so the default 254 spaces give 255.
        sOFN.nMaxFileTitle = Len(mstrFileTitle & vbNullChar)
        sOFN.lpstrInitialDir = mstrInitDir
        sOFN.lpstrTitle = mstrDialogTitle
        sOFN.flags = mlngFlags
        sOFN.lpstrDefExt = mstrDefaultExt
        sOFN.lStructSize = Len(sOFN)

        'Win32 API 関数を呼出し
        Select Case mintAction
            Case 1
                mlngApiReturn = GetOpenFileName(sOFN)
            Case 2
                mlngApiReturn = GetSaveFileName(sOFN)
            Case Else
                ' An action other than 1 or 2 leaves without a dialog, after ErrNumber and the API
                ' return have already been reset.
                Exit Sub
        End Select

        'APIの戻り値で分岐
        Select Case mlngApiReturn
            ' Zero is returned both for a cancel and for a failure. Only with CancelError set does
            ' this raise CancelButton and clear FileName; otherwise both keep their earlier
            ' values.
            Case 0 'ユーザがキャンセルしたとき
                mlngErrNumber = CommDlgExtendedError()
                '擬似ボタン[キャンセル]押下フラグをON
                If mblnCancelErr Then
                    mblnCancelButton = True
                    mstrFileName = ""
                End If
                Exit Sub
            Case 1 '選択実行時
                mblnCancelButton = False
                mstrFileName = sOFN.lpstrFile
                ' The result is cut at the first double null. Names separated by single nulls, as
                ' a multiple selection returns them, therefore stay together in one string.
                ' Example: "C:\dir", null, "a.txt", null, "b.txt", null, null keeps everything
                ' before the final pair of nulls.
                mstrFileName = Left(mstrFileName, InStr(mstrFileName, vbNullChar & vbNullChar) - 1)
                mstrFileTitle = Trim(sOFN.lpstrFileTitle)
                Exit Sub
            Case Else 'その他エラー
                mlngErrNumber = CommDlgExtendedError()
                Exit Sub
        End Select
        Exit Sub

ShowOpenCancel:

        'キャンセルボタン押下
    End Sub

    '-----------------------------------------
    '       SAVE表示(ShowSave)メソッドの値設定処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Sub ShowSave()
        Call ShowFileDialog(2)
    End Sub

    '-----------------------------------------
    '       色表示(ShowColor)メソッドの処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Function ShowColor(Optional ByRef CCCOLOR As String = "") As String
        Dim sCC As tagCHOOSECOLOR
        Dim lngBufferSize As Integer
        '  CHOOSECOLOR structure.
        ' returns RGB
        Dim lpChosenColor As Integer
        Dim X As Short
        Dim blnCustColor As Integer
        Dim hCustColor As System.Runtime.InteropServices.GCHandle

        If lngCustColor Is Nothing OrElse UBound(lngCustColor) < 1 Then
            ' Sixteen slots, indexes 0 to 15, are what the colour dialog shows as custom colours.
            ' Each starts white, which ToOle gives as &HFFFFFF.
            ReDim Me.lngCustColor(15)
            For X = 0 To 15
                Me.lngCustColor(X) = System.Drawing.ColorTranslator.ToOle(System.Drawing.Color.White)
            Next
        End If

        '  1 element (long = 4 bytes) * 16 values = 64

        lngBufferSize = Len(Me.lngCustColor(0)) * 16

        With sCC
            .lStructSize = Len(sCC)
            .hwndOwner = mobjForm.Handle.ToInt32()
            .hInstance = Microsoft.VisualBasic.Compatibility.VB6.Support.GetHInstance().ToInt32

            ' rgbResult is taken as the starting colour only because CC_RGBINIT is among the flags
            ' below. CC_FULLOPEN shows the custom colour part at once.
            .rgbResult = mlngColor
            'cc holds values to send to Windows and to receive
            '  returned data from Windows.
            .flags = CC_SOLIDCOLOR Or CC_FULLOPEN Or CC_RGBINIT
            hCustColor = System.Runtime.InteropServices.GCHandle.Alloc(Me.lngCustColor, System.Runtime.InteropServices.GCHandleType.Pinned)
            .lpCustColors = hCustColor.AddrOfPinnedObject().ToInt32()
            .lCustData = 0
            .lpfnHook = 0
            .lpTemplateName = 0
        End With

        ' A zero return is treated as a cancel even when the dialog failed; ErrNumber tells the
        ' two apart, being 0 only for a plain cancel. Color is overwritten from rgbResult in both
        ' cases.
        mlngApiReturn = ChooseColor(sCC)
        hCustColor.Free()

        ' if ChooseColor returns a 0, check the error
        If mlngApiReturn = 0 Then
            '  Users may cancel the Choose Color dialog box, which
            '  is not an error. If the user does not cancel the
            '  dialog, check for common dialog errors.
            mlngErrNumber = CommDlgExtendedError
            mblnCancelButton = True
        Else
            mblnCancelButton = False
        End If
        '  Return the color picked by the user in the Color
        '  property.
        mlngColor = sCC.rgbResult

        ' Return the custom colors to array.
        ShowColor = Me.lngCustColor(0) ' Communicate back to the user.
    End Function
    '-----------------------------------------
    '       フォント表示(ShowFont)メソッドの処理
    '
    '  戻値:
    '   - パラメータ:
    '   - 機能:
    '   -
    '   -
    '-----------------------------------------
    Public Sub ShowFont()

        Dim hMem As Integer
        Dim lpMem As Integer
        Dim sCF As tagCHOOSEFONT
        Dim sLF As tagLOGFONT
        Dim r As Integer
        Dim lngFormhDC As Integer
        Dim lngLogPixelsYPerInch As Integer

        '  You need to provide an hWnd for the owner of the dialog.
        '  This value must be set before setting the Action property.
        '  initialize the font buffer

        ' If a bold font is used this is detected here.
        sLF.lfWeight = IIf(mblnFontBold, FW_BOLD, FW_NORMAL)
        ' Booleans go in as 1 or 0 because the LOGFONT style fields are bytes.
        sLF.lfItalic = IIf(mblnFontItalic, 1, 0)
        sLF.lfUnderline = IIf(mblnFontUnderline, 1, 0)
        sLF.lfStrikeOut = IIf(mblnFontStrikethru, 1, 0)

        ' cStrFontName is the fontname you want to display
        ' with a null char at the end.
        sLF.lffacename = Left(mstrFontName & New String(vbNullChar, LF_FACESIZE), LF_FACESIZE - 1) & vbNullChar
        ' The font size is negative and is not in points.

        ' Convert from point to font height.
        Dim gr As System.Drawing.Graphics = mobjForm.CreateGraphics()
        lngLogPixelsYPerInch = gr.DpiY
        gr.Dispose()
        sLF.lfHeight = mintFontSize / (72 / lngLogPixelsYPerInch)

        '  allocate memory for data exchange  and check for a valid
        hMem = GlobalAlloc(GMEM_MOVEABLE Or GMEM_ZEROINIT, System.Runtime.InteropServices.Marshal.SizeOf(sLF))
        ' If the memory cannot be allocated, or below cannot be locked, the dialog is not shown
        ' and no property, flag or error number changes.
        If hMem = 0 Then Exit Sub

        '  lock the allocated memory, make a copy, and check the
        lpMem = GlobalLock(hMem)
        If lpMem = 0 Then Exit Sub

        '  pointer value
        '  This copies the contents of the Font buffer into dynamic
        MoveMemory(lpMem, sLF, System.Runtime.InteropServices.Marshal.SizeOf(sLF))
        '  memory at the lpMem pointer
        With sCF
            .lStructSize = Len(sCF)
            .hwndOwner = mobjForm.Handle.ToInt32()
            .nFontType = SCREEN_FONTTYPE
            .rgbColors = mlngColor
            ' CF_INITTOLOGFONTSTRUCT makes the dialog read lpLogFont. CF_LIMITSIZE makes it honour
            ' nSizeMin and nSizeMax below, which are in points, so only sizes 8 to 48 are offered.
            .flags = CF_SCREENFONTS + cdlFlagConst.cdlCFPrinterFonts + CF_LIMITSIZE + CF_INITTOLOGFONTSTRUCT
            .lpLogFont = lpMem
            .nSizeMin = 8
            .nSizeMax = 48
        End With

        'get the font from user
        r = CHOOSEFONT(sCF)
        ' As in ShowColor, a zero return covers both a cancel and a failure. CommDlgExtendedError
        ' returns 0 for a plain cancel, so ErrNumber 0 with CancelButton True means the user
        ' cancelled.
        If r = 0 Then
            mlngErrNumber = CommDlgExtendedError
            mblnCancelButton = True
        Else
            mblnCancelButton = False
        End If

        '  copy the memory to the logfont buffer
        MoveMemory(sLF, lpMem, System.Runtime.InteropServices.Marshal.SizeOf(sLF))
        '  release allocated memory

        r = GlobalUnlock(hMem)

        r = GlobalFree(hMem)

        '    If user cancels Font dialog box, set properties to
        ' default value.
        If Me.mblnCancelButton Then
            Me.mblnFontBold = False
            Me.mblnFontItalic = False
            Me.mstrFontName = ""
            Me.mintFontSize = 0
            Me.mblnFontStrikethru = False
            Me.mblnFontUnderline = False
            Me.mlngColor = 0
        Else
            ' Using the logfont structure, set the control properties with the
            '  font information to look for.
            '  adjust for scale

            Me.mblnFontBold = IIf(sLF.lfWeight < 500, False, True)


            ' A set byte times -1 is -1 and an unset one is 0, so any nonzero byte gives True.
            Me.mblnFontItalic = CBool(sLF.lfItalic * -1)
            Me.mstrFontName = Left(sLF.lffacename, InStr(sLF.lffacename, vbNullChar) - 1)
            ' This is the reverse conversion. Abs makes a negative height, which LOGFONT uses for
            ' the character height, give the same size. Example: 13 * 0.75 = 9.75, stored in the
            ' Short as 10.
            Me.mintFontSize = Math.Abs(sLF.lfHeight * (72 / lngLogPixelsYPerInch))
            Me.mblnFontStrikethru = CBool(sLF.lfStrikeOut * -1)
            Me.mblnFontUnderline = CBool(sLF.lfUnderline * -1)
            Me.mlngColor = sCF.rgbColors
        End If
    End Sub

End Class
