' Holds the application's shared state and the helpers built on it: settings read from an ini
' file, master code lists loaded from CSV and .cod files into arrays paired with SortObject
' indexes, and the windows that pick a code or a date. SetInit must run first. It fills the
' settings, loads each master with SetMaster and loads the general codes with SetHanyo; GetCode,
' GetName and ErrChk find nothing before that. ErrChk checks the comma-separated rows in gLine
' against those indexes and numeric rules, and writes what it finds to a temp file. OpenCsv builds
' a header from the settings and hands it to the open routine for each report type.
Imports VB6 = Microsoft.VisualBasic.Compatibility.VB6

Module Module2

    Public Structure strList
        Dim KigyoCode As String
        Dim JigyoCode As String
        Dim Jokyo As String
        Dim KigyoName As String
        Dim JigyoName As String
        Dim ToukeiNo As String
        Dim TyosaNo As String
    End Structure

    Public gstrKigyo As String '企業名称
    Public gstrCurrentPath As String
    ''' <summary>
    ''' SetInit fills gDataPath and gMasterPath. When the configured folder is missing, SetInit
    ''' replaces them: the data path falls back to FncGetSpecialFolderPath(5) and the master path to
    ''' the application folder. Every master file name is built by appending to gMasterPath.
    ''' </summary>
    Public gDataPath As String 'データ格納先（環境設定）
    Public gMasterPath As String 'マスタ格納先（環境設定）
    ''' <summary>
    ''' ChkKankyo treats a blank gKigyoCD, gDataPath or gMasterPath as not configured. gKigyoCD,
    ''' gTantoName, gBusho and gTEL also go into the header that OpenCsv builds.
    ''' </summary>
    Public gKigyoCD As String '企業コード（環境設定）
    Public gKigyoName As String '企業名（環境設定）
    Public gBusho As String '部署（環境設定）
    Public gTantoName As String '担当者（環境設定）
    Public gTEL As String '電話番号（環境設定）
    Public gHoji As String '整備記録保持期間（環境設定）
    Public Const mLineColor As Short = 0 '罫線色
    Public Const mFontColor As Short = 0 '文字色
    Public gHanCode() As String
    ''' <summary>
    ''' GetCode clears this before opening the code list window and returns it afterwards. If it is
    ''' still empty at that point, GetCode returns the code it was called with instead.
    ''' </summary>
    Public gTmpCode As String '選択したコード
    ''' <summary>
    ''' GetDate returns this after the calendar dialog closes. GetDate does not reset it beforehand.
    ''' </summary>
    Public gTmpDate As String '選択日付


    'コード検索用構造体
    Public Enum Kbn
        ''' <summary>
        ''' Values 0 to 4 tag the general code kinds that SetHanyo loads into mHanyo, and they
        ''' appear as a one-digit prefix on their sHanyo keys. The members from e_tanker onward
        ''' continue at 5 through 12 and select the dedicated master arrays in GetCode and GetName.
        ''' </summary>
        e_SEY = 0
        e_EKI = 1
        e_YNY = 2
        e_YST = 3
        e_SEP = 4
        e_tanker
        e_tsumi
        e_genyu
        e_kigyojigyosho
        e_kyokyu
        e_kigyo
        e_yosen
        e_chiiki
    End Enum

    'タンカー
    Structure tTanker
        Dim TankerCode As String
        Dim TankerName As String
        Dim Sengata As String
        Dim Senseki As String
    End Structure

    '企業
    Structure tKigyo
        Dim KigyoCode As String
        Dim KigyoName As String
    End Structure

    '企業事業所
    Structure tKigyoJigyosho
        ''' <summary>
        ''' SetMaster fills these from CSV columns in a different order from the fields here: column
        ''' 0 is the company name, column 1 the company code and column 2 the office code. KJcode
        ''' holds column 1 joined to column 2, which is the same string used as the lookup key.
        ''' </summary>
        Dim KigyoName As String
        Dim KigyoCode As String
        Dim JigyoshoCode As String
        Dim JigyoshoName As String
        Dim NewSCode As String
        Dim TDFK As String
        Dim KJcode As String
    End Structure

    '供給者
    Structure tKyokyu
        Dim KyokyuCode As String
        Dim KyokyuName As String
    End Structure

    '原油油種
    Structure tGenyu
        ''' <summary>
        ''' Column 1 of the crude-oil CSV is the code. SetInit passes 1 as the key column, so sGENYU
        ''' looks rows up by GenyuCode and not by the region name in column 0.
        ''' </summary>
        Dim KChiikiName As String
        Dim GenyuCode As String
        Dim GenyuName As String
    End Structure

    '国地域
    Structure tChiiki
        Dim ChiikiCode As String
        Dim ChiikiName As String
    End Structure

    '積出港
    Structure tTsumi
        Dim TsumiCode As String
        Dim TsumiName As String
    End Structure

    '用船区分
    Structure tYosen
        Dim YosenKbn As String
        Dim YosenSyurui As String
    End Structure

    'タンカー配列
    Public mTanker() As tTanker
    ''' <summary>
    ''' SetMaster builds a SortObject for each master array that maps a code to that row's index in
    ''' the array. GetName turns codes into rows through it, and ErrChk tests codes with its Exist.
    ''' </summary>
    Public sTanker As New SortObject

    '企業
    Public mKigyo() As tKigyo
    Public sKIGYO As New SortObject

    '企業事業所
    Public mKIGYOJIGYOSHO() As tKigyoJigyosho
    Public sKIGYOJIGYOSHO As New SortObject

    '供給者
    Public mKYOKYU() As tKyokyu
    Public sKYOKYU As New SortObject

    '原油油種
    Public mGENYU() As tGenyu
    Public sGENYU As New SortObject

    '国地域
    Public mCHIIKI() As tChiiki
    Public sCHIIKI As New SortObject

    '積出港
    Public mTSUMI() As tTsumi
    Public sTSUMI As New SortObject

    '用船区分
    Public mYOSEN() As tYosen
    Public sYOSEN As New SortObject

    '汎用コード
    Structure tHanyo
        ''' <summary>
        ''' One array holds all five general code kinds, and Kbn_Renamed tells them apart. GetCode
        ''' filters on it, and GetName puts the kind in front of the code before the lookup.
        ''' </summary>
        Dim code As String
        Dim Name As String
        Dim Kbn_Renamed As Kbn 'e_SEY - e_SEP
    End Structure
    '汎用
    Public mHanyo() As tHanyo
    Public sHanyo As New SortObject

    ''' <summary>
    ''' Each count is the number of lines SetMaster or SetHanyo read for that list. GetCode loops
    ''' from 0 to count minus 1, so a list that was never loaded stays at 0 and shows nothing.
    ''' </summary>
    Public cntTanker As Integer
    Public cntKIGYO As Integer
    Public cntKIGYOJIGYOSHO As Integer
    Public cntKYOKYU As Integer
    Public cntGENYU As Integer
    Public cntCHIIKI As Integer
    Public cntTSUMI As Integer
    Public cntYOSEN As Integer
    Public cntHanyo As Integer

    ''' <summary>
    ''' Holds the rows that ErrChk checks, one comma-separated record per element; for most types
    ''' the record type is in field 0. An array that was never allocated makes UBound fail, which
    ''' sends ErrChk straight to writing a file that holds only Complete.
    ''' </summary>
    Public gLine() As String
    ''' <summary>
    ''' ErrChk declares a local with the same name that hides this field, so the amounts ErrChk
    ''' collects never reach it.
    ''' </summary>
    Public g34 As String

    'グリッドの列を必要な数だけ表示させる（簡易版）
    Public Sub UpdateGrid(ByRef fg As DataGridView, ByRef m_iGroups As Integer)
        Dim i As Short
        Dim k As Short
        For i = 0 To m_iGroups - 1
            k = i
        Next
        For i = 0 To m_iGroups - 1
        Next
        'Show the relevant number of columns
        For i = 0 To fg.Columns.Count - 1
            fg.Columns(i).Visible = (i < m_iGroups)
        Next
        If m_iGroups > 0 Then
            For i = 0 To m_iGroups - 1
            Next
        End If
        If m_iGroups > 0 Then
            For i = 1 To fg.Rows.Count - 1
            Next
        End If

    End Sub

    '機能：コード一覧Windowを起動する
    Public Function GetCode(ByRef s As Kbn, Optional ByRef code As String = "", Optional ByRef Kigyo As String = "") As String

        ' Fills the shared code list window from the master chosen by s, pre-selects the row that
        ' matches code, shows the window modally over frmMain and returns the picked code. ic
        ' starts at 0, so the first entry is selected when no row matches.
        Dim i As Integer
        Dim cnt As Integer
        Dim ic As Integer '選択行の場所
        ' frmMaster is shared by every code kind. Clearing the list first stops entries from an
        ' earlier call from mixing with this one.
        frmMaster.List1.Items.Clear()
        Select Case s
            Case Kbn.e_tanker
                For i = 0 To cntTanker - 1
                    frmMaster.List1.Items.Add(mTanker(i).TankerCode & vbTab & mTanker(i).TankerName)
                    ' Here ic is the array index, which equals the list position because every row
                    ' is added.
                    If code = mTanker(i).TankerCode Then
                        ic = i
                    End If
                Next
            Case Kbn.e_tsumi
                For i = 0 To cntTSUMI - 1
                    frmMaster.List1.Items.Add(mTSUMI(i).TsumiCode & vbTab & mTSUMI(i).TsumiName)
                    If code = mTSUMI(i).TsumiCode Then
                        ic = i
                    End If
                Next
            Case Kbn.e_genyu
                For i = 0 To cntGENYU - 1
                    frmMaster.List1.Items.Add(mGENYU(i).GenyuCode & vbTab & mGENYU(i).GenyuName)
                    If code = mGENYU(i).GenyuCode Then
                        ic = i
                    End If
                Next
            Case Kbn.e_kigyojigyosho
                For i = 0 To cntKIGYOJIGYOSHO - 1
                    ' When a company code is given, only that company's offices are listed, so cnt
                    ' counts the list position and code is compared with the office code alone.
                    ' Without a company code, every office is listed, the label includes the
                    ' company name, and code must be the joined company and office code; for
                    ' example, 12 and 345 give 12345.
                    If LenTrim(Kigyo) > 0 Then
                        If Kigyo = mKIGYOJIGYOSHO(i).KigyoCode Then
                            frmMaster.List1.Items.Add(mKIGYOJIGYOSHO(i).KigyoCode & mKIGYOJIGYOSHO(i).JigyoshoCode & vbTab & mKIGYOJIGYOSHO(i).JigyoshoName)
                            If code = mKIGYOJIGYOSHO(i).JigyoshoCode Then
                                ic = cnt
                            End If
                            cnt = cnt + 1
                        End If
                    Else
                        frmMaster.List1.Items.Add(mKIGYOJIGYOSHO(i).KigyoCode & mKIGYOJIGYOSHO(i).JigyoshoCode & vbTab & mKIGYOJIGYOSHO(i).KigyoName & " " & mKIGYOJIGYOSHO(i).JigyoshoName)
                        If code = mKIGYOJIGYOSHO(i).KigyoCode & mKIGYOJIGYOSHO(i).JigyoshoCode Then
                            ic = i
                        End If
                    End If
                Next
                ' The company filter is passed on to the window.
                frmMaster.Kigyo = Kigyo
            Case Kbn.e_kyokyu
                For i = 0 To cntKYOKYU - 1
                    frmMaster.List1.Items.Add(mKYOKYU(i).KyokyuCode & vbTab & mKYOKYU(i).KyokyuName)
                    If code = mKYOKYU(i).KyokyuCode Then
                        ic = i
                    End If
                Next
            Case Kbn.e_kigyo
                For i = 0 To cntKIGYO - 1
                    frmMaster.List1.Items.Add(mKigyo(i).KigyoCode & vbTab & mKigyo(i).KigyoName)
                    If code = mKigyo(i).KigyoCode Then
                        ic = i
                    End If
                Next
            Case Kbn.e_yosen
                For i = 0 To cntYOSEN - 1
                    frmMaster.List1.Items.Add(mYOSEN(i).YosenKbn & vbTab & mYOSEN(i).YosenSyurui)
                    If code = mYOSEN(i).YosenKbn Then
                        ic = i
                    End If
                Next
            Case Kbn.e_chiiki
                For i = 0 To cntCHIIKI - 1
                    frmMaster.List1.Items.Add(mCHIIKI(i).ChiikiCode & vbTab & mCHIIKI(i).ChiikiName)
                    If code = mCHIIKI(i).ChiikiCode Then
                        ic = i
                    End If
                Next
            Case Else
                ' All general code kinds share mHanyo. Rows of other kinds are skipped, so the
                ' selection index comes from the current list count and not from i.
                For i = 0 To cntHanyo - 1
                    If mHanyo(i).Kbn_Renamed = s Then
                        frmMaster.List1.Items.Add(mHanyo(i).code & vbTab & mHanyo(i).Name)
                        If code = mHanyo(i).code Then
                            ic = frmMaster.List1.Items.Count - 1
                        End If
                    End If
                Next
                ' The kind is passed as its number string; for example, e_EKI becomes 1.
                frmMaster.Hanyo = CStr(s)

        End Select

        ' Setting SelectedIndex on an empty list would raise an error, so the pre-selection is
        ' skipped when the master has no rows.
        If frmMaster.List1.Items.Count > 0 Then
            frmMaster.List1.SelectedIndex = ic
        End If
        ' Clearing gTmpCode lets the check after the dialog tell whether the window stored a
        ' choice.
        gTmpCode = Nothing
        frmMaster.mCodes = CStr(s)
        ' Mode 1 shows the window modally, so execution waits here until it closes.
        VB6.ShowForm(frmMaster, 1, frmMain)
        ' Len of Nothing is 0, so if the window closes without storing a code, the caller's
        ' original code becomes the result.
        If Len(gTmpCode) <= 0 Then
            gTmpCode = code
        End If
        Return gTmpCode
    End Function

    '該当コードの名称を返す
    Public Function GetName(ByRef code As String, ByRef s As Kbn, Optional ByRef jigyo As Boolean = False) As String

        ' Looks code up in the SortObject index of the master chosen by s and returns the name
        ' from the array row it points to. An unknown code leaves the result as Nothing.
        GetName = Nothing
        Select Case s
            Case Kbn.e_tanker
                If sTanker.Exist(code) Then
                    GetName = mTanker(sTanker.Item(code)).TankerName
                End If
            Case Kbn.e_tsumi
                If sTSUMI.Exist(code) Then
                    GetName = mTSUMI(sTSUMI.Item(code)).TsumiName
                End If
            Case Kbn.e_genyu
                If sGENYU.Exist(code) Then
                    GetName = mGENYU(sGENYU.Item(code)).GenyuName
                End If
            Case Kbn.e_kigyojigyosho
                ' The office key is the company code followed by the office code, as SetMaster
                ' built it. With jigyo True the office name alone is returned; otherwise the
                ' result is the company name, a space and the office name.
                If sKIGYOJIGYOSHO.Exist(code) Then
                    If jigyo Then
                        GetName = mKIGYOJIGYOSHO(sKIGYOJIGYOSHO.Item(code)).JigyoshoName
                    Else
                        GetName = mKIGYOJIGYOSHO(sKIGYOJIGYOSHO.Item(code)).KigyoName & " " & mKIGYOJIGYOSHO(sKIGYOJIGYOSHO.Item(code)).JigyoshoName
                    End If
                End If
            Case Kbn.e_kyokyu
                If sKYOKYU.Exist(code) Then
                    GetName = mKYOKYU(sKYOKYU.Item(code)).KyokyuName
                End If
            Case Kbn.e_kigyo
                If sKIGYO.Exist(code) Then
                    GetName = mKigyo(sKIGYO.Item(code)).KigyoName
                End If
            Case Kbn.e_yosen
                If sYOSEN.Exist(code) Then
                    GetName = mYOSEN(sYOSEN.Item(code)).YosenSyurui
                End If
            Case Kbn.e_chiiki
                If sCHIIKI.Exist(code) Then
                    GetName = mCHIIKI(sCHIIKI.Item(code)).ChiikiName
                End If
            Case Else
                ' General codes are keyed by the kind's number followed by the code. For example,
                ' kind e_SEY (0) with code 100 gives 0100, which matches the keys SetHanyo adds.
                If sHanyo.Exist(CStr(s) & code) Then
                    GetName = mHanyo(sHanyo.Item(CStr(s) & code)).Name
                End If
        End Select
        Return GetName
    End Function

    ''' <summary>
    ''' Opens the calendar set to srcDate when it parses as a date, or to today otherwise, and
    ''' returns gTmpDate once the modal dialog closes.
    ''' </summary>
    Public Function GetDate(ByRef srcDate As String) As String

        If IsDate(srcDate) Then
            frmCalender.MV.SetDate(CDate(srcDate))
        Else
            frmCalender.MV.SetDate(Today)
        End If
        frmCalender.ShowDialog()
        Return gTmpDate
    End Function

    ''' <summary>
    ''' Returns the upper bound of s, or -1 when UBound raises an error, as it does for an array
    ''' never allocated. A caller can then loop from 0 to the result and run zero times without a
    ''' separate check.
    ''' </summary>
    Public Function UboundEx(ByRef s As Object) As Integer
        On Error GoTo ErrTrap
        UboundEx = UBound(s)
        Exit Function
ErrTrap:
        UboundEx = -1
    End Function

    '機能：グリッドをコピー
    Public Sub CopyGrid(ByRef vsf As DataGridView)
    End Sub

    '機能：グリッドを切り取り
    Public Sub CutGrid(ByRef vsf As DataGridView)
    End Sub


    '機能：グリッドを貼り付け
    Public Sub PasteGrid(ByRef vsf As DataGridView)
        Dim c As Integer
        Dim buf As String
        Dim s() As String
        On Error Resume Next
        buf = Clipboard.GetText()

    End Sub

    ''' <summary>
    ''' Checks each row of gLine according to the report type sSyubetu and writes one line per
    ''' problem, followed by the word Complete, to sFile plus .Temp. errFile receives that path. A
    ''' type that matches no case produces a file holding only Complete.
    ''' </summary>
    Public Function ErrChk(ByVal sFile As String, ByVal sSyubetu As String, ByVal sKinkyu As String, ByRef errFile As String, Optional ByRef bUpdate As Integer = 0, Optional ByRef MotoFile As String = "", Optional ByRef FileAdd As String = "", Optional ByRef retBit As String = "", Optional ByRef BR As ButtonRet = ButtonRet.BR_NOTEDIT) As Integer
        Dim tmp() As String
        Dim idx As Integer
        Dim fErr() As String
        Dim ret As Integer
        Dim cnt As Integer
        Dim i As Integer

        Dim linecnt As Integer
        Dim key As String
        Dim head As String
        Dim g34 As String
        ' Srt records office codes already seen so duplicates can be reported. It is local, so
        ' each call starts empty.
        Dim Srt As New SortObject

        ' Any runtime error, such as a row with fewer fields than an index used below, jumps to
        ' errLabel. The problems found up to that point are still written, followed by Complete,
        ' so the output file exists even after a failure.
        On Error GoTo errLabel
        ' A problem line is normally head, then the zero-based row index, the field position, 0,
        ' the message and a trailing comma. For example, type 301 with a bad oil code on row 2
        ' gives ,,0,301,8,,2,6,0,油種コードが不正です, and the row-limit lines put 80 where the row index
        ' would be.
        head = ",,0," & sSyubetu & ",8,,"
        Dim b As Boolean
        Select Case sSyubetu
            ' Types 301 and 311 check the oil code in field 5 against the crude-oil master, and
            ' types 302 and 312 check it against the product codes. Fields 7 to 10 and field 14
            ' are checked only when they are not blank; the ship date and quantity are always
            ' checked.
            Case "301", "302", "311", "312"
                For i = 0 To UBound(gLine)
                    tmp = Split(gLine(i), ",")
                    Select Case sSyubetu
                        Case "301", "311"
                            ' Exist is compared with 0, so any non-zero result counts as found.
                            If sGENYU.Exist(tmp(5)) = 0 Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",6,0,油種コードが不正です,"
                                cnt = cnt + 1
                            End If
                        Case "302", "312"
                            ' Product codes are stored in sHanyo under kind e_SEY, whose keys
                            ' begin with 0, so the field gets a 0 in front before the lookup.
                            If sHanyo.Exist(0 & tmp(5)) = 0 Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",6,0,製品油種コードが不正です,"
                                cnt = cnt + 1
                            End If
                    End Select
                    ' The position in the message is one more than the split index, so field 7 is
                    ' reported as 8.
                    If Len(tmp(7)) > 0 Then
                        If sTSUMI.Exist(tmp(7)) = 0 Then
                            ReDim Preserve fErr(cnt)
                            fErr(cnt) = head & CStr(i) & ",8,0,積出港コードが不正です,"
                            cnt = cnt + 1
                        End If
                    End If
                    If Len(tmp(8)) > 0 Then
                        If sTanker.Exist(tmp(8)) = 0 Then
                            ReDim Preserve fErr(cnt)
                            fErr(cnt) = head & CStr(i) & ",9,0,タンカーコードが不正です,"
                            cnt = cnt + 1
                        End If
                    End If
                    If Len(tmp(9)) > 0 Then
                        If sKYOKYU.Exist(tmp(9)) = 0 Then
                            ReDim Preserve fErr(cnt)
                            fErr(cnt) = head & CStr(i) & ",10,0,送主コードが不正です,"
                            cnt = cnt + 1
                        End If
                    End If
                    If Len(tmp(10)) > 0 Then
                        If sKYOKYU.Exist(tmp(10)) = 0 Then
                            ReDim Preserve fErr(cnt)
                            fErr(cnt) = head & CStr(i) & ",11,0,原供給者コードが不正です,"
                            cnt = cnt + 1
                        End If
                    End If
                    If Len(tmp(14)) > 0 Then
                        If sKIGYOJIGYOSHO.Exist(tmp(14)) = 0 Then
                            ReDim Preserve fErr(cnt)
                            fErr(cnt) = head & CStr(i) & ",15,0,到着予定地コードが不正です,"
                            cnt = cnt + 1
                        End If
                    End If
                    ' The year, month and day are in fields 1 to 3 and are joined and passed
                    ' through NzD before the date test. This group reports position 2.
                    If Not IsDate(NzD(tmp(1) & tmp(2) & tmp(3))) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",2,0,船積完了予定年月日が不正です,"
                        cnt = cnt + 1
                    End If
                    ' This field is required: blank fails, and with IsNumericX's defaults the
                    ' value must be a whole number from 1 to 99999999, so 0 or 1.5 are rejected.
                    If Not IsNumericX(tmp(6), , , True) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",7,0,船積数量が不正です,"
                        cnt = cnt + 1
                    End If
                    ' The arrival date as a whole is optional. Once any of fields 11 to 13 is
                    ' filled, they must form a date, and that date must come after the ship date;
                    ' an equal date is reported too.
                    If Len(tmp(11) & tmp(12) & tmp(13)) > 0 Then
                        If Not IsDate(NzD(tmp(11) & tmp(12) & tmp(13))) Then
                            ReDim Preserve fErr(cnt)
                            fErr(cnt) = head & CStr(i) & ",12,0,到着予定年月日が不正です,"
                            cnt = cnt + 1
                        Else
                            If NzD(tmp(11) & tmp(12) & tmp(13)) <= NzD(tmp(1) & tmp(2) & tmp(3)) Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",12,0,到着予定年月日が船積予定年月日を超えていません,"
                                cnt = cnt + 1
                            End If
                        End If
                    End If
                    Select Case sSyubetu
                        Case "311", "312"
                            ' Only 311 and 312 carry field 15. A value that is not blank must be
                            ' one of 1 to 6. The comparison uses the untrimmed text, so 1 with a
                            ' leading space fails.
                            If Len(Trim$(tmp(15))) > 0 Then
                                Select Case tmp(15)
                                    Case "1", "2", "3", "4", "5", "6"
                                    Case Else
                                        ReDim Preserve fErr(cnt)
                                        fErr(cnt) = head & CStr(i) & ",16,0,船舶現在位置コードが不正です,"
                                        cnt = cnt + 1
                                End Select
                            End If
                    End Select
                Next
            ' For 321 to 323, head is rebuilt from each row's own field 0, so rows of different
            ' types in one gLine report their own type.
            Case "321", "322", "323"
                For i = 0 To UBound(gLine)
                    tmp = Split(gLine(i), ",")
                    head = ",,0," & tmp(0) & ",8,,"
                    If Not IsDate(NzD(tmp(1) & tmp(2) & tmp(3))) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",1,0,検尺完了日が不正です,"
                        cnt = cnt + 1
                    End If
                    If sKIGYOJIGYOSHO.Exist(tmp(5)) = 0 Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",6,0,陸揚地コードが不正です,"
                        cnt = cnt + 1
                    End If
                    ' Type 321 is checked against the crude-oil master, and 322 and 323 against
                    ' the product codes prefixed with 0.
                    Select Case tmp(0)
                        Case "321"
                            If sGENYU.Exist(tmp(6)) = 0 Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",7,0,原油油種コードが不正です,"
                                cnt = cnt + 1
                            End If
                        Case Else
                            If sHanyo.Exist(0 & tmp(6)) = 0 Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",7,0,製品油種コードが不正です,"
                                cnt = cnt + 1
                            End If
                    End Select
                    If Not IsNumericX(tmp(7), , , True) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",8,0,輸入量が不正です,"
                        cnt = cnt + 1
                    End If
                    ' The tanker code is optional. LenTrim treats a field that holds only spaces
                    ' as blank.
                    If LenTrim(tmp(8)) > 0 Then
                        If sTanker.Exist(tmp(8)) = 0 Then
                            ReDim Preserve fErr(cnt)
                            fErr(cnt) = head & CStr(i) & ",9,0,タンカーコードが不正です,"
                            cnt = cnt + 1
                        End If
                    End If
                Next
            ' In the 33x group, 333 reads field 6 as a quantity and field 5 as a product code.
            ' Types 331 and 332 read field 6 as an oil code and field 5 as an office code, with a
            ' quantity in field 7 and an optional country code in field 8.
            Case "331", "332", "333"
                For i = 0 To UBound(gLine)
                    tmp = Split(gLine(i), ",")
                    head = ",,0," & tmp(0) & ",8,,"
                    If Not IsDate(NzD(tmp(1) & tmp(2) & tmp(3))) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",1,0,輸出日が不正です,"
                        cnt = cnt + 1
                    End If
                    Select Case tmp(0)
                        Case "331"
                            If sGENYU.Exist(tmp(6)) = 0 Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",7,0,原油油種コードが不正です,"
                                cnt = cnt + 1
                            End If
                        Case "333"
                            If Not IsNumericX(tmp(6), , , True) Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",7,0,輸出量が不正です,"
                                cnt = cnt + 1
                            End If
                        Case Else
                            If sHanyo.Exist(0 & tmp(6)) = 0 Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",7,0,製品油種コードが不正です,"
                                cnt = cnt + 1
                            End If
                    End Select
                    Select Case tmp(0)
                        Case "333"
                            If sHanyo.Exist(0 & tmp(5)) = 0 Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",6,0,製品油種コードが不正です,"
                                cnt = cnt + 1
                            End If
                        Case Else
                            If sKIGYOJIGYOSHO.Exist(tmp(5)) = 0 Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",6,0,企業事業所コードが不正です,"
                                cnt = cnt + 1
                            End If
                            If Not IsNumericX(tmp(7), , , True) Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",8,0,輸出量が不正です,"
                                cnt = cnt + 1
                            End If
                            If LenTrim(tmp(8)) > 0 Then
                                If sCHIIKI.Exist(tmp(8)) = 0 Then
                                    ReDim Preserve fErr(cnt)
                                    fErr(cnt) = head & CStr(i) & ",9,0,国地域コードが不正です,"
                                    cnt = cnt + 1
                                End If
                            End If
                    End Select
                Next
            ' Rows for 34x are expected in sets. A 341 row carries the office code and the crude
            ' amount, and the following rows add the other amounts; the set ends with 344. The
            ' amount fields are joined into the local g34 so that a set left entirely blank can be
            ' detected.
            Case "341", "342", "343", "344", "34"
                For i = 0 To UBound(gLine)
                    tmp = Split(gLine(i), ",")
                    head = ",,0," & tmp(0) & ",8,,"
                    Select Case tmp(0)
                        Case "341"
                            ' ChkKigyoJigyoshoCD rereads the office master file for every row it
                            ' checks.
                            If ChkKigyoJigyoshoCD(tmp(4)) = False Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",5,0,事業所コードが不正です,"
                                cnt = cnt + 1
                            End If
                            If LenTrim(tmp(4)) > 0 Then
                                b = True
                            End If
                            ' Amounts are optional because Hissu is False: blank passes, and a
                            ' filled value must be a whole number from 1 to 99999999.
                            If Not IsNumericX(tmp(5), , , False) Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",6,0,原油が不正です,"
                                cnt = cnt + 1
                            End If
                            ' A 341 row starts a new set and replaces whatever g34 held.
                            g34 = tmp(5)
                        Case Else
                            If Not IsNumericX(tmp(5), , , False) Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",6,0,ガソリンが不正です,"
                                cnt = cnt + 1
                            End If
                            g34 = g34 & tmp(5)
                            If Not IsNumericX(tmp(6), , , False) Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",7,0,ナフサが不正です,"
                                cnt = cnt + 1
                            End If
                            g34 = g34 & tmp(6)
                            If Not IsNumericX(tmp(7), , , False) Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",8,0,ジェット燃料油が不正です,"
                                cnt = cnt + 1
                            End If
                            g34 = g34 & tmp(7)
                            If Not IsNumericX(tmp(8), , , False) Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",9,0,灯油が不正です,"
                                cnt = cnt + 1
                            End If
                            g34 = g34 & tmp(8)
                            If Not IsNumericX(tmp(9), , , False) Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",10,0,軽油が不正です,"
                                cnt = cnt + 1
                            End If
                            g34 = g34 & tmp(9)
                            If Not IsNumericX(tmp(10), , , False) Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",11,0,A重油が不正です,"
                                cnt = cnt + 1
                            End If
                            g34 = g34 & tmp(10)
                            If Not IsNumericX(tmp(11), , , False) Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",12,0,B・C重油が不正です,"
                                cnt = cnt + 1
                            End If
                            g34 = g34 & tmp(11)
                            If Not IsNumericX(tmp(12), , , False) Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",13,0,燃料油計が不正です,"
                                cnt = cnt + 1
                            End If
                            g34 = g34 & tmp(12)
                            If Not IsNumericX(tmp(13), , , False) Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",14,0,P・P、P・Bが不正です,"
                                cnt = cnt + 1
                            End If
                            g34 = g34 & tmp(13)
                            If Not IsNumericX(tmp(14), , , False) Then
                                ReDim Preserve fErr(cnt)
                                fErr(cnt) = head & CStr(i) & ",15,0,B・Bが不正です,"
                                cnt = cnt + 1
                            End If
                            g34 = g34 & tmp(14)
                            ' When a set closes with 344 and every amount was blank, the problem
                            ' is reported on the 341 row three rows earlier, with the type in head
                            ' changed to 341. For example, rows 4 to 7 typed 341 to 344 and all
                            ' blank produce a line for row 4. g34 is then cleared for the next
                            ' set.
                            If tmp(0) = "344" Then
                                If Len(Trim(g34)) <= 0 Then
                                    ReDim Preserve fErr(cnt)
                                    fErr(cnt) = Replace(head, ",344,", ",341,") & CStr(i - 3) & ",6,0,製油所コードしか入力されていません,"
                                    cnt = cnt + 1
                                End If
                                g34 = Nothing
                            End If
                    End Select
                Next
            ' For 35x, rows are grouped by field 0. When the type changes, the row count of the
            ' finished group is checked and both the duplicate tracker and the counter restart, so
            ' the same office code may appear once per type. In this group, head keeps the
            ' sSyubetu passed in.
            Case "351", "352", "353", "354", "35"
                For i = 0 To UBound(gLine)
                    tmp = Split(gLine(i), ",")
                    If key <> tmp(0) Then
                        ' The limit is 80 rows per type, so a linecnt above 80, meaning 81 or more
                        ' rows, is reported.
                        If linecnt > 80 Then
                            ReDim Preserve fErr(cnt)
                            fErr(cnt) = head & "80" & ",5,0,登録できる件数は80件までです,"
                            cnt = cnt + 1
                        End If
                        key = tmp(0)
                        Srt.ReMoveAll()
                        linecnt = 0
                    End If
                    If ChkKigyoJigyoshoCD(tmp(4)) = False Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",5,0,事業所コードが不正です,"
                        cnt = cnt + 1
                    End If
                    If Srt.Exist(tmp(4)) = 0 Then
                        Call Srt.Add(tmp(4), tmp(4))
                    Else
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",5,0,同一の事業所コードが存在します,"
                        cnt = cnt + 1
                    End If
                    ' g34 is cleared for each row, so every row needs at least one amount. Fields
                    ' 5 to 11 and 13 to 18 are checked and joined; field 12 is not.
                    g34 = Nothing
                    If Not IsNumericX(tmp(5), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",6,0,ガソリンが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(5)
                    If Not IsNumericX(tmp(6), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",7,0,ナフサが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(6)
                    If Not IsNumericX(tmp(7), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",8,0,ジェット燃料油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(7)
                    If Not IsNumericX(tmp(8), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",9,0,灯油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(8)
                    If Not IsNumericX(tmp(9), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",10,0,軽油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(9)
                    If Not IsNumericX(tmp(10), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",11,0,A重油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(10)
                    If Not IsNumericX(tmp(11), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",12,0,B・C重油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(11)
                    If Not IsNumericX(tmp(13), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",14,0,P・P、P・Bが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(13)
                    If Not IsNumericX(tmp(14), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",15,0,B・Bが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(14)
                    If Not IsNumericX(tmp(15), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",16,0,粗ガソリンが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(15)
                    If Not IsNumericX(tmp(16), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",17,0,粗灯油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(16)
                    If Not IsNumericX(tmp(17), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",18,0,粗軽油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(17)
                    If Not IsNumericX(tmp(18), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",19,0,粗重油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(18)
                    ' If every checked amount was blank, the row is reported at position 6.
                    If LenTrim(g34) <= 0 Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",6,0,数値が入力されていません,"
                        cnt = cnt + 1
                    End If
                    linecnt = linecnt + 1
                Next
                ' The last group never meets a type change inside the loop, so its count is
                ' checked here after the loop.
                If linecnt > 80 Then
                    ReDim Preserve fErr(cnt)
                    fErr(cnt) = head & "80" & ",5,0,登録できる件数は80件までです,"
                    cnt = cnt + 1
                End If
            ' 36x applies the 35x rules with the amounts moved one field to the right: fields 5 to
            ' 12 and 14 to 19, without field 13.
            Case "36", "361", "362"
                For i = 0 To UBound(gLine)
                    tmp = Split(gLine(i), ",")
                    If key <> tmp(0) Then
                        If linecnt > 80 Then
                            ReDim Preserve fErr(cnt)
                            fErr(cnt) = head & "80" & ",5,0,登録できる件数は80件までです,"
                            cnt = cnt + 1
                        End If
                        key = tmp(0)
                        Srt.ReMoveAll()
                        linecnt = 0
                    End If
                    If ChkKigyoJigyoshoCD(tmp(4)) = False Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",5,0,事業所コードが不正です,"
                        cnt = cnt + 1
                    End If
                    If Srt.Exist(tmp(4)) = 0 Then
                        Call Srt.Add(tmp(4), tmp(4))
                    Else
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",5,0,同一の事業所コードが存在します,"
                        cnt = cnt + 1
                    End If
                    g34 = Nothing
                    If Not IsNumericX(tmp(5), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",6,0,原油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(5)
                    If Not IsNumericX(tmp(6), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",7,0,ガソリンが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(6)
                    If Not IsNumericX(tmp(7), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",8,0,ナフサが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(7)
                    If Not IsNumericX(tmp(8), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",9,0,ジェット燃料油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(8)
                    If Not IsNumericX(tmp(9), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",10,0,灯油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(9)
                    If Not IsNumericX(tmp(10), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",11,0,軽油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(10)
                    If Not IsNumericX(tmp(11), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",12,0,A重油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(11)
                    If Not IsNumericX(tmp(12), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",13,0,B・C重油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(12)
                    If Not IsNumericX(tmp(14), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",15,0,P・P、P・Bが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(14)
                    If Not IsNumericX(tmp(15), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",16,0,B・Bが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(15)
                    If Not IsNumericX(tmp(16), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",17,0,粗ガソリンが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(16)
                    If Not IsNumericX(tmp(17), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",18,0,粗灯油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(17)
                    If Not IsNumericX(tmp(18), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",19,0,粗軽油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(18)
                    If Not IsNumericX(tmp(19), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",20,0,粗重油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(19)
                    ' As in 35x, a row whose checked amounts are all blank is reported at position
                    ' 6.
                    If LenTrim(g34) <= 0 Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",6,0,数値が入力されていません,"
                        cnt = cnt + 1
                    End If
                    linecnt = linecnt + 1
                Next
                If linecnt > 80 Then
                    ReDim Preserve fErr(cnt)
                    fErr(cnt) = head & "80" & ",5,0,登録できる件数は80件までです,"
                    cnt = cnt + 1
                End If
            ' 37 has no grouping and Srt is never cleared, so an office code may appear only once
            ' in the whole of gLine.
            Case "37", "371"
                For i = 0 To UBound(gLine)
                    tmp = Split(gLine(i), ",")
                    If Not ChkKigyoJigyoshoCD(tmp(4)) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",5,0,事業所コードが不正です,"
                        cnt = cnt + 1
                    End If
                    If Srt.Exist(tmp(4)) = 0 Then
                        Call Srt.Add(tmp(4), tmp(4))
                    Else
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",5,0,同一の事業所コードが存在します,"
                        cnt = cnt + 1
                    End If
                    g34 = Nothing
                    If Not IsNumericX(tmp(5), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",6,0,原油処理が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(5)
                    If Not IsNumericX(tmp(6), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",7,0,原油在庫が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(6)
                    If Not IsNumericX(tmp(7), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",8,0,ガソリンが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(7)
                    If Not IsNumericX(tmp(8), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",9,0,ナフサが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(8)
                    If Not IsNumericX(tmp(9), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",10,0,ジェット燃料油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(9)
                    If Not IsNumericX(tmp(10), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",11,0,灯油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(10)
                    If Not IsNumericX(tmp(11), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",12,0,軽油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(11)
                    If Not IsNumericX(tmp(12), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",13,0,A重油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(12)
                    If Not IsNumericX(tmp(13), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",14,0,B・C重油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(13)
                    ' Field 14 is not among the fields checked or joined for this type.
                    If Not IsNumericX(tmp(15), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",16,0,P・P、P・Bが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(15)
                    If Not IsNumericX(tmp(16), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",17,0,B・Bが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(16)
                    If Not IsNumericX(tmp(17), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",18,0,粗ガソリンが不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(17)
                    If Not IsNumericX(tmp(18), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",19,0,粗灯油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(18)
                    If Not IsNumericX(tmp(19), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",20,0,粗軽油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(19)
                    If Not IsNumericX(tmp(20), , , False) Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",21,0,粗重油が不正です,"
                        cnt = cnt + 1
                    End If
                    g34 = g34 & tmp(20)
                    If LenTrim(g34) <= 0 Then
                        ReDim Preserve fErr(cnt)
                        fErr(cnt) = head & CStr(i) & ",6,0,数値が入力されていません,"
                        cnt = cnt + 1
                    End If
                Next
                ' UBound of 80 means 81 rows, so 81 or more rows are reported.
                If UBound(gLine) >= 80 Then
                    ReDim Preserve fErr(cnt)
                    fErr(cnt) = head & "80" & ",5,0,登録できる件数は80件までです,"
                    cnt = cnt + 1
                End If
        End Select
' Reached both when the checks finish and from any error. File number 1 is used directly, so no
' other file may be open under that number when ErrChk runs.
errLabel:
        ' OpenMode.Output replaces any earlier temp file for the same sFile.
        FileOpen(1, sFile & ".Temp", OpenMode.Output)
        For idx = 0 To cnt - 1
            PrintLine(1, fErr(idx))
        Next idx
        PrintLine(1, "Complete")
        FileClose(1)
        ' The path is returned with a trailing Chr(0) character.
        errFile = sFile & ".Temp" & Chr(0)
        Return ret
    End Function

    ''' <summary>
    ''' Accepts s only if it is not blank, is numeric, contains no decimal point, and converts with
    ''' CInt to a value from Min to Max inclusive. A value too large for Integer makes CInt raise an
    ''' error, and the handler leaves the result at its default of False.
    ''' </summary>
    Private Function IsNumber(ByRef s As String, ByRef Min As Integer, ByRef Max As Integer) As Boolean
        On Error GoTo ErrTrap
        If Len(Trim(s)) <= 0 Then
            IsNumber = False
            Exit Function
        End If
        If Not IsNumeric(s) Then
            IsNumber = False
            Exit Function
        End If
        If InStr(s, ".") > 0 Then
            IsNumber = False
            Exit Function
        End If
        If Min > CInt(s) Then
            IsNumber = False
            Exit Function
        End If
        If Max < CInt(s) Then
            IsNumber = False
            Exit Function
        End If
        IsNumber = True
        Exit Function
ErrTrap:
    End Function

    ''' <summary>
    ''' Passes both grids, the title, the date and frmName to clsDataGridViewPrinter, then opens its
    ''' preview under the title.
    ''' </summary>
    Public Sub PrintSPD(ByRef HGRD As DataGridView, ByRef GRD As DataGridView, ByRef Title As String, ByRef pDate As String, ByRef pKikan As String, ByRef mSyubetsu As String, Optional frmName As String = "")
        Dim clsDGV As clsDataGridViewPrinter = New clsDataGridViewPrinter(HGRD, GRD, Title, pDate, frmName)
        clsDGV.Preview(Title)
    End Sub

    Public Sub PrintSPD(ByRef GRD As DataGridView, ByRef Title As String, ByRef pDate As String, ByRef pKikan As String, ByRef mSyubetsu As String)
        Dim tmp() As String
        Dim sKikan As String

        tmp = Split(pKikan, ",")

        ' mSyubetsu 0 selects the weekly label; any other value selects the daily one.
        If mSyubetsu = "0" Then
            sKikan = "(週次)"
        Else
            sKikan = "(日次)"
        End If
    End Sub

    Public Sub ChangeGrid(ByRef GRD As DataGridView)
    End Sub

    ''' <summary>
    ''' Returns True when settings are missing, not when they are complete. A blank company code,
    ''' data path or master path shows the message and returns True; otherwise the result is False.
    ''' </summary>
    Public Function ChkKankyo() As Boolean
        ChkKankyo = False
        If LenTrim(gKigyoCD) <= 0 Then
            GoTo errLabel
        End If
        If LenTrim(gDataPath) <= 0 Then
            GoTo errLabel
        End If
        If LenTrim(gMasterPath) <= 0 Then
            GoTo errLabel
        End If
        Exit Function
errLabel:
        MsgBox("補助機能から環境設定を設定後、再度実行願います", vbCritical)
        ChkKankyo = True
    End Function

    '長さ関数
    Public Function LenTrim(ByRef s As String) As Integer
        ' Trim returns an empty string for Nothing, so an unset string counts as length 0.
        LenTrim = Len(Trim(s))
    End Function

    '各種初期値読込み
    Public Sub SetInit()
        ' Reads the settings from section FENRERA of the ini file at GetIniPath and replaces
        ' either path if its folder is missing. It then loads every master CSV that exists and
        ' finally the general codes. A missing master file is skipped, and its array, count and
        ' index keep what they held before.
        Dim cInit As New clsIniFile
        With cInit
            .Path = GetIniPath()
            .Section = "FENRERA"
            .Key = "DataPath"
            gDataPath = .Value
            .Key = "MasterPath"
            gMasterPath = .Value
            .Key = "KigyoCD"
            gKigyoCD = .Value
            .Key = "KigyoName"
            gKigyoName = .Value
            .Key = "Busho"
            gBusho = .Value
            .Key = "TantoName"
            gTantoName = .Value
            .Key = "TEL"
            gTEL = .Value
            .Key = "HOJI"
            gHoji = .Value
        End With
        cInit = Nothing

        ' The master path is checked again after its fallback, so loading runs only when a folder
        ' is actually found.
        If Not IsDir(gDataPath, FileAttribute.Directory) Then
            gDataPath = FncGetSpecialFolderPath(5)
        End If
        If Not IsDir(gMasterPath, FileAttribute.Directory) Then
            gMasterPath = My.Application.Info.DirectoryPath
        End If
        If IsDir(gMasterPath, FileAttribute.Directory) Then
            If IsDir(gMasterPath & "\タンカー.csv", FileAttribute.Normal) Then
                ' The third argument is the CSV column used as the lookup key: 0, the code, for
                ' most masters, and 1 for crude oil. The office master ignores it and always keys
                ' by columns 1 and 2.
                Call SetMaster(sTanker, "Tanker", 0, gMasterPath & "\タンカー.csv")
            End If
            If IsDir(gMasterPath & "\企業.csv", FileAttribute.Normal) Then
                Call SetMaster(sKIGYO, "KIGYO", 0, gMasterPath & "\企業.csv")
            End If
            If IsDir(gMasterPath & "\企業事業所.csv", FileAttribute.Normal) Then
                Call SetMaster(sKIGYOJIGYOSHO, "KIGYOJIGYOSHO", 5, gMasterPath & "\企業事業所.csv")
            End If
            If IsDir(gMasterPath & "\供給者.csv", FileAttribute.Normal) Then
                Call SetMaster(sKYOKYU, "KYOKYU", 0, gMasterPath & "\供給者.csv")
            End If
            If IsDir(gMasterPath & "\原油油種.csv", FileAttribute.Normal) Then
                Call SetMaster(sGENYU, "GENYU", 1, gMasterPath & "\原油油種.csv")
            End If
            If IsDir(gMasterPath & "\国地域.csv", FileAttribute.Normal) Then
                Call SetMaster(sCHIIKI, "CHIIKI", 0, gMasterPath & "\国地域.csv")
            End If
            If IsDir(gMasterPath & "\積出港.csv", FileAttribute.Normal) Then
                Call SetMaster(sTSUMI, "TSUMI", 0, gMasterPath & "\積出港.csv")
            End If
            If IsDir(gMasterPath & "\用船区分.csv", FileAttribute.Normal) Then
                Call SetMaster(sYOSEN, "YOSEN", 0, gMasterPath & "\用船区分.csv")
            End If
        End If

        ' SetHanyo runs even when the master folder check failed; its own handler deals with
        ' missing files.
        Call SetHanyo()

    End Sub

    'フォルダの存在確認
    Public Function IsDir(ByRef s As String, Optional ByRef k As FileAttribute = FileAttribute.Directory) As Boolean
        ' Returns True when s is not blank and Dir finds a match with attribute k. SetInit passes
        ' FileAttribute.Normal to test for files and Directory to test for folders. A blank s
        ' returns False without calling Dir.
        If LenTrim(s) > 0 Then
            If Len(Dir(s, k)) > 0 Then
                IsDir = True
            End If
        End If
    End Function

    '補助機能用の初期設定
    '５－１．指定のマスタを設定する
    Private Sub SetMaster(ByRef srt As SortObject, ByRef m As String, ByRef Key As Integer, ByRef strFileName As String)

        ' srt is passed ByRef, so assigning a new SortObject replaces the module-level index the
        ' caller passed in. The matching array is also reset to a single empty row before loading.
        srt = New SortObject
        Select Case UCase(m)
            Case "TANKER"
                ReDim mTanker(0)
            Case "KIGYO"
                ReDim mKigyo(0)
            Case "KIGYOJIGYOSHO"
                ReDim mKIGYOJIGYOSHO(0)
            Case "KYOKYU"
                ReDim mKYOKYU(0)
            Case "GENYU"
                ReDim mGENYU(0)
            Case "CHIIKI"
                ReDim mCHIIKI(0)
            Case "TSUMI"
                ReDim mTSUMI(0)
            Case "YOSEN"
                ReDim mYOSEN(0)
        End Select

        Dim m_nFF As Integer
        m_nFF = FreeFile()
        FileOpen(m_nFF, strFileName, OpenMode.Input)
        Dim str As String
        Dim cod() As String
        Dim i As Integer
        Try
        ' Each line becomes row i of the chosen array, and the index stores i under the value in
        ' the key column; this is how GetName turns a code into an array position. A line with
        ' fewer fields than the case reads raises an index error: Finally closes the file, the
        ' error leaves SetMaster, and the count below is not updated.
        While EOF(m_nFF) = False
            str = LineInput(m_nFF)
            cod = Split(str, ",")
            Select Case UCase(m)
                Case "TANKER"
                    ReDim Preserve mTanker(i)
                    mTanker(i).TankerCode = cod(0)
                    mTanker(i).TankerName = cod(1)
                    mTanker(i).Sengata = cod(2)
                    mTanker(i).Senseki = cod(3)
                    Call srt.Add(CStr(i), cod(Key))
                Case "KIGYO"
                    ReDim Preserve mKigyo(i)
                    mKigyo(i).KigyoCode = cod(0)
                    mKigyo(i).KigyoName = cod(1)
                    Call srt.Add(CStr(i), cod(Key))
                Case "KIGYOJIGYOSHO"
                    ReDim Preserve mKIGYOJIGYOSHO(i)
                    mKIGYOJIGYOSHO(i).KigyoName = cod(0)
                    mKIGYOJIGYOSHO(i).KigyoCode = cod(1)
                    mKIGYOJIGYOSHO(i).JigyoshoCode = cod(2)
                    mKIGYOJIGYOSHO(i).JigyoshoName = cod(3)
                    mKIGYOJIGYOSHO(i).NewSCode = cod(4)
                    mKIGYOJIGYOSHO(i).TDFK = cod(5)
                    mKIGYOJIGYOSHO(i).KJcode = cod(1) & cod(2)
                    ' The key is the company code joined to the office code whatever Key says; for
                    ' example, columns 12 and 345 give 12345.
                    Call srt.Add(CStr(i), cod(1) & cod(2))
                Case "KYOKYU"
                    ReDim Preserve mKYOKYU(i)
                    mKYOKYU(i).KyokyuCode = cod(0)
                    mKYOKYU(i).KyokyuName = cod(1)
                    Call srt.Add(CStr(i), cod(Key))
                Case "GENYU"
                    ReDim Preserve mGENYU(i)
                    mGENYU(i).KChiikiName = cod(0)
                    mGENYU(i).GenyuCode = cod(1)
                    mGENYU(i).GenyuName = cod(2)
                    Call srt.Add(CStr(i), cod(Key))
                Case "CHIIKI"
                    ReDim Preserve mCHIIKI(i)
                    mCHIIKI(i).ChiikiCode = cod(0)
                    mCHIIKI(i).ChiikiName = cod(1)
                    Call srt.Add(CStr(i), cod(Key))
                Case "TSUMI"
                    ReDim Preserve mTSUMI(i)
                    mTSUMI(i).TsumiCode = cod(0)
                    mTSUMI(i).TsumiName = cod(1)
                    Call srt.Add(CStr(i), cod(Key))
                Case "YOSEN"
                    ReDim Preserve mYOSEN(i)
                    mYOSEN(i).YosenKbn = cod(0)
                    mYOSEN(i).YosenSyurui = cod(1)
                    Call srt.Add(CStr(i), cod(Key))
            End Select
            i = i + 1
        End While
        Finally
            FileClose(m_nFF)
        End Try

        ' The count equals the number of lines read, which sets the upper limit of GetCode's
        ' loops.
        Select Case UCase(m)
            Case "TANKER"
                cntTanker = i
            Case "KIGYO"
                cntKIGYO = i
            Case "KIGYOJIGYOSHO"
                cntKIGYOJIGYOSHO = i
            Case "KYOKYU"
                cntKYOKYU = i
            Case "GENYU"
                cntGENYU = i
            Case "CHIIKI"
                cntCHIIKI = i
            Case "TSUMI"
                cntTSUMI = i
            Case "YOSEN"
                cntYOSEN = i
        End Select
    End Sub

    ''' <summary>
    ''' Loads five .cod files in a fixed order into the single mHanyo array, tagging each block with
    ''' kinds e_SEY to e_SEP. One running index i spans all the files, so each file's rows follow
    ''' the previous file's rows. Keys are the kind digit followed by the code, and every kind here
    ''' is one digit, so equal codes in different files never share a key.
    ''' </summary>
    Private Sub SetHanyo()

        sHanyo = New SortObject
        ' A missing or malformed file jumps to errLabel, which closes the file. cntHanyo then
        ' keeps its earlier value, while the rows already placed in mHanyo stay.
        On Error GoTo errLabel
        Dim m_nFF As Integer
        m_nFF = FreeFile()
        FileOpen(m_nFF, gMasterPath & "\製品油種.cod", OpenMode.Input)
        Dim str As String
        Dim cod() As String
        Dim i As Integer
        While EOF(m_nFF) = False
            str = LineInput(m_nFF)
            cod = Split(str, ",")
            ReDim Preserve mHanyo(i)
            mHanyo(i).code = cod(0)
            mHanyo(i).Name = cod(1)
            mHanyo(i).Kbn_Renamed = Kbn.e_SEY
            Call sHanyo.Add(CStr(i), CStr(mHanyo(i).Kbn_Renamed) & cod(0))
            i = i + 1
        End While
        FileClose(m_nFF)

        m_nFF = FreeFile()
        FileOpen(m_nFF, gMasterPath & "\液化ガス.cod", OpenMode.Input)
        While EOF(m_nFF) = False
            str = LineInput(m_nFF)
            cod = Split(str, ",")
            ReDim Preserve mHanyo(i)
            mHanyo(i).code = cod(0)
            mHanyo(i).Name = cod(1)
            mHanyo(i).Kbn_Renamed = Kbn.e_EKI
            Call sHanyo.Add(CStr(i), CStr(mHanyo(i).Kbn_Renamed) & cod(0))
            i = i + 1
        End While
        FileClose(m_nFF)

        ' The file number from the last FreeFile is used again; it is free because the previous
        ' file was closed just above.
        FileOpen(m_nFF, gMasterPath & "\輸入種別.cod", OpenMode.Input)
        While EOF(m_nFF) = False
            str = LineInput(m_nFF)
            cod = Split(str, ",")
            ReDim Preserve mHanyo(i)
            mHanyo(i).code = cod(0)
            mHanyo(i).Name = cod(1)
            mHanyo(i).Kbn_Renamed = Kbn.e_YNY
            Call sHanyo.Add(CStr(i), CStr(mHanyo(i).Kbn_Renamed) & cod(0))
            i = i + 1
        End While
        FileClose(m_nFF)

        FileOpen(m_nFF, gMasterPath & "\輸出種別.cod", OpenMode.Input)
        While EOF(m_nFF) = False
            str = LineInput(m_nFF)
            cod = Split(str, ",")
            ReDim Preserve mHanyo(i)
            mHanyo(i).code = cod(0)
            mHanyo(i).Name = cod(1)
            mHanyo(i).Kbn_Renamed = Kbn.e_YST
            Call sHanyo.Add(CStr(i), CStr(mHanyo(i).Kbn_Renamed) & cod(0))
            i = i + 1
        End While
        FileClose(m_nFF)

        FileOpen(m_nFF, gMasterPath & "\船舶現在位置.cod", OpenMode.Input)
        While EOF(m_nFF) = False
            str = LineInput(m_nFF)
            cod = Split(str, ",")
            ReDim Preserve mHanyo(i)
            mHanyo(i).code = cod(0)
            mHanyo(i).Name = cod(1)
            mHanyo(i).Kbn_Renamed = Kbn.e_SEP
            Call sHanyo.Add(CStr(i), CStr(mHanyo(i).Kbn_Renamed) & cod(0))
            i = i + 1
        End While
        FileClose(m_nFF)

        ' cntHanyo is set only when all five files loaded.
        cntHanyo = i
errLabel:
        FileClose(m_nFF)
    End Sub

    'EXCELファイルを開く
    Public Sub OpenCsv(ByRef sSyubetu As String, ByRef sYmd As String, ByRef sFile As String)
        ' Builds the header record from the settings and the report date, then passes it to the
        ' open routine for sSyubetu. A type not listed opens nothing.
        Dim Head As gHead
        With Head
            .sKigyoName = gKigyoName
            ' sJushinDate is the current time as fourteen digits, from year to second.
            .sJushinDate = Now.ToString("yyyyMMddHHmmss")
            .sMotoFile = ""
            .sBFile = sFile
            .sFolda = gDataPath
            ' sHead holds 31, the report date split into year, month and day, the company code,
            ' person, department and phone, and today's year, month and day. It ends in a comma so
            ' that a form code can follow.
            .sHead = "31," & VB6.Format(sYmd, "YYYY") & "," & VB6.Format(sYmd, "MM") & "," & VB6.Format(sYmd, "DD") & "," & gKigyoCD & "," & gTantoName & "," & gBusho & "," & gTEL & "," & VB6.Format(Now, "YYYY") & "," & VB6.Format(Now, "MM") & "," & VB6.Format(Now, "dd") & ","
            Select Case sSyubetu
                Case "311"
                    .sSyubetsu = "311"
                    .sHead = .sHead & "31A"
                    FOpen31(Head, sYmd, False, IsFile(.sBFile))
                Case "312"
                    .sSyubetsu = "312"
                    .sHead = .sHead & "31B"
                    FOpen31(Head, sYmd, False, IsFile(.sBFile))
                Case "32"
                    .sSyubetsu = "32"
                    .sHead = .sHead & "32A"
                    FOpen32(Head, sYmd, False, IsFile(.sBFile))
                Case "33"
                    .sSyubetsu = "33"
                    .sHead = .sHead & "33A"
                    FOpen33(Head, sYmd, False, IsFile(.sBFile))
                ' Type 34 is recorded as 341, the first row type of a 34x set. FOpen34 takes one
                ' more Boolean than the other routines.
                Case "34"
                    .sSyubetsu = "341"
                    .sHead = .sHead & "34A"
                    FOpen34(Head, sYmd, False, False, IsFile(.sBFile))
                ' 37, 35 and 36 get no form code suffix on sHead.
                Case "37"
                    .sSyubetsu = "37"
                    FOpen37(Head, sYmd, False, IsFile(.sBFile))
                Case "35"
                    .sSyubetsu = "35"
                    FOpen35(Head, sYmd, False, IsFile(.sBFile))
                Case "36"
                    .sSyubetsu = "36"
                    FOpen36(Head, sYmd, False, IsFile(.sBFile))
                Case "301"
                    .sSyubetsu = "301"
                    .sHead = .sHead & "30A"
                    FOpen30(Head, sYmd, False, IsFile(.sBFile))
                Case "302"
                    .sSyubetsu = "302"
                    .sHead = .sHead & "30B"
                    FOpen30(Head, sYmd, False, IsFile(.sBFile))
            End Select
        End With
    End Sub

    '機能：数値チェック関数
    '引数：p1 チェック対象の値
    '　　　p2 最小値　※省略可能
    '　　　p3 最大値　※省略可能
    '　　　p4 必須入力チェックの有無　必須の場合、true、必須でない場合、無指定
    '戻値：チェック結果　正常の場合、true、異常の場合、false
    Public Function IsNumericX(ByRef s As String, Optional ByRef Mins As Integer = 1, Optional ByRef Maxs As Integer = 99999999, Optional ByRef Hissu As Boolean = False) As Boolean

        ' Hissu decides only the blank case: True makes blank fail and False makes it pass. Any
        ' value that is not blank goes to IsNumber with Mins and Maxs, which default to 1 and
        ' 99999999, so 0 and negatives fail unless a caller lowers Mins.
        If Hissu Then
            If Len(Trim(s)) <= 0 Then
                IsNumericX = False
                Exit Function
            End If
        Else
            If Len(Trim(s)) <= 0 Then
                IsNumericX = True
                Exit Function
            End If
        End If
        IsNumericX = IsNumber(s, Mins, Maxs)
    End Function

    '半角数字専用
    Public Function KeyAlpha(ByRef KeyAscii As Short) As Short
        'マイナス（45）とドット（46）とBackspace(8)を入力可にする
        Select Case KeyAscii
            ' Minus and dot get through here, but IsNumericX later rejects any value with a
            ' decimal point and, with the default minimum of 1, any negative value.
            Case 48 To 57, 8, 45, 46
                KeyAlpha = KeyAscii
            ' Any other key code yields 0.
            Case Else
                KeyAlpha = 0
        End Select
    End Function

    '各種グリッドの初期表示
    Public Function GrdAlignment(ByRef pSyubetsu As String, ByRef GRD As DataGridView)
        Select Case pSyubetsu
            Case "30", "301", "302"
                With GRD
                End With
            Case "31", "311", "312"
                With GRD
                End With
            Case "32", "321", "322", "323"
                With GRD
                End With
            Case "33", "331", "332", "333"
                With GRD
                    If GRD.Name = "GRDYUSYUTU3" Then
                    End If
                End With
            Case "34", "35", "351", "352", "353", "354", "36", "361", "362", "37"
                With GRD
                End With
        End Select
    End Function

    '機能：事業所コードチェック
    Public Function ChkKigyoJigyoshoCD(ByVal strkey As String) As Boolean
        ' Opens the office master CSV under gMasterPath on every call and reads it to the end. It
        ' returns True if any line's columns 1 and 2 joined equal strkey; for example, 12 and 345
        ' match 12345. The loaded sKIGYOJIGYOSHO index is not consulted.
        Dim M_ff As Integer
        Dim buf As String
        Dim tmp() As String

        ChkKigyoJigyoshoCD = False
        M_ff = FreeFile()
        Dim strFile As String
        strFile = gMasterPath & "\企業事業所.csv"
        ' If the file does not exist, FileOpen raises an error; inside ErrChk, that ends the
        ' checking at errLabel.
        FileOpen(M_ff, strFile, OpenMode.Input)
        Try
        While EOF(M_ff) = False
            buf = LineInput(M_ff)
            tmp = Split(buf, ",")
            ' The loop does not stop at a match, so the whole file is read each time. A line with
            ' fewer than three fields raises an index error once Finally has closed the file.
            If tmp(1) & tmp(2) = strkey Then
                ChkKigyoJigyoshoCD = True
            End If
        End While
        Finally
            FileClose(M_ff)
        End Try
    End Function

End Module
