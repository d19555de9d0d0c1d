' Declares Win32 imports and constants, holds the global state the program's forms share, and
' supplies small formatting, lookup and error-message helpers. Main runs first: it sets bMeti from
' the assembly name and fills gHanCode with five kind codes. With no command line it shows
' frmMain. Otherwise it splits the comma-separated fields, normalises the first field, lets
' SetData fill a header, stores gStrCommand, gRow, gCol and gHeadCommand in module fields, and
' then opens one screen through the matching FOpen function.
Imports Microsoft.VisualBasic.Compatibility

Partial Module modMain
#Region "Win 32 API"
	Private Const WM_USER As Integer = &H400
	' WM_USER is just an alias for 1024 (0x400)
	Private Const TBSTYLE_TRANSPARENT As Integer = &H8000
	Private Const TBSTYLE_FLAT As Integer = &H800
	Private Const TBSTYLE_LIST As Integer = &H1000
	Private Const CCS_NODIVIDER As Integer = &H40
	
	''' <summary>
	''' Toolbar message numbers are offsets from WM_USER: 1024 + 56 = 1080 sets the style and 1024 +
	''' 57 = 1081 reads it; these Decimal constants are converted to Integer when passed to
	''' SendTBMessage.
	''' </summary>
	Const TB_SETSTYLE As Decimal = (WM_USER + 56)
	Const TB_GETSTYLE As Decimal = (WM_USER + 57)
	
	'** Function`    FindWindowEx
	'** Purpose`     検索パラメータに一致するウィンドウハンドルを返す
	'** Parameters`  ﾜｰｸｽﾍﾟｰｽのﾊﾝﾄﾞﾙ
	'**             `検索開始ｳｨﾝﾄﾞｳ
	'**             `ｸﾗｽ名
	'**             `ｳｨﾝﾄﾞｳ名
	'** Returns`    成功=一致するｳｨﾝﾄﾞｳﾊﾝﾄﾞﾙ
	'**             `失敗=NULL
	'**
	Private Declare Function FindWindowEx Lib "user32" Alias "FindWindowExA" (ByVal hWnd1 As Integer, ByVal hWnd2 As Integer, ByVal lpsz1 As String, ByVal lpsz2 As String) As Integer
	'** Function`    SendMessage
	'** Purpose`     指定したウィンドウにメッセージを送信する
	'**             `メッセージを取得するウィンドウのハンドル
	'**             `送信するメッセージのタイプ
	'**             `メッセージを受け取るデータ
	
	Public GRIDCOLOR As System.Drawing.Color = System.Drawing.Color.DarkGray 'グリッドの線の色
	Public BKCOLOR As System.Drawing.Color = System.Drawing.ColorTranslator.FromWin32(&HC0FFFF)
	Public ERRBKCOLOR As System.Drawing.Color = System.Drawing.ColorTranslator.FromWin32(&HD1CCFF)
	Public WNGBKCOLOR As System.Drawing.Color = System.Drawing.ColorTranslator.FromWin32(&HFFC0C0)
	Public GRDFORECOLOR As System.Drawing.Color = System.Drawing.ColorTranslator.FromWin32(&H8000000F)

	''' <summary>
	''' SendMessageA under another name, with a Short wParam and an Integer lParam, so a style value
	''' travels in lParam; this module always passes 0 for wParam.
	''' </summary>
	Private Declare Function SendTBMessage Lib "user32" Alias "SendMessageA" (ByVal hWnd As Integer, ByVal wMsg As Integer, ByVal wParam As Short, ByVal lParam As Integer) As Integer
	'** Function`    GetUserName
	'** Purpose`     ログオン中のユーザ名を返す
	'** Parameters`
	'** Returns`    成功=0
	'**             `失敗=エラーコード
	'*******************************************************************************
	Private Declare Function GetUserName Lib "advapi32.dll" Alias "GetUserNameA" (ByVal NameBuff As String, ByRef Size As Integer) As Integer
	'** Function`    GetComputerName
	'** Purpose`     コンピュータ名を返す
	'** Parameters`
	'** Returns`    成功=0
	'**             `失敗=エラーコード
	'*******************************************************************************
	Private Declare Function GetComputerName Lib "kernel32" Alias "GetComputerNameA" (ByVal NameBuff As String, ByRef Size As Integer) As Integer
	
	''' <summary>
	''' Returns a Short; a held key gives a negative value, and widening it to Integer for the And
	''' test in Main keeps bit &amp;H8000 set.
	''' </summary>
	Public Declare Function GetAsyncKeyState Lib "user32" (ByVal vKey As Integer) As Short
	
	''' <summary>
	''' The S suffix makes these Short literals, widened to Integer for the constants.
	''' </summary>
	Public Const VK_CONTROL As Integer = &H11S
	Public Const VK_SHIFT As Integer = &H10S
	
	Private Declare Function GetSystemDirectory Lib "kernel32" Alias "GetSystemDirectoryA" (ByVal lpBuffer As String, ByVal nSize As Integer) As Integer
	Public Declare Function OpenProcess Lib "kernel32" (ByVal dwDesiredAccess As Integer, ByVal bInheritHandle As Integer, ByVal dwProcessId As Integer) As Integer
	Public Declare Function CloseHandle Lib "kernel32" (ByVal hObject As Integer) As Integer
	Public Declare Function WaitForSingleObject Lib "kernel32" (ByVal hHandle As Integer, ByVal dwMilliseconds As Integer) As Integer
	Public Declare Function CreateProcess Lib "kernel32" Alias "CreateProcessA" (ByVal lpApplicationName As String, ByVal lpCommandLine As String, ByRef lpProcessAttributes As SECURITY_ATTRIBUTES, ByRef lpThreadAttributes As SECURITY_ATTRIBUTES, ByVal bInheritHandles As Integer, ByVal dwCreationFlags As Integer, ByRef lpEnvironment As Object, ByVal lpCurrentDriectory As String, ByRef lpStartupInfo As STARTUPINFO, ByRef lpProcessInformation As PROCESS_INFORMATION) As Integer
	Private Declare Function MoveWindow Lib "user32" (ByVal hWnd As Integer, ByVal x As Integer, ByVal Y As Integer, ByVal nWidth As Integer, ByVal nHeight As Integer, ByVal bRepaint As Integer) As Integer
	
	''' <summary>
	''' Flags for OpenProcess, STARTUPINFO and CreateProcess; within the STARTF_ and creation-flag
	''' groups each value is a distinct bit, so they can be ORed, while the SW_ values are plain
	''' numbers and some share a value.
	''' </summary>
	Public Const SYNCHRONIZE As Integer = &H100000
	Public Const STARTF_USESHOWWINDOW As Integer = &H1
	Public Const STARTF_USESIZE As Integer = &H2
	Public Const STARTF_USEPOSITION As Integer = &H4
	Public Const STARTF_USECOUNTCHARS As Integer = &H8
	Public Const STARTF_USEFILLATTRIBUTE As Integer = &H10
	Public Const STARTF_RUNFULLSCREEN As Integer = &H20
	Public Const STARTF_FORCEONFEEDBACK As Integer = &H40
	Public Const STARTF_FORCEOFFFEEDBACK As Integer = &H80
	Public Const STARTF_USESTDHANDLES As Integer = &H100
	Public Const STARTF_USEHOTKEY As Integer = &H200
	
	Public Const SW_HIDE As Short = 0
	Public Const SW_SHOWNORMAL As Short = 1
	Public Const SW_NORMAL As Short = 1
	Public Const SW_SHOWMINIMIZED As Short = 2
	Public Const SW_SHOWMAXIMIZED As Short = 3
	Public Const SW_MAXIMIZE As Short = 3
	Public Const SW_SHOWNOACTIVATE As Short = 4
	Public Const SW_SHOW As Short = 5
	Public Const SW_MINIMIZE As Short = 6
	Public Const SW_SHOWMINNOACTIVE As Short = 7
	Public Const SW_SHOWNA As Short = 8
	Public Const SW_RESTORE As Short = 9
	Public Const SW_SHOWDEFAULT As Short = 10
	Public Const SW_MAX As Short = 10
	
	Public Const DEBUG_PROCESS As Integer = &H1
	Public Const DEBUG_ONLY_THIS_PROCESS As Integer = &H2
	Public Const CREATE_SUSPENDED As Integer = &H4
	Public Const DETACHED_PROCESS As Integer = &H8
	Public Const CREATE_NEW_CONSOLE As Integer = &H10
	Public Const NORMAL_PRIORITY_CLASS As Integer = &H20
	Public Const IDLE_PRIORITY_CLASS As Integer = &H40
	Public Const HIGH_PRIORITY_CLASS As Integer = &H80
	Public Const REALTIME_PRIORITY_CLASS As Integer = &H100
	Public Const CREATE_NEW_PROCESS_GROUP As Integer = &H200
	Public Const CREATE_UNICODE_ENVIRONMENT As Integer = &H400
	Public Const CREATE_SEPARATE_WOW_VDM As Integer = &H800
	Public Const CREATE_SHARED_WOW_VDM As Integer = &H1000
	Public Const CREATE_DEFAULT_ERROR_MODE As Integer = &H4000000
	Public Const CREATE_NO_WINDOW As Integer = &H8000000
	
	Public Const STATUS_WAIT_0 As Integer = &H0
	Public Const STATUS_ABANDONED_WAIT_0 As Integer = &H80
	Public Const STATUS_TIMEOUT As Integer = &H102
	Public Const WAIT_TIMEOUT As Integer = &H102
	''' <summary>
	''' As Integer, &amp;HFFFFFFFF is -1, so WAIT_FAILED and INFINITE share one value, just as
	''' WAIT_TIMEOUT and STATUS_TIMEOUT share &amp;H102.
	''' </summary>
	Public Const WAIT_FAILED As Integer = &HFFFFFFFF
	Public Const INFINITE As Integer = &HFFFFFFFF
	Public Const WAIT_OBJECT_0 As Decimal = 0
	Public Const WAIT_ABANDONED As Decimal = 128
#End Region
	
	'-- 起動パラメータ ----------------------------------------------------------------------------------------
	Public SERVERIP As String
	Public SERVERDIR As String
	Public CPNAME As String 'コンピュータ名
	
	'-----------------------------------------------------------------------------------------------------
	Public gblnUnload As Boolean
	''' <summary>
	''' Set by Main only on the command-line path: gCommand becomes True once SetData returns a
	''' non-empty string, and gRow and gCol take the fourth and fifth fields of the command line.
	''' </summary>
	Public gCommand As Boolean
	Public gRow As Integer
	Public gCol As Integer
	''' <summary>
	''' Holds the raw command line while the screen opens and is reset to Nothing after the FOpen
	''' call returns.
	''' </summary>
	Public gStrCommand As String
	'-----------------------------------------------------------------------------------------------------
	
	Public Function GetCpName() As String
		' 255-character buffers passed to the ANSI name APIs together with that size.
		Dim NameBuff As New VB6.FixedLengthString(255)
		Dim CpName As New VB6.FixedLengthString(255)
		Dim strUserName As String
		GetUserName(NameBuff.Value, 255)
		GetComputerName(CpName.Value, 255)
		' The name is read up to the first null character; if there is none, InStr returns 0 and
		' Left with a length of -1 raises an error.
		GetCpName = Left(CpName.Value, InStr(CpName.Value, vbNullChar) - 1)
		strUserName = Left(NameBuff.Value, InStr(NameBuff.Value, vbNullChar) - 1)
	End Function
	
	''' <summary>
	''' Tb is a late-bound Object, so the control passed must expose hWnd and Refresh at run time.
	''' The current style is read first and then ORed, so styles already on the toolbar are kept.
	''' </summary>
	Public Sub MakeToolbarFlat(ByRef Tb As Object)
		Dim hWndTb As Integer
		Dim Style As Integer
		Dim Retval As Integer
		
		' Searches the control's child windows by one toolbar class name and, when that finds
		' nothing (0), by the second class name; both searches begin at the first child.
		hWndTb = FindWindowEx(Tb.hWnd, 0, "ToolbarWindow32", vbNullString)
		If hWndTb = 0 Then
			hWndTb = FindWindowEx(Tb.hWnd, 0, "msvb_lib_toolbar", vbNullString)
		End If
		
		'    ' Get the existing toolbar's extended style.
		Style = SendTBMessage(hWndTb, TB_GETSTYLE, 0, 0)
		
		'    ' Add the style we want.
		Style = Style Or TBSTYLE_FLAT Or TBSTYLE_TRANSPARENT Or CCS_NODIVIDER
		
		'    ' Change the toolbar's extended style.
		Retval = SendTBMessage(hWndTb, TB_SETSTYLE, 0, Style)
		' Refresh repaints the control so the changed style shows on screen.
		Tb.Refresh()
	End Sub
	
	
	Public Sub Status(ByRef pMsg As String)
	End Sub
	
	'-- ヘルパー関数 -----------------------------------------------------------------------------------------
	Public Function NzS(ByRef s As Object, Optional ByRef NullChr As String = Nothing) As String
		
		' An error inside VB6.Format jumps to L0, so a value that cannot be formatted also yields
		' NullChr.
		On Error GoTo L0
		
		' DBNull maps to NullChr, which defaults to Nothing; other values become their general
		' formatted text, for example 12.5 gives "12.5".
		If IsDBNull(s) Then
			NzS = NullChr
		Else
			NzS = VB6.Format(s)
		End If
		
		Exit Function
		
L0: 
		NzS = NullChr
	End Function
	
	Public Sub DefaultGrid(ByRef pGrid As DataGridView, Optional ByRef blnSort As Boolean = False)
		With pGrid
			' Rows are selected whole rather than cell by cell.
			.SelectionMode = DataGridViewSelectionMode.FullRowSelect
		End With
		' A grid whose name ends in "1" resizes its parent control.
		If Right(pGrid.Name, 1) = "1" Then
			' The parent's Height is set to 1560 in its own units, so a grid whose name ends in
			' "1" must have a parent.
			With pGrid.Parent
				.Height = 1560
			End With
			
		End If
	End Sub
	
	
	''' <summary>
	''' Inserts separators into a compact digit string, chosen by its trimmed length: for example
	''' "123456" becomes "1234/56" and "12345678" becomes "1234/56/78".
	''' </summary>
	Public Function NzD(ByRef s2 As String) As String
		Dim s3 As String
		
		s3 = Trim(s2)
		
		Select Case Len(Trim(s3))
			Case 6
				NzD = Left(s3, 4) & "/" & Right(s3, 2)
			Case 8
				NzD = Left(s3, 4) & "/" & Mid(s3, 5, 2) & "/" & Right(s3, 2)
			Case 12
				' Example: "123456789012" becomes "1234/56/78 90:12".
				NzD = Left(s3, 4) & "/" & Mid(s3, 5, 2) & "/" & Mid(s3, 7, 2) & " " & Mid(s3, 9, 2) & ":" & Right(s3, 2)
			Case 14
				' Example: "12345678901234" becomes "1234/56/78 90:12:34".
				NzD = Left(s3, 4) & "/" & Mid(s3, 5, 2) & "/" & Mid(s3, 7, 2) & " " & Mid(s3, 9, 2) & ":" & Mid(s3, 11, 2) & ":" & Right(s3, 2)
			' Nineteen characters is the length of an already formatted 14-digit value
			' (4+1+2+1+2+1+2+1+2+1+2), so it passes through unchanged.
			Case 19
				NzD = s3
			Case Else
				' Any other length passes through unchanged unless it contains a hyphen; then no
				' value is assigned and the function returns Nothing.
				If InStr(1, s3, "-") <= 0 Then
					NzD = s3
				End If
		End Select
		
	End Function
	
	''' <summary>
	''' Returns s when it has at least one character, otherwise s2; Len treats Nothing as length 0,
	''' so Nothing also falls back to s2.
	''' </summary>
	Public Function NzS2(ByRef s As String, ByRef s2 As String) As String
		If Len(s) > 0 Then
			NzS2 = s
		Else
			NzS2 = s2
		End If
	End Function
	
	''' <summary>
	''' Returns lngErr unchanged so callers can go on testing the code. A nonzero code shows a
	''' critical box of the form "code:message", for example "5:アクセスが拒否されました。"; 0 returns at once
	''' with no message.
	''' </summary>
	Public Function pGetErr(ByRef lngErr As Integer) As Integer
		Dim Mes As String
		
		pGetErr = lngErr
		
		Select Case lngErr
			Case 0
				Exit Function
			Case 5
				Mes = "アクセスが拒否されました。"
			Case 85
				Mes = "既にネットワーク資源は割りついています。"
			Case 66
				Mes = "タイプが不正です。"
			Case 1200
				Mes = "デバイスが不正です。"
			Case 67
				Mes = "ネットワークパスが存在しません。"
			Case 1206
				Mes = "プロファイルが不正です。"
			Case 1205
				Mes = "プロファイルがオープンできません。"
			Case 1202
				Mes = "既にネットワーク資源は割りついています。"
			Case 1208
				Mes = "ネットワークエラー。"
			Case 86
				Mes = "パスワードが無効です。"
			Case 1203
				Mes = "ネットワークパスが不正です。"
			Case 1222
				Mes = "ネットワークが存在しません。"
			' Codes not listed, negative ones included, get the generic unknown-error text.
			Case Else
				Mes = "不明なエラーが発生しました。"
		End Select
		
		' Code 85 gets its text but shows no box; 1202 uses the same text and is shown.
		If lngErr <> 85 Then
			Call SetMsgBox(CStr(lngErr) & ":" & Mes, MsgBoxStyle.Critical, "エラー")
		End If
	End Function
	
	Public Function GetCountry(ByRef strCode As String, Optional ByRef blnConnect As Boolean = False) As String
		Dim sql As String
		
		sql = "SELECT NationName FROM MT_CHIIKI WHERE NationCode='" & strCode & "'"
		
	End Function
	
	Public Function GetOil(ByRef strCode As String, Optional ByRef blnConnect As Boolean = False) As String
		
		' The code is looked up in sGENYU to get an index into mGENYU; when the code is absent, no
		' value is assigned and the result is Nothing.
		If sGENYU.Exist(strCode) Then
			GetOil = mGENYU(sGENYU(strCode)).GenyuName
		End If
	End Function
	
	Public Function GetHanyo(ByRef strCode As String, ByRef Kbn As String) As String
		
		Dim intIdx As Integer
		
		' Only entries of the kind that Kbn names ("SEY" for e_SEY) are compared. The first match
		' wins, and Nothing is returned when no entry matches.
		For intIdx = 0 To cntHanyo - 1
			' The text form of Kbn_Renamed is compared with "e_" plus Kbn, so Kbn must be passed
			' without the prefix.
			Select Case mHanyo(intIdx).Kbn_Renamed.ToString()
				Case "e_" & Kbn
					If strCode = mHanyo(intIdx).code Then
						GetHanyo = mHanyo(intIdx).Name
						Exit For
					End If
			End Select
		Next 
	End Function
	
	''' <summary>
	''' The header SetData filled from the command line, kept for the screen opened from it.
	''' </summary>
	Public gHeadCommand As gHead
	
	Public gHeadEdit As Boolean
	
	Public mIni As clsIniFile
	
	
	Public gErrMsg As SortObject
	
	Public gErrRet As String
	
	Public gButton As ButtonRet
	Public bMeti As Boolean
	Public bKDB As Boolean
	
	Public i351 As Integer
	Public i361 As Integer
	Public chk_Rec_Rock As Boolean
	Public strExcelRec1_Renamed() As strExcelRec1
	Public strExcelRec2_Renamed() As strExcelRec2
	Public strExcelRec3_1_Renamed() As strExcelRec3_1
	Public strExcelRec3_3_Renamed() As strExcelRec3_3
	Public strExcelRec() As strExcelRec4
	Public intExcelCnt1 As Short
	Public intExcelCnt2 As Short
	Public intExcelCnt3_1 As Short
	Public intExcelCnt3_2 As Short
	Public intExcelCnt As Short
	Public EXCEL_BTN_FLG As Boolean
	Public strPathMode As String
	Public EXCEL1_3_INPUT_PASS As String
	Public EXCEL1_3_INPUT_NAME As String
	Public EXCEL1_3_OUTPUT_NAME As String
	Public EXCEL4_INPUT_PASS As String
	Public EXCEL4_INPUT_NAME As String
	Public EXCEL4_OUTPUT_NAME As String
	Public EXCEL1_SHEETCNT As String
	Public EXCEL2_SHEETCNT As String
	Public EXCEL3_SHEETCNT As String
	Public EXCEL4_SHEETCNT As String
	Public EXCEL1_DISPFIRSTCNT As String
	Public EXCEL2_DISPFIRSTCNT As String
	Public EXCEL3_DISPFIRSTCNT1 As String
	Public EXCEL3_DISPFIRSTCNT2 As String
	Public EXCEL3_DISPFIRSTCNT3 As String
	Public EXCEL4_DISPFIRSTCNT As String
	Public EXCEL3_DISP_ADDCNT1 As String
	Public EXCEL3_DISP_ADDCNT2 As String
	Public EXCEL4_DISP_ADDCNT As String
	Public excelInfo As strExcelInfo
	Public gCSV As Boolean
	Public m30() As String
	Public m31() As String
	Public m32() As String
	Public m33() As String
	Public m34() As String
	Public m35() As String
	Public m36() As String
	Public m37() As String
	Public f30() As String
	Public f31() As String
	Public f32() As String
	Public f33() As String
	Public f34() As String
	Public f35() As String
	Public f36() As String
	Public f37() As String
	''' <summary>
	''' Fixed two-dimensional arrays with indices 0 to 299 by 0 to 1.
	''' </summary>
	Public g351(299, 1) As String
	Public g361(299, 1) As String
	''' <summary>
	''' Two elements, indices 0 and 1.
	''' </summary>
	Public strExcelRec3_2_Renamed(1) As strExcelRec3_2
	
	Public Sub Main()
		Dim pHead As gHead
		
		' The assembly name is upper-cased before comparing, so the test ignores letter case.
		If UCase(My.Application.Info.AssemblyName) = "PECEDITORM" Then
			'm版なら
			bMeti = True
		End If
		' gHanCode gets five entries, indices 0 to 4, in this fixed order.
		ReDim gHanCode(4)
		gHanCode(0) = "SEY"
		gHanCode(1) = "EKI"
		gHanCode(2) = "YNY"
		gHanCode(3) = "YST"
		gHanCode(4) = "SEP"
		
		' With no command line, the program only shows frmMain modally and returns when it closes.
		If Len(Command()) > 0 Then
			gStrCommand = Command()
			' GetAsyncKeyState sets bit &H8000 while a key is held, so holding Ctrl at launch copies
			' the raw command line to the clipboard.
			If GetAsyncKeyState(VK_CONTROL) And &H8000 Then
				My.Computer.Clipboard.SetText(Command())
			End If
			
			' Fields 3 and 4 are later read with CInt, so once SetData succeeds the command line
			' needs at least five fields with numbers in those two positions, or an error is
			' raised.
			Dim rArgs() As String = Split(Command(), ",")
			
			'コマンドは(1,0,-1,0,0)
			Select Case Left(rArgs(0), 2)
				' The first field is normalised by its first two characters: these six prefixes
				' keep the field as given, "37" cuts it to exactly "37", and any other prefix
				' becomes that prefix plus "1", e.g. "345" becomes "341".
				Case "11", "21", "31", "30", "51", "52"
				Case "37"
					rArgs(0) = "37"
				Case Else
					rArgs(0) = Left(rArgs(0), 2) & "1"
			End Select
			
			' SetData fills pHead from the fields; a non-empty result continues, and an empty
			' result ends the program at once.
			Dim vntC As String = SetData(pHead, rArgs)
			
			If Len(vntC) > 0 Then '実行中なら
				gCommand = True
				gRow = CInt(rArgs(3))
				gCol = CInt(rArgs(4))
				gHeadCommand = pHead
				
				' Dispatch uses only the first two characters: prefixes 30 to 37 open their screen
				' with the trimmed SetData result, while 11, 21, 51 and 52 open nothing here. An
				' FOpen call that returns False ends the program.
				Select Case Left$(rArgs(0), 2)
					Case "30"
						If Not FOpen30(pHead, Trim(vntC), False, False) Then 'というかエラーだし
							End
						End If
					Case "31"
						If Not FOpen31(pHead, Trim(vntC), False, False) Then 'というかエラーだし
							End
						End If
					Case "32"
						If Not FOpen32(pHead, Trim(vntC), False, False) Then 'というかエラーだし
							End
						End If
					Case "33"
						If Not FOpen33(pHead, Trim(vntC), False, False) Then 'というかエラーだし
							End
						End If
					Case "34"
						' FOpen34 takes one more Boolean than the other FOpen calls; here every
						' flag is False.
						If Not FOpen34(pHead, Trim(vntC), False, False, False) Then 'というかエラーだし
							End
						End If
					Case "35"
						If Not FOpen35(pHead, Trim(vntC), False, False) Then 'というかエラーだし
							End
						End If
					Case "36"
						If Not FOpen36(pHead, Trim(vntC), False, False) Then 'というかエラーだし
							End
						End If
					Case "37"
						If Not FOpen37(pHead, Trim(vntC), False, False) Then 'というかエラーだし
							End
						End If
				End Select
				gStrCommand = Nothing
			Else 
				End
			End If
		Else 
			frmMain.ShowDialog()
		End If
	End Sub
	
	
	
End Module
