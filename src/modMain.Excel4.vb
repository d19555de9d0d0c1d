' Writes one company's aggregated records into an Excel template and saves the result under a file
' name the user picks. MAKE_EXCEL_4 asks for the save path and opens the template through
' late-bound Excel automation. It then stamps the period and creation date, replaces the company
' placeholder in shapes, fills one row per record and saves the workbook. Excel_Output picks the
' exporter from the calling form's name, then closes the wait form and restores the cursor.
' IsFile_Excel backs the overwrite prompt.
Imports Microsoft.VisualBasic.Compatibility
Imports VB = Microsoft.VisualBasic

Partial Module modMain

    '<概要>
    '　ＥＸＣＥＬファイル出力（実績）
    '<戻り値>
    '　成否（True=成功，False=失敗）
    '引数１　　　：ExcelData　　　　　   出力するデータ(Byref)
    '引数２　　　：recCnt                レコード数(Byref)
    '引数３　　　：frm                   呼び出し元フォーム(Byref)
    '<備考>
    Public Function MAKE_EXCEL_4(ByRef ExcelData() As strExcelRec4, ByRef recCnt As Short, ByRef frm As Windows.Forms.Form) As Object
        Dim cmdDlg As cCommonDlg                'コモンダイアログクラス
        Dim FNam As String                      'ファイルパス＋ファイル名
        Dim excel_data_file As Object           'データファイルパス＋ファイル名
        Dim shtNameCnt As Short                 '担当者リスト数
        Dim i As Short                          'ループカウンタ
        Dim shtRowCnt As Short                  'データ行
        Dim shtAddCnt As Short                  '行追加数
        Dim openflag As Boolean                 'ファイルを開く

        ' openflag stays False when the dialog is cancelled or overwrite is refused, so GET_EXIT_4
        ' neither quits Excel nor shows the failure message; once it is True, every exit quits
        ' Excel and reports failure unless the result was set True.
        openflag = False
        MAKE_EXCEL_4 = False
        'コモンダイアログの設定
        cmdDlg = New cCommonDlg
        With cmdDlg
            .Form = frm
            .FilterIndex = 1
            .Filter_Renamed = "EXCELファイル(*.xls)" & vbNullChar & "*.xls" & vbNullChar
            ' The suggested name combines the output name, company code and target month, so each
            ' company and month gets its own proposed file.
            .FileName = EXCEL4_OUTPUT_NAME & "(" & excelInfo.KigyoCode & VB6.Format(excelInfo.Date_Renamed, "_YYYY年MM月分)") & ".xls"

            .CancelError = True
            .DialogTitle = "個票企業集計ファイルを保存"
            .ShowSave()

            If .CancelButton = True Then GoTo GET_EXIT_4

            ' Only an existing file triggers the question; answering No returns False silently.
            If IsFile_Excel(.FileName) = True Then
                If MsgBox(.FileName & " は既に存在します。" & vbNewLine & "上書きしますか?",
                MsgBoxStyle.YesNo Or MsgBoxStyle.Critical Or MsgBoxStyle.Question, "個票企業集計ファイルの保存") = MsgBoxResult.No Then GoTo GET_EXIT_4
                openflag = True
            Else
                openflag = True
            End If
        End With

        If openflag = True Then

            VB6.ShowForm(frmWait, 0, frmMain)

            System.Windows.Forms.Cursor.Current = Windows.Forms.Cursors.WaitCursor

            excel_data_file = CreateObject("Excel.Application")
            On Error GoTo GET_EXIT_4
            excel_data_file.Application.Visible = False
            excel_data_file.Application.DisplayAlerts = False     'メッセージを制御。ピンポンメッセージを出したくない場合に設定
            ' strPathMode 1 reads the template from the temp folder, and any other value reads it
            ' from EXCEL4_INPUT_PASS.
            If strPathMode = 1 Then
                excel_data_file.Application.Workbooks.Open(FileName:=GetTempPath() & "\" & EXCEL4_INPUT_NAME & ".xls")
            Else
                excel_data_file.Application.Workbooks.Open(FileName:=EXCEL4_INPUT_PASS & "\" & EXCEL4_INPUT_NAME & ".xls")
            End If

            On Error GoTo GET_EXIT_4

            shtNameCnt = CType(EXCEL4_SHEETCNT, Short)         'setting data
            shtRowCnt = CType(EXCEL4_DISPFIRSTCNT, Short)
            shtAddCnt = CType(EXCEL4_DISP_ADDCNT, Short)

            excel_data_file.worksheets(shtNameCnt).Select()
            excel_data_file.worksheets(shtNameCnt).cells(5, 6).Value = VB6.Format(excelInfo.Date_Renamed, "(GGG E年 MM月分)")  '適用期間
            excel_data_file.worksheets(shtNameCnt).cells(45, 1).Value = VB6.Format(Now, "(GGG E年 MM月 DD日作成)")  '作成日付

            On Error GoTo 0
            ' From here every error is ignored until SaveAs. A shape whose text cannot be read
            ' is skipped and the loop goes on.
            On Error Resume Next

            Dim c_shape
            For Each c_shape In excel_data_file.worksheets(shtNameCnt).Shapes
                If InStr(c_shape.TextFrame.Characters.Text, "[KIGYO]") <> 0 Then
                    c_shape.TextFrame.Characters.Text = excelInfo.KigyoName
                End If
            Next c_shape

            ' A recCnt of zero skips the loop and saves the template with only the header values
            ' filled.
            For i = 0 To recCnt - 1
                ' Once the target row reaches shtAddCnt, a row is inserted there first and
                ' shtAddCnt moves down, keeping lower template rows below the data. With a first
                ' row of 10 and shtAddCnt 13, rows 10 to 12 are written directly and each later
                ' record inserts one row.
                If shtRowCnt > (shtAddCnt - 1) Then
                    excel_data_file.worksheets(shtNameCnt).Rows(CStr(shtAddCnt) & ":" & CStr(shtAddCnt)).Select()
                    excel_data_file.Selection.Insert(Shift:=-4121)
                    shtAddCnt = shtAddCnt + 1
                End If

                ' Column 2 is skipped, so d1 lands in column 1 and d2 to d11 land in columns 3 to
                ' 12.
                excel_data_file.worksheets(shtNameCnt).cells(shtRowCnt, 1).Value = ExcelData(i).d1         '1
                excel_data_file.worksheets(shtNameCnt).cells(shtRowCnt, 3).Value = ExcelData(i).d2         '2
                excel_data_file.worksheets(shtNameCnt).cells(shtRowCnt, 4).Value = ExcelData(i).d3         '3
                excel_data_file.worksheets(shtNameCnt).cells(shtRowCnt, 5).Value = ExcelData(i).d4         '4
                excel_data_file.worksheets(shtNameCnt).cells(shtRowCnt, 6).Value = ExcelData(i).d5         '5
                excel_data_file.worksheets(shtNameCnt).cells(shtRowCnt, 7).Value = ExcelData(i).d6         '6
                excel_data_file.worksheets(shtNameCnt).cells(shtRowCnt, 8).Value = ExcelData(i).d7         '7
                excel_data_file.worksheets(shtNameCnt).cells(shtRowCnt, 9).Value = ExcelData(i).d8         '8
                excel_data_file.worksheets(shtNameCnt).cells(shtRowCnt, 10).Value = ExcelData(i).d9        '9
                excel_data_file.worksheets(shtNameCnt).cells(shtRowCnt, 11).Value = ExcelData(i).d10      '10
                excel_data_file.worksheets(shtNameCnt).cells(shtRowCnt, 12).Value = ExcelData(i).d11      '11

                shtRowCnt = shtRowCnt + 1

            Next

            excel_data_file.worksheets(shtNameCnt).cells(1, 1).Select()

            ' The handler is restored before saving, so a SaveAs failure jumps to GET_EXIT_4 with
            ' the result still False.
            On Error GoTo GET_EXIT_4
            excel_data_file.ActiveWorkbook.SaveAs(cmdDlg.FileName)
            MAKE_EXCEL_4 = True

        End If

GET_EXIT_4:

        If openflag = True Then
            excel_data_file.Application.Quit()
            excel_data_file = Nothing
            cmdDlg = Nothing
            ' The function returns an Object holding a Boolean, so CBool is used here.
            If Not CBool(MAKE_EXCEL_4) Then
                MsgBox("個票企業集計ファイルを出力できませんでした。", MsgBoxStyle.Critical, "個票企業集計ファイルの保存")
            End If
        End If

    End Function

    Public Sub Excel_Output(ByRef frm As System.Windows.Forms.Form)
        ' The exporter's result is ignored, and an unmatched name exports nothing but still
        ' reaches the cleanup below.
        Select Case frm.Name
            Case "frm5101"      '電気，電力，旅客，貨物，倉庫
                Call MAKE_EXCEL_1_3(frm)
            Case "frm5102"      '個票企業集計
                Call MAKE_EXCEL_4(strExcelRec, intExcelCnt, frm)
            Case Else

        End Select

        frmWait.Close()
        System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.Default

    End Sub

    '% IsFile：ファイルもしくはフォルダが存在するかを調べる
    ' 
    '引    数 strPath              : [in]     ファイル、もしくはフォルダのPathを指定
    '戻 り 値                       : True     ：存在する
    '           　                 : False    ：存在しない
    Public Function IsFile_Excel(ByRef strPath As String) As Boolean

        ' GetAttr raises an error when the trimmed path is missing, and the handler turns that
        ' into False; a folder counts as existing.
        On Error GoTo OvErr

        'ファイルがあればブレークなし
        GetAttr(VB.Trim(strPath))

        'ファイルが存在する場合
        IsFile_Excel = True

        Exit Function

OvErr:
        'ファイルがない場合
        IsFile_Excel = False

        Exit Function

    End Function

End Module
