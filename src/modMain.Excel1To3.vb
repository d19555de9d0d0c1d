' Builds an Excel report of company tallies from module-level data and saves it under a name the
' user picks. The save dialog and overwrite prompt set fg. fg both allows the export and tells the
' cleanup at EndProcess that an Excel instance exists to quit. A template workbook is opened
' through late-bound Excel automation. Each of three sheets then gets an era-formatted month, a
' creation date, the company name in matching shapes and one row per record. excelInfo, the
' strExcelRec arrays and the intExcelCnt counts must be filled before the call.
Option Strict Off
Option Explicit On

Imports Microsoft.VisualBasic.Compatibility
Partial Module modMain
    ''' <summary>
    ''' The Object result is never assigned, so the function returns Nothing. Success or failure
    ''' shows only as a saved file or a message box.
    ''' </summary>
    Function MAKE_EXCEL_1_3(ByRef frm As Form) As Object 'メイン
        Dim setfilename As New cCommonDlg
        Dim tmpobj As Object
        Dim fg As Boolean

        fg = False

        With setfilename
            .Form = frm
            .FilterIndex = 1
            .Filter_Renamed = "EXCELファイル(*.xls)" & vbNullChar & "*.xls" & vbNullChar
            ' The suggested name is the output base name plus "(", the company code and the month
            ' as "_YYYY年MM月分)". For example, code 123 and March 2024 give "…(123_2024年03月分).xls".
            .FileName = EXCEL1_3_OUTPUT_NAME & "(" & excelInfo.KigyoCode & VB6.Format(excelInfo.Date_Renamed, "_YYYY年MM月分)") & ".xls"
            .CancelError = True
            .DialogTitle = "個票企業集計ファイルを保存"
            .ShowSave()
            ' Cancel and a refused overwrite both leave fg False. EndProcess then skips Quit,
            ' because no Excel object was created.
            If Not .CancelButton Then
                If IsFile_Excel(.FileName) Then
                    If MsgBox(.FileName & " は既に存在します。" + Chr(13) + Chr(10) + "上書きしますか?", CType(MsgBoxStyle.YesNo + MsgBoxStyle.Exclamation + MsgBoxStyle.DefaultButton1, MsgBoxStyle), "個票企業集計ファイルの保存") = MsgBoxResult.No Then
                        GoTo EndProcess
                    Else
                        fg = True
                    End If
                Else
                    fg = True
                End If
            Else
                GoTo EndProcess
            End If
        End With
        If fg Then
            VB6.ShowForm(frmWait, 0, frmMain)
            System.Windows.Forms.Cursor.Current = System.Windows.Forms.Cursors.WaitCursor
            ' CreateObject runs before any On Error statement in this function, so a failure here
            ' is not routed to ERROR_EXIT.
            tmpobj = CreateObject("Excel.Application") 'Excel用オブジェクト
            On Error GoTo ERROR_EXIT
            tmpobj.Application.Visible = False
            ' With alerts off, SaveAs replaces an existing file without asking, which the user
            ' already confirmed above. Quit also discards the unsaved template without a prompt.
            tmpobj.Application.DisplayAlerts = False
            ' strPathMode 1 reads the template from the temp folder; any other value reads it from
            ' the configured input folder.
            If strPathMode = 1 Then
                tmpobj.Application.Workbooks.Open(FileName:=GetTempPath() + "\" & EXCEL1_3_INPUT_NAME & ".xls") 'Excel起動
            Else
                tmpobj.Application.Workbooks.Open(FileName:=EXCEL1_3_INPUT_PASS & "\" & EXCEL1_3_INPUT_NAME & ".xls") 'Excel起動
            End If
            On Error GoTo ERROR_EXIT

            Dim X1 As Short
            Dim XX1 As Short
            ' The sheet numbers and first data rows come from constants, so the template's layout
            ' must match them.
            X1 = CShort(EXCEL1_SHEETCNT) 'シートナンバー
            XX1 = CShort(EXCEL1_DISPFIRSTCNT)
            tmpobj.worksheets(X1).Select()
            ' GGG and E produce the era name and the era year.
            tmpobj.worksheets(X1).cells(6, 7).Value = VB6.Format(excelInfo.Date_Renamed, "(GGG E年 MM月分)") '年月次認
            tmpobj.worksheets(X1).cells(32, 1).Value = VB6.Format(Now, "(GGG E年 MM月 DD日作成)") '作成日

            On Error GoTo 0
            ' From here on every error is skipped and the next statement runs. Shapes without a
            ' text frame fail on TextFrame and are passed over. ERROR_EXIT is therefore reached
            ' only by failures while opening the template, stamping the first sheet's dates,
            ' or saving.
            On Error Resume Next
            Dim curCtl As Object
            For Each curCtl In tmpobj.worksheets(X1).Shapes
                ' The whole text of a matching shape is replaced, not only the [KIGYO] marker.
                If InStr(curCtl.TextFrame.Characters.Text, "[KIGYO]") <> 0 Then
                    curCtl.TextFrame.Characters.Text = excelInfo.KigyoName
                End If
            Next curCtl

            Dim X2 As Short
            For X2 = 0 To intExcelCnt1 - 1
                ' Record index 5 fills only columns 15 and 16, but its row is still used. With a
                ' first row of 10, record 5 lands on row 15 and record 6 on row 16.
                If X2 = 5 Then
                    tmpobj.worksheets(X1).cells(XX1, 15).Value = strExcelRec1_Renamed(X2).d12 '計後記入欄
                    tmpobj.worksheets(X1).cells(XX1, 16).Value = strExcelRec1_Renamed(X2).d13
                Else
                    tmpobj.worksheets(X1).cells(XX1, 4).Value = strExcelRec1_Renamed(X2).d1 '合計計員数
                    tmpobj.worksheets(X1).cells(XX1, 5).Value = strExcelRec1_Renamed(X2).d2
                    tmpobj.worksheets(X1).cells(XX1, 6).Value = strExcelRec1_Renamed(X2).d3 '男
                    tmpobj.worksheets(X1).cells(XX1, 7).Value = strExcelRec1_Renamed(X2).d4
                    tmpobj.worksheets(X1).cells(XX1, 8).Value = strExcelRec1_Renamed(X2).d5 '女
                    tmpobj.worksheets(X1).cells(XX1, 9).Value = strExcelRec1_Renamed(X2).d6
                    tmpobj.worksheets(X1).cells(XX1, 10).Value = strExcelRec1_Renamed(X2).d7 '労研会員
                    tmpobj.worksheets(X1).cells(XX1, 11).Value = strExcelRec1_Renamed(X2).d8
                    tmpobj.worksheets(X1).cells(XX1, 12).Value = strExcelRec1_Renamed(X2).d9 '労研体イ
                    tmpobj.worksheets(X1).cells(XX1, 13).Value = strExcelRec1_Renamed(X2).d10
                    tmpobj.worksheets(X1).cells(XX1, 14).Value = strExcelRec1_Renamed(X2).d11 '非会員
                    tmpobj.worksheets(X1).cells(XX1, 15).Value = strExcelRec1_Renamed(X2).d12 '計新規最終科目名
                    tmpobj.worksheets(X1).cells(XX1, 16).Value = strExcelRec1_Renamed(X2).d13
                    ' The last value goes to the column number held in VK_CONTROL.
                    tmpobj.worksheets(X1).cells(XX1, VK_CONTROL).Value = strExcelRec1_Renamed(X2).d14
                End If
                XX1 = XX1 + 1
            Next X2
            ' Selecting A1 before leaving a sheet makes the saved workbook open at the top of each
            ' sheet.
            tmpobj.worksheets(X1).cells(1, 1).Select()

            ' The second sheet still runs under Resume Next, so a bad sheet number or cell write
            ' is skipped silently.
            X1 = CShort(EXCEL2_SHEETCNT) 'シートナンバー
            XX1 = CShort(EXCEL2_DISPFIRSTCNT)
            tmpobj.worksheets(X1).Select()
            tmpobj.worksheets(X1).cells(6, 9).Value = VB6.Format(excelInfo.Date_Renamed, "(GGG E年 MM月分)") '年月次認
            tmpobj.worksheets(X1).cells(26, 1).Value = VB6.Format(Now, "(GGG E年 MM月 DD日作成)") '作成日
            On Error GoTo 0
            On Error Resume Next
            For Each curCtl In tmpobj.worksheets(X1).Shapes
                If InStr(curCtl.TextFrame.Characters.Text, "[KIGYO]") <> 0 Then
                    curCtl.TextFrame.Characters.Text = excelInfo.KigyoName
                End If
            Next curCtl

            ' Only the company name and the business summary are written, in columns 6 and 8, one
            ' row per record.
            For X2 = 0 To intExcelCnt2 - 1
                tmpobj.worksheets(X1).cells(XX1, 6).Value = strExcelRec2_Renamed(X2).d1 '会社名／所、団体名
                tmpobj.worksheets(X1).cells(XX1, 8).Value = strExcelRec2_Renamed(X2).d2 '事業概況
                XX1 = XX1 + 1
            Next X2
            tmpobj.worksheets(X1).cells(1, 1).Select()

            ' The third sheet holds three lists one after another. XX1, XX2 and XX3 are their
            ' start rows, and XX1_A and XX1_B are the rows where the first and third lists run out
            ' of template space.
            X1 = CShort(EXCEL3_SHEETCNT)
            tmpobj.worksheets(X1).Select()
            tmpobj.worksheets(X1).cells(6, 7).Value = VB6.Format(excelInfo.Date_Renamed, "(GGG E年 MM月分)") '年月次認
            tmpobj.worksheets(X1).cells(49, 1).Value = VB6.Format(Now, "(GGG E年 MM月 DD日作成)") '作成日

            On Error GoTo 0
            On Error Resume Next
            For Each curCtl In tmpobj.worksheets(X1).Shapes
                If InStr(curCtl.TextFrame.Characters.Text, "[KIGYO]") <> 0 Then
                    curCtl.TextFrame.Characters.Text = excelInfo.KigyoName
                End If
            Next curCtl

            Dim XX2, XX3 As Short
            Dim XX1_A, XX1_B As Short
            XX1 = CShort(EXCEL3_DISPFIRSTCNT1) '顧問 賛助会員
            XX2 = CShort(EXCEL3_DISPFIRSTCNT2) '法人会員
            XX3 = CShort(EXCEL3_DISPFIRSTCNT3) '個人会員
            ' These boundary rows must move down together with everything below them whenever a
            ' row is inserted.
            XX1_A = CShort(EXCEL3_DISP_ADDCNT1)
            XX1_B = CShort(EXCEL3_DISP_ADDCNT2)
            For X2 = 0 To intExcelCnt3_1 - 1
                ' A row is inserted only when the next row reaches XX1_A and XX1_A is not below
                ' intExcelCnt3_1. For example, XX1 = 15, XX1_A = 15 and a count of 10 give 15 > 14
                ' and Not (15 < 10), so a row goes in at 15 and XX1_A becomes 16.
                If XX1 > XX1_A - 1 Then
                    If Not (XX1_A < intExcelCnt3_1) Then
                        tmpobj.worksheets(X1).Rows(CStr(XX1_A) & ":" & CStr(XX1_A)).Select()
                        ' -4121 is Excel's xlShiftDown, so existing rows from XX1_A downward move
                        ' down by one.
                        tmpobj.Selection.Insert(Shift:=-4121)
                        ' The second list's row, the third list's start and its boundary all sit
                        ' below the inserted row, so each is moved down by one to keep pointing at
                        ' the same template cells.
                        XX1_A = XX1_A + 1
                        XX2 = XX2 + 1
                        XX3 = XX3 + 1
                        XX1_B = XX1_B + 1
                    End If
                End If
                tmpobj.worksheets(X1).cells(XX1, 1).Value = strExcelRec3_1_Renamed(X2).d1 '会社名
                tmpobj.worksheets(X1).cells(XX1, 4).Value = strExcelRec3_1_Renamed(X2).d2 '気付
                tmpobj.worksheets(X1).cells(XX1, 5).Value = strExcelRec3_1_Renamed(X2).d3 '郵便番号
                tmpobj.worksheets(X1).cells(XX1, 6).Value = strExcelRec3_1_Renamed(X2).d4 '住所
                tmpobj.worksheets(X1).cells(XX1, 7).Value = strExcelRec3_1_Renamed(X2).d5 '電話番号
                tmpobj.worksheets(X1).cells(XX1, 8).Value = strExcelRec3_1_Renamed(X2).d6 'FAX番号
                tmpobj.worksheets(X1).cells(XX1, 9).Value = strExcelRec3_1_Renamed(X2).d7 'ｅメールアドレス
                tmpobj.worksheets(X1).cells(XX1, 10).Value = strExcelRec3_1_Renamed(X2).d8 '代表者（個人）役職
                tmpobj.worksheets(X1).cells(XX1, 11).Value = strExcelRec3_1_Renamed(X2).d9 'お名前
                tmpobj.worksheets(X1).cells(XX1, 12).Value = strExcelRec3_1_Renamed(X2).d10 'フリガナ
                tmpobj.worksheets(X1).cells(XX1, 13).Value = strExcelRec3_1_Renamed(X2).d11 '代表者（法人）役職
                tmpobj.worksheets(X1).cells(XX1, 14).Value = strExcelRec3_1_Renamed(X2).d12 'お名前
                tmpobj.worksheets(X1).cells(XX1, 15).Value = strExcelRec3_1_Renamed(X2).d13 'フリガナ
                tmpobj.worksheets(X1).cells(XX1, 16).Value = strExcelRec3_1_Renamed(X2).d14 '備考
                tmpobj.worksheets(X1).cells(XX1, VK_CONTROL).Value = strExcelRec3_1_Renamed(X2).d15
                tmpobj.worksheets(X1).cells(XX1, 18).Value = strExcelRec3_1_Renamed(X2).d16
                ' Column 3 is filled with the fixed code "3" for the first list and "5" for the
                ' third list.
                tmpobj.worksheets(X1).cells(XX1, 3).Value = "3"

                XX1 = XX1 + 1
            Next X2

            ' Only element 0 of strExcelRec3_2_Renamed is written, into columns 5 to 11 of the
            ' single row at XX2. That row has already been shifted by any insertions above it.
            tmpobj.worksheets(X1).cells(XX2, 5).Value = strExcelRec3_2_Renamed(0).d1 '会社名
            tmpobj.worksheets(X1).cells(XX2, 6).Value = strExcelRec3_2_Renamed(0).d2 '気付
            tmpobj.worksheets(X1).cells(XX2, 7).Value = strExcelRec3_2_Renamed(0).d3 '郵便番号
            tmpobj.worksheets(X1).cells(XX2, 8).Value = strExcelRec3_2_Renamed(0).d4 '住所
            tmpobj.worksheets(X1).cells(XX2, 9).Value = strExcelRec3_2_Renamed(0).d5 '電話番号
            tmpobj.worksheets(X1).cells(XX2, 10).Value = strExcelRec3_2_Renamed(0).d6 'FAX番号
            tmpobj.worksheets(X1).cells(XX2, 11).Value = strExcelRec3_2_Renamed(0).d7 'ｅメールアドレス

            ' The loop count comes from intExcelCnt3_2, while the rows it writes come from
            ' strExcelRec3_3_Renamed.
            For X2 = 0 To intExcelCnt3_2 - 1

                ' The third list is the last block, so each inserted row moves only its own
                ' boundary XX1_B. No later anchor needs adjusting.
                If XX3 > XX1_B - 1 Then
                    tmpobj.worksheets(X1).Rows(CStr(XX1_B) & ":" & CStr(XX1_B)).Select()
                    tmpobj.Selection.Insert(Shift:=-4121)
                    XX1_B = XX1_B + 1
                End If

                tmpobj.worksheets(X1).cells(XX3, 1).Value = strExcelRec3_3_Renamed(X2).d1 '会社名
                tmpobj.worksheets(X1).cells(XX3, 4).Value = strExcelRec3_3_Renamed(X2).d2 '気付
                tmpobj.worksheets(X1).cells(XX3, 5).Value = strExcelRec3_3_Renamed(X2).d3 '郵便番号
                tmpobj.worksheets(X1).cells(XX3, 6).Value = strExcelRec3_3_Renamed(X2).d4 '住所
                tmpobj.worksheets(X1).cells(XX3, 7).Value = strExcelRec3_3_Renamed(X2).d5 '電話番号
                tmpobj.worksheets(X1).cells(XX3, 8).Value = strExcelRec3_3_Renamed(X2).d6 'FAX番号
                tmpobj.worksheets(X1).cells(XX3, 9).Value = strExcelRec3_3_Renamed(X2).d7 'ｅメールアドレス
                tmpobj.worksheets(X1).cells(XX3, 10).Value = strExcelRec3_3_Renamed(X2).d8 '代表者（個人）役職
                tmpobj.worksheets(X1).cells(XX3, 11).Value = strExcelRec3_3_Renamed(X2).d9 'お名前
                tmpobj.worksheets(X1).cells(XX3, 12).Value = strExcelRec3_3_Renamed(X2).d10 'フリガナ
                tmpobj.worksheets(X1).cells(XX3, 13).Value = strExcelRec3_3_Renamed(X2).d11 '代表者（法人）役職
                tmpobj.worksheets(X1).cells(XX3, 14).Value = strExcelRec3_3_Renamed(X2).d12 'お名前
                tmpobj.worksheets(X1).cells(XX3, 15).Value = strExcelRec3_3_Renamed(X2).d13 'フリガナ
                tmpobj.worksheets(X1).cells(XX3, 16).Value = strExcelRec3_3_Renamed(X2).d14 '備考
                tmpobj.worksheets(X1).cells(XX3, VK_CONTROL).Value = strExcelRec3_3_Renamed(X2).d15
                tmpobj.worksheets(X1).cells(XX3, 18).Value = strExcelRec3_3_Renamed(X2).d16
                tmpobj.worksheets(X1).cells(XX3, 3).Value = "5"

                XX3 = XX3 + 1
            Next X2

            tmpobj.worksheets(X1).cells(1, 1).Select()

            ' Saving restores the jump to ERROR_EXIT, so a failed SaveAs (for example, a locked
            ' file) shows Excel's message instead of being skipped.
            On Error GoTo ERROR_EXIT
            tmpobj.ActiveWorkbook.SaveAs(setfilename.FileName)

        End If
        GoTo EndProcess

' Every failure handled here still falls through to EndProcess, so Excel is quit after the
' message.
ERROR_EXIT:
        MsgBox(Err.Description, MsgBoxStyle.Exclamation, "個票企業集計ファイルの保存")
EndProcess:
        ' fg is True only after the user accepted a path, which is also the only case in which
        ' Excel was started.
        If fg Then
            tmpobj.Application.Quit()
            tmpobj = Nothing
            setfilename = Nothing
        End If

        Exit Function

    End Function
End Module
