' Checks report files and turns check results into messages and screen state. ErrCheck fills an
' ErrDll_Type record for certain report kinds and hands back a temp file name and a five-character
' result string. ShowButton takes that string and shows frmButton unless every flag is "0". The
' other helpers switch visible grids, add and remove grid rows, pull out CSV fields and look up
' error messages.
Option Strict Off
Option Explicit On

Imports VB = Microsoft.VisualBasic
Imports Microsoft.VisualBasic.Compatibility
Imports System.IO
Imports MailKit.Net.Smtp
Imports MimeKit

Partial Module modMain
	
	
    Public Function ErrCheck(ByVal sFile As String, ByVal sSyubetu As String, ByVal sKinkyu As String, ByRef errFile As String, Optional ByRef bUpdate As Integer = 0, Optional ByRef MotoFile As String = "", _
	Optional ByRef FileAdd As String = "", Optional ByRef retBit As String = "", Optional ByRef BR As ButtonRet = ButtonRet.BR_NOTEDIT) As Integer
		
		Dim pErrDll As ErrDll_Type
		Dim Ret As Integer
        ' Only report kinds "51", "21", "52" and "11" do any work; any other kind leaves the
        ' result at the Integer default of 0.
        Select Case sSyubetu
            Case "51", "21", "52", "11"
                ' Removes a leftover "<sFile>.temp" before the check runs.
                If Len(Dir(sFile & ".temp")) > 0 Then File.Delete(sFile & ".temp")
                ' A chosen button sets a fixed mode from "1" to "3"; otherwise the absolute value
                ' of bUpdate is used, and Option Strict Off turns that number into a string.
                Select Case BR
                    Case ButtonRet.BR_OUTPUT
                        pErrDll.entry_mode = "1"
                    Case ButtonRet.BR_ERRZUM
                        pErrDll.entry_mode = "2"
                    Case ButtonRet.BR_AUTO
                        pErrDll.entry_mode = "3"
                    Case Else
                        pErrDll.entry_mode = Math.Abs(bUpdate)
                End Select


                pErrDll.file_add = FileAdd
                pErrDll.file_name = sFile
                ' Holding Shift during the call sets the log mode to "2".
                If GetAsyncKeyState(Keys.ShiftKey) <> 0 Then
                    pErrDll.log_out = "2"
                Else
                    pErrDll.log_out = "0"
                End If
                pErrDll.moto_file = MotoFile
                ' A five-character buffer ending in a null character, the same width ShowButton
                ' compares with "00000".
                pErrDll.ret_bit = Space(5) & vbNullChar
                ErrCheck = Ret
                If Ret <> 0 Then MsgBox(GetErrCheckMsg(Ret), MsgBoxStyle.Critical, "エラーチェック")
                ' For example, "C:\d\a.csv" gives GetTempPath & "\a.csv.temp" followed by a null
                ' character, so callers must strip the null before using the name as a path.
                errFile = GetTempPath & "\" & Mid(sFile, InStrRev(sFile, "\") + 1) & ".temp" & ChrW(0)
                retBit = pErrDll.ret_bit
                If IsFile(Replace(errFile, ChrW(0), "")) Then
                End If
        End Select
	End Function
	
	Public Sub TABClick(ByRef frm As Form, ByRef GRD As String, ByRef t As TabControl)
		
		Dim i As Integer
		Dim g As Object
		
		' Grids are named GRD plus a 1-based number, so tab index 0 maps to grid "1".
		g = frm.Controls(GRD & CStr(t.SelectedIndex + 1))
		For i = 1 To t.TabCount
			If g.Name = GRD & CStr(i) Then
				g.Visible = True
			Else
				frm.Controls(GRD & CStr(i)).Visible = False
			End If
		Next 
		g = Nothing
	End Sub
	
	
	''' <summary>
	''' Returns Nothing for any code not listed.
	''' </summary>
	Public Function GetErrCheckMsg(ByRef errno As Integer) As String
		Select Case errno
			Case 0
				GetErrCheckMsg = "正常"
			Case 1001
				GetErrCheckMsg = "DB初期化エラー"
			Case 1002
				GetErrCheckMsg = "DBオープンエラー"
			Case 1003
				GetErrCheckMsg = "結果ファイルオープンエラー(DLLのみ)"
			Case 1004
				GetErrCheckMsg = "基本情報設定時のDBカーソルオープンエラー"
			Case 1005
				GetErrCheckMsg = "基本情報設定時のDBレコード無し"
			Case 1006
				GetErrCheckMsg = "報告データファイルが開けない"
			Case 1007
				GetErrCheckMsg = "報告データファイルが空"
			Case 2001
				GetErrCheckMsg = "帳票種別が不正"
			Case 2002
				GetErrCheckMsg = "エラービットが不正(DLLのみ)"
			Case 2003
				GetErrCheckMsg = "判定対象ファイル名が不正"
			Case 2004
				GetErrCheckMsg = "登録モードの不正"
			Case 2005
				GetErrCheckMsg = "実体の所在地が不正"
			Case 2006
				GetErrCheckMsg = "実体のファイル名が不正"
			Case 2007
				GetErrCheckMsg = "品目番号が有効範囲内に無い"
			Case 2008
				GetErrCheckMsg = "国コードが不正"
			Case 3001
				GetErrCheckMsg = "行での必要項目が不足している"
			Case 3002
				GetErrCheckMsg = "行に存在する項目数が規定より多い"
			Case 3003
				GetErrCheckMsg = "規定よりも行(データとして有効な行)が多い"
			Case 3004
				GetErrCheckMsg = "同一品目番号の行が存在する"
			Case 3005
				GetErrCheckMsg = "国別輸入のレコード数が規定より多い"
			Case 3006
				GetErrCheckMsg = "国別輸出のレコード数が規定より多い"
			Case 3007
				GetErrCheckMsg = "品目番号0106の行で値が入ってはいけない項目への入力"
			Case 4001
				GetErrCheckMsg = "相関チェック内でエラー発生"
		End Select
	End Function
	
	''' <summary>
	''' Needs at least five characters and returns False when the first or fifth flag is "1". For
	''' example, "01000" gives True and "00001" gives False.
	''' </summary>
	Public Function InsertCheck(ByRef Ret As String) As Boolean
		
		If Len(Ret) <= 4 Then Exit Function
		If Left(Ret, 1) = "1" Then Exit Function
		If Mid(Ret, 5, 1) = "1" Then Exit Function
		InsertCheck = True
	End Function
	
	Public Function InsertCheck2(ByRef Ret As String) As Boolean
		If Len(Ret) <= 4 Then Exit Function
		If Left(Ret, 1) = "1" Then Exit Function
		InsertCheck2 = True
	End Function
	
	
	Public Sub SortGrid(ByRef GRD As DataGridView, ByRef Col As Integer)
		
		Dim b As Object

		' Drops the last row, if there is one, and then appends a new empty row.
		If GRD.Rows.Count > 0 Then GRD.Rows.RemoveAt(GRD.Rows.Count - 1)
        GRD.Rows.Add()
		
	End Sub
	
	
	Public Function GetHead(ByRef s As String) As String
		
		' For example, "a,b,c,d,e" gives "e". With fewer than five fields, the index error jumps
		' to NoHead and Nothing is returned.
		On Error GoTo NoHead
		GetHead = Split(s, ",")(4)
NoHead: 
		
	End Function
	
    Public Function GetErrMsg(ByRef ErrCode As String) As String
        Dim s As String
        Dim i As Integer

        GetErrMsg = ErrCode
        If Len(Trim(ErrCode)) <= 0 Then Exit Function
        ' A code not yet in gErrMsg is stored with itself as its message, so the code text is
        ' returned.
        i = gErrMsg.Exist(ErrCode)
        If i <= 0 Then
            gErrMsg.Add(GetErrMsg, ErrCode)
        Else
            GetErrMsg = gErrMsg.Item(ErrCode)
        End If
    End Function

    Public Function GetEW(ByRef ErrCode As String) As Integer

        If Len(Trim(ErrCode)) <= 0 Then Exit Function
        ' CInt(True) is -1 in VB, so Abs maps a leading "W" or "w" to 1; all other codes give 0.
        GetEW = CInt(Left(UCase(ErrCode), 1) = "W")
        GetEW = System.Math.Abs(GetEW)

    End Function

    Public Function ShowButton(ByRef Ret As String, ByRef frm As Form) As ButtonRet
        ' Reset first so the result is BR_NOTEDIT if the dialog never sets gButton.
        gButton = ButtonRet.BR_NOTEDIT
        Ret = Replace(Ret, ChrW(0), "")
        If Ret = "00000" Then ShowButton = -1 : Exit Function
        gErrRet = Ret
        frmButton.ShowDialog()
        ShowButton = gButton
    End Function



    Private Sub GRD51FRMT_Kigyo(ByRef GRD As DataGridView)
        ' Clears column 10 in rows 3 to min(16, last row) but keeps rows 14 and 15. For example,
        ' 12 rows clears rows 3 to 11.
        If GRD.Rows.Count <= 10 Then Exit Sub
        For i As Integer = 3 To Math.Min(16, GRD.Rows.Count - 1)
            With GRD
                Select Case i
                    Case 14, 15
                    Case Else
                        GRD(10, i).Value = Nothing
                End Select
            End With
        Next
    End Sub


End Module
