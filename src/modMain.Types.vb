' Holds helpers shared by the forms, plus the value types they pass around. SetHeadGrid fills a
' fixed two-column, six-row summary grid from a gHead and a split record array. It also leaves
' comma-joined copies of that data in the form's Tag and the grid's Tag. Grep searches file names
' and ContainTextInFile searches file contents. GetTempPath, GetIniPath and CheckDataPath find the
' settings file and test whether a folder accepts writes. The remaining structures are plain field
' holders, some shaped like Win32 records and others like spreadsheet rows.
Option Strict Off
Option Explicit On
Imports System.Text.RegularExpressions

Imports System.IO
Imports System.Threading.Thread
Partial Module modMain
#Region "Clipboard"
    Public Sub EditCopy(ByRef vsf As Windows.Forms.DataGridView)

    End Sub

    Public Sub EditPaste(ByRef vsf As Windows.Forms.DataGridView)

    End Sub
#End Region

#Region "グリッド・ヘッダー"
    ''' <summary>
    ''' Pads a one-character month or day to two digits, so "3" becomes "03" while "12" and an empty
    ''' string come back unchanged; a Nothing argument throws on Length.
    ''' </summary>
    Private Function ChangeMonthDay(ByVal val As String) As String
        If val.Length = 1 Then
            Return "0" + val
        End If
        Return val
    End Function

    ''' <summary>
    ''' Requires sData to hold at least eight entries: indexes 1 to 3 supply the year, month and day
    ''' parts, and 5 to 7 supply the author name, title and phone number shown in rows 1 to 3.
    ''' </summary>
    Private Sub SetHeadGrid(ByRef GRD As Windows.Forms.DataGridView, ByRef sData() As String, ByRef pHead As gHead, ByVal frm As Windows.Forms.Form)
        With GRD
            .ColumnHeadersVisible = False
            .RowHeadersVisible = False

            .Columns.Add("H1C1", "")
            .Columns.Add("H1C2", "")

            .Columns("H1C1").Width = 150
            .Columns("H1C2").Width = 250
            .Columns("H1C1").ReadOnly = True
            .Columns("H1C2").ReadOnly = True
            .Columns("H1C1").AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
            .Columns("H1C2").AutoSizeMode = Windows.Forms.DataGridViewAutoSizeColumnMode.None
            ' Rows 0 to 5 are addressed below, so the grid must have six rows once this call
            ' returns.
            .Rows.Add(5)
            .Height = 100
            .ReadOnly = True
            .Rows(0).Height = 16
            .Rows(1).Height = 16
            .Rows(2).Height = 16
            .Rows(3).Height = 16
            .Rows(4).Height = 16
            .Rows(5).Height = 16
            GRD(0, 0).Value = "企業名"
            GRD(0, 1).Value = "作成者の氏名"
            GRD(0, 2).Value = "作成者の職名"
            GRD(0, 3).Value = "電話番号"
            GRD(0, 4).Value = "作成年月日"
            GRD(0, 5).Value = "更新日時"
            GRD(1, 0).Value = pHead.sKigyoName
            GRD(1, 1).Value = sData(5)
            GRD(1, 2).Value = sData(6)
            GRD(1, 3).Value = sData(7)
            ' Only the form named frmGenyuZaiko stamps the creation date with the current date;
            ' every other form builds it from the record's own year, month and day parts.
            If frm.Name = "frmGenyuZaiko" Then
                ' The three-letter year specifier pads to at least three digits, so a four-digit
                ' year prints in full, followed by two-digit month and day.
                GRD(1, 4).Value = NzD(System.DateTime.Now.ToString("yyyMMdd"))
            Else
                ' A month "3" and a day "7" pass through ChangeMonthDay as "03" and "07", so the
                ' string handed to NzD is the year followed by "0307".
                GRD(1, 4).Value = NzD(sData(1) + ChangeMonthDay(sData(2)) + ChangeMonthDay(sData(3)))
            End If
            GRD(1, 5).Value = NzD(pHead.sJushinDate)
            ' Builds ten comma-separated fields: two empty ones, then sBFile, sJushinDate, the
            ' date shown in row 4, sKigyoCode, sJigyoCode, and sData(1) to sData(3). Code that
            ' splits this Tag depends on the field positions staying in this order.
            frm.Tag = "," + "," + pHead.sBFile + "," + pHead.sJushinDate + "," & GRD(1, 4).Value & "," & pHead.sKigyoCode & "," & pHead.sJigyoCode & "," & sData(1) & "," & sData(2) & "," & sData(3)

            ' Joins every sData entry with commas into GRD.Tag; a Nothing entry adds an empty
            ' field because VB string concatenation treats it as "".
            Dim s1 As String = ""
            For u As Int32 = 0 To sData.Length - 1
                s1 = s1 + sData(u) + ","
            Next
            ' sData(7) was already read above, so the array has at least eight entries and there
            ' is always a trailing comma to strip here.
            s1 = s1.Substring(0, s1.Length - 1)
            GRD.Tag = s1
            GRD.ReadOnly = True
            ' Disabling the grid and clearing CurrentCell makes it a display-only panel with no
            ' cell drawn as selected.
            GRD.Enabled = False
            GRD.CurrentCell = Nothing
            .DefaultCellStyle.WrapMode = DataGridViewTriState.NotSet
        End With
    End Sub
#End Region

    ''' <summary>
    ''' dirPathディレクトリにあるfileWildcardsに一致するファイルの中から、
    ''' ファイル名にpatternを含むものを探し、
    ''' 一致したファイルの名前を返す
    ''' </summary>
    ''' <param name="dirPath">検索するディレクトリパス</param>
    ''' <param name="pattern">ファイル名に含まれる検索文字列</param>
    ''' <param name="fileWildcards">ファイル名のパターン</param>
    ''' <returns>見つかったファイルの名前</returns>
    Public Function Grep(ByVal dirPath As String, ByVal pattern As String,
        ByVal fileWildcards As String, ByVal ignoreCase As Boolean) As String()
        ' ArrayList is used because the match count is not known until the loop ends.
        Dim foundFiles As New ArrayList()

        '大文字と小文字を無視するか調べる
        Dim ro As System.Text.RegularExpressions.RegexOptions = _
            System.Text.RegularExpressions.RegexOptions.None
        ' Without the flag, "ABC" and "abc" count as different names.
        If ignoreCase Then
            ro = ro Or System.Text.RegularExpressions.RegexOptions.IgnoreCase
        End If

        '検索するディレクトリのDirectoryInfoを作成
        Dim di As New System.IO.DirectoryInfo(dirPath)
        'dirPathにあるfileWildcardsに一致するファイルを探す
        Dim fs As System.IO.FileInfo() = di.GetFiles(fileWildcards)

        Dim f As System.IO.FileInfo
        ' GetFiles searches only the top level of dirPath. The test is a substring check on the
        ' name alone, case-sensitive unless ignoreCase is set, so an empty pattern matches every
        ' file and no match gives an empty array.
        For Each f In fs
            'ファイル名にpatternが含まれるか調べる
            If Regex.IsMatch(f.Name, Regex.Escape(pattern), ro) Then
                '含まれていれば、ファイル名を追加する
                foundFiles.Add(f.Name)
            End If
        Next

        ' ToArray returns a plain Array; Option Strict Off lets it convert implicitly to String()
        ' on return.
        Return foundFiles.ToArray(GetType(String))
    End Function

    ''' <summary>
    ''' filePathで指定されたテキストファイルの内容がregに一致するか調べる
    ''' </summary>
    ''' <param name="filePath">内容を調べるテキストファイル</param>
    ''' <param name="reg">検索文字列の正規表現</param>
    ''' <returns>一致するときはTrue</returns>
    Private Function ContainTextInFile(ByVal filePath As String, ByVal reg _
        As System.Text.RegularExpressions.Regex) As Boolean
        ' Declared outside the Try so the Finally block can close the reader even when opening or
        ' reading fails. The exception still reaches the caller, and nothing is matched in that
        ' case.
        Dim sr As System.IO.StreamReader = Nothing
        Dim fileTexts As String = ""
        ' With detection turned on, a byte order mark in the file overrides Encoding.Default;
        ' files without one are decoded with the system default code page.
        Try
            '文字コードを指定する場合
            sr = New System.IO.StreamReader(filePath, _
                System.Text.Encoding.Default, True)
            'すべてのテキストを一気に読み込む
            fileTexts = sr.ReadToEnd()
        Finally
            If sr IsNot Nothing Then
                sr.Close()
            End If
        End Try

        '正規表現で調べる
        Return reg.IsMatch(fileTexts)

    End Function

    Public Function GetIniPath() As String
        ' Calling this also creates the application data folder through GetTempPath, so the
        ' returned location's parent folder exists.
        Dim sIniPath As String = GetTempPath() + "\FENRERA.ini"
        Return sIniPath
    End Function

    Public Function GetTempPath() As String
        ' Returns the application data folder itself, not the system temporary folder. Made when
        ' missing: Mono names ~/.config whether or not it exists.
        Dim sTempPath As String = System.IO.Directory.CreateDirectory(System.Environment.GetFolderPath(System.Environment.SpecialFolder.ApplicationData)).FullName
        Return sTempPath
    End Function

    ''' <summary>
    ''' The result is inverted: True means the folder could not be written to, and False means the
    ''' probe file was written and removed.
    ''' </summary>
    Public Function CheckDataPath(path As String) As Boolean
        Dim b1 As Boolean
        Try
            Dim sDataPath As String = path + "\ay.qq"
            ' The probe file is overwritten if it exists, written in shift_jis, and then deleted.
            Dim s1 As New StreamWriter(sDataPath, False, System.Text.Encoding.GetEncoding("shift_jis"))
            s1.WriteLine("こんにちは")
            s1.Close()
            File.Delete(sDataPath)
            b1 = False
        Catch ex As Exception
            ' Any exception counts as unwritable, including a missing folder, denied access, or a
            ' failure to delete the probe after a successful write.
            b1 = True
        End Try
        Return b1
    End Function

    ''' <summary>
    ''' Header fields for one record. SetHeadGrid reads sKigyoName, sJushinDate, sBFile, sKigyoCode
    ''' and sJigyoCode; the other fields are carried but not used in this file.
    ''' </summary>
    Public Structure gHead
        Dim sKigyoName As String
        Dim sJIgyoName As String
        Dim sKigyoCode As String
        Dim sJigyoCode As String
        Dim sJushinDate As String
        Dim sMotoFile As String
        Dim sBFile As String
        Dim sSyubetsu As String
        Dim sFolda As String
        Dim sExecute_day As String
        Dim sHead As String
    End Structure

    ''' <summary>
    ''' Laid out like the Win32 PROCESS_INFORMATION record, so the field order matters if it is
    ''' marshaled to native code.
    ''' </summary>
    Public Structure PROCESS_INFORMATION
        Dim hProcess As Integer
        Dim hThread As Integer
        Dim dwProcessId As Integer
        Dim dwThreadId As Integer
    End Structure

    Public Structure SECURITY_ATTRIBUTES
        Dim nLength As Integer
        Dim lpSecurityDescriptor As Integer
        Dim bInheritHandle As Integer
    End Structure

    ''' <summary>
    ''' Follows the Win32 STARTUPINFO field order. wShowWindow and cbReserved2 are 16-bit to match
    ''' the native two-byte fields, and cb is where the native side expects the record's size.
    ''' </summary>
    Public Structure STARTUPINFO
        Dim cb As Integer
        Dim lpReserved As Integer
        Dim lpDesktop As Integer
        Dim lpTitle As Integer
        Dim dwX As Integer
        Dim dwY As Integer
        Dim dwXSize As Integer
        Dim dwYSize As Integer
        Dim dwXCountChars As Integer
        Dim dwYCountChars As Integer
        Dim dwFillAttribute As Integer
        Dim dwFlags As Integer
        Dim wShowWindow As Short
        Dim cbReserved2 As Short
        Dim lpReserved2 As Integer
        Dim hStdInput As Integer
        Dim hStdOutput As Integer
        Dim hStdError As Integer
    End Structure

    ''' <summary>
    ''' The numbers are set explicitly, so comparisons against the stored values 0 to 3 stay valid
    ''' if the members are reordered.
    ''' </summary>
    Public Enum ButtonRet As Integer
        BR_NOTEDIT = 0
        BR_ERRZUM = 1
        BR_AUTO = 2
        BR_OUTPUT = 3
    End Enum

    ''' <summary>
    ''' Every field is a String, so dates and quantities stay as text and callers must convert them
    ''' before doing arithmetic.
    ''' </summary>
    Public Structure GENYUSYORI
        Dim Syubetsu As String
        Dim syoribiy As String
        Dim syoribim As String
        Dim syoribid As String
        Dim KJcode As String
        Dim GENYU As String
        Dim gasolin As String
        Dim nafsa As String
        Dim jet As String
        Dim touyu As String
        Dim keiyu As String
        Dim ajuyu As String
        Dim bjuyu As String
        Dim nennryou As String
        Dim pp As String
        Dim pb As String
    End Structure

    ''' <summary>
    ''' A set of string fields only; it has no behavior of its own.
    ''' </summary>
    Public Structure ErrDll_Type
        Dim file_name As String
        Dim entry_mode As String
        Dim file_add As String
        Dim moto_file As String
        Dim ret_bit As String
        Dim log_out As String

    End Structure


    Public Structure strExcelInfo
        Dim Date_Renamed As String
        Dim KigyoName As String
        Dim KigyoCode As String
    End Structure

    ''' <summary>
    ''' d1 to d6 are annotated as the type-1 columns; d7 to d14 carry no annotation, so their
    ''' meaning must be taken from the code that fills them.
    ''' </summary>
    Public Structure strExcelRec1
        Dim d1 As String '第1種 油種番号
        Dim d2 As String '第1種 油種名称
        Dim d3 As String '第1種 在庫種類
        Dim d4 As String '第1種 在庫等級
        Dim d5 As String '第1種 期首在庫
        Dim d6 As String '第1種 入庫等
        Dim d7 As String
        Dim d8 As String
        Dim d9 As String
        Dim d10 As String
        Dim d11 As String
        Dim d12 As String
        Dim d13 As String
        Dim d14 As String
    End Structure

    Public Structure strExcelRec2
        Dim d1 As String ' 第2種 油種名称
        Dim d2 As String ' 第2種 増加在庫等
    End Structure

    Public Structure strExcelRec3_1
        Dim d1 As String '第3種 業種コード
        Dim d2 As String '第3種 業種名称
        Dim d3 As String '第3種 設備種類等
        Dim d4 As String '第3種 設備能力
        Dim d5 As String '第3種 （卸売及び小売）
        Dim d6 As String '第3種 （学校教育）
        Dim d7 As String '第3種 （その他の教育機関）
        Dim d8 As String '第3種 （飲食店）
        Dim d9 As String '第3種 （旅館業、その他の宿泊所）
        Dim d10 As String '第3種 （洗濯業、クリーニング業）
        Dim d11 As String '第3種 （その他のサービス業（燃料小売業を除く））
        Dim d12 As String '第3種 （責任施設）
        Dim d13 As String '第3種 （責任施設事業所間の通勤者等）
        Dim d14 As String '第3種 （ＳＳの店舗の用に供する施設）
        Dim d15 As String '第3種 給油所運転者
        Dim d16 As String '第3種 （その他）
    End Structure

    Public Structure strExcelRec3_2
        Dim d1 As String '業種コード
        Dim d2 As String '業種名称
        Dim d3 As String '設備能力
        Dim d4 As String '（卸売及び小売）
        Dim d5 As String '給油所運転者
        Dim d6 As String '（その他）
        Dim d7 As String '（テストで使用した量）（月末の１０日間以上連続して係船等をしていた場合）
    End Structure

    ''' <summary>
    ''' Has the same sixteen fields, with the same annotations, as strExcelRec3_1.
    ''' </summary>
    Public Structure strExcelRec3_3
        Dim d1 As String '第3種 業種コード
        Dim d2 As String '第3種 業種名称
        Dim d3 As String '第3種 設備種類等
        Dim d4 As String '第3種 設備能力
        Dim d5 As String '第3種 （卸売及び小売）
        Dim d6 As String '第3種 （学校教育）
        Dim d7 As String '第3種 （その他の教育機関）
        Dim d8 As String '第3種 （飲食店）
        Dim d9 As String '第3種 （旅館業、その他の宿泊所）
        Dim d10 As String '第3種 （洗濯業、クリーニング業）
        Dim d11 As String '第3種 （その他のサービス業（燃料小売業を除く））
        Dim d12 As String '第3種 （責任施設）
        Dim d13 As String '第3種 （責任施設事業所間の通勤者等）
        Dim d14 As String '第3種 （ＳＳの店舗の用に供する施設）
        Dim d15 As String '第3種 給油所運転者
        Dim d16 As String '第3種 （その他）
    End Structure

    ''' <summary>
    ''' The monthly columns run backward, from December in d6 down to July in d11, after the annual
    ''' total in d5.
    ''' </summary>
    Public Structure strExcelRec4
        Dim d1 As String 'セーフティコード
        Dim d2 As String '業種コード
        Dim d3 As String '設備種類等
        Dim d4 As String '設備能力
        Dim d5 As String '在庫／消費量（年間合計）
        Dim d6 As String '在庫／消費量（１２月）
        Dim d7 As String '在庫／消費量（１１月）
        Dim d8 As String '在庫／消費量（１０月）
        Dim d9 As String '在庫／消費量（９月）
        Dim d10 As String '在庫／消費量（８月）
        Dim d11 As String '在庫／消費量（７月）
    End Structure

End Module
