' Turns a report type plus a vertical (row) code and a horizontal (column) code into display
' strings for a list: a row name, a column name and a row caption. gLng_Convert_ListCaption is the
' entry point. It branches on the trimmed DataType. It builds row labels from the row code itself
' or, for types 21, 51 and 52, from a field that mStr_GetCSVData reads out of a CSV source file,
' and it gets the column label from mStr_HorizontalName by pattern number. mStr_GetCSVData opens
' the file as given, or looks for it under the ErrZum and ErrMae folders of a server share whose
' host and directory come from server.ini in the temp directory. Results go back through the ByRef
' output structure; the function returns 0, or -1 when the type or the code read from the file is
' not recognised.
Option Explicit On

Module mdlFenreraCvName
    '縦横のコードを項目名(表示名,キャプション)に変換するモジュール
    '
    '　　gLng_Convert_ListCaption         'リストの項目名(表示名,キャプション)を作成する
    '　　mStr_HorizontalName　　　　　　　'横項目を作成する関数
    '
    '   機能:縦横のコードを項目名(表示名,キャプション)に変換する

    Private Const CStr_INI_FPATH As String = "server.ini"       'INIファイル(相対パス)
    ''' <summary>
    ''' Section of server.ini that holds both the host key and the directory key read in
    ''' mStr_GetCSVData.
    ''' </summary>
    Private Const CStr_INI_SVR_SECTION As String = "SERVER"     'セクション文字列
    ''' <summary>
    ''' Host key: its value becomes the UNC host part, with "\\" added if missing.
    ''' </summary>
    Private Const CStr_INI_SVR_KEY_IP As String = "IP"          'キー文字列
    ''' <summary>
    ''' Directory key: its value is appended after the host with exactly one leading backslash, and
    ''' the path is then closed with a trailing backslash.
    ''' </summary>
    Private Const CStr_INI_SVR_KEY_DIRECTORY As String = "DIRECTORY"
    ''' <summary>
    ''' Subfolders under the server directory that are searched for the source file. ErrZum is tried
    ''' before ErrMae, so a file present in both is read from ErrZum.
    ''' </summary>
    Private Const CStr_INI_SVR_FOLDER_MAE As String = "ErrMae"
    Private Const CStr_INI_SVR_FOLDER_ZUM As String = "ErrZum"

    '項目名(表示名,キャプション)の変換処理 入力
    Public Structure mtypCnvName_IN
        ''' <summary>
        ''' Compared after Trim, so " 21 " selects the same branch as "21"; any value without a
        ''' branch makes the conversion return -1.
        ''' </summary>
        Dim DataType As String          '帳票種類
        ''' <summary>
        ''' Used two ways. Row captions show it plus one (0 becomes "1行目"), while the CSV reader
        ''' takes it unchanged as a 1-based line number, where 1 is the first line of the file.
        ''' </summary>
        Dim V_Code As Integer           '縦項目コード
        ''' <summary>
        ''' Key looked up in mStr_HorizontalName; the same number names different columns depending
        ''' on the pattern chosen by DataType.
        ''' </summary>
        Dim H_Code As Integer           '横項目コード
        ''' <summary>
        ''' Either a path that IsFile finds directly, or a bare file name that is then searched for
        ''' on the server share.
        ''' </summary>
        Dim MotoFile As String          '元となるファイル名
        Dim JushinDate As String        '受信年月日
    End Structure

    '項目名(表示名,キャプション)の変換処理 出力
    Public Structure mtypCnvName_OUT
        ''' <summary>
        ''' Left as the caller passed it when a "51" code has no entry in the lookup tables, because
        ''' the structure is passed ByRef and only matching cases assign it.
        ''' </summary>
        Dim V_Name As String            '変換先の縦項目名
        Dim H_Name As String            '変換先の横項目名
        ''' <summary>
        ''' Only the fixed-layout types set this directly; for 51 and 52 it stays empty here and is
        ''' filled from V_Name at the end of gLng_Convert_ListCaption.
        ''' </summary>
        Dim V_Capt As String            '表示キャプション
    End Structure

    '   機能:項目名(表示名,キャプション)の変換処理     ★メイン処理★
    '   返り値:エラーコード
    '   機能：IN  :引数から値を取得する。
    '　　　OUT : 値を作成し、返り値を引数にセットする
    Public Function gLng_Convert_ListCaption(ByRef CnvName_IN As mtypCnvName_IN, ByRef CnvName_OUT As mtypCnvName_OUT) As Integer
        ' Raw field read from the CSV source: an empty string when the file, line or column is
        ' missing, and "???" when the server lookup raises an error.
        Dim MotoFile_V As String                    '取得したCSVデータ

        ' First character of the CSV field; the "51" branch uses it to group codes starting with
        ' 3, 4 or 5.
        Dim MotoFile_Line As String                 '先頭1文字

        Dim OL_NAME As String                       '原油名

        ' Success is the default; only the unrecognised-type and unrecognised-code branches
        ' overwrite it with -1. Output fields already set by then are not rolled back.
        gLng_Convert_ListCaption = 0

        '---項目名の変換及び取得
        Select Case Trim(CnvName_IN.DataType)
            ' Column 7 of line V_Code in the source file gives the row label, and the column names
            ' come from pattern 5.
            Case "21"                               '卸拡販用
                'ファイル名を求めるために国名ｺｰﾄﾞを抽出
                MotoFile_V = mStr_GetCSVData(CnvName_IN.MotoFile, CnvName_IN.V_Code, 7)
                ' Prefixes the trimmed field only when it is non-blank. For example, a field " 123
                ' " gives "表関ｺｰﾄﾞ123", a blank field gives "", and the error marker gives
                ' "表関ｺｰﾄﾞ???". The return value stays 0 in every case.
                CnvName_OUT.V_Name = CStr(IIf(Len(Trim(MotoFile_V)) > 0, "表関ｺｰﾄﾞ", "") & Trim(MotoFile_V))       'グリッドコントロールは置き換え後同一値
                CnvName_OUT.H_Name = mStr_HorizontalName(5, CnvName_IN.H_Code)
                CnvName_OUT.V_Capt = CStr(IIf(Len(Trim(MotoFile_V)) > 0, "表関ｺｰﾄﾞ", "") & Trim(MotoFile_V))       'グリッドコントロールは置き換え後同一値

            ' These four types share one layout: row labels come only from the code, and column
            ' names come from pattern 6.
            Case "301", "302", "311", "312"
                ' Converts the zero-based row code to a 1-based label: V_Code 11 gives "12行目".
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1〜12行目
                CnvName_OUT.H_Name = mStr_HorizontalName(6, CnvName_IN.H_Code)          '種別以降
                CnvName_OUT.V_Capt = CStr(CnvName_IN.V_Code + 1) & "行目"               '1〜12行目

            ' Types 321 to 323 share pattern 7. The third argument picks the crude wording (0) or
            ' the product wording (1) for columns 7 and 8, and the caption gets a heading line
            ' above the row number.
            Case "321"  '3.1翌月の月末在庫(原油)
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1〜12行目
                ' With sub-pattern 0, H_Code 7 gives "原油ｺｰﾄﾞ" and H_Code 8 gives "検尺数量".
                CnvName_OUT.H_Name = mStr_HorizontalName(7, CnvName_IN.H_Code, 0)       '途中に'(原油)'(製品)'が含まれる
                ' vbCrLf splits the caption into a heading line and a row-number line; V_Code 0
                ' gives the heading, a line break, then "1行目".
                CnvName_OUT.V_Capt = "原油輸入実績" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            Case "322"  '3.2翌月の月末在庫(製品)
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1〜7行目
                ' Sub-pattern 1 switches columns 7 and 8 to "製品ｺｰﾄﾞ" and "輸入量"; all other columns
                ' match the crude case.
                CnvName_OUT.H_Name = mStr_HorizontalName(7, CnvName_IN.H_Code, 1)       '途中に'(原油)'(製品)'が含まれる
                CnvName_OUT.V_Capt = "製品輸入実績(保税輸入品を除く)" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            Case "323"  '3.3翌月の月末在庫(保税製品)
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1〜2行目
                CnvName_OUT.H_Name = mStr_HorizontalName(7, CnvName_IN.H_Code, 1)       '途中に'(原油)'(製品)'が含まれる
                CnvName_OUT.V_Capt = "製品輸入実績(保税輸入品に限る)" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            ' Types 331 to 333 use pattern 8 with sub-patterns 0, 1 and 2; only these select the
            ' product layout that shifts the export columns.
            Case "331"  '3.3.1月間の生産量(原油)
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1行目
                CnvName_OUT.H_Name = mStr_HorizontalName(8, CnvName_IN.H_Code, 0)       '途中に'(原油)'(製品)'が含まれる
                CnvName_OUT.V_Capt = "原油輸出実績" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            Case "332"  '3.3.2月間の生産量(製品)
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1〜7行目
                CnvName_OUT.H_Name = mStr_HorizontalName(8, CnvName_IN.H_Code, 1)       '途中に'(原油)'(製品)'が含まれる
                CnvName_OUT.V_Capt = "製品輸出実績(保税輸入品を除く)" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            Case "333"  '3.3.2月間の生産量(保税製品)
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1〜2行目
                ' Sub-pattern 2 moves the product code to column 6 and the export quantity to
                ' column 7, and leaves columns 8 and 9 blank: H_Code 7 gives "輸出量", H_Code 9 gives
                ' "".
                CnvName_OUT.H_Name = mStr_HorizontalName(8, CnvName_IN.H_Code, 2)       '途中に'(原油)'(製品)'が含まれる
                CnvName_OUT.V_Capt = "製品輸出実績(保税輸入品に限る)" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            Case "341"  '3.4.1前月の受払い量(原油)
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1行目
                ' Pattern 9 has one crude-oil column at position 6; codes above 6 give an empty
                ' column name.
                CnvName_OUT.H_Name = mStr_HorizontalName(9, CnvName_IN.H_Code)          '途中に'(原油)'が含まれる
                CnvName_OUT.V_Capt = "処理量" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            ' Types 342 to 344 share pattern 10 and differ only in the date wording of columns 2
            ' to 4. Here the optional argument defaults to 0, which gives "生産日".
            Case "342"  '3.4.2生産量
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1行目
                CnvName_OUT.H_Name = mStr_HorizontalName(10, CnvName_IN.H_Code)         '途中に'(原油)'が含まれる
                CnvName_OUT.V_Capt = "生産量" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            Case "343"  '3.4.3受入量
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1行目
                ' Sub-pattern 1 gives "受入日(年)", "受入日(月)" and "受入日(日)" for columns 2 to 4.
                CnvName_OUT.H_Name = mStr_HorizontalName(10, CnvName_IN.H_Code, 1)      '途中に'(原油)'が含まれる
                CnvName_OUT.V_Capt = "受入量" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            Case "344"  '3.4.4払出量
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1行目
                ' Sub-pattern 2 gives the "払出日" date column names.
                CnvName_OUT.H_Name = mStr_HorizontalName(10, CnvName_IN.H_Code, 2)      '途中に'(原油)'が含まれる
                CnvName_OUT.V_Capt = "払出量" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            ' Types 351 to 354 all use pattern 11 and differ only in the caption heading; the
            ' product layout runs from column 6 through the semi-product total at column 20.
            Case "351"  '3.5　1ヶ月前(原油)
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1行目
                CnvName_OUT.H_Name = mStr_HorizontalName(11, CnvName_IN.H_Code)         '途中に'(原油)'が含まれる
                CnvName_OUT.V_Capt = "前週末" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            Case "352"  '3.5　2ヶ月前(原油)
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1行目
                CnvName_OUT.H_Name = mStr_HorizontalName(11, CnvName_IN.H_Code)         '途中に'(原油)'が含まれる
                CnvName_OUT.V_Capt = "前々週末" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            Case "353"  '3.6　1ヶ月前(製品)
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1行目
                CnvName_OUT.H_Name = mStr_HorizontalName(11, CnvName_IN.H_Code)         '途中に'(製品)'が含まれる
                CnvName_OUT.V_Capt = "前月末" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            Case "354"  '3.6　2ヶ月前(製品)
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1行目
                CnvName_OUT.H_Name = mStr_HorizontalName(11, CnvName_IN.H_Code)         '途中に'(製品)'が含まれる
                CnvName_OUT.V_Capt = "前々月末" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            ' Pattern 12 inserts a crude column at 6, so each product column sits one position
            ' later than in pattern 11: "ガソリン" is 7 here but 6 there.
            Case "361"  '3.5　1ヶ月前(原油)
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1行目
                CnvName_OUT.H_Name = mStr_HorizontalName(12, CnvName_IN.H_Code)         '途中に'(原油)'が含まれる
                CnvName_OUT.V_Capt = "前週末" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            Case "362"  '3.5　2ヶ月前(原油)
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"               '1行目
                CnvName_OUT.H_Name = mStr_HorizontalName(12, CnvName_IN.H_Code)         '途中に'(原油)'が含まれる
                CnvName_OUT.V_Capt = "前々週末" & vbCrLf & CStr(CnvName_IN.V_Code + 1) & "行目"

            ' Pattern 13 inserts two crude columns (6 and 7), which puts products two positions
            ' after pattern 11 and the total at 22.
            Case "37"
                CnvName_OUT.V_Name = CStr(CnvName_IN.V_Code + 1) & "行目"
                CnvName_OUT.H_Name = mStr_HorizontalName(13, CnvName_IN.H_Code)
                CnvName_OUT.V_Capt = CStr(CnvName_IN.V_Code + 1) & "行目"

            ' In this branch, column 7 of the source line is a four-character code. Its first one
            ' or two characters pick the lookup table, and the whole code picks the row name.
            Case "51"
                'ファイル名を求めるために国名ｺｰﾄﾞを抽出

                MotoFile_V = mStr_GetCSVData(CnvName_IN.MotoFile, CnvName_IN.V_Code, 7)
                ' Taken only to test for the 3/4/5 group; the 01 and 02 groups compare the first
                ' two characters instead.
                MotoFile_Line = Mid$(MotoFile_V, 1, 1)

                ' Select Case True runs the first case whose condition holds. The prefix "01" is
                ' tested before the single-character group, so codes never reach more than one
                ' branch.
                Select Case True
                    ' Inflow and outflow rows 0101 to 0114. For example, "0110" gives "輸出", and
                    ' with H_Code 10 pattern 1 gives "ジェット燃料油". A code such as "0115" assigns no
                    ' row name but still sets the column and returns 0.
                    Case Mid$(MotoFile_V, 1, 2) = "01"
                        Select Case MotoFile_V
                            Case "0101"
                                CnvName_OUT.V_Name = "生産部門よりの受入"
                            Case "0102"
                                CnvName_OUT.V_Name = "輸入"
                            Case "0103"
                                CnvName_OUT.V_Name = "製造業者・輸入業者よりの購入・融通"
                            Case "0104"
                                CnvName_OUT.V_Name = "販売業者よりの購入"
                            Case "0105"
                                CnvName_OUT.V_Name = "品種振替による増量"
                            Case "0106"
                                CnvName_OUT.V_Name = "石油化学よりの返還"
                            Case "0107"
                                CnvName_OUT.V_Name = "その他の月間受入量"
                            Case "0108"
                                CnvName_OUT.V_Name = "消費者・販売業者向販売"
                            Case "0109"
                                CnvName_OUT.V_Name = "製造業者・輸入業者への販売・融通"
                            Case "0110"
                                CnvName_OUT.V_Name = "輸出"
                            Case "0111"
                                CnvName_OUT.V_Name = "品種振替による減量"
                            Case "0112"
                                CnvName_OUT.V_Name = "自家消費"
                            Case "0113"
                                CnvName_OUT.V_Name = "その他の月間払出量"
                            Case "0114"
                                CnvName_OUT.V_Name = "月末在庫量"
                        End Select
                        ' The column names in pattern 1 start at H_Code 8; lower codes give an
                        ' empty name.
                        CnvName_OUT.H_Name = mStr_HorizontalName(1, CnvName_IN.H_Code)

                    ' Product rows 0201 to 0214 go with pattern 3, which names only columns 8 and
                    ' 9.
                    Case Mid$(MotoFile_V, 1, 2) = "02"
                        Select Case MotoFile_V
                            Case "0201"
                                CnvName_OUT.V_Name = "自動車用高級ガソリン"
                            Case "0202"
                                CnvName_OUT.V_Name = "自動車用並級ガソリン"
                            Case "0203"
                                CnvName_OUT.V_Name = "その他用ガソリン"
                            Case "0204"
                                CnvName_OUT.V_Name = "石油化学用ナフサ"
                            Case "0205"
                                CnvName_OUT.V_Name = "その他用ナフサ"
                            Case "0206"
                                CnvName_OUT.V_Name = "ガソリンエンジン用潤滑油"
                            Case "0207"
                                CnvName_OUT.V_Name = "ディーゼルエンジン用潤滑油"
                            Case "0208"
                                CnvName_OUT.V_Name = "その他車両用潤滑油"
                            Case "0209"
                                CnvName_OUT.V_Name = "船舶エンジン用潤滑油"
                            Case "0210"
                                CnvName_OUT.V_Name = "機械油"
                            Case "0211"
                                CnvName_OUT.V_Name = "金属加工油"
                            Case "0212"
                                CnvName_OUT.V_Name = "電気絶縁油"
                            Case "0213"
                                CnvName_OUT.V_Name = "その他の特定用途向け潤滑油"
                            Case "0214"
                                CnvName_OUT.V_Name = "その他の潤滑油"
                        End Select
                        CnvName_OUT.H_Name = mStr_HorizontalName(3, CnvName_IN.H_Code)

                    ' Codes starting with 3 or 5 are per-country rows that share pattern 1 with
                    ' the 01 group, while codes starting with 4 are handled only for the exact
                    ' value 4703.
                    Case MotoFile_Line = "3" Or MotoFile_Line = "4" Or MotoFile_Line = "5"
                        ' Only the characters 3, 4 and 5 can reach here, so every path through
                        ' this inner Select is covered by its cases.
                        Select Case Mid$(MotoFile_V, 1, 1)
                            Case "3", "5"
                                Select Case Mid$(MotoFile_V, 1, 1)
                                    Case "3"
                                        CnvName_OUT.V_Name = "国別輸入:"
                                    Case "5"
                                        CnvName_OUT.V_Name = "国別輸出:"
                                End Select

                                CnvName_OUT.V_Name = CnvName_OUT.V_Name & OL_NAME
                                CnvName_OUT.H_Name = mStr_HorizontalName(1, CnvName_IN.H_Code)

                            ' Only the exact code "4703" is recognised, and it uses pattern 2. Any
                            ' other code starting with 4 returns -1 without setting any output
                            ' field.
                            Case "4"        'ボンド
                                Select Case MotoFile_V
                                    Case "4703"
                                        CnvName_OUT.V_Name = "ボンド輸入"
                                        CnvName_OUT.H_Name = mStr_HorizontalName(2, CnvName_IN.H_Code)

                                    Case Else
                                        gLng_Convert_ListCaption = -1
                                End Select
                        End Select

                    ' Reached by any other prefix, including the empty string returned for a
                    ' missing file, line or column and the "???" error marker, so those all yield
                    ' -1.
                    Case Else
                        gLng_Convert_ListCaption = -1
                End Select

            ' Column 6 of the source line is read here, and the columns use pattern 4 (H_Code 6 to
            ' 14).
            Case "52"
                MotoFile_V = mStr_GetCSVData(CnvName_IN.MotoFile, CnvName_IN.V_Code, 6)
                CnvName_OUT.V_Name = OL_NAME
                CnvName_OUT.H_Name = mStr_HorizontalName(4, CnvName_IN.H_Code)
            ' Unknown report types return -1 without changing any output field.
            Case Else
                gLng_Convert_ListCaption = -1

        End Select

        '空白の時はキャプションに項目名をセット
        If Len(CnvName_OUT.V_Capt) = 0 Then
            ' Gives types 51 and 52 a caption equal to the row name. It also fills the caption for
            ' a valid type whose branch left it empty. A caption the caller passed in non-empty is
            ' kept for those types, because the structure is ByRef.
            CnvName_OUT.V_Capt = CnvName_OUT.V_Name
        End If

    End Function

    '機能:横項目を作成する関数 gLng_Convert_ListCaption専用
    '返り値:横項目名
    Private Function mStr_HorizontalName(ByRef PatternCode As Integer, ByRef HorizontalCode As Integer, Optional ByRef SubPatternCode As Integer = 0) As String
        ' Empty string is the result for any unknown pattern, column code or sub-pattern, because
        ' every inner Select lacks a Case Else.
        mStr_HorizontalName = ""

        ' The callers use these patterns: 1 for "51" codes 01/3/5, 2 for 4703, 3 for "51" code 02,
        ' 4 for "52", 5 for "21", 6 for 301–312, 7 for 321–323, 8 for 331–333, 9 for 341, 10 for
        ' 342–344, 11 for 351–354, 12 for 361–362, and 13 for "37".
        Select Case PatternCode
            Case 1
                Select Case HorizontalCode
                    Case 8
                        mStr_HorizontalName = "ガソリン"
                    Case 9
                        mStr_HorizontalName = "ナフサ"
                    Case 10
                        mStr_HorizontalName = "ジェット燃料油"
                    Case 11
                        mStr_HorizontalName = "灯油"
                    Case 12
                        mStr_HorizontalName = "軽油"
                    Case 13
                        mStr_HorizontalName = "Ａ重油"
                    Case 14
                        mStr_HorizontalName = "Ｂ・Ｃ重油"
                    Case 15
                        mStr_HorizontalName = "潤滑油"
                    Case 16
                        mStr_HorizontalName = "アスファルト"
                    Case 17
                        mStr_HorizontalName = "グリース"
                    Case 18
                        mStr_HorizontalName = "パラフィン"
                    Case 19
                        mStr_HorizontalName = "液化石油ガス(P・P/P・B)"
                    Case 20
                        mStr_HorizontalName = "液化石油ガス(B・B)"
                    Case 21
                        mStr_HorizontalName = "液化天然ガス(LNG)"
                End Select
            ' Pattern 2 has no naphtha column, so from H_Code 9 onward each name sits one position
            ' earlier than in pattern 1.
            Case 2
                Select Case HorizontalCode
                    Case 8
                        mStr_HorizontalName = "ガソリン"
                    Case 9
                        mStr_HorizontalName = "ジェット燃料油"
                    Case 10
                        mStr_HorizontalName = "灯油"
                    Case 11
                        mStr_HorizontalName = "軽油"
                    Case 12
                        mStr_HorizontalName = "Ａ重油"
                    Case 13
                        mStr_HorizontalName = "Ｂ・Ｃ重油"
                    Case 14
                        mStr_HorizontalName = "潤滑油"
                End Select
            Case 3
                Select Case HorizontalCode
                    Case 8
                        mStr_HorizontalName = "消費者・販売業者向販売量"
                    Case 9
                        mStr_HorizontalName = "月末在庫量"
                End Select
            Case 4
                Select Case HorizontalCode
                    Case 6
                        mStr_HorizontalName = "原油コード"
                    Case 7
                        mStr_HorizontalName = "受入:直受入"
                    Case 8
                        mStr_HorizontalName = "受入:転入"
                    Case 9
                        mStr_HorizontalName = "消費"
                    Case 10
                        mStr_HorizontalName = "出荷:電力用"
                    Case 11
                        mStr_HorizontalName = "出荷:石油化学用"
                    Case 12
                        mStr_HorizontalName = "出荷:その他用"
                    Case 13
                        mStr_HorizontalName = "転送"
                    Case 14
                        mStr_HorizontalName = "月末在庫"
                End Select
            Case 5
                Select Case HorizontalCode
                    Case 8
                        mStr_HorizontalName = "検尺完了日(年)"
                    Case 9
                        mStr_HorizontalName = "検尺完了日(月)"
                    Case 10
                        mStr_HorizontalName = "検尺完了日(日)"
                    Case 11
                        mStr_HorizontalName = "陸揚地(都道府県ｺｰﾄﾞ)"
                    Case 12
                        mStr_HorizontalName = "陸揚地(企業ｺｰﾄﾞ)"
                    Case 13
                        mStr_HorizontalName = "陸揚地(事業所ｺｰﾄﾞ)"
                    Case 14
                        mStr_HorizontalName = "検尺数量"
                    Case 15
                        mStr_HorizontalName = "油種名"
                    Case 16
                        mStr_HorizontalName = "ＡＰＩ度"
                    Case 17
                        mStr_HorizontalName = "硫黄分"
                    Case 18
                        mStr_HorizontalName = "船積完了日(年)"
                    Case 19
                        mStr_HorizontalName = "船積完了日(月)"
                    Case 20
                        mStr_HorizontalName = "船積完了日(日)"
                    Case 21
                        mStr_HorizontalName = "積出港"
                    Case 22
                        mStr_HorizontalName = "船舶名称"
                    Case 23
                        mStr_HorizontalName = "用船区分"
                    Case 24
                        mStr_HorizontalName = "送主"
                    Case 25
                        mStr_HorizontalName = "原供給者"
                    Case 26
                        mStr_HorizontalName = "契約期間"
                    Case 27
                        mStr_HorizontalName = "船積数量"
                    Case 28
                        mStr_HorizontalName = "ＦＯＢ"
                    Case 29
                        mStr_HorizontalName = "運賃総額"
                    Case 30
                        mStr_HorizontalName = "保険料総額"
                    Case 31
                        mStr_HorizontalName = "ＣＩＦ総額"
                    Case 32
                        mStr_HorizontalName = "基準運賃"
                End Select
            Case 6
                Select Case HorizontalCode
                    Case 1
                        mStr_HorizontalName = "種別"
                    Case 2
                        mStr_HorizontalName = "船積完了日(年)"
                    Case 3
                        mStr_HorizontalName = "船積完了日(月)"
                    Case 4
                        mStr_HorizontalName = "船積完了日(日)"
                    Case 5
                        mStr_HorizontalName = "企業ｺｰﾄﾞ"
                    Case 6
                        mStr_HorizontalName = "油種ｺｰﾄﾞ"
                    Case 7
                        mStr_HorizontalName = "船積数量"
                    Case 8
                        mStr_HorizontalName = "積出港ｺｰﾄﾞ"
                    Case 9
                        mStr_HorizontalName = "船舶ｺｰﾄﾞ"
                    Case 10
                        mStr_HorizontalName = "送主ｺｰﾄﾞ"
                    Case 11
                        mStr_HorizontalName = "原供給者ｺｰﾄﾞ"
                    Case 12
                        mStr_HorizontalName = "到着予定日(年)"
                    Case 13
                        mStr_HorizontalName = "到着予定日(月)"
                    Case 14
                        mStr_HorizontalName = "到着予定日(日)"
                    Case 15
                        mStr_HorizontalName = "陸揚予定地ｺｰﾄﾞ"
                End Select
            Case 7
                Select Case HorizontalCode
                    Case 1
                        mStr_HorizontalName = "検尺完了日"
                    Case 2
                        mStr_HorizontalName = "検尺完了日(年)"
                    Case 3
                        mStr_HorizontalName = "検尺完了日(月)"
                    Case 4
                        mStr_HorizontalName = "検尺完了日(日)"
                    Case 5
                        mStr_HorizontalName = "企業ｺｰﾄﾞ"
                    Case 6
                        mStr_HorizontalName = "陸揚地(企業・事業所ｺｰﾄﾞ)"
                    Case 7
                        ' Column 7 depends on the sub-pattern: 0 names a crude code and 1 a
                        ' product code; any other value gives "".
                        Select Case SubPatternCode
                            Case 0
                                mStr_HorizontalName = "原油ｺｰﾄﾞ"
                            Case 1
                                mStr_HorizontalName = "製品ｺｰﾄﾞ"
                        End Select
                    Case 8
                        Select Case SubPatternCode
                            Case 0
                                mStr_HorizontalName = "検尺数量"
                            Case 1
                                mStr_HorizontalName = "輸入量"
                        End Select
                    Case 9
                        mStr_HorizontalName = "船舶ｺｰﾄﾞ"
                End Select
            Case 8
                Select Case HorizontalCode
                    Case 1
                        mStr_HorizontalName = "輸出日"
                    Case 2
                        mStr_HorizontalName = "輸出日(年)"
                    Case 3
                        mStr_HorizontalName = "輸出日(月)"
                    Case 4
                        mStr_HorizontalName = "輸出日(日)"
                    Case 5
                        mStr_HorizontalName = "企業ｺｰﾄﾞ"
                    Case 6
                        ' Sub-patterns 0 and 1 share the shipping-point name. Only 2 replaces
                        ' column 6 with the product code, which is why the later export columns
                        ' shift left for that sub-pattern.
                        Select Case SubPatternCode
                            Case 0, 1
                                mStr_HorizontalName = "積出地(企業・事業所ｺｰﾄﾞ)"
                            Case 2
                                mStr_HorizontalName = "製品ｺｰﾄﾞ"
                        End Select
                    Case 7
                        Select Case SubPatternCode
                            Case 0
                                mStr_HorizontalName = "原油ｺｰﾄﾞ"
                            Case 1
                                mStr_HorizontalName = "製品ｺｰﾄﾞ"
                            Case 2
                                mStr_HorizontalName = "輸出量"
                        End Select
                    Case 8
                        Select Case SubPatternCode
                            Case 0, 1
                                mStr_HorizontalName = "輸出量"
                            Case 2
                                mStr_HorizontalName = ""
                        End Select
                    Case 9
                        ' Set before the inner Select so that a sub-pattern outside 0–2 still gets
                        ' this name; 0 and 1 reassign the same text, and 2 clears it.
                        mStr_HorizontalName = "輸出先ｺｰﾄﾞ"
                        Select Case SubPatternCode
                            Case 0, 1
                                mStr_HorizontalName = "輸出先ｺｰﾄﾞ"
                            Case 2
                                mStr_HorizontalName = ""
                        End Select

                End Select
            Case 9
                Select Case HorizontalCode
                    Case 1
                        mStr_HorizontalName = "種別"
                    Case 2
                        mStr_HorizontalName = "処理日(年)"
                    Case 3
                        mStr_HorizontalName = "処理日(月)"
                    Case 4
                        mStr_HorizontalName = "処理日(日)"
                    Case 5
                        mStr_HorizontalName = "企業・事業所ｺｰﾄﾞ"
                    Case 6
                        mStr_HorizontalName = "原油"
                End Select
            Case 10
                Select Case HorizontalCode
                    Case 1
                        mStr_HorizontalName = "種別"
                    Case 2
                        ' Sub-pattern 0 comes from "342" by default, 1 from "343" and 2 from
                        ' "344"; only columns 2 to 4 depend on it.
                        Select Case SubPatternCode
                            Case 0
                                mStr_HorizontalName = "生産日(年)"
                            Case 1
                                mStr_HorizontalName = "受入日(年)"
                            Case 2
                                mStr_HorizontalName = "払出日(年)"
                        End Select
                    Case 3
                        Select Case SubPatternCode
                            Case 0
                                mStr_HorizontalName = "生産日(月)"
                            Case 1
                                mStr_HorizontalName = "受入日(月)"
                            Case 2
                                mStr_HorizontalName = "払出日(月)"
                        End Select
                    Case 4
                        Select Case SubPatternCode
                            Case 0
                                mStr_HorizontalName = "生産日(日)"
                            Case 1
                                mStr_HorizontalName = "受入日(日)"
                            Case 2
                                mStr_HorizontalName = "払出日(日)"
                        End Select
                    Case 5
                        mStr_HorizontalName = "企業・事業所ｺｰﾄﾞ"
                    Case 6
                        mStr_HorizontalName = "ガソリン"
                    Case 7
                        mStr_HorizontalName = "ナフサ"
                    Case 8
                        mStr_HorizontalName = "ジェット燃料油"
                    Case 9
                        mStr_HorizontalName = "灯油"
                    Case 10
                        mStr_HorizontalName = "軽油"
                    Case 11
                        mStr_HorizontalName = "Ａ重油"
                    Case 12
                        mStr_HorizontalName = "Ｂ・Ｃ重油"
                    Case 13
                        mStr_HorizontalName = "燃料油計"
                    Case 14
                        mStr_HorizontalName = "液化石油ｶﾞｽ(Ｐ・Ｐ、Ｐ・Ｂ)"
                    Case 15
                        mStr_HorizontalName = "液化石油ｶﾞｽ(Ｂ・Ｂ)"
                End Select
            Case 11
                ' Same first five columns as patterns 9, 10, 12 and 13. The product list runs from
                ' column 6 through the semi-product total at column 20.
                Select Case HorizontalCode
                    Case 1
                        mStr_HorizontalName = "種別"
                    Case 2
                        mStr_HorizontalName = "データ年月日(年)"
                    Case 3
                        mStr_HorizontalName = "データ年月日(月)"
                    Case 4
                        mStr_HorizontalName = "データ年月日(日)"
                    Case 5
                        mStr_HorizontalName = "企業・事業所ｺｰﾄﾞ"
                    Case 6
                        mStr_HorizontalName = "ガソリン"
                    Case 7
                        mStr_HorizontalName = "ナフサ"
                    Case 8
                        mStr_HorizontalName = "ジェット燃料油"
                    Case 9
                        mStr_HorizontalName = "灯油"
                    Case 10
                        mStr_HorizontalName = "軽油"
                    Case 11
                        mStr_HorizontalName = "Ａ重油"
                    Case 12
                        mStr_HorizontalName = "Ｂ・Ｃ重油"
                    Case 13
                        mStr_HorizontalName = "燃料油計"
                    Case 14
                        mStr_HorizontalName = "液化石油ｶﾞｽ(Ｐ・Ｐ、Ｐ・Ｂ)"
                    Case 15
                        mStr_HorizontalName = "液化石油ｶﾞｽ(Ｂ・Ｂ)"
                    Case 16
                        mStr_HorizontalName = "粗ガソリン"
                    Case 17
                        mStr_HorizontalName = "粗灯油"
                    Case 18
                        mStr_HorizontalName = "粗軽油"
                    Case 19
                        mStr_HorizontalName = "粗重油"
                    Case 20
                        mStr_HorizontalName = "半製品計"
                End Select
            Case 12
                Select Case HorizontalCode
                    Case 1
                        mStr_HorizontalName = "種別"
                    Case 2
                        mStr_HorizontalName = "データ年月日(年)"
                    Case 3
                        mStr_HorizontalName = "データ年月日(月)"
                    Case 4
                        mStr_HorizontalName = "データ年月日(日)"
                    Case 5
                        mStr_HorizontalName = "企業・事業所ｺｰﾄﾞ"
                    Case 6
                        mStr_HorizontalName = "原油"
                    Case 7
                        mStr_HorizontalName = "ガソリン"
                    Case 8
                        mStr_HorizontalName = "ナフサ"
                    Case 9
                        mStr_HorizontalName = "ジェット燃料油"
                    Case 10
                        mStr_HorizontalName = "灯油"
                    Case 11
                        mStr_HorizontalName = "軽油"
                    Case 12
                        mStr_HorizontalName = "Ａ重油"
                    Case 13
                        mStr_HorizontalName = "Ｂ・Ｃ重油"
                    Case 14
                        mStr_HorizontalName = "燃料油計"
                    Case 15
                        mStr_HorizontalName = "液化石油ｶﾞｽ(Ｐ・Ｐ、Ｐ・Ｂ)"
                    Case 16
                        mStr_HorizontalName = "液化石油ｶﾞｽ(Ｂ・Ｂ)"
                    Case 17
                        mStr_HorizontalName = "粗ガソリン"
                    Case 18
                        mStr_HorizontalName = "粗灯油"
                    Case 19
                        mStr_HorizontalName = "粗軽油"
                    Case 20
                        mStr_HorizontalName = "粗重油"
                    Case 21
                        mStr_HorizontalName = "半製品計"
                End Select
            Case 13
                Select Case HorizontalCode
                    Case 1
                        mStr_HorizontalName = "種別"
                    Case 2
                        mStr_HorizontalName = "データ年月日(年)"
                    Case 3
                        mStr_HorizontalName = "データ年月日(月)"
                    Case 4
                        mStr_HorizontalName = "データ年月日(日)"
                    Case 5
                        mStr_HorizontalName = "企業・事業所ｺｰﾄﾞ"
                    Case 6
                        mStr_HorizontalName = "原油処理"
                    Case 7
                        mStr_HorizontalName = "原油在庫"
                    Case 8
                        mStr_HorizontalName = "ガソリン"
                    Case 9
                        mStr_HorizontalName = "ナフサ"
                    Case 10
                        mStr_HorizontalName = "ジェット燃料油"
                    Case 11
                        mStr_HorizontalName = "灯油"
                    Case 12
                        mStr_HorizontalName = "軽油"
                    Case 13
                        mStr_HorizontalName = "Ａ重油"
                    Case 14
                        mStr_HorizontalName = "Ｂ・Ｃ重油"
                    Case 15
                        mStr_HorizontalName = "燃料油計"
                    Case 16
                        mStr_HorizontalName = "液化石油ｶﾞｽ(Ｐ・Ｐ、Ｐ・Ｂ)"
                    Case 17
                        mStr_HorizontalName = "液化石油ｶﾞｽ(Ｂ・Ｂ)"
                    Case 18
                        mStr_HorizontalName = "粗ガソリン"
                    Case 19
                        mStr_HorizontalName = "粗灯油"
                    Case 20
                        mStr_HorizontalName = "粗軽油"
                    Case 21
                        mStr_HorizontalName = "粗重油"
                    Case 22
                        mStr_HorizontalName = "合計"
                End Select
        End Select

    End Function

    '機能: 国名を取得するSQL文
    '引数:NationCode  国名ｺｰﾄﾞ
    Private Function mStrSQL_SEL_CountryName(ByRef NationCode As String) As String
        ' Builds one SELECT that returns the country name under the alias KN_NAME. Single quotes
        ' in the code are doubled by Replace so the value stays inside one quoted literal; for
        ' example, O'X becomes 'O''X'.
        Dim strSQL As String
        strSQL = vbNullString

        'SQL作成
        strSQL = strSQL & "SELECT"
        ' The leading space matters because the string is concatenated directly after "SELECT".
        strSQL = strSQL & " MT_CHIIKI.NationName AS KN_NAME "

        'FROM句の作成
        strSQL = strSQL & "FROM MT_CHIIKI "

        'WHERE句の作成
        strSQL = strSQL & "WHERE MT_CHIIKI.NationCode = '" & Replace(NationCode, "'", "''") & "';"

        mStrSQL_SEL_CountryName = strSQL

    End Function

    '機能: 原油名を取得するSQL文
    '引数:OilCode  油種ｺｰﾄﾞ
    Private Function mStrSQL_SEL_OilName(ByRef OilCode As String) As String
        ' Builds one SELECT that returns the kanji oil name under the alias OL_NAME, with the same
        ' quote doubling of the code as the country query.
        Dim strSQL As String
        strSQL = vbNullString

        'SQL作成
        strSQL = strSQL & "SELECT"
        ' The space before the column and the one after the alias separate the keywords, because
        ' the pieces are joined without separators.
        strSQL = strSQL & " MT_GENYUSHU.KanjiName AS OL_NAME "

        'FROM句の作成
        strSQL = strSQL & "FROM MT_GENYUSHU "

        'WHERE句の作成
        strSQL = strSQL & "WHERE MT_GENYUSHU.OilCode = '" & Replace(OilCode, "'", "''") & "';"

        mStrSQL_SEL_OilName = strSQL

    End Function


    '機能：数値を抜き出す共通関数
    '引数：FileName ファイル名
    '　　　RowNumber　行番号
    '　　　ColNumber　データ項目番号
    '返り値：指定行指定項目の文字列
    '機能説明：戻り値に　""　を返すとファイルがないか項目が取得できない
    '　:     ???　エラー
    Private Function mStr_GetCSVData(ByRef FileName As String, ByRef RowNumber As Integer, ByRef ColNumber As Integer) As String
        ' Reader for the file's settings; created only when the name must be looked up on the
        ' server and released right after both keys are read.
        Dim IniFile As clsIniFile
        Dim FilePath As String
        ' File number from FreeFile for the legacy FileOpen, LineInput and FileClose calls.
        Dim inFpoint As Short
        Dim arrData() As String
        Dim strCSVData As String
        ' Running count of lines read, starting at 0, so the first line read is number 1.
        Dim jushinBubn As Integer

        'ENTERキーで位置に応じた画面を起動する際に
        'サーバに届いているかどうかを常にチェックするため必要

        If IsFile(FileName) = 0 Then
            ' Reached only when IsFile returns 0 for FileName as given; the server path is then
            ' rebuilt from server.ini on every call.
            IniFile = New clsIniFile
            With IniFile
                ' server.ini is read from the temp directory, not from the program folder.
                .Path = GetTempPath() & "\" & CStr_INI_FPATH
                .Section = CStr_INI_SVR_SECTION                 'セクション名に"SERVER"を指定
                .Key = CStr_INI_SVR_KEY_IP                      'キー名に"IP"を指定
                ' Normalises the host: a value "SVR" becomes "\\SVR", and a value already starting
                ' with "\\" is kept as it is.
                FilePath = CStr(IIf(Left$(.Value, 2) = "\\", "", "\\")) & .Value
                .Key = CStr_INI_SVR_KEY_DIRECTORY
                ' Appends the directory with exactly one separator: "data" becomes "\\SVR\data",
                ' and "\data" is appended unchanged.
                FilePath = FilePath & CStr(IIf(Left$(.Value, 1) = "\", .Value, "\" & .Value))
                ' Ensures a trailing backslash so the subfolder name can be appended directly,
                ' giving for example "\\SVR\data\".
                FilePath = FilePath & CStr(IIf(Right$(FilePath, 1) = "\", "", "\"))
            End With
            IniFile = Nothing
            '-------------------------------------------------------
            On Error GoTo err_mStr_GetCSVData
            ' The error handler covers only these server lookups. A runtime error here makes the
            ' function return "???", which the "51" branch turns into -1 and the "21" branch shows
            ' as "表関ｺｰﾄﾞ???".
            If IsFile(FilePath & CStr_INI_SVR_FOLDER_ZUM & "\" & FileName) > 0 Then
                FilePath = FilePath & CStr_INI_SVR_FOLDER_ZUM & "\" & FileName
            ElseIf IsFile(FilePath & CStr_INI_SVR_FOLDER_MAE & "\" & FileName) > 0 Then
                FilePath = FilePath & CStr_INI_SVR_FOLDER_MAE & "\" & FileName
            Else
                ' The file is in neither subfolder, so the result is empty and no file is opened.
                mStr_GetCSVData = ""
                Exit Function
            End If
            ' Turns the handler off again; errors raised while opening or reading the file go to
            ' the caller instead of producing "???".
            On Error GoTo 0
        Else
            ' A name that IsFile finds is opened as given, without any server lookup.
            FilePath = FileName
        End If

        inFpoint = FreeFile()
        FileOpen(inFpoint, FilePath, OpenMode.Input)        'ファイルオープン

        ' Reading stops as soon as the requested line is reached. For RowNumber 3, the third line
        ' is split and the rest of the file is not read.
        Do While Not EOF(inFpoint)                          '１行取得
            strCSVData = LineInput(inFpoint)
            jushinBubn = jushinBubn + 1
            If jushinBubn = RowNumber Then
                ' Split cuts at every comma, with no handling of quoting, so a quoted field
                ' containing a comma moves every later column one position to the right.
                arrData = Split(strCSVData, ",")            '全体を保持
                Exit Do
            End If
        Loop

        ' Closed before the line and column checks, so the handle is released whether or not the
        ' requested field exists.
        FileClose(inFpoint)                                 'ファイルクローズ

        ' When the file has fewer lines than RowNumber, the counter stops at the line count, this
        ' test fails, and the result is empty.
        If jushinBubn = RowNumber Then
            ' ColNumber is 1-based. Column 7 needs at least seven fields, which means UBound of 6
            ' or more, and it reads index 6.
            If UBound(arrData) >= ColNumber - 1 Then
                mStr_GetCSVData = arrData(ColNumber - 1)    '指定行の指定項目を返す
            Else
                mStr_GetCSVData = ""                        '項目が取得できない
            End If
        Else
            mStr_GetCSVData = ""                            '行数がない
        End If

        Exit Function

err_mStr_GetCSVData:
        ' "???" marks an error raised during the server lookup; callers tell it apart from the
        ' empty string that means not found.
        mStr_GetCSVData = "???"
        ' Resume clears the pending error before leaving, so the On Error state does not carry
        ' over into the caller.
        Resume Exit_mStr_GetCSVData
Exit_mStr_GetCSVData:
        Exit Function
    End Function

End Module
