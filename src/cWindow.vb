''' <summary>
''' Wraps a few user32 and gdi32 calls used by forms: bringing an already running copy of the
''' application to the front, reading system metrics, and reporting the fonts a form should use.
''' Both font routines return through ByRef arguments and start by copying the form's own font into
''' them. The status bar routine then overwrites those values with the system status font when
''' SystemParametersInfo succeeds. The private LOGFONT and NONCLIENTMETRICS structures exist only to
''' receive that call's output, so their field order and sizes must match the Win32 layout. The
''' class keeps no state between calls.
''' </summary>
Friend Class cWindow

    '-------------------------------------------------------------------------------
    '   オブジェクト            ：cWindow.cls
    '
    '   クラス名                ：cWindow.cls
    '
    '   機能                    ：Windowsカスタムコントロールのクラス
    '-------------------------------------------------------------------------------

    '-------------------------------------------------------------------------------
    '  定数定義
    '-------------------------------------------------------------------------------
    Private Const SPI_GETWORKAREA As Short = 48
    ''' <summary>
    ''' Action code that makes SystemParametersInfo fill a NONCLIENTMETRICS structure, used by
    ''' StatusBarFont.
    ''' </summary>
    Private Const SPI_GETNONCLIENTMETRICS As Short = 41
    ''' <summary>
    ''' Length of the LOGFONT face-name array; the SizeConst and VBFixedString on lffacename repeat
    ''' it as a literal 32, so they must change together.
    ''' </summary>
    Private Const LF_FACESIZE As Short = 32
    Private Const LOGPIXELSY As Short = 90
    ''' <summary>
    ''' ShowWindow command that returns a minimized or maximized window to its normal size and
    ''' position.
    ''' </summary>
    Private Const SW_RESTORE As Short = 9

    '-------------------------------------------------------------------------------
    '   enum定義
    '-------------------------------------------------------------------------------
    Public Enum SystemMetricsContents
        ''' <summary>
        ''' GetSystemMetrics indexes that SystemMetrics passes through unchanged; the values skip 24
        ''' to 27 and several names share a value.
        ''' </summary>
        SM_CXSCREEN = 0
        SM_CYSCREEN = 1
        SM_CXVSCROLL = 2
        SM_CYHSCROLL = 3
        SM_CYCAPTION = 4
        SM_CXBORDER = 5
        SM_CYBORDER = 6
        SM_CXDLGFRAME = 7
        SM_CYDLGFRAME = 8
        SM_CYVTHUMB = 9
        SM_CXHTHUMB = 10
        SM_CXICON = 11
        SM_CYICON = 12
        SM_CXCURSOR = 13
        SM_CYCURSOR = 14
        SM_CYMENU = 15
        SM_CXFULLSCREEN = 16
        SM_CYFULLSCREEN = 17
        SM_CYKANJIWINDOW = 18
        SM_MOUSEPRESENT = 19
        SM_CYVSCROLL = 20
        SM_CXHSCROLL = 21
        SM_DEBUG = 22
        SM_SWAPBUTTON = 23
        SM_CXMIN = 28
        SM_CYMIN = 29
        SM_CXSIZE = 30
        SM_CYSIZE = 31
        SM_CXFRAME = 32
        SM_CYFRAME = 33
        SM_CXMINTRACK = 34
        SM_CYMINTRACK = 35
        SM_CXDOUBLECLK = 36
        SM_CYDOUBLECLK = 37
        SM_CXICONSPACING = 38
        SM_CYICONSPACING = 39
        SM_MENUDROPALIGNMENT = 40
        SM_PENWINDOWS = 41
        SM_DBCSENABLED = 42
        SM_CMOUSEBUTTONS = 43
        SM_CMETRICS = 44
        ''' <summary>
        ''' These four names alias SM_CXFRAME, SM_CYFRAME, SM_CXDLGFRAME and SM_CYDLGFRAME (32, 33,
        ''' 7, 8), so converting such a value back to a name may give either spelling.
        ''' </summary>
        SM_CXSIZEFRAME = 32                 ' added winver >= 0x0400
        SM_CYSIZEFRAME = 33                 ' added winver >= 0x0400
        SM_CXFIXEDFRAME = 7                 ' ;win40 name change
        SM_CYFIXEDFRAME = 8                 ' ;win40 name change
    End Enum

    '-------------------------------------------------------------------------------
    '  type定義
    '-------------------------------------------------------------------------------
    Private Structure LOGFONT
        ''' <summary>
        ''' Fields follow the Win32 LOGFONT order and sizes so the structure marshals to the same
        ''' layout; lfHeight is in device units and is negative when it gives the character height,
        ''' which StatusBarFont handles with Math.Abs.
        ''' </summary>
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
        ''' Face name padded with Chr(0) to 32 characters; readers must cut it at the first Chr(0),
        ''' as StatusBarFont does.
        ''' </summary>
        <System.Runtime.InteropServices.MarshalAs(System.Runtime.InteropServices.UnmanagedType.ByValArray, SizeConst:=32), VBFixedString(32)> Dim lffacename() As Char
    End Structure

    ''' <summary>
    ''' Receives the SPI_GETNONCLIENTMETRICS output; cbSize must hold the marshalled size of the
    ''' whole structure before the call, and only lfStatusFont is read afterwards.
    ''' </summary>
    Private Structure NONCLIENTMETRICS
        Dim cbSize As Integer
        Dim iBorderWidth As Integer
        Dim iScrollWidth As Integer
        Dim iScrollHeight As Integer
        Dim iCaptionWidth As Integer
        Dim iCaptionHeight As Integer
        Dim lfCaptionFont As LOGFONT
        Dim iSmCaptionWidth As Integer
        Dim iSmCaptionHeight As Integer
        Dim lfSmCaptionFont As LOGFONT
        Dim iMenuWidth As Integer
        Dim iMenuHeight As Integer
        Dim lfMenuFont As LOGFONT
        Dim lfStatusFont As LOGFONT
        Dim lfMessageFont As LOGFONT
    End Structure

    '-------------------------------------------------------------------------------
    '   定義
    '-------------------------------------------------------------------------------
    Private Declare Function GetSystemMetrics Lib "user32" ( _
                    ByVal nIndex As Integer) As Integer

    ''' <summary>
    ''' Loose overload taking any object; StatusBarFont passes a NONCLIENTMETRICS variable, which
    ''' matches the typed overload below exactly, so that one is used.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "user32" _
                          Alias "SystemParametersInfoA" ( _
                          ByVal uAction As Integer, _
                          ByVal uParam As Integer, _
                          ByRef lpvParam As Object, _
                          ByVal fuWinIni As Integer) As Integer

    ''' <summary>
    ''' Passing the structure ByRef marshals it in and back out, so fields written by the API land
    ''' in the caller's variable.
    ''' </summary>
    Private Declare Function SystemParametersInfo Lib "user32" _
                          Alias "SystemParametersInfoA" ( _
                          ByVal uAction As Integer, _
                          ByVal uParam As Integer, _
                          ByRef lpvParam As NONCLIENTMETRICS, _
                          ByVal fuWinIni As Integer) As Integer

    Private Declare Function GetDeviceCaps Lib "gdi32" ( _
                        ByVal hdc As Integer, _
                        ByVal nIndex As Integer) As Integer

    Private Declare Function FindWindow Lib "user32" Alias "FindWindowA" ( _
                      ByVal lpClassName As String, _
                      ByVal lpWindowName As String) As Integer

    ''' <summary>
    ''' Returns the owner's most recently active popup, or the owner itself when it has none, so
    ''' ActiveAlreadyhWnd brings forward an open dialog rather than the main window behind it.
    ''' </summary>
    Private Declare Function GetLastActivePopup Lib "user32" (ByVal hWndOwnder As Integer) As Integer

    Private Declare Function SetForegroundWindow Lib "user32" (ByVal hWnd As Integer) As Integer

    Private Declare Function ShowWindow Lib "user32" (ByVal hWnd As Integer, _
                                                  ByVal nCmdShow As Integer) As Integer

    Public Sub New()
        MyBase.New()
    End Sub

    '-------------------------------------------------------------------------------
    '   機能    ：既に起動しているアプリケーションのウィンドウを
    '             アクティブにする
    '   引数    ：なし
    '   戻り値  ：なし
    '   補足    ：なし
    '-------------------------------------------------------------------------------
    Public Sub ActiveAlreadyhWnd()

        ' Steps run in a fixed order: find the window by title, pick its active popup, bring that
        ' to the foreground, then restore it; lngRetCode receives each result but no branch
        ' depends on it.
        Dim StrName As String
        Dim lngWindow As Integer
        Dim lngWindowActive As Integer
        Dim lngRetCode As Integer

        ' ウィンドウハンドルの取得
        StrName = My.Application.Info.Title
        ' Looks for a top-level window of any class with a title equal to this
        ' application's title. The result is 0 when no such window exists.
        lngWindow = FindWindow(vbNullString, StrName)

        ' アクティブウィンドウの取得
        lngWindowActive = GetLastActivePopup(lngWindow)

        ' フォーカス設定
        lngRetCode = SetForegroundWindow(lngWindowActive)

        ' メインフォームを標準表示にする
        lngRetCode = ShowWindow(lngWindowActive, SW_RESTORE)

    End Sub

    '-------------------------------------------------------------------------------
    '   機能    ：Windowsのシステム情報を取得する
    '   引数    ：  In  index           : システムメトリックの定数
    '   戻り値  ：システムメトリックの数値
    '   補足    ：なし
    '-------------------------------------------------------------------------------
    Public Function SystemMetrics(ByRef nIndex As SystemMetricsContents) As Integer
        ' The enum value is passed straight through as the index, e.g. SM_CYCAPTION (4) returns
        ' the caption height in pixels; ByRef has no effect because nIndex is never assigned.
        SystemMetrics = GetSystemMetrics(nIndex)
    End Function

    '-------------------------------------------------------------------------------
    '   機能    ：メッセージボックスのフォントを取得する
    '   引数    ：  In  objForm         : コントロールの含まれているフォーム
    '               Out strName         : フォント名
    '               Out sglSize         : フォントサイズ
    '               Out blnBold         :
    '               Out blnItalic       :
    '               Out blnUnderLine    :
    '               Out blnStrikethrough:
    '   戻り値  ：なし
    '   補足    ：なし
    '-------------------------------------------------------------------------------
    Public Sub MessageBoxFont(ByRef objForm As Form _
                             , ByRef strName As String _
                             , ByRef sglSize As Single _
                             , ByRef blnBold As Boolean _
                             , ByRef blnItalic As Boolean _
                             , ByRef blnUnderLine As Boolean _
                             , ByRef blnStrikethrough As Boolean)

        Dim ncm As NONCLIENTMETRICS
        ncm = New NONCLIENTMETRICS


        ' The message box font is reported as the form's own font: name, size and the four style
        ' flags; SizeInPoints gives points whatever unit the font was created in.
        With objForm.Font
            strName = .Name
            sglSize = .SizeInPoints
            blnBold = .Bold
            blnItalic = .Italic
            blnUnderLine = .Underline
            blnStrikethrough = .Strikeout
        End With

    End Sub

    '-------------------------------------------------------------------------------
    '   機能    ：ステータスバーのフォントを取得する
    '   引数    ：  In  objForm         : コントロールの含まれているフォーム
    '               Out strName         : フォント名
    '               Out sglSize         : フォントサイズ
    '               Out blnBold         :
    '               Out blnItalic       :
    '               Out blnUnderLine    :
    '               Out blnStrikethrough:
    '   戻り値  ：なし
    '   補足    ：なし
    '-------------------------------------------------------------------------------
    Public Sub StatusBarFont(ByRef objForm As Form _
                             , ByRef strName As String _
                             , ByRef sglSize As Single _
                             , ByRef blnBold As Boolean _
                             , ByRef blnItalic As Boolean _
                             , ByRef blnUnderLine As Boolean _
                             , ByRef blnStrikethrough As Boolean)

        Dim ncm As NONCLIENTMETRICS
        Dim lngRet As Integer
        ncm = New NONCLIENTMETRICS

        ' 初期値設定
        With objForm.Font
            ' Defaults from the form's font; if SystemParametersInfo fails, the empty Else branch
            ' leaves these values as the result.
            strName = .Name
            sglSize = .SizeInPoints
            blnBold = .Bold
            blnItalic = .Italic
            blnUnderLine = .Underline
            blnStrikethrough = .Strikeout
        End With

        ' ステータスバーのフォントサイズ等を取得する
        ncm.cbSize = System.Runtime.InteropServices.Marshal.SizeOf(ncm)
        ' cbSize is passed again as uParam and fuWinIni is 0, so nothing is written to the user
        ' profile; a nonzero return means ncm was filled.
        lngRet = SystemParametersInfo(SPI_GETNONCLIENTMETRICS, ncm.cbSize, ncm, 0)
        With ncm

            If lngRet <> 0 Then

                ' 正常終了時
                blnBold = IIf(.lfStatusFont.lfWeight < 500, False, True)
                ' Weight below 500 counts as regular, so 400 gives False and 700 gives True; the
                ' italic, underline and strikeout bytes count as set when nonzero.
                blnItalic = IIf(.lfStatusFont.lfItalic = 0, False, True)
                ' Keeps the characters before the first Chr(0), e.g. a five-letter name makes
                ' InStr return 6 and Left$ keep 5; the name must contain a Chr(0) within its 32
                ' characters.
                strName = Left$(.lfStatusFont.lffacename, InStr(.lfStatusFont.lffacename, Chr(0)) - 1)
                Using g As System.Drawing.Graphics = objForm.CreateGraphics()
                    ' Converts the height from pixels to points: at 96 DPI an lfHeight of -16
                    ' gives |-16 * 72 / 96| = 12.
                    sglSize = Math.Abs(.lfStatusFont.lfHeight * (72 / g.DpiY))
                End Using
                blnStrikethrough = IIf(.lfStatusFont.lfStrikeOut = 0, False, True)
                blnUnderLine = IIf(.lfStatusFont.lfUnderline = 0, False, True)
            Else
                ' 異常終了時
            End If

        End With
    End Sub

End Class
